' Event handlers and layout code for the main puzzle window. Each action is wired to a pair of
' menu items (suffixes A and C), and both items run the same code. Most actions bracket their grid
' work with MustWait and EndWait, then set DoRedraw* flags and call DoRedraw to repaint only the
' areas those flags name. Grid events feed counts, menu state and status text back into the
' window. GridSizeChanged and SetListSizes position every panel relative to Sizer. Printing
' assigns the PrintDoc field so that PrintDoc_PrintPage renders the grid according to PrintMethod.
#Region "Imports"
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.IO
#End Region

Partial Class Game
    Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

#Region " Class Variables"

#End Region

#Region " EventHandlers / Actions "

#Region " Puzzle Analysis Menu Handlers "

    ''' <summary>
    ''' Applies one solver round as if the user had played it. The next hint's placements are
    ''' entered and its eliminations are toggled off, and then the cell, the log list and the status
    ''' line are updated.
    ''' </summary>
    Private Sub MenuStep_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McStepA.Click, McStepC.Click
        ' MustWait returning True aborts the action. Once it returns False, every exit path must
        ' call EndWait, including the early return below.
        If MustWait("Step") Then Return
        Dim r As Round = Grid.NextHint
        ' A Nothing round means the solver has no further step, so nothing is changed apart from
        ' releasing the wait state.
        If r Is Nothing Then
            ShowMessage("No more steps")
            EndWait()
            Return
        End If
        ' The hint cell is selected only in the normal view, because Selection works on
        ' Grid.Locations indexed by cell.
        If Grid.View = GridView.Normal And Not (r.Highlights.HintCell Is Nothing) Then _
             Selection.Select(Grid.Locations(r.Highlights.HintCell.Index))

        For Each h As Highlight In r.Highlights
            If h.Placement Then
                ' Placements are skipped for cells that are already filled, so replaying a round
                ' never overwrites a value.
                If h.Candidate.Cell.Contains.IsNone Then _
                    Grid.DoMove(h.Candidate.Cell, h.Candidate.Number)
            ElseIf h.Eliminate Then
                ' Eliminations toggle a mark only while it is still present in an empty cell. A
                ' toggle on an absent mark would turn it back on.
                If h.Candidate.Cell.Contains.IsNone _
                   And h.Candidate.Cell.MarkupHash.Contains(h.Candidate.Index) Then _
                    Grid.DoToggleMark(h.Candidate)
            End If
        Next

        ClearHighlight()
        ' While the solver log panel is shown and Analyze is checked, the status line is cleared.
        ' Otherwise it carries the round's log text.
        If ShowLog And McAnalyzeA.Checked Then
            StatusMessage = Nothing
        Else
            StatusMessage = r.LogItem.Text
        End If
        EndWait()
        ' The rounds list is scrolled to the applied round only when it is on screen.
        If RoundsBox.Visible Then
            RoundsBox.MoveToIndex(r.Index)
            DoRedrawRounds = True
        End If
        DoRedrawGrid = True
        DoRedrawLeds = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    ''' <summary>
    ''' Solves the whole puzzle through the grid, then does a full redraw because any cell may have
    ''' changed.
    ''' </summary>
    Private Sub MenuSolve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McSolveA.Click, McSolveC.Click
        If MustWait("Solve") Then Return
        ClearHighlight()
        Grid.SolveAll()
        EndWait()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Runs the solver from the current position instead of from the start, with the same wait and
    ''' redraw pattern as Solve.
    ''' </summary>
    Private Sub MenuReSolve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McResolveA.Click, McResolveC.Click
        If MustWait("Solve From Here") Then Return
        ClearHighlight()
        Grid.ReSolve()
        EndWait()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' HintVisible guards the call so that the grid's highlight is cleared only when one is shown,
    ''' and the flag is reset afterwards.
    ''' </summary>
    Private Sub ClearHighlight()
        If Not HintVisible Then Return
        Grid.ClearHighlight()
        HintVisible = False
    End Sub

#End Region

#Region " Help Menu Handlers "

    Private Sub MenuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McHelpIndexA.Click, McHelpIndexC.Click
        ' A failure to launch the browser is reported in a message box instead of being
        ' propagated.
        Try
            Process.Start("www.helpsite.example/userguide.php")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Browser Error")
        End Try
    End Sub

    Private Sub MenuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McHelpAboutA.Click, McHelpAboutC.Click
        Dim fo As New FormAbout()
        fo.ShowDialog(Me)
    End Sub

    Private Sub MenuHelpGarrinor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McHelpGarrinorA.Click, McHelpGarrinorC.Click
        Dim d As New Donate()
        d.ShowDialog(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Toggles the solver log panel. GridSizeChanged then relays out the window, because the panel
    ''' widens the client area.
    ''' </summary>
    Private Sub MenuAnalyze_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McAnalyzeA.Click, McAnalyzeC.Click
        If Wait Then Return
        ' The twin menu item is kept in step, so both show the same check state.
        McAnalyzeA.Checked = Not McAnalyzeA.Checked
        McAnalyzeC.Checked = McAnalyzeA.Checked
        ' Hiding the panel also takes focus away from the rounds list.
        If Not McAnalyzeA.Checked Then RoundsBox.HasFocus = False
        GridSizeChanged()
    End Sub

    ''' <summary>
    ''' Only one traveling-pairs window exists at a time. It is created on first use and shown again
    ''' on later clicks.
    ''' </summary>
    Private Sub MenuTravelingPairs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McTravelingPairsA.Click, McTravelingPairsC.Click
        If Wait Then Return
        If TPForm Is Nothing Then TPForm = New FormTravelingPairs(Grid)
        TPForm.Show()
        ' Focus returns to the main window after the non-modal window is shown.
        Activate()
    End Sub

    ''' <summary>
    ''' Dropping the reference makes the next menu click build a fresh window, because a closed form
    ''' cannot be shown again.
    ''' </summary>
    Private Sub TPForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPForm.Closed
        TPForm = Nothing
    End Sub

#End Region

#Region " Tool Handlers "

    Private Sub Focus1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McFocusA.Click, McFocusC.Click
        ActivateTool(ToolType.Focus)
    End Sub

    Private Sub Watch1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McWatchA.Click, McWatchC.Click
        ActivateTool(ToolType.Watch)
    End Sub

    Private Sub Hatch1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McHatchA.Click, McHatchC.Click
        ActivateTool(ToolType.Hatch)
    End Sub

    Private Sub Color1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McColorA.Click, McColorC.Click
        ActivateTool(ToolType.Color)
    End Sub

    ''' <summary>
    ''' Flips markup mode in the tool state and repaints using whatever redraw flags are already
    ''' pending.
    ''' </summary>
    Private Sub MenuMarkup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McMarkupA.Click, McMarkupC.Click
        If Wait Then Return
        Tools.MarkupToggle()
        DoRedraw(False)
    End Sub

    Private Sub MenuPeers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McPeersA.Click, McPeersC.Click
        SelectTool(ToolType.Peers, Numbers.None)
    End Sub

    Private Sub MenuColorUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McUltraA.Click, McUltraC.Click
        SelectTool(ToolType.Ultra, Numbers.None)
    End Sub

    Private Sub MenuDisable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McToolsOffA.Click, McToolsOffC.Click
        SelectTool(ToolType.None, Numbers.None)
    End Sub

    ''' <summary>
    ''' Strips all candidate colours under the wait guard, then forces a grid repaint because every
    ''' cell may lose its colour.
    ''' </summary>
    Private Sub MenuUncolor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McUncolorA.Click, McUncolorC.Click
        If MustWait("Remove Colors") Then Return
        Tools.RemoveAllColors()
        EndWait()
        DoRedrawGrid = True
        DoRedraw(False)
    End Sub

    Private Sub DoLinksAll(ByVal sender As Object, ByVal e As System.EventArgs) Handles McLinksA.Click, McLinksC.Click
        SelectLinksTool(Numbers.All)
    End Sub

#End Region

#Region " Options Menu Handlers "

    ''' <summary>
    ''' The options dialog is modal, so the wait state spans the whole edit. The dialog is disposed
    ''' before the form refreshes.
    ''' </summary>
    Private Sub MenuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McOptionsA.Click, McOptionsC.Click
        If MustWait("Show Options") Then Return
        Dim fo As New EditOptions(Grid)
        fo.ShowDialog(Me)
        fo.Dispose()
        EndWait()
        Refresh()
    End Sub

    Private Sub McScramble_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McScrambleA.Click, McScrambleC.Click
        If MustWait("Scramble") Then Return
        Grid.Scramble()
        EndWait()
        DoRedraw(True)
    End Sub

    Private Sub McCanonicalGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCanonicalGridA.Click, McCanonicalGridC.Click
        If MustWait("Canonicalize") Then Return
        Grid.Canonicalize()
        EndWait()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' The five optimize handlers differ only in the level passed to Grid.Optimize, from 0 for the
    ''' first to 4 for the fifth.
    ''' </summary>
    Private Sub McOptimize1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McOptimize1A.Click, McOptimize1C.Click
        If MustWait("Optimize") Then Return
        Grid.Optimize(0, False)
        EndWait()
        DoRedraw(True)
    End Sub

    Private Sub McOptimize2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McOptimize2A.Click, McOptimize2C.Click
        If MustWait("Optimize") Then Return
        Grid.Optimize(1, False)
        EndWait()
        DoRedraw(True)
    End Sub

    Private Sub McOptimize3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McOptimize3A.Click, McOptimize3C.Click
        If MustWait("Optimize") Then Return
        Grid.Optimize(2, False)
        EndWait()
        DoRedraw(True)
    End Sub

    Private Sub McOptimize4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McOptimize4A.Click, McOptimize4C.Click
        If MustWait("Optimize") Then Return
        Grid.Optimize(3, False)
        EndWait()
        DoRedraw(True)
    End Sub

    Private Sub McOptimize5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McOptimize5A.Click, McOptimize5C.Click
        If MustWait("Optimize") Then Return
        Grid.Optimize(4, False)
        EndWait()
        DoRedraw(True)
    End Sub

    Private Sub McRecalc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McRecalcA.Click, McRecalcC.Click
        If MustWait("Recalculate Pencilmarks") Then Return
        Grid.RecalculateMarks()
        EndWait()
        DoRedraw(True)
    End Sub

#End Region

#Region " Tools Related Handlers "

    ''' <summary>
    ''' Raised by the tool state. It only sets redraw flags and does not paint, so the next DoRedraw
    ''' call picks the changes up.
    ''' </summary>
    Private Sub Tools_Changed(ByVal redraw As Boolean) Handles Tools.Changed
        ' The colour palette counts as active for both the Color and the Ultra tool.
        ShowColors = Tools.Current = ToolType.Color Or Tools.Current = ToolType.Ultra
        If Tools.Current = ToolType.Color And Tools.Value.IsFilled Then CheckColorForSelection()
        If redraw Then
            DoRedrawGrid = True
            DoRedrawLeds = True
            DoRedrawStatus = True
            DoRedrawColors = True
        End If
        ' The filter strip is marked for redraw on every tool change, even when redraw is False.
        DoRedrawFilter = True
    End Sub

#End Region

#Region " Grid Related Handlers "

    ''' <summary>
    ''' Resynchronises the side lists after the grid resets: tricks count, rounds count, no selected
    ''' round and no description.
    ''' </summary>
    Private Sub Grid_ResetFinished() Handles Grid.ResetFinished
        ' ShowTried decides whether the tricks list counts every trick tried or only the tricks
        ' used.
        If ShowTried Then
            TricksBox.SetCount(Grid.Tricks.TriedCount)
        Else
            TricksBox.SetCount(Grid.Tricks.UsedCount)
        End If
        RoundsBox.SetCount(Grid.Rounds.Count)
        RoundsBox.SelectedIndex = -1
        RoundsBox.HasFocus = False
        CurrentDesc = Nothing
        DoRedrawAnalyzer = McAnalyzeA.Checked
    End Sub

    ''' <summary>
    ''' Reacts to a change in the number of filled cells by updating menu enablement and the status
    ''' bar. An open traveling-pairs window is refreshed as well.
    ''' </summary>
    Private Sub FillCountChanged() Handles Grid.FillCountChanged
        SetMenuForFillCount()
        DoRedrawStatus = True
        If TPForm Is Nothing = False Then TPForm.Refresh()
    End Sub

    ''' <summary>
    ''' On completion, the colour tools are reset and the window returns to the normal view.
    ''' SelectView is expected to repaint; otherwise only the filter strip is invalidated.
    ''' </summary>
    Private Sub AllCellsFilled() Handles Grid.AllCellsFilled
        StatusMessage = "Puzzle completed"
        If ShowColors Then DoRedrawColors = True
        Tools.ResetSetup()
        ShowColors = False
        DoRedrawGrid = True
        DoRedrawStatus = True
        DoRedrawLeds = True
        If Grid.View <> GridView.Normal Then
            SelectView(GridView.Normal, True)
        Else
            Invalidate(Filters.Rect)
        End If
    End Sub

    Private Sub Grid_ShowMessage(ByVal [text] As String) Handles Grid.ShowMessage
        ShowMessage([text])
    End Sub

    ''' <summary>
    ''' Any change to the game enables both save items. Nothing here disables them again.
    ''' </summary>
    Private Sub Grid_GameChanged() Handles Grid.GameChanged
        McSaveA.Enabled = True
        McSaveC.Enabled = True
    End Sub

    Private Sub PencilChanged(ByVal filled As Boolean) Handles Grid.PencilChanged
        SetMenuForPen2(filled)
    End Sub

    Private Sub ValueStatusChanged(ByVal index As Integer, ByVal status As GridValueStatus) Handles Grid.ValueStatusChanged
        DoRedrawFilter = True
        DoRedraw(False)
    End Sub

    Private Sub Grid_IndexChanged() Handles Grid.IndexChanged
        DoRedrawStatus = True
        SetMenuForCollection()
        DoRedraw(False)
    End Sub

    Private Sub OptionsChanged() Handles Grid.OptionsChanged
        SetMenuForLevels()
        ApplyStyle()
    End Sub

#End Region

    ''' <summary>
    ''' Only the attempt count is shown. Score and level are not displayed.
    ''' </summary>
    Private Sub Grid_SetupAttempt(ByVal count As Integer, ByVal score As Integer, ByVal level As Integer) Handles Grid.SetupAttempt
        LabelAttempts.Text = "Attempts: " & count.ToString
    End Sub

    ''' <summary>
    ''' Lays out the window around the grid: the filter strip above it, the colour palette along
    ''' its right edge, the LEDs and the status bar under it, and the solver log panel to the right
    ''' while View > Solver Log is checked. Runs at start, on a Solver Log toggle and whenever the
    ''' grid reports a new size.
    ''' </summary>
    Private Sub GridSizeChanged() Handles Grid.SizeChanged
        ' The default width is the grid's right edge plus a 14-pixel margin. When the solver log
        ' panel is open, the width extends to the description box's right edge plus 10.
        ' SetListSizes must run first so that DescBox has its final position.
        Dim w As Integer = Sizer.Right + 14
        SetListSizes()
        If McAnalyzeA.Checked Then w = DescBox.Left + DescBox.Width + 10
        ' The menu bar, hidden only in compact mode, needs room for all its menus.
        If FormBorderStyle <> FormBorderStyle.None Then
            Dim menus As Integer = MenuStrip1.Padding.Horizontal
            For Each it As ToolStripItem In MenuStrip1.Items
                menus += it.GetPreferredSize(Size.Empty).Width
            Next
            w = Math.Max(w, menus)
        End If
        ClientSize = New Size(w, Sizer.ClientHeight)
        ' The filter strip sits 40 pixels above the grid.
        Filters.SetTop(Sizer.Top - 40)
        For Each p As Led.Painter In LedPainter
            p.SetMeasurements()
        Next
        ' LEDs span the grid's width, while the status bar spans the full client width w.
        LedsRect = New Rectangle(Sizer.Left, Sizer.LedsTop, Sizer.Width, Sizer.LedsHeight)
        StatusRect = New Rectangle(0, Sizer.StatusBarTop, w, Sizer.StatusBarHeight)
        ' The fourteen swatches fill the gap between the grid and the solver log panel.
        Dim h As Integer = Sizer.Height \ 14
        ' ColorRect(0) covers the whole strip and entries 1 to 14 are the individual swatches. For
        ' example, with Sizer.Height 425, h is 30, each swatch is 28 high at 30-pixel steps, and
        ' the strip is 420 high. The integer-division remainder stays unused.
        ColorRect(0) = New Rectangle(Sizer.Right + 3, Sizer.Top, 8, h * 14)
        For i As Integer = 1 To 14
            ColorRect(i) = New Rectangle(Sizer.Right + 3, Sizer.Top + (i - 1) * h, 8, h - 2)
        Next
        ' The four panel buttons share the row above the lists.
        rcu = New Rectangle(Sizer.Right + 12, Sizer.Top - 20, 100, 17)
        ' The buttons are 100 pixels wide at 103-pixel steps, which leaves 3-pixel gaps.
        rca = New Rectangle(Sizer.Right + 115, Sizer.Top - 20, 100, 17)
        rcl = New Rectangle(Sizer.Right + 218, Sizer.Top - 20, 100, 17)
        rcd = New Rectangle(Sizer.Right + 321, Sizer.Top - 20, 100, 17)
        ' The cancel button is centred horizontally over the grid at its vertical midpoint, with
        ' the attempts label 24 pixels above it.
        ButtonCancel.Location = New Point(Sizer.Left + (Sizer.Width - ButtonCancel.Width) \ 2, Sizer.Top + Sizer.Height \ 2)
        LabelAttempts.Location = New Point(Sizer.Left + (Sizer.Width - LabelAttempts.Width) \ 2, ButtonCancel.Top - 24)
        Refresh()
    End Sub

    Private Sub SetListSizes()
        ' hh is the usable height for the lists, measured down to the grid's bottom less a margin
        ' and the menu height. It shrinks as the description box takes space.
        Dim hh As Integer = Sizer.Bottom - 12 - Grid.Options.MenuHeight

        DescBox.Rows = 5
        DescBox.Left = Sizer.Right + 12
        DescBox.Width = 410
        DescBox.Height = DescBox.Rows * Sizer.CharHeight + 2
        ' The description box is anchored to the bottom of the available area, and its height is
        ' five text rows plus 2.
        DescBox.Top = hh - DescBox.Height + 36 + Grid.Options.MenuHeight
        DescBox.Visible = ShowDesc
        DescBox.SetScrollMeasurements()
        DescBox.SetPos(0)
        ' The description box's height plus a 4-pixel gap is subtracted only when it is shown, so
        ' the lists above can grow to fill the space it leaves.
        If ShowDesc Then hh -= DescBox.Height + 4

        ' With the log shown, the rounds list takes the full 410-pixel width and the tricks list
        ' is hidden. Otherwise the tricks list (180) and the rounds list (226) share the width
        ' with a 4-pixel gap.
        If ShowLog Then
            RoundsBox.Left = Sizer.Right + 12
            RoundsBox.Width = 410
            TricksBox.Visible = False
        Else
            TricksBox.Top = Sizer.Top
            TricksBox.Left = Sizer.Right + 12
            TricksBox.Width = 180
            ' Rows are whole rows only. For example, hh 400 with RowHeight 16 gives 25 rows and a
            ' height of 402, including the 2-pixel border.
            TricksBox.Rows = hh \ Sizer.RowHeight
            TricksBox.Height = TricksBox.Rows * Sizer.RowHeight + 2
            TricksBox.SetScrollMeasurements()
            ' SetPos is called again with the current position after the row count changes,
            ' keeping the scroll position within the new range.
            TricksBox.SetPos(TricksBox.Pos)
            TricksBox.Visible = True
            RoundsBox.Left = TricksBox.Left + TricksBox.Width + 4
            RoundsBox.Width = 226
        End If

        RoundsBox.Top = Sizer.Top
        RoundsBox.Rows = hh \ Sizer.RowHeight
        RoundsBox.Height = RoundsBox.Rows * Sizer.RowHeight + 2
        RoundsBox.SetScrollMeasurements()
        RoundsBox.SetPos(RoundsBox.Pos)
        RoundsBox.Visible = True
    End Sub

    ''' <summary>
    ''' Only raises the grid's interrupt flag. Whatever long operation is running must notice it.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Grid.Interrupted = True
    End Sub

#Region " Game.Form Overrides "

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)

        ' Menu clipboard state is refreshed each time the window gains focus. Any exception is
        ' swallowed so that activation never fails because of clipboard access.
        Try
            SetMenuForClipBoard(True)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The quit confirmation appears only while a game is in progress. Answering No cancels the
    ''' close.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If Grid.GameInProgress Then
            If MsgBox("You are in the middle of a game! Are you sure you want to quit now?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Quit SudoCue") = MsgBoxResult.No Then e.Cancel = True
        End If
    End Sub

    Protected Overrides Sub OnDragLeave(ByVal e As EventArgs)
        ClearMessage()
    End Sub

    Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only copy drops are supported. Sources that do not allow copying are refused outright.
        If (e.AllowedEffect And DragDropEffects.Copy) = 0 Then e.Effect = DragDropEffects.None : Return

        If e.Data.GetDataPresent("FileDrop") Then
            Dim f As String() = DirectCast(e.Data.GetData("FileDrop"), String())
            ' Exactly one file is accepted, and its extension is compared in lower case, so ".SDK"
            ' matches ".sdk". Dragging two files shows no drop effect. OnDragDrop must apply the
            ' same rules.
            If f.Length = 1 Then
                Select Case Path.GetExtension(f(0)).ToLower
                    Case ".sdk", ".sdm", ".txt", ".ss", ".sud"
                        ShowMessage("Drop file here to open")
                        e.Effect = DragDropEffects.Copy
                        Return
                    Case Else
                End Select
            End If
        ElseIf e.Data.GetDataPresent("Text") Then
            ' Dragged text is parsed on each drag-over event and accepted only if Puzzle
            ' recognises a format.
            Dim p As New Puzzle(DirectCast(e.Data.GetData("Text"), String))
            If p.Format <> PuzzleFormat.Invalid Then
                ShowMessage("Drop puzzle here to play")
                e.Effect = DragDropEffects.Copy
                Return
            End If
        End If
        e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' Repeats the OnDragOver checks before acting, so a drop is only processed for input that
    ''' drag-over would have accepted.
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
        If (e.AllowedEffect And DragDropEffects.Copy) = 0 Then Return

        If e.Data.GetDataPresent("FileDrop") Then
            Dim f As String() = DirectCast(e.Data.GetData("FileDrop"), String())
            If f.Length = 1 Then
                Select Case Path.GetExtension(f(0)).ToLower
                    Case ".sdk", ".sdm", ".txt", ".ss", ".sud"
                        OpenFile(f(0))
                    Case Else
                End Select
            End If
        ElseIf e.Data.GetDataPresent("Text") Then
            Dim p As New Puzzle(DirectCast(e.Data.GetData("Text"), String))
            If p.Format <> PuzzleFormat.Invalid Then Drop(p)
        End If
    End Sub

#End Region

#Region " Print Handling "

    ''' <summary>
    ''' PrintMethod selects what is printed: 1 prints givens only, 2 adds the filled values in grey,
    ''' and 3 also adds pencil marks in empty cells.
    ''' </summary>
    Private Sub mcPreview1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mcPreview1.Click
        PrintMethod = 1
        ShowPrintPreview()
    End Sub

    Private Sub mcPreview2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mcPreview2.Click
        PrintMethod = 2
        ShowPrintPreview()
    End Sub

    Private Sub mcPreview3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mcPreview3.Click
        PrintMethod = 3
        ShowPrintPreview()
    End Sub

    Private Sub MenuPrint1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McPrint1.Click, McPrint1C.Click
        PrintMethod = 1
        PrintPuzzle()
    End Sub

    Private Sub MenuPrint2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McPrint2.Click, McPrint2C.Click
        PrintMethod = 2
        PrintPuzzle()
    End Sub

    Private Sub MenuPrint3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McPrint3.Click, McPrint3C.Click
        PrintMethod = 3
        PrintPuzzle()
    End Sub

    ''' <summary>
    ''' The preview window is sized to the primary screen's working area with 20-pixel margins.
    ''' </summary>
    Private Sub ShowPrintPreview()
        PrintPreview.Icon = Icon
        PrintPreview.Document = New System.Drawing.Printing.PrintDocument()
        PrintPreview.Text = "Print Preview - " & Me.Text
        PrintPreview.Left = 20
        PrintPreview.Top = 20
        PrintPreview.Width = Screen.PrimaryScreen.WorkingArea.Width - 40
        PrintPreview.Height = Screen.PrimaryScreen.WorkingArea.Height - 40
        ' Assigning PrintDoc hooks its PrintPage event to PrintDoc_PrintPage, which is how the
        ' preview gets its content. This must happen before ShowDialog.
        PrintDoc = PrintPreview.Document
        PrintDoc.DocumentName = "SudoCue Puzzle"
        PrintPreview.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Prints through a fresh document once the print dialog is confirmed. PrintDoc is cleared
    ''' afterwards, which also unhooks the page handler.
    ''' </summary>
    Private Sub PrintPuzzle()
        Dim dialog As New PrintDialog()
        PrintDoc = New System.Drawing.Printing.PrintDocument()
        PrintDoc.DocumentName = "SudoCue Puzzle"
        dialog.Document = PrintDoc
        If dialog.ShowDialog(Me) = DialogResult.OK Then
            PrintDoc.Print()
        End If
        PrintDoc = Nothing
    End Sub

    ''' <summary>
    ''' Outlines one cell inset by 4 pixels, using the same geometry as the cell loop below. For
    ''' example, with y0 80, cw 41 and r = c = 4, the cell is at x 191 and y 287 with a 37-pixel
    ''' square. The r \ 3 and c \ 3 terms add one pixel per box crossed.
    ''' </summary>
    Private Sub PrintCellSpecial(ByVal g As Graphics, ByVal cPen As Pen, ByVal y0 As Integer, ByVal cw As Integer, ByVal r As Integer, ByVal c As Integer)
        Dim y As Integer = y0 + 42 + r * cw + r \ 3
        Dim x As Integer = 26 + c * cw + c \ 3
        g.DrawRectangle(cPen, x, y, cw - 4, cw - 4)
    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim c As Cell, bx As Integer, by As Integer, ak As Integer, aw As Integer
        Dim cfont As New Font("Arial", 12.0F, FontStyle.Bold)
        ' The header is the puzzle's file name without its extension, followed by the setup
        ' position when the file holds more than one setup.
        Dim cs As String = Path.GetFileNameWithoutExtension(Grid.Filename)
        If Grid.Setups.Count > 1 Then cs &= " (" & Grid.Setups.Pos.ToString & ")"
        Dim y0 As Integer

        y0 = 80
        e.Graphics.DrawString("SudoCue " & Grid.Variation.ToString(), cfont, Brushes.Black, 20, y0)
        cfont.Dispose()
        cfont = New Font("Arial", 11.0F, FontStyle.Regular)
        e.Graphics.DrawString(cs, cfont, Brushes.Black, 200, y0 + 1)
        cfont.Dispose()

        Dim cHeight As Integer, cWidth As Integer, alHor As Integer
        Dim gv As Integer, pv As Integer
        Dim sft, stp As Integer
        Dim cPen As Pen
        Dim nFont As Font

        ' Full-size printing uses 80-pixel cells. The compact layout uses 41-pixel cells. cHeight
        ' is the pencil-mark pitch, alHor and gv offset the digit inside a cell, and sft and stp
        ' shift the mark grid.
        If Grid.Options.PrintFullSize Then
            cfont = New Font("Courier", 24.0F, FontStyle.Regular)
            nFont = New Font("Courier", 12.0F, FontStyle.Regular)

            cWidth = 80
            cHeight = 24
            alHor = 18
            gv = 16
            sft = 1
            stp = 1
        Else
            cfont = New Font("Courier", 16.0F, FontStyle.Regular)
            nFont = New Font("Courier", 8.0F, FontStyle.Regular)

            cWidth = 41
            cHeight = 12
            alHor = 3
            gv = 3
            sft = -4
            stp = -3
        End If
        'Print the Puzzle
        'Print the Squares
        pv = cWidth * 3
        cPen = New Pen(Color.Black)
        cPen.DashStyle = Drawing2D.DashStyle.Dot
        ' The outer frame is three boxes of pv plus 2 pixels each. With 41-pixel cells, pv is 123
        ' and the frame is 375 pixels square.
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, 22, y0 + 38, (pv + 2) * 3, (pv + 2) * 3)
        For by = 0 To 2
            For bx = 0 To 2
                ' Boxes step by pv plus 1, so a 1-pixel gap separates them. The dotted lines split
                ' each box into three by three cells.
                ak = 24 + (pv + 1) * bx
                aw = y0 + 40 + (pv + 1) * by
                e.Graphics.DrawRectangle(System.Drawing.Pens.Black, ak, aw, pv, pv)
                e.Graphics.DrawLine(cPen, ak, aw + cWidth, ak + pv, aw + cWidth)
                e.Graphics.DrawLine(cPen, ak, aw + cWidth + cWidth, ak + pv, aw + cWidth + cWidth)
                e.Graphics.DrawLine(cPen, ak + cWidth, aw, ak + cWidth, aw + pv)
                e.Graphics.DrawLine(cPen, ak + cWidth + cWidth, aw, ak + cWidth + cWidth, aw + pv)
            Next
        Next
        If Grid.Variation = Variation.Diagonals Then
            For bx = 0 To 8
                PrintCellSpecial(e.Graphics, cPen, y0, cWidth, bx, bx)
                ' Both diagonals are outlined. Cell (4,4) is skipped on the second pass because
                ' the first pass has already drawn it.
                If bx <> 4 Then PrintCellSpecial(e.Graphics, cPen, y0, cWidth, bx, 8 - bx)
            Next
        End If
        If Grid.CenterDot.Enforced Then
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 1, 1)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 4, 1)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 7, 1)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 1, 4)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 4, 4)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 7, 4)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 1, 7)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 4, 7)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 7, 7)
        End If
        If Grid.Asterisk.Enforced Then
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 2, 2)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 4, 1)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 6, 2)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 1, 4)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 4, 4)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 7, 4)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 2, 6)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 4, 7)
            PrintCellSpecial(e.Graphics, cPen, y0, cWidth, 6, 6)
        End If
        Dim by1, bx1, ak1, aw1 As Integer
        ' The four extra groups start at cell rows and columns 1 and 5, and the plus-by1 and
        ' plus-bx1 terms match the one-pixel box gap. Each rectangle is three cells wide less 3
        ' pixels.
        If Grid.WindokuGroups.Enforced Then
            For by1 = 0 To 1
                ak1 = y0 + 42 + cWidth * by1 * 4 + cWidth + by1
                For bx1 = 0 To 1
                    aw1 = 26 + cWidth * bx1 * 4 + cWidth + bx1
                    e.Graphics.DrawRectangle(Pens.Black, aw1, ak1, pv - 3, pv - 3)
                Next
            Next
        End If
        Dim bMark As Candidate, mx, my As Integer

        For by1 = 0 To 8
            ' These coordinates match the ones used in PrintCellSpecial, offset to the digit's
            ' text origin.
            ak1 = y0 + 45 + by1 * cWidth + by1 \ 3
            For bx1 = 0 To 8
                aw1 = 31 + bx1 * cWidth + bx1 \ 3
                c = Grid.Cells(by1 * 9 + bx1)
                ' Givens always print in black. Later cases apply only according to PrintMethod.
                If c.Status = CellStatus.Given Then
                    e.Graphics.DrawString(c.Contains.Symbol, cfont, Brushes.Black, aw1 + alHor, ak1 + gv)
                ElseIf PrintMethod > 1 And c.Contains.IsFilled Then
                    e.Graphics.DrawString(c.Contains.Symbol, cfont, Brushes.DimGray, aw1 + alHor, ak1 + gv)
                ElseIf PrintMethod = 3 And c.Contains.IsNone Then
                    For Each bMark In c.Candidates
                        If bMark.Cell.MarkupHash.Contains(bMark.Index) Then
                            ' Candidate indexes 0 to 8 map to a three-by-three layout. For
                            ' example, index 5 in the compact layout lands at column 2 and row 1,
                            ' which is an offset of 20 by 9 pixels.
                            mx = aw1 + (bMark.Index Mod 3) * cHeight + sft
                            my = ak1 + (bMark.Index \ 3) * cHeight + stp
                            e.Graphics.DrawString(bMark.Number.Symbol, nFont, Brushes.DimGray, mx, my)
                        End If
                    Next
                End If
            Next
        Next

        cPen.Dispose()
        cfont.Dispose()
        nFont.Dispose()
        ' The whole puzzle fits on one page.
        e.HasMorePages = False
    End Sub

#End Region

#Region " Selection Handlers "

    ''' <summary>
    ''' Repaints cells directly after the selection moves. Nothing is painted while a grid process
    ''' runs.
    ''' </summary>
    Private Sub SelectionChanged() Handles Selection.Changed
        If Grid.ProcessRunning Then Return
        Dim g As Graphics = CreateGraphics()
        ' The Peers tool highlights depends on the selection, so every cell is repainted.
        ' Otherwise only the new and previously selected cells are repainted.
        If Tools.Current = ToolType.Peers Then
            For Each l As Location In Grid.Locations
                l.Source.Painter.PaintBack(g)
                l.Source.Painter.PaintFore(g)
            Next
        Else
            For Each l As Location In Selection.Locations
                l.Source.Painter.PaintBack(g)
                l.Source.Painter.PaintFore(g)
            Next
            For Each l As Location In Selection.RemovedLocations
                l.Source.Painter.PaintBack(g)
                l.Source.Painter.PaintFore(g)
            Next
        End If
        ' Removed locations are cleared once repainted, so the next change does not repaint them
        ' again.
        Selection.RemovedLocations.Clear()
        If Tools.MarkAvailability Then DrawValueLeds(g)
        If Tools.Current = ToolType.Color And Tools.Value.IsFilled Then
            CheckColorForSelection()
            If DoRedrawColors Then DrawColorButtons(g)
        End If
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Syncs the palette with the current cell: the cell's colour for the tool's number if that
    ''' candidate is marked, otherwise 0.
    ''' </summary>
    Private Sub CheckColorForSelection()
        If Selection.Current.Source.MarkupHash.Contains(Tools.Value.Index) Then
            SelectedColor = Selection.Current.Source.Candidates(Tools.Value.Index).Color
            DoRedrawColors = True
        ElseIf SelectedColor >= 0 Then
            SelectedColor = 0
            DoRedrawColors = True
        End If
    End Sub

    ''' <summary>
    ''' Repaints only the selected cells when the selection's visibility toggles.
    ''' </summary>
    Private Sub SelectionVisibleChanged() Handles Selection.VisibleChanged
        Dim g As Graphics = CreateGraphics()
        For Each l As Location In Selection.Locations
            l.Source.Painter.PaintBack(g)
            l.Source.Painter.PaintFore(g)
        Next
        g.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Handles a palette click and returns True when it was consumed. False means the wait state is
    ''' active or the current cell is not coloured.
    ''' </summary>
    Private Function SetColor(ByVal cx As Integer) As Boolean
        If Wait Then Return False
        ' Under Ultra, a click only picks the palette colour and no cell is changed.
        If Tools.Current = ToolType.Ultra Then
            SelectedColor = cx
            DoRedrawColors = True
            DoRedraw(False)
            Return True
        End If
        If Selection.Current.Source.Colored Then
            ' Clicking a candidate's own colour clears it, and any other colour replaces it. For
            ' example, a candidate with colour 3 becomes 0 when 3 is clicked and 5 when 5 is
            ' clicked.
            If Selection.Current.Source.Candidates(Tools.Value.Index).Color = cx Then
                Selection.Current.Source.Candidates(Tools.Value.Index).Color = 0
                SelectedColor = 0
            Else
                Selection.Current.Source.Candidates(Tools.Value.Index).Color = cx
                SelectedColor = cx
            End If
            DrawCell(Selection.Current)
            DoRedrawColors = True
            DoRedraw(False)
            Return True
        Else
            Return False
        End If
    End Function

#Region " Popup Handling "

    ''' <summary>
    ''' Opens the custom popup at the mouse-down point, keeping it at least 6 pixels inside the
    ''' client area. A soft shadow is drawn straight onto the form.
    ''' </summary>
    Private Sub ShowPopupMenu()
        Dim mw As Integer = ClientSize.Width - 6 - PopupMenu.Width
        ' Near the right edge, the popup flips to open up and to the left of the pointer, then is
        ' clamped to the top-left margin.
        If MouseDownX > mw Then
            PopupMenu.Location = New Point(MouseDownX - PopupMenu.Width, MouseDownY - PopupMenu.Height)
            If PopupMenu.Left < 6 Then PopupMenu.Left = 6
            If PopupMenu.Top < 6 Then PopupMenu.Top = 6
        Else
            PopupMenu.Location = New Point(MouseDownX, MouseDownY)
        End If
        If PopupMenu.Top > ClientSize.Height - PopupMenu.Height - 6 Then PopupMenu.Top = ClientSize.Height - PopupMenu.Height - 6
        'Add Shadow
        Dim g As Graphics = Me.CreateGraphics()
        ' Three 1-pixel lines with falling alpha (80, 50, 15) along the bottom and right edges
        ' make a 3-pixel shadow. It is drawn outside Paint, so the next repaint erases it.
        Dim bPen As New System.Drawing.Pen(Color.FromArgb(80, 44, 36, 28))
        g.DrawLine(bPen, PopupMenu.Left + 1, PopupMenu.Top + PopupMenu.Height, PopupMenu.Left + PopupMenu.Width - 1, PopupMenu.Top + PopupMenu.Height)
        g.DrawLine(bPen, PopupMenu.Left + PopupMenu.Width, PopupMenu.Top + 1, PopupMenu.Left + PopupMenu.Width, PopupMenu.Top + PopupMenu.Height + 0)
        bPen.Dispose()
        bPen = New System.Drawing.Pen(Color.FromArgb(50, 44, 36, 28))
        g.DrawLine(bPen, PopupMenu.Left + 2, PopupMenu.Top + PopupMenu.Height + 1, PopupMenu.Left + PopupMenu.Width + 0, PopupMenu.Top + PopupMenu.Height + 1)
        g.DrawLine(bPen, PopupMenu.Left + PopupMenu.Width + 1, PopupMenu.Top + 2, PopupMenu.Left + PopupMenu.Width + 1, PopupMenu.Top + PopupMenu.Height + 1)
        bPen.Dispose()
        bPen = New System.Drawing.Pen(Color.FromArgb(15, 44, 36, 28))
        g.DrawLine(bPen, PopupMenu.Left + 3, PopupMenu.Top + PopupMenu.Height + 2, PopupMenu.Left + PopupMenu.Width + 1, PopupMenu.Top + PopupMenu.Height + 2)
        g.DrawLine(bPen, PopupMenu.Left + PopupMenu.Width + 2, PopupMenu.Top + 3, PopupMenu.Left + PopupMenu.Width + 2, PopupMenu.Top + PopupMenu.Height + 2)
        bPen.Dispose()
        g.Dispose()
        ' The popup's mouse tracking state is reset before it is shown.
        PopupX = 0
        PopupY = 0
        PopupHasMouse = False
        PopupMenu.Show()
    End Sub

    Private Sub HidePopupMenu()
        ' The invalidated area is 3 pixels larger than the popup to cover the shadow. Update then
        ' repaints it at once.
        Invalidate(New Rectangle(PopupMenu.Left, PopupMenu.Top, PopupMenu.Width + 3, PopupMenu.Height + 3))
        PopupMenu.Hide()
        PopupHasMouse = False
        Update()
    End Sub

#End Region

End Class
