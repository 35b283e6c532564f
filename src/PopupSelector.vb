' Shows a small bevelled popup for the selected cell. For an empty cell it lists every number in
' three rows, labelled by strings 250 to 252, which raise PlaceNumber, DisableNumber or
' EnableNumber. For a filled cell it shows one item, labelled by string 253, which raises
' PlaceNumber with Numbers.None. OnPaint passes each item's hit rectangle to DrawPopupMenuItem,
' OnMouseMove records the pointer and repaints, and OnMouseClick tests the recorded position
' against those rectangles. Which items are active comes from Grid.Selection.CanPlace, CanDisable
' and CanEnable, checked both when drawing and again when clicked.
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class PopupSelector
	Inherits PictureBox

	Private Grid As Grid
	Private HasMouse As Boolean = False
	''' <summary>
	''' Last pointer position over the control; clicks are hit-tested against these values, not
	''' against the click event's own coordinates.
	''' </summary>
	Private MouseX As Integer
	Private MouseY As Integer

	''' <summary>
	''' Hit rectangles indexed by Number.Index, one array per row; they are handed to
	''' DrawPopupMenuItem in OnPaint and read by the Popup functions, so a click can only match
	''' items laid out by a paint.
	''' </summary>
	Private RcPlace(8) As Rectangle
	Private RcDisable(8) As Rectangle
	Private RcEnable(8) As Rectangle
	Private RcClear As Rectangle

	Public Event PlaceNumber(ByVal nbr As Number)
	Public Event DisableNumber(ByVal nbr As Number)
	Public Event EnableNumber(ByVal nbr As Number)

	Public Sub New(ByVal gd As Grid)
		MyBase.New()

		Grid = gd
		Location = New Point(0, 0)
		' A height of 64 pixels fits the three text rows drawn at y 5, 25 and 45.
		Size = New Size(188, 64)
		TabStop = False
	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
		Grid = Nothing
	End Sub


	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)

		e.Graphics.DrawLine(Grid.Pens.ControlLight, 0, 0, Width - 1, 0)
		e.Graphics.DrawLine(Grid.Pens.ControlDark, 2, 2, Width - 3, 2)
		e.Graphics.DrawLine(Grid.Pens.ControlLight, 0, 0, 0, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlDark, 2, 2, 2, Height - 3)

		e.Graphics.DrawLine(Grid.Pens.ControlDark, Width - 1, 1, Width - 1, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlLight, Width - 3, 3, Width - 3, Height - 3)

		e.Graphics.DrawLine(Grid.Pens.ControlDark, 1, Height - 1, Width - 1, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlLight, 3, Height - 3, Width - 3, Height - 3)

		If Grid.Selection.Current.Status = CellStatus.Empty Then
			e.Graphics.DrawString(Grid.Strings(250), Font, Grid.Brushes.ControlText, 5, 5)
			e.Graphics.DrawString(Grid.Strings(251), Font, Grid.Brushes.ControlText, 5, 25)
			e.Graphics.DrawString(Grid.Strings(252), Font, Grid.Brushes.ControlText, 5, 45)

			' Item columns start 8 pixels past the widest of the three row labels and are 14
			' pixels apart. For example, label widths 40, 55 and 50 give st = 63, so the number
			' with Index 2 is drawn at x 91.
			Dim st As Integer = e.Graphics.MeasureString(Grid.Strings(250), Font).ToSize.Width + 8
			Dim t As Integer = e.Graphics.MeasureString(Grid.Strings(251), Font).ToSize.Width + 8
			If t > st Then st = t
			t = e.Graphics.MeasureString(Grid.Strings(252), Font).ToSize.Width + 8
			If t > st Then st = t

			Dim num As Number
			For Each num In Numbers.Item
				DrawPopupMenuItem(e.Graphics, num.Symbol, st + num.Index * 14, 5, Grid.Selection.CanPlace(num), RcPlace(num.Index))
				DrawPopupMenuItem(e.Graphics, num.Symbol, st + num.Index * 14, 25, Grid.Selection.CanDisable(num), RcDisable(num.Index))
				DrawPopupMenuItem(e.Graphics, num.Symbol, st + num.Index * 14, 45, Grid.Selection.CanEnable(num), RcEnable(num.Index))
			Next

		Else
			DrawPopupMenuItem(e.Graphics, Grid.Strings(253), 5, 5, True, RcClear)
		End If
	End Sub

	Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
		MyBase.OnMouseMove(e)
		HasMouse = True
		MouseX = e.X
		MouseY = e.Y
		' Repaints on every move, so painting can use the new pointer position.
		Invalidate()
	End Sub

	Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
		MyBase.OnMouseClick(e)
		If Grid.Selection.Current.Status = CellStatus.Empty Then
			Dim num As Number
			For Each num In Numbers.Item
				' Each Popup function returns True once the pointer lies in that item's rectangle,
				' even when the action is not allowed, which ends the search; otherwise it falls
				' through and returns False.
				If PopupPlace(num) Then Exit Sub
				If PopupDisable(num) Then Exit Sub
				If PopupEnable(num) Then Exit Sub
			Next

		Else
			If PopupClear() Then Exit Sub
		End If
	End Sub

	Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
		MyBase.OnMouseLeave(e)
		If HasMouse Then
			HasMouse = False
			If Visible Then Invalidate()
		End If
	End Sub

	Private Function PopupPlace(ByVal nbr As Number) As Boolean
		If RcPlace(nbr.Index).Contains(MouseX, MouseY) Then
			If Grid.Selection.CanPlace(nbr) Then
				RaiseEvent PlaceNumber(nbr)
			End If
			Return True
		End If
	End Function

	Private Function PopupDisable(ByVal nbr As Number) As Boolean
		If RcDisable(nbr.Index).Contains(MouseX, MouseY) Then
			If Grid.Selection.CanDisable(nbr) Then
				RaiseEvent DisableNumber(nbr)
			End If
			Return True
		End If
	End Function

	Private Function PopupEnable(ByVal nbr As Number) As Boolean
		If RcEnable(nbr.Index).Contains(MouseX, MouseY) Then
			If Grid.Selection.CanEnable(nbr) Then
				RaiseEvent EnableNumber(nbr)
			End If
			Return True
		End If
	End Function

	Private Function PopupClear() As Boolean
		If RcClear.Contains(MouseX, MouseY) Then
			If Grid.Selection.Current.Status <> CellStatus.Empty Then
				' The clear item reports through PlaceNumber with Numbers.None, so PlaceNumber
				' handlers must accept None.
				RaiseEvent PlaceNumber(Numbers.None)
			End If
			Return True
		End If
	End Function

End Class
