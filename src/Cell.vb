Option Strict On

''' <summary>
''' One of the 81 grid cells. Peer data stays empty until InitializePeers runs. SetSharedPeers also
''' reads the other cells' peers, so it belongs after every cell has been initialized.
''' </summary>
Public Class Cell
    Inherits CellUnitBase
    '==========================================================================================
    'Instance Members
    '==========================================================================================
    Public Box As House                         'identifies the box the cell is in
    Public Col As House                         'identifies the column the cell is in
    Public Row As House                         'identifies the row the cell is in
    Public AllMemberships As New List(Of HouseMember) 'list of all houses in which cell is a member
    Public ActiveMemberships As New List(Of HouseMember) 'list of all houses in which cell is contained
    Public ActiveSegments As New List(Of Segment)
    Public Peers As New List(Of Cell)         'list of unique peers (cells)
    ''' <summary>
    ''' Indexed by cell Index 0 to 80 and rebuilt by InitializePeers; a cell is never marked as its
    ''' own peer.
    ''' </summary>
    Public IsPeer(80) As Boolean 'true if cell with Index is a peer
    ''' <summary>
    ''' Entry i holds the peers this cell shares with cell i, taken from both PeerMasks as they
    ''' stood when SetSharedPeers ran.
    ''' </summary>
    Public SharedPeers(80) As BitMask
    Public PeerMask As New BitMask
    Public HatchSource As Boolean
    Public HatchCountBox As Int32                'count of hatching in box of this cell
    Public HatchCountRow As Int32                'count of hatching in row of this cell
    Public HatchCountCol As Int32                'count of hatching in col of this cell
    Public Requires As Number
    Public DigitHash As Hash = Hashes.MaxItem
    ''' <summary>
    ''' ResetSolver stores -1 when no solution is known, and TotalConstraintSize treats any negative
    ''' value that way.
    ''' </summary>
    Public Solution As SByte        'the correct digit once the puzzle is solved
    Public SolverValue As SByte     'the digit that the solver wants to place in this cell
    Public SolverMixed As Boolean   'true if placing the digit is the result of a mixed strategy
    '==========================================================================================
    'Constructor
    '==========================================================================================
    Public Sub New(ByVal gd As Grid, ByVal ix As Int32)
        MyBase.New(gd, ix)
        Me.MarkupHash = Hashes.MaxItem
        'determine house memberships
        For Each Dv As Division In Me.Grid.AllDivisions
            For Each HS As House In Dv
                If HS.Contains(Me) Then
                    ' The third argument is this cell's place inside the house; SetValue and
                    ' PlaceSolverValue use that place as the digit a house unit contains.
                    Me.AllMemberships.Add(New HouseMember(HS, Me, HS.CellIndex(Me.Index)))
                    Select Case HS.Division.Type
                        Case HouseType.Row : Me.Row = HS
                        Case HouseType.Column : Me.Col = HS
                        ' A cell in no row, column or box leaves that field Nothing, and SetName
                        ' and hatching would then fail.
                        Case HouseType.Box : Me.Box = HS
                    End Select
                End If
            Next
        Next
        'create the candidates
        For Each Nr As Number In Numbers.Item
            Me.Candidates(Nr.Index) = New Candidate(Me, Nr)
        Next
        'set the memberships for all candidates
        For Each mbr As HouseMember In Me.AllMemberships
            ' Runs only after the candidate loop above, so all nine candidates exist when
            ' memberships are set.
            mbr.SetUnitMembers()
        Next
        ' Needs Row and Col from the membership loop, so it must stay after it.
        Me.SetName()
        Me.Painter = New CellPainter(Me)
    End Sub

    '==========================================================================================
    'NonSer Instance Members
    '==========================================================================================
    Public Function HouseIDInDivision(ByVal dx As Int32) As Int32
        For Each mbr As HouseMember In Me.AllMemberships
            If mbr.House.Division.Index = dx Then
                Return mbr.House.ID
            End If
        Next
        ' Reached only when the cell has no house in division dx.
        Return -1
    End Function
    ''' <summary>
    ''' Rebuilds peers from enforced divisions only, so it must be rerun whenever enforcement
    ''' changes. The painter flags are reset first so houses no longer enforced stop being drawn.
    ''' </summary>
    Public Sub InitializePeers()
        Dim Pnt As CellPainter = DirectCast(Me.Painter, CellPainter)
        'windoku determination
        Me.PeerMask.SetAll(False)
        'Then fill it for enforced divisions
        Me.ActiveMemberships.Clear()
        Pnt.WindokuIndex = -1
        Pnt.DrawDiagonal(0) = False
        Pnt.DrawDiagonal(1) = False
        Pnt.DrawDisjoint = False
        For Each mbr As HouseMember In Me.AllMemberships
            If mbr.House.Division.Enforced Then
                Me.PeerMask.OrWith(mbr.House.CellMask)
                Me.ActiveMemberships.Add(mbr)
                ' Only windows with Index below 4 set WindokuIndex, and the value is the cell's
                ' position in that window.
                If mbr.House.Division.Type = HouseType.Window AndAlso
                       mbr.House.Index < 4 Then Pnt.WindokuIndex = mbr.Pos
                If mbr.House.Division.Type = HouseType.Diagonal Then Pnt.DrawDiagonal(mbr.House.Index) = True
                If mbr.House.Division.Type = HouseType.CenterDot _
                    Or mbr.House.Division.Type = HouseType.Asterisk _
                        Then Pnt.DrawDisjoint = True
            End If
        Next
        ' The cell belongs to each of its own houses, so the OR above includes it and it is
        ' removed here.
        Me.PeerMask(Me.Index) = False
        Me.Peers.Clear()
        For Each nc As Candidate In Me.Candidates : nc.SetMemberships() : Next
        For Pqx As Int32 = 0 To 80
            If Me.PeerMask(Pqx) Then
                Me.IsPeer(Pqx) = True
                Me.Peers.Add(Me.Grid.Cells(Pqx))
                For Nr As Int32 = 0 To 8
                    ' The peer candidate for digit slot Nr is the same slot in the peer cell.
                    Me.Candidates(Nr).Peers.Add(Me.Grid.Cells(Pqx).Candidates(Nr))
                Next
            Else
                Me.IsPeer(Pqx) = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads every other cell's PeerMask, so all cells must have run InitializePeers first.
    ''' </summary>
    Public Sub SetSharedPeers()
        For Pqx As Int32 = 0 To 80
            Me.SharedPeers(Pqx) = Me.PeerMask.And(Me.Grid.Cells(Pqx).PeerMask)
        Next
    End Sub
    ''' <summary>
    ''' Builds Name from the CellName pattern. "#" plus a code letter inserts a row or column
    ''' symbol, "##" gives "#", and any other character is copied. With pattern "r#rc#c", row index
    ''' 2 and column index 4 give "r3c5", and "#R" would give "7" for that row. A trailing lone "#"
    ''' ends the name there, and an unknown code letter adds nothing.
    ''' </summary>
    Public Sub SetName()
        'implementation of generic renaming facility
        Me.Name = String.Empty
        For J As Int32 = 0 To Me.Grid.Options.CellName.Length - 1
            If Me.Grid.Options.CellName.Chars(J) = "#"c Then
                ' Advancing J inside the loop skips the code letter so it is not also copied
                ' literally.
                J += 1
                If J = Me.Grid.Options.CellName.Length Then Exit Sub
                Select Case Me.Grid.Options.CellName.Chars(J)
                    Case "r"c : Me.Name += "123456789".Substring(Me.Row.Index, 1)
                    Case "R"c : Me.Name += "987654321".Substring(Me.Row.Index, 1)
                    Case "i"c : Me.Name += "abcdefghi".Substring(Me.Row.Index, 1)
                    Case "I"c : Me.Name += "ABCDEFGHI".Substring(Me.Row.Index, 1)
                    Case "j"c : Me.Name += "abcdefghj".Substring(Me.Row.Index, 1)
                    Case "J"c : Me.Name += "ABCDEFGHJ".Substring(Me.Row.Index, 1)
                    Case "k"c : Me.Name += "abcdefghk".Substring(Me.Row.Index, 1)
                    Case "K"c : Me.Name += "ABCDEFGHK".Substring(Me.Row.Index, 1)
                    Case "c"c : Me.Name += "123456789".Substring(Me.Col.Index, 1)
                    Case "C"c : Me.Name += "987654321".Substring(Me.Col.Index, 1)
                    Case "y"c : Me.Name += "abcdefghi".Substring(Me.Col.Index, 1)
                    Case "Y"c : Me.Name += "ABCDEFGHI".Substring(Me.Col.Index, 1)
                    Case "z"c : Me.Name += "abcdefghj".Substring(Me.Col.Index, 1)
                    Case "Z"c : Me.Name += "ABCDEFGHJ".Substring(Me.Col.Index, 1)
                    Case "#"c : Me.Name += "#"
                End Select
            Else
                Me.Name += Me.Grid.Options.CellName.Substring(J, 1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Leaves the cell empty with Solution -1. Markup becomes all candidates or none, depending on
    ''' MarkupInitialSet.
    ''' </summary>
    Public Sub ResetSolver()
        'set to the same state it would have been with an empty solution
        Me.Contains = Numbers.None
        Me.Requires = Numbers.None
        Me.Solution = -1
        Me.Status = CellStatus.Empty
        Me.DigitHash = Hashes.MaxItem
        If Me.Grid.Options.MarkupInitialSet Then
            Me.MarkupHash = Hashes.MaxItem
        Else
            Me.MarkupHash = Hashes.MinItem
        End If
        Me.Constraint.ResetSolver()
        Me.Clusters.ResetSolver()
        For Each can As Candidate In Me.Candidates
            can.ResetSolver()
        Next
    End Sub
    Public Sub ClearPainterData()
        For Each can As Candidate In Me.Candidates
            can.FillStyle = Me.Grid.FillStyles.Normal
        Next
        'hatching
        Me.HatchCountBox = 0
        Me.HatchCountCol = 0
        Me.HatchCountRow = 0
        Me.HatchSource = False
    End Sub
    ''' <summary>
    ''' Does nothing on an empty cell. The candidate is read from Contains before Contains is
    ''' cleared, and the fill count is decremented under the old Status before it becomes Empty.
    ''' </summary>
    Public Sub ClearValue(ByVal um As UserMove)
        If Me.Contains.IsNone Then Exit Sub
        Dim can As Candidate = Me.Candidates(Me.Contains.Index)
        Me.Contains = Numbers.None
        Me.Grid.DecrementFillCount(Me.Status)
        Me.Grid.Values(can.Index).CellCleared()
        Me.Status = CellStatus.Empty
        'unsuppress candidates in this cell
        For Each oc As Candidate In can.Others
            oc.Unsuppress(True, um)
        Next
        'unsuppress exclusions in member houses
        For Each mbr As UnitMember In can.Memberships
            mbr.Unit.SetUnfilled()
        Next
        'unsuppress peer candidates with Num
        For Each prc As Candidate In can.Peers
            prc.Unsuppress(False, um)
        Next
        ' A hatch source for the cleared digit no longer has a placed digit, so its hatching is
        ' withdrawn.
        If Me.Grid.Tools.Current = ToolType.Hatch AndAlso Me.Grid.Tools.Value Is can.Number Then Me.HatchSourceOff()
    End Sub
    ''' <summary>
    ''' Needs SolverValue to hold a digit index. An already correct cell is left alone; an empty
    ''' cell gets Pen1, and a wrong digit is replaced as Correction. Peer candidates are not
    ''' suppressed here; only their markers are toggled off where set.
    ''' </summary>
    Public Sub PlaceSolverValue()
        If Me.Contains.Index = Me.SolverValue Then Exit Sub
        If Me.Contains.IsNone Then
            Me.Status = CellStatus.Pen1
        Else
            Me.ClearValue(Nothing)
            Me.Status = CellStatus.Correction
        End If
        Me.Contains = Numbers.Item(CInt(Me.SolverValue))
        Dim can As Candidate = Me.Candidates(Me.Contains.Index)
        For Each mbr As UnitMember In can.Memberships
            mbr.Unit.Contains = Numbers.Item(mbr.HouseMember.Pos)
            mbr.Unit.Status = Me.Status
            mbr.Unit.Requires = mbr.Pos
        Next
        For Each pc As Candidate In can.Peers
            If pc.Cell.MarkupHash.Contains(pc.Index) Then pc.ToggleMarker()
        Next
        Me.Grid.IncrementFillCount(Me.Status)
    End Sub
    ''' <summary>
    ''' Placing into a filled cell, or placing an empty number, throws instead of sending a user
    ''' message. Givens skip the solving-technique adjustment that every other placement makes.
    ''' </summary>
    Public Sub SetValue(ByVal nbr As Number, ByVal NewStatus As CellStatus, ByVal um As UserMove)
        'sets the number, regardless of the status
        If Me.Contains.IsFilled Or nbr.IsEmpty Then Throw New InvalidOperationException
        ' A digit already placed in a peer is refused with a message, and nothing is changed.
        If Me.Candidates(nbr.Index).PlacedPeers > 0 Then
            Me.Grid.SendMessage("Digit " & nbr.Symbol & " cannot be placed in " & Me.Name)
            Return
        End If
        Me.Grid.Values(CInt(nbr.Index)).CellFilled()
        ' The digit is marked as required only when none is required yet, and never in setup mode.
        If Me.Requires.IsNone AndAlso Me.Grid.FillMode <> DrawMode.Setup Then Me.Candidates(CInt(nbr.Index)).SetRequired()
        Me.Contains = nbr
        Me.Status = NewStatus
        Dim can As Candidate = Me.Candidates(nbr.Index)
        'suppress markers of all other candidates in this cell
        For Each nc As Candidate In can.Others
            nc.Suppress(True, um)
        Next
        'eliminate candidates with same Num in row, col and box 
        For Each mbr As UnitMember In can.Memberships
            mbr.Unit.Contains = Numbers.Item(mbr.HouseMember.Pos)
            mbr.Unit.Status = Me.Status
            mbr.Unit.Requires = mbr.Pos
        Next
        For Each pc As Candidate In can.Peers
            pc.Suppress(False, um)
        Next
        'adjust strategy for unconditional placements
        If NewStatus <> CellStatus.Given Then Me.Grid.UseSolvingTechniques(Options.MaximumLevel)
        Me.Grid.IncrementFillCount(NewStatus)
        If Me.Grid.Tools.Current = ToolType.Hatch AndAlso Me.Grid.Tools.Value Is Me.Contains Then Me.HatchSourceOn()
    End Sub
    ''' <summary>
    ''' The grid is told both the old and the new status before the field is overwritten; an
    ''' unchanged status does nothing.
    ''' </summary>
    Public Sub SetStatus(ByVal NewStatus As CellStatus)
        'assumes Pencilmark or given status
        If NewStatus <> Me.Status Then 'both pen1 and pen2 are possible new statuses
            Me.Grid.CellStatusChanged(Me.Status, NewStatus)
            Me.Status = NewStatus
        End If
    End Sub
    ''' <summary>
    ''' Unlike AutoFillNumber, this ignores the AutoFill options and always accepts a naked or user
    ''' single.
    ''' </summary>
    Public ReadOnly Property AutoSingleDigit() As Number
        Get
            'return the digit if the cell can be filled automatically
            If Me.Contains.IsFilled Then Return Numbers.None
            If Me.MarkupHash.Count = 0 Then Return Numbers.None
            If Me.MarkupHash.Count = 1 Then Return Me.MarkupHash.Number
            For Each ix As Int32 In Me.MarkupHash.Members
                If Me.Candidates(ix).UserSingle Then Return Me.Candidates(ix).Number
            Next
            Return Numbers.None
        End Get
    End Property
    Public Overrides ReadOnly Property AutoFillNumber() As Number
        Get
            'return the digit if the cell can be filled automatically
            If Me.Contains.IsFilled Then Return Numbers.None
            If Me.MarkupHash.Count = 1 And Me.Grid.Options.AutoFillNaked Then Return Me.MarkupHash.Number
            If Me.Grid.Options.AutoFillHidden Then
                For Each ix As Int32 In Me.MarkupHash.Members
                    If Me.Candidates(ix).UserSingle Then Return Me.Candidates(ix).Number
                Next
            End If
            Return Numbers.None
        End Get
    End Property
    Public Function InHouse(ByVal ID As Int32) As Boolean
        Return Me.Grid.AllHouses(ID).Contains(Me)
    End Function
    ''' <summary>
    ''' Cells already required, or without a known solution, return Int32.MaxValue, so they rank
    ''' after every real count. Otherwise the size is the DigitHash count plus the SolverHash counts
    ''' of the solution candidate's units; 3 plus units of 2, 4 and 1 gives 10.
    ''' </summary>
    Public ReadOnly Property TotalConstraintSize() As Int32
        Get
            If Me.Requires.IsFilled Then Return Int32.MaxValue
            If Me.Solution < 0 Then Return Int32.MaxValue
            TotalConstraintSize = Me.DigitHash.Count
            'determine total number of cell constraints
            For Each mbr As UnitMember In Me.Candidates(Me.Solution).Memberships
                TotalConstraintSize += mbr.Unit.SolverHash.Count
            Next
        End Get
    End Property
    ''' <summary>
    ''' Only Pen2 digits may be erased; givens and other statuses stay.
    ''' </summary>
    Public ReadOnly Property CanBeErased() As Boolean
        Get
            If Me.Contains.IsNone Then Return False
            Return Me.Status = CellStatus.Pen2
        End Get
    End Property
    Public ReadOnly Property Hatched() As Boolean
        Get
            Return Me.HatchCountRow > 0 Or Me.HatchCountCol > 0 Or Me.HatchCountBox > 0
        End Get
    End Property
    Public ReadOnly Property HatchedRow() As Boolean
        Get
            Return Me.HatchCountRow > 0
        End Get
    End Property
    Public ReadOnly Property HatchedCol() As Boolean
        Get
            Return Me.HatchCountCol > 0
        End Get
    End Property
    Public ReadOnly Property HatchedBox() As Boolean
        Get
            Return Me.HatchCountBox > 0
        End Get
    End Property
    Public Sub HatchSourceToggle()
        If Me.HatchSource Then
            Me.HatchSourceOff()
        Else
            Me.HatchSourceOn()
        End If
    End Sub
    ''' <summary>
    ''' Counters rather than flags let hatching from several sources in one house stack, so
    ''' switching one source off keeps the others' hatching. The HatchSource guard counts each
    ''' source once, and the source cell itself is never counted.
    ''' </summary>
    Public Sub HatchSourceOn()
        If Me.HatchSource Then Exit Sub
        For Each cel As Cell In Me.Box.Cells
            If cel IsNot Me Then cel.HatchCountBox += 1
        Next
        For Each cel As Cell In Me.Row.Cells
            If cel IsNot Me Then cel.HatchCountRow += 1
        Next
        For Each cel As Cell In Me.Col.Cells
            If cel IsNot Me Then cel.HatchCountCol += 1
        Next
        Me.HatchSource = True
    End Sub
    Public Sub HatchSourceOff()
        If Not Me.HatchSource Then Exit Sub
        For Each cel As Cell In Me.Box.Cells
            If cel IsNot Me Then cel.HatchCountBox -= 1
        Next
        For Each cel As Cell In Me.Row.Cells
            If cel IsNot Me Then cel.HatchCountRow -= 1
        Next
        For Each cel As Cell In Me.Col.Cells
            If cel IsNot Me Then cel.HatchCountCol -= 1
        Next
        Me.HatchSource = False
    End Sub
    ''' <summary>
    ''' Returns Nothing unless exactly one marker is set.
    ''' </summary>
    Public ReadOnly Property SingleCandidateUser() As GridValue
        Get
            If Me.MarkupHash.Count = 1 Then
                Return Me.Grid.Values(Me.MarkupHash.Value)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>is this a color cell according to current tool</summary>
    Public Overrides ReadOnly Property Colored() As Boolean
        Get
            'does not color filled cells
            If Me.Contains.IsFilled Then Return False
            'is colored if cadidate is value of color tool
            If Me.Grid.Tools.Current <> ToolType.Color Then Return False
            Return Me.MarkupHash.Contains(Me.Grid.Tools.Value.Index)
        End Get
    End Property
    ''' <summary>should this cell be watched according to current watchmode</summary>
    Public Overrides ReadOnly Property Watched() As Boolean
        Get
            'pairmode overrides watchmode
            If Me.Grid.Tools.Current = ToolType.Pairs Then Return Me.MarkupHash.Count = 2
            'watchmode
            If Me.Grid.Tools.Current <> ToolType.Watch Then Return False
            'placed cells are not watched subject to status
            If Me.Contains.IsFilled Then
                If Not Me.Grid.Options.WatchPlaced Then Return False
                If Me.Status = CellStatus.Given AndAlso Not Grid.Options.WatchGivens Then Return False
            End If
            'different interpretation for unions and intersections
            If Me.Grid.Tools.Union Then
                'unions apply in this sense also to unfilled cells
                If Me.Contains.IsFilled Then Return Me.Grid.Tools.Value Is Me.Contains
                ' A union needs every tool digit in the markup. Tool values 0b101 against markup
                ' 0b111 give 0b101, so the cell is watched; markup 0b110 is not.
                Return (Me.MarkupHash.Index And Me.Grid.Tools.Values) = Me.Grid.Tools.Values
            End If
            'intersections are interpreted below
            'unfilled cells that contain no number can be ignored in this comparison
            If Me.Contains.IsFilled Then Return Me.Grid.Tools.Contains(Me.Contains)
            ' An intersection needs only one shared digit: 0b101 against 0b110 gives 0b100, which
            ' is above zero.
            Return (Me.MarkupHash.Index And Me.Grid.Tools.Values) > 0
        End Get
    End Property
    Public ReadOnly Property ValueOtherThanTool() As Boolean
        Get
            If Me.Contains.IsNone Then Return False
            Return Not Me.Grid.Tools.Contains(Me.Contains)
        End Get
    End Property
    Public Sub SaveForRestart()
        Me.RestartHash = Me.MarkupHash
        'also saved are the candidates
        For Each can As Candidate In Me.Candidates
            can.SaveForRestart()
        Next
    End Sub
    Public Sub Restart()
        ' Markup returns to the SaveForRestart snapshot. Given digits survive, and all other
        ' digits are removed.
        Me.MarkupHash = Me.RestartHash
        If Me.Status <> CellStatus.Given Then
            Me.Contains = Numbers.None
            Me.Status = CellStatus.Empty
        End If
        ' Hatch counts in other cells must be released before the source flag is lost.
        If Me.HatchSource Then Me.HatchSourceOff()
        For Each can As Candidate In Me.Candidates
            can.Restart()
        Next
    End Sub
End Class
