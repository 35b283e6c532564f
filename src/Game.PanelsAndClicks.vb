' Draws the status bar panels and the analyzer area: the rounds counter, the symmetry box, four
' toggle buttons, the techniques list, the rounds list and the description box. It also routes
' mouse-down events to handlers chosen by button and modifier keys. Game_MouseDown stores the
' click point in MouseDownX and MouseDownY, and every handler then hit-tests that point against
' rectangles the drawing code recorded or the boxes expose. Drawing routines clear their DoRedraw
' flags once they have painted. Click handlers either set a flag and call DoRedraw(False), or call
' SetListSizes and Refresh when the analyzer layout changes.
Partial Public Class Game
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the panel with BrushSB and draws a bevel with PenFBL on the left and top edges and
    ''' PenFBH on the right and bottom. It then stores the rectangle and tooltip text in the
    ''' StatusPanels slot at PanelCount and advances the counter. Hit testing therefore uses the
    ''' same geometry as the drawing, in the order the panels were drawn. There is no bounds check,
    ''' so the caller must make sure StatusPanels has a slot at PanelCount.
    ''' </summary>
    Private Sub DrawStatusPanel(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal s As String, ByVal tt As String)
        g.FillRectangle(BrushSB, x, y, w, h)
        g.DrawLine(PenFBL, x, y, x, y + h)
        g.DrawLine(PenFBL, x, y, x + w, y)
        g.DrawLine(PenFBH, x + w, y, x + w, y + h)
        g.DrawLine(PenFBH, x, y + h, x + w, y + h)
        ' A Nothing text still draws the frame and still registers the panel.
        If s IsNot Nothing Then
            g.DrawString(s, Font, BrushRCN, x, y + Sizer.CharTopSpace)
        End If
        StatusPanels(PanelCount).Rect.X = x
        StatusPanels(PanelCount).Rect.Y = y
        StatusPanels(PanelCount).Rect.Width = w
        StatusPanels(PanelCount).Rect.Height = h
        StatusPanels(PanelCount).TipText = tt
        PanelCount += 1
    End Sub

    ''' <summary>
    ''' Lays out the labels from left to right, starting at Sizer.Right + 14 and advancing p by each
    ''' measured width plus small gaps. It also computes RndRect and SymRect, which
    ''' DrawAnalyzerDynamics fills with values later. The labels are drawn relative to
    ''' Sizer.AnalyzerTop, but the two value boxes take their top from Grid.Options.MenuHeight.
    ''' </summary>
    Private Sub DrawAnalyzerStatics(ByVal g As Graphics)
        Dim p As Integer = Sizer.Right + 14
        Dim s As String = "Solving rounds:"
        g.DrawString(s, Font, BrushRCN, p, 3 + Sizer.AnalyzerTop)
        p += g.MeasureString(s, Font).ToSize.Width + 2
        RndRect.Y = 3 + Grid.Options.MenuHeight
        RndRect.X = p
        RndRect.Height = Sizer.CharHeight + 1 + Sizer.CharTopSpace
        ' Sized to the width of "999" in the form font, so a round count of up to three digits
        ' fits the box.
        RndRect.Width = g.MeasureString("999", Font).ToSize.Width
        p += RndRect.Width + 6
        s = "Symmetry:"
        g.DrawString(s, Font, BrushRCN, p, 3 + Sizer.AnalyzerTop)
        p += g.MeasureString(s, Font).ToSize.Width + 2
        SymRect.Y = 3 + Grid.Options.MenuHeight
        SymRect.X = p
        SymRect.Height = Sizer.CharHeight + 1 + Sizer.CharTopSpace
        ' Sized to the short name of MHnV; every other symmetry name is drawn into this same
        ' width.
        SymRect.Width = g.MeasureString(Grid.Symmetries.MHnV.ShortName, Font).ToSize.Width
        ' Only the box frames are drawn here; their rows are drawn by DrawTricks and DrawRounds
        ' from DrawAnalyzerDynamics.
        If TricksBox.Visible Then TricksBox.Draw(g)
        If RoundsBox.Visible Then RoundsBox.Draw(g)
    End Sub

    ''' <summary>
    ''' Repaints the parts that change as solving goes on: the round count, the current symmetry,
    ''' the four buttons (each shown pressed according to its Show flag) and whichever lists are
    ''' visible. It then clears DoRedrawAnalyzer.
    ''' </summary>
    Private Sub DrawAnalyzerDynamics(ByVal g As Graphics)
        Dim p As Integer = Sizer.Right + 95
        DrawTextBox(g, RndRect, Grid.Rounds.Count.ToString)
        DrawTextBox(g, SymRect, Grid.Symmetries.Current.ShortName)
        DrawTextButton(g, rcu, "Used Techniques", ShowUsed)
        DrawTextButton(g, rca, "Tried Techniques", ShowTried)
        DrawTextButton(g, rcl, "Solver Messages", ShowLog)
        DrawTextButton(g, rcd, "Long Descriptions", ShowDesc)
        ' The hint is set on the caller's Graphics, so it stays in effect for anything drawn on g
        ' after this call.
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        If TricksBox.Visible Then DrawTricks(g)
        If RoundsBox.Visible Then DrawRounds(g)
        If DescBox.Visible Then DrawDesc(g)
        DoRedrawAnalyzer = False
    End Sub

    ''' <summary>
    ''' Draws the box, then draws CurrentDesc into ItemsRectF; a rectangle layout makes DrawString
    ''' wrap the text. Nothing is written when no description is selected. Clears DoRedrawDesc.
    ''' </summary>
    Private Sub DrawDesc(ByVal g As Graphics)
        DescBox.Draw(g)
        If CurrentDesc IsNot Nothing Then
            Dim sf As New System.Drawing.StringFormat
            g.DrawString(CurrentDesc, Font, BrushRCN, DescBox.ItemsRectF)
        End If
        DoRedrawDesc = False
    End Sub

    ''' <summary>
    ''' A trick is listed when its Count is above 0, or when the Tried view is on and its Tries is
    ''' above 0. The variable i counts the listed tricks and r counts the rows drawn. The first
    ''' TricksBox.Pos listed tricks are skipped to apply the scroll position. Each row has a 117 px
    ''' name column, a count cell at +120 and a tries cell at +144.
    ''' </summary>
    Private Sub DrawTricks(ByVal g As Graphics)
        Dim i As Integer = 0, r As Integer = 0
        Dim p, x, y As Integer
        TricksBox.DrawUpButton(g)
        TricksBox.DrawDownButton(g)
        TricksBox.DrawScrollBar(g)
        For Each t As Sudoku.Tricks.Trick In Grid.Tricks.Items
            If t.Count > 0 Or (ShowTried And t.Tries > 0) Then
                ' The loop keeps running after the box is full, but nothing more is drawn once r
                ' reaches Rows.
                If i >= TricksBox.Pos And r < TricksBox.Rows Then
                    y = TricksBox.Top + 2 + (r * Sizer.RowHeight)
                    x = TricksBox.Left + 2
                    g.FillRectangle(BrushFB, x, y, 117, Sizer.RowHeight - 1)
                    g.DrawString(t.Name, Font, BrushRCN, x, y)
                    x = TricksBox.Left + 120
                    g.FillRectangle(Brushes.Ivory, x, y, 22, Sizer.RowHeight - 1)
                    ' Right-aligns the count by shifting it one digit width for each missing
                    ' digit. For example, 7 shifts by 2 × NumWidth, 42 by one and 123 by none. The
                    ' tries column below uses the same rule.
                    If t.Count < 100 Then x += Sizer.NumWidth
                    If t.Count < 10 Then x += Sizer.NumWidth
                    g.DrawString(t.Count.ToString, Font, System.Drawing.SystemBrushes.ControlText, x, y)
                    x = TricksBox.Left + 144
                    g.FillRectangle(Brushes.Ivory, x, y, 22, Sizer.RowHeight - 1)
                    If t.Tries < 100 Then x += Sizer.NumWidth
                    If t.Tries < 10 Then x += Sizer.NumWidth
                    g.DrawString(t.Tries.ToString, Font, System.Drawing.SystemBrushes.ControlText, x, y)
                    r += 1
                End If
                i += 1
            End If
        Next
        ' Blanks any rows left under the last entry, so entries from an earlier scroll position or
        ' a longer list are not left on screen.
        While r < TricksBox.Rows
            p = TricksBox.Top + 2 + (r * Sizer.RowHeight)
            g.FillRectangle(BrushFB, TricksBox.Left + 2, p, TricksBox.Width - 15, Sizer.RowHeight - 1)
            r += 1
        End While
        DoRedrawTricks = False
    End Sub

    ''' <summary>
    ''' Draws one row per round. Grid.Rounds is indexed from 1 while SelectedIndex is 0-based, so
    ''' round j is selected when SelectedIndex is j-1. In log view a row shows the round number and
    ''' the log text. Otherwise a row shows unsolved cells (17 px), candidates left (22 px), score
    ''' (29 px) and the trick name.
    ''' </summary>
    Private Sub DrawRounds(ByVal g As Graphics)
        Dim i As Integer = 0, r As Integer = 0
        Dim p, y, w, x As Integer
        Dim sf As New System.Drawing.StringFormat
        ' When the log text is wider than its rectangle, it is cut at a word boundary and ends
        ' with an ellipsis.
        sf.Trimming = System.Drawing.StringTrimming.EllipsisWord
        RoundsBox.DrawUpButton(g)
        RoundsBox.DrawDownButton(g)
        RoundsBox.DrawScrollBar(g)
        For j As Integer = 1 To Grid.Rounds.Count
            If i >= RoundsBox.Pos And r < RoundsBox.Rows Then
                y = RoundsBox.Top + 2 + (r * Sizer.RowHeight)
                x = RoundsBox.Left + 2
                w = 0
                ' Right-aligns the round number within three digit widths. For example, round 5
                ' gets w = 2 × NumWidth; the text is then drawn at x - 2 + w.
                If j < 100 Then w += Sizer.NumWidth
                If j < 10 Then w += Sizer.NumWidth
                ' Sets the width of the number background. In log view it spans the whole row, so
                ' the selection highlight also sits behind the log text.
                p = Sizer.NumWidth * 3
                If ShowLog Then
                    p = RoundsBox.ItemsRect.Width - 1
                End If
                ' The selected row uses BrushSelBack while the rounds box has focus and BrushDim
                ' when it does not, so focus changes need a rounds redraw.
                If j - 1 = RoundsBox.SelectedIndex Then
                    If RoundsBox.HasFocus Then
                        g.FillRectangle(BrushSelBack, x, y, p, Sizer.RowHeight - 1)
                    Else
                        g.FillRectangle(BrushDim, x, y, p, Sizer.RowHeight - 1)
                    End If
                    g.DrawString(j.ToString, Font, BrushSelFore, x - 2 + w, y)
                Else
                    g.FillRectangle(BrushSB, x, y, p, Sizer.RowHeight - 1)
                    g.DrawString(j.ToString, Font, BrushRCN, x - 2 + w, y)
                End If
                ' Moves past the three-digit number column plus one pixel.
                x += Sizer.NumWidth * 3 + 1
                If ShowLog Then
                    Dim r1 As Rectangle
                    r1.X = x : r1.Y = y
                    r1.Width = RoundsBox.ItemsRect.Width - (Sizer.NumWidth * 3)
                    r1.Height = Sizer.RowHeight
                    If j - 1 = RoundsBox.SelectedIndex Then
                        g.DrawString(Grid.Rounds.Item(j).LogItem.Text, Font, BrushSelFore, r1, sf)
                    Else
                        g.DrawString(Grid.Rounds.Item(j).LogItem.Text, Font, BrushRCN, r1, sf)
                    End If
                Else
                    g.FillRectangle(Brushes.Ivory, x, y, 17, Sizer.RowHeight - 1)
                    ' Unsolved counts above 9 start at the cell edge; single digits shift one
                    ' digit width to align right.
                    If Grid.Rounds.Item(j).UnsolvedCells > 9 Then
                        w = 0
                    Else
                        w = Sizer.NumWidth
                    End If
                    g.DrawString(Grid.Rounds.Item(j).UnsolvedCells.ToString, Font, System.Drawing.SystemBrushes.ControlText, x + w, y)
                    x += 19
                    g.FillRectangle(Brushes.Ivory, x, y, 22, Sizer.RowHeight - 1)
                    ' Candidates use up to three digit widths. For example, 45 is above 9 but not
                    ' above 99, so it shifts by one NumWidth.
                    If Grid.Rounds.Item(j).CandidatesLeft > 99 Then
                        w = 0
                    ElseIf Grid.Rounds.Item(j).CandidatesLeft > 9 Then
                        w = Sizer.NumWidth
                    Else
                        w = Sizer.NumWidth * 2
                    End If
                    g.DrawString(Grid.Rounds.Item(j).CandidatesLeft.ToString, Font, System.Drawing.SystemBrushes.ControlText, x + w, y)
                    x += 24
                    g.FillRectangle(Brushes.Ivory, x, y, 29, Sizer.RowHeight - 1)
                    w = 0
                    ' Scores are aligned within four digit widths. For example, 250 is below 1000
                    ' but not below 100, so w = NumWidth.
                    If Grid.Rounds.Item(j).Score < 1000 Then w += Sizer.NumWidth
                    If Grid.Rounds.Item(j).Score < 100 Then w += Sizer.NumWidth
                    If Grid.Rounds.Item(j).Score < 10 Then w += Sizer.NumWidth
                    g.DrawString(Grid.Rounds.Item(j).Score.ToString, Font, System.Drawing.SystemBrushes.ControlText, x + w, y)
                    x += 30
                    ' The trick column gets the selection colours, like the number column; a round
                    ' with no Trick gets only its background.
                    If j - 1 = RoundsBox.SelectedIndex Then
                        If RoundsBox.HasFocus Then
                            g.FillRectangle(BrushSelBack, x, y, RoundsBox.Width - 110, Sizer.RowHeight - 1)
                        Else
                            g.FillRectangle(BrushDim, x, y, RoundsBox.Width - 110, Sizer.RowHeight - 1)
                        End If
                        If Not IsNothing(Grid.Rounds.Item(j).Trick) Then
                            g.DrawString(Grid.Rounds.Item(j).Trick.Name, Font, BrushSelFore, x, y)
                        End If
                    Else
                        g.FillRectangle(BrushFB, x, y, RoundsBox.Width - 110, Sizer.RowHeight - 1)
                        If Not IsNothing(Grid.Rounds.Item(j).Trick) Then
                            g.DrawString(Grid.Rounds.Item(j).Trick.Name, Font, BrushRCN, x, y)
                        End If
                    End If
                End If
                r += 1
            End If
            i += 1
        Next
        ' Blanks any rows below the last round, as DrawTricks does.
        While r < RoundsBox.Rows
            p = RoundsBox.Top + 2 + (r * Sizer.RowHeight)
            g.FillRectangle(BrushFB, RoundsBox.Left + 2, p, RoundsBox.Width - 15, Sizer.RowHeight - 1)
            r += 1
        End While
        DoRedrawRounds = False
    End Sub

    ''' <summary>
    ''' Uses the same bevel as a status panel but a BrushFB fill. Rectangle.Right and Bottom equal
    ''' X+Width and Y+Height, so the right and bottom lines fall one pixel outside the filled area.
    ''' </summary>
    Private Sub DrawTextBox(ByVal g As Graphics, ByVal rc As Rectangle, ByVal s As String)
        g.FillRectangle(BrushFB, rc.X, rc.Y, rc.Width, rc.Height)
        g.DrawLine(PenFBL, rc.X, rc.Y, rc.X, rc.Bottom)
        g.DrawLine(PenFBL, rc.X, rc.Y, rc.Right, rc.Y)
        g.DrawLine(PenFBH, rc.Right, rc.Y, rc.Right, rc.Bottom)
        g.DrawLine(PenFBH, rc.X, rc.Bottom, rc.Right, rc.Bottom)
        If s IsNot Nothing Then
            g.DrawString(s, Font, BrushRCN, rc.X, rc.Y + Sizer.CharTopSpace)
        End If
    End Sub

    ''' <summary>
    ''' Draws a toggle button as pressed or raised by swapping the two pens between the top-left and
    ''' bottom-right edges. The pressed state also uses BrushSB instead of BrushFB and moves the
    ''' text right 1 px and down 1 px more, so the caption appears to sink.
    ''' </summary>
    Private Sub DrawTextButton(ByVal g As Graphics, ByVal rc As Rectangle, ByVal s As String, ByVal pushed As Boolean)
        If pushed Then
            g.FillRectangle(BrushSB, rc.Left, rc.Top, rc.Width, rc.Height)
            g.DrawLine(PenFBL, rc.Left, rc.Top, rc.Left, rc.Bottom)
            g.DrawLine(PenFBL, rc.Left, rc.Top, rc.Right, rc.Top)
            g.DrawLine(PenFBH, rc.Right, rc.Top, rc.Right, rc.Bottom)
            g.DrawLine(PenFBH, rc.Left, rc.Bottom, rc.Right, rc.Bottom)
            If s IsNot Nothing Then
                g.DrawString(s, Font, BrushRCN, rc.X + 1, rc.Y + 2)
            End If
        Else
            g.FillRectangle(BrushFB, rc.Left, rc.Top, rc.Width, rc.Height)
            g.DrawLine(PenFBH, rc.Left, rc.Top, rc.Left, rc.Bottom)
            g.DrawLine(PenFBH, rc.Left, rc.Top, rc.Right, rc.Top)
            g.DrawLine(PenFBL, rc.Right, rc.Top, rc.Right, rc.Bottom)
            g.DrawLine(PenFBL, rc.Left, rc.Bottom, rc.Right, rc.Bottom)
            If s IsNot Nothing Then
                g.DrawString(s, Font, BrushRCN, rc.X, rc.Y + 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Jumps only when the click lies inside the panel that PanelIndex currently points to; a
    ''' negative PanelIndex means no panel.
    ''' </summary>
    Private Sub StatusBarLeftClick()
        If PanelIndex >= 0 AndAlso StatusPanels(PanelIndex).Rect.Contains(MouseDownX, MouseDownY) _
            Then JumpToIndex()
    End Sub

    ''' <summary>
    ''' Tests regions in a fixed order, and each of the first four returns once it contains the
    ''' click, even if nothing is toggled: status bar, LEDs, filters, colour palette. Analyzer
    ''' controls come next, then grid cells.
    ''' </summary>
    Private Sub MouseLeftClick()
        If StatusRect.Contains(MouseDownX, MouseDownY) Then
            StatusBarLeftClick()
            Return
        End If
        If LedsRect.Contains(MouseDownX, MouseDownY) Then
            ' Pencilmarks toggle only outside setup mode and before the puzzle is completed; the
            ' first LED whose Rect1 holds the point wins.
            If Grid.FillMode <> DrawMode.Setup And Not Grid.Completed Then
                For Each v As Number In Numbers.Item
                    If LedPainter(v.Index).Rect1.Contains(MouseDownX, MouseDownY) Then
                        TogglePencilmark(v)
                        Exit For
                    End If
                Next
            End If
            Return
        End If
        ' A plain click passes False for both flags of ToggleFilter. There is no Exit For, so
        ' every filter that contains the point is toggled.
        If Filters.Contains(MouseDownX, MouseDownY) Then
            If Grid.FillMode <> DrawMode.Setup Then
                For Each f As Filter In Filters.Items
                    If f.Contains(MouseDownX, MouseDownY) Then
                        ToggleFilter(f.Number, False, False)
                    End If
                Next
            End If
            Return
        End If
        ' ColorRect(0) covers the whole palette and entries 1 to 14 are the swatches. The matching
        ' index is passed to SetColor, and only when colours are shown.
        If ColorRect(0).Contains(MouseDownX, MouseDownY) Then
            If Grid.FillMode <> DrawMode.Setup And ShowColors Then
                For i As Integer = 1 To 14
                    If ColorRect(i).Contains(MouseDownX, MouseDownY) Then
                        SetColor(i)
                        Exit For
                    End If
                Next
            End If
            Return
        End If
        ' Tried, Used and Log are mutually exclusive list views, while Long Descriptions toggles
        ' on its own. Clicking the view that is already active does nothing.
        If McAnalyzeA.Checked Then
            If rca.Contains(MouseDownX, MouseDownY) Then
                If Not ShowTried Then
                    ShowTried = True
                    ShowUsed = False
                    ' The scroll range is reset to the number of tricks DrawTricks will now list.
                    ' Leaving the log view changes the list layout, so it needs SetListSizes and a
                    ' full Refresh; otherwise an analyzer repaint is enough.
                    TricksBox.SetCount(Grid.Tricks.TriedCount)
                    If ShowLog Then
                        ShowLog = False
                        SetListSizes()
                        Refresh()
                    Else
                        DoRedrawAnalyzer = True
                        DoRedraw(False)
                    End If
                End If
                Return
            End If
            If rcu.Contains(MouseDownX, MouseDownY) Then
                If Not ShowUsed Then
                    ShowTried = False
                    ShowUsed = True
                    TricksBox.SetCount(Grid.Tricks.UsedCount)
                    If ShowLog Then
                        ShowLog = False
                        SetListSizes()
                        Refresh()
                    Else
                        DoRedrawAnalyzer = True
                        DoRedraw(False)
                    End If
                End If
                Return
            End If
            If rcl.Contains(MouseDownX, MouseDownY) Then
                If Not ShowLog Then
                    ShowTried = False
                    ShowUsed = False
                    ShowLog = True
                    SetListSizes()
                    Refresh()
                End If
                Return
            End If
            If rcd.Contains(MouseDownX, MouseDownY) Then
                ' Showing or hiding the description box changes the space left for the lists,
                ' hence SetListSizes and a full Refresh.
                ShowDesc = Not ShowDesc
                SetListSizes()
                Refresh()
                Return
            End If
            ' Scroll controls react only when the list can scroll, that is when MaxPos is above 0.
            ' The arrow buttons are redrawn pressed straight away on a temporary Graphics that is
            ' disposed afterwards; this handler takes no scroll step for them.
            If TricksBox.Visible AndAlso TricksBox.MaxPos > 0 Then
                If TricksBox.UpButtonRect.Contains(MouseDownX, MouseDownY) Then
                    TricksBox.UpButtonPushed = True
                    Dim g As Graphics = CreateGraphics()
                    TricksBox.DrawUpButton(g)
                    g.Dispose()
                End If
                If TricksBox.DownButtonRect.Contains(MouseDownX, MouseDownY) Then
                    TricksBox.DownButtonPushed = True
                    Dim g As Graphics = CreateGraphics()
                    TricksBox.DrawDownButton(g)
                    g.Dispose()
                End If
                If TricksBox.ScrollButtonRect.Contains(MouseDownX, MouseDownY) Then
                    TricksBox.StartScroll()
                End If
                ' A click on the track above the thumb scrolls up and one below scrolls down; a
                ' click on the thumb itself starts dragging through StartScroll.
                If TricksBox.ScrollBackRect.Contains(MouseDownX, MouseDownY) Then
                    If MouseDownY < TricksBox.ScrollButtonRect.Top Then
                        TricksBox.ScrollUp(True)
                        DoRedrawTricks = True
                        DoRedraw(False)
                    ElseIf MouseDownY > TricksBox.ScrollButtonRect.Bottom Then
                        TricksBox.ScrollDown(True)
                        DoRedrawTricks = True
                        DoRedraw(False)
                    End If
                End If
            End If
            ' The list handling does not return, so control then reaches the cell hit test below,
            ' which acts only if the point lies inside a cell rectangle.
            If RoundsBox.Visible Then
                If RoundsBox.MaxPos > 0 Then
                    If RoundsBox.UpButtonRect.Contains(MouseDownX, MouseDownY) Then
                        RoundsBox.UpButtonPushed = True
                        Dim g As Graphics = CreateGraphics()
                        RoundsBox.DrawUpButton(g)
                        g.Dispose()
                    End If
                    If RoundsBox.DownButtonRect.Contains(MouseDownX, MouseDownY) Then
                        RoundsBox.DownButtonPushed = True
                        Dim g As Graphics = CreateGraphics()
                        RoundsBox.DrawDownButton(g)
                        g.Dispose()
                    End If
                    If RoundsBox.ScrollButtonRect.Contains(MouseDownX, MouseDownY) Then
                        RoundsBox.StartScroll()
                    End If
                    If RoundsBox.ScrollBackRect.Contains(MouseDownX, MouseDownY) Then
                        If MouseDownY < RoundsBox.ScrollButtonRect.Top Then
                            RoundsBox.ScrollUp(True)
                            DoRedrawRounds = True
                            DoRedraw(False)
                        ElseIf MouseDownY > RoundsBox.ScrollButtonRect.Bottom Then
                            RoundsBox.ScrollDown(True)
                            DoRedrawRounds = True
                            DoRedraw(False)
                        End If
                    End If
                End If
                If RoundsBox.ItemsRect.Contains(MouseDownX, MouseDownY) Then
                    ' Converts the click to a list index. For example, a click 40 px below
                    ' ItemsRect.Y with RowHeight 14 and Pos 3 gives 2 + 3 = 5, which is round 6.
                    ' Clicks below the last round are ignored.
                    Dim i As Integer = ((MouseDownY - RoundsBox.ItemsRect.Y) \ Sizer.RowHeight) + RoundsBox.Pos
                    If i < RoundsBox.Count Then
                        RoundsBox.SelectedIndex = i
                        CurrentDesc = Grid.Rounds.Item(RoundsBox.SelectedIndex + 1).LogItem.Description
                        ShowHint(Grid.Rounds.Item(RoundsBox.SelectedIndex + 1))
                        DoRedrawRounds = True
                        DoRedraw(False)
                    End If
                End If
            End If
        End If
        ' With the Ultra tool, on an empty cell with more than one markup, clicking a candidate
        ' toggles its colour between SelectedColor and 0. It redraws only that cell and leaves the
        ' selection unchanged. Any other click on a cell selects that cell.
        For Each v As Location In Grid.Locations
            If v.Source.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then
                If Tools.Current = ToolType.Ultra And v.Status = CellStatus.Empty _
                    AndAlso v.Source.MarkupHash.Count > 1 Then
                    For Each i As Integer In v.Source.MarkupHash
                        If v.Source.Painter.RectMarkup(i).Contains(MouseDownX, MouseDownY) Then
                            If v.Source.Candidates(i).Color = SelectedColor Then
                                v.Source.Candidates(i).Color = 0
                            Else
                                v.Source.Candidates(i).Color = SelectedColor
                            End If
                            DrawCell(v)
                            Return
                        End If
                    Next
                End If
                Selection.Select(v)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ctrl+click toggles the filter with the third flag set, and adds the cell to or removes it
    ''' from the selection. The two tests are independent, not exclusive.
    ''' </summary>
    Private Sub MouseLeftControlClick()
        If Filters.Contains(MouseDownX, MouseDownY) Then
            If Grid.FillMode <> DrawMode.Setup Then
                For Each v As Number In Numbers.Item
                    ' Filters.Items is indexed by the number's Index, so the filter list must line
                    ' up with Numbers.Item.
                    If Filters.Items(v.Index).Contains(MouseDownX, MouseDownY) Then
                        ToggleFilter(v, False, True)
                        Exit For
                    End If
                Next
            End If
        End If
        If Sizer.RectGrid.Contains(MouseDownX, MouseDownY) Then
            For Each v As Location In Grid.Locations
                If v.Source.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then
                    Selection.Toggle(v)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ignored while Wait is set, in setup mode or outside the normal view. With the Ultra tool,
    ''' hitting a candidate runs ColorImplications from that candidate with SelectedColor and
    ''' repaints the grid. A miss, or a cell with one markup or fewer, does nothing.
    ''' </summary>
    Private Sub MouseRightControlClick()
        If Wait Or Grid.FillMode = DrawMode.Setup Or Grid.View <> GridView.Normal Then Return
        For Each c As Cell In Grid.Cells
            If c.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then
                If Tools.Current = ToolType.Ultra Then
                    If c.MarkupHash.Count > 1 Then
                        For Each i As Integer In c.MarkupHash
                            If c.Painter.RectMarkup(i).Contains(MouseDownX, MouseDownY) Then
                                Dim tc As New UltraColor()
                                tc.ColorImplications(c.Candidates(i), SelectedColor, 99)
                                DoRedrawGrid = True
                                DoRedraw(False)
                                Return
                            End If
                        Next
                        Return
                    End If
                Else
                    ' With any other tool the hatch tool is selected for the digit in this cell.
                    Tools.SelectTool(ToolType.Hatch, c.Contains)
                    DoRedraw()
                End If
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shift+click toggles the filter with the second flag set and appends the cell to the
    ''' selection instead of replacing it.
    ''' </summary>
    Private Sub MouseLeftShiftClick()
        If Filters.Contains(MouseDownX, MouseDownY) Then
            If Grid.FillMode <> DrawMode.Setup Then
                For Each f As Number In Numbers.Item
                    If Filters.Items(f.Index).Contains(MouseDownX, MouseDownY) Then
                        ToggleFilter(f, True, False)
                    End If
                Next
            End If
        End If
        If Sizer.RectGrid.Contains(MouseDownX, MouseDownY) Then
            For Each v As Location In Grid.Locations
                If v.Source.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then
                    Selection.Append(v, False)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Toggles the cell's hatch source and requests a whole-grid redraw rather than a single-cell
    ''' one; the same guards as Ctrl+right-click apply.
    ''' </summary>
    Private Sub MouseRightShiftClick()
        If Wait Or Grid.FillMode = DrawMode.Setup Or Grid.View <> GridView.Normal Then Return
        For Each c As Cell In Grid.Cells
            If c.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then
                c.HatchSourceToggle()
                DoRedrawGrid = True
                DoRedraw(False)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Right-clicking an unselected cell makes it the selection, while a cell that is already
    ''' selected keeps the current selection. The popup menu is skipped when the current cell is a
    ''' given. Outside the grid, the compact menu appears only when the form has no border.
    ''' </summary>
    Private Sub MouseRightClick()
        For Each v As Location In Grid.Locations
            If v.Source.Painter.RectBack.Contains(MouseDownX, MouseDownY) Then
                If v.Selection = SelectionType.None Then
                    Selection.Select(v)
                End If
                If Selection.Current.Status <> CellStatus.Given Then ShowPopupMenu()
                Return
            End If
        Next
        If FormBorderStyle = Windows.Forms.FormBorderStyle.None Then CompactMenu.Show(Me, MouseDownX, MouseDownY)
    End Sub

    ''' <summary>
    ''' Stores the click point first, because every handler reads MouseDownX and MouseDownY. Any
    ''' open popup and status message are cleared. Dispatch requires an exact modifier match, so
    ''' combinations such as Ctrl+Shift or any Alt press call no handler. Any exception is reported
    ''' in a message box and in the status bar instead of leaving the handler.
    ''' </summary>
    Private Sub Game_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Try
            MouseDownX = e.X
            MouseDownY = e.Y
            If PopupMenu.Visible Then HidePopupMenu()
            If StatusMessage IsNot Nothing Then
                StatusMessage = Nothing
                DoRedrawStatus = True
                DoRedraw(False)
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If ModifierKeys = Keys.None Then
                    MouseRightClick()
                ElseIf ModifierKeys = Keys.Control Then
                    MouseRightControlClick()
                ElseIf ModifierKeys = Keys.Shift Then
                    MouseRightShiftClick()
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                If ModifierKeys = Keys.None Then
                    MouseLeftButtonDown(e)
                ElseIf ModifierKeys = Keys.Control Then
                    MouseLeftControlClick()
                ElseIf ModifierKeys = Keys.Shift Then
                    MouseLeftShiftClick()
                End If
            End If
            ' Focus is updated after the click handler, and the rounds list is repainted only when
            ' focus actually changed, since focus decides its highlight colour.
            Dim f As Boolean = RoundsBox.HasFocus
            If RoundsBox.Visible Then
                RoundsBox.HasFocus = RoundsBox.Rect.Contains(e.X, e.Y)
            Else
                RoundsBox.HasFocus = False
            End If
            If RoundsBox.HasFocus <> f Then
                DoRedrawRounds = True
                DoRedraw(False)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            ShowMessage(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the click, then clears MouseRectDrawn.
    ''' </summary>
    Private Sub MouseLeftButtonDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MouseLeftClick()
        MouseRectDrawn = False
    End Sub

End Class
