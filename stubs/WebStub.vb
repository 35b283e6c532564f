' Stand-in for the puzzle web sites (the daily grid, the UK, brainbashers-style, playr and
' Australian sites) and the support site's version check, none of which this machine can reach.
' It listens on 127.0.0.1 and answers the program's requests, sent to it as to an HTTP proxy, with
' pages in the shape each loader of Game.DownloadsAndMenus.vb reads. The puzzles come from the
' file it is given.

Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' A small HTTP server.
''' </summary>
Public Class WebStub
    Inherits StubServer

    Private ReadOnly Puzzles As New List(Of String)
    Private ReadOnly Version As String

#Region "Server"

    ''' <summary>
    ''' Serves the puzzles of puzzleFile (one of 81 digits a line, 0 or . for an empty cell, as in
    ''' a .sdm collection) and reports version as the latest release.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByVal puzzleFile As String, ByVal version As String)
        MyBase.New(port)
        For Each line As String In File.ReadAllLines(puzzleFile)
            If line.Trim.Length = 81 Then Puzzles.Add(line.Trim.Replace("."c, "0"c))
        Next
        Me.Version = version
    End Sub

    Protected Overrides Sub Answer(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim request() As String = reader.ReadLine().Split(" "c)
        Dim host As String = ""
        Dim header As String = reader.ReadLine()
        Do While Not String.IsNullOrEmpty(header)
            If header.ToLower.StartsWith("host:") Then host = header.Substring(5).Trim
            header = reader.ReadLine()
        Loop
        ' A proxy request names the whole address; a direct one only the path.
        Dim url As String = request(1)
        If Not url.StartsWith("http://") Then url = "http://" & host & url
        Dim body As String = Page(New Uri(url))
        Dim status As String = If(body Is Nothing, "404 Not Found", "200 OK")
        If body Is Nothing Then body = "Not found"
        Dim data() As Byte = Encoding.UTF8.GetBytes(body)
        Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf & _
            "Content-Length: " & data.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(data, 0, data.Length)
    End Sub

#End Region

#Region "Pages"

    ''' <summary>
    ''' The page for an address, or Nothing for one no site here has. A level in the address picks
    ''' the puzzle, counting round the file.
    ''' </summary>
    Public Function Page(ByVal uri As Uri) As String
        Dim path As String = uri.AbsolutePath.ToLower
        Select Case uri.Host.ToLower
            Case "www.puzzlesupport.example"
                Return "CurrentVersion=" & Version & vbCrLf & "ReleaseDate=" & Date.Today.ToString("yyyy-MM-dd") & vbCrLf & "Notes=Served by the stand-in."
            Case "www.dailygrid.example"
                If path = "/getdaily.php" Then Return Pick(0)
                If path = "/getdailyrated.php" Then Return Pick(Level(uri, "rate"))
                If path = "/pony.php" Then Return PonyPage(Pick(0))
            Case "www.sudoku.org.uk"
                If path = "/daily.asp" Then Return UKPage(Pick(0), "#1: " & Date.Today.ToString("dddd d MMMM yyyy") & ":", "Difficulty - Gentle rated")
                If path = "/weeklysudoku.asp" Then Return UKPage(Pick(1), "#1: " & Date.Today.ToString("d MMMM") & " to " & Date.Today.AddDays(6).ToString("d MMMM yyyy") & ":", "Extreme")
            Case "www.brainbashers.com"
                Return "<html>" & vbLf & "<input type=""hidden"" id=""cq"" value=""" & Pick(Level(uri, "diff")) & """>" & vbLf & "</html>"
            Case "www.playr.co.uk"
                Return String.Concat(Pick(Level(uri, "class")).Select(Function(ch) "<input type=""text"" class=""cell"" value=""" & If(ch = "0"c, "", CStr(ch)) & """ />" & vbLf))
            Case "www.sudoku.com.au"
                ' The address starts with the level, 5E, 3M, 2H or 1V.
                Return "<script>" & vbLf & "  var iGridUnsolved=(" & String.Join(",", Pick(Val(path.Substring(1, 1))).Select(Function(ch) CStr(ch))) & ");" & vbLf & "</script>"
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The number after name= in the query, or 0.
    ''' </summary>
    Private Shared Function Level(ByVal uri As Uri, ByVal name As String) As Integer
        For Each part As String In uri.Query.TrimStart("?"c).Split("&"c)
            If part.StartsWith(name & "=") Then Return CInt(Val(part.Substring(name.Length + 1)))
        Next
        Return 0
    End Function

    Private Function Pick(ByVal n As Integer) As String
        Return Puzzles(n Mod Puzzles.Count)
    End Function

    ''' <summary>
    ''' The one-trick pony page holds one input field a cell, box after box.
    ''' </summary>
    Private Shared Function PonyPage(ByVal puzzle As String) As String
        Dim sb As New StringBuilder("<form>")
        For box As Integer = 0 To 8
            For k As Integer = 0 To 8
                Dim ch As Char = puzzle(((box \ 3) * 3 + k \ 3) * 9 + (box Mod 3) * 3 + k Mod 3)
                sb.Append("<input name=""c" & box & k & """ value=""" & If(ch = "0"c, "", CStr(ch)) & """>")
            Next
        Next
        Return sb.Append("</form>").ToString
    End Function

    ''' <summary>
    ''' The UK page gives its title and level in two spans and every cell in a table cell of its own.
    ''' </summary>
    Private Shared Function UKPage(ByVal puzzle As String, ByVal title As String, ByVal level As String) As String
        Dim sb As New StringBuilder
        sb.Append("<span class=""newtitle"">" & title & "</span><br>" & vbLf)
        sb.Append("<span class=""newtitleG"">" & level & "</span>" & vbLf)
        For Each ch As Char In puzzle
            sb.Append("<td class=""InnerTDone"">" & If(ch = "0"c, "&nbsp;", CStr(ch)) & "</td>" & vbLf)
        Next
        Return sb.ToString
    End Function

#End Region

End Class
