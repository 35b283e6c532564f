Imports System.IO

''' <summary>
''' Random puzzles, the optimizer, scrambling, the canonical form and the collection batch jobs.
''' </summary>
Public Class GeneratorTests


    ''' <summary>
    ''' Solution indices are 0-based, so adding 1 to each and joining all 81 cells gives a digit
    ''' string that can be compared with the Solution constant.
    ''' </summary>
    Private Shared Function Solved(ByVal gd As Grid) As String
        Return String.Concat(gd.Cells.Select(Function(c) CStr(c.Solution + 1)))
    End Function

#Region "Random Puzzles"

    <Fact>
    Public Sub RandomPuzzleHasTheLevelAsked()
        Dim gd As Grid = NewGrid()
        gd.NewSetup()
        Assert.True(gd.RandomSetup(Difficulty.Moderate))
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
        ' A solve count of 81 means the solver filled every cell of the new puzzle, and the stored
        ' setup text must match the givens on the grid.
        Assert.Equal(81, gd.SolveCount)
        Assert.Equal("Moderate", gd.Options.Level(gd.SolverScore))
        Assert.Equal(Givens(gd), gd.Setups.Current.Text)
    End Sub

    <Fact>
    Public Sub InterruptedSearchFindsNothing()
        Dim gd As Grid = NewGrid()
        Dim attempts As Integer = 0
        gd.Options.GenerateLimit(0) = 0
        ' The handler marks the search interrupted on its first report, so RandomSetup must give
        ' up and return False after exactly one attempt.
        AddHandler gd.SetupAttempt, Sub(count, score, level)
                                        attempts = count
                                        gd.Interrupted = True
                                    End Sub
        Assert.False(gd.RandomSetup(Difficulty.Easy))
        Assert.Equal(1, attempts)
    End Sub

#End Region

#Region "Optimizer and Transformations"

    <Fact>
    Public Sub OptimizeRemovesGivensAndKeepsTheSolution()
        ' The solution's first three rows plus Easy's remaining 20 givens make 47 givens. That
        ' leaves the optimizer room to drop below 44 while keeping the same single solution.
        Dim crowded As String = Solution.Substring(0, 27) & Easy.Substring(27)
        Dim gd As Grid = PlayGrid(crowded)
        gd.Optimize(4, False)
        Assert.True(gd.GivenCount < 44)
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
        Assert.Equal(Solution, Solved(gd))
    End Sub

    <Fact>
    Public Sub OptimizerRefusesAPuzzleWithTwoSolutions()
        ' Clearing Easy's top row leaves 27 givens and more than one solution. The optimizer must
        ' report this and leave all 27 givens in place.
        Dim gd As Grid = SetupGrid("000000000" & Easy.Substring(9))
        Dim message As String = Nothing
        AddHandler gd.ShowMessage, Sub(t) message = t
        gd.Optimize(4, False)
        Assert.Equal("Only a puzzle with one solution can be optimized", message)
        Assert.Equal(27, gd.GivenCount)
    End Sub

    <Fact>
    Public Sub ScrambleKeepsThePuzzleValid()
        Dim gd As Grid = PlayGrid(Easy)
        gd.Scramble()
        ' Scrambling rearranges the puzzle without adding or removing givens, so there are still
        ' 30 and the solver still fills all 81 cells.
        Assert.Equal(30, gd.GivenCount)
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
        Assert.Equal(81, gd.SolveCount)
    End Sub

    <Fact>
    Public Sub CanonicalFormIgnoresScrambling()
        Dim gd As Grid = PlayGrid(Easy)
        gd.Canonicalize()
        Dim canonical As String = Givens(gd)
        gd.Scramble()
        gd.Scramble()
        ' After two scrambles the givens must differ from the canonical ones, yet canonicalizing
        ' again must bring back exactly the same string.
        Assert.NotEqual(canonical, Givens(gd))
        gd.Canonicalize()
        Assert.Equal(canonical, Givens(gd))
    End Sub

#End Region

#Region "Collection Batch Jobs"

    <Fact>
    Public Sub BatchJobsWriteALineAPuzzle()
        Dim gd As Grid = NewGrid()
        Dim sdm As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".sdm")
        File.WriteAllLines(sdm, {Easy, Second, Third})
        gd.LoadFile(sdm, False)
        Dim scl As String = Path.ChangeExtension(sdm, ".scl")
        ' In these assertions, the number passed to each job is the 1-based position of the puzzle
        ' its output starts with. Here 2 yields two lines beginning with Second, 1 starts with
        ' Easy and 3 starts with Third.
        gd.SaveClassification(scl, 2)
        Dim rated() As String = File.ReadAllLines(scl)
        Assert.Equal(2, rated.Length)
        Assert.StartsWith(Second & ";734;2;16;", rated(0))
        Assert.Contains(";N3=1", rated(0))
        Dim ssc As String = Path.ChangeExtension(sdm, ".ssc")
        gd.SaveQuickSolve(ssc, 1)
        Assert.Equal(Easy & ";" & Solution, File.ReadAllLines(ssc)(0))
        Dim optimized As String = Path.ChangeExtension(sdm, ".opt.sdm")
        gd.OptimizeFile(optimized, 3)
        ' Optimizing may keep or reduce the count of nonzero digits, never raise it.
        Assert.True(File.ReadAllLines(optimized)(0).Count(Function(ch) ch <> "0"c) <= Third.Count(Function(ch) ch <> "0"c))
        Dim canonical As String = Path.ChangeExtension(sdm, ".can.sdm")
        gd.SaveCanonicalized(canonical)
        Assert.Equal(3, File.ReadAllLines(canonical).Length)
        ' None of the batch jobs changes the loaded grid, which still shows the file's first
        ' puzzle in play mode.
        Assert.Equal(Easy, Givens(gd))
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
    End Sub

    <Fact>
    Public Sub QuickSolveWritesZerosWithoutASingleSolution()
        Dim gd As Grid = NewGrid()
        Dim sdm As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".sdm")
        ' Putting 1 in R1C9 repeats the 1 already given at R5C9, so the first line has no
        ' solution, while the second line lacks Easy's top row and has several. Both must get 81
        ' zeros in place of a solution.
        File.WriteAllLines(sdm, {Easy.Substring(0, 8) & "1" & Easy.Substring(9), "000000000" & Easy.Substring(9)})
        gd.LoadFile(sdm, False)
        Dim ssc As String = Path.ChangeExtension(sdm, ".ssc")
        gd.SaveQuickSolve(ssc, 1)
        Assert.All(File.ReadAllLines(ssc), Sub(l) Assert.EndsWith(";" & New String("0"c, 81), l))
    End Sub

#End Region

End Class
