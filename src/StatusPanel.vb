' Shows one sunken, auto-sized text field of the status bar. Its tooltip is set through the
' ITranslatable TextValue property, which writes to the ToolTip shared with the bar. Visibility
' combines two inputs, the Hidden flag and whether Text is empty, so a panel appears only when it
' has text and is not hidden.
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic

Public Class StatusPanel
	Inherits Panel
	Implements ITranslatable

	Private Grid As Grid
	Private mText As String
	Private mTextKey As Integer
	Private ToolTip As ToolTip
	Private mHidden As Boolean
	Public TextBoxStyle As Boolean

	Public Sub New(ByVal gd As Grid, ByVal ds As DockStyle, ByVal tt As ToolTip)
		Dock = ds
		Grid = gd
		ToolTip = tt
		mHidden = False
		TextBoxStyle = False
	End Sub

	Public Sub UseDoubleBuffer()
		DoubleBuffered = True
	End Sub

	Public Property Hidden() As Boolean
		Get
			Return mHidden
		End Get
		Set(ByVal value As Boolean)
			mHidden = value
			' Clearing Hidden shows the panel only when it has text.
			Visible = (Not mHidden) And Not String.IsNullOrEmpty(mText)
		End Set
	End Property

	Public Overrides Property Text() As String
		Get
			Return mText
		End Get
		Set(ByVal value As String)
			If value = mText Then Exit Property

			mText = value

			If String.IsNullOrEmpty(value) Then
				' While the panel is hidden, visibility is left alone, and the Hidden setter
				' recomputes it later.
				If Not mHidden Then Visible = False
			Else
				If Not mHidden Then Me.Visible = True
				Dim g As Graphics = CreateGraphics()
				' The text is measured with a 100-pixel layout width, so longer text wraps in the
				' measurement and the width stays around 102 pixels.
				Width = CInt(g.MeasureString(mText, Font, 100).Width + 2)
				g.Dispose()
				Invalidate()
			End If

		End Set
	End Property

	Public Sub ApplyStyle()
		BackColor = Grid.Options.Colors.Control
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)

		' TextBoxStyle switches to window background and text colors; the timer panel sets it
		' while counting.
		If TextBoxStyle Then e.Graphics.FillRectangle(Grid.Brushes.Window, ClientRectangle)

		e.Graphics.DrawLine(Grid.Pens.ControlDark, 0, 0, Width - 1, 0)
		e.Graphics.DrawLine(Grid.Pens.ControlDark, 0, 0, 0, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlLight, Width - 1, 1, Width - 1, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlLight, 0, Height - 1, Width - 1, Height - 1)

		If TextBoxStyle Then
			e.Graphics.DrawString(mText, Font, Grid.Brushes.WindowText, 1, 1)
		Else
			e.Graphics.DrawString(mText, Font, Grid.Brushes.ControlText, 1, 1)
		End If
	End Sub

	Public Property TextKey() As Integer Implements ITranslatable.TextKey
		Get
			Return mTextKey
		End Get
		Set(ByVal value As Integer)
			mTextKey = value
		End Set
	End Property

	Public Property TextValue() As String Implements ITranslatable.TextValue
		Get
			Return ToolTip.GetToolTip(Me)
		End Get
		Set(ByVal value As String)
			ToolTip.SetToolTip(Me, value)
		End Set
	End Property

End Class
