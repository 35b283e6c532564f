''' <summary>
''' A panel that slides up from a fixed bottom edge and holds the pencilmark filter settings for the
''' Grid: which numbers to show, a location mode (off, selection or groups), per-row, per-column and
''' per-box toggles, and an eliminations-only option. Grow and Shrink only set VisualState and start
''' the timer, and each tick resizes the panel by one step until it reaches full height or hides.
''' Number choices are not stored here; they go out through NumberFilterChanged for the listener to
''' apply. Location mode, house toggles and eliminations-only are written into Grid.Tools or the
''' House objects before LocationFilterChanged is raised.
''' </summary>
Public Class PMConfig
    Inherits PictureBox
    ''' <summary>
    ''' Animation phase. Timer_Tick picks the resize step from it, and OnPaint draws the bottom
    ''' bevel only in Visible.
    ''' </summary>
    Private Enum VState
        Hidden
        Growing
        Visible
        Shrinking
    End Enum
    ''' <summary>
    ''' Supplies strings, pens, colours, the LedsTop anchor, the houses and Tools. Dispose releases
    ''' it.
    ''' </summary>
    Private Grid As Grid
    Private WithEvents Timer As Timer
    Private VisualState As VState
    ''' <summary>
    ''' FullHeight is the height the panel grows to. GrowHeight is the number of pixels added or
    ''' removed on each timer tick.
    ''' </summary>
    Private FullHeight As Integer
    Private GrowHeight As Integer
    Private grpNumbers As GroupBox
    Private grpLocation As GroupBox
    Private grpHouses As GroupBox
    Private WithEvents chkEnableNumberFilter As CheckBox
    ''' <summary>
    ''' Each array bound of 8 gives nine elements, indexed 0 to 8 like Numbers.Item and Grid.Rows,
    ''' Columns and Boxes.
    ''' </summary>
    Private chkNumber(8) As CheckBox
    ''' <summary>
    ''' These PictureBoxes act as toggle buttons. Each one's Tag holds its House, and
    ''' GroupButtonPaint draws it pressed or raised from that House's PencilmarkFilter.
    ''' </summary>
    Private chkRows(8) As PictureBox
    Private chkColumns(8) As PictureBox
    Private chkBoxes(8) As PictureBox
    Private WithEvents btnAllNumbers As Button
    Private WithEvents btnNoNumbers As Button
    Private WithEvents btnNoGroups As Button
    ''' <summary>
    ''' Set to True while a bulk button changes all nine number checkboxes. NumberCheck passes it on
    ''' as the suspend argument, and one final event with suspend False follows.
    ''' </summary>
    Private SuspendRedraw As Boolean = False
    Private WithEvents rdbLocationOff As RadioButton
    Private WithEvents rdbLocationSel As RadioButton
    Private WithEvents rdbLocationGrp As RadioButton
    Private WithEvents chkElimsOnly As CheckBox
    ''' <summary>
    ''' nbr is Numbers.None for bulk and enable changes and a single Number for one checkbox. From
    ''' the All and None buttons, selected is always True.
    ''' </summary>
    Public Event NumberFilterChanged(ByVal nbr As Number, ByVal selected As Boolean, ByVal suspend As Boolean)
    Public Event LocationFilterChanged(ByVal suspend As Boolean)
    Public Sub New(ByVal gd As Grid)
        Me.Grid = gd
        BackColor = gd.Options.Colors.Control
        DoubleBuffered = False
        ResizeRedraw = False
        ' The panel starts hidden and only appears through Grow.
        Visible = False
        Timer = New Timer
        Timer.Enabled = False
        Timer.Interval = 30
        VisualState = VState.Hidden
        Left = 20
        Width = 300
        ' The last control, chkElimsOnly, sits at y 244 and is 16 high, so it ends at 260, inside
        ' 265.
        FullHeight = 265
        ' Growing from 2 px the heights run 52, 102, 152, 202, 252. The next step would reach 302,
        ' so it snaps to 265: six ticks of 30 ms.
        GrowHeight = 50
        grpNumbers = New GroupBox
        grpNumbers.Location = New Point(5, 5)
        grpNumbers.Size = New Size(290, 56)
        grpNumbers.Text = gd.Strings(390)
        Me.Controls.Add(grpNumbers)

        grpLocation = New GroupBox
        grpLocation.Location = New Point(5, 65)
        grpLocation.Size = New Size(290, 36)
        grpLocation.Text = gd.Strings(391)
        Me.Controls.Add(grpLocation)

        grpHouses = New GroupBox
        grpHouses.Location = New Point(5, 105)
        grpHouses.Size = New Size(290, 135)
        grpHouses.Text = gd.Strings(392)
        Me.Controls.Add(grpHouses)

        chkElimsOnly = New CheckBox
        chkElimsOnly.Location = New Point(8, 244)
        chkElimsOnly.Size = New Size(150, 16)
        chkElimsOnly.Text = gd.Strings(393)
        Me.Controls.Add(chkElimsOnly)

        ' numbers

        chkEnableNumberFilter = New CheckBox
        chkEnableNumberFilter.Location = New Point(200, 14)
        chkEnableNumberFilter.Size = New Size(70, 16)
        chkEnableNumberFilter.TextAlign = ContentAlignment.MiddleLeft
        chkEnableNumberFilter.Text = gd.Strings(394)
        grpNumbers.Controls.Add(chkEnableNumberFilter)

        Dim lbl As Label
        For i As Integer = 0 To 8
            lbl = New Label
            ' Columns are 19 px apart. Index 8 lands at x 160, which leaves room for the enable
            ' checkbox at 200.
            lbl.Location = New Point(8 + (i * 19), 18)
            lbl.Size = New Size(13, 16)
            lbl.Text = Numbers.Item(i).Symbol
            lbl.TextAlign = ContentAlignment.TopCenter
            grpNumbers.Controls.Add(lbl)
            chkNumber(i) = New CheckBox
            chkNumber(i).Location = New Point(8 + (i * 19), 34)
            chkNumber(i).Tag = Numbers.Item(i)
            chkNumber(i).Size = New Size(13, 13)
            chkNumber(i).Text = ""
            ' The box is checked and disabled before the handler is attached, so building it
            ' raises no NumberFilterChanged. The enable checkbox later turns all nine on.
            chkNumber(i).Checked = True
            chkNumber(i).Enabled = False
            AddHandler chkNumber(i).CheckedChanged, AddressOf NumberCheck
            grpNumbers.Controls.Add(chkNumber(i))
        Next

        ' houses

        For r As Integer = 0 To 8
            chkRows(r) = New PictureBox
            ' Rows are 9 px high at a 10 px pitch. Row 8 starts at 98 and ends at 106, so the
            ' strips span the same 18 to 106 range as the 89 px column strips.
            chkRows(r).Location = New Point(7, 18 + (r * 10))
            chkRows(r).Tag = Me.Grid.Rows(r)
            chkRows(r).Size = New Size(89, 9)
            AddHandler chkRows(r).Click, AddressOf GroupButtonClick
            AddHandler chkRows(r).Paint, AddressOf GroupButtonPaint
            grpHouses.Controls.Add(chkRows(r))
        Next
        For c As Integer = 0 To 8
            chkColumns(c) = New PictureBox
            chkColumns(c).Location = New Point(100 + (c * 10), 18)
            chkColumns(c).Tag = Me.Grid.Columns(c)
            chkColumns(c).Size = New Size(9, 89)
            AddHandler chkColumns(c).Click, AddressOf GroupButtonClick
            AddHandler chkColumns(c).Paint, AddressOf GroupButtonPaint
            grpHouses.Controls.Add(chkColumns(c))
        Next

        ' The one-pixel lines at y 47 and 77 and at x 129 and 159 fill the gaps after rows and
        ' columns 2 and 5. For example, row 2 covers 38 to 46 and row 3 starts at 48. This splits
        ' the strips into bands of three.
        Dim pic2 As New PictureBox
        pic2.Location = New Point(7, 47)
        pic2.Size = New Size(89, 1)
        pic2.BackColor = Color.DarkSlateGray
        grpHouses.Controls.Add(pic2)

        pic2 = New PictureBox
        pic2.Location = New Point(7, 77)
        pic2.Size = New Size(89, 1)
        pic2.BackColor = Color.DarkSlateGray
        grpHouses.Controls.Add(pic2)

        pic2 = New PictureBox
        pic2.Location = New Point(129, 18)
        pic2.Size = New Size(1, 89)
        pic2.BackColor = Color.DarkSlateGray
        grpHouses.Controls.Add(pic2)

        pic2 = New PictureBox
        pic2.Location = New Point(159, 18)
        pic2.Size = New Size(1, 89)
        pic2.BackColor = Color.DarkSlateGray
        grpHouses.Controls.Add(pic2)

        For i As Integer = 0 To 8
            chkBoxes(i) = New PictureBox
            ' i Mod 3 picks the box column and i \ 3 the box row. For example, i = 5 is placed at
            ' (253, 48).
            chkBoxes(i).Location = New Point(193 + (i Mod 3) * 30, 18 + (i \ 3) * 30)
            chkBoxes(i).Tag = Me.Grid.Boxes(i)
            chkBoxes(i).Size = New Size(29, 29)
            AddHandler chkBoxes(i).Click, AddressOf GroupButtonClick
            AddHandler chkBoxes(i).Paint, AddressOf GroupButtonPaint
            grpHouses.Controls.Add(chkBoxes(i))
        Next

        ' buttons

        btnAllNumbers = New Button
        btnAllNumbers.Location = New Point(194, 32)
        btnAllNumbers.Size = New Size(44, 20)
        btnAllNumbers.Text = gd.Strings(395)
        btnAllNumbers.BackColor = SystemColors.Control
        btnAllNumbers.ForeColor = SystemColors.ControlText
        btnAllNumbers.UseVisualStyleBackColor = True
        grpNumbers.Controls.Add(btnAllNumbers)

        btnNoNumbers = New Button
        btnNoNumbers.Location = New Point(242, 32)
        btnNoNumbers.Size = New Size(44, 20)
        btnNoNumbers.Text = gd.Strings(396)
        btnNoNumbers.BackColor = SystemColors.Control
        btnNoNumbers.ForeColor = SystemColors.ControlText
        btnNoNumbers.UseVisualStyleBackColor = True
        grpNumbers.Controls.Add(btnNoNumbers)

        btnNoGroups = New Button
        btnNoGroups.Location = New Point(242, 110)
        btnNoGroups.Size = New Size(44, 20)
        ' Shares string 396 with btnNoNumbers.
        btnNoGroups.Text = gd.Strings(396)
        btnNoGroups.BackColor = SystemColors.Control
        btnNoGroups.ForeColor = SystemColors.ControlText
        btnNoGroups.UseVisualStyleBackColor = True
        grpHouses.Controls.Add(btnNoGroups)

        rdbLocationOff = New RadioButton
        rdbLocationOff.Location = New Point(8, 14)
        rdbLocationOff.Size = New Size(80, 16)
        rdbLocationOff.Text = gd.Strings(397)
        ' Setting Checked here already triggers LocationChange through its Handles clause. It
        ' takes the first branch, so the later radio fields, still Nothing, are never read. It
        ' sets Tools to Off and raises LocationFilterChanged.
        rdbLocationOff.Checked = True
        grpLocation.Controls.Add(rdbLocationOff)

        rdbLocationSel = New RadioButton
        rdbLocationSel.Location = New Point(98, 14)
        rdbLocationSel.Size = New Size(80, 16)
        rdbLocationSel.Text = gd.Strings(398)
        grpLocation.Controls.Add(rdbLocationSel)

        rdbLocationGrp = New RadioButton
        rdbLocationGrp.Location = New Point(188, 14)
        rdbLocationGrp.Size = New Size(80, 16)
        rdbLocationGrp.Text = gd.Strings(399)
        grpLocation.Controls.Add(rdbLocationGrp)
    End Sub
    ''' <summary>
    ''' The base control is disposed first. After that the timer is freed and the Grid reference
    ''' dropped.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            If Not Timer Is Nothing Then
                Timer.Dispose()
                Timer = Nothing
            End If
            Me.Grid = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Does nothing while Visible is True, including mid-shrink. It starts 2 px tall just above
    ''' LedsTop, and each step then extends the panel upward.
    ''' </summary>
    Public Sub Grow()
        If Visible = False Then
            Top = Me.Grid.Sizer.LedsTop - 2
            Height = 2
            Visible = True
            VisualState = VState.Growing
            Timer.Enabled = True
        End If
    End Sub
    Private Sub GrowSome()
        ' Once the next step would reach FullHeight, it snaps to the exact size and stops the
        ' timer. Top is recomputed from LedsTop so the bottom edge stays fixed.
        If Height + GrowHeight >= FullHeight Then
            Timer.Enabled = False
            Top = Me.Grid.Sizer.LedsTop - FullHeight
            Height = FullHeight
            VisualState = VState.Visible
        Else
            Top -= GrowHeight
            Height += GrowHeight
        End If
    End Sub
    Private Sub ShrinkSome()
        ' From 265 the heights run 215, 165, 115, 65, 15. The next step would go below 2, so the
        ' panel hides. Top moves down by the same step, keeping the bottom edge in place.
        If Height - GrowHeight < 2 Then
            Timer.Enabled = False
            Visible = False
            VisualState = VState.Hidden
        Else
            Height -= GrowHeight
            Top += GrowHeight
        End If
    End Sub
    ''' <summary>
    ''' It also works mid-growth, because Visible is already True, and it reverses from whatever
    ''' height the panel has reached.
    ''' </summary>
    Public Sub Shrink()
        If Visible Then
            VisualState = VState.Shrinking
            Timer.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' In Hidden or Visible there is nothing to animate, so a stray tick just stops the timer.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If VisualState = VState.Growing Then
            GrowSome()
        ElseIf VisualState = VState.Shrinking Then
            ShrinkSome()
        Else
            Timer.Stop()
        End If
    End Sub
    ''' <summary>
    ''' A three-pixel bevel is drawn along the top, left and right edges. The bottom bevel is drawn
    ''' only when fully open, so it does not follow the moving edge during animation.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, 0, 0, Width - 1, 0)
        e.Graphics.DrawLine(Me.Grid.Pens.Control, 1, 1, Width - 2, 1)
        e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, 2, 2, Width - 3, 2)

        e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, 0, 0, 0, Height - 1)
        e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, 2, 2, 2, Height - 1)

        e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, Width - 1, 1, Width - 1, Height - 1)
        e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, Width - 3, 3, Width - 3, Height - 1)

        If VisualState = VState.Visible Then
            e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, 0, Height - 1, Width - 1, Height - 1)
            e.Graphics.DrawLine(Me.Grid.Pens.Control, 1, Height - 2, Width - 2, Height - 2)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, 2, Height - 3, Width - 3, Height - 3)
        End If

    End Sub
    ''' <summary>
    ''' Shared handler for all nine number checkboxes. The Tag set in the constructor identifies the
    ''' Number.
    ''' </summary>
    Private Sub NumberCheck(ByVal sender As Object, ByVal e As EventArgs)
        Dim chk As CheckBox = CType(sender, CheckBox)
        Dim nbr As Number = CType(chk.Tag, Number)
        RaiseEvent NumberFilterChanged(nbr, chk.Checked, SuspendRedraw)
    End Sub
    ''' <summary>
    ''' CheckedChanged fires only for boxes that actually change, each with suspend True. A single
    ''' unsuspended event follows, but only while the filter is enabled.
    ''' </summary>
    Private Sub btnAllNumbers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllNumbers.Click
        SuspendRedraw = True
        For i As Integer = 0 To 8
            chkNumber(i).Checked = True
        Next
        SuspendRedraw = False
        If chkEnableNumberFilter.Checked Then
            RaiseEvent NumberFilterChanged(Numbers.None, True, False)
        End If
    End Sub

    Private Sub btnNoNumbers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNoNumbers.Click
        SuspendRedraw = True
        For i As Integer = 0 To 8
            chkNumber(i).Checked = False
        Next
        SuspendRedraw = False
        If chkEnableNumberFilter.Checked Then
            RaiseEvent NumberFilterChanged(Numbers.None, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Enables the nine checkboxes to match this box and reports the on/off state with
    ''' Numbers.None.
    ''' </summary>
    Private Sub chkEnableNumberFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableNumberFilter.CheckedChanged
        For i As Integer = 0 To 8
            chkNumber(i).Enabled = chkEnableNumberFilter.Checked
        Next
        RaiseEvent NumberFilterChanged(Numbers.None, chkEnableNumberFilter.Checked, False)
    End Sub

    ''' <summary>
    ''' Switching radio buttons raises CheckedChanged on both the button being cleared and the one
    ''' being set. The sender's Checked test keeps this to a single update per switch.
    ''' </summary>
    Private Sub LocationChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbLocationOff.CheckedChanged, rdbLocationSel.CheckedChanged, rdbLocationGrp.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            If rdbLocationOff.Checked Then
                Me.Grid.Tools.PencilmarkLocationFilter = PMLocationFilter.Off
            ElseIf rdbLocationSel.Checked Then
                Me.Grid.Tools.PencilmarkLocationFilter = PMLocationFilter.Selection
            ElseIf rdbLocationGrp.Checked Then
                Me.Grid.Tools.PencilmarkLocationFilter = PMLocationFilter.Groups
            End If
            RaiseEvent LocationFilterChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' A pressed look means the house is included in the filter and a raised look means it is not.
    ''' Both are drawn with the Grid's pens over the strip's own size.
    ''' </summary>
    Private Sub GroupButtonPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim houseButton As PictureBox = CType(sender, PictureBox)
        Dim house As House = CType(houseButton.Tag, House)
        If house.PencilmarkFilter Then
            ' draw pushed-in button
            e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, 0, 0, houseButton.Width - 1, 0)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, 0, 0, 0, houseButton.Height - 1)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, houseButton.Width - 1, 1, houseButton.Width - 1, houseButton.Height - 1)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, 0, houseButton.Height - 1, houseButton.Width - 1, houseButton.Height - 1)
        Else
            ' draw raised button
            e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, 0, 0, houseButton.Width - 1, 0)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlLight, 0, 0, 0, houseButton.Height - 1)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, houseButton.Width - 1, 1, houseButton.Width - 1, houseButton.Height - 1)
            e.Graphics.DrawLine(Me.Grid.Pens.ControlDark, 0, houseButton.Height - 1, houseButton.Width - 1, houseButton.Height - 1)
        End If
    End Sub

    ''' <summary>
    ''' Invalidate only queues a repaint, so the toggle below is already in place when the strip is
    ''' redrawn. The flag changes in every mode, but listeners are told only in Groups mode;
    ''' otherwise the flag takes effect when Groups is later chosen.
    ''' </summary>
    Private Sub GroupButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim pic As PictureBox = CType(sender, PictureBox)
        pic.Invalidate()
        Dim house As House = CType(pic.Tag, House)
        house.PencilmarkFilter = Not house.PencilmarkFilter
        If rdbLocationGrp.Checked Then
            RaiseEvent LocationFilterChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' Clears all 27 row, column and box flags. Invalidate(True) repaints the child strips too, not
    ''' just the group box.
    ''' </summary>
    Private Sub btnNoGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNoGroups.Click
        For i As Integer = 0 To 8
            Me.Grid.Rows(i).PencilmarkFilter = False
            Me.Grid.Columns(i).PencilmarkFilter = False
            Me.Grid.Boxes(i).PencilmarkFilter = False
        Next
        grpHouses.Invalidate(True)
        If rdbLocationGrp.Checked Then
            RaiseEvent LocationFilterChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' Raised whatever the location mode is, since this option is stored in Tools separately from
    ''' the location filter.
    ''' </summary>
    Private Sub chkElimsOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkElimsOnly.CheckedChanged
        Me.Grid.Tools.PencilmarkEliminationsOnly = chkElimsOnly.Checked
        RaiseEvent LocationFilterChanged(False)
    End Sub
End Class
''' <summary>
''' A hidden, transparent 191 by 67 box whose paint adds a soft shadow along its bottom and right
''' edges.
''' </summary>
Public Class PopupContainer
    Inherits PictureBox
    Public Sub New()
        Me.Size = New Size(191, 67)
        Me.TabStop = False
        Me.BackColor = Color.Transparent
        Me.Visible = False
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The same dark colour is drawn at alpha 80, then 50, then 15, each pass one pixel further
        ' out, so the shadow fades. Each pen is disposed before the next is created.
        Dim darkPen As New Pen(Color.FromArgb(80, &H2C, &H24, &H1C))
        e.Graphics.DrawLine(darkPen, 1, Me.Height - 3, Me.Width - 3, Me.Height - 3)
        e.Graphics.DrawLine(darkPen, Me.Width - 3, 1, Me.Width - 3, Me.Height - 4)
        darkPen.Dispose()
        darkPen = New Pen(Color.FromArgb(50, &H2C, &H24, &H1C))
        e.Graphics.DrawLine(darkPen, 2, Me.Height - 2, Me.Width - 2, Me.Height - 2)
        e.Graphics.DrawLine(darkPen, Me.Width - 2, 2, Me.Width - 2, Me.Height - 4)
        darkPen.Dispose()
        darkPen = New Pen(Color.FromArgb(15, &H2C, &H24, &H1C))
        e.Graphics.DrawLine(darkPen, 3, Me.Height - 1, Me.Width - 1, Me.Height - 1)
        e.Graphics.DrawLine(darkPen, Me.Width - 1, 3, Me.Width - 1, Me.Height - 4)
        darkPen.Dispose()
    End Sub
End Class
