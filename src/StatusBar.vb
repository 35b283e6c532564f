' Builds the bottom status strip of the grid window: a row of StatusPanel children for variant,
' mode, tool, view, filled count, solved count, score, level, setup index and a play timer, kept
' current by handlers for the Grid's mode, fill-count, solver, index and message events. A
' non-empty Message hides every panel and is painted directly onto the bar instead. While running,
' the timer's elapsed time is SavedTicks plus the span since StartTick, and a 200 ms WinForms
' Timer only refreshes the display. Clicking the timer panel toggles it, double-clicking resets
' it, and clicking the index panel is forwarded as IndexClick.
Imports System.Windows.Forms
Imports System.Drawing

Public Class StatusBar
	Inherits Panel

	''' <summary>
	''' Declared WithEvents so that the Handles clauses below receive the Grid's mode, fill-count,
	''' solver, message and index events.
	''' </summary>
	Private WithEvents Grid As Grid
	Private mMessage As String = Nothing
	Friend PanelVariant As StatusPanel
	Private PanelMode As StatusPanel
	Friend PanelView As StatusPanel
	Friend PanelTool As StatusPanel
	Private PanelFilled As StatusPanel
	Private PanelSolved As StatusPanel
	Private PanelScore As StatusPanel
	Private PanelLevel As StatusPanel
	Private WithEvents PanelIndex As StatusPanel
	Private WithEvents PanelTimer As StatusPanel
	Private TT As ToolTip
	Private WithEvents Timer As Timer

	''' <summary>
	''' Milliseconds collected over earlier runs; StopTimer adds each finished run and ResetTimer
	''' sets it back to zero.
	''' </summary>
	Private SavedTicks As Integer = 0
	Private StartTick As Integer
	''' <summary>
	''' TimerActive means the clock is counting now. TimerPaused is set only by PauseTimer and lets
	''' ResumeTimer restart, so a timer stopped by StopTimer or by a click stays stopped on
	''' ResumeTimer.
	''' </summary>
	Private TimerActive As Boolean
	Private TimerPaused As Boolean

	Public Event IndexClick As EventHandler

	Public Sub New(ByVal gd As Grid)
		MyBase.New()

		Grid = gd
		Height = 20
		Dock = DockStyle.Bottom
		Padding = New Padding(2, 2, 2, 1)

		TT = New ToolTip

		Timer = New Timer
		Timer.Enabled = False
		' The tick only redraws the elapsed time, which is computed from Environment.TickCount, so
		' the interval sets just how often the display updates.
		Timer.Interval = 200

		' WinForms docks the last-added control nearest the edge, so reading from the left edge
		' the order is variant, mode, view, tool, with each pair split by a one-pixel spacer
		' panel.
		PanelTool = New StatusPanel(gd, DockStyle.Left, Me.TT)
		PanelTool.Visible = False
		PanelTool.TextKey = 203
		Me.Controls.Add(PanelTool)
		' Registering in Translatables exposes the panel's TextKey and its tooltip setter through
		' ITranslatable.
		Grid.Translatables.Add(PanelTool)

		Dim p As New Panel
		p.Dock = DockStyle.Left
		p.Width = 1
		Controls.Add(p)

		PanelView = New StatusPanel(gd, DockStyle.Left, Me.TT)
		PanelView.Visible = False
		PanelView.TextKey = 202
		Me.Controls.Add(PanelView)
		Grid.Translatables.Add(PanelView)

		p = New Panel
		p.Dock = DockStyle.Left
		p.Width = 1
		Controls.Add(p)

		PanelMode = New StatusPanel(gd, DockStyle.Left, Me.TT)
		PanelMode.Text = Grid.Strings(Grid.Mode)
		PanelMode.TextKey = 201
		Me.Controls.Add(PanelMode)
		Grid.Translatables.Add(PanelMode)

		p = New Panel
		p.Dock = DockStyle.Left
		p.Width = 1
		Controls.Add(p)

		PanelVariant = New StatusPanel(gd, DockStyle.Left, TT)
		PanelVariant.Text = Grid.Variation.ToString
		PanelVariant.TextKey = 200
		Me.Controls.Add(PanelVariant)
		Grid.Translatables.Add(PanelVariant)

		' The right side follows the same docking rule, so reading from the right edge the order
		' is filled, solved, score, level, index, timer.
		PanelTimer = New StatusPanel(gd, DockStyle.Right, Me.TT)
		PanelTimer.TextKey = 209
		PanelTimer.Visible = False
		' Double buffering avoids flicker while the timer panel repaints during counting.
		PanelTimer.UseDoubleBuffer()
		Me.Controls.Add(PanelTimer)
		Grid.Translatables.Add(PanelTimer)

		p = New Panel
		p.Dock = DockStyle.Right
		p.Width = 1
		Controls.Add(p)

		PanelIndex = New StatusPanel(gd, DockStyle.Right, TT)
		PanelIndex.TextKey = 208
		PanelIndex.Visible = False
		Me.Controls.Add(PanelIndex)
		Grid.Translatables.Add(PanelIndex)

		p = New Panel
		p.Dock = DockStyle.Right
		p.Width = 1
		Controls.Add(p)

		PanelLevel = New StatusPanel(gd, DockStyle.Right, Me.TT)
		PanelLevel.TextKey = 204
		PanelLevel.Visible = False
		Me.Controls.Add(PanelLevel)
		Grid.Translatables.Add(PanelLevel)

		p = New Panel
		p.Dock = DockStyle.Right
		p.Width = 1
		Controls.Add(p)

		PanelScore = New StatusPanel(gd, DockStyle.Right, Me.TT)
		PanelScore.TextKey = 205
		PanelScore.Visible = False
		Me.Controls.Add(PanelScore)
		Grid.Translatables.Add(PanelScore)

		p = New Panel
		p.Dock = DockStyle.Right
		p.Width = 1
		Controls.Add(p)

		PanelSolved = New StatusPanel(gd, DockStyle.Right, Me.TT)
		PanelSolved.TextKey = 206
		PanelSolved.Visible = False
		Me.Controls.Add(PanelSolved)
		Grid.Translatables.Add(PanelSolved)

		p = New Panel
		p.Dock = DockStyle.Right
		p.Width = 1
		Controls.Add(p)

		PanelFilled = New StatusPanel(gd, DockStyle.Right, Me.TT)
		PanelFilled.TextKey = 207
		PanelFilled.Visible = False
		Me.Controls.Add(PanelFilled)
		Grid.Translatables.Add(PanelFilled)
	End Sub

	Public Sub ApplyStyle()
		BackColor = Grid.Options.Colors.Control
		PanelVariant.ApplyStyle()
		PanelMode.ApplyStyle()
	End Sub

	Public Property Message() As String
		Get
			Return mMessage
		End Get
		Set(ByVal value As String)
			' In VB, Nothing and an empty string compare equal, so switching between them returns
			' here without changing anything.
			If mMessage = value Then Exit Property
			mMessage = value
			' Any non-empty message hides all ten panels. An empty or Nothing message unhides
			' them, and each one then shows only if it has text.
			PanelMode.Hidden = Not String.IsNullOrEmpty(value)
			PanelVariant.Hidden = Not String.IsNullOrEmpty(value)
			PanelTool.Hidden = Not String.IsNullOrEmpty(value)
			PanelView.Hidden = Not String.IsNullOrEmpty(value)
			PanelTimer.Hidden = Not String.IsNullOrEmpty(value)
			PanelIndex.Hidden = Not String.IsNullOrEmpty(value)
			PanelLevel.Hidden = Not String.IsNullOrEmpty(value)
			PanelScore.Hidden = Not String.IsNullOrEmpty(value)
			PanelSolved.Hidden = Not String.IsNullOrEmpty(value)
			PanelFilled.Hidden = Not String.IsNullOrEmpty(value)
			' Refresh paints at once, so the message drawn in OnPaint appears without waiting for
			' the message loop.
			Refresh()
		End Set
	End Property

	Public Sub ClearMessage()
		Message = Nothing
	End Sub

	Private Sub ShowTimer()

		' Elapsed time is the stored total plus the running span. For example, 3,723,400 ms gives
		' t = 3723 s, h = 1, m = 2, s = 3 and the text 1:02:03, while 125 s shows as 2:05.
		Dim t As Integer = SavedTicks

		If TimerActive Then
			t += (Environment.TickCount - StartTick)
		End If
		t \= 1000

		Dim h As Integer = t \ 3600
		Dim m As Integer = (t - (h * 3600)) \ 60
		Dim s As Integer = t - h * 3600 - m * 60

		If h > 0 Then
			PanelTimer.Text = h.ToString & ":" & m.ToString("00") & ":" & s.ToString("00")
		Else
			PanelTimer.Text = m.ToString & ":" & s.ToString("00")
		End If
	End Sub

	Public Sub StartTimer()
		' A second start while running is ignored, so StartTick is not reset mid-run and no time
		' is lost.
		If TimerActive Then Exit Sub
		TimerPaused = False
		StartTick = Environment.TickCount
		Timer.Start()
		TimerActive = True
		' TextBoxStyle gives the timer panel window colors while it counts.
		PanelTimer.TextBoxStyle = True
		ShowTimer()
	End Sub

	Public Sub PauseTimer()
		If Not TimerActive Then Exit Sub
		TimerPaused = True
		' TimerPaused is set before StopTimer, which leaves the flag untouched.
		StopTimer()
	End Sub

	Public Sub ResumeTimer()
		If Not TimerPaused Then Exit Sub
		TimerPaused = False
		StartTimer()
	End Sub

	Public Sub StopTimer()
		If Not TimerActive Then Exit Sub
		Timer.Stop()
		' The finished run is added to SavedTicks before TimerActive is cleared, so later
		' ShowTimer calls still show the full total.
		SavedTicks += Environment.TickCount - StartTick
		TimerActive = False
		PanelTimer.TextBoxStyle = False
		PanelTimer.Invalidate()
	End Sub

	Public Sub ResetTimer()
		TimerPaused = False
		SavedTicks = 0
		Timer.Stop()
		TimerActive = False
		PanelTimer.TextBoxStyle = False
		' Shows 0:00, since SavedTicks is zero and the timer is inactive.
		ShowTimer()
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(e)

		e.Graphics.DrawLine(Grid.Pens.ControlLight, 0, 0, Width - 1, 0)
		e.Graphics.DrawLine(Grid.Pens.ControlLight, 0, 0, 0, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlDark, Width - 1, 1, Width - 1, Height - 1)
		e.Graphics.DrawLine(Grid.Pens.ControlDark, 0, Height - 1, Width - 1, Height - 1)

		' Drawing is skipped only for Nothing; for any non-empty message the panels are hidden, so
		' the text has the bar to itself.
		If mMessage IsNot Nothing Then
			e.Graphics.DrawString(mMessage, FindForm.Font, Grid.Brushes.ControlText, 2, 3)
		End If

	End Sub

	Private Sub PanelIndex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelIndex.Click
		RaiseEvent IndexClick(Me, e)
	End Sub

	Private Sub PanelTimer_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles PanelTimer.Click
		If TimerActive Then
			StopTimer()
		Else
			StartTimer()
		End If
	End Sub

	''' <summary>
	''' A double-click first raises Click, so its first click has already toggled the timer before
	''' this handler resets it to stopped.
	''' </summary>
	Private Sub PanelTimer_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles PanelTimer.DoubleClick
		ResetTimer()
	End Sub

	Private Sub ModeChanged() Handles Grid.ModeChanged

		' Setup and Loading clear the per-puzzle results and blank the timer. Solved stops the
		' timer and disables its panel so clicks cannot restart it. Every other mode re-enables
		' the timer panel.
		If Grid.Mode = GameMode.Setup Or Grid.Mode = GameMode.Loading Then

			PanelLevel.Text = ""
			PanelScore.Text = ""
			PanelSolved.Text = ""
			PanelTool.Text = ""
			PanelView.Text = ""
			If TimerActive Then StopTimer()
			PanelTimer.Text = ""
		ElseIf Grid.Mode = GameMode.Solved Then
			If TimerActive Then StopTimer()
			PanelTimer.Enabled = False
		Else
			PanelTimer.Enabled = True
		End If

		' Grid.Mode doubles as the key into Grid.Strings, and Update paints the mode panel
		' immediately.
		PanelMode.Text = Grid.Strings(Grid.Mode)
		PanelMode.Update()

		' A zero count becomes empty text, which hides the panel.
		If Grid.FillCount = 0 Then
			PanelFilled.Text = ""
		Else
			PanelFilled.Text = Grid.FillCount.ToString
		End If

	End Sub

	Private Sub FillCountChanged() Handles Grid.FillCountChanged
		If Grid.FillCount = 0 Then
			PanelFilled.Text = ""
		Else
			PanelFilled.Text = Grid.FillCount.ToString
		End If
	End Sub

	Private Sub SolverFinished() Handles Grid.SolverFinished
		PanelSolved.Text = Grid.SolveCount.ToString
		' A failed or partial solve shows a fixed level string and no score. Otherwise the rounds'
		' score supplies the score, and Options.Level turns that score into the level name.
		If Grid.SolveFailed Then
			PanelScore.Text = ""
			PanelLevel.Text = Grid.Strings(221)
		ElseIf Grid.SolvePartially Then
			PanelScore.Text = ""
			PanelLevel.Text = Grid.Strings(222)
		Else
			PanelScore.Text = Grid.Rounds.GetScore.ToString
			PanelLevel.Text = Grid.Options.Level(Grid.Rounds.GetScore)
		End If
		IndexChanged()

		' Each finished solve restarts the clock from zero, and starts it at once only when
		' AutoStartTimer is set.
		ResetTimer()
		If Grid.Options.AutoStartTimer Then
			StartTimer()
		End If

	End Sub

	Private Sub ShowMessage(ByVal text As String) Handles Grid.ShowMessage
		Message = text
	End Sub

	Private Sub IndexChanged() Handles Grid.IndexChanged
		' Shown as position over total, for example 3/12, only when more than one setup exists;
		' otherwise empty text hides the panel.
		If Grid.Setups.Count > 1 Then
			PanelIndex.Text = Grid.Setups.Pos & "/" & Grid.Setups.Count
		Else
			PanelIndex.Text = ""
		End If
	End Sub

	Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As EventArgs) Handles Timer.Tick
		ShowTimer()
	End Sub

End Class
