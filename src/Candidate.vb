''' <summary>
''' One digit in one cell, carrying both the user's marking state and the solver's state.
''' </summary>
Public Class Candidate
    Public Grid As Grid
    Public Cell As Cell
    Public Number As Number
    Public Index As Integer
    Public MaskOn, MaskOff As Integer   '2^ index

    'Passive support properties
    Public SortID As Integer
    Private Options As Options

    ''' <summary>
    ''' For candidate i, candidate j &lt; i sits at Others(j) and candidate j &gt; i at Others(j -
    ''' 1).
    ''' </summary>
    Public Others(7) As Candidate
    Public Peers As New List(Of Candidate)
    Public UnitCount As Integer = 0
    Public Memberships As New List(Of UnitMember)

    Public CsOwner As Sudoku.Tricks.ConstraintSubsets.Owner

    'Selector
    Public SelectNode As Sudoku.Tables.Node

    'Solver - Active
    Public DefaultCluster As Cluster
    Public SolverAvailable As Boolean
    Public SolverPlaced As Boolean
    Public Cluster As Cluster

    'Solver - Passive
    Public PlacedPeers As Integer
    Public PlacedPeersReset As Integer

    Public FoundInPattern As Boolean

    'BruteCanon
    Public Color As Integer = 0

    'Traveling pairs stuff
    Public FillStyle As FillStyle
    Public ChainID As Integer
    Public ChainParity As Integer

    'IChain stuff
    Public ALDLocal As New ArrayList()
    Public ALDRemote As New ArrayList()

    Public Sub New(ByVal parent As Cell, ByVal nbr As Number)
        Grid = parent.Grid
        Cell = parent
        Options = Grid.Options
        Number = nbr
        Index = nbr.Index
        FillStyle = Grid.FillStyles.Normal
        MaskOn = Hashes.IndexMaskOn(Index)
        MaskOff = Hashes.IndexMaskOff(Index)

        CsOwner = New Sudoku.Tricks.ConstraintSubsets.Owner(Me)
        DefaultCluster = New Cluster(Me)
        SelectNode = New Tables.Node(Me)

        'Update lists of the other candidates in the cell
        Dim Other As Candidate
        ' Links only to lower indices and back-links itself into them. Candidates must be created
        ' in ascending Index order, with Cell.Candidates already holding every lower one. For
        ' example, Index 3 fills Others(0..2) and becomes Others(2) of candidates 0, 1 and 2.
        For o As Integer = 0 To Index - 1
            Other = Cell.Candidates(o)
            Others(o) = Other
            Other.Others(Index - 1) = Me
        Next
    End Sub

    Public Sub SetMemberships()
        ' Peers is only emptied here and must be refilled before solving.
        Peers.Clear()
        Memberships.Clear()
        For Each hm As HouseMember In Cell.ActiveMemberships
            Memberships.Add(New UnitMember(hm, Me))
        Next
        CsOwner.SetMemberships()
    End Sub

    Public Sub ResetSolver()
        SolverAvailable = True
        SolverPlaced = False
        ' The default cluster is reinstated first, so the registrations below use it.
        Cluster = DefaultCluster
        Cluster.ResetSolver()
        PlacedPeers = 0
        Color = 0

        'Reset constraint subsets
        CsOwner.Reset()

        Grid.Clusters.Add(Cluster)
        Cell.Clusters.Add(Cluster)
        For Each um As UnitMember In Memberships
            um.Unit.Clusters.Add(Cluster)
        Next

        'Selector -- Reset RunIDs
        SelectNode.RunID = 0
        SelectNode.Complement.RunID = 0
    End Sub

    Public Sub SetRequired()
        ' Placing the digit a cell already requires does nothing, and any other digit fails.
        If Cell.Requires.IsFilled Then
            If Cell.Requires <> Number Then
                Grid.SendMessage("Digit " & Number.Symbol & " cannot be placed in " & Cell.Name)
                Grid.SolveFailed = True
            End If
            Exit Sub
        ElseIf Not SolverAvailable Then
            Grid.SendMessage("Digit " & Number.Symbol & " cannot be placed in " & Cell.Name)
            Grid.SolveFailed = True
            Exit Sub
        Else
            'Update cell to reflect its solved status
            Cell.Requires = Number
            Cluster.AddSolved()
            Cell.DigitHash = Hashes.Item(MaskOn)
            Grid.IncrementSolveCount()

            'Update values
            Grid.Values(Index).BindToCell(Cell)

            Cell.Constraint.SetSolved()

            For Each hm As HouseMember In Cell.ActiveMemberships
                hm.SetSolved(Number)
            Next
            For Each sg As Segment In Cell.ActiveSegments
                sg.UnsolvedCount -= 1
            Next
            SolverPlaced = True

            'Mark remaining digits for the unit as being in this position
            For Each um As UnitMember In Memberships
                um.Unit.Requires = um.Pos
            Next

            'Eliminate other digits from cell
            For Each zen As Candidate In Others
                ' Eliminations within the cell are not highlighted, while those in peer cells are.
                If zen.SolverAvailable Then zen.Eliminate(False)
            Next

            'Eliminate this digit from peer cells
            For Each peer As Candidate In Peers
                If peer.SolverAvailable Then peer.Eliminate(True)
            Next
        End If
    End Sub

    Public Sub Unsuppress(ByVal SameCell As Boolean, ByVal um As UserMove)
        'SameCell is true if the Unsuppress is triggered directly from Default, which is to say that 
        'the Unsuppress is triggered by placement of a digit in the same cell as the candidate.
        PlacedPeers -= 1
        ' PlacedPeers is decremented even when no mark is restored, so every Suppress must be
        ' paired with exactly one Unsuppress.
        If PlacedPeers > 0 Or um Is Nothing Or Cell.MarkupHash.Contains(Index) Then Exit Sub
        If (SameCell Or Options.UpdateMarkupForDirectBlocks) And Grid.Options.MarkupInitialSet Then
            um.AddWriteMark(Me)
            Cell.MarkupHash += Index
            For Each um2 As UnitMember In Memberships
                'Mark memberships
                um2.Unit.MarkupHash += um2.HouseMember.Pos
            Next
        End If
    End Sub

    Public Sub Suppress(ByVal SameCell As Boolean, ByVal um As UserMove)
        'SameCell is true if the Suppress is triggered directly from Default, which is to say that 
        'the Suppress is triggered by placement of a digit in the same cell as the candidate.
        PlacedPeers += 1
        ' The mark is erased whether or not um is given; um only decides whether the erase is
        ' recorded.
        If Cell.MarkupHash.Contains(Index) And (SameCell Or Options.UpdateMarkupForDirectBlocks) Then
            'Direct or accidental
            'Might only occur on the SameCell condition
            'Might be called on multiple iterations pursuing direct blocks, and on the last one PlacedPeers will hit 1 (one) to matchup
            'With the original placement promoting the Unsuppress to 0 (zero) placed peers, allowing the candidate to be marked.
            'when placing digits from singles lists or routed clues, SolveAll is designed only to do direct blocks and thus place the digit,
            'then stop until the user checks state of the singles list.  In this condition, any candidate with this.PlacedPeers = 0 will
            'have its mark hidden here; Unsuppress is never called because there are no peers to determine it.  Because it is impossible
            'to predict when the singles list update will call for this mark to be restored, and since there is some, possibly minor, overhead
            'to determining when to restore marks intelligently in such circumstances, when these are hidden due to accidental blocking the
            'are simply left off.
            'User impact is that candidates removed by direct blocks will not appear as marks when their accidental solo condition occurs; they
            'will be restored if and when the condition is resolved by a direct block elsewhere, and then re-established.
            If um IsNot Nothing Then um.AddEraseMark(Me)
            Cell.MarkupHash -= Index
            For Each um2 As UnitMember In Memberships
                'Erase memberships
                um2.Unit.MarkupHash -= um2.HouseMember.Pos
            Next
        End If
        If SolverAvailable Then
            ' In setup mode the candidate is only flagged, and none of Eliminate's bookkeeping is
            ' done.
            If Grid.FillMode = DrawMode.Setup Then
                SolverAvailable = False
            Else
                Eliminate(False)
            End If
        End If
    End Sub

    Public Sub UnmarkAndEliminate()
        Cell.MarkupHash -= Index
        Eliminate(False)
    End Sub

    Public Function Eliminate(ByVal addHighlight As Boolean) As Boolean
        ' Returns False when the candidate is already gone, so BlockCount and the hashes change
        ' only once per candidate.
        If Not SolverAvailable Then Return False
        SolverAvailable = False
        Cluster.Remove(Me)
        If addHighlight Then Grid.Rounds.Current.Highlights.AddElimination(Me)
        Grid.Values(Index).EliminateCell(Cell, True)
        CsOwner.Disable()

        'Remove setpair reference to parent cell
        For Each um As UnitMember In Memberships
            ' -1 is set because the unit's solver hash changes below.
            um.HouseMember.Subset.CheckedForTrick = -1
            um.Unit.SolverHash -= um.HouseMember.Pos
        Next
        Grid.BlockCount += 1
        Cell.DigitHash -= Index
        Return True
    End Function

    Public Sub SaveForRestart()
        PlacedPeersReset = PlacedPeers
    End Sub

    Public Sub Restart()
        ' Restores only the peer count; solver availability and marks are left as they are.
        PlacedPeers = PlacedPeersReset
        Color = 0
        FillStyle = Grid.FillStyles.Normal
    End Sub

    Public Sub RecalculateMark()
        'This is used when the <Options.MarkupInitialSet> property has been modified, toggling the marks
        Dim shouldBeMarked As Boolean = False
        If Grid.Options.MarkupInitialSet Then
            shouldBeMarked = True
            If Grid.Options.UpdateMarkupForDirectBlocks Then
                shouldBeMarked = (PlacedPeers = 0)
            End If
        End If
        ' ToggleMarker can refuse. For example, with MarkupInitialSet on, the cell's last mark
        ' stays even when it should be off.
        If shouldBeMarked <> Cell.MarkupHash.Contains(Index) Then ToggleMarker()
    End Sub

    Public ReadOnly Property CanPlace() As Boolean
        Get
            'Returns true if it's legal to mark or unmark this candidate
            If Cell.Status <> CellStatus.Empty Then Return False
            If Cell.MarkupHash.Contains(Index) Then Return True  'We can always remove a mark
            If Cell.MarkupHash.Count > 0 Then Return False     'We can't mark unless no marks are present, no matter what
            If PlacedPeers = 0 Then Return True         'We can mark when there are no peers to block us.
            If Grid.Options.UpdateMarkupForDirectBlocks Then Return False      'We can't mark if the MarkupForDirectBlocks option is on
            Return True         'We can mark if the MarkupForDirectBlocks option is off, even though we might be directly blocked.
        End Get
    End Property

    Public ReadOnly Property CanDisableMark() As Boolean
        Get
            'Returns TRUE if this mark can be disabled and the removal change persists
            'Returns FALSE if the mark is not present or removing the mark doesn't stick (option Grid.Options.MarkupInitialSet=TRUE and Cell.MarkupHash.Count=1)
            If Cell.MarkupHash.Contains(Index) = False Then Return False
            If Cell.MarkupHash.Count > 1 Then Return True
            Return Grid.Options.MarkupInitialSet = False
        End Get
    End Property

    Public ReadOnly Property CanEnableMark() As Boolean
        Get
            'Returns TRUE if this mark can be enabled
            'Returns FALSE if the mark is already present or the candidate is directly blocked and options do not permit marking those.
            If Cell.MarkupHash.Contains(Index) Then Return False
            If Cell.Status <> CellStatus.Empty Then Return False
            ' Unlike CanPlace, this allows a mark when other marks are already present.
            If PlacedPeers = 0 Then Return True
            Return Grid.Options.UpdateMarkupForDirectBlocks = False
        End Get
    End Property

    Public Sub ToggleMarker()
        If Cell.Status <> CellStatus.Empty Then Exit Sub
        ' Cell and unit markup hashes change together; when neither check passes, nothing changes.
        If Cell.MarkupHash.Contains(Index) Then
            If CanDisableMark Then
                Cell.MarkupHash -= Index
                For Each mem As UnitMember In Memberships
                    mem.Unit.MarkupHash -= mem.HouseMember.Pos
                Next
            End If
        ElseIf CanEnableMark Then
            Cell.MarkupHash += Index
            For Each mem As UnitMember In Memberships
                mem.Unit.MarkupHash += mem.HouseMember.Pos
            Next
        End If
    End Sub

    Public ReadOnly Property Text() As String
        Get
            Return Cell.Name & " Digit " & Number.Symbol
        End Get
    End Property

    Public ReadOnly Property IsConjugate() As Boolean
        Get
            'Determine if this candidate is a conjugate.
            'Returns TRUE if this candidate is a conjugate and false otherwise.
            For Each um As UnitMember In Memberships
                ' A candidate with no memberships is never a conjugate, although IsAllBilocation
                ' returns True for it.
                If um.Unit.SolverHash.Count = 2 Then Return True
            Next
            Return False
        End Get
    End Property

    Public Function IsAllBilocation() As Boolean
        'Returns TRUE if the candidate appears in only two cells for all units
        For Each um As UnitMember In Memberships
            If um.Unit.SolverHash.Count <> 2 Then Return False
        Next
        Return True
    End Function

    Public ReadOnly Property UserSingle() As Boolean
        Get
            'Determines if candidate is a user single
            'The cell for this candidate must contain exactly one mark (the mark for this candidate), or one of the 
            'units for this candidate must have only one mark left for this candidate, and no other marks of the same
            'digit in that cell.
            If Cell.MarkupHash.Contains(Index) = False Then Return False
            If Cell.MarkupHash.Count = 1 Then Return True
            For Each um As UnitMember In Memberships
                If um.IsUserSingle() Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property UserConjugateDirection() As Direction
        Get
            'Returns the user conjugate direction for this candidate.  
            'Essentially the same as a user single, but only in one dimension
            Dim Answer As Direction = Direction.None
            Dim uc As Cell
            For Each um As UnitMember In Memberships
                uc = um.UserConjugateCell()
                If uc IsNot Nothing Then
                    ' Directions from several units are combined, so a row partner to the east and
                    ' a column partner to the north give North Or East.
                    Answer = (Answer Or GetDirectionTo(uc))
                End If
            Next
            Return Answer
        End Get
    End Property

    Private Function GetDirectionTo(ByVal cl As Cell) As Direction
        'Returns the direction of the passed cell relative to the cell of this candidate, as a member of the Direction enum
        If cl.Row.Index = Cell.Row.Index Then
            'Same row
            If cl.Col.Index < Cell.Col.Index Then
                ' Equal columns in the same row fall through to East, which includes this
                ' candidate's own cell.
                Return Direction.West
            Else
                Return Direction.East
            End If
        ElseIf cl.Row.Index < Cell.Row.Index Then
            'Above this row
            If cl.Col.Index = Cell.Col.Index Then
                Return Direction.North
            ElseIf cl.Col.Index < Cell.Col.Index Then
                Return Direction.NW
            Else
                Return Direction.NE
            End If
        Else
            'Below this row
            If cl.Col.Index = Cell.Col.Index Then
                Return Direction.South
            ElseIf cl.Col.Index < Cell.Col.Index Then
                Return Direction.SW
            Else
                Return Direction.SE
            End If
        End If
    End Function

    Public Function CanSee3D(ByVal cd As Candidate) As Boolean
        'True if this candidate and the passed candidate occupy the same cell or can see each other.
        'False if the digits are different or the cells do not match and are not peers
        If cd.Cell.Index = Cell.Index Then Return True
        If cd.Number <> Number Then Return False
        Return (Cell.IsPeer(cd.Cell.Index))
    End Function
End Class
