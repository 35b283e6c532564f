' Applies the locked-candidate test to extra segments in both directions. Each active extra
' segment with more than one unsolved cell is scanned digit by digit. FoundInSegment1 is tried
' first: the digit is locked in House1 and eliminated from GetSurplus2. FoundInSegment2 follows:
' locked in House2, eliminated from GetSurplus1. The first success ends the call. Both record the
' round through the shared LogItem and highlight both houses.
Namespace Tricks
Public NotInheritable Class LockedCandidates3
	Inherits Trick
	Public Sub New(ByVal g As Grid, ByVal n As Integer)
		MyBase.New(g, n, "Locked Candidates 3", "L3", 65, True, 2)
		Me.IsElimination = True
		Me.IsPattern = True
		Me.IsSingleDigit = True
		Me.Description = "Candidates locked in the intersection of a line or box and an extra variation constraint. Eliminations can be made in both directions."
	End Sub

	Protected Overrides Function Performed() As Boolean
		For Each sg As Segment In Me.Grid.ActiveExtraSegments
			If sg.UnsolvedCount <= 1 Then Continue For
			For Each d As Integer In sg.DigitHash
				' Both directions are checked for the same digit before the next digit. If the
				' first fires, the second waits for a later call.
				If Me.FoundInSegment1(sg, d) Then Return True
				If Me.FoundInSegment2(sg, d) Then Return True
			Next
		Next
		Return False
	End Function

	Private Function FoundInSegment1(ByVal sg As Segment, ByVal dg As Integer) As Boolean
		If Not sg.LockedInHouse1(dg) Then Return False
		' House1 is the logged locked house here. House2's unit gives the focus candidates, and
		' House2's surplus cells lose the digit.
		Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(sg.House1, sg.House2.Units(dg)), True)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
		For Each x As Integer In sg.House2.Units(dg).SolverHash
			Me.Grid.Rounds.Current.Highlights.AddFocus(sg.House2.Units(dg).Candidates(x))
		Next
		For Each i As Integer In sg.GetSurplus2(dg)
			Me.Grid.Cells(i).Candidates(dg).Eliminate(True)
		Next
		Me.Grid.Rounds.Current.Number = sg.House1.Units(dg).Number
		' Only House1 is reported, in whichever of Col, Row or Box matches its division type, plus
		' one. House2 is not written to the round, and other division types write no location.
		Select Case sg.House1.Division.Type
			Case HouseType.Column : Me.Grid.Rounds.Current.Col = sg.House1.Index + 1
			Case HouseType.Row : Me.Grid.Rounds.Current.Row = sg.House1.Index + 1
			Case HouseType.Box : Me.Grid.Rounds.Current.Box = sg.House1.Index + 1
		End Select
		Return True
	End Function

	Private Function FoundInSegment2(ByVal sg As Segment, ByVal dg As Integer) As Boolean
		If Not sg.LockedInHouse2(dg) Then Return False
		' Roles swap: the digit is locked in House2, and House1's unit supplies both the focus
		' candidates and the surplus cells.
		Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(sg.House2, sg.House1.Units(dg)), True)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
		For Each x As Integer In sg.House1.Units(dg).SolverHash
			Me.Grid.Rounds.Current.Highlights.AddFocus(sg.House1.Units(dg).Candidates(x))
		Next
		For Each i As Integer In sg.GetSurplus1(dg)
			Me.Grid.Cells(i).Candidates(dg).Eliminate(True)
		Next
		' Number and location still come from House1, even though House2 is the locked house in
		' this direction.
		Me.Grid.Rounds.Current.Number = sg.House1.Units(dg).Number
		Select Case sg.House1.Division.Type
			Case HouseType.Column : Me.Grid.Rounds.Current.Col = sg.House1.Index + 1
			Case HouseType.Row : Me.Grid.Rounds.Current.Row = sg.House1.Index + 1
			Case HouseType.Box : Me.Grid.Rounds.Current.Box = sg.House1.Index + 1
		End Select
		Return True
	End Function

	Public NotInheritable Class LogItem
		Inherits LogEntry
		Private hs As House
		Private hv As Unit
		Public Sub New(ByVal hs As House, ByVal hv As Unit)
			Me.ValuesAffected(hv.Index) = True
			Me.hs = hs
			Me.hv = hv
		End Sub
		Public Overrides ReadOnly Property Description() As String
			Get
				' Unlike the other locked-candidate logs, house names keep their case here.
				Return Me.hv.Value + " in " + Me.hv.House.Name + " must be placed in one of those 3 cells shared with " + Me.hs.Name + ". This causes Digit " + Me.hv.Number.Symbol + " to be eliminated from the remaining 6 cells in " + Me.hv.House.Name + "."
			End Get
		End Property
		Public Overrides ReadOnly Property Text() As String
			Get
				Return Me.hs.Name + " only has candidates for " + Me.hv.Number.Symbol + " in " + Me.hv.House.Name
			End Get
		End Property
		Public Overrides Function VagueHint(ByVal rnd As Random) As String
			' Next(4) gives 0 to 3, and Case Else covers 3.
			Select Case rnd.Next(4)
				Case 0 : Return "Check the candidates in " + Me.hs.Name.ToLower
				Case 1 : Return "Time to search for locked candidates"
				Case 2 : Return "Something can be done with " + Me.hv.Number.Symbol
				Case Else : Return "Do we really need all the candidates in " + Me.hv.House.Name.ToLower + "?"
			End Select
		End Function
	End Class
End Class
End Namespace
