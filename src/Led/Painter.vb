Namespace Led
Partial Public Class Painter
    Private Shared Font1 As Font
    Private Index As Integer
    Private Caption As String
    Private Sizer As Sudoku.Sizer
    Public Rect1 As Rectangle
    ' These are filled with shades
    Private Rect2, Rect3, Rect4, Rect5 As Rectangle
    Private X, Y As Integer
    ''' <summary>
    ''' Six slots each, indexed by the Color values Off through Disabled; each colour has four shades, 1
    ''' darkest to 4 lightest.
    ''' </summary>
    Private Shared BrushShade1(5) As Brush, BrushShade2(5) As Brush
    Private Shared BrushShade3(5) As Brush, BrushShade4(5) As Brush
    ' Pens used to draw the borders
    Private PenBorderHi, PenBorderLo As Pen

    ''' <summary>
    ''' Must run before any Paint, or the brush lookups return Nothing. The font and brushes are
    ''' shared by every painter.
    ''' </summary>
    Public Shared Sub Initialize(ByVal ft As Font)
        Font1 = ft
        ' Initialize brushes for shading
        BrushShade1(Color.Off) = SystemBrushes.ControlDark
        BrushShade2(Color.Off) = SystemBrushes.Control
        BrushShade3(Color.Off) = SystemBrushes.Control
        BrushShade4(Color.Off) = SystemBrushes.ControlLight
        ' For each colour, shade values rise from 1 to 4; Disabled is 6A, 7E, 98, CC.
        BrushShade1(Color.Disabled) = New SolidBrush(System.Drawing.Color.FromArgb(&H6A, &H6A, &H6A))
        BrushShade2(Color.Disabled) = New SolidBrush(System.Drawing.Color.FromArgb(&H7E, &H7E, &H7E))
        BrushShade3(Color.Disabled) = New SolidBrush(System.Drawing.Color.FromArgb(&H98, &H98, &H98))
        BrushShade4(Color.Disabled) = New SolidBrush(System.Drawing.Color.FromArgb(&HCC, &HCC, &HCC))
        BrushShade1(Color.Green) = New SolidBrush(System.Drawing.Color.FromArgb(&H20, &HD0, &H20))
        BrushShade2(Color.Green) = New SolidBrush(System.Drawing.Color.FromArgb(&H30, &HE0, &H30))
        BrushShade3(Color.Green) = New SolidBrush(System.Drawing.Color.FromArgb(&H40, &HF0, &H40))
        BrushShade4(Color.Green) = New SolidBrush(System.Drawing.Color.FromArgb(&H60, &HFF, &H60))
        BrushShade1(Color.Yellow) = New SolidBrush(System.Drawing.Color.FromArgb(&HD0, &HD0, &H20))
        BrushShade2(Color.Yellow) = New SolidBrush(System.Drawing.Color.FromArgb(&HE0, &HE0, &H30))
        BrushShade3(Color.Yellow) = New SolidBrush(System.Drawing.Color.FromArgb(&HF0, &HF0, &H40))
        BrushShade4(Color.Yellow) = New SolidBrush(System.Drawing.Color.FromArgb(&HFF, &HFF, &H60))
        BrushShade1(Color.Orange) = New SolidBrush(System.Drawing.Color.FromArgb(&HD0, &H6C, &H20))
        BrushShade2(Color.Orange) = New SolidBrush(System.Drawing.Color.FromArgb(&HE0, &H7C, &H30))
        BrushShade3(Color.Orange) = New SolidBrush(System.Drawing.Color.FromArgb(&HF0, &H8C, &H40))
        BrushShade4(Color.Orange) = New SolidBrush(System.Drawing.Color.FromArgb(&HFF, &H9B, &H60))
        BrushShade1(Color.Red) = New SolidBrush(System.Drawing.Color.FromArgb(&HD0, &H20, &H20))
        BrushShade2(Color.Red) = New SolidBrush(System.Drawing.Color.FromArgb(&HE0, &H50, &H50))
        BrushShade3(Color.Red) = New SolidBrush(System.Drawing.Color.FromArgb(&HF0, &H6C, &H6C))
        BrushShade4(Color.Red) = New SolidBrush(System.Drawing.Color.FromArgb(&HFF, &H90, &H90))
    End Sub

    ' Construct class for specific number
    Public Sub New(ByVal index As Integer, ByVal sz As Sizer)
        Me.Index = index
        ' The caption is read once here and does not follow later changes to the number's symbol.
        Me.Caption = Numbers.Item(index).Symbol
        ' Sizer is assigned before SetMeasurements, which runs next.
        Me.Sizer = sz
        SetMeasurements()
    End Sub

    ''' <summary>
    ''' Places the LED under the grid column of the same index, with its caption below it. Rect1
    ''' takes the whole column, so a click anywhere in it counts.
    ''' </summary>
    Public Sub SetMeasurements()
        Dim centre As Integer = Sizer.CellLeft(Index) + Sizer.CellWidth \ 2
        Rect1 = New Rectangle(Sizer.CellLeft(Index), Sizer.LedsTop, Sizer.CellWidth - 1, Sizer.LedsHeight - 2)
        Rect2 = New Rectangle(centre - 8, Sizer.LedsTop + 4, 16, 10)
        Rect3 = New Rectangle(Rect2.X + 2, Rect2.Y + 2, Rect2.Width - 4, 3)
        Rect4 = New Rectangle(Rect2.X + 2, Rect2.Y + 5, Rect2.Width - 4, Rect2.Height - 6)
        X = centre - Sizer.CharWidth \ 2
        Y = Sizer.LedsTop + 17
    End Sub

    ''' <summary>
    ''' Must be called before Paint; DrawLine throws when given a Nothing pen.
    ''' </summary>
    Public Sub ApplyStyle(ByVal ph As Pen, ByVal pl As Pen)
        PenBorderHi = ph
        PenBorderLo = pl
    End Sub

    Public Sub Paint(ByVal g As Graphics, ByVal color As Color, ByVal br1 As Brush)
        ' First paint the shades (always the same) 
        g.FillRectangle(BrushShade2(color), Rect2)
        g.FillRectangle(BrushShade4(color), Rect3)
        g.FillRectangle(BrushShade3(color), Rect4)
        ' Paint the borders
        g.DrawLine(PenBorderLo, Rect2.Left, Rect2.Top, Rect2.Right, Rect2.Top)
        g.DrawLine(PenBorderLo, Rect2.Left, Rect2.Top, Rect2.Left, Rect2.Bottom)
        g.DrawLine(PenBorderHi, Rect2.Right, Rect2.Top, Rect2.Right, Rect2.Bottom)
        g.DrawLine(PenBorderHi, Rect2.Left, Rect2.Bottom, Rect2.Right, Rect2.Bottom)
        ' Paint the symbol
        g.DrawString(Caption, Font1, br1, X, Y)
    End Sub

End Class
End Namespace
