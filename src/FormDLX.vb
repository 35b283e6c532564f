''' <summary>
''' Draws a live view of a header list: four labelled bands (Cells, Rows, Columns, Boxes), each with
''' nine numbered strips down its left side, and a box for every header found by walking the
''' circular list from Grid.Root. Paint redraws everything through DrawAll. RedrawAll and
''' RedrawHeader let other code refresh the headers outside a Paint event by creating a temporary
''' Graphics and disposing it afterwards. Each header's look depends on its IsCovered flag and its
''' Size.
''' </summary>
Public Class FormDLX

    Private Grid As Grid
    Private Solver As LinkDancer

    Public Sub New(ByVal grid As Grid, ByVal solver As LinkDancer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Grid = grid
        Me.Solver = solver
    End Sub

    Private Sub FormDLX_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawAll(e.Graphics)
    End Sub

    ''' <summary>
    ''' Labels are drawn first and headers last, so header boxes paint over any band area they
    ''' share.
    ''' </summary>
    Private Sub DrawAll(ByVal g As Graphics)
        Dim names() As String = {"Cells (column)", "Rows", "Columns", "Boxes"}
        Dim subnames() As String = {"Row", "Digit", "Digit", "Digit"}

        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        Dim rf As New StringFormat(StringFormatFlags.DirectionVertical)
        rf.Alignment = StringAlignment.Center
        rf.LineAlignment = StringAlignment.Center

        For i As Integer = 0 To 3
            ControlPaint.DrawBorder3D(g, i * Dimensions.DlxBW, 0, Dimensions.DlxBW, Dimensions.DlxHH, Border3DStyle.RaisedInner)
            g.DrawString(names(i), Me.Font, Brushes.Black, New RectangleF(1 + Dimensions.DlxBW * i, 0, Dimensions.DlxBW, Dimensions.DlxHH), sf)

            ' Nine strips per band, each DlxCH tall and starting below the DlxHH title; the label
            ' uses vertical text in a 16-pixel-wide rectangle.
            For y As Integer = 0 To 8
                Dim x As Integer = Dimensions.DlxBW * i
                Dim yy As Integer = Dimensions.DlxHH + y * Dimensions.DlxCH
                ControlPaint.DrawBorder3D(g, x, yy, Dimensions.DlxSW, Dimensions.DlxCH, Border3DStyle.RaisedInner)
                g.DrawString(subnames(i) + " " + (y + 1).ToString(), Me.Font, Brushes.Black, New RectangleF(x, yy, 16, Dimensions.DlxCH), rf)
            Next
        Next

        ' Root.Right starts the circular walk, and reaching a header whose IsRoot is true ends it,
        ' so the root itself is never drawn.
        Dim head As Links.Header
        head = Me.Grid.Root.Right
        While Not head.IsRoot
            DrawHeader(g, head)
            head = head.Right
        End While
    End Sub

    ''' <summary>
    ''' Only the headers are repainted here, not the band labels, so this suits changes to cover
    ''' state or sizes.
    ''' </summary>
    Public Sub RedrawAll()
        Dim g As Graphics = Me.CreateGraphics()

        Dim head As Links.Header
        head = Me.Grid.Root.Right
        While Not head.IsRoot
            DrawHeader(g, head)
            head = head.Right
        End While

        g.Dispose()
    End Sub

    Public Sub RedrawHeader(ByVal head As Links.Header)
        Dim g As Graphics = Me.CreateGraphics()

        DrawHeader(g, head)

        g.Dispose()
    End Sub

    ''' <summary>
    ''' Each header is drawn at its own X and Y; it is not laid out by this form.
    ''' </summary>
    Private Sub DrawHeader(ByVal g As Graphics, ByVal head As Links.Header)
        If head.IsCovered Then
            ControlPaint.DrawBorder3D(g, head.X, head.Y, Dimensions.DlxCW, 14, Border3DStyle.SunkenInner)
        Else
            ControlPaint.DrawBorder3D(g, head.X, head.Y, Dimensions.DlxCW, 14, Border3DStyle.RaisedInner)
        End If

        g.DrawString(head.Name, Me.Font, Brushes.Black, head.X + 0, head.Y)

        ' Nine 7-pixel bars at an 8-pixel pitch; the first Size bars are filled. For example, Size
        ' 3 gives three blue bars and six linen ones. Sizes above nine still show only nine bars.
        For i As Integer = 0 To 8
            If i < head.Size Then
                ' An uncovered header with exactly one bar is shown green.
                If head.Size = 1 And Not head.IsCovered Then
                    g.FillRectangle(Brushes.PaleGreen, head.X, head.Y + 14 + i * 8, Dimensions.DlxCW - 1, 7)
                Else
                    g.FillRectangle(Brushes.LightSteelBlue, head.X, head.Y + 14 + i * 8, Dimensions.DlxCW - 1, 7)
                End If
            Else
                g.FillRectangle(Brushes.Linen, head.X, head.Y + 14 + i * 8, Dimensions.DlxCW - 1, 7)
            End If
        Next
    End Sub

End Class
