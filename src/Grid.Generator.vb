Imports System.IO

''' <summary>
''' Random puzzles, the optimizer, transformations and the collection batch jobs. The generator
''' finds puzzles with one solution; the logical solver rates them against the level limits in
''' Options.
''' </summary>
Partial Public Class Grid

#Region "Random Puzzles"

    ''' <summary>
    ''' Tries up to Options.GenerateAttempts puzzles and keeps the first one whose rating falls in
    ''' the level. The window stays responsive, and Interrupted ends the search.
    ''' </summary>
    Public Function RandomSetup(ByVal level As Difficulty) As Boolean
        Interrupted = False
        Dim gen As New Generator(Me, level, False, False)
        For count As Integer = 1 To Options.GenerateAttempts
            Application.DoEvents()
            If Interrupted Then Exit For
            gen.CreateNext()
            Dim score As Integer = Rate(gen.LastGivens)
            RaiseEvent SetupAttempt(count, score, level)
            If score >= 0 AndAlso (level = Difficulty.Easy OrElse score > Options.GenerateLimit(level - 1)) AndAlso (level = Difficulty.Unfair OrElse score <= Options.GenerateLimit(level)) Then
                CopyToSetup(Setups.Replace(), False)
                PlayCurrentSetup()
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Places the givens, solves them quietly and returns the score, or -1 when the solver fails.
    ''' The grid is left in play mode with this puzzle.
    ''' </summary>
    Private Function Rate(ByVal givens() As SByte) As Integer
        Dim wasQuiet As Boolean = Quiet
        Quiet = True
        Dim su As New Setup
        For Each g As SByte In givens
            su.Add(g)
        Next
        FillMode = DrawMode.Pen1
        LoadSetup(su)
        Solve()
        Quiet = wasQuiet
        If SolveFailed Then Return -1
        Return SolverScore
    End Function

#End Region

#Region "Optimizer and Transformations"

    ''' <summary>
    ''' The optimizer asks this for every smaller set of givens with one solution: the solver must
    ''' rate it within the generator's score window.
    ''' </summary>
    Public Function OptimizeApproved(ByVal gen As Generator) As Boolean
        Dim score As Integer = Rate(gen.Givens)
        Return score >= gen.MinScore AndAlso score <= gen.MaxScore
    End Function

    ''' <summary>
    ''' Removes every given it can while the puzzle keeps one solution and its rating stays within
    ''' level (0 to 4). A puzzle without exactly one solution is left alone.
    ''' </summary>
    Public Sub Optimize(ByVal level As Integer, ByVal quiet As Boolean)
        Dim mode As DrawMode = FillMode
        Dim before As Integer = GivenCount
        Dim su As New Setup
        CopyToSetup(su, False)
        Dim givens() As SByte = OptimizedGivens(su, level)
        If givens Is Nothing Then
            If Not quiet Then SendMessage("Only a puzzle with one solution can be optimized")
            Return
        End If
        su = Setups.Replace()
        For Each g As SByte In givens
            su.Add(g)
        Next
        ShowCurrentSetup(mode)
        Changed = True
        If Not quiet Then SendMessage(CStr(before - GivenCount) & " givens removed")
    End Sub

    ''' <summary>
    ''' The givens of su less every one the optimizer can take away, or Nothing when su does not
    ''' have exactly one solution. The trials use the grid's cells.
    ''' </summary>
    Private Function OptimizedGivens(ByVal su As Setup, ByVal level As Integer) As SByte()
        LoadGivens(su)
        If Not New Generator(Me, level, False, True).IsValid() Then Return Nothing
        Dim gen As New Generator(Me, level, True, False)
        gen.Optimized()
        Return gen.ValidGivens
    End Function

    ''' <summary>
    ''' An equivalent puzzle: the digits are relabelled, rows move within their band and bands
    ''' among themselves, columns likewise within stacks, and the grid may be mirrored on its
    ''' diagonal.
    ''' </summary>
    Public Sub Scramble()
        Dim rnd As New Random
        Dim digit() As Integer = Shuffled(rnd, 9)
        Dim rowOf() As Integer = ShuffledLines(rnd)
        Dim colOf() As Integer = ShuffledLines(rnd)
        Dim mirror As Boolean = rnd.Next(2) = 1
        Dim su As Setup = Setups.Replace()
        For i As Integer = 0 To 80
            Dim src As Cell = Cells(rowOf(i \ 9) * 9 + colOf(i Mod 9))
            If mirror Then src = Cells(colOf(i Mod 9) * 9 + rowOf(i \ 9))
            If src.Status = CellStatus.Given Then su.Add(CSByte(digit(src.Contains.Index))) Else su.Add(-1)
        Next
        ShowCurrentSetup(FillMode)
        Changed = True
    End Sub

    Private Shared Function Shuffled(ByVal rnd As Random, ByVal n As Integer) As Integer()
        Return Enumerable.Range(0, n).OrderBy(Function(x) rnd.Next()).ToArray()
    End Function

    Private Shared Function ShuffledLines(ByVal rnd As Random) As Integer()
        Dim bands() As Integer = Shuffled(rnd, 3)
        Dim lines(8) As Integer
        For b As Integer = 0 To 2
            Dim inner() As Integer = Shuffled(rnd, 3)
            For k As Integer = 0 To 2
                lines(b * 3 + k) = bands(b) * 3 + inner(k)
            Next
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Replaces the puzzle by its canonical form, the same for every scramble of it.
    ''' </summary>
    Public Sub Canonicalize()
        Dim text As String
        Using cs As New Canon.ControlState(Me)
            text = cs.CanonicalGrid.Text
        End Using
        Dim su As Setup = Setups.Replace()
        For Each ch As Char In text
            su.Add(CSByte(AscW(ch) - AscW("1"c)))
        Next
        ShowCurrentSetup(FillMode)
        Changed = True
    End Sub

    ''' <summary>
    ''' Shows the collection's current puzzle again, in setup mode or in play, as mode says.
    ''' </summary>
    Private Sub ShowCurrentSetup(ByVal mode As DrawMode)
        If mode = DrawMode.Setup Then
            FillMode = DrawMode.Setup
            LoadSetup(Setups.Current)
        Else
            PlayCurrentSetup()
        End If
    End Sub

#End Region

#Region "Collection Batch Jobs"

    ''' <summary>
    ''' Rates the collection from puzzle pos on: a line a puzzle with the givens, the score, the
    ''' highest trick level, the singles before the first harder step, the breath and the count
    ''' of every trick used, separated by semicolons.
    ''' </summary>
    Public Sub SaveClassification(ByVal fileName As String, ByVal pos As Integer)
        RunBatch(fileName, pos, Function(su As Setup)
                                    Rate(su.Contains)
                                    Return su.Text & ";" & SolverScore & ";" & Rounds.MinLevel & ";" & Rounds.InitialSingles & ";" & Rounds.Breath & Tricks.RatingString
                                End Function)
    End Sub

    ''' <summary>
    ''' Solves the collection from puzzle pos on with dancing links: a line a puzzle with the
    ''' givens and the solution (81 zeros where there is no single one), separated by a semicolon.
    ''' </summary>
    Public Sub SaveQuickSolve(ByVal fileName As String, ByVal pos As Integer)
        RunBatch(fileName, pos, Function(su As Setup)
                                    LoadGivens(su)
                                    Dim valid As Boolean = GivenCount = su.Status.Count(Function(st) st = CellStatus.Given) AndAlso New Generator(Me, Options.MaximumLevel, False, True).IsValid()
                                    Return su.Text & ";" & String.Concat(Cells.Select(Function(c) If(valid, CStr(c.Solution + 1), "0")))
                                End Function)
    End Sub

    ''' <summary>
    ''' Optimizes the collection from puzzle pos on without a level limit: a line a puzzle.
    ''' </summary>
    Public Sub OptimizeFile(ByVal fileName As String, ByVal pos As Integer)
        RunBatch(fileName, pos, Function(su As Setup)
                                    Dim givens() As SByte = OptimizedGivens(su, Options.MaximumLevel)
                                    If givens Is Nothing Then Return su.Text
                                    Return String.Concat(givens.Select(Function(g) CStr(g + 1)))
                                End Function)
    End Sub

    ''' <summary>
    ''' Writes the canonical form of every puzzle of the collection, a line a puzzle.
    ''' </summary>
    Public Sub SaveCanonicalized(ByVal fileName As String)
        RunBatch(fileName, 1, Function(su As Setup)
                                  Using cs As New Canon.ControlState(su)
                                      Return cs.CanonicalGrid.Text
                                  End Using
                              End Function)
    End Sub

    ''' <summary>
    ''' Writes one line for each puzzle from position pos on, quietly, since the batch jobs run on
    ''' a worker thread, and shows the current puzzle again at the end.
    ''' </summary>
    Private Sub RunBatch(ByVal fileName As String, ByVal pos As Integer, ByVal line As Func(Of Setup, String))
        Dim mode As DrawMode = FillMode
        Quiet = True
        Try
            Using sw As New StreamWriter(fileName)
                Dim n As Integer = 0
                For Each su As Setup In Setups
                    n += 1
                    If n >= pos Then sw.WriteLine(line(su))
                Next
            End Using
            ShowCurrentSetup(mode)
        Finally
            Quiet = False
        End Try
    End Sub

#End Region

End Class
