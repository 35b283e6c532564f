Partial Public Class EditOptions
  Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

  'Required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditOptions))
    Me.TabControl1 = New System.Windows.Forms.TabControl
    Me.TabPage1 = New System.Windows.Forms.TabPage
    Me.PrintFullSize = New System.Windows.Forms.CheckBox
    Me.CellName = New System.Windows.Forms.ComboBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.GroupBox4 = New System.Windows.Forms.GroupBox
    Me.AutoFillHidden = New System.Windows.Forms.CheckBox
    Me.AutoFillNaked = New System.Windows.Forms.CheckBox
    Me.GroupBox17 = New System.Windows.Forms.GroupBox
    Me.WatchPlaced = New System.Windows.Forms.CheckBox
    Me.WatchGivens = New System.Windows.Forms.CheckBox
    Me.GroupBox16 = New System.Windows.Forms.GroupBox
    Me.CandidatesDisabled = New System.Windows.Forms.RadioButton
    Me.CandidatesEnabled = New System.Windows.Forms.RadioButton
    Me.GroupBox12 = New System.Windows.Forms.GroupBox
    Me.DefaultColor = New System.Windows.Forms.RadioButton
    Me.DefaultWatch = New System.Windows.Forms.RadioButton
    Me.DefaultHatch = New System.Windows.Forms.RadioButton
    Me.DefaultFocus = New System.Windows.Forms.RadioButton
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.MarkupKeypad2 = New System.Windows.Forms.RadioButton
    Me.MarkupCompact = New System.Windows.Forms.RadioButton
    Me.MarkupKeypad1 = New System.Windows.Forms.RadioButton
    Me.MarkupDots = New System.Windows.Forms.RadioButton
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.NakedSingleLarge = New System.Windows.Forms.CheckBox
    Me.MarkupWatchColor = New System.Windows.Forms.CheckBox
    Me.MarkupInitialVisible = New System.Windows.Forms.CheckBox
    Me.UpdateMarkupForDirectBlocks = New System.Windows.Forms.CheckBox
    Me.TabPage2 = New System.Windows.Forms.TabPage
    Me.ButtonAll = New System.Windows.Forms.Button
    Me.GroupBox3 = New System.Windows.Forms.GroupBox
    Me.TrickLevel = New System.Windows.Forms.ComboBox
    Me.LabelLevel = New System.Windows.Forms.Label
    Me.TrickLink = New System.Windows.Forms.LinkLabel
    Me.TrickBreak = New System.Windows.Forms.CheckBox
    Me.TrickAdmin = New System.Windows.Forms.TextBox
    Me.LabelAdmin = New System.Windows.Forms.Label
    Me.TrickScore = New System.Windows.Forms.TextBox
    Me.LabelScore = New System.Windows.Forms.Label
    Me.TrickType = New System.Windows.Forms.Label
    Me.TrickDescription = New System.Windows.Forms.Label
    Me.ButtonDown = New System.Windows.Forms.Button
    Me.ButtonUp = New System.Windows.Forms.Button
    Me.Tricks = New System.Windows.Forms.CheckedListBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.ButtonNoUniqueness = New System.Windows.Forms.Button
    Me.ButtonRestore = New System.Windows.Forms.Button
    Me.TabPage8 = New System.Windows.Forms.TabPage
    Me.HelpMXA = New System.Windows.Forms.PictureBox
    Me.ButtonRestoreGenerator = New System.Windows.Forms.Button
    Me.HelpSPW = New System.Windows.Forms.PictureBox
    Me.SPW = New System.Windows.Forms.TextBox
    Me.Label8 = New System.Windows.Forms.Label
    Me.OptimizeWithSymmetry = New System.Windows.Forms.CheckBox
    Me.GenerateTryLower = New System.Windows.Forms.CheckBox
    Me.GenerateAttempts = New System.Windows.Forms.TextBox
    Me.Label3 = New System.Windows.Forms.Label
    Me.GroupBox13 = New System.Windows.Forms.GroupBox
    Me.GenerateLimit4 = New System.Windows.Forms.TextBox
    Me.GenerateLimit3 = New System.Windows.Forms.TextBox
    Me.GenerateLimit2 = New System.Windows.Forms.TextBox
    Me.GenerateLimit1 = New System.Windows.Forms.TextBox
    Me.GenerateName5 = New System.Windows.Forms.TextBox
    Me.GenerateName4 = New System.Windows.Forms.TextBox
    Me.GenerateName3 = New System.Windows.Forms.TextBox
    Me.GenerateName2 = New System.Windows.Forms.TextBox
    Me.GenerateName1 = New System.Windows.Forms.TextBox
    Me.Label40 = New System.Windows.Forms.Label
    Me.Label39 = New System.Windows.Forms.Label
    Me.GroupBox7 = New System.Windows.Forms.GroupBox
    Me.SymOption10 = New System.Windows.Forms.RadioButton
    Me.SymOption9 = New System.Windows.Forms.RadioButton
    Me.SymOption8 = New System.Windows.Forms.RadioButton
    Me.SymOption7 = New System.Windows.Forms.RadioButton
    Me.SymOption6 = New System.Windows.Forms.RadioButton
    Me.SymOption5 = New System.Windows.Forms.RadioButton
    Me.SymOption4 = New System.Windows.Forms.RadioButton
    Me.SymOption3 = New System.Windows.Forms.RadioButton
    Me.SymOption2 = New System.Windows.Forms.RadioButton
    Me.SymOption1 = New System.Windows.Forms.RadioButton
    Me.SymOption0 = New System.Windows.Forms.RadioButton
    Me.TabPage6 = New System.Windows.Forms.TabPage
    Me.GroupBox15 = New System.Windows.Forms.GroupBox
    Me.Label6 = New System.Windows.Forms.Label
    Me.ColorValueBlocked = New System.Windows.Forms.ComboBox
    Me.Label7 = New System.Windows.Forms.Label
    Me.ColorValueAvailable = New System.Windows.Forms.ComboBox
    Me.GroupBox11 = New System.Windows.Forms.GroupBox
    Me.Label26 = New System.Windows.Forms.Label
    Me.Label25 = New System.Windows.Forms.Label
    Me.Label24 = New System.Windows.Forms.Label
    Me.ColorConflict = New System.Windows.Forms.Panel
    Me.ColorConfirm = New System.Windows.Forms.Panel
    Me.ColorExclude = New System.Windows.Forms.Panel
    Me.GroupBox10 = New System.Windows.Forms.GroupBox
    Me.ColorB0 = New System.Windows.Forms.Panel
    Me.ColorA0 = New System.Windows.Forms.Panel
    Me.Label9 = New System.Windows.Forms.Label
    Me.Label23 = New System.Windows.Forms.Label
    Me.Label22 = New System.Windows.Forms.Label
    Me.Label21 = New System.Windows.Forms.Label
    Me.Label20 = New System.Windows.Forms.Label
    Me.Label19 = New System.Windows.Forms.Label
    Me.Label18 = New System.Windows.Forms.Label
    Me.Label17 = New System.Windows.Forms.Label
    Me.Label16 = New System.Windows.Forms.Label
    Me.Label15 = New System.Windows.Forms.Label
    Me.Label14 = New System.Windows.Forms.Label
    Me.Label13 = New System.Windows.Forms.Label
    Me.Label12 = New System.Windows.Forms.Label
    Me.Label11 = New System.Windows.Forms.Label
    Me.Label10 = New System.Windows.Forms.Label
    Me.ColorG1 = New System.Windows.Forms.Panel
    Me.ColorF1 = New System.Windows.Forms.Panel
    Me.ColorE1 = New System.Windows.Forms.Panel
    Me.ColorD1 = New System.Windows.Forms.Panel
    Me.ColorC1 = New System.Windows.Forms.Panel
    Me.ColorB1 = New System.Windows.Forms.Panel
    Me.ColorA1 = New System.Windows.Forms.Panel
    Me.ColorNeutral = New System.Windows.Forms.Panel
    Me.ColorG0 = New System.Windows.Forms.Panel
    Me.ColorF0 = New System.Windows.Forms.Panel
    Me.ColorE0 = New System.Windows.Forms.Panel
    Me.ColorD0 = New System.Windows.Forms.Panel
    Me.ColorC0 = New System.Windows.Forms.Panel
    Me.GroupBox9 = New System.Windows.Forms.GroupBox
    Me.ColorBackGiven = New System.Windows.Forms.Panel
    Me.Label30 = New System.Windows.Forms.Label
    Me.ColorWatch = New System.Windows.Forms.Panel
    Me.ColorBackUser = New System.Windows.Forms.Panel
    Me.Label29 = New System.Windows.Forms.Label
    Me.Label28 = New System.Windows.Forms.Label
    Me.GroupBox8 = New System.Windows.Forms.GroupBox
    Me.ColorMisty = New System.Windows.Forms.Panel
    Me.ColorOther = New System.Windows.Forms.Panel
    Me.Label38 = New System.Windows.Forms.Label
    Me.Label37 = New System.Windows.Forms.Label
    Me.ColorError = New System.Windows.Forms.Panel
    Me.ColorPencil = New System.Windows.Forms.Panel
    Me.ColorPen2 = New System.Windows.Forms.Panel
    Me.ColorPen1 = New System.Windows.Forms.Panel
    Me.ColorGiven = New System.Windows.Forms.Panel
    Me.Label35 = New System.Windows.Forms.Label
    Me.Label34 = New System.Windows.Forms.Label
    Me.Label33 = New System.Windows.Forms.Label
    Me.Label32 = New System.Windows.Forms.Label
    Me.Label31 = New System.Windows.Forms.Label
    Me.TabPage5 = New System.Windows.Forms.TabPage
    Me.FilterButtonImages = New System.Windows.Forms.CheckBox
    Me.GroupBox6 = New System.Windows.Forms.GroupBox
    Me.Style8 = New System.Windows.Forms.RadioButton
    Me.Style7 = New System.Windows.Forms.RadioButton
    Me.Style6 = New System.Windows.Forms.RadioButton
    Me.Style5 = New System.Windows.Forms.RadioButton
    Me.Style4 = New System.Windows.Forms.RadioButton
    Me.Style3 = New System.Windows.Forms.RadioButton
    Me.Style2 = New System.Windows.Forms.RadioButton
    Me.Style1 = New System.Windows.Forms.RadioButton
    Me.Style0 = New System.Windows.Forms.RadioButton
    Me.GroupBox5 = New System.Windows.Forms.GroupBox
    Me.GridSize4 = New System.Windows.Forms.RadioButton
    Me.GridSize3 = New System.Windows.Forms.RadioButton
    Me.GridSize2 = New System.Windows.Forms.RadioButton
    Me.GridSize1 = New System.Windows.Forms.RadioButton
    Me.GridSize0 = New System.Windows.Forms.RadioButton
    Me.TabPage7 = New System.Windows.Forms.TabPage
    Me.CopyMarksWithBraces = New System.Windows.Forms.CheckBox
    Me.FormattingOn = New System.Windows.Forms.Button
    Me.FormattingOff = New System.Windows.Forms.Button
    Me.CopyEmptyAsDots = New System.Windows.Forms.CheckBox
    Me.CopyGridLines = New System.Windows.Forms.CheckBox
    Me.CopyWideSpacing = New System.Windows.Forms.CheckBox
    Me.CopyLineBreaks = New System.Windows.Forms.CheckBox
    Me.ButtonAccept = New System.Windows.Forms.Button
    Me.ButtonCancel = New System.Windows.Forms.Button
    Me.ColorDlg = New System.Windows.Forms.ColorDialog
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.ToolTipSPW = New System.Windows.Forms.ToolTip(Me.components)
    Me.RestoreColors = New System.Windows.Forms.Button
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.GroupBox4.SuspendLayout()
    Me.GroupBox17.SuspendLayout()
    Me.GroupBox16.SuspendLayout()
    Me.GroupBox12.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.TabPage8.SuspendLayout()
    CType(Me.HelpMXA, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.HelpSPW, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox13.SuspendLayout()
    Me.GroupBox7.SuspendLayout()
    Me.TabPage6.SuspendLayout()
    Me.GroupBox15.SuspendLayout()
    Me.GroupBox11.SuspendLayout()
    Me.GroupBox10.SuspendLayout()
    Me.GroupBox9.SuspendLayout()
    Me.GroupBox8.SuspendLayout()
    Me.TabPage5.SuspendLayout()
    Me.GroupBox6.SuspendLayout()
    Me.GroupBox5.SuspendLayout()
    Me.TabPage7.SuspendLayout()
    Me.SuspendLayout()
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Controls.Add(Me.TabPage8)
    Me.TabControl1.Controls.Add(Me.TabPage6)
    Me.TabControl1.Controls.Add(Me.TabPage5)
    Me.TabControl1.Controls.Add(Me.TabPage7)
    Me.TabControl1.HotTrack = True
    Me.TabControl1.ItemSize = New System.Drawing.Size(58, 18)
    Me.TabControl1.Location = New System.Drawing.Point(4, 0)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(608, 368)
    Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
    Me.TabControl1.TabIndex = 0
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.PrintFullSize)
    Me.TabPage1.Controls.Add(Me.CellName)
    Me.TabPage1.Controls.Add(Me.Label2)
    Me.TabPage1.Controls.Add(Me.GroupBox4)
    Me.TabPage1.Controls.Add(Me.GroupBox17)
    Me.TabPage1.Controls.Add(Me.GroupBox16)
    Me.TabPage1.Controls.Add(Me.GroupBox12)
    Me.TabPage1.Controls.Add(Me.GroupBox2)
    Me.TabPage1.Controls.Add(Me.GroupBox1)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Size = New System.Drawing.Size(600, 342)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Helper"
    '
    'PrintFullSize
    '
    Me.PrintFullSize.Location = New System.Drawing.Point(20, 292)
    Me.PrintFullSize.Name = "PrintFullSize"
    Me.PrintFullSize.Size = New System.Drawing.Size(264, 16)
    Me.PrintFullSize.TabIndex = 8
    Me.PrintFullSize.Text = "Print Sudoku at maximum size"
    '
    'CellName
    '
    Me.CellName.Items.AddRange(New Object() {"R#rC#c", "r#rc#c", "(#r,#c)", "(#c,#r)", "(#c,#R)", "#i#c", "#I#c", "#j#c", "#J#c", "#k#c", "#K#c", "#r#y", "#r#Y", "#r#z", "#r#Z"})
    Me.CellName.Location = New System.Drawing.Point(132, 260)
    Me.CellName.Name = "CellName"
    Me.CellName.Size = New System.Drawing.Size(76, 21)
    Me.CellName.TabIndex = 7
    Me.CellName.Text = "R#rC#c"
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(20, 264)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(104, 16)
    Me.Label2.TabIndex = 6
    Me.Label2.Text = "Cell naming format:"
    '
    'GroupBox4
    '
    Me.GroupBox4.Controls.Add(Me.AutoFillHidden)
    Me.GroupBox4.Controls.Add(Me.AutoFillNaked)
    Me.GroupBox4.Location = New System.Drawing.Point(308, 224)
    Me.GroupBox4.Name = "GroupBox4"
    Me.GroupBox4.Size = New System.Drawing.Size(284, 64)
    Me.GroupBox4.TabIndex = 5
    Me.GroupBox4.TabStop = False
    Me.GroupBox4.Text = "Double-Click and Insert key place"
    '
    'AutoFillHidden
    '
    Me.AutoFillHidden.Location = New System.Drawing.Point(12, 40)
    Me.AutoFillHidden.Name = "AutoFillHidden"
    Me.AutoFillHidden.Size = New System.Drawing.Size(264, 16)
    Me.AutoFillHidden.TabIndex = 1
    Me.AutoFillHidden.Text = "Hidden singles"
    '
    'AutoFillNaked
    '
    Me.AutoFillNaked.Location = New System.Drawing.Point(12, 20)
    Me.AutoFillNaked.Name = "AutoFillNaked"
    Me.AutoFillNaked.Size = New System.Drawing.Size(264, 16)
    Me.AutoFillNaked.TabIndex = 0
    Me.AutoFillNaked.Text = "Naked singles"
    '
    'GroupBox17
    '
    Me.GroupBox17.Controls.Add(Me.WatchPlaced)
    Me.GroupBox17.Controls.Add(Me.WatchGivens)
    Me.GroupBox17.Location = New System.Drawing.Point(8, 192)
    Me.GroupBox17.Name = "GroupBox17"
    Me.GroupBox17.Size = New System.Drawing.Size(284, 64)
    Me.GroupBox17.TabIndex = 2
    Me.GroupBox17.TabStop = False
    Me.GroupBox17.Text = "Watch tool also colors"
    '
    'WatchPlaced
    '
    Me.WatchPlaced.Location = New System.Drawing.Point(12, 40)
    Me.WatchPlaced.Name = "WatchPlaced"
    Me.WatchPlaced.Size = New System.Drawing.Size(264, 16)
    Me.WatchPlaced.TabIndex = 1
    Me.WatchPlaced.Text = "Cells containing placed digits"
    '
    'WatchGivens
    '
    Me.WatchGivens.Location = New System.Drawing.Point(12, 20)
    Me.WatchGivens.Name = "WatchGivens"
    Me.WatchGivens.Size = New System.Drawing.Size(264, 16)
    Me.WatchGivens.TabIndex = 0
    Me.WatchGivens.Text = "Cells containing given digits"
    '
    'GroupBox16
    '
    Me.GroupBox16.Controls.Add(Me.CandidatesDisabled)
    Me.GroupBox16.Controls.Add(Me.CandidatesEnabled)
    Me.GroupBox16.Location = New System.Drawing.Point(8, 120)
    Me.GroupBox16.Name = "GroupBox16"
    Me.GroupBox16.Size = New System.Drawing.Size(284, 64)
    Me.GroupBox16.TabIndex = 1
    Me.GroupBox16.TabStop = False
    Me.GroupBox16.Text = "At the start of a new game, all candidates are"
    '
    'CandidatesDisabled
    '
    Me.CandidatesDisabled.Location = New System.Drawing.Point(12, 40)
    Me.CandidatesDisabled.Name = "CandidatesDisabled"
    Me.CandidatesDisabled.Size = New System.Drawing.Size(196, 16)
    Me.CandidatesDisabled.TabIndex = 1
    Me.CandidatesDisabled.Text = "Disabled"
    '
    'CandidatesEnabled
    '
    Me.CandidatesEnabled.Location = New System.Drawing.Point(12, 20)
    Me.CandidatesEnabled.Name = "CandidatesEnabled"
    Me.CandidatesEnabled.Size = New System.Drawing.Size(196, 16)
    Me.CandidatesEnabled.TabIndex = 0
    Me.CandidatesEnabled.Text = "Enabled"
    '
    'GroupBox12
    '
    Me.GroupBox12.Controls.Add(Me.DefaultColor)
    Me.GroupBox12.Controls.Add(Me.DefaultWatch)
    Me.GroupBox12.Controls.Add(Me.DefaultHatch)
    Me.GroupBox12.Controls.Add(Me.DefaultFocus)
    Me.GroupBox12.Location = New System.Drawing.Point(308, 8)
    Me.GroupBox12.Name = "GroupBox12"
    Me.GroupBox12.Size = New System.Drawing.Size(284, 100)
    Me.GroupBox12.TabIndex = 3
    Me.GroupBox12.TabStop = False
    Me.GroupBox12.Text = "Default tool for filter buttons"
    '
    'DefaultColor
    '
    Me.DefaultColor.Location = New System.Drawing.Point(12, 80)
    Me.DefaultColor.Name = "DefaultColor"
    Me.DefaultColor.Size = New System.Drawing.Size(196, 16)
    Me.DefaultColor.TabIndex = 3
    Me.DefaultColor.Text = "Color"
    '
    'DefaultWatch
    '
    Me.DefaultWatch.Location = New System.Drawing.Point(12, 60)
    Me.DefaultWatch.Name = "DefaultWatch"
    Me.DefaultWatch.Size = New System.Drawing.Size(196, 16)
    Me.DefaultWatch.TabIndex = 2
    Me.DefaultWatch.Text = "Watch"
    '
    'DefaultHatch
    '
    Me.DefaultHatch.Location = New System.Drawing.Point(12, 40)
    Me.DefaultHatch.Name = "DefaultHatch"
    Me.DefaultHatch.Size = New System.Drawing.Size(196, 16)
    Me.DefaultHatch.TabIndex = 1
    Me.DefaultHatch.Text = "Hatch"
    '
    'DefaultFocus
    '
    Me.DefaultFocus.Location = New System.Drawing.Point(12, 20)
    Me.DefaultFocus.Name = "DefaultFocus"
    Me.DefaultFocus.Size = New System.Drawing.Size(196, 16)
    Me.DefaultFocus.TabIndex = 0
    Me.DefaultFocus.Text = "Focus"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.MarkupKeypad2)
    Me.GroupBox2.Controls.Add(Me.MarkupCompact)
    Me.GroupBox2.Controls.Add(Me.MarkupKeypad1)
    Me.GroupBox2.Controls.Add(Me.MarkupDots)
    Me.GroupBox2.Location = New System.Drawing.Point(308, 112)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(284, 104)
    Me.GroupBox2.TabIndex = 4
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Markup style"
    '
    'MarkupKeypad2
    '
    Me.MarkupKeypad2.Checked = True
    Me.MarkupKeypad2.Location = New System.Drawing.Point(12, 60)
    Me.MarkupKeypad2.Name = "MarkupKeypad2"
    Me.MarkupKeypad2.Size = New System.Drawing.Size(264, 16)
    Me.MarkupKeypad2.TabIndex = 2
    Me.MarkupKeypad2.TabStop = True
    Me.MarkupKeypad2.Text = "Keypad (789 on top)"
    '
    'MarkupCompact
    '
    Me.MarkupCompact.Checked = True
    Me.MarkupCompact.Location = New System.Drawing.Point(12, 80)
    Me.MarkupCompact.Name = "MarkupCompact"
    Me.MarkupCompact.Size = New System.Drawing.Size(264, 16)
    Me.MarkupCompact.TabIndex = 3
    Me.MarkupCompact.TabStop = True
    Me.MarkupCompact.Text = "Compact Digits (disables Links tool)"
    '
    'MarkupKeypad1
    '
    Me.MarkupKeypad1.Checked = True
    Me.MarkupKeypad1.Location = New System.Drawing.Point(12, 40)
    Me.MarkupKeypad1.Name = "MarkupKeypad1"
    Me.MarkupKeypad1.Size = New System.Drawing.Size(264, 16)
    Me.MarkupKeypad1.TabIndex = 1
    Me.MarkupKeypad1.TabStop = True
    Me.MarkupKeypad1.Text = "Keypad (123 on top)"
    '
    'MarkupDots
    '
    Me.MarkupDots.Checked = True
    Me.MarkupDots.Location = New System.Drawing.Point(12, 20)
    Me.MarkupDots.Name = "MarkupDots"
    Me.MarkupDots.Size = New System.Drawing.Size(264, 16)
    Me.MarkupDots.TabIndex = 0
    Me.MarkupDots.TabStop = True
    Me.MarkupDots.Text = "Dots"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.NakedSingleLarge)
    Me.GroupBox1.Controls.Add(Me.MarkupWatchColor)
    Me.GroupBox1.Controls.Add(Me.MarkupInitialVisible)
    Me.GroupBox1.Controls.Add(Me.UpdateMarkupForDirectBlocks)
    Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(284, 108)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Markup and Watch"
    '
    'NakedSingleLarge
    '
    Me.NakedSingleLarge.Location = New System.Drawing.Point(12, 84)
    Me.NakedSingleLarge.Name = "NakedSingleLarge"
    Me.NakedSingleLarge.Size = New System.Drawing.Size(264, 16)
    Me.NakedSingleLarge.TabIndex = 3
    Me.NakedSingleLarge.Text = "Show naked single in large font"
    '
    'MarkupWatchColor
    '
    Me.MarkupWatchColor.Location = New System.Drawing.Point(12, 64)
    Me.MarkupWatchColor.Name = "MarkupWatchColor"
    Me.MarkupWatchColor.Size = New System.Drawing.Size(264, 16)
    Me.MarkupWatchColor.TabIndex = 2
    Me.MarkupWatchColor.Text = "Show Markup in Watch and Color modes"
    '
    'MarkupInitialVisible
    '
    Me.MarkupInitialVisible.Location = New System.Drawing.Point(12, 44)
    Me.MarkupInitialVisible.Name = "MarkupInitialVisible"
    Me.MarkupInitialVisible.Size = New System.Drawing.Size(264, 16)
    Me.MarkupInitialVisible.TabIndex = 1
    Me.MarkupInitialVisible.Text = "Markers visible at the start of a new game"
    '
    'UpdateMarkupForDirectBlocks
    '
    Me.UpdateMarkupForDirectBlocks.Location = New System.Drawing.Point(12, 20)
    Me.UpdateMarkupForDirectBlocks.Name = "UpdateMarkupForDirectBlocks"
    Me.UpdateMarkupForDirectBlocks.Size = New System.Drawing.Size(264, 20)
    Me.UpdateMarkupForDirectBlocks.TabIndex = 0
    Me.UpdateMarkupForDirectBlocks.Text = "Automatically remove invalid candidates"
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.ButtonAll)
    Me.TabPage2.Controls.Add(Me.GroupBox3)
    Me.TabPage2.Controls.Add(Me.ButtonDown)
    Me.TabPage2.Controls.Add(Me.ButtonUp)
    Me.TabPage2.Controls.Add(Me.Tricks)
    Me.TabPage2.Controls.Add(Me.Label1)
    Me.TabPage2.Controls.Add(Me.ButtonNoUniqueness)
    Me.TabPage2.Controls.Add(Me.ButtonRestore)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Size = New System.Drawing.Size(600, 342)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Solver"
    '
    'ButtonAll
    '
    Me.ButtonAll.Location = New System.Drawing.Point(297, 315)
    Me.ButtonAll.Name = "ButtonAll"
    Me.ButtonAll.Size = New System.Drawing.Size(96, 24)
    Me.ButtonAll.TabIndex = 13
    Me.ButtonAll.TabStop = False
    Me.ButtonAll.Text = "Select All"
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.TrickLevel)
    Me.GroupBox3.Controls.Add(Me.LabelLevel)
    Me.GroupBox3.Controls.Add(Me.TrickLink)
    Me.GroupBox3.Controls.Add(Me.TrickBreak)
    Me.GroupBox3.Controls.Add(Me.TrickAdmin)
    Me.GroupBox3.Controls.Add(Me.LabelAdmin)
    Me.GroupBox3.Controls.Add(Me.TrickScore)
    Me.GroupBox3.Controls.Add(Me.LabelScore)
    Me.GroupBox3.Controls.Add(Me.TrickType)
    Me.GroupBox3.Controls.Add(Me.TrickDescription)
    Me.GroupBox3.Location = New System.Drawing.Point(200, 24)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(392, 224)
    Me.GroupBox3.TabIndex = 12
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Details"
    '
    'TrickLevel
    '
    Me.TrickLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.TrickLevel.Items.AddRange(New Object() {"Level1", "Level2", "Level3", "Level4", "Level5"})
    Me.TrickLevel.Location = New System.Drawing.Point(144, 196)
    Me.TrickLevel.Name = "TrickLevel"
    Me.TrickLevel.Size = New System.Drawing.Size(108, 21)
    Me.TrickLevel.TabIndex = 11
    '
    'LabelLevel
    '
    Me.LabelLevel.Location = New System.Drawing.Point(12, 200)
    Me.LabelLevel.Name = "LabelLevel"
    Me.LabelLevel.Size = New System.Drawing.Size(128, 16)
    Me.LabelLevel.TabIndex = 10
    Me.LabelLevel.Text = "Minimum difficulty level:"
    '
    'TrickLink
    '
    Me.TrickLink.Location = New System.Drawing.Point(8, 20)
    Me.TrickLink.Name = "TrickLink"
    Me.TrickLink.Size = New System.Drawing.Size(200, 16)
    Me.TrickLink.TabIndex = 9
    Me.TrickLink.TabStop = True
    Me.TrickLink.Text = "TrickLink"
    '
    'TrickBreak
    '
    Me.TrickBreak.Location = New System.Drawing.Point(12, 176)
    Me.TrickBreak.Name = "TrickBreak"
    Me.TrickBreak.Size = New System.Drawing.Size(244, 16)
    Me.TrickBreak.TabIndex = 8
    Me.TrickBreak.Text = "Start a new search with this technique"
    Me.TrickBreak.Visible = False
    '
    'TrickAdmin
    '
    Me.TrickAdmin.Location = New System.Drawing.Point(216, 148)
    Me.TrickAdmin.Name = "TrickAdmin"
    Me.TrickAdmin.Size = New System.Drawing.Size(40, 20)
    Me.TrickAdmin.TabIndex = 7
    Me.TrickAdmin.Text = "0"
    '
    'LabelAdmin
    '
    Me.LabelAdmin.Location = New System.Drawing.Point(140, 152)
    Me.LabelAdmin.Name = "LabelAdmin"
    Me.LabelAdmin.Size = New System.Drawing.Size(72, 16)
    Me.LabelAdmin.TabIndex = 6
    Me.LabelAdmin.Text = "Admin score:"
    '
    'TrickScore
    '
    Me.TrickScore.Location = New System.Drawing.Point(80, 148)
    Me.TrickScore.Name = "TrickScore"
    Me.TrickScore.Size = New System.Drawing.Size(40, 20)
    Me.TrickScore.TabIndex = 5
    Me.TrickScore.Text = "0"
    '
    'LabelScore
    '
    Me.LabelScore.Location = New System.Drawing.Point(8, 152)
    Me.LabelScore.Name = "LabelScore"
    Me.LabelScore.Size = New System.Drawing.Size(68, 16)
    Me.LabelScore.TabIndex = 4
    Me.LabelScore.Text = "Base score:"
    '
    'TrickType
    '
    Me.TrickType.Location = New System.Drawing.Point(8, 128)
    Me.TrickType.Name = "TrickType"
    Me.TrickType.Size = New System.Drawing.Size(360, 16)
    Me.TrickType.TabIndex = 3
    Me.TrickType.Text = "Type"
    '
    'TrickDescription
    '
    Me.TrickDescription.Location = New System.Drawing.Point(8, 40)
    Me.TrickDescription.Name = "TrickDescription"
    Me.TrickDescription.Size = New System.Drawing.Size(376, 80)
    Me.TrickDescription.TabIndex = 1
    Me.TrickDescription.Text = "Description"
    '
    'ButtonDown
    '
    Me.ButtonDown.Enabled = False
    Me.ButtonDown.Location = New System.Drawing.Point(198, 284)
    Me.ButtonDown.Name = "ButtonDown"
    Me.ButtonDown.Size = New System.Drawing.Size(80, 24)
    Me.ButtonDown.TabIndex = 11
    Me.ButtonDown.TabStop = False
    Me.ButtonDown.Text = "Move Down"
    '
    'ButtonUp
    '
    Me.ButtonUp.Enabled = False
    Me.ButtonUp.Location = New System.Drawing.Point(198, 254)
    Me.ButtonUp.Name = "ButtonUp"
    Me.ButtonUp.Size = New System.Drawing.Size(80, 24)
    Me.ButtonUp.TabIndex = 10
    Me.ButtonUp.TabStop = False
    Me.ButtonUp.Text = "Move Up"
    '
    'Tricks
    '
    Me.Tricks.Location = New System.Drawing.Point(8, 24)
    Me.Tricks.Name = "Tricks"
    Me.Tricks.Size = New System.Drawing.Size(184, 304)
    Me.Tricks.TabIndex = 9
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(12, 8)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(120, 16)
    Me.Label1.TabIndex = 8
    Me.Label1.Text = "Solving techniques"
    '
    'ButtonNoUniqueness
    '
    Me.ButtonNoUniqueness.Location = New System.Drawing.Point(501, 315)
    Me.ButtonNoUniqueness.Name = "ButtonNoUniqueness"
    Me.ButtonNoUniqueness.Size = New System.Drawing.Size(96, 24)
    Me.ButtonNoUniqueness.TabIndex = 6
    Me.ButtonNoUniqueness.TabStop = False
    Me.ButtonNoUniqueness.Text = "No Uniqueness"
    '
    'ButtonRestore
    '
    Me.ButtonRestore.Location = New System.Drawing.Point(399, 315)
    Me.ButtonRestore.Name = "ButtonRestore"
    Me.ButtonRestore.Size = New System.Drawing.Size(96, 24)
    Me.ButtonRestore.TabIndex = 5
    Me.ButtonRestore.TabStop = False
    Me.ButtonRestore.Text = "Restore Defaults"
    '
    'TabPage8
    '
    Me.TabPage8.Controls.Add(Me.HelpMXA)
    Me.TabPage8.Controls.Add(Me.ButtonRestoreGenerator)
    Me.TabPage8.Controls.Add(Me.HelpSPW)
    Me.TabPage8.Controls.Add(Me.SPW)
    Me.TabPage8.Controls.Add(Me.Label8)
    Me.TabPage8.Controls.Add(Me.OptimizeWithSymmetry)
    Me.TabPage8.Controls.Add(Me.GenerateTryLower)
    Me.TabPage8.Controls.Add(Me.GenerateAttempts)
    Me.TabPage8.Controls.Add(Me.Label3)
    Me.TabPage8.Controls.Add(Me.GroupBox13)
    Me.TabPage8.Controls.Add(Me.GroupBox7)
    Me.TabPage8.Location = New System.Drawing.Point(4, 22)
    Me.TabPage8.Name = "TabPage8"
    Me.TabPage8.Size = New System.Drawing.Size(600, 342)
    Me.TabPage8.TabIndex = 7
    Me.TabPage8.Text = "Generator"
    '
    'HelpMXA
    '
    Me.HelpMXA.Cursor = System.Windows.Forms.Cursors.Hand
    Me.HelpMXA.Image = My.Resources.Resources.Help2
    Me.HelpMXA.Location = New System.Drawing.Point(522, 231)
    Me.HelpMXA.Name = "HelpMXA"
    Me.HelpMXA.Size = New System.Drawing.Size(16, 16)
    Me.HelpMXA.TabIndex = 22
    Me.HelpMXA.TabStop = False
    '
    'ButtonRestoreGenerator
    '
    Me.ButtonRestoreGenerator.Location = New System.Drawing.Point(501, 315)
    Me.ButtonRestoreGenerator.Name = "ButtonRestoreGenerator"
    Me.ButtonRestoreGenerator.Size = New System.Drawing.Size(96, 24)
    Me.ButtonRestoreGenerator.TabIndex = 21
    Me.ButtonRestoreGenerator.TabStop = False
    Me.ButtonRestoreGenerator.Text = "Restore Defaults"
    '
    'HelpSPW
    '
    Me.HelpSPW.Cursor = System.Windows.Forms.Cursors.Hand
    Me.HelpSPW.Image = My.Resources.Resources.Help2
    Me.HelpSPW.Location = New System.Drawing.Point(522, 205)
    Me.HelpSPW.Name = "HelpSPW"
    Me.HelpSPW.Size = New System.Drawing.Size(16, 16)
    Me.HelpSPW.TabIndex = 20
    Me.HelpSPW.TabStop = False
    '
    'SPW
    '
    Me.SPW.Location = New System.Drawing.Point(472, 205)
    Me.SPW.Name = "SPW"
    Me.SPW.Size = New System.Drawing.Size(44, 20)
    Me.SPW.TabIndex = 19
    '
    'Label8
    '
    Me.Label8.Location = New System.Drawing.Point(308, 209)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(160, 16)
    Me.Label8.TabIndex = 18
    Me.Label8.Text = "Backtracking limit:"
    '
    'OptimizeWithSymmetry
    '
    Me.OptimizeWithSymmetry.Location = New System.Drawing.Point(24, 264)
    Me.OptimizeWithSymmetry.Name = "OptimizeWithSymmetry"
    Me.OptimizeWithSymmetry.Size = New System.Drawing.Size(252, 22)
    Me.OptimizeWithSymmetry.TabIndex = 17
    Me.OptimizeWithSymmetry.Text = "Optimizer must keep symmetry intact"
    '
    'GenerateTryLower
    '
    Me.GenerateTryLower.Location = New System.Drawing.Point(307, 264)
    Me.GenerateTryLower.Name = "GenerateTryLower"
    Me.GenerateTryLower.Size = New System.Drawing.Size(252, 22)
    Me.GenerateTryLower.TabIndex = 16
    Me.GenerateTryLower.Text = "Try lower difficulty after all attempts failed"
    '
    'GenerateAttempts
    '
    Me.GenerateAttempts.Location = New System.Drawing.Point(472, 231)
    Me.GenerateAttempts.Name = "GenerateAttempts"
    Me.GenerateAttempts.Size = New System.Drawing.Size(44, 20)
    Me.GenerateAttempts.TabIndex = 15
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(308, 234)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(160, 16)
    Me.Label3.TabIndex = 14
    Me.Label3.Text = "Maximum number of attempts:"
    '
    'GroupBox13
    '
    Me.GroupBox13.Controls.Add(Me.GenerateLimit4)
    Me.GroupBox13.Controls.Add(Me.GenerateLimit3)
    Me.GroupBox13.Controls.Add(Me.GenerateLimit2)
    Me.GroupBox13.Controls.Add(Me.GenerateLimit1)
    Me.GroupBox13.Controls.Add(Me.GenerateName5)
    Me.GroupBox13.Controls.Add(Me.GenerateName4)
    Me.GroupBox13.Controls.Add(Me.GenerateName3)
    Me.GroupBox13.Controls.Add(Me.GenerateName2)
    Me.GroupBox13.Controls.Add(Me.GenerateName1)
    Me.GroupBox13.Controls.Add(Me.Label40)
    Me.GroupBox13.Controls.Add(Me.Label39)
    Me.GroupBox13.Location = New System.Drawing.Point(292, 12)
    Me.GroupBox13.Name = "GroupBox13"
    Me.GroupBox13.Size = New System.Drawing.Size(280, 180)
    Me.GroupBox13.TabIndex = 13
    Me.GroupBox13.TabStop = False
    Me.GroupBox13.Text = "Difficulty ranges"
    '
    'GenerateLimit4
    '
    Me.GenerateLimit4.Location = New System.Drawing.Point(124, 128)
    Me.GenerateLimit4.Name = "GenerateLimit4"
    Me.GenerateLimit4.Size = New System.Drawing.Size(52, 20)
    Me.GenerateLimit4.TabIndex = 10
    '
    'GenerateLimit3
    '
    Me.GenerateLimit3.Location = New System.Drawing.Point(124, 96)
    Me.GenerateLimit3.Name = "GenerateLimit3"
    Me.GenerateLimit3.Size = New System.Drawing.Size(52, 20)
    Me.GenerateLimit3.TabIndex = 9
    '
    'GenerateLimit2
    '
    Me.GenerateLimit2.Location = New System.Drawing.Point(124, 68)
    Me.GenerateLimit2.Name = "GenerateLimit2"
    Me.GenerateLimit2.Size = New System.Drawing.Size(52, 20)
    Me.GenerateLimit2.TabIndex = 8
    '
    'GenerateLimit1
    '
    Me.GenerateLimit1.Location = New System.Drawing.Point(124, 40)
    Me.GenerateLimit1.Name = "GenerateLimit1"
    Me.GenerateLimit1.Size = New System.Drawing.Size(52, 20)
    Me.GenerateLimit1.TabIndex = 7
    '
    'GenerateName5
    '
    Me.GenerateName5.Location = New System.Drawing.Point(12, 152)
    Me.GenerateName5.Name = "GenerateName5"
    Me.GenerateName5.Size = New System.Drawing.Size(92, 20)
    Me.GenerateName5.TabIndex = 6
    '
    'GenerateName4
    '
    Me.GenerateName4.Location = New System.Drawing.Point(12, 124)
    Me.GenerateName4.Name = "GenerateName4"
    Me.GenerateName4.Size = New System.Drawing.Size(92, 20)
    Me.GenerateName4.TabIndex = 5
    '
    'GenerateName3
    '
    Me.GenerateName3.Location = New System.Drawing.Point(12, 96)
    Me.GenerateName3.Name = "GenerateName3"
    Me.GenerateName3.Size = New System.Drawing.Size(92, 20)
    Me.GenerateName3.TabIndex = 4
    '
    'GenerateName2
    '
    Me.GenerateName2.Location = New System.Drawing.Point(12, 68)
    Me.GenerateName2.Name = "GenerateName2"
    Me.GenerateName2.Size = New System.Drawing.Size(92, 20)
    Me.GenerateName2.TabIndex = 3
    '
    'GenerateName1
    '
    Me.GenerateName1.Location = New System.Drawing.Point(12, 40)
    Me.GenerateName1.Name = "GenerateName1"
    Me.GenerateName1.Size = New System.Drawing.Size(92, 20)
    Me.GenerateName1.TabIndex = 2
    '
    'Label40
    '
    Me.Label40.Location = New System.Drawing.Point(108, 20)
    Me.Label40.Name = "Label40"
    Me.Label40.Size = New System.Drawing.Size(84, 16)
    Me.Label40.TabIndex = 1
    Me.Label40.Text = "Maximum score"
    '
    'Label39
    '
    Me.Label39.Location = New System.Drawing.Point(12, 20)
    Me.Label39.Name = "Label39"
    Me.Label39.Size = New System.Drawing.Size(92, 16)
    Me.Label39.TabIndex = 0
    Me.Label39.Text = "Name"
    '
    'GroupBox7
    '
    Me.GroupBox7.Controls.Add(Me.SymOption10)
    Me.GroupBox7.Controls.Add(Me.SymOption9)
    Me.GroupBox7.Controls.Add(Me.SymOption8)
    Me.GroupBox7.Controls.Add(Me.SymOption7)
    Me.GroupBox7.Controls.Add(Me.SymOption6)
    Me.GroupBox7.Controls.Add(Me.SymOption5)
    Me.GroupBox7.Controls.Add(Me.SymOption4)
    Me.GroupBox7.Controls.Add(Me.SymOption3)
    Me.GroupBox7.Controls.Add(Me.SymOption2)
    Me.GroupBox7.Controls.Add(Me.SymOption1)
    Me.GroupBox7.Controls.Add(Me.SymOption0)
    Me.GroupBox7.Location = New System.Drawing.Point(8, 12)
    Me.GroupBox7.Name = "GroupBox7"
    Me.GroupBox7.Size = New System.Drawing.Size(280, 244)
    Me.GroupBox7.TabIndex = 3
    Me.GroupBox7.TabStop = False
    Me.GroupBox7.Text = "Symmetry"
    '
    'SymOption10
    '
    Me.SymOption10.Location = New System.Drawing.Point(16, 220)
    Me.SymOption10.Name = "SymOption10"
    Me.SymOption10.Size = New System.Drawing.Size(256, 16)
    Me.SymOption10.TabIndex = 10
    Me.SymOption10.Tag = "9"
    Me.SymOption10.Text = "Random"
    '
    'SymOption9
    '
    Me.SymOption9.Location = New System.Drawing.Point(16, 200)
    Me.SymOption9.Name = "SymOption9"
    Me.SymOption9.Size = New System.Drawing.Size(256, 16)
    Me.SymOption9.TabIndex = 9
    Me.SymOption9.Tag = "9"
    Me.SymOption9.Text = "SymOption9"
    '
    'SymOption8
    '
    Me.SymOption8.Location = New System.Drawing.Point(16, 180)
    Me.SymOption8.Name = "SymOption8"
    Me.SymOption8.Size = New System.Drawing.Size(256, 16)
    Me.SymOption8.TabIndex = 8
    Me.SymOption8.Tag = "8"
    Me.SymOption8.Text = "SymOption8"
    '
    'SymOption7
    '
    Me.SymOption7.Location = New System.Drawing.Point(16, 160)
    Me.SymOption7.Name = "SymOption7"
    Me.SymOption7.Size = New System.Drawing.Size(256, 16)
    Me.SymOption7.TabIndex = 7
    Me.SymOption7.Tag = "7"
    Me.SymOption7.Text = "RadioButton7"
    '
    'SymOption6
    '
    Me.SymOption6.Location = New System.Drawing.Point(16, 140)
    Me.SymOption6.Name = "SymOption6"
    Me.SymOption6.Size = New System.Drawing.Size(256, 16)
    Me.SymOption6.TabIndex = 6
    Me.SymOption6.Tag = "6"
    Me.SymOption6.Text = "RadioButton6"
    '
    'SymOption5
    '
    Me.SymOption5.Location = New System.Drawing.Point(16, 120)
    Me.SymOption5.Name = "SymOption5"
    Me.SymOption5.Size = New System.Drawing.Size(256, 16)
    Me.SymOption5.TabIndex = 5
    Me.SymOption5.Tag = "5"
    Me.SymOption5.Text = "RadioButton5"
    '
    'SymOption4
    '
    Me.SymOption4.Location = New System.Drawing.Point(16, 100)
    Me.SymOption4.Name = "SymOption4"
    Me.SymOption4.Size = New System.Drawing.Size(256, 16)
    Me.SymOption4.TabIndex = 4
    Me.SymOption4.Tag = "4"
    Me.SymOption4.Text = "RadioButton4"
    '
    'SymOption3
    '
    Me.SymOption3.Location = New System.Drawing.Point(16, 80)
    Me.SymOption3.Name = "SymOption3"
    Me.SymOption3.Size = New System.Drawing.Size(256, 16)
    Me.SymOption3.TabIndex = 3
    Me.SymOption3.Tag = "3"
    Me.SymOption3.Text = "RadioButton3"
    '
    'SymOption2
    '
    Me.SymOption2.Location = New System.Drawing.Point(16, 60)
    Me.SymOption2.Name = "SymOption2"
    Me.SymOption2.Size = New System.Drawing.Size(256, 16)
    Me.SymOption2.TabIndex = 2
    Me.SymOption2.Tag = "2"
    Me.SymOption2.Text = "RadioButton2"
    '
    'SymOption1
    '
    Me.SymOption1.Location = New System.Drawing.Point(16, 40)
    Me.SymOption1.Name = "SymOption1"
    Me.SymOption1.Size = New System.Drawing.Size(256, 16)
    Me.SymOption1.TabIndex = 1
    Me.SymOption1.Tag = "1"
    Me.SymOption1.Text = "RadioButton1"
    '
    'SymOption0
    '
    Me.SymOption0.Location = New System.Drawing.Point(16, 20)
    Me.SymOption0.Name = "SymOption0"
    Me.SymOption0.Size = New System.Drawing.Size(256, 16)
    Me.SymOption0.TabIndex = 0
    Me.SymOption0.Tag = "0"
    Me.SymOption0.Text = "SymOption0"
    '
    'TabPage6
    '
    Me.TabPage6.Controls.Add(Me.RestoreColors)
    Me.TabPage6.Controls.Add(Me.GroupBox15)
    Me.TabPage6.Controls.Add(Me.GroupBox11)
    Me.TabPage6.Controls.Add(Me.GroupBox10)
    Me.TabPage6.Controls.Add(Me.GroupBox9)
    Me.TabPage6.Controls.Add(Me.GroupBox8)
    Me.TabPage6.Location = New System.Drawing.Point(4, 22)
    Me.TabPage6.Name = "TabPage6"
    Me.TabPage6.Size = New System.Drawing.Size(600, 342)
    Me.TabPage6.TabIndex = 5
    Me.TabPage6.Text = "Colors"
    '
    'GroupBox15
    '
    Me.GroupBox15.Controls.Add(Me.Label6)
    Me.GroupBox15.Controls.Add(Me.ColorValueBlocked)
    Me.GroupBox15.Controls.Add(Me.Label7)
    Me.GroupBox15.Controls.Add(Me.ColorValueAvailable)
    Me.GroupBox15.Location = New System.Drawing.Point(10, 230)
    Me.GroupBox15.Name = "GroupBox15"
    Me.GroupBox15.Size = New System.Drawing.Size(215, 80)
    Me.GroupBox15.TabIndex = 46
    Me.GroupBox15.TabStop = False
    Me.GroupBox15.Text = "Markup LED Colors"
    '
    'Label6
    '
    Me.Label6.Location = New System.Drawing.Point(12, 52)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(108, 16)
    Me.Label6.TabIndex = 6
    Me.Label6.Text = "Candidate available:"
    '
    'ColorValueBlocked
    '
    Me.ColorValueBlocked.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ColorValueBlocked.Location = New System.Drawing.Point(120, 21)
    Me.ColorValueBlocked.Name = "ColorValueBlocked"
    Me.ColorValueBlocked.Size = New System.Drawing.Size(80, 21)
    Me.ColorValueBlocked.TabIndex = 5
    '
    'Label7
    '
    Me.Label7.Location = New System.Drawing.Point(12, 24)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(168, 16)
    Me.Label7.TabIndex = 2
    Me.Label7.Text = "Candidate disabled:"
    '
    'ColorValueAvailable
    '
    Me.ColorValueAvailable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ColorValueAvailable.Location = New System.Drawing.Point(120, 49)
    Me.ColorValueAvailable.Name = "ColorValueAvailable"
    Me.ColorValueAvailable.Size = New System.Drawing.Size(80, 21)
    Me.ColorValueAvailable.TabIndex = 7
    '
    'GroupBox11
    '
    Me.GroupBox11.Controls.Add(Me.Label26)
    Me.GroupBox11.Controls.Add(Me.Label25)
    Me.GroupBox11.Controls.Add(Me.Label24)
    Me.GroupBox11.Controls.Add(Me.ColorConflict)
    Me.GroupBox11.Controls.Add(Me.ColorConfirm)
    Me.GroupBox11.Controls.Add(Me.ColorExclude)
    Me.GroupBox11.Location = New System.Drawing.Point(8, 124)
    Me.GroupBox11.Name = "GroupBox11"
    Me.GroupBox11.Size = New System.Drawing.Size(128, 100)
    Me.GroupBox11.TabIndex = 45
    Me.GroupBox11.TabStop = False
    Me.GroupBox11.Text = "Tabling colors"
    '
    'Label26
    '
    Me.Label26.Location = New System.Drawing.Point(8, 72)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(60, 16)
    Me.Label26.TabIndex = 17
    Me.Label26.Text = "Conflict:"
    '
    'Label25
    '
    Me.Label25.Location = New System.Drawing.Point(8, 48)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(60, 16)
    Me.Label25.TabIndex = 16
    Me.Label25.Text = "Confirm:"
    '
    'Label24
    '
    Me.Label24.Location = New System.Drawing.Point(8, 24)
    Me.Label24.Name = "Label24"
    Me.Label24.Size = New System.Drawing.Size(60, 16)
    Me.Label24.TabIndex = 15
    Me.Label24.Text = "Exclude:"
    '
    'ColorConflict
    '
    Me.ColorConflict.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorConflict.Location = New System.Drawing.Point(102, 72)
    Me.ColorConflict.Name = "ColorConflict"
    Me.ColorConflict.Size = New System.Drawing.Size(20, 20)
    Me.ColorConflict.TabIndex = 28
    '
    'ColorConfirm
    '
    Me.ColorConfirm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorConfirm.Location = New System.Drawing.Point(102, 46)
    Me.ColorConfirm.Name = "ColorConfirm"
    Me.ColorConfirm.Size = New System.Drawing.Size(20, 20)
    Me.ColorConfirm.TabIndex = 27
    '
    'ColorExclude
    '
    Me.ColorExclude.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorExclude.Location = New System.Drawing.Point(102, 20)
    Me.ColorExclude.Name = "ColorExclude"
    Me.ColorExclude.Size = New System.Drawing.Size(20, 20)
    Me.ColorExclude.TabIndex = 26
    '
    'GroupBox10
    '
    Me.GroupBox10.Controls.Add(Me.ColorB0)
    Me.GroupBox10.Controls.Add(Me.ColorA0)
    Me.GroupBox10.Controls.Add(Me.Label9)
    Me.GroupBox10.Controls.Add(Me.Label23)
    Me.GroupBox10.Controls.Add(Me.Label22)
    Me.GroupBox10.Controls.Add(Me.Label21)
    Me.GroupBox10.Controls.Add(Me.Label20)
    Me.GroupBox10.Controls.Add(Me.Label19)
    Me.GroupBox10.Controls.Add(Me.Label18)
    Me.GroupBox10.Controls.Add(Me.Label17)
    Me.GroupBox10.Controls.Add(Me.Label16)
    Me.GroupBox10.Controls.Add(Me.Label15)
    Me.GroupBox10.Controls.Add(Me.Label14)
    Me.GroupBox10.Controls.Add(Me.Label13)
    Me.GroupBox10.Controls.Add(Me.Label12)
    Me.GroupBox10.Controls.Add(Me.Label11)
    Me.GroupBox10.Controls.Add(Me.Label10)
    Me.GroupBox10.Controls.Add(Me.ColorG1)
    Me.GroupBox10.Controls.Add(Me.ColorF1)
    Me.GroupBox10.Controls.Add(Me.ColorE1)
    Me.GroupBox10.Controls.Add(Me.ColorD1)
    Me.GroupBox10.Controls.Add(Me.ColorC1)
    Me.GroupBox10.Controls.Add(Me.ColorB1)
    Me.GroupBox10.Controls.Add(Me.ColorA1)
    Me.GroupBox10.Controls.Add(Me.ColorNeutral)
    Me.GroupBox10.Controls.Add(Me.ColorG0)
    Me.GroupBox10.Controls.Add(Me.ColorF0)
    Me.GroupBox10.Controls.Add(Me.ColorE0)
    Me.GroupBox10.Controls.Add(Me.ColorD0)
    Me.GroupBox10.Controls.Add(Me.ColorC0)
    Me.GroupBox10.Location = New System.Drawing.Point(280, 8)
    Me.GroupBox10.Name = "GroupBox10"
    Me.GroupBox10.Size = New System.Drawing.Size(188, 216)
    Me.GroupBox10.TabIndex = 44
    Me.GroupBox10.TabStop = False
    Me.GroupBox10.Text = "Color and Ultracolor"
    '
    'ColorB0
    '
    Me.ColorB0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorB0.Location = New System.Drawing.Point(72, 44)
    Me.ColorB0.Name = "ColorB0"
    Me.ColorB0.Size = New System.Drawing.Size(20, 20)
    Me.ColorB0.TabIndex = 19
    '
    'ColorA0
    '
    Me.ColorA0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorA0.Location = New System.Drawing.Point(72, 24)
    Me.ColorA0.Name = "ColorA0"
    Me.ColorA0.Size = New System.Drawing.Size(20, 20)
    Me.ColorA0.TabIndex = 18
    '
    'Label9
    '
    Me.Label9.Location = New System.Drawing.Point(12, 24)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(44, 16)
    Me.Label9.TabIndex = 0
    Me.Label9.Text = "A:"
    '
    'Label23
    '
    Me.Label23.Location = New System.Drawing.Point(12, 192)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(52, 16)
    Me.Label23.TabIndex = 14
    Me.Label23.Text = "Neutral:"
    '
    'Label22
    '
    Me.Label22.Location = New System.Drawing.Point(104, 168)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(48, 16)
    Me.Label22.TabIndex = 13
    Me.Label22.Text = "Shift-G:"
    '
    'Label21
    '
    Me.Label21.Location = New System.Drawing.Point(104, 144)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(48, 16)
    Me.Label21.TabIndex = 12
    Me.Label21.Text = "Shift-F:"
    '
    'Label20
    '
    Me.Label20.Location = New System.Drawing.Point(104, 120)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(48, 16)
    Me.Label20.TabIndex = 11
    Me.Label20.Text = "Shift-E:"
    '
    'Label19
    '
    Me.Label19.Location = New System.Drawing.Point(104, 96)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(48, 16)
    Me.Label19.TabIndex = 10
    Me.Label19.Text = "Shift-D:"
    '
    'Label18
    '
    Me.Label18.Location = New System.Drawing.Point(104, 72)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(48, 16)
    Me.Label18.TabIndex = 9
    Me.Label18.Text = "Shift-C:"
    '
    'Label17
    '
    Me.Label17.Location = New System.Drawing.Point(104, 48)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(48, 16)
    Me.Label17.TabIndex = 8
    Me.Label17.Text = "Shift-B:"
    '
    'Label16
    '
    Me.Label16.Location = New System.Drawing.Point(12, 168)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(44, 16)
    Me.Label16.TabIndex = 7
    Me.Label16.Text = "G:"
    '
    'Label15
    '
    Me.Label15.Location = New System.Drawing.Point(12, 144)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(44, 16)
    Me.Label15.TabIndex = 6
    Me.Label15.Text = "F:"
    '
    'Label14
    '
    Me.Label14.Location = New System.Drawing.Point(12, 120)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(44, 16)
    Me.Label14.TabIndex = 5
    Me.Label14.Text = "E:"
    '
    'Label13
    '
    Me.Label13.Location = New System.Drawing.Point(12, 96)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(44, 16)
    Me.Label13.TabIndex = 4
    Me.Label13.Text = "D:"
    '
    'Label12
    '
    Me.Label12.Location = New System.Drawing.Point(12, 72)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(44, 16)
    Me.Label12.TabIndex = 3
    Me.Label12.Text = "C:"
    '
    'Label11
    '
    Me.Label11.Location = New System.Drawing.Point(12, 48)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(44, 16)
    Me.Label11.TabIndex = 2
    Me.Label11.Text = "B:"
    '
    'Label10
    '
    Me.Label10.Location = New System.Drawing.Point(104, 24)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(48, 16)
    Me.Label10.TabIndex = 1
    Me.Label10.Text = "Shift-A:"
    '
    'ColorG1
    '
    Me.ColorG1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorG1.Location = New System.Drawing.Point(160, 164)
    Me.ColorG1.Name = "ColorG1"
    Me.ColorG1.Size = New System.Drawing.Size(20, 20)
    Me.ColorG1.TabIndex = 35
    '
    'ColorF1
    '
    Me.ColorF1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorF1.Location = New System.Drawing.Point(160, 140)
    Me.ColorF1.Name = "ColorF1"
    Me.ColorF1.Size = New System.Drawing.Size(20, 20)
    Me.ColorF1.TabIndex = 34
    '
    'ColorE1
    '
    Me.ColorE1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorE1.Location = New System.Drawing.Point(160, 116)
    Me.ColorE1.Name = "ColorE1"
    Me.ColorE1.Size = New System.Drawing.Size(20, 20)
    Me.ColorE1.TabIndex = 33
    '
    'ColorD1
    '
    Me.ColorD1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorD1.Location = New System.Drawing.Point(160, 92)
    Me.ColorD1.Name = "ColorD1"
    Me.ColorD1.Size = New System.Drawing.Size(20, 20)
    Me.ColorD1.TabIndex = 32
    '
    'ColorC1
    '
    Me.ColorC1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorC1.Location = New System.Drawing.Point(160, 68)
    Me.ColorC1.Name = "ColorC1"
    Me.ColorC1.Size = New System.Drawing.Size(20, 20)
    Me.ColorC1.TabIndex = 31
    '
    'ColorB1
    '
    Me.ColorB1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorB1.Location = New System.Drawing.Point(160, 44)
    Me.ColorB1.Name = "ColorB1"
    Me.ColorB1.Size = New System.Drawing.Size(20, 20)
    Me.ColorB1.TabIndex = 30
    '
    'ColorA1
    '
    Me.ColorA1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorA1.Location = New System.Drawing.Point(160, 24)
    Me.ColorA1.Name = "ColorA1"
    Me.ColorA1.Size = New System.Drawing.Size(20, 20)
    Me.ColorA1.TabIndex = 29
    '
    'ColorNeutral
    '
    Me.ColorNeutral.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorNeutral.Location = New System.Drawing.Point(72, 188)
    Me.ColorNeutral.Name = "ColorNeutral"
    Me.ColorNeutral.Size = New System.Drawing.Size(20, 20)
    Me.ColorNeutral.TabIndex = 25
    '
    'ColorG0
    '
    Me.ColorG0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorG0.Location = New System.Drawing.Point(72, 164)
    Me.ColorG0.Name = "ColorG0"
    Me.ColorG0.Size = New System.Drawing.Size(20, 20)
    Me.ColorG0.TabIndex = 24
    '
    'ColorF0
    '
    Me.ColorF0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorF0.Location = New System.Drawing.Point(72, 140)
    Me.ColorF0.Name = "ColorF0"
    Me.ColorF0.Size = New System.Drawing.Size(20, 20)
    Me.ColorF0.TabIndex = 23
    '
    'ColorE0
    '
    Me.ColorE0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorE0.Location = New System.Drawing.Point(72, 116)
    Me.ColorE0.Name = "ColorE0"
    Me.ColorE0.Size = New System.Drawing.Size(20, 20)
    Me.ColorE0.TabIndex = 22
    '
    'ColorD0
    '
    Me.ColorD0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorD0.Location = New System.Drawing.Point(72, 92)
    Me.ColorD0.Name = "ColorD0"
    Me.ColorD0.Size = New System.Drawing.Size(20, 20)
    Me.ColorD0.TabIndex = 21
    '
    'ColorC0
    '
    Me.ColorC0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorC0.Location = New System.Drawing.Point(72, 68)
    Me.ColorC0.Name = "ColorC0"
    Me.ColorC0.Size = New System.Drawing.Size(20, 20)
    Me.ColorC0.TabIndex = 20
    '
    'GroupBox9
    '
    Me.GroupBox9.Controls.Add(Me.ColorBackGiven)
    Me.GroupBox9.Controls.Add(Me.Label30)
    Me.GroupBox9.Controls.Add(Me.ColorWatch)
    Me.GroupBox9.Controls.Add(Me.ColorBackUser)
    Me.GroupBox9.Controls.Add(Me.Label29)
    Me.GroupBox9.Controls.Add(Me.Label28)
    Me.GroupBox9.Location = New System.Drawing.Point(8, 8)
    Me.GroupBox9.Name = "GroupBox9"
    Me.GroupBox9.Size = New System.Drawing.Size(128, 100)
    Me.GroupBox9.TabIndex = 43
    Me.GroupBox9.TabStop = False
    Me.GroupBox9.Text = "Cell Background"
    '
    'ColorBackGiven
    '
    Me.ColorBackGiven.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorBackGiven.Location = New System.Drawing.Point(102, 48)
    Me.ColorBackGiven.Name = "ColorBackGiven"
    Me.ColorBackGiven.Size = New System.Drawing.Size(20, 20)
    Me.ColorBackGiven.TabIndex = 41
    '
    'Label30
    '
    Me.Label30.Location = New System.Drawing.Point(8, 48)
    Me.Label30.Name = "Label30"
    Me.Label30.Size = New System.Drawing.Size(88, 16)
    Me.Label30.TabIndex = 40
    Me.Label30.Text = "Back given cell:"
    '
    'ColorWatch
    '
    Me.ColorWatch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorWatch.Location = New System.Drawing.Point(102, 72)
    Me.ColorWatch.Name = "ColorWatch"
    Me.ColorWatch.Size = New System.Drawing.Size(20, 20)
    Me.ColorWatch.TabIndex = 39
    '
    'ColorBackUser
    '
    Me.ColorBackUser.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorBackUser.Location = New System.Drawing.Point(102, 24)
    Me.ColorBackUser.Name = "ColorBackUser"
    Me.ColorBackUser.Size = New System.Drawing.Size(20, 20)
    Me.ColorBackUser.TabIndex = 38
    '
    'Label29
    '
    Me.Label29.Location = New System.Drawing.Point(8, 72)
    Me.Label29.Name = "Label29"
    Me.Label29.Size = New System.Drawing.Size(88, 16)
    Me.Label29.TabIndex = 37
    Me.Label29.Text = "Watch highlight:"
    '
    'Label28
    '
    Me.Label28.Location = New System.Drawing.Point(8, 24)
    Me.Label28.Name = "Label28"
    Me.Label28.Size = New System.Drawing.Size(88, 16)
    Me.Label28.TabIndex = 36
    Me.Label28.Text = "Back user cell:"
    '
    'GroupBox8
    '
    Me.GroupBox8.Controls.Add(Me.ColorMisty)
    Me.GroupBox8.Controls.Add(Me.ColorOther)
    Me.GroupBox8.Controls.Add(Me.Label38)
    Me.GroupBox8.Controls.Add(Me.Label37)
    Me.GroupBox8.Controls.Add(Me.ColorError)
    Me.GroupBox8.Controls.Add(Me.ColorPencil)
    Me.GroupBox8.Controls.Add(Me.ColorPen2)
    Me.GroupBox8.Controls.Add(Me.ColorPen1)
    Me.GroupBox8.Controls.Add(Me.ColorGiven)
    Me.GroupBox8.Controls.Add(Me.Label35)
    Me.GroupBox8.Controls.Add(Me.Label34)
    Me.GroupBox8.Controls.Add(Me.Label33)
    Me.GroupBox8.Controls.Add(Me.Label32)
    Me.GroupBox8.Controls.Add(Me.Label31)
    Me.GroupBox8.Location = New System.Drawing.Point(144, 8)
    Me.GroupBox8.Name = "GroupBox8"
    Me.GroupBox8.Size = New System.Drawing.Size(128, 216)
    Me.GroupBox8.TabIndex = 42
    Me.GroupBox8.TabStop = False
    Me.GroupBox8.Text = "Digits and Marks"
    '
    'ColorMisty
    '
    Me.ColorMisty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorMisty.Location = New System.Drawing.Point(100, 164)
    Me.ColorMisty.Name = "ColorMisty"
    Me.ColorMisty.Size = New System.Drawing.Size(20, 20)
    Me.ColorMisty.TabIndex = 52
    '
    'ColorOther
    '
    Me.ColorOther.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorOther.Location = New System.Drawing.Point(100, 140)
    Me.ColorOther.Name = "ColorOther"
    Me.ColorOther.Size = New System.Drawing.Size(20, 20)
    Me.ColorOther.TabIndex = 51
    '
    'Label38
    '
    Me.Label38.Location = New System.Drawing.Point(8, 168)
    Me.Label38.Name = "Label38"
    Me.Label38.Size = New System.Drawing.Size(88, 16)
    Me.Label38.TabIndex = 50
    Me.Label38.Text = "Focus other:"
    '
    'Label37
    '
    Me.Label37.Location = New System.Drawing.Point(8, 144)
    Me.Label37.Name = "Label37"
    Me.Label37.Size = New System.Drawing.Size(88, 16)
    Me.Label37.TabIndex = 49
    Me.Label37.Text = "Hatch other:"
    '
    'ColorError
    '
    Me.ColorError.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorError.Location = New System.Drawing.Point(100, 116)
    Me.ColorError.Name = "ColorError"
    Me.ColorError.Size = New System.Drawing.Size(20, 20)
    Me.ColorError.TabIndex = 47
    '
    'ColorPencil
    '
    Me.ColorPencil.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorPencil.Location = New System.Drawing.Point(100, 92)
    Me.ColorPencil.Name = "ColorPencil"
    Me.ColorPencil.Size = New System.Drawing.Size(20, 20)
    Me.ColorPencil.TabIndex = 46
    '
    'ColorPen2
    '
    Me.ColorPen2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorPen2.Location = New System.Drawing.Point(100, 68)
    Me.ColorPen2.Name = "ColorPen2"
    Me.ColorPen2.Size = New System.Drawing.Size(20, 20)
    Me.ColorPen2.TabIndex = 45
    '
    'ColorPen1
    '
    Me.ColorPen1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorPen1.Location = New System.Drawing.Point(100, 44)
    Me.ColorPen1.Name = "ColorPen1"
    Me.ColorPen1.Size = New System.Drawing.Size(20, 20)
    Me.ColorPen1.TabIndex = 44
    '
    'ColorGiven
    '
    Me.ColorGiven.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.ColorGiven.Location = New System.Drawing.Point(100, 20)
    Me.ColorGiven.Name = "ColorGiven"
    Me.ColorGiven.Size = New System.Drawing.Size(20, 20)
    Me.ColorGiven.TabIndex = 43
    '
    'Label35
    '
    Me.Label35.Location = New System.Drawing.Point(8, 120)
    Me.Label35.Name = "Label35"
    Me.Label35.Size = New System.Drawing.Size(88, 16)
    Me.Label35.TabIndex = 41
    Me.Label35.Text = "Error:"
    '
    'Label34
    '
    Me.Label34.Location = New System.Drawing.Point(8, 96)
    Me.Label34.Name = "Label34"
    Me.Label34.Size = New System.Drawing.Size(88, 16)
    Me.Label34.TabIndex = 40
    Me.Label34.Text = "Pencil:"
    '
    'Label33
    '
    Me.Label33.Location = New System.Drawing.Point(8, 72)
    Me.Label33.Name = "Label33"
    Me.Label33.Size = New System.Drawing.Size(88, 16)
    Me.Label33.TabIndex = 39
    Me.Label33.Text = "Pen 2:"
    '
    'Label32
    '
    Me.Label32.Location = New System.Drawing.Point(8, 48)
    Me.Label32.Name = "Label32"
    Me.Label32.Size = New System.Drawing.Size(88, 16)
    Me.Label32.TabIndex = 38
    Me.Label32.Text = "Pen 1:"
    '
    'Label31
    '
    Me.Label31.Location = New System.Drawing.Point(8, 24)
    Me.Label31.Name = "Label31"
    Me.Label31.Size = New System.Drawing.Size(88, 16)
    Me.Label31.TabIndex = 37
    Me.Label31.Text = "Given:"
    '
    'TabPage5
    '
    Me.TabPage5.Controls.Add(Me.FilterButtonImages)
    Me.TabPage5.Controls.Add(Me.GroupBox6)
    Me.TabPage5.Controls.Add(Me.GroupBox5)
    Me.TabPage5.Location = New System.Drawing.Point(4, 22)
    Me.TabPage5.Name = "TabPage5"
    Me.TabPage5.Size = New System.Drawing.Size(600, 342)
    Me.TabPage5.TabIndex = 4
    Me.TabPage5.Text = "Style"
    '
    'FilterButtonImages
    '
    Me.FilterButtonImages.AutoSize = True
    Me.FilterButtonImages.Location = New System.Drawing.Point(334, 29)
    Me.FilterButtonImages.Name = "FilterButtonImages"
    Me.FilterButtonImages.Size = New System.Drawing.Size(144, 17)
    Me.FilterButtonImages.TabIndex = 12
    Me.FilterButtonImages.Text = "Show filter button images"
    Me.FilterButtonImages.UseVisualStyleBackColor = True
    '
    'GroupBox6
    '
    Me.GroupBox6.Controls.Add(Me.Style8)
    Me.GroupBox6.Controls.Add(Me.Style7)
    Me.GroupBox6.Controls.Add(Me.Style6)
    Me.GroupBox6.Controls.Add(Me.Style5)
    Me.GroupBox6.Controls.Add(Me.Style4)
    Me.GroupBox6.Controls.Add(Me.Style3)
    Me.GroupBox6.Controls.Add(Me.Style2)
    Me.GroupBox6.Controls.Add(Me.Style1)
    Me.GroupBox6.Controls.Add(Me.Style0)
    Me.GroupBox6.Location = New System.Drawing.Point(172, 8)
    Me.GroupBox6.Name = "GroupBox6"
    Me.GroupBox6.Size = New System.Drawing.Size(156, 204)
    Me.GroupBox6.TabIndex = 11
    Me.GroupBox6.TabStop = False
    Me.GroupBox6.Text = "Skin style"
    '
    'Style8
    '
    Me.Style8.Location = New System.Drawing.Point(12, 180)
    Me.Style8.Name = "Style8"
    Me.Style8.Size = New System.Drawing.Size(136, 16)
    Me.Style8.TabIndex = 9
    Me.Style8.Text = "Black Marble"
    '
    'Style7
    '
    Me.Style7.Location = New System.Drawing.Point(12, 160)
    Me.Style7.Name = "Style7"
    Me.Style7.Size = New System.Drawing.Size(136, 16)
    Me.Style7.TabIndex = 8
    Me.Style7.Text = "Blue Marble"
    '
    'Style6
    '
    Me.Style6.Location = New System.Drawing.Point(12, 140)
    Me.Style6.Name = "Style6"
    Me.Style6.Size = New System.Drawing.Size(136, 16)
    Me.Style6.TabIndex = 7
    Me.Style6.Text = "Stone"
    '
    'Style5
    '
    Me.Style5.Location = New System.Drawing.Point(12, 120)
    Me.Style5.Name = "Style5"
    Me.Style5.Size = New System.Drawing.Size(136, 16)
    Me.Style5.TabIndex = 6
    Me.Style5.Text = "Cloth"
    '
    'Style4
    '
    Me.Style4.Location = New System.Drawing.Point(12, 100)
    Me.Style4.Name = "Style4"
    Me.Style4.Size = New System.Drawing.Size(136, 16)
    Me.Style4.TabIndex = 5
    Me.Style4.Text = "Parchment"
    '
    'Style3
    '
    Me.Style3.Location = New System.Drawing.Point(12, 80)
    Me.Style3.Name = "Style3"
    Me.Style3.Size = New System.Drawing.Size(136, 16)
    Me.Style3.TabIndex = 4
    Me.Style3.Text = "Wood"
    '
    'Style2
    '
    Me.Style2.Location = New System.Drawing.Point(12, 60)
    Me.Style2.Name = "Style2"
    Me.Style2.Size = New System.Drawing.Size(136, 16)
    Me.Style2.TabIndex = 3
    Me.Style2.Text = "Metal"
    '
    'Style1
    '
    Me.Style1.Location = New System.Drawing.Point(12, 40)
    Me.Style1.Name = "Style1"
    Me.Style1.Size = New System.Drawing.Size(136, 16)
    Me.Style1.TabIndex = 2
    Me.Style1.Text = "Chalk"
    '
    'Style0
    '
    Me.Style0.Location = New System.Drawing.Point(12, 20)
    Me.Style0.Name = "Style0"
    Me.Style0.Size = New System.Drawing.Size(136, 16)
    Me.Style0.TabIndex = 1
    Me.Style0.Text = "Classic"
    '
    'GroupBox5
    '
    Me.GroupBox5.Controls.Add(Me.GridSize4)
    Me.GroupBox5.Controls.Add(Me.GridSize3)
    Me.GroupBox5.Controls.Add(Me.GridSize2)
    Me.GroupBox5.Controls.Add(Me.GridSize1)
    Me.GroupBox5.Controls.Add(Me.GridSize0)
    Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
    Me.GroupBox5.Name = "GroupBox5"
    Me.GroupBox5.Size = New System.Drawing.Size(156, 124)
    Me.GroupBox5.TabIndex = 10
    Me.GroupBox5.TabStop = False
    Me.GroupBox5.Text = "Grid Size"
    '
    'GridSize4
    '
    Me.GridSize4.Location = New System.Drawing.Point(12, 100)
    Me.GridSize4.Name = "GridSize4"
    Me.GridSize4.Size = New System.Drawing.Size(136, 16)
    Me.GridSize4.TabIndex = 4
    Me.GridSize4.Text = "Huge"
    '
    'GridSize3
    '
    Me.GridSize3.Location = New System.Drawing.Point(12, 80)
    Me.GridSize3.Name = "GridSize3"
    Me.GridSize3.Size = New System.Drawing.Size(136, 16)
    Me.GridSize3.TabIndex = 3
    Me.GridSize3.Text = "Large"
    '
    'GridSize2
    '
    Me.GridSize2.Location = New System.Drawing.Point(12, 60)
    Me.GridSize2.Name = "GridSize2"
    Me.GridSize2.Size = New System.Drawing.Size(136, 16)
    Me.GridSize2.TabIndex = 2
    Me.GridSize2.Text = "Standard"
    '
    'GridSize1
    '
    Me.GridSize1.Location = New System.Drawing.Point(12, 40)
    Me.GridSize1.Name = "GridSize1"
    Me.GridSize1.Size = New System.Drawing.Size(136, 16)
    Me.GridSize1.TabIndex = 1
    Me.GridSize1.Text = "Small"
    '
    'GridSize0
    '
    Me.GridSize0.Location = New System.Drawing.Point(12, 20)
    Me.GridSize0.Name = "GridSize0"
    Me.GridSize0.Size = New System.Drawing.Size(136, 16)
    Me.GridSize0.TabIndex = 0
    Me.GridSize0.Text = "Tiny"
    '
    'TabPage7
    '
    Me.TabPage7.Controls.Add(Me.CopyMarksWithBraces)
    Me.TabPage7.Controls.Add(Me.FormattingOn)
    Me.TabPage7.Controls.Add(Me.FormattingOff)
    Me.TabPage7.Controls.Add(Me.CopyEmptyAsDots)
    Me.TabPage7.Controls.Add(Me.CopyGridLines)
    Me.TabPage7.Controls.Add(Me.CopyWideSpacing)
    Me.TabPage7.Controls.Add(Me.CopyLineBreaks)
    Me.TabPage7.Location = New System.Drawing.Point(4, 22)
    Me.TabPage7.Name = "TabPage7"
    Me.TabPage7.Size = New System.Drawing.Size(600, 342)
    Me.TabPage7.TabIndex = 6
    Me.TabPage7.Text = "Copy"
    '
    'CopyMarksWithBraces
    '
    Me.CopyMarksWithBraces.Location = New System.Drawing.Point(12, 120)
    Me.CopyMarksWithBraces.Name = "CopyMarksWithBraces"
    Me.CopyMarksWithBraces.Size = New System.Drawing.Size(284, 16)
    Me.CopyMarksWithBraces.TabIndex = 7
    Me.CopyMarksWithBraces.Text = "Copy Marks with braces around sets of candidates"
    '
    'FormattingOn
    '
    Me.FormattingOn.Location = New System.Drawing.Point(208, 48)
    Me.FormattingOn.Name = "FormattingOn"
    Me.FormattingOn.Size = New System.Drawing.Size(88, 24)
    Me.FormattingOn.TabIndex = 6
    Me.FormattingOn.Text = "All On"
    '
    'FormattingOff
    '
    Me.FormattingOff.Location = New System.Drawing.Point(208, 16)
    Me.FormattingOff.Name = "FormattingOff"
    Me.FormattingOff.Size = New System.Drawing.Size(88, 24)
    Me.FormattingOff.TabIndex = 5
    Me.FormattingOff.Text = "All Off"
    '
    'CopyEmptyAsDots
    '
    Me.CopyEmptyAsDots.Location = New System.Drawing.Point(12, 76)
    Me.CopyEmptyAsDots.Name = "CopyEmptyAsDots"
    Me.CopyEmptyAsDots.Size = New System.Drawing.Size(180, 16)
    Me.CopyEmptyAsDots.TabIndex = 3
    Me.CopyEmptyAsDots.Text = "Use dots for empty cells"
    '
    'CopyGridLines
    '
    Me.CopyGridLines.Location = New System.Drawing.Point(12, 56)
    Me.CopyGridLines.Name = "CopyGridLines"
    Me.CopyGridLines.Size = New System.Drawing.Size(180, 16)
    Me.CopyGridLines.TabIndex = 2
    Me.CopyGridLines.Text = "Draw box outlines"
    '
    'CopyWideSpacing
    '
    Me.CopyWideSpacing.Location = New System.Drawing.Point(12, 36)
    Me.CopyWideSpacing.Name = "CopyWideSpacing"
    Me.CopyWideSpacing.Size = New System.Drawing.Size(180, 16)
    Me.CopyWideSpacing.TabIndex = 1
    Me.CopyWideSpacing.Text = "Wide spacing between cells"
    '
    'CopyLineBreaks
    '
    Me.CopyLineBreaks.Location = New System.Drawing.Point(12, 16)
    Me.CopyLineBreaks.Name = "CopyLineBreaks"
    Me.CopyLineBreaks.Size = New System.Drawing.Size(180, 16)
    Me.CopyLineBreaks.TabIndex = 0
    Me.CopyLineBreaks.Text = "New line after each row"
    '
    'ButtonAccept
    '
    Me.ButtonAccept.Location = New System.Drawing.Point(220, 372)
    Me.ButtonAccept.Name = "ButtonAccept"
    Me.ButtonAccept.Size = New System.Drawing.Size(84, 24)
    Me.ButtonAccept.TabIndex = 1
    Me.ButtonAccept.Text = "OK"
    '
    'ButtonCancel
    '
    Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.ButtonCancel.Location = New System.Drawing.Point(312, 372)
    Me.ButtonCancel.Name = "ButtonCancel"
    Me.ButtonCancel.Size = New System.Drawing.Size(84, 24)
    Me.ButtonCancel.TabIndex = 2
    Me.ButtonCancel.Text = "Cancel"
    '
    'ColorDlg
    '
    Me.ColorDlg.AnyColor = True
    Me.ColorDlg.SolidColorOnly = True
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(12, 52)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(168, 16)
    Me.Label5.TabIndex = 6
    Me.Label5.Text = "Candidate available:"
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(12, 24)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(168, 16)
    Me.Label4.TabIndex = 2
    Me.Label4.Text = "Candidate disabled:"
    '
    'ToolTipSPW
    '
    Me.ToolTipSPW.AutoPopDelay = 50000
    Me.ToolTipSPW.InitialDelay = 500
    Me.ToolTipSPW.ReshowDelay = 100
    Me.ToolTipSPW.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
    '
    'RestoreColors
    '
    Me.RestoreColors.Location = New System.Drawing.Point(501, 315)
    Me.RestoreColors.Name = "RestoreColors"
    Me.RestoreColors.Size = New System.Drawing.Size(96, 24)
    Me.RestoreColors.TabIndex = 47
    Me.RestoreColors.TabStop = False
    Me.RestoreColors.Text = "Restore Defaults"
    '
    'EditOptions
    '
    Me.AcceptButton = Me.ButtonAccept
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.ButtonCancel
    Me.ClientSize = New System.Drawing.Size(618, 400)
    Me.Controls.Add(Me.ButtonCancel)
    Me.Controls.Add(Me.ButtonAccept)
    Me.Controls.Add(Me.TabControl1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "EditOptions"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "SudoCue Options"
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.GroupBox4.ResumeLayout(False)
    Me.GroupBox17.ResumeLayout(False)
    Me.GroupBox16.ResumeLayout(False)
    Me.GroupBox12.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.TabPage2.ResumeLayout(False)
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    Me.TabPage8.ResumeLayout(False)
    Me.TabPage8.PerformLayout()
    CType(Me.HelpMXA, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.HelpSPW, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox13.ResumeLayout(False)
    Me.GroupBox13.PerformLayout()
    Me.GroupBox7.ResumeLayout(False)
    Me.TabPage6.ResumeLayout(False)
    Me.GroupBox15.ResumeLayout(False)
    Me.GroupBox11.ResumeLayout(False)
    Me.GroupBox10.ResumeLayout(False)
    Me.GroupBox9.ResumeLayout(False)
    Me.GroupBox8.ResumeLayout(False)
    Me.TabPage5.ResumeLayout(False)
    Me.TabPage5.PerformLayout()
    Me.GroupBox6.ResumeLayout(False)
    Me.GroupBox5.ResumeLayout(False)
    Me.TabPage7.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
