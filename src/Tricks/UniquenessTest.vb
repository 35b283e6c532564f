' Shared search for the unique-rectangle tricks. Performed walks each active unique pattern in the
' grid and tries its pairs one by one as a,b against the complementary pair c,d. FoundRectangle
' then runs only the rule that belongs to the concrete subclass, chosen by runtime type. Each rule
' helper records a log entry in the current round and eliminates candidates, and Performed stops
' at the first rectangle that yields a change. The rules take a's two digits as the rectangle
' digits and rely on the puzzle having one solution.
Option Strict On

Option Explicit On

Namespace Tricks

Public MustInherit Class UniquenessTest
    Inherits Trick

    ''' <summary>
    ''' Uses the seven-argument base constructor, so Tag is the subclass name, and tp is stored in
    ''' Type.
    ''' </summary>
    Protected Sub New(ByVal gd As Grid, ByVal tx As Integer, ByVal nm As String, ByVal cd As String, ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer, ByVal tp As Integer)
        MyBase.New(gd, tx, nm, cd, bs, de, lv)

        IsElimination = True
        IsPattern = True
        AssumesUniqueness = True
        SearchBreak = True
        Type = tp
    End Sub

#Region "Fields"

    Private Type As Integer

    Protected Overrides Function Performed() As Boolean
        For Each Rect In Grid.ActiveUniquePatterns
            Dim idx = Rect.CanTryRoofPeers(0)
            ' The loop ends on a negative index and otherwise asks again from idx + 1, moving past
            ' the pair just tried.
            Do Until idx < 0
                Dim opposite_idx = Rect.ComplementPairIndex(idx)
                Dim RoofPair = Rect.Peers(idx)
                Dim NotRoofPair = Rect.Peers(opposite_idx)
                If FoundRectangle(RoofPair.CellA, RoofPair.CellB,
                                     NotRoofPair.CellA, NotRoofPair.CellB) Then
                    Return True
                End If
                idx = Rect.CanTryRoofPeers(idx + 1)
            Loop
        Next
        Return False
    End Function

    Private Function FoundRectangle(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell) As Boolean
        ' Rules:
        ' If c&d have exactly 2 candidates, we have a possible 2 solution puzzle
        ' a & b have df as their only other candidates

        If c.DigitHash.Count = 2 And d.DigitHash.Count = 2 Then
            Grid.SendMessage("A non-unique pattern has been discovered in the grid")
            Grid.SolveFailed = True
            Return False
        End If

        ' If c or d contains only the other two digits from a&b, we have a deadly pattern

        If GetType(UniqueCorner) Is Me.GetType Then
            If FoundUniqueness1(a, b, c, d) Then Return True
        End If

        ' With a={3,7}, c={3,5,7} and d={3,7,8}, c Or d is {3,5,7,8} and Xor a leaves {5,8}, the
        ' extra digits.
        Dim Surplus = (c.DigitHash Or d.DigitHash) Xor a.DigitHash

        If Surplus.Count = 1 AndAlso GetType(UniqueSide) Is Me.GetType Then
            If FoundUniqueness2(Surplus, a, b, c, d) Then Return True
        End If

        ' Every house shared by c and d is tried and Result collects the outcomes, so one call can
        ' eliminate in the box and in the row or column.
        If GetType(UniquePair) Is Me.GetType Then
            Dim Result As Boolean = False
            If c.Box.Index = d.Box.Index Then
                If FoundSubsetForUniqueness3(a, b, c, d, Surplus, c.Box) Then Result = True
            End If
            If c.Col.Index = d.Col.Index Then
                If FoundSubsetForUniqueness3(a, b, c, d, Surplus, c.Col) Then Result = True
            End If
            If c.Row.Index = d.Row.Index Then
                If FoundSubsetForUniqueness3(a, b, c, d, Surplus, c.Row) Then Result = True
            End If
            If Result Then Return True
        End If

        If GetType(UniqueSubset) Is Me.GetType Then
            ' Example: a={3,7}, c={3,5,7}, d={3,7,8}. The positions passed for c and d are box
            ' positions in a box, row indices inside a column, or column indices inside a row.
            If Surplus.Count = 2 And c.DigitHash.Count = 3 And d.DigitHash.Count = 3 Then
                Dim V1 = a.DigitHash.Members(0)
                Dim V2 = a.DigitHash.Members(1)
                If c.Box.Index = d.Box.Index Then
                    If FoundUniqueness4(a, b, c, d, V1, V2, c.Box, c.AllMemberships(2).Pos, d.AllMemberships(2).Pos) Then Return True
                End If
                If c.Col.Index = d.Col.Index Then
                    If FoundUniqueness4(a, b, c, d, V1, V2, c.Col, c.Row.Index, d.Row.Index) Then Return True
                End If
                If c.Row.Index = d.Row.Index Then
                    If FoundUniqueness4(a, b, c, d, V1, V2, c.Row, c.Col.Index, d.Col.Index) Then Return True
                End If
            End If
        End If

        Return False
    End Function
#End Region

#Region "Uniqueness Rule 1"
    ''' <summary>
    ''' The constructor also adds highlights to the current round, marking a's first digit as group
    ''' A and its second as group B in all four cells. Its d is the cell that lost candidates.
    ''' </summary>
    Public NotInheritable Class LogFoundUniqueness1
        Inherits LogEntry
        Private a As Cell
        Private b As Cell
        Private c As Cell
        Private d As Cell
        Private d1 As Integer
        Private d2 As Integer
        Private vs As String

        Public Sub New(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell)
            d1 = a.DigitHash.Members(0)
            d2 = a.DigitHash.Members(1)
            ValuesAffected(d1) = True
            ValuesAffected(d2) = True

            Dim R = a.Grid.Rounds.Current
            Me.a = a
            Me.b = b
            Me.c = c
            Me.d = d
            vs = a.DigitHash.CandidateString
            R.Highlights.AddGroupA(a.Candidates(d1))
            R.Highlights.AddGroupB(a.Candidates(d2))

            R.Highlights.AddGroupA(b.Candidates(d1))
            R.Highlights.AddGroupB(b.Candidates(d2))

            R.Highlights.AddGroupA(c.Candidates(d1))
            R.Highlights.AddGroupB(c.Candidates(d2))

            ' Draw attention to the 4th corner
            R.Highlights.AddGroupA(d.Candidates(d1))
            R.Highlights.AddGroupB(d.Candidates(d2))
        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get
                ' Should check that a&b form a 2 hash, a or b should form represent candidates d1&d2
                ' We'll assume they're the two items in hash
                Return d.Name & " forms the 4th corner of a rectangle with " & a.Name & ", " & b.Name &
                    " and " & c.Name & ". The 4 cells share a Row, a Column and a Box. " &
                    "When they would only contain digits " & vs & ", the puzzle would " &
                    "have 2 solutions. Candidates " & vs & " can be eliminated from " & d.Name
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return d.Name & " values " & vs & " eliminated by uniqueness test 1"
            End Get
        End Property

    End Class

    ''' <summary>
    ''' FoundRectangle has already ruled out c and d both being bivalue, so at most one branch runs.
    ''' With a={3,7}, c={3,7} and d={3,5,7}, d loses 3 and 7 and keeps 5. The second branch swaps c
    ''' and d for the log.
    ''' </summary>
    Private Function FoundUniqueness1(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell) As Boolean
        If c.DigitHash.Count = 2 Then
            Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness1(a, b, c, d), True)
            d.Candidates(a.DigitHash.Members(0)).Eliminate(True)
            d.Candidates(a.DigitHash.Members(1)).Eliminate(True)
            Return True
        End If
        If d.DigitHash.Count = 2 Then
            Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness1(a, b, d, c), True)
            c.Candidates(a.DigitHash.Members(0)).Eliminate(True)
            c.Candidates(a.DigitHash.Members(1)).Eliminate(True)
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Uniqueness Rule 2"
    Private Function FoundUniqueness2(ByVal Surplus As Hash, ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell) As Boolean
        ' Without the extra digit, c and d would hold only a's pair, so one of them must hold it.
        ' Any common peer where that digit is still unbound loses it, and an empty mask returns
        ' False before anything is logged.
        Dim k_mask As BitMask = c.PeerMask.And(d.PeerMask).And(Grid.Values(Surplus.Value).MaskUnbound)
        If k_mask.IsEmpty Then Return False
        Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness2(a, b, c, d, Surplus.Value), True)
        For Each k_Index As Integer In k_mask
            Grid.Cells(k_Index).Candidates(Surplus.Value).Eliminate(True)
        Next ''k_Index
        Return True
    End Function

#End Region

#Region "Uniqueness Rule 4"
    Private Function FoundUniqueness4(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell, ByVal V1 As Integer, ByVal V2 As Integer, ByVal Unit As House, ByVal cx As Integer, ByVal dx As Integer) As Boolean
        ' IdxMask has the bits for positions cx and dx, so equality means V1 can go only in c or d
        ' inside Unit. If either took V2, the other would be forced to V1 and the rectangle would
        ' hold only V1 and V2, so V2 leaves both. V1 is checked first, and at most one digit is
        ' removed per call.
        Dim IdxMask As Integer = Hashes.IndexMaskOn(cx) Or Hashes.IndexMaskOn(dx)
        If Unit.Units(V1).SolverHash.Index = IdxMask Then
            Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness4(a, b, c, d, V2, Unit), True)
            c.Candidates(V2).Eliminate(True)
            d.Candidates(V2).Eliminate(True)
            Return True
        End If
        If Unit.Units(V2).SolverHash.Index = IdxMask Then
            Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness4(a, b, c, d, V1, Unit), True)
            c.Candidates(V1).Eliminate(True)
            d.Candidates(V1).Eliminate(True)
            Return True
        End If
        Return False
    End Function

#End Region

#Region "Uniqueness Rule 3"
    ''' <summary>
    ''' c and d count as one cell holding events, which is why c_unit_count starts at 1. mask1 keeps
    ''' the other unsolved cells that share a digit with events, and mask2 keeps those mixing
    ''' Surplus and other digits.
    ''' </summary>
    Private Function FoundSubsetForUniqueness3(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell, ByVal Surplus As Hash, ByVal Unit As House) As Boolean

        Dim cx, idx2, 
            c_digit_count, 
            c_unit_count, 
            mask1, 
            mask2, 
            candx As Integer
        Dim events As Hash

        ' Look for other unsolved cells in the unit, if there are 2 or 3 remaining
        ' will their combined digits form a naked set?
        mask1 = Hashes.Maximum
        mask2 = Hashes.Maximum
        c_unit_count = 1 ' So we don't find cells a and b again
        c_digit_count = 3
        events = c.DigitHash Or d.DigitHash
        For i As Integer = 0 To 8 ' So long as we're below Cell.Count - Which is always 9!
            If Unit.Cells(i).Requires.IsFilled Or Unit.Cells(i).Index = c.Index Or Unit.Cells(i).Index = d.Index Then
                mask1 = mask1 And Hashes.IndexMaskOff(i)
                mask2 = mask2 And Hashes.IndexMaskOff(i)
                ' We're not bothered about solved cells just remove from both masks
            Else
                ' Unit.Cells(i) is unsolved
                If ((Unit.Cells(i).DigitHash And events).Count > 0) Then
                    ' Does this cell contain digits from the sub set
                    c_digit_count = c_digit_count + 1
                Else
                    ' all unsolved, non pair cells should be eliminated
                    mask1 = mask1 And Hashes.IndexMaskOff(i)
                End If

                ' A cell using only Surplus digits joins the subset and is spared, and so is one
                ' with no Surplus digit.
                If ((Unit.Cells(i).DigitHash And Not Surplus).Count = 0) Then
                    c_unit_count = c_unit_count + 1
                    mask2 = mask2 And Hashes.IndexMaskOff(i)
                ElseIf ((Unit.Cells(i).DigitHash And Surplus).Count = 0) Then
                    mask2 = mask2 And Hashes.IndexMaskOff(i)
                End If
            End If
        Next ''i
        ' Example: Surplus {4,8} and one other cell {4,8} give c_unit_count 2, equal to
        ' Surplus.Count, so each mask2 cell loses 4 and 8; a cell {1,4,9} keeps 1 and 9.
        If (c_unit_count = Surplus.Count) And (mask2 > 0) Then
            Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness3(a, b, c, d, Surplus, Unit), True)
            For Each idx2 In Hashes.Item(mask2).Members
                For Each candx In (Unit.Cells(idx2).DigitHash And Surplus).Members
                    Unit.Cells(idx2).Candidates(candx).Eliminate(True)
                Next ''candx
            Next ''idx2
            Return True
        ElseIf c_digit_count = (Surplus.Count + 2) And (mask1 > 0) Then
            Grid.Rounds.Current.SetTrick(Me, New LogFoundUniqueness3(a, b, c, d, Surplus, Unit), True)
            For Each cx In Hashes.Item(mask1).Members
                For Each candx In (Unit.Cells(cx).DigitHash And (Hashes.Maximum - Surplus.Index)).Members
                    Unit.Cells(cx).Candidates(candx).Eliminate(True)
                Next ''candx
            Next ''cx
            Return True
        End If
        Return False
    End Function
#End Region

End Class

End Namespace
