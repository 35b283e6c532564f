Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuSetup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPencil As System.Windows.Forms.MenuItem
    Friend WithEvents MenuNew As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRestart As System.Windows.Forms.MenuItem
    Friend WithEvents MenuErase As System.Windows.Forms.MenuItem
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSolve As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRandom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuConfirm As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents Watch1 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch2 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch3 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch4 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch5 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch6 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch7 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch8 As System.Windows.Forms.MenuItem
    Friend WithEvents Watch9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRedo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch1 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch2 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch3 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch4 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch5 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch6 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch7 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch8 As System.Windows.Forms.MenuItem
    Friend WithEvents Hatch9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSep0 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTools As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHatch As System.Windows.Forms.MenuItem
    Friend WithEvents MenuWatch As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLog As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents PanelMode As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PanelTool As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PanelFilled As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PanelName As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDisable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuProperties As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFocus As System.Windows.Forms.MenuItem
    Friend WithEvents Focus1 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus2 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus3 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus4 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus5 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus6 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus7 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus8 As System.Windows.Forms.MenuItem
    Friend WithEvents Focus9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOptimize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuNext As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAnalyze As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents PanelIndex As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuColor As System.Windows.Forms.MenuItem
    Friend WithEvents Color1 As System.Windows.Forms.MenuItem
    Friend WithEvents Color2 As System.Windows.Forms.MenuItem
    Friend WithEvents Color3 As System.Windows.Forms.MenuItem
    Friend WithEvents Color4 As System.Windows.Forms.MenuItem
    Friend WithEvents Color5 As System.Windows.Forms.MenuItem
    Friend WithEvents Color6 As System.Windows.Forms.MenuItem
    Friend WithEvents Color7 As System.Windows.Forms.MenuItem
    Friend WithEvents Color8 As System.Windows.Forms.MenuItem
    Friend WithEvents Color9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMarkup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUltra As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUncolor As System.Windows.Forms.MenuItem
    Friend WithEvents PanelSolved As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCopyFilled As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCopyMarks As System.Windows.Forms.MenuItem
    Friend WithEvents MenuView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDLX As System.Windows.Forms.MenuItem
    Friend WithEvents MenuClassify As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDaily As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuFile = New System.Windows.Forms.MenuItem()
        Me.MenuNew = New System.Windows.Forms.MenuItem()
        Me.MenuRandom = New System.Windows.Forms.MenuItem()
        Me.MenuOpen = New System.Windows.Forms.MenuItem()
        Me.MenuNext = New System.Windows.Forms.MenuItem()
        Me.MenuPrevious = New System.Windows.Forms.MenuItem()
        Me.MenuSave = New System.Windows.Forms.MenuItem()
        Me.MenuSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuProperties = New System.Windows.Forms.MenuItem()
        Me.MenuPrint = New System.Windows.Forms.MenuItem()
        Me.MenuClassify = New System.Windows.Forms.MenuItem()
        Me.MenuSep0 = New System.Windows.Forms.MenuItem()
        Me.MenuExit = New System.Windows.Forms.MenuItem()
        Me.MenuEdit = New System.Windows.Forms.MenuItem()
        Me.MenuSetup = New System.Windows.Forms.MenuItem()
        Me.MenuSep1 = New System.Windows.Forms.MenuItem()
        Me.MenuPen = New System.Windows.Forms.MenuItem()
        Me.MenuPencil = New System.Windows.Forms.MenuItem()
        Me.MenuSep2 = New System.Windows.Forms.MenuItem()
        Me.MenuUndo = New System.Windows.Forms.MenuItem()
        Me.MenuRedo = New System.Windows.Forms.MenuItem()
        Me.MenuErase = New System.Windows.Forms.MenuItem()
        Me.MenuConfirm = New System.Windows.Forms.MenuItem()
        Me.MenuRestart = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuCopy = New System.Windows.Forms.MenuItem()
        Me.MenuCopyFilled = New System.Windows.Forms.MenuItem()
        Me.MenuCopyMarks = New System.Windows.Forms.MenuItem()
        Me.MenuPaste = New System.Windows.Forms.MenuItem()
        Me.MenuView = New System.Windows.Forms.MenuItem()
        Me.MenuLog = New System.Windows.Forms.MenuItem()
        Me.MenuAnalyze = New System.Windows.Forms.MenuItem()
        Me.MenuDLX = New System.Windows.Forms.MenuItem()
        Me.MenuTools = New System.Windows.Forms.MenuItem()
        Me.MenuFocus = New System.Windows.Forms.MenuItem()
        Me.Focus1 = New System.Windows.Forms.MenuItem()
        Me.Focus2 = New System.Windows.Forms.MenuItem()
        Me.Focus3 = New System.Windows.Forms.MenuItem()
        Me.Focus4 = New System.Windows.Forms.MenuItem()
        Me.Focus5 = New System.Windows.Forms.MenuItem()
        Me.Focus6 = New System.Windows.Forms.MenuItem()
        Me.Focus7 = New System.Windows.Forms.MenuItem()
        Me.Focus8 = New System.Windows.Forms.MenuItem()
        Me.Focus9 = New System.Windows.Forms.MenuItem()
        Me.MenuHatch = New System.Windows.Forms.MenuItem()
        Me.Hatch1 = New System.Windows.Forms.MenuItem()
        Me.Hatch2 = New System.Windows.Forms.MenuItem()
        Me.Hatch3 = New System.Windows.Forms.MenuItem()
        Me.Hatch4 = New System.Windows.Forms.MenuItem()
        Me.Hatch5 = New System.Windows.Forms.MenuItem()
        Me.Hatch6 = New System.Windows.Forms.MenuItem()
        Me.Hatch7 = New System.Windows.Forms.MenuItem()
        Me.Hatch8 = New System.Windows.Forms.MenuItem()
        Me.Hatch9 = New System.Windows.Forms.MenuItem()
        Me.MenuWatch = New System.Windows.Forms.MenuItem()
        Me.Watch1 = New System.Windows.Forms.MenuItem()
        Me.Watch2 = New System.Windows.Forms.MenuItem()
        Me.Watch3 = New System.Windows.Forms.MenuItem()
        Me.Watch4 = New System.Windows.Forms.MenuItem()
        Me.Watch5 = New System.Windows.Forms.MenuItem()
        Me.Watch6 = New System.Windows.Forms.MenuItem()
        Me.Watch7 = New System.Windows.Forms.MenuItem()
        Me.Watch8 = New System.Windows.Forms.MenuItem()
        Me.Watch9 = New System.Windows.Forms.MenuItem()
        Me.MenuColor = New System.Windows.Forms.MenuItem()
        Me.Color1 = New System.Windows.Forms.MenuItem()
        Me.Color2 = New System.Windows.Forms.MenuItem()
        Me.Color3 = New System.Windows.Forms.MenuItem()
        Me.Color4 = New System.Windows.Forms.MenuItem()
        Me.Color5 = New System.Windows.Forms.MenuItem()
        Me.Color6 = New System.Windows.Forms.MenuItem()
        Me.Color7 = New System.Windows.Forms.MenuItem()
        Me.Color8 = New System.Windows.Forms.MenuItem()
        Me.Color9 = New System.Windows.Forms.MenuItem()
        Me.MenuMarkup = New System.Windows.Forms.MenuItem()
        Me.MenuUltra = New System.Windows.Forms.MenuItem()
        Me.MenuUncolor = New System.Windows.Forms.MenuItem()
        Me.MenuDisable = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuOptimize = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuOptions = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuHelp = New System.Windows.Forms.MenuItem()
        Me.MenuSep3 = New System.Windows.Forms.MenuItem()
        Me.MenuHint = New System.Windows.Forms.MenuItem()
        Me.MenuSolve = New System.Windows.Forms.MenuItem()
        Me.MenuSep4 = New System.Windows.Forms.MenuItem()
        Me.MenuAbout = New System.Windows.Forms.MenuItem()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.PanelMode = New System.Windows.Forms.StatusBarPanel()
        Me.PanelTool = New System.Windows.Forms.StatusBarPanel()
        Me.PanelName = New System.Windows.Forms.StatusBarPanel()
        Me.PanelIndex = New System.Windows.Forms.StatusBarPanel()
        Me.PanelFilled = New System.Windows.Forms.StatusBarPanel()
        Me.PanelSolved = New System.Windows.Forms.StatusBarPanel()
        Me.MenuDaily = New System.Windows.Forms.MenuItem()
        CType(Me.PanelMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelFilled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelSolved, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuEdit, Me.MenuView, Me.MenuTools, Me.MenuItem3})
        '
        'MenuFile
        '
        Me.MenuFile.Index = 0
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuNew, Me.MenuRandom, Me.MenuOpen, Me.MenuDaily, Me.MenuNext, Me.MenuPrevious, Me.MenuSave, Me.MenuSaveAs, Me.MenuProperties, Me.MenuPrint, Me.MenuClassify, Me.MenuSep0, Me.MenuExit})
        Me.MenuFile.Text = "&File"
        '
        'MenuNew
        '
        Me.MenuNew.Index = 0
        Me.MenuNew.Text = "&New Setup"
        '
        'MenuRandom
        '
        Me.MenuRandom.Index = 1
        Me.MenuRandom.Text = "New &Random"
        '
        'MenuOpen
        '
        Me.MenuOpen.Index = 2
        Me.MenuOpen.Text = "&Open..."
        '
        'MenuNext
        '
        Me.MenuNext.Enabled = False
        Me.MenuNext.Index = 4
        Me.MenuNext.Text = "N&ext"
        '
        'MenuPrevious
        '
        Me.MenuPrevious.Enabled = False
        Me.MenuPrevious.Index = 5
        Me.MenuPrevious.Text = "Pre&vious"
        '
        'MenuSave
        '
        Me.MenuSave.Enabled = False
        Me.MenuSave.Index = 6
        Me.MenuSave.Text = "&Save"
        '
        'MenuSaveAs
        '
        Me.MenuSaveAs.Index = 7
        Me.MenuSaveAs.Text = "Save &As..."
        '
        'MenuProperties
        '
        Me.MenuProperties.Index = 8
        Me.MenuProperties.Text = "&Properties..."
        '
        'MenuPrint
        '
        Me.MenuPrint.Index = 9
        Me.MenuPrint.Text = "Print..."
        '
        'MenuClassify
        '
        Me.MenuClassify.Enabled = False
        Me.MenuClassify.Index = 10
        Me.MenuClassify.Text = "Classify..."
        '
        'MenuSep0
        '
        Me.MenuSep0.Index = 11
        Me.MenuSep0.Text = "-"
        '
        'MenuExit
        '
        Me.MenuExit.Index = 12
        Me.MenuExit.Text = "E&xit"
        '
        'MenuEdit
        '
        Me.MenuEdit.Index = 1
        Me.MenuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSetup, Me.MenuSep1, Me.MenuPen, Me.MenuPencil, Me.MenuSep2, Me.MenuUndo, Me.MenuRedo, Me.MenuErase, Me.MenuConfirm, Me.MenuRestart, Me.MenuItem4, Me.MenuCopy, Me.MenuCopyFilled, Me.MenuCopyMarks, Me.MenuPaste})
        Me.MenuEdit.Text = "&Edit"
        '
        'MenuSetup
        '
        Me.MenuSetup.Index = 0
        Me.MenuSetup.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MenuSetup.Text = "&Setup"
        '
        'MenuSep1
        '
        Me.MenuSep1.Index = 1
        Me.MenuSep1.Text = "-"
        '
        'MenuPen
        '
        Me.MenuPen.Index = 2
        Me.MenuPen.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MenuPen.Text = "Use &Pen"
        '
        'MenuPencil
        '
        Me.MenuPencil.Index = 3
        Me.MenuPencil.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.MenuPencil.Text = "Use Pe&ncil"
        '
        'MenuSep2
        '
        Me.MenuSep2.Index = 4
        Me.MenuSep2.Text = "-"
        '
        'MenuUndo
        '
        Me.MenuUndo.Enabled = False
        Me.MenuUndo.Index = 5
        Me.MenuUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.MenuUndo.Text = "&Undo"
        '
        'MenuRedo
        '
        Me.MenuRedo.Enabled = False
        Me.MenuRedo.Index = 6
        Me.MenuRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
        Me.MenuRedo.Text = "Re&do"
        '
        'MenuErase
        '
        Me.MenuErase.Enabled = False
        Me.MenuErase.Index = 7
        Me.MenuErase.Text = "&Erase Pencil"
        '
        'MenuConfirm
        '
        Me.MenuConfirm.Enabled = False
        Me.MenuConfirm.Index = 8
        Me.MenuConfirm.Text = "&Confirm Pencil"
        '
        'MenuRestart
        '
        Me.MenuRestart.Index = 9
        Me.MenuRestart.Text = "&Restart"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 10
        Me.MenuItem4.Text = "-"
        '
        'MenuCopy
        '
        Me.MenuCopy.Enabled = False
        Me.MenuCopy.Index = 11
        Me.MenuCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuCopy.Text = "Copy Clues"
        '
        'MenuCopyFilled
        '
        Me.MenuCopyFilled.Enabled = False
        Me.MenuCopyFilled.Index = 12
        Me.MenuCopyFilled.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.MenuCopyFilled.Text = "Copy Filled"
        '
        'MenuCopyMarks
        '
        Me.MenuCopyMarks.Enabled = False
        Me.MenuCopyMarks.Index = 13
        Me.MenuCopyMarks.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.MenuCopyMarks.Text = "Copy Marks"
        '
        'MenuPaste
        '
        Me.MenuPaste.Enabled = False
        Me.MenuPaste.Index = 14
        Me.MenuPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.MenuPaste.Text = "Paste"
        '
        'MenuView
        '
        Me.MenuView.Index = 2
        Me.MenuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLog, Me.MenuAnalyze, Me.MenuDLX})
        Me.MenuView.Text = "&View"
        '
        'MenuLog
        '
        Me.MenuLog.Index = 0
        Me.MenuLog.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.MenuLog.Text = "&Log"
        '
        'MenuAnalyze
        '
        Me.MenuAnalyze.Index = 1
        Me.MenuAnalyze.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.MenuAnalyze.Text = "&Analyzer"
        '
        'MenuDLX
        '
        Me.MenuDLX.Index = 2
        Me.MenuDLX.Text = "&DLX"
        '
        'MenuTools
        '
        Me.MenuTools.Index = 3
        Me.MenuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFocus, Me.MenuHatch, Me.MenuWatch, Me.MenuColor, Me.MenuMarkup, Me.MenuUltra, Me.MenuUncolor, Me.MenuDisable, Me.MenuItem2, Me.MenuOptimize, Me.MenuItem1, Me.MenuOptions})
        Me.MenuTools.Text = "&Tools"
        '
        'MenuFocus
        '
        Me.MenuFocus.Index = 0
        Me.MenuFocus.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Focus1, Me.Focus2, Me.Focus3, Me.Focus4, Me.Focus5, Me.Focus6, Me.Focus7, Me.Focus8, Me.Focus9})
        Me.MenuFocus.Text = "&Focus"
        '
        'Focus1
        '
        Me.Focus1.Index = 0
        Me.Focus1.Text = "1"
        '
        'Focus2
        '
        Me.Focus2.Index = 1
        Me.Focus2.Text = "2"
        '
        'Focus3
        '
        Me.Focus3.Index = 2
        Me.Focus3.Text = "3"
        '
        'Focus4
        '
        Me.Focus4.Index = 3
        Me.Focus4.Text = "4"
        '
        'Focus5
        '
        Me.Focus5.Index = 4
        Me.Focus5.Text = "5"
        '
        'Focus6
        '
        Me.Focus6.Index = 5
        Me.Focus6.Text = "6"
        '
        'Focus7
        '
        Me.Focus7.Index = 6
        Me.Focus7.Text = "7"
        '
        'Focus8
        '
        Me.Focus8.Index = 7
        Me.Focus8.Text = "8"
        '
        'Focus9
        '
        Me.Focus9.Index = 8
        Me.Focus9.Text = "9"
        '
        'MenuHatch
        '
        Me.MenuHatch.Index = 1
        Me.MenuHatch.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Hatch1, Me.Hatch2, Me.Hatch3, Me.Hatch4, Me.Hatch5, Me.Hatch6, Me.Hatch7, Me.Hatch8, Me.Hatch9})
        Me.MenuHatch.Text = "&Hatch"
        '
        'Hatch1
        '
        Me.Hatch1.Index = 0
        Me.Hatch1.Text = "1"
        '
        'Hatch2
        '
        Me.Hatch2.Index = 1
        Me.Hatch2.Text = "2"
        '
        'Hatch3
        '
        Me.Hatch3.Index = 2
        Me.Hatch3.Text = "3"
        '
        'Hatch4
        '
        Me.Hatch4.Index = 3
        Me.Hatch4.Text = "4"
        '
        'Hatch5
        '
        Me.Hatch5.Index = 4
        Me.Hatch5.Text = "5"
        '
        'Hatch6
        '
        Me.Hatch6.Index = 5
        Me.Hatch6.Text = "6"
        '
        'Hatch7
        '
        Me.Hatch7.Index = 6
        Me.Hatch7.Text = "7"
        '
        'Hatch8
        '
        Me.Hatch8.Index = 7
        Me.Hatch8.Text = "8"
        '
        'Hatch9
        '
        Me.Hatch9.Index = 8
        Me.Hatch9.Text = "9"
        '
        'MenuWatch
        '
        Me.MenuWatch.Index = 2
        Me.MenuWatch.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Watch1, Me.Watch2, Me.Watch3, Me.Watch4, Me.Watch5, Me.Watch6, Me.Watch7, Me.Watch8, Me.Watch9})
        Me.MenuWatch.Text = "&Watch"
        '
        'Watch1
        '
        Me.Watch1.Index = 0
        Me.Watch1.Text = "1"
        '
        'Watch2
        '
        Me.Watch2.Index = 1
        Me.Watch2.Text = "2"
        '
        'Watch3
        '
        Me.Watch3.Index = 2
        Me.Watch3.Text = "3"
        '
        'Watch4
        '
        Me.Watch4.Index = 3
        Me.Watch4.Text = "4"
        '
        'Watch5
        '
        Me.Watch5.Index = 4
        Me.Watch5.Text = "5"
        '
        'Watch6
        '
        Me.Watch6.Index = 5
        Me.Watch6.Text = "6"
        '
        'Watch7
        '
        Me.Watch7.Index = 6
        Me.Watch7.Text = "7"
        '
        'Watch8
        '
        Me.Watch8.Index = 7
        Me.Watch8.Text = "8"
        '
        'Watch9
        '
        Me.Watch9.Index = 8
        Me.Watch9.Text = "9"
        '
        'MenuColor
        '
        Me.MenuColor.Index = 3
        Me.MenuColor.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Color1, Me.Color2, Me.Color3, Me.Color4, Me.Color5, Me.Color6, Me.Color7, Me.Color8, Me.Color9})
        Me.MenuColor.Text = "&Color"
        '
        'Color1
        '
        Me.Color1.Index = 0
        Me.Color1.Text = "1"
        '
        'Color2
        '
        Me.Color2.Index = 1
        Me.Color2.Text = "2"
        '
        'Color3
        '
        Me.Color3.Index = 2
        Me.Color3.Text = "3"
        '
        'Color4
        '
        Me.Color4.Index = 3
        Me.Color4.Text = "4"
        '
        'Color5
        '
        Me.Color5.Index = 4
        Me.Color5.Text = "5"
        '
        'Color6
        '
        Me.Color6.Index = 5
        Me.Color6.Text = "6"
        '
        'Color7
        '
        Me.Color7.Index = 6
        Me.Color7.Text = "7"
        '
        'Color8
        '
        Me.Color8.Index = 7
        Me.Color8.Text = "8"
        '
        'Color9
        '
        Me.Color9.Index = 8
        Me.Color9.Text = "9"
        '
        'MenuMarkup
        '
        Me.MenuMarkup.Index = 4
        Me.MenuMarkup.Text = "&Markup"
        '
        'MenuUltra
        '
        Me.MenuUltra.Index = 5
        Me.MenuUltra.Text = "&Ultra Color"
        '
        'MenuUncolor
        '
        Me.MenuUncolor.Index = 6
        Me.MenuUncolor.Text = "&Remove Colors"
        '
        'MenuDisable
        '
        Me.MenuDisable.Index = 7
        Me.MenuDisable.Text = "&Disable"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 8
        Me.MenuItem2.Text = "-"
        '
        'MenuOptimize
        '
        Me.MenuOptimize.Index = 9
        Me.MenuOptimize.Text = "Optimize"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 10
        Me.MenuItem1.Text = "-"
        '
        'MenuOptions
        '
        Me.MenuOptions.Index = 11
        Me.MenuOptions.Text = "&Options..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelp, Me.MenuSep3, Me.MenuHint, Me.MenuSolve, Me.MenuSep4, Me.MenuAbout})
        Me.MenuItem3.Text = "&Help"
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 0
        Me.MenuHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MenuHelp.Text = "&Topics..."
        '
        'MenuSep3
        '
        Me.MenuSep3.Index = 1
        Me.MenuSep3.Text = "-"
        '
        'MenuHint
        '
        Me.MenuHint.Index = 2
        Me.MenuHint.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.MenuHint.Text = "Hint"
        '
        'MenuSolve
        '
        Me.MenuSolve.Index = 3
        Me.MenuSolve.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.MenuSolve.Text = "Solve"
        '
        'MenuSep4
        '
        Me.MenuSep4.Index = 4
        Me.MenuSep4.Text = "-"
        '
        'MenuAbout
        '
        Me.MenuAbout.Index = 5
        Me.MenuAbout.Text = "&About..."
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
        Me.OpenFileDialog.Filter = "Sudoku Games|*.sdk;*.sdm;*.ss;*.sdx"
        Me.OpenFileDialog.Title = "Open Sudoku Game"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 291)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.PanelMode, Me.PanelTool, Me.PanelName, Me.PanelIndex, Me.PanelFilled, Me.PanelSolved})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(306, 16)
        Me.StatusBar1.SizingGrip = False
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'PanelMode
        '
        Me.PanelMode.Text = "Setup"
        Me.PanelMode.ToolTipText = "Fill mode"
        Me.PanelMode.Width = 40
        '
        'PanelTool
        '
        Me.PanelTool.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.PanelTool.ToolTipText = "Selected tool"
        Me.PanelTool.Width = 56
        '
        'PanelName
        '
        Me.PanelName.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.PanelName.ToolTipText = "File name"
        Me.PanelName.Width = 140
        '
        'PanelIndex
        '
        Me.PanelIndex.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.PanelIndex.Text = "1/1"
        Me.PanelIndex.Width = 30
        '
        'PanelFilled
        '
        Me.PanelFilled.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.PanelFilled.Text = "0"
        Me.PanelFilled.ToolTipText = "Cells filled"
        Me.PanelFilled.Width = 20
        '
        'PanelSolved
        '
        Me.PanelSolved.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.PanelSolved.Text = "0"
        Me.PanelSolved.ToolTipText = "Cells Solved"
        Me.PanelSolved.Width = 20
        '
        'MenuDaily
        '
        Me.MenuDaily.Index = 3
        Me.MenuDaily.Text = "Daily Nightmare"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 307)
        Me.Controls.Add(Me.StatusBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sudo Cue"
        CType(Me.PanelMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelFilled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelSolved, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
