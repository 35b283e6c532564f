' Finds a digit locked where a segment's two houses meet, then removes it from the rest of the
' second house. Performed scans active basic segments and their digits. FoundInSegment stops at
' the first segment where LockedInHouse1 holds, so each call makes at most one round of
' eliminations. It also logs and highlights that round. LogItem turns the recorded house and unit
' into the step's texts.
Namespace Tricks
Public NotInheritable Class LockedCandidates1
	Inherits Trick
	Public Sub New(ByVal g As Grid, ByVal n As Integer)
		MyBase.New(g, n, "Locked Candidates 1", "L1", 50, True, 1)
		Me.IsElimination = True
		Me.IsPattern = True
		Me.IsSingleDigit = True
		Me.Description = "Candidates locked in the intersection of a line and a box. Eliminations in the line. Also known as Pointing Pair."
	End Sub

	Protected Overrides Function Performed() As Boolean
		For Each sg As Segment In Me.Grid.ActiveBasicSegments
			' A segment with zero or one unsolved cell is skipped before any digit is tested.
			If sg.UnsolvedCount <= 1 Then Continue For
			For Each d As Integer In sg.DigitHash
				' Returning on the first success leaves later segments and digits for a later
				' call.
				If Me.FoundInSegment(sg, d) Then Return True
			Next
		Next
		Return False
	End Function

	Private Function FoundInSegment(ByVal sg As Segment, ByVal dg As Integer) As Boolean
		If Not sg.LockedInHouse1(dg) Then Return False
		' The round is labeled with this trick and its LogItem before any candidate changes.
		Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(sg.House1, sg.House2.Units(dg)), True)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
		For Each x As Integer In sg.House2.Units(dg).SolverHash
			Me.Grid.Rounds.Current.Highlights.AddFocus(sg.House2.Units(dg).Candidates(x))
		Next
		' Each cell index from GetSurplus2 loses candidate dg, and this loop is the only step that
		' changes the grid.
		For Each i As Integer In sg.GetSurplus2(dg)
			Me.Grid.Cells(i).Candidates(dg).Eliminate(True)
		Next
		Me.Grid.Rounds.Current.Number = sg.House1.Units(dg).Number
		' House2 is reported as row or column according to its division type, and House1's index
		' goes to Box. Indexes are stored plus one, so index 0 becomes 1. Any other division type
		' leaves Row and Col unset.
		Select Case sg.House2.Division.Type
			Case HouseType.Column : Me.Grid.Rounds.Current.Col = sg.House2.Index + 1
			Case HouseType.Row : Me.Grid.Rounds.Current.Row = sg.House2.Index + 1
		End Select
		Me.Grid.Rounds.Current.Box = sg.House1.Index + 1
		Return True
	End Function

	Public NotInheritable Class LogItem
		Inherits LogEntry
		Private hs As House
		Private hv As Unit
		Public Sub New(ByVal hs As House, ByVal hv As Unit)
			' Flags the unit's Index in ValuesAffected. hs is the house named as holding the only
			' candidates, and hv is the unit whose house loses them.
			Me.ValuesAffected(hv.Index) = True
			Me.hs = hs
			Me.hv = hv
		End Sub
		Public Overrides ReadOnly Property Description() As String
			Get
				Return "Digit " + Me.hv.Number.Symbol + " in " + Me.hv.House.Name.ToLower + " must be placed in one of those 3 cells shared with " + Me.hs.Name.ToLower + ". This causes digit " + Me.hv.Number.Symbol + " to be eliminated from the remaining 6 cells in " + Me.hv.House.Name.ToLower + "."
			End Get
		End Property
		Public Overrides ReadOnly Property Text() As String
			Get
				Return Me.hs.Name + " only has candidates for digit " + Me.hv.Number.Symbol + " in " + Me.hv.House.Name.ToLower
			End Get
		End Property
		Public Overrides Function VagueHint(ByVal rnd As Random) As String
			' rnd.Next(4) gives 0 to 3, so Case Else handles 3 and each of the four hints is
			' equally likely.
			Select Case rnd.Next(4)
				Case 0 : Return "Check the candidates in " + Me.hs.Name.ToLower
				Case 1 : Return "Time to search for locked candidates"
				Case 2 : Return "Something can be done with digit " + Me.hv.Number.Symbol
				Case Else : Return "Do we really need all the candidates in " + Me.hv.House.Name.ToLower + "?"
			End Select
		End Function
	End Class
End Class
End Namespace
