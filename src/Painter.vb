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

End Class
