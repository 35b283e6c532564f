' Handles the game form's commands: switching to play mode, tool selection from number keys,
' pencil marks, clipboard detection and pasting, and saving. It also keeps two parallel sets of
' menu items in step with the grid state; their names end in A and C. Most commands share one
' pattern: if MustWait returns True the command is skipped, otherwise the work runs inside Try,
' and then EndWait and a redraw follow. CheckClipBoardDataFormat fills the shared
' ClipboardDataFormat and ClipBoardSinglePuzzle fields. SetMenuForClipBoard and the Paste,
' PasteReplace and PasteAppend commands then read them. The SetMenuFor routines only set Enabled,
' Visible, Checked or Text from Grid properties.
Imports System.IO

Partial Public Class Game
  Inherits Form

  '***********************************************************************
  ' To Play, Save, Undo, Redo, ToolSelection and Solve
  '***********************************************************************
  'Confirm To Play Mode
  Private Sub ToPlayMode()
    ' When MustWait returns True the method leaves at once, without EndWait. Every other path,
    ' including an exception caught below, reaches EndWait and the redraw.
    If MustWait("Play Mode") Then Return
    Try
      ' If StartPlayMode throws, the message is shown and SetMenuForMode is skipped, so the menus
      ' keep their setup state.
      Grid.StartPlayMode(LoadType.PlaySetup)
      SetMenuForMode()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Critical, "Play Mode")
    End Try
    EndWait()
    DoRedraw(True)
  End Sub

  'Handle Variant
  Private Sub SetMenuForVariant()
    ' Each item compares against the grid's single current variation, so at most one item in each
    ' menu set ends up checked.
    McStandardA.Checked = Grid.Variation = Variation.Standard
    McDiagonalsA.Checked = Grid.Variation = Variation.Diagonals
    McWindokuA.Checked = Grid.Variation = Variation.Windoku
    McWindokuXA.Checked = Grid.Variation = Variation.WindokuX
    McDisjointA.Checked = Grid.Variation = Variation.Disjoint
    McCenterDotA.Checked = Grid.Variation = Variation.CenterDot
    McAsteriskA.Checked = Grid.Variation = Variation.Asterisk
    McCloverA.Checked = Grid.Variation = Variation.Clover
    McCloverXA.Checked = Grid.Variation = Variation.CloverX
    McStandardC.Checked = Grid.Variation = Variation.Standard
    McDiagonalsC.Checked = Grid.Variation = Variation.Diagonals
    McWindokuC.Checked = Grid.Variation = Variation.Windoku
    McDisjointC.Checked = Grid.Variation = Variation.Disjoint
    McCenterDotC.Checked = Grid.Variation = Variation.CenterDot
    McAsteriskC.Checked = Grid.Variation = Variation.Asterisk
    McCloverC.Checked = Grid.Variation = Variation.Clover
  End Sub


  'Handle Setup
  '=============
  Private Sub SetMenuForCollection()
    ' Previous is enabled only past the first position (Pos > 1). Next depends on HasMore. The
    ' collection submenu needs two or more setups.
    McPrevA.Enabled = Grid.Setups.Pos > 1
    McPrevC.Enabled = Grid.Setups.Pos > 1
    McNextA.Enabled = Grid.Setups.HasMore
    McNextC.Enabled = Grid.Setups.HasMore
    MpCollectionA.Enabled = Grid.Setups.Count > 1
    MpCollectionC.Enabled = Grid.Setups.Count > 1
  End Sub


  Private Sub SetMenuForSetups()

    ' Collection navigation is refreshed first. Then the copy items: plain copy needs at least one
    ' given, and copying the solution or the merged grid needs SolveCount to reach all 81 cells.
    SetMenuForCollection()

    McCopyA.Enabled = Grid.GivenCount > 0
    McCopySolutionA.Enabled = Grid.SolveCount = 81
    McCopyMergedA.Enabled = Grid.SolveCount = 81
    ' Paste-replace is enabled by the collection size here. SetMenuForClipBoard sets it again from
    ' the clipboard format.
    McPasteReplaceA.Enabled = Grid.Setups.Count > 1

    McCopyC.Enabled = Grid.GivenCount > 0
    McCopySolutionC.Enabled = Grid.SolveCount = 81
    McCopyMergedC.Enabled = Grid.SolveCount = 81
    McPasteReplaceC.Enabled = Grid.Setups.Count > 1
  End Sub

  Private Sub SetMenuForFillCount()

    ' Copying filled cells, marks and the RN/CN data needs some filled cells and any fill mode
    ' other than Setup.
    McCopyA.Enabled = Grid.FillCount > 0
    McCopyFilledA.Enabled = Grid.FillCount > 0 And Grid.FillMode <> DrawMode.Setup
    McCopyMarksA.Enabled = Grid.FillCount > 0 And Grid.FillMode <> DrawMode.Setup
    McCopyRNA.Enabled = Grid.FillCount > 0 And Grid.FillMode <> DrawMode.Setup
    McCopyCNA.Enabled = Grid.FillCount > 0 And Grid.FillMode <> DrawMode.Setup

    McSaveAsA.Enabled = Grid.FillCount > 0

    ' Only in setup mode do Save and Play follow the fill count. In play mode they keep whatever
    ' SetMenuForMode gave them.
    If Grid.FillMode = DrawMode.Setup Then
      McSaveA.Enabled = Grid.FillCount > 0
      McPlayA.Enabled = Grid.FillCount > 0
    End If

    ' The canonical-grid and scramble commands need at least one given and the Standard variation.
    McCanonicalGridA.Enabled = Grid.GivenCount > 0 And Grid.Variation = Variation.Standard
    McScrambleA.Enabled = Grid.GivenCount > 0 And Grid.Variation = Variation.Standard

    McCopyC.Enabled = Grid.FillCount > 0
    McCopyFilledC.Enabled = Grid.FillCount > 0 And Grid.FillMode <> DrawMode.Setup
    McCopyMarksC.Enabled = Grid.FillCount > 0 And Grid.FillMode <> DrawMode.Setup
    McSaveAsC.Enabled = Grid.FillCount > 0

    If Grid.FillMode = DrawMode.Setup Then
      McSaveC.Enabled = Grid.FillCount > 0
      McPlayC.Enabled = Grid.FillCount > 0
    End If

    McCanonicalGridC.Enabled = Grid.GivenCount > 0 And Grid.Variation = Variation.Standard
    McScrambleC.Enabled = Grid.GivenCount > 0 And Grid.Variation = Variation.Standard
  End Sub

  Private Sub SetMenuForLevels()
    '(Need to be redone when the Grid has been created
    McRandom1A.Text = Grid.Options.GenerateName(0)
    ' Level names come from indices 0 to 4. If GenerateName(1) yields X, the Random2 item reads X
    ' and the Optimize2 item reads "Upto X".
    McRandom2A.Text = Grid.Options.GenerateName(1)
    McRandom3A.Text = Grid.Options.GenerateName(2)
    McRandom4A.Text = Grid.Options.GenerateName(3)
    McRandom5A.Text = Grid.Options.GenerateName(4)

    ' The first optimize level keeps the lowest level and the last has no limit, so only names 0
    ' to 3 appear in these captions.
    McOptimize1A.Text = "Keep it " + Grid.Options.GenerateName(0)
    McOptimize2A.Text = "Upto " + Grid.Options.GenerateName(1)
    McOptimize3A.Text = "Upto " + Grid.Options.GenerateName(2)
    McOptimize4A.Text = "Upto " + Grid.Options.GenerateName(3)
    McOptimize5A.Text = "No limit"

    ' Only four solve-level items exist, using names 0 to 3. The C set gets Random and Optimize
    ' captions but no solve captions.
    McSolveL1A.Text = "Solve all " + Grid.Options.GenerateName(0) + " steps"
    McSolveL2A.Text = "Solve upto " + Grid.Options.GenerateName(1) + " steps"
    McSolveL3A.Text = "Solve upto " + Grid.Options.GenerateName(2) + " steps"
    McSolveL4A.Text = "Solve upto " + Grid.Options.GenerateName(3) + " steps"

    McRandom1C.Text = Grid.Options.GenerateName(0)
    McRandom2C.Text = Grid.Options.GenerateName(1)
    McRandom3C.Text = Grid.Options.GenerateName(2)
    McRandom4C.Text = Grid.Options.GenerateName(3)
    McRandom5C.Text = Grid.Options.GenerateName(4)

    McOptimize1C.Text = "Keep it " + Grid.Options.GenerateName(0)
    McOptimize2C.Text = "Upto " + Grid.Options.GenerateName(1)
    McOptimize3C.Text = "Upto " + Grid.Options.GenerateName(2)
    McOptimize4C.Text = "Upto " + Grid.Options.GenerateName(3)
    McOptimize5C.Text = "No limit"

  End Sub

  ''' <summary>
  ''' Confirm and Erase in both menu sets follow the single filled flag.
  ''' </summary>
  Private Sub SetMenuForPen2(ByVal filled As Boolean)
    McConfirmA.Enabled = filled
    McEraseA.Enabled = filled
    McConfirmC.Enabled = filled
    McEraseC.Enabled = filled
  End Sub

  Private Sub SetMenuForMode()

    ' Any fill mode other than Setup counts as play, so Pen2 counts as play too.
    Dim play As Boolean = (Grid.FillMode <> DrawMode.Setup)

    McSetupA.Enabled = play
    ' Play and Save are offered only in setup mode with filled cells. Save As is offered whenever
    ' cells are filled or the game is in play.
    McPlayA.Enabled = Not play And Grid.FillCount > 0
    McSaveA.Enabled = Not play And Grid.FillCount > 0
    McSaveAsA.Enabled = Grid.FillCount > 0 Or play

    McSetupC.Enabled = play
    McPlayC.Enabled = Not play And Grid.FillCount > 0
    McSaveC.Enabled = Not play And Grid.FillCount > 0
    McSaveAsC.Enabled = Grid.FillCount > 0 Or play

    McNormalViewA.Enabled = play
    McRNViewA.Enabled = play
    McCNViewA.Enabled = play

    ' The A set greys items out, while the C set hides them through Visible. The same split
    ' applies to the Tools, View and Solver menus below.
    MpCollectionA.Enabled = Grid.Setups.Count > 1
    MpCollectionC.Visible = Grid.Setups.Count > 1

    ' Pen1 is enabled only while Pen2 is the active mode, so it acts as the way back from Pen2.
    McPen1A.Enabled = (Grid.FillMode = DrawMode.Pen2)
    McPen2A.Enabled = play

    McRestartA.Enabled = play

    McCopyFilledA.Enabled = play
    McCopyMarksA.Enabled = play
    McCopyRNA.Enabled = play
    McCopyCNA.Enabled = play
    McCopyLogLongA.Enabled = play
    McCopyLogShortA.Enabled = play

    McConfirmA.Enabled = play
    McEraseA.Enabled = play

    ' A mode change always disables Undo and Redo. They come back only through the grid's
    ' UndoRedoChanged event.
    McUndoA.Enabled = False
    McRedoA.Enabled = False

    McPen1C.Enabled = (Grid.FillMode = DrawMode.Pen2)
    McPen2C.Enabled = play

    McRestartC.Enabled = play

    McCopyFilledC.Enabled = play
    McCopyMarksC.Enabled = play
    McCopyLogLongC.Enabled = play
    McCopyLogShortC.Enabled = play

    McConfirmC.Enabled = play
    McEraseC.Enabled = play

    McUndoC.Enabled = False
    McRedoC.Enabled = False

    MpToolsA.Enabled = play
    MpViewA.Enabled = play
    MpSolverA.Enabled = play

    MpToolsC.Visible = play
    MpViewC.Visible = play
    MpSolverC.Visible = play

    MpOptimizeA.Enabled = Grid.FillCount > 0 Or play
    McScrambleA.Enabled = Grid.FillCount > 0 Or play
    McCanonicalGridA.Enabled = Grid.FillCount > 0 Or play

    MpOptimizeC.Enabled = Grid.FillCount > 0 Or play
    McScrambleC.Enabled = Grid.FillCount > 0 Or play
    McCanonicalGridC.Enabled = Grid.FillCount > 0 Or play

    ' The tool state is reset for the new mode. Leaving play mode also returns the view to Normal.
    If play Then
      Tools.ResetPlay()
    Else
      Tools.ResetSetup()
      ResetView()
    End If
  End Sub

  Private Sub ResetView()
    SelectView(GridView.Normal)
  End Sub


  ' Menu related events
  '======================
  Private Sub SelectView(ByVal gv As GridView, Optional ByVal repaint As Boolean = False)
    ' The check marks are set even when the view does not change. The early return below skips
    ' only the selection reset and the repaint.
    Select Case gv
      Case GridView.Normal
        McNormalViewA.Checked = True
        McRNViewA.Checked = False
        McCNViewA.Checked = False
      Case GridView.RN
        McNormalViewA.Checked = False
        McRNViewA.Checked = True
        McCNViewA.Checked = False
      Case GridView.CN
        McNormalViewA.Checked = False
        McRNViewA.Checked = False
        McCNViewA.Checked = True
    End Select
    If Grid.View = gv Then Return
    Grid.View = gv
    ' A real view change moves the selection to the first grid location. It repaints only when the
    ' caller asks for it.
    Selection.Reset(Grid.Locations(0))
    If repaint Then Invalidate()
  End Sub
  ''' <summary>
  ''' Raised by the grid. Both menu sets mirror the two flags directly.
  ''' </summary>
  Private Sub UndoRedoChanged(ByVal canUndo As Boolean, ByVal canRedo As Boolean) Handles Grid.UndoRedoChanged
    McUndoA.Enabled = canUndo
    McRedoA.Enabled = canRedo
    McUndoC.Enabled = canUndo
    McRedoC.Enabled = canRedo
  End Sub

  '***********************************************************************
  ' Tool selection events
  '***********************************************************************
  Private Sub ToggleFilter(ByVal nbr As Number, ByVal shift As Boolean, ByVal control As Boolean)
    ' A mixed number toggles the Pairs tool. Turning Pairs off falls back to Markup when the
    ' Markup flag is set, otherwise to no tool.
    If nbr.IsMixed Then
      If Tools.Current = ToolType.Pairs Then
        If Tools.Markup Then
          Tools.SelectTool(ToolType.Markup, Numbers.None)
        Else
          Tools.SelectTool(ToolType.None, Numbers.None)
        End If
      Else
        Tools.SelectTool(ToolType.Pairs)
      End If
    ElseIf Tools.Current = ToolType.None Or Tools.Current = ToolType.Pairs Then
      Tools.SelectTool(Grid.Options.DefaultTool, nbr)
    ElseIf Tools.Current = ToolType.Ultra Then
      Tools.SelectTool(ToolType.Color, nbr)
    ElseIf shift Then
      If Tools.Current = ToolType.Watch Or Tools.Current = ToolType.Links Then
        Tools.ToggleValue(nbr, True)
      End If
    ElseIf control Then
      If Tools.Current = ToolType.Watch Or Tools.Current = ToolType.Links Then
        Tools.ToggleValue(nbr, False)
      End If
    ElseIf Tools.Value = nbr Then
      If Tools.Markup Then
        Tools.SelectTool(ToolType.Markup, Numbers.None)
      Else
        Tools.SelectTool(ToolType.None, Numbers.None)
      End If
    ElseIf Tools.Current = ToolType.Markup Then
      Tools.SelectTool(Grid.Options.DefaultTool, nbr)
    Else
      Tools.SelectTool(Tools.Current, nbr)
    End If
    DoRedraw()
  End Sub

  Private Sub TogglePencilmark(ByVal nbr As Number)
    ' Nothing happens while waiting, when marks are not available, or when the selected cell is
    ' not empty.
    If Wait Or Not Tools.MarkAvailability Or Selection.Current.Status <> CellStatus.Empty Then Return
    Grid.DoToggleMark(nbr)
    ' When a hint is showing, the mark clears it and forces a full grid redraw. Otherwise only the
    ' selection area is redrawn. The LEDs are redrawn either way.
    If HintVisible Then       'Removed the hint
      Grid.ClearHighlight()
      HintVisible = False
      DoRedrawGrid = True
    Else                      'Not removed the hint
      DoRedrawSelection = True
    End If
    DoRedrawLeds = True
    DoRedraw()
  End Sub
  '***********************************************************************
  'Number related keypressed
  '***********************************************************************
  Private Function ThisDate() As String
    ' Slashes and dots in the short date become dashes, so a date shown as d/m/y or d.m.y becomes
    ' d-m-y.
    Return Today.ToShortDateString.Replace("/", "-").Replace(".", "-")
  End Function


  Private Sub AutoFill()
    If Wait Then Return
    ' The selected cell's source proposes a number. Only a filled number is entered, through the
    ' same path as a typed key.
    Dim nbr As Number = Selection.Current.Source.AutoFillNumber
    If nbr.IsFilled Then NumberKeyPressed(nbr)
  End Sub

  Private Sub NumberKeyPressed(ByVal nbr As Number)

    If Wait Then Return
    'Ignore if the cell is a given
    If Grid.FillMode <> DrawMode.Setup And Selection.Current.Status = CellStatus.Given Then Return

    'get the tool for this number
    Grid.DoMove(Selection.Current.GetCell(nbr), Selection.Current.GetNumber(nbr))

    ' Unlike TogglePencilmark, entering a number always redraws the whole grid.
    If HintVisible Then       'Removed the hint
      Grid.ClearHighlight()   'Clear the highlighting
      HintVisible = False
    End If

    If Tools.MarkAvailability Then
      DoRedrawLeds = True
    End If
    DoRedrawGrid = True
    DoRedraw()
  End Sub

  Private Sub SelectTool(ByVal tt As ToolType, ByVal nbr As Number)
    If MustWait("Tool Change") Then Return
    Tools.SelectTool(tt, nbr)
    EndWait()
    DoRedraw()
  End Sub

  Private Sub ActivateTool(ByVal tool As ToolType)
    If MustWait("Activate Tool") Then Return
    ' A value already chosen keeps its value across the tool switch. Otherwise the tool takes the
    ' selected cell's contents, or the first number when the cell is empty.
    If Tools.Value.IsFilled Then                        'Already selected a Value 
      Tools.SwitchTool(tool)
    ElseIf Selection.Current.Status <> CellStatus.Empty Then  'The cell is filled
      Tools.SelectTool(tool, Selection.Current.Source.Contains)
    Else                                                 'The cell is not filled
      Tools.SelectTool(tool, Numbers.Item(0))
    End If
    EndWait()
    DoRedraw()
  End Sub

  Private Sub SelectLinksTool(ByVal nbr As Number)
    If MustWait("Select Links Tool") Then Return
    ' The tool is reselected only when the tool or the value differs, so a repeated request
    ' neither reselects nor redraws.
    If Tools.Current <> ToolType.Links Or Tools.Value <> nbr Then
      Tools.SelectTool(ToolType.Links, nbr)
      DoRedraw()
    End If
    EndWait()
  End Sub
  '******************************************
  'Clipboard
  '******************************************
  Private Sub SetMenuForClipBoard(ByVal performCheck As Boolean)
    ' With performCheck False the cached format is used without reading the clipboard again.
    If performCheck Then CheckClipBoardDataFormat()
    Select Case ClipboardDataFormat
      Case ClipboardFormat.Invalid
        McPasteA.Enabled = False
        McPasteReplaceA.Enabled = False
        McPasteAppendA.Enabled = False
      ' A single puzzle can be pasted or appended, and replaces the collection only when the
      ' collection holds more than one setup. Files and multi-line text support only replace and
      ' append.
      Case ClipboardFormat.SinglePuzzle
        McPasteA.Enabled = True
        McPasteReplaceA.Enabled = Grid.Setups.Count > 1
        McPasteAppendA.Enabled = True
      Case ClipboardFormat.PuzzleFiles, ClipboardFormat.MultiplePuzzles
        McPasteA.Enabled = False
        McPasteReplaceA.Enabled = True
        McPasteAppendA.Enabled = True
    End Select
    ' The C items copy the A states, so both menus always agree.
    McPasteC.Enabled = McPasteA.Enabled
    McPasteAppendC.Enabled = McPasteAppendA.Enabled
    McPasteReplaceC.Enabled = McPasteReplaceA.Enabled
  End Sub


  Private Sub CheckClipBoardDataFormat()
    Dim cnt As Integer
    ' The cache is reset first, so any path that matches nothing leaves the format Invalid and no
    ' cached puzzle.
    ClipboardDataFormat = ClipboardFormat.Invalid
    ClipBoardSinglePuzzle = Nothing

    ' A file drop list takes precedence over text. Only a single file whose lower-cased extension
    ' is in the list is accepted.
    If Clipboard.ContainsFileDropList AndAlso Clipboard.GetFileDropList IsNot Nothing Then    'Check whether the clipboard contains a file
      Dim files As Specialized.StringCollection = Clipboard.GetFileDropList
      If files.Count = 1 Then           'Only accept a single file
        Select Case Path.GetExtension(files(0)).ToLower
          Case ".sdk", ".sdm", ".txt", ".ss", ".sud" 'Recognized Sudoku file types
            ClipboardDataFormat = ClipboardFormat.PuzzleFiles
          Case Else

        End Select
      End If
    ElseIf Clipboard.ContainsText Then
      ' The whole text is tried as one puzzle first, and a match is cached for the paste commands.
      Dim pz As Puzzle = New Puzzle(Clipboard.GetText)
      If pz.Format <> PuzzleFormat.Invalid Then
        ClipboardDataFormat = ClipboardFormat.SinglePuzzle
        ClipBoardSinglePuzzle = pz
      Else
        Dim sr As StringReader = New StringReader(Clipboard.GetText)

        ' Otherwise each trimmed line is tried, skipping blanks and lines starting with '#'. The
        ' scan stops at the second valid line. Text with only one valid line among several stays
        ' Invalid, since only cnt > 1 sets a format.
        cnt = 0
        Dim line As String = sr.ReadLine
        Do While line IsNot Nothing
          line = line.Trim
          If line.Length > 0 AndAlso line.StartsWith("#") = False Then  'Ignore empty lines and comments
            pz = New Puzzle(line)
            If pz.Format <> PuzzleFormat.Invalid Then
              cnt += 1
              If cnt > 1 Then
                ClipboardDataFormat = ClipboardFormat.MultiplePuzzles
                sr.Close()
                Exit Do
              End If
            End If
          End If
          line = sr.ReadLine
        Loop
        sr.Close()
      End If
    End If
  End Sub
  Private Sub Drop(ByVal pz As Puzzle)  'This procedure will only be executed if a puzzle can be dropped

    If MustWait("Drop") Then Return

    Try
      ShowMessage("Loading puzzle from dropped text...")
      HintVisible = False
      ' Errors in this command and the ones below are reported with the full ex.ToString, not just
      ' the message.
      Grid.PasteFromString(pz, String.Empty)
      ResetView()
      SetMenuForMode()
    Catch ex As Exception
      MsgBox(ex.ToString, MsgBoxStyle.Critical, "Drop Puzzle")
    End Try

    ' Clears the text set by ShowMessage once the work is done, whether or not it failed.
    StatusMessage = Nothing
    EndWait()
    DoRedraw(True)
  End Sub

  Private Sub DeleteCurrent()
    If MustWait("Delete Puzzle") Then Return

    Try
      ShowMessage("Deleting puzzle from collection...")
      HintVisible = False
      ' Deleting the current setup is followed by a return to the Normal view and a full menu
      ' refresh.
      Grid.DeleteCurrentSetup()
      ResetView()
      SetMenuForMode()
    Catch ex As Exception
      MsgBox(ex.ToString, MsgBoxStyle.Critical, "Delete Puzzle")
    End Try

    StatusMessage = Nothing
    EndWait()
    DoRedraw(True)
  End Sub

  Private Sub PasteReplace()

    If MustWait("Paste Replace") Then Return

    Try
      ShowMessage("Pasting data...")
      HintVisible = False
      ' The view is forced to Normal before any paste data is loaded.
      SelectView(GridView.Normal)

      Select Case ClipboardDataFormat
        Case ClipboardFormat.SinglePuzzle
          ' If the cache is empty but text is present, the puzzle is rebuilt from the clipboard
          ' before its format is checked.
          If ClipBoardSinglePuzzle Is Nothing AndAlso Clipboard.ContainsText Then
            Dim data As String = Clipboard.GetText
            ClipBoardSinglePuzzle = New Puzzle(data)
          End If

          If ClipBoardSinglePuzzle.Format <> PuzzleFormat.Invalid Then
            Grid.PasteReplace(ClipBoardSinglePuzzle)
            ResetView()
            SetMenuForMode()
            SetMenuForCollection()
          End If

        Case ClipboardFormat.PuzzleFiles
          If Clipboard.ContainsFileDropList AndAlso Clipboard.GetFileDropList IsNot Nothing Then    'Check whether the clipboard contains a file
            Dim files As Specialized.StringCollection = Clipboard.GetFileDropList
            If files.Count = 1 Then           'Only accept a single file
              Select Case Path.GetExtension(files(0)).ToLower
                Case ".sdk", ".sdm", ".txt", ".ss", ".sud" 'Recognized Sudoku file types
                  ' The file is opened with False here, where PasteAppend passes True.
                  OpenFileInternal(files(0), False)
                Case Else

              End Select
            End If
          End If


        ' Example: with three valid lines, the first replaces the grid through PasteFromString,
        ' and the other two become new setups through AddNext and ToSetup.
        Case ClipboardFormat.MultiplePuzzles
          Dim sr As StringReader = New StringReader(Clipboard.GetText)
          Dim first As Boolean = True

          Dim line As String = sr.ReadLine
          Do While line IsNot Nothing
            line = line.Trim
            If line.Length > 0 AndAlso line.StartsWith("#") = False Then  'Ignore empty lines and comments
              Dim pz As Puzzle = New Puzzle(line)
              If pz.Format <> PuzzleFormat.Invalid Then
                If first Then
                  Grid.PasteFromString(pz, "")
                  first = False
                Else
                  Dim setup As Setup = Grid.Setups.AddNext
                  pz.ToSetup(setup, Grid)
                End If
              End If
            End If
            line = sr.ReadLine
          Loop
          sr.Close()
          ResetView()
          SetMenuForMode()
          SetMenuForCollection()
      End Select
    Catch ex As Exception
      MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Paste Replace")
    End Try

    StatusMessage = Nothing
    EndWait()
    DoRedraw(True)
  End Sub

  Private Sub PasteAppend()

    If MustWait("Paste Append") Then Return

    Try
      ShowMessage("Pasting data...")
      HintVisible = False

      Select Case ClipboardDataFormat
        Case ClipboardFormat.SinglePuzzle
          If ClipBoardSinglePuzzle Is Nothing AndAlso Clipboard.ContainsText Then
            Dim data As String = Clipboard.GetText
            ClipBoardSinglePuzzle = New Puzzle(data)
          End If

          If ClipBoardSinglePuzzle.Format <> PuzzleFormat.Invalid Then
            ' A single puzzle goes into the grid itself only when the collection has at most one
            ' setup and no cell is filled. Otherwise it is added as the next setup.
            If Grid.Setups.Count <= 1 And Grid.FillCount = 0 Then
              Grid.PasteFromString(ClipBoardSinglePuzzle, "")
            Else
              Dim setup As Setup = Grid.Setups.AddNext
              ClipBoardSinglePuzzle.ToSetup(setup, Grid)
            End If

            ResetView()
            SetMenuForMode()
            SetMenuForCollection()
          End If

        Case ClipboardFormat.PuzzleFiles
          If Clipboard.ContainsFileDropList AndAlso Clipboard.GetFileDropList IsNot Nothing Then    'Check whether the clipboard contains a file
            Dim files As Specialized.StringCollection = Clipboard.GetFileDropList
            If files.Count = 1 Then           'Only accept a single file
              Select Case Path.GetExtension(files(0)).ToLower
                Case ".sdk", ".sdm", ".txt", ".ss", ".sud" 'Recognized Sudoku file types
                  OpenFileInternal(files(0), True)
                  ' Appending from a file marks the grid as changed.
                  Grid.Changed = True
                Case Else

              End Select
            End If
          End If

        Case ClipboardFormat.MultiplePuzzles
          Dim sr As StringReader = New StringReader(Clipboard.GetText)

          Dim line As String = sr.ReadLine
          Do While line IsNot Nothing
            line = line.Trim
            If line.Length > 0 AndAlso line.StartsWith("#") = False Then  'Ignore empty lines and comments
              Dim pz As Puzzle = New Puzzle(line)
              If pz.Format <> PuzzleFormat.Invalid Then
                ' The condition is evaluated again for every line, so a line goes into the grid
                ' only while it is still empty and single.
                If Grid.Setups.Count <= 1 And Grid.FillCount = 0 Then
                  Grid.PasteFromString(pz, "")
                Else
                  Dim setup As Setup = Grid.Setups.AddNext
                  pz.ToSetup(setup, Grid)
                End If
              End If
            End If
            line = sr.ReadLine
          Loop
          sr.Close()
          ResetView()
          SetMenuForMode()
          SetMenuForCollection()
      End Select
    Catch ex As Exception
      MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Paste Append")
    End Try

    StatusMessage = Nothing
    EndWait()
    DoRedraw(True)
  End Sub

  Private Sub Paste()        'This will only be called if SinglePuzzle format was detected
    ' The format check comes before MustWait, so no wait state starts for other formats.
    If ClipboardDataFormat <> ClipboardFormat.SinglePuzzle Then Return
    If MustWait("Paste") Then Return

    Try
      ShowMessage("Pasting data...")
      HintVisible = False
      SelectView(GridView.Normal)

      ' The text is read through the data object's "System.String" format, allowing conversion,
      ' rather than through GetText.
      If ClipBoardSinglePuzzle Is Nothing AndAlso Clipboard.GetDataObject.GetDataPresent("System.String", True) Then
        Dim data As String = CStr(Clipboard.GetDataObject().GetData("System.String", True))
        ClipBoardSinglePuzzle = New Puzzle(data)
      End If

      If ClipBoardSinglePuzzle.Format <> PuzzleFormat.Invalid Then
        Grid.PasteFromString(ClipBoardSinglePuzzle, String.Empty)
        ResetView()
        SetMenuForMode()
      End If
    Catch ex As Exception
      MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Paste Puzzle")
    End Try

    StatusMessage = Nothing
    EndWait()
    DoRedraw(True)

  End Sub

  Private Function GetCleanFilename(ByVal fn As String) As String
    If String.IsNullOrEmpty(fn) Then Return ""
    ' Returns the full directory plus the name without extension. For example, "C:\a\b.sdk" gives
    ' "C:\a\b", and a null or empty name gives "".
    Return Path.GetDirectoryName(Path.GetFullPath(fn)) + "\" + Path.GetFileNameWithoutExtension(fn)
  End Function

  '**************************************************************
  ' 'File' Menu functions
  '**************************************************************
  Private Sub SetMenuAfterSave()
    ' After a save, the rate and canonical file commands become available and Save is disabled in
    ' both menus.
    McRateFileA.Enabled = True
    McRateFileC.Enabled = True

    McCanonicalFileA.Enabled = True
    McCanonicalFileC.Enabled = True
    McSaveA.Enabled = False
    McSaveC.Enabled = False
  End Sub

  'Save the file
  Private Sub Save()
    If MustWait("Save") Then Return
    Try
      ' Nothing is written unless StartPlayMode with SaveSetup returns True.
      If Grid.StartPlayMode(LoadType.SaveSetup) Then
        ' A puzzle that was saved before is written back to its own file without a dialog, a
        ' collection only to a collection file.
        If Grid.Saved And (Grid.Setups.Count = 1 Or Path.GetExtension(Grid.Filename).ToLower = ".sdm") Then
          Grid.SaveFile(Grid.Filename)    'Save File
          SetMenuAfterSave()
        Else
          ' A collection is offered only as an .sdm file and a single puzzle as an .sdk file.
          SaveFileDialog.FileName = ""

          If Grid.Setups.Count > 1 Then
            SaveFileDialog.Title = "Save Sudoku Collection"
            SaveFileDialog.DefaultExt = "sdm"
            SaveFileDialog.Filter = "Sudoku Collection|*.sdm"
          Else
            SaveFileDialog.Title = "Save Sudoku Puzzle"
            SaveFileDialog.DefaultExt = "sdk"
            SaveFileDialog.Filter = "Sudoku Game|*.sdk"
          End If

          If SaveFileDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Grid.SaveFile(SaveFileDialog.FileName)  'Save the Puzzle
            ' Only saves made through the dialog update the recent-files list and its menu.
            Recent.Update(SaveFileDialog.FileName)  'Update the list
            UpdateRecent()                          'Assign this list to the menu
            SetMenuAfterSave()
          End If
        End If
        ' The A Save item is disabled even when the dialog is cancelled.
        McSaveA.Enabled = False
      End If

    Catch ex As Exception
      ' Only the exception message is shown, under a fixed title.
      MsgBox("Error trying to save the puzzle. The error message says: " + ex.Message, MsgBoxStyle.Critical, "SudoCue Save Error")
    End Try
    EndWait()
  End Sub

End Class
