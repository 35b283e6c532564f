' Downloads a URL's response and returns its text as a WebPage, one string per line, decoded as
' UTF-8. Any failure is shown in a message box and leaves ReadOK False, and any lines read before
' the failure stay in the result.
Imports System.Net
Public Class Internet
    Public Shared Function GetWebPage(ByVal url As String) As WebPage
        Dim wp As New WebPage
        Try
            Using response As WebResponse = WebRequest.Create(url).GetResponse
                Using reader As New IO.StreamReader(response.GetResponseStream, System.Text.Encoding.GetEncoding("utf-8"))
                    Do Until reader.EndOfStream
                        wp.Add(reader.ReadLine)
                    Loop
                End Using
            End Using
            ' Reached only after the whole stream has been read without an exception.
            wp.ReadOK = True
        Catch ex As Exception
            MessageBox.Show("Error reading web page:" & Environment.NewLine & Environment.NewLine & ex.Message, _
                "Get Puzzle from Internet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            wp.ReadOK = False
        End Try
        Return wp
    End Function
End Class
Public Class WebPage
    Inherits System.Collections.Specialized.StringCollection

    Public ReadOK As Boolean = False
End Class
