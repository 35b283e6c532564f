''' <summary>
''' Removes givens one symmetry set at a time while the puzzle still passes ValidateGrid.
''' </summary>
Public Class Optimizer
	Inherits RatedValidator

	Public ValidGivens(80) As SByte
	Public ValidGivenCount As Integer

	Public Sub New(ByVal grid As Grid, ByVal lv As Integer)
		MyBase.New(grid, lv)
		MinScore = 0
	End Sub

	Public Function Optimized() As Boolean
		If Grid.Options.OptimizeWithSymmetry Then
			SymClass = Grid.Symmetries.Current
		Else
			SymClass = Grid.Symmetries.None
		End If

		GivenCount = 0
		ValidGivenCount = 0
		Dim idx As Integer
		For idx = 0 To 80
			If Grid.Cells(idx).Status = CellStatus.Given Then
				Givens(idx) = Grid.Cells(idx).Contains.Index
				ValidGivens(idx) = Givens(idx)
				Solution(idx) = Givens(idx)
				GivenCount += 1
				ValidGivenCount += 1

			Else
				Givens(idx) = -1
				ValidGivens(idx) = -1
				Solution(idx) = -1
			End If
		Next

		Dim row As DlxSolver.DlxRow

		For Each row In Rows
			row.Enable()
		Next

		' Rows that contradict a given are disabled, so the solver can only use the given
		' value in those cells.
		For Each row In Rows
			' Disable all nodes with wrong givens
			If ValidGivens(row.CellIndex) <> -1 AndAlso ValidGivens(row.CellIndex) <> row.Value Then
				row.Disable()
			End If
		Next

		Dim [set] As SymmetrySet = New SymmetrySet
		Dim setCount As Integer = SymClass.ResetPartial([set], Givens)
		Dim advanced As Boolean = False

		Do While setCount > 0

			' Get next solution set to test
			Dim s As SymmetrySet = [set].NextSet

			' Disable set
			s.Enabled = False
			' The set is unlinked whether or not it is later restored, so each set is tested
			' only once.
			s.NextSet.PrevSet = s.PrevSet
			s.PrevSet.NextSet = s.NextSet
			setCount -= 1

			' Clear all cells in a set
			For idx = 0 To s.Size - 1
				GivenCount -= 1
				ClearCell(s.Indices(idx))
			Next

			' Check if the grid is still valid
			If Not ValidateGrid() Then
				' Puzzle invalid, put all givens back

				For idx = s.Size - 1 To 0 Step -1
					' Restored in the reverse order of clearing.
					FillCell(s.Indices(idx))
					GivenCount += 1
				Next

				' Re-enable set
				s.Enabled = True
			Else
				' Puzzle still unique, store new given pattern
				advanced = True
				' ValidGivens is a snapshot of the last accepted pattern. The return value
				' tells whether any set was removed.
				ValidGivenCount = GivenCount
				For idx = 0 To 80
					ValidGivens(idx) = Givens(idx)
				Next
			End If
		Loop

		Return advanced
	End Function

	Protected Overrides Function Rated() As Boolean
		Return Grid.OptimizeApproved(Me)
	End Function

End Class
