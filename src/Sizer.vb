' Computes the pixel layout of a 9×9 grid and of the strips around it, and keeps it in public
' fields that painters read. SetCharSize measures the glyph "8" to set the text heights, including
' the LedsHeight and CharHeight that the status bar properties use. SetMeasurements picks mark
' sizes and a digit font from the GridSize option and places the nine columns. It then calls
' SetVerticalPositions to place the rows and the LED strip, sets Initialized, and refreshes the
' grid bitmaps last. SetVerticalPositions reads CellHeight, so it gives a usable layout only after
' SetMeasurements has run once.
Partial Public Class Sizer
    Public DlxSW As Integer = 20
    Public DlxBW As Integer = 119
    Public DlxCW As Integer = 11
    Public DlxHH As Integer = 20
    Public DlxCH As Integer = 86

    Public Left As Integer = 14
    ''' <summary>
    ''' This is only a starting value, because SetVerticalPositions replaces it with 42 plus the
    ''' menu height.
    ''' </summary>
    Public Top As Integer = 42
    Public Right As Integer
    Public Bottom As Integer
    Public Width As Integer
    Public Height As Integer
    Public RectGrid, RectRulerLeft, RectRulerTop As Rectangle
    Public LedsTop As Integer

    Public CellWidth As Integer
    Public CellHeight As Integer
    Public MarkSize As Integer
    Public MarkShift As Integer
    Public MarkSpace As Integer
    Public MarkOffset As Integer

    Public CellBorderWidth As Integer = 1
    Public BoxSeparatorWidth As Integer = 1
    Public GridBorderWidth As Integer = 1

    Public CellBorderLeft(8) As Integer
    Public CellBorderTop(8) As Integer
    Public CellLeft(8) As Integer
    Public CellTop(8) As Integer

    Public DigitX As Integer
    Public DigitY As Integer
    Public DigitFont As Font

    Public VerSeparator1Left As Integer
    Public VerSeparator2Left As Integer

    Public HorSeparator1Top As Integer
    Public HorSeparator2Top As Integer

    Public MarkX1 As Integer
    Public MarkX2 As Integer
    Public MarkX3 As Integer
    Public MarkY1 As Integer
    Public MarkY2 As Integer
    Public MarkY3 As Integer

    Public CharWidth As Integer
    Public CharHeight As Integer
    Public RowHeight As Integer
    Public NumWidth As Integer
    Public LedsHeight As Integer
    Public CharTopSpace As Integer
    Public Initialized As Boolean = False

    Public Sub SetCharSize(ByVal g As Graphics, ByVal f As Font)
        ' The size of "8" stands for every digit: a 10×15 result gives RowHeight 17, LedsHeight 35
        ' and NumWidth 7.
        Dim si As Size = g.MeasureString("8", f).ToSize
        CharWidth = si.Width
        CharHeight = si.Height
        RowHeight = si.Height + 2
        LedsHeight = 20 + si.Height
        NumWidth = si.Width - 3
        CharTopSpace = 1
        ' Fonts 16 or more pixels tall lose the one-pixel top margin, and glyphs 11 or more wide
        ' take one more off NumWidth, so an 11-wide glyph also gives NumWidth 7.
        If si.Height >= 16 Then
            CharTopSpace = 0
        End If
        If si.Width >= 11 Then
            NumWidth -= 1
        End If
    End Sub

    Public ReadOnly Property AnalyzerTop() As Integer
        Get
            ' After SetVerticalPositions, Top minus 42 equals the menu height, so this returns the
            ' menu height plus CharTopSpace.
            Return Top - 42 + CharTopSpace
        End Get
    End Property

    Public Sub SetMeasurements(ByVal gd As Grid)
        Dim oldFont As Font = DigitFont
        Select Case gd.Options.GridSize
            Case 0
                MarkSize = 8
                MarkSpace = 1
                MarkOffset = 1
                DigitFont = New Font("Courier New", 14, FontStyle.Bold, GraphicsUnit.Point)
                DigitX = 5
                DigitY = 3
            Case 1
                MarkSize = 10
                MarkSpace = 1
                MarkOffset = 1
                DigitFont = New Font("Courier New", 15, FontStyle.Bold, GraphicsUnit.Point)
                DigitX = 7
                DigitY = 6
            Case 2
                MarkSize = 11
                MarkSpace = 1
                MarkOffset = 2
                DigitFont = New Font("Courier New", 17, FontStyle.Bold, GraphicsUnit.Point)
                DigitX = 7
                DigitY = 6
            Case 3
                MarkSize = 12
                MarkSpace = 2
                MarkOffset = 2
                DigitFont = New Font("Courier New", 19, FontStyle.Bold, GraphicsUnit.Point)
                DigitX = 9
                DigitY = 8
            Case 4
                MarkSize = 14
                MarkSpace = 2
                MarkOffset = 3
                DigitFont = New Font("Courier New", 22, FontStyle.Bold, GraphicsUnit.Point)
                DigitX = 11
                DigitY = 9
        End Select
        ' The previous font is disposed only once a new one has replaced it. A GridSize outside 0
        ' to 4 matches no case, so the font and the mark sizes keep their previous values.
        If oldFont IsNot Nothing AndAlso oldFont IsNot DigitFont Then oldFont.Dispose()
        ' A cell holds three marks and two gaps on each axis, plus an offset at each edge.
        ' GridSize 0 gives 8×3 + 1×2 + 1×2 = 28 pixels, and MarkShift is (8 + 1) \ 2 = 4.
        CellWidth = MarkSize * 3 + MarkOffset * 2 + MarkSpace * 2
        CellHeight = CellWidth
        MarkShift = (MarkSize + MarkSpace) \ 2

        ' Each column border lies one CellWidth after the previous one, with an extra
        ' BoxSeparatorWidth after columns 2 and 5. For GridSize 0 with Left 14, borders fall at
        ' 15, 43 and 71, the separator at 99, column 3 at 100 and column 8 at 241, so Right is 269
        ' and Width is 256.
        CellBorderLeft(0) = Left + GridBorderWidth
        CellLeft(0) = CellBorderLeft(0) + GridBorderWidth
        CellBorderLeft(1) = CellBorderLeft(0) + CellWidth
        CellLeft(1) = CellBorderLeft(1) + GridBorderWidth
        CellBorderLeft(2) = CellBorderLeft(1) + CellWidth
        CellLeft(2) = CellBorderLeft(2) + GridBorderWidth
        VerSeparator1Left = CellBorderLeft(2) + CellWidth
        CellBorderLeft(3) = VerSeparator1Left + BoxSeparatorWidth
        CellLeft(3) = CellBorderLeft(3) + GridBorderWidth
        CellBorderLeft(4) = CellBorderLeft(3) + CellWidth
        CellLeft(4) = CellBorderLeft(4) + GridBorderWidth
        CellBorderLeft(5) = CellBorderLeft(4) + CellWidth
        CellLeft(5) = CellBorderLeft(5) + GridBorderWidth
        VerSeparator2Left = CellBorderLeft(5) + CellWidth
        CellBorderLeft(6) = VerSeparator2Left + BoxSeparatorWidth
        CellLeft(6) = CellBorderLeft(6) + GridBorderWidth
        CellBorderLeft(7) = CellBorderLeft(6) + CellWidth
        CellLeft(7) = CellBorderLeft(7) + GridBorderWidth
        CellBorderLeft(8) = CellBorderLeft(7) + CellWidth
        CellLeft(8) = CellBorderLeft(8) + GridBorderWidth
        Right = CellBorderLeft(8) + CellWidth
        Width = Right + GridBorderWidth - Left

        ' The rows use CellHeight, which has just been set equal to CellWidth, so this call must
        ' come after that step.
        SetVerticalPositions(gd.Options.MenuHeight)

        ' The first mark sits one pixel before MarkOffset, so for GridSize 0 the marks start at 0,
        ' 9 and 18 inside a 28-pixel cell.
        MarkX1 = MarkOffset - 1
        MarkY1 = MarkOffset - 1
        MarkX2 = MarkX1 + MarkSize + MarkSpace
        MarkY2 = MarkY1 + MarkSize + MarkSpace
        MarkX3 = MarkX2 + MarkSize + MarkSpace
        MarkY3 = MarkY2 + MarkSize + MarkSpace
        Initialized = True
        gd.Bitmaps.Refresh(gd)
    End Sub

    ''' <summary>
    ''' The vertical twin of the column layout in SetMeasurements. The grid starts 42 pixels below
    ''' the menu, which leaves room for the filter strip and the column ruler, and the LED strip
    ''' follows right under the grid.
    ''' </summary>
    Public Sub SetVerticalPositions(ByVal menuHeight As Integer)
        Top = 42 + menuHeight
        CellBorderTop(0) = Top + GridBorderWidth
        For r As Integer = 1 To 8
            CellBorderTop(r) = CellBorderTop(r - 1) + CellHeight
            ' Each separator is recorded before the shift, so it sits where row 3 or row 6 would
            ' have begun, and that row's border moves down by BoxSeparatorWidth. With menu height
            ' 0, row borders run 43, 71 and 99, the separator is at 127, and row 3 starts at 128.
            If r = 3 Then HorSeparator1Top = CellBorderTop(r)
            If r = 6 Then HorSeparator2Top = CellBorderTop(r)
            If r Mod 3 = 0 Then CellBorderTop(r) += BoxSeparatorWidth
        Next
        For r As Integer = 0 To 8
            CellTop(r) = CellBorderTop(r) + GridBorderWidth
        Next
        Bottom = CellBorderTop(8) + CellHeight
        Height = Bottom + GridBorderWidth - Top
        RectGrid = New Rectangle(Left, Top, Width, Height)
        RectRulerLeft = New Rectangle(0, Top, Left, Height)
        RectRulerTop = New Rectangle(Left, Top - 18, Width, 18)
        ' The LED strip begins two pixels below the grid, while StatusBarTop and ClientHeight
        ' measure LedsHeight from Bottom itself.
        LedsTop = Bottom + 2
    End Sub

    Public ReadOnly Property StatusBarHeight() As Integer
        Get
            Return CharHeight + 4
        End Get
    End Property

    Public ReadOnly Property StatusBarTop() As Integer
        Get
            Return Bottom + LedsHeight
        End Get
    End Property

    Public ReadOnly Property ClientHeight() As Integer
        Get
            Return Bottom + LedsHeight + StatusBarHeight
        End Get
    End Property

End Class
