' Tracks one value across the grid during solving: how many cells hold it, which cells it is bound
' to or ruled out from, and which of the grid's patterns still fit. ResetSolver must run first,
' since it loads PatternCount with the full pattern count that FilterPatterns relies on.
' BindToCell and EliminateCell narrow the masks and, when asked, the pattern list. CellFilled and
' CellCleared keep FillCount and Status in step and report each change to the Grid.
Option Explicit On
Option Strict On

Public Class GridValue

    Public Grid As Grid
    Public Index As SByte
    Public Status As GridValueStatus
    Public FillCount As Integer
    Public FillCountReset As Integer
    Public PatternCount As Integer
    ''' <summary>
    ''' Indices into Grid.Patterns of the patterns still consistent with every filter so far; only
    ''' the first PatternCount entries are meaningful.
    ''' </summary>
    Public Patterns(41471) As Integer
    ''' <summary>
    ''' After a filter, the union of the cells covered by the surviving patterns.
    ''' </summary>
    Public Candidates As New BitMask(True)
    Public MaskUnbound As New BitMask(True)
    Public MaskBound As New BitMask(False)
    Public CheckedForTrick As Integer

    ' ************************************************************************
    Public Sub New(ByVal gd As Grid, ByVal ix As SByte)

        Grid = gd
        Index = ix

    End Sub

    ' ************************************************************************
    Public Sub ResetSolver()

        FillCount = 0
        Status = Sudoku.GridValueStatus.Normal
        PatternCount = Grid.Patterns.Count
        Candidates.SetAll(True)
        MaskUnbound.SetAll(True)
        MaskBound.SetAll(False)

        CheckedForTrick = -1

    End Sub

    ' ************************************************************************
    Public Sub SaveForRestart()

        FillCountReset = FillCount

    End Sub

    ' ************************************************************************
    Public Sub Restart()

        ' Restores only the saved fill count and its Status; masks, patterns and Candidates stay
        ' as they are.
        FillCount = FillCountReset
        SetStatus()

    End Sub

    ' ************************************************************************
    Public Sub CellFilled()

        FillCount += 1
        ' Status is recomputed and reported only from 8 upward: 7 to 8 gives AlmostComplete and 8
        ' to 9 gives Complete, while lower counts stay Normal with no call.
        If FillCount > 7 Then

            SetStatus()
            Grid.ValueStatusChange(Me)

        End If

    End Sub

    ' ************************************************************************
    Public Sub CellCleared()

        FillCount -= 1
        ' After the decrement, a count of 7 or 8 means the value just left 8 or 9, so 9 to 8
        ' becomes AlmostComplete and 8 to 7 becomes Normal.
        If FillCount > 6 Then

            SetStatus()
            Grid.ValueStatusChange(Me)

        End If

    End Sub

    ' ************************************************************************
    Public Sub BindToCell(ByVal ce As Cell)

        MaskUnbound(ce.Index) = False
        MaskBound(ce.Index) = True
        CheckedForTrick = -1
        Grid.MaskBound(ce.Index) = True
        If Grid.Tricks.Nishio.Enabled Then FilterPatterns(ce, True)

    End Sub

    ' ************************************************************************
    Public Sub EliminateCell(ByVal ce As Cell, ByVal updateFilter As Boolean)

        MaskUnbound(ce.Index) = False
        CheckedForTrick = -1
        If updateFilter Then FilterPatterns(ce, False)

    End Sub

    ' ************************************************************************
    Private Sub FilterPatterns(ByVal cel As Cell, ByVal include As Boolean)

        If PatternCount = 1 Then Return

        Dim bm As BitMask
        Dim pc As Integer
        Dim p As Integer

        Candidates.SetAll(False)

        pc = PatternCount - 1
        PatternCount = 0

        ' A count equal to the full list means no filter has run yet and Patterns may not hold
        ' indices, so positions in Grid.Patterns are read directly.
        If pc = Grid.Patterns.Count - 1 Then

            For p = 0 To pc

                bm = CType(Grid.Patterns.Items(p), BitMask)
                ' With include True, patterns that cover the cell are kept (binding); with False,
                ' patterns that avoid it are kept (elimination).
                If bm(cel.Index) = include Then

                    Patterns(PatternCount) = p
                    PatternCount += 1
                    Candidates.OrWith(bm)

                End If

            Next

        Else

            For p = 0 To pc

                bm = CType(Grid.Patterns.Items(Patterns(p)), BitMask)
                If bm(cel.Index) = include Then

                    ' Compacts in place: the write slot never passes the read slot, so no unread
                    ' index is overwritten.
                    Patterns(PatternCount) = Patterns(p)
                    PatternCount += 1
                    Candidates.OrWith(bm)

                End If

            Next

        End If

    End Sub

    ' ************************************************************************
    Private Sub SetStatus()

        Select Case FillCount

            Case 9 : Status = Sudoku.GridValueStatus.Complete
            Case 8 : Status = Sudoku.GridValueStatus.AlmostComplete
            Case Else : Status = Sudoku.GridValueStatus.Normal

        End Select

    End Sub

End Class
