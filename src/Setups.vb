' --------------------------------------------------------------------------------------------------------------
' List of Puzzles as created from a puzzle file
' --------------------------------------------------------------------------------------------------------------
Public Class Setups
    Implements System.Collections.IEnumerable

    Private List As New List(Of Setup) ' Internal list of all puzzles
    ''' <summary>
    ''' This is the zero-based index of the current setup, which Pos exposes one-based. Several
    ''' members move it, the default indexer included.
    ''' </summary>
    Private Cursor As Integer = 0       ' internal positioner

    ' --------------------------------------------------------------------------------------------------------------
    ' Add a puzzle to the list
    ' --------------------------------------------------------------------------------------------------------------

    Public Function AddFirst() As Setup
        ' Starts a new list, so the first setup sits at index 0 and becomes current.
        List.Clear()
        Cursor = 0
        Dim ps As New Setup()
        List.Add(ps)
        Return ps
    End Function
    Public Function AddNext() As Setup
        ' Appends without moving the cursor, so the current setup stays the same while more setups
        ' are added.
        Dim ps As New Setup()
        List.Add(ps)
        Return ps
    End Function
    Public Function Replace() As Setup
        Dim ps As New Setup()
        ' Puts a fresh empty setup in place of the current one; the list must already hold an
        ' entry at Cursor.
        List(Cursor) = ps
        Return ps
    End Function

    ' --------------------------------------------------------------------------------------------------------------
    ' Remove Current
    ' --------------------------------------------------------------------------------------------------------------

    Public Function Remove() As Boolean
        If List.Count = 0 Then
            Return False
        End If
        List.RemoveAt(Cursor)
        ' When the last entry was removed the cursor steps back one, so removing the third of
        ' three leaves the second current. Removing the only entry leaves Cursor at -1.
        If Cursor = List.Count Then Cursor -= 1
        Return True
    End Function

    ' --------------------------------------------------------------------------------------------------------------
    ' Properties
    ' --------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property Count() As Integer

        Get
            Return List.Count
        End Get

    End Property
    Public Property Pos() As Integer

        Get
            Return Cursor + 1
        End Get

        Set(ByVal value As Integer)

            ' The input is one-based: Pos = 1 selects index 0, values below 1 clamp to the first
            ' entry, and Count + 1 is pulled back to the last.
            Cursor = value - 1
            If Cursor < 0 Then Cursor = 0
            If Cursor = List.Count Then Cursor = List.Count - 1
        End Set

    End Property
    ' --------------------------------------------------------------------------------------------------------------
    ' The current setup
    ' --------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property Current() As Setup

        Get
            ' This goes through the default indexer, which sets Cursor to the value it already
            ' has.
            Return Me(Cursor)
        End Get

    End Property

    ' --------------------------------------------------------------------------------------------------------------
    ' Clear the list
    ' --------------------------------------------------------------------------------------------------------------

    Public Sub Clear()
        List.Clear()
        Cursor = 0
    End Sub
    ' --------------------------------------------------------------------------------------------------------------
    ' Return the first puzzle (the actual puzzle if SOLO)
    ' --------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property First() As Setup

        Get
            ' List may not be empty
            Cursor = 0
            ' Moving the cursor to 0 first means First also makes the first setup current; an
            ' empty list returns Nothing.
            If Cursor = List.Count Then Return Nothing
            Return List(Cursor)
        End Get

    End Property

    ' --------------------------------------------------------------------------------------------------------------
    ' Iteration and Indexing
    ' --------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property HasMore() As Boolean
        Get
            ' With three setups this is true at indexes 0 and 1 and false at 2.
            Return Cursor < List.Count - 1
        End Get
    End Property
    Public ReadOnly Property HasPrevious() As Boolean
        Get
            Return Cursor > 0
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Setup
        Get
            ' Reading an item also makes it current, so a loop over indexes leaves the cursor on
            ' the last one read.
            Cursor = index
            Return List(index)
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerating goes straight to the list and leaves Cursor untouched.
        Return List.GetEnumerator
    End Function

End Class
