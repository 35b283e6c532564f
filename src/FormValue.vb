' Shows how one digit is colored, numbered from zero in Analyzer.Value and shown one higher. The
' paint handler draws a 9 by 9 board of 24-pixel cells starting at pixel 8, the logged step text
' below it, and the exclusion list to the right. Each cell is then filled by its state: holding
' the digit, bound for it, or an open candidate shaded by its entry index.
Imports System.Drawing

Imports Sudoku.Coloring

Public Class FormValue

    Private Grid As Grid
    Private Analyzer As Analyzer

    Public Sub New(ByVal analyzer As Analyzer)
        MyBase.New()

        InitializeComponent()

        Me.Grid = analyzer.Grid
        Me.Analyzer = analyzer
        Me.Text = "Coloring Digit " + (Me.Analyzer.Value + 1).ToString

    End Sub

    Private Sub FormValue_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' Draw The Grid

        e.Graphics.FillRectangle(Brushes.Black, 6, 6, 2, 218)
        ' Cells are 22 pixels wide with 2-pixel gaps. The box lines at 78 and 150 fill the gaps
        ' before columns and rows 3 and 6, since 8+3*24 = 80.
        e.Graphics.FillRectangle(Brushes.Gray, 78, 8, 2, 214)
        e.Graphics.FillRectangle(Brushes.Gray, 150, 8, 2, 214)

        e.Graphics.FillRectangle(Brushes.Gray, 8, 78, 214, 2)
        e.Graphics.FillRectangle(Brushes.Gray, 8, 150, 214, 2)

        e.Graphics.FillRectangle(Brushes.Black, 6, 222, 218, 2)
        e.Graphics.FillRectangle(Brushes.Black, 6, 6, 218, 2)

        e.Graphics.FillRectangle(Brushes.Black, 222, 6, 2, 218)

        ' Draw The Heading

        If Not Me.Analyzer.Logged Is Nothing Then
            e.Graphics.DrawString(Me.Analyzer.Logged.Text, Me.Font, Brushes.Black, 3, 228)
        End If

        ' Draw The Exclusions

        Dim x As Integer
        ' Each exclusion gets a row 14 pixels lower than the one before. Direct exclusions are
        ' drawn in black and the rest in dim gray.
        For x = 0 To Me.Analyzer.Exclusions.Count - 1
            Dim exclude As Exclusion
            exclude = Me.Analyzer.Exclusions.Item(x)
            If exclude.Direct Then
                e.Graphics.DrawString(exclude.Text, Me.Font, Brushes.Black, 228, 4 + x * 14)
            Else
                e.Graphics.DrawString(exclude.Text, Me.Font, Brushes.DimGray, 228, 4 + x * 14)
            End If
        Next x

        ' Draw Rectangles And Text

        Dim h As Integer
        For h = 0 To 8
            Dim v As Integer
            For v = 0 To 8

                Dim fill As Brush
                Dim color As Brush
                Dim value As String

                fill = Brushes.Ivory
                color = Brushes.Black
                value = String.Empty

                ' Contains is cast to an integer and compared with the zero-based digit. A cell
                ' solved with this digit shows it in black.
                If CType(Me.Grid.Cells(h, v).Contains, Integer) = Me.Analyzer.Value Then
                    value = (Me.Analyzer.Value + 1).ToString
                ElseIf Me.Grid.Values(Me.Analyzer.Value).MaskBound(h, v) Then
                    color = Brushes.DimGray
                    value = (Me.Analyzer.Value + 1).ToString
                ElseIf Not Me.Grid.MaskBound(h, v) AndAlso Me.Grid.Values(Me.Analyzer.Value).MaskUnbound(h, v) Then
                    value = Me.Grid.Cells(h, v).Entry.Code

                    ' Index 0 gets Brush(0) and no text. For 1 to 7, an upper-case code uses
                    ' Brush(index) and a lower-case one uses Brush(index+7), the same 1–7 and 8–14
                    ' split used for chain colors. Any other index is filled light coral.
                    Select Case Me.Grid.Cells(h, v).Entry.Index
                        Case 0
                            fill = Me.Grid.Options.Brush(0)
                            value = String.Empty
                            Exit Select
                        Case 1, 2, 3, 4, 5, 6, 7
                            If value = value.ToUpper Then
                                fill = Me.Grid.Options.Brush(Me.Grid.Cells(h, v).Entry.Index)
                            Else
                                fill = Me.Grid.Options.Brush(Me.Grid.Cells(h, v).Entry.Index + 7)
                            End If
                            Exit Select
                        Case Else
                            fill = Brushes.LightCoral
                    End Select

                End If

                ' Cell (h, v) is drawn at x = 8+v*24, y = 8+h*24, so row 0, column 3 starts at
                ' pixel 80.
                e.Graphics.FillRectangle(fill, 8 + v * 24, 8 + h * 24, 22, 22)

                If Me.Grid.Cells(h, v).EntryXY Then
                    e.Graphics.DrawRectangle(Pens.Blue, 8 + v * 24, 8 + h * 24, 21, 21)
                End If

                If Me.Grid.Cells(h, v).EntryDrop Then
                    e.Graphics.FillRectangle(Brushes.Red, 12 + v * 24, 12 + h * 24, 14, 14)
                End If

                ' The gold cause mark is drawn after the red drop mark, so a cell flagged as both
                ' shows gold.
                If Me.Grid.Cells(h, v).EntryCause Then
                    e.Graphics.FillRectangle(Brushes.Gold, 12 + v * 24, 12 + h * 24, 14, 14)
                End If

                If value.Length > 0 Then
                    ' The text is placed 5 pixels inside the cell's corner and drawn over any
                    ' mark.
                    e.Graphics.DrawString(value, Me.Font, color, 13 + v * 24, 13 + h * 24)
                End If

            Next v
        Next h

    End Sub

End Class
