''' <summary>
''' The puzzle model behind the Game window. It creates and owns the cells, houses, divisions,
''' painters' shared objects and the solver parts, keeps the user's moves with undo and redo, and
''' reports every change through its events. Solving, files and the generator are in the other
''' parts of this class.
''' </summary>
Partial Public Class Grid

#Region "Events"

    Public Event FileNameChanged()
    Public Event UndoRedoChanged(ByVal canUndo As Boolean, ByVal canRedo As Boolean)
    Public Event ResetFinished()
    Public Event FillCountChanged()
    Public Event AllCellsFilled()
    Public Event ShowMessage(ByVal text As String)
    Public Event GameChanged()
    Public Event PencilChanged(ByVal filled As Boolean)
    Public Event ValueStatusChanged(ByVal index As Integer, ByVal status As GridValueStatus)
    Public Event IndexChanged()
    Public Event OptionsChanged()
    Public Event SetupAttempt(ByVal count As Integer, ByVal score As Integer, ByVal level As Integer)
    Public Event SizeChanged()

#End Region

#Region "Owned Objects"

    Public Selection As CellSelection
    Public Sizer As Sizer
    Public Tools As Tools
    Public Brushes As GUIBrushes
    Public Pens As GUIPens
    Public Bitmaps As GUIBitmaps
    Public Tricks As Tricks.Tricks
    Public Options As Options
    Public FillStyles As FillStyles
    Public Clusters As ClusterMix
    Public Rounds As Rounds
    Public Setups As Setups
    Public Symmetries As Symmetries
    Public Patterns As Patterns
    Public Values(8) As GridValue
    Public MaskBound As New BitMask(False)

    Public Rows As DivisionRows
    Public Columns As DivisionColumns
    Public Boxes As DivisionBoxes
    Public Diagonals As DivisionDiagonals
    Public WindokuGroups As DivisionWindoku
    Public Disjoint As DivisionDisjoint
    Public CenterDot As DivisionCenterDot
    Public Asterisk As DivisionAsterisk

    Public Cells(80) As Cell
    Public Locations(80) As Location

    ''' <summary>
    ''' Divisions and houses register themselves here in creation order, so rows, columns and
    ''' boxes come first. The Active lists hold the parts the current variation enforces.
    ''' </summary>
    Public AllDivisions As New List(Of Division)
    Public AllHouses As New List(Of House)
    Public ActiveDivisions As New List(Of Division)
    Public ActiveHouses As New List(Of House)
    Public ActiveUnits As New List(Of Unit)
    Public ActiveSegments As New List(Of Segment)
    Public ActiveBasicSegments As New List(Of Segment)
    Public ActiveExtraSegments As New List(Of Segment)
    Public ActiveUniquePatterns As New List(Of UniquePattern)
    Private AllSegments As New List(Of Segment)
    Private AllUniquePatterns As New List(Of UniquePattern)

#End Region

#Region "State"

    Public FillMode As DrawMode = DrawMode.Setup
    Public View As GridView = GridView.Normal
    Public ProcessRunning As Boolean
    Public Interrupted As Boolean
    Private zzVariation As Variation = Variation.Standard
    Private zzFillCount As Integer
    Private zzGivenCount As Integer
    Private Pen2Count As Integer
    Private zzChanged As Boolean
    ''' <summary>
    ''' Set while the grid rebuilds itself, so the many steps of a replay raise no events.
    ''' </summary>
    Private Quiet As Boolean
    ''' <summary>
    ''' The last message sent while Quiet; LoadSetup shows it once the grid is rebuilt.
    ''' </summary>
    Private QuietMessage As String
    Private UndoStack As New Stack(Of UserMove)
    Private RedoStack As New Stack(Of UserMove)

#End Region

#Region "Construction"

    ''' <summary>
    ''' Builds the model in the order its classes need: shared tables, the sizer and tools before
    ''' any painter, tricks and options before any cell, all divisions before the cells, and the
    ''' cells before their locations. The surface is not kept.
    ''' </summary>
    Public Sub New(ByVal gr As Graphics, ByVal selection As CellSelection)
        Hashes.Initialize()
        BitMask.Initialize()
        Me.Selection = selection
        Sizer = New Sizer
        Tools = New Tools(Me)
        Brushes = New GUIBrushes
        Pens = New GUIPens
        Bitmaps = New GUIBitmaps
        Tricks = New Tricks.Tricks(Me)
        Options = New Options(Me)
        Tricks.Initialized()
        Sizer.SetMeasurements(Me)
        FillStyles = New FillStyles(Options)
        Clusters = New ClusterMix(Me)
        Rounds = New Rounds(Me)
        Setups = New Setups
        Setups.AddFirst()
        Symmetries = New Symmetries(Me)
        Patterns = New Patterns(Me)
        For i As Integer = 0 To 8
            Values(i) = New GridValue(Me, CSByte(i))
        Next
        Rows = New DivisionRows(Me)
        Columns = New DivisionColumns(Me)
        Boxes = New DivisionBoxes(Me)
        Diagonals = New DivisionDiagonals(Me)
        WindokuGroups = New DivisionWindoku(Me)
        Disjoint = New DivisionDisjoint(Me)
        CenterDot = New DivisionCenterDot(Me)
        Asterisk = New DivisionAsterisk(Me)
        For i As Integer = 0 To 80
            Cells(i) = New Cell(Me, i)
        Next
        For i As Integer = 0 To 80
            Locations(i) = New Location(Me, i)
        Next
        selection.Reset(Locations(0))
        CreateSegments()
        CreateUniquePatterns()
        SetActiveParts()
        LoadSetup(Setups.Current)
    End Sub

    ''' <summary>
    ''' One segment for every two houses of different divisions that share two or more cells. A
    ''' box and a line keep the box as House1; otherwise the house created first is House1.
    ''' </summary>
    Private Sub CreateSegments()
        For i As Integer = 0 To AllHouses.Count - 2
            For j As Integer = i + 1 To AllHouses.Count - 1
                Dim hs1 As House = AllHouses(i), hs2 As House = AllHouses(j)
                If hs1.Division Is hs2.Division Then Continue For
                Dim bm As BitMask = hs1.CellMask.And(hs2.CellMask)
                If bm.Count < 2 Then Continue For
                If hs2.Division Is Boxes And Not hs1.Division.IsVariant Then
                    AllSegments.Add(New Segment(hs2, hs1, bm, Me))
                Else
                    AllSegments.Add(New Segment(hs1, hs2, bm, Me))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Every rectangle of two rows and two columns that lies in two boxes (or one) can hold a
    ''' deadly pattern.
    ''' </summary>
    Private Sub CreateUniquePatterns()
        For r1 As Integer = 0 To 7
            For r2 As Integer = r1 + 1 To 8
                For c1 As Integer = 0 To 7
                    For c2 As Integer = c1 + 1 To 8
                        Dim up As New UniquePattern(Me, r1 * 9 + c1, r1 * 9 + c2, r2 * 9 + c1, r2 * 9 + c2)
                        If up.ValidForDivision(Boxes.Index) Then AllUniquePatterns.Add(up)
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds everything that depends on the enforced divisions: the Active lists with each
    ''' unit's ActiveIndex, the peers, the cells' segments and the value patterns.
    ''' </summary>
    Private Sub SetActiveParts()
        ActiveDivisions.Clear()
        ActiveHouses.Clear()
        ActiveUnits.Clear()
        For Each dv As Division In AllDivisions
            If Not dv.Enforced Then Continue For
            ActiveDivisions.Add(dv)
            For Each hs As House In dv
                ActiveHouses.Add(hs)
                For Each un As Unit In hs.Units
                    un.ActiveIndex = ActiveUnits.Count
                    ActiveUnits.Add(un)
                Next
            Next
        Next
        For Each c As Cell In Cells
            c.InitializePeers()
            c.ActiveSegments.Clear()
        Next
        For Each c As Cell In Cells
            c.SetSharedPeers()
        Next
        ActiveSegments.Clear()
        ActiveBasicSegments.Clear()
        ActiveExtraSegments.Clear()
        For Each sg As Segment In AllSegments
            If Not sg.Enforce Then Continue For
            ActiveSegments.Add(sg)
            If sg.IsVariant Then ActiveExtraSegments.Add(sg) Else ActiveBasicSegments.Add(sg)
            For Each c As Cell In sg.Members
                c.ActiveSegments.Add(sg)
            Next
        Next
        ActiveUniquePatterns.Clear()
        For Each up As UniquePattern In AllUniquePatterns
            If ActiveDivisions.TrueForAll(Function(dv) up.ValidForDivision(dv.Index)) Then ActiveUniquePatterns.Add(up)
        Next
        Patterns = New Patterns(Me)
    End Sub

#End Region

#Region "Modes and Variations"

    Public ReadOnly Property Variation() As Variation
        Get
            Return zzVariation
        End Get
    End Property

    ''' <summary>
    ''' The givens are set up again under the new rules, in setup mode; a given that breaks them
    ''' is refused with a message.
    ''' </summary>
    Public Sub SetVariation(ByVal vt As Variation)
        zzVariation = vt
        SetActiveParts()
        FillMode = DrawMode.Setup
        Dim su As New Setup
        CopyToSetup(su, False)
        LoadSetup(su)
    End Sub

    Public Sub NewSetup()
        FillMode = DrawMode.Setup
        LoadSetup(Setups.AddFirst())
        ClearProperties()
        SetFilename(String.Empty)
        zzChanged = False
        RaiseEvent IndexChanged()
    End Sub

#End Region

#Region "Rebuilding"

    ''' <summary>
    ''' Resets the user's and the solver's state, then places the setup's givens, its user digits
    ''' and its marks. In play mode every placement also binds the solver. Undo and redo start
    ''' empty unless keepMoves is set.
    ''' </summary>
    Private Sub LoadSetup(ByVal su As Setup, Optional ByVal keepMoves As Boolean = False)
        Dim wasQuiet As Boolean = Quiet
        Quiet = True
        QuietMessage = Nothing
        ResetSolver()
        zzFillCount = 0
        zzGivenCount = 0
        Pen2Count = 0
        For Each c As Cell In Cells
            c.ClearPainterData()
        Next
        For i As Integer = 0 To 80
            If su.Status(i) = CellStatus.Given Then Cells(i).SetValue(Numbers.Item(su.Contains(i)), CellStatus.Given, Nothing)
        Next
        For i As Integer = 0 To 80
            If su.Status(i) <> CellStatus.Empty And su.Status(i) <> CellStatus.Given Then Cells(i).SetValue(Numbers.Item(su.Contains(i)), su.Status(i), Nothing)
        Next
        If su.HasMarks Then
            For i As Integer = 0 To 80
                If Cells(i).Contains.IsNone And su.Marks(i) IsNot Nothing Then SetMarks(Cells(i), su.Marks(i))
            Next
        End If
        If Not keepMoves Then
            UndoStack.Clear()
            RedoStack.Clear()
        End If
        Quiet = wasQuiet
        If Quiet Then Return
        If QuietMessage IsNot Nothing Then RaiseEvent ShowMessage(QuietMessage)
        RaiseEvent UndoRedoChanged(UndoStack.Count > 0, RedoStack.Count > 0)
        RaiseEvent FillCountChanged()
        RaiseEvent PencilChanged(Pen2Count > 0)
    End Sub

    ''' <summary>
    ''' Resets every part of the solver, from the rounds to the cells. Units are reset before the
    ''' cells, whose candidates register their clusters with the units.
    ''' </summary>
    Private Sub ResetSolver()
        Rounds.ResetSolver()
        Rounds.Item(0).Clear()
        Clusters.ResetSolver()
        MaskBound.SetAll(False)
        BlockCount = 0
        zzSolveCount = 0
        SolveFailed = False
        SolverScore = 0
        Tricks.ResetSolver()
        For Each hs As House In AllHouses
            hs.ResetSolver()
            For Each un As Unit In hs.Units
                un.ResetSolver()
            Next
        Next
        For Each sg As Segment In AllSegments
            sg.ResetSolver()
        Next
        For Each v As GridValue In Values
            v.ResetSolver()
        Next
        For Each c As Cell In Cells
            c.ResetSolver()
        Next
    End Sub

    ''' <summary>
    ''' Gives an empty cell exactly the marks of hs, in the cell and in its units alike.
    ''' </summary>
    Private Sub SetMarks(ByVal c As Cell, ByVal hs As Hash)
        For Each cd As Candidate In c.Candidates
            If hs.Contains(cd.Index) = c.MarkupHash.Contains(cd.Index) Then Continue For
            If hs.Contains(cd.Index) Then
                c.MarkupHash += cd.Index
                For Each mem As UnitMember In cd.Memberships
                    mem.Unit.MarkupHash += mem.HouseMember.Pos
                Next
            Else
                c.MarkupHash -= cd.Index
                For Each mem As UnitMember In cd.Memberships
                    mem.Unit.MarkupHash -= mem.HouseMember.Pos
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends the grid to su: the givens, and with withUser also the user's digits with their
    ''' status and the marks of the empty cells.
    ''' </summary>
    Private Sub CopyToSetup(ByVal su As Setup, ByVal withUser As Boolean)
        For Each c As Cell In Cells
            If c.Status = CellStatus.Given Then
                su.Add(c.Contains.Index)
            ElseIf Not withUser Then
                su.Add(-1)
            ElseIf c.Contains.IsFilled Then
                su.AddUserFilled(c.Contains.Index)
                su.Status(c.Index) = c.Status
            Else
                su.AddMarks(c.MarkupHash)
            End If
        Next
    End Sub

#End Region

#Region "Moves"

    ''' <summary>
    ''' Places nbr in cel as a given, a Pen1 or a Pen2 digit as FillMode says, or clears the cell
    ''' for Numbers.None. Every move can be undone.
    ''' </summary>
    Public Sub DoMove(ByVal cel As Cell, ByVal nbr As Number)
        Dim um As New UserMove
        If nbr.IsNone Then
            um.AddClearance(cel)
        ElseIf cel.Candidates(nbr.Index).PlacedPeers > If(cel.Contains.IsFilled, 1, 0) Then
            ' Refused as Cell.SetValue would refuse it once the old digit, which counts as a peer,
            ' is cleared; refused here, the cell keeps its digit and no move is kept.
            SendMessage("Digit " & nbr.Symbol & " cannot be placed in " & cel.Name)
        ElseIf FillMode = DrawMode.Setup Then
            um.AddPlacement(cel, nbr, CellStatus.Given)
        Else
            ' DrawMode.Pen1 and Pen2 have the values of CellStatus.Pen1 and Pen2.
            um.AddPlacement(cel, nbr, CType(FillMode, CellStatus))
        End If
        AddMove(um)
    End Sub

    Public Sub DoToggleMark(ByVal nbr As Number)
        Dim um As New UserMove
        For Each loc As Location In Selection.Locations
            If loc.Status = CellStatus.Empty Then um.AddToggleMark(loc.Source.Candidates(nbr.Index))
        Next
        AddMove(um)
    End Sub

    Public Sub DoToggleMark(ByVal cd As Candidate)
        Dim um As New UserMove
        um.AddToggleMark(cd)
        AddMove(um)
    End Sub

    Public Sub DoDisableMarks(ByVal nbr As Number)
        Dim um As New UserMove
        For Each loc As Location In Selection.Locations
            If loc.Source.Candidates(nbr.Index).CanDisableMark Then um.AddEraseMark(loc.Source.Candidates(nbr.Index))
        Next
        AddMove(um)
    End Sub

    Public Sub DoEnableMarks(ByVal nbr As Number)
        Dim um As New UserMove
        For Each loc As Location In Selection.Locations
            If loc.Source.Candidates(nbr.Index).CanEnableMark Then um.AddWriteMark(loc.Source.Candidates(nbr.Index))
        Next
        AddMove(um)
    End Sub

    ''' <summary>
    ''' Clears every Pen2 digit in one undoable move.
    ''' </summary>
    Public Sub ErasePencil()
        Dim um As New UserMove
        For Each c As Cell In Cells
            If c.CanBeErased Then um.AddClearance(c)
        Next
        AddMove(um)
    End Sub

    ''' <summary>
    ''' Turns every Pen2 digit into a Pen1 digit, in the cell and in its units.
    ''' </summary>
    Public Sub ConfirmPencil()
        For Each c As Cell In Cells
            If c.Status <> CellStatus.Pen2 Then Continue For
            c.SetStatus(CellStatus.Pen1)
            For Each mbr As UnitMember In c.Candidates(c.Contains.Index).Memberships
                mbr.Unit.Status = CellStatus.Pen1
            Next
        Next
    End Sub

    Private Sub AddMove(ByVal um As UserMove)
        If um.Effects.Count = 0 Then Return
        um.Execute()
        UndoStack.Push(um)
        RedoStack.Clear()
        Changed = True
        RaiseEvent UndoRedoChanged(True, False)
    End Sub

    Public Sub Undo()
        If UndoStack.Count = 0 Then Return
        Dim um As UserMove = UndoStack.Pop()
        um.Undo()
        RedoStack.Push(um)
        RaiseEvent UndoRedoChanged(UndoStack.Count > 0, True)
    End Sub

    Public Sub Redo()
        If RedoStack.Count = 0 Then Return
        Dim um As UserMove = RedoStack.Pop()
        um.Execute()
        UndoStack.Push(um)
        RaiseEvent UndoRedoChanged(True, RedoStack.Count > 0)
    End Sub

    ''' <summary>
    ''' Pen1 restarts the puzzle from the state saved when play began; Setup goes back to setup
    ''' mode with the givens. Both forget the moves made.
    ''' </summary>
    Public Sub Restart(ByVal mode As DrawMode)
        ClearHighlight()
        If mode = DrawMode.Setup Then
            FillMode = DrawMode.Setup
            Dim su As New Setup
            CopyToSetup(su, False)
            LoadSetup(su)
            Return
        End If
        For Each c As Cell In Cells
            c.Restart()
        Next
        For Each hs As House In AllHouses
            For Each un As Unit In hs.Units
                un.Restart()
            Next
        Next
        For Each v As GridValue In Values
            v.Restart()
        Next
        zzFillCount = zzGivenCount
        Pen2Count = 0
        FillMode = DrawMode.Pen1
        UndoStack.Clear()
        RedoStack.Clear()
        RaiseEvent UndoRedoChanged(False, False)
        RaiseEvent FillCountChanged()
        RaiseEvent PencilChanged(False)
    End Sub

    Private Sub SaveForRestart()
        For Each c As Cell In Cells
            c.SaveForRestart()
        Next
        For Each hs As House In AllHouses
            For Each un As Unit In hs.Units
                un.SaveForRestart()
            Next
        Next
        For Each v As GridValue In Values
            v.SaveForRestart()
        Next
    End Sub

    Public Sub RecalculateMarks()
        For Each c As Cell In Cells
            For Each cd As Candidate In c.Candidates
                cd.RecalculateMark()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Undoes Highlights.Apply: every candidate gets the normal style and no house is shaded.
    ''' </summary>
    Public Sub ClearHighlight()
        For Each c As Cell In Cells
            For Each cd As Candidate In c.Candidates
                cd.FillStyle = FillStyles.Normal
            Next
        Next
        For Each hs As House In AllHouses
            hs.HighLight = 0
        Next
    End Sub

    Public ReadOnly Property GameInProgress() As Boolean
        Get
            If FillMode = DrawMode.Setup Or Completed Then Return False
            Return FillCount > GivenCount Or UndoStack.Count > 0
        End Get
    End Property

    Public ReadOnly Property Completed() As Boolean
        Get
            Return FillCount = 81
        End Get
    End Property

    ''' <summary>
    ''' Setting it raises GameChanged, so the Save command becomes available.
    ''' </summary>
    Public Property Changed() As Boolean
        Get
            Return zzChanged
        End Get
        Set(ByVal value As Boolean)
            zzChanged = value
            If value And Not Quiet Then RaiseEvent GameChanged()
        End Set
    End Property

#End Region

#Region "Counters and Callbacks"

    Public ReadOnly Property FillCount() As Integer
        Get
            Return zzFillCount
        End Get
    End Property

    Public ReadOnly Property GivenCount() As Integer
        Get
            Return zzGivenCount
        End Get
    End Property

    Public Sub IncrementFillCount(ByVal status As CellStatus)
        zzFillCount += 1
        If status = CellStatus.Given Then zzGivenCount += 1
        If status = CellStatus.Pen2 Then Pen2Count += 1
        If Quiet Then Return
        If status = CellStatus.Pen2 And Pen2Count = 1 Then RaiseEvent PencilChanged(True)
        RaiseEvent FillCountChanged()
        If zzFillCount = 81 And FillMode <> DrawMode.Setup Then RaiseEvent AllCellsFilled()
    End Sub

    Public Sub DecrementFillCount(ByVal status As CellStatus)
        zzFillCount -= 1
        If status = CellStatus.Given Then zzGivenCount -= 1
        If status = CellStatus.Pen2 Then Pen2Count -= 1
        If Quiet Then Return
        If status = CellStatus.Pen2 And Pen2Count = 0 Then RaiseEvent PencilChanged(False)
        RaiseEvent FillCountChanged()
    End Sub

    Public Sub CellStatusChanged(ByVal oldStatus As CellStatus, ByVal newStatus As CellStatus)
        If oldStatus = CellStatus.Given Then zzGivenCount -= 1
        If newStatus = CellStatus.Given Then zzGivenCount += 1
        If oldStatus = CellStatus.Pen2 Then Pen2Count -= 1
        If newStatus = CellStatus.Pen2 Then Pen2Count += 1
        If Not Quiet Then RaiseEvent PencilChanged(Pen2Count > 0)
    End Sub

    Public Sub ValueStatusChange(ByVal gv As GridValue)
        If Not Quiet Then RaiseEvent ValueStatusChanged(gv.Index, gv.Status)
    End Sub

    Public Sub SendMessage(ByVal text As String)
        If Not Quiet Then RaiseEvent ShowMessage(text) Else QuietMessage = text
    End Sub

#End Region

#Region "Display"

    ''' <summary>
    ''' The location whose cell contains the client point, or -1.
    ''' </summary>
    Public Function LocationIndexAtXY(ByVal x As Integer, ByVal y As Integer) As Integer
        For Each loc As Location In Locations
            If loc.Source.Painter.RectBack.Contains(x, y) Then Return loc.Index
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Measures the grid again for Options.GridSize and Options.MenuHeight, moves every painter
    ''' and tells the window through SizeChanged.
    ''' </summary>
    Public Sub NewSize()
        Sizer.SetMeasurements(Me)
        For Each c As Cell In Cells
            c.Painter.SetMeasurements()
        Next
        For Each hs As House In AllHouses
            If Not hs.Division.IsRC Then Continue For
            For Each un As Unit In hs.Units
                un.Painter.SetMeasurements()
            Next
        Next
        RaiseEvent SizeChanged()
    End Sub

    ''' <summary>
    ''' Moves the grid to sit top pixels below the top of the window, the height of the menu bar.
    ''' </summary>
    Public Sub NewTop(ByVal top As Integer)
        Options.MenuHeight = top
        NewSize()
    End Sub

    Public Sub RaiseOptionsChanged()
        RaiseEvent OptionsChanged()
    End Sub

#End Region

End Class
