#Region "Imports"


#End Region

Namespace Tricks
''' <summary>
''' Finds N constraints (set A) that share no candidate and hold exactly N distinct candidates
''' between them, then N further constraints (set B) that contain every one of those candidates, and
''' eliminates B's other candidates. Choices are tried by unlinking nodes from circular rings and
''' relinking them in reverse order afterwards.
''' </summary>
Public NotInheritable Class ConstraintSubsets
    Inherits Trick

#Region "Variables"

    Public RootA As Constraint
    Public RootB As Constraint
    ''' <summary>
    ''' Stacks of the chosen constraints, filled from index 0 up to SizeA or SizeB minus 1, with 81
    ''' slots each.
    ''' </summary>
    Public SetA(80) As Constraint
    Public SetB(80) As Constraint
    Public TextA(80) As String
    Public TextB(80) As String
    Public SizeA As Integer
    Public SizeB As Integer        ' Size of the element set.
    ''' <summary>
    ''' Counts distinct candidates, so a candidate held by two chosen constraints adds only 1.
    ''' </summary>
    Public CandidateCountA As Integer      ' Number of candidates in set A.
    Public CandidateMatchB As Integer      ' Number of candidates in set B, also in set A.
    ''' <summary>
    ''' Distinct candidates in the chosen B constraints that no A constraint holds; eliminations
    ''' happen only when this is above zero.
    ''' </summary>
    Public CandidateExtraB As Integer

#End Region

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Constraint Subset", "CS", 500, True, 3, String.Empty)
        SearchBreak = True
        IsElimination = True
        Description = "A set of N constraints with no candidates in common (A) is compared to a different set of " & _
          "N constraints (B) with no candidates in common. When all members of A are also members of B, all " & _
          "members of B surplus to A will be eliminated."

        RootA = New Constraint(Me)
        RootB = New Constraint(Me)
    End Sub

    ''' <summary>
    ''' Each pass tries set A sizes of exactly 2. Set B's ring is emptied first, and constraints
    ''' re-enter it only when set A choices request them.
    ''' </summary>
    Protected Overrides Function Performed() As Boolean
        SizeA = 0
        SizeB = 0
        CandidateCountA = 0
        CandidateMatchB = 0
        CandidateExtraB = 0
        RootB.ResetSolver()

        Return FoundSubsetA(RootA, 2)

    End Function

    Private Function FoundSubsetA(ByVal css As Constraint, ByVal lm As Integer) As Boolean
        ' At the size limit, A must hold exactly as many candidates as constraints, e.g. 2
        ' constraints holding 2 candidates in all.
        If SizeA = lm Then
            If CandidateCountA = SizeA Then
                SizeB = 0
                Return FoundSubsetB(RootB)
            Else
                Return False
            End If
        End If
        ' Starting after css keeps each combination in list order, so the same pair is not tried
        ' twice. Covering also moves every constraint that shares a candidate with the choice from
        ' the A ring to the B ring.
        Dim csst As Constraint = css.NextConstraintA
        Dim res As Boolean = False
        Do Until csst.IsRoot
            SetA(SizeA) = csst
            TextA(SizeA) = csst.Text
            SizeA += 1
            csst.CoverA()
            ' CandidateCountA never falls while constraints are added, so a set already over the
            ' limit can never match and is not explored further.
            If CandidateCountA <= lm Then
                If FoundSubsetA(csst, lm) Then res = True
            End If
            ' The undo runs before any return, so rings and counts are back to their earlier state
            ' even after a match.
            csst.UncoverA()
            SizeA -= 1
            SetA(SizeA) = Nothing
            TextA(SizeA) = Nothing
            If res Then Return True

            csst = csst.NextConstraintA
        Loop
    End Function

    Private Function FoundSubsetB(ByVal css As Constraint) As Boolean
        If SizeB = SizeA Then
            ' MatchB equal to CountA means every A candidate appears somewhere in B; ExtraB above
            ' zero means there is something to eliminate.
            If (CandidateMatchB = CandidateCountA) And (CandidateExtraB > 0) Then
                ' The log entry reads SetA, SetB and the counts, so it must be built here, before
                ' the recursion unwinds and clears the stacks.
                Grid.Rounds.Current.SetTrick(Me, New LogItem(Me), True)
                For i As Integer = 0 To SizeB - 1
                    Dim nt As Node
                    ' Process those candidates in set B which do not appear in set A.
                    nt = SetB(i).NextMember
                    Do Until nt.IsConstraint
                        ' Only candidates outside A that the solver still holds are removed; the
                        ' rest are highlighted as the locked A candidates.
                        If (nt.Owner.MemberCountSetA = 0) And (nt.Owner.Candidate.SolverAvailable) Then
                            nt.Owner.Candidate.Eliminate(True)
                        Else
                            Grid.Rounds.Current.Highlights.AddGroupA(nt.Owner.Candidate)
                        End If
                        nt = nt.NextMember
                    Loop
                Next i
                Return True
            Else
                Return False
            End If
        Else
            Dim csst As Constraint
            Dim res As Boolean = False

            ' Unlike set A there is no count pruning; every combination of SizeA constraints from
            ' the B ring is tried in list order.
            csst = css.NextConstraintB
            Do Until csst.IsRoot
                SetB(SizeB) = csst
                TextB(SizeB) = csst.Text
                SizeB += 1
                csst.CoverB()
                If FoundSubsetB(csst) Then res = True
                csst.UncoverB()
                SizeB -= 1
                SetB(SizeB) = Nothing
                TextB(SizeB) = Nothing
                If res Then Return True

                csst = csst.NextConstraintB
            Loop
        End If

    End Function

#Region "Log Entry"

    Public NotInheritable Class LogItem
        Inherits LogEntry

        Private NamesA, NamesB As String
        Private Size As Integer, CountA As Integer, ExtraB As Integer

        Public Overrides ReadOnly Property Description() As String
            Get
                Return "A set of " & Size & " constraints with no candidates in common (A) is compared " & _
                  "to a different set of " & Size & " constraints (B) with no candidates in common. When " & _
                  "all members of A are also members of B, all members of B surplus to A will be eliminated."
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "All " & CountA & " candidates in constraints " & NamesA & " are locked in " & NamesB
            End Get
        End Property

        ''' <summary>
        ''' At least one constraint is needed in each set, since index 0 is read unconditionally.
        ''' With constraints named X and Y, NamesA becomes "(X,Y)".
        ''' </summary>
        Public Sub New(ByVal tr As ConstraintSubsets)
            Size = tr.SizeA
            NamesA = "(" & tr.SetA(0).Text
            NamesB = "(" & tr.SetB(0).Text
            For i As Integer = 1 To Size - 1
                NamesA &= "," & tr.SetA(i).Text
                NamesB &= "," & tr.SetB(i).Text
            Next i
            NamesA &= ")"
            NamesB &= ")"
            CountA = tr.CandidateCountA
            ExtraB = tr.CandidateExtraB
        End Sub

    End Class

#End Region

#Region "Solver"

#Region "Nodes"

    Public MustInherit Class Node

        Public IsConstraint As Boolean
        Public Owner As Owner
        Public NextMember, PrevMember As Node

        Protected Sub New(ByVal ic As Boolean)
            IsConstraint = ic
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' One object sits in the A ring, the B ring and its own ring of member nodes. A root heads a
    ''' ring and is never chosen, as every walk stops at IsRoot.
    ''' </summary>
    Public Class Constraint
        Inherits Node

        Public IsRoot As Boolean  ' if True, object represents the root node for a constraint set.
        Public IsSolved As Boolean ' Applies to set A, when all its members are also members of set B.

        ' Applied in set B
        Public IsCoveredA As Boolean
        Public IsCoveredB As Boolean
        Public IsLinkedB As Boolean
        ''' <summary>
        ''' Number of A candidates that link this constraint; it leaves the B ring only when this
        ''' returns to zero.
        ''' </summary>
        Public CountRequestsForB As Integer

        Public NextConstraintA, NextConstraintB, PrevConstraintA, PrevConstraintB As Constraint
        Public RootA, RootB As Constraint
        Public Trick As ConstraintSubsets
        Public Parent As CellUnitBase
        ''' <summary>
        ''' On a root, the number of constraints linked to it; on any other constraint, the number
        ''' of member nodes in its ring.
        ''' </summary>
        Public Count As Integer      ' used to reset the algorithm.

        Public Sub New(ByVal tr As ConstraintSubsets)
            MyBase.New(True)
            Trick = tr
            IsRoot = True
            ResetSolver()
        End Sub

        ''' <summary>
        ''' Not placed in any ring until ResetSolver is called.
        ''' </summary>
        Public Sub New(ByVal rA As Constraint, ByVal rB As Constraint, ByVal cu As CellUnitBase)
            MyBase.New(True)
            Trick = rA.Trick
            IsRoot = False
            RootA = rA
            RootB = rB
            Parent = cu
        End Sub

        Public ReadOnly Property Text() As String
            Get
                If Parent IsNot Nothing Then Return Parent.Name Else Return "Root"
            End Get
        End Property

        ' Populates a root node for a set of constraints
        Public Sub ResetSolver()

            ' A root must be reset before the constraints under it, because resetting a root
            ' empties its A ring and zeroes its Count.
            NextConstraintB = Me
            PrevConstraintB = Me
            IsCoveredA = False
            IsCoveredB = False
            IsLinkedB = False
            CountRequestsForB = 0
            Count = 0

            If IsRoot Then
                NextConstraintA = Me
                PrevConstraintA = Me
                IsSolved = True      ' Not applicable.
            Else
                ' Places this object into doubly-linked list referenced to the constraint root.
                RootA.Count += 1
                ' Appends at the tail, just before the root: ring R→X becomes R→X→Y→R.
                NextConstraintA = RootA
                PrevConstraintA = NextConstraintA.PrevConstraintA
                NextConstraintA.PrevConstraintA = Me
                PrevConstraintA.NextConstraintA = Me
                IsSolved = False
                NextMember = Me
                PrevMember = Me
            End If
        End Sub

        ' Removes this constraint from set A, when all of its members are also members of set B.
        Public Sub SetSolved()
            ' Roots start with IsSolved True, so a root is never unlinked here.
            If IsSolved Then Exit Sub

            NextConstraintA.PrevConstraintA = PrevConstraintA
            PrevConstraintA.NextConstraintA = NextConstraintA
            NextConstraintA = Me
            PrevConstraintA = Me
            ' remove the constraint count from its root.
            RootA.Count -= 1
            IsSolved = True
        End Sub

        ' Indicates that the constraint is required in set B.
        Public Sub RequestForB()
            CountRequestsForB += 1
            ' Reference counted: only the first request moves the constraint, and a constraint
            ' already covered as an A choice stays where it is.
            If IsCoveredA = False And CountRequestsForB = 1 Then

                ' Remove the object from set A.
                IsCoveredA = True
                ' Only the neighbours are relinked; this node keeps its own pointers, which
                ' RevokeFromB uses to put it back.
                NextConstraintA.PrevConstraintA = PrevConstraintA
                PrevConstraintA.NextConstraintA = NextConstraintA
                RootA.Count -= 1

                ' Added to set B.
                RootB.Count += 1
                IsLinkedB = True
                NextConstraintB = RootB
                PrevConstraintB = NextConstraintB.PrevConstraintB
                NextConstraintB.PrevConstraintB = Me
                PrevConstraintB.NextConstraintB = Me
            End If

        End Sub

        ' Indicates that the constraint is no longer required in set B.

        Public Sub RevokeFromB()
            CountRequestsForB -= 1
            ' IsLinkedB limits the restore to constraints that RequestForB actually moved.
            ' Relinking from kept pointers is correct only when removals are undone in reverse
            ' order.
            If IsLinkedB And CountRequestsForB = 0 Then
                ' Returned to set A.
                IsCoveredA = False
                NextConstraintA.PrevConstraintA = Me
                PrevConstraintA.NextConstraintA = Me
                RootA.Count += 1

                ' Removed from set B.
                RootB.Count -= 1
                IsLinkedB = False
                NextConstraintB.PrevConstraintB = PrevConstraintB
                PrevConstraintB.NextConstraintB = NextConstraintB
            End If
        End Sub

        ' Removes constraint from list, as candidate is also included in set B.
        Public Sub CoverA()
            IsCoveredA = True
            ' Uncover member candidates.
            Dim nd As Node = NextMember
            Do Until nd.IsConstraint
                nd.Owner.IncludeInSetA()
                nd = nd.NextMember
            Loop
            ' The node keeps its pointers so UncoverA can relink it in place.
            NextConstraintA.PrevConstraintA = PrevConstraintA
            PrevConstraintA.NextConstraintA = NextConstraintA
        End Sub

        ' Returns the constraint into list, as candidate is no longer included in set B.
        Public Sub UncoverA()
            ' This places the column back into the data structure.
            NextConstraintA.PrevConstraintA = Me
            PrevConstraintA.NextConstraintA = Me
            ' Cover member candidates.
            Dim nd As Node = PrevMember
            ' Walks the members back to front, the reverse of CoverA, so requests are revoked in
            ' the reverse order of the moves.
            Do Until nd.IsConstraint
                nd.Owner.ExcludeFromSetA()
                nd = nd.PrevMember
            Loop
            IsCoveredA = False
        End Sub

        ' Removes constraint from list, as candidate is also included in set B.
        Public Sub CoverB()
            IsCoveredB = True
            ' Only counts candidates; unlike CoverA it moves no other constraint.
            NextConstraintB.PrevConstraintB = PrevConstraintB
            PrevConstraintB.NextConstraintB = NextConstraintB
            ' Uncover member candidates.
            Dim nd As Node = NextMember
            Do Until nd.IsConstraint
                nd.Owner.IncludeInSetB()
                nd = nd.NextMember
            Loop
        End Sub

        ' Returns the constraint into list, as candidate is no longer included in set B.
        Public Sub UncoverB()
            ' Cover member candidates.
            Dim nd As Node = PrevMember
            Do Until nd.IsConstraint
                nd.Owner.ExcludeFromSetB()
                nd = nd.PrevMember
            Loop
            ' This places the column back into the data structure.
            NextConstraintB.PrevConstraintB = Me
            PrevConstraintB.NextConstraintB = Me
            IsCoveredB = False
        End Sub


    End Class

    ' Class that links to the cell candidate in question.
    Public Class Owner
        Public Candidate As Candidate
        Public Members() As Member
        Public MemberCountSetA As Integer
        Public MemberCountSetB As Integer

        Public Sub New(ByVal cd As Candidate)
            Candidate = cd
        End Sub

        ' Sets up the member constraints reference.  This is performed at the beginning of the trick whenever a new
        ' puzzle is loaded and prepared.
        Public Sub SetMemberships()

            ' ReDim gives Count+1 slots: slot 0 is the cell's own constraint, then one slot per
            ' membership, e.g. 3 memberships give slots 0 to 3.
            ReDim Members(Candidate.Memberships.Count)
            Members(0) = New Member(Candidate.Cell.Constraint, Me)
            For i As Integer = 1 To Candidate.Memberships.Count
                Members(i) = New Member(Candidate.Memberships(i - 1).Unit.Constraint, Me)
            Next
        End Sub

        ' The trick is performed once for each subset size (starting at 2, up to half the total number of candidates 
        ' less 1), or as requested by the player.  The trick effectively undertakes a complete reset after trying 
        ' out each size of subset.
        Public Sub Reset()

            ' Member.Reset appends without checking, so each constraint's member ring must have
            ' been emptied by ResetSolver before this runs.
            MemberCountSetA = 0
            MemberCountSetB = 0
            For Each mem As Member In Members
                mem.Reset()
            Next
        End Sub

        ' Removes the members from their related constraints.
        Public Sub Disable()
            For Each mem As Member In Members
                mem.Disable()
            Next
        End Sub

        ' Indicates that the candidate is now observed in set A.
        Public Sub IncludeInSetA()
            ' Only the first inclusion in A counts the candidate and requests its constraints for
            ' B.
            If MemberCountSetA = 0 Then
                Members(0).Constraint.Trick.CandidateCountA += 1
                For i As Integer = 0 To Members.Length - 1
                    Members(i).Constraint.RequestForB()
                Next
            End If
            MemberCountSetA += 1
        End Sub

        ' Indicates that the candidate is no longer observed in set A.
        Public Sub ExcludeFromSetA()
            MemberCountSetA -= 1
            If MemberCountSetA = 0 Then
                Members(0).Constraint.Trick.CandidateCountA -= 1
                ' Revokes in the reverse of the request order so the ring relinks unwind
                ' correctly.
                For i As Integer = Members.Length - 1 To 0 Step -1
                    Members(i).Constraint.RevokeFromB()
                Next
            End If
        End Sub

        ' Increments the Count of set B candidates, and responds according to whether the candidate appears also in
        ' set A.
        Public Sub IncludeInSetB()
            ' A candidate is classed as match or extra on its first B inclusion; set A does not
            ' change during the B search, so ExcludeFromSetB undoes the same counter.
            If MemberCountSetB = 0 Then
                If MemberCountSetA > 0 Then
                    Members(0).Constraint.Trick.CandidateMatchB += 1
                Else
                    Members(0).Constraint.Trick.CandidateExtraB += 1
                End If
            End If
            MemberCountSetB += 1
        End Sub

        ' Decrements the Count of set B candidates, and responds according to whether the candidate appears also in
        ' set A.
        Public Sub ExcludeFromSetB()
            MemberCountSetB -= 1
            If MemberCountSetB = 0 Then
                If MemberCountSetA > 0 Then
                    Members(0).Constraint.Trick.CandidateMatchB -= 1
                Else
                    Members(0).Constraint.Trick.CandidateExtraB -= 1
                End If
            End If
        End Sub

    End Class

    ' Class to provide the links between constraints and cell candidates.
    Public Class Member
        Inherits Node

        Public Constraint As Constraint

        Public Sub New(ByVal cs As Constraint, ByVal ow As Owner)
            MyBase.New(False)
            Constraint = cs
            Owner = ow
        End Sub

        ' Resets the member at the start of the trick, and for each size of subset so as to
        ' include the node as a linked list item for the related constraint.
        Public Sub Reset()
            With Constraint
                .Count += 1
                ' Appends at the tail of the constraint's member ring and counts the new node.
                NextMember = Constraint
            End With
            PrevMember = NextMember.PrevMember
            NextMember.PrevMember = Me
            PrevMember.NextMember = Me
        End Sub

        ' This is done so that the member does not now consider the related constraint in the search set.
        Public Sub Disable()
            With Constraint
                .Count -= 1
                NextMember.PrevMember = PrevMember
                PrevMember.NextMember = NextMember
                NextMember = Me
                PrevMember = Me
            End With
        End Sub


    End Class

#End Region

End Class
End Namespace
