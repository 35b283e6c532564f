''' <summary>
''' Play mode, hints, steps, solving, the solver log and the techniques behind them.
''' </summary>
Public Class SolverTests


    ''' <summary>
    ''' The placements and eliminations of the first round that used the trick with this code,
    ''' checked against the solution the validator found.
    ''' </summary>
    Private Shared Function FirstStep(ByVal gd As Grid, ByVal code As String) As String
        ' Rounds is indexed from 1. The loop returns at the first round whose trick has the code,
        ' so later rounds with that code are never checked, and Nothing comes back when no round
        ' used it.
        For i As Integer = 1 To gd.Rounds.Count
            Dim r As Round = gd.Rounds.Item(i)
            ' Rounds that have no trick are skipped together with the rounds of other techniques.
            If r.Trick Is Nothing OrElse r.Trick.Code <> code Then Continue For
            Dim found As New List(Of String)
            For Each h As Highlight In r.Highlights
                If h.Placement Then
                    ' A placement must be the cell's solution, so the Solution value converted to
                    ' an integer must equal the zero-based candidate index. For example, digit 3
                    ' has index 2 on both sides.
                    Assert.Equal(CInt(h.Candidate.Cell.Solution), h.Candidate.Index)
                    found.Add(h.Candidate.Cell.Name & "=" & h.Candidate.Number.Symbol)
                ElseIf h.Eliminate Then
                    ' An elimination may never remove the solution digit, so every eliminated
                    ' candidate is checked against the cell's solution.
                    Assert.NotEqual(CInt(h.Candidate.Cell.Solution), h.Candidate.Index)
                    found.Add(h.Candidate.Cell.Name & "-" & h.Candidate.Number.Symbol)
                End If
            Next
            ' Entries keep the order of the round's highlights and are joined by spaces, for
            ' example "R6C3=3 R7C3-3".
            Return String.Join(" ", found)
        Next
        Return Nothing
    End Function

#Region "Play Mode"

    <Fact>
    Public Sub PlayModeSolvesAndRatesAValidPuzzle()
        ' PlayGrid leaves Easy in play mode, where digits are entered with Pen1 rather than as
        ' givens.
        Dim gd As Grid = PlayGrid(Easy)
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
        Assert.Equal(30, gd.GivenCount)
        Assert.Equal(81, gd.SolveCount)
        Assert.False(gd.SolveFailed)
        Assert.Equal(320, gd.SolverScore)
        ' The total score of 320 is the sum of the scores of all rounds, and the options map that
        ' total to the level Easy.
        Assert.Equal(Enumerable.Range(1, gd.Rounds.Count).Sum(Function(i) gd.Rounds.Item(i).Score), gd.SolverScore)
        Assert.Equal("Easy", gd.Options.Level(gd.SolverScore))
    End Sub

    <Fact>
    Public Sub PlayModeRefusesAPuzzleWithTwoSolutions()
        ' Blanking the first row of Easy removes 3 of its 30 givens and leaves a puzzle with two
        ' solutions.
        Dim gd As Grid = SetupGrid("000000000" & Easy.Substring(9))
        Dim message As String = Nothing
        AddHandler gd.ShowMessage, Sub(t) message = t
        ' StartPlayMode reports False for such a puzzle. The grid stays in setup mode with all 27
        ' givens and raises a message.
        Assert.False(gd.StartPlayMode(LoadType.PlaySetup))
        Assert.Equal(DrawMode.Setup, gd.FillMode)
        Assert.Equal(27, gd.GivenCount)
        Assert.NotNull(message)
    End Sub

#End Region

#Region "Hints and Steps"

    <Fact>
    Public Sub HintShowsTheNextStep()
        Dim gd As Grid = PlayGrid(Easy)
        ' NextHint returns the next round without applying it. Cell 47 is still checked as normal
        ' after the hint is cleared.
        Dim hint As Round = gd.NextHint()
        Assert.Equal("Digit 3 is a hidden single for R6C3 in multiple houses", hint.LogItem.Text)
        ' R6C3 is cell 5 × 9 + 2 = 47 and the digit 3 is candidate index 2. Applying the
        ' highlights gives that candidate the focus style and makes cell 47 the hint cell.
        hint.Highlights.Apply(gd)
        Assert.Same(gd.FillStyles.Focus, gd.Cells(47).Candidates(2).FillStyle)
        Assert.Same(gd.Cells(47), hint.Highlights.HintCell)
        gd.ClearHighlight()
        Assert.Same(gd.FillStyles.Normal, gd.Cells(47).Candidates(2).FillStyle)
    End Sub

    <Fact>
    Public Sub StepPlacesTheHintedDigit()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Taking one step places the hinted digit 3 in cell 47 with Pen1 status, after which
            ' the next hint is second in sequence.
            Invoke(frm, "MenuStep_Click", frm, EventArgs.Empty)
            Assert.Equal(CellStatus.Pen1, gd.Cells(47).Status)
            Assert.Equal("3", gd.Cells(47).Contains.Symbol)
            Assert.Equal(2, gd.NextHint().Sequence)
        End Using
    End Sub

    <Fact>
    Public Sub SolveAllFillsTheGrid()
        Dim gd As Grid = PlayGrid(Easy)
        Dim message As String = Nothing
        AddHandler gd.ShowMessage, Sub(t) message = t
        gd.SolveAll()
        Assert.Equal(81, gd.FillCount)
        Assert.Equal("The puzzle has been solved", message)
        ' Once every cell is filled, NextHint has no round left to return.
        Assert.Null(gd.NextHint())
    End Sub

    <Fact>
    Public Sub SolveAllCorrectsAWrongDigitAfterSolveFromHere()
        Dim gd As Grid = PlayGrid(Easy)
        Dim filled As Boolean = False
        AddHandler gd.AllCellsFilled, Sub() filled = True
        Dim ones As Integer = gd.Values(0).FillCount
        ' Item 0 is the digit 1, placed in R1C3, whose solution is 4.
        gd.DoMove(gd.Cells(2), Numbers.Item(0))
        gd.ReSolve()
        ' After ReSolve, SolveAll replaces the wrong 1 with the solution's 4 and still fills all
        ' 81 cells.
        gd.SolveAll()
        Assert.Equal("4", gd.Cells(2).Contains.Symbol)
        Assert.Equal(81, gd.FillCount)
        ' The wrong 1 is cleared from its digit's count and from the candidates of its peers.
        Assert.Equal(ones, gd.Values(0).FillCount)
        ' Cell 29 is R4C3, in the same column as R1C3, so its candidate for the digit 1 no longer
        ' counts a placed peer.
        Assert.Equal(0, gd.Cells(29).Candidates(0).PlacedPeers)
        ' SolveAll raises AllCellsFilled once the last cell is filled.
        Assert.True(filled)
    End Sub

    <Fact>
    Public Sub SolveAllLeavesTheCellsTheSolutionsDisagreeOn()
        Dim gd As Grid = SetupGrid("000000000" & Easy.Substring(9))
        Dim message As String = Nothing
        AddHandler gd.ShowMessage, Sub(t) message = t
        ' With two solutions, SolveAll reports the count and fills only the 75 cells that both
        ' solutions agree on, leaving 6 empty.
        gd.SolveAll()
        Assert.Equal("The puzzle has 2 solutions", message)
        Assert.Equal(75, gd.FillCount)
    End Sub

    <Fact>
    Public Sub SinglesArePlacedUntilAnotherTechniqueIsNeeded()
        Dim gd As Grid = PlayGrid("100007090030020008009600500005300900010080002600004000300000010040000007007000300")
        ' Singles alone take this puzzle to 24 filled cells, where the next hint needs a Finned
        ' Swordfish.
        gd.SolveAllSingles()
        Assert.Equal("Finned Swordfish", gd.NextHint().Trick.Name)
        Assert.Equal(24, gd.FillCount)
    End Sub

#End Region

#Region "Solver Log"

    <Fact>
    Public Sub RoundsListTheSolvingPath()
        Dim gd As Grid = SetupGrid(Easy)
        Dim finished As Integer = 0
        AddHandler gd.ResetFinished, Sub() finished += 1
        gd.StartPlayMode(LoadType.PlaySetup)
        ' ResetFinished is raised once by StartPlayMode.
        Assert.Equal(1, finished)
        ' The 51 rounds match the 81 − 30 = 51 empty cells of Easy, and every round carries a log
        ' entry.
        Assert.Equal(51, gd.Rounds.Count)
        For i As Integer = 1 To gd.Rounds.Count
            Assert.NotNull(gd.Rounds.Item(i).LogItem)
        Next
        ' Round 2 reports 50 unsolved cells.
        Assert.Equal(50, gd.Rounds.Item(2).UnsolvedCells)
        ' The Easy path uses 4 tricks.
        Assert.Equal(4, gd.Tricks.UsedCount)
    End Sub

    <Fact>
    Public Sub LogIsCopiedWithTheCaption()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Invoke(frm, "CopyLogShort", frm, EventArgs.Empty)
            Dim lines() As String = Clipboard.GetText().Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            ' The 52 lines are the form's caption followed by 51 more, as many as there are
            ' rounds. The last line is the final 9 placed in row 5.
            Assert.Equal(52, lines.Length)
            Assert.Equal(frm.Text, lines(0))
            Assert.Equal("Row 5 has one empty cell for the final digit 9", lines(51))
        End Using
    End Sub

    <Fact>
    Public Sub BraidWindowOpensForTheGrid()
        Using frm As Game = NewGame()
            ' The menu opens the traveling pairs window and keeps it in the TPForm field.
            Invoke(frm, "MenuTravelingPairs_Click", frm, EventArgs.Empty)
            Dim tp As FormTravelingPairs = Field(Of FormTravelingPairs)(frm, "TPForm")
            Assert.True(tp.Visible)
            Using bm As New Bitmap(tp.Width, tp.Height)
                ' Drawing the window to a bitmap runs its painting code, so an exception while
                ' painting would fail the test.
                tp.DrawToBitmap(bm, New Rectangle(0, 0, tp.Width, tp.Height))
            End Using
            tp.Close()
            ' Closing the window sets TPForm back to Nothing.
            Assert.Null(Field(Of FormTravelingPairs)(frm, "TPForm"))
        End Using
    End Sub

    <Fact>
    Public Sub ThumbDragsThroughALongLog()
        ' 200 rounds on an 81-pixel track leave less than one pixel a position.
        Dim box As New ItemBox With {.Left = 0, .Top = 0, .Width = 100, .Height = 112, .Rows = 8}
        ' The scroll measurements are set before the count, and StartScroll begins a thumb drag.
        box.SetScrollMeasurements()
        box.SetCount(200)
        box.StartScroll()
        ' Dragging to 500, beyond the end of the track, stops at MaxPos. Dragging back to 0 lands
        ' exactly on the first position.
        Assert.True(box.MovedScroll(500))
        Assert.Equal(box.MaxPos, box.Pos)
        Assert.True(box.MovedScroll(0))
        Assert.Equal(0, box.Pos)
    End Sub

#End Region

#Region "Techniques"

    <Fact>
    Public Sub SinglesPlaceTheirDigit()
        ' The first M1 round places the digit 3 in R6C3 and removes 3 from R7C3, R8C3 and R9C3
        ' below it in column 3.
        Assert.Equal("R6C3=3 R7C3-3 R8C3-3 R9C3-3", FirstStep(PlayGrid(Easy), "M1"))
    End Sub

    <Fact>
    Public Sub LockedCandidatesAndSubsetsEliminate()
        ' Each puzzle here needs the named trick. The expected string lists, in highlight order,
        ' what that trick's first round places or eliminates.
        Assert.Equal("R1C7-3 R1C8-3 R1C9-3", FirstStep(PlayGrid("607000000500406000300070000003800105010030020206007800000090006000205008000000204", True), "L1"))
        ' One cell can lose several digits in a round, as R2C9 loses both 1 and 8.
        Assert.Equal("R2C9-1 R1C9-8 R2C9-8 R8C9-8", FirstStep(PlayGrid("401090200900007000060800005600000702070000300300000406040300009100002000703040500", True), "N2"))
    End Sub

    <Fact>
    Public Sub FishEliminate()
        Assert.Equal("R5C4-7 R5C6-7 R5C9-7 R7C2-7 R7C8-7", FirstStep(PlayGrid("005902800000010000700308002302000405050000060406000301500603004000070000008501900", True), "X2"))
        Assert.Equal("R9C7-4 R9C9-4", FirstStep(PlayGrid("000280090001300600070014008460000500309000820007000063020130000700042000003005000", True), "F2"))
    End Sub

    <Fact>
    Public Sub WingsAndChainsEliminate()
        Assert.Equal("R4C4-6", FirstStep(PlayGrid("000408020000079400000310608204000001095007800160030000052040006600000000001500209", True), "Y2"))
        Assert.Equal("R2C5-6 R4C4-6", FirstStep(PlayGrid("024070003750000000106200000001095000500407009000130400000006704000000068900040530", True), "SK"))
        Assert.Equal("R9C5-1", FirstStep(PlayGrid("600000000072009400014650030007080010008403600090070300040025190009300240000000003", True), "2S"))
        Assert.Equal("R2C4-8", FirstStep(PlayGrid("072000000400006190006403020000030740005908000260040900000080609000300001800100070", True), "YC"))
        ' This puzzle is the same as the SK case above, so the two codes are each checked against
        ' their own first round in one solving path.
        Assert.Equal("R2C4-9", FirstStep(PlayGrid("024070003750000000106200000001095000500407009000130400000006704000000068900040530", True), "YC"))
    End Sub

    <Fact>
    Public Sub UniquenessEliminates()
        Assert.Equal("R2C9-3 R2C9-4", FirstStep(PlayGrid("000000075000006900005980120008040309009800000060000400093402000802000000400300001", True), "U1"))
    End Sub

    <Fact>
    Public Sub ColoringAndMedusaEliminate()
        Assert.Equal("R4C8-6", FirstStep(PlayGrid("380009200700080059000604300008400000090050000502000007807000003040000000010002705", True), "CT"))
        Assert.Equal("R8C3-6", FirstStep(PlayGrid("054006000360100000100050000010020007008307900700040080000090006000008094000400310", True), "MT"))
    End Sub

    <Fact>
    Public Sub ColorWingKeepsEveryExclusion()
        Dim gd As Grid = SetupGrid("500608902602095348008002067000760003420053090703924806960537084287409035300286070")
        ' Every trick except ColorWing is turned off before Initialized is called, so code MC is
        ' looked for with ColorWing as the only enabled technique.
        For Each t As Tricks.Trick In gd.Tricks.Items
            t.Enabled = TypeOf t Is Tricks.ColorWing
        Next
        gd.Tricks.Initialized()
        ' StartPlayMode still reports True with only that trick enabled.
        Assert.True(gd.StartPlayMode(LoadType.PlaySetup))
        Assert.Equal("R4C8-1", FirstStep(gd, "MC"))
    End Sub

    <Fact>
    Public Sub AlmostLockedSetsEliminate()
        Assert.Equal("R8C4-2", FirstStep(PlayGrid("054006000360100000100050000010020007008307900700040080000090006000008094000400310", True), "AL"))
    End Sub

    <Fact>
    Public Sub TablesEliminate()
        Assert.Equal("R9C3-6 R9C3-6", FirstStep(PlayGrid("900008000002060800080400907790000040000300001650000080030700402007090100500002000", True), "TC"))
    End Sub

    <Fact>
    Public Sub BruteForcePlacesFromTheSolution()
        Dim gd As Grid = SetupGrid("100007090030020008009600500005300900010080002600004000300000010040000007007000300")
        ' This puzzle needs a Finned Swordfish after its singles. With BruteForce also enabled,
        ' the solver fills all 81 cells and at least one round uses code BF.
        gd.Tricks.SetEnabled(GetType(Tricks.BruteForce), True)
        gd.Tricks.Initialized()
        gd.StartPlayMode(LoadType.PlaySetup)
        Assert.False(gd.SolveFailed)
        Assert.Equal(81, gd.SolveCount)
        Assert.NotNull(FirstStep(gd, "BF"))
    End Sub

#End Region

End Class
