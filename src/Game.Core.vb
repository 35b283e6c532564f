' Ties a puzzle Grid and its shared CellSelection to the form's own double-buffered painting, its
' status-bar messages and its menu state. The constructor builds the Grid with a temporary
' Graphics, borrows its Sizer and Tools, creates the filters and nine LED painters, then loads the
' file named on the command line, if there is one. Each user command claims a busy flag through
' MustWait, does its work inside a Try, releases the flag with EndWait and ends with a full
' DoRedraw. DoRedraw paints at once only the sections whose dirty flags are set, while PaintAll
' repaints whatever lies in the clip region. ApplyStyle frees the previous style's brushes and
' pens before building new ones and handing them to the boxes and LED painters.
Partial Public Class Game
    Inherits System.Windows.Forms.Form

    Private WithEvents Grid As Grid
    Private WithEvents Tools As Tools
    ''' <summary>
    ''' Created in the constructor and passed to the Grid, so the form and the Grid work on the same
    ''' selection object.
    ''' </summary>
    Private WithEvents Selection As CellSelection
    Private WithEvents TPForm As FormTravelingPairs = Nothing
    Private WithEvents PrintDoc As System.Drawing.Printing.PrintDocument = Nothing

    Public Sub New()

        InitializeComponent()

        ' UserPaint with AllPaintingInWmPaint and DoubleBuffer lets all drawing happen in one
        ' buffered paint pass with no separate background erase, which reduces flicker;
        ' UpdateStyles applies the new styles to the window.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        Me.UpdateStyles()

        Led.Painter.Initialize(Me.Font)

        Dim args As String()
        ' This Graphics is only needed while the Grid and Sizer are built and the character size
        ' is measured, and it is disposed once that is done.
        Dim gr As Graphics = Me.CreateGraphics()
        Selection = New CellSelection()
        Me.Grid = New Grid(gr, Selection)
        ' These are the Grid's own Sizer and Tools instances, not copies, so the form always sees
        ' the Grid's current layout.
        Me.Sizer = Me.Grid.Sizer
        Me.Tools = Me.Grid.Tools
        Me.Sizer.SetCharSize(gr, Me.Font)
        Me.Filters = New Filters(Me.Grid)
        gr.Dispose()

        ' Painters are made for indices 0 through 8, and each shares the Grid's Sizer; ApplyStyle
        ' later restyles every one of them.
        For i As Integer = 0 To 8
            LedPainter(i) = New Led.Painter(i, Me.Grid.Sizer)
        Next

        OptionsChanged()
        GridSizeChanged()

        args = Environment.GetCommandLineArgs()
        ' Element 0 of GetCommandLineArgs is the program path, so args(1) is the first user
        ' argument. It becomes the default name in both dialogs, which makes a later Save target
        ' the file that was opened.
        If args.Length > 1 Then
            OpenFileDialog.FileName = args(1)
            SaveFileDialog.FileName = args(1)
            Recent.Update(args(1))
            Me.Grid.LoadFile(OpenFileDialog.FileName, False)
        End If

        UpdateRecent()
        SetMenuForClipBoard(True)
        SetMenuForCollection()
        SetMenuForSetups()
        SetMenuForMode()

        SbTooltip = New ToolTip()
        SbTooltip.ShowAlways = True
        SbTooltip.InitialDelay = 1000
        SbTooltip.AutoPopDelay = 5000
        SbTooltip.ReshowDelay = 3000

    End Sub

    ''' <summary>
    ''' Returns True and warns the user when an earlier request is still running; otherwise it
    ''' claims the busy state and stores wf for that warning. A caller that gets False must call
    ''' EndWait on every path. For example, trying Navigate during New Game names "New Game" in the
    ''' message.
    ''' </summary>
    Private Function MustWait(ByVal wf As String) As Boolean

        If Wait Then
            MsgBox("SudoCue has not completed your previous " & WaitingFor & " request. Please wait until it is finished.", MsgBoxStyle.Exclamation, "SudoCue Is Busy")
            Return True
        End If

        Wait = True
        WaitingFor = wf
        Me.Cursor = Cursors.WaitCursor
        Return False

    End Function

    ''' <summary>
    ''' WaitingFor is left as it is, because it is only read while Wait is True.
    ''' </summary>
    Private Sub EndWait()
        Wait = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Repaints only when a message was showing, which avoids an extra status-bar draw.
    ''' </summary>
    Private Sub ClearMessage()
        If StatusMessage IsNot Nothing Then
            StatusMessage = Nothing
            DoRedrawStatus = True
            DoRedraw(False)
        End If
    End Sub

    ''' <summary>
    ''' DoRedraw(False) draws straight away, so the message is on screen before any long call that
    ''' follows it.
    ''' </summary>
    Private Sub ShowMessage(ByVal message As String)
        StatusMessage = message
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    '----------------------------------------------------------------------' NAVIGATION
    Private Sub Navigate(ByVal offset As Integer)

        ' After the Try, the message is cleared, both boxes scroll back to the top, the busy flag
        ' is released and everything is redrawn, even when GotoSetup throws.
        If MustWait("Navigate Collection") Then Exit Sub
        Try
            ShowMessage("Moving...")

            HintVisible = False
            Grid.GotoSetup(offset)
            ResetView()
            SetMenuForCollection()

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Navigate Collection")
        End Try

        ' The dirty flag is not needed here, because DoRedraw(True) below repaints every section.
        StatusMessage = Nothing
        TricksBox.Pos = 0
        RoundsBox.Pos = 0

        EndWait()
        DoRedraw(True)

    End Sub

    '----------------------------------------------------------------------' DRAWING
    Private Sub ApplyStyle()

        Dim dark As Color

        ' The previous style's brushes and pens are freed before they are replaced; the Standard
        ' style's shared system objects are skipped by the helpers.
        ReleaseBrush(BrushFB)
        ReleaseBrush(BrushSB)
        ReleaseBrush(BrushSelFore)
        ReleaseBrush(BrushSelBack)
        ReleaseBrush(BrushDim)
        ReleaseBrush(BrushRCN)
        ReleasePen(PenFBH)
        ReleasePen(PenFBL)

        ' Each case sets the same brushes, pens, menu colour and label colour. Standard uses the
        ' shared SystemBrushes and SystemPens, while every other style creates objects that the
        ' form owns.
        Select Case Grid.Options.Style

            Case Styles.Standard
                BackgroundImage = Nothing
                LabelAttempts.ForeColor = SystemColors.ControlText
                PopupMenu.BackColor = SystemColors.Control
                dark = SystemColors.ControlDark
                BrushFB = SystemBrushes.Control
                BrushSB = SystemBrushes.ControlLight
                BrushSelFore = SystemBrushes.HighlightText
                BrushSelBack = SystemBrushes.Highlight
                PenFBH = SystemPens.ControlLightLight
                PenFBL = SystemPens.ControlDark

            Case Styles.Silver
                BackgroundImage = Background1.BackgroundImage
                LabelAttempts.ForeColor = Color.FromArgb(120, 120, 120)
                dark = Color.FromArgb(220, 220, 220)
                PopupMenu.BackColor = Color.FromArgb(240, 240, 240)
                BrushFB = New SolidBrush(Color.FromArgb(240, 240, 240))
                BrushSB = New SolidBrush(Color.FromArgb(248, 248, 248))
                BrushSelFore = New SolidBrush(Color.FromArgb(255, 255, 255))
                BrushSelBack = New SolidBrush(Color.FromArgb(180, 190, 255))
                PenFBH = New Pen(Color.FromArgb(255, 255, 255))
                PenFBL = New Pen(Color.FromArgb(220, 220, 220))

            Case Styles.SteelGray
                BackgroundImage = Background2.BackgroundImage
                LabelAttempts.ForeColor = Color.FromArgb(220, 220, 230)
                dark = Color.FromArgb(115, 119, 122)
                PopupMenu.BackColor = Color.FromArgb(140, 144, 147)
                BrushFB = New SolidBrush(Color.FromArgb(140, 144, 147))
                BrushSB = New SolidBrush(Color.FromArgb(150, 154, 157))
                BrushSelFore = New SolidBrush(Color.FromArgb(230, 230, 240))
                BrushSelBack = New SolidBrush(Color.FromArgb(90, 90, 110))
                PenFBH = New Pen(Color.FromArgb(160, 164, 167))
                PenFBL = New Pen(Color.FromArgb(115, 119, 122))

            Case Styles.Bronze
                BackgroundImage = Background3.BackgroundImage
                LabelAttempts.ForeColor = Color.FromArgb(255, 210, 145)
                dark = Color.FromArgb(176, 114, 55)
                PopupMenu.BackColor = Color.FromArgb(200, 135, 60)
                BrushFB = New SolidBrush(Color.FromArgb(200, 135, 60))
                BrushSB = New SolidBrush(Color.FromArgb(208, 145, 70))
                BrushSelFore = New SolidBrush(Color.FromArgb(150, 85, 40))
                BrushSelBack = New SolidBrush(Color.FromArgb(255, 220, 175))
                PenFBH = New Pen(Color.FromArgb(217, 155, 80))
                PenFBL = New Pen(Color.FromArgb(176, 114, 55))

            Case Styles.Oak
                BackgroundImage = Background4.BackgroundImage
                LabelAttempts.ForeColor = Color.FromArgb(126, 59, 16)
                dark = Color.FromArgb(206, 189, 156)
                PopupMenu.BackColor = Color.FromArgb(236, 220, 186)
                BrushFB = New SolidBrush(Color.FromArgb(236, 220, 186))
                BrushSB = New SolidBrush(Color.FromArgb(246, 234, 210))
                BrushSelFore = New SolidBrush(Color.FromArgb(246, 240, 236))
                BrushSelBack = New SolidBrush(Color.FromArgb(126, 59, 16))
                PenFBH = New Pen(Color.FromArgb(255, 251, 238))
                PenFBL = New Pen(Color.FromArgb(206, 189, 156))
                ' Only the Oak case sets the border style.
                FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

            Case Styles.Green
                BackgroundImage = Background5.BackgroundImage
                LabelAttempts.ForeColor = Color.Gold
                dark = Color.FromArgb(20, 70, 8)
                PopupMenu.BackColor = Color.FromArgb(9, 99, 11)
                BrushFB = New SolidBrush(Color.FromArgb(9, 99, 11))
                BrushSB = New SolidBrush(Color.FromArgb(9, 116, 11))
                BrushSelFore = New SolidBrush(Color.FromArgb(9, 76, 11))
                BrushSelBack = New SolidBrush(Color.FromArgb(186, 189, 16))
                PenFBH = New Pen(Color.FromArgb(9, 133, 11))
                PenFBL = New Pen(Color.FromArgb(22, 79, 8))

            Case Styles.Aluminium
                BackgroundImage = Background6.BackgroundImage
                LabelAttempts.ForeColor = Color.FromArgb(32, 45, 64)
                dark = Color.FromArgb(159, 180, 183)
                PopupMenu.BackColor = Color.FromArgb(186, 207, 210)
                BrushFB = New SolidBrush(Color.FromArgb(186, 207, 210))
                BrushSB = New SolidBrush(Color.FromArgb(206, 227, 230))
                BrushSelFore = New SolidBrush(Color.FromArgb(226, 247, 250))
                BrushSelBack = New SolidBrush(Color.FromArgb(52, 65, 84))
                PenFBH = New Pen(Color.FromArgb(224, 245, 248))
                PenFBL = New Pen(Color.FromArgb(159, 180, 183))

            Case Styles.Purple
                BackgroundImage = Background7.BackgroundImage
                LabelAttempts.ForeColor = Color.DarkSlateBlue
                dark = Color.FromArgb(180, 186, 208)
                PopupMenu.BackColor = Color.FromArgb(204, 206, 229)
                BrushFB = New SolidBrush(Color.FromArgb(204, 206, 229))
                BrushSB = New SolidBrush(Color.FromArgb(212, 214, 229))
                BrushSelFore = New SolidBrush(Color.FromArgb(234, 236, 249))
                BrushSelBack = New SolidBrush(Color.FromArgb(104, 106, 149))
                PenFBH = New Pen(Color.FromArgb(220, 223, 230))
                PenFBL = New Pen(Color.FromArgb(180, 186, 208))

            Case Styles.BlueJeans
                BackgroundImage = Background8.BackgroundImage
                LabelAttempts.ForeColor = Color.Ivory
                dark = Color.FromArgb(45, 45, 65)
                PopupMenu.BackColor = Color.FromArgb(53, 56, 87)
                BrushFB = New SolidBrush(Color.FromArgb(53, 56, 87))
                BrushSB = New SolidBrush(Color.FromArgb(73, 76, 117))
                BrushSelFore = New SolidBrush(Color.FromArgb(1, 1, 10))
                BrushSelBack = New SolidBrush(Color.FromArgb(135, 141, 167))
                PenFBH = New Pen(Color.FromArgb(115, 121, 147))
                PenFBL = New Pen(Color.FromArgb(24, 24, 35))

        End Select

        ' BrushDim and BrushRCN are always new SolidBrush objects, even for Standard, so
        ' ReleaseBrush disposes them next time. A new brush made from SystemColors.ControlDark is
        ' not the same instance that SystemBrushes returns.
        BrushDim = New SolidBrush(dark)
        BrushRCN = New SolidBrush(LabelAttempts.ForeColor)
        ' Tricks
        TricksBox.SetStyle(dark, LabelAttempts.ForeColor)
        ' The three boxes hold the same brush and pen objects as the form, which is why each of
        ' them is reassigned after the old objects are disposed.
        TricksBox.BrushBack = BrushFB
        TricksBox.PenHi = PenFBH
        TricksBox.PenLo = PenFBL
        TricksBox.ScrollBack = BrushSB
        ' Rounds
        RoundsBox.SetStyle(dark, LabelAttempts.ForeColor)
        RoundsBox.BrushBack = BrushFB
        RoundsBox.PenHi = PenFBH
        RoundsBox.PenLo = PenFBL
        RoundsBox.ScrollBack = BrushSB
        ' Description
        DescBox.SetStyle(dark, LabelAttempts.ForeColor)
        DescBox.BrushBack = BrushFB
        DescBox.PenHi = PenFBH
        DescBox.PenLo = PenFBL
        DescBox.ScrollBack = BrushSB
        ' Setup label
        LabelAttempts.Image = BackgroundImage
        ' Values
        For Each p As Led.Painter In LedPainter
            p.ApplyStyle(PenFBH, PenFBL)
        Next

    End Sub

    ''' <summary>
    ''' Skips a brush only when it is the shared instance that SystemBrushes.FromSystemColor returns
    ''' for its colour; any other brush is disposed, including one built from a system colour.
    ''' </summary>
    Private Shared Sub ReleaseBrush(ByVal b As Brush)
        If b Is Nothing Then Exit Sub
        Dim sb As SolidBrush = TryCast(b, SolidBrush)
        If sb IsNot Nothing AndAlso sb.Color.IsSystemColor AndAlso sb Is SystemBrushes.FromSystemColor(sb.Color) Then Exit Sub
        b.Dispose()
    End Sub

    ''' <summary>
    ''' A pen made with New Pen(Color.FromArgb(...)) never reports a system colour, so every
    ''' custom-style pen is disposed.
    ''' </summary>
    Private Shared Sub ReleasePen(ByVal p As Pen)
        If p Is Nothing Then Exit Sub
        ' Only the Standard style sets system-colour pens, and those are the shared SystemPens.
        If p.Color.IsSystemColor Then Exit Sub
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a raised bevel on the outermost client pixels, with the light pen on the top and left
    ''' edges and the dark pen on the bottom and right. With a width of 400, the right edge is drawn
    ''' at x = 399.
    ''' </summary>
    Private Sub DrawOutline(ByVal gr As Graphics)
        gr.DrawLine(PenFBH, 0, 0, 0, ClientSize.Height - 1)
        gr.DrawLine(PenFBH, 0, 0, ClientSize.Width - 1, 0)
        gr.DrawLine(PenFBL, 1, ClientSize.Height - 1, ClientSize.Width - 1, ClientSize.Height - 1)
        gr.DrawLine(PenFBL, ClientSize.Width - 1, 1, ClientSize.Width - 1, ClientSize.Height - 1)
    End Sub

    ''' <summary>
    ''' Draws immediately through CreateGraphics rather than invalidating. Each section is drawn
    ''' when all is True or when its own dirty flag is set.
    ''' </summary>
    Private Sub DoRedraw(Optional ByVal all As Boolean = False)

        Dim gr As Graphics = CreateGraphics()

        If all Or DoRedrawRulers Then DrawRulers(gr)
        If all Or DoRedrawGrid Then DrawGrid(gr)
        If all Or DoRedrawSelection Then DrawSelection(gr)
        If all Or DoRedrawStatus Then DrawStatusBar(gr)
        If all Or DoRedrawLeds Then DrawValueLeds(gr)
        If all Or DoRedrawFilter Then DrawFilterButtons(gr)
        If (all Or DoRedrawColors) And ShowColors Then DrawColorButtons(gr)

        ' When the analyzer is shown, a full or analyzer redraw draws all its dynamic parts
        ' together; otherwise only the visible boxes whose own flags are set are drawn.
        If McAnalyzeA.Checked Then
            If all Or DoRedrawAnalyzer Then
                DrawAnalyzerDynamics(gr)
            Else
                If TricksBox.Visible And DoRedrawTricks Then DrawTricks(gr)
                If RoundsBox.Visible And DoRedrawRounds Then DrawRounds(gr)
                If DescBox.Visible And DoRedrawDesc Then DrawDesc(gr)
            End If
        End If

        DrawOutline(gr)
        gr.Dispose()

        ' When colour buttons are hidden, their area is invalidated and Update forces an immediate
        ' paint; PaintAll skips the buttons while ShowColors is False, so the old buttons are
        ' painted over.
        If (all Or DoRedrawColors) And Not ShowColors Then
            DoRedrawColors = False
            Invalidate(ColorRect(0))
            Update()
        End If

    End Sub

    ''' <summary>
    ''' Draws only the sections that meet the clip region. While Grid.ProcessRunning is True, the
    ''' grid-related sections are skipped, but the status bar and analyzer are still drawn.
    ''' </summary>
    Private Sub PaintAll(ByVal gr As Graphics)

        Try

            If Not Grid.ProcessRunning Then

                If gr.IsVisible(Filters.Rect) Then DrawFilterButtons(gr)

                ' ElseIf keeps the rulers from being drawn twice when both ruler rectangles are in
                ' the clip.
                If gr.IsVisible(Sizer.RectRulerLeft) Then
                    DrawRulers(gr)
                ElseIf gr.IsVisible(Sizer.RectRulerTop) Then
                    DrawRulers(gr)
                End If

                If gr.IsVisible(Sizer.RectGrid) Then DrawGrid(gr)
                If gr.IsVisible(LedsRect) Then DrawValueLeds(gr)
                If ShowColors Then
                    If gr.IsVisible(ColorRect(0)) Then DrawColorButtons(gr)
                End If

            End If

            If gr.IsVisible(StatusRect) Then DrawStatusBar(gr)

            ' The analyzer's static and dynamic parts are drawn with no clip test.
            If McAnalyzeA.Checked Then
                DrawAnalyzerStatics(gr)
                DrawAnalyzerDynamics(gr)
            End If
            DrawOutline(gr)

        Catch ex As Exception

        End Try

    End Sub

    '----------------------------------------------------------------------' MENUS
    Private Sub SetVariation(ByVal vt As Variation)

        ' Even when the variant is already the current one, the command still ends with a full
        ' redraw.
        If MustWait("Change Variant Type") Then Exit Sub

        StatusMessage = Nothing
        ChangeVariation(vt)

        EndWait()
        DoRedraw(True)

    End Sub

    Private Sub ChangeVariation(ByVal vt As Variation)

        ' This method claims no busy state itself, so its callers must do that.
        If vt = Grid.Variation Then Exit Sub
        Grid.SetVariation(vt)
        ResetView()
        SetMenuForMode()
        HintVisible = False
        SetMenuForVariant()

    End Sub

    '----------------------------------------------------------------------' PUZZLE
    Private Sub NewGame()

        If MustWait("New Game") Then Exit Sub
        Try

            Grid.NewSetup()
            HintVisible = False
            StatusMessage = Nothing
            ResetView()
            SetMenuForMode()

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "New Game")
        End Try

        EndWait()
        DoRedraw(True)

    End Sub

    Private Sub RestartGame(ByVal MustConfirm As Boolean)

        ' In Setup mode the method exits before MustWait, so no busy state is claimed and none
        ' needs to be released.
        If Grid.FillMode = DrawMode.Setup Then Exit Sub

        If MustWait("Restart Game") Then Exit Sub

        Try

            If MustConfirm Then
                If MsgBox("Are you sure you want to restart this puzzle?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Restart Puzzle") = MsgBoxResult.No Then
                    ' Answering No skips the reset but still reaches the EndWait below, so the
                    ' label must stay after the Catch block.
                    GoTo Ready
                End If
            End If

            ' The view is reset before the Grid restarts in Pen1 mode.
            ResetView()
            Grid.Restart(DrawMode.Pen1)
            StatusMessage = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Restart Game")
        End Try

Ready:

        EndWait()
        DoRedraw(True)

    End Sub

    Private Sub ToSetupMode()

        If MustWait("Setup Mode") Then Exit Sub
        Try

            ' An open hint highlight is cleared before the Grid restarts in Setup mode.
            If HintVisible Then
                Grid.ClearHighlight()
                HintVisible = False
            End If

            StatusMessage = Nothing
            ResetView()
            Grid.Restart(DrawMode.Setup)
            SetMenuForMode()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Setup Mode")
        End Try

        EndWait()
        DoRedraw(True)

    End Sub

End Class
