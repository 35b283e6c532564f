' Mirrors the line-to-box check: a digit locked in a segment's second house is eliminated from the
' surplus cells of the first house. Performed walks active basic segments and their digits and
' stops at the first hit, so at most one round of eliminations is made per call. FoundInSegment
' logs, highlights and eliminates. LogItem turns the house and unit into texts.
Namespace Tricks
Public NotInheritable Class LockedCandidates2
	Inherits Trick
	Public Sub New(ByVal g As Grid, ByVal n As Integer)
		MyBase.New(g, n, "Locked Candidates 2", "L2", 60, True, 2)
		Me.IsElimination = True
		Me.IsPattern = True
		Me.IsSingleDigit = True
		Me.Description = "Candidates locked in the intersection of a line and a box. Eliminations in the box. Of the two types, this one is more difficult to spot."
	End Sub

	Protected Overrides Function Performed() As Boolean
		For Each sg As Segment In Me.Grid.ActiveBasicSegments
			' Segments with zero or one unsolved cell offer nothing to test and are skipped.
			If sg.UnsolvedCount <= 1 Then Continue For
			For Each d As Integer In sg.DigitHash
				If Me.FoundInSegment(sg, d) Then Return True
			Next
		Next
		Return False
	End Function

	Private Function FoundInSegment(ByVal sg As Segment, ByVal dg As Integer) As Boolean
		' Roles are swapped against the first kind: LockedInHouse2 is the test, House2 is the
		' logged house, and House1's unit supplies the focus candidates.
		If Not sg.LockedInHouse2(dg) Then Return False
		Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(sg.House2, sg.House1.Units(dg)), True)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
		For Each x As Integer In sg.House1.Units(dg).SolverHash
			Me.Grid.Rounds.Current.Highlights.AddFocus(sg.House1.Units(dg).Candidates(x))
		Next
		' GetSurplus1 supplies the cell indexes that lose candidate dg.
		For Each i As Integer In sg.GetSurplus1(dg)
			Me.Grid.Cells(i).Candidates(dg).Eliminate(True)
		Next
		' Reporting matches the first kind. The number comes from House1's unit, House2 goes to
		' row or column by its division type, and House1's index goes to Box, each stored plus
		' one.
		Me.Grid.Rounds.Current.Number = sg.House1.Units(dg).Number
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
			Me.ValuesAffected(hv.Index) = True
			Me.hs = hs
			Me.hv = hv
		End Sub
		Public Overrides ReadOnly Property Description() As String
			Get
				' Uses hv.Value where the first kind uses the digit symbol, and lower-cases both
				' house names.
				Return Me.hv.Value + " in " + Me.hv.House.Name.ToLower + " must be placed in one of those 3 cells shared with " + Me.hs.Name.ToLower + ". This causes digit " + Me.hv.Number.Symbol + " to be eliminated from the remaining 6 cells in " + Me.hv.House.Name.ToLower + "."
			End Get
		End Property
		Public Overrides ReadOnly Property Text() As String
			Get
				Return Me.hs.Name + " only has candidates for " + Me.hv.Value + " in " + Me.hv.House.Name.ToLower
			End Get
		End Property
		Public Overrides Function VagueHint(ByVal rnd As Random) As String
			' Next(4) yields 0 to 3, and Case Else takes 3.
			Select Case rnd.Next(4)
				Case 0 : Return "Check the candidates in " + Me.hs.Name.ToLower
				Case 1 : Return "Time to search for locked candidates"
				Case 2 : Return "Something can be done with " + Me.hv.Value
				Case Else : Return "Do we really need all the candidates in " + Me.hv.House.Name.ToLower + "?"
			End Select
		End Function
	End Class
End Class
End Namespace
