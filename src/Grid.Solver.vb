''' <summary>
''' Play mode and the logical solver. The solver works in the same cells as the user: Requires,
''' DigitHash and the candidates' solver flags are its state, Contains, Status and the marks are
''' the user's. A solve leaves one round per step in Rounds, and the hints walk those rounds.
''' </summary>
Partial Public Class Grid

#Region "Solver State"

    Public SolveFailed As Boolean
    Public SolverScore As Integer
    Public BlockCount As Integer
    Public TableRunID As Integer
    Private zzSolveCount As Integer
    ''' <summary>
    ''' Tricks with a higher MinLevel are left out of the next solve.
    ''' </summary>
    Private SolvingLevel As Integer = Options.MaximumLevel

    Public ReadOnly Property SolveCount() As Integer
        Get
            Return zzSolveCount
        End Get
    End Property

    Public Sub IncrementSolveCount()
        zzSolveCount += 1
    End Sub

    ''' <summary>
    ''' Candidates the solver still allows in the cells it has not solved.
    ''' </summary>
    Public ReadOnly Property CandidateCount() As Integer
        Get
            Dim n As Integer = 0
            For Each c As Cell In Cells
                If c.Requires.IsNone Then n += c.DigitHash.Count
            Next
            Return n
        End Get
    End Property

    Public Sub UseSolvingTechniques(ByVal level As Integer)
        SolvingLevel = level
    End Sub

#End Region

#Region "Play Mode"

    ''' <summary>
    ''' Leaves setup mode when the givens have exactly one solution. SaveSetup only checks and
    ''' stores the givens in the collection; PlaySetup then fixes them, solves and rates the
    ''' puzzle and starts play with Pen1. In play mode there is nothing to do.
    ''' </summary>
    Public Function StartPlayMode(ByVal lt As LoadType) As Boolean
        If FillMode <> DrawMode.Setup Then Return True
        Dim su As Setup = Setups.Replace()
        CopyToSetup(su, False)
        LoadSetup(su)
        If Not New Generator(Me, Options.MaximumLevel, False, True).IsValid() Then
            SendMessage("The puzzle has no solution or more than one solution")
            Return False
        End If
        If lt = LoadType.SaveSetup Then Return True
        FillMode = DrawMode.Pen1
        LoadSetup(su)
        Solve()
        SaveForRestart()
        Return True
    End Function

#End Region

#Region "Solving"

    ''' <summary>
    ''' Solves from the user's current digits: resets the solver, places the givens and the
    ''' user's digits again with their marks, finds the solution for Brute Force, then takes one
    ''' round per step with the first enabled trick that succeeds until every cell is solved,
    ''' the solve fails or the solver surrenders.
    ''' </summary>
    Private Sub Solve()
        Dim su As New Setup
        CopyToSetup(su, True)
        LoadSetup(su, True)
        Dim gen As New Generator(Me, Options.MaximumLevel, False, True)
        gen.IsValid()
        Do While SolveCount < 81 And Not SolveFailed
            Rounds.AddNew()
            If SolveFailed Then Exit Do
            Dim done As Tricks.Trick = Nothing
            For Each t As Tricks.Trick In Tricks.EnabledItems
                If t.MinLevel <= SolvingLevel AndAlso t.Perform() Then
                    done = t
                    Exit For
                End If
            Next
            If done Is Nothing Or done Is Tricks.Surrender Then Exit Do
        Loop
        SolverScore = Rounds.GetScore
        If Not Quiet Then RaiseEvent ResetFinished()
    End Sub

    ''' <summary>
    ''' The first round of the last solve that still has a placement or an elimination to make in
    ''' the user's grid, or Nothing.
    ''' </summary>
    Public Function NextHint() As Round
        For i As Integer = 1 To Rounds.Count
            If Rounds.Item(i).Highlights.IsHint Then Return Rounds.Item(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills in the digits that every solution agrees on, and says how many solutions there are.
    ''' </summary>
    Public Sub SolveAll()
        Dim gen As New Generator(Me, Options.MaximumLevel, False, True)
        gen.ForcedSolve()
        UndoStack.Clear()
        RedoStack.Clear()
        RaiseEvent UndoRedoChanged(False, False)
    End Sub

    ''' <summary>
    ''' Solves again from the user's current digits, so the rounds and hints start here.
    ''' </summary>
    Public Sub ReSolve()
        Solve()
    End Sub

    ''' <summary>
    ''' Places digits while the next hint is a single.
    ''' </summary>
    Public Sub SolveAllSingles()
        Dim hint As Round = NextHint()
        Do While hint IsNot Nothing AndAlso hint.Trick.IsSingle
            For Each h As Highlight In hint.Highlights
                If h.Placement And h.Candidate.Cell.Contains.IsNone Then DoMove(h.Candidate.Cell, h.Candidate.Number)
            Next
            ' A placement the grid refused leaves the same hint, which ends the run.
            If NextHint() Is hint Then Exit Do
            hint = NextHint()
        Loop
    End Sub

#End Region

End Class
