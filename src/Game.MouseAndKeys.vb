' Handles mouse and keyboard input on the game form. Mouse-move draws a dashed, reversible
' rectangle from the press point (MouseDownX/Y) to the pointer over the grid and keeps the
' status-bar tooltip current. Mouse-up erases that rectangle and appends the cell under the
' pointer to the selection, or finishes a press on a scroll button in the tricks or rounds box.
' MouseRectDrawn and MouseFocusRect are shared by both handlers and must stay paired, because the
' frame is erased by drawing it again. ProcessCmdKey maps keys to navigation, selection, colours,
' tools, digits, pencilmarks and filters, and Shift+F12 copies the grid picture.
Option Strict On
Option Explicit On

Imports Sudoku.Constants

Partial Public Class Game
    Inherits System.Windows.Forms.Form

#Region "Form Variables"

#End Region

#Region "Form Methods"

    ''' <summary>
    ''' Acts only on a plain left-button release; with any modifier held, neither the drag nor the
    ''' scroll buttons are finished here.
    ''' </summary>
    Private Sub Game_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' Comparing ModifierKeys to Keys.None means Shift, Ctrl or Alt held at release skips all
        ' of the work below.
        If (e.Button = MouseButtons.Left) And (Control.ModifierKeys = Keys.None) Then

            'handle drag mouse actions
            If MouseRectDrawn Then

                'erase focus rectangle
                ControlPaint.DrawReversibleFrame(MouseFocusRect, Color.DarkBlue, FrameStyle.Dashed)
                ' DrawReversibleFrame inverts the screen, so drawing the same rectangle a second
                ' time restores it; clearing the flag keeps MouseMove from inverting it again.
                MouseRectDrawn = False

                'get the location index
                Dim Index As Integer = Grid.LocationIndexAtXY(e.X, e.Y)
                ' A negative index means no grid location lies under the pointer. Both exits here
                ' return before the scroll-button handling below.
                If Index < 0 Then Exit Sub
                ' Releasing on the cell that is already current adds nothing to the selection.
                If Index = Selection.Current.Index Then Exit Sub
                Selection.Append(Grid.Locations(Index), False) 'No update

            End If

            'handle scrollbar up and down buttons
            If McAnalyzeA.Checked Then
                ' A thumb drag has already been painted step by step in MouseMove, so only the
                ' pushed flag needs clearing here.
                If TricksBox.ScrollButtonPushed Then
                    TricksBox.ScrollButtonPushed = False
                    Exit Sub
                ElseIf RoundsBox.ScrollButtonPushed Then
                    RoundsBox.ScrollButtonPushed = False
                    Exit Sub
                End If

                'else check for up and down buttons
                If TricksBox.UpButtonPushed Then
                    TricksBox.UpButtonPushed = False
                    ' The scroll happens only if the release is still inside the button and the
                    ' box can move. Pos 0 is the top, so Up does nothing there; Down likewise
                    ' stops at MaxPos.
                    If (TricksBox.UpButtonRect.Contains(e.X, e.Y) And (TricksBox.Pos > 0)) Then
                        TricksBox.ScrollUp(False)
                        ' The flag tells DoRedraw to include the tricks box when it repaints.
                        Me.DoRedrawTricks = True
                        Me.DoRedraw(False)
                    Else
                        'redraw button if mouse outside of button
                        Dim MyGraphics As Graphics = CreateGraphics()
                        ' The button is drawn again after its pushed flag has been cleared, so a
                        ' press dragged off the button just repaints it and does not scroll.
                        TricksBox.DrawUpButton(MyGraphics)
                        MyGraphics.Dispose()
                    End If
                ElseIf TricksBox.DownButtonPushed Then
                    TricksBox.DownButtonPushed = False
                    If (TricksBox.DownButtonRect.Contains(e.X, e.Y) And (TricksBox.Pos < TricksBox.MaxPos)) Then
                        TricksBox.ScrollDown(False)
                        Me.DoRedrawTricks = True
                        Me.DoRedraw(False)
                    Else
                        'redraw button if mouse outside of button
                        Dim MyGraphics As Graphics = CreateGraphics()
                        TricksBox.DrawDownButton(MyGraphics)
                        MyGraphics.Dispose()
                    End If
                ElseIf RoundsBox.UpButtonPushed Then
                    RoundsBox.UpButtonPushed = False
                    If (RoundsBox.UpButtonRect.Contains(e.X, e.Y) And (RoundsBox.Pos > 0)) Then
                        RoundsBox.ScrollUp(False)
                        Me.DoRedrawRounds = True
                        Me.DoRedraw(False)
                    Else
                        'redraw button if mouse outside of button
                        Dim MyGraphics As Graphics = CreateGraphics()
                        RoundsBox.DrawUpButton(MyGraphics)
                        MyGraphics.Dispose()
                    End If
                ElseIf RoundsBox.DownButtonPushed Then
                    RoundsBox.DownButtonPushed = False
                    If (RoundsBox.DownButtonRect.Contains(e.X, e.Y) And (RoundsBox.Pos < RoundsBox.MaxPos)) Then
                        RoundsBox.ScrollDown(False)
                        Me.DoRedrawRounds = True
                        Me.DoRedraw(False)
                    Else
                        'redraw button if mouse outside of button
                        Dim MyGraphics As Graphics = CreateGraphics()
                        RoundsBox.DrawDownButton(MyGraphics)
                        MyGraphics.Dispose()
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' The tooltip is recomputed only when the coordinates differ from the last ones seen. The drag
    ''' handling below runs on every event.
    ''' </summary>
    Private Sub Game_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If Not (e.X = MouseLastX) Or Not (e.Y = MouseLastY) Then
            MouseLastX = e.X
            MouseLastY = e.Y

            'handle mouse tooltip on statusbar
            Dim Found As Boolean = False
            If StatusRect.Contains(e.X, e.Y) Then
                For Index As Integer = 0 To PanelCount - 1
                    If StatusPanels(Index).Rect.Contains(e.X, e.Y) Then
                        ' The first status panel whose rectangle holds the pointer supplies the
                        ' tip, and the search stops there.
                        SbTooltip.SetToolTip(Me, StatusPanels(Index).TipText)
                        Found = True
                        Exit For
                    End If
                Next
            End If
            ' Outside every panel the tooltip is set to an empty text, so a stale tip is not left
            ' showing.
            If Not Found Then SbTooltip.SetToolTip(Me, "")
        End If

        ' Dragging uses the same plain-left-button rule as MouseUp, so the frame drawn here is the
        ' one MouseUp erases.
        If (e.Button = MouseButtons.Left) And (Control.ModifierKeys = Keys.None) Then

            If TricksBox.ScrollButtonPushed Then

                ' The offset is measured from the original press, not from the previous move.
                ' MovedScroll returns True only when the box changed, and only then are the bar
                ' and its list repainted.
                If TricksBox.MovedScroll(e.Y - MouseDownY) Then
                    Dim g As Graphics = Me.CreateGraphics
                    TricksBox.DrawScrollBar(g)
                    DrawTricks(g)
                    g.Dispose()
                End If

            ElseIf RoundsBox.ScrollButtonPushed Then

                If RoundsBox.MovedScroll(e.Y - MouseDownY) Then
                    Dim g As Graphics = Me.CreateGraphics
                    RoundsBox.DrawScrollBar(g)
                    DrawRounds(g)
                    g.Dispose()
                End If

            ElseIf Tools.Current <> ToolType.Ultra Then

                ' A drag counts only if the button was pressed inside the grid rectangle; presses
                ' elsewhere never start a rectangle.
                If Not Sizer.RectGrid.Contains(Me.MouseDownX, Me.MouseDownY) Then Exit Sub

                ' The previous frame is inverted back before the new one is drawn; otherwise XOR
                ' leftovers would stay on screen.
                If Me.MouseRectDrawn Then
                    ControlPaint.DrawReversibleFrame(MouseFocusRect, Color.DarkBlue, FrameStyle.Dashed)
                    Me.MouseRectDrawn = False
                End If

                ' A drag takes the mouse away from the popup, so its tracked position is reset and
                ' it is repainted.
                If Me.PopupHasMouse Then
                    PopupX = 0
                    PopupY = 0
                    PopupHasMouse = False
                    PopupMenu.Refresh()
                End If

                ' The rectangle is normalised so its width and height are never negative. For
                ' example, a press at (100,50) with the pointer at (60,80) gives X=60, Width=40,
                ' Y=50, Height=30.
                Dim r As New Rectangle()

                If MouseLastX < MouseDownX Then
                    r.X = MouseLastX
                    r.Width = MouseDownX - MouseLastX
                Else
                    r.X = MouseDownX
                    r.Width = MouseLastX - MouseDownX
                End If

                If MouseLastY < MouseDownY Then
                    r.Y = MouseLastY
                    r.Height = MouseDownY - MouseLastY

                Else
                    r.Y = MouseDownY
                    r.Height = MouseLastY - MouseDownY
                End If

                ' DrawReversibleFrame works in screen coordinates, so the client rectangle is
                ' converted. The converted copy is kept so MouseUp and the next move can erase
                ' exactly the same frame.
                MouseFocusRect = RectangleToScreen(r)
                ControlPaint.DrawReversibleFrame(MouseFocusRect, Color.DarkBlue, FrameStyle.Dashed)
                MouseRectDrawn = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking in the current cell runs AutoFill. Ctrl alone, Shift alone and setup mode
    ''' block it, and errors are shown as a message rather than raised.
    ''' </summary>
    Private Sub Game_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick

        Try

            ' These are exact comparisons, so a double-click with Ctrl and Shift held together
            ' still goes on to AutoFill.
            If Control.ModifierKeys = Keys.Control Then Exit Sub
            If Control.ModifierKeys = Keys.Shift Then Exit Sub
            If Grid.FillMode = DrawMode.Setup Then Exit Sub

            ' The press position, not the current pointer, must lie inside the background
            ' rectangle of the current cell.
            If Not Selection.Current.Source.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then Exit Sub

            AutoFill()

        Catch ex As Exception

            ShowMessage(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Paints the whole client area into a bitmap with the selection hidden, cuts out the grid area
    ''' given by Sizer, and puts that cut-out on the clipboard.
    ''' </summary>
    Private Sub CopyGridImage()

        Dim obj As Object = Clipboard.GetDataObject()
        Selection.Hide()
        ' The window paints its client area into a picture, as it does on the screen. The
        ' selection is hidden around it so the highlight is not part of the picture.
        Dim Image As New Bitmap(ClientSize.Width, ClientSize.Height)
        Using g As Graphics = Graphics.FromImage(Image)
            PaintAll(g)
        End Using
        Selection.Show()

        '(xy values are relative to the client area)
        Dim xStart As Integer = Sizer.Left
        Dim yStart As Integer = Sizer.Top

        ' The constructor scales the full picture to the grid size, but the loop below overwrites
        ' every pixel, so the result is an unscaled crop.
        Dim ImageNew As New Bitmap(Image, Sizer.Width, Sizer.Height)

        For yScan As Integer = 0 To Sizer.Height - 1
            For xScan As Integer = 0 To Sizer.Width - 1
                ' Each target pixel is copied from the same offset inside the grid area. For
                ' example, with Sizer.Left at 10, target (0,0) comes from client pixel (10,
                ' Sizer.Top).
                ImageNew.SetPixel(xScan, yScan, Image.GetPixel(xScan + xStart, yScan + yStart))
            Next
        Next

        ' Only the full-size picture is disposed; the cropped bitmap is handed to the clipboard.
        Image.Dispose()

        Clipboard.SetDataObject(ImageNew)

        MsgBox("Grid image copied to the clipboard", MsgBoxStyle.Information, "SudoCue")

    End Sub

    ''' <summary>
    ''' The override sees keys before child controls do, so arrows, Tab and digits reach the game.
    ''' Returning True marks a key as consumed.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        'Pass modifier keys pressed on their own to Windows
        If (keyData = (Keys.ShiftKey Or Keys.Shift)) Then Return MyBase.ProcessCmdKey(msg, keyData)
        ' A modifier pressed on its own is passed on, so a later combined key still arrives with
        ' the modifier flag set.
        If (keyData = (Keys.ControlKey Or Keys.Control)) Then Return MyBase.ProcessCmdKey(msg, keyData)
        If (keyData = (Keys.Menu Or Keys.Alt)) Then Return MyBase.ProcessCmdKey(msg, keyData)

        'Main function keys
        If (keyData = Keys.F8) Then Return MyBase.ProcessCmdKey(msg, keyData)
        ' F8 and F9 are always left to the base handling, even while Wait is set.
        If (keyData = Keys.F9) Then Return MyBase.ProcessCmdKey(msg, keyData)

        'Wait - no navigation check
        If Wait Then Return MyBase.ProcessCmdKey(msg, keyData)

        'Copy grid image to clipboard, do not clear message
        If ((keyData = (Keys.F12 Or Keys.Shift))) Then
            ' This runs before ClearMessage, so the current status message stays visible. While
            ' Wait is set, the check above passes Shift+F12 on instead.
            CopyGridImage()
            Return True
        End If

        ' The key counts as handled unless it falls to Case Else; an exception caught below also
        ' leaves it True.
        Dim mHandled As Boolean = True
        ClearMessage()

        Try

            Select Case keyData

                ' When the rounds box has focus, Up and Down move its selection. The hint comes
                ' from Grid.Rounds at the new SelectedIndex plus one.
                Case Keys.Down
                    If RoundsBox.HasFocus Then
                        RoundsBox.MoveToIndex(RoundsBox.SelectedIndex + 1)
                        ShowHint(Grid.Rounds.Item(RoundsBox.SelectedIndex + 1))
                        DoRedrawRounds = True
                        DoRedraw(False)
                    Else
                        ' Plain arrows move the single selection, Ctrl+arrows call Move and
                        ' Shift+arrows extend it with Append. Append gets True here where MouseUp
                        ' passes False.
                        Selection.Select(Selection.Current.CellDown)
                    End If

                Case Keys.Up
                    If RoundsBox.HasFocus Then
                        RoundsBox.MoveToIndex(RoundsBox.SelectedIndex - 1)
                        ShowHint(Grid.Rounds.Item(RoundsBox.SelectedIndex + 1))
                        DoRedrawRounds = True
                        DoRedraw(False)
                    Else
                        Selection.Select(Selection.Current.CellUp)
                    End If

                Case Keys.Left
                    Selection.Select(Selection.Current.CellLeft)

                Case Keys.Right
                    Selection.Select(Selection.Current.CellRight)

                    'Grab key changes

                Case Keys.Down Or Keys.Control
                    Selection.Move(Selection.Current.CellDown)

                Case Keys.Up Or Keys.Control
                    Selection.Move(Selection.Current.CellUp)

                Case Keys.Left Or Keys.Control
                    Selection.Move(Selection.Current.CellLeft)

                Case Keys.Right Or Keys.Control
                    Selection.Move(Selection.Current.CellRight)

                    'Grab and extend key changes (shift plus known unmodified navigation key)

                Case Keys.Down Or Keys.Shift
                    Selection.Append(Selection.Current.CellDown, True)

                Case Keys.Up Or Keys.Shift
                    Selection.Append(Selection.Current.CellUp, True)

                Case Keys.Left Or Keys.Shift
                    Selection.Append(Selection.Current.CellLeft, True)

                Case Keys.Right Or Keys.Shift
                    Selection.Append(Selection.Current.CellRight, True)

                ' Keys.Next and Keys.Prior are Page Down and Page Up. They scroll the rounds box
                ' by a step when it has focus, otherwise they navigate only if the matching menu
                ' item is enabled.
                Case Keys.Next
                    If RoundsBox.HasFocus Then
                        RoundsBox.ScrollDown(True)
                        DoRedrawRounds = True
                        DoRedraw(False)
                    ElseIf McNextA.Enabled Then
                        Navigate(1)
                    End If

                Case Keys.Prior
                    If RoundsBox.HasFocus Then
                        RoundsBox.ScrollUp(True)
                        DoRedrawRounds = True
                        DoRedraw(False)
                    ElseIf McPrevA.Enabled Then
                        Navigate(-1)
                    End If

                ' Tab and Shift+Tab first take focus away from the rounds box. Only without that
                ' focus do they jump to the next or previous empty cell.
                Case Keys.Tab
                    If RoundsBox.HasFocus Then
                        RoundsBox.HasFocus = False
                        DoRedrawRounds = True
                        DoRedraw(False)
                    Else
                        Selection.Select(Selection.Current.CellNextEmpty)
                    End If

                Case (Keys.Tab Or Keys.Shift)
                    If RoundsBox.HasFocus Then
                        RoundsBox.HasFocus = False
                        DoRedrawRounds = True
                        DoRedraw(False)
                    Else
                        Selection.Select(Selection.Current.CellPreviousEmpty)
                    End If

                ' Letters A to G choose colours 1 to 7, and the same letters with Shift choose 8
                ' to 14.
                Case Keys.A
                    SetColor(1)

                Case (Keys.A Or Keys.Shift)
                    SetColor(8)

                Case (Keys.B Or Keys.Shift)
                    SetColor(9)

                Case (Keys.C Or Keys.Shift)
                    SetColor(10)

                Case (Keys.D Or Keys.Shift)
                    SetColor(11)

                Case (Keys.E Or Keys.Shift)
                    SetColor(12)

                Case (Keys.F Or Keys.Shift)
                    SetColor(13)

                Case (Keys.G Or Keys.Shift)
                    SetColor(14)

                Case Keys.B
                    SetColor(2)

                Case Keys.C
                    ' If SetColor reports it used the key, the method returns at once. Otherwise C
                    ' activates the Color tool, except in setup mode.
                    If SetColor(3) Then Return True
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    ActivateTool(ToolType.Color)

                Case Keys.D
                    SetColor(4)

                Case Keys.E
                    SetColor(5)

                Case Keys.F
                    ' F follows the same pattern as C, activating the Focus tool when SetColor
                    ' does not use the key.
                    If SetColor(6) Then Return True
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    ActivateTool(ToolType.Focus)


                Case Keys.G
                    SetColor(7)

                Case Keys.Home
                    RestartGame(Grid.GameInProgress)

                ' The tool keys below are ignored in setup mode.
                Case Keys.P
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    Tools.SelectTool(ToolType.Peers)
                    Me.DoRedraw(False)

                Case Keys.M
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    Tools.MarkupToggle()
                    Me.DoRedraw(False)

                Case Keys.U
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    Tools.SelectTool(ToolType.Ultra)
                    Me.DoRedraw(False)

                Case Keys.W
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    ActivateTool(ToolType.Watch)

                Case Keys.H
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    ActivateTool(ToolType.Hatch)

                Case Keys.L
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    ActivateTool(ToolType.Links)

                Case Keys.Oemcomma 'Comma toggles through values backward
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    Tools.PreviousValue()
                    Me.DoRedraw(False)

                Case Keys.OemPeriod 'Period toggles through values
                    If Grid.FillMode = DrawMode.Setup Then Exit Select
                    Tools.NextValue()
                    Me.DoRedraw(False)

                ' Delete clears a filled cell as digit 0 does. In an empty cell with the Color
                ' tool, it removes the colour of the candidate at the tool's current value.
                Case Keys.Delete
                    If Selection.Current.Status <> CellStatus.Empty Then
                        NumberKeyPressed(Numbers.None)
                    ElseIf Tools.Current = ToolType.Color Then
                        Selection.Current.Source.Candidates(Tools.Value.Index).Color = 0
                        DoRedrawSelection = True
                        DoRedraw(False)
                    End If

                Case Keys.Insert
                    AutoFill()

                ' Escape first removes a visible hint; only when no hint is shown does it drop the
                ' active tool.
                Case Keys.Escape
                    If HintVisible Then
                        Grid.ClearHighlight()
                        HintVisible = False
                        DoRedrawGrid = True
                        DoRedraw(False)
                    ElseIf Tools.Current <> ToolType.None Then
                        Tools.SelectTool(ToolType.None)
                        DoRedraw(False)
                    End If

                Case Keys.Space
                    ' Space toggles the tool's value in an empty cell when the Watch or Color tool
                    ' holds a filled value. In a filled cell it clears the cell instead.
                    If ((Tools.Current = ToolType.Watch) Or (Tools.Current = ToolType.Color)) AndAlso (Tools.Value.IsFilled) AndAlso (Selection.Current.Status = CellStatus.Empty) Then
                        Grid.DoToggleMark(Tools.Value)

                        'may have to update pairs form if open
                        If TPForm IsNot Nothing Then TPForm.Refresh()

                        ' Clearing a hint highlight needs a full grid repaint; otherwise
                        ' repainting the selection is enough.
                        If HintVisible Then
                            Grid.ClearHighlight()
                            HintVisible = False
                            DoRedrawGrid = True
                        Else
                            DoRedrawSelection = True
                        End If
                        DoRedrawLeds = True
                        DoRedraw(False)
                    ElseIf Selection.Current.Status <> CellStatus.Empty Then
                        NumberKeyPressed(Numbers.None)
                    End If

                    'Number
                Case Keys.D0, Keys.NumPad0
                    ' Digit 0 clears the cell; digits 1 to 9 map to zero-based Numbers items 0 to
                    ' 8.
                    NumberKeyPressed(Numbers.None)

                Case Keys.D1, Keys.NumPad1
                    NumberKeyPressed(Numbers.Item(0))

                Case Keys.D2, Keys.NumPad2
                    NumberKeyPressed(Numbers.Item(1))

                Case Keys.D3, Keys.NumPad3
                    NumberKeyPressed(Numbers.Item(2))

                Case Keys.D4, Keys.NumPad4
                    NumberKeyPressed(Numbers.Item(3))

                Case Keys.D5, Keys.NumPad5
                    NumberKeyPressed(Numbers.Item(4))

                Case Keys.D6, Keys.NumPad6
                    NumberKeyPressed(Numbers.Item(5))

                Case Keys.D7, Keys.NumPad7
                    NumberKeyPressed(Numbers.Item(6))

                Case Keys.D8, Keys.NumPad8
                    NumberKeyPressed(Numbers.Item(7))

                Case Keys.D9, Keys.NumPad9
                    NumberKeyPressed(Numbers.Item(8))

                    'Pencilmark
                Case (Keys.D1 Or Keys.Control), (Keys.NumPad1 Or Keys.Control)
                    ' Ctrl with a digit toggles that number as a pencilmark rather than placing
                    ' it.
                    TogglePencilmark(Numbers.Item(0))

                Case (Keys.D2 Or Keys.Control), (Keys.NumPad2 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(1))

                Case (Keys.D3 Or Keys.Control), (Keys.NumPad3 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(2))

                Case (Keys.D4 Or Keys.Control), (Keys.NumPad4 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(3))

                Case (Keys.D5 Or Keys.Control), (Keys.NumPad5 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(4))

                Case (Keys.D6 Or Keys.Control), (Keys.NumPad6 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(5))

                Case (Keys.D7 Or Keys.Control), (Keys.NumPad7 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(6))

                Case (Keys.D8 Or Keys.Control), (Keys.NumPad8 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(7))

                Case (Keys.D9 Or Keys.Control), (Keys.NumPad9 Or Keys.Control)
                    TogglePencilmark(Numbers.Item(8))

                    'Candidate Filter
                Case (Keys.D1 Or Keys.Shift), (Keys.NumPad1 Or Keys.Shift)
                    ' Shift with a digit toggles the candidate filter for that number.
                    ToggleFilter(Numbers.Item(0), False, False)

                Case (Keys.D2 Or Keys.Shift), (Keys.NumPad2 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(1), False, False)

                Case (Keys.D3 Or Keys.Shift), (Keys.NumPad3 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(2), False, False)

                Case (Keys.D4 Or Keys.Shift), (Keys.NumPad4 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(3), False, False)

                Case (Keys.D5 Or Keys.Shift), (Keys.NumPad5 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(4), False, False)

                Case (Keys.D6 Or Keys.Shift), (Keys.NumPad6 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(5), False, False)

                Case (Keys.D7 Or Keys.Shift), (Keys.NumPad7 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(6), False, False)

                Case (Keys.D8 Or Keys.Shift), (Keys.NumPad8 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(7), False, False)

                Case (Keys.D9 Or Keys.Shift), (Keys.NumPad9 Or Keys.Shift)
                    ToggleFilter(Numbers.Item(8), False, False)

                Case Else
                    ' Every other key goes to the base class, and its result decides whether the
                    ' key counts as handled.
                    mHandled = MyBase.ProcessCmdKey(msg, keyData)

            End Select

        Catch ex As Exception

            'debug error handling
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error in ProcessCmdKey")

        End Try

        ' After an exception the key is still reported as handled, so it does not also reach other
        ' controls.
        Return mHandled

    End Function

#End Region

End Class 'Game
