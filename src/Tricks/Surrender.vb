' Marks the grid as failed to solve and logs a surrender step for the current round, returning
' True so the step is recorded. The trick cannot be disabled.
Namespace Tricks
    Public NotInheritable Class Surrender
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Surrender", "SR", 9000, True, 4, String.Empty)
            SearchBreak = True
            ' CanDisable is set False here, in line with the description that this step cannot be
            ' disabled.
            CanDisable = False
            Description = "Unmovable. Cannot be disabled. This is not a solving technique, but a step that is encountered when SudoCue has failed to solve the puzzle, because the puzzle is invalid or because you have disabled too many solving techniques."
        End Sub

        Protected Overrides Function Performed() As Boolean
            'SolveFailed used to distinguish solved puzzles from unsolved puzzles
            'use >> File, Save As HTML
            Grid.SolveFailed = True
            ' The log entry has fixed texts and carries no cell or digit.
            Grid.Rounds.Current.SetTrick(Me, New LogItem, False)
            ' True is returned unconditionally, so every call records a surrender step and sets
            ' SolveFailed.
            Return True
        End Function
        Private NotInheritable Class LogItem
            Inherits LogEntry
            Public Sub New()

            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "The current set of solving techniques cannot solve this puzzle. Either the puzzle is incomplete or you are missing relevant information. There are Sudoku variations with additional constraints, which are supported by SudoCue. You have to select the correct variation before you load a puzzle."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Solver surrenders"
                End Get
            End Property
        End Class
    End Class
End Namespace
