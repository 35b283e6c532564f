' Finds a naked pair inside the intersection of a line and a box and removes both of its digits
' from every cell seen by both pair cells. Performed tries every pair of cells in each active
' segment and stops at the first pair that removes something. IsPair then logs the pair,
' highlights both houses and the four pair candidates, and records the 1-based box and line of the
' round.
Namespace Tricks
    Public NotInheritable Class LockedPair
        Inherits Trick

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Locked Pair", "LP", 40, True, 1)
            IsElimination = True
            IsPattern = True
            SearchBreak = True
            Description = "A naked pair in the intersection of a line and a box. Can be spotted in both ways."
        End Sub

        Protected Overrides Function Performed() As Boolean
            For Each sg As Segment In Grid.ActiveSegments
                ' The indices ic < jc visit each unordered cell pair of the segment once.
                For ic As Integer = 0 To sg.Count - 2
                    For jc As Integer = ic + 1 To sg.Count - 1
                        If IsPair(sg, sg.Members(ic), sg.Members(jc)) Then Return True
                    Next
                Next
            Next
            Return False
        End Function
        Private Function IsPair(ByVal sg As Segment, ByVal c1 As Cell, ByVal c2 As Cell) As Boolean
            ' Cells whose Requires is filled are not considered.
            If c1.Requires.IsFilled Or c2.Requires.IsFilled Then Return False
            Dim values As Hash = c1.DigitHash Or c2.DigitHash
            ' The two cells' digit sets together must hold exactly two digits.
            If values.Count <> 2 Then Return False
            ' Unbound cells for either digit of the pair, combined into one mask.
            Dim eliminate As BitMask = Grid.Values(values.Members(0)).MaskUnbound.Or(Grid.Values(values.Members(1)).MaskUnbound)
            ' Only cells that are peers of both pair cells and still hold one of the digits are
            ' targets. For two cells in one segment this reaches into both the line and the box.
            Dim elimin As BitMask = c1.PeerMask.And(c2.PeerMask).And(eliminate)
            ' A pair with nothing to remove is not reported, so the search goes on.
            If elimin.IsEmpty Then Return False
            Grid.Rounds.Current.SetTrick(Me, New LogItem(sg, c1, c2, values.Numbers(0), values.Numbers(1)), True)
            Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
            Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
            Grid.Rounds.Current.Highlights.AddFocus(c1.Candidates(values.Members(0)))
            Grid.Rounds.Current.Highlights.AddFocus(c1.Candidates(values.Members(1)))
            Grid.Rounds.Current.Highlights.AddFocus(c2.Candidates(values.Members(0)))
            Grid.Rounds.Current.Highlights.AddFocus(c2.Candidates(values.Members(1)))
            For Each m As Integer In elimin
                ' Each digit is eliminated only where that candidate is still SolverAvailable,
                ' since a target cell may hold just one of the two.
                If Grid.Cells(m).Candidates(values.Members(0)).SolverAvailable Then Grid.Cells(m).Candidates(values.Members(0)).Eliminate(True)
                If Grid.Cells(m).Candidates(values.Members(1)).SolverAvailable Then Grid.Cells(m).Candidates(values.Members(1)).Eliminate(True)
            Next
            Grid.Rounds.Current.Box = c1.Box.Index + 1
            ' Pair cells in the same row set Row; otherwise the column is recorded.
            If c1.Row Is c2.Row Then Grid.Rounds.Current.Row = c1.Row.Index + 1 Else Grid.Rounds.Current.Col = c1.Col.Index + 1

            Return True
        End Function

        ''' <summary>
        ''' Log text for a locked pair. It keeps the segment's two houses, both cells and the digits
        ''' formatted as "(a,b)".
        ''' </summary>
        Public NotInheritable Class LogItem : Inherits LogEntry
            Private hs1, hs2 As House
            Private ds As String
            Private c1, c2 As Cell
            Public Sub New(ByVal sg As Segment, ByVal c1 As Cell, ByVal c2 As Cell, ByVal n1 As Number, ByVal n2 As Number)
                ValuesAffected(n1.Index) = True
                ValuesAffected(n2.Index) = True
                ds = "(" & n1.Symbol & "," & n2.Symbol & ")"
                hs1 = sg.House1
                hs2 = sg.House2
                Me.c1 = c1
                Me.c2 = c2
            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "Cells " & c1.Name & " and " & c2.Name & " in the intersection of " & hs1.Name.ToLower & " and " & hs2.Name.ToLower & " only allow digits " & ds & ". These two digits are 'locked' in the intersection and can no longer appear anywhere else in these two houses. All remaining candidates will be eliminated."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "The intersection of " & hs1.Name.ToLower & " and " & hs2.Name.ToLower & " has a naked pair for digits " & ds
                End Get
            End Property
            Public Overrides Function VagueHint(ByVal rnd As System.Random) As String
                ' rnd.Next(4) returns 0 to 3, picking one of four hint wordings at random.
                Select Case rnd.Next(4)
                    Case 0
                        Return "Check the candidates in " & hs1.Name.ToLower
                    Case 1
                        Return "There is a locked pair in the grid"
                    Case 2
                        Return "Something can be done with digits " & ds
                    Case Else
                        Return "Check the candidates in " & hs2.Name.ToLower
                End Select
            End Function
        End Class
    End Class
End Namespace
