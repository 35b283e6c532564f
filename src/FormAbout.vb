' Shows version details of the running program and checks a web service for a newer release. The
' constructor fills the version labels. The check button sends the displayed version to the server
' and reads a plain-text reply of key=value lines. It then reports a connection problem, an
' up-to-date status or the newer release with its date and notes.
#Region "Imports"
Imports System.IO
Imports System.Net
Imports System.Text
#End Region

Public Class FormAbout
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Version.Text = Application.ProductVersion
        ' The build date is taken from the creation time of the executable file, not from assembly
        ' metadata.
        BuildDate.Text = File.GetCreationTime(Application.ExecutablePath).ToShortDateString
        ' This is the runtime (CLR) version the program runs on.
        FwVersion.Text = Environment.Version.ToString

    End Sub

    Private Sub ButtonCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheck.Click
        ' The version shown in the label is sent as the query value, so the server knows which
        ' release is asking.
        Dim thisVersionUrl As String = "http://www.puzzlesupport.example/versioncheck.php?vn=" & Version.Text
        Dim newVersion As String = String.Empty
        Dim newDate As String = String.Empty
        Dim newNotes As String = String.Empty
        Dim response As WebResponse = Nothing

        Try
            Dim request As WebRequest = WebRequest.Create(thisVersionUrl)
            response = request.GetResponse()

            Dim dataStream As Stream = response.GetResponseStream()
            Dim encod As Encoding = Encoding.GetEncoding("utf-8")
            Dim reader As New StreamReader(dataStream, encod)

            Dim line As String = reader.ReadLine()

            While line IsNot Nothing

                If line.StartsWith("CurrentVersion=") Then
                    ' Each Substring offset equals the length of its prefix, so 15 skips
                    ' "CurrentVersion=" and leaves only the value.
                    newVersion = line.Substring(15)
                ElseIf line.StartsWith("ReleaseDate=") Then
                    newDate = line.Substring(12)
                ElseIf line.StartsWith("Notes=") Then
                    newNotes = line.Substring(6)
                ElseIf newNotes.Length > 0 Then
                    newNotes = newNotes & Environment.NewLine & line
                End If

                line = reader.ReadLine()

            End While

            reader.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Check Latest Version")
            ' Return skips the result messages below, but the Finally block still closes the
            ' response.
            Return
        Finally
            If response IsNot Nothing Then
                response.Close()
            End If
        End Try

        ' An empty version means the reply had no CurrentVersion= line.
        If newVersion.Length = 0 Then
            MsgBox("Unable to obtain release information. Check your internet connection.", MsgBoxStyle.Exclamation, "Check Latest Version")
        ElseIf newVersion = Version.Text Then
            MsgBox("Your Version of SudoCue is up to date." & Environment.NewLine & "Server reports: " & newNotes, MsgBoxStyle.Information, "Check Latest Version")
        Else
            MsgBox("A more recent version " & newVersion & " is available for download since " & newDate & "." & Environment.NewLine & "Notes:" & Environment.NewLine & newNotes, MsgBoxStyle.Information, "Check Latest Version")
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            System.Diagnostics.Process.Start(LinkLabel1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Browser Error")
        End Try

    End Sub
End Class
