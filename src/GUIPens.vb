''' <summary>
''' Builds the outline pens for cell borders, arrows, the extra border and diagonals from a
''' GUIColors instance. It also makes two pens per palette colour: a lightened one in ColorPenH and
''' a darkened one in ColorPenL, both indexed 1 to 14 in the order A0 to G0, then A1 to G1. Refresh
''' disposes the previous pens before creating new ones, so it must run before any pen is used and
''' after each colour change.
''' </summary>
Public Class GUIPens
    Public CellBorder As Pen
    Public CellBorderDark As Pen
    Public Arrows As Pen
    Public ExtraBorder As Pen
    Public Diagonal As Pen
    ''' <summary>
    ''' Index 0 is never filled in either array, and the loops in Refresh start at 1 to match.
    ''' </summary>
    Public ColorPenH(14) As Pen
    Public ColorPenL(14) As Pen
    Public Sub Refresh(ByVal gc As GUIColors)
        For Each p As Pen In New Pen() {CellBorder, CellBorderDark, Arrows, ExtraBorder, Diagonal}
            If p IsNot Nothing Then p.Dispose()
        Next
        For i As Integer = 1 To 14
            If ColorPenH(i) IsNot Nothing Then ColorPenH(i).Dispose()
            If ColorPenL(i) IsNot Nothing Then ColorPenL(i).Dispose()
        Next
        CellBorder = New Pen(gc.CellBorder)
        CellBorderDark = New Pen(gc.CellBorderDark)
        ' Arrows are drawn in the pencil-mark symbol colour rather than a colour of their own.
        Arrows = New Pen(gc.SymbolPencil)
        ExtraBorder = New Pen(gc.ExtraBorder)
        Diagonal = New Pen(gc.Diagonal)
        ColorPenH(1) = New Pen(ColorLight(gc.A0))
        ColorPenH(2) = New Pen(ColorLight(gc.B0))
        ColorPenH(3) = New Pen(ColorLight(gc.C0))
        ColorPenH(4) = New Pen(ColorLight(gc.D0))
        ColorPenH(5) = New Pen(ColorLight(gc.E0))
        ColorPenH(6) = New Pen(ColorLight(gc.F0))
        ColorPenH(7) = New Pen(ColorLight(gc.G0))
        ColorPenH(8) = New Pen(ColorLight(gc.A1))
        ColorPenH(9) = New Pen(ColorLight(gc.B1))
        ColorPenH(10) = New Pen(ColorLight(gc.C1))
        ColorPenH(11) = New Pen(ColorLight(gc.D1))
        ColorPenH(12) = New Pen(ColorLight(gc.E1))
        ColorPenH(13) = New Pen(ColorLight(gc.F1))
        ColorPenH(14) = New Pen(ColorLight(gc.G1))
        ColorPenL(1) = New Pen(ColorDark(gc.A0))
        ColorPenL(2) = New Pen(ColorDark(gc.B0))
        ColorPenL(3) = New Pen(ColorDark(gc.C0))
        ColorPenL(4) = New Pen(ColorDark(gc.D0))
        ColorPenL(5) = New Pen(ColorDark(gc.E0))
        ColorPenL(6) = New Pen(ColorDark(gc.F0))
        ColorPenL(7) = New Pen(ColorDark(gc.G0))
        ColorPenL(8) = New Pen(ColorDark(gc.A1))
        ColorPenL(9) = New Pen(ColorDark(gc.B1))
        ColorPenL(10) = New Pen(ColorDark(gc.C1))
        ColorPenL(11) = New Pen(ColorDark(gc.D1))
        ColorPenL(12) = New Pen(ColorDark(gc.E1))
        ColorPenL(13) = New Pen(ColorDark(gc.F1))
        ColorPenL(14) = New Pen(ColorDark(gc.G1))
    End Sub
    ''' <summary>
    ''' Scales each channel to 80%, and the Double-to-Integer assignment rounds to the nearest
    ''' value. For example, (168,255,168) becomes (134,204,134). The result is always opaque,
    ''' because any alpha in the input is dropped.
    ''' </summary>
    Private Function ColorDark(ByVal cb As Color) As Color
        Dim r, g, b As Integer
        r = cb.R * 0.8
        g = cb.G * 0.8
        b = cb.B * 0.8
        Return Color.FromArgb(r, g, b)
    End Function
    ''' <summary>
    ''' Brightens one channel by a factor chosen from its level: x1.3 above 240, x1.25 above 200,
    ''' x1.5 below 80, and x1.2 otherwise. The result is capped at 255. For example, 168 gives
    ''' 201.6, stored as 202. A value of 255 gives 331.5, which is capped to 255. The x1.5 branch
    ''' can reach at most 118.5, so it never needs the cap.
    ''' </summary>
    Private Function FactorLight(ByVal fb As Double) As Integer
        Dim fd As Integer = 0
        If fb > 240 Then ' very light goes bright
            fd = fb * 1.3
        ElseIf fb > 200 Then
            fd = fb * 1.25
        ElseIf fb < 80 Then
            fd = fb * 1.5
        Else
            fd = fb * 1.2
        End If
        If fd > 255 Then fd = 255
        Return fd
    End Function
    ''' <summary>
    ''' Applies FactorLight to each channel and returns an opaque colour. For example, (168,255,168)
    ''' becomes (202,255,202).
    ''' </summary>
    Private Function ColorLight(ByVal cb As Color) As Color
        Dim r, g, b As Integer
        r = FactorLight(cb.R)
        g = FactorLight(cb.G)
        b = FactorLight(cb.B)
        Return Color.FromArgb(r, g, b)
    End Function
End Class
