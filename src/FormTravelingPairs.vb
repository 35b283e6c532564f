''' <summary>
''' Shows one apartment of the grid, a band or a stack of three boxes, and checks its user marks
''' against six strands: three N and three Z, each taking one line from every box. Every paint
''' rebuilds the picture from the grid. It gathers each box line's three cells and pools their marks
''' into the digits available on that line. It then keeps the digits available on all three lines of
''' a strand and counts how many strands each digit survives on. Cells are shaded by the strand
''' their marks point to, and clicking one of six map buttons changes the apartment and repaints;
''' SelectedApartment starts at 0.
''' </summary>
Public Class FormTravelingPairs

    Private Grid As Grid
    ''' <summary>
    ''' Values 0 to 2 pick the three bands and 3 to 5 the three stacks; it is read on every paint.
    ''' </summary>
    Private SelectedApartment As Integer

    ''' <summary>
    ''' Indexed as (line, box, position in box) for the apartment on show, and refilled on every
    ''' paint.
    ''' </summary>
    Private Cells(,,) As Cell
    ''' <summary>
    ''' Indexed as (line, box, digit); true when any of the three cells on that box line holds a
    ''' mark for the digit.
    ''' </summary>
    Private AvailableDigits(,,) As Boolean
    ''' <summary>
    ''' Indexed as (0 for N or 1 for Z, strand, digit); true when the digit is available on all
    ''' three lines of that strand.
    ''' </summary>
    Private StrandDigits(,,) As Boolean
    Private StrandBrushes(,) As Brush
    ''' <summary>
    ''' Indexed as (box, line, 0 for N or 1 for Z) and gives the strand number 0 to 2 passing
    ''' through that line of the box.
    ''' </summary>
    Private SubUnitStrand(,,) As Integer
    Private AppRect() As Rectangle
    Private BoxRect(,) As Rectangle
    ''' <summary>
    ''' Counts on how many of the six strands each digit is available; a count of one makes the
    ''' digit bold and lets SingleStrand name the strand.
    ''' </summary>
    Private DigitStrandCount() As Integer
    Private FontB As Font

    ''' <summary>
    ''' Sizes the arrays, gives the three N and the three Z strands their colours, works out which
    ''' strand each sub-unit lies on, and lays out the six apartment buttons as small maps of the
    ''' grid. The first band is shown at the start.
    ''' </summary>
    Public Sub New(ByVal gd As Grid)
        InitializeComponent()
        Grid = gd
        ReDim Cells(2, 2, 2)
        ReDim AvailableDigits(2, 2, 8)
        ReDim StrandDigits(1, 2, 8)
        ReDim SubUnitStrand(2, 2, 1)
        ReDim AppRect(5)
        ReDim BoxRect(5, 2)
        ReDim DigitStrandCount(8)
        FontB = New Font(Font, FontStyle.Bold)
        StrandBrushes = New Brush(,) {{Brushes.LightSkyBlue, Brushes.LightGreen, Brushes.Khaki}, _
                                      {Brushes.Plum, Brushes.LightSalmon, Brushes.PaleTurquoise}}
        For box As Integer = 0 To 2
            For line As Integer = 0 To 2
                ' The N strand k meets box b on line (k + b) mod 3 and the Z strand on (k - b) mod 3.
                SubUnitStrand(box, line, 0) = (line - box + 3) Mod 3
                SubUnitStrand(box, line, 1) = (line + box) Mod 3
            Next
        Next
        For a As Integer = 0 To 5
            ' Six 78-pixel map buttons in one row, 114 pixels apart.
            AppRect(a) = New Rectangle(20 + a * 114, 124, 78, 78)
            For box As Integer = 0 To 2
                ' Bands show their boxes side by side in their row, stacks one above the other.
                If a < 3 Then
                    BoxRect(a, box) = New Rectangle(AppRect(a).X + 3 + box * 24, AppRect(a).Y + 3 + a * 24, 22, 22)
                Else
                    BoxRect(a, box) = New Rectangle(AppRect(a).X + 3 + (a - 3) * 24, AppRect(a).Y + 3 + box * 24, 22, 22)
                End If
            Next
        Next
        AddHandler Paint, AddressOf FormPaint
        AddHandler MouseDown, AddressOf FormMouseDown
    End Sub

    Private Sub FormPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim n, i As Integer
        Dim h, j, k As Integer
        Dim sz As Integer
        Dim strand As Integer
        Dim X, Y As Integer
        Dim Str As String
        Dim count As Integer

        'Zero some accumulators and initialize some variables
        For n = 0 To 8
            DigitStrandCount(n) = 0
        Next
        For k = 0 To 2
            For j = 0 To 8
                StrandDigits(0, k, j) = False
                StrandDigits(1, k, j) = False
            Next
        Next
        Dim XX, YY, ZZ As Integer
        Dim Selected As Integer
        For YY = 0 To 2
            For XX = 0 To 2
                For Selected = 0 To 8
                    AvailableDigits(YY, XX, Selected) = False
                Next
                'Pick up cells in the active apartment
                For ZZ = 0 To 2
                    ' Grid.Cells is read as row * 9 + column. Bands take line YY as the row and XX
                    ' * 3 + ZZ as the column; stacks swap the roles, so the line is a column and
                    ' the position runs down the rows. For example, apartment 4 with YY = 1, XX =
                    ' 2, ZZ = 0 reads row 6, column 4, index 58.
                    Select Case SelectedApartment
                        Case 0
                            Cells(YY, XX, ZZ) = Grid.Cells(YY * 9 + XX * 3 + ZZ)
                        Case 1
                            Cells(YY, XX, ZZ) = Grid.Cells((YY + 3) * 9 + XX * 3 + ZZ)
                        Case 2
                            Cells(YY, XX, ZZ) = Grid.Cells((YY + 6) * 9 + XX * 3 + ZZ)
                        Case 3
                            Cells(YY, XX, ZZ) = Grid.Cells((XX * 3 + ZZ) * 9 + YY)
                        Case 4
                            Cells(YY, XX, ZZ) = Grid.Cells((XX * 3 + ZZ) * 9 + YY + 3)
                        Case 5
                            Cells(YY, XX, ZZ) = Grid.Cells((XX * 3 + ZZ) * 9 + YY + 6)
                    End Select
                    For Selected = 0 To 8
                        If Cells(YY, XX, ZZ).MarkupHash.Contains(Selected) Then AvailableDigits(YY, XX, Selected) = True
                    Next
                Next
            Next
        Next
        'Find the digits available in all three sub-units of each strand
        For count = 0 To 8
            ' Each statement ANDs the three (line, box) pairs of one strand, matching
            ' SubUnitStrand, so a digit missing from any of those lines drops out of that strand.
            StrandDigits(0, 0, count) = AvailableDigits(0, 0, count) And AvailableDigits(1, 1, count) And AvailableDigits(2, 2, count)
            StrandDigits(1, 0, count) = AvailableDigits(0, 0, count) And AvailableDigits(2, 1, count) And AvailableDigits(1, 2, count)
            StrandDigits(0, 1, count) = AvailableDigits(1, 0, count) And AvailableDigits(2, 1, count) And AvailableDigits(0, 2, count)
            StrandDigits(1, 1, count) = AvailableDigits(1, 0, count) And AvailableDigits(0, 1, count) And AvailableDigits(2, 2, count)
            StrandDigits(0, 2, count) = AvailableDigits(2, 0, count) And AvailableDigits(0, 1, count) And AvailableDigits(1, 2, count)
            StrandDigits(1, 2, count) = AvailableDigits(2, 0, count) And AvailableDigits(1, 1, count) And AvailableDigits(0, 2, count)
            For k = 0 To 2
                For strand = 0 To 1
                    If StrandDigits(strand, k, count) Then DigitStrandCount(count) += 1
                Next
            Next
        Next
        'Paint pattern on form
        e.Graphics.DrawString("N", Font, Drawing.Brushes.Black, 32.0F, 4.0F)
        e.Graphics.DrawString("Z", Font, Drawing.Brushes.Black, 92.0F, 4.0F)
        Dim s As Integer
        For s = 0 To 3      'Vertical lines
            X = 148 + s * 183
            e.Graphics.DrawLine(Pens.Black, X, 18, X, 61)
            e.Graphics.DrawLine(Pens.Black, X + 1, 18, X + 1, 61)
        Next
        e.Graphics.DrawLine(Pens.Black, 148, 17, 698, 17)
        e.Graphics.DrawLine(Pens.Black, 148, 62, 698, 62)
        'Draw the clues and sub-unit strand flags
        For YY = 0 To 2
            For XX = 0 To 2
                For ZZ = 0 To 2
                    Str = String.Empty
                    ' Starts at -1 and takes the SingleStrand value of the first marked digit; a
                    ' later digit whose value differs and is not -1 sets it to -2. For example, if
                    ' marks 3 and 7 both report N strand 1, the cell keeps 1 and gets that
                    ' strand's colour.
                    strand = -1
                    For Selected = 0 To 8
                        If Cells(YY, XX, ZZ).MarkupHash.Contains(Selected) Then
                            Str &= (Selected + 1).ToString
                            sz = SingleStrand(Selected)
                            If strand = -1 Then
                                strand = sz
                            Else
                                If sz <> strand AndAlso sz <> -1 Then
                                    strand = -2
                                End If
                            End If
                        End If
                    Next
                    ' Each box has a 183-pixel column to the right of the divider at 148, split
                    ' into three 61-pixel cells; each line is a 15-pixel row.
                    X = 150 + XX * 183 + ZZ * 61
                    Y = 18 + YY * 15
                    ' Values 3 to 5 pick the Z colours after subtracting 3, and 0 to 2 pick the N
                    ' colours. A value of -1 or -2 leaves the cell ivory.
                    If strand > 2 Then
                        e.Graphics.FillRectangle(StrandBrushes(1, strand - 3), X, Y, 59, 13)
                    ElseIf strand >= 0 Then
                        e.Graphics.FillRectangle(StrandBrushes(0, strand), X, Y, 59, 13)
                    Else
                        e.Graphics.FillRectangle(Drawing.Brushes.Ivory, X, Y, 59, 13)
                    End If
                    e.Graphics.DrawString(Cells(YY, XX, ZZ).MarkupHash.CandidateString, Font, Brushes.Black, X, Y)
                Next
                'Write available digits and strand flags
                Str = String.Empty
                For Selected = 1 To 9
                    If AvailableDigits(YY, XX, Selected - 1) Then Str &= Selected.ToString
                Next
                ' A box line's available digits go in the box's middle column, under the cells.
                ' Its N strand tag sits to the left, and its Z tag sits in the column to the
                ' right.
                X = 150 + XX * 183 + 61
                Y = 68 + YY * 15
                e.Graphics.FillRectangle(Drawing.Brushes.Ivory, X, Y, 59, 13)
                e.Graphics.DrawString(Str, Font, Drawing.Brushes.Black, X, Y)
                e.Graphics.FillRectangle(StrandBrushes(0, SubUnitStrand(XX, YY, 0)), X - 20, Y, 19, 13)
                e.Graphics.DrawString(CStr(1 + SubUnitStrand(XX, YY, 0)) & " N", Font, Drawing.Brushes.Black, X - 21, Y)
                e.Graphics.FillRectangle(StrandBrushes(1, SubUnitStrand(XX, YY, 1)), X + 61, Y, 19, 13)
                e.Graphics.DrawString(CStr(1 + SubUnitStrand(XX, YY, 1)) & " Z", Font, Drawing.Brushes.Black, X + 60, Y)
            Next
        Next
        'Draw the strand flags and digit occurences
        For k = 0 To 2
            For j = 0 To 1
                X = 8 + j * 70
                Y = 18 + k * 15
                e.Graphics.FillRectangle(StrandBrushes(j, k), X, Y, 68, 13)
                For h = 1 To 9
                    If StrandDigits(j, k, h - 1) Then
                        Dim Typ As Font = Font
                        If DigitStrandCount(h - 1) = 1 Then Typ = FontB
                        e.Graphics.DrawString(h.ToString, Typ, Drawing.Brushes.Black, X, Y)
                        X += 7
                    End If
                Next
            Next
        Next
        'Draw main apartments
        Dim Box As Integer
        Dim sa As Integer
        For sa = 0 To 5
            ' The selected apartment's button is drawn sunken with ivory boxes; the others are
            ' raised with linen boxes.
            If SelectedApartment = sa Then
                ControlPaint.DrawBorder3D(e.Graphics, AppRect(sa), Border3DStyle.SunkenOuter)
            Else
                ControlPaint.DrawBorder3D(e.Graphics, AppRect(sa), Border3DStyle.RaisedInner)
            End If
            For Box = 0 To 2
                If SelectedApartment = sa Then
                    e.Graphics.FillRectangle(Drawing.Brushes.Ivory, BoxRect(sa, Box))
                Else
                    e.Graphics.FillRectangle(Drawing.Brushes.Linen, BoxRect(sa, Box))
                End If
            Next
        Next
    End Sub

    Private Sub FormMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim a As Integer

        ' Refresh repaints at once, which reruns the whole analysis for the new apartment; a click
        ' outside every button changes nothing.
        For a = 0 To 5
            If AppRect(a).Contains(e.X, e.Y) Then
                SelectedApartment = a
                Refresh()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' A digit on more than one strand returns -2 first, so the lookups below only run for zero or
    ''' one strand, and zero strands falls through to -1.
    ''' </summary>
    Private Function SingleStrand(ByVal d As Integer) As Integer
        'Returns value 0-2 for N strand, 3-5 for Z strand, -1 for no strand, -2 for more than one strand
        If DigitStrandCount(d) > 1 Then Return -2
        If StrandDigits(0, 0, d) Then Return 0
        If StrandDigits(0, 1, d) Then Return 1
        If StrandDigits(0, 2, d) Then Return 2
        If StrandDigits(1, 0, d) Then Return 3
        If StrandDigits(1, 1, d) Then Return 4
        If StrandDigits(1, 2, d) Then Return 5
        Return -1
    End Function

End Class
