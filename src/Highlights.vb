''' <summary>
''' Collects what a solving step wants shown on the grid: candidate highlights, each with a fill
''' style and placement or elimination flags, plus houses with a highlight level. The Add methods
''' only record entries; Apply clears the grid's highlights and then pushes the recorded styles and
''' levels onto candidates and houses. Only placements and eliminations count as hint items, and
''' IsHint, GetHintCells and HintCell test them against the cells' current contents.
''' </summary>
Public Class Highlight
    Public Style As FillStyle, Candidate As Candidate, Placement As Boolean, Eliminate As Boolean
    Public Sub New(ByVal cd As Candidate, ByVal fs As FillStyle, ByVal pl As Boolean, ByVal el As Boolean)
        Candidate = cd : Style = fs : Placement = pl : Eliminate = el
    End Sub
End Class
Public Class HighlightHouse
    Public House As House, HighLight As Integer
    Public Sub New(ByVal hs As House, ByVal hl As Integer)
        House = hs : HighLight = hl
    End Sub
End Class
Public Class Highlights
    Implements System.Collections.IEnumerable
    Private List As New List(Of Highlight)
    Public Houses As New List(Of HighlightHouse)
    ''' <summary>
    ''' Set only by AddPlacement and AddElimination and reset by Clear; while it is False the hint
    ''' queries skip the list entirely.
    ''' </summary>
    Private HasHintItems As Boolean = False
    ''' <summary>
    ''' Level given to the next AddHouse; it runs 1, 2, 4 and then stays at 4.
    ''' </summary>
    Private NewHouseHL As Integer = 1

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal index As Integer) As Highlight
        Get
            Return List(index)
        End Get
    End Property

    ''' <summary>
    ''' The first three houses added this way get 1, 2 and 4, and every later one also gets 4.
    ''' AddHouse1 and AddHouse2 use a fixed level and move the sequence past it.
    ''' </summary>
    Public Sub AddHouse(ByVal hs As House)
        Houses.Add(New HighlightHouse(hs, Me.NewHouseHL))
        If NewHouseHL < 4 Then NewHouseHL *= 2
    End Sub
    Public Sub AddHouse1(ByVal hs As House)
        Houses.Add(New HighlightHouse(hs, 1)) : Me.NewHouseHL = 2
    End Sub
    Public Sub AddHouse2(ByVal hs As House)
        Houses.Add(New HighlightHouse(hs, 2)) : NewHouseHL = 4
    End Sub
    ''' <summary>
    ''' True when some placement targets a still-empty cell, or some elimination targets an empty
    ''' cell whose markup still holds that candidate, so the step would still change the grid.
    ''' </summary>
    Public ReadOnly Property IsHint As Boolean
        Get
            If HasHintItems Then
                For Each h As Highlight In List
                    If h.Placement Then
                        If h.Candidate.Cell.Contains.IsNone Then Return True
                    ElseIf h.Eliminate AndAlso (h.Candidate.Cell.Contains.IsNone And _
                    h.Candidate.Cell.MarkupHash.Contains(h.Candidate.Index)) Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Uses the IsHint test. A live placement wins outright: cells gathered from earlier
    ''' eliminations are dropped and only its cell is returned. Otherwise each live elimination adds
    ''' its cell, so a cell can appear more than once.
    ''' </summary>
    Public Function GetHintCells() As List(Of Sudoku.Location)
        Dim hc As New List(Of Sudoku.Location)
        If HasHintItems Then
            For Each h As Highlight In List
                If h.Placement Then
                    If h.Candidate.Cell.Contains.IsNone Then hc.Clear() : hc.Add(h.Candidate.Cell.Painter.Location) : Return hc
                ElseIf h.Eliminate AndAlso (h.Candidate.Cell.Contains.IsNone And _
                h.Candidate.Cell.MarkupHash.Contains(h.Candidate.Index)) Then
                    hc.Add(h.Candidate.Cell.Painter.Location)
                End If
            Next
        End If
        Return hc
    End Function
    ''' <summary>
    ''' Returns the cell of the first live hint item in list order, placement or elimination alike,
    ''' or Nothing.
    ''' </summary>
    Public ReadOnly Property HintCell As Cell
        Get
            If HasHintItems Then
                For Each h As Highlight In List
                    If h.Placement Then
                        If h.Candidate.Cell.Contains.IsNone Then Return h.Candidate.Cell
                    ElseIf h.Eliminate AndAlso (h.Candidate.Cell.Contains.IsNone And _
                    h.Candidate.Cell.MarkupHash.Contains(h.Candidate.Index)) Then
                        Return h.Candidate.Cell
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property
    Public Sub AddPlacement(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.Focus, True, False)) : HasHintItems = True
    End Sub
    Public Sub AddElimination(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.Target, False, True)) : HasHintItems = True
    End Sub
    ''' <summary>
    ''' Errors share the Target style with eliminations but do not count as hint items.
    ''' </summary>
    Public Sub AddError(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.Target, False, False))
    End Sub
    Public Sub AddGroupA(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.GroupA, False, False))
    End Sub
    Public Sub AddGroupB(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.GroupB, False, False))
    End Sub
    Public Sub AddGroupC(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.GroupC, False, False))
    End Sub
    Public Sub AddGroupD(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.GroupD, False, False))
    End Sub
    Public Sub AddGroupE(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.GroupE, False, False))
    End Sub
    Public Sub AddFocus(ByVal cd As Candidate)
        List.Add(New Highlight(cd, cd.Grid.FillStyles.Focus, False, False))
    End Sub
    ''' <summary>
    ''' True if any highlighted candidate lies in the column with this index; houses are not
    ''' checked.
    ''' </summary>
    Public Function InColumn(ByVal index As Integer) As Boolean
        For Each h As Highlight In List
            If h.Candidate.Cell.Col.Index = index Then Return True
        Next
        Return False
    End Function
    Public Function InRow(ByVal index As Integer) As Boolean
        For Each h As Highlight In List
            If h.Candidate.Cell.Row.Index = index Then Return True
        Next
        Return False
    End Function
    Public Sub Apply(ByVal grid As Grid)
        ' Clearing first keeps an earlier step's highlights from lingering; when a candidate
        ' appears more than once, the last entry's style is the one left.
        grid.ClearHighlight()
        For Each h As Highlight In List
            h.Candidate.FillStyle = h.Style
        Next
        For Each h As HighlightHouse In Houses
            h.House.HighLight = h.HighLight
        Next
    End Sub
    Public Sub Clear()
        ' Resets the house level sequence and the hint flag as well, so the object starts the next
        ' step empty.
        List.Clear() : Houses.Clear() : NewHouseHL = 1 : HasHintItems = False
    End Sub
    Public Function GetEnumerator() As System.Collections.IEnumerator _
    Implements System.Collections.IEnumerable.GetEnumerator
        Return CType(List.GetEnumerator, System.Collections.IEnumerator)
    End Function
End Class
