' Builds the WinForms pieces around the puzzle grid: translatable menu items, a group that enables
' or disables several menu items at once, a filter bar of number buttons, and a strip of nine LEDs
' with a config toggle. FilterBar and LEDBox both listen to Grid.ModeChanged and are visible only
' while the grid is in Play mode. A FilterButton click goes through FilterBar.RaiseButtonClick and
' comes out as NumberButtonClick. LEDBox raises LEDClicked or ConfigClicked from mouse-down hit
' tests. All drawing reads live state from the Grid (Tools, Values, Selection, Options) and uses
' its shared brushes and pens.
#Region " Imports "

Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

#End Region

#Region " Menu "

Public Class MenuItem : Inherits ToolStripMenuItem : Implements ITranslatable

    ''' <summary>
    ''' When true, "..." is appended each time TextValue is set; changing it afterwards does not
    ''' alter the current Text until the next set.
    ''' </summary>
    Public AddEllipsis As Boolean

    Private aTextKey As Integer

    Public Sub New()
    End Sub

    Public Property TextKey() As Integer Implements ITranslatable.TextKey
        <DebuggerStepThrough()> _
        Get
            Return aTextKey
        End Get
        <DebuggerStepThrough()> _
        Set(ByVal value As Integer)
            aTextKey = value
        End Set
    End Property

    Public Overridable Property TextValue() As String Implements ITranslatable.TextValue
        <DebuggerStepThrough()> _
        Get
            ' Falls back to the key's digits when no text has been assigned, e.g. key 42 with
            ' empty Text returns "42". With AddEllipsis, the returned text already includes the
            ' suffix, so writing it back would add a second "...".
            Return If(String.IsNullOrEmpty(Me.Text), aTextKey.ToString, Me.Text)
        End Get
        <DebuggerStepThrough()> _
        Set(ByVal value As String)
            Me.Text = value
            If AddEllipsis Then Me.Text += "..."
        End Set
    End Property

    Public ReadOnly Property LastSubItem() As MenuItem
        Get
            ' Requires at least one drop-down item and a MenuItem in the last slot. An empty list
            ' gives index -1 and throws, and any other ToolStripItem type fails the CType cast.
            Return CType(Me.DropDownItems(Me.DropDownItems.Count - 1), MenuItem)
        End Get
    End Property

End Class

''' <summary>
''' Menu item whose text is a template where "{0}" is replaced by the name of a level.
''' </summary>
Public Class MenuItemWithLevel : Inherits MenuItem

    Private aLevel As Integer
    Private aLevelName As String = ""
    ''' <summary>
    ''' Untranslated template kept so the level name can be substituted again later; it stays
    ''' Nothing until TextValue is first set.
    ''' </summary>
    Private aBaseText As String

    Public Sub New(ByVal options As Options, ByVal level As Integer)
        MyBase.New()
        aLevel = level
        aLevelName = options.GenerateName(level)
    End Sub

    Public ReadOnly Property Level() As Integer
        <DebuggerStepThrough()> _
        Get
            Return aLevel
        End Get
    End Property

    Public WriteOnly Property LevelName() As String
        <DebuggerStepThrough()> _
        Set(ByVal value As String)
            aLevelName = value
            ' TextValue must be set before this, otherwise aBaseText is Nothing and Replace
            ' throws.
            Me.Text = aBaseText.Replace("{0}", aLevelName)
        End Set
    End Property

    Public Overrides Property TextValue() As String
        <DebuggerStepThrough()> _
        Get
            Return MyBase.TextValue
        End Get
        <DebuggerStepThrough()> _
        Set(ByVal value As String)
            ' Example: value "Play {0}", level name "Hard", AddEllipsis true gives Text "Play
            ' Hard...".
            aBaseText = value
            Me.Text = aBaseText.Replace("{0}", aLevelName)
            If AddEllipsis Then Me.Text += "..."
        End Set
    End Property

End Class

''' <summary>
''' Collects menu items so they can be enabled or disabled together; iteration follows insertion
''' order.
''' </summary>
Public Class MenuItemSet : Implements IEnumerable

    Private list As New List(Of MenuItem)

    Public Sub New()
    End Sub

    Public Sub Add(ByVal item As MenuItem)
        list.Add(item)
    End Sub

    Public Sub Add(ByVal item1 As MenuItem, ByVal item2 As MenuItem)
        list.Add(item1) : list.Add(item2)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator
    End Function

    Public WriteOnly Property Enabled() As Boolean
        Set(ByVal value As Boolean)
            For Each item As MenuItem In Me
                CType(item, ToolStripItem).Enabled = value
            Next
        End Set
    End Property

End Class

#End Region

#Region " Filter "

Public Class FilterBar : Inherits Panel

    Private WithEvents Grid As Grid

    ''' <summary>
    ''' The VB bound 8 gives nine slots, indices 0–8, one per number. The pairs button is not kept
    ''' here.
    ''' </summary>
    Private Buttons(8) As FilterButton

    Public Sub New(ByVal gd As Grid)
        Grid = gd

        Me.BackColor = Color.Transparent
        Me.Visible = False

        For i As Integer = 0 To 8
            ' Buttons sit edge to edge at their 20-pixel width, so x runs 0, 20, …, 160.
            Buttons(i) = New FilterButton(Numbers.Item(i), False, gd, Me)
            Buttons(i).Location = New Point(i * Buttons(i).Width, 0)
            Me.Controls.Add(Buttons(i))
        Next

        Dim btnPairs As New FilterButton(Numbers.None, True, gd, Me)
        ' The pairs button goes at 9*20+3 = 183, which leaves a 3-pixel gap. The bar then sizes to
        ' its right edge, 203 wide and 20 high.
        btnPairs.Location = New Point(9 * btnPairs.Width + 3, 0)
        Me.Controls.Add(btnPairs)

        Me.Location = New Point(14, 25)
        Me.Size = New Size(btnPairs.Right, btnPairs.Height)
    End Sub

    Private Sub ModeChanged() Handles Grid.ModeChanged
        Me.Visible = Grid.Mode = GameMode.Play
    End Sub

    Private Sub ValueStatusChanged(ByVal index As Integer, ByVal status As GridValueStatus) Handles Grid.ValueStatusChanged
        ' The index doubles as the button slot, so only the number whose status changed is
        ' repainted. A hidden bar skips this, because it repaints in full when shown again.
        If Me.Visible Then Buttons(index).Invalidate()
    End Sub

    Public Event NumberButtonClick(ByVal nbr As Number)
    ''' <summary>
    ''' Public so child buttons can fire the bar's event, since VB only allows RaiseEvent inside the
    ''' declaring class.
    ''' </summary>
    Public Sub RaiseButtonClick(ByVal nbr As Number)
        RaiseEvent NumberButtonClick(nbr)
    End Sub

End Class

Public Class FilterButton : Inherits Panel

    Private Grid As Grid
    Private Bar As FilterBar

    ''' <summary>
    ''' For the pairs button this is Numbers.None.
    ''' </summary>
    Public Number As Number
    Private IsPairs As Boolean

    Private imgNormal As Image
    Private imgAlmost As Image
    Private imgDone As Image
    Private imgSelected As Image
    Private imgSelAlmost As Image
    Private imgSelDone As Image

    Private sf As StringFormat

    Public Sub New(ByVal nr As Number, ByVal pairs As Boolean, ByVal gd As Grid, ByVal fb As FilterBar)
        Grid = gd
        Bar = fb
        Number = nr
        IsPairs = pairs

        Dim index As Integer = nr.Index
        ' The pairs button ignores its number and uses slot 9 to pick its images.
        If pairs Then index = 9

        Me.Size = New Size(20, 20)

        sf = New StringFormat(StringFormatFlags.NoWrap)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' Each number gets six images: normal, almost, done, and the selected form of each. The
        ' pairs slot loads only normal and selected, the only two DrawButton uses for it.
        Select Case index
            Case 0
                imgNormal = My.Resources.ftrNormal_1
                imgAlmost = My.Resources.ftrAlmost_1
                imgDone = My.Resources.ftrDone_1
                imgSelected = My.Resources.ftrSelect_1
                imgSelAlmost = My.Resources.ftrSelAlmost_1
                imgSelDone = My.Resources.ftrSelDone_1
            Case 1
                imgNormal = My.Resources.ftrNormal_2
                imgAlmost = My.Resources.ftrAlmost_2
                imgDone = My.Resources.ftrDone_2
                imgSelected = My.Resources.ftrSelect_2
                imgSelAlmost = My.Resources.ftrSelAlmost_2
                imgSelDone = My.Resources.ftrSelDone_2
            Case 2
                imgNormal = My.Resources.ftrNormal_3
                imgAlmost = My.Resources.ftrAlmost_3
                imgDone = My.Resources.ftrDone_3
                imgSelected = My.Resources.ftrSelect_3
                imgSelAlmost = My.Resources.ftrSelAlmost_3
                imgSelDone = My.Resources.ftrSelDone_3
            Case 3
                imgNormal = My.Resources.ftrNormal_4
                imgAlmost = My.Resources.ftrAlmost_4
                imgDone = My.Resources.ftrDone_4
                imgSelected = My.Resources.ftrSelect_4
                imgSelAlmost = My.Resources.ftrSelAlmost_4
                imgSelDone = My.Resources.ftrSelDone_4
            Case 4
                imgNormal = My.Resources.ftrNormal_5
                imgAlmost = My.Resources.ftrAlmost_5
                imgDone = My.Resources.ftrDone_5
                imgSelected = My.Resources.ftrSelect_5
                imgSelAlmost = My.Resources.ftrSelAlmost_5
                imgSelDone = My.Resources.ftrSelDone_5
            Case 5
                imgNormal = My.Resources.ftrNormal_6
                imgAlmost = My.Resources.ftrAlmost_6
                imgDone = My.Resources.ftrDone_6
                imgSelected = My.Resources.ftrSelect_6
                imgSelAlmost = My.Resources.ftrSelAlmost_6
                imgSelDone = My.Resources.ftrSelDone_6
            Case 6
                imgNormal = My.Resources.ftrNormal_7
                imgAlmost = My.Resources.ftrAlmost_7
                imgDone = My.Resources.ftrDone_7
                imgSelected = My.Resources.ftrSelect_7
                imgSelAlmost = My.Resources.ftrSelAlmost_7
                imgSelDone = My.Resources.ftrSelDone_7
            Case 7
                imgNormal = My.Resources.ftrNormal_8
                imgAlmost = My.Resources.ftrAlmost_8
                imgDone = My.Resources.ftrDone_8
                imgSelected = My.Resources.ftrSelect_8
                imgSelAlmost = My.Resources.ftrSelAlmost_8
                imgSelDone = My.Resources.ftrSelDone_8
            Case 8
                imgNormal = My.Resources.ftrNormal_9
                imgAlmost = My.Resources.ftrAlmost_9
                imgDone = My.Resources.ftrDone_9
                imgSelected = My.Resources.ftrSelect_9
                imgSelAlmost = My.Resources.ftrSelAlmost_9
                imgSelDone = My.Resources.ftrSelDone_9
            Case 9
                imgNormal = My.Resources.ftrPairs
                imgSelected = My.Resources.ftrSelectPairs
        End Select
    End Sub

    ''' <summary>
    ''' Any mouse button triggers this. The base method is not called, so MouseClick handlers
    ''' attached to the button itself do not fire.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        Bar.RaiseButtonClick(Me.Number)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' In Setup fill mode nothing is drawn over the panel background.
        If Grid.FillMode = DrawMode.Setup Then Return
        DrawButton(e.Graphics)
    End Sub

    Public Sub DrawButton(ByVal g As Graphics)
        ' Two rendering styles: bitmap images when the option is on, otherwise glyphs and a bevel
        ' drawn by hand.
        If Grid.Options.FilterButtonImages Then
            Dim img As Image = Nothing
            If IsPairs Then
                If Grid.Tools.Current = ToolType.Pairs Then
                    img = imgSelected
                Else
                    img = imgNormal
                End If
            Else
                If Grid.Tools.Contains(Number) Then
                    ' Fill count picks the image. For example, 9 placed gives done, 8 gives
                    ' almost, and anything lower gives the normal image. Each has a selected
                    ' variant used when the tool holds this number.
                    If Grid.Values(Number.Index).FillCount = 9 Then
                        img = imgSelDone
                    ElseIf Grid.Values(Number.Index).FillCount = 8 Then
                        img = imgSelAlmost
                    Else
                        img = imgSelected
                    End If
                Else
                    If Grid.Values(Number.Index).FillCount = 9 Then
                        img = imgDone
                    ElseIf Grid.Values(Number.Index).FillCount = 8 Then
                        img = imgAlmost
                    Else
                        img = imgNormal
                    End If
                End If
            End If
            ' Copies a 20x20 pixel region starting at (2,2) of the image into the 20x20 client
            ' area.
            g.DrawImage(img, Me.ClientRectangle, 2, 2, 20, 20, GraphicsUnit.Pixel)

        Else

            Dim fr As RectangleF = New RectangleF(0, 0, Me.Width, Me.Height)
            ' Text rectangle starts one pixel left and one down, at (-1,1), to centre the glyph.
            fr.X -= 1 : fr.Y += 1
            g.FillRectangle(Grid.Brushes.Control, Me.ClientRectangle)

            Dim b As Brush = Nothing
            Dim p1 As Pen = Grid.Pens.ControlLight
            Dim p2 As Pen = Grid.Pens.ControlDark
            Dim t As String = ""

            If IsPairs Then
                b = Grid.Brushes.ControlText
                ' Swapping the light and dark pens turns the raised bevel into a sunken one,
                ' marking the pairs tool as active.
                If Grid.Tools.Current = ToolType.Pairs Then
                    p1 = Grid.Pens.ControlDark
                    p2 = Grid.Pens.ControlLight
                    b = Grid.Brushes.GrayText
                End If
                ' With fr at (-1,1), the two 7-pixel dots land at x 1 and 11, y 7.
                g.FillEllipse(b, fr.X + 2, fr.Y + 6, 7, 7)
                g.FillEllipse(b, fr.X + 12, fr.Y + 6, 7, 7)
            Else
                If Grid.Tools.Contains(Number) Then
                    p1 = Grid.Pens.ControlDark
                    p2 = Grid.Pens.ControlLight

                    ' Pressed look: the text moves one more pixel right and down, to (0,2).
                    fr.X += 1 : fr.Y += 1

                    ' Text colour follows the value's status: orange when almost complete, lime
                    ' green when complete.
                    Select Case Grid.Values(Number.Index).Status
                        Case GridValueStatus.Normal : b = Grid.Brushes.GrayText
                        Case GridValueStatus.AlmostComplete : b = Brushes.Orange
                        Case GridValueStatus.Complete : b = Brushes.LimeGreen
                    End Select

                Else
                    Select Case Grid.Values(Number.Index).Status
                        Case GridValueStatus.Normal : b = Grid.Brushes.ControlText
                        Case GridValueStatus.AlmostComplete : b = Brushes.Orange
                        Case GridValueStatus.Complete : b = Brushes.LimeGreen
                    End Select
                End If
                g.DrawString(Number.Symbol, Grid.Options.FilterFont, b, fr, sf)
            End If

            ' Light pen on the top and left edges, dark on the bottom and right; which pen goes
            ' where decides raised or pressed.
            g.DrawLine(p1, 0, 0, 0, Me.Height - 2)
            g.DrawLine(p1, 0, 0, Me.Width - 2, 0)
            g.DrawLine(p2, Me.Width - 1, 1, Me.Width - 1, Me.Height - 1)
            g.DrawLine(p2, 1, Me.Height - 1, Me.Width - 1, Me.Height - 1)

        End If
    End Sub
End Class

#End Region

#Region " Led Box "

''' <summary>
''' PictureBox that paints nine value LEDs and a small toggle button to their right, all in one
''' double-buffered surface.
''' </summary>
Public Class LEDBox : Inherits PictureBox

    Public WithEvents Grid As Grid

    Private LedPainter(8) As Led.Painter

    ''' <summary>
    ''' BD is the gap between the last LED and the button, BT the button's top, and BW by BH its
    ''' size.
    ''' </summary>
    Private BD As Integer = 6
    Private BT As Integer = 0
    Private BW As Integer = 14
    Private BH As Integer = 14
    Private mButtonPressed As Boolean = False

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            If LedPainter IsNot Nothing Then
                ' Each painter is disposed and cleared after the base dispose; the array is then
                ' dropped so a second Dispose skips the loop.
                For i As Integer = 0 To 8 : LedPainter(i).Dispose() : LedPainter(i) = Nothing : Next
                LedPainter = Nothing
            End If
            Me.Grid = Nothing
        End If
    End Sub

    Public Sub New(ByVal gd As Grid)
        MyBase.New()
        Grid = gd

        Me.BackColor = Color.Transparent
        Me.DoubleBuffered = True
        Me.Visible = False
        Me.TabStop = False

        ' 168 + 6 + 14 + 1 gives a width of 189.
        Me.Width = 168 + BD + BW + 1
        Me.Height = 20
        SetLocation()

        For i As Integer = 0 To 8 : LedPainter(i) = New Led.Painter(gd, i) : Next
    End Sub

    Public Sub SetLocation()
        Me.Top = Grid.Sizer.LedsTop
        ' Centres only the LED part, 189 - 6 - 14 = 169 pixels, using integer division. For
        ' example, Sizer left 10 and width 300 gives 10 + 131\2 = 75.
        Me.Left = Grid.Sizer.Left + (Grid.Sizer.Width - (Me.Width - BD - BW)) \ 2
    End Sub

    Public Property ButtonPressed() As Boolean
        Get
            Return mButtonPressed
        End Get
        Set(ByVal value As Boolean)
            ' Repaints only when the state really changes. It draws straight onto a temporary
            ' Graphics, so the button updates at once without invalidating the control.
            If value = mButtonPressed Then Return
            mButtonPressed = value
            Dim g As Graphics = Me.CreateGraphics
            DrawConfigButton(g)
            g.Dispose()
        End Set
    End Property

    Private Sub ModeChanged() Handles Grid.ModeChanged
        Me.Visible = Grid.Mode = GameMode.Play
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        For i As Integer = 0 To 8 : DrawValueLed(e.Graphics, i) : Next
        DrawConfigButton(e.Graphics)
    End Sub

#Region " Config Button "

    Private Sub DrawConfigButton(ByVal g As Graphics)
        ' The button's x follows the ninth LED's right edge plus the gap, so it moves with the LED
        ' layout.
        Dim x As Integer = LedPainter(8).Rect1.Right + BD
        Dim y As Integer = BT

        Dim x1 As Integer = x + BW
        Dim y1 As Integer = y + BH
        g.FillRectangle(Grid.Brushes.Control, x, y, BW, BH)
        If mButtonPressed Then
            g.DrawImage(My.Resources.popupHide, x + 1, y + 1, 13, 13)
        Else
            g.DrawImage(My.Resources.popupShow, x + 1, y + 1, 13, 13)
        End If
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        ' Focus is passed straight back to the parent so this control never holds keyboard focus.
        Me.Parent.Focus()
    End Sub

    Public Event ConfigClicked()

#End Region

#Region " Segment Led's "

    Private Sub DrawValueLed(ByVal g As Graphics, ByVal v As Integer)
        Dim b As Brush = Grid.Brushes.ControlText
        Dim c As Led.Color

        ' With availability marking off, every LED is disabled. With it on, each candidate of the
        ' current selection's source is tested in turn: not drawable gives disabled, in the markup
        ' set gives the available colour, a filled source gives off, and otherwise the blocked
        ' colour.
        If Grid.Tools.MarkAvailability Then
            If Not Grid.Selection.Current.Source.Candidates(v).MustDraw Then
                b = Grid.Brushes.GrayText : c = Led.Color.Disabled
            Else
                If Grid.Selection.Current.Source.MarkupHash.Contains(v) Then
                    c = Grid.Options.ColorValueAvailable
                Else
                    If Grid.Selection.Current.Source.Contains.IsFilled Then
                        b = Grid.Brushes.GrayText : c = Led.Color.Off
                    Else
                        c = Grid.Options.ColorValueBlocked
                    End If
                End If
            End If
        Else
            b = Grid.Brushes.GrayText : c = Led.Color.Disabled
        End If
        LedPainter(v).Paint(g, c, b)
    End Sub

#End Region

#Region " Mouse Actions "

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The first LED whose Rect1 contains the point raises LEDClicked. The config test below
        ' still runs afterwards.
        For Each n As Number In Numbers.Item
            If LedPainter(n.Index).Rect1.Contains(e.X, e.Y) Then
                RaiseEvent LEDClicked(n)
                Exit For
            End If
        Next
        ' The config hit area starts at the button's left edge and has no right limit; vertically
        ' it accepts BT to BT+BH inclusive, here 0 to 14.
        If e.X < LedPainter(8).Rect1.Right + BD Then Return
        If e.Y < BT Or e.Y > BT + BH Then Return
        RaiseEvent ConfigClicked()
    End Sub

    Public Event LEDClicked(ByVal nbr As Number)

#End Region

End Class

#End Region
