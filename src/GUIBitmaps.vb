''' <summary>
''' Holds the images the board is drawn from. Only Refresh builds them, and it replaces every array
''' entry from the grid's current sizes and colour options, so a change of cell size, mark size or
''' colour shows up only after another Refresh.
''' </summary>
Public Class GUIBitmaps
    ''' <summary>
    ''' There is one dotted frame per symbol colour. Index 0 uses SymbolGiven, 1 uses SymbolPen1 and
    ''' 2 uses SymbolPen2. New Bitmap(2) {} gives three slots, 0 to 2, because a Visual Basic bound
    ''' is the upper index, not the length. Each image is one cell in size and transparent inside,
    ''' so it can be drawn over a cell's content.
    ''' </summary>
    Public Focus() As Bitmap = New Bitmap(2) {}
    ''' <summary>
    ''' This uses the same dot layout and colour order as Focus, but at alpha 80 instead of 220. A
    ''' group frame is therefore a fainter copy of the focus frame in the same colour, and the two
    ''' line up pixel for pixel.
    ''' </summary>
    Public Group() As Bitmap = New Bitmap(2) {}
    ''' <summary>
    ''' The array is indexed (colour slot, digit), 8 by 10. The first index, 0 to 7, is the entry of
    ''' clrs in DrawPencilmarkBitmaps; slot 0 has no visible background. The second index is the
    ''' digit, 0 to 9. Each image is MarkSize pixels square, and every entry is Nothing until
    ''' Refresh has run.
    ''' </summary>
    Public BmpPM(7, 9) As Bitmap

#Region "interface"

    ''' <summary>
    ''' Rebuilds every focus, group and pencilmark image from gd.Sizer and gd.Options.Colors. The
    ''' two steps only read gd and each writes its own arrays, so their order does not matter. If
    ''' either step throws, for example on a zero cell size or an unsupported mark size, the arrays
    ''' are left partly rebuilt.
    ''' </summary>
    Public Sub Refresh(ByVal gd As Grid)
        ' Focus and Group depend only on CellWidth, CellHeight and the three symbol colours, so
        ' they are rebuilt here even when only a mark size or hint colour has changed. If this
        ' call throws, for instance on a zero cell size, the next line never runs and BmpPM keeps
        ' the images it already held.
        InitFocusBitmaps(gd)
        ' The pencilmark images form eight colour slots times ten digits, 80 images in all, each
        ' MarkSize pixels square. They are built from MarkSize, the seven hint colours and
        ' SymbolPencil, and InitFocusBitmaps reads none of these.
        DrawPencilmarkBitmaps(gd)
    End Sub

#End Region

#Region "focus bitmaps"

    ''' <summary>
    ''' Builds Focus(b) and Group(b) for the three symbol colours. Both are CellWidth by CellHeight
    ''' in 32-bit ARGB, so the partial alphas are kept. Every pixel is set explicitly, so nothing
    ''' depends on what a new Bitmap starts out holding.
    ''' </summary>
    Private Sub InitFocusBitmaps(ByVal gd As Grid)

        ' This is declared outside the loop, so it keeps its value from one pass of b to the next.
        ' A b with no matching Case would reuse the previous pass's colour, or the default empty
        ' Color on the first pass.
        Dim cCenter As Color
        ' This holds the colour that the dotted pixels receive in Group(b). It has the same base
        ' colour as cCenter, with alpha 80 instead of 220.
        Dim cEdge As Color
        ' Alpha 0 means these pixels leave whatever lies beneath them visible when the frame is
        ' drawn over a cell.
        Dim cTransp As Color = Color.FromArgb(0, 255, 255, 255)
        ' b picks the colour and is also the array slot. The Select has no Case Else, so the loop
        ' bound, the array size and the cases must change together.
        For b As Integer = 0 To 2
            ' Each case sets both colours from a single option colour, so Focus(b) and Group(b)
            ' always share the same red, green and blue and differ only in alpha.
            Select Case b
                Case 0
                    ' FromArgb with a Color argument keeps that colour's RGB and replaces only its
                    ' alpha. Focus frames get 220 and group frames get 80 of the same base colour.
                    cCenter = Color.FromArgb(220, gd.Options.Colors.SymbolGiven)
                    ' Group dots get alpha 80 and focus dots get 220, so the same pixel is much
                    ' fainter in Group(b) than in Focus(b). The red, green and blue of SymbolGiven
                    ' pass through unchanged.
                    cEdge = Color.FromArgb(80, gd.Options.Colors.SymbolGiven)
                ' Slot 1 repeats the pattern of slot 0 with SymbolPen1 as the source colour. The
                ' two alphas, 220 and 80, are the same in every case.
                Case 1
                    cCenter = Color.FromArgb(220, gd.Options.Colors.SymbolPen1)
                    cEdge = Color.FromArgb(80, gd.Options.Colors.SymbolPen1)
                ' Slot 2 is the last case, and b never goes above 2. That matches the upper bound
                ' 2 of Focus and Group, so the indexing below never goes out of range.
                Case 2
                    cCenter = Color.FromArgb(220, gd.Options.Colors.SymbolPen2)
                    cEdge = Color.FromArgb(80, gd.Options.Colors.SymbolPen2)
            End Select
            ' The flag is declared once per colour and overwritten at the top of every column, so
            ' its value never carries from one column, or one colour, to the next.
            Dim booEdge As Boolean
            ' Width and height are handled separately, so frames need not be square. A CellWidth
            ' or CellHeight of zero or less makes the Bitmap constructor throw ArgumentException.
            Dim n As Integer = gd.Sizer.CellWidth
            ' Width and height are read from the Sizer on every call. For CellWidth 30 and
            ' CellHeight 24, both images are 30 by 24 pixels.
            Dim m As Integer = gd.Sizer.CellHeight
            ' The old image is set aside rather than disposed first. If the Bitmap constructor
            ' below throws, Focus(b) still refers to the previous image, which has not been
            ' disposed.
            Dim oldFocus As Bitmap = Focus(b)
            ' Group(b) is handled the same way. On the first Refresh both old references are
            ' Nothing, because the arrays start with empty slots.
            Dim oldGroup As Bitmap = Group(b)
            ' Format32bppArgb stores a full alpha channel per pixel. That is what lets the 220, 80
            ' and 0 alphas written below survive in the image.
            Focus(b) = New Bitmap(n, m, Drawing.Imaging.PixelFormat.Format32bppArgb)
            Group(b) = New Bitmap(n, m, Drawing.Imaging.PixelFormat.Format32bppArgb)
            ' Disposal happens only after both new images are in place, so a throw from either
            ' constructor returns before any old image is disposed. Any other object still holding
            ' the old Bitmap now holds a disposed image. Drawing code therefore has to read
            ' Focus(b) afresh after each Refresh rather than keep a reference.
            If oldFocus IsNot Nothing Then oldFocus.Dispose()
            ' The old group image is released in the same way as the old focus image, once
            ' Group(b) already points to its replacement.
            If oldGroup IsNot Nothing Then oldGroup.Dispose()
            ' Pixels are written one SetPixel call at a time, into two images per pixel. A 30 by
            ' 30 cell therefore costs 1,800 calls per colour and 5,400 for all three colours.
            For x As Integer = 0 To n - 1
                ' This is true for the two leftmost and the two rightmost columns. It is worked
                ' out once per column because it does not depend on y. For CellWidth 30, n - 3 is
                ' 27, so columns 0, 1, 28 and 29 belong to the frame. With n below 4, every column
                ' qualifies and the whole image becomes dotted.
                booEdge = x < 2 Or x > n - 3
                ' For CellHeight 24, m - 3 is 21. The test below then puts rows 0, 1, 22 and 23 in
                ' the top and bottom bands.
                For y As Integer = 0 To m - 1
                    ' The frame is a band two pixels deep on all four sides. y < 2 and y > m - 3
                    ' select the top and bottom rows in the same way that booEdge selects the side
                    ' columns.
                    If booEdge Or y < 2 Or y > (m - 3) Then
                        ' Colouring only pixels with an even x + y gives a checkerboard, so each
                        ' frame row is shifted one pixel from the next. (0,0), (1,1) and (0,2) are
                        ' coloured, while (1,0) and (0,1) are not.
                        If (x + y) Mod 2 = 0 Then
                            ' Alpha 220 leaves each focus dot slightly see-through, so content
                            ' under the frame still shows faintly through the dots.
                            Focus(b).SetPixel(x, y, cCenter)
                            Group(b).SetPixel(x, y, cEdge)
                        Else
                            ' Pixels in the band with an odd x + y stay transparent and form the
                            ' gaps between the dots.
                            Focus(b).SetPixel(x, y, cTransp)
                            Group(b).SetPixel(x, y, cTransp)
                        End If
                    Else
                        ' The cell interior is always transparent, so the frame never hides what
                        ' is drawn inside the cell.
                        Focus(b).SetPixel(x, y, cTransp)
                        Group(b).SetPixel(x, y, cTransp)
                    End If
                Next
            Next
        Next

    End Sub

#End Region

#Region "pencilmark bitmaps"

    ''' <summary>
    ''' Builds BmpPM for every colour slot and digit at gd.Sizer.MarkSize. Each image is a
    ''' background shape painted in colour t, with the digit pattern then written over it. Values in
    ''' both tables are intensity steps 0 to 9 used directly as indexes into palet, so no entry may
    ''' lie outside that range.
    ''' </summary>
    Private Sub DrawPencilmarkBitmaps(ByVal gd As Grid)

        'mark shapes and digit offsets
        Dim shape As Integer(,)
        ' These are added to the digit table's column and row before the digit is stamped onto the
        ' mark. Each size below sets them so the digit sits in the middle of the mark.
        Dim offsetX As Integer
        ' Both offsets are set in every branch of the Select below, including Case Else. They
        ' therefore always hold the values for the current MarkSize when the digit is stamped.
        Dim offsetY As Integer
        ' The digit table is the only input that changes from digit to digit. The shape, the
        ' offsets and the eight colour slots stay fixed across all ten digits.
        Dim pattern As Integer(,)
        ' MarkSize 8, 10, 11 and 12 have shapes of exactly that side, and every other value falls
        ' to Case Else and its 14-by-14 shape. The painting loops read shape rows and columns 0 to
        ' MarkSize - 1, so a MarkSize above 14 throws IndexOutOfRangeException. The digit also
        ' limits the size: through Case Else, sizes 9, 13 and 14 fit, but sizes below 9 put digit
        ' pixels outside the bitmap and SetPixel throws.
        Select Case gd.Sizer.MarkSize
            ' The table is indexed (row, column); New Integer(7, 7) {} means indexes 0 to 7, an
            ' 8-by-8 table. A step v becomes alpha v * 28 of the mark colour, with 0 transparent
            ' and 9 fully opaque. For example, step 6 gives alpha 168 and step 2 gives alpha 56.
            Case 8
                ' Each shape table is mirrored top to bottom and left to right, and it reads the
                ' same along rows as down columns. The row-first read in the painting loop
                ' therefore makes no visible difference for these tables.
                Dim founts As Integer(,) = New Integer(7, 7) {}
                ' Row 0 runs 0, 2, 6, 9, 9, 6, 2, 0. For colour slots 1 to 7 this gives alphas 0,
                ' 56, 168, 255, 255, 168, 56 and 0, so the softer ends round off the top edge of
                ' the mark.
                founts(0, 0) = 0
                founts(0, 1) = 2
                founts(0, 2) = 6
                founts(0, 3) = 9
                founts(0, 4) = 9
                founts(0, 5) = 6
                founts(0, 6) = 2
                founts(0, 7) = 0
                ' Row 1 is solid from column 1 to 6, with step 2 at each end. The only fully
                ' transparent pixels in the whole 8-pixel mark are therefore its four corners,
                ' (0,0), (0,7), (7,0) and (7,7).
                founts(1, 0) = 2
                founts(1, 1) = 9
                founts(1, 2) = 9
                founts(1, 3) = 9
                founts(1, 4) = 9
                founts(1, 5) = 9
                founts(1, 6) = 9
                founts(1, 7) = 2
                founts(2, 0) = 6
                founts(2, 1) = 9
                founts(2, 2) = 9
                founts(2, 3) = 9
                founts(2, 4) = 9
                founts(2, 5) = 9
                founts(2, 6) = 9
                founts(2, 7) = 6
                ' Rows 3 and 4 are step 9 across all eight columns. For slots 1 to 7, the middle
                ' two rows of the mark are fully opaque from edge to edge.
                founts(3, 0) = 9
                founts(3, 1) = 9
                founts(3, 2) = 9
                founts(3, 3) = 9
                founts(3, 4) = 9
                founts(3, 5) = 9
                founts(3, 6) = 9
                founts(3, 7) = 9
                founts(4, 0) = 9
                founts(4, 1) = 9
                founts(4, 2) = 9
                founts(4, 3) = 9
                founts(4, 4) = 9
                founts(4, 5) = 9
                founts(4, 6) = 9
                founts(4, 7) = 9
                founts(5, 0) = 6
                founts(5, 1) = 9
                founts(5, 2) = 9
                founts(5, 3) = 9
                founts(5, 4) = 9
                founts(5, 5) = 9
                founts(5, 6) = 9
                founts(5, 7) = 6
                founts(6, 0) = 2
                founts(6, 1) = 9
                founts(6, 2) = 9
                founts(6, 3) = 9
                founts(6, 4) = 9
                founts(6, 5) = 9
                founts(6, 6) = 9
                founts(6, 7) = 2
                ' Row 7 repeats row 0 exactly, which closes the mark symmetrically at the bottom.
                founts(7, 0) = 0
                founts(7, 1) = 2
                founts(7, 2) = 6
                founts(7, 3) = 9
                founts(7, 4) = 9
                founts(7, 5) = 6
                founts(7, 6) = 2
                founts(7, 7) = 0
                ' founts is declared inside this Case, so each branch makes its own table. shape
                ' keeps the reference after End Select, and the painting loop reads it for all 80
                ' images.
                shape = founts
                ' At this size the digit tables are 4 columns by 6 rows, with 5 columns for digit
                ' 4. In an 8-pixel mark, offsets 2 and 1 leave 2 columns on each side and 1 row
                ' above and below (8 - 4 = 4, 8 - 6 = 2).
                offsetX = 2
                ' With offsetY 1, a 6-row digit covers mark rows 1 to 6. For example, pattern(2,
                ' 1) lands at pixel x = 1 + 2 = 3, y = 2 + 1 = 3.
                offsetY = 1
            Case 10
                ' The size-10 shape is 10 by 10, matching MarkSize exactly, so the painting loop
                ' reads every entry and none is left over.
                Dim founts As Integer(,) = New Integer(9, 9) {}
                ' Row 0 leaves two transparent pixels at each end. The size-10 mark therefore has
                ' wider rounded corners than the size-8 mark, whose row 0 has only one at each
                ' end.
                founts(0, 0) = 0
                founts(0, 1) = 0
                founts(0, 2) = 2
                founts(0, 3) = 6
                founts(0, 4) = 9
                founts(0, 5) = 9
                founts(0, 6) = 6
                founts(0, 7) = 2
                founts(0, 8) = 0
                founts(0, 9) = 0
                ' Row 1 uses step 4 at columns 1 and 8, which gives alpha 112 for slots 1 to 7.
                ' This sits between the step-2 and step-6 values found at the ends of rows 0 and
                ' 2.
                founts(1, 0) = 0
                founts(1, 1) = 4
                founts(1, 2) = 9
                founts(1, 3) = 9
                founts(1, 4) = 9
                founts(1, 5) = 9
                founts(1, 6) = 9
                founts(1, 7) = 9
                founts(1, 8) = 4
                founts(1, 9) = 0
                founts(2, 0) = 2
                founts(2, 1) = 9
                founts(2, 2) = 9
                founts(2, 3) = 9
                founts(2, 4) = 9
                founts(2, 5) = 9
                founts(2, 6) = 9
                founts(2, 7) = 9
                founts(2, 8) = 9
                founts(2, 9) = 2
                founts(3, 0) = 6
                founts(3, 1) = 9
                founts(3, 2) = 9
                founts(3, 3) = 9
                founts(3, 4) = 9
                founts(3, 5) = 9
                founts(3, 6) = 9
                founts(3, 7) = 9
                founts(3, 8) = 9
                founts(3, 9) = 6
                ' Rows 4 and 5 form the fully opaque centre band. Rows 2, 3, 6 and 7 are step 9
                ' everywhere except their end columns, which carry steps 2 or 6.
                founts(4, 0) = 9
                founts(4, 1) = 9
                founts(4, 2) = 9
                founts(4, 3) = 9
                founts(4, 4) = 9
                founts(4, 5) = 9
                founts(4, 6) = 9
                founts(4, 7) = 9
                founts(4, 8) = 9
                founts(4, 9) = 9
                founts(5, 0) = 9
                founts(5, 1) = 9
                founts(5, 2) = 9
                founts(5, 3) = 9
                founts(5, 4) = 9
                founts(5, 5) = 9
                founts(5, 6) = 9
                founts(5, 7) = 9
                founts(5, 8) = 9
                founts(5, 9) = 9
                founts(6, 0) = 6
                founts(6, 1) = 9
                founts(6, 2) = 9
                founts(6, 3) = 9
                founts(6, 4) = 9
                founts(6, 5) = 9
                founts(6, 6) = 9
                founts(6, 7) = 9
                founts(6, 8) = 9
                founts(6, 9) = 6
                founts(7, 0) = 2
                founts(7, 1) = 9
                founts(7, 2) = 9
                founts(7, 3) = 9
                founts(7, 4) = 9
                founts(7, 5) = 9
                founts(7, 6) = 9
                founts(7, 7) = 9
                founts(7, 8) = 9
                founts(7, 9) = 2
                ' Row 8 equals row 1 and row 9 equals row 0, mirroring the top of the mark.
                founts(8, 0) = 0
                founts(8, 1) = 4
                founts(8, 2) = 9
                founts(8, 3) = 9
                founts(8, 4) = 9
                founts(8, 5) = 9
                founts(8, 6) = 9
                founts(8, 7) = 9
                founts(8, 8) = 4
                founts(8, 9) = 0
                founts(9, 0) = 0
                founts(9, 1) = 0
                founts(9, 2) = 2
                founts(9, 3) = 6
                founts(9, 4) = 9
                founts(9, 5) = 9
                founts(9, 6) = 6
                founts(9, 7) = 2
                founts(9, 8) = 0
                founts(9, 9) = 0
                ' Sizes 8 and 10 get the same 6-row digit tables from GetDigitPattern, because
                ' sizes 1 to 10 share them. Only the shape and the offsets set here differ between
                ' the two sizes.
                shape = founts
                ' At size 10 the digits are 4 by 6, so offsets 3 and 2 leave 3 columns on each
                ' side and 2 rows above and below (10 - 4 = 6, 10 - 6 = 4).
                offsetX = 3
                ' With offsetY 2, a 6-row digit fills mark rows 2 to 7. Rows 0, 1, 8 and 9 then
                ' show only the rounded background.
                offsetY = 2
            Case 11
                ' The 11-by-11 table has an odd side, so its centre is a single row and a single
                ' column, index 5.
                Dim founts As Integer(,) = New Integer(10, 10) {}
                ' Row 0 has step 9 at columns 4 to 6, flanked by step 5 (alpha 140 for slots 1 to
                ' 7). Three transparent pixels sit at each end.
                founts(0, 0) = 0
                founts(0, 1) = 0
                founts(0, 2) = 0
                founts(0, 3) = 5
                founts(0, 4) = 9
                founts(0, 5) = 9
                founts(0, 6) = 9
                founts(0, 7) = 5
                founts(0, 8) = 0
                founts(0, 9) = 0
                founts(0, 10) = 0
                founts(1, 0) = 0
                founts(1, 1) = 3
                founts(1, 2) = 9
                founts(1, 3) = 9
                founts(1, 4) = 9
                founts(1, 5) = 9
                founts(1, 6) = 9
                founts(1, 7) = 9
                founts(1, 8) = 9
                founts(1, 9) = 3
                founts(1, 10) = 0
                founts(2, 0) = 0
                founts(2, 1) = 9
                founts(2, 2) = 9
                founts(2, 3) = 9
                founts(2, 4) = 9
                founts(2, 5) = 9
                founts(2, 6) = 9
                founts(2, 7) = 9
                founts(2, 8) = 9
                founts(2, 9) = 9
                founts(2, 10) = 0
                founts(3, 0) = 5
                founts(3, 1) = 9
                founts(3, 2) = 9
                founts(3, 3) = 9
                founts(3, 4) = 9
                founts(3, 5) = 9
                founts(3, 6) = 9
                founts(3, 7) = 9
                founts(3, 8) = 9
                founts(3, 9) = 9
                founts(3, 10) = 5
                ' Rows 4 to 6 are step 9 across all eleven columns. Rows 2 and 8 are solid apart
                ' from their transparent end columns.
                founts(4, 0) = 9
                founts(4, 1) = 9
                founts(4, 2) = 9
                founts(4, 3) = 9
                founts(4, 4) = 9
                founts(4, 5) = 9
                founts(4, 6) = 9
                founts(4, 7) = 9
                founts(4, 8) = 9
                founts(4, 9) = 9
                founts(4, 10) = 9
                founts(5, 0) = 9
                founts(5, 1) = 9
                founts(5, 2) = 9
                founts(5, 3) = 9
                founts(5, 4) = 9
                founts(5, 5) = 9
                founts(5, 6) = 9
                founts(5, 7) = 9
                founts(5, 8) = 9
                founts(5, 9) = 9
                founts(5, 10) = 9
                founts(6, 0) = 9
                founts(6, 1) = 9
                founts(6, 2) = 9
                founts(6, 3) = 9
                founts(6, 4) = 9
                founts(6, 5) = 9
                founts(6, 6) = 9
                founts(6, 7) = 9
                founts(6, 8) = 9
                founts(6, 9) = 9
                founts(6, 10) = 9
                founts(7, 0) = 5
                founts(7, 1) = 9
                founts(7, 2) = 9
                founts(7, 3) = 9
                founts(7, 4) = 9
                founts(7, 5) = 9
                founts(7, 6) = 9
                founts(7, 7) = 9
                founts(7, 8) = 9
                founts(7, 9) = 9
                founts(7, 10) = 5
                founts(8, 0) = 0
                founts(8, 1) = 9
                founts(8, 2) = 9
                founts(8, 3) = 9
                founts(8, 4) = 9
                founts(8, 5) = 9
                founts(8, 6) = 9
                founts(8, 7) = 9
                founts(8, 8) = 9
                founts(8, 9) = 9
                founts(8, 10) = 0
                founts(9, 0) = 0
                founts(9, 1) = 3
                founts(9, 2) = 9
                founts(9, 3) = 9
                founts(9, 4) = 9
                founts(9, 5) = 9
                founts(9, 6) = 9
                founts(9, 7) = 9
                founts(9, 8) = 9
                founts(9, 9) = 3
                founts(9, 10) = 0
                ' Row 10 repeats row 0, so the mark is rounded equally at the top and the bottom.
                founts(10, 0) = 0
                founts(10, 1) = 0
                founts(10, 2) = 0
                founts(10, 3) = 5
                founts(10, 4) = 9
                founts(10, 5) = 9
                founts(10, 6) = 9
                founts(10, 7) = 5
                founts(10, 8) = 0
                founts(10, 9) = 0
                founts(10, 10) = 0
                ' GetDigitPattern has a branch used only for size 11. The digit tables for this
                ' size can therefore be changed without affecting any other size.
                shape = founts
                ' Size 11 uses 5-by-7 digits. Since 11 - 5 = 6 and 11 - 7 = 4, offsets 3 and 2
                ' centre the digit exactly.
                offsetX = 3
                ' With offsetX 3, a 5-wide digit covers columns 3 to 7. pattern(0, 4) of a size-11
                ' digit lands at pixel x = 4 + 3 = 7, y = 0 + 2 = 2.
                offsetY = 2
            Case 12
                ' The size-12 shape has an even side, like sizes 8 and 10, so its centre falls
                ' between columns 5 and 6. That is why row 0 has four step-9 pixels rather than
                ' the three of size 11.
                Dim founts As Integer(,) = New Integer(11, 11) {}
                ' Row 0 has step 5 at columns 3 and 8 and step 9 at columns 4 to 7. Columns 0 to 2
                ' and 9 to 11 stay transparent.
                founts(0, 0) = 0
                founts(0, 1) = 0
                founts(0, 2) = 0
                founts(0, 3) = 5
                founts(0, 4) = 9
                founts(0, 5) = 9
                founts(0, 6) = 9
                founts(0, 7) = 9
                founts(0, 8) = 5
                founts(0, 9) = 0
                founts(0, 10) = 0
                founts(0, 11) = 0
                ' Row 1 has two transparent pixels at each end and no partial step, so this row
                ' goes straight from clear to solid.
                founts(1, 0) = 0
                founts(1, 1) = 0
                founts(1, 2) = 9
                founts(1, 3) = 9
                founts(1, 4) = 9
                founts(1, 5) = 9
                founts(1, 6) = 9
                founts(1, 7) = 9
                founts(1, 8) = 9
                founts(1, 9) = 9
                founts(1, 10) = 0
                founts(1, 11) = 0
                founts(2, 0) = 0
                founts(2, 1) = 9
                founts(2, 2) = 9
                founts(2, 3) = 9
                founts(2, 4) = 9
                founts(2, 5) = 9
                founts(2, 6) = 9
                founts(2, 7) = 9
                founts(2, 8) = 9
                founts(2, 9) = 9
                founts(2, 10) = 9
                founts(2, 11) = 0
                founts(3, 0) = 5
                founts(3, 1) = 9
                founts(3, 2) = 9
                founts(3, 3) = 9
                founts(3, 4) = 9
                founts(3, 5) = 9
                founts(3, 6) = 9
                founts(3, 7) = 9
                founts(3, 8) = 9
                founts(3, 9) = 9
                founts(3, 10) = 9
                founts(3, 11) = 5
                ' Rows 4 to 7 are step 9 across all twelve columns, giving four fully opaque rows
                ' in the middle of the mark.
                founts(4, 0) = 9
                founts(4, 1) = 9
                founts(4, 2) = 9
                founts(4, 3) = 9
                founts(4, 4) = 9
                founts(4, 5) = 9
                founts(4, 6) = 9
                founts(4, 7) = 9
                founts(4, 8) = 9
                founts(4, 9) = 9
                founts(4, 10) = 9
                founts(4, 11) = 9
                founts(5, 0) = 9
                founts(5, 1) = 9
                founts(5, 2) = 9
                founts(5, 3) = 9
                founts(5, 4) = 9
                founts(5, 5) = 9
                founts(5, 6) = 9
                founts(5, 7) = 9
                founts(5, 8) = 9
                founts(5, 9) = 9
                founts(5, 10) = 9
                founts(5, 11) = 9
                founts(6, 0) = 9
                founts(6, 1) = 9
                founts(6, 2) = 9
                founts(6, 3) = 9
                founts(6, 4) = 9
                founts(6, 5) = 9
                founts(6, 6) = 9
                founts(6, 7) = 9
                founts(6, 8) = 9
                founts(6, 9) = 9
                founts(6, 10) = 9
                founts(6, 11) = 9
                founts(7, 0) = 9
                founts(7, 1) = 9
                founts(7, 2) = 9
                founts(7, 3) = 9
                founts(7, 4) = 9
                founts(7, 5) = 9
                founts(7, 6) = 9
                founts(7, 7) = 9
                founts(7, 8) = 9
                founts(7, 9) = 9
                founts(7, 10) = 9
                founts(7, 11) = 9
                founts(8, 0) = 5
                founts(8, 1) = 9
                founts(8, 2) = 9
                founts(8, 3) = 9
                founts(8, 4) = 9
                founts(8, 5) = 9
                founts(8, 6) = 9
                founts(8, 7) = 9
                founts(8, 8) = 9
                founts(8, 9) = 9
                founts(8, 10) = 9
                founts(8, 11) = 5
                founts(9, 0) = 0
                founts(9, 1) = 9
                founts(9, 2) = 9
                founts(9, 3) = 9
                founts(9, 4) = 9
                founts(9, 5) = 9
                founts(9, 6) = 9
                founts(9, 7) = 9
                founts(9, 8) = 9
                founts(9, 9) = 9
                founts(9, 10) = 9
                founts(9, 11) = 0
                founts(10, 0) = 0
                founts(10, 1) = 0
                founts(10, 2) = 9
                founts(10, 3) = 9
                founts(10, 4) = 9
                founts(10, 5) = 9
                founts(10, 6) = 9
                founts(10, 7) = 9
                founts(10, 8) = 9
                founts(10, 9) = 9
                founts(10, 10) = 0
                founts(10, 11) = 0
                ' Row 11 matches row 0, and rows 8, 9 and 10 match rows 3, 2 and 1, so the bottom
                ' mirrors the top.
                founts(11, 0) = 0
                founts(11, 1) = 0
                founts(11, 2) = 0
                founts(11, 3) = 5
                founts(11, 4) = 9
                founts(11, 5) = 9
                founts(11, 6) = 9
                founts(11, 7) = 9
                founts(11, 8) = 5
                founts(11, 9) = 0
                founts(11, 10) = 0
                founts(11, 11) = 0
                ' GetDigitPattern gives sizes 12 and 13 the same digit tables, but only size 12
                ' has its own shape here. Size 13 takes the 14-pixel shape from Case Else, along
                ' with that branch's offsets.
                shape = founts
                ' Size 12 uses 6-by-8 digits. Since 12 - 6 = 6 and 12 - 8 = 4, offsets 3 and 2
                ' centre the digit.
                offsetX = 3
                ' With offsetY 2, an 8-row digit spans mark rows 2 to 9, leaving two rows of plain
                ' background above and below it.
                offsetY = 2
            Case Else
                ' Case Else takes every MarkSize other than 8, 10, 11 and 12, including 9, 13, 14
                ' and any zero or negative value. For zero or less, the later Bitmap constructor
                ' throws ArgumentException before any pixel is painted.
                Dim founts As Integer(,) = New Integer(13, 13) {}
                ' Row 0 has four transparent pixels at each end. The 14-pixel mark therefore has
                ' the widest rounded corners of the five shapes.
                founts(0, 0) = 0
                founts(0, 1) = 0
                founts(0, 2) = 0
                founts(0, 3) = 0
                founts(0, 4) = 5
                founts(0, 5) = 9
                founts(0, 6) = 9
                founts(0, 7) = 9
                founts(0, 8) = 9
                founts(0, 9) = 5
                founts(0, 10) = 0
                founts(0, 11) = 0
                founts(0, 12) = 0
                founts(0, 13) = 0
                ' Rows 1 and 2 use step 5 (alpha 140) at their first and last painted columns,
                ' which softens the curve of the corners.
                founts(1, 0) = 0
                founts(1, 1) = 0
                founts(1, 2) = 5
                founts(1, 3) = 9
                founts(1, 4) = 9
                founts(1, 5) = 9
                founts(1, 6) = 9
                founts(1, 7) = 9
                founts(1, 8) = 9
                founts(1, 9) = 9
                founts(1, 10) = 9
                founts(1, 11) = 5
                founts(1, 12) = 0
                founts(1, 13) = 0
                founts(2, 0) = 0
                founts(2, 1) = 5
                founts(2, 2) = 9
                founts(2, 3) = 9
                founts(2, 4) = 9
                founts(2, 5) = 9
                founts(2, 6) = 9
                founts(2, 7) = 9
                founts(2, 8) = 9
                founts(2, 9) = 9
                founts(2, 10) = 9
                founts(2, 11) = 9
                founts(2, 12) = 5
                founts(2, 13) = 0
                founts(3, 0) = 0
                founts(3, 1) = 9
                founts(3, 2) = 9
                founts(3, 3) = 9
                founts(3, 4) = 9
                founts(3, 5) = 9
                founts(3, 6) = 9
                founts(3, 7) = 9
                founts(3, 8) = 9
                founts(3, 9) = 9
                founts(3, 10) = 9
                founts(3, 11) = 9
                founts(3, 12) = 9
                founts(3, 13) = 0
                founts(4, 0) = 5
                founts(4, 1) = 9
                founts(4, 2) = 9
                founts(4, 3) = 9
                founts(4, 4) = 9
                founts(4, 5) = 9
                founts(4, 6) = 9
                founts(4, 7) = 9
                founts(4, 8) = 9
                founts(4, 9) = 9
                founts(4, 10) = 9
                founts(4, 11) = 9
                founts(4, 12) = 9
                founts(4, 13) = 5
                ' Rows 5 to 8 are step 9 in every column. Rows 3 and 10 are solid apart from
                ' transparent ends, and rows 4 and 9 end in step 5.
                founts(5, 0) = 9
                founts(5, 1) = 9
                founts(5, 2) = 9
                founts(5, 3) = 9
                founts(5, 4) = 9
                founts(5, 5) = 9
                founts(5, 6) = 9
                founts(5, 7) = 9
                founts(5, 8) = 9
                founts(5, 9) = 9
                founts(5, 10) = 9
                founts(5, 11) = 9
                founts(5, 12) = 9
                founts(5, 13) = 9
                founts(6, 0) = 9
                founts(6, 1) = 9
                founts(6, 2) = 9
                founts(6, 3) = 9
                founts(6, 4) = 9
                founts(6, 5) = 9
                founts(6, 6) = 9
                founts(6, 7) = 9
                founts(6, 8) = 9
                founts(6, 9) = 9
                founts(6, 10) = 9
                founts(6, 11) = 9
                founts(6, 12) = 9
                founts(6, 13) = 9
                founts(7, 0) = 9
                founts(7, 1) = 9
                founts(7, 2) = 9
                founts(7, 3) = 9
                founts(7, 4) = 9
                founts(7, 5) = 9
                founts(7, 6) = 9
                founts(7, 7) = 9
                founts(7, 8) = 9
                founts(7, 9) = 9
                founts(7, 10) = 9
                founts(7, 11) = 9
                founts(7, 12) = 9
                founts(7, 13) = 9
                founts(8, 0) = 9
                founts(8, 1) = 9
                founts(8, 2) = 9
                founts(8, 3) = 9
                founts(8, 4) = 9
                founts(8, 5) = 9
                founts(8, 6) = 9
                founts(8, 7) = 9
                founts(8, 8) = 9
                founts(8, 9) = 9
                founts(8, 10) = 9
                founts(8, 11) = 9
                founts(8, 12) = 9
                founts(8, 13) = 9
                founts(9, 0) = 5
                founts(9, 1) = 9
                founts(9, 2) = 9
                founts(9, 3) = 9
                founts(9, 4) = 9
                founts(9, 5) = 9
                founts(9, 6) = 9
                founts(9, 7) = 9
                founts(9, 8) = 9
                founts(9, 9) = 9
                founts(9, 10) = 9
                founts(9, 11) = 9
                founts(9, 12) = 9
                founts(9, 13) = 5
                founts(10, 0) = 0
                founts(10, 1) = 9
                founts(10, 2) = 9
                founts(10, 3) = 9
                founts(10, 4) = 9
                founts(10, 5) = 9
                founts(10, 6) = 9
                founts(10, 7) = 9
                founts(10, 8) = 9
                founts(10, 9) = 9
                founts(10, 10) = 9
                founts(10, 11) = 9
                founts(10, 12) = 9
                founts(10, 13) = 0
                founts(11, 0) = 0
                founts(11, 1) = 5
                founts(11, 2) = 9
                founts(11, 3) = 9
                founts(11, 4) = 9
                founts(11, 5) = 9
                founts(11, 6) = 9
                founts(11, 7) = 9
                founts(11, 8) = 9
                founts(11, 9) = 9
                founts(11, 10) = 9
                founts(11, 11) = 9
                founts(11, 12) = 5
                founts(11, 13) = 0
                founts(12, 0) = 0
                founts(12, 1) = 0
                founts(12, 2) = 5
                founts(12, 3) = 9
                founts(12, 4) = 9
                founts(12, 5) = 9
                founts(12, 6) = 9
                founts(12, 7) = 9
                founts(12, 8) = 9
                founts(12, 9) = 9
                founts(12, 10) = 9
                founts(12, 11) = 5
                founts(12, 12) = 0
                founts(12, 13) = 0
                ' Row 13 matches row 0, and rows 11 and 12 match rows 2 and 1, so the bottom edge
                ' mirrors the top.
                founts(13, 0) = 0
                founts(13, 1) = 0
                founts(13, 2) = 0
                founts(13, 3) = 0
                founts(13, 4) = 5
                founts(13, 5) = 9
                founts(13, 6) = 9
                founts(13, 7) = 9
                founts(13, 8) = 9
                founts(13, 9) = 5
                founts(13, 10) = 0
                founts(13, 11) = 0
                founts(13, 12) = 0
                founts(13, 13) = 0
                ' For MarkSize 9 or 13, the painting loop reads only the top-left 9 or 13 rows and
                ' columns of this 14-by-14 table. The right and bottom edges of the shape are cut
                ' off, so that mark is not symmetric.
                shape = founts
                ' Offsets 4 and 3 centre a 6-by-8 digit in a 14-pixel mark (14 - 6 = 8, 14 - 8 =
                ' 6). Other sizes that reach this branch keep these fixed offsets, so their digits
                ' are not centred. For size 9, the 4-wide digit spans columns 4 to 7, leaving only
                ' one column on its right.
                offsetX = 4
                ' With offsetY 3, an 8-row digit covers rows 3 to 10 of a 14-pixel mark. A size-9
                ' mark uses the 6-row tables, which cover rows 3 to 8, so the digit reaches the
                ' bitmap's last row.
                offsetY = 3
        End Select

        'colors
        Dim clrs(7) As Color
        ' Slot 0 is fully transparent, so BmpPM(0, d) has no visible background and shows only the
        ' pencil digit.
        clrs(0) = Color.FromArgb(0, 255, 255, 255)
        ' Slots 1 to 7 take the option colours at alpha 255, whatever alpha the option colour
        ' itself carries. Their order here fixes the meaning of the first index of BmpPM.
        clrs(1) = Color.FromArgb(255, gd.Options.Colors.HintGroupA)
        ' HintGroupB goes to slot 2 and HintGroupC to slot 3, so slots 1 to 3 follow the letters A
        ' to C in order.
        clrs(2) = Color.FromArgb(255, gd.Options.Colors.HintGroupB)
        clrs(3) = Color.FromArgb(255, gd.Options.Colors.HintGroupC)
        ' HintFocus sits in slot 4, between the group colours. From here on, slot numbers no
        ' longer follow the letter order of the HintGroup options.
        clrs(4) = Color.FromArgb(255, gd.Options.Colors.HintFocus)
        ' Slot 5 is the only colour whose digit is drawn as a cut-out; see the digit palette
        ' below.
        clrs(5) = Color.FromArgb(255, gd.Options.Colors.HintTarget)
        ' HintGroupD and HintGroupE come after HintTarget, in slots 6 and 7 rather than 4 and 5.
        ' Drawing code that picks a BmpPM row must use these positions.
        clrs(6) = Color.FromArgb(255, gd.Options.Colors.HintGroupD)
        clrs(7) = Color.FromArgb(255, gd.Options.Colors.HintGroupE)
        ' This maps intensity steps 0 to 9 to colours. It is filled twice for each image, first
        ' for the background shape and then for the digit, so it has to be refilled before each of
        ' those uses.
        Dim palet(9) As Color

        'digits
        For d As Integer = 0 To 9
            ' The digit pattern depends only on d and MarkSize, so it is fetched once and reused
            ' for all eight colour slots. d stays within 0 to 9, the range GetDigitPattern returns
            ' a table for. Any other value would return Nothing and fail at GetUpperBound with
            ' NullReferenceException.
            pattern = GetDigitPattern(d, gd.Sizer.MarkSize)
            ' t covers all eight colour slots, matching the first bound of BmpPM.
            For t As Integer = 0 To 7
                ' Together with the assignment to palet(9) after this loop, every index 0 to 9 of
                ' palet is rewritten on each pass. Nothing left from the previous slot's digit
                ' palette can reach the background.
                For i As Integer = 0 To 8
                    ' For slot 0 every background step is transparent. Step 9, set just below from
                    ' clrs(0), is transparent as well.
                    If t = 0 Then
                        ' All nine low steps get the same transparent colour. On slot 0 the
                        ' shape's values therefore make no difference, and the whole background is
                        ' clear.
                        palet(i) = clrs(0)
                    Else
                        ' Step i maps to alpha i * 28, giving 0, 28, 56 and so on up to 224 at
                        ' step 8. Since the largest value here is below 255, FromArgb never
                        ' receives an alpha out of range.
                        palet(i) = Color.FromArgb(i * 28, clrs(t))
                    End If
                Next
                ' Step 9 takes the colour at full alpha 255 rather than 9 * 28 = 252, so the solid
                ' part of the shape is completely opaque.
                palet(9) = clrs(t)
                ' A new bitmap is made for each colour and digit, MarkSize square and in 32-bit
                ' ARGB so the graded alphas survive.
                Dim oldPM As Bitmap = BmpPM(t, d)
                ' A new Bitmap is created even when MarkSize is unchanged; the previous image is
                ' never cleared and reused.
                BmpPM(t, d) = New Bitmap(gd.Sizer.MarkSize, gd.Sizer.MarkSize, Drawing.Imaging.PixelFormat.Format32bppArgb)
                ' The old image is disposed only after the new one is stored. If the constructor
                ' throws, BmpPM(t, d) still refers to a usable image, although images for earlier
                ' (t, d) pairs have already been replaced.
                If oldPM IsNot Nothing Then oldPM.Dispose()
                ' Every pixel comes from shape, so shape must be at least MarkSize on each side.
                For py As Integer = 0 To gd.Sizer.MarkSize - 1
                    ' At MarkSize 14 this pair of loops makes 196 SetPixel calls per image, or
                    ' 15,680 across all 80 images, before any digit pixels are added.
                    For px As Integer = 0 To gd.Sizer.MarkSize - 1
                        ' shape is indexed row first, so py comes before px.
                        BmpPM(t, d).SetPixel(px, py, palet(shape(py, px)))
                    Next
                Next
                ' From here palet switches to the digit colours. The background must already be
                ' painted by this point, so these two steps cannot swap. The fill at the top of
                ' the next pass restores the background palette for the next colour slot.
                If t = 0 Then
                    ' Here y is an intensity step, not a coordinate. It indexes palet from 0 to 9,
                    ' like i in the background loop.
                    For y As Integer = 0 To 9
                        ' On the plain mark the digit uses SymbolPencil at alpha step * 28. Step 9
                        ' gives 252, step 3 gives 84, and step 0 is never drawn.
                        palet(y) = Color.FromArgb(y * 28, gd.Options.Colors.SymbolPencil)
                    Next
                ElseIf t = 5 Then
                    ' On the target colour the digit alpha runs the other way, 255 - step * 28, so
                    ' step 9 gives alpha 3 and step 5 gives 115. SetPixel replaces a pixel rather
                    ' than blending into it, so the digit appears as a nearly transparent cut-out
                    ' in the target background.
                    For y As Integer = 0 To 9
                        ' Step 0 would give alpha 255, the full target colour. The stamping loop
                        ' skips step 0, so that entry is never drawn.
                        palet(y) = Color.FromArgb(255 - y * 28, clrs(t))
                    Next
                Else
                    ' Other colours draw the digit as a darker shade of the background colour.
                    ' palet(0) and palet(9) are set first because the loop below blends between
                    ' them.
                    palet(0) = clrs(t)
                    ' This takes 4/9 of the colour and 5/9 black. A red channel of 180 becomes
                    ' (180 * 4 + 0 * 5) \ 9 = 80.
                    palet(9) = MergedColor(clrs(t), Color.Black, 4)
                    ' palet(0) and palet(9) keep the values set just above, and only steps 1 to 8
                    ' are blended between them. For example, step 8 is 8/9 dark shade and 1/9
                    ' plain colour.
                    For y As Integer = 1 To 8
                        ' Step y gives y/9 of the dark shade and the rest of the plain colour.
                        ' With red 180 and dark red 80, step 3 gives (80 * 3 + 180 * 6) \ 9 = 146.
                        ' y stays between 1 and 8, so MergedColor always gets a weight in its
                        ' valid range.
                        palet(y) = MergedColor(palet(9), palet(0), y)
                    Next
                End If
                ' The size of pattern comes from its own bounds, so every digit table plus the
                ' offset chosen with the shape must fit inside MarkSize. Otherwise SetPixel throws
                ' ArgumentOutOfRangeException.
                For py2 As Integer = 0 To pattern.GetUpperBound(0)
                    ' py2 and px2 index the digit table, and adding the offsets turns them into
                    ' bitmap coordinates. At size 12, pattern(7, 5) is drawn at pixel (5 + 3, 7 +
                    ' 2) = (8, 9).
                    For px2 As Integer = 0 To pattern.GetUpperBound(1)
                        ' Steps of 0 are skipped, so the background shows around and between the
                        ' digit strokes. Only positive steps overwrite background pixels.
                        If pattern(py2, px2) > 0 Then BmpPM(t, d).SetPixel(px2 + offsetX, py2 + offsetY, palet(pattern(py2, px2)))
                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Blends c1 and c2 in ninths: f1 parts of c1 and 9 - f1 parts of c2, with the division
    ''' truncating. f1 must be between 0 and 9, because outside that a channel can leave 0 to 255
    ''' and CByte throws OverflowException. The alpha of both inputs is ignored.
    ''' </summary>
    Private Function MergedColor(ByVal c1 As Color, ByVal c2 As Color, ByVal f1 As Integer) As Color
        ' The three bytes hold red, green and blue. No alpha is computed, because the return fixes
        ' it at 255.
        Dim data(2) As Byte
        ' Byte times Integer is evaluated as Integer, so the products, at most 255 * 9, do not
        ' overflow before the division brings them back into byte range.
        data(0) = CByte((c1.R * f1 + c2.R * (9 - f1)) \ 9)
        ' Green follows the same rule. With c1 green 90, c2 green 255 and f1 = 3, the result is
        ' (270 + 1530) \ 9 = 200.
        data(1) = CByte((c1.G * f1 + c2.G * (9 - f1)) \ 9)
        ' Blue works the same way. At f1 = 9 the result is exactly c1's channel, and at f1 = 0 it
        ' is exactly c2's, because the sum is then a multiple of 9.
        data(2) = CByte((c1.B * f1 + c2.B * (9 - f1)) \ 9)
        ' The result is always opaque, whatever the alpha of c1 and c2.
        Return Color.FromArgb(255, data(0), data(1), data(2))
    End Function

    ''' <summary>
    ''' Returns the table for digit nr at mark size sz, indexed (row, column), with steps 0 to 9 as
    ''' in the shapes. Sizes 1 to 10 get 6-row tables and 11 gets 7 rows. Sizes 12 and 13 and every
    ''' other value, including zero and negatives, get 8 rows. A new array is built on every call.
    ''' For nr outside 0 to 9 the result is Nothing.
    ''' </summary>
    Private Function GetDigitPattern(ByVal nr As Integer, ByVal sz As Integer) As Integer(,)

        ' The branch is chosen by sz alone, so every digit at a given size has the same table
        ' height. Widths can still differ, as digit 4 does at sizes 1 to 10.
        Select Case sz
            ' New Integer(5, 3) {} means 6 rows by 4 columns. Every digit at these sizes is 4
            ' columns wide except digit 4, which is 5.
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 10
                ' nr is matched against cases 0 to 9. A value outside that range falls through
                ' every case and reaches the Return Nothing at the end of the function.
                Select Case nr
                    Case 0
                        ' Rows 0 and 5 of this table are all zero. At size 8 with offsetY 1, the
                        ' painted pixels therefore sit on mark rows 2 to 5 only.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 0
                        founts(0, 3) = 0
                        ' The step-2 and step-5 entries on rows 1 and 4 soften the edges. On slot
                        ' 0 they become SymbolPencil at alpha 56 and 140.
                        founts(1, 0) = 2
                        founts(1, 1) = 5
                        founts(1, 2) = 5
                        founts(1, 3) = 2
                        founts(2, 0) = 5
                        founts(2, 1) = 9
                        founts(2, 2) = 9
                        founts(2, 3) = 5
                        founts(3, 0) = 5
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 5
                        founts(4, 0) = 2
                        founts(4, 1) = 5
                        founts(4, 2) = 5
                        founts(4, 3) = 2
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        Return founts
                    Case 1
                        ' Column 2 is step 9 in every row. At size 10, with offsetX 3, that stroke
                        ' sits on mark column 5.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 9
                        founts(0, 3) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 9
                        founts(1, 3) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 9
                        founts(4, 3) = 0
                        ' Row 5 is step 9 in columns 1 to 3, making it the widest painted row of
                        ' this table.
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 9
                        Return founts
                    Case 2
                        ' Every nonzero entry in this table is step 9. On slot 0 all its pixels
                        ' get alpha 252, and on slot 5 all get alpha 3.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(5, 0) = 9
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 9
                        Return founts
                    Case 3
                        ' The step-5 entries at (0,0) and (4,0) are the only partial values here.
                        ' On the darker-shade slots, step 5 blends 5/9 of the dark shade with 4/9
                        ' of the plain colour.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 5
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(4, 0) = 5
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 0
                        Return founts
                    Case 4
                        ' This table is one column wider than the other digits at this size. After
                        ' the offset it reaches one pixel further right, which the mark sizes
                        ' using it still have room for.
                        Dim founts As Integer(,) = New Integer(5, 4) {}
                        ' Row 4 is step 9 across all five columns. At size 8 with offsetX 2 it
                        ' reaches pixel column 6, one short of the mark's last column, 7.
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 6
                        founts(0, 3) = 9
                        founts(0, 4) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(1, 4) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 0
                        founts(2, 3) = 9
                        founts(2, 4) = 0
                        founts(3, 0) = 9
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 9
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 0
                        Return founts
                    Case 5
                        ' Step 5 appears at (0,3) and (4,0), and all other nonzero entries are
                        ' step 9. On slot 5 the step-5 pixels get alpha 115 and the rest get 3.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 9
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 5
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(2, 0) = 9
                        founts(2, 1) = 9
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(4, 0) = 5
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 0
                        Return founts
                    Case 6
                        ' (0,3) is step 5, and rows 3 and 4 hold the same values, 9, 0, 0, 9.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 5
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(2, 0) = 9
                        founts(2, 1) = 9
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 9
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(4, 0) = 9
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 0
                        Return founts
                    Case 7
                        ' Row 0 is step 9 across all four columns, and each of the other rows has
                        ' exactly one step-9 entry.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 9
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 9
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        Return founts
                    Case 8
                        ' Row 3 uses step 6 at both ends, alpha 168 on slot 0. These are the only
                        ' partial steps in this table.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(3, 0) = 6
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 6
                        founts(4, 0) = 9
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 0
                        Return founts
                    Case 9
                        ' Row 2 has step 6 at both ends, and (4,0) is step 5. On slot 5 these
                        ' become alpha 255 - 168 = 87 and 255 - 140 = 115.
                        Dim founts As Integer(,) = New Integer(5, 3) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(2, 0) = 6
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 6
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(4, 0) = 5
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 0
                        Return founts
                End Select
            ' At size 11 every digit table is 5 columns by 7 rows, matching the size-11 offsets.
            Case 11
                ' Only sz 11 reaches this branch. Each table has 35 entries, each set by its own
                ' assignment, and every call returns a fresh array.
                Select Case nr
                    Case 0
                        ' Rows 0, 1, 5 and 6 and columns 0 and 4 are all zero, so only a 3-by-3
                        ' block in the middle is painted. At size 11 with offsets 3 and 2, it
                        ' lands on pixels 4 to 6 across and 4 to 6 down.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 0
                        founts(0, 3) = 0
                        founts(0, 4) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 4
                        founts(2, 2) = 9
                        founts(2, 3) = 4
                        founts(2, 4) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 4
                        founts(4, 2) = 9
                        founts(4, 3) = 4
                        founts(4, 4) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        Return founts
                    Case 1
                        ' Step 3 appears at (0,1) and (1,0), giving alpha 84 on slot 0. Row 6 ends
                        ' in step 5 on both sides.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 3
                        founts(0, 2) = 9
                        founts(0, 3) = 0
                        founts(0, 4) = 0
                        founts(1, 0) = 3
                        founts(1, 1) = 9
                        founts(1, 2) = 9
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 0
                        founts(3, 4) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 9
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 9
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(6, 0) = 5
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 9
                        founts(6, 4) = 5
                        Return founts
                    Case 2
                        ' Besides 9, this table uses steps 2, 3, 4, 6, 7 and 8, more partial
                        ' values than any size-10 table. Each still falls inside palet's range of
                        ' 0 to 9.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 2
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 2
                        founts(1, 0) = 8
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 9
                        founts(2, 4) = 4
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 2
                        founts(3, 4) = 0
                        founts(4, 0) = 2
                        founts(4, 1) = 9
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(5, 0) = 7
                        founts(5, 1) = 3
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 6
                        founts(6, 0) = 9
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 9
                        founts(6, 4) = 9
                        Return founts
                    Case 3
                        ' Rows 0 and 6 are identical, as are rows 1 and 5 and rows 2 and 4, so the
                        ' table is mirrored top to bottom around row 3.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 2
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 2
                        founts(1, 0) = 8
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 2
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 9
                        founts(5, 0) = 8
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 9
                        founts(6, 0) = 2
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 9
                        founts(6, 4) = 2
                        Return founts
                    Case 4
                        ' Row 4 is step 9 in all five columns. With offsetX 3 it spans pixels 3 to
                        ' 7 of the 11-pixel mark.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 7
                        founts(0, 3) = 9
                        founts(0, 4) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 6
                        founts(1, 2) = 3
                        founts(1, 3) = 9
                        founts(1, 4) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 0
                        founts(2, 3) = 9
                        founts(2, 4) = 0
                        founts(3, 0) = 6
                        founts(3, 1) = 3
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 9
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 5
                        founts(6, 3) = 9
                        founts(6, 4) = 5
                        Return founts
                    Case 5
                        ' Column 0 is zero except for steps 7 and 2 in rows 5 and 6, which give
                        ' alpha 196 and 56 on slot 0.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 6
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 2
                        founts(4, 4) = 9
                        founts(5, 0) = 7
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 9
                        founts(6, 0) = 2
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 9
                        founts(6, 4) = 2
                        Return founts
                    Case 6
                        ' (4,1) and (4,3) are step 2, alpha 56 on slot 0. On a darker-shade slot,
                        ' step 2 is 2/9 dark shade and 7/9 plain colour, close to the background.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 2
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 6
                        founts(1, 0) = 2
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(3, 0) = 9
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 2
                        founts(4, 2) = 0
                        founts(4, 3) = 2
                        founts(4, 4) = 9
                        founts(5, 0) = 9
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 9
                        founts(6, 0) = 2
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 9
                        founts(6, 4) = 2
                        Return founts
                    Case 7
                        ' Steps 3 and 7 pair up on rows 2, 4 and 5, at adjacent columns. On slot 0
                        ' they give alpha 84 and 196.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 9
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(1, 0) = 6
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 3
                        founts(2, 4) = 7
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 3
                        founts(4, 3) = 7
                        founts(4, 4) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 7
                        founts(5, 3) = 3
                        founts(5, 4) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 9
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        Return founts
                    Case 8
                        ' Rows 2 and 4 are equal (9, 2, 0, 2, 9), as are rows 1 and 5 and rows 0
                        ' and 6. Row 3 ends in step 3 on both sides.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 2
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 2
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 9
                        founts(2, 0) = 9
                        founts(2, 1) = 2
                        founts(2, 2) = 0
                        founts(2, 3) = 2
                        founts(2, 4) = 9
                        founts(3, 0) = 3
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 3
                        founts(4, 0) = 9
                        founts(4, 1) = 2
                        founts(4, 2) = 0
                        founts(4, 3) = 2
                        founts(4, 4) = 9
                        founts(5, 0) = 9
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 9
                        founts(6, 0) = 2
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 9
                        founts(6, 4) = 2
                        Return founts
                    Case 9
                        ' Rows 0 to 2 hold the same values as the size-11 digit 8 table, and only
                        ' rows 3 to 6 differ. Each table is a separate array, so an edit to one
                        ' does not change the other.
                        Dim founts As Integer(,) = New Integer(6, 4) {}
                        founts(0, 0) = 2
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 2
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 9
                        founts(2, 0) = 9
                        founts(2, 1) = 2
                        founts(2, 2) = 0
                        founts(2, 3) = 2
                        founts(2, 4) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 2
                        founts(6, 0) = 6
                        founts(6, 1) = 9
                        founts(6, 2) = 9
                        founts(6, 3) = 2
                        founts(6, 4) = 0
                        Return founts
                End Select
            ' Every digit table here is 6 columns by 8 rows. Sizes 12 and 13 share these tables,
            ' although their marks use different offsets.
            Case 12, 13
                ' Sizes 12 and 13 get identical tables here. The size-13 mark, however, uses the
                ' 14-by-14 shape with offsets 4 and 3, so at size 13 a digit covers columns 4 to 9
                ' and rows 3 to 10.
                Select Case nr
                    Case 0
                        ' Only rows 2 to 5 and columns 1 to 4 are painted, a 4-by-4 block. At size
                        ' 12 with offsets 3 and 2, it covers pixels 4 to 7 across and 4 to 7 down.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 0
                        founts(0, 3) = 0
                        founts(0, 4) = 0
                        founts(0, 5) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 3
                        founts(2, 2) = 6
                        founts(2, 3) = 6
                        founts(2, 4) = 3
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 6
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 6
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 6
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 6
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 3
                        founts(5, 2) = 6
                        founts(5, 3) = 6
                        founts(5, 4) = 3
                        founts(5, 5) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 0
                        founts(7, 2) = 0
                        founts(7, 3) = 0
                        founts(7, 4) = 0
                        founts(7, 5) = 0
                        Return founts
                    Case 1
                        ' Column 3 is step 9 in all eight rows. That is pixel column 6 at size 12
                        ' (offsetX 3) and pixel column 7 at size 13 (offsetX 4).
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 3
                        founts(0, 3) = 9
                        founts(0, 4) = 0
                        founts(0, 5) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 6
                        founts(1, 2) = 9
                        founts(1, 3) = 9
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 9
                        founts(2, 4) = 0
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(4, 4) = 0
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 0
                        founts(5, 5) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 9
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 6
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 6
                        Return founts
                    Case 2
                        ' Every nonzero entry is step 9, so on slot 5 the cut-out has alpha 3
                        ' across the whole digit.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 0
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 0
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 9
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 9
                        Return founts
                    Case 3
                        ' This table uses only steps 0 and 9. Rows 0, 1 and 2 are repeated in rows
                        ' 7, 6 and 5, but rows 3 and 4 differ.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(4, 5) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 4
                        ' Column 4 is step 9 in all eight rows, and row 5 in all six columns. The
                        ' two cross at pattern(5, 4), which lands on pixel (7, 7) at size 12.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 0
                        founts(0, 3) = 0
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(1, 4) = 9
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(2, 4) = 9
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 9
                        founts(4, 5) = 0
                        founts(5, 0) = 9
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 9
                        founts(5, 4) = 9
                        founts(5, 5) = 9
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 9
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 0
                        founts(7, 2) = 0
                        founts(7, 3) = 0
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 5
                        ' (0,5) is step 6, the only partial step in this table. Row 0 reaches the
                        ' last column, 5, which lands on pixel column 8 at size 12.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 6
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(4, 5) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 6
                        ' The partial steps 5, 6 and 3 sit at (0,5), (3,1) and (4,1). All other
                        ' nonzero entries are step 9.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 5
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 0
                        founts(3, 0) = 9
                        founts(3, 1) = 6
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 3
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(4, 5) = 9
                        founts(5, 0) = 9
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 7
                        ' Rows 4 and 6 each split into steps 7 and 3 across two columns. On slot 0
                        ' those pixels get alpha 196 and 84.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 9
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 9
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 9
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 7
                        founts(4, 4) = 3
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 0
                        founts(5, 5) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 7
                        founts(6, 3) = 3
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 0
                        founts(7, 2) = 9
                        founts(7, 3) = 0
                        founts(7, 4) = 0
                        founts(7, 5) = 0
                        Return founts
                    Case 8
                        ' Row 4 runs 6, 3, 0, 0, 3, 6, a softer row between the step-9 rows 3 and
                        ' 5.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 6
                        founts(4, 1) = 3
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 3
                        founts(4, 5) = 6
                        founts(5, 0) = 9
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 9
                        ' Row 7 starts with step 5, and (3,4) and (4,4) use steps 3 and 6. The
                        ' other nonzero entries are step 9.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 9
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 3
                        founts(3, 5) = 9
                        founts(4, 0) = 0
                        founts(4, 1) = 9
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 6
                        founts(4, 5) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 9
                        founts(6, 5) = 0
                        founts(7, 0) = 5
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 0
                        founts(7, 5) = 0
                        Return founts
                End Select
            ' This branch covers size 14 and any size not listed above, with the same 6-by-8
            ' dimensions and the offsets of the 14-pixel shape.
            Case Else
                ' The tables in this branch hold the same values as those in Case 12, 13 for the
                ' same digit. Each is a separate copy, so an edit to one branch does not change
                ' the other.
                Select Case nr
                    Case 0
                        ' For MarkSize 14 with offsets 4 and 3, the painted 4-by-4 block of this
                        ' table covers pixels 5 to 8 across and 5 to 8 down.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 0
                        founts(0, 3) = 0
                        founts(0, 4) = 0
                        founts(0, 5) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 3
                        founts(2, 2) = 6
                        founts(2, 3) = 6
                        founts(2, 4) = 3
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 6
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 6
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 6
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 6
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 3
                        founts(5, 2) = 6
                        founts(5, 3) = 6
                        founts(5, 4) = 3
                        founts(5, 5) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 0
                        founts(7, 2) = 0
                        founts(7, 3) = 0
                        founts(7, 4) = 0
                        founts(7, 5) = 0
                        Return founts
                    Case 1
                        ' At size 14, column 3 of this table falls on pixel column 7, and rows 0
                        ' to 7 fall on pixel rows 3 to 10.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 3
                        founts(0, 3) = 9
                        founts(0, 4) = 0
                        founts(0, 5) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 6
                        founts(1, 2) = 9
                        founts(1, 3) = 9
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 9
                        founts(2, 4) = 0
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 9
                        founts(3, 4) = 0
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 9
                        founts(4, 4) = 0
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 0
                        founts(5, 5) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 9
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 6
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 6
                        Return founts
                    Case 2
                        ' Row 7 is step 9 in all six columns. At size 14 it becomes pixels 4 to 9
                        ' of pixel row 10.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 0
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 9
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 0
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 9
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 9
                        Return founts
                    Case 3
                        ' Rows 1 and 6 both read 9, 0, 0, 0, 0, 9. With only steps 0 and 9, each
                        ' painted pixel on a darker-shade slot is the full dark shade from
                        ' palet(9).
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(4, 5) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 4
                        ' At size 14 the row-5 bar spans pixels 4 to 9 on pixel row 8. The
                        ' column-4 stroke sits on pixel column 8 for pixel rows 3 to 10.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 0
                        founts(0, 3) = 0
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 9
                        founts(1, 4) = 9
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 9
                        founts(2, 3) = 0
                        founts(2, 4) = 9
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 9
                        founts(4, 5) = 0
                        founts(5, 0) = 9
                        founts(5, 1) = 9
                        founts(5, 2) = 9
                        founts(5, 3) = 9
                        founts(5, 4) = 9
                        founts(5, 5) = 9
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 9
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 0
                        founts(7, 2) = 0
                        founts(7, 3) = 0
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 5
                        ' The step-6 entry at (0,5) lands on pixel (9, 3) at size 14, with alpha
                        ' 168 on slot 0.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 6
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 0
                        founts(2, 1) = 9
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(4, 5) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 6
                        ' The step-6 entry at (3,1) lands on pixel (1 + 4, 3 + 3) = (5, 6) at size
                        ' 14.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 0
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 5
                        founts(1, 0) = 0
                        founts(1, 1) = 9
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 0
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 0
                        founts(3, 0) = 9
                        founts(3, 1) = 6
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 9
                        founts(4, 1) = 3
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 0
                        founts(4, 5) = 9
                        founts(5, 0) = 9
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 7
                        ' Row 0 is step 9 across all six columns, so at size 14 pixels 4 to 9 of
                        ' pixel row 3 are fully painted.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 9
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 9
                        founts(1, 0) = 0
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 0
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 9
                        founts(2, 5) = 0
                        founts(3, 0) = 0
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 0
                        founts(4, 1) = 0
                        founts(4, 2) = 0
                        founts(4, 3) = 7
                        founts(4, 4) = 3
                        founts(4, 5) = 0
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 9
                        founts(5, 4) = 0
                        founts(5, 5) = 0
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 7
                        founts(6, 3) = 3
                        founts(6, 4) = 0
                        founts(6, 5) = 0
                        founts(7, 0) = 0
                        founts(7, 1) = 0
                        founts(7, 2) = 9
                        founts(7, 3) = 0
                        founts(7, 4) = 0
                        founts(7, 5) = 0
                        Return founts
                    Case 8
                        ' Row 4 runs 6, 3, 0, 0, 3, 6. At size 14 its step-6 ends land on pixels
                        ' (4, 7) and (9, 7).
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 0
                        founts(3, 1) = 9
                        founts(3, 2) = 9
                        founts(3, 3) = 9
                        founts(3, 4) = 9
                        founts(3, 5) = 0
                        founts(4, 0) = 6
                        founts(4, 1) = 3
                        founts(4, 2) = 0
                        founts(4, 3) = 0
                        founts(4, 4) = 3
                        founts(4, 5) = 6
                        founts(5, 0) = 9
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 9
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 0
                        founts(6, 5) = 9
                        founts(7, 0) = 0
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 9
                        founts(7, 5) = 0
                        Return founts
                    Case 9
                        ' The step-5 entry at (7,0) lands on pixel (4, 10) at size 14, which is
                        ' the lowest row any digit table reaches at this size.
                        Dim founts As Integer(,) = New Integer(7, 5) {}
                        founts(0, 0) = 0
                        founts(0, 1) = 9
                        founts(0, 2) = 9
                        founts(0, 3) = 9
                        founts(0, 4) = 9
                        founts(0, 5) = 0
                        founts(1, 0) = 9
                        founts(1, 1) = 0
                        founts(1, 2) = 0
                        founts(1, 3) = 0
                        founts(1, 4) = 0
                        founts(1, 5) = 9
                        founts(2, 0) = 9
                        founts(2, 1) = 0
                        founts(2, 2) = 0
                        founts(2, 3) = 0
                        founts(2, 4) = 0
                        founts(2, 5) = 9
                        founts(3, 0) = 9
                        founts(3, 1) = 0
                        founts(3, 2) = 0
                        founts(3, 3) = 0
                        founts(3, 4) = 3
                        founts(3, 5) = 9
                        founts(4, 0) = 0
                        founts(4, 1) = 9
                        founts(4, 2) = 9
                        founts(4, 3) = 9
                        founts(4, 4) = 6
                        founts(4, 5) = 9
                        founts(5, 0) = 0
                        founts(5, 1) = 0
                        founts(5, 2) = 0
                        founts(5, 3) = 0
                        founts(5, 4) = 0
                        founts(5, 5) = 9
                        founts(6, 0) = 0
                        founts(6, 1) = 0
                        founts(6, 2) = 0
                        founts(6, 3) = 0
                        founts(6, 4) = 9
                        founts(6, 5) = 0
                        founts(7, 0) = 5
                        founts(7, 1) = 9
                        founts(7, 2) = 9
                        founts(7, 3) = 9
                        founts(7, 4) = 0
                        founts(7, 5) = 0
                        Return founts
                End Select
        End Select
        ' This is reached only when nr is outside 0 to 9, because every size branch returns a
        ' table for each of those digits.
        Return Nothing

    End Function

#End Region

End Class
