' Builds a fresh Sudoku.Tables.State over the grid for this trick on every call and returns the
' result of its FoundVerities call as this trick's outcome.
Namespace Tricks
    Public NotInheritable Class TableVerity
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Table Verity", "TV", 600, False, 4)
            IsElimination = True
            SearchBreak = True
            Description = "The implications of set of candidates are tested to find a common elimination."
        End Sub

        Protected Overrides Function Performed() As Boolean
            Dim newtables As New Sudoku.Tables.State(Me.Grid, Me)
            Return newtables.FoundVerities()
        End Function

    End Class
End Namespace
