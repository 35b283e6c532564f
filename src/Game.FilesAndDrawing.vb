' Partial Public Class Game runs the form's file commands and does its painting. Every command
' first calls MustWait and must reach a matching EndWait. Save and open go through the shared
' SaveFileDialog and OpenFileDialog, then refresh the recent-file menus. The classify, quick-solve
' and optimize jobs pass their target through ClassifyFilename and ClassifyPos to a below-normal
' worker thread, which marshals EndWait back through Invoke. The drawing methods paint the grid,
' buttons, LEDs and status bar with a caller's Graphics and clear their DoRedraw flag once done,
' so the paint path can skip parts that are still current.
Partial Public Class Game
    Inherits System.Windows.Forms.Form


#Region "saving files"

    Private Sub SaveAs()

        ' When MustWait returns True the method leaves before the Try, so EndWait is not called
        ' for that exit; every other path, including a dialog cancel or an exception, reaches
        ' EndWait at the end.
        If MustWait("Save As") Then Exit Sub

        Try
            SaveFileDialog.Title = "Save Sudoku As"
            ' The dialog starts from the cleaned current name; the branches below then choose the
            ' default extension and filter types from the file's extension, the fill mode and the
            ' collection size.
            SaveFileDialog.FileName = GetCleanFilename(Grid.Filename)
            ' A file already opened as .sdx keeps offering .sdx first, whatever the mode, so
            ' progress is saved back in the same format.
            If IO.Path.GetExtension(Grid.Filename).ToLower = ".sdx" Then
                SaveFileDialog.DefaultExt = "sdx"
                SaveFileDialog.Filter = "Sudoku Game Progress|*.sdx|Sudoku Game|*.sdk"
            ElseIf Grid.FillMode <> DrawMode.Setup Then
                ' not on the save / setup form 
                If Grid.Setups.Count > 1 And SaveFileDialog.FileName.Length > 0 Then
                    ' not first time & it's a collection: then add puzzle nr to filename
                    SaveFileDialog.FileName &= "-" & Grid.Setups.Pos.ToString
                End If
                ' Outside setup mode with a collection loaded, the puzzle number is appended, e.g.
                ' "puzzles" with Setups.Pos 3 of 5 becomes "puzzles-3"; an empty name is left
                ' empty.
                SaveFileDialog.DefaultExt = "sdx"
                SaveFileDialog.Filter = "Sudoku Game Progress|*.sdx|Sudoku Game|*.sdk"
            ElseIf Grid.Setups.Count > 1 Then
                ' we are on the save / setup form
                SaveFileDialog.DefaultExt = "sdm"
                ' In setup mode a multi-puzzle grid can be written as a whole collection, while
                ' .sdk remains available.
                SaveFileDialog.Filter = "Sudoku Collection|*.sdm|Sudoku Game|*.sdk"
            Else
                SaveFileDialog.DefaultExt = "sdk"
                SaveFileDialog.Filter = "Sudoku Game|*.sdk"
            End If
            ' Nothing is saved, and the recent list and menus are untouched, unless the user
            ' confirms the dialog.
            If SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Grid.SaveFile(SaveFileDialog.FileName)
                ' The recent list is updated first so that UpdateRecent shows the new file at the
                ' top of both recent menus.
                Recent.Update(SaveFileDialog.FileName)
                UpdateRecent()
                SetMenuAfterSave()
            End If
        Catch ex As Exception
            MsgBox("Error trying to save the puzzle. The error message says: " & ex.Message, _
                MsgBoxStyle.Critical, "SudoCue Save Error")
        End Try

        EndWait()

    End Sub

#End Region


#Region "opening files"

    ''' <summary>
    ''' An empty or Nothing fn makes OpenFileInternal ask the user for a file; otherwise the given
    ''' path is loaded directly.
    ''' </summary>
    Private Sub OpenFile(ByVal fn As String)
        If MustWait("Open File") Then Exit Sub
        OpenFileInternal(fn, False)
        EndWait()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Same flow as OpenFile, but the load is told to append to the current puzzles rather than
    ''' replace them.
    ''' </summary>
    Private Sub AppendFile(ByVal fn As String)
        If MustWait("Append File") Then Exit Sub
        OpenFileInternal(fn, True)
        EndWait()
        Me.Refresh()
    End Sub

    
    ''' <summary>
    ''' The rest of the method reads the path back from OpenFileDialog.FileName, so a passed-in fn
    ''' is stored there first. A cancelled dialog exits the Try with nothing loaded.
    ''' </summary>
    Private Sub OpenFileInternal(ByVal fn As String, ByVal append As Boolean)

        Try
            If String.IsNullOrEmpty(fn) Then
                If OpenFileDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Try
            Else
                OpenFileDialog.FileName = fn
            End If
            ' ProcessRunning stays True for the whole load and is cleared after the Try, so it is
            ' reset on success, cancel and exception alike.
            Grid.ProcessRunning = True
            HintVisible = False
            ResetView()
            StatusMessage = "Opening file, please wait..."
            ' The form is repainted before the load blocks it, so the status message is visible
            ' while the file is read; it is cleared before the load, which may report a refusal.
            Me.Refresh()
            StatusMessage = Nothing

            ' An exception here skips the menu and recent-list updates below, so a failed file
            ' never enters the recent list.
            Grid.LoadFile(OpenFileDialog.FileName, append)

            SetMenuForMode()
            SetMenuAfterSave()
            Recent.Update(OpenFileDialog.FileName)
            UpdateRecent()

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Open File")
        End Try
        ' This runs for every exit from the Try, which keeps the grid from staying in its running
        ' state after a failed load.
        Grid.ProcessRunning = False

    End Sub

    ''' <summary>
    ''' Grid raises this whenever its filename changes, and the title bar and both file dialogs
    ''' follow it. With no name, the title shows "(unnamed)" only once the grid has givens.
    ''' </summary>
    Private Sub FileNameChanged() Handles Grid.FileNameChanged
        If String.IsNullOrEmpty(Grid.Filename) Then
            If Grid.GivenCount = 0 Then
                Text = "SudoCue"
            Else
                Text = "SudoCue - (unnamed)"
            End If
            Me.McSaveA.Enabled = True
        Else
            ' Only the bare name appears in the title, e.g. "C:\Puzzles\x.sdk" shows "SudoCue -
            ' x".
            Text = "SudoCue - " & IO.Path.GetFileNameWithoutExtension(Grid.Filename)
            OpenFileDialog.FileName = Grid.Filename
            ' A path with a folder is rebuilt as folder plus "\" plus name; a bare name with no
            ' folder part is used as it is.
            If IO.Path.GetDirectoryName(Grid.Filename).Length > 0 Then
                SaveFileDialog.FileName = IO.Path.GetDirectoryName(Grid.Filename) & _
                    "\" & IO.Path.GetFileName(Grid.Filename)
            Else
                SaveFileDialog.FileName = Grid.Filename
            End If
            Me.McSaveA.Enabled = False
        End If
        SetMenuForSetups()
    End Sub

    ''' <summary>
    ''' Shows up to four recent entries, hiding each slot whose index is at or beyond Recent.Count.
    ''' With Count = 2, slots 0 and 1 are shown and slots 2 and 3 are hidden.
    ''' </summary>
    Private Sub UpdateRecent()

        If Recent.Count < 1 Then
            McMRU0A.Visible = False
            MpRecentA.Enabled = False
        Else
            McMRU0A.Visible = True
            McMRU0A.Text = Recent.MenuItem(0)
            ' The open dialog defaults to the most recent file whenever the list is not empty.
            OpenFileDialog.FileName = Recent.FileName(0)
            MpRecentA.Enabled = True
        End If

        If Recent.Count < 2 Then
            McMRU1A.Visible = False
        Else
            McMRU1A.Visible = True
            McMRU1A.Text = Recent.MenuItem(1)
        End If

        If Recent.Count < 3 Then
            McMRU2A.Visible = False
        Else
            McMRU2A.Visible = True
            McMRU2A.Text = Recent.MenuItem(2)
        End If

        If Recent.Count < 4 Then
            McMRU3A.Visible = False
        Else
            McMRU3A.Visible = True
            McMRU3A.Text = Recent.MenuItem(3)
        End If

        ' The C menu set is a copy of the A set, so only the A items need to be computed; they
        ' must be set before they are copied here.
        Me.MpRecentC.Enabled = Me.MpRecentA.Enabled
        McMRU0C.Visible = McMRU0A.Visible
        McMRU1C.Visible = McMRU1A.Visible
        McMRU2C.Visible = McMRU2A.Visible
        McMRU3C.Visible = McMRU3A.Visible

        McMRU0C.Text = McMRU0A.Text
        McMRU1C.Text = McMRU1A.Text
        McMRU2C.Text = McMRU2A.Text
        McMRU3C.Text = McMRU3A.Text

    End Sub


#End Region


#Region "file procedures"


#Region "classify"

    ''' <summary>
    ''' Collects a target file and a puzzle range, then hands the classification to a worker thread.
    ''' The window stays free while the thread runs, and the wait is ended by the thread rather than
    ''' here.
    ''' </summary>
    Private Sub ClassifyCollection()

        If MustWait("Classify Collection") Then Exit Sub

        SaveFileDialog.DefaultExt = "scl"
        SaveFileDialog.Filter = "Sudoku Classification Libraries|*.scl"
        SaveFileDialog.Title = "Classify Sudoku File"
        SaveFileDialog.FileName = GetCleanFilename(Grid.Filename)
        Try
            Grid.ProcessRunning = True
            HintVisible = False
            TricksBox.Pos = 0
            RoundsBox.Pos = 0
            Me.Refresh()

            ' Any cancel, here or in the index dialog, jumps to Cancelled so the running state and
            ' the wait are undone.
            If SaveFileDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then GoTo Cancelled

            Dim frm As New FormIndex(Grid.Setups, True)
            If frm.ShowDialog <> Windows.Forms.DialogResult.OK Then GoTo Cancelled

            ' These fields are the only way the path and position reach the worker thread, so they
            ' must be set before Start.
            ClassifyFilename = SaveFileDialog.FileName
            ClassifyPos = Grid.Setups.Pos

            Dim thr As New System.Threading.Thread(AddressOf ClassifyStart)
            thr.Priority = System.Threading.ThreadPriority.BelowNormal
            thr.Start()
            ' Returning here skips Cancelled on purpose: ProcessRunning and EndWait are now
            ' handled by ClassifyStart once the work is done.
            Return

        Catch ex As Exception
            ' An exception before the thread starts falls through to Cancelled after the message,
            ' so the wait is still ended.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Classify")
        End Try

Cancelled:
        ' No thread was started, so nothing else would clear ProcessRunning or end the wait.
        Grid.ProcessRunning = False
        EndWait()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by ClassifyCollection. ProcessRunning is cleared after the
    ''' Try, so a failed classification still leaves the grid out of its running state.
    ''' </summary>
    Private Sub ClassifyStart()

        Try
            ' ClassifyFilename and ClassifyPos are read here once; QuickSolveStart and
            ' OptimizeFileStart use the same fields.
            Grid.SaveClassification(ClassifyFilename, ClassifyPos)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Classify")
        End Try
        Grid.ProcessRunning = False

        TricksBox.Pos = 0
        RoundsBox.Pos = 0

        ' This pairs with the MustWait call in ClassifyCollection. The window is only touched on
        ' its own thread.
        Me.Invoke(New MethodInvoker(AddressOf EndWaitAndRefresh))

    End Sub

    ''' <summary>
    ''' Ends a worker thread's job on the window's own thread.
    ''' </summary>
    Private Sub EndWaitAndRefresh()
        ' Only called through Invoke by the three worker methods in this file, so EndWait and the
        ' repaint run on the window's thread.
        EndWait()
        Refresh()
    End Sub

#End Region


#Region "canonicalize"

    ''' <summary>
    ''' Unlike the other collection jobs, canonicalizing runs synchronously on the window's thread,
    ''' with no index dialog and no ProcessRunning flag. EndWait is reached on every path after
    ''' MustWait.
    ''' </summary>
    Private Sub CanonicalizeCollection()

        If MustWait("Canonicalize Collection") Then Exit Sub

        SaveFileDialog.DefaultExt = "sdm"
        SaveFileDialog.Filter = "Sudoku Collection Files|*.sdm"
        SaveFileDialog.Title = "Canonicalize Sudoku File"
        SaveFileDialog.FileName = GetCleanFilename(Grid.Filename)
        Try

            If SaveFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Grid.SaveCanonicalized(SaveFileDialog.FileName)
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Canonicalize")
        End Try

        ' The status message is cleared on every path, including a cancel or an error, so the bar
        ' goes back to its normal panels.
        StatusMessage = Nothing

        TricksBox.Pos = 0
        RoundsBox.Pos = 0

        EndWait()
        Me.Refresh()

    End Sub

#End Region


#Region "quick solve"

    ''' <summary>
    ''' Mirrors ClassifyCollection step for step, but the worker writes a solved collection through
    ''' SaveQuickSolve.
    ''' </summary>
    Private Sub QuickSolveCollection()

        If MustWait("Quick Solve Collection") Then Exit Sub

        SaveFileDialog.DefaultExt = "ssc"
        SaveFileDialog.Filter = "SudoCue Solved Collection|*.ssc"
        SaveFileDialog.Title = "Quick Solve Sudoku Collection"
        SaveFileDialog.FileName = GetCleanFilename(Grid.Filename)
        Try

            Grid.ProcessRunning = True
            HintVisible = False
            TricksBox.Pos = 0
            RoundsBox.Pos = 0
            Me.Refresh()

            If SaveFileDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then GoTo Cancelled

            Dim frm As New FormIndex(Grid.Setups, True)
            If frm.ShowDialog <> Windows.Forms.DialogResult.OK Then GoTo Cancelled

            ' Reuses the classify fields to hand the path and start position to QuickSolveStart.
            ClassifyFilename = SaveFileDialog.FileName
            ClassifyPos = Grid.Setups.Pos

            Dim thr As New System.Threading.Thread(AddressOf QuickSolveStart)
            thr.Priority = System.Threading.ThreadPriority.BelowNormal
            thr.Start()
            Return
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Quick Solve")
        End Try

' Reached only by a cancel or an exception; after a successful start, QuickSolveStart does this
' cleanup instead.
Cancelled:
        Grid.ProcessRunning = False
        EndWait()

    End Sub

    ''' <summary>
    ''' Worker-thread counterpart of QuickSolveCollection; it ends the wait through Invoke, just as
    ''' ClassifyStart does.
    ''' </summary>
    Private Sub QuickSolveStart()

        Try
            Grid.SaveQuickSolve(ClassifyFilename, ClassifyPos)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Quick Solve")
        End Try
        Grid.ProcessRunning = False

        TricksBox.Pos = 0
        RoundsBox.Pos = 0

        Me.Invoke(New MethodInvoker(AddressOf EndWaitAndRefresh))

    End Sub

#End Region


#Region "optimize"

    ''' <summary>
    ''' Same dialog, index and thread sequence as the other collection jobs, with Grid.OptimizeFile
    ''' doing the work on the worker thread.
    ''' </summary>
    Private Sub OptimizeFile()

        If MustWait("Optimize File") Then Exit Sub

        SaveFileDialog.DefaultExt = "sdm"
        SaveFileDialog.Filter = "SudoCue Collection|*.sdm"
        SaveFileDialog.Title = "Optimize Collection"
        SaveFileDialog.FileName = GetCleanFilename(Grid.Filename)
        Try

            Grid.ProcessRunning = True
            HintVisible = False
            TricksBox.Pos = 0
            RoundsBox.Pos = 0
            Me.Refresh()

            If SaveFileDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then GoTo Cancelled

            Dim frm As New FormIndex(Grid.Setups, True)
            If frm.ShowDialog <> Windows.Forms.DialogResult.OK Then GoTo Cancelled

            ClassifyFilename = SaveFileDialog.FileName
            ClassifyPos = Grid.Setups.Pos

            Dim thr As New System.Threading.Thread(AddressOf OptimizeFileStart)
            thr.Priority = System.Threading.ThreadPriority.BelowNormal
            thr.Start()
            Return
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Optimize File")
        End Try

' Cleanup for a cancel or an exception only; OptimizeFileStart clears ProcessRunning and ends the
' wait after a successful start.
Cancelled:
        Grid.ProcessRunning = False
        EndWait()

    End Sub

    ''' <summary>
    ''' Runs off the window's thread; ProcessRunning is cleared even when OptimizeFile throws.
    ''' </summary>
    Private Sub OptimizeFileStart()

        Try
            Grid.OptimizeFile(ClassifyFilename, ClassifyPos)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Optimize File")
        End Try
        Grid.ProcessRunning = False

        TricksBox.Pos = 0
        RoundsBox.Pos = 0

        Me.Invoke(New MethodInvoker(AddressOf EndWaitAndRefresh))

    End Sub

#End Region

#End Region


#Region "jump to index"

    ''' <summary>
    ''' The two guards come before MustWait, so leaving there needs no EndWait. An empty or
    ''' single-puzzle grid has nothing to jump to.
    ''' </summary>
    Private Sub JumpToIndex()

        If Grid.Setups Is Nothing Then Exit Sub
        If Grid.Setups.Count < 2 Then Exit Sub

        If MustWait("Select Puzzle in Collection") Then Exit Sub

        Dim frm As New FormIndex(Grid.Setups, False)
        ' Only a confirmed choice moves the grid, resets the view, updates the collection menus
        ' and forces a full redraw; a cancel just ends the wait.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Grid.GotoSetup(0)
            ResetView()
            SetMenuForCollection()
            DoRedraw(True)
        End If

        EndWait()

    End Sub

#End Region


#Region "generator"

    ''' <summary>
    ''' Tries to build a puzzle at the asked level and, when the options allow it, steps down one
    ''' level after each failed round until it succeeds, reaches Easy or is interrupted. On failure
    ''' the grid is reset to an empty setup.
    ''' </summary>
    Private Sub GenerateRandom(ByVal Level As Difficulty)

        If MustWait("Generate Random Sudoku") Then Exit Sub

        ' Clears the grid before generating, so a failed or cancelled run leaves an empty setup
        ' rather than a half-built one.
        Grid.NewSetup()
        Grid.ProcessRunning = True

        Selection.Reset(Grid.Locations(0))
        Me.Cursor = Cursors.AppStarting
        LabelAttempts.Text = "Attempts: 0"
        LabelAttempts.Visible = True
        ButtonCancel.Visible = True

        TricksBox.Pos = 0
        RoundsBox.Pos = 0
        SelectView(GridView.Normal, False)

        StatusMessage = "Creating random """ & _
            Grid.Options.GenerateName(Level) & """ game, please wait or press Cancel..."
        Me.Refresh()

        HintVisible = False

        Dim success As Boolean, finished As Boolean = False
        success = False

        Dim attempts As Integer = 0
        Do

            ' Each RandomSetup call is one round; when it fails, the attempt count grows by the
            ' configured attempts per round.
            success = Grid.RandomSetup(Level)
            If success Then

                finished = True

            Else

                ' With GenerateAttempts = 100 and two failed rounds, the message below reports 200
                ' attempts.
                attempts += Grid.Options.GenerateAttempts
                ' A cancel ends the loop straight away, and the message box below is then skipped.
                If Grid.Interrupted Then

                    finished = True

                ElseIf Level = Difficulty.Easy Or Not (Grid.Options.GenerateTryLower) Then

                    finished = True

                Else

                    ' Difficulty is stepped down by one enum value; the loop condition stops at
                    ' Easy, so it never goes below it.
                    Level -= 1

                    ShowMessage("Creating random """ & _
                        Grid.Options.GenerateName(Level) & """ game, please wait or press Cancel...")

                End If

            End If

        Loop Until finished

        Grid.ProcessRunning = False

        If Not success Then

            If Not Grid.Interrupted Then
                ' Shown only when every allowed level failed without a cancel.
                MsgBox("No suitable puzzle found after " & attempts & " attempts.", _
                    MsgBoxStyle.Exclamation, "SudoCue Generator")
            End If

            Grid.NewSetup()

        End If

        ButtonCancel.Visible = False
        LabelAttempts.Visible = False

        ResetView()
        SetMenuForMode()
        StatusMessage = Nothing

        EndWait()
        Me.Refresh()

    End Sub

#End Region


#Region "drawing commands"


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        PaintAll(e.Graphics)
    End Sub

    Private Sub DrawFilterButtons(ByVal g As Graphics)

        ' No filter buttons are drawn in setup mode or once all 81 cells are filled, and
        ' DoRedrawFilter is then left set.
        If Grid.FillMode = DrawMode.Setup Or Grid.FillCount = 81 Then Exit Sub

        Dim i As Integer
        For i = 0 To 9
            Filters.Items(i).DrawButton(g, BrushFB, BrushDim, PenFBH, PenFBL)
        Next

        DoRedrawFilter = False

    End Sub

    ''' <summary>
    ''' Takes a Graphics or Nothing. With Nothing it makes its own from the form and disposes it
    ''' afterwards, but never disposes one passed in by the caller.
    ''' </summary>
    Private Sub DrawColorButtons(ByVal g As Graphics)

        Dim mine As Boolean = False
        If g Is Nothing Then
            g = Me.CreateGraphics
            mine = True
        End If

        Dim i As Integer
        ' Draws color buttons 1 to 14; index 0 gets no button.
        For i = 1 To 14
            DrawColorButton(g, i)
        Next

        If mine Then
            g.Dispose()
        End If

        DoRedrawColors = False

    End Sub

    ''' <summary>
    ''' Fills the button, then draws a one-pixel bevel. For the selected color the top and left
    ''' edges use ColorPenL and the bottom and right edges ColorPenH; the pens are swapped
    ''' otherwise, so the selected button's bevel is inverted.
    ''' </summary>
    Private Sub DrawColorButton(ByVal g As Graphics, ByVal c As Integer)
        g.FillRectangle(Grid.Brushes.Colors(c), ColorRect(c))
        Dim b As Integer = c
        If SelectedColor = c Then
            g.DrawLine(Grid.Pens.ColorPenL(c), ColorRect(b).Left, ColorRect(b).Top, ColorRect(b).Right, ColorRect(b).Top)
            g.DrawLine(Grid.Pens.ColorPenL(c), ColorRect(b).Left, ColorRect(b).Top, ColorRect(b).Left, ColorRect(b).Bottom)
            g.DrawLine(Grid.Pens.ColorPenH(c), ColorRect(b).Left, ColorRect(b).Bottom, ColorRect(b).Right, ColorRect(b).Bottom)
            g.DrawLine(Grid.Pens.ColorPenH(c), ColorRect(b).Right, ColorRect(b).Top, ColorRect(b).Right, ColorRect(b).Bottom)
        Else
            g.DrawLine(Grid.Pens.ColorPenH(c), ColorRect(b).Left, ColorRect(b).Top, ColorRect(b).Right, ColorRect(b).Top)
            g.DrawLine(Grid.Pens.ColorPenH(c), ColorRect(b).Left, ColorRect(b).Top, ColorRect(b).Left, ColorRect(b).Bottom)
            g.DrawLine(Grid.Pens.ColorPenL(c), ColorRect(b).Left, ColorRect(b).Bottom, ColorRect(b).Right, ColorRect(b).Bottom)
            g.DrawLine(Grid.Pens.ColorPenL(c), ColorRect(b).Right, ColorRect(b).Top, ColorRect(b).Right, ColorRect(b).Bottom)
        End If
    End Sub

    Private Sub DrawValueLeds(ByVal g As Graphics)

        Dim v As Integer
        ' Draws nine LEDs, for values 0 to 8; the same index is tested against MarkupHash in
        ' DrawValueLed.
        For v = 0 To 8
            DrawValueLed(g, v)
        Next

        DoRedrawLeds = False

    End Sub

    Private Sub DrawValueLed(ByVal g As Graphics, ByVal v As Integer)

        ' In setup mode every LED is shown as disabled, whatever the availability marks.
        If Grid.FillMode = DrawMode.Setup Then
            LedPainter(v).Paint(g, Led.Color.Disabled, BrushDim)
        Else
            ' entry mode
            Dim c As Led.Color
            Dim b As Brush = BrushRCN
            ' With availability marking on, an LED takes the available color when the selected
            ' cell's markup contains v, and the blocked color otherwise. With marking off it is
            ' Off on the dim brush.
            If Tools.MarkAvailability Then
                If Selection.Current.Source.MarkupHash.Contains(v) Then
                    c = Grid.Options.ColorValueAvailable
                Else
                    c = Grid.Options.ColorValueBlocked
                End If
            Else
                b = BrushDim
                c = Led.Color.Off
            End If
            LedPainter(v).Paint(g, c, b)

        End If

    End Sub


    ''' <summary>
    ''' Repaints one cell outside a paint event with a Graphics of its own, disposed once both
    ''' layers are drawn; the back is always painted before the fore.
    ''' </summary>
    Private Sub DrawCell(ByVal ce As Location)

        Dim g As Graphics = Me.CreateGraphics

        ce.Source.Painter.PaintBack(g)
        ce.Source.Painter.PaintFore(g)

        g.Dispose()

    End Sub

    ''' <summary>
    ''' Repaints only the selected cells, back before fore for each, and then clears the selection
    ''' redraw flag.
    ''' </summary>
    Private Sub DrawSelection(ByVal g As Graphics)

        Dim ce As Location
        For Each ce In Selection.Locations
            ce.Source.Painter.PaintBack(g)
            ce.Source.Painter.PaintFore(g)
        Next

        DoRedrawSelection = False

    End Sub


    ''' <summary>
    ''' Each iteration draws one column label above the grid and one row label to its left. Cells(i)
    ''' supplies the column's horizontal position and Cells(i * 9) the row's vertical one, e.g. i =
    ''' 2 uses cell 18.
    ''' </summary>
    Private Sub DrawRulers(ByVal g As Graphics)

        Dim i As Integer
        For i = 0 To 8
            ' The text is placed at the cell's center minus 6 pixels to roughly center a short
            ' code; Sizer.CellWidth \ 2 uses integer division.
            g.DrawString(Grid.Columns.Houses(i).Code, Font, BrushRCN, _
                Grid.Cells(i).Painter.RectBack.Left + (Sizer.CellWidth \ 2) - 6, _
                Sizer.RectRulerTop.Y)
            g.DrawString(Grid.Rows.Houses(i).Code, Font, BrushRCN, _
                Sizer.RectRulerLeft.X, _
                Grid.Cells(i * 9).Painter.RectBack.Top + (Sizer.CellHeight \ 2) - 6)
        Next

        DoRedrawRulers = False

    End Sub


    ''' <summary>
    ''' Paints separators and bevels first, then the outer border, then the cells on top. In the RN
    ''' and CN views, the separators for that direction become ExtraBorder bands at the grid's
    ''' edges.
    ''' </summary>
    Private Sub DrawGrid(ByVal g As Graphics)

        'backs
        If Grid.View = GridView.CN Then
            g.FillRectangle( _
                Grid.Brushes.ExtraBorder, _
                Sizer.Left, _
                Sizer.Top + 1, _
                Sizer.Width, _
                Sizer.BoxSeparatorWidth)
            g.FillRectangle( _
                Grid.Brushes.ExtraBorder, _
                Sizer.Left, _
                Sizer.Bottom - 1, _
                Sizer.Width, _
                Sizer.BoxSeparatorWidth)
        Else
            g.FillRectangle( _
                Grid.Brushes.NonetBorder, _
                Sizer.Left, _
                Sizer.HorSeparator1Top, _
                Sizer.Width, _
                Sizer.BoxSeparatorWidth)
            g.FillRectangle( _
                Grid.Brushes.NonetBorder, _
                Sizer.Left, _
                Sizer.HorSeparator2Top, _
                Sizer.Width, _
                Sizer.BoxSeparatorWidth)
        End If

        ' The top and left outer edges use PenFBL and the bottom and right use PenFBH, one pixel
        ' outside the grid, which gives it a sunken look.
        g.DrawLine(PenFBL, Sizer.Left - 1, Sizer.Top - 1, Sizer.Right + 1, Sizer.Top - 1)
        g.DrawLine(PenFBL, Sizer.Left - 1, Sizer.Top - 1, Sizer.Left - 1, Sizer.Bottom + 1)
        g.DrawLine(PenFBH, Sizer.Left, Sizer.Bottom + 1, Sizer.Right + 1, Sizer.Bottom + 1)
        g.DrawLine(PenFBH, Sizer.Right + 1, Sizer.Top, Sizer.Right + 1, Sizer.Bottom + 1)

        ' The outer border is filled after the separators, so it covers any overlap with them at
        ' the edges.
        g.FillRectangle( _
            Grid.Brushes.GridBorder, _
            Sizer.Left, _
            Sizer.Top, _
            Sizer.Width, _
            Sizer.GridBorderWidth)
        g.FillRectangle( _
            Grid.Brushes.GridBorder, _
            Sizer.Left, _
            Sizer.Bottom, _
            Sizer.Width, _
            Sizer.GridBorderWidth)

        If Grid.View = GridView.RN Then
            g.FillRectangle( _
                Grid.Brushes.ExtraBorder, _
                Sizer.Left + 1, _
                Sizer.Top, _
                Sizer.BoxSeparatorWidth, _
                Sizer.Height)
            g.FillRectangle( _
                Grid.Brushes.ExtraBorder, _
                Sizer.Right - 1, _
                Sizer.Top, _
                Sizer.BoxSeparatorWidth, _
                Sizer.Height)
        Else
            g.FillRectangle( _
                Grid.Brushes.NonetBorder, _
                Sizer.VerSeparator1Left, _
                Sizer.Top, _
                Sizer.BoxSeparatorWidth, _
                Sizer.Height)
            g.FillRectangle( _
                Grid.Brushes.NonetBorder, _
                Sizer.VerSeparator2Left, _
                Sizer.Top, _
                Sizer.BoxSeparatorWidth, _
                Sizer.Height)
        End If
        g.FillRectangle( _
            Grid.Brushes.GridBorder, _
            Sizer.Left, _
            Sizer.Top, _
            Sizer.GridBorderWidth, _
            Sizer.Height)
        g.FillRectangle( _
            Grid.Brushes.GridBorder, _
            Sizer.Right, _
            Sizer.Top, _
            Sizer.GridBorderWidth, _
            Sizer.Height)

        'cells
        Select Case Grid.View

            Case GridView.Normal
                ' With the Links tool, every back is painted before any fore, so a back that
                ' overlaps a neighbouring cell cannot cover that cell's foreground.
                If Tools.Current = ToolType.Links Then
                    ' draw all backs, then all foregrounds (because backs can overlap)
                    Dim i As Integer
                    For i = 0 To 80
                        Grid.Cells(i).Painter.PaintBack(g)
                    Next
                    For i = 0 To 80
                        Grid.Cells(i).Painter.PaintFore(g)
                    Next
                Else
                    Dim i As Integer
                    For i = 0 To 80
                        Grid.Cells(i).Painter.PaintBack(g)
                        Grid.Cells(i).Painter.PaintFore(g)
                    Next
                End If

            ' In the RN and CN views the units of each house are painted instead of the 81 cells.
            Case GridView.RN

                Dim row As House
                For Each row In Grid.Rows
                    Dim cn As Unit
                    For Each cn In row.Units
                        cn.Painter.PaintBack(g)
                        cn.Painter.PaintFore(g)
                    Next
                Next


            Case GridView.CN

                Dim col As House
                For Each col In Grid.Columns
                    Dim cn As Unit
                    For Each cn In col.Units
                        cn.Painter.PaintBack(g)
                        cn.Painter.PaintFore(g)
                    Next
                Next

        End Select

        DoRedrawGrid = False
        ' Every cell, selected ones included, was just repainted, so a separate selection redraw
        ' would only repeat the work.
        DoRedrawSelection = False ' got drawn anyway, so

    End Sub


    ''' <summary>
    ''' Lays out panels from both ends: variant, mode and tool grow rightwards from hBoxRight, while
    ''' counts, score, level and collection index grow leftwards from [rem]. A set StatusMessage
    ''' replaces all of them with one full-width panel.
    ''' </summary>
    Private Sub DrawStatusBar(ByVal g As Graphics)

        Dim vSpace As Integer = StatusRect.Height
        Dim vBoxHeight As Integer = vSpace - 3
        Dim textWidth As Integer ' boxwidth will be textwidth + 1
        ' note: textheight can be larger than fontheight of the font used
        Dim [rem] As Integer = StatusRect.Width
        Dim hBoxRight As Integer = 1
        Dim vBoxTop As Integer = StatusRect.Top
        Dim boxString As String
        Dim text2 As String = ""

        'draw cutoff line
        g.DrawLine(PenFBH, 0, vBoxTop, [rem] - 1, vBoxTop)

        'fill background
        g.FillRectangle(BrushFB, 0, vBoxTop + 1, [rem], vSpace)

        ' The panels start two pixels below the cutoff line, and vBoxHeight leaves three pixels of
        ' the bar's height as margin.
        vBoxTop += 2

        ' PanelIndex stays -1 unless a collection index panel is drawn below.
        PanelCount = 0
        PanelIndex = -1


        If StatusMessage Is Nothing Then

            ' draw variant name  
            textWidth = g.MeasureString(Grid.Variation.ToString, Font).ToSize.Width + 1
            DrawStatusPanel(g, hBoxRight, vBoxTop, textWidth, vBoxHeight, Grid.Variation.ToString, "Current variant")

            ' draw draw mode
            hBoxRight += textWidth + 2
            textWidth = g.MeasureString(Grid.FillMode.ToString, Font).ToSize.Width + 1
            DrawStatusPanel(g, hBoxRight, vBoxTop, textWidth, vBoxHeight, Grid.FillMode.ToString, "Current mode")

            'draw helper tool if any
            If Tools.Current <> ToolType.None Then
                hBoxRight += textWidth + 2
                textWidth = g.MeasureString(Tools.Current.ToString, Font).ToSize.Width + 1
                DrawStatusPanel(g, hBoxRight, vBoxTop, textWidth, vBoxHeight, Tools.Current.ToString, "Current helper tool")
            End If


            'draw number of entered values
            If Grid.FillCount > 0 Or Grid.FillMode <> DrawMode.Setup Then


                ' The fill-count panel has a fixed width of two characters. E.g. with a width of
                ' 400 and CharWidth 8, [rem] becomes 382 and the panel is drawn at 384, 14 pixels
                ' wide.
                textWidth = (Sizer.CharWidth * 2)
                [rem] -= (textWidth + 2)
                DrawStatusPanel(g, [rem] + 2, vBoxTop, textWidth - 2, vBoxHeight, Grid.FillCount.ToString, "Number of cells solved by you")

                ' draw number of generated values if any
                If Grid.SolveFailed Then
                    'no more values solved
                    boxString = "--"
                ElseIf Grid.SolveCount > 0 Then
                    'draw number of additional values solved
                    boxString = Grid.SolveCount.ToString
                Else
                    boxString = Nothing
                End If
                If boxString IsNot Nothing Then
                    textWidth = g.MeasureString(boxString, Font).ToSize.Width + 1
                    [rem] -= (textWidth + 2)
                    DrawStatusPanel(g, [rem] + 2, vBoxTop, textWidth, vBoxHeight, boxString, "Number of cells solved by me")
                End If


                ' draw solver score if any
                If Grid.SolveFailed Then
                    'no more values solved
                    boxString = "-----"
                    ' SolveFailed takes priority over any count or score: the solved count shows
                    ' "--", the score shows "-----" and the level shows "Invalid".
                    text2 = "Invalid"
                ElseIf Grid.SolverScore > 0 Then
                    'draw solver score
                    boxString = Grid.SolverScore.ToString
                    text2 = Grid.Options.Level(Grid.SolverScore)
                Else
                    boxString = Nothing
                End If
                If boxString IsNot Nothing Then
                    ' With GridSize at 0 the numeric score panel is left out, but the difficulty
                    ' level panel is still drawn.
                    If Grid.Options.GridSize > 0 Then
                        textWidth = g.MeasureString(boxString, Font).ToSize.Width + 1
                        [rem] -= (textWidth + 2)
                        DrawStatusPanel(g, [rem] + 2, vBoxTop, textWidth, vBoxHeight, boxString, "Solver score")
                    End If
                    textWidth = g.MeasureString(text2, Font).ToSize.Width + 1
                    [rem] -= (textWidth + 2)
                    DrawStatusPanel(g, [rem] + 2, vBoxTop, textWidth, vBoxHeight, text2, "Difficulty level")
                End If

            End If


            'draw collection index
            If Grid.Setups.Count > 1 Then
                ' Shown as position over total, e.g. "3/12". PanelIndex is set to PanelCount just
                ' before this panel is drawn.
                boxString = Grid.Setups.Pos.ToString & "/" & Grid.Setups.Count.ToString
                textWidth = g.MeasureString(boxString, Font).ToSize.Width + 1
                [rem] -= (textWidth + 2)
                PanelIndex = PanelCount
                DrawStatusPanel(g, [rem] + 2, vBoxTop, textWidth, vBoxHeight, boxString, "Click here to jump to another puzzle in this collection")
            End If

        Else

            ' show the status message across the whole bar
            DrawStatusPanel(g, 0, vBoxTop, [rem] - 1, vBoxHeight, StatusMessage, "Status message")

        End If

        ' Cleared whichever branch ran, so the bar is only redrawn again when this flag is set
        ' once more.
        DoRedrawStatus = False

    End Sub


#End Region


End Class
