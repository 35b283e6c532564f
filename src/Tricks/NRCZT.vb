Option Strict On

Namespace Tricks

    ' This subroutine is intended to find eliminations by chaining along strong links in the form of
    ' bivalue or bilocal constraints. Each node in the chain is considered a premise by condition,
    ' and the weak links are outside that restriction. Each node, including the first and last, must
    ' share a unit with the previous and following nodes. The links are chained in this manner in
    ' the search for eliminations. If we eliminate the solution for the terminating node with this
    ' method, then we've discovered a valid elimination. An exhaustive search for eliminations found
    ' by chaining along these strong links with all of their associated weak links might be
    ' prohibitively computer intensive. Instead, we will prune the trial chains by avoiding any dead
    ' end that is determined to be inferior compared to the best finding. If a trial chain ends in
    ' the same target as all prior chains have achieved, but using more (or equal) steps, then the
    ' trial is inferior and we should cease that line of testing.

    ''' <summary>
    ''' Uses a counter-premise while following bivalue or bilocal constraints to search for a linear
    ''' type of elimination chain.
    ''' </summary>
    Public NotInheritable Class NRCZT : Inherits Trick

        ''' <summary>
        ''' One slot per grid cell, indexed 0 to 80 by Cell.Index. A slot is set only for cells that
        ''' pass the bivalue test, so other slots stay Nothing.
        ''' </summary>
        Private Cells(80) As ConstraintStatus
        Private Candidates As New List(Of CandidateStatus)
        Private Constraints As New List(Of ConstraintStatus)

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "nrc(z)(t)-Chain", "ZT", 500, False, 4)

            Me.IsElimination = True
            Me.IsPlacement = False
            Me.AssumesUniqueness = False

            Me.SearchBreak = True

            Me.Description = "nrc(z)(t)-Chains start with a bivalue or bilocal constraint. " & _
                "For one of the candidates, the direct eliminations are saved as set A. " & _
                "The other candidate will be tested for a linear implication chain, where " & _
                "each node must be a peer to the previous node. All implications of each node are carried forward " & _
                "until a set of eliminations B is found that intersects with set A."

        End Sub

#Region "Helper Classes"
        ''' <summary>
        ''' Ties one candidate to one constraint. Index is the member removed from and re-added to
        ''' that constraint's SolverHash.
        ''' </summary>
        Private Class ConstraintMember
            Public Candidate As CandidateStatus
            Public Index As Integer
            Public Constraint As ConstraintStatus
            Sub New(ByVal cd As CandidateStatus, ByVal cs As ConstraintStatus, ByVal ix As Integer)
                Me.Candidate = cd
                Me.Constraint = cs
                Me.Index = ix
            End Sub
        End Class
        ''' <summary>
        ''' CountT counts cell candidates beyond two and CountZ counts unit candidates beyond two.
        ''' The other count is always zero.
        ''' </summary>
        Private Class ConstraintStatus
            Public SolvedInStep As Integer = 0
            Public SolverHash As Hash
            Public Source As CellUnitBase
            Public Members As New List(Of ConstraintMember)
            Public CountT As Integer
            Public CountZ As Integer
        End Class
        Private Class CandidateStatus
            Public Candidate As Candidate
            Public IsCounterPremise As Boolean = False
            Public EliminatedInCounterPremise As Boolean = False
            Public SelectedInStep As Integer = 0
            Public EliminatedInStep As Integer = 0
            Public Memberships As New List(Of ConstraintMember)
            ''' <summary>
            ''' Removing the candidate from every constraint it belongs to is what lets a constraint
            ''' drop to one member (forced) or zero (conflict).
            ''' </summary>
            Public Sub Eliminate(ByVal stepindex As Integer, ByRef FoundConflict As Boolean)
                ' The counter-premise candidate never changes any hash. Restore has the same
                ' guard, so each elimination and restore stay paired.
                If Me.IsCounterPremise = True Then Return
                For Each member As ConstraintMember In Me.Memberships
                    Dim cs As ConstraintStatus = member.Constraint
                    cs.SolverHash -= member.Index
                    ' An empty constraint means the premise left it no candidate, which is a
                    ' contradiction.
                    If cs.SolverHash.Count = 0 Then FoundConflict = True
                Next
                Me.EliminatedInStep = stepindex
            End Sub
            Public Sub Restore()
                If Me.IsCounterPremise = True Then Return
                For Each member As ConstraintMember In Me.Memberships
                    Dim cs As ConstraintStatus = member.Constraint
                    cs.SolverHash += member.Index
                Next
                Me.EliminatedInStep = 0
            End Sub
        End Class
#End Region

#Region "Cleanup"
        ''' <summary>
        ''' Removes temporary references.
        ''' </summary>
        Private Sub Cleanup()

            ' Candidates and constraints reference each other. Both lists are fields filled by
            ' Performed, so they must be emptied before the next call or the constraints would
            ' pile up.
            For Each cs As ConstraintStatus In Constraints
                cs.SolverHash = Nothing
                cs.Source = Nothing
                cs.Members.Clear()
                cs.Members = Nothing
            Next
            For Each cd As CandidateStatus In Candidates
                cd.Candidate = Nothing
                For Each cm As ConstraintMember In cd.Memberships
                    cm.Candidate = Nothing
                    cm.Constraint = Nothing
                Next
                cd.Memberships.Clear()
                cd.Memberships = Nothing
            Next
            Constraints.Clear()
            Candidates.Clear()
            For i As Integer = 0 To 80
                Me.Cells(i) = Nothing
            Next

        End Sub
#End Region

        Protected Overrides Function Performed() As Boolean

            Dim cstate As ConstraintStatus
            Dim candstateA, candstateB As CandidateStatus
            Dim cmemb As ConstraintMember

            ' Find the bivalue and bilocal constraints and collect information about them for later
            ' use in the search for contradictions under the condition of the selected premise.
            For Each cell As Cell In Me.Grid.Cells
                ' Cells must be built before units, because the unit pass looks up each member's
                ' cell through Me.Cells.
                If cell.Requires.IsNone = True Then
                    ' Bivalue Cell
                    cstate = New ConstraintStatus
                    cstate.Source = cell
                    cstate.SolverHash = cell.DigitHash
                    cstate.CountZ = 0
                    ' For example, a cell with three digits gets CountT = 1. A cell with exactly
                    ' two gets 0.
                    cstate.CountT = cstate.SolverHash.Count - 2
                    Me.Constraints.Add(cstate)
                    Me.Cells(cell.Index) = cstate
                    For Each ix As Integer In cstate.SolverHash.Members
                        candstateA = New CandidateStatus
                        candstateA.Candidate = cell.Candidates(ix)
                        Me.Candidates.Add(candstateA)
                        cmemb = New ConstraintMember(candstateA, cstate, ix)
                        candstateA.Memberships.Add(cmemb)
                        cstate.Members.Add(cmemb)
                    Next
                End If
            Next

            ' Find the unknown conjugate pairs in each region
            For Each unit As Unit In Me.Grid.ActiveUnits
                ' A unit constraint gets CountZ from its extra members. For example, four places
                ' for the digit gives CountZ = 2.
                If unit.Requires < 0 Then
                    cstate = New ConstraintStatus
                    cstate.Source = unit
                    cstate.SolverHash = unit.SolverHash
                    cstate.CountT = 0
                    cstate.CountZ = cstate.SolverHash.Count - 2
                    Me.Constraints.Add(cstate)
                    For Each ix As Integer In cstate.SolverHash.Members
                        Dim nCell As Integer = unit.Candidates(ix).Cell.Index
                        ' The unit reuses the CandidateStatus made for the cell rather than
                        ' creating a new one. Eliminating it then reduces both the cell and the
                        ' unit constraint together.
                        Dim nConstraint As Integer = Me.Cells(nCell).SolverHash.IndexOf(unit.Index)
                        candstateA = Me.Cells(nCell).Members(nConstraint).Candidate
                        cmemb = New ConstraintMember(candstateA, cstate, ix)
                        cstate.Members.Add(cmemb)
                        candstateA.Memberships.Add(cmemb)
                    Next
                End If
            Next

            ' The best-chain fields persist on the instance, so they are reset on each call.
            Me.BestChainA.Clear()
            Me.BestChainB.Clear()
            Me.BestVictims.Clear()
            Me.BestCountT = 0
            Me.BestCountZ = 0

            ' Each bivalue or bilocal constraint provides two chains by premise from each of its
            ' constituent candidates. Examine the chain by premise, then combine the two resulting sets
            ' of eliminations to find the result of the nrc-t or nrc-z chain.
            For Each cs0 As ConstraintStatus In Me.Constraints
                ' Only constraints with exactly two candidates form a strong link to start from.
                If cs0.SolverHash.Count = 2 Then
                    candstateA = cs0.Members(0).Candidate
                    candstateB = cs0.Members(1).Candidate
                    ' Each end is tried once as the counter-premise and once as the chain start.
                    StartChain(candstateA, candstateB)
                    StartChain(candstateB, candstateA)
                End If
            Next

            ' Cleanup can run before reporting because the best lists hold grid Candidate objects,
            ' not status objects.
            Me.Cleanup()

            ' Now that all of the chains have been counted, report the best chain that has been
            ' found. Note that the best chain will have an index that points to a chain of candidates
            ' that alternate between set A and set B.
            If Me.BestChainB.Count > 0 Then

                ' Create the log item
                Dim lt As New LogItem(Me.BestChainA(0), Me.BestChainB(Me.BestChainB.Count - 1), Me.BestChainB.Count, Me.BestCountT, BestCountZ)
                Me.Grid.Rounds.Current.SetTrick(Me, lt, True)

                ' Create the notation
                lt.Notation = ""
                Dim nCurrentCell As Cell = Nothing
                Dim nStep As Integer
                ' BestChainA(n) is the eliminated candidate that forced BestChainB(n). Digits in
                ' the same cell share one parenthesised group, and a cell change closes the group
                ' with the cell name, as in "(a=b)X - (b=c)Y".
                For nStep = 0 To Me.BestChainA.Count - 1
                    If nStep = 0 Then
                        lt.Notation = "("
                        Me.Grid.Rounds.Current.Highlights.AddFocus(Me.BestChainA(nStep))
                    Else
                        If nCurrentCell IsNot Me.BestChainA(nStep).Cell Then
                            lt.Notation &= ")" & nCurrentCell.Name & " - ("
                        Else
                            lt.Notation &= "-"
                        End If
                        Me.Grid.Rounds.Current.Highlights.AddGroupA(Me.BestChainA(nStep))
                    End If
                    lt.Notation &= Me.BestChainA(nStep).Number.Symbol
                    nCurrentCell = Me.BestChainA(nStep).Cell
                    If nCurrentCell IsNot Me.BestChainB(nStep).Cell Then
                        lt.Notation &= ")" & nCurrentCell.Name & " = ("
                    Else
                        lt.Notation &= "="
                    End If
                    lt.Notation &= Me.BestChainB(nStep).Number.Symbol
                    nCurrentCell = Me.BestChainB(nStep).Cell
                    If nStep = Me.BestChainB.Count - 1 Then
                        Me.Grid.Rounds.Current.Highlights.AddFocus(Me.BestChainB(nStep))
                        lt.Notation &= ")" & nCurrentCell.Name
                    Else
                        Me.Grid.Rounds.Current.Highlights.AddGroupB(Me.BestChainB(nStep))
                    End If
                Next
                Dim nSep As String = ": "
                For Each cd As Candidate In Me.BestVictims
                    ' Only the victims of the single best chain are removed from the grid.
                    cd.Eliminate(True)
                    lt.ValuesAffected(cd.Index) = True
                    lt.Notation &= nSep & cd.Cell.Name & "<>" & cd.Number.Symbol
                    nSep = ","
                Next

                Return True

            End If
            Return False
        End Function

#Region "Search Engine"

#Region "Start Chain"
        ''' <summary>
        ''' Attempt to find an nrc-z or nrc-t chain emanating from the child candidate.
        ''' </summary>
        Private Sub StartChain(ByVal cdA As CandidateStatus, ByVal cdB As CandidateStatus)

            ' Initialize the set of candidates to try in the chain
            cdA.IsCounterPremise = True
            Dim cmA, cmB As ConstraintMember
            ' Every peer of cdA in a shared constraint forms set A, the candidates removed if cdA
            ' is true.
            For Each cmA In cdA.Memberships
                For Each cmB In cmA.Constraint.Members
                    If cmB.Candidate.IsCounterPremise = False Then
                        cmB.Candidate.EliminatedInCounterPremise = True
                    End If
                Next cmB
            Next cmA

            ' Initialize the chain
            ChainNodesTried = 0
            CurrentChainA.Clear()
            CurrentChainB.Clear()
            CurrentCountT = 0
            CurrentCountZ = 0

            ' The chain starts from cdB with step index 1, because 0 marks "not selected" and "not
            ' eliminated".
            StepIntoChain(cdA, cdB, 1)

            ' Restore the potential chain members
            For Each cmA In cdA.Memberships
                For Each cmB In cmA.Constraint.Members
                    If cmB.Candidate.IsCounterPremise = False Then
                        cmB.Candidate.EliminatedInCounterPremise = False
                    End If
                Next cmB
            Next cmA
            ' The counter-premise flag is cleared last, so both loops skip cdA in the same way.
            cdA.IsCounterPremise = False

        End Sub
#End Region

#Region "Search Recursive"
        ''' <summary>
        ''' Recursive search for a chain.
        ''' </summary>
        Private Sub StepIntoChain(ByVal cdA As CandidateStatus, ByVal cdB As CandidateStatus, ByVal stepindex As Integer)

            ' Mark the candidate as part of the chain
            Dim newresults As New List(Of CandidateStatus)
            Dim foundConflict As Boolean = False
            Dim retvictims As New List(Of Candidate)

            ' This counter covers the whole tree of one StartChain call. Once it passes 30000, no
            ' further recursion is started.
            ChainNodesTried += 1
            ' A selected candidate is skipped by the elimination loop below, so it survives in its
            ' own constraints.
            cdB.SelectedInStep = stepindex
            CurrentChainA.Add(cdA.Candidate)
            CurrentChainB.Add(cdB.Candidate)

            ' We have selected the candidate, so now do the eliminations by following each
            ' strong link
            Dim cmJ As ConstraintMember
            Dim cmK As ConstraintMember
            For Each cmJ In cdB.Memberships
                Dim csJ As ConstraintStatus = cmJ.Constraint
                ' Marks the constraint as used so it is not taken again as a forcing constraint
                ' deeper in this branch.
                csJ.SolvedInStep = stepindex
                For Each cmK In csJ.Members
                    Dim cdK As CandidateStatus = cmK.Candidate
                    ' Candidates already selected or already eliminated at an outer step are left
                    ' alone, so Restore only undoes this step's work.
                    If cdK.SelectedInStep = 0 And cdK.EliminatedInStep = 0 Then
                        cdK.Eliminate(stepindex, foundConflict)
                        newresults.Add(cdK)
                        ' A victim falls in set A and is also removed by the chain from cdB. It
                        ' goes whichever end of the starting pair is true.
                        If cdK.EliminatedInCounterPremise = True Then
                            retvictims.Add(cdK.Candidate)
                        End If
                    End If
                Next cmK
            Next cmJ

            ' If we found a victim, then we can stop looking in this chain branch.
            If retvictims.Count > 0 Then

                CheckForBetterChain(retvictims)

            ElseIf foundConflict = False Then

                ' If the recursion became too extensive, then we need to just end this process
                ' which might take a long time to complete.
                If ChainNodesTried <= 30000 AndAlso newresults.Count > 0 Then

                    ' We need to continue eliminating in the chain and recurse further.
                    For Each cdK As CandidateStatus In newresults
                        ' Only constraints reduced to exactly one candidate by this step's
                        ' eliminations force the next node.
                        For Each cmJ In cdK.Memberships
                            If cmJ.Constraint.SolverHash.Count = 1 And cmJ.Constraint.SolvedInStep = 0 Then
                                ' We continue advancing along bivalue constraints only
                                For Each cmK In cmJ.Constraint.Members
                                    If cmK.Candidate.EliminatedInStep = 0 Then
                                        ' Recurse to test this candidate by premise
                                        CurrentCountT += cmJ.Constraint.CountT
                                        CurrentCountZ += cmJ.Constraint.CountZ
                                        If Me.UsefulToRecurse = True Then
                                            Me.StepIntoChain(cdK, cmK.Candidate, stepindex + 1)
                                        End If
                                        CurrentCountT -= cmJ.Constraint.CountT
                                        CurrentCountZ -= cmJ.Constraint.CountZ

                                        ' Only one candidate remains in the constraint, so the
                                        ' first one not eliminated is the forced one.
                                        Exit For
                                    End If
                                Next
                            End If
                        Next cmJ
                    Next cdK

                End If
            End If

            ' Clean up this recursion step
            For Each cmJ In cdB.Memberships
                cmJ.Constraint.SolvedInStep = 0
            Next cmJ
            For Each cdK As CandidateStatus In newresults
                ' Only the eliminations made at this step are undone, which keeps the constraint
                ' counts matched to the current depth.
                If cdK.EliminatedInStep = stepindex Then
                    cdK.Restore()
                End If
            Next cdK
            cdB.SelectedInStep = 0
            ' The chain lists act as stacks mirroring the Add calls at the start of this step.
            CurrentChainB.RemoveAt(CurrentChainB.Count - 1)
            CurrentChainA.RemoveAt(CurrentChainA.Count - 1)

        End Sub
#End Region

#Region "Ranking and Pruning"
        Private ChainNodesTried As Integer
        Private BestChainA, BestChainB, BestVictims As New List(Of Candidate)
        Private BestCountT, BestCountZ As Integer
        Private CurrentChainA, CurrentChainB As New List(Of Candidate)
        Private CurrentCountT, CurrentCountZ As Integer
        Private Function UsefulToRecurse() As Boolean
            ' This function will prune any recursive calls that cannot possibly generate a better chain
            ' than the prior successful chain of any length. Specifically, if a prior chain is better
            ' than any other, then this chain would also be inferior to the best chain found, and we have
            ' a great opportunity to end directions where we can predict what future results will be with
            ' sufficient confidence.

            ' For efficiency, we should be trying to find the best chain early on, when there might be
            ' many, many chains to explore if we don't cull them when they can never lead to a better
            ' target cell than one we have already examined.

            ' However, this function has a weakness in that it will overly restrict the chain if a
            ' very good chain is found early on. This is expected, of course, but it will also be executed
            ' if the link criteria of the tested chain are the same as the prior chain, and the tested chain
            ' is longer than the prior chain. It is possible that a longer chain that uses the same linking
            ' criteria might find a longer chain, or a chain with more conditional eliminations.


            ' Return True if Current chain can replace the best so far.

            If BestChainB.Count = 0 Then Return True
            ' Ranking order is as follows: no unit extras beats unit extras, then no cell extras
            ' beats cell extras, then the shorter chain wins.
            If CurrentCountZ > 0 And BestCountZ = 0 Then Return False
            If CurrentCountZ = 0 And BestCountZ > 0 Then Return True
            If CurrentCountT > 0 And BestCountT = 0 Then Return False
            If CurrentCountT = 0 And BestCountT > 0 Then Return True
            ' Recursion adds a node, so a branch already as long as the best chain can only end
            ' longer.
            If CurrentChainB.Count >= BestChainB.Count Then Return False
            Return True

        End Function
#End Region

#Region "Best Chain Tracking"
        Private Sub CheckForBetterChain(ByVal Victims As List(Of Candidate))
            ' This routine determines if the chain found meets the criteria for better than the
            ' best chain so far. If it meets the criteria, then it replaces the prior chain and
            ' its data is saved.
            If Me.BestChainB.Count > 0 Then
                ' A chain of a different length always replaces the best, relying on
                ' UsefulToRecurse to have let through only chains that rank higher. At equal
                ' length, the new chain needs no higher z or t count and strictly more victims.
                If Me.CurrentChainB.Count = BestChainB.Count Then
                    ' We already have a chain of this length, so break the tie with the z-count
                    ' then the t-count.
                    If Me.CurrentCountZ > Me.BestCountZ Then
                        Return
                    ElseIf Me.CurrentCountT > Me.BestCountT Then
                        Return
                    ElseIf Victims.Count <= Me.BestVictims.Count Then
                        Return
                    End If
                End If
            End If

            ' The current chains has been determined to be better than any found so far, so
            ' replace the contents of the best chains with the present chain.

            Me.BestChainA.Clear()
            Me.BestChainB.Clear()
            Me.BestVictims.Clear()
            Me.BestCountT = Me.CurrentCountT
            Me.BestCountZ = Me.CurrentCountZ
            ' The inputs are copied because Victims is local to one step and the Current lists
            ' keep changing as the recursion unwinds.
            For Each cdT As Candidate In Victims
                Me.BestVictims.Add(cdT)
            Next
            For Each cdT As Candidate In Me.CurrentChainB
                Me.BestChainB.Add(cdT)
            Next
            For Each cdT As Candidate In Me.CurrentChainA
                Me.BestChainA.Add(cdT)
            Next

        End Sub
#End Region

#End Region

#Region "Log Entry Class"
        Private NotInheritable Class LogItem : Inherits LogEntry

            Private cd1 As Candidate
            Private cd2 As Candidate
            Private Length As Integer
            Private Extensions As String
            Public Notation As String

            Public Sub New(ByVal cdA As Candidate, ByVal cdZ As Candidate, ByVal ln As Integer, ByVal ct As Integer, ByVal cz As Integer)
                MyBase.new()
                cd1 = cdA
                cd2 = cdZ
                Length = ln
                Extensions = ""
                If cz > 0 Then
                    Extensions &= "z"
                End If
                If ct > 0 Then
                    Extensions &= "t"
                End If
            End Sub

            Private ReadOnly Property Subtype() As String
                Get
                    ' For example, with both extensions and length 3 this gives "nrczt3-chain".
                    Return "nrc" & Extensions & Length & "-chain"
                End Get
            End Property

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return Subtype & ": " & Notation
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return Subtype & " links " & cd1.Cell.Name & " digit " & cd1.Number.Symbol & " and " & cd2.Cell.Name & " digit " & cd2.Number.Symbol
                End Get
            End Property

        End Class
#End Region

    End Class

End Namespace
