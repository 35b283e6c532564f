' Stand-in for the mail server that the fatal-error report goes to. It listens on 127.0.0.1, takes
' each message in the plain SMTP dialogue that SmtpClient speaks, and writes it to a file.

Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' A small SMTP server that writes every message it accepts to folder, as mail-1.eml and on.
''' </summary>
Public Class SmtpStub
    Inherits StubServer

    Private ReadOnly Folder As String
    Private Count As Integer

    Public Sub New(ByVal port As Integer, ByVal folder As String)
        MyBase.New(port)
        Me.Folder = folder
        Directory.CreateDirectory(folder)
    End Sub

    Protected Overrides Sub Answer(ByVal client As TcpClient)
        Dim reader As New StreamReader(client.GetStream(), Encoding.ASCII)
        Dim writer As New StreamWriter(client.GetStream(), Encoding.ASCII)
        writer.AutoFlush = True
        writer.Write("220 localhost stand-in mail server" & vbCrLf)
        Dim line As String = reader.ReadLine()
        Do While line IsNot Nothing
            Dim verb As String = line.Split(" "c)(0).ToUpper
            If verb = "QUIT" Then
                writer.Write("221 Bye" & vbCrLf)
                Exit Do
            ElseIf verb = "DATA" Then
                writer.Write("354 End data with <CR><LF>.<CR><LF>" & vbCrLf)
                Dim message As New StringBuilder
                line = reader.ReadLine()
                Do While line IsNot Nothing AndAlso line <> "."
                    message.AppendLine(line)
                    line = reader.ReadLine()
                Loop
                Count += 1
                File.WriteAllText(Path.Combine(Folder, "mail-" & Count & ".eml"), message.ToString)
                writer.Write("250 OK" & vbCrLf)
            Else
                writer.Write("250 OK" & vbCrLf)
            End If
            line = reader.ReadLine()
        Loop
    End Sub

End Class
