' Builds an ordered path of cells in which each cell shares a row, column or box with the next
' one. Initialize seeds the path with one cell. Linked then grows it at the back or, failing that,
' at the front. Each end tracks the row, column and box through which a new cell may attach.
Option Strict On

Public Class Chain
    Public Cells(80) As Cell
    Public Length As Int32
    '==========================================================================================
    'Constructor
    '==========================================================================================
    Public Sub New()
        'all data are preserved in the segments
        'the chain data are filled on demand and only for analysis purposes
        Me.Length = 0
    End Sub

    '==========================================================================================
    'NonSer Instance Members
    '==========================================================================================
    Private BoxFront As Int32
    Private ColFront As Int32
    Private RowFront As Int32
    Private BoxBack As Int32
    Private ColBack As Int32
    Private RowBack As Int32
    ''' <summary>
    ''' Each end holds attachable house indexes, and -1 blocks that house type. After Initialize
    ''' only the back is open; the front opens when the second cell arrives.
    ''' </summary>
    Public Sub Initialize(ByVal cel As Cell)
        Me.Cells(0) = cel
        Me.Length = 1
        Me.BoxFront = -1
        Me.ColFront = -1
        Me.RowFront = -1
        Me.BoxBack = cel.Box.Index
        Me.ColBack = cel.Col.Index
        Me.RowBack = cel.Row.Index
    End Sub
    ''' <summary>
    ''' The back is tried first, so a cell that matches both ends is appended. On no match it
    ''' returns False and leaves the chain unchanged. No check stops the same cell from being added
    ''' twice.
    ''' </summary>
    Public Function Linked(ByVal cel As Cell) As Boolean
        'returns false if not linked
        If cel.Row.Index = Me.RowBack Or cel.Col.Index = Me.ColBack Or cel.Box.Index = Me.BoxBack Then
            Me.Cells(Me.Length) = cel
            Me.Length += 1
            If cel.Box.Index = Me.BoxBack Then
                Me.BoxBack = -1
            Else
                Me.BoxBack = cel.Box.Index
                ' At length 2 the front still holds -1 from Initialize, so it takes the first
                ' cell's house for each type the link did not use. Example: A (row 1, col 1, box
                ' 0) and then B (row 1, col 6, box 2) leaves RowBack -1, ColBack 6, BoxBack 2,
                ' ColFront 1, BoxFront 0, RowFront -1. No end can reuse row 1.
                If Me.Length = 2 Then Me.BoxFront = Me.Cells(0).Box.Index
            End If
            If cel.Col.Index = Me.ColBack Then
                Me.ColBack = -1
            Else
                Me.ColBack = cel.Col.Index
                If Me.Length = 2 Then Me.ColFront = Me.Cells(0).Col.Index
            End If
            If cel.Row.Index = Me.RowBack Then
                Me.RowBack = -1
            Else
                Me.RowBack = cel.Row.Index
                If Me.Length = 2 Then Me.RowFront = Me.Cells(0).Row.Index
            End If
            Return True
        ElseIf cel.Row.Index = Me.RowFront Or cel.Col.Index = Me.ColFront Or cel.Box.Index = Me.BoxFront Then
            ' Shifts every entry up one place to free index 0. Length must stay below 81 so that
            ' J+1 stays inside the 81-slot array.
            For J As Int32 = Me.Length - 1 To 0 Step -1
                Me.Cells(J + 1) = Me.Cells(J)
            Next
            Me.Cells(0) = cel
            Me.Length += 1
            If cel.Box.Index = Me.BoxFront Then
                Me.BoxFront = -1
            Else
                Me.BoxFront = cel.Box.Index
                If Me.Length = 2 Then Me.BoxBack = Me.Cells(1).Box.Index
            End If
            If cel.Col.Index = Me.ColFront Then
                Me.ColFront = -1
            Else
                Me.ColFront = cel.Col.Index
                If Me.Length = 2 Then Me.ColBack = Me.Cells(1).Col.Index
            End If
            If cel.Row.Index = Me.RowFront Then
                Me.RowFront = -1
            Else
                Me.RowFront = cel.Row.Index
                If Me.Length = 2 Then Me.RowBack = Me.Cells(1).Row.Index
            End If
            Return True
        End If
        Return False
    End Function
End Class
