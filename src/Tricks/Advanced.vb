' Implements three sudoku solving techniques as Trick subclasses. Each Performed override searches
' the grid, registers a log entry through Grid.Rounds.Current.SetTrick, adds highlights and
' eliminates candidates. BUG1 looks for one three-candidate cell among cells that otherwise have
' at most two candidates. AlmostLockedSet rebuilds its sets on every call, using SetCells and
' CellCount as a recursion stack and the per-digit Unit.ALS lists as shared state, which it clears
' first. It then pairs sets within a unit to remove a shared digit from their common peers.
' SimpleColoring colors the conjugate pairs of one digit with signed cluster ids and leaves the
' search for eliminations to subclasses.
Imports System.Environment

Namespace Tricks

#Region " Super GX "

    ''' <summary>
    ''' Removes two of the three candidates from the only cell that has three, when no cell has
    ''' more, so the remaining digit is placed; it relies on the puzzle having a unique solution.
    ''' </summary>
    Public NotInheritable Class BUG1
        Inherits Trick

        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Int32)
            MyBase.New(g, n, "BUG+1", "G1", 120, False, 2)
            IsPlacement = True
            IsPattern = True
            AssumesUniqueness = True
            SearchBreak = True
            Description = "Bivalue Univeral Grave. All empty cells have 2 candidates left, except " & _
              "a single cell with 3 candidates. The candidate that has no strong links can be placed " & _
              "in this cell."
        End Sub

        ''' <summary>
        ''' Returns False without changing anything unless exactly one cell has three candidates, no
        ''' cell has more than three, and at least two of that cell's candidates satisfy
        ''' IsAllBilocation; otherwise it logs, eliminates those two candidates and highlights every
        ''' two-candidate cell.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean
            Dim BUGCell As Cell = Nothing

            'Find the single cell with more than 2 candidates:
            For Each c As Cell In Me.Grid.Cells
                If c.DigitHash.Count > 2 Then
                    ' A cell with four or more candidates means the grid is not in the BUG shape,
                    ' so the whole search stops rather than skipping that cell.
                    If c.DigitHash.Count > 3 Then Return False 'too many
                    ' A second three-candidate cell also rules the pattern out.
                    If BUGCell IsNot Nothing Then Return False 'there's already one
                    BUGCell = c
                End If
            Next

            'if no BUG was detected, then we gotta quit
            If BUGCell Is Nothing Then Return False

            'Find bilocations in the cell, this should give us 2 candidates
            Dim c1 As Candidate = Nothing
            Dim c2 As Candidate = Nothing
            ' Only the first two candidates passing IsAllBilocation are kept; a third one that
            ' also passes is ignored and stays in the cell.
            For Each d As Int32 In BUGCell.DigitHash.Members
                If BUGCell.Candidates(d).IsAllBilocation Then
                    If c1 Is Nothing Then
                        c1 = BUGCell.Candidates(d)
                    ElseIf c2 Is Nothing Then
                        c2 = BUGCell.Candidates(d)
                    End If
                End If
            Next
            'there has to be at least one additional bilocation
            If c2 Is Nothing Then Return False

            'Process the effects:
            Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(c1, c2), True)

            ' Removing both leaves the candidate that was not selected above as the only choice
            ' for the BUG cell.
            c1.Eliminate(True)
            c2.Eliminate(True)

            Dim n As Int32 = 1
            For Each c As Cell In Me.Grid.Cells
                ' The two candidates of each bivalue cell are highlighted in group A to show the
                ' pattern the deduction rests on.
                If c.DigitHash.Count = 2 Then
                    'Highlight for results
                    For Each d As Int32 In c.DigitHash.Members
                        Me.Grid.Rounds.Current.Highlights.AddGroupA(c.Candidates(d))
                    Next
                    n += 1
                End If
            Next

            Return True
        End Function

#Region " Logging "

        ''' <summary>
        ''' Log entry for BUG1; it keeps the two eliminated candidates and flags ValuesAffected at
        ''' each candidate's Index.
        ''' </summary>
        Public NotInheritable Class LogItem
            Inherits LogEntry

            Private cd1 As Candidate
            Private cd2 As Candidate

            Public Sub New(ByVal cd1 As Candidate, ByVal cd2 As Candidate)
                MyBase.New()
                Me.cd1 = cd1
                Me.cd2 = cd2

                MyBase.ValuesAffected(cd1.Index) = True
                MyBase.ValuesAffected(cd2.Index) = True
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "A situation exists in which all unbound cells have 2 candidates left, except one. " & _
                      "2 of the candidates in this cell would complete the BUG. They have been eliminated."
                End Get
            End Property

            ''' <summary>
            ''' Names the cell through cd1 only, since both candidates were taken from the same BUG
            ''' cell.
            ''' </summary>
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "A Bivalue Universal Grave (BUG) was avoided by eliminating 2 candidates from " & _
                      cd1.Cell.Name
                End Get
            End Property

        End Class

#End Region

    End Class

#End Region

#Region " ALS "

    ''' <summary>
    ''' Looks for two almost locked sets (N cells holding exactly N+1 digits within one house) that
    ''' share no cell and whose positions of a digit X all lie in one common unit. It then removes a
    ''' second digit Z, present in both sets, from every Z-unbound cell that sees all Z positions of
    ''' both sets.
    ''' </summary>
    Public NotInheritable Class AlmostLockedSet
        Inherits Trick

#Region " Types "

        ''' <summary>
        ''' Copies the set texts and digit symbols when it is built, so its text does not depend on
        ''' later changes to the sets; only Z is flagged in ValuesAffected.
        ''' </summary>
        Public NotInheritable Class LogItem
            Inherits LogEntry

            Private Name1 As String
            Private Name2 As String
            Private ValX As String
            Private ValZ As String

            Public Sub New(ByVal ac As ALSCombi)
                Name1 = ac.Set1.Text
                Name2 = ac.Set2.Text
                ValX = ac.ValX.Symbol
                ValZ = ac.ValZ.Symbol
                MyBase.ValuesAffected(ac.ValZ.Index) = True
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "The first ALS " & Name1 & " shares digit " & ValX & " with " & Name2 & _
                      ". All cells that can see all digits " & ValZ & " in both sets are eliminated."
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Two Almost Locked Sets sharing digit " & ValX & " eliminate candidate(s)" & _
                      " for digit " & ValZ
                End Get
            End Property

        End Class

#Region " Classes used by the trick "

        ''' <summary>
        ''' One almost locked set: its cells in a house, a BitMask of their cell indexes used for
        ''' overlap tests, and one ALSValue per digit in the set's digit mask.
        ''' </summary>
        Public Class ALS

            ''' <summary>
            ''' Highest valid index into Cells, that is, the cell count minus one.
            ''' </summary>
            Public Max As Int32
            Public Cells() As Cell
            Public House As House
            Public Mask As BitMask
            Public Values() As ALSValue

            ''' <summary>
            ''' ce is the shared SetCells buffer, so only its first ct entries are copied; vm is a
            ''' digit bitmask whose Hashes entry lists the set's digits. Cells must be filled before
            ''' the Values loop, because each ALSValue reads st.Cells.
            ''' </summary>
            Public Sub New(ByVal hs As House, ByVal ce() As Cell, ByVal ct As Int32, ByVal vm As Int32)
                Me.Max = ct - 1
                ReDim Me.Cells(Me.Max)
                Me.Mask = New BitMask(False)

                Dim vmHash As Hash = Hashes.Item(vm)

                Me.House = hs
                ReDim Me.Values(vmHash.Count - 1)

                For i As Int32 = 0 To Me.Max
                    Me.Cells(i) = ce(i)
                    Me.Mask(ce(i).Index) = True
                Next

                For i As Int32 = 0 To vmHash.Count - 1
                    Me.Values(i) = New ALSValue(Numbers.Item(vmHash.Members(i)), Me)
                Next
            End Sub

            ''' <summary>
            ''' Compares a cell list by length first and then index by index in order, so the same
            ''' cells in a different order do not count as equal.
            ''' </summary>
            Public Function Equals(ByVal ce() As Cell, ByVal ct As Int32) As Boolean
                If ct <> Me.Cells.Length Then Return False
                For i As Int32 = 0 To Me.Max
                    If Me.Cells(i).Index <> ce(i).Index Then Return False
                Next
                Return True
            End Function

            ''' <summary>
            ''' Lists each cell with its candidate string, for inspection.
            ''' </summary>
            Public ReadOnly Property Debug() As String
                Get
                    Dim t As String = ""
                    For Each c As Cell In Me.Cells
                        t = t & c.Name & "(" & c.DigitHash.CandidateString & ") "
                    Next
                    Return t
                End Get
            End Property

            ''' <summary>
            ''' Gives the cell names followed by "v" and the digit symbols; for example, cells A and
            ''' B holding digits 1, 2 and 3 give "A B v123".
            ''' </summary>
            Public ReadOnly Property Text() As String
                Get
                    Dim ts As String = ""
                    For Each c As Cell In Me.Cells
                        ts = ts & c.Name & " "
                    Next
                    ts = ts & "v"
                    For Each v As ALSValue In Me.Values
                        ts = ts & v.Number.Symbol
                    Next
                    Return ts
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Positions of one digit inside an ALS: the set cells where that candidate is still
        ''' SolverAvailable, the units that hold all of them, and PeerMask, the cells that see every
        ''' one of them.
        ''' </summary>
        Public Class ALSValue
            Public Number As Number

            Public Units() As Unit
            Public Cells() As Cell
            Public CellCount As Int32 = 0
            Public UnitCount As Int32 = 0
            ''' <summary>
            ''' Starts all true and is ANDed with the PeerMask of each holding cell, leaving only
            ''' cells that are peers of every position; it stays all true if the set has no position
            ''' of the digit.
            ''' </summary>
            Public PeerMask As New BitMask(True)

            Public Sub New(ByVal vl As Number, ByVal st As ALS)
                Me.Number = vl

                Dim ua As New ArrayList
                Dim u As Unit
                Dim iv As Int32

                For Each c As Cell In st.Cells
                    If c.Candidates(vl.Index).SolverAvailable Then
                        Me.CellCount += 1
                        Me.PeerMask.AndWith(c.PeerMask)
                        For Each m As UnitMember In c.Candidates(vl.Index).Memberships
                            If Not ua.Contains(m.Unit) Then
                                ' TestCellCount is scratch state on the shared Unit object; it is
                                ' reset on this value's first visit and then counts how many of
                                ' the value's cells lie in the unit.
                                m.Unit.TestCellCount = 0
                                ua.Add(m.Unit)
                            End If
                            m.Unit.TestCellCount += 1
                        Next
                    End If
                Next

                For Each u In ua
                    ' A unit whose count equals CellCount contains every position of the digit in
                    ' this set; two positions in the same row and box give both units a count of
                    ' 2, so both qualify.
                    If u.TestCellCount = Me.CellCount Then
                        Me.UnitCount += 1
                    End If
                Next

                ' If no unit holds all the positions, Units and Cells stay Nothing and the set is
                ' not registered under this digit.
                If Me.UnitCount > 0 Then
                    ReDim Me.Units(Me.UnitCount - 1)
                    ReDim Me.Cells(Me.CellCount - 1)

                    iv = 0
                    For Each u In ua
                        If u.TestCellCount = Me.CellCount Then
                            Me.Units(iv) = u
                            ' Registers the set in the unit's ALS list, which FindCombisInUnit
                            ' later pairs up; this is why Performed clears those lists before
                            ' rebuilding.
                            u.ALS.Add(st)
                            iv += 1
                        End If
                    Next

                    ' Second pass over the set cells, filling Cells in set order with the
                    ' positions counted above.
                    iv = 0
                    For Each c As Cell In st.Cells
                        If c.Candidates(vl.Index).SolverAvailable Then
                            Me.Cells(iv) = c
                            iv += 1
                        End If
                    Next
                End If
            End Sub

        End Class

        ''' <summary>
        ''' One possible deduction: X is the digit whose positions in both sets lie in one unit, Z
        ''' is the digit to remove, and PeerMask holds the target cells.
        ''' </summary>
        Public Structure ALSCombi

            Public Set1 As ALS
            Public Set2 As ALS
            Public ValX As Number
            Public ValZ As Number
            Public PeerMask As BitMask

            Public Sub New(ByVal a1 As ALS, ByVal a2 As ALS, ByVal vx As Number, ByVal vz As Number, ByVal pm As BitMask)
                Me.Set1 = a1
                Me.Set2 = a2
                Me.ValX = vx
                Me.ValZ = vz
                Me.PeerMask = pm
            End Sub

        End Structure

#End Region

#End Region

        ''' <summary>
        ''' MaxCount and CellCount are the depth limit and current depth of FindSets, and SetCells
        ''' is its stack of chosen cells, with slots 0 to 8.
        ''' </summary>
        Private MaxCount As Int32
        Private CellCount As Int32
        Private SetCells(8) As Cell
        ''' <summary>
        ''' All sets found in every house, and all deductions found in every unit; both lists are
        ''' rebuilt on each Performed call.
        ''' </summary>
        Private Sets As New List(Of ALS)
        Private Combis As New List(Of ALSCombi)

        Public Sub New(ByVal g As Grid, ByVal n As Int32)
            MyBase.New(g, n, "Almost Locked Sets", "AL", 350, False, 3)
            IsElimination = True
            IsPattern = True
            SearchBreak = True
            Description = "In a single house, there are N cells with N+1 digits as candidates. " & _
              "Any of these digits has a strong inference with the other digits in the set, " & _
              "forcing them to be true when it is set to false. When two such sets have " & _
              "a digit in that can only exist in one of the sets, the pattern can eliminate " & _
              "any other shared peer."
        End Sub

        ''' <summary>
        ''' Rebuilds everything on each call: it clears the unit lists and both collections,
        ''' enumerates sets in each disjoint set of more than one cell, pairs sets per unit and
        ''' applies only the best deduction.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean

            For Each un As Unit In Me.Grid.ActiveUnits
                un.ALS.Clear()
            Next

            Sets.Clear()
            Combis.Clear()

            For Each hs As House In Me.Grid.ActiveHouses
                For Each ds As DisjointSet In hs.DisjointSets
                    If ds.Size > 1 Then
                        ' A set may use at most Size - 1 cells of the disjoint set; for example,
                        ' size 4 allows sets of 1 to 3 cells, so the whole disjoint set is never
                        ' taken.
                        MaxCount = ds.Size - 1
                        CellCount = 0
                        FindSets(ds, 0, 0)
                    End If
                Next
            Next

            For Each en As Unit In Me.Grid.ActiveUnits
                ' A unit needs at least two registered sets to form a pair.
                If en.ALS.Count > 1 Then
                    FindCombisInUnit(en)
                End If
            Next

            If Me.Combis.Count > 0 Then
                ExecuteBestCombi()
                Return True
            End If

            Return False
        End Function

#Region " Properties "

        ''' <summary>
        ''' Each set's text is preceded by a newline, so a non-empty result starts with a line
        ''' break; AllCombis below follows the same rule.
        ''' </summary>
        Public ReadOnly Property AllSets() As String
            Get
                Dim s As String = String.Empty
                For Each a As ALS In Sets
                    s = s & NewLine & a.Text
                Next
                Return s
            End Get
        End Property

        Public ReadOnly Property AllCombis() As String
            Get
                Dim s As String = String.Empty
                For Each ac As ALSCombi In Combis
                    s = s & NewLine & "A=" & ac.Set1.Text & ", B=" & ac.Set2.Text & ", X=" & ac.ValX.Symbol & ", Z=" & ac.ValZ.Symbol
                Next
                Return s
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Pairs every two sets registered in the unit that share no cell. The unit's digit becomes
        ''' X, since all its positions in both sets lie in this unit. Each other digit Z present in
        ''' both sets yields a combi if some Z-unbound cell sees every Z position of both sets.
        ''' </summary>
        Private Sub FindCombisInUnit(ByVal un As Unit)
            For iA1 As Int32 = 0 To un.ALS.Count - 2
                Dim a1 As ALS = un.ALS(iA1)
                For iA2 As Int32 = iA1 + 1 To un.ALS.Count - 1
                    Dim a2 As ALS = un.ALS(iA2)
                    If Not a1.Mask.Overlaps(a2.Mask) Then
                        For Each v1 As ALSValue In a1.Values
                            If v1.Number IsNot un.Number Then
                                For Each v2 As ALSValue In a2.Values
                                    If v2.Number Is v1.Number Then
                                        ' Intersects both PeerMasks with the cells where Z is
                                        ' unbound, so a target must see every Z position in both
                                        ' sets and still be open for Z.
                                        Dim pm As BitMask = v1.PeerMask.And(v2.PeerMask).And(Me.Grid.Values(v1.Number.Index).MaskUnbound)
                                        If Not pm.IsEmpty Then
                                            Combis.Add(New ALSCombi(a1, a2, un.Number, v1.Number, pm))
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Scores each combi by s, the smallest count among its target cells' candidate counts and
        ''' the SolverHash counts of every unit holding a target candidate, and keeps the lowest.
        ''' Ties go to the combi with fewer cells in both sets, and the first one seen wins any
        ''' remaining tie. For example, a target with 4 candidates in a unit with 2 positions scores
        ''' 2.
        ''' </summary>
        Private Sub ExecuteBestCombi()
            Dim combi As New ALSCombi
            Dim bestSize As Int32 = Int32.MaxValue
            Dim bs As Int32 = Int32.MaxValue

            For Each ac As ALSCombi In Combis
                ' Combis with an empty PeerMask are never added, so s always drops below
                ' Int32.MaxValue and the first combi always replaces the default value.
                Dim s As Int32 = Int32.MaxValue

                For Each iC As Int32 In ac.PeerMask
                    Dim cd As Candidate = Me.Grid.Cells(iC).Candidates(ac.ValZ.Index)
                    If cd.Cell.DigitHash.Count < s Then s = cd.Cell.DigitHash.Count

                    For Each m As UnitMember In cd.Memberships
                        If m.Unit.SolverHash.Count < s Then s = m.Unit.SolverHash.Count
                    Next
                Next

                If s < bs Then
                    combi = ac
                    bs = s
                    bestSize = ac.Set1.Cells.Length + ac.Set2.Cells.Length
                ElseIf s = bs Then
                    If ac.Set1.Cells.Length + ac.Set2.Cells.Length < bestSize Then
                        combi = ac
                        bestSize = ac.Set1.Cells.Length + ac.Set2.Cells.Length
                    End If
                End If
            Next

            Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(combi), True)

            ' The houses of both sets are highlighted in full.
            Me.Grid.Rounds.Current.Highlights.AddHouse(combi.Set1.House)
            Me.Grid.Rounds.Current.Highlights.AddHouse(combi.Set2.House)

            ' Within each set, Z candidates are shown as focus, X candidates in group C, and other
            ' digits in group A for the first set and group B for the second.
            For Each c As Cell In combi.Set1.Cells
                For Each cd As Candidate In c.Candidates
                    If cd.SolverAvailable Then
                        If cd.Number Is combi.ValZ Then
                            Me.Grid.Rounds.Current.Highlights.AddFocus(cd)
                        ElseIf cd.Number Is combi.ValX Then
                            Me.Grid.Rounds.Current.Highlights.AddGroupC(cd)
                        Else
                            Me.Grid.Rounds.Current.Highlights.AddGroupA(cd)
                        End If
                    End If
                Next
            Next

            For Each c As Cell In combi.Set2.Cells
                For Each cd As Candidate In c.Candidates
                    If cd.SolverAvailable Then
                        If cd.Number Is combi.ValZ Then
                            Me.Grid.Rounds.Current.Highlights.AddFocus(cd)
                        ElseIf cd.Number Is combi.ValX Then
                            Me.Grid.Rounds.Current.Highlights.AddGroupC(cd)
                        Else
                            Me.Grid.Rounds.Current.Highlights.AddGroupB(cd)
                        End If
                    End If
                Next
            Next

            ' Targets are eliminated only after logging and highlighting.
            For Each iC As Int32 In combi.PeerMask
                Me.Grid.Cells(iC).Candidates(combi.ValZ.Index).Eliminate(True)
            Next
        End Sub

        ''' <summary>
        ''' Enumerates cell combinations from the disjoint set depth first, in increasing position
        ''' order from StartPos, so each combination is visited once. OldValueMask is the union of
        ''' the DigitHash.Index bitmasks of the cells already chosen. A combination is recorded when
        ''' its union holds exactly one more digit than it has cells: cells {1,2} and {2,3} give
        ''' three digits for two cells, and a lone bivalue cell also qualifies.
        ''' </summary>
        Private Sub FindSets(ByVal ds As DisjointSet, ByVal OldValueMask As Int32, ByVal StartPos As Int32)
            For iCl As Int32 = StartPos To ds.CellHash.Count - 1
                Dim c As Cell = ds.House.Cells(ds.CellHash.Members(iCl))
                Me.SetCells(Me.CellCount) = c
                Me.CellCount += 1

                Dim newValueMask As Int32 = OldValueMask Or c.DigitHash.Index

                If Hashes.Item(newValueMask).Count = Me.CellCount + 1 Then
                    RecordSet(ds.House, newValueMask)
                End If

                ' Recursion continues only while fewer than MaxCount cells are chosen.
                If Me.CellCount < Me.MaxCount Then
                    FindSets(ds, newValueMask, iCl + 1)
                End If

                ' Pops the cell so the next iteration reuses the same slot; on return, SetCells
                ' and CellCount are back to their state on entry.
                Me.CellCount -= 1
                Me.SetCells(Me.CellCount) = Nothing
            Next
        End Sub

        ''' <summary>
        ''' Skips a cell list already recorded, as when the same cells form a set in two houses; the
        ''' check relies on ALS.Equals, so cell order matters.
        ''' </summary>
        Private Sub RecordSet(ByVal hs As House, ByVal ValueMask As Int32)
            For Each s As ALS In Sets
                If s.Equals(Me.SetCells, Me.CellCount) Then Return
            Next
            Sets.Add(New ALS(hs, Me.SetCells, Me.CellCount, ValueMask))
        End Sub

#End Region

    End Class

#End Region

#Region " Coloring "

#Region " Simple Coloring "

    ''' <summary>
    ''' Base class for single-digit coloring: Performed colors the conjugate pairs of one digit into
    ''' signed clusters, then asks a subclass through FoundElimination to use those colors.
    ''' </summary>
    Public MustInherit Class SimpleColoring
        Inherits Trick

        ''' <summary>
        ''' Color per cell index 0 to 80, rebuilt for each digit and read by the subclass after
        ''' ColorConjugates runs.
        ''' </summary>
        Protected ColorID(80) As Int32
        Protected LastColorID As Int32

        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Int32, ByVal nm As String, ByVal cd As String)
            MyBase.New(g, n, nm, cd, 200, True, 3)

            IsElimination = True
            IsSingleDigit = True
            SearchBreak = True
        End Sub

        ''' <summary>
        ''' Skips digits whose CheckedForTrick is already at or above this trick's Index; a digit
        ''' that yields nothing is stamped with Index so later calls skip it, and the first digit
        ''' that gives an elimination ends the call.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean
            For iDG As Int32 = 0 To 8
                If Me.Grid.Values(iDG).CheckedForTrick < Me.Index Then
                    'Color all conjugate pairs
                    ColorConjugates(iDG)

                    'Find eliminations
                    If FoundElimination(iDG) Then Return True

                    'No trick was found for this digit!
                    Me.Grid.Values(iDG).CheckedForTrick = Me.Index
                End If
            Next

            Return False
        End Function

#Region " Code "

        Protected MustOverride Function FoundElimination(ByVal dg As Int32) As Boolean

        ''' <summary>
        ''' A house forms a conjugate link when exactly two cells can still hold the digit, and
        ''' those two cells get opposite signs of one color id. Houses are processed in ActiveHouses
        ''' order, so a link between two existing clusters merges them.
        ''' </summary>
        Private Sub ColorConjugates(ByVal dg As Int32)
            '  0: Cell can be reached - not colored
            '  n: Cell is colored with color n (n<>0), positive cluster
            ' -n: Cell is colored with color n (n<>0), negative cluster
            Me.LastColorID = 0 'Also used as counter
            For i As Int32 = 0 To 80 'All black
                ColorID(i) = 0
            Next

            Dim h1, h2 As Int32
            Dim co1, co2, nc1, nc2 As Int32

            For Each h As House In Me.Grid.ActiveHouses
                'If there are only 2 candidates in the house...
                If h.Units(dg).SolverHash.Count = 2 Then
                    ' h1 and h2 are grid-wide cell indexes, taken from the house's two solver
                    ' positions.
                    h1 = h.Cells(h.Units(dg).SolverHash.Members(0)).Index
                    h2 = h.Cells(h.Units(dg).SolverHash.Members(1)).Index

                    If ColorID(h1) = 0 Then 'h1=0?
                        If ColorID(h2) = 0 Then
                            'h1=0 and h2=0
                            Me.LastColorID += 1
                            ColorID(h1) = Me.LastColorID
                            ColorID(h2) = -Me.LastColorID

                        Else
                            'h1=0 and h2<>0
                            ColorID(h1) = -ColorID(h2)

                        End If
                    Else
                        If ColorID(h2) = 0 Then
                            'h1<>0 and h2=0
                            ColorID(h2) = -ColorID(h1)

                        Else
                            'h1<>0 and h2<>0
                            If ColorID(h1) <> -ColorID(h2) Then
                                'merge clusters
                                co1 = ColorID(h2)
                                ' For example, with h1 = 3 and h2 = 5, every 5 becomes -3 and
                                ' every -5 becomes 3, so h2's cluster is renamed opposite to h1
                                ' and color 5 falls out of use.
                                nc1 = -ColorID(h1)
                                co2 = -ColorID(h2)
                                nc2 = ColorID(h1)

                                For i As Int32 = 0 To 80
                                    If ColorID(i) = co1 Then ColorID(i) = nc1
                                    If ColorID(i) = co2 Then ColorID(i) = nc2
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

#End Region

    End Class

#End Region

#End Region

End Namespace
