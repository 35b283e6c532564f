' Runs the main window of a Sudoku program: it paints a grid of cells plus nine value LEDs onto
' its own surface and turns mouse clicks, keystrokes and menu commands into calls on one Grid
' object. Grid reports back through events, and the handlers here update status-bar panels, menu
' enabled states and whatever part of the picture changed. Several fields hold state shared across
' handlers. NextNumber holds a tool that is waiting for a digit, SelectedColor holds the current
' coloring index, HintVisible tracks hint highlights that the next edit must clear, and
' SetupRunning suppresses painting while a puzzle is being built. The log, analyzer and DLX
' windows are created on first use and dropped again when they close.
Imports System.IO
Imports System.Text
Imports System.Drawing.Printing
Imports System.Net

Public Class Form1

    '    Private Enumerations & Data
    Private SelectedColor As Integer = 1
    ''' <summary>
    ''' NumberType.Value means digits go into the selected cell. Any other value is a tool waiting
    ''' for its digit; ValueLedClicked and NumberKeyPressed convert it to ToolType and then reset it
    ''' to Value.
    ''' </summary>
    Private NextNumber As NumberType
    ''' <summary>
    ''' True while a random setup or a file load runs. Form1_Paint and Grid_SelectionChanged return
    ''' at once while it is set, and the handler repaints by hand afterwards.
    ''' </summary>
    Private SetupRunning As Boolean = False
    Private WithEvents Grid As Grid
    ''' <summary>
    ''' Nine painters with indexes 0 to 8, filled in the constructor and indexed by the digit value
    ''' in DrawValueLed and the mouse handler.
    ''' </summary>
    Private LedPainter(8) As LedPainter
    ''' <summary>
    ''' Secondary windows are created only when their menu item is first used and set back to
    ''' Nothing in their Closed handlers, so the next click builds a new instance.
    ''' </summary>
    Private WithEvents LogForm As FormLog = Nothing
    Private WithEvents Analyzer As FormAnalyze = Nothing
    Private WithEvents DLX As FormDLX = Nothing
    ''' <summary>
    ''' Not Nothing only during MenuPrint_Click. It is declared WithEvents so that
    ''' PrintDoc_PrintPage is attached to each new document.
    ''' </summary>
    Private WithEvents PrintDoc As PrintDocument = Nothing
    ''' <summary>
    ''' Set after a hint has been applied. The next digit, mark toggle or Escape clears the
    ''' highlights and resets it.
    ''' </summary>
    Private HintVisible As Boolean
    ''' <summary>
    ''' Default file name offered by the classification dialog. It is replaced by the chosen path
    ''' after each successful classification.
    ''' </summary>
    Private LastSCL As String = "Ratings.scl"

    ' #MainForm

    <STAThread()> Public Shared Sub Main()
        ' Entry point: runs the message loop on a new main form until that form closes.
        Application.Run(New Form1)
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order. Shared painter resources are set up before Grid is created,
    ''' and SetClientSize runs before the LED painters exist, so its loop stops at the first Nothing
    ''' entry and skips measuring. The first command-line argument, if any, is loaded as a file and
    ''' preset in both file dialogs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        CellPainter.InitShared()
        Grid = New Grid
        SetClientSize()
        ' A new window starts in setup mode with digits entered as plain values.
        Grid.FillMode = DrawMode.Setup
        NextNumber = NumberType.Value
        Dim args() As String
        Dim i As Integer
        For i = 0 To 8
            LedPainter(i) = New LedPainter(i)
        Next
        ' Element 0 holds the program path, so a length above one means the user passed a file.
        ' Only the first extra argument is used.
        args = Environment.GetCommandLineArgs()
        If args.Length > 1 Then
            OpenFileDialog.FileName = args(1)
            SaveFileDialog.FileName = args(1)
            Grid.LoadFile(OpenFileDialog.FileName)
        End If
    End Sub

    ' #DrawLeds

    Private Sub DrawValueLeds(ByVal g As Graphics)
        Dim d As Digit
        For d = Digit.V1 To Digit.V9
            DrawValueLed(g, d)
        Next
    End Sub

    ''' <summary>
    ''' Picks the color of one LED and draws it. In availability mode the LED describes digit v in
    ''' the selected cell under the current markup source. Full lights it only for Available
    ''' candidates, User only for user-marked ones, and the remaining source for Available or
    ''' Eliminated ones; anything else stays in the blocked color. Otherwise the LED shows the
    ''' grid-wide status of v, and it is drawn as selected when it matches the active tool's digit.
    ''' </summary>
    Private Sub DrawValueLed(ByVal g As Graphics, ByVal v As Integer)
        Dim cl As LedColor
        Dim sel As Boolean = False
        If Grid.MarkAvailability Then
            cl = Grid.Options.ColorValueBlocked
            ' Based on the selected cell
            If Grid.Options.MarkupSource = MarkSource.Full Then
                If Grid.SelectedCell.Values(v).Status = CandidateStatus.Available Then
                    cl = Grid.Options.ColorValueAvailable
                End If
            ElseIf Grid.Options.MarkupSource = MarkSource.User Then
                If Grid.SelectedCell.Values(v).Marked Then
                    cl = Grid.Options.ColorValueAvailable
                End If
            Else
                If Grid.SelectedCell.Values(v).Status = CandidateStatus.Available OrElse Grid.SelectedCell.Values(v).Status = CandidateStatus.Eliminated Then
                    cl = Grid.Options.ColorValueAvailable
                End If
            End If
        Else
            ' Draw based on grid
            Select Case Grid.Values(v).Status
                Case GridValueStatus.Normal
                    cl = LedColor.Off
                Case GridValueStatus.Complete
                    cl = Grid.Options.ColorValueComplete
                Case GridValueStatus.AlmostComplete
                    cl = Grid.Options.ColorValueAlmostFilled
                Case GridValueStatus.Blocked
                    cl = Grid.Options.ColorValueBlocked
            End Select
            ' The selected look applies only while some tool is active, so a leftover ToolValue
            ' without a tool highlights nothing.
            If Grid.ActiveTool <> ToolType.None Then
                If CInt(Grid.ToolValue) = v Then
                    sel = True
                End If
            End If
        End If
        LedPainter(v).Paint(g, cl, sel)
    End Sub

    ''' <summary>
    ''' Used outside Paint, so it creates and disposes its own Graphics to redraw just the color
    ''' swatch after SelectedColor changes.
    ''' </summary>
    Private Sub DrawSelectedColor()
        Dim g As Graphics
        g = Me.CreateGraphics
        DrawSelectedColorSample(g)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The swatch appears only while the Ultra tool is active. In every other case the rectangle is
    ''' filled with the control background so an old swatch disappears.
    ''' </summary>
    Private Sub DrawSelectedColorSample(ByVal g As Graphics)
        If Grid.ActiveTool = ToolType.Ultra Then
            g.FillRectangle(Grid.Options.Brush(SelectedColor), Dimensions.ColorSampleRect)
            ControlPaint.DrawBorder3D(g, Dimensions.ColorSampleRect, Border3DStyle.Sunken)
        Else
            g.FillRectangle(SystemBrushes.Control, Dimensions.ColorSampleRect)
        End If
    End Sub

    ' #Drawing

    Private Sub DrawCell(ByVal cel As Cell)
        Dim g As Graphics
        g = Me.CreateGraphics
        cel.Painter.Paint(g)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Repaints the whole grid outside a Paint event and, when leds is true, also the LEDs and, in
    ''' Ultra mode, the color swatch. Callers that pass 0 or 1 arrive here because the integer
    ''' converts to False or True. Exceptions are reported in a message box instead of propagating
    ''' into the event handler that called this.
    ''' </summary>
    Private Sub DrawGrid(ByVal leds As Boolean)
        Try
            Dim g As Graphics
            g = Me.CreateGraphics
            DrawGrid(g)
            If leds Then
                DrawValueLeds(g)
                If Grid.ActiveTool = ToolType.Ultra Then
                    DrawSelectedColorSample(g)
                End If
            End If
            g.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in DrawGrid")
        End Try
    End Sub

    ''' <summary>
    ''' Draws the background strips in this order: the inner box separators first, then the outer
    ''' border over their ends, and then every cell on top.
    ''' </summary>
    Private Sub DrawGrid(ByVal g As Graphics)
        ' Draw the background
        g.FillRectangle(Brushes.DarkSlateGray, Dimensions.Left, Dimensions.HorSeparator1Top, Dimensions.Width, Dimensions.BoxSeparatorWidth)
        g.FillRectangle(Brushes.DarkSlateGray, Dimensions.Left, Dimensions.HorSeparator2Top, Dimensions.Width, Dimensions.BoxSeparatorWidth)
        g.FillRectangle(Brushes.Black, Dimensions.Left, Dimensions.Top, Dimensions.Width, Dimensions.GridBorderWidth)
        g.FillRectangle(Brushes.Black, Dimensions.Left, Dimensions.Bottom, Dimensions.Width, Dimensions.GridBorderWidth)
        g.FillRectangle(Brushes.DarkSlateGray, Dimensions.VerSeparator1Left, Dimensions.Top, Dimensions.BoxSeparatorWidth, Dimensions.Height)
        g.FillRectangle(Brushes.DarkSlateGray, Dimensions.VerSeparator2Left, Dimensions.Top, Dimensions.BoxSeparatorWidth, Dimensions.Height)
        g.FillRectangle(Brushes.Black, Dimensions.Left, Dimensions.Top, Dimensions.GridBorderWidth, Dimensions.Height)
        g.FillRectangle(Brushes.Black, Dimensions.Right, Dimensions.Top, Dimensions.GridBorderWidth, Dimensions.Height)

        ' Draw the cells
        Dim cel As Cell
        For Each cel In Grid.Cells
            cel.Painter.Paint(g)
        Next
    End Sub

    ''' <summary>
    ''' Paints the grid, the LEDs and the swatch into the surface Windows supplies. This is the only
    ''' repaint path that needs no CreateGraphics.
    ''' </summary>
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' When loading a new setup, the Paint event happens before we're finished, so the first time we see
        ' the Paint event, the surface area changes in Grid. This is solved by skipping Paint as long as
        ' we're not finished loading. When done loading the grid, we'll repaint the window manually.
        If SetupRunning Then Return
        DrawGrid(e.Graphics)
        DrawValueLeds(e.Graphics)
        DrawSelectedColorSample(e.Graphics)
    End Sub

    ' #MouseKeyboard

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim c As Cell
        Dim i As Digit
        Dim value As Integer
        Dim c1 As Integer
        Dim v1 As Integer
        Dim st As State

        ClearMessage()
        If e.Y >= Dimensions.LedsTop Then
            ' Suppose we clicked on an LED
            For i = Digit.V1 To Digit.V9
                If LedPainter(i).Rect1.Contains(e.X, e.Y) Then
                    ValueLedClicked(i)
                    Return
                End If
            Next
            Return
        End If

        For Each c In Grid.Cells
            If c.Painter.RectBack.Contains(e.X, e.Y) Then
                ' Ctrl+click: in Ultra mode it colors the candidate under the pointer by
                ' propagation; outside Ultra it selects the hatch tool for the digit in the
                ' clicked cell.
                If ModifierKeys = Keys.Control Then
                    If Grid.ActiveTool = ToolType.Ultra Then
                        Select Case Grid.Options.MarkupSource
                            Case MarkSource.Base
                                ' The candidate set read depends on the markup source, so coloring
                                ' works on the same candidates the cell currently shows.
                                c1 = c.CandidatesBase
                            Case MarkSource.Full
                                c1 = c.CandidatesFull
                            Case MarkSource.User
                                c1 = c.CandidatesUser
                        End Select
                        ' Coloring is offered only when the set holds more than one digit. With
                        ' one candidate or none, the Ctrl+click does nothing.
                        If Hashes.Item(c1).Count > 1 Then
                            For Each v1 In Hashes.Item(c1)
                                If c.Painter.RectColorup(v1).Contains(e.X, e.Y) Then
                                    ' Ctrl+clicking a candidate that already has the selected
                                    ' color removes only that candidate's color and redraws just
                                    ' this cell.
                                    If c.Values(v1).Color = SelectedColor Then
                                        c.Values(v1).Color = 0
                                        DrawCell(c)
                                        Return
                                    Else
                                        ' The undo snapshot is taken before ColorImplications
                                        ' changes anything, so undo returns to the grid as it was
                                        ' before propagation. The whole grid is redrawn afterwards
                                        ' because other cells may have changed color.
                                        st = New Sudoku.Tables.State(Grid, Grid.Options.MarkupSource) ' Save state for undo
                                        c.Values(v1).SelectNode.ColorImplications(SelectedColor)
                                        DrawGrid(False)
                                        Return
                                    End If
                                End If
                            Next
                            Return

                        End If
                    Else
                        Grid.SelectTool(ToolType.Hatch, c.Contains)
                    End If
                    Return
                End If
                ' Shift+click toggles the cell as a hatch source and redraws everything, since the
                ' hatching can reach other cells.
                If ModifierKeys = Keys.Shift Then
                    c.HatchSourceToggle()
                    DrawGrid(False)
                    Return
                End If

                ' Plain click in Ultra mode on a candidate's sub-rectangle toggles that candidate
                ' between uncolored and the selected color, with no propagation. A click that
                ' misses every sub-rectangle falls through and selects the cell.
                If Grid.ActiveTool = ToolType.Ultra Then
                    Select Case Grid.Options.MarkupSource
                        Case MarkSource.Base
                            value = c.CandidatesBase
                        Case MarkSource.Full
                            value = c.CandidatesFull
                        Case MarkSource.User
                            value = c.CandidatesUser
                    End Select
                    If Hashes.Item(value).Count > 1 Then
                        For Each v1 In Hashes.Item(value)
                            If c.Painter.RectColorup(v1).Contains(e.X, e.Y) Then
                                If c.Values(v1).Color = SelectedColor Then
                                    c.Values(v1).Color = 0
                                Else
                                    c.Values(v1).Color = SelectedColor
                                End If
                                DrawCell(c)
                                Return
                            End If
                        Next
                    End If
                End If
                ' Selecting a cell is handled by Grid. Repainting follows through
                ' Grid_SelectionChanged.
                Grid.SetSelectedCell(c, True)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles F11 capture, the color letters, tool shortcuts, editing keys and digits. Arrow, Page
    ''' and Tab keys are handled in ProcessCmdKey. Every key except F8, F9 and F11 clears the status
    ''' message first.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim x1 As Int32
        Dim y1 As Int32
        Dim bmp As Bitmap
        Dim obj As Object
        Dim dr As Rectangle
        Dim c As Cell
        Dim b1 As Bitmap
        Dim j As Int32
        Dim i As Int32
        Dim FileName As String

        ' Bypass these keydowns, they are handled in ProcessCmdKey, otherwise Form1_keydown would get two (2) events...
        If e.KeyData = Keys.F8 Then Return
        If e.KeyData = Keys.F9 Then Return

        ' F11 captures an image of the grid alone. The selection highlight is hidden, and
        ' Alt+PrintScreen puts the active window on the clipboard. The selection is then restored
        ' and the grid rectangle is cropped from the capture. The previous clipboard object is
        ' kept so the clipboard can be restored when the image goes to a file.
        If e.KeyData = Keys.F11 Then
            obj = Clipboard.GetDataObject
            c = Grid.SelectedCell
            Grid.SelectedCell = Nothing
            DrawGrid(False)
            System.Windows.Forms.SendKeys.SendWait("%{PRTSC}")
            Grid.SelectedCell = c
            DrawGrid(False)
            bmp = CType(Clipboard.GetDataObject.GetData(GetType(System.Drawing.Bitmap)), Bitmap)
            ' The capture includes the window frame, so the crop offset adds the distance from the
            ' window's corner to the client area. For example, with the client area 4 px right of
            ' and 30 px below the window corner and Dimensions.Left = 2, Dimensions.Top = 2, crop
            ' pixel (0,0) comes from capture pixel (6,32).
            dr = Me.RectangleToScreen(Me.DisplayRectangle)
            x1 = dr.Left - Me.Left + Dimensions.Left
            y1 = dr.Top - Me.Top + Dimensions.Top
            ' The resized copy serves only as a target bitmap of the right size, because every
            ' pixel is then overwritten from the capture.
            b1 = New Bitmap(bmp, Dimensions.Width, Dimensions.Height)
            For i = 0 To Dimensions.Height - 1
                For j = 0 To Dimensions.Width - 1
                    b1.SetPixel(j, i, bmp.GetPixel(j + x1, i + y1))
                Next
            Next
            bmp.Dispose()

            ' JPEG mode restores the old clipboard and writes the image under a relative name in
            ' the current directory. A puzzle file such as easy.sdk gives easy.jpg; without a file
            ' name a fixed default name is used.
            If Grid.Options.CopyImageJpg Then
                Clipboard.SetDataObject(obj)
                FileName = "SudoCue.jpg"
                If Grid.Filename <> String.Empty Then
                    FileName = Path.GetFileNameWithoutExtension(Grid.Filename) + ".jpg"
                End If
                b1.Save(FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                b1.Dispose()
            Else
                Clipboard.SetDataObject(CType(b1, Object))
            End If
            Return
        End If
        ClearMessage()
        Select Case e.KeyData
            ' F12 does nothing beyond clearing the message.
            Case Keys.F12
            ' Color letters act in two ways. In Ultra mode they pick the swatch color. Otherwise,
            ' if the selected cell is Colored, they set the color of the tool digit's candidate in
            ' that cell directly. A gives 1, B to G give 2 to 7, and the Shift forms give 8 to 14.
            Case Keys.A
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 1
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 1
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.A
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 8
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 8
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.B
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 9
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 9
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.C
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 10
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 10
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.D
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 11
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 11
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.E
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 12
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 12
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.F
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 13
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 13
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
            Case Keys.Shift Or Keys.G
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 14
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 14
                        DrawCell(Grid.SelectedCell)
                    End If
                End If

            Case Keys.B
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 2
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 2
                        DrawCell(Grid.SelectedCell)
                    End If
                End If
                e.Handled = True

            ' C and F do double duty: when the selected cell is not Colored they activate the
            ' Color or Focus tool.
            Case Keys.C
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 3
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 3
                        DrawCell(Grid.SelectedCell)
                    Else
                        ActivateTool(ToolType.Color)
                    End If
                End If
                e.Handled = True

            Case Keys.D
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 4
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 4
                        DrawCell(Grid.SelectedCell)
                        e.Handled = True
                    End If
                End If

            Case Keys.E
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 5
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 5
                        DrawCell(Grid.SelectedCell)
                    End If
                End If

            Case Keys.F
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 6
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 6
                        DrawCell(Grid.SelectedCell)
                    Else
                        ActivateTool(ToolType.Focus)
                    End If
                End If

            Case Keys.G
                If Grid.ActiveTool = ToolType.Ultra Then
                    SelectedColor = 7
                    DrawSelectedColor()
                Else
                    If Grid.SelectedCell.Colored Then
                        Grid.SelectedCell.Values(Grid.ToolValue).Color = 7
                        DrawCell(Grid.SelectedCell)
                    End If
                End If

            ' Home restarts the puzzle and End confirms pencil marks. Both repaint everything,
            ' LEDs included, because value statuses may change.
            Case Keys.Home
                Grid.Restart()
                DrawGrid(True)
                e.Handled = True

            Case Keys.End
                Grid.ConfirmPencil()
                DrawGrid(True)
                e.Handled = True

            ' Q runs pattern elimination on the whole grid and then repaints.
            Case Keys.Q
                Grid.EliminateWithPatterns()
                DrawGrid(True)
                e.Handled = True

            Case Keys.P
                ActivateTool(ToolType.Pattern)
                e.Handled = True

            Case Keys.M
                Grid.MarkupToggle()
                e.Handled = True

            Case Keys.U
                Grid.SelectTool(ToolType.Ultra)
                e.Handled = True

            Case Keys.W
                ActivateTool(ToolType.Watch)
                e.Handled = True

            Case Keys.H
                ActivateTool(ToolType.Hatch)
                e.Handled = True

            ' Comma and period step the tool digit down or up, but only when a digit is set.
            Case Keys.Oemcomma
                If Not Grid.ToolValue = Digit.None Then
                    Grid.DecrementToolValue()
                End If
                e.Handled = True

            Case Keys.OemPeriod
                If Not Grid.ToolValue = Digit.None Then
                    Grid.IncrementToolValue()
                End If
                e.Handled = True

            ' Delete empties a filled cell through the normal move path. On an empty cell with the
            ' Color tool active it removes the tool digit's color instead.
            Case Keys.Delete
                If Grid.SelectedCell.Filled Then
                    NumberKeyPressed(Digit.None)
                ElseIf Grid.ActiveTool = ToolType.Color Then
                    Grid.SelectedCell.Values(Grid.ToolValue).Color = 0
                    DrawCell(Grid.SelectedCell)
                End If
                e.Handled = True

            ' Insert cancels any pending tool prompt and then enters the cell's suggested digit,
            ' if it has one.
            Case Keys.Insert
                NextNumber = NumberType.Value
                If Not Grid.SelectedCell.SuggestedDigit = Digit.None Then
                    NumberKeyPressed(Grid.SelectedCell.SuggestedDigit)
                End If
                e.Handled = True

            ' Escape undoes one thing at a time in this order: it cancels a running optimizer,
            ' then a pending tool prompt, then visible hint highlights, and otherwise drops the
            ' active tool.
            Case Keys.Escape
                If Grid.Optimizer.Running Then
                    Grid.Optimizer.Canceled = True
                Else
                    If Not NextNumber = NumberType.Value Then
                        NextNumber = NumberType.Value
                    Else
                        If HintVisible Then
                            Grid.ClearHighlight()
                            HintVisible = False

                        Else
                            Grid.SelectTool(ToolType.None)
                        End If
                    End If
                End If
                e.Handled = True

            ' Space toggles the user mark for the tool digit only under Watch or Color with user
            ' markup on an empty cell. The whole grid is redrawn when hint highlights must be
            ' cleared; otherwise only the cell is. On a filled cell Space clears it instead.
            Case Keys.Space
                If (Grid.ActiveTool = ToolType.Watch Or Grid.ActiveTool = ToolType.Color) AndAlso Grid.Options.MarkupSource = MarkSource.User AndAlso Grid.SelectedCell.Contains = Digit.None Then
                    Grid.SelectedCell.Values(Grid.ToolValue).ToggleMark()
                    If HintVisible Then
                        Grid.ClearHighlight()
                        HintVisible = False
                        DrawGrid(True)
                    Else
                        DrawCell(Grid.SelectedCell)
                    End If
                ElseIf Grid.SelectedCell.Filled Then
                    NumberKeyPressed(Digit.None)
                End If
                e.Handled = True

            ' Zero clears the cell through the same path as the digits.
            Case Keys.D0, Keys.NumPad0
                NumberKeyPressed(Digit.None)
                e.Handled = True

            Case Keys.D1, Keys.NumPad1
                NumberKeyPressed(Digit.V1)
                e.Handled = True

            Case Keys.D2, Keys.NumPad2
                NumberKeyPressed(Digit.V2)
                e.Handled = True

            Case Keys.D3, Keys.NumPad3
                NumberKeyPressed(Digit.V3)
                e.Handled = True

            Case Keys.D4, Keys.NumPad4
                NumberKeyPressed(Digit.V4)
                e.Handled = True

            Case Keys.D5, Keys.NumPad5
                NumberKeyPressed(Digit.V5)
                e.Handled = True

            Case Keys.D6, Keys.NumPad6
                NumberKeyPressed(Digit.V6)
                e.Handled = True

            Case Keys.D7, Keys.NumPad7
                NumberKeyPressed(Digit.V7)
                e.Handled = True

            Case Keys.D8, Keys.NumPad8
                NumberKeyPressed(Digit.V8)
                e.Handled = True

            Case Keys.D9, Keys.NumPad9
                NumberKeyPressed(Digit.V9)
                e.Handled = True

            ' Shift plus a digit acts exactly like clicking that digit's LED.
            Case Keys.Shift Or Keys.D1
                ValueLedClicked(Digit.V1)
            Case Keys.Shift Or Keys.D2
                ValueLedClicked(Digit.V2)
            Case Keys.Shift Or Keys.D3
                ValueLedClicked(Digit.V3)
            Case Keys.Shift Or Keys.D4
                ValueLedClicked(Digit.V4)
            Case Keys.Shift Or Keys.D5
                ValueLedClicked(Digit.V5)
            Case Keys.Shift Or Keys.D6
                ValueLedClicked(Digit.V6)
            Case Keys.Shift Or Keys.D7
                ValueLedClicked(Digit.V7)
            Case Keys.Shift Or Keys.D8
                ValueLedClicked(Digit.V8)
            Case Keys.Shift Or Keys.D9
                ValueLedClicked(Digit.V9)

        End Select
    End Sub

    ''' <summary>
    ''' Navigation keys are intercepted here because the form would otherwise use them for focus
    ''' movement before KeyDown fires. Arrows and Tab move the selection, and Tab or Shift+Tab skip
    ''' to the next or previous empty cell. Page keys change the setup only when the matching menu
    ''' item is enabled. Errors, for example with no selected cell, appear in a message box.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            Select Case keyData
                Case Keys.Down
                    ClearMessage()
                    Grid.SetSelectedCell(Grid.SelectedCell.CellDown, True)
                Case Keys.Up
                    ClearMessage()
                    Grid.SetSelectedCell(Grid.SelectedCell.CellUp, True)
                Case Keys.Left
                    ClearMessage()
                    Grid.SetSelectedCell(Grid.SelectedCell.CellLeft, True)
                Case Keys.Right
                    ClearMessage()
                    Grid.SetSelectedCell(Grid.SelectedCell.CellRight, True)
                Case Keys.PageDown
                    ClearMessage()
                    ' The menu's enabled state is the test for whether another setup exists, and
                    ' both menu items are recomputed after each move.
                    If MenuNext.Enabled Then
                        Grid.NextSetup()
                        MenuNext.Enabled = Grid.Setups.HasMore
                        MenuPrevious.Enabled = Grid.Setups.HasPrevious
                        DrawGrid(True)
                    End If
                Case Keys.PageUp
                    ClearMessage()
                    If MenuPrevious.Enabled Then
                        Grid.PreviousSetup()
                        MenuNext.Enabled = Grid.Setups.HasMore
                        MenuPrevious.Enabled = Grid.Setups.HasPrevious
                        DrawGrid(True)
                    End If
                Case Keys.Tab
                    ClearMessage()
                    Grid.SetSelectedCell(Grid.SelectedCell.CellNextEmpty, True)
                Case Keys.Shift Or Keys.Tab
                    ClearMessage()
                    Grid.SetSelectedCell(Grid.SelectedCell.CellPreviousEmpty, True)
                Case Else
                    MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in ProcessCmdKey")
        End Try
    End Function

    ' Subroutine to activate a particular tool
    ' If a value is selected, select the tool for the value, otherwhise
    ' ask the user to indicate a value.
    Private Sub ActivateTool(ByVal tool As ToolType)
        ' Three cases: an existing tool digit is kept and only the tool changes; a filled selected
        ' cell supplies its digit; otherwise the tool is parked in NextNumber, because the enum
        ' conversion keeps the underlying value. The next digit key or LED click then completes
        ' the selection.
        If Not Grid.ToolValue = Digit.None Then
            Grid.SwitchTool(tool)
        ElseIf Grid.SelectedCell.Filled Then
            Grid.SelectTool(tool, Grid.SelectedCell.Contains)
        Else
            NextNumber = CType(tool, NumberType)
            ShowMessage("Select " & tool.ToString & " value, Esc to cancel")
        End If
    End Sub

    ''' <summary>
    ''' Handles an LED click or Shift+digit. A pending tool takes the digit, and with no active tool
    ''' the Focus tool is selected for it. With availability marking shown, only user markup on an
    ''' empty cell does anything, and it toggles the mark. Ctrl with a different digit counts
    ''' pattern combinations; any other click moves the active tool to the clicked digit.
    ''' </summary>
    Private Sub ValueLedClicked(ByVal value As Digit)
        ' Check if user clicked a numeric button to set next value
        If Not NextNumber = NumberType.Value Then
            Grid.SelectTool(CType(NextNumber, ToolType), value)
            NextNumber = NumberType.Value
        Else
            If Grid.ActiveTool = ToolType.None Then
                Grid.SelectTool(ToolType.Focus, value)
            Else
                If Grid.MarkAvailability Then
                    If Grid.Options.MarkupSource = MarkSource.User Then
                        If Grid.SelectedCell.Contains = Digit.None Then
                            Grid.SelectedCell.Values(value).ToggleMark()
                            If HintVisible Then
                                Grid.ClearHighlight()
                                HintVisible = False
                                DrawGrid(True)
                            Else
                                ' Without hint highlights only the changed cell and its LED are
                                ' redrawn, which is cheaper than a full repaint.
                                Dim g As Graphics
                                g = Me.CreateGraphics()
                                Grid.SelectedCell.Painter.Paint(g)
                                DrawValueLed(g, value)
                                g.Dispose()
                            End If
                        End If
                    End If
                    Return
                End If
                ' Example: with tool digit 3 and Ctrl+click on LED 7, the status bar reports how
                ' many valid combinations Grid.ComparePatterns found for the two digits.
                If (Control.ModifierKeys = Keys.Control) And Not (value = Grid.ToolValue) Then
                    Dim cnt As Integer
                    cnt = Grid.ComparePatterns(Grid.ToolValue, value)
                    DrawGrid(0)
                    ShowMessage("There are " & cnt & " valid combinations for " & Grid.ToolValue.ToString & " and " & value.ToString)
                Else
                    Grid.SelectTool(Grid.ActiveTool, value)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Digit entry. A pending tool takes the digit; otherwise the digit, or Digit.None to clear, is
    ''' played into the selected cell. With no tool active only that cell is repainted. With a tool
    ''' active the whole grid is repainted, since tool highlighting depends on every placement. LEDs
    ''' are included only when they show grid-wide status rather than availability.
    ''' </summary>
    Private Sub NumberKeyPressed(ByVal value As Digit)
        If Not NextNumber = NumberType.Value Then
            Grid.SelectTool(CType(NextNumber, ToolType), value)
        Else
            Grid.DoMove(Grid.SelectedCell, value)
            If HintVisible Then
                Grid.ClearHighlight()
                HintVisible = False
            End If
            If Grid.ActiveTool = ToolType.None Then
                DrawCell(Grid.SelectedCell)
            Else
                If Grid.MarkAvailability Then
                    DrawGrid(0)
                Else
                    DrawGrid(1)
                End If
            End If
        End If
        ' Reset on every path, so a pending prompt never survives a digit.
        NextNumber = NumberType.Value
    End Sub

    ' #MenuSetup

    Private Sub ClearMessage()
        StatusBar1.Text = String.Empty
        StatusBar1.ShowPanels = True
    End Sub

    Private Sub ShowMessage(ByVal message As String)
        StatusBar1.Text = message
        StatusBar1.ShowPanels = False
    End Sub

    ''' <summary>
    ''' A new empty setup cannot be classified until it has been saved, so Classify is disabled.
    ''' Open and Save As enable it again.
    ''' </summary>
    Private Sub MenuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNew.Click
        Grid.NewSetup()
        HintVisible = False
        ClearMessage()
        MenuClassify.Enabled = False
        DrawGrid(True)
    End Sub

    ''' <summary>
    ''' SetupRunning is set before Refresh, so the forced repaint shows only the wait message while
    ''' Paint skips the grid. The grid is then drawn by hand once generation is finished.
    ''' </summary>
    Private Sub MenuRandom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRandom.Click
        SetupRunning = True
        ShowMessage("Creating random game, please wait...")
        Refresh()
        HintVisible = False
        Grid.RandomSetup()
        SetupRunning = False
        ClearMessage()
        MenuClassify.Enabled = False
        DrawGrid(True)
    End Sub

    ''' <summary>
    ''' Loading follows the same SetupRunning pattern as random generation, but a loaded file can be
    ''' classified straight away.
    ''' </summary>
    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        If OpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
            SetupRunning = True
            ShowMessage("Loading game, please wait...")
            Refresh()
            Grid.LoadFile(OpenFileDialog.FileName)
            HintVisible = False
            SetupRunning = False
            ClearMessage()
            MenuClassify.Enabled = True
            DrawGrid(True)
        End If
    End Sub

    ''' <summary>
    ''' After moving within the setup list, both navigation items are recomputed from the list
    ''' position before redrawing.
    ''' </summary>
    Private Sub MenuNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNext.Click
        Grid.NextSetup()
        MenuNext.Enabled = Grid.Setups.HasMore
        MenuPrevious.Enabled = Grid.Setups.HasPrevious
        DrawGrid(True)
    End Sub

    Private Sub MenuPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrevious.Click
        Grid.PreviousSetup()
        MenuNext.Enabled = Grid.Setups.HasMore
        MenuPrevious.Enabled = Grid.Setups.HasPrevious
        DrawGrid(True)
    End Sub

    Private Sub MenuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveAs.Click
        If SaveFileDialog.ShowDialog(Me) = DialogResult.OK Then
            Grid.SaveFile(SaveFileDialog.FileName)
            MenuClassify.Enabled = True
        End If
    End Sub

    Private Sub MenuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProperties.Click
        Dim ep As EditProperties = New EditProperties(Grid)
        ep.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Borrows the shared save dialog for classification files. Its extension, filter, title and
    ''' file name are saved first and restored afterwards, whether or not the user cancels, so Save
    ''' As keeps its own settings.
    ''' </summary>
    Private Sub MenuClassify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClassify.Click
        Dim defExt As String = SaveFileDialog.DefaultExt
        Dim fltr As String = SaveFileDialog.Filter
        Dim ttl As String = SaveFileDialog.Title
        Dim flnm As String = SaveFileDialog.FileName
        SaveFileDialog.DefaultExt = "scl"
        SaveFileDialog.Filter = "Sudoku Classification Libraries|*.scl"
        SaveFileDialog.Title = "Classify Sudoku File"
        SaveFileDialog.FileName = LastSCL
        If SaveFileDialog.ShowDialog(Me) = DialogResult.OK Then
            Grid.SaveClassification(SaveFileDialog.FileName)
            LastSCL = SaveFileDialog.FileName
        End If
        SaveFileDialog.DefaultExt = defExt
        SaveFileDialog.Filter = fltr
        SaveFileDialog.Title = ttl
        SaveFileDialog.FileName = flnm
        DrawGrid(True)
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Close()
    End Sub

    Private Sub MenuSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSetup.Click
        ' Fill-mode menu items only set Grid.FillMode; the panel text and cell repaint come from
        ' Grid_FillModeChanged.
        Grid.FillMode = DrawMode.Setup
    End Sub

    Private Sub MenuPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPen.Click
        Grid.FillMode = DrawMode.Pen
    End Sub

    Private Sub MenuPencil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPencil.Click
        Grid.FillMode = DrawMode.Pencil
    End Sub

    Private Sub MenuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUndo.Click
        Grid.Undo()
        DrawGrid(True)
    End Sub

    Private Sub MenuRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRedo.Click
        Grid.Redo()
        DrawGrid(True)
    End Sub

    ''' <summary>
    ''' Restart also switches to Pen mode, so the next entries are treated as solving moves rather
    ''' than setup.
    ''' </summary>
    Private Sub MenuRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRestart.Click
        Grid.Restart()
        Grid.FillMode = DrawMode.Pen
        DrawGrid(True)
        ClearMessage()
    End Sub

    Private Sub MenuErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuErase.Click
        Grid.ErasePencil()
        DrawGrid(True)
    End Sub

    Private Sub MenuConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfirm.Click
        Grid.ConfirmPencil()
        DrawGrid(False)
    End Sub

    ''' <summary>
    ''' The true second argument keeps the text on the clipboard after the program exits. Paste is
    ''' enabled at once because the clipboard now holds a puzzle string.
    ''' </summary>
    Private Sub MenuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopy.Click
        Clipboard.SetDataObject(Grid.GetStringCopy(False), True)
        MenuPaste.Enabled = True
    End Sub

    Private Sub MenuCopyFilled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopyFilled.Click
        Clipboard.SetDataObject(Grid.GetStringCopy(True), True)
        MenuPaste.Enabled = True
    End Sub

    Private Sub MenuCopyMarks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopyMarks.Click
        Clipboard.SetDataObject(Grid.GetCandidateCopy(), True)
    End Sub

    ''' <summary>
    ''' Only strings that Grid accepts are pasted. Any clipboard or parsing exception is ignored and
    ''' leaves the grid unchanged.
    ''' </summary>
    Private Sub MenuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPaste.Click
        Dim s1 As String
        Try
            'Get the DataObject which is currently in the Clipboard.
            If Clipboard.GetDataObject().GetDataPresent("System.String", True) = True Then
                s1 = CStr(Clipboard.GetDataObject().GetData("System.String", True))
                If Grid.IsValidStringToPaste(s1) Then
                    Grid.PasteFromString(s1)
                    DrawGrid(1)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Nothing from NextHint means there is no hint to give. Otherwise the hint cell is selected,
    ''' its highlights are applied, and the hint text is shown; HintVisible makes the next edit
    ''' clear them.
    ''' </summary>
    Private Sub MenuHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHint.Click
        Dim le As LogEntry
        le = Grid.Log.NextHint
        If le Is Nothing Then Return
        Grid.SetSelectedCell(le.Highlights.HintCell, False)
        le.Highlights.Apply(Grid)
        HintVisible = True
        DrawGrid(True)
        ShowMessage(le.Text)
    End Sub

    Private Sub MenuSolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSolve.Click
        Grid.Solve()
        DrawGrid(1)
    End Sub

    ''' <summary>
    ''' When running from a build output folder, everything from the first \bin on is cut so the
    ''' help folder next to the project is found. For example C:\dev\app\bin\Debug becomes
    ''' C:\dev\app. The check uses &gt; 0, so a path that starts with \bin is left as it is.
    ''' </summary>
    Private Sub MenuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelp.Click
        Dim p As String
        ' Get rid of subdir in bin in VS environment
        If Application.StartupPath.IndexOf("\bin") > 0 Then
            p = Application.StartupPath.Substring(0, Application.StartupPath.IndexOf("\bin"))
        Else
            p = Application.StartupPath
        End If
        Process.Start(p + "\Help\helpindex.htm")
    End Sub

    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        Dim af As New FormAbout
        af.ShowDialog(Me)
    End Sub

    Private Sub Focus1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus1.Click
        ' Menu items numbered 1 to 9 pass digit indexes 0 to 8; the Watch, Hatch and Color groups
        ' below follow the same mapping.
        Grid.SelectTool(ToolType.Focus, 0)
    End Sub

    Private Sub Focus2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus2.Click
        Grid.SelectTool(ToolType.Focus, 1)
    End Sub

    Private Sub Focus3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus3.Click
        Grid.SelectTool(ToolType.Focus, 2)
    End Sub

    Private Sub Focus4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus4.Click
        Grid.SelectTool(ToolType.Focus, 3)
    End Sub

    Private Sub Focus5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus5.Click
        Grid.SelectTool(ToolType.Focus, 4)
    End Sub

    Private Sub Focus6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus6.Click
        Grid.SelectTool(ToolType.Focus, 5)
    End Sub

    Private Sub Focus7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus7.Click
        Grid.SelectTool(ToolType.Focus, 6)
    End Sub

    Private Sub Focus8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus8.Click
        Grid.SelectTool(ToolType.Focus, 7)
    End Sub

    Private Sub Focus9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Focus9.Click
        Grid.SelectTool(ToolType.Focus, 8)
    End Sub

    Private Sub Watch1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch1.Click
        Grid.SelectTool(ToolType.Watch, 0)
    End Sub

    Private Sub Watch2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch2.Click
        Grid.SelectTool(ToolType.Watch, 1)
    End Sub

    Private Sub Watch3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch3.Click
        Grid.SelectTool(ToolType.Watch, 2)
    End Sub

    Private Sub Watch4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch4.Click
        Grid.SelectTool(ToolType.Watch, 3)
    End Sub

    Private Sub Watch5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch5.Click
        Grid.SelectTool(ToolType.Watch, 4)
    End Sub

    Private Sub Watch6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch6.Click
        Grid.SelectTool(ToolType.Watch, 5)
    End Sub

    Private Sub Watch7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch7.Click
        Grid.SelectTool(ToolType.Watch, 6)
    End Sub

    Private Sub Watch8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch8.Click
        Grid.SelectTool(ToolType.Watch, 7)
    End Sub

    Private Sub Watch9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Watch9.Click
        Grid.SelectTool(ToolType.Watch, 8)
    End Sub

    Private Sub Hatch1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch1.Click
        Grid.SelectTool(ToolType.Hatch, 0)
    End Sub

    Private Sub Hatch2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch2.Click
        Grid.SelectTool(ToolType.Hatch, 1)
    End Sub

    Private Sub Hatch3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch3.Click
        Grid.SelectTool(ToolType.Hatch, 2)
    End Sub

    Private Sub Hatch4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch4.Click
        Grid.SelectTool(ToolType.Hatch, 3)
    End Sub

    Private Sub Hatch5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch5.Click
        Grid.SelectTool(ToolType.Hatch, 4)
    End Sub

    Private Sub Hatch6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch6.Click
        Grid.SelectTool(ToolType.Hatch, 5)
    End Sub

    Private Sub Hatch7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch7.Click
        Grid.SelectTool(ToolType.Hatch, 6)
    End Sub

    Private Sub Hatch8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch8.Click
        Grid.SelectTool(ToolType.Hatch, 7)
    End Sub

    Private Sub Hatch9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hatch9.Click
        Grid.SelectTool(ToolType.Hatch, 8)
    End Sub

    Private Sub Color1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color1.Click
        Grid.SelectTool(ToolType.Color, 0)
    End Sub

    Private Sub Color2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color2.Click
        Grid.SelectTool(ToolType.Color, 1)
    End Sub

    Private Sub Color3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color3.Click
        Grid.SelectTool(ToolType.Color, 2)
    End Sub

    Private Sub Color4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color4.Click
        Grid.SelectTool(ToolType.Color, 3)
    End Sub

    Private Sub Color5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color5.Click
        Grid.SelectTool(ToolType.Color, 4)
    End Sub

    Private Sub Color6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color6.Click
        Grid.SelectTool(ToolType.Color, 5)
    End Sub

    Private Sub Color7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color7.Click
        Grid.SelectTool(ToolType.Color, 6)
    End Sub

    Private Sub Color8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color8.Click
        Grid.SelectTool(ToolType.Color, 7)
    End Sub

    Private Sub Color9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Color9.Click
        Grid.SelectTool(ToolType.Color, 8)
    End Sub

    Private Sub MenuMarkup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMarkup.Click
        Grid.MarkupToggle()
    End Sub

    Private Sub MenuColorUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUltra.Click
        Grid.SelectTool(ToolType.Ultra)
    End Sub

    Private Sub MenuDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDisable.Click
        Grid.SelectTool(ToolType.None)
    End Sub

    ''' <summary>
    ''' The wait cursor stays on until Optimize returns. During the run Grid_GridChanged calls
    ''' DoEvents, so Escape can reach the handler that sets Optimizer.Canceled.
    ''' </summary>
    Private Sub MenuOptimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOptimize.Click
        Cursor = Cursors.WaitCursor
        Grid.Optimize()
        DrawGrid(True)
        Cursor = Cursors.Default
    End Sub

    Private Sub MenuUncolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUncolor.Click
        Grid.Uncolor()
        DrawGrid(False)
    End Sub

    Private Sub MenuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOptions.Click
        Dim eo As EditOptions
        eo = New EditOptions(Grid)
        eo.ShowDialog(Me)
    End Sub

    ' #Analyzer
    Private Sub MenuAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAnalyze.Click
        ' One analyzer instance is reused. It reloads its data and is placed 4 px to the right of
        ' the main window; Activate gives focus back so the keyboard still drives the grid.
        If Analyzer Is Nothing Then
            Analyzer = New FormAnalyze(Grid)
        End If
        Analyzer.LoadData()
        Analyzer.Location = New Point(Left + Width + 4, Top)
        Analyzer.Show()
        Activate()
    End Sub

    Private Sub Analyzer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Analyzer.Closed
        Analyzer = Nothing
    End Sub

    ' #Log
    Private Sub MenuLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLog.Click
        If LogForm Is Nothing Then
            LogForm = New FormLog(Grid)
        End If
        LogForm.Show()
        Activate()
    End Sub

    ''' <summary>
    ''' Empties the grid's log of solving steps.
    ''' </summary>
    Private Sub MenuClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Grid.Log.Clear()
    End Sub

    ''' <summary>
    ''' Closing the log clears any highlights that a selected log entry had applied, and the grid is
    ''' repainted without them.
    ''' </summary>
    Private Sub LogForm_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogForm.Closed
        LogForm = Nothing
        Grid.ClearHighlight()
        DrawGrid(0)
    End Sub

    Private Sub LogForm_SelectionChanged() Handles LogForm.SelectionChanged
        DrawGrid(False)
    End Sub

    ''' <summary>
    ''' The copy items are enabled only above 15 filled cells: 15 keeps them disabled and 16 enables
    ''' them. An open analyzer is reloaded so its data follows the fill count.
    ''' </summary>
    Private Sub Grid_FillCountChanged() Handles Grid.FillCountChanged
        PanelFilled.Text = Grid.FillCount.ToString
        MenuCopy.Enabled = Grid.FillCount > 15
        MenuCopyFilled.Enabled = Grid.FillCount > 15
        MenuCopyMarks.Enabled = Grid.FillCount > 15
        If Not Analyzer Is Nothing Then
            Analyzer.LoadData()
            Analyzer.Refresh()
        End If
    End Sub

    Private Sub Grid_AllCellsFilled() Handles Grid.AllCellsFilled
        ShowMessage("Puzzle completed")
    End Sub

    ''' <summary>
    ''' The tool name is shown in its panel. A full repaint happens only when Grid asks for one,
    ''' since a tool change can alter highlighting throughout the grid.
    ''' </summary>
    Private Sub Grid_ToolChanged(ByVal redraw As Boolean) Handles Grid.ToolChanged
        Dim g As Graphics
        If Grid.ActiveTool = ToolType.None Then
            PanelTool.Text = String.Empty
        Else
            PanelTool.Text = Grid.ActiveTool.ToString
        End If
        If redraw Then
            g = Me.CreateGraphics
            DrawGrid(g)
            DrawValueLeds(g)
            DrawSelectedColorSample(g)
            g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The old cell's highlight is removed before the new cell is painted. LEDs are redrawn only in
    ''' availability mode, because only there do they depend on the selected cell.
    ''' </summary>
    Private Sub Grid_SelectionChanged(ByVal oldCell As Cell) Handles Grid.SelectionChanged
        ' When loading a new setup, the Paint event happens before we're finished, so the first time we see
        ' the Paint event, the surface area changes in Grid. This is solved by skipping Paint as long as
        ' we're not finished loading. When done loading the grid, we'll repaint the window manually.
        If SetupRunning Then Return
        Dim g As Graphics
        g = Me.CreateGraphics
        If Not oldCell Is Nothing Then oldCell.Painter.Deselect(g)
        Grid.SelectedCell.Painter.Paint(g)
        If Grid.MarkAvailability Then
            DrawValueLeds(g)
        End If
        g.Dispose()
    End Sub

    Private Sub Grid_UndoRedoChanged(ByVal canUndo As Boolean, ByVal canRedo As Boolean) Handles Grid.UndoRedoChanged
        MenuUndo.Enabled = canUndo
        MenuRedo.Enabled = canRedo
    End Sub

    Private Sub Grid_FileNameChanged(ByVal fileName As String) Handles Grid.FileNameChanged
        PanelName.Text = Path.GetFileNameWithoutExtension(fileName)
        OpenFileDialog.FileName = fileName
        SaveFileDialog.FileName = fileName
        MenuNext.Enabled = Grid.Setups.Count > 1
        PanelIndex.Text = Grid.Setups.Pos.ToString & "/" & Grid.Setups.Count.ToString
        ClearMessage()
    End Sub

    Private Sub Grid_FillModeChanged(ByVal mode As DrawMode) Handles Grid.FillModeChanged
        PanelMode.Text = mode.ToString
        DrawCell(Grid.SelectedCell)
    End Sub

    Private Sub Grid_ShowMessage(ByVal text As String) Handles Grid.ShowMessage
        ShowMessage(text)
    End Sub

    Private Sub Grid_GameChanged(ByVal changed As Boolean) Handles Grid.GameChanged
        MenuSave.Enabled = changed
    End Sub

    Private Sub Grid_PencilChanged(ByVal filled As Boolean) Handles Grid.PencilChanged
        MenuConfirm.Enabled = filled
        MenuErase.Enabled = filled
    End Sub

    ''' <summary>
    ''' Ignored in availability mode, where LEDs show the selected cell rather than grid-wide
    ''' status. Otherwise only the affected LED is redrawn.
    ''' </summary>
    Private Sub Grid_ValueStatusChanged(ByVal index As Integer, ByVal status As GridValueStatus) Handles Grid.ValueStatusChanged
        If Grid.MarkAvailability Then Return
        Dim g As Graphics = Me.CreateGraphics()
        DrawValueLed(g, index)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Raised during optimizing. The name panel shows the best result so far, for example "24 (3)"
    ''' for 24 givens and a count of 3. DoEvents lets the window repaint and accept Escape while the
    ''' optimizer keeps running.
    ''' </summary>
    Private Sub Grid_GridChanged() Handles Grid.GridChanged
        DrawGrid(0)
        PanelName.Text = Grid.Optimizer.BestGivens & " (" & Grid.Optimizer.BestCount & ")"
        PanelFilled.Text = Grid.FillCount.ToString
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Next is enabled whenever the list holds more than one setup, and the index panel shows
    ''' position over count, for example "3/40".
    ''' </summary>
    Private Sub Grid_IndexChanged() Handles Grid.IndexChanged
        MenuNext.Enabled = Grid.Setups.Count > 1
        PanelIndex.Text = Grid.Setups.Pos.ToString & "/" & Grid.Setups.Count.ToString
        ClearMessage()
    End Sub

    Private Sub Grid_ShowColoring(ByVal Analyzer As Sudoku.Coloring.Analyzer) Handles Grid.ShowColoring
        Dim fv As New FormValue(Analyzer)
        fv.ShowDialog(Me)
    End Sub

    ' #Props

    Private Sub SetClientSize() Handles Grid.SizeChanged
        Dim i As Integer
        ClientSize = New Size(Dimensions.Width + 8, Dimensions.Height + 54)
        For i = 0 To 8
            If LedPainter(i) Is Nothing Then Return
            LedPainter(i).SetMeasurements()
        Next
        Refresh()
    End Sub

    ''' <summary>
    ''' Each time the window gains focus, Paste is re-enabled only if the clipboard holds a string
    ''' Grid would accept. Clipboard errors are ignored and leave the item as it was.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Try
            'Get the DataObject which is currently in the Clipboard.
            If Clipboard.GetDataObject().GetDataPresent("System.String", True) Then
                MenuPaste.Enabled = Grid.IsValidStringToPaste(CStr(Clipboard.GetDataObject().GetData("System.String", True)))
            Else
                MenuPaste.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' #Solver

    Private Sub Grid_SolveCountChanged() Handles Grid.SolveCountChanged
        ' A failed solve shows "--" rather than a count.
        If Grid.SolveFailed Then
            PanelSolved.Text = "--"
        Else
            PanelSolved.Text = Grid.SolveCount.ToString
        End If
    End Sub

    Private Sub StatusBar1_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles StatusBar1.PanelClick
        Dim fi As FormIndex
        ' Clicking the index panel opens a picker only when there is more than one setup. The
        ' picker loads the chosen setup, and this handler finishes the load and updates the
        ' navigation items.
        If e.StatusBarPanel Is PanelIndex Then
            If Not Grid.Setups Is Nothing Then
                If Grid.Setups.Count > 1 Then
                    fi = New FormIndex(Grid.Setups)
                    If fi.ShowDialog() = DialogResult.OK Then
                        ' setup loaded in formindex, other settings must be done here
                        Grid.LoadSetup()
                        MenuNext.Enabled = Grid.Setups.HasMore
                        MenuPrevious.Enabled = Grid.Setups.HasPrevious
                        DrawGrid(True)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub MenuDLX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDLX.Click
        ' The DLX window receives the grid and a new LinkDancer built from it; both are created
        ' only when no window is open.
        If DLX Is Nothing Then
            DLX = New FormDLX(Grid, New LinkDancer(Grid))
        End If
        DLX.Show()
        Activate()
    End Sub

    Private Sub DLX_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DLX.Closed
        DLX = Nothing
    End Sub

    Private Sub Grid_DlxHeaderChanged(ByVal head As Sudoku.Links.Header) Handles Grid.DlxHeaderChanged
        ' Grid's DLX notifications are passed on only while the DLX window exists.
        If Not DLX Is Nothing Then DLX.RedrawHeader(head)
    End Sub

    Private Sub Grid_DlxRefresh() Handles Grid.DlxRefresh
        If Not DLX Is Nothing Then DLX.RedrawAll()
    End Sub

    ' #Printing

    Private Sub MenuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrint.Click
        ' A fresh document is created for each print and released afterwards. PrintDoc_PrintPage
        ' runs inside Print because PrintDoc is declared WithEvents.
        Dim pdi As New PrintDialog
        PrintDoc = New PrintDocument
        PrintDoc.DocumentName = "Sudo Cue Puzzle"
        pdi.Document = PrintDoc
        If pdi.ShowDialog(Me) = DialogResult.OK Then
            PrintDoc.Print()
        End If
        PrintDoc = Nothing
    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim fnt As Font = New Font("Arial", 12, FontStyle.Bold)
        Dim title As String
        title = PanelName.Text
        If Grid.Setups.Count > 1 Then
            title = title & " (" & Grid.Setups.Pos.ToString & ")"
        End If
        e.Graphics.DrawString("Sudo Cue", fnt, Brushes.Black, 20, 20)
        fnt.Dispose()
        fnt = New Font("Arial", 11, FontStyle.Regular)
        e.Graphics.DrawString(title, fnt, Brushes.Black, 120, 21)
        fnt.Dispose()
        fnt = New Font("Courier", 16, FontStyle.Regular)
        Dim w As Integer = 34
        Dim bx As Integer = w * 3
        Dim pn As Pen
        pn = New Pen(Color.Black)
        pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        e.Graphics.DrawRectangle(Pens.Black, 22, 58, (bx + 2) * 3, (bx + 2) * 3)
        Dim i0, j0 As Integer
        For i0 = 0 To 2
            For j0 = 0 To 2
                Dim l1, t1 As Integer
                l1 = 24 + (bx + 1) * j0
                t1 = 60 + (bx + 1) * i0
                e.Graphics.DrawRectangle(Pens.Black, l1, t1, bx, bx)
                e.Graphics.DrawLine(pn, l1, t1 + w, l1 + bx, t1 + w)
                e.Graphics.DrawLine(pn, l1, t1 + w + w, l1 + bx, t1 + w + w)
                e.Graphics.DrawLine(pn, l1 + w, t1, l1 + w, t1 + bx)
                e.Graphics.DrawLine(pn, l1 + w + w, t1, l1 + w + w, t1 + bx)
            Next
        Next
        Dim c, r, L, T As Integer
        For c = 0 To 8
            ' The c \ 3 and r \ 3 terms add one unit per box crossed. For c = 4, r = 0 this gives
            ' L = 65+136+1 = 202 and T = 31; T is passed as x and L as y.
            L = 65 + c * w + c \ 3
            For r = 0 To 8
                T = 31 + r * w + r \ 3
                If Grid.Cells(c, r).Status = CellStatus.Given Then
                    e.Graphics.DrawString(Grid.Cells(c, r).ContainsNumber, fnt, Brushes.Black, T, L)
                End If
            Next
        Next
        pn.Dispose()
        fnt.Dispose()
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Downloads one puzzle line from a web service and pastes it when Grid accepts it; an empty
    ''' response or an invalid line changes nothing. Any error is shown in a message box, and the
    ''' response is closed in Finally even when reading fails.
    ''' </summary>
    Private Sub MenuDaily_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDaily.Click
        Dim myHttpWebRequest As HttpWebRequest
        Dim myHttpWebResponse As HttpWebResponse = Nothing
        Dim url As String = "http://www.daily-puzzles.example/getdaily.php"
        Try
            'Create a 'HttpWebRequest' object for the specified url. 
            myHttpWebRequest = WebRequest.Create(url)
            'Send the 'HttpWebRequest' to the server and retrieve the 
            'WebResponse' object. 
            myHttpWebResponse = myHttpWebRequest.GetResponse()
            'Define a 'Stream' to received the stream of char from internet.
            Dim mystreamReader As New StreamReader(myHttpWebResponse.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))
            Dim puzzle As String
            puzzle = mystreamReader.ReadLine
            If Not puzzle Is Nothing Then
                If Grid.IsValidStringToPaste(puzzle) Then
                    Grid.PasteFromString(puzzle)
                    DrawGrid(1)
                End If
            End If
            mystreamReader.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Get Daily Nightmare")
        Finally
            If Not (myHttpWebResponse Is Nothing) Then
                myHttpWebResponse.Close()
            End If
        End Try
    End Sub

End Class
