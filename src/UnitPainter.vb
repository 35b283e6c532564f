''' <summary>
''' Paints one grid cell for a unit, which is given by a house and a number: first the background
''' and border, then either the placed symbol or its candidate markups, then a focus or group
''' overlay. SetMeasurements turns the house and number indexes into a cell position with a
''' one-pixel nudge, and the base class works out the rest of the geometry. PaintBack and PaintFore
''' do nothing while the grid runs a process. Both show any exception in a message box instead of
''' passing it on.
''' </summary>
Public Class UnitPainter
    Inherits Painter

    Private Unit As Unit

    Public Sub New(ByVal un As Unit)
        MyBase.New(un.Grid)
        Me.Unit = un
        ' SetMeasurements is called again here because the override reads Unit, which is only set
        ' after the base constructor has run.
        SetMeasurements()
    End Sub

    Public Overrides Sub SetMeasurements()
        ' For a row house, the row comes from the house index and the column from the number
        ' index; a column house swaps the two. Cells in the first box of three move one pixel
        ' toward the middle and cells in the last box move one pixel back. For example, row 4 with
        ' number 7 gives Top = CellTop(4) and Left = CellLeft(7) - 1.
        If Unit.House.Division.Type = HouseType.Row Then
            Top = Sizer.CellTop(Unit.House.Index)
            Select Case Unit.Number.Index
                Case 0, 1, 2
                    Left = Sizer.CellLeft(Unit.Number.Index) + 1
                Case 3, 4, 5
                    Left = Sizer.CellLeft(Unit.Number.Index)
                Case 6, 7, 8
                    Left = Sizer.CellLeft(Unit.Number.Index) - 1
            End Select
        Else
            Left = Sizer.CellLeft(Unit.House.Index)
            Select Case Unit.Number.Index
                Case 0, 1, 2
                    Top = Sizer.CellTop(Unit.Number.Index) + 1
                Case 3, 4, 5
                    Top = Sizer.CellTop(Unit.Number.Index)
                Case 6, 7, 8
                    Top = Sizer.CellTop(Unit.Number.Index) - 1
            End Select
        End If
        MyBase.SetMeasurements()
    End Sub

    Private ReadOnly Property FocusIndex() As Integer
        Get
            ' This picks the overlay bitmap: 0 in Setup mode, 1 in Pen1 mode, and 2 for any other
            ' mode.
            If Grid.FillMode = DrawMode.Setup Then
                Return 0
            Else
                If Grid.FillMode = DrawMode.Pen1 Then
                    Return 1
                Else
                    Return 2
                End If
            End If
        End Get
    End Property

    Private ReadOnly Property ValueBrush() As Brush
        Get
            Select Case Unit.Status
                Case CellStatus.Given
                    Return Grid.Brushes.SymbolGiven
                Case CellStatus.Pen1
                    Return Grid.Brushes.SymbolPen1
                Case CellStatus.Pen2
                    Return Grid.Brushes.SymbolPen2
                Case Else
                    Return Grid.Brushes.SymbolError
            End Select
        End Get
    End Property

    Public Overrides Sub PaintBack(ByVal g As Graphics)
        If Grid.ProcessRunning Then
            Exit Sub
        End If
        Try
            Dim br As Brush
            ' Watched takes precedence over colouring, and colouring uses the colour of the
            ' candidate for the current tool value. All other cells get the user background.
            If Unit.Watched Then
                br = Grid.Brushes.BackWatch
            Else
                If Unit.Colored Then
                    br = Grid.Brushes.Colors(Unit.Candidates(Tools.Value.Index).Color)
                Else
                    br = Grid.Brushes.BackUser
                End If
            End If
            g.FillRectangle(br, RectBack)
            g.DrawRectangle(Grid.Pens.CellBorder, RectBorder)
            ' A column house gets a darker right edge and a row house a darker bottom edge. Other
            ' house types keep only the plain border.
            Select Case Unit.House.Division.Type
                Case HouseType.Column
                    g.DrawLine(Grid.Pens.CellBorderDark, RectBorder.Right, RectBorder.Top, RectBorder.Right, RectBorder.Bottom)
                Case HouseType.Row
                    g.DrawLine(Grid.Pens.CellBorderDark, RectBorder.Left, RectBorder.Bottom, RectBorder.Right, RectBorder.Bottom)
            End Select
        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Exclamation, "Error in Unit Painter at " & exc.StackTrace)
        End Try
    End Sub

    Public Overrides Sub PaintFore(ByVal g As Graphics)
        If Grid.ProcessRunning Then
            Exit Sub
        End If
        Try
            If Unit.Contains.IsFilled Then
                g.DrawString(Unit.Contains.Symbol, Grid.Sizer.DigitFont, ValueBrush, DigitX, DigitY)
            Else
                DrawMarkups(g, Unit.MarkupHash)
            End If
            ' The overlay is drawn after the symbol or markups so that it lies on top. Focus uses
            ' the focus bitmap, and any other selection uses the group bitmap.
            If Location.Selection = SelectionType.None Then
                Exit Sub
            End If
            If Location.Selection = SelectionType.Focus Then
                g.DrawImageUnscaled(Grid.Bitmaps.Focus(FocusIndex), PointFocus)
            Else
                g.DrawImageUnscaled(Grid.Bitmaps.Group(FocusIndex), PointFocus)
            End If
        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Exclamation, "Error in Unit Painter at " & exc.StackTrace)
        End Try
    End Sub

    Private Sub DrawMarkups(ByVal g As Graphics, ByVal candidates As Hash)
        Dim i As Integer
        ' All nine rectangles are cleared first, so a candidate that is no longer present keeps an
        ' empty rectangle instead of one from an earlier paint.
        For i = 0 To 8
            RectMarkup(i) = Rectangle.Empty
        Next
        If candidates.Count = 0 Then
            Exit Sub
        End If
        ' Special cases first, when a single candidate (no positions or color markups)
        Dim cx As Candidate
        ' With the NakedSingleLarge option, a lone candidate is drawn as a full-size digit and no
        ' markup is drawn. It uses its fill style's brush when that style is special, and the
        ' pencil brush otherwise.
        If candidates.Count = 1 And Grid.Options.NakedSingleLarge Then
            cx = Unit.Candidates(candidates.Value)
            If cx.FillStyle.Special Then
                g.DrawString(candidates.Number.Symbol, Grid.Sizer.DigitFont, cx.FillStyle.Brush, DigitX, DigitY)
            Else
                g.DrawString(candidates.Number.Symbol, Grid.Sizer.DigitFont, Grid.Brushes.SymbolPencil, DigitX, DigitY)
            End If
            Exit Sub
        End If
        '*************************************************************************************************
        ' Algorithm
        ' We refer to a table of bitmaps, selected by the fill style index and by the digit shade.
        ' For the digit markups, we add 1 to the number value (5 instead of Five, because Five = 4)
        ' In this way, cells marked with digits will appear in a different color than the others
        ' (if that option is selected).
        '*************************************************************************************************
        Dim counter1 As Integer = 0 ' counts the number of markups in the cell
        Dim i2, mi As Integer
        Dim c As Candidate
        Dim di As Direction
        Dim index As Integer
        For Each mi In candidates.Members
            ' The candidates at hand;
            c = Unit.Candidates(mi)
            ' Computes the area of the markup rectangle
            RectMarkup(mi) = RectMark(mi)
            If Grid.Options.MarkupDigits Then
                ' Numbers will be marked with shades
                i2 = mi + 1
            Else
                ' Value 0 refers to plain no-number masks
                i2 = 0
            End If
            ' Positional markups keep a slot tied to the candidate, taken through RevIndex when
            ' BottomUp is on. Otherwise candidates fill compact slots in the order Members yields
            ' them, so candidates {2, 5, 8} take slots 0, 1 and 2 of a three-mark layout.
            If Grid.Options.MarkupPositional Then
                If Grid.Options.MarkupBottomUp Then
                    RectMarkup(mi) = RectMark(RevIndex(mi))
                End If
            Else
                ' Markups are drawn in a compact shape
                RectMarkup(mi) = RectMarkS(candidates.Count, counter1)
                counter1 += 1
            End If
            ' Color markups precede all others
            If Grid.Tools.Current = ToolType.Ultra And c.Color > 0 Then
                g.FillRectangle(Grid.Brushes.Colors(c.Color), RectMarkup(mi))
            End If
            ' Now draw the markup
            di = Direction.None
            index = c.FillStyle.Index
            g.DrawImageUnscaled(Grid.Bitmaps.BmpPM(index, i2), RectMarkup(mi).X, RectMarkup(mi).Y)
        Next
    End Sub

End Class
