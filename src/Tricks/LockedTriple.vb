' Finds three cells of an active segment whose combined candidates are exactly three digits, then
' removes those digits from cells that see all three. Performed enumerates each unordered triple
' of segment members in index order. IsTriple tests, logs, highlights and eliminates. The first
' triple with at least one cell to clear ends the call. LogItem keeps the segment's houses, the
' three cells and a digit string for the texts.
Namespace Tricks
Public NotInheritable Class LockedTriple
	Inherits Trick
	Public Sub New(ByVal g As Grid, ByVal n As Integer)
		MyBase.New(g, n, "Locked Triple", "LT", 60, True, 1)
		Me.IsElimination = True
		Me.IsPattern = True
		Me.Description = "A naked triple in the intersection of a line and a box. When one of the candidates is spotted as locked in the intersection, there is a reasonable chance to spot the other two."
	End Sub

	Protected Overrides Function Performed() As Boolean
		For Each sg As Segment In Me.Grid.ActiveSegments
			' Fewer than three members cannot form a triple.
			If sg.Count < 3 Then Continue For
			' The bounds keep a < b < c, so each combination is tried once: 4 members give
			' (0,1,2), (0,1,3), (0,2,3) and (1,2,3).
			For a As Integer = 0 To sg.Count - 3
				For b As Integer = a + 1 To sg.Count - 2
					For c As Integer = b + 1 To sg.Count - 1
						If Me.IsTriple(sg, sg.Members(a), sg.Members(b), sg.Members(c)) Then Return True
					Next
				Next
			Next
		Next
		Return False
	End Function

	Private Function IsTriple(ByVal sg As Segment, ByVal c1 As Cell, ByVal c2 As Cell, ByVal c3 As Cell) As Boolean
		' A cell whose Requires is filled rejects the triple. Or evaluates all three tests without
		' short-circuiting.
		If c1.Requires.IsFilled Or c2.Requires.IsFilled Or c3.Requires.IsFilled Then Return False
		Dim ds As Hash = c1.DigitHash Or c2.DigitHash Or c3.DigitHash
		' The union of the three cells' digits must be exactly three. For example, {1,4}, {4,7}
		' and {1,7} unite to {1,4,7} and pass, while {1,4}, {4,7} and {2,7} give four digits and
		' fail.
		If ds.Count <> 3 Then Return False
		' mk is the union of MaskUnbound for the three digits, looked up by ds.Members.
		Dim mk As BitMask = Me.Grid.Values(ds.Members(0)).MaskUnbound.Or(Me.Grid.Values(ds.Members(1)).MaskUnbound).Or(Me.Grid.Values(ds.Members(2)).MaskUnbound)
		' Intersecting the three peer masks keeps only cells that see every triple cell. The And
		' with mk then limits them to cells in some digit's unbound mask.
		Dim elms As BitMask = c1.PeerMask.And(c2.PeerMask).And(c3.PeerMask).And(mk)
		' A valid triple with nothing to remove is not reported, and the search moves on to the
		' next combination.
		If elms.IsEmpty Then Return False
		Dim d1 As Number = ds.Numbers(0)
		Dim d2 As Number = ds.Numbers(1)
		Dim d3 As Number = ds.Numbers(2)
		Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(sg, c1, c2, c3, d1, d2, d3), True)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
		Me.Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
		' Focus marks only candidates still available in the triple cells, over nine checks for
		' three cells by three digits.
		If c1.Candidates(d1.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c1.Candidates(d1.Index))
		If c1.Candidates(d2.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c1.Candidates(d2.Index))
		If c1.Candidates(d3.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c1.Candidates(d3.Index))
		If c2.Candidates(d1.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c2.Candidates(d1.Index))
		If c2.Candidates(d2.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c2.Candidates(d2.Index))
		If c2.Candidates(d3.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c2.Candidates(d3.Index))
		If c3.Candidates(d1.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c3.Candidates(d1.Index))
		If c3.Candidates(d2.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c3.Candidates(d2.Index))
		If c3.Candidates(d3.Index).SolverAvailable Then Me.Grid.Rounds.Current.Highlights.AddFocus(c3.Candidates(d3.Index))
		' Because mk is a union, a target cell may hold only some of the three digits, so each
		' digit is checked before Eliminate.
		For Each x As Integer In elms
			If Me.Grid.Cells(x).Candidates(ds.Members(0)).SolverAvailable Then Me.Grid.Cells(x).Candidates(ds.Members(0)).Eliminate(True)
			If Me.Grid.Cells(x).Candidates(ds.Members(1)).SolverAvailable Then Me.Grid.Cells(x).Candidates(ds.Members(1)).Eliminate(True)
			If Me.Grid.Cells(x).Candidates(ds.Members(2)).SolverAvailable Then Me.Grid.Cells(x).Candidates(ds.Members(2)).Eliminate(True)
		Next
		' Box comes from c1. If c1 and c2 share a row, that row is reported; otherwise c1's column
		' is. Each is stored plus one.
		Me.Grid.Rounds.Current.Box = c1.Box.Index + 1
		If c1.Row Is c2.Row Then
			Me.Grid.Rounds.Current.Row = c1.Row.Index + 1
		Else
			Me.Grid.Rounds.Current.Col = c1.Col.Index + 1
		End If
		Return True
	End Function

	Public NotInheritable Class LogItem
		Inherits LogEntry
		Private hs1 As House
		Private hs2 As House
		Private ds As String
		Private c1 As Cell
		Private c2 As Cell
		Private c3 As Cell
		Public Sub New(ByVal sg As Segment, ByVal c1 As Cell, ByVal c2 As Cell, ByVal c3 As Cell, ByVal d1 As Number, ByVal d2 As Number, ByVal d3 As Number)
			' Flags all three digit indexes in ValuesAffected.
			Me.ValuesAffected(d1.Index) = True
			Me.ValuesAffected(d2.Index) = True
			Me.ValuesAffected(d3.Index) = True
			' Joins the symbols in ds order, so digits with symbols 1, 4 and 7 become "(1,4,7)".
			Me.ds = "(" & d1.Symbol & "," & d2.Symbol & "," & d3.Symbol & ")"
			Me.hs1 = sg.House1
			Me.hs2 = sg.House2
			Me.c1 = c1
			Me.c2 = c2
			Me.c3 = c3
		End Sub
		Public Overrides ReadOnly Property Description() As String
			Get
				Return "Cells " + Me.c1.Name + ", " + Me.c2.Name + " and " + Me.c3.Name + " in the intersection of " + Me.hs1.Name.ToLower + " and " + Me.hs2.Name.ToLower + " only allow digits " + Me.ds + ". These 3 digits are 'locked' in the intersection and can no longer appear anywhere else in these two houses. All remaining candidates will be eliminated."
			End Get
		End Property
		Public Overrides ReadOnly Property Text() As String
			Get
				Return "The intersection of " + Me.hs1.Name.ToLower + " and " + Me.hs2.Name.ToLower + " has a naked triple for digits " + Me.ds
			End Get
		End Property
		Public Overrides Function VagueHint(ByVal rnd As System.Random) As String
			' Next(4) gives 0 to 3, and Case Else names hs2 as the house to check.
			Select Case rnd.Next(4)
				Case 0 : Return "Check the candidates in " + Me.hs1.Name.ToLower
				Case 1 : Return "There is a locked pair in the grid"
				Case 2 : Return "Something can be done with digits " + Me.ds
				Case Else : Return "Check the candidates in " + Me.hs2.Name.ToLower
			End Select
		End Function
	End Class
End Class
End Namespace
