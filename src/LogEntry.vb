''' <summary>
''' Defines the solver's log entries: an abstract base that records which digits a step affected and
''' requires a one-line Text, with Description and VagueHint returning Nothing unless overridden.
''' Each concrete constructor captures the names and symbols its text needs, and most also add
''' candidate highlights to whichever round is current on the grid at that moment. The uniqueness
''' entries color two digits across four cells, the chain entries mark source candidates and
''' sometimes a placement or elimination, and the coloring entries only record a digit.
''' </summary>
Public MustInherit Class LogEntry
    ''' <summary>
    ''' One flag per digit index 0–8; each constructor sets the digits its step involves.
    ''' </summary>
    Public ValuesAffected(8) As Boolean
    Public MustOverride ReadOnly Property Text As String
    ''' <summary>
    ''' Returns the one affected digit's Number, or Numbers.None when no flag or more than one is
    ''' set: with flags 3 and 5 it returns None on reaching 5, and with flag 3 alone it returns
    ''' Numbers.Item(3).
    ''' </summary>
    Public Function SingleNumber() As Number
        Dim sn As Number = Numbers.None
        For i As Integer = 0 To 8
            If ValuesAffected(i) Then
                If sn.IsNone Then sn = Numbers.Item(i) Else Return Numbers.None
            End If
        Next
        Return sn
    End Function
    Public Overridable ReadOnly Property Description As String
        Get
            Return Nothing
        End Get
    End Property
    Public Overridable Function VagueHint(ByVal rnd As Random) As String
        Return Nothing
    End Function
End Class
Public NotInheritable Class LogFoundUniqueness2 : Inherits LogEntry
    Private vs1 As String, vs2 As String, d1 As Integer, d2 As Integer, tp As String
    ''' <summary>
    ''' c1's DigitHash must hold at least two members; its first two, d1 and d2, are colored GroupA
    ''' and GroupB in all four cells.
    ''' </summary>
    Public Sub New(ByVal c1 As Sudoku.Cell, ByVal c2 As Sudoku.Cell, _
        ByVal c3 As Sudoku.Cell, ByVal c4 As Sudoku.Cell, ByVal v As Integer)
        ValuesAffected(v) = True
        d1 = c1.DigitHash.Members(0) : d2 = c1.DigitHash.Members(1)
        Dim r As Round = c1.Grid.Rounds.Current
        ValuesAffected(d1) = True : ValuesAffected(d2) = True
        vs1 = c1.DigitHash.CandidateString : vs2 = Numbers.Item(v).Symbol
        ' tp is appended to the test number in Text: A when c1 and c2 share a box, otherwise B,
        ' giving names such as test 2A.
        If c1.Box Is c2.Box Then tp = "A" Else tp = "B"
        r.Highlights.AddGroupA(c1.Candidates(d1)) : r.Highlights.AddGroupB(c1.Candidates(d2))
        r.Highlights.AddGroupA(c2.Candidates(d1)) : r.Highlights.AddGroupB(c2.Candidates(d2))
        r.Highlights.AddGroupA(c3.Candidates(d1)) : r.Highlights.AddGroupB(c3.Candidates(d2))
        r.Highlights.AddGroupA(c4.Candidates(d1)) : r.Highlights.AddGroupB(c4.Candidates(d2))
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return "Value " & vs2 & " eliminated by uniqueness test 2" & _
                tp & " for " & vs1
        End Get
    End Property
End Class
Public NotInheritable Class LogFoundUniqueness3 : Inherits LogEntry
    Private vs1 As String, vs2 As String, tp As String, hs As House, d1 As Integer, d2 As Integer
    ''' <summary>
    ''' Same pattern as test 2, but the eliminated values arrive as a Hash, so every member of sv is
    ''' flagged and vs2 is sv's parenthesised ValueString.
    ''' </summary>
    Public Sub New(ByVal c1 As Sudoku.Cell, ByVal c2 As Sudoku.Cell, _
        ByVal c3 As Sudoku.Cell, ByVal c4 As Sudoku.Cell, ByVal sv As Hash, ByVal hs As House)
        d1 = c1.DigitHash.Members(0) : d2 = c1.DigitHash.Members(1)
        ValuesAffected(d1) = True : ValuesAffected(d2) = True
        For Each Val As Integer In sv.Members : ValuesAffected(Val) = True : Next
        Dim r As Round = c1.Grid.Rounds.Current
        vs1 = c1.DigitHash.CandidateString : vs2 = sv.ValueString
        Me.hs = hs : If c1.Box Is c2.Box Then tp = "A" Else tp = "B"
        r.Highlights.AddGroupA(c1.Candidates(d1)) : r.Highlights.AddGroupB(c1.Candidates(d2))
        r.Highlights.AddGroupA(c2.Candidates(d1)) : r.Highlights.AddGroupB(c2.Candidates(d2))
        r.Highlights.AddGroupA(c3.Candidates(d1)) : r.Highlights.AddGroupB(c3.Candidates(d2))
        r.Highlights.AddGroupA(c4.Candidates(d1)) : r.Highlights.AddGroupB(c4.Candidates(d2))
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return "Values " & vs2 & " in " & hs.Name & " eliminated by uniqueness test 3" & _
                tp & " for " & vs1
        End Get
    End Property
End Class
Public NotInheritable Class LogFoundUniqueness4 : Inherits LogEntry
    Private tp As String, vs As String, hs As House, d1 As Integer, d2 As Integer
    ''' <summary>
    ''' Takes one eliminated value v and the house it is removed from; the digit pair and tp are
    ''' derived as in test 2.
    ''' </summary>
    Public Sub New(ByVal c1 As Sudoku.Cell, ByVal c2 As Sudoku.Cell, ByVal c3 As Sudoku.Cell, _
        ByVal c4 As Sudoku.Cell, ByVal v As Integer, ByVal hs As House)
        d1 = c1.DigitHash.Members(0) : d2 = c1.DigitHash.Members(1)
        ValuesAffected(d1) = True : ValuesAffected(d2) = True : ValuesAffected(v) = True
        Dim r As Round = c1.Grid.Rounds.Current
        vs = Numbers.Item(v).Symbol : Me.hs = hs
        If c1.Box Is c2.Box Then tp = "A" Else tp = "B"
        r.Highlights.AddGroupA(c1.Candidates(d1)) : r.Highlights.AddGroupB(c1.Candidates(d2))
        r.Highlights.AddGroupA(c2.Candidates(d1)) : r.Highlights.AddGroupB(c2.Candidates(d2))
        r.Highlights.AddGroupA(c3.Candidates(d1)) : r.Highlights.AddGroupB(c3.Candidates(d2))
        r.Highlights.AddGroupA(c4.Candidates(d1)) : r.Highlights.AddGroupB(c4.Candidates(d2))
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return "Value " & vs & " in " & hs.Name & " eliminated by uniqueness test 4" & tp
        End Get
    End Property
End Class
Public NotInheritable Class LogTablingConflict : Inherits LogEntry
    Private cv As Candidate, cause As String, chains As String
    Public Sub New(ByVal tn As Tables.Node)
        ' The node's candidate is recorded as an elimination, the one hint item this entry adds.
        ValuesAffected(tn.Candidate.Index) = True : Me.cv = tn.Candidate
        tn.Candidate.Grid.Rounds.Current.Highlights.AddElimination(Me.cv)
        ' cause first names what the conflict hits: a cell when Conflict.Unit is Nothing,
        ' otherwise a digit within a house; the phrase chosen below is then put in front of it.
        If tn.Conflict.Unit Is Nothing Then cause = tn.Conflict.Node.Candidate.Cell.Name _
        Else cause = "Digit " & tn.Conflict.Unit.Number & " in " & tn.Conflict.Unit.House.Name
        ' For OtherSelected, Text becomes "Placing Digit v in cell" plus "forces 2 different
        ' Digits in" and a cell name, or "forces 2 different cells to Digit n in" and a house
        ' name; every other conflict type gives "eliminates all candidates for".
        If tn.Conflict.Type = ConflictType.OtherSelected Then
            If tn.Conflict.Unit Is Nothing Then cause = " forces 2 different Digits in " & cause _
            Else cause = " forces 2 different cells to " & cause
        Else
            cause = " eliminates all candidates for " & cause
        End If
        ' Chain texts are joined one per line for Description; chains stays Nothing until the
        ' first chain is seen.
        For Each fc As Tables.Chain In tn.Conflict.Chains
            If chains Is Nothing Then chains = fc.Text _
            Else chains &= Environment.NewLine & fc.Text
            ' Item 0 of each chain is skipped, as are nodes in the eliminated candidate's own
            ' cell; the last item is highlighted as Focus, selected nodes as GroupB and the rest
            ' as GroupA.
            For j = 1 To fc.Items.Count - 1
                Dim n As Tables.Node = CType(fc.Items(j), Tables.Node)
                If Not n.Candidate.Cell Is tn.Candidate.Cell Then
                    If j = fc.Items.Count - 1 Then
                        tn.Candidate.Grid.Rounds.Current.Highlights.AddFocus(n.Candidate)
                    ElseIf n.Selected Then
                        tn.Candidate.Grid.Rounds.Current.Highlights.AddGroupB(n.Candidate)
                    Else
                        tn.Candidate.Grid.Rounds.Current.Highlights.AddGroupA(n.Candidate)
                    End If
                End If
            Next j
        Next fc
    End Sub
    Public Overrides ReadOnly Property Description As String
        Get
            Return "The conflicting forcing chains are:" & Environment.NewLine & chains
        End Get
    End Property
    Public Overrides ReadOnly Property Text As String
        Get
            ' Shows the digit as cv.Number.Value, while most other entries use a Numbers symbol.
            Return "Placing Digit " & cv.Number.Value & " in " & cv.Cell.Name & cause
        End Get
    End Property
End Class
Public NotInheritable Class LogForcedChainCellSelection : Inherits LogEntry
    Private bc As Cell, cv As Candidate
    Public Sub New(ByVal bc As Cell, ByVal cv As Candidate)
        ' Only candidates still available to the solver in bc are highlighted, each in GroupA; cv
        ' is then marked as the placement, which makes it a hint item.
        For Each c As Candidate In bc.Candidates
            If c.SolverAvailable Then bc.Grid.Rounds.Current.Highlights.AddGroupA(c)
        Next
        bc.Grid.Rounds.Current.Highlights.AddPlacement(cv)
        Me.ValuesAffected(cv.Number.Index) = True
        Me.bc = bc : Me.cv = cv
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return cv.Text & " forced by all candidates of " & bc.Name
        End Get
    End Property
End Class
Public NotInheritable Class LogForcedChainCellElimination : Inherits LogEntry
    Private bc As Cell, cv As Candidate
    Public Sub New(ByVal bc As Cell, ByVal cv As Candidate)
        ' Highlights the source cell's available candidates but not cv itself, so this entry adds
        ' no hint item.
        For Each c As Candidate In bc.Candidates
            If c.SolverAvailable Then bc.Grid.Rounds.Current.Highlights.AddGroupA(c)
        Next
        Me.ValuesAffected(cv.Number.Index) = True : Me.bc = bc : Me.cv = cv
    End Sub
    Public Overrides ReadOnly Property Description As String
        Get
            Return "When any of the candidates of " & bc.Name & _
                " is placed, this always leads to the elimination of " & cv.Text & _
                ". The elimination of this candidate is therefore true under all circumstances."
        End Get
    End Property
    Public Overrides ReadOnly Property Text As String
        Get
            Return cv.Text & " eliminated by all candidates of " & bc.Name
        End Get
    End Property
End Class
Public NotInheritable Class LogForcedChainHouseValueSelection : Inherits LogEntry
    Private hv As Unit, cv As Candidate
    Public Sub New(ByVal hv As Unit, ByVal cv As Candidate)
        ' SolverHash members are used as indexes into hv.Candidates to pick the candidates shown
        ' in GroupA.
        For Each i As Integer In hv.SolverHash.Members
            cv.Grid.Rounds.Current.Highlights.AddGroupA(hv.Candidates(i))
        Next
        cv.Grid.Rounds.Current.Highlights.AddPlacement(cv)
        Me.ValuesAffected(cv.Number.Index) = True : Me.hv = hv : Me.cv = cv
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return cv.Text & " forced by all vacancies of " & hv.Name
        End Get
    End Property
End Class
Public NotInheritable Class LogForcedChainHouseValueElimination : Inherits LogEntry
    Private hv As Unit, cv As Candidate
    Public Sub New(ByVal hv As Unit, ByVal cv As Candidate)
        ' As in the selection entry, but cv is only flagged in ValuesAffected and gets no
        ' highlight.
        For Each i As Integer In hv.SolverHash.Members
            cv.Grid.Rounds.Current.Highlights.AddGroupA(hv.Candidates(i))
        Next
        Me.ValuesAffected(cv.Number.Index) = True : Me.hv = hv : Me.cv = cv
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return cv.Text & " eliminated by all vacancies of " & hv.Name
        End Get
    End Property
End Class
Public NotInheritable Class LogColoringFoundInconsistency : Inherits LogEntry
    Private vs As String
    ''' <summary>
    ''' Records the digit and its symbol only; none of the coloring entries add highlights.
    ''' </summary>
    Public Sub New(ByVal v As Integer)
        ValuesAffected(v) = True : vs = Numbers.Item(v).Symbol
    End Sub
    Public Overrides ReadOnly Property Description As String
        Get
            Return "Coloring was applied to all candidates for Digit " & vs & _
                ". A chain of conjugate pairs was formed with alternating colors. " & _
                "One of these colors appeared twice in the same House. All candidates " & _
                "with this color can be eliminated."
        End Get
    End Property
    Public Overrides ReadOnly Property Text As String
        Get
            Return "Coloring Digit " & vs & " found an inconsistent color chain"
        End Get
    End Property
End Class
Public NotInheritable Class LogColoringFoundConnectedPair : Inherits LogEntry
    Private vs As String
    Public Sub New(ByVal v As Integer)
        ValuesAffected(v) = True : vs = Numbers.Item(v).Symbol
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return "Coloring value " & vs & " found a connected pair"
        End Get
    End Property
End Class
Public NotInheritable Class LogColoringFoundConjugatePair : Inherits LogEntry
    Private vs As String, hs As House
    ''' <summary>
    ''' hs is the house that Text names as where the pair was found.
    ''' </summary>
    Public Sub New(ByVal v As Integer, ByVal hs As House)
        ValuesAffected(v) = True : vs = Numbers.Item(v).Symbol : Me.hs = hs
    End Sub
    Public Overrides ReadOnly Property Text As String
        Get
            Return "Coloring value " & vs & " found a conjugate pair in " & hs.Name
        End Get
    End Property
End Class
