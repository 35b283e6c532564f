' Places a digit in a house that has only one open cell left. The search walks the active houses
' and their disjoint sets and stops at the first set of size one. It then logs and highlights that
' placement for the current round and marks the candidate required. At most one placement is made
' per call, so the caller must call again for the next one.
Namespace Tricks

    Public NotInheritable Class FullHouse
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Full House", "FH", 4, True, 0)
            IsPlacement = True
            IsSingle = True
            IsSingleDigit = True
            Description = "A row, column or box has only a single empty cell left. Very easy to spot."
        End Sub
        Protected Overrides Function Performed() As Boolean
            'find the only cell left in unit
            For Each h As House In Grid.ActiveHouses
                For Each ds As DisjointSet In h.DisjointSets
                    ' A set of any other size is skipped, so the .Value reads below are only made
                    ' on single-member sets.
                    If ds.Size <> 1 Then Continue For
                    'there is only one cell to fill
                    'look it up!
                    Dim m As Sudoku.Cell = h.Cells(ds.CellHash.Value) 'this is faster!
                    'its implicit only one cell can contain the not found value!
                    'since we look for ONE value, the notffound hash will always hold one member!
                    Dim c As Sudoku.Candidate = m.Candidates(ds.DigitHash.Value)
                    'we have a winner!
                    Grid.Rounds.Current.SetTrick(Me, New LogItem(c, h), False)
                    Grid.Rounds.Current.Highlights.AddPlacement(c)
                    Grid.Rounds.Current.Highlights.AddHouse(h)
                    Grid.Rounds.Current.Number = c.Number
                    ' The round stores one-based positions, so a cell at row index 0 is recorded
                    ' as Row 1; the same holds for column and box.
                    Grid.Rounds.Current.Row = m.Row.Index + 1
                    Grid.Rounds.Current.Col = m.Col.Index + 1
                    Grid.Rounds.Current.Box = m.Box.Index + 1
                    c.SetRequired()
                    ' Returning on the first hit leaves every other house for a later call.
                    Return True
                Next
            Next

            Return False
        End Function
        Public NotInheritable Class LogItem
            Inherits LogEntry
            Private cd As Candidate
            Private hs As House
            Public Sub New(ByVal cd As Candidate, ByVal hs As House)
                ' Marks the placed digit, by the candidate's index, as touched by this log entry.
                ValuesAffected(cd.Index) = True
                Me.cd = cd
                Me.hs = hs
            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "The last empty cell in " & hs.Name & " is " & cd.Cell.Name & ". The only missing digit in " & hs.Name & " is " & cd.Number.Symbol & ". You can place this digit in the empty cell."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return hs.Name & " has one empty cell for the final digit " & cd.Number.Symbol
                End Get
            End Property
            Public Overrides Function VagueHint(ByVal rnd As Random) As String
                ' rnd.Next(4) yields 0 to 3, so Case Else covers exactly the value 3 and each of
                ' the four hints can come up.
                Select Case rnd.Next(4)
                    Case 0
                        Return "I love these old Crowded House songs..."
                    Case 1
                        Return "There is one empty cell in a house"
                    Case 2
                        Return "There is one place left for digit " & cd.Number.Symbol
                    Case Else
                        Return "Take a closer look at " & hs.Name.ToLower
                End Select
            End Function
        End Class

    End Class
End Namespace
