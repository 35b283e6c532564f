' Handles the grid's popup menu, the form's menu and tray items, and supplies ItemBox, a list box
' with a scroll bar painted by hand. The popup works in three steps: MouseMove stores the pointer
' in PopupX and PopupY and repaints, Paint draws each entry and records its rectangle in RcPlace,
' RcDisable, RcEnable or RcClear, and MouseUp tests the stored point against those rectangles to
' pick an action. Click tests therefore depend on the rectangles from the most recent paint. Most
' menu handlers pass a fixed argument to a loader, view or solver routine. In ItemBox,
' SetScrollMeasurements derives the rectangles, SetCount derives MaxPos and the thumb size from
' them, and SetPos places the thumb from both, so a change of size or count must run the earlier
' steps before the later ones.
Option Strict On
Option Explicit On 
Imports System.Windows.Forms

Partial Public Class Game
  Inherits System.Windows.Forms.Form

#Region "Enums and Structures"

  Private Structure PanelInfo
    Public Rect As Rectangle
    Public TipText As String
  End Structure

  ''' <summary>
  ''' The nine window styles, in the order of Options.Style and the Style0-8 buttons.
  ''' </summary>
  Private Enum Styles
    Standard
    Silver
    SteelGray
    Bronze
    Oak
    Green
    Aluminium
    Purple
    BlueJeans
  End Enum

#End Region

  ''' <summary>
  ''' A click counts only after the pointer has moved over the popup, since PopupHasMouse and the
  ''' stored point come from MouseMove. An empty cell offers number entries and a filled cell offers
  ''' only Clear. The popup is hidden afterwards whether an action ran, nothing was hit, or an error
  ''' was shown.
  ''' </summary>
  Private Sub PopupMenu_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PopupMenu.MouseUp
    Try
      If PopupHasMouse = True Then
        If Grid.Selection.Current.Status = CellStatus.Empty Then
          ' Each helper returns True as soon as the point lies in its rectangle, even when the
          ' action is not allowed, so the loop stops at the first hit; a point outside every
          ' rectangle falls through and does nothing.
          For Each Nbr In Numbers.Item
            If PopupPlace(Nbr) Then Exit For
            If PopupDisable(Nbr) Then Exit For
            If PopupEnable(Nbr) Then Exit For
          Next
        Else
          PopupClear()
        End If
      End If
    Catch Ex As Exception
      MsgBox(Ex.ToString, MsgBoxStyle.Exclamation, "Popup Menu Error")
    End Try
    HidePopupMenu()
  End Sub
  ''' <summary>
  ''' Places the number through the same routine as typing it, so the checks and redraws of
  ''' NumberKeyPressed apply here too.
  ''' </summary>
  Private Function PopupPlace(ByVal nbr As Number) As Boolean
    If RcPlace(nbr.Index).Contains(PopupX, PopupY) Then
      ' A dimmed entry still owns a rectangle, so a click on it is consumed here with no effect.
      If Selection.CanPlace(nbr) = False Then Return True
      NumberKeyPressed(nbr)
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' Disables the number's mark when the point is on its Disable entry. A visible hint highlight is
  ''' cleared and forces a full grid redraw; the Links tool also needs the full grid, while
  ''' otherwise repainting the selection is enough. The LED flag is set as well before
  ''' DoRedraw(False) is called.
  ''' </summary>
  Private Function PopupDisable(ByVal nbr As Number) As Boolean
    If RcDisable(nbr.Index).Contains(PopupX, PopupY) Then
      If Selection.CanDisable(nbr) = False Then Return True
      Grid.DoDisableMarks(nbr)
      If HintVisible Then
        Grid.ClearHighlight() : HintVisible = False : DoRedrawGrid = True
      ElseIf Tools.Current = ToolType.Links Then
        DoRedrawGrid = True
      Else
        DoRedrawSelection = True
      End If
      DoRedrawLeds = True
      DoRedraw(False)
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' Mirrors PopupDisable for the Enable row, with the same choice of how much to redraw.
  ''' </summary>
  Private Function PopupEnable(ByVal nbr As Number) As Boolean
    If RcEnable(nbr.Index).Contains(PopupX, PopupY) Then
      If Selection.CanEnable(nbr) = False Then Return True
      Grid.DoEnableMarks(nbr)
      If HintVisible Then
        Grid.ClearHighlight() : HintVisible = False : DoRedrawGrid = True
      ElseIf Tools.Current = ToolType.Links Then
        DoRedrawGrid = True
      Else
        DoRedrawSelection = True
      End If
      DoRedrawLeds = True
      DoRedraw(False)
      Return True
    End If
    Return False
  End Function
  ''' <summary>
  ''' Clear is the only entry drawn for a filled cell; it sends Numbers.None through the key-press
  ''' routine instead of a number.
  ''' </summary>
  Private Function PopupClear() As Boolean
    If RcClear.Contains(PopupX, PopupY) Then
      ' An already empty cell still returns True so the click is consumed with nothing to do.
      If Selection.Current.Status = CellStatus.Empty Then Return True
      NumberKeyPressed(Numbers.None)
      Return True
    End If
    Return False
  End Function
  Private Sub PopupMenu_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PopupMenu.MouseMove
    ' Refresh repaints at once, so the entry under the pointer is highlighted and its rectangle
    ' recorded before any click.
    PopupX = e.X : PopupY = e.Y : PopupHasMouse = True
    PopupMenu.Refresh()
  End Sub
  Private Sub PopupMenu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PopupMenu.Paint

    ' The eight lines draw a double bevel: PenFBH on the outer top and left, PenFBL on the outer
    ' bottom and right, and an inner frame two pixels in with the two pens swapped.
    e.Graphics.DrawLine(PenFBH, 0, 0, PopupMenu.Width - 1, 0)
    e.Graphics.DrawLine(PenFBL, 2, 2, PopupMenu.Width - 3, 2)
    e.Graphics.DrawLine(PenFBH, 0, 0, 0, PopupMenu.Height - 1)
    e.Graphics.DrawLine(PenFBL, 2, 2, 2, PopupMenu.Height - 3)
    e.Graphics.DrawLine(PenFBL, PopupMenu.Width - 1, 1, PopupMenu.Width - 1, PopupMenu.Height - 1)
    e.Graphics.DrawLine(PenFBH, PopupMenu.Width - 3, 3, PopupMenu.Width - 3, PopupMenu.Height - 3)
    e.Graphics.DrawLine(PenFBL, 1, PopupMenu.Height - 1, PopupMenu.Width - 1, PopupMenu.Height - 1)
    e.Graphics.DrawLine(PenFBH, 3, PopupMenu.Height - 3, PopupMenu.Width - 3, PopupMenu.Height - 3)

    ' Rows sit at y 5, 25 and 45, and the number columns begin at the width of the Disable label
    ' plus 8 pixels, then 14 pixels per Index. For example, if Disable measures 40 pixels, x is 48
    ' and the number with Index 3 is drawn at 90 in every row.
    If Grid.Selection.Current.Status = CellStatus.Empty Then
      e.Graphics.DrawString("Place", Me.Font, BrushRCN, 5, 5)
      e.Graphics.DrawString("Disable", Me.Font, BrushRCN, 5, 25)
      e.Graphics.DrawString("Enable", Me.Font, BrushRCN, 5, 45)
      Dim x As Integer = e.Graphics.MeasureString("Disable", Me.Font).ToSize.Width + 8
      For Each Nbr In Numbers.Item
        ' An entry is drawn dimmed when the selection does not allow that action, and its
        ' rectangle is written back into the matching array slot either way.
        DrawPopupMenuItem(e.Graphics, Nbr.Symbol, x + Nbr.Index * 14, 5, Selection.CanPlace(Nbr), RcPlace(Nbr.Index))
        DrawPopupMenuItem(e.Graphics, Nbr.Symbol, x + Nbr.Index * 14, 25, Selection.CanDisable(Nbr), RcDisable(Nbr.Index))
        DrawPopupMenuItem(e.Graphics, Nbr.Symbol, x + Nbr.Index * 14, 45, Selection.CanEnable(Nbr), RcEnable(Nbr.Index))
      Next
    Else
      DrawPopupMenuItem(e.Graphics, "Clear cell", 5, 5, True, RcClear)
    End If
  End Sub

  ''' <summary>
  ''' Draws one popup entry and stores its rectangle in rc for the click tests. The entry under the
  ''' pointer is drawn selected, and an entry that cannot be used is drawn dimmed.
  ''' </summary>
  Private Sub DrawPopupMenuItem(ByVal g As Graphics, ByVal s As String, ByVal x As Integer, ByVal y As Integer, ByVal enabled As Boolean, ByRef rc As Rectangle)
    Dim sz As Size = g.MeasureString(s, Me.Font).ToSize
    ' The hit rectangle starts one pixel left of and above the text and adds one pixel to its
    ' measured size; it serves both as the click area and as the highlight fill.
    rc = New Rectangle(x - 1, y - 1, sz.Width + 1, sz.Height + 1)
    If Not enabled Then
      g.DrawString(s, Me.Font, BrushDim, x, y)
    ElseIf PopupHasMouse AndAlso rc.Contains(PopupX, PopupY) Then
      g.FillRectangle(BrushSelBack, rc)
      g.DrawString(s, Me.Font, BrushSelFore, x, y)
    Else
      g.DrawString(s, Me.Font, BrushRCN, x, y)
    End If
  End Sub

  ''' <summary>
  ''' Each handler serves two menu items, one ending in C and one in A, so both menus run the same
  ''' routine with the same argument.
  ''' </summary>
  Private Sub MenuBBVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McBBVeryEasyC.Click, McBBVeryEasyA.Click
    OpenBrainBashers(1)
  End Sub
  Private Sub MenuBBE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McBBEasyC.Click, McBBEasyA.Click
    OpenBrainBashers(2)
  End Sub
  Private Sub MenuBBM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McBBMediumC.Click, McBBMediumA.Click
    OpenBrainBashers(3)
  End Sub
  Private Sub MenuBBH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McBBHardC.Click, McBBHardA.Click
    OpenBrainBashers(4)
  End Sub
  Private Sub MenuBBVH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McBBVeryHardC.Click, McBBVeryHardA.Click
    OpenBrainBashers(5)
  End Sub
  Private Sub MenuBBSH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McBBSuperHardC.Click, McBBSuperHardA.Click
    OpenBrainBashers(6)
  End Sub
  Private Sub MenuMMDS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McUKDailyC.Click, McUKDailyA.Click
    OpenMepham(False)
  End Sub
  Private Sub MenuMMWE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McUKExtremeC.Click, McUKExtremeA.Click
    OpenMepham(True)
  End Sub
  Private Sub MenuSCDN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McNightmareC.Click, McNightmareA.Click
    OpenNightmare()
  End Sub
  ''' <summary>
  ''' Lite levels are passed starting from 0, while the BrainBashers and Playr levels start at 1.
  ''' </summary>
  Private Sub MenuLiteMild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McLiteMildC.Click, McLiteMildA.Click
    OpenLite(0)
  End Sub
  Private Sub MenuLiteModest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McLiteModestC.Click, McLiteModestA.Click
    OpenLite(1)
  End Sub
  Private Sub MenuLiteMean_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McLiteMeanC.Click, McLiteMeanA.Click
    OpenLite(2)
  End Sub
  Private Sub MenuLiteManiac_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McLiteManiacC.Click, McLiteManiacA.Click
    OpenLite(3)
  End Sub
  Private Sub MenuGaby1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McGabyEasyC.Click, McGabyEasyA.Click
    OpenPlayr(1)
  End Sub
  Private Sub MenuGaby2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McGabyMediumC.Click, McGabyMediumA.Click
    OpenPlayr(2)
  End Sub
  Private Sub MenuGaby3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McGabyHardC.Click, McGabyHardA.Click
    OpenPlayr(3)
  End Sub
  Private Sub MenuGaby4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McGabyVeryHardC.Click, McGabyVeryHardA.Click
    OpenPlayr(4)
  End Sub
  Private Sub MenuGaby5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McGabyFiendishC.Click, McGabyFiendishA.Click
    OpenPlayr(5)
  End Sub
  Private Sub MenuGaby6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McGabyExtremeC.Click, McGabyExtremeA.Click
    OpenPlayr(6)
  End Sub
  Private Sub MenuPony_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McPonyC.Click, McPonyA.Click
    OpenPony()
  End Sub
  ''' <summary>
  ''' OpenAU receives a code string per level, passed as it stands.
  ''' </summary>
  Private Sub MenuAuE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McAusEasyC.Click, McAusEasyA.Click
    OpenAU("5E")
  End Sub
  Private Sub MenuAuM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McAusMediumC.Click, McAusMediumA.Click
    OpenAU("3M")
  End Sub
  Private Sub MenuAuH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McAusHardC.Click, McAusHardA.Click
    OpenAU("2H")
  End Sub
  Private Sub MenuAuV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McAusToughC.Click, McAusToughA.Click
    OpenAU("1V")
  End Sub
  Private Sub MenuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McDeleteC.Click, McDeleteA.Click
    DeleteCurrent()
  End Sub
  Private Sub MenuJumpTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McJumpToC.Click, McJumpToA.Click
    JumpToIndex()
  End Sub
  ''' <summary>
  ''' Toggles between a borderless window with the menu hidden and a fixed border with the menu
  ''' shown. Grid.NewTop gets 0 or the menu height so the grid starts right below whatever sits at
  ''' the top of the client area.
  ''' </summary>
  Private Sub MenuCompact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCompactA.Click, McCompactC.Click
    If FormBorderStyle = FormBorderStyle.FixedSingle Then
      FormBorderStyle = FormBorderStyle.None
      MenuStrip1.Visible = False
      Grid.NewTop(0)
    Else
      FormBorderStyle = FormBorderStyle.FixedSingle
      MenuStrip1.Visible = True
      Grid.NewTop(MenuStrip1.Height)
    End If
  End Sub

  Private Sub Game_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ' Minimizing moves the window to the tray by showing the icon and removing the taskbar button;
    ' any other state reverses both.
    If WindowState = FormWindowState.Minimized Then
      SystemTrayIcon.Visible = True
      ShowInTaskbar = False
    Else
      ' The Nothing check keeps this branch from failing while SystemTrayIcon is not yet assigned.
      If SystemTrayIcon IsNot Nothing Then SystemTrayIcon.Visible = False
      ShowInTaskbar = True
    End If
  End Sub
  Private Sub SystemTrayIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemTrayIcon.DoubleClick
    ' Under Mono the window that ShowInTaskbar recreated reads Normal while still minimized, so
    ' the test skips it; Resize, raised again, brings it back through Game_Resize.
    If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
    OnResize(e)
  End Sub
  Private Sub TrayMenuRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayRestore.Click
    ' Same restore path as a double-click on the tray icon, including the explicit OnResize call.
    If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
    OnResize(e)
  End Sub
  Private Sub TrayMenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayExit.Click
    ' Close goes through the form's normal closing path, so the form's closing events still run.
    Close()
  End Sub

  Private Sub McNormalViewA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McNormalViewA.Click
    SelectView(GridView.Normal, True)
  End Sub
  Private Sub McRNViewA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRNViewA.Click
    SelectView(GridView.RN, True)
  End Sub
  Private Sub McCNViewA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McCNViewA.Click
    SelectView(GridView.CN, True)
  End Sub
  ''' <summary>
  ''' Menu levels L1 to L4 map to SolveUptoLevel arguments 0 to 3.
  ''' </summary>
  Private Sub McSolveL1A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSolveL1A.Click
    SolveUptoLevel(0)
  End Sub
  Private Sub McSolveL2A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSolveL2A.Click
    SolveUptoLevel(1)
  End Sub
  Private Sub McSolveL3A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSolveL3A.Click
    SolveUptoLevel(2)
  End Sub
  Private Sub McSolveL4A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSolveL4A.Click
    SolveUptoLevel(3)
  End Sub
  ''' <summary>
  ''' The three tag items act as a radio group: each click checks its own item and unchecks the
  ''' other two, so after any of these clicks exactly one is checked.
  ''' </summary>
  Private Sub McTagsDiscussA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McTagsDiscussA.Click
    McTagsNoneA.Checked = False
    McTagsPhpBBA.Checked = False
    McTagsDiscussA.Checked = True
  End Sub
  Private Sub McTagsPhpBBA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McTagsPhpBBA.Click
    McTagsNoneA.Checked = False
    McTagsPhpBBA.Checked = True
    McTagsDiscussA.Checked = False
  End Sub
  Private Sub McTagsNoneA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McTagsNoneA.Click
    McTagsNoneA.Checked = True
    McTagsPhpBBA.Checked = False
    McTagsDiscussA.Checked = False
  End Sub

End Class


#Region "ItemBox Class"

''' <summary>
''' Keeps the state and geometry of a list box drawn onto a Graphics it is handed. Rows is the
''' number of visible rows, Count the number of items, Pos the first visible index, and MaxPos the
''' largest Pos, which is Count minus Rows or 0. Left, Top, Width, Height and Rows feed
''' SetScrollMeasurements and SetCount.
''' </summary>
Public Class ItemBox
  Public Visible As Boolean
  Public Left As Integer
  Public Top As Integer
  Public Height As Integer
  Public Width As Integer
  Public Rows As Integer
  Public Count As Integer
  Public Pos As Integer
  Public MaxPos As Integer
  ''' <summary>
  ''' Pixels of thumb travel per position; 0 when there is nothing to scroll or when the free track
  ''' is shorter than MaxPos, which makes MovedScroll use its proportional formula.
  ''' </summary>
  Public VerticalUnitsPerPos As Integer
  Public Rect As Rectangle
  Public ItemsRect As Rectangle
  Public ItemsRectF As RectangleF

  ''' <summary>
  ''' Width of the scroll bar and the side of each square button, in pixels.
  ''' </summary>
  Private Const ScrollSize As Integer = 12
  Public UpButtonRect As Rectangle
  Public DownButtonRect As Rectangle
  ''' <summary>
  ''' The pushed flags change how the buttons and thumb state are drawn and read; SetCount clears
  ''' all three.
  ''' </summary>
  Public UpButtonPushed As Boolean = False
  Public DownButtonPushed As Boolean = False
  Public ScrollButtonPushed As Boolean = False
  Public HasFocus As Boolean = False
  ''' <summary>
  ''' -1 means no item is selected; MoveToIndex sets it.
  ''' </summary>
  Public SelectedIndex As Integer = -1
  ''' <summary>
  ''' Pos at the moment a thumb drag began; MovedScroll measures every offset from it.
  ''' </summary>
  Public ScrollStartPos As Integer
  Public ScrollBackRect As Rectangle
  Public ScrollButtonRect As Rectangle

  ''' <summary>
  ''' Arrow1 is where an arrow sits in a raised button, Arrow2 one pixel right and down for the
  ''' pushed look.
  ''' </summary>
  Public UpButtonArrow1 As Point
  Public DownButtonArrow1 As Point
  Public UpButtonArrow2 As Point
  Public DownButtonArrow2 As Point

  ''' <summary>
  ''' 7 by 5 arrow bitmaps with alpha, painted by SetStyle in an enabled and a dim color.
  ''' </summary>
  Public BmUpEnabled As New Bitmap(7, 5, Imaging.PixelFormat.Format32bppArgb)
  Public BmUpDisabled As New Bitmap(7, 5, Imaging.PixelFormat.Format32bppArgb)
  Public BmDownEnabled As New Bitmap(7, 5, Imaging.PixelFormat.Format32bppArgb)
  Public BmDownDisabled As New Bitmap(7, 5, Imaging.PixelFormat.Format32bppArgb)

  Public BrushBack As Brush
  Public ScrollBack As Brush
  Public PenHi As Pen
  Public PenLo As Pen

  ''' <summary>
  ''' Must run before the buttons are drawn, since a new 32bppArgb bitmap starts fully transparent;
  ''' it can run again on a style change because every pixel is overwritten.
  ''' </summary>
  Public Sub SetStyle(ByVal cdim As Color, ByVal cena As Color)
    DrawArrowUp(BmUpEnabled, cena)
    DrawArrowUp(BmUpDisabled, cdim)
    DrawArrowDown(BmDownEnabled, cena)
    DrawArrowDown(BmDownDisabled, cdim)
  End Sub
  ''' <summary>
  ''' Each SetPixel keeps the red, green and blue of c and sets only alpha, so one routine serves
  ''' both colors; all 35 pixels are written, so a redraw leaves nothing of an earlier color.
  ''' </summary>
  Private Sub DrawArrowUp(ByVal bm As Bitmap, ByVal c As Color)
    bm.SetPixel(0, 4, Color.FromArgb(255, c))
    bm.SetPixel(1, 4, Color.FromArgb(160, c))
    bm.SetPixel(2, 4, Color.FromArgb(64, c))
    bm.SetPixel(3, 4, Color.FromArgb(0, c))
    bm.SetPixel(4, 4, Color.FromArgb(64, c))
    bm.SetPixel(5, 4, Color.FromArgb(160, c))
    bm.SetPixel(6, 4, Color.FromArgb(255, c))
    bm.SetPixel(0, 3, Color.FromArgb(0, c))
    bm.SetPixel(1, 3, Color.FromArgb(255, c))
    bm.SetPixel(2, 3, Color.FromArgb(200, c))
    bm.SetPixel(3, 3, Color.FromArgb(120, c))
    bm.SetPixel(4, 3, Color.FromArgb(200, c))
    bm.SetPixel(5, 3, Color.FromArgb(255, c))
    bm.SetPixel(6, 3, Color.FromArgb(0, c))
    bm.SetPixel(0, 2, Color.FromArgb(0, c))
    bm.SetPixel(1, 2, Color.FromArgb(64, c))
    bm.SetPixel(2, 2, Color.FromArgb(255, c))
    bm.SetPixel(3, 2, Color.FromArgb(255, c))
    bm.SetPixel(4, 2, Color.FromArgb(255, c))
    bm.SetPixel(5, 2, Color.FromArgb(64, c))
    bm.SetPixel(6, 2, Color.FromArgb(0, c))
    bm.SetPixel(0, 1, Color.FromArgb(0, c))
    bm.SetPixel(1, 1, Color.FromArgb(0, c))
    bm.SetPixel(2, 1, Color.FromArgb(120, c))
    bm.SetPixel(3, 1, Color.FromArgb(255, c))
    bm.SetPixel(4, 1, Color.FromArgb(120, c))
    bm.SetPixel(5, 1, Color.FromArgb(0, c))
    bm.SetPixel(6, 1, Color.FromArgb(0, c))
    bm.SetPixel(0, 0, Color.FromArgb(0, c))
    bm.SetPixel(1, 0, Color.FromArgb(0, c))
    bm.SetPixel(2, 0, Color.FromArgb(0, c))
    bm.SetPixel(3, 0, Color.FromArgb(255, c))
    bm.SetPixel(4, 0, Color.FromArgb(0, c))
    bm.SetPixel(5, 0, Color.FromArgb(0, c))
    bm.SetPixel(6, 0, Color.FromArgb(0, c))
  End Sub
  ''' <summary>
  ''' Same pixels as DrawArrowUp with the rows in reverse order, giving the arrow flipped top to
  ''' bottom.
  ''' </summary>
  Private Sub DrawArrowDown(ByVal bm As Bitmap, ByVal c As Color)
    bm.SetPixel(0, 0, Color.FromArgb(255, c))
    bm.SetPixel(1, 0, Color.FromArgb(160, c))
    bm.SetPixel(2, 0, Color.FromArgb(64, c))
    bm.SetPixel(3, 0, Color.FromArgb(0, c))
    bm.SetPixel(4, 0, Color.FromArgb(64, c))
    bm.SetPixel(5, 0, Color.FromArgb(160, c))
    bm.SetPixel(6, 0, Color.FromArgb(255, c))
    bm.SetPixel(0, 1, Color.FromArgb(0, c))
    bm.SetPixel(1, 1, Color.FromArgb(255, c))
    bm.SetPixel(2, 1, Color.FromArgb(200, c))
    bm.SetPixel(3, 1, Color.FromArgb(120, c))
    bm.SetPixel(4, 1, Color.FromArgb(200, c))
    bm.SetPixel(5, 1, Color.FromArgb(255, c))
    bm.SetPixel(6, 1, Color.FromArgb(0, c))
    bm.SetPixel(0, 2, Color.FromArgb(0, c))
    bm.SetPixel(1, 2, Color.FromArgb(64, c))
    bm.SetPixel(2, 2, Color.FromArgb(255, c))
    bm.SetPixel(3, 2, Color.FromArgb(255, c))
    bm.SetPixel(4, 2, Color.FromArgb(255, c))
    bm.SetPixel(5, 2, Color.FromArgb(64, c))
    bm.SetPixel(6, 2, Color.FromArgb(0, c))
    bm.SetPixel(0, 3, Color.FromArgb(0, c))
    bm.SetPixel(1, 3, Color.FromArgb(0, c))
    bm.SetPixel(2, 3, Color.FromArgb(120, c))
    bm.SetPixel(3, 3, Color.FromArgb(255, c))
    bm.SetPixel(4, 3, Color.FromArgb(120, c))
    bm.SetPixel(5, 3, Color.FromArgb(0, c))
    bm.SetPixel(6, 3, Color.FromArgb(0, c))
    bm.SetPixel(0, 4, Color.FromArgb(0, c))
    bm.SetPixel(1, 4, Color.FromArgb(0, c))
    bm.SetPixel(2, 4, Color.FromArgb(0, c))
    bm.SetPixel(3, 4, Color.FromArgb(255, c))
    bm.SetPixel(4, 4, Color.FromArgb(0, c))
    bm.SetPixel(5, 4, Color.FromArgb(0, c))
    bm.SetPixel(6, 4, Color.FromArgb(0, c))
  End Sub
  ''' <summary>
  ''' Works out the list, button and track rectangles from Left, Top, Width and Height. The scroll
  ''' bar takes the right edge, and the thumb is sized again for the current count.
  ''' </summary>
  Public Sub SetScrollMeasurements()
    ' For Left 10, Top 20, Width 100 and Height 150: ItemsRect is at 12,22 sized 84 by 147; the up
    ' button is at 97,21 and the down button at 97,157, each 12 square; the track starts at 34,
    ' one below the up button's bottom of 33, and is 157 - 33 - 2 = 122 tall.
    Rect = New Rectangle(Left, Top, Width, Height)
    ItemsRect = New Rectangle(Left + 2, Top + 2, Width - ScrollSize - 4, Height - 3)
    ItemsRectF = ItemsRect
    UpButtonRect = New Rectangle(Left + Width - ScrollSize - 1, Top + 1, ScrollSize, ScrollSize)
    DownButtonRect = New Rectangle(UpButtonRect.X, Top + Height - ScrollSize - 1, ScrollSize, ScrollSize)
    ' The thumb first fills the whole track; SetCount shrinks it when there are more items than
    ' rows.
    ScrollBackRect = New Rectangle(UpButtonRect.X, UpButtonRect.Bottom + 1, ScrollSize, DownButtonRect.Top - UpButtonRect.Bottom - 2)
    ScrollButtonRect = New Rectangle(ScrollBackRect.X, ScrollBackRect.Y, ScrollSize, ScrollBackRect.Height)
    ' With a 12-pixel button, (12 - 7) \ 2 = 2 and (12 - 5) \ 2 = 3 center the 7 by 5 arrow.
    UpButtonArrow1 = New Point(UpButtonRect.X + (ScrollSize - 7) \ 2, UpButtonRect.Y + (ScrollSize - 5) \ 2)
    UpButtonArrow2 = New Point(UpButtonArrow1.X + 1, UpButtonArrow1.Y + 1)
    DownButtonArrow1 = New Point(DownButtonRect.X + (ScrollSize - 7) \ 2, DownButtonRect.Y + (ScrollSize - 5) \ 2)
    DownButtonArrow2 = New Point(DownButtonArrow1.X + 1, DownButtonArrow1.Y + 1)
    ' SetCount sizes the thumb but scrolls to the top; the caller puts Pos back with SetPos.
    Dim ps As Integer = Pos
    SetCount(Count)
    Pos = ps
  End Sub
  Public Sub SetCount(ByVal ct As Integer)
    Count = ct
    ' With everything in view there is nothing to scroll; the thumb keeps its last height but is
    ' not drawn while MaxPos is 0.
    If Count <= Rows Then
      MaxPos = 0
      VerticalUnitsPerPos = 0
    Else
      MaxPos = Count - Rows
      ' With a 122-pixel track and Rows 10, Count 40 gives a thumb of 122 * 10 \ 40 = 30, MaxPos
      ' 30 and 92 \ 30 = 3 pixels per position. Count 400 gives a 3-pixel thumb, MaxPos 390 and
      ' 119 \ 390 = 0, the case MovedScroll handles separately.
      ScrollButtonRect.Height = ScrollBackRect.Height * Rows \ Count
      VerticalUnitsPerPos = (ScrollBackRect.Height - ScrollButtonRect.Height) \ MaxPos
    End If
    UpButtonPushed = False
    DownButtonPushed = False
    ScrollButtonPushed = False
    ' A new count returns the list to the top.
    SetPos(0)
  End Sub
  Public Sub MoveToIndex(ByVal ix As Integer)
    ' Out-of-range indexes, including -1 and any value on an empty list, leave the selection and
    ' scroll untouched.
    If ix < 0 Or ix >= Count Then Exit Sub
    SelectedIndex = ix
    ' Scrolls only as far as needed to show ix, making it the first row when above the view or the
    ' last row when below. With Rows 10, Pos 5 and ix 20, 5 + 9 = 14 < 20, so Pos becomes 11 and
    ' rows 11 to 20 are shown.
    If Pos > ix Then
      SetPos(ix)
    End If
    If Pos + Rows - 1 < ix Then
      SetPos(ix - Rows + 1)
    End If
  End Sub
  ''' <summary>
  ''' Called when a drag on the thumb begins, so later MovedScroll offsets are taken from this Pos.
  ''' </summary>
  Public Sub StartScroll()
    ScrollButtonPushed = True
    ScrollStartPos = Pos
  End Sub
  ''' <summary>
  ''' yd is the vertical pixel distance from where the drag began, not from the last move. With 3
  ''' pixels per position, yd 10 moves 10 \ 3 = 3 positions from ScrollStartPos.
  ''' </summary>
  Public Function MovedScroll(ByVal yd As Integer) As Boolean
    Dim PsNew As Integer
    If VerticalUnitsPerPos > 0 Then
      PsNew = ScrollStartPos + yd \ VerticalUnitsPerPos
    Else
      ' Less than one pixel per position: map the offset across the whole track instead.
      PsNew = ScrollStartPos + CInt(CLng(yd) * MaxPos \ (ScrollBackRect.Height - ScrollButtonRect.Height))
    End If
    If PsNew <> Pos Then
      Dim PsOld As Integer = Pos
      SetPos(PsNew)
      ' True only when the clamped position really changed, so dragging past either end reports no
      ' change.
      Return (Pos <> PsOld)
    End If
    Return False
  End Function
  Public Sub ScrollUp(ByVal big As Boolean)
    ' A page moves Rows - 1 so one row stays in view; SetPos clamps at either end.
    If big Then SetPos(Pos - (Rows - 1)) Else SetPos(Pos - 1)
  End Sub
  Public Sub ScrollDown(ByVal big As Boolean)
    If big Then SetPos(Pos + (Rows - 1)) Else SetPos(Pos + 1)
  End Sub

  ''' <summary>
  ''' Clamps Pos to 0 through MaxPos and places the thumb. With MaxPos 0 every value lands in the
  ''' top branch.
  ''' </summary>
  Public Sub SetPos(ByVal ps As Integer)
    Pos = ps
    If Pos > MaxPos Then Pos = MaxPos
    If Pos <= 0 Then
      'top
      Pos = 0
      ScrollButtonRect.Y = ScrollBackRect.Y
    ElseIf Pos >= MaxPos Then
      'bottom
      Pos = MaxPos
      ' The -1 puts the thumb's bottom outline, drawn at its Bottom, on the track's last pixel
      ' row.
      ScrollButtonRect.Y = ScrollBackRect.Bottom - ScrollButtonRect.Height - 1
    Else
      ' Linear in between: with 92 free pixels, Pos 15 and MaxPos 30, Y is the track top plus 92 *
      ' 15 \ 30 = 46.
      ScrollButtonRect.Y = ScrollBackRect.Y + (ScrollBackRect.Height - ScrollButtonRect.Height) * Pos \ MaxPos
    End If
  End Sub

  ''' <summary>
  ''' The track is always filled; the thumb appears only when there is something to scroll, raised
  ''' with PenHi on top and left and PenLo on bottom and right.
  ''' </summary>
  Public Sub DrawScrollBar(ByVal g As Graphics)
    g.FillRectangle(ScrollBack, ScrollBackRect)
    If MaxPos > 0 Then
      g.FillRectangle(BrushBack, ScrollButtonRect)
      g.DrawLine(PenHi, ScrollButtonRect.Left, ScrollButtonRect.Top, ScrollButtonRect.Right, ScrollButtonRect.Top)
      g.DrawLine(PenHi, ScrollButtonRect.Left, ScrollButtonRect.Top, ScrollButtonRect.Left, ScrollButtonRect.Bottom)
      g.DrawLine(PenLo, ScrollButtonRect.Left, ScrollButtonRect.Bottom, ScrollButtonRect.Right, ScrollButtonRect.Bottom)
      g.DrawLine(PenLo, ScrollButtonRect.Right, ScrollButtonRect.Top, ScrollButtonRect.Right, ScrollButtonRect.Bottom)
    End If
  End Sub
  ''' <summary>
  ''' A pushed button swaps the pens to look sunken and shows its arrow one pixel lower right,
  ''' always in the enabled color; a raised button dims its arrow when nothing can scroll.
  ''' </summary>
  Public Sub DrawUpButton(ByVal g As Graphics)
    g.FillRectangle(BrushBack, UpButtonRect)
    If UpButtonPushed Then
      g.DrawLine(PenLo, UpButtonRect.Left, UpButtonRect.Top, UpButtonRect.Right, UpButtonRect.Top)
      g.DrawLine(PenLo, UpButtonRect.Left, UpButtonRect.Top, UpButtonRect.Left, UpButtonRect.Bottom)
      g.DrawLine(PenHi, UpButtonRect.Left, UpButtonRect.Bottom, UpButtonRect.Right, UpButtonRect.Bottom)
      g.DrawLine(PenHi, UpButtonRect.Right, UpButtonRect.Top, UpButtonRect.Right, UpButtonRect.Bottom)
      g.DrawImageUnscaled(BmUpEnabled, UpButtonArrow2)
    Else
      g.DrawLine(PenHi, UpButtonRect.Left, UpButtonRect.Top, UpButtonRect.Right, UpButtonRect.Top)
      g.DrawLine(PenHi, UpButtonRect.Left, UpButtonRect.Top, UpButtonRect.Left, UpButtonRect.Bottom)
      g.DrawLine(PenLo, UpButtonRect.Left, UpButtonRect.Bottom, UpButtonRect.Right, UpButtonRect.Bottom)
      g.DrawLine(PenLo, UpButtonRect.Right, UpButtonRect.Top, UpButtonRect.Right, UpButtonRect.Bottom)
      If MaxPos > 0 Then
        g.DrawImageUnscaled(BmUpEnabled, UpButtonArrow1)
      Else
        g.DrawImageUnscaled(BmUpDisabled, UpButtonArrow1)
      End If
    End If
  End Sub
  ''' <summary>
  ''' Same drawing as DrawUpButton, applied to the lower button and its arrows.
  ''' </summary>
  Public Sub DrawDownButton(ByVal g As Graphics)
    g.FillRectangle(BrushBack, DownButtonRect)
    If DownButtonPushed Then
      g.DrawLine(PenLo, DownButtonRect.Left, DownButtonRect.Top, DownButtonRect.Right, DownButtonRect.Top)
      g.DrawLine(PenLo, DownButtonRect.Left, DownButtonRect.Top, DownButtonRect.Left, DownButtonRect.Bottom)
      g.DrawLine(PenHi, DownButtonRect.Left, DownButtonRect.Bottom, DownButtonRect.Right, DownButtonRect.Bottom)
      g.DrawLine(PenHi, DownButtonRect.Right, DownButtonRect.Top, DownButtonRect.Right, DownButtonRect.Bottom)
      g.DrawImageUnscaled(BmDownEnabled, DownButtonArrow2)
    Else
      g.DrawLine(PenHi, DownButtonRect.Left, DownButtonRect.Top, DownButtonRect.Right, DownButtonRect.Top)
      g.DrawLine(PenHi, DownButtonRect.Left, DownButtonRect.Top, DownButtonRect.Left, DownButtonRect.Bottom)
      g.DrawLine(PenLo, DownButtonRect.Left, DownButtonRect.Bottom, DownButtonRect.Right, DownButtonRect.Bottom)
      g.DrawLine(PenLo, DownButtonRect.Right, DownButtonRect.Top, DownButtonRect.Right, DownButtonRect.Bottom)
      If MaxPos > 0 Then
        g.DrawImageUnscaled(BmDownEnabled, DownButtonArrow1)
      Else
        g.DrawImageUnscaled(BmDownDisabled, DownButtonArrow1)
      End If
    End If
  End Sub
  ''' <summary>
  ''' Frames the whole box with PenLo on top and left and PenHi on right and bottom for a sunken
  ''' look; the right and bottom lines sit at Left + Width and Top + Height, one pixel past the last
  ''' column and row of Rect.
  ''' </summary>
  Public Sub Draw(ByVal g As Graphics)
    g.FillRectangle(BrushBack, Left, Top, Width, Height)
    g.DrawLine(PenLo, Left, Top, Left, Top + Height)
    g.DrawLine(PenLo, Left, Top, Left + Width, Top)
    g.DrawLine(PenHi, Left + Width, Top, Left + Width, Top + Height)
    g.DrawLine(PenHi, Left, Top + Height, Left + Width, Top + Height)
  End Sub

End Class

#End Region
