' Keeps a most-recently-used list of file paths in RecentFiles.ini, inside a folder named after
' the constructor's first argument under the user's application-data folder. The constructor reads
' the saved list once. Update moves a path to the head, trims the list and rewrites the whole
' file. FileName and MenuItem read entries by zero-based index for display. Option Compare Text
' makes the = comparison in Update ignore case.
Option Compare Text
Imports System.IO

Public Class RecentFiles
    Private Items As New ArrayList
    Private MyName As String
    Private Size As Integer
    ' --------------------------------------------------------------------------------------------------------------
    ' Constructor
    ' --------------------------------------------------------------------------------------------------------------

    Public Sub New(ByVal fn As String, ByVal sz As Integer)

        MyName = fn
        Size = sz

        ' A missing file leaves the list empty. Blank lines are skipped and reading stops once
        ' Size entries are held, so a file of six paths read with Size 4 keeps the first four.
        If File.Exists(Path) Then
            Dim s As String
            Dim myfile As New StreamReader(Path)
            s = myfile.ReadLine()
            While Not s Is Nothing
                If s.Length > 0 Then Items.Add(s)
                If Items.Count >= Size Then
                    s = Nothing
                Else
                    s = myfile.ReadLine()
                End If
            End While
            myfile.Close()
        End If

    End Sub


    ' --------------------------------------------------------------------------------------------------------------
    ' New filename at the head, sort the other ones
    ' --------------------------------------------------------------------------------------------------------------

    Public Sub Update(ByVal filename As String)
        ' Re-opening the path already at the head changes nothing, so the file is not rewritten.
        If Items.Count > 0 AndAlso Items(0).ToString() = filename Then
            Exit Sub
        End If

        ' Insert the filename at the head, remove a previous instance if present

        If Items.Contains(filename) Then
            ' Removing the old copy before inserting keeps each path once; with [a, b, c],
            ' Update(b) gives [b, a, c].
            Items.Remove(filename)
        End If
        Items.Insert(0, filename)

        ' Cut the list back to size

        While Items.Count > Size
            ' Only a new path can grow the list past Size; with Size 3, Update(d) on [a, b, c]
            ' first gives [d, a, b, c], and this drops c.
            Items.RemoveAt(Items.Count - 1)
        End While

        ' Create a folder if necessary

        If Directory.Exists(System.IO.Path.GetDirectoryName(Path)) = False Then
            ' This is needed on the first save, because StreamWriter does not create missing
            ' folders.
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Path))
        End If

        ' Write the file

        Dim myfile As New StreamWriter(Path)
        ' The file is overwritten with one path per line, in the head-first order the constructor
        ' reads back.
        For j As Integer = 0 To Items.Count - 1
            myfile.WriteLine(Items(j))
        Next
        myfile.Close()

    End Sub

    ' --------------------------------------------------------------------------------------------------------------
    ' Return the file name of an entry
    ' --------------------------------------------------------------------------------------------------------------

    Public Function FileName(ByVal index As Integer) As String

        ' Out-of-range indexes, including any index on an empty list, return Nothing rather than
        ' throwing.
        If index < 0 Or index >= Items.Count Then
            Return Nothing
        Else
            Return Items(index).ToString()
        End If

    End Function

    ' --------------------------------------------------------------------------------------------------------------
    ' Return the menu text of an entry
    ' --------------------------------------------------------------------------------------------------------------

    Public Function MenuItem(ByVal index As Integer) As String

        If index < 0 Or index >= Items.Count Then
            Return Nothing
        Else
            ' Only the bare name is shown, so a path ending in puzzle.sdk appears as puzzle.
            Return System.IO.Path.GetFileNameWithoutExtension(Items(index).ToString())
        End If

    End Function

    ' --------------------------------------------------------------------------------------------------------------
    ' Properties
    ' --------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property Count() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Private ReadOnly Property Path() As String
        Get
            Dim folderName As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            ' The path is rebuilt on each access from the current application-data folder, with
            ' MyName as the subfolder.
            Return folderName & "\" & MyName & "\RecentFiles.ini"
        End Get
    End Property

End Class
