' Builds the implication graph for the unsolved part of a grid and runs two deductions on it.
' FoundContradictions assumes each true node in turn and eliminates the best-ranked one whose
' search hits a clash. FoundVerities looks, cells first and then units, for a node reached from
' every possible member of one constraint, and then sets or removes that node's candidate. Each
' deduction logs its step under Trick and returns after one change.
Namespace Tables

Public Class State
    Public Grid As Grid
    Public UnsolvedCells As List(Of Cell) = New List(Of Cell)
    Public UnsolvedUnits As List(Of Unit) = New List(Of Unit)
    Public Nodes As List(Of Node) = New List(Of Node)
    Public VerityNode As Node
    Public Trick As Tricks.Trick

    Public Sub New(ByVal gd As Grid, ByVal tk As Tricks.Trick)

        Grid = gd
        Trick = tk

        ' Prepare houses
        Dim hs As Unit
        For Each hs In Grid.ActiveUnits
            ' Only units with a negative Requires are searched; their member lists are emptied
            ' here and refilled from the cells below.
            If hs.Requires < 0 Then
                UnsolvedUnits.Add(hs)
                hs.TableConstraint.Members.Clear()
            End If
        Next

        ' Prepare cells and their candidates
        Dim ce As Cell
        Dim ca As Candidate
        Dim dg As Integer
        Dim un As UnitMember
        For Each ce In Grid.Cells
            ce.TableConstraint.Members.Clear()
            ' Cells with only one digit left are skipped, so only candidates of unsolved cells get
            ' nodes.
            If ce.DigitHash.Count > 1 Then
                UnsolvedCells.Add(ce)
                For Each dg In ce.DigitHash.Members
                    ca = ce.Candidates(dg)
                    Nodes.Add(ca.SelectNode)
                    ce.TableConstraint.Members.Add(ca.SelectNode)
                    For Each un In ca.Memberships
                        un.Unit.TableConstraint.Members.Add(ca.SelectNode)
                    Next
                Next
            End If
        Next

        ' Initialize the implications of all nodes
        Dim nn As Node
        ' All member lists must be complete before any Initialize runs, because Initialize reads
        ' them.
        For Each nn In Nodes
            nn.Initialize()
        Next

    End Sub

    ''' <summary>
    ''' Counts the implications of true nodes, each of which makes another candidate false.
    ''' </summary>
    ReadOnly Property NegativeImplications() As Integer
        Get
            Dim Count As Integer = 0
            Dim nn As Node
            For Each nn In Nodes
                Count += nn.Implications.Count
            Next
            Return Count
        End Get
    End Property

    ''' <summary>
    ''' Counts the implications of false nodes, which exist only for two-member constraints.
    ''' </summary>
    ReadOnly Property PositiveImplications() As Integer
        Get
            Dim Count As Integer = 0
            Dim nn As Node
            For Each nn In Nodes
                Count += nn.Complement.Implications.Count
            Next
            Return Count
        End Get
    End Property

    ''' <summary>
    ''' Restores each count to the full member number and clears forcing nodes and Source links on
    ''' both nodes of every pair; HitCount is left alone.
    ''' </summary>
    Public Sub ResetSearch()
        Dim hs As Unit
        For Each hs In UnsolvedUnits
            hs.TableConstraint.Count = hs.TableConstraint.Members.Count
            hs.TableConstraint.Force = Nothing
        Next
        Dim ce As Cell
        For Each ce In UnsolvedCells
            ce.TableConstraint.Count = ce.TableConstraint.Members.Count
            ce.TableConstraint.Force = Nothing
        Next
        Dim nn As Node
        For Each nn In Nodes
            nn.Source = Nothing
            nn.Complement.Source = Nothing
        Next
    End Sub

    Public Function FoundContradictions() As Boolean

        ' Find nodes that root directed-trees that encounter cell or unit contradictions
        Dim SelectNode As Node = Nothing
        Dim nn As Node
        For Each nn In Nodes
            ' Each call reruns a full search. HasPriorityOver keeps the first success and replaces
            ' it only with a node whose constraints rank better.
            If nn.FindContradictions(Me) AndAlso nn.HasPriorityOver(SelectNode) Then SelectNode = nn
        Next

        ' Eliminate
        If SelectNode Is Nothing Then Return False

        ' Log the contradiction
        Grid.Rounds.Current.SetTrick(Trick, New LogTablingConflict(SelectNode), True)

        ' Make elimination
        SelectNode.Candidate.Eliminate(True)

        Return True

    End Function

    ''' <summary>
    ''' Sets the same count on both nodes of every pair, so any node can be counted down once for
    ''' each starting member.
    ''' </summary>
    Private Sub ResetHitCount(ByVal count As Integer)
        Dim nn As Node
        For Each nn In Nodes
            nn.HitCount = count
            nn.Complement.HitCount = count
        Next
    End Sub

    Public Function FoundVerities() As Boolean
        If FoundCellVerities() Then Return True
        If FoundUnitVerities() Then Return True
        Return False
    End Function

    Private Function FoundCellVerities() As Boolean
        VerityNode = Nothing

        ' Find cell units that are underivable from negative implications
        Dim nn As Node
        Dim ce As Cell
        For Each ce In UnsolvedCells

            ' Event: underivable gives positive implications
            ResetHitCount(ce.TableConstraint.Members.Count)
            ' Event: derivation attempt gives negative implications
            For Each nn In ce.TableConstraint.Members
                ' ResetSearch clears Source links and constraint counts between starting members
                ' but keeps HitCount, which lets hits add up across all members of this cell.
                ResetSearch()
                If nn.PropagateHits(nn, Me) Then
                    ' PropagateHits returns True only after setting VerityNode. Every possible
                    ' value of the cell leads to that node, so a true node fixes its candidate and
                    ' a false one removes it.
                    If VerityNode.Selected Then
                        Grid.Rounds.Current.SetTrick(Trick, New LogForcedChainCellSelection(ce, VerityNode.Candidate), True)
                        VerityNode.Candidate.SetRequired()
                    Else
                        Grid.Rounds.Current.SetTrick(Trick, New LogForcedChainCellElimination(ce, VerityNode.Candidate), True)
                        VerityNode.Candidate.Eliminate(True)
                    End If
                    Return True
                End If
            Next

        Next
        Return False

    End Function

    Private Function FoundUnitVerities() As Boolean
        VerityNode = Nothing

        ' Find house units that are underivable from negative implications
        Dim nn As Node
        Dim hs As Unit
        For Each hs In UnsolvedUnits

            ' Event: underivable gives positive implications
            ResetHitCount(hs.TableConstraint.Members.Count)
            ' Event: derivation attempt gives negative implications
            For Each nn In hs.TableConstraint.Members
                ResetSearch()
                ' The same test per unit: whichever member holds the unit's value, the reached
                ' node follows.
                If nn.PropagateHits(nn, Me) Then
                    If VerityNode.Selected Then
                        Grid.Rounds.Current.SetTrick(Trick, New LogForcedChainHouseValueSelection(hs, VerityNode.Candidate), True)
                        VerityNode.Candidate.SetRequired()
                    Else
                        Grid.Rounds.Current.SetTrick(Trick, New LogForcedChainHouseValueElimination(hs, VerityNode.Candidate), True)
                        VerityNode.Candidate.Eliminate(True)
                    End If
                    Return True
                End If
            Next

        Next
        Return False
    End Function

End Class

End Namespace
