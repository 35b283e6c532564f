Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Game
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents McGabyMediumC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McGabyHardC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McGabyVeryHardC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McGabyFiendishC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McGabyExtremeC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MpAusC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McAusEasyC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McAusMediumC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McAusHardC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McAusToughC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MpRecentC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McMRU0C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McMRU1C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McMRU2C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McMRU3C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McSaveC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McSaveAsC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MpVariantC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McStandardC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McDiagonalsC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McWindokuC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McDisjointC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCenterDotC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McAsteriskC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCloverC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPropertiesC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MpPrintC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPrint1C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPrint2C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPrint3C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McPlayC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McSetupC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McExitC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MpEditC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPen1C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPen2C As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McUndoC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McRedoC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McRestartC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McEraseC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McConfirmC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McCopyC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopyFilledC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopyMarksC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopySolutionC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopyMergedC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McPasteC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPasteReplaceC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPasteAppendC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents McCopyLogShortC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopyLogLongC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MpCollectionC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McNextC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McPrevC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McSolveL3A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McSolveL4A As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopyRNA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McCopyCNA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MpTagsA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McTagsNoneA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McTagsPhpBBA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents McTagsDiscussA As System.Windows.Forms.ToolStripMenuItem

#Region " Members "

    ''' <summary>
    ''' Filters is not declared WithEvents, unlike the helper objects around it, so no Handles
    ''' clause can name it; any event it raises has to be wired with AddHandler.
    ''' </summary>
    Private Filters As Filters

    ' These used to be only used when printing; but now they're used everywhere
    Private Sizer As Sizer

    ' Updated by the Recent_Files object.
    Private Recent As New RecentFiles(Application.ProductName, 4) ' Most recently used files

    ' Colors
    Private BrushRCN As Brush
    ''' <summary>
    ''' Brush and Pen wrap GDI handles. An instance that is replaced without Dispose keeps its
    ''' handle until the finalizer runs.
    ''' </summary>
    Private BrushDim As Brush
    Private BrushFB As Brush
    Private BrushSB As Brush
    Private BrushSelFore As Brush
    Private BrushSelBack As Brush

    ' Pens
    Private PenFBL As Pen ' Pen used for drawing normal box grid
    Private PenFBH As Pen ' Pen used for drawing emphasized grid

    ' Flags that allow updates to be blocked (for speed)
    Private DoRedrawRulers As Boolean
    ''' <summary>
    ''' Like every Boolean field, each of these flags starts False when the form is created.
    ''' </summary>
    Private DoRedrawSelection As Boolean
    Private DoRedrawGrid As Boolean
    Private DoRedrawFilter As Boolean
    Private DoRedrawColors As Boolean
    Private DoRedrawLeds As Boolean
    Private DoRedrawStatus As Boolean
    Private DoRedrawAnalyzer As Boolean
    Private DoRedrawTricks As Boolean
    Private DoRedrawRounds As Boolean
    Private DoRedrawDesc As Boolean

    ' Status Bar drawing
    Private StatusPanels(7) As PanelInfo
    ''' <summary>
    ''' StatusPanels holds the eight panels the status bar can show at once. PanelCount and
    ''' PanelIndex start at 0.
    ''' </summary>
    Private PanelCount As Integer
    Private PanelIndex As Integer

    ''' <summary>
    ''' Rectangle is a structure, so these fields are never Nothing. Until assigned they hold
    ''' Rectangle.Empty, and Contains on an empty rectangle is always False, so a hit test against
    ''' one never matches.
    ''' </summary>
    Private StatusRect As Rectangle
    Private LedsRect As Rectangle
    Private RndRect As Rectangle
    Private SymRect As Rectangle

    Private rcu As Rectangle 'Updated
    Private rca As Rectangle 'Assistance
    Private rcl As Rectangle 'Level
    Private rcd As Rectangle 'Dot

    ' Item boxes
    Private TricksBox As New ItemBox
    Private RoundsBox As New ItemBox
    Private DescBox As New ItemBox

    ' Options
    Private ShowUsed As Boolean
    Private ShowTried As Boolean
    Private ShowLog As Boolean
    Private ShowDesc As Boolean
    ''' <summary>
    ''' CurrentDesc starts as Nothing, not as an empty string. The Visual Basic = "" comparison
    ''' treats the two alike, but calling a member such as Length on it throws until it is assigned.
    ''' </summary>
    Private CurrentDesc As String

    ' Color Palette
    Private SelectedColor As Integer
    Private ShowColors As Boolean
    ''' <summary>
    ''' ColorRect(0) bounds the palette and 1 to 14 are the swatches. ShowColors starts False and
    ''' SelectedColor starts at 0.
    ''' </summary>
    Private ColorRect(14) As Rectangle

    ' Led painters
    Private LedPainter(8) As Led.Painter ' These paint the LEDs (Painter + Led)

    ' Do we show hints?
    Private HintVisible As Boolean

    ' Current mouse position inside client area when the mouse is pressed
    Private MouseDownX As Integer
    Private MouseDownY As Integer

    ' Current mouse position inside client area while moving the mouse
    Private MouseLastX As Integer
    Private MouseLastY As Integer

    ' Area of focus while pressing mouse
    Private MouseFocusRect As Rectangle

    ' Is rectangular selection active?
    Private MouseRectDrawn As Boolean

    Private Wait As Boolean
    ''' <summary>
    ''' WaitingFor starts as Nothing, as do ClassifyFilename and StatusMessage below.
    ''' </summary>
    Private WaitingFor As String

    ' Clipboard format to be used
    Private ClipboardDataFormat As ClipboardFormat
    ''' <summary>
    ''' Nothing until a puzzle is stored here, so code that reads it must test for Nothing first.
    ''' </summary>
    Private ClipBoardSinglePuzzle As Puzzle

    Private ClassifyFilename As String
    Private ClassifyPos As Integer

    Private StatusMessage As String

    ' Shows the tip text of the status-bar panel under the mouse pointer (set in Game_MouseMove).
    Private SbTooltip As ToolTip

    ' What kind of print are we doing? 1 = original puzzle, 2 = current state without pencil marks,
    ' 3 = current state with pencil marks
    Private PrintMethod As Integer

    ' Actual popup coordinates
    Private PopupX As Integer
    Private PopupY As Integer

    ' Was mouse inside PopupMenu?
    Private PopupHasMouse As Boolean

    ''' <summary>
    ''' One rectangle per digit, set when the popup is painted. RcClear is a single Rectangle and
    ''' holds Rectangle.Empty until it is set.
    ''' </summary>
    Private RcPlace(8) As Rectangle
    Private RcDisable(8) As Rectangle
    Private RcEnable(8) As Rectangle
    Private RcClear As Rectangle

#End Region

End Class
