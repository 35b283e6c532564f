' Fills the options dialog from the grid's current settings, and releases the designer's component
' container on disposal. The constructor calls InitializeComponent first because every step after
' it writes to controls that call creates. It keeps the grid and copies GridSize and Style into
' fields. It then moves each option into its radio button, check box or list, including the
' symmetry class names, the tricks and the color names. Generator and color settings are loaded
' through LoadGeneratorOptions and LoadColorOptions.
#Region " Imports "

Imports Microsoft.Win32
Imports Sudoku.Utilities

#End Region

Partial Public Class EditOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal grid As Grid)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The dialog reports Cancel unless later code sets another result.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Grid = grid
        Me.ColorsChanged = False

        Me.GridSize = grid.Options.GridSize
        Me.Style = grid.Options.Style

        ' Any size outside 0 to 4 leaves every GridSize button unchecked; the style select below
        ' does the same for values outside 0 to 8.
        Select Case grid.Options.GridSize
            Case 0 : Me.GridSize0.Checked = True
            Case 1 : Me.GridSize1.Checked = True
            Case 2 : Me.GridSize2.Checked = True
            Case 3 : Me.GridSize3.Checked = True
            Case 4 : Me.GridSize4.Checked = True
        End Select

        Select Case grid.Options.Style
            Case 0 : Me.Style0.Checked = True
            Case 1 : Me.Style1.Checked = True
            Case 2 : Me.Style2.Checked = True
            Case 3 : Me.Style3.Checked = True
            Case 4 : Me.Style4.Checked = True
            Case 5 : Me.Style5.Checked = True
            Case 6 : Me.Style6.Checked = True
            Case 7 : Me.Style7.Checked = True
            Case 8 : Me.Style8.Checked = True
        End Select

        ' Both color lists get the enum names in the same order, so a list index stands for the
        ' same color in each; the SelectedIndex assignments further down depend on this.
        Dim ColorNames() As String = [Enum].GetNames(GetType(Led.Color))
        Dim Name As String
        Dim i As Integer
        For i = 0 To ColorNames.Length - 1
            Name = ColorNames(i)
            Me.ColorValueBlocked.Items.Add(Name)
            Me.ColorValueAvailable.Items.Add(Name)
        Next

        'Miscellaneous options
        Me.MarkupInitialVisible.Checked = Me.Grid.Options.MarkupInitialVisible
        If Me.Grid.Options.MarkupInitialSet Then Me.CandidatesEnabled.Checked = True Else Me.CandidatesDisabled.Checked = True
        Me.UpdateMarkupForDirectBlocks.Checked = Me.Grid.Options.UpdateMarkupForDirectBlocks
        ' Digits off gives dots whatever the other flags say. Digits on but not positional gives
        ' compact. Positional picks Keypad2 when bottom-up and Keypad1 otherwise, so digits +
        ' positional + bottom-up checks MarkupKeypad2.
        If (Me.Grid.Options.MarkupDigits) Then
            If (Me.Grid.Options.MarkupPositional) Then
                If (Me.Grid.Options.MarkupBottomUp) Then
                    Me.MarkupKeypad2.Checked = True
                Else
                    Me.MarkupKeypad1.Checked = True
                End If
            Else
                Me.MarkupCompact.Checked = True
            End If
        Else
            Me.MarkupDots.Checked = True
        End If
        Me.MarkupWatchColor.Checked = Me.Grid.Options.MarkupWatchColor
        Me.NakedSingleLarge.Checked = Me.Grid.Options.NakedSingleLarge
        Me.WatchGivens.Checked = Me.Grid.Options.WatchGivens
        Me.WatchPlaced.Checked = Me.Grid.Options.WatchPlaced
        Me.AutoFillNaked.Checked = Me.Grid.Options.AutoFillNaked
        Me.AutoFillHidden.Checked = Me.Grid.Options.AutoFillHidden
        Me.PrintFullSize.Checked = Me.Grid.Options.PrintFullSize
        Me.FilterButtonImages.Checked = Me.Grid.Options.FilterButtonImages
        ' Any tool other than Color, Hatch or Watch falls through to Focus.
        If Me.Grid.Options.DefaultTool = ToolType.Color Then
            Me.DefaultColor.Checked = True
        ElseIf Me.Grid.Options.DefaultTool = ToolType.Hatch Then
            Me.DefaultHatch.Checked = True
        ElseIf Me.Grid.Options.DefaultTool = ToolType.Watch Then
            Me.DefaultWatch.Checked = True
        Else
            Me.DefaultFocus.Checked = True
        End If

        'Auto-set options
        LoadGeneratorOptions(Me.Grid.Options)

        ' Items are overwritten, not added, so TrickLevel must already hold at least five entries
        ' after InitializeComponent.
        Me.TrickLevel.Items(0) = Me.GenerateName1.Text
        Me.TrickLevel.Items(1) = Me.GenerateName2.Text
        Me.TrickLevel.Items(2) = Me.GenerateName3.Text
        Me.TrickLevel.Items(3) = Me.GenerateName4.Text
        Me.TrickLevel.Items(4) = Me.GenerateName5.Text

        Me.CellName.Text = Me.Grid.Options.CellName
        ' Labels the ten symmetry options by position, so Classes must have at least ten entries.
        Me.SymOption0.Text = Me.Grid.Symmetries.Classes(0).Name
        Me.SymOption1.Text = Me.Grid.Symmetries.Classes(1).Name
        Me.SymOption2.Text = Me.Grid.Symmetries.Classes(2).Name
        Me.SymOption3.Text = Me.Grid.Symmetries.Classes(3).Name
        Me.SymOption4.Text = Me.Grid.Symmetries.Classes(4).Name
        Me.SymOption5.Text = Me.Grid.Symmetries.Classes(5).Name
        Me.SymOption6.Text = Me.Grid.Symmetries.Classes(6).Name
        Me.SymOption7.Text = Me.Grid.Symmetries.Classes(7).Name
        Me.SymOption8.Text = Me.Grid.Symmetries.Classes(8).Name
        Me.SymOption9.Text = Me.Grid.Symmetries.Classes(9).Name

        Dim Trick As Sudoku.Tricks.Trick
        ' Each trick is added with its Enabled flag as the check state, in the grid's order, and
        ' Edit is called on it before the dialog is shown.
        For Each Trick In Me.Grid.Tricks.Items
            Me.Tricks.Items.Add(Trick, Trick.Enabled)
            Trick.Edit()
        Next
        ' Selecting index 0 requires at least one trick in the list.
        Me.Tricks.SelectedIndex = 0

        ' The stored value is used directly as a list index, so it must lie between -1 and the
        ' number of color names minus one.
        Me.ColorValueBlocked.SelectedIndex = Me.Grid.Options.ColorValueBlocked
        Me.ColorValueAvailable.SelectedIndex = Me.Grid.Options.ColorValueAvailable
        LoadColorOptions(Me.Grid.Options.Colors)

        'Copy settings
        Me.CopyEmptyAsDots.Checked = Me.Grid.Options.CopyEmptyAsDots
        Me.CopyGridLines.Checked = Me.Grid.Options.CopyGridLines
        Me.CopyLineBreaks.Checked = Me.Grid.Options.CopyLineBreaks
        Me.CopyWideSpacing.Checked = Me.Grid.Options.CopyWideSpacing
        Me.CopyMarksWithBraces.Checked = Me.Grid.Options.CopyMarksWithBraces

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not from finalization; the base
        ' Form is disposed in either case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
