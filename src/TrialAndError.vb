Public NotInheritable Class TrialAndError
    Inherits SolverBase

#Region "Overrides"

    Protected Overrides Sub SolveOnce()
        ' One backup serves all trials. It is saved before each trial and restored after it.
        Dim GridBackup As New Grid.Backup(Me.Grid, False)

        Dim FailDetected As Boolean

        For Each Cell As Cell In Me.Grid.Cells

            If Cell.Requires = Digit.None Then
                For Each Trial As Candidate In Cell.Values
                    If Trial.Status = CandidateStatus.Available Then

                        ' Logging is off so the trial's moves are not recorded. It is back on
                        ' before any elimination is logged.
                        Me.Grid.Log.Enabled = False

                        ' Backup the grid and Set the cell value
                        GridBackup.Save()
                        Cell.SetValue(Trial.Digit, CellStatus.Hint, True)

                        ' will process all solver steps and their side effects
                        FailDetected = Me.Grid.SolveFailed

                        ' Restore the grid
                        GridBackup.Restore()
                        Me.Grid.Log.Enabled = True

                        ' if the grid fails, it means the value being tried is not possible to fit in the grid
                        ' this means that value can be eliminated from the cell
                        If FailDetected Then
                            ' Setting a value for cell failed, so it can be eliminated
                            Me.Grid.Log.Add(New LogCellValueFailedWhenTried(Trial))
                            ' This runs after the restore, so the elimination and its propagation
                            ' apply to the real grid.
                            Trial.Eliminate()
                            ' Process to propagate the side effects of the Candidate.Eliminate above.
                            Me.Grid.ProcessSolverQueue()
                        End If

                    End If
                Next
            End If
        Next

        ' A solution is reported only when the eliminations have filled all 81 cells.
        If Me.Grid.SolveCount = 81 Then SolutionFound()

    End Sub

#End Region

#Region "Construction"

    Public Sub New(ByVal grid As Grid)
        MyBase.New(grid)
    End Sub

#End Region

End Class
