''' <summary>
''' Draws one small LED-style indicator with a numeric caption under it, one instance per position
''' in a horizontal row. The constructor computes every rectangle from the index and the shared
''' Dimensions values, and Paint reuses them with a color slot and a selected flag. Fonts, brushes
''' and pens are shared by every instance and are created the first time any instance is built.
''' </summary>
Public Class LedPainter

        ''' <summary>
        ''' Shared resources are built on the first construction only. The caption is 1-based, so
        ''' index 0 shows "1".
        ''' </summary>
        Public Sub New(ByVal Index As Integer)
            If Not Initialized Then Initialize()
            Me.Index = Index
            Me.Caption = CStr(Index + 1)
            SetMeasurements()
        End Sub

#Region " Layout "

        ''' <summary>
        ''' Public so the layout can be recomputed when Dimensions change. LEDs sit 19 px apart, and
        ''' the run is centred by assuming a total width of 170 px: with Left 10, Width 300 and
        ''' Index 2, the left edge is 38 + 10 + 65 = 113.
        ''' </summary>
        Public Sub SetMeasurements()
            Rect1 = New Rectangle(Index * 19 + Dimensions.Left + (Dimensions.Width - 170) \ 2, Dimensions.LedsTop, 16, 20)
            ' Rect2 is the lit bar at the top, Rect3 and Rect4 are inset highlight layers, and
            ' Rect5 is the label area under the bar, which is cleared on every paint.
            Rect2 = New Rectangle(Rect1.X, Rect1.Y, 16, 6)
            Rect3 = New Rectangle(Rect1.X + 1, Rect1.Y + 1, 14, 4)
            Rect4 = New Rectangle(Rect1.X + 2, Rect1.Y + 2, 13, 3)
            Rect5 = New Rectangle(Rect1.X + 1, Rect1.Y + 9, 16, 15)
            X = Rect1.X + 3
            Y = Rect1.Y + 8
        End Sub

#End Region

#Region " Painting "

        ''' <summary>
        ''' Layers go from the outside in, so Rect4 covers most of Rect3 and leaves a one-pixel
        ''' lighter edge on its top and left. The border is drawn after the fills so it stays
        ''' visible. The color value indexes the five-slot arrays directly.
        ''' </summary>
        Public Sub Paint(ByVal g As Graphics, ByVal color As LedColor, ByVal selected As Boolean)
            g.FillRectangle(BrushShade2(color), Rect2)
            g.FillRectangle(BrushShade4(color), Rect3)
            g.FillRectangle(BrushShade3(color), Rect4)
            g.DrawRectangle(PenBorder(color), Rect2)
            ' The label area is cleared first, so switching between selected and normal leaves no
            ' trace of the other caption style.
            g.FillRectangle(SystemBrushes.Control, Rect5)
            If selected Then
                ControlPaint.DrawBorder3D(g, Rect5, Border3DStyle.SunkenOuter)
                g.DrawString(Caption, Font2, BrushLabel2, X, Y)
            Else
                g.DrawString(Caption, Font1, BrushLabel1, X, Y)
            End If
        End Sub

#End Region

#Region " Data "

        ''' <summary>
        ''' The LED's full footprint; it is the only layout rectangle exposed outside the class.
        ''' </summary>
        Public Rect1 As Rectangle
        Private Rect2 As Rectangle
        Private Rect3 As Rectangle
        Private Rect4 As Rectangle
        Private Rect5 As Rectangle

        Private Index As Integer
        Private Caption As String
        Private X As Integer
        Private Y As Integer

#End Region

#Region " Resources "

        ''' <summary>
        ''' The constructor checks this flag, and Initialize sets it before creating the resources.
        ''' </summary>
        Private Shared Initialized As Boolean = False
        Private Shared Font1 As Font
        Private Shared Font2 As Font
        Private Shared BrushLabel1 As Brush
        Private Shared BrushLabel2 As Brush
        Private Shared BrushShade1(4) As Brush
        Private Shared BrushShade2(4) As Brush
        Private Shared BrushShade3(4) As Brush
        Private Shared BrushShade4(4) As Brush
        Private Shared PenBorder(4) As Pen
        Private Shared BrushCaption(4) As Brush

        ''' <summary>
        ''' Slot numbers are the color indices that Paint receives: 0 gray, 1 green, 2 amber, 3 red
        ''' and 4 yellow, per the comments below. Within each slot the shades get lighter from 1 to
        ''' 4.
        ''' </summary>
        Private Shared Sub Initialize()
            Initialized = True
            ' init resources
            Font1 = New Font("Courier New", 10)
            Font2 = New Font("Courier New", 10, FontStyle.Bold)
            BrushLabel1 = Brushes.Black
            BrushLabel2 = Brushes.DarkSlateGray
            ' Init gray Led colors
            BrushShade1(0) = New SolidBrush(Color.FromArgb(106, 106, 106))
            BrushShade2(0) = New SolidBrush(Color.FromArgb(126, 126, 126))
            BrushShade3(0) = New SolidBrush(Color.FromArgb(152, 152, 152))
            BrushShade4(0) = New SolidBrush(Color.FromArgb(204, 204, 204))
            PenBorder(0) = New Pen(Color.FromArgb(80, 80, 80))
            BrushCaption(0) = New SolidBrush(Color.FromArgb(32, 32, 32))
            ' Init green Led colors
            BrushShade1(1) = New SolidBrush(Color.FromArgb(32, 208, 32))
            BrushShade2(1) = New SolidBrush(Color.FromArgb(48, 224, 48))
            BrushShade3(1) = New SolidBrush(Color.FromArgb(64, 240, 64))
            BrushShade4(1) = New SolidBrush(Color.FromArgb(96, 255, 96))
            PenBorder(1) = New Pen(Color.FromArgb(16, 122, 16))
            BrushCaption(1) = New SolidBrush(Color.FromArgb(16, 128, 16))
            ' Init yellow Led colors
            BrushShade1(4) = New SolidBrush(Color.FromArgb(208, 208, 32))
            BrushShade2(4) = New SolidBrush(Color.FromArgb(224, 224, 48))
            BrushShade3(4) = New SolidBrush(Color.FromArgb(240, 240, 64))
            BrushShade4(4) = New SolidBrush(Color.FromArgb(255, 255, 96))
            PenBorder(4) = New Pen(Color.FromArgb(172, 172, 16))
            BrushCaption(4) = New SolidBrush(Color.FromArgb(128, 128, 16))
            ' Init amber Led colors
            BrushShade1(2) = New SolidBrush(Color.FromArgb(208, 108, 32))
            BrushShade2(2) = New SolidBrush(Color.FromArgb(224, 124, 48))
            BrushShade3(2) = New SolidBrush(Color.FromArgb(240, 140, 64))
            BrushShade4(2) = New SolidBrush(Color.FromArgb(255, 155, 96))
            PenBorder(2) = New Pen(Color.FromArgb(172, 92, 16))
            BrushCaption(2) = New SolidBrush(Color.FromArgb(128, 68, 16))
            ' Init red Led colors
            BrushShade1(3) = New SolidBrush(Color.FromArgb(208, 32, 32))
            BrushShade2(3) = New SolidBrush(Color.FromArgb(224, 80, 80))
            BrushShade3(3) = New SolidBrush(Color.FromArgb(240, 108, 108))
            BrushShade4(3) = New SolidBrush(Color.FromArgb(255, 144, 144))
            PenBorder(3) = New Pen(Color.FromArgb(172, 16, 16))
            BrushCaption(3) = New SolidBrush(Color.FromArgb(128, 16, 16))
        End Sub

#End Region

End Class
