' Backs an options dialog for a Sudoku grid: form controls are filled from the current options,
' edited in place, and written back to Grid.Options only when the user accepts. LoadColorOptions
' and LoadGeneratorOptions copy stored values into controls, and the two Restore buttons reuse
' them with freshly constructed defaults. The Tricks list stages its edits on each trick's *Edit
' properties, with IndexEdit kept equal to the row's list position, and ButtonAccept commits
' everything through Save calls. Some choices are held in form state between events (GridSize,
' Style and ColorsChanged) and read back at accept time, while Cancel closes without saving any
' options or tricks.
Imports Sudoku.Windows
Imports Sudoku.Led.GridDef
Imports Sudoku.Util

Partial Public Class EditOptions
    Inherits System.Windows.Forms.Form

#Region "Load"
    ''' <summary>
    ''' Each colour panel's BackColor serves as the working copy of one colour: ColorClick edits it,
    ''' and ButtonAccept copies it back only when ColorsChanged is set.
    ''' </summary>
    Private Sub LoadColorOptions(ByVal gc As GUIColors)
        ColorA0.BackColor = gc.A0
        ColorB0.BackColor = gc.B0
        ColorC0.BackColor = gc.C0
        ColorD0.BackColor = gc.D0
        ColorE0.BackColor = gc.E0
        ColorF0.BackColor = gc.F0
        ColorG0.BackColor = gc.G0
        ColorA1.BackColor = gc.A1
        ColorB1.BackColor = gc.B1
        ColorC1.BackColor = gc.C1
        ColorD1.BackColor = gc.D1
        ColorE1.BackColor = gc.E1
        ColorF1.BackColor = gc.F1
        ColorG1.BackColor = gc.G1
        ColorConfirm.BackColor = gc.Confirm
        ColorConflict.BackColor = gc.Conflict
        ColorExclude.BackColor = gc.Exclude
        ColorNeutral.BackColor = gc.Neutral
        ColorBackGiven.BackColor = gc.BackGiven
        ColorBackUser.BackColor = gc.BackUser
        ColorWatch.BackColor = gc.BackWatch
        ColorGiven.BackColor = gc.SymbolGiven
        ColorPen1.BackColor = gc.SymbolPen1
        ColorPen2.BackColor = gc.SymbolPen2
        ColorPencil.BackColor = gc.SymbolPencil
        ColorError.BackColor = gc.SymbolError
        ColorMisty.BackColor = gc.SymbolDimmed
        ColorOther.BackColor = gc.SymbolOther
    End Sub

    ''' <summary>
    ''' Limits and counts are shown as text, so the Validating handlers and ButtonAccept must parse
    ''' them back. SymmetryClass picks exactly one of eleven radio buttons, so a value of 4 checks
    ''' only SymOption4, and a value outside 0 to 10 leaves all of them unchecked.
    ''' </summary>
    Private Sub LoadGeneratorOptions(ByVal src As Options)
        GenerateName1.Text = src.GenerateName(0)
        GenerateName2.Text = src.GenerateName(1)
        GenerateName3.Text = src.GenerateName(2)
        GenerateName4.Text = src.GenerateName(3)
        GenerateName5.Text = src.GenerateName(4)
        GenerateLimit1.Text = src.GenerateLimit(0).ToString
        GenerateLimit2.Text = src.GenerateLimit(1).ToString
        GenerateLimit3.Text = src.GenerateLimit(2).ToString
        GenerateLimit4.Text = src.GenerateLimit(3).ToString
        SPW.Text = src.SPW.ToString
        GenerateAttempts.Text = src.GenerateAttempts.ToString
        GenerateTryLower.Checked = src.GenerateTryLower
        OptimizeWithSymmetry.Checked = src.OptimizeWithSymmetry
        SymOption0.Checked = (src.SymmetryClass = 0)
        SymOption1.Checked = (src.SymmetryClass = 1)
        SymOption2.Checked = (src.SymmetryClass = 2)
        SymOption3.Checked = (src.SymmetryClass = 3)
        SymOption4.Checked = (src.SymmetryClass = 4)
        SymOption5.Checked = (src.SymmetryClass = 5)
        SymOption6.Checked = (src.SymmetryClass = 6)
        SymOption7.Checked = (src.SymmetryClass = 7)
        SymOption8.Checked = (src.SymmetryClass = 8)
        SymOption9.Checked = (src.SymmetryClass = 9)
        SymOption10.Checked = (src.SymmetryClass = 10)
    End Sub
#End Region

#Region "Common"
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies every control back into Grid.Options and then persists the result. Text inputs are
    ''' range-checked again here, and an out-of-range value keeps the old option instead of raising
    ''' an error.
    ''' </summary>
    Private Sub ButtonAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAccept.Click
        'Mark-Up
        Grid.Options.UpdateMarkupForDirectBlocks = UpdateMarkupForDirectBlocks.Checked
        Grid.Options.MarkupInitialVisible = MarkupInitialVisible.Checked
        ' CandidatesEnabled sets MarkupInitialSet, while MarkupInitialVisible comes from its own
        ' check box, so the two flags are independent.
        If CandidatesEnabled.Checked Then
            Grid.Options.MarkupInitialSet = True
        Else
            Grid.Options.MarkupInitialSet = False
        End If
        ' The four layout radio buttons map to three flags: Compact gives digits without
        ' positions, Keypad1 gives digits placed top-down, Keypad2 gives digits placed bottom-up,
        ' and the remaining choice gives positional marks without digits.
        If MarkupCompact.Checked Then
            Grid.Options.MarkupDigits = True
            Grid.Options.MarkupPositional = False
            Grid.Options.MarkupBottomUp = False
        ElseIf MarkupKeypad1.Checked Then
            Grid.Options.MarkupDigits = True
            Grid.Options.MarkupPositional = True
            Grid.Options.MarkupBottomUp = False
        ElseIf MarkupKeypad2.Checked Then
            Grid.Options.MarkupDigits = True
            Grid.Options.MarkupPositional = True
            Grid.Options.MarkupBottomUp = True
        Else
            Grid.Options.MarkupDigits = False
            Grid.Options.MarkupPositional = True
            Grid.Options.MarkupBottomUp = False
        End If
        Grid.Options.MarkupWatchColor = MarkupWatchColor.Checked
        Grid.Options.NakedSingleLarge = NakedSingleLarge.Checked
        Grid.Options.WatchGivens = WatchGivens.Checked
        Grid.Options.WatchPlaced = WatchPlaced.Checked
        'Puzzle
        Grid.Options.AutoFillNaked = AutoFillNaked.Checked
        Grid.Options.AutoFillHidden = AutoFillHidden.Checked
        'Toolbar / Textbox
        Grid.Options.PrintFullSize = PrintFullSize.Checked
        'Toolbar
        Grid.Options.FilterButtonImages = FilterButtonImages.Checked
        'Generator
        Grid.Options.OptimizeWithSymmetry = OptimizeWithSymmetry.Checked
        ' Style is the form field set by the Style radio handlers, not a control value.
        Grid.Options.Style = Style
        ' Focus is the fallback tool when none of the other three tool buttons is checked.
        If DefaultWatch.Checked Then
            Grid.Options.DefaultTool = ToolType.Watch
        ElseIf DefaultHatch.Checked Then
            Grid.Options.DefaultTool = ToolType.Hatch
        ElseIf DefaultColor.Checked Then
            Grid.Options.DefaultTool = ToolType.Color
        Else
            Grid.Options.DefaultTool = ToolType.Focus
        End If
        ' 10 is set first and then replaced by the first checked button from 0 to 9, so
        ' SymOption10, or no button at all, results in class 10.
        Grid.Options.SymmetryClass = 10
        If SymOption0.Checked Then Grid.Options.SymmetryClass = 0
        If SymOption1.Checked Then Grid.Options.SymmetryClass = 1
        If SymOption2.Checked Then Grid.Options.SymmetryClass = 2
        If SymOption3.Checked Then Grid.Options.SymmetryClass = 3
        If SymOption4.Checked Then Grid.Options.SymmetryClass = 4
        If SymOption5.Checked Then Grid.Options.SymmetryClass = 5
        If SymOption6.Checked Then Grid.Options.SymmetryClass = 6
        If SymOption7.Checked Then Grid.Options.SymmetryClass = 7
        If SymOption8.Checked Then Grid.Options.SymmetryClass = 8
        If SymOption9.Checked Then Grid.Options.SymmetryClass = 9
        ' An empty name box leaves the stored level name unchanged rather than clearing it.
        If GenerateName1.Text.Length > 0 Then Grid.Options.GenerateName(0) = GenerateName1.Text
        If GenerateName2.Text.Length > 0 Then Grid.Options.GenerateName(1) = GenerateName2.Text
        If GenerateName3.Text.Length > 0 Then Grid.Options.GenerateName(2) = GenerateName3.Text
        If GenerateName4.Text.Length > 0 Then Grid.Options.GenerateName(3) = GenerateName4.Text
        If GenerateName5.Text.Length > 0 Then Grid.Options.GenerateName(4) = GenerateName5.Text

        ' CellName, unlike the level names, is copied even when empty.
        Grid.Options.CellName = CellName.Text

        Dim iTest As Integer
        ' Each limit must be larger than the one before it, compared against values already
        ' written in this same pass. With stored limits 400 and 800, typing 500 and 450 gives
        ' limit 0 = 500, and limit 1 stays 800 because 450 is not above 500. The first limit must
        ' exceed 300.
        If IsNumeric(GenerateLimit1.Text) Then
            iTest = CInt(GenerateLimit1.Text)
            ' IsNumeric accepts decimals, and CInt rounds them to even at .5, so "350.5" becomes
            ' 350.
            If iTest > 300 Then Grid.Options.GenerateLimit(0) = iTest
        End If
        If IsNumeric(GenerateLimit2.Text) Then
            iTest = CInt(GenerateLimit2.Text)
            If iTest > Grid.Options.GenerateLimit(0) Then Grid.Options.GenerateLimit(1) = iTest
        End If
        If IsNumeric(GenerateLimit3.Text) Then
            iTest = CInt(GenerateLimit3.Text)
            If iTest > Grid.Options.GenerateLimit(1) Then Grid.Options.GenerateLimit(2) = iTest
        End If
        If IsNumeric(GenerateLimit4.Text) Then
            iTest = CInt(GenerateLimit4.Text)
            If iTest > Grid.Options.GenerateLimit(2) Then Grid.Options.GenerateLimit(3) = iTest
        End If
        If IsNumeric(GenerateAttempts.Text) Then
            iTest = CInt(GenerateAttempts.Text)
            ' Zero or negative attempts are ignored here. GenerateAttempts_Validating already
            ' rejects zero and values over 9999.
            If iTest > 0 Then Grid.Options.GenerateAttempts = iTest
        End If
        If IsNumeric(SPW.Text) Then
            iTest = CInt(SPW.Text)
            ' Requires at least 82, which matches the lower bound in SPW_Validating.
            If iTest > 81 Then Grid.Options.SPW = iTest
        End If
        Dim t As Tricks.Trick
        ' Commits each trick's staged *Edit values, including order and enabled state, which the
        ' Tricks handlers changed only on the trick objects.
        For Each t In Grid.Tricks.Items
            t.Save()
        Next
        Grid.Options.GenerateTryLower = GenerateTryLower.Checked
        ' The list's SelectedIndex is cast straight to Led.Color, so the combo items must stay in
        ' the same order as that enumeration's values.
        Grid.Options.ColorValueBlocked = DirectCast(ColorValueBlocked.SelectedIndex, Led.Color)
        Grid.Options.ColorValueAvailable = DirectCast(ColorValueAvailable.SelectedIndex, Led.Color)

        ' Colours are copied only after a panel was edited or RestoreColors ran, so an untouched
        ' palette leaves Colors.Changed as it was.
        If ColorsChanged Then
            Grid.Options.Colors.Changed = True
            Grid.Options.Colors.A0 = ColorA0.BackColor
            Grid.Options.Colors.B0 = ColorB0.BackColor
            Grid.Options.Colors.C0 = ColorC0.BackColor
            Grid.Options.Colors.D0 = ColorD0.BackColor
            Grid.Options.Colors.E0 = ColorE0.BackColor
            Grid.Options.Colors.F0 = ColorF0.BackColor
            Grid.Options.Colors.G0 = ColorG0.BackColor
            Grid.Options.Colors.A1 = ColorA1.BackColor
            Grid.Options.Colors.B1 = ColorB1.BackColor
            Grid.Options.Colors.C1 = ColorC1.BackColor
            Grid.Options.Colors.D1 = ColorD1.BackColor
            Grid.Options.Colors.E1 = ColorE1.BackColor
            Grid.Options.Colors.F1 = ColorF1.BackColor
            Grid.Options.Colors.G1 = ColorG1.BackColor
            Grid.Options.Colors.Confirm = ColorConfirm.BackColor
            Grid.Options.Colors.Conflict = ColorConflict.BackColor
            Grid.Options.Colors.Exclude = ColorExclude.BackColor
            Grid.Options.Colors.Neutral = ColorNeutral.BackColor
            Grid.Options.Colors.BackGiven = ColorBackGiven.BackColor
            Grid.Options.Colors.BackUser = ColorBackUser.BackColor
            Grid.Options.Colors.BackWatch = ColorWatch.BackColor
            Grid.Options.Colors.SymbolGiven = ColorGiven.BackColor
            Grid.Options.Colors.SymbolPen1 = ColorPen1.BackColor
            Grid.Options.Colors.SymbolPen2 = ColorPen2.BackColor
            Grid.Options.Colors.SymbolPencil = ColorPencil.BackColor
            Grid.Options.Colors.SymbolError = ColorError.BackColor
            Grid.Options.Colors.SymbolOther = ColorOther.BackColor
            Grid.Options.Colors.SymbolDimmed = ColorMisty.BackColor
        End If

        ' NewSize is called only on a real size change, and before Save, so the grid is rebuilt
        ' once with the new size already stored.
        If GridSize <> Grid.Options.GridSize Then
            Grid.Options.GridSize = GridSize
            Grid.NewSize()
        End If
        'Copy options
        Grid.Options.CopyEmptyAsDots = CopyEmptyAsDots.Checked
        Grid.Options.CopyGridLines = CopyGridLines.Checked
        Grid.Options.CopyLineBreaks = CopyLineBreaks.Checked
        Grid.Options.CopyWideSpacing = CopyWideSpacing.Checked
        Grid.Options.CopyMarksWithBraces = CopyMarksWithBraces.Checked

        ' Options are saved after every field is assigned, and listeners are notified only after
        ' that, so they never see a half-updated set.
        Grid.Options.Save(Grid)
        Grid.RaiseOptionsChanged()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
#End Region

#Region "Colors"
    ''' <summary>
    ''' One handler serves every colour swatch. Each listed control must be a Panel, because
    ''' DirectCast throws for any other type.
    ''' </summary>
    Private Sub ColorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ColorA0.Click, ColorB0.Click, ColorC0.Click, ColorD0.Click, ColorE0.Click, ColorF0.Click, ColorG0.Click, _
        ColorA1.Click, ColorB1.Click, ColorC1.Click, ColorD1.Click, ColorE1.Click, ColorF1.Click, ColorG1.Click, _
        ColorNeutral.Click, ColorConfirm.Click, ColorConflict.Click, ColorExclude.Click, _
        ColorBackGiven.Click, ColorBackUser.Click, ColorWatch.Click, _
        ColorGiven.Click, ColorPen1.Click, ColorPen2.Click, ColorPencil.Click, _
        ColorError.Click, ColorOther.Click, ColorMisty.Click
        Dim p As System.Windows.Forms.Panel = DirectCast(sender, System.Windows.Forms.Panel)
        ColorDlg.Color = p.BackColor
        ' Cancelling the colour dialog leaves both the panel and ColorsChanged untouched.
        If ColorDlg.ShowDialog(Me.ParentForm) = System.Windows.Forms.DialogResult.OK Then
            p.BackColor = ColorDlg.Color
            ColorsChanged = True
        End If
    End Sub
#End Region

#Region "Textbox"
    ''' <summary>
    ''' Clears the four layout options and leaves CopyMarksWithBraces as it is. Nothing is applied
    ''' until Accept.
    ''' </summary>
    Private Sub FormattingOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormattingOff.Click
        CopyEmptyAsDots.Checked = False
        CopyGridLines.Checked = False
        CopyLineBreaks.Checked = False
        CopyWideSpacing.Checked = False
    End Sub

    Private Sub FormattingOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormattingOn.Click
        CopyEmptyAsDots.Checked = True
        CopyGridLines.Checked = True
        CopyLineBreaks.Checked = True
        CopyWideSpacing.Checked = True
    End Sub
#End Region

#Region "Tricks"
    ''' <summary>
    ''' Disables only tricks that assume uniqueness and are currently enabled. EnabledEdit is set
    ''' directly because Tricks_ItemCheck returns early when no row is selected. IndexEdit is used
    ''' as the list row, which the Sort handlers keep in step with each trick's position.
    ''' </summary>
    Private Sub ButtonNoUniqueness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNoUniqueness.Click
        Dim t As Tricks.Trick
        For Each t In Grid.Tricks.Items
            If t.AssumesUniqueness And t.EnabledEdit Then
                t.EnabledEdit = False
                Tricks.SetItemChecked(t.IndexEdit, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets every trick's enabled state to its default. The order and scores stay as they are.
    ''' </summary>
    Private Sub ButtonRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRestore.Click
        Dim t As Tricks.Trick
        For Each t In Grid.Tricks.Items
            If t.EnabledEdit <> t.DefaultEnabled Then
                t.EnabledEdit = t.DefaultEnabled
                Tricks.SetItemChecked(t.IndexEdit, t.DefaultEnabled)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps the Up and Down buttons and the detail panel in step with the selected row. With 20
    ''' rows, Down is enabled for rows 0 to 16 and Up for rows 1 to 17, so the last two rows never
    ''' move, and row 17 can move up but not down.
    ''' </summary>
    Private Sub Tricks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tricks.SelectedIndexChanged
        If Tricks.SelectedIndex < 0 Then Return
        ButtonDown.Enabled = Tricks.SelectedIndex < Tricks.Items.Count - 3
        ButtonUp.Enabled = Tricks.SelectedIndex > 0 And Tricks.SelectedIndex < Tricks.Items.Count - 2
        Dim t As Tricks.Trick = DirectCast(Tricks.Items(Tricks.SelectedIndex), Tricks.Trick)
        TrickLink.Text = t.Name
        TrickLink.Enabled = t.Tag.Length > 0
        ' Score, admin, break and level fields are editable only for a trick that is enabled.
        If t.EnabledEdit Then
            TrickScore.Enabled = True
            LabelScore.Enabled = True
            TrickAdmin.Enabled = True
            LabelAdmin.Enabled = True
            TrickBreak.Enabled = True
            LabelLevel.Enabled = True
            TrickLevel.Enabled = True
        Else
            TrickScore.Enabled = False
            LabelScore.Enabled = False
            TrickAdmin.Enabled = False
            LabelAdmin.Enabled = False
            TrickBreak.Enabled = False
            LabelLevel.Enabled = False
            TrickLevel.Enabled = False
        End If
        TrickDescription.Text = t.Description
        TrickType.Text = t.TypeText
        ' Setting TrickBreak.Checked and TrickLevel.SelectedIndex raises their change handlers,
        ' which write the same values back to this trick.
        TrickScore.Text = t.BaseScoreEdit.ToString
        TrickAdmin.Text = t.AdminScoreEdit.ToString
        TrickBreak.Checked = t.SearchBreakEdit
        TrickLevel.SelectedIndex = t.MinLevelEdit
    End Sub

    ''' <summary>
    ''' A trick that cannot be disabled has its new state forced back to Checked, so the box cannot
    ''' be cleared. For the others, the new state is mirrored into EnabledEdit.
    ''' </summary>
    Private Sub Tricks_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Tricks.ItemCheck
        If Tricks.SelectedIndex < 0 Then Return
        Dim t As Tricks.Trick = DirectCast(Tricks.Items(e.Index), Tricks.Trick)
        If t.CanDisable Then
            t.EnabledEdit = e.NewValue = CheckState.Checked
        Else
            e.NewValue = CheckState.Checked
        End If
    End Sub
#End Region

#Region "Sort"
    Private Sub ButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUp.Click
        Dim idx2 As Integer = Tricks.SelectedIndex
        Dim idx1 As Integer = idx2 - 1
        Dim t2 As Tricks.Trick = CType(Tricks.Items(idx2), Tricks.Trick)
        Dim t1 As Tricks.Trick = CType(Tricks.Items(idx1), Tricks.Trick)
        Dim ck1 As Boolean = Tricks.GetItemChecked(idx1)
        Dim ck2 As Boolean = Tricks.GetItemChecked(idx2)
        Tricks.Items(idx1) = t2
        Tricks.Items(idx2) = t1
        ' The checked state belongs to the list position, not to the item, so it is swapped here
        ' by hand after the items trade places. Otherwise each trick would take over its
        ' neighbour's check box.
        If ck1 <> ck2 Then
            Tricks.SetItemChecked(idx2, ck1)
            Tricks.SetItemChecked(idx1, ck2)
        End If
        ' t1 moves one row down and t2 one row up, and IndexEdit follows so that the handlers
        ' addressing rows by IndexEdit still hit the right item.
        t1.IndexEdit += 1
        t2.IndexEdit -= 1
        ' Selecting the moved item raises SelectedIndexChanged, which recomputes the Up and Down
        ' buttons for its new row.
        Tricks.SelectedIndex = idx1
    End Sub
    ''' <summary>
    ''' Mirror of ButtonUp: swaps the selected row with the one below, carries the check states
    ''' across by hand, and shifts both IndexEdit values.
    ''' </summary>
    Private Sub ButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDown.Click
        Dim idx1 As Integer = Tricks.SelectedIndex
        Dim idx2 As Integer = idx1 + 1
        Dim t2 As Tricks.Trick = CType(Tricks.Items(idx2), Tricks.Trick)
        Dim t1 As Tricks.Trick = CType(Tricks.Items(idx1), Tricks.Trick)
        Dim ck1 As Boolean = Tricks.GetItemChecked(idx1)
        Dim ck2 As Boolean = Tricks.GetItemChecked(idx2)
        Tricks.Items(idx1) = t2
        Tricks.Items(idx2) = t1
        If ck1 <> ck2 Then
            Tricks.SetItemChecked(idx2, ck1)
            Tricks.SetItemChecked(idx1, ck2)
        End If
        t1.IndexEdit += 1
        t2.IndexEdit -= 1
        ' Selection follows the moved trick to its new, lower row.
        Tricks.SelectedIndex = idx2
    End Sub
#End Region

#Region "Trick Detail"
    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until a number is entered. A valid value is written
    ''' to the selected trick's staged score only.
    ''' </summary>
    Private Sub TrickScore_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TrickScore.Validating
        Dim t As Tricks.Trick
        If Not IsNumeric(TrickScore.Text) Then
            MsgBox("Score must be a number", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        Else
            t = DirectCast(Tricks.Items(Tricks.SelectedIndex), Tricks.Trick)
            t.BaseScoreEdit = CInt(TrickScore.Text)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as TrickScore_Validating, applied to the admin score.
    ''' </summary>
    Private Sub TrickAdmin_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TrickAdmin.Validating
        Dim t As Tricks.Trick
        If Not IsNumeric(TrickAdmin.Text) Then
            MsgBox("Admin score must be a number", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        Else
            t = DirectCast(Tricks.Items(Tricks.SelectedIndex), Tricks.Trick)
            t.AdminScoreEdit = CInt(TrickAdmin.Text)
        End If
    End Sub

    ''' <summary>
    ''' Writes the check state to the trick that is selected in the list.
    ''' </summary>
    Private Sub TrickBreak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrickBreak.CheckedChanged
        Dim t As Tricks.Trick = DirectCast(Tricks.Items(Tricks.SelectedIndex), Tricks.Trick)
        t.SearchBreakEdit = TrickBreak.Checked
    End Sub

    ''' <summary>
    ''' A negative index means no item is selected, so nothing is written. Otherwise the level's
    ''' position in the list becomes MinLevelEdit.
    ''' </summary>
    Private Sub TrickLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrickLevel.SelectedIndexChanged
        If TrickLevel.SelectedIndex < 0 Then Return
        Dim t As Tricks.Trick = DirectCast(Tricks.Items(Tricks.SelectedIndex), Tricks.Trick)
        t.MinLevelEdit = TrickLevel.SelectedIndex
    End Sub
#End Region

#Region "Generator"
    ''' <summary>
    ''' Items 0 to 4 of TrickLevel are the five level names, so a renamed level shows at once in the
    ''' trick level list under the same index.
    ''' </summary>
    Private Sub GenerateName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateName1.Validated
        TrickLevel.Items.Item(0) = GenerateName1.Text
    End Sub

    Private Sub GenerateName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateName2.Validated
        TrickLevel.Items.Item(1) = GenerateName2.Text
    End Sub

    Private Sub GenerateName3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateName3.Validated
        TrickLevel.Items.Item(2) = GenerateName3.Text
    End Sub

    Private Sub GenerateName4_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateName4.Validated
        TrickLevel.Items.Item(3) = GenerateName4.Text
    End Sub

    Private Sub GenerateName5_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateName5.Validated
        TrickLevel.Items.Item(4) = GenerateName5.Text
    End Sub

    ''' <summary>
    ''' Shared by all four limit boxes. Only the numeric format is checked here, and ordering and
    ''' the minimum are enforced in ButtonAccept.
    ''' </summary>
    Private Sub GenerateLimit_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles GenerateLimit1.Validating, GenerateLimit2.Validating, GenerateLimit3.Validating, GenerateLimit4.Validating
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            MsgBox("This score limit must be a number", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Accepts whole values from 1 to 9999. Negative numbers pass this handler, but ButtonAccept
    ''' then ignores them.
    ''' </summary>
    Private Sub GenerateAttempts_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GenerateAttempts.Validating
        Dim Str As String = DirectCast(sender, TextBox).Text
        If Not IsNumeric(Str) Then
            MsgBox("This option must contain a number. '" + Str + "' is not a number. Please correct it.", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
        If CInt(Str) > 9999 Then
            MsgBox("9999 is the maximum value for this option. " + Str + " is over this limit. Please correct it.", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
        If CInt(Str) = 0 Then
            MsgBox("1 is the minimum value for this option. Please correct it.", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Accepts values from 82 to 999999, so 81 is rejected and 82 passes.
    ''' </summary>
    Private Sub SPW_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SPW.Validating
        Dim Str As String = DirectCast(sender, TextBox).Text
        If Not IsNumeric(Str) Then
            MsgBox("This option must contain a number. '" + Str + "' is not a number. Please correct it.", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
        If CInt(Str) > 999999 Then
            MsgBox("999999 is the maximum value for this option. " + Str + " is over this limit. Please correct it.", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
        If CInt(Str) < 82 Then
            MsgBox("82 is the minimum value for this option, but you are strongly adviced to use a setting of 100 or higher. Please correct it.", MsgBoxStyle.Exclamation, "Input Error")
            e.Cancel = True
            Return
        End If
    End Sub
#End Region

#Region "Help"
    ''' <summary>
    ''' Builds a web address from a fixed base with the trick's Tag as the page anchor, and opens it
    ''' with the system's default handler. Any failure to start it is shown as a message.
    ''' </summary>
    Private Sub TrickLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles TrickLink.LinkClicked
        Dim t As Tricks.Trick = DirectCast(Tricks.Items(Tricks.SelectedIndex), Tricks.Trick)
        Dim www As String = "http://www.puzzleguide.example/guide.php#" + t.Tag
        Try
            Call Process.Start(www)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Browser Error")
        End Try
    End Sub

    ''' <summary>
    ''' Enables every trick that is currently off, including any that can be disabled, and ticks its
    ''' row at position IndexEdit.
    ''' </summary>
    Private Sub ButtonAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAll.Click
        Dim t As Tricks.Trick
        For Each t In Grid.Tricks.Items
            If Not t.EnabledEdit Then
                t.EnabledEdit = True
                Tricks.SetItemChecked(t.IndexEdit, True)
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' GridSize holds the chosen size index, which ButtonAccept compares with Grid.Options.GridSize
    ''' to decide whether to resize.
    ''' </summary>
    Private Sub GridSize0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridSize0.CheckedChanged
        GridSize = 0
    End Sub

    Private Sub GridSize1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridSize1.CheckedChanged
        GridSize = 1
    End Sub

    Private Sub GridSize2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridSize2.CheckedChanged
        GridSize = 2
    End Sub

    Private Sub GridSize3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridSize3.CheckedChanged
        GridSize = 3
    End Sub

    Private Sub GridSize4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridSize4.CheckedChanged
        GridSize = 4
    End Sub

    ''' <summary>
    ''' Style holds the chosen style index, which ButtonAccept copies to Grid.Options.Style.
    ''' </summary>
    Private Sub Style0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style0.CheckedChanged
        Style = 0
    End Sub

    Private Sub Style1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style1.CheckedChanged
        Style = 1
    End Sub

    Private Sub Style2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style2.CheckedChanged
        Style = 2
    End Sub

    Private Sub Style3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style3.CheckedChanged
        Style = 3
    End Sub

    Private Sub Style4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style4.CheckedChanged
        Style = 4
    End Sub

    Private Sub Style5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style5.CheckedChanged
        Style = 5
    End Sub

    Private Sub Style6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style6.CheckedChanged
        Style = 6
    End Sub

    Private Sub Style7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style7.CheckedChanged
        Style = 7
    End Sub

    Private Sub Style8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Style8.CheckedChanged
        Style = 8
    End Sub

    ''' <summary>
    ''' Refills only the generator controls from a new Options instance. Nothing is stored until
    ''' Accept, so Cancel still discards the reset.
    ''' </summary>
    Private Sub ButtonRestoreGenerator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRestoreGenerator.Click
        'Generator
        LoadGeneratorOptions(New Options())
    End Sub

    ''' <summary>
    ''' Shows the help text for 15000 ms, at x 40 and at the help button's vertical position,
    ''' relative to this form.
    ''' </summary>
    Private Sub HelpSPW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpSPW.Click
        ToolTipSPW.ToolTipTitle = "Backtracking Limit"
        ToolTipSPW.Show(My.Resources.InfoSPW, Me, 40, HelpSPW.Top, 15000)
    End Sub

    ''' <summary>
    ''' Reuses the same tooltip control, so this title replaces the SPW title.
    ''' </summary>
    Private Sub HelpMXA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMXA.Click
        ToolTipSPW.ToolTipTitle = "Maximum Attempts"
        ToolTipSPW.Show(My.Resources.InfoMaxAttempts, Me, 40, HelpMXA.Top, 15000)
    End Sub

    ''' <summary>
    ''' Refills the swatches from a new GUIColors instance and sets ColorsChanged, so that Accept
    ''' copies these defaults even when no swatch was clicked.
    ''' </summary>
    Private Sub RestoreColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreColors.Click
        LoadColorOptions(New GUIColors)
        ColorsChanged = True
    End Sub
End Class
