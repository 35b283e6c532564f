' Colors the candidates that follow from assuming one candidate true, breadth first and up to a
' limited depth. ColorImplications resets the colors, builds remaining-candidate counts per cell
' and per unit, then pushes the start candidate. Propagate handles queued entries: it spreads
' false to the Others and Peers of a true candidate, and true to a candidate left alone in its
' cell or unit.
Imports Sudoku.Tables

Public Class UltraColor
    ''' <summary>
    ''' An upper bound of 80 gives 81 entries, one per cell index.
    ''' </summary>
    Private CellCandidateCount(80) As Integer
    Private CellSolved(80) As Boolean
    Private CellCandidateUsed(80, 8) As Boolean
    ''' <summary>
    ''' Sized on each call from the active houses and filled by house ID and digit.
    ''' </summary>
    Private UnitCandidateCount(,) As Integer
    Private UnitSolved(,) As Boolean
    Private TrueColor As Integer
    Private FalseColor As Integer
    ''' <summary>
    ''' A Queue despite the name, so entries are handled first in, first out and shallower steps
    ''' come first.
    ''' </summary>
    Private Stack As Queue

    Public Sub ColorImplications(ByVal cd As Candidate, ByVal sc As Integer, ByVal Depth As Integer)
        ReDim UnitCandidateCount(cd.Grid.ActiveHouses.Count - 1, 8)
        ReDim UnitSolved(cd.Grid.ActiveHouses.Count - 1, 8)
        TrueColor = sc
        FalseColor = Options.ExcludeColorIndex
        Stack = New Queue(200)

        Dim ce As Cell
        Dim dg As Integer
        Dim un As Integer
        For Each ce In cd.Grid.Cells
            CellCandidateCount(ce.Index) = 0
            If ce.Contains.IsNone Then
                For dg = 0 To 8
                    ce.Candidates(dg).Color = 0
                    If ce.MarkupHash.Contains(dg) Then
                        CellCandidateCount(ce.Index) += 1
                        For un = 0 To ce.Candidates(dg).UnitCount
                            UnitCandidateCount(ce.Candidates(dg).Memberships(un).Unit.House.ID, dg) += 1
                        Next
                    End If
                Next
            Else
                CellSolved(ce.Index) = True
                For dg = 0 To 8
                    ce.Candidates(dg).Color = 0
                Next
            End If
        Next
        PushTrue(cd, Depth)

        While Stack.Count > 0
            Propagate(CType(Stack.Dequeue, StackedCandidate))
        End While
    End Sub

    Private Sub RemoveCandidateFromCell(ByVal ce As Cell, ByVal dp As Integer)
        Dim dg As Integer
        CellCandidateCount(ce.Index) -= 1
        ' Continues only when the cell is unsolved and at most one candidate remains; the first
        ' uncolored markup candidate is then pushed true. Example: a cell with three candidates is
        ' forced after its second removal.
        If CellSolved(ce.Index) Or CellCandidateCount(ce.Index) > 1 Then Exit Sub
        For dg = 0 To 8
            If ce.MarkupHash.Contains(dg) And ce.Candidates(dg).Color = 0 Then
                PushTrue(ce.Candidates(dg), dp - 1)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub RemoveCandidateFromUnit(ByVal un As Unit, ByVal dp As Integer)
        Dim dg As Integer
        UnitCandidateCount(un.House.ID, un.Index) -= 1
        ' Applies the same rule per unit, with the unit's Index as the second subscript.
        If UnitSolved(un.House.ID, un.Index) Or UnitCandidateCount(un.House.ID, un.Index) > 1 Then Exit Sub
        For dg = 0 To 8
            If un.Candidates(dg).Cell.MarkupHash.Contains(un.Candidates(dg).Index) And un.Candidates(dg).Color = 0 Then
                PushTrue(un.Candidates(dg), dp - 1)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub SetUnitSolved(ByVal un As Unit)
        ' An exception raised while marking is shown in a message box instead of being passed on.
        Try
            UnitSolved(un.House.ID, un.Index) = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub Propagate(ByVal sc As StackedCandidate)
        Dim un As Integer
        Dim ca As Candidate

        If sc.IsTrue Then
            CellSolved(sc.Candidate.Cell.Index) = True
            For un = 0 To sc.Candidate.UnitCount
                SetUnitSolved(sc.Candidate.Memberships(un).Unit)
            Next
            ' Every still-uncolored markup candidate in Others and Peers is pushed false, one
            ' level shallower.
            For Each ca In sc.Candidate.Others
                If ca.Cell.MarkupHash.Contains(ca.Index) And ca.Color = 0 Then
                    PushFalse(ca, sc.Depth - 1)
                End If
            Next
            For Each ca In sc.Candidate.Peers
                If ca.Cell.MarkupHash.Contains(ca.Index) And ca.Color = 0 Then
                    PushFalse(ca, sc.Depth - 1)
                End If
            Next
        Else
            RemoveCandidateFromCell(sc.Candidate.Cell, sc.Depth)
            For un = 0 To sc.Candidate.UnitCount
                RemoveCandidateFromUnit(sc.Candidate.Memberships(un).Unit, sc.Depth)
            Next
        End If
    End Sub

    Private Sub PushTrue(ByVal cd As Candidate, ByVal Depth As Integer)
        ' A candidate whose color is above zero is skipped, so it is neither recolored nor queued
        ' again. A candidate is colored even at depth zero but queued only above zero. Example:
        ' from depth 2, false peers queue at 1, and what they force is colored at 0 and stops
        ' there.
        If cd.Color > 0 Then Exit Sub
        cd.Color = TrueColor
        If Depth > 0 Then Stack.Enqueue(New StackedCandidate(cd, True, Depth))
    End Sub

    Private Sub PushFalse(ByVal cd As Candidate, ByVal Depth As Integer)
        If cd.Color > 0 Then Exit Sub
        cd.Color = FalseColor
        If Depth > 0 Then Stack.Enqueue(New StackedCandidate(cd, False, Depth))
    End Sub

    Private Structure StackedCandidate
        Public Candidate As Candidate
        Public IsTrue As Boolean
        Public Depth As Integer

        Public Sub New(ByVal cd As Candidate, ByVal it As Boolean, ByVal dp As Integer)
            Me.Candidate = cd
            Me.IsTrue = it
            Me.Depth = dp
        End Sub
    End Structure

End Class
