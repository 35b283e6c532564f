' Draws and hit-tests the strip of digit filter buttons plus one pairs button. Filters creates the
' ten buttons at fixed x positions and keeps a strip rectangle covering all of them; SetTop moves
' the strip and every button to the same y. Each Filter draws itself either from resource images
' or by hand with a bevel. In both cases the look depends on whether the tool set contains its
' number and on how many of that digit are filled.
Imports System.Drawing

Public Class Filters

    ''' <summary>
    ''' Entries 0 to 8 are the digit buttons and entry 9 is the pairs button; ReDim(9) gives ten
    ''' slots.
    ''' </summary>
    Public Items() As Filter
    Public Rect As Rectangle

    ''' <summary>
    ''' Nine digit buttons and the pairs button, 20 pixels square and 22 apart, starting at the
    ''' grid's left edge. SetTop gives them their height on the form.
    ''' </summary>
    Public Sub New(ByVal gd As Grid)
        ReDim Items(9)
        For i As Integer = 0 To 8
            Items(i) = New Filter(gd, Numbers.Item(i), gd.Sizer.Left + i * 22)
        Next
        Items(9) = New Filter(gd, Numbers.Mixed, gd.Sizer.Left + 9 * 22)
        ' The strip is 220 pixels wide, 10 times the 22-pixel step, so Contains also accepts
        ' clicks in the gaps between buttons. Its y stays 0 until SetTop runs.
        Rect = New Rectangle(gd.Sizer.Left, 0, 10 * 22, 20)
    End Sub

    Public Function Contains(ByVal x As Integer, ByVal y As Integer) As Boolean
        Return Rect.Contains(x, y)
    End Function
    ''' <summary>
    ''' The strip and each button start at y 0, so this must run before hit-testing or drawing at
    ''' the real height.
    ''' </summary>
    Public Sub SetTop(ByVal y As Integer)
        Rect.Y = y
        Dim flt As Filter
        For Each flt In Items : flt.SetTop(y) : Next
    End Sub

End Class

Public Class Filter

#Region "Fields and Constructor"
    Public Number As Number
    Private IsPairs As Boolean
    Private Grid As Grid

    Private imgNormal As Image
    Private imgAlmost As Image
    Private imgDone As Image
    Private imgSelected As Image
    Private imgSelAlmost As Image
    Private imgSelDone As Image

    Private Rect As Rectangle
    Private sf As StringFormat

    ''' <summary>
    ''' The mixed number makes the pairs button, which has no almost or done images.
    ''' </summary>
    Public Sub New(ByVal gd As Grid, ByVal nbr As Number, ByVal x As Integer)
        Grid = gd
        Number = nbr
        ' The mixed number marks the pairs button, which loads only two images and leaves the
        ' other four as Nothing.
        IsPairs = nbr.IsMixed
        Rect = New Rectangle(x, 0, 20, 20)
        ' Centres the symbol both ways in the text rectangle used by hand drawing.
        sf = New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim rm As Resources.ResourceManager = My.Resources.ResourceManager
        If IsPairs Then
            imgNormal = CType(rm.GetObject("ftrPairs"), Image)
            imgSelected = CType(rm.GetObject("ftrSelectPairs"), Image)
        Else
            ' Resource names use the 1-based digit, so Index 0 loads names ending in "_1".
            Dim n As String = CStr(nbr.Index + 1)
            imgNormal = CType(rm.GetObject("ftrNormal_" & n), Image)
            imgAlmost = CType(rm.GetObject("ftrAlmost_" & n), Image)
            imgDone = CType(rm.GetObject("ftrDone_" & n), Image)
            imgSelected = CType(rm.GetObject("ftrSelect_" & n), Image)
            imgSelAlmost = CType(rm.GetObject("ftrSelAlmost_" & n), Image)
            imgSelDone = CType(rm.GetObject("ftrSelDone_" & n), Image)
        End If
    End Sub
#End Region
#Region "Public Properties and Methods"
    Public ReadOnly Property Top() As Integer
        Get
            Return Rect.Top
        End Get
    End Property

    Public ReadOnly Property Left() As Integer
        Get
            Return Rect.Left
        End Get
    End Property

    Public ReadOnly Property Right() As Integer
        Get
            Return Rect.Right
        End Get
    End Property

    Public ReadOnly Property Height() As Integer
        Get
            Return Rect.Height
        End Get
    End Property

    Public Sub SetTop(ByVal y As Integer)
        Rect.Y = y
    End Sub
    Public Function Contains(ByVal x As Integer, ByVal y As Integer) As Boolean
        Return Rect.Contains(x, y)
    End Function

#End Region
#Region "Draw"
    ''' <summary>
    ''' bf fills the face. bd colours the symbol of a selected, normal-status button and the dots of
    ''' an active pairs button. ph draws the top and left edges and pl the right and bottom edges,
    ''' and the two swap when the button is selected.
    ''' </summary>
    Public Overloads Sub DrawButton(ByVal g As Graphics, ByVal bf As Brush, ByVal bd As Brush, _
                              ByVal ph As Pen, ByVal pl As Pen)

        If Grid.Options.FilterButtonImages Then
            Dim imgButton As Image = Nothing
            If IsPairs Then
                If Grid.Tools.Current = ToolType.Pairs Then
                    imgButton = imgSelected
                Else
                    imgButton = imgNormal
                End If
            Else
                ' A fill count of 9 shows the done image and 8 shows the almost image; the
                ' selected variants are used when the tool set contains this number.
                If Grid.Tools.Contains(Number) Then
                    If Grid.Values(Number.Index).FillCount = 9 Then
                        imgButton = imgSelDone
                    ElseIf Grid.Values(Number.Index).FillCount = 8 Then
                        imgButton = imgSelAlmost
                    Else
                        imgButton = imgSelected
                    End If
                Else
                    If Grid.Values(Number.Index).FillCount = 9 Then
                        imgButton = imgDone
                    ElseIf Grid.Values(Number.Index).FillCount = 8 Then
                        imgButton = imgAlmost
                    Else
                        imgButton = imgNormal
                    End If
                End If
            End If
            ' Draws the 20x20 area at offset (2,2) of the source image into the button rectangle.
            g.DrawImage(imgButton, Rect, 2, 2, 20, 20, GraphicsUnit.Pixel)
            Return

        End If

        ' The text rectangle is nudged 1 pixel left and 1 down. A selected button moves it 1 more
        ' pixel right and down, along with the swapped bevel pens.
        Dim rfF As New RectangleF(CSng(Rect.X), CSng(Rect.Y), CSng(Rect.Width), CSng(Rect.Height))
        rfF.X -= 1
        rfF.Y += 1

        g.FillRectangle(bf, Rect)

        Dim bdf As Brush = Nothing
        Dim phf As Pen = ph
        Dim plf As Pen = pl
        Dim s As String = ""
        If IsPairs Then
            bdf = SystemBrushes.ControlText
            If Grid.Tools.Current = ToolType.Pairs Then
                phf = pl
                plf = ph
                bdf = bd
            End If
            ' The pairs button shows two 7-pixel dots, coloured by bd only while the Pairs tool is
            ' active.
            g.FillEllipse(bdf, rfF.X + 2, rfF.Y + 6, 7, 7)
            g.FillEllipse(bdf, rfF.X + 12, rfF.Y + 6, 7, 7)
        Else
            If Grid.Tools.Contains(Number) Then
                phf = pl
                plf = ph
                rfF.X += 1 : rfF.Y += 1
                ' Almost complete shows orange and complete shows lime green whether or not the
                ' button is selected; normal status uses bd when selected and the control text
                ' colour otherwise.
                Select Case Grid.Values(Number.Index).Status
                    Case GridValueStatus.Normal : bdf = bd
                    Case GridValueStatus.AlmostComplete : bdf = Brushes.Orange
                    Case GridValueStatus.Complete : bdf = Brushes.LimeGreen
                End Select
            Else
                Select Case Grid.Values(Number.Index).Status
                    Case GridValueStatus.Normal : bdf = SystemBrushes.ControlText
                    Case GridValueStatus.AlmostComplete : bdf = Brushes.Orange
                    Case GridValueStatus.Complete : bdf = Brushes.LimeGreen
                End Select
            End If
            g.DrawString(Number.Symbol, Grid.Options.FilterFont, bdf, rfF, sf)
        End If

        ' The edges stop short of the corners so the light and dark lines do not overlap. Swapping
        ' ph and pl turns the raised look into a sunken one.
        g.DrawLine(phf, Rect.Left, Rect.Top, Rect.Left, Rect.Bottom - 2)
        g.DrawLine(phf, Rect.Left, Rect.Top, Rect.Right - 2, Rect.Top)
        g.DrawLine(plf, Rect.Right - 1, Rect.Top + 1, Rect.Right - 1, Rect.Bottom - 1)
        g.DrawLine(plf, Rect.Left + 1, Rect.Bottom - 1, Rect.Right - 1, Rect.Bottom - 1)
    End Sub
#End Region
End Class
