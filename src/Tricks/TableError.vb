Namespace Tricks
    Public NotInheritable Class TableError
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Table Conflict", "TC", 600, False, 4)
            IsElimination = True
            SearchBreak = True
            'TableError is actually a search algoirthm, not a tricky solving technique
            'used when all else fails, but will always find a solution to a proper puzzle
            AdminScore = 1000 'used to not show up during the grading of puzzles...
            Description = "The implications of a candidate are tested until a contradiction is detected."
        End Sub

        ''' <summary>
        ''' A new table state is built on every call, so no table data carries over between calls.
        ''' The result is whatever FoundContradictions reports.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean
            Dim hit As Boolean
            Dim newtables As New Sudoku.Tables.State(Me.Grid, Me)
            hit = newtables.FoundContradictions()
            Return hit
        End Function

    End Class
End Namespace
