' Starts one of the stand-ins for the outside servers until it is stopped:
'   Stubs.exe web <port> <puzzle file> <version>
'   Stubs.exe smtp <port> <folder>

''' <summary>
''' Command line of the stand-ins.
''' </summary>
Public Class Program

    Public Shared Sub Main(ByVal args() As String)
        If args.Length = 4 AndAlso args(0) = "web" Then
            Dim web As New WebStub(CInt(args(1)), args(2), args(3))
        ElseIf args.Length = 3 AndAlso args(0) = "smtp" Then
            Dim smtp As New SmtpStub(CInt(args(1)), args(2))
        Else
            Console.WriteLine("Usage: Stubs.exe web <port> <puzzle file> <version> | smtp <port> <folder>")
            Return
        End If
        Console.WriteLine("Serving on 127.0.0.1:" & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Class
