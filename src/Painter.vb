Imports System.Collections.Generic, System
Imports System.Drawing, System.Windows.Forms
Public MustInherit Class Painter

    Public RectBack As Rectangle
    Public RectMarkup(8) As Rectangle
    Public Location As Location

    Protected Grid As Grid
    Protected Tools As Tools
    Protected Sizer As Sizer

    Protected Left As Integer
    Protected Top As Integer
    Protected Width As Integer
    Protected Height As Integer
    Protected DigitX As Integer
    Protected DigitY As Integer
    Protected PointFocus As Point
    Protected RectBack2 As Rectangle
    Protected RectBorder As Rectangle
    Protected RectFocus As Rectangle
    Protected RectHatchRow As Rectangle
    Protected RectHatchCol As Rectangle
    Protected RectMark(8) As Rectangle
    Protected RectMarkS(9, 8) As Rectangle
    Protected MarkPos(8) As Point
    Protected RectBlock As Rectangle
    Protected RevIndex(8) As Integer

    Public MustOverride Sub PaintBack(ByVal g As Graphics)
    Public MustOverride Sub PaintFore(ByVal g As Graphics)

    ''' <summary>
    ''' Tools and Sizer are read from the grid once here. If the grid later points to other objects,
    ''' this painter keeps the old references.
    ''' </summary>
    Protected Sub New(ByVal gd As Grid)
        Me.Grid = gd
        Me.Tools = gd.Tools
        Me.Sizer = gd.Sizer
        ' Maps 0..8 to 6,7,8,3,4,5,0,1,2. Read as three groups of three, the first and last groups
        ' swap and the middle stays, e.g. 1 gives 7 and 4 gives 4.
        Me.RevIndex(0) = 6
        Me.RevIndex(1) = 7
        Me.RevIndex(2) = 8
        Me.RevIndex(3) = 3
        Me.RevIndex(4) = 4
        Me.RevIndex(5) = 5
        Me.RevIndex(6) = 0
        Me.RevIndex(7) = 1
        Me.RevIndex(8) = 2
    End Sub

    ''' <summary>
    ''' Lays out every rectangle from Left and Top, which the derived painter sets before calling
    ''' this. The outline takes CellWidth pixels from the border pixel at Left - 1, the size of
    ''' the focus bitmaps, and the marks sit on a 3x3 raster of MarkSize squares.
    ''' </summary>
    Public Overridable Sub SetMeasurements()
        Width = Sizer.CellWidth - Sizer.CellBorderWidth
        Height = Sizer.CellHeight - Sizer.CellBorderWidth
        DigitX = Left + Sizer.DigitX
        DigitY = Top + Sizer.DigitY
        PointFocus = New Point(Left - 1, Top - 1)
        RectBorder = New Rectangle(Left - 1, Top - 1, Width, Height)
        RectBack = New Rectangle(Left, Top, Width - 1, Height - 1)
        RectBack2 = Rectangle.Inflate(RectBack, -2, -2)
        RectHatchRow = New Rectangle(Left, Top + Height \ 2 - Height \ 10, Width - 1, Height \ 5)
        RectHatchCol = New Rectangle(Left + Width \ 2 - Width \ 10, Top, Width \ 5, Height - 1)
        Dim mx() As Integer = {Sizer.MarkX1, Sizer.MarkX2, Sizer.MarkX3}
        Dim my() As Integer = {Sizer.MarkY1, Sizer.MarkY2, Sizer.MarkY3}
        For i As Integer = 0 To 8
            RectMark(i) = New Rectangle(Left + mx(i Mod 3), Top + my(i \ 3), Sizer.MarkSize, Sizer.MarkSize)
        Next
        ' Without positions, n marks fill the first n slots in reading order.
        For n As Integer = 1 To 9
            For j As Integer = 0 To n - 1
                RectMarkS(n, j) = RectMark(j)
            Next
        Next
    End Sub

End Class
