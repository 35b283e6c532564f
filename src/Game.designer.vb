Partial Class Game
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Game))
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.LabelAttempts = New System.Windows.Forms.Label
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MpFileA = New System.Windows.Forms.ToolStripMenuItem
        Me.McNewA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpRandomA = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom1A = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom2A = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom3A = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom4A = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom5A = New System.Windows.Forms.ToolStripMenuItem
        Me.McOpenA = New System.Windows.Forms.ToolStripMenuItem
        Me.McAppendA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpWWWA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpSudocue = New System.Windows.Forms.ToolStripMenuItem
        Me.McNightmareA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPonyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteMildA = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteModestA = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteMeanA = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteManiacA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpUK = New System.Windows.Forms.ToolStripMenuItem
        Me.McUKDailyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McUKExtremeA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpBBA = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBVeryEasyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBEasyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBMediumA = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBHardA = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBVeryHardA = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBSuperHardA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpPlayr = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyEasyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyMediumA = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyHardA = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyVeryHardA = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyFiendishA = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyExtremeA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpAus = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusEasyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusMediumA = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusHardA = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusToughA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpRecentA = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU0A = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU1A = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU2A = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU3A = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator
        Me.McSaveA = New System.Windows.Forms.ToolStripMenuItem
        Me.McSaveAsA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator
        Me.MpVariantA = New System.Windows.Forms.ToolStripMenuItem
        Me.McStandardA = New System.Windows.Forms.ToolStripMenuItem
        Me.McDiagonalsA = New System.Windows.Forms.ToolStripMenuItem
        Me.McWindokuA = New System.Windows.Forms.ToolStripMenuItem
        Me.McWindokuXA = New System.Windows.Forms.ToolStripMenuItem
        Me.McDisjointA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCenterDotA = New System.Windows.Forms.ToolStripMenuItem
        Me.McAsteriskA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCloverA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCloverXA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPropertiesA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpPreviewA = New System.Windows.Forms.ToolStripMenuItem
        Me.mcPreview1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mcPreview2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mcPreview3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MpPrintA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrint1 = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrint2 = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrint3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator
        Me.McPlayA = New System.Windows.Forms.ToolStripMenuItem
        Me.McSetupA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator
        Me.McExitA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpEditA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPen1A = New System.Windows.Forms.ToolStripMenuItem
        Me.McPen2A = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.McUndoA = New System.Windows.Forms.ToolStripMenuItem
        Me.McRedoA = New System.Windows.Forms.ToolStripMenuItem
        Me.McRestartA = New System.Windows.Forms.ToolStripMenuItem
        Me.McEraseA = New System.Windows.Forms.ToolStripMenuItem
        Me.McConfirmA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator
        Me.McCopyA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyFilledA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyMarksA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyRNA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyCNA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopySolutionA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyMergedA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.McPasteA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPasteReplaceA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPasteAppendA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator
        Me.McCopyLogShortA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyLogLongA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpCollectionA = New System.Windows.Forms.ToolStripMenuItem
        Me.McNextA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrevA = New System.Windows.Forms.ToolStripMenuItem
        Me.McJumpToA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.McDeleteA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.McRateFileA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCanonicalFileA = New System.Windows.Forms.ToolStripMenuItem
        Me.McQuickSolveA = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimizeFileA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpViewA = New System.Windows.Forms.ToolStripMenuItem
        Me.McAnalyzeA = New System.Windows.Forms.ToolStripMenuItem
        Me.McTravelingPairsA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator
        Me.McNormalViewA = New System.Windows.Forms.ToolStripMenuItem
        Me.McRNViewA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCNViewA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpToolsA = New System.Windows.Forms.ToolStripMenuItem
        Me.McFocusA = New System.Windows.Forms.ToolStripMenuItem
        Me.McHatchA = New System.Windows.Forms.ToolStripMenuItem
        Me.McWatchA = New System.Windows.Forms.ToolStripMenuItem
        Me.McColorA = New System.Windows.Forms.ToolStripMenuItem
        Me.McLinksA = New System.Windows.Forms.ToolStripMenuItem
        Me.McMarkupA = New System.Windows.Forms.ToolStripMenuItem
        Me.McUltraA = New System.Windows.Forms.ToolStripMenuItem
        Me.McPeersA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator
        Me.McUncolorA = New System.Windows.Forms.ToolStripMenuItem
        Me.McRecalcA = New System.Windows.Forms.ToolStripMenuItem
        Me.McToolsOffA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpSolverA = New System.Windows.Forms.ToolStripMenuItem
        Me.McVagueHintA = New System.Windows.Forms.ToolStripMenuItem
        Me.McHintA = New System.Windows.Forms.ToolStripMenuItem
        Me.McStepA = New System.Windows.Forms.ToolStripMenuItem
        Me.McSinglesA = New System.Windows.Forms.ToolStripMenuItem
        Me.McSolveA = New System.Windows.Forms.ToolStripMenuItem
        Me.McResolveA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator
        Me.McSolveL1A = New System.Windows.Forms.ToolStripMenuItem
        Me.McSolveL2A = New System.Windows.Forms.ToolStripMenuItem
        Me.McSolveL3A = New System.Windows.Forms.ToolStripMenuItem
        Me.McSolveL4A = New System.Windows.Forms.ToolStripMenuItem
        Me.MpExtraA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpOptimizeA = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize1A = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize2A = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize3A = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize4A = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize5A = New System.Windows.Forms.ToolStripMenuItem
        Me.McScrambleA = New System.Windows.Forms.ToolStripMenuItem
        Me.McCanonicalGridA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.McOptionsA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.McCompactA = New System.Windows.Forms.ToolStripMenuItem
        Me.MpHelpA = New System.Windows.Forms.ToolStripMenuItem
        Me.McHelpIndexA = New System.Windows.Forms.ToolStripMenuItem
        Me.McHelpGarrinorA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.McHelpAboutA = New System.Windows.Forms.ToolStripMenuItem
        Me.SystemTrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TrayRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator
        Me.TrayExit = New System.Windows.Forms.ToolStripMenuItem
        Me.CompactMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MpFileC = New System.Windows.Forms.ToolStripMenuItem
        Me.McNewC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpRandomC = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom1C = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom2C = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom3C = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom4C = New System.Windows.Forms.ToolStripMenuItem
        Me.McRandom5C = New System.Windows.Forms.ToolStripMenuItem
        Me.McOpenC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAppendC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpWWWC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpSudoCueC = New System.Windows.Forms.ToolStripMenuItem
        Me.McNightmareC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPonyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteMildC = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteModestC = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteMeanC = New System.Windows.Forms.ToolStripMenuItem
        Me.McLiteManiacC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpUKC = New System.Windows.Forms.ToolStripMenuItem
        Me.McUKDailyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McUKExtremeC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpBBC = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBVeryEasyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBEasyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBMediumC = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBHardC = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBVeryHardC = New System.Windows.Forms.ToolStripMenuItem
        Me.McBBSuperHardC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpPlayrC = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyEasyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyMediumC = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyHardC = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyVeryHardC = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyFiendishC = New System.Windows.Forms.ToolStripMenuItem
        Me.McGabyExtremeC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpAusC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusEasyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusMediumC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusHardC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAusToughC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpRecentC = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU0C = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU1C = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU2C = New System.Windows.Forms.ToolStripMenuItem
        Me.McMRU3C = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.McSaveC = New System.Windows.Forms.ToolStripMenuItem
        Me.McSaveAsC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MpVariantC = New System.Windows.Forms.ToolStripMenuItem
        Me.McStandardC = New System.Windows.Forms.ToolStripMenuItem
        Me.McDiagonalsC = New System.Windows.Forms.ToolStripMenuItem
        Me.McWindokuC = New System.Windows.Forms.ToolStripMenuItem
        Me.McDisjointC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCenterDotC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAsteriskC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCloverC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPropertiesC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpPrintC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrint1C = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrint2C = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrint3C = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.McPlayC = New System.Windows.Forms.ToolStripMenuItem
        Me.McSetupC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.McExitC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpEditC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPen1C = New System.Windows.Forms.ToolStripMenuItem
        Me.McPen2C = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.McUndoC = New System.Windows.Forms.ToolStripMenuItem
        Me.McRedoC = New System.Windows.Forms.ToolStripMenuItem
        Me.McRestartC = New System.Windows.Forms.ToolStripMenuItem
        Me.McEraseC = New System.Windows.Forms.ToolStripMenuItem
        Me.McConfirmC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.McCopyC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyFilledC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyMarksC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopySolutionC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyMergedC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.McPasteC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPasteReplaceC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPasteAppendC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.McCopyLogShortC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCopyLogLongC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpCollectionC = New System.Windows.Forms.ToolStripMenuItem
        Me.McNextC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPrevC = New System.Windows.Forms.ToolStripMenuItem
        Me.McJumpToC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.McDeleteC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.McRateFileC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCanonicalFileC = New System.Windows.Forms.ToolStripMenuItem
        Me.McQuickSolveC = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimizeFileC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpViewC = New System.Windows.Forms.ToolStripMenuItem
        Me.McAnalyzeC = New System.Windows.Forms.ToolStripMenuItem
        Me.McTravelingPairsC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpToolsC = New System.Windows.Forms.ToolStripMenuItem
        Me.McFocusC = New System.Windows.Forms.ToolStripMenuItem
        Me.McHatchC = New System.Windows.Forms.ToolStripMenuItem
        Me.McWatchC = New System.Windows.Forms.ToolStripMenuItem
        Me.McColorC = New System.Windows.Forms.ToolStripMenuItem
        Me.McLinksC = New System.Windows.Forms.ToolStripMenuItem
        Me.McMarkupC = New System.Windows.Forms.ToolStripMenuItem
        Me.McUltraC = New System.Windows.Forms.ToolStripMenuItem
        Me.McPeersC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.McUncolorC = New System.Windows.Forms.ToolStripMenuItem
        Me.McRecalcC = New System.Windows.Forms.ToolStripMenuItem
        Me.McToolsOffC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpSolverC = New System.Windows.Forms.ToolStripMenuItem
        Me.McVagueHintC = New System.Windows.Forms.ToolStripMenuItem
        Me.McHintC = New System.Windows.Forms.ToolStripMenuItem
        Me.McStepC = New System.Windows.Forms.ToolStripMenuItem
        Me.McSinglesC = New System.Windows.Forms.ToolStripMenuItem
        Me.McSolveC = New System.Windows.Forms.ToolStripMenuItem
        Me.McResolveC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpExtraC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpOptimizeC = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize1C = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize2C = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize3C = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize4C = New System.Windows.Forms.ToolStripMenuItem
        Me.McOptimize5C = New System.Windows.Forms.ToolStripMenuItem
        Me.McScrambleC = New System.Windows.Forms.ToolStripMenuItem
        Me.McCanonicalGridC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.McOptionsC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.McCompactC = New System.Windows.Forms.ToolStripMenuItem
        Me.MpHelpC = New System.Windows.Forms.ToolStripMenuItem
        Me.McHelpIndexC = New System.Windows.Forms.ToolStripMenuItem
        Me.McHelpGarrinorC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.McHelpAboutC = New System.Windows.Forms.ToolStripMenuItem
        Me.PopupMenu = New System.Windows.Forms.PictureBox
        Me.Background8 = New System.Windows.Forms.PictureBox
        Me.Background7 = New System.Windows.Forms.PictureBox
        Me.Background6 = New System.Windows.Forms.PictureBox
        Me.Background5 = New System.Windows.Forms.PictureBox
        Me.Background2 = New System.Windows.Forms.PictureBox
        Me.Background4 = New System.Windows.Forms.PictureBox
        Me.Background3 = New System.Windows.Forms.PictureBox
        Me.Background1 = New System.Windows.Forms.PictureBox
        Me.PrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.MpTagsA = New System.Windows.Forms.ToolStripMenuItem
        Me.McTagsNoneA = New System.Windows.Forms.ToolStripMenuItem
        Me.McTagsPhpBBA = New System.Windows.Forms.ToolStripMenuItem
        Me.McTagsDiscussA = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.TrayMenu.SuspendLayout()
        Me.CompactMenu.SuspendLayout()
        CType(Me.PopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Background1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.DefaultExt = "sdk"
        Me.SaveFileDialog.Filter = "Sudoku Games|*.sdk|Sudoku Game Progress|*.sdx"
        Me.SaveFileDialog.Title = "Save Sudoku Game"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "sdk"
        Me.OpenFileDialog.Filter = "Sudoku Games|*.sdk;*.sdm;*.ss;*.sdx;*.sds;*.txt"
        Me.OpenFileDialog.Title = "Open Sudoku Game"
        '
        'LabelAttempts
        '
        Me.LabelAttempts.Location = New System.Drawing.Point(161, 68)
        Me.LabelAttempts.Name = "LabelAttempts"
        Me.LabelAttempts.Size = New System.Drawing.Size(84, 16)
        Me.LabelAttempts.TabIndex = 23
        Me.LabelAttempts.Text = "Attempts: 999"
        Me.LabelAttempts.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(113, 92)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(168, 32)
        Me.ButtonCancel.TabIndex = 22
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MpFileA, Me.MpEditA, Me.MpCollectionA, Me.MpViewA, Me.MpToolsA, Me.MpSolverA, Me.MpExtraA, Me.MpHelpA})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(431, 24)
        Me.MenuStrip1.TabIndex = 33
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MpFileA
        '
        Me.MpFileA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McNewA, Me.MpRandomA, Me.McOpenA, Me.McAppendA, Me.MpWWWA, Me.MpRecentA, Me.ToolStripMenuItem11, Me.McSaveA, Me.McSaveAsA, Me.ToolStripMenuItem12, Me.MpVariantA, Me.McPropertiesA, Me.MpPreviewA, Me.MpPrintA, Me.ToolStripMenuItem13, Me.McPlayA, Me.McSetupA, Me.ToolStripMenuItem14, Me.McExitA})
        Me.MpFileA.Name = "MpFileA"
        Me.MpFileA.Size = New System.Drawing.Size(35, 20)
        Me.MpFileA.Text = "&File"
        '
        'McNewA
        '
        Me.McNewA.Image = Global.Sudoku.My.Resources.Resources.NewDocumentHS
        Me.McNewA.Name = "McNewA"
        Me.McNewA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.McNewA.Size = New System.Drawing.Size(165, 22)
        Me.McNewA.Text = "&New Setup"
        '
        'MpRandomA
        '
        Me.MpRandomA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McRandom1A, Me.McRandom2A, Me.McRandom3A, Me.McRandom4A, Me.McRandom5A})
        Me.MpRandomA.Name = "MpRandomA"
        Me.MpRandomA.Size = New System.Drawing.Size(165, 22)
        Me.MpRandomA.Text = "New &Random"
        '
        'McRandom1A
        '
        Me.McRandom1A.Name = "McRandom1A"
        Me.McRandom1A.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.McRandom1A.Size = New System.Drawing.Size(176, 22)
        Me.McRandom1A.Text = "Level 1"
        '
        'McRandom2A
        '
        Me.McRandom2A.Name = "McRandom2A"
        Me.McRandom2A.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.McRandom2A.Size = New System.Drawing.Size(176, 22)
        Me.McRandom2A.Text = "Level 2"
        '
        'McRandom3A
        '
        Me.McRandom3A.Name = "McRandom3A"
        Me.McRandom3A.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.McRandom3A.Size = New System.Drawing.Size(176, 22)
        Me.McRandom3A.Text = "Level 3"
        '
        'McRandom4A
        '
        Me.McRandom4A.Name = "McRandom4A"
        Me.McRandom4A.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.McRandom4A.Size = New System.Drawing.Size(176, 22)
        Me.McRandom4A.Text = "Level 4"
        '
        'McRandom5A
        '
        Me.McRandom5A.Name = "McRandom5A"
        Me.McRandom5A.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.McRandom5A.Size = New System.Drawing.Size(176, 22)
        Me.McRandom5A.Text = "Level 5"
        '
        'McOpenA
        '
        Me.McOpenA.Image = Global.Sudoku.My.Resources.Resources.openHS
        Me.McOpenA.Name = "McOpenA"
        Me.McOpenA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.McOpenA.Size = New System.Drawing.Size(165, 22)
        Me.McOpenA.Text = "&Open..."
        '
        'McAppendA
        '
        Me.McAppendA.Name = "McAppendA"
        Me.McAppendA.Size = New System.Drawing.Size(165, 22)
        Me.McAppendA.Text = "&Append..."
        '
        'MpWWWA
        '
        Me.MpWWWA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MpSudocue, Me.MpUK, Me.MpBBA, Me.MpPlayr, Me.MpAus})
        Me.MpWWWA.Image = Global.Sudoku.My.Resources.Resources.Web
        Me.MpWWWA.Name = "MpWWWA"
        Me.MpWWWA.Size = New System.Drawing.Size(165, 22)
        Me.MpWWWA.Text = "Open &WWW"
        '
        'MpSudocue
        '
        Me.MpSudocue.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McNightmareA, Me.McPonyA, Me.McLiteMildA, Me.McLiteModestA, Me.McLiteMeanA, Me.McLiteManiacA})
        Me.MpSudocue.Name = "MpSudocue"
        Me.MpSudocue.Size = New System.Drawing.Size(187, 22)
        Me.MpSudocue.Text = "www.puzzlehub.example"
        '
        'McNightmareA
        '
        Me.McNightmareA.Name = "McNightmareA"
        Me.McNightmareA.Size = New System.Drawing.Size(162, 22)
        Me.McNightmareA.Text = "Daily Nightmare"
        '
        'McPonyA
        '
        Me.McPonyA.Name = "McPonyA"
        Me.McPonyA.Size = New System.Drawing.Size(162, 22)
        Me.McPonyA.Text = "One-Trick Pony"
        '
        'McLiteMildA
        '
        Me.McLiteMildA.Name = "McLiteMildA"
        Me.McLiteMildA.Size = New System.Drawing.Size(162, 22)
        Me.McLiteMildA.Text = "Daily Lite - Mild"
        '
        'McLiteModestA
        '
        Me.McLiteModestA.Name = "McLiteModestA"
        Me.McLiteModestA.Size = New System.Drawing.Size(162, 22)
        Me.McLiteModestA.Text = "Daily Lite - Modest"
        '
        'McLiteMeanA
        '
        Me.McLiteMeanA.Name = "McLiteMeanA"
        Me.McLiteMeanA.Size = New System.Drawing.Size(162, 22)
        Me.McLiteMeanA.Text = "Daily Lite - Mean"
        '
        'McLiteManiacA
        '
        Me.McLiteManiacA.Name = "McLiteManiacA"
        Me.McLiteManiacA.Size = New System.Drawing.Size(162, 22)
        Me.McLiteManiacA.Text = "Daily Lite - Maniac"
        '
        'MpUK
        '
        Me.MpUK.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McUKDailyA, Me.McUKExtremeA})
        Me.MpUK.Name = "MpUK"
        Me.MpUK.Size = New System.Drawing.Size(187, 22)
        Me.MpUK.Text = "www.sudoku.org.uk"
        '
        'McUKDailyA
        '
        Me.McUKDailyA.Name = "McUKDailyA"
        Me.McUKDailyA.Size = New System.Drawing.Size(152, 22)
        Me.McUKDailyA.Text = "Daily Sudoku"
        '
        'McUKExtremeA
        '
        Me.McUKExtremeA.Name = "McUKExtremeA"
        Me.McUKExtremeA.Size = New System.Drawing.Size(152, 22)
        Me.McUKExtremeA.Text = "Weekly Extreme"
        '
        'MpBBA
        '
        Me.MpBBA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McBBVeryEasyA, Me.McBBEasyA, Me.McBBMediumA, Me.McBBHardA, Me.McBBVeryHardA, Me.McBBSuperHardA})
        Me.MpBBA.Name = "MpBBA"
        Me.MpBBA.Size = New System.Drawing.Size(187, 22)
        Me.MpBBA.Text = "www.brainbashers.com"
        '
        'McBBVeryEasyA
        '
        Me.McBBVeryEasyA.Name = "McBBVeryEasyA"
        Me.McBBVeryEasyA.Size = New System.Drawing.Size(128, 22)
        Me.McBBVeryEasyA.Text = "Very Easy"
        '
        'McBBEasyA
        '
        Me.McBBEasyA.Name = "McBBEasyA"
        Me.McBBEasyA.Size = New System.Drawing.Size(128, 22)
        Me.McBBEasyA.Text = "Easy"
        '
        'McBBMediumA
        '
        Me.McBBMediumA.Name = "McBBMediumA"
        Me.McBBMediumA.Size = New System.Drawing.Size(128, 22)
        Me.McBBMediumA.Text = "Medium"
        '
        'McBBHardA
        '
        Me.McBBHardA.Name = "McBBHardA"
        Me.McBBHardA.Size = New System.Drawing.Size(128, 22)
        Me.McBBHardA.Text = "Hard"
        '
        'McBBVeryHardA
        '
        Me.McBBVeryHardA.Name = "McBBVeryHardA"
        Me.McBBVeryHardA.Size = New System.Drawing.Size(128, 22)
        Me.McBBVeryHardA.Text = "Very Hard"
        '
        'McBBSuperHardA
        '
        Me.McBBSuperHardA.Name = "McBBSuperHardA"
        Me.McBBSuperHardA.Size = New System.Drawing.Size(128, 22)
        Me.McBBSuperHardA.Text = "Super Hard"
        '
        'MpPlayr
        '
        Me.MpPlayr.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McGabyEasyA, Me.McGabyMediumA, Me.McGabyHardA, Me.McGabyVeryHardA, Me.McGabyFiendishA, Me.McGabyExtremeA})
        Me.MpPlayr.Name = "MpPlayr"
        Me.MpPlayr.Size = New System.Drawing.Size(187, 22)
        Me.MpPlayr.Text = "www.playr.co.uk"
        '
        'McGabyEasyA
        '
        Me.McGabyEasyA.Name = "McGabyEasyA"
        Me.McGabyEasyA.Size = New System.Drawing.Size(122, 22)
        Me.McGabyEasyA.Text = "Easy"
        '
        'McGabyMediumA
        '
        Me.McGabyMediumA.Name = "McGabyMediumA"
        Me.McGabyMediumA.Size = New System.Drawing.Size(122, 22)
        Me.McGabyMediumA.Text = "Medium"
        '
        'McGabyHardA
        '
        Me.McGabyHardA.Name = "McGabyHardA"
        Me.McGabyHardA.Size = New System.Drawing.Size(122, 22)
        Me.McGabyHardA.Text = "Hard"
        '
        'McGabyVeryHardA
        '
        Me.McGabyVeryHardA.Name = "McGabyVeryHardA"
        Me.McGabyVeryHardA.Size = New System.Drawing.Size(122, 22)
        Me.McGabyVeryHardA.Text = "Very Hard"
        '
        'McGabyFiendishA
        '
        Me.McGabyFiendishA.Name = "McGabyFiendishA"
        Me.McGabyFiendishA.Size = New System.Drawing.Size(122, 22)
        Me.McGabyFiendishA.Text = "Fiendish"
        '
        'McGabyExtremeA
        '
        Me.McGabyExtremeA.Name = "McGabyExtremeA"
        Me.McGabyExtremeA.Size = New System.Drawing.Size(122, 22)
        Me.McGabyExtremeA.Text = "Extreme"
        '
        'MpAus
        '
        Me.MpAus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McAusEasyA, Me.McAusMediumA, Me.McAusHardA, Me.McAusToughA})
        Me.MpAus.Name = "MpAus"
        Me.MpAus.Size = New System.Drawing.Size(187, 22)
        Me.MpAus.Text = "www.sudoku.com.au"
        '
        'McAusEasyA
        '
        Me.McAusEasyA.Name = "McAusEasyA"
        Me.McAusEasyA.Size = New System.Drawing.Size(110, 22)
        Me.McAusEasyA.Text = "Easy"
        '
        'McAusMediumA
        '
        Me.McAusMediumA.Name = "McAusMediumA"
        Me.McAusMediumA.Size = New System.Drawing.Size(110, 22)
        Me.McAusMediumA.Text = "Medium"
        '
        'McAusHardA
        '
        Me.McAusHardA.Name = "McAusHardA"
        Me.McAusHardA.Size = New System.Drawing.Size(110, 22)
        Me.McAusHardA.Text = "Hard"
        '
        'McAusToughA
        '
        Me.McAusToughA.Name = "McAusToughA"
        Me.McAusToughA.Size = New System.Drawing.Size(110, 22)
        Me.McAusToughA.Text = "Tough"
        '
        'MpRecentA
        '
        Me.MpRecentA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McMRU0A, Me.McMRU1A, Me.McMRU2A, Me.McMRU3A})
        Me.MpRecentA.Name = "MpRecentA"
        Me.MpRecentA.Size = New System.Drawing.Size(165, 22)
        Me.MpRecentA.Text = "Recent &Files"
        '
        'McMRU0A
        '
        Me.McMRU0A.Name = "McMRU0A"
        Me.McMRU0A.Size = New System.Drawing.Size(102, 22)
        Me.McMRU0A.Text = "MRU0"
        '
        'McMRU1A
        '
        Me.McMRU1A.Name = "McMRU1A"
        Me.McMRU1A.Size = New System.Drawing.Size(102, 22)
        Me.McMRU1A.Text = "MRU1"
        '
        'McMRU2A
        '
        Me.McMRU2A.Name = "McMRU2A"
        Me.McMRU2A.Size = New System.Drawing.Size(102, 22)
        Me.McMRU2A.Text = "MRU2"
        '
        'McMRU3A
        '
        Me.McMRU3A.Name = "McMRU3A"
        Me.McMRU3A.Size = New System.Drawing.Size(102, 22)
        Me.McMRU3A.Text = "MRU3"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(162, 6)
        '
        'McSaveA
        '
        Me.McSaveA.Image = Global.Sudoku.My.Resources.Resources.saveHS
        Me.McSaveA.Name = "McSaveA"
        Me.McSaveA.Size = New System.Drawing.Size(165, 22)
        Me.McSaveA.Text = "&Save"
        '
        'McSaveAsA
        '
        Me.McSaveAsA.Name = "McSaveAsA"
        Me.McSaveAsA.Size = New System.Drawing.Size(165, 22)
        Me.McSaveAsA.Text = "Sa&ve As..."
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(162, 6)
        '
        'MpVariantA
        '
        Me.MpVariantA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McStandardA, Me.McDiagonalsA, Me.McWindokuA, Me.McWindokuXA, Me.McDisjointA, Me.McCenterDotA, Me.McAsteriskA, Me.McCloverA, Me.McCloverXA})
        Me.MpVariantA.Name = "MpVariantA"
        Me.MpVariantA.Size = New System.Drawing.Size(165, 22)
        Me.MpVariantA.Text = "&Variant"
        '
        'McStandardA
        '
        Me.McStandardA.Name = "McStandardA"
        Me.McStandardA.Size = New System.Drawing.Size(147, 22)
        Me.McStandardA.Text = "Standard"
        '
        'McDiagonalsA
        '
        Me.McDiagonalsA.Name = "McDiagonalsA"
        Me.McDiagonalsA.Size = New System.Drawing.Size(147, 22)
        Me.McDiagonalsA.Text = "Diagonals (X)"
        '
        'McWindokuA
        '
        Me.McWindokuA.Name = "McWindokuA"
        Me.McWindokuA.Size = New System.Drawing.Size(147, 22)
        Me.McWindokuA.Text = "Windoku (NRC)"
        '
        'McWindokuXA
        '
        Me.McWindokuXA.Name = "McWindokuXA"
        Me.McWindokuXA.Size = New System.Drawing.Size(147, 22)
        Me.McWindokuXA.Text = "Windoku X"
        '
        'McDisjointA
        '
        Me.McDisjointA.Name = "McDisjointA"
        Me.McDisjointA.Size = New System.Drawing.Size(147, 22)
        Me.McDisjointA.Text = "Disjoint Groups"
        '
        'McCenterDotA
        '
        Me.McCenterDotA.Name = "McCenterDotA"
        Me.McCenterDotA.Size = New System.Drawing.Size(147, 22)
        Me.McCenterDotA.Text = "Center Dot"
        '
        'McAsteriskA
        '
        Me.McAsteriskA.Name = "McAsteriskA"
        Me.McAsteriskA.Size = New System.Drawing.Size(147, 22)
        Me.McAsteriskA.Text = "Asterisk"
        '
        'McCloverA
        '
        Me.McCloverA.Name = "McCloverA"
        Me.McCloverA.Size = New System.Drawing.Size(147, 22)
        Me.McCloverA.Text = "Clover"
        '
        'McCloverXA
        '
        Me.McCloverXA.Name = "McCloverXA"
        Me.McCloverXA.Size = New System.Drawing.Size(147, 22)
        Me.McCloverXA.Text = "Clover X"
        '
        'McPropertiesA
        '
        Me.McPropertiesA.Image = Global.Sudoku.My.Resources.Resources.PropertiesHS
        Me.McPropertiesA.Name = "McPropertiesA"
        Me.McPropertiesA.Size = New System.Drawing.Size(165, 22)
        Me.McPropertiesA.Text = "&Properties..."
        '
        'MpPreviewA
        '
        Me.MpPreviewA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mcPreview1, Me.mcPreview2, Me.mcPreview3})
        Me.MpPreviewA.Image = Global.Sudoku.My.Resources.Resources.PrintPreviewHS
        Me.MpPreviewA.Name = "MpPreviewA"
        Me.MpPreviewA.Size = New System.Drawing.Size(165, 22)
        Me.MpPreviewA.Text = "Print Preview"
        '
        'mcPreview1
        '
        Me.mcPreview1.Name = "mcPreview1"
        Me.mcPreview1.Size = New System.Drawing.Size(248, 22)
        Me.mcPreview1.Text = "Original Puzzle..."
        '
        'mcPreview2
        '
        Me.mcPreview2.Name = "mcPreview2"
        Me.mcPreview2.Size = New System.Drawing.Size(248, 22)
        Me.mcPreview2.Text = "Current state without pencilmarks..."
        '
        'mcPreview3
        '
        Me.mcPreview3.Name = "mcPreview3"
        Me.mcPreview3.Size = New System.Drawing.Size(248, 22)
        Me.mcPreview3.Text = "Current state with pencilmarks..."
        '
        'MpPrintA
        '
        Me.MpPrintA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McPrint1, Me.McPrint2, Me.McPrint3})
        Me.MpPrintA.Image = Global.Sudoku.My.Resources.Resources.PrintHS
        Me.MpPrintA.Name = "MpPrintA"
        Me.MpPrintA.Size = New System.Drawing.Size(165, 22)
        Me.MpPrintA.Text = "Pr&int"
        '
        'McPrint1
        '
        Me.McPrint1.Name = "McPrint1"
        Me.McPrint1.Size = New System.Drawing.Size(248, 22)
        Me.McPrint1.Text = "Original Puzzle..."
        '
        'McPrint2
        '
        Me.McPrint2.Name = "McPrint2"
        Me.McPrint2.Size = New System.Drawing.Size(248, 22)
        Me.McPrint2.Text = "Current state without pencilmarks..."
        '
        'McPrint3
        '
        Me.McPrint3.Name = "McPrint3"
        Me.McPrint3.Size = New System.Drawing.Size(248, 22)
        Me.McPrint3.Text = "Current state with pencilmarks..."
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(162, 6)
        '
        'McPlayA
        '
        Me.McPlayA.Name = "McPlayA"
        Me.McPlayA.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.McPlayA.Size = New System.Drawing.Size(165, 22)
        Me.McPlayA.Text = "P&lay"
        '
        'McSetupA
        '
        Me.McSetupA.Name = "McSetupA"
        Me.McSetupA.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.McSetupA.Size = New System.Drawing.Size(165, 22)
        Me.McSetupA.Text = "Set&up"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(162, 6)
        '
        'McExitA
        '
        Me.McExitA.Name = "McExitA"
        Me.McExitA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.McExitA.Size = New System.Drawing.Size(165, 22)
        Me.McExitA.Text = "E&xit"
        '
        'MpEditA
        '
        Me.MpEditA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McPen1A, Me.McPen2A, Me.ToolStripMenuItem6, Me.McUndoA, Me.McRedoA, Me.McRestartA, Me.McEraseA, Me.McConfirmA, Me.ToolStripMenuItem7, Me.McCopyA, Me.McCopyFilledA, Me.McCopyMarksA, Me.McCopyRNA, Me.McCopyCNA, Me.McCopySolutionA, Me.McCopyMergedA, Me.ToolStripMenuItem8, Me.McPasteA, Me.McPasteReplaceA, Me.McPasteAppendA, Me.ToolStripMenuItem9, Me.McCopyLogShortA, Me.McCopyLogLongA})
        Me.MpEditA.Name = "MpEditA"
        Me.MpEditA.Size = New System.Drawing.Size(37, 20)
        Me.MpEditA.Text = "&Edit"
        '
        'McPen1A
        '
        Me.McPen1A.Name = "McPen1A"
        Me.McPen1A.Size = New System.Drawing.Size(170, 22)
        Me.McPen1A.Text = "Use Pen &1"
        '
        'McPen2A
        '
        Me.McPen2A.Name = "McPen2A"
        Me.McPen2A.Size = New System.Drawing.Size(170, 22)
        Me.McPen2A.Text = "Use Pen &2"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(167, 6)
        '
        'McUndoA
        '
        Me.McUndoA.Image = Global.Sudoku.My.Resources.Resources.Edit_UndoHS
        Me.McUndoA.Name = "McUndoA"
        Me.McUndoA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.McUndoA.Size = New System.Drawing.Size(170, 22)
        Me.McUndoA.Text = "&Undo"
        '
        'McRedoA
        '
        Me.McRedoA.Image = Global.Sudoku.My.Resources.Resources.Edit_RedoHS
        Me.McRedoA.Name = "McRedoA"
        Me.McRedoA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.McRedoA.Size = New System.Drawing.Size(170, 22)
        Me.McRedoA.Text = "&Redo"
        '
        'McRestartA
        '
        Me.McRestartA.Image = Global.Sudoku.My.Resources.Resources.RestartHS
        Me.McRestartA.Name = "McRestartA"
        Me.McRestartA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.McRestartA.Size = New System.Drawing.Size(170, 22)
        Me.McRestartA.Text = "R&estart"
        '
        'McEraseA
        '
        Me.McEraseA.Name = "McEraseA"
        Me.McEraseA.Size = New System.Drawing.Size(170, 22)
        Me.McEraseA.Text = "&Erase Pen 2"
        '
        'McConfirmA
        '
        Me.McConfirmA.Name = "McConfirmA"
        Me.McConfirmA.Size = New System.Drawing.Size(170, 22)
        Me.McConfirmA.Text = "&Confirm Pen 2"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(167, 6)
        '
        'McCopyA
        '
        Me.McCopyA.Image = Global.Sudoku.My.Resources.Resources.CopyHS
        Me.McCopyA.Name = "McCopyA"
        Me.McCopyA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.McCopyA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyA.Text = "Copy C&lues"
        '
        'McCopyFilledA
        '
        Me.McCopyFilledA.Name = "McCopyFilledA"
        Me.McCopyFilledA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.McCopyFilledA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyFilledA.Text = "Copy &Filled"
        '
        'McCopyMarksA
        '
        Me.McCopyMarksA.Name = "McCopyMarksA"
        Me.McCopyMarksA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.McCopyMarksA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyMarksA.Text = "Copy &Marks"
        '
        'McCopyRNA
        '
        Me.McCopyRNA.Name = "McCopyRNA"
        Me.McCopyRNA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyRNA.Text = "Copy RN View"
        '
        'McCopyCNA
        '
        Me.McCopyCNA.Name = "McCopyCNA"
        Me.McCopyCNA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyCNA.Text = "Copy CN View"
        '
        'McCopySolutionA
        '
        Me.McCopySolutionA.Name = "McCopySolutionA"
        Me.McCopySolutionA.Size = New System.Drawing.Size(170, 22)
        Me.McCopySolutionA.Text = "Copy &Solution"
        '
        'McCopyMergedA
        '
        Me.McCopyMergedA.Name = "McCopyMergedA"
        Me.McCopyMergedA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyMergedA.Text = "Copy Mer&ged"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(167, 6)
        '
        'McPasteA
        '
        Me.McPasteA.Image = Global.Sudoku.My.Resources.Resources.PasteHS
        Me.McPasteA.Name = "McPasteA"
        Me.McPasteA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.McPasteA.Size = New System.Drawing.Size(170, 22)
        Me.McPasteA.Text = "Paste"
        '
        'McPasteReplaceA
        '
        Me.McPasteReplaceA.Name = "McPasteReplaceA"
        Me.McPasteReplaceA.Size = New System.Drawing.Size(170, 22)
        Me.McPasteReplaceA.Text = "Paste Replace"
        '
        'McPasteAppendA
        '
        Me.McPasteAppendA.Name = "McPasteAppendA"
        Me.McPasteAppendA.Size = New System.Drawing.Size(170, 22)
        Me.McPasteAppendA.Text = "Paste Append"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(167, 6)
        '
        'McCopyLogShortA
        '
        Me.McCopyLogShortA.Name = "McCopyLogShortA"
        Me.McCopyLogShortA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyLogShortA.Text = "Copy Log Short"
        '
        'McCopyLogLongA
        '
        Me.McCopyLogLongA.Name = "McCopyLogLongA"
        Me.McCopyLogLongA.Size = New System.Drawing.Size(170, 22)
        Me.McCopyLogLongA.Text = "Copy Log Long"
        '
        'MpCollectionA
        '
        Me.MpCollectionA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McNextA, Me.McPrevA, Me.McJumpToA, Me.ToolStripMenuItem4, Me.McDeleteA, Me.ToolStripMenuItem5, Me.McRateFileA, Me.McCanonicalFileA, Me.McQuickSolveA, Me.McOptimizeFileA})
        Me.MpCollectionA.Name = "MpCollectionA"
        Me.MpCollectionA.Size = New System.Drawing.Size(65, 20)
        Me.MpCollectionA.Text = "&Collection"
        Me.MpCollectionA.ToolTipText = "Menu available when a collection is open"
        '
        'McNextA
        '
        Me.McNextA.Image = Global.Sudoku.My.Resources.Resources.NextPuzzle
        Me.McNextA.Name = "McNextA"
        Me.McNextA.ShortcutKeyDisplayString = "Page Down"
        Me.McNextA.Size = New System.Drawing.Size(186, 22)
        Me.McNextA.Text = "&Next"
        '
        'McPrevA
        '
        Me.McPrevA.Image = Global.Sudoku.My.Resources.Resources.PreviousPuzzle
        Me.McPrevA.Name = "McPrevA"
        Me.McPrevA.ShortcutKeyDisplayString = "Page Up"
        Me.McPrevA.Size = New System.Drawing.Size(186, 22)
        Me.McPrevA.Text = "&Previous"
        '
        'McJumpToA
        '
        Me.McJumpToA.Name = "McJumpToA"
        Me.McJumpToA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.McJumpToA.Size = New System.Drawing.Size(186, 22)
        Me.McJumpToA.Text = "&Jump To..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(183, 6)
        '
        'McDeleteA
        '
        Me.McDeleteA.Image = Global.Sudoku.My.Resources.Resources.DeleteHS
        Me.McDeleteA.Name = "McDeleteA"
        Me.McDeleteA.Size = New System.Drawing.Size(186, 22)
        Me.McDeleteA.Text = "Remove Current Puzzle"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(183, 6)
        '
        'McRateFileA
        '
        Me.McRateFileA.Name = "McRateFileA"
        Me.McRateFileA.Size = New System.Drawing.Size(186, 22)
        Me.McRateFileA.Text = "&Rate..."
        '
        'McCanonicalFileA
        '
        Me.McCanonicalFileA.Name = "McCanonicalFileA"
        Me.McCanonicalFileA.Size = New System.Drawing.Size(186, 22)
        Me.McCanonicalFileA.Text = "&Canonicalize..."
        '
        'McQuickSolveA
        '
        Me.McQuickSolveA.Name = "McQuickSolveA"
        Me.McQuickSolveA.Size = New System.Drawing.Size(186, 22)
        Me.McQuickSolveA.Text = "&Quick Solve..."
        Me.McQuickSolveA.Visible = False
        '
        'McOptimizeFileA
        '
        Me.McOptimizeFileA.Name = "McOptimizeFileA"
        Me.McOptimizeFileA.Size = New System.Drawing.Size(186, 22)
        Me.McOptimizeFileA.Text = "&Optimize..."
        '
        'MpViewA
        '
        Me.MpViewA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McAnalyzeA, Me.McTravelingPairsA, Me.ToolStripMenuItem16, Me.McNormalViewA, Me.McRNViewA, Me.McCNViewA})
        Me.MpViewA.Name = "MpViewA"
        Me.MpViewA.Size = New System.Drawing.Size(41, 20)
        Me.MpViewA.Text = "&View"
        '
        'McAnalyzeA
        '
        Me.McAnalyzeA.Image = Global.Sudoku.My.Resources.Resources.Book_openHS
        Me.McAnalyzeA.Name = "McAnalyzeA"
        Me.McAnalyzeA.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.McAnalyzeA.Size = New System.Drawing.Size(176, 22)
        Me.McAnalyzeA.Text = "&Solver Log"
        '
        'McTravelingPairsA
        '
        Me.McTravelingPairsA.Name = "McTravelingPairsA"
        Me.McTravelingPairsA.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.McTravelingPairsA.Size = New System.Drawing.Size(176, 22)
        Me.McTravelingPairsA.Text = "&Braid Analysis"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(173, 6)
        '
        'McNormalViewA
        '
        Me.McNormalViewA.Checked = True
        Me.McNormalViewA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.McNormalViewA.Name = "McNormalViewA"
        Me.McNormalViewA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.McNormalViewA.Size = New System.Drawing.Size(176, 22)
        Me.McNormalViewA.Text = "&Normal View"
        '
        'McRNViewA
        '
        Me.McRNViewA.Name = "McRNViewA"
        Me.McRNViewA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.McRNViewA.Size = New System.Drawing.Size(176, 22)
        Me.McRNViewA.Text = "&RN View"
        '
        'McCNViewA
        '
        Me.McCNViewA.Name = "McCNViewA"
        Me.McCNViewA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.McCNViewA.Size = New System.Drawing.Size(176, 22)
        Me.McCNViewA.Text = "&CN View"
        '
        'MpToolsA
        '
        Me.MpToolsA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McFocusA, Me.McHatchA, Me.McWatchA, Me.McColorA, Me.McLinksA, Me.McMarkupA, Me.McUltraA, Me.McPeersA, Me.ToolStripMenuItem10, Me.McUncolorA, Me.McRecalcA, Me.McToolsOffA})
        Me.MpToolsA.Name = "MpToolsA"
        Me.MpToolsA.Size = New System.Drawing.Size(44, 20)
        Me.MpToolsA.Text = "&Tools"
        '
        'McFocusA
        '
        Me.McFocusA.Name = "McFocusA"
        Me.McFocusA.ShortcutKeyDisplayString = "F"
        Me.McFocusA.Size = New System.Drawing.Size(179, 22)
        Me.McFocusA.Text = "&Focus"
        '
        'McHatchA
        '
        Me.McHatchA.Name = "McHatchA"
        Me.McHatchA.ShortcutKeyDisplayString = "H"
        Me.McHatchA.Size = New System.Drawing.Size(179, 22)
        Me.McHatchA.Text = "&Hatch"
        '
        'McWatchA
        '
        Me.McWatchA.Name = "McWatchA"
        Me.McWatchA.ShortcutKeyDisplayString = "W"
        Me.McWatchA.Size = New System.Drawing.Size(179, 22)
        Me.McWatchA.Text = "&Watch"
        '
        'McColorA
        '
        Me.McColorA.Name = "McColorA"
        Me.McColorA.ShortcutKeyDisplayString = "C"
        Me.McColorA.Size = New System.Drawing.Size(179, 22)
        Me.McColorA.Text = "&Color"
        '
        'McLinksA
        '
        Me.McLinksA.Name = "McLinksA"
        Me.McLinksA.ShortcutKeyDisplayString = "L"
        Me.McLinksA.Size = New System.Drawing.Size(179, 22)
        Me.McLinksA.Text = "&Links"
        '
        'McMarkupA
        '
        Me.McMarkupA.Name = "McMarkupA"
        Me.McMarkupA.ShortcutKeyDisplayString = "M"
        Me.McMarkupA.Size = New System.Drawing.Size(179, 22)
        Me.McMarkupA.Text = "&Markup"
        '
        'McUltraA
        '
        Me.McUltraA.Name = "McUltraA"
        Me.McUltraA.ShortcutKeyDisplayString = "U"
        Me.McUltraA.Size = New System.Drawing.Size(179, 22)
        Me.McUltraA.Text = "&Ultra Color"
        '
        'McPeersA
        '
        Me.McPeersA.Name = "McPeersA"
        Me.McPeersA.ShortcutKeyDisplayString = "P"
        Me.McPeersA.Size = New System.Drawing.Size(179, 22)
        Me.McPeersA.Text = "&Peers"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(176, 6)
        '
        'McUncolorA
        '
        Me.McUncolorA.Name = "McUncolorA"
        Me.McUncolorA.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.McUncolorA.Size = New System.Drawing.Size(179, 22)
        Me.McUncolorA.Text = "&Remove Colors"
        '
        'McRecalcA
        '
        Me.McRecalcA.Image = Global.Sudoku.My.Resources.Resources.RefreshDocViewHS
        Me.McRecalcA.Name = "McRecalcA"
        Me.McRecalcA.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.McRecalcA.Size = New System.Drawing.Size(179, 22)
        Me.McRecalcA.Text = "R&ecalculate Marks"
        '
        'McToolsOffA
        '
        Me.McToolsOffA.Name = "McToolsOffA"
        Me.McToolsOffA.ShortcutKeyDisplayString = "Esc"
        Me.McToolsOffA.Size = New System.Drawing.Size(179, 22)
        Me.McToolsOffA.Text = "&All Tools Off"
        '
        'MpSolverA
        '
        Me.MpSolverA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McVagueHintA, Me.McHintA, Me.McStepA, Me.McSinglesA, Me.McSolveA, Me.McResolveA, Me.ToolStripMenuItem17, Me.McSolveL1A, Me.McSolveL2A, Me.McSolveL3A, Me.McSolveL4A})
        Me.MpSolverA.Name = "MpSolverA"
        Me.MpSolverA.Size = New System.Drawing.Size(49, 20)
        Me.MpSolverA.Text = "&Solver"
        '
        'McVagueHintA
        '
        Me.McVagueHintA.Image = Global.Sudoku.My.Resources.Resources.VagueHint
        Me.McVagueHintA.Name = "McVagueHintA"
        Me.McVagueHintA.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.McVagueHintA.Size = New System.Drawing.Size(193, 22)
        Me.McVagueHintA.Text = "&Vague Hint"
        '
        'McHintA
        '
        Me.McHintA.Image = Global.Sudoku.My.Resources.Resources.Help2
        Me.McHintA.Name = "McHintA"
        Me.McHintA.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.McHintA.Size = New System.Drawing.Size(193, 22)
        Me.McHintA.Text = "&Hint"
        '
        'McStepA
        '
        Me.McStepA.Name = "McStepA"
        Me.McStepA.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.McStepA.Size = New System.Drawing.Size(193, 22)
        Me.McStepA.Text = "&Step"
        '
        'McSinglesA
        '
        Me.McSinglesA.Name = "McSinglesA"
        Me.McSinglesA.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.McSinglesA.Size = New System.Drawing.Size(193, 22)
        Me.McSinglesA.Text = "&Place all Singles"
        '
        'McSolveA
        '
        Me.McSolveA.Name = "McSolveA"
        Me.McSolveA.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.McSolveA.Size = New System.Drawing.Size(193, 22)
        Me.McSolveA.Text = "S&olve"
        '
        'McResolveA
        '
        Me.McResolveA.Name = "McResolveA"
        Me.McResolveA.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.McResolveA.Size = New System.Drawing.Size(193, 22)
        Me.McResolveA.Text = "Solve &From Here"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(190, 6)
        '
        'McSolveL1A
        '
        Me.McSolveL1A.Name = "McSolveL1A"
        Me.McSolveL1A.Size = New System.Drawing.Size(193, 22)
        Me.McSolveL1A.Text = "Solve all l1 steps"
        '
        'McSolveL2A
        '
        Me.McSolveL2A.Name = "McSolveL2A"
        Me.McSolveL2A.Size = New System.Drawing.Size(193, 22)
        Me.McSolveL2A.Text = "Solve upto l2 steps"
        '
        'McSolveL3A
        '
        Me.McSolveL3A.Name = "McSolveL3A"
        Me.McSolveL3A.Size = New System.Drawing.Size(193, 22)
        Me.McSolveL3A.Text = "Solve upto l3 steps"
        '
        'McSolveL4A
        '
        Me.McSolveL4A.Name = "McSolveL4A"
        Me.McSolveL4A.Size = New System.Drawing.Size(193, 22)
        Me.McSolveL4A.Text = "Solve upto l4 steps"
        '
        'MpExtraA
        '
        Me.MpExtraA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MpOptimizeA, Me.McScrambleA, Me.McCanonicalGridA, Me.ToolStripMenuItem2, Me.MpTagsA, Me.McOptionsA, Me.ToolStripMenuItem3, Me.McCompactA})
        Me.MpExtraA.Name = "MpExtraA"
        Me.MpExtraA.Size = New System.Drawing.Size(45, 20)
        Me.MpExtraA.Text = "E&xtra"
        '
        'MpOptimizeA
        '
        Me.MpOptimizeA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McOptimize1A, Me.McOptimize2A, Me.McOptimize3A, Me.McOptimize4A, Me.McOptimize5A})
        Me.MpOptimizeA.Name = "MpOptimizeA"
        Me.MpOptimizeA.Size = New System.Drawing.Size(183, 22)
        Me.MpOptimizeA.Text = "O&ptimize"
        '
        'McOptimize1A
        '
        Me.McOptimize1A.Name = "McOptimize1A"
        Me.McOptimize1A.Size = New System.Drawing.Size(152, 22)
        Me.McOptimize1A.Text = "Level 1"
        '
        'McOptimize2A
        '
        Me.McOptimize2A.Name = "McOptimize2A"
        Me.McOptimize2A.Size = New System.Drawing.Size(152, 22)
        Me.McOptimize2A.Text = "Level 2"
        '
        'McOptimize3A
        '
        Me.McOptimize3A.Name = "McOptimize3A"
        Me.McOptimize3A.Size = New System.Drawing.Size(152, 22)
        Me.McOptimize3A.Text = "Level 3"
        '
        'McOptimize4A
        '
        Me.McOptimize4A.Name = "McOptimize4A"
        Me.McOptimize4A.Size = New System.Drawing.Size(152, 22)
        Me.McOptimize4A.Text = "Level 4"
        '
        'McOptimize5A
        '
        Me.McOptimize5A.Name = "McOptimize5A"
        Me.McOptimize5A.Size = New System.Drawing.Size(152, 22)
        Me.McOptimize5A.Text = "Level 5"
        '
        'McScrambleA
        '
        Me.McScrambleA.Name = "McScrambleA"
        Me.McScrambleA.Size = New System.Drawing.Size(183, 22)
        Me.McScrambleA.Text = "&Scramble"
        '
        'McCanonicalGridA
        '
        Me.McCanonicalGridA.Name = "McCanonicalGridA"
        Me.McCanonicalGridA.Size = New System.Drawing.Size(183, 22)
        Me.McCanonicalGridA.Text = "&Canonicalize"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(180, 6)
        '
        'McOptionsA
        '
        Me.McOptionsA.Name = "McOptionsA"
        Me.McOptionsA.Size = New System.Drawing.Size(183, 22)
        Me.McOptionsA.Text = "&Options..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(180, 6)
        '
        'McCompactA
        '
        Me.McCompactA.Image = Global.Sudoku.My.Resources.Resources.window
        Me.McCompactA.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.McCompactA.Name = "McCompactA"
        Me.McCompactA.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.McCompactA.Size = New System.Drawing.Size(183, 22)
        Me.McCompactA.Text = "Compact &Mode"
        '
        'MpHelpA
        '
        Me.MpHelpA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McHelpIndexA, Me.McHelpGarrinorA, Me.ToolStripMenuItem1, Me.McHelpAboutA})
        Me.MpHelpA.Name = "MpHelpA"
        Me.MpHelpA.Size = New System.Drawing.Size(40, 20)
        Me.MpHelpA.Text = "&Help"
        '
        'McHelpIndexA
        '
        Me.McHelpIndexA.Image = Global.Sudoku.My.Resources.Resources.Help
        Me.McHelpIndexA.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.McHelpIndexA.Name = "McHelpIndexA"
        Me.McHelpIndexA.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.McHelpIndexA.Size = New System.Drawing.Size(152, 22)
        Me.McHelpIndexA.Text = "&Topics..."
        '
        'McHelpGarrinorA
        '
        Me.McHelpGarrinorA.Name = "McHelpGarrinorA"
        Me.McHelpGarrinorA.Size = New System.Drawing.Size(152, 22)
        Me.McHelpGarrinorA.Text = "&Garrinor..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'McHelpAboutA
        '
        Me.McHelpAboutA.Name = "McHelpAboutA"
        Me.McHelpAboutA.Size = New System.Drawing.Size(152, 22)
        Me.McHelpAboutA.Text = "&About..."
        '
        'SystemTrayIcon
        '
        Me.SystemTrayIcon.ContextMenuStrip = Me.TrayMenu
        Me.SystemTrayIcon.Icon = CType(resources.GetObject("SystemTrayIcon.Icon"), System.Drawing.Icon)
        Me.SystemTrayIcon.Text = "SudoCue"
        '
        'TrayMenu
        '
        Me.TrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrayRestore, Me.ToolStripMenuItem15, Me.TrayExit})
        Me.TrayMenu.Name = "TrayMenu"
        Me.TrayMenu.Size = New System.Drawing.Size(113, 54)
        '
        'TrayRestore
        '
        Me.TrayRestore.Name = "TrayRestore"
        Me.TrayRestore.Size = New System.Drawing.Size(112, 22)
        Me.TrayRestore.Text = "&Restore"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(109, 6)
        '
        'TrayExit
        '
        Me.TrayExit.Name = "TrayExit"
        Me.TrayExit.Size = New System.Drawing.Size(112, 22)
        Me.TrayExit.Text = "E&xit"
        '
        'CompactMenu
        '
        Me.CompactMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MpFileC, Me.MpEditC, Me.MpCollectionC, Me.MpViewC, Me.MpToolsC, Me.MpSolverC, Me.MpExtraC, Me.MpHelpC})
        Me.CompactMenu.Name = "CompactMenu"
        Me.CompactMenu.ShowImageMargin = False
        Me.CompactMenu.Size = New System.Drawing.Size(96, 180)
        '
        'MpFileC
        '
        Me.MpFileC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McNewC, Me.MpRandomC, Me.McOpenC, Me.McAppendC, Me.MpWWWC, Me.MpRecentC, Me.ToolStripSeparator1, Me.McSaveC, Me.McSaveAsC, Me.ToolStripSeparator2, Me.MpVariantC, Me.McPropertiesC, Me.MpPrintC, Me.ToolStripSeparator3, Me.McPlayC, Me.McSetupC, Me.ToolStripSeparator4, Me.McExitC})
        Me.MpFileC.Name = "MpFileC"
        Me.MpFileC.Size = New System.Drawing.Size(95, 22)
        Me.MpFileC.Text = "&File"
        '
        'McNewC
        '
        Me.McNewC.Image = Global.Sudoku.My.Resources.Resources.NewDocumentHS
        Me.McNewC.Name = "McNewC"
        Me.McNewC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.McNewC.Size = New System.Drawing.Size(165, 22)
        Me.McNewC.Text = "&New Setup"
        '
        'MpRandomC
        '
        Me.MpRandomC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McRandom1C, Me.McRandom2C, Me.McRandom3C, Me.McRandom4C, Me.McRandom5C})
        Me.MpRandomC.Name = "MpRandomC"
        Me.MpRandomC.Size = New System.Drawing.Size(165, 22)
        Me.MpRandomC.Text = "New &Random"
        '
        'McRandom1C
        '
        Me.McRandom1C.Name = "McRandom1C"
        Me.McRandom1C.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.McRandom1C.Size = New System.Drawing.Size(176, 22)
        Me.McRandom1C.Text = "Level 1"
        '
        'McRandom2C
        '
        Me.McRandom2C.Name = "McRandom2C"
        Me.McRandom2C.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.McRandom2C.Size = New System.Drawing.Size(176, 22)
        Me.McRandom2C.Text = "Level 2"
        '
        'McRandom3C
        '
        Me.McRandom3C.Name = "McRandom3C"
        Me.McRandom3C.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.McRandom3C.Size = New System.Drawing.Size(176, 22)
        Me.McRandom3C.Text = "Level 3"
        '
        'McRandom4C
        '
        Me.McRandom4C.Name = "McRandom4C"
        Me.McRandom4C.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.McRandom4C.Size = New System.Drawing.Size(176, 22)
        Me.McRandom4C.Text = "Level 4"
        '
        'McRandom5C
        '
        Me.McRandom5C.Name = "McRandom5C"
        Me.McRandom5C.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.McRandom5C.Size = New System.Drawing.Size(176, 22)
        Me.McRandom5C.Text = "Level 5"
        '
        'McOpenC
        '
        Me.McOpenC.Image = Global.Sudoku.My.Resources.Resources.openHS
        Me.McOpenC.Name = "McOpenC"
        Me.McOpenC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.McOpenC.Size = New System.Drawing.Size(165, 22)
        Me.McOpenC.Text = "&Open..."
        '
        'McAppendC
        '
        Me.McAppendC.Name = "McAppendC"
        Me.McAppendC.Size = New System.Drawing.Size(165, 22)
        Me.McAppendC.Text = "&Append..."
        '
        'MpWWWC
        '
        Me.MpWWWC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MpSudoCueC, Me.MpUKC, Me.MpBBC, Me.MpPlayrC, Me.MpAusC})
        Me.MpWWWC.Image = Global.Sudoku.My.Resources.Resources.Web
        Me.MpWWWC.Name = "MpWWWC"
        Me.MpWWWC.Size = New System.Drawing.Size(165, 22)
        Me.MpWWWC.Text = "Open &WWW"
        '
        'MpSudoCueC
        '
        Me.MpSudoCueC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McNightmareC, Me.McPonyC, Me.McLiteMildC, Me.McLiteModestC, Me.McLiteMeanC, Me.McLiteManiacC})
        Me.MpSudoCueC.Name = "MpSudoCueC"
        Me.MpSudoCueC.Size = New System.Drawing.Size(187, 22)
        Me.MpSudoCueC.Text = "www.puzzlehub.example"
        '
        'McNightmareC
        '
        Me.McNightmareC.Name = "McNightmareC"
        Me.McNightmareC.Size = New System.Drawing.Size(162, 22)
        Me.McNightmareC.Text = "Daily Nightmare"
        '
        'McPonyC
        '
        Me.McPonyC.Name = "McPonyC"
        Me.McPonyC.Size = New System.Drawing.Size(162, 22)
        Me.McPonyC.Text = "One-Trick Pony"
        '
        'McLiteMildC
        '
        Me.McLiteMildC.Name = "McLiteMildC"
        Me.McLiteMildC.Size = New System.Drawing.Size(162, 22)
        Me.McLiteMildC.Text = "Daily Lite - Mild"
        '
        'McLiteModestC
        '
        Me.McLiteModestC.Name = "McLiteModestC"
        Me.McLiteModestC.Size = New System.Drawing.Size(162, 22)
        Me.McLiteModestC.Text = "Daily Lite - Modest"
        '
        'McLiteMeanC
        '
        Me.McLiteMeanC.Name = "McLiteMeanC"
        Me.McLiteMeanC.Size = New System.Drawing.Size(162, 22)
        Me.McLiteMeanC.Text = "Daily Lite - Mean"
        '
        'McLiteManiacC
        '
        Me.McLiteManiacC.Name = "McLiteManiacC"
        Me.McLiteManiacC.Size = New System.Drawing.Size(162, 22)
        Me.McLiteManiacC.Text = "Daily Lite - Maniac"
        '
        'MpUKC
        '
        Me.MpUKC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McUKDailyC, Me.McUKExtremeC})
        Me.MpUKC.Name = "MpUKC"
        Me.MpUKC.Size = New System.Drawing.Size(187, 22)
        Me.MpUKC.Text = "www.sudoku.org.uk"
        '
        'McUKDailyC
        '
        Me.McUKDailyC.Name = "McUKDailyC"
        Me.McUKDailyC.Size = New System.Drawing.Size(152, 22)
        Me.McUKDailyC.Text = "Daily Sudoku"
        '
        'McUKExtremeC
        '
        Me.McUKExtremeC.Name = "McUKExtremeC"
        Me.McUKExtremeC.Size = New System.Drawing.Size(152, 22)
        Me.McUKExtremeC.Text = "Weekly Extreme"
        '
        'MpBBC
        '
        Me.MpBBC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McBBVeryEasyC, Me.McBBEasyC, Me.McBBMediumC, Me.McBBHardC, Me.McBBVeryHardC, Me.McBBSuperHardC})
        Me.MpBBC.Name = "MpBBC"
        Me.MpBBC.Size = New System.Drawing.Size(187, 22)
        Me.MpBBC.Text = "www.brainbashers.com"
        '
        'McBBVeryEasyC
        '
        Me.McBBVeryEasyC.Name = "McBBVeryEasyC"
        Me.McBBVeryEasyC.Size = New System.Drawing.Size(128, 22)
        Me.McBBVeryEasyC.Text = "Very Easy"
        '
        'McBBEasyC
        '
        Me.McBBEasyC.Name = "McBBEasyC"
        Me.McBBEasyC.Size = New System.Drawing.Size(128, 22)
        Me.McBBEasyC.Text = "Easy"
        '
        'McBBMediumC
        '
        Me.McBBMediumC.Name = "McBBMediumC"
        Me.McBBMediumC.Size = New System.Drawing.Size(128, 22)
        Me.McBBMediumC.Text = "Medium"
        '
        'McBBHardC
        '
        Me.McBBHardC.Name = "McBBHardC"
        Me.McBBHardC.Size = New System.Drawing.Size(128, 22)
        Me.McBBHardC.Text = "Hard"
        '
        'McBBVeryHardC
        '
        Me.McBBVeryHardC.Name = "McBBVeryHardC"
        Me.McBBVeryHardC.Size = New System.Drawing.Size(128, 22)
        Me.McBBVeryHardC.Text = "Very Hard"
        '
        'McBBSuperHardC
        '
        Me.McBBSuperHardC.Name = "McBBSuperHardC"
        Me.McBBSuperHardC.Size = New System.Drawing.Size(128, 22)
        Me.McBBSuperHardC.Text = "Super Hard"
        '
        'MpPlayrC
        '
        Me.MpPlayrC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McGabyEasyC, Me.McGabyMediumC, Me.McGabyHardC, Me.McGabyVeryHardC, Me.McGabyFiendishC, Me.McGabyExtremeC})
        Me.MpPlayrC.Name = "MpPlayrC"
        Me.MpPlayrC.Size = New System.Drawing.Size(187, 22)
        Me.MpPlayrC.Text = "www.playr.co.uk"
        '
        'McGabyEasyC
        '
        Me.McGabyEasyC.Name = "McGabyEasyC"
        Me.McGabyEasyC.Size = New System.Drawing.Size(122, 22)
        Me.McGabyEasyC.Text = "Easy"
        '
        'McGabyMediumC
        '
        Me.McGabyMediumC.Name = "McGabyMediumC"
        Me.McGabyMediumC.Size = New System.Drawing.Size(122, 22)
        Me.McGabyMediumC.Text = "Medium"
        '
        'McGabyHardC
        '
        Me.McGabyHardC.Name = "McGabyHardC"
        Me.McGabyHardC.Size = New System.Drawing.Size(122, 22)
        Me.McGabyHardC.Text = "Hard"
        '
        'McGabyVeryHardC
        '
        Me.McGabyVeryHardC.Name = "McGabyVeryHardC"
        Me.McGabyVeryHardC.Size = New System.Drawing.Size(122, 22)
        Me.McGabyVeryHardC.Text = "Very Hard"
        '
        'McGabyFiendishC
        '
        Me.McGabyFiendishC.Name = "McGabyFiendishC"
        Me.McGabyFiendishC.Size = New System.Drawing.Size(122, 22)
        Me.McGabyFiendishC.Text = "Fiendish"
        '
        'McGabyExtremeC
        '
        Me.McGabyExtremeC.Name = "McGabyExtremeC"
        Me.McGabyExtremeC.Size = New System.Drawing.Size(122, 22)
        Me.McGabyExtremeC.Text = "Extreme"
        '
        'MpAusC
        '
        Me.MpAusC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McAusEasyC, Me.McAusMediumC, Me.McAusHardC, Me.McAusToughC})
        Me.MpAusC.Name = "MpAusC"
        Me.MpAusC.Size = New System.Drawing.Size(187, 22)
        Me.MpAusC.Text = "www.sudoku.com.au"
        '
        'McAusEasyC
        '
        Me.McAusEasyC.Name = "McAusEasyC"
        Me.McAusEasyC.Size = New System.Drawing.Size(110, 22)
        Me.McAusEasyC.Text = "Easy"
        '
        'McAusMediumC
        '
        Me.McAusMediumC.Name = "McAusMediumC"
        Me.McAusMediumC.Size = New System.Drawing.Size(110, 22)
        Me.McAusMediumC.Text = "Medium"
        '
        'McAusHardC
        '
        Me.McAusHardC.Name = "McAusHardC"
        Me.McAusHardC.Size = New System.Drawing.Size(110, 22)
        Me.McAusHardC.Text = "Hard"
        '
        'McAusToughC
        '
        Me.McAusToughC.Name = "McAusToughC"
        Me.McAusToughC.Size = New System.Drawing.Size(110, 22)
        Me.McAusToughC.Text = "Tough"
        '
        'MpRecentC
        '
        Me.MpRecentC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McMRU0C, Me.McMRU1C, Me.McMRU2C, Me.McMRU3C})
        Me.MpRecentC.Name = "MpRecentC"
        Me.MpRecentC.Size = New System.Drawing.Size(165, 22)
        Me.MpRecentC.Text = "Recent &Files"
        '
        'McMRU0C
        '
        Me.McMRU0C.Name = "McMRU0C"
        Me.McMRU0C.Size = New System.Drawing.Size(102, 22)
        Me.McMRU0C.Text = "MRU0"
        '
        'McMRU1C
        '
        Me.McMRU1C.Name = "McMRU1C"
        Me.McMRU1C.Size = New System.Drawing.Size(102, 22)
        Me.McMRU1C.Text = "MRU1"
        '
        'McMRU2C
        '
        Me.McMRU2C.Name = "McMRU2C"
        Me.McMRU2C.Size = New System.Drawing.Size(102, 22)
        Me.McMRU2C.Text = "MRU2"
        '
        'McMRU3C
        '
        Me.McMRU3C.Name = "McMRU3C"
        Me.McMRU3C.Size = New System.Drawing.Size(102, 22)
        Me.McMRU3C.Text = "MRU3"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(162, 6)
        '
        'McSaveC
        '
        Me.McSaveC.Image = Global.Sudoku.My.Resources.Resources.saveHS
        Me.McSaveC.Name = "McSaveC"
        Me.McSaveC.Size = New System.Drawing.Size(165, 22)
        Me.McSaveC.Text = "&Save"
        '
        'McSaveAsC
        '
        Me.McSaveAsC.Name = "McSaveAsC"
        Me.McSaveAsC.Size = New System.Drawing.Size(165, 22)
        Me.McSaveAsC.Text = "Sa&ve As..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(162, 6)
        '
        'MpVariantC
        '
        Me.MpVariantC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McStandardC, Me.McDiagonalsC, Me.McWindokuC, Me.McDisjointC, Me.McCenterDotC, Me.McAsteriskC, Me.McCloverC})
        Me.MpVariantC.Name = "MpVariantC"
        Me.MpVariantC.Size = New System.Drawing.Size(165, 22)
        Me.MpVariantC.Text = "&Variant"
        '
        'McStandardC
        '
        Me.McStandardC.Name = "McStandardC"
        Me.McStandardC.Size = New System.Drawing.Size(147, 22)
        Me.McStandardC.Text = "Standard"
        '
        'McDiagonalsC
        '
        Me.McDiagonalsC.Name = "McDiagonalsC"
        Me.McDiagonalsC.Size = New System.Drawing.Size(147, 22)
        Me.McDiagonalsC.Text = "Diagonals (X)"
        '
        'McWindokuC
        '
        Me.McWindokuC.Name = "McWindokuC"
        Me.McWindokuC.Size = New System.Drawing.Size(147, 22)
        Me.McWindokuC.Text = "Windoku (NRC)"
        '
        'McDisjointC
        '
        Me.McDisjointC.Name = "McDisjointC"
        Me.McDisjointC.Size = New System.Drawing.Size(147, 22)
        Me.McDisjointC.Text = "Disjoint Groups"
        '
        'McCenterDotC
        '
        Me.McCenterDotC.Name = "McCenterDotC"
        Me.McCenterDotC.Size = New System.Drawing.Size(147, 22)
        Me.McCenterDotC.Text = "Center Dot"
        '
        'McAsteriskC
        '
        Me.McAsteriskC.Name = "McAsteriskC"
        Me.McAsteriskC.Size = New System.Drawing.Size(147, 22)
        Me.McAsteriskC.Text = "Asterisk"
        '
        'McCloverC
        '
        Me.McCloverC.Name = "McCloverC"
        Me.McCloverC.Size = New System.Drawing.Size(147, 22)
        Me.McCloverC.Text = "Clover"
        '
        'McPropertiesC
        '
        Me.McPropertiesC.Image = Global.Sudoku.My.Resources.Resources.PropertiesHS
        Me.McPropertiesC.Name = "McPropertiesC"
        Me.McPropertiesC.Size = New System.Drawing.Size(165, 22)
        Me.McPropertiesC.Text = "&Properties..."
        '
        'MpPrintC
        '
        Me.MpPrintC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McPrint1C, Me.McPrint2C, Me.McPrint3C})
        Me.MpPrintC.Image = Global.Sudoku.My.Resources.Resources.PrintHS
        Me.MpPrintC.Name = "MpPrintC"
        Me.MpPrintC.Size = New System.Drawing.Size(165, 22)
        Me.MpPrintC.Text = "Pr&int"
        '
        'McPrint1C
        '
        Me.McPrint1C.Name = "McPrint1C"
        Me.McPrint1C.Size = New System.Drawing.Size(248, 22)
        Me.McPrint1C.Text = "Original Puzzle..."
        '
        'McPrint2C
        '
        Me.McPrint2C.Name = "McPrint2C"
        Me.McPrint2C.Size = New System.Drawing.Size(248, 22)
        Me.McPrint2C.Text = "Current state without pencilmarks..."
        '
        'McPrint3C
        '
        Me.McPrint3C.Name = "McPrint3C"
        Me.McPrint3C.Size = New System.Drawing.Size(248, 22)
        Me.McPrint3C.Text = "Current state with pencilmarks..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(162, 6)
        '
        'McPlayC
        '
        Me.McPlayC.Name = "McPlayC"
        Me.McPlayC.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.McPlayC.Size = New System.Drawing.Size(165, 22)
        Me.McPlayC.Text = "P&lay"
        '
        'McSetupC
        '
        Me.McSetupC.Name = "McSetupC"
        Me.McSetupC.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.McSetupC.Size = New System.Drawing.Size(165, 22)
        Me.McSetupC.Text = "Set&up"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(162, 6)
        '
        'McExitC
        '
        Me.McExitC.Name = "McExitC"
        Me.McExitC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.McExitC.Size = New System.Drawing.Size(165, 22)
        Me.McExitC.Text = "E&xit"
        '
        'MpEditC
        '
        Me.MpEditC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McPen1C, Me.McPen2C, Me.ToolStripSeparator5, Me.McUndoC, Me.McRedoC, Me.McRestartC, Me.McEraseC, Me.McConfirmC, Me.ToolStripSeparator6, Me.McCopyC, Me.McCopyFilledC, Me.McCopyMarksC, Me.McCopySolutionC, Me.McCopyMergedC, Me.ToolStripSeparator7, Me.McPasteC, Me.McPasteReplaceC, Me.McPasteAppendC, Me.ToolStripSeparator8, Me.McCopyLogShortC, Me.McCopyLogLongC})
        Me.MpEditC.Name = "MpEditC"
        Me.MpEditC.Size = New System.Drawing.Size(95, 22)
        Me.MpEditC.Text = "&Edit"
        '
        'McPen1C
        '
        Me.McPen1C.Name = "McPen1C"
        Me.McPen1C.Size = New System.Drawing.Size(170, 22)
        Me.McPen1C.Text = "Use Pen &1"
        '
        'McPen2C
        '
        Me.McPen2C.Name = "McPen2C"
        Me.McPen2C.Size = New System.Drawing.Size(170, 22)
        Me.McPen2C.Text = "Use Pen &2"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(167, 6)
        '
        'McUndoC
        '
        Me.McUndoC.Image = Global.Sudoku.My.Resources.Resources.Edit_UndoHS
        Me.McUndoC.Name = "McUndoC"
        Me.McUndoC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.McUndoC.Size = New System.Drawing.Size(170, 22)
        Me.McUndoC.Text = "&Undo"
        '
        'McRedoC
        '
        Me.McRedoC.Image = Global.Sudoku.My.Resources.Resources.Edit_RedoHS
        Me.McRedoC.Name = "McRedoC"
        Me.McRedoC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.McRedoC.Size = New System.Drawing.Size(170, 22)
        Me.McRedoC.Text = "&Redo"
        '
        'McRestartC
        '
        Me.McRestartC.Image = Global.Sudoku.My.Resources.Resources.RestartHS
        Me.McRestartC.Name = "McRestartC"
        Me.McRestartC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.McRestartC.Size = New System.Drawing.Size(170, 22)
        Me.McRestartC.Text = "R&estart"
        '
        'McEraseC
        '
        Me.McEraseC.Name = "McEraseC"
        Me.McEraseC.Size = New System.Drawing.Size(170, 22)
        Me.McEraseC.Text = "&Erase Pen 2"
        '
        'McConfirmC
        '
        Me.McConfirmC.Name = "McConfirmC"
        Me.McConfirmC.Size = New System.Drawing.Size(170, 22)
        Me.McConfirmC.Text = "&Confirm Pen 2"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(167, 6)
        '
        'McCopyC
        '
        Me.McCopyC.Image = Global.Sudoku.My.Resources.Resources.CopyHS
        Me.McCopyC.Name = "McCopyC"
        Me.McCopyC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.McCopyC.Size = New System.Drawing.Size(170, 22)
        Me.McCopyC.Text = "Copy C&lues"
        '
        'McCopyFilledC
        '
        Me.McCopyFilledC.Name = "McCopyFilledC"
        Me.McCopyFilledC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.McCopyFilledC.Size = New System.Drawing.Size(170, 22)
        Me.McCopyFilledC.Text = "Copy &Filled"
        '
        'McCopyMarksC
        '
        Me.McCopyMarksC.Name = "McCopyMarksC"
        Me.McCopyMarksC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.McCopyMarksC.Size = New System.Drawing.Size(170, 22)
        Me.McCopyMarksC.Text = "Copy &Marks"
        '
        'McCopySolutionC
        '
        Me.McCopySolutionC.Name = "McCopySolutionC"
        Me.McCopySolutionC.Size = New System.Drawing.Size(170, 22)
        Me.McCopySolutionC.Text = "Copy &Solution"
        '
        'McCopyMergedC
        '
        Me.McCopyMergedC.Name = "McCopyMergedC"
        Me.McCopyMergedC.Size = New System.Drawing.Size(170, 22)
        Me.McCopyMergedC.Text = "Copy Mer&ged"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(167, 6)
        '
        'McPasteC
        '
        Me.McPasteC.Image = Global.Sudoku.My.Resources.Resources.PasteHS
        Me.McPasteC.Name = "McPasteC"
        Me.McPasteC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.McPasteC.Size = New System.Drawing.Size(170, 22)
        Me.McPasteC.Text = "Paste"
        '
        'McPasteReplaceC
        '
        Me.McPasteReplaceC.Name = "McPasteReplaceC"
        Me.McPasteReplaceC.Size = New System.Drawing.Size(170, 22)
        Me.McPasteReplaceC.Text = "Paste Replace"
        '
        'McPasteAppendC
        '
        Me.McPasteAppendC.Name = "McPasteAppendC"
        Me.McPasteAppendC.Size = New System.Drawing.Size(170, 22)
        Me.McPasteAppendC.Text = "Paste Append"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(167, 6)
        '
        'McCopyLogShortC
        '
        Me.McCopyLogShortC.Name = "McCopyLogShortC"
        Me.McCopyLogShortC.Size = New System.Drawing.Size(170, 22)
        Me.McCopyLogShortC.Text = "Copy Log Short"
        '
        'McCopyLogLongC
        '
        Me.McCopyLogLongC.Name = "McCopyLogLongC"
        Me.McCopyLogLongC.Size = New System.Drawing.Size(170, 22)
        Me.McCopyLogLongC.Text = "Copy Log Long"
        '
        'MpCollectionC
        '
        Me.MpCollectionC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McNextC, Me.McPrevC, Me.McJumpToC, Me.ToolStripSeparator9, Me.McDeleteC, Me.ToolStripSeparator10, Me.McRateFileC, Me.McCanonicalFileC, Me.McQuickSolveC, Me.McOptimizeFileC})
        Me.MpCollectionC.Name = "MpCollectionC"
        Me.MpCollectionC.Size = New System.Drawing.Size(95, 22)
        Me.MpCollectionC.Text = "&Collection"
        Me.MpCollectionC.ToolTipText = "Menu available when a collection is open"
        '
        'McNextC
        '
        Me.McNextC.Image = Global.Sudoku.My.Resources.Resources.NextPuzzle
        Me.McNextC.Name = "McNextC"
        Me.McNextC.ShortcutKeyDisplayString = "Page Down"
        Me.McNextC.Size = New System.Drawing.Size(186, 22)
        Me.McNextC.Text = "&Next"
        '
        'McPrevC
        '
        Me.McPrevC.Image = Global.Sudoku.My.Resources.Resources.PreviousPuzzle
        Me.McPrevC.Name = "McPrevC"
        Me.McPrevC.ShortcutKeyDisplayString = "Page Up"
        Me.McPrevC.Size = New System.Drawing.Size(186, 22)
        Me.McPrevC.Text = "&Previous"
        '
        'McJumpToC
        '
        Me.McJumpToC.Name = "McJumpToC"
        Me.McJumpToC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.McJumpToC.Size = New System.Drawing.Size(186, 22)
        Me.McJumpToC.Text = "&Jump To..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(183, 6)
        '
        'McDeleteC
        '
        Me.McDeleteC.Image = Global.Sudoku.My.Resources.Resources.DeleteHS
        Me.McDeleteC.Name = "McDeleteC"
        Me.McDeleteC.Size = New System.Drawing.Size(186, 22)
        Me.McDeleteC.Text = "Remove Current Puzzle"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(183, 6)
        '
        'McRateFileC
        '
        Me.McRateFileC.Name = "McRateFileC"
        Me.McRateFileC.Size = New System.Drawing.Size(186, 22)
        Me.McRateFileC.Text = "&Rate..."
        '
        'McCanonicalFileC
        '
        Me.McCanonicalFileC.Name = "McCanonicalFileC"
        Me.McCanonicalFileC.Size = New System.Drawing.Size(186, 22)
        Me.McCanonicalFileC.Text = "&Canonicalize..."
        '
        'McQuickSolveC
        '
        Me.McQuickSolveC.Name = "McQuickSolveC"
        Me.McQuickSolveC.Size = New System.Drawing.Size(186, 22)
        Me.McQuickSolveC.Text = "&Quick Solve..."
        Me.McQuickSolveC.Visible = False
        '
        'McOptimizeFileC
        '
        Me.McOptimizeFileC.Name = "McOptimizeFileC"
        Me.McOptimizeFileC.Size = New System.Drawing.Size(186, 22)
        Me.McOptimizeFileC.Text = "&Optimize..."
        '
        'MpViewC
        '
        Me.MpViewC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McAnalyzeC, Me.McTravelingPairsC})
        Me.MpViewC.Name = "MpViewC"
        Me.MpViewC.Size = New System.Drawing.Size(95, 22)
        Me.MpViewC.Text = "&View"
        '
        'McAnalyzeC
        '
        Me.McAnalyzeC.Image = Global.Sudoku.My.Resources.Resources.Book_openHS
        Me.McAnalyzeC.Name = "McAnalyzeC"
        Me.McAnalyzeC.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.McAnalyzeC.Size = New System.Drawing.Size(159, 22)
        Me.McAnalyzeC.Text = "&Solver Log"
        '
        'McTravelingPairsC
        '
        Me.McTravelingPairsC.Name = "McTravelingPairsC"
        Me.McTravelingPairsC.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.McTravelingPairsC.Size = New System.Drawing.Size(159, 22)
        Me.McTravelingPairsC.Text = "&Braid Analysis"
        '
        'MpToolsC
        '
        Me.MpToolsC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McFocusC, Me.McHatchC, Me.McWatchC, Me.McColorC, Me.McLinksC, Me.McMarkupC, Me.McUltraC, Me.McPeersC, Me.ToolStripSeparator11, Me.McUncolorC, Me.McRecalcC, Me.McToolsOffC})
        Me.MpToolsC.Name = "MpToolsC"
        Me.MpToolsC.Size = New System.Drawing.Size(95, 22)
        Me.MpToolsC.Text = "&Tools"
        '
        'McFocusC
        '
        Me.McFocusC.Name = "McFocusC"
        Me.McFocusC.ShortcutKeyDisplayString = "F"
        Me.McFocusC.Size = New System.Drawing.Size(179, 22)
        Me.McFocusC.Text = "&Focus"
        '
        'McHatchC
        '
        Me.McHatchC.Name = "McHatchC"
        Me.McHatchC.ShortcutKeyDisplayString = "H"
        Me.McHatchC.Size = New System.Drawing.Size(179, 22)
        Me.McHatchC.Text = "&Hatch"
        '
        'McWatchC
        '
        Me.McWatchC.Name = "McWatchC"
        Me.McWatchC.ShortcutKeyDisplayString = "W"
        Me.McWatchC.Size = New System.Drawing.Size(179, 22)
        Me.McWatchC.Text = "&Watch"
        '
        'McColorC
        '
        Me.McColorC.Name = "McColorC"
        Me.McColorC.ShortcutKeyDisplayString = "C"
        Me.McColorC.Size = New System.Drawing.Size(179, 22)
        Me.McColorC.Text = "&Color"
        '
        'McLinksC
        '
        Me.McLinksC.Name = "McLinksC"
        Me.McLinksC.ShortcutKeyDisplayString = "L"
        Me.McLinksC.Size = New System.Drawing.Size(179, 22)
        Me.McLinksC.Text = "&Links"
        '
        'McMarkupC
        '
        Me.McMarkupC.Name = "McMarkupC"
        Me.McMarkupC.ShortcutKeyDisplayString = "M"
        Me.McMarkupC.Size = New System.Drawing.Size(179, 22)
        Me.McMarkupC.Text = "&Markup"
        '
        'McUltraC
        '
        Me.McUltraC.Name = "McUltraC"
        Me.McUltraC.ShortcutKeyDisplayString = "U"
        Me.McUltraC.Size = New System.Drawing.Size(179, 22)
        Me.McUltraC.Text = "&Ultra Color"
        '
        'McPeersC
        '
        Me.McPeersC.Name = "McPeersC"
        Me.McPeersC.ShortcutKeyDisplayString = "P"
        Me.McPeersC.Size = New System.Drawing.Size(179, 22)
        Me.McPeersC.Text = "&Peers"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(176, 6)
        '
        'McUncolorC
        '
        Me.McUncolorC.Name = "McUncolorC"
        Me.McUncolorC.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.McUncolorC.Size = New System.Drawing.Size(179, 22)
        Me.McUncolorC.Text = "&Remove Colors"
        '
        'McRecalcC
        '
        Me.McRecalcC.Image = Global.Sudoku.My.Resources.Resources.RefreshDocViewHS
        Me.McRecalcC.Name = "McRecalcC"
        Me.McRecalcC.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.McRecalcC.Size = New System.Drawing.Size(179, 22)
        Me.McRecalcC.Text = "R&ecalculate Marks"
        '
        'McToolsOffC
        '
        Me.McToolsOffC.Name = "McToolsOffC"
        Me.McToolsOffC.ShortcutKeyDisplayString = "Esc"
        Me.McToolsOffC.Size = New System.Drawing.Size(179, 22)
        Me.McToolsOffC.Text = "&All Tools Off"
        '
        'MpSolverC
        '
        Me.MpSolverC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McVagueHintC, Me.McHintC, Me.McStepC, Me.McSinglesC, Me.McSolveC, Me.McResolveC})
        Me.MpSolverC.Name = "MpSolverC"
        Me.MpSolverC.Size = New System.Drawing.Size(95, 22)
        Me.MpSolverC.Text = "&Solver"
        '
        'McVagueHintC
        '
        Me.McVagueHintC.Image = Global.Sudoku.My.Resources.Resources.VagueHint
        Me.McVagueHintC.Name = "McVagueHintC"
        Me.McVagueHintC.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.McVagueHintC.Size = New System.Drawing.Size(193, 22)
        Me.McVagueHintC.Text = "&Vague Hint"
        '
        'McHintC
        '
        Me.McHintC.Image = Global.Sudoku.My.Resources.Resources.Help2
        Me.McHintC.Name = "McHintC"
        Me.McHintC.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.McHintC.Size = New System.Drawing.Size(193, 22)
        Me.McHintC.Text = "&Hint"
        '
        'McStepC
        '
        Me.McStepC.Name = "McStepC"
        Me.McStepC.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.McStepC.Size = New System.Drawing.Size(193, 22)
        Me.McStepC.Text = "&Step"
        '
        'McSinglesC
        '
        Me.McSinglesC.Name = "McSinglesC"
        Me.McSinglesC.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.McSinglesC.Size = New System.Drawing.Size(193, 22)
        Me.McSinglesC.Text = "&Place all Singles"
        '
        'McSolveC
        '
        Me.McSolveC.Name = "McSolveC"
        Me.McSolveC.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.McSolveC.Size = New System.Drawing.Size(193, 22)
        Me.McSolveC.Text = "S&olve"
        '
        'McResolveC
        '
        Me.McResolveC.Name = "McResolveC"
        Me.McResolveC.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.McResolveC.Size = New System.Drawing.Size(193, 22)
        Me.McResolveC.Text = "Solve &From Here"
        '
        'MpExtraC
        '
        Me.MpExtraC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MpOptimizeC, Me.McScrambleC, Me.McCanonicalGridC, Me.ToolStripSeparator12, Me.McOptionsC, Me.ToolStripSeparator13, Me.McCompactC})
        Me.MpExtraC.Name = "MpExtraC"
        Me.MpExtraC.Size = New System.Drawing.Size(95, 22)
        Me.MpExtraC.Text = "E&xtra"
        '
        'MpOptimizeC
        '
        Me.MpOptimizeC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McOptimize1C, Me.McOptimize2C, Me.McOptimize3C, Me.McOptimize4C, Me.McOptimize5C})
        Me.MpOptimizeC.Name = "MpOptimizeC"
        Me.MpOptimizeC.Size = New System.Drawing.Size(203, 22)
        Me.MpOptimizeC.Text = "O&ptimize"
        '
        'McOptimize1C
        '
        Me.McOptimize1C.Name = "McOptimize1C"
        Me.McOptimize1C.Size = New System.Drawing.Size(108, 22)
        Me.McOptimize1C.Text = "Level 1"
        '
        'McOptimize2C
        '
        Me.McOptimize2C.Name = "McOptimize2C"
        Me.McOptimize2C.Size = New System.Drawing.Size(108, 22)
        Me.McOptimize2C.Text = "Level 2"
        '
        'McOptimize3C
        '
        Me.McOptimize3C.Name = "McOptimize3C"
        Me.McOptimize3C.Size = New System.Drawing.Size(108, 22)
        Me.McOptimize3C.Text = "Level 3"
        '
        'McOptimize4C
        '
        Me.McOptimize4C.Name = "McOptimize4C"
        Me.McOptimize4C.Size = New System.Drawing.Size(108, 22)
        Me.McOptimize4C.Text = "Level 4"
        '
        'McOptimize5C
        '
        Me.McOptimize5C.Name = "McOptimize5C"
        Me.McOptimize5C.Size = New System.Drawing.Size(108, 22)
        Me.McOptimize5C.Text = "Level 5"
        '
        'McScrambleC
        '
        Me.McScrambleC.Name = "McScrambleC"
        Me.McScrambleC.Size = New System.Drawing.Size(203, 22)
        Me.McScrambleC.Text = "&Scramble"
        '
        'McCanonicalGridC
        '
        Me.McCanonicalGridC.Name = "McCanonicalGridC"
        Me.McCanonicalGridC.Size = New System.Drawing.Size(203, 22)
        Me.McCanonicalGridC.Text = "&Canonicalize"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(200, 6)
        '
        'McOptionsC
        '
        Me.McOptionsC.Name = "McOptionsC"
        Me.McOptionsC.Size = New System.Drawing.Size(203, 22)
        Me.McOptionsC.Text = "&Options..."
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(200, 6)
        '
        'McCompactC
        '
        Me.McCompactC.Image = Global.Sudoku.My.Resources.Resources.window
        Me.McCompactC.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.McCompactC.Name = "McCompactC"
        Me.McCompactC.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.McCompactC.Size = New System.Drawing.Size(203, 22)
        Me.McCompactC.Text = "Normal Menu &Mode"
        '
        'MpHelpC
        '
        Me.MpHelpC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McHelpIndexC, Me.McHelpGarrinorC, Me.ToolStripSeparator14, Me.McHelpAboutC})
        Me.MpHelpC.Name = "MpHelpC"
        Me.MpHelpC.Size = New System.Drawing.Size(95, 22)
        Me.MpHelpC.Text = "&Help"
        '
        'McHelpIndexC
        '
        Me.McHelpIndexC.Image = Global.Sudoku.My.Resources.Resources.Help
        Me.McHelpIndexC.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.McHelpIndexC.Name = "McHelpIndexC"
        Me.McHelpIndexC.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.McHelpIndexC.Size = New System.Drawing.Size(135, 22)
        Me.McHelpIndexC.Text = "&Topics..."
        '
        'McHelpGarrinorC
        '
        Me.McHelpGarrinorC.Name = "McHelpGarrinorC"
        Me.McHelpGarrinorC.Size = New System.Drawing.Size(135, 22)
        Me.McHelpGarrinorC.Text = "&Garrinor..."
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(132, 6)
        '
        'McHelpAboutC
        '
        Me.McHelpAboutC.Name = "McHelpAboutC"
        Me.McHelpAboutC.Size = New System.Drawing.Size(135, 22)
        Me.McHelpAboutC.Text = "&About..."
        '
        'PopupMenu
        '
        Me.PopupMenu.Location = New System.Drawing.Point(201, 132)
        Me.PopupMenu.Name = "PopupMenu"
        Me.PopupMenu.Size = New System.Drawing.Size(188, 64)
        Me.PopupMenu.TabIndex = 32
        Me.PopupMenu.TabStop = False
        Me.PopupMenu.Visible = False
        '
        'Background8
        '
        Me.Background8.BackgroundImage = CType(resources.GetObject("Background8.BackgroundImage"), System.Drawing.Image)
        Me.Background8.Location = New System.Drawing.Point(149, 148)
        Me.Background8.Name = "Background8"
        Me.Background8.Size = New System.Drawing.Size(133, 100)
        Me.Background8.TabIndex = 31
        Me.Background8.TabStop = False
        Me.Background8.Visible = False
        '
        'Background7
        '
        Me.Background7.BackgroundImage = CType(resources.GetObject("Background7.BackgroundImage"), System.Drawing.Image)
        Me.Background7.Location = New System.Drawing.Point(77, 132)
        Me.Background7.Name = "Background7"
        Me.Background7.Size = New System.Drawing.Size(133, 100)
        Me.Background7.TabIndex = 30
        Me.Background7.TabStop = False
        Me.Background7.Visible = False
        '
        'Background6
        '
        Me.Background6.BackgroundImage = CType(resources.GetObject("Background6.BackgroundImage"), System.Drawing.Image)
        Me.Background6.Location = New System.Drawing.Point(141, 152)
        Me.Background6.Name = "Background6"
        Me.Background6.Size = New System.Drawing.Size(128, 128)
        Me.Background6.TabIndex = 29
        Me.Background6.TabStop = False
        Me.Background6.Visible = False
        '
        'Background5
        '
        Me.Background5.BackgroundImage = CType(resources.GetObject("Background5.BackgroundImage"), System.Drawing.Image)
        Me.Background5.Location = New System.Drawing.Point(29, 160)
        Me.Background5.Name = "Background5"
        Me.Background5.Size = New System.Drawing.Size(94, 155)
        Me.Background5.TabIndex = 28
        Me.Background5.TabStop = False
        Me.Background5.Visible = False
        '
        'Background2
        '
        Me.Background2.BackgroundImage = CType(resources.GetObject("Background2.BackgroundImage"), System.Drawing.Image)
        Me.Background2.Location = New System.Drawing.Point(129, 280)
        Me.Background2.Name = "Background2"
        Me.Background2.Size = New System.Drawing.Size(100, 60)
        Me.Background2.TabIndex = 25
        Me.Background2.TabStop = False
        Me.Background2.Visible = False
        '
        'Background4
        '
        Me.Background4.BackgroundImage = CType(resources.GetObject("Background4.BackgroundImage"), System.Drawing.Image)
        Me.Background4.Location = New System.Drawing.Point(161, 228)
        Me.Background4.Name = "Background4"
        Me.Background4.Size = New System.Drawing.Size(128, 128)
        Me.Background4.TabIndex = 27
        Me.Background4.TabStop = False
        Me.Background4.Visible = False
        '
        'Background3
        '
        Me.Background3.BackgroundImage = CType(resources.GetObject("Background3.BackgroundImage"), System.Drawing.Image)
        Me.Background3.Location = New System.Drawing.Point(57, 180)
        Me.Background3.Name = "Background3"
        Me.Background3.Size = New System.Drawing.Size(240, 182)
        Me.Background3.TabIndex = 26
        Me.Background3.TabStop = False
        Me.Background3.Visible = False
        '
        'Background1
        '
        Me.Background1.BackgroundImage = CType(resources.GetObject("Background1.BackgroundImage"), System.Drawing.Image)
        Me.Background1.Location = New System.Drawing.Point(9, 188)
        Me.Background1.Name = "Background1"
        Me.Background1.Size = New System.Drawing.Size(303, 183)
        Me.Background1.TabIndex = 24
        Me.Background1.TabStop = False
        Me.Background1.Visible = False
        '
        'PrintPreview
        '
        Me.PrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreview.Enabled = True
        Me.PrintPreview.Icon = CType(resources.GetObject("PrintPreview.Icon"), System.Drawing.Icon)
        Me.PrintPreview.Name = "PrintPreview"
        Me.PrintPreview.Visible = False
        '
        'MpTagsA
        '
        Me.MpTagsA.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.McTagsNoneA, Me.McTagsPhpBBA, Me.McTagsDiscussA})
        Me.MpTagsA.Name = "MpTagsA"
        Me.MpTagsA.Size = New System.Drawing.Size(183, 22)
        Me.MpTagsA.Text = "Tags for string Copy"
        '
        'McTagsNoneA
        '
        Me.McTagsNoneA.Checked = True
        Me.McTagsNoneA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.McTagsNoneA.Name = "McTagsNoneA"
        Me.McTagsNoneA.Size = New System.Drawing.Size(152, 22)
        Me.McTagsNoneA.Text = "None"
        '
        'McTagsPhpBBA
        '
        Me.McTagsPhpBBA.Name = "McTagsPhpBBA"
        Me.McTagsPhpBBA.Size = New System.Drawing.Size(152, 22)
        Me.McTagsPhpBBA.Text = "phpBB"
        '
        'McTagsDiscussA
        '
        Me.McTagsDiscussA.Name = "McTagsDiscussA"
        Me.McTagsDiscussA.Size = New System.Drawing.Size(152, 22)
        Me.McTagsDiscussA.Text = "Discuss"
        '
        'Game
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(431, 361)
        Me.Controls.Add(Me.PopupMenu)
        Me.Controls.Add(Me.Background8)
        Me.Controls.Add(Me.Background7)
        Me.Controls.Add(Me.Background6)
        Me.Controls.Add(Me.Background5)
        Me.Controls.Add(Me.Background2)
        Me.Controls.Add(Me.Background4)
        Me.Controls.Add(Me.Background3)
        Me.Controls.Add(Me.Background1)
        Me.Controls.Add(Me.LabelAttempts)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "Game"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SudoCue"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TrayMenu.ResumeLayout(False)
        Me.CompactMenu.ResumeLayout(False)
        CType(Me.PopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Background1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
