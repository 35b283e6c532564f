Namespace Tricks
    ''' <summary>
    ''' Places one digit taken from the known solution into an unplaced cell.
    ''' </summary>
    Public NotInheritable Class BruteForce
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Brute Force", "BF", 1200, False, 4)
            IsElimination = False
            IsPlacement = True
            AssumesUniqueness = True
            SearchBreak = True
            Description = "Unmovable. The program has used the Dancing Links algorithm (DLX) to find the solution. The solving order has become irrelevant. A random placement from the solution is selected. Technically, this is the same as a lucky guess."
        End Sub

        Protected Overrides Function Performed() As Boolean
            Dim best As Sudoku.Cell = Nothing, c As Sudoku.Cell, cd As Candidate, s As Integer
            Dim bestscore As Integer = 0
            'loop over all cells, otherwise we have to return and re-doo the loop
            For Each c In Grid.Cells
                ' Only cells with nothing required yet and a known solution (zero or more) are
                ' candidates.
                If c.Requires.IsNone And c.Solution >= 0 Then
                    If best Is Nothing Then
                        best = c
                        bestscore = c.TotalConstraintSize
                    Else
                        s = c.TotalConstraintSize
                        ' A strict comparison means that on equal scores the first cell in grid
                        ' order wins.
                        If s > bestscore Then
                            best = c
                            bestscore = s
                        End If
                    End If
                End If
            Next
            'this means it should so an walk over all cells
            'but of the cell is found it will be explored
            'there are no more real tricky possibilities
            'we could avoid duplicates within this calsss
            'but it will run only once anyway 
            If best Is Nothing Then Return False
            'there are valid solutions...
            cd = best.Candidates(best.Solution)
            Grid.Rounds.Current.SetTrick(Me, New LogItem(cd), False)
            Grid.Rounds.Current.Highlights.AddPlacement(cd)
            ' The digit placed always comes from best.Solution, never from a choice among its
            ' remaining candidates.
            best.Candidates(best.Solution).SetRequired()
            Return True
        End Function
        Private NotInheritable Class LogItem
            Inherits LogEntry
            Private cd As Sudoku.Candidate
            Public Sub New(ByVal cd As Candidate)
                Me.cd = cd
            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "At this point, no further logical deductions can be made with the selected techniques. To check the validity of the puzzle, Brute Force will be called into action."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Brute Force used to place digit " & cd.Number.Symbol & " in " & cd.Cell.Name
                End Get
            End Property
        End Class
    End Class
End Namespace
