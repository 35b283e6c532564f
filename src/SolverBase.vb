''' <summary>
''' Shared driver for the solvers. Solve runs Initialize, clears each cell's SolverValue and
''' SolverMixed, then calls Reset and SolveOnce MaximumRepeats times, timing the loop to report an
''' average. Subclasses call SolutionFound for each solution; it keeps SolutionCount and Valid and
''' clears Continue at MaximumSolutions. On the last repeat in Solve or Complete mode, SolutionFound
''' calls SaveSolution to merge the solution into the cells. After Cleanup, ApplySolution writes
''' merged values into the grid and ReportResult sends a message.
''' </summary>
Public Class SolverBase

#Region "Declarations"

    Protected Grid As Sudoku.Grid

    Public Mode As Sudoku.SolverMode

    Public MaximumRepeats As Integer

    Public SendResultMessage As Boolean

    Private StartInitializeTick As Integer

    Private SolverStartedTick As Integer

    Private FirstSolutionFoundTick As Integer

    Private SolverFinishedTick As Integer

    Private RepeatCount As Integer

    ''' <summary>
    ''' LinkDancer's search stops when this is False; Solve sets it to True before each run.
    ''' </summary>
    Protected [Continue] As Boolean

#End Region

#Region " Properties "

    Public MaximumSolutions As Integer

    Public SolutionCount As Integer

    ''' <summary>
    ''' True only while exactly one solution has been found in the current run.
    ''' </summary>
    Public Valid As Boolean

#End Region

#Region "Construction"

    Public Sub New(ByVal grid As Grid)
        Me.Grid = grid
        Me.MaximumRepeats = 1
        Me.MaximumSolutions = 100000
        Me.Mode = SolverMode.Solve
        Me.SendResultMessage = True
    End Sub

#End Region

#Region "Solve Methods"

    Public Sub Solve()

        Me.StartInitializeTick = Environment.TickCount
        Me.Initialize()

        ' Clear previous Solution
        For Each Cell As Cell In Me.Grid.Cells
            Cell.SolverValue = Digit.None
            Cell.SolverMixed = False
        Next

        Me.RepeatCount = 0
        Me.SolverStartedTick = Environment.TickCount

        ' Solve the puzzle until finished or
        ' Initialization count (to establish speed) is reached.
        While Me.RepeatCount < Me.MaximumRepeats
            ' Counts and flags restart each repeat, so the reported result is that of the last
            ' run.
            Me.Reset()
            Me.RepeatCount += 1
            Me.SolutionCount = 0
            Me.Valid = False
            Me.[Continue] = True
            Me.SolveOnce()
        End While

        Me.SolverFinishedTick = Environment.TickCount

        Me.Cleanup()

        ' Complete mode applies values only for a unique solution, Solve mode applies whatever was
        ' merged, and other modes apply nothing.
        If (Me.Mode = SolverMode.Complete And Me.Valid) Or Me.Mode = SolverMode.Solve Then
            Me.ApplySolution()
        End If

        If Me.SendResultMessage Then Me.ReportResult()

    End Sub

    Private ReadOnly Property Duration() As Single
        Get
            ' Average per repeat; for example, 500 ticks over 10 repeats gives 50 ms.
            Return CSng(Me.SolverFinishedTick - Me.SolverStartedTick) / Me.RepeatCount
        End Get
    End Property

    Private ReadOnly Property DurationString() As String
        Get

            Dim Value As Single = Me.Duration

            ' 2000 or more shows whole seconds, 2 or more shows whole milliseconds, and smaller
            ' values show three decimals, so 0.25 gives 0.250ms.
            If Value >= 2000 Then
                Return CInt(Value / 1000).ToString & " sec"
            ElseIf Value >= 2 Then
                Return CInt(Value).ToString & " ms"
            Else
                Dim Text As String = Value.ToString("0.000")
                Return Text & "ms"
            End If
        End Get
    End Property

    Private Sub ReportResult()

        If Me.Mode = SolverMode.Count Then
            Me.Grid.SendMessage(Me.SolutionCount & " solutions found in " & Me.DurationString)
            Return
        End If

        ' An invalid result is reported by count: none, an exact number below MaximumSolutions, or
        ' a lower bound once that limit was reached.
        If Not Me.Valid Then
            If Me.SolutionCount = 0 Then
                Me.Grid.SendMessage("The puzzle has no solution")
            ElseIf Me.SolutionCount < Me.MaximumSolutions Then
                Me.Grid.SendMessage("The puzzle has " & Me.SolutionCount & " solutions")
            Else
                Me.Grid.SendMessage("The puzzle has at least " & Me.MaximumSolutions & " solutions")
            End If

        ElseIf Me.Mode = SolverMode.Validity Then
            Me.Grid.SendMessage("The puzzle is valid")
        Else
            Me.Grid.SendMessage("Solution found in " & Me.DurationString)
        End If

    End Sub

    Private Sub ApplySolution()
        For Each C As Cell In Me.Grid.Cells
            ' Only cells whose single merged value differs from what they hold are touched.
            If (C.Contains = Digit.None Or C.Contains <> C.SolverValue) And Not C.SolverMixed And C.SolverValue <> Digit.None Then
                If Me.Mode = SolverMode.Solve Then
                    If C.Contains = Digit.None Then
                        C.Contains = C.SolverValue
                        C.Status = CellStatus.Hint
                    Else
                        C.Contains = C.SolverValue
                        C.Status = CellStatus.Correction
                    End If
                Else
                    ' In Complete mode the value is logged, made a required candidate, and the
                    ' solver queue runs so its effects spread.
                    If C.Requires <> C.SolverValue Then
                        Me.Grid.CountBF += 1
                        Me.Grid.Log.Add(New LogBruteForceSolution(C.Values(C.SolverValue)))
                        C.Values(C.SolverValue).SetRequired()
                        Me.Grid.ProcessSolverQueue()
                    End If

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reports the grid's current values as the one solution, then withdraws it when fewer than 81
    ''' cells are filled.
    ''' </summary>
    Protected Overridable Sub SolveOnce()
        ' When the grid already has 81 values, then it is invalid or already solved

        Me.SolutionFound()

        If Me.Grid.FillCount < 81 Then
            Me.Valid = False
            Me.SolutionCount = 0
        End If
    End Sub

#End Region

#Region "Virtual Methods"

    Protected Overridable Sub Initialize()
    End Sub

    Protected Overridable Sub Reset()
    End Sub

    Protected Overridable Sub Cleanup()
    End Sub

#End Region

#Region "Non Overridable Methods"

    ''' <summary>
    ''' With the default MaximumSolutions of 100000, the 100000th solution stops the search; Count
    ''' mode is not stopped here.
    ''' </summary>
    Protected Sub SolutionFound()

        Me.SolutionCount += 1

        If Me.SolutionCount = 1 Then
            If Me.RepeatCount = 1 Then Me.FirstSolutionFoundTick = Environment.TickCount
            Me.Valid = True
        Else
            Me.Valid = False
            If Me.Mode <> SolverMode.Count Then
                If Me.SolutionCount = Me.MaximumSolutions Then Me.[Continue] = False
            End If
        End If

        If Me.RepeatCount = Me.MaximumRepeats And (Me.Mode = SolverMode.Solve Or Me.Mode = SolverMode.Complete) Then
            Me.SaveSolution()
        End If

    End Sub

    ''' <summary>
    ''' Copies each cell's required digit into SolverValue.
    ''' </summary>
    Protected Overridable Sub SaveSolution()
        For Each Cell As Cell In Me.Grid.Cells
            If Cell.Requires <> Digit.None Then Cell.SolverValue = Cell.Requires
        Next
    End Sub

#End Region

End Class
