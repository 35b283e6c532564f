' Finds and applies the Almost Locked Digits elimination. For each active house it enumerates
' groups of N digits that together occupy exactly N+1 cells and records each group as an ALD.
' Inside an ALD, a candidate for a digit outside the set that has a strong link is stored as a
' Trigger on the ALDLocal and ALDRemote lists of the linked candidates. Performed clears those
' lists, rebuilds Sets through FindSets and RecordSet (which share SetUnits, DigitCount and
' MaxCount as recursion state), then looks for a candidate that links two non-overlapping ALDs.
' Each successful call logs and applies one elimination, then returns.
Option Explicit On


Namespace Tricks
    Public NotInheritable Class AlmostLockedDigits
        Inherits Trick
        ''' <summary>
        ''' Copies the names and digit text when it is built, so the log text does not depend on the
        ''' ALD objects afterwards.
        ''' </summary>
        Public NotInheritable Class LogItem
            Inherits LogEntry

            Private Name1 As String, Name2 As String
            Private ValX As String, ValZ As String

            Public Sub New(ByVal a1 As ALD, ByVal a2 As ALD, ByVal cd As Candidate, ByVal dg As Integer)
                Name1 = a1.Text
                Name2 = a2.Text
                ValX = cd.Number.ToString
                ValZ = Numbers.Item(dg).Symbol
                ' Marks the eliminated digit, not the linking digit, as the affected value of this
                ' entry.
                ValuesAffected(dg) = True
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "A strong pair for digit " & ValX & " forces either ALD " & Name1 & _
                        " or ALD " & Name2 & ". All cells that can see all digits " & ValZ & _
                        " in both sets are eliminated."
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Two Almost Locked Digits linked by digit " & ValX & " eliminate candidate(s) for digit " & ValZ
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Local is an outside-set candidate in the ALD cell Cell, and Remote is the other end of
        ''' its strong link, in a cell outside that ALD.
        ''' </summary>
        Public Class Trigger
            Public Local As Candidate, Remote As Candidate, Cell As ALDCell
            Public Sub New(ByVal ac As ALDCell, ByVal lc As Candidate, ByVal rc As Candidate)
                Local = lc : Remote = rc : Cell = ac
            End Sub
        End Class
        Public Class ALDCell
            ''' <summary>
            ''' DigitPeerMask(d) starts as a copy of the grid mask for digit d and is narrowed by
            ''' the ALD constructor. DigitPeerCount(d) counts the other set cells that hold d, and
            ''' ActivePeerMasks counts the digits that have at least one such cell and still a
            ''' non-empty mask.
            ''' </summary>
            Public ALD As ALD, Cell As Cell, DigitPeerMask(8) As BitMask, DigitPeerCount(8) As Integer, ActivePeerMasks As Integer
            Public Sub New(ByVal ad As ALD, ByVal ce As Cell)
                Me.ALD = ad : Me.Cell = ce
            End Sub
        End Class
        Public Class ALD
            ''' <summary>
            ''' Max is the last index into Units, and Mask holds grid cell indexes. DigitMask has
            ''' one bit per set digit index, and OtherDigitMask is Hashes.Maximum with those bits
            ''' cleared.
            ''' </summary>
            Public Max As Integer, Cells() As ALDCell, Mask As BitMask, DigitMask As Integer, OtherDigitMask As Integer
            Public Units() As Unit, DigitInSet(8) As Boolean, Triggers As New ArrayList
            Public ReadOnly Property Text() As String
                Get
                    ' For units numbered 2 and 5 and cells named A, B and C, this builds "v25 A B
                    ' C".
                    Dim s As String = "v"
                    For Each un As Unit In Units : s &= un.Number : Next
                    For Each ce As ALDCell In Cells : s &= " " & ce.Cell.Name : Next
                    Return s
                End Get
            End Property
            Public Sub New(ByVal un() As Unit, ByVal ct As Integer, ByVal cm As Integer)
                Dim i As Integer, j As Integer, k As Integer
                Max = ct - 1
                ReDim Units(Max)
                DigitMask = 0 : OtherDigitMask = Hashes.Maximum
                For i = 0 To Max
                    Units(i) = un(i)
                    DigitInSet(un(i).Index) = True
                    DigitMask = DigitMask Or Hashes.IndexMaskOn(un(i).Index)
                    OtherDigitMask = OtherDigitMask And Hashes.IndexMaskOff(un(i).Index)
                Next
                Mask = New BitMask(False)
                Dim ch As Hash = Hashes.Item(cm)
                ReDim Cells(ch.Count - 1)
                For i = 0 To ch.Count - 1
                    ' cm holds positions within the house, so cells are taken from the first
                    ' unit's house; FindSets takes all units from one DisjointSet of a single
                    ' house.
                    Cells(i) = New ALDCell(Me, un(0).House.Cells(ch.Members(i)))
                    For Each u As Unit In Units
                        ' The mask is narrowed in place with AndWith below, so each cell works on
                        ' its own copy and the grid's mask stays unchanged.
                        Cells(i).DigitPeerMask(u.Index) = u.Grid.Values(u.Index).MaskUnbound.GetCopy
                    Next
                    Mask(Cells(i).Cell.Index) = True
                Next
                ' For each cell c1 and set digit dg, the mask is intersected with the peers of
                ' every other set cell holding dg, never with c1 itself. It ends as the cells that
                ' see all other dg cells of the set. Once a mask is empty it is skipped.
                For Each c1 As ALDCell In Cells
                    For Each c2 As ALDCell In Cells
                        If c2 IsNot c1 Then
                            Dim ch1 As Hash = (c2.Cell.DigitHash And DigitMask)
                            If ch1.Count > 0 Then
                                For Each dg As Integer In ch1.Members
                                    If Not c1.DigitPeerMask(dg).IsEmpty Then
                                        If c1.DigitPeerCount(dg) = 0 Then c1.ActivePeerMasks += 1
                                        c1.DigitPeerCount(dg) += 1
                                        c1.DigitPeerMask(dg).AndWith(c2.Cell.PeerMask)
                                        If c1.DigitPeerMask(dg).IsEmpty Then c1.ActivePeerMasks -= 1
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
                Dim lch As Hash, lcm As Candidate
                For Each c1 As ALDCell In Cells
                    ' A cell whose set-digit masks are all empty or untouched cannot lead to an
                    ' elimination, so it gets no triggers.
                    If c1.ActivePeerMasks > 0 Then
                        ch = (c1.Cell.DigitHash And OtherDigitMask)
                        If ch.Count > 0 Then
                            For Each dg As Integer In ch.Members
                                lcm = c1.Cell.Candidates(dg)
                                For Each tn As UnitMember In lcm.Memberships
                                    ' A SolverHash of two positions means the digit has exactly
                                    ' two places in that unit, which is a strong link; the loop
                                    ' below visits both places.
                                    If tn.Unit.SolverHash.Count = 2 Then
                                        For Each cx As Integer In tn.Unit.SolverHash
                                            Dim rcm As Candidate = tn.Unit.House.Cells(cx).Candidates(dg)
                                            If rcm IsNot lcm Then
                                                Dim t As Boolean = True
                                                For Each c2 As ALDCell In Cells
                                                    ' A link whose other end lies inside this same ALD
                                                    ' is not used as a trigger.
                                                    If rcm.Cell Is c2.Cell Then t = False : Exit For
                                                Next
                                                If t Then
                                                    For Each g As Trigger In Triggers
                                                        ' The same pair can be reached through several
                                                        ' shared units, such as a row and a box, so repeats
                                                        ' are dropped.
                                                        If (lcm Is g.Local) And (rcm Is g.Remote) Then t = False : Exit For
                                                    Next
                                                End If
                                                If t Then
                                                    Dim nt As New Trigger(c1, lcm, rcm)
                                                    Triggers.Add(nt)
                                                    lcm.ALDLocal.Add(nt)
                                                    rcm.ALDRemote.Add(nt)
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                            Next
                        End If
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Sets match only when they have the same digit count, the same unit indexes in order
            ''' and the same cell indexes in order. Equal counts give equal cell counts, because
            ''' RecordSet only records sets of DigitCount+1 cells.
            ''' </summary>
            Public Function Matches(ByVal un() As Unit, ByVal ct As Integer, ByVal cm As Integer) As Boolean
                If ct <> Units.Length Then Return False
                Dim i As Integer, j As Integer
                For i = 0 To Max
                    If un(i).Index <> Units(i).Index Then Return False
                Next
                Dim ch As Hash = Hashes.Item(cm)
                For i = 0 To ch.Count - 1
                    If Cells(i).Cell.Index <> un(0).House.Cells(ch.Members(i)).Index Then Return False
                Next
                Return True
            End Function
        End Class
        Private MaxCount As Integer, DigitCount As Integer, SetUnits(8) As Unit, Sets As New ArrayList

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Almost Locked Digits", "AD", 450, False, 3)
            IsElimination = True
            IsPattern = True
            SearchBreak = True
            Description = "In a single house, there are N digits with N+1 cells containing candidates. When " & _
                "any of these cells are forced to another digit, the digits are locked in the remaining cells. When " & _
                "two such sets have a strong link for a digit that is not part of the set, the pattern can eliminate " & _
                "any other shared peer."
        End Sub

        '将候选数的本地及远程候选数列表置空
        Protected Overrides Function Performed() As Boolean
            ' Only unsolved cells are cleared, and only those are searched below.
            For Each ce As Cell In Grid.Cells
                If ce.Requires.IsNone Then
                    For Each cm As Candidate In ce.Candidates
                        cm.ALDLocal.Clear()
                        cm.ALDRemote.Clear()
                    Next
                End If
            Next
            Sets.Clear()
            For Each hs As House In Grid.ActiveHouses
                For Each ds As DisjointSet In hs.DisjointSets
                    ' MaxCount = Size-1 caps the number of digits combined, so a disjoint set of
                    ' size 1 or less gives no group.
                    If ds.Size > 1 Then
                        MaxCount = ds.Size - 1
                        DigitCount = 0
                        FindSets(ds, 0, 0)
                    End If
                Next
            Next
            If Sets.Count = 0 Then Return False

            Dim dg1 As Integer, dg2 As Integer
            For Each ce As Cell In Grid.Cells
                If ce.Requires.IsNone Then
                    For Each cm1 As Candidate In ce.Candidates
                        ' cm1 has to be the local trigger of one ALD and the remote end of another
                        ' ALD's link.
                        If cm1.ALDLocal.Count > 0 And cm1.ALDRemote.Count > 0 Then
                            For Each t1 As Trigger In cm1.ALDLocal
                                For Each t2 As Trigger In cm1.ALDRemote
                                    ' The two sets must share no cell, or the two alternatives
                                    ' would not be separate.
                                    If Not t1.Cell.ALD.Mask.Overlaps(t2.Cell.ALD.Mask) Then
                                        ' If the first ALD holds digit indexes 1 and 4 and the
                                        ' second holds 4 and 7, dg1 keeps only bit 4, so only
                                        ' digit 4 is tested.
                                        dg1 = t1.Cell.ALD.DigitMask And t2.Cell.ALD.DigitMask
                                        If dg1 > 0 Then
                                            For Each dg2 In Hashes.Item(dg1)
                                                ' Either cm1 is true and the first ALD's digits lock
                                                ' without t1's cell, or its partner t2.Local is true
                                                ' and the second ALD's digits lock without t2's
                                                ' cell. Cells in both masks see the dg2 cells in
                                                ' either case.
                                                Dim mk As BitMask = t1.Cell.DigitPeerMask(dg2).And(t2.Cell.DigitPeerMask(dg2))
                                                If Not mk.IsEmpty Then
                                                    Grid.Rounds.Current.SetTrick(Me, New LogItem(t1.Cell.ALD, t2.Cell.ALD, cm1, dg2), True)
                                                    Dim ca As ALDCell
                                                    ' Set cells whose dg2 candidate is still available
                                                    ' become focus, and the rest are shown as group A
                                                    ' for the first set and group B for the second.
                                                    For Each ca In t1.Cell.ALD.Cells
                                                        If ca.Cell.Candidates(dg2).SolverAvailable Then Grid.Rounds.Current.Highlights.AddFocus(ca.Cell.Candidates(dg2)) Else _
                                                            Grid.Rounds.Current.Highlights.AddGroupA(ca.Cell.Candidates(dg2))
                                                    Next
                                                    For Each ca In t2.Cell.ALD.Cells
                                                        If ca.Cell.Candidates(dg2).SolverAvailable Then Grid.Rounds.Current.Highlights.AddFocus(ca.Cell.Candidates(dg2)) Else _
                                                            Grid.Rounds.Current.Highlights.AddGroupB(ca.Cell.Candidates(dg2))
                                                    Next
                                                    For Each i As Integer In mk
                                                        Grid.Cells(i).Candidates(dg2).Eliminate(True)
                                                    Next
                                                    ' Stops after the first elimination, so every later
                                                    ' pair waits for the next call.
                                                    Return True
                                                End If
                                            Next
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    Next
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' u.SolverHash.Index is a bitmask of the digit's positions in the house, so OR-ing gives
        ''' the union of cells. For example, positions {0,3} (9) and {3,5} (40) give 49, which is
        ''' three cells for two digits, so that pair is recorded.
        ''' </summary>
        Private Sub FindSets(ByVal ds As DisjointSet, ByVal OldCellMask As Integer, ByVal StartPos As Integer)
            Dim i As Integer
            For i = StartPos To ds.DigitHash.Count - 1
                Dim u As Unit = ds.House.Units(ds.DigitHash.Members(i))
                SetUnits(DigitCount) = u : DigitCount += 1
                Dim s As Integer = OldCellMask Or u.SolverHash.Index
                If Hashes.Item(s).Count = DigitCount + 1 Then RecordSet(s)
                ' Only digits later in DigitHash are added, so each combination is visited once,
                ' in increasing order.
                If DigitCount < MaxCount Then FindSets(ds, s, i + 1)
                ' Backtracks, so SetUnits and DigitCount are correct again for the next sibling
                ' digit.
                DigitCount -= 1 : SetUnits(DigitCount) = Nothing
            Next
        End Sub

        Private Sub RecordSet(ByVal CellMask As Integer)
            Dim al As ALD
            For Each al In Sets : If al.Matches(SetUnits, DigitCount, CellMask) Then Exit Sub
            Next
            al = New ALD(SetUnits, DigitCount, CellMask)
            ' An ALD without triggers cannot be reached from Performed, which finds ALDs only
            ' through trigger lists, so it is dropped.
            If al.Triggers.Count > 0 Then Sets.Add(al)
        End Sub
    End Class
End Namespace
