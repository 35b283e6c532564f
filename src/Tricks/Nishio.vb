' Removes a digit's candidates from cells that are not set in that digit's
' Grid.Values(x).Candidates mask, row by row. Digits are tried in order 0 to 8, and the first
' digit with any removal ends the call. A digit without removals is stamped with this trick's
' Index, so later calls skip it.
Namespace Tricks
    Public NotInheritable Class Nishio
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Nishio", "NT", 400, False, 4)
            IsElimination = True

            IsSingleDigit = True
            SearchBreak = True
            Description = "a.k.a Template check. All possible placements for a single digit are verified against a set of templates. Candidates that do not occur in any of the templates are emilinated."
        End Sub

        Protected Overrides Function Performed() As Boolean
            Dim x As Integer

            Dim dis As Boolean = False
            Dim lasttrick As LogItem = Nothing
            For x = 0 To 8
                ' A digit stamped with this trick's Index or higher was already checked and is
                ' skipped.
                If Grid.Values(x).CheckedForTrick >= Index Then Continue For 'single pass/turn
                For Each h As House In grid.Rows.Houses
                    ' A row whose unit for this digit has a Requires value of 0 or more is
                    ' skipped.
                    If h.Units(x).Requires >= 0 Then Continue For
                    For Each m As Cell In h.Cells
                        If Not m.Candidates(x).SolverAvailable Then Continue For
                        ' A set entry for this cell keeps the candidate; only unset cells are
                        ' eliminated.
                        If Grid.Values(x).Candidates(m.Index) Then Continue For
                        'exclusion
                        If Not dis Then
                            lasttrick = New LogItem(x)
                            Grid.Rounds.Current.SetTrick(Me, lasttrick, True)
                            dis = True
                        End If
                        m.Candidates(x).Eliminate(True)
                        ' Count is read by the log texts only when they are shown. So it reports
                        ' the total for this digit, even though the entry was logged before the
                        ' first elimination.
                        lasttrick.Count += 1
                    Next
                Next
                'give generate the others a chance to refill the Exclusions.
                If dis Then Return True
                ' Stamping happens only when this digit removed nothing. A digit with removals
                ' returned above unstamped and is checked again on a later call.
                Grid.Values(x).CheckedForTrick = Index 'as long as grid tail is not in the index all good!
            Next


            Return False
        End Function

        Private NotInheritable Class LogItem
            Inherits LogEntry
            Private v As Integer
            Public Count As Integer
            Public Sub New(ByVal v As Integer)
                Me.v = v
                Count = 0
                ValuesAffected(v) = True
            End Sub
            Private ReadOnly Property vs() As String
                Get
                    Return Numbers.Item(v).Symbol
                End Get
            End Property
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "All possible configurations for Digit " & vs & " based on the remaining candidates were checked against the templates. " & Count & " candidates did not fit into any of these configurations and can be eliminated."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return Count & " candidates for Digit " & vs & " eliminated by a Nishio/template check"
                End Get
            End Property
        End Class
    End Class
End Namespace
