' Paints one Sudoku cell in two passes. PaintBack lays down the background colour, the hatched row
' and column bands, the cell border and the X-Sudoku diagonals. PaintFore then draws on top:
' either the digit or the pencil markups, the Disjoint and Windoku edges, and the focus or group
' bitmap. SetMeasurements places the cell from its row and column and must run before painting, so
' the constructor calls it. Both passes return at once while Grid.ProcessRunning is set, and they
' show any exception in a message box instead of letting it leave the paint call.
Imports System.Drawing
Imports System.Windows.Forms

Public Class CellPainter
Inherits Painter

#Region "FIELDS"

    ''' <summary>
    ''' Index 0 draws the top-left to bottom-right diagonal and index 1 the bottom-left to top-right
    ''' one; the constructor sizes the array to exactly these two entries.
    ''' </summary>
    Public DrawDiagonal() As Boolean ' for X-Sudoku...always square
    ''' <summary>
    ''' When set, PaintFore outlines the whole cell with the extra-border pen, but only in the
    ''' normal grid view.
    ''' </summary>
    Public DrawDisjoint As Boolean ' for Disjoint Subgrids...always square
    ''' <summary>
    ''' Read as a 3x3 position inside a Windoku window, row by row: 0,3,6 get a left edge, 2,5,8 a
    ''' right edge, 0,1,2 a top edge and 6,7,8 a bottom edge. A negative value draws nothing, and so
    ''' does any value above 8.
    ''' </summary>
    Public WindokuIndex As Integer

    Private Cell As Cell

#End Region
#Region "CONSTRUCTOR"

    ''' <summary>
    ''' The base painter is built from the cell's grid first. SetMeasurements runs last, so Left and
    ''' Top are set before any paint call.
    ''' </summary>
    Public Sub New(ByVal cel As Cell)
        MyBase.New(cel.Grid)

        Cell = cel
        ReDim DrawDiagonal(1)
        SetMeasurements()
    End Sub


    ''' <summary>
    ''' Left and Top are set before the base version runs, so anything the base derives from them
    ''' uses the new position.
    ''' </summary>
    Public Overrides Sub SetMeasurements()

        Left = Sizer.CellLeft(Cell.Col.Index)
        Top = Sizer.CellTop(Cell.Row.Index)
        MyBase.SetMeasurements()
    End Sub

#End Region
#Region "PROPERTIES"

    ''' <summary>
    ''' Chooses which focus or group bitmap PaintFore draws: Setup gives 0, Pen1 gives 1, and every
    ''' other fill mode gives 2.
    ''' </summary>
    Private ReadOnly Property FocusIndex() As Integer
        Get
            If Grid.FillMode = DrawMode.Setup Then
                Return 0
            ElseIf Grid.FillMode = DrawMode.Pen1 Then
                Return 1
            Else
                Return 2
            End If
        End Get
    End Property

    ''' <summary>
    ''' Picks the digit colour from the cell status; any status other than Given, Pen1 or Pen2 falls
    ''' through to the error brush.
    ''' </summary>
    Private ReadOnly Property ValueBrush() As Brush
        Get
            Select Case Cell.Status
                Case CellStatus.Given : Return Grid.Brushes.SymbolGiven
                Case CellStatus.Pen1 : Return Grid.Brushes.SymbolPen1
                Case CellStatus.Pen2 : Return Grid.Brushes.SymbolPen2
                Case Else : Return Grid.Brushes.SymbolError
            End Select
        End Get
    End Property

#End Region
#Region "PAINTING"
    ' The order is:
    '   Highlight Background (Rect - whole cell) (Unit if applicable, reversed)
    '   Disjoint and WindOro
    '   Select Background (whole cell)
    '   Hatch Background (row / col)
    '   Draw Border around selection (whole)
    '   Fill Background (inset) according to type
    '   EraseNumber if applicable
    '   Draw Diagonal if applicable

    Public Overrides Sub PaintBack(ByVal g As Graphics)

        ' Painting is skipped entirely while a grid process runs, so the cell keeps whatever was
        ' last drawn.
        If Grid.ProcessRunning Then Return

        Dim lngHighlight As Integer
        Dim brushSpecial As Brush
        Dim brushBack As Brush
        Try
            ' identify active units so as to fill background in the non-gameplay color
            lngHighlight = 0
            ' ORs the HighLight bits of every active house, so a cell in two highlighted houses
            ' gets a combined mask that indexes HintUnit; for example, masks 1 and 4 give 5.
            For Each mem As HouseMember In Cell.ActiveMemberships
                lngHighlight = lngHighlight Or mem.House.HighLight
            Next
            ' The first matching rule wins. A solved grid (81 filled cells) overrides everything,
            ' then the hatch tool, the peers tool, watched, coloured, hatched, unit highlight and
            ' given, with the user background as the fallback. For example, a watched cell in a
            ' highlighted row gets BackWatch because Watched is tested first.
            If Grid.FillCount = 81 Then
                ' paint the grid these colors if it is solved
                brushBack = Grid.Brushes.BackSolved
            ElseIf Grid.Tools.Current = ToolType.Hatch AndAlso Cell.ValueOtherThanTool Then
                brushBack = Grid.Brushes.BackHatched
            ElseIf Grid.Tools.Current = ToolType.Peers AndAlso Cell.IsPeer(Grid.Selection.Current.Index) Then
                brushBack = Grid.Brushes.BackPeer
            ElseIf Cell.Watched Then
                brushBack = Grid.Brushes.BackWatch
            ElseIf Cell.Colored Then
                ' A coloured cell takes the colour of its candidate for the tool's current value.
                brushBack = Grid.Brushes.Colors(Cell.Candidates(Tools.Value.Index).Color)
            ElseIf Cell.Hatched Then
                brushBack = Grid.Brushes.BackHatched
            ElseIf lngHighlight > 0 Then
                brushBack = Grid.Brushes.HintUnit(lngHighlight)
            ElseIf Cell.Status = CellStatus.Given Then
                ' a cell fully filled in as a given value
                If Grid.Tools.Current = ToolType.Watch Or Grid.Tools.Current = ToolType.Color Then
                    ' While the Watch or Color tool is active, givens lose their given background
                    ' so that user colouring stands out.
                    brushBack = Grid.Brushes.BackUser
                Else
                    brushBack = Grid.Brushes.BackGiven
                End If
            Else
                ' a cell other than a givan value
                brushBack = Grid.Brushes.BackUser
            End If

            ' Only empty cells with availability marking off can get a special background. If
            ' several candidates have a special style, the last one in Cell.Candidates wins,
            ' because the loop keeps overwriting.
            brushSpecial = Nothing
            If Cell.Contains.IsNone And Not Grid.Tools.MarkAvailability Then
                For Each cnd As Candidate In Cell.Candidates
                    If cnd.FillStyle.Special Then
                        brushSpecial = cnd.FillStyle.Brush
                    End If
                Next
            End If
            ' fill in the background
            If brushSpecial Is Nothing Then
                g.FillRectangle(brushBack, RectBack)
            Else
                ' The special colour fills RectBack and the normal background is then painted over
                ' RectBack2, so the special colour stays visible only where RectBack extends
                ' beyond RectBack2.
                g.FillRectangle(brushSpecial, RectBack)
                g.FillRectangle(brushBack, RectBack2)
            End If

            ' hatched rows and columns -------------------
            If Cell.HatchedRow Then g.FillRectangle(Grid.Brushes.HatchedRC, RectHatchRow)
            ' The hatch bands are drawn after the fill so that the background does not cover them.
            If Cell.HatchedCol Then g.FillRectangle(Grid.Brushes.HatchedRC, RectHatchCol)

            ' normal cell border -------------------------
            g.DrawRectangle(Grid.Pens.CellBorder, RectBorder)

            ' X-Sudoku diagonals
            If DrawDiagonal(0) Then _
                g.DrawLine(Grid.Pens.Diagonal, RectBack.Left, RectBack.Top, RectBack.Right, RectBack.Bottom)
            ' Both diagonals run corner to corner across RectBack and are drawn after the border,
            ' so they lie on top of it.
            If DrawDiagonal(1) Then _
                g.DrawLine(Grid.Pens.Diagonal, RectBack.Left, RectBack.Bottom, RectBack.Right, RectBack.Top)
        Catch ex As Exception
            ' The exception is reported with its stack trace in the title and then swallowed, so
            ' the paint call returns normally.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in Cell Painter at " & ex.StackTrace)
        End Try
    End Sub

    Public Overrides Sub PaintFore(ByVal g As Graphics)

        ' Same guard as PaintBack: nothing is drawn while a grid process runs.
        If Grid.ProcessRunning Then Return
        Try
            ' A filled cell whose candidate has a special fill style always shows that colour.
            ' Otherwise the Focus and Hatch tools dim digits where ValueOtherThanTool holds, the
            ' Peers tool dims cells that are not peers of the current selection, and every other
            ' tool uses the status colour.
            If Cell.Contains.IsFilled Then ' --------------------------------------------------------------------
                ' fill in the digit according to the mode
                If Cell.Candidates(Cell.Contains.Index).FillStyle.Special Then
                    g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, _
                        Cell.Candidates(Cell.Contains.Index).FillStyle.Brush, _
                        DigitX, DigitY)
                ElseIf Grid.Tools.Current = ToolType.Focus Then
                    ' gameplay tools 
                    If Cell.ValueOtherThanTool Then
                        g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, Grid.Brushes.SymbolDimmed, _
                                DigitX, DigitY)
                    Else
                        g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, ValueBrush, _
                                DigitX, DigitY)
                    End If
                ElseIf Grid.Tools.Current = ToolType.Peers Then
                    If Cell.IsPeer(Grid.Selection.Current.Index) Then
                        g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, ValueBrush, _
                                DigitX, DigitY)
                    Else
                        g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, Grid.Brushes.SymbolDimmed, _
                                DigitX, DigitY)
                    End If
                ElseIf Grid.Tools.Current = ToolType.Hatch Then
                    If Cell.ValueOtherThanTool Then
                        g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, Grid.Brushes.SymbolDimmed, _
                                DigitX, DigitY)
                    Else
                        g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, ValueBrush, _
                                DigitX, DigitY)
                    End If
                Else
                    g.DrawString(Cell.Contains.Symbol, Sizer.DigitFont, ValueBrush, _
                                DigitX, DigitY)
                End If
            ElseIf Grid.Tools.MarkAvailability AndAlso (Not Cell.Hatched) _
            And (Not Grid.Tools.Current = ToolType.Peers Or Location.Selection = SelectionType.Focus) Then
                ' An empty cell shows markups only when availability marking is on and the cell is
                ' not hatched. Under the Peers tool, only the focus cell shows them.
                DrawMarkups(g, Cell.MarkupHash)
            End If

            ' lines above, below, to left, or to right of Window, if any -----------------------
            ' it is unnecessary to draw all four lines, but make sure we don't go too far with this
            If Grid.View = GridView.Normal Then
                If DrawDisjoint Then
                    ' Width-1 and Height-1 keep the outline inside the cell's own pixels.
                    g.DrawRectangle(Grid.Pens.ExtraBorder, Left, Top, _
                        Width - 1, Height - 1)
                End If
                If WindokuIndex >= 0 Then
                    ' Only the edges on the outside of the window are drawn. Position 0 gets left
                    ' and top, position 8 gets right and bottom, and the centre position 4 gets no
                    ' edge.
                    Select Case WindokuIndex
                        Case 0, 3, 6 : g.DrawLine(Grid.Pens.ExtraBorder, Left, Top, Left, Top + Height - 1)
                        Case 2, 5, 8 : g.DrawLine(Grid.Pens.ExtraBorder, Left + Width - 1, Top, Left + Width - 1, Top + Height - 1)
                    End Select
                    Select Case WindokuIndex
                        Case 0, 1, 2 : g.DrawLine(Grid.Pens.ExtraBorder, Left, Top, Left + Width - 1, Top)
                        Case 6, 7, 8 : g.DrawLine(Grid.Pens.ExtraBorder, Left, Top + Height - 1, Left + Width - 1, Top + Height - 1)
                    End Select
                End If
            End If
            ' focus display lines, if any ----------------------------------------------------
            If Location.Selection = SelectionType.None Then Return
            ' A selected cell gets the focus bitmap if it is the focus and the group bitmap
            ' otherwise. FocusIndex picks the variant that matches the fill mode.
            If Location.Selection = SelectionType.Focus Then
                g.DrawImageUnscaled(Grid.Bitmaps.Focus(FocusIndex), PointFocus)
            Else
                g.DrawImageUnscaled(Grid.Bitmaps.Group(FocusIndex), PointFocus)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error in Cell Painter at " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Draws the pencil marks for the candidates in the Hash. A lone candidate may be drawn as a
    ''' large digit; otherwise each candidate gets a bitmap chosen by mode and digit, plus optional
    ''' conjugate arrows.
    ''' </summary>
    Private Sub DrawMarkups(ByVal g As Graphics, ByVal candidates As Hash)

        ' build the markup members ------------------------------
        Dim j As Integer
        ' All nine markup rectangles are cleared first, so slots with no candidate in this pass
        ' stay empty.
        For j = 0 To 8 : RectMarkup(j) = Rectangle.Empty : Next

        Dim cnd As Candidate
        If Not candidates.Count = 0 Then
            If (candidates.Count = 1) And (Grid.Options.NakedSingleLarge = True) Then
                ' With NakedSingleLarge on, a single candidate is drawn at full digit size and
                ' position, in its special colour if it has one and in pencil colour otherwise.
                cnd = Cell.Candidates(candidates.Value)
                If cnd.FillStyle.Special Then
                    g.DrawString(candidates.Number.Symbol, Sizer.DigitFont, _
                            cnd.FillStyle.Brush, _
                            DigitX, DigitY)
                Else
                    g.DrawString(candidates.Number.Symbol, Sizer.DigitFont, _
                            Grid.Brushes.SymbolPencil, _
                            DigitX, DigitY)
                End If

            Else
                ' Counts the candidates placed so far; it is used only by the compact,
                ' non-positional layout.
                Dim memberIndex As Integer = 0
                Dim arrowDirection As Direction
                Dim x, y, mode, digitValue, index As Integer
                For Each index In candidates.Members
                    cnd = Cell.Candidates(index)

                    ' Positional layout keeps each candidate in its own slot, reordered through
                    ' RevIndex when bottom-up is on. The compact layout gives the n-th present
                    ' candidate RectMarkS(Count, n).
                    RectMarkup(index) = RectMark(index)
                    ' default for display
                    If Grid.Options.MarkupDigits Then
                        ' digitValue selects the BmpPM column: the candidate's number with
                        ' MarkupDigits on, and 0 otherwise.
                        digitValue = cnd.Number.Value
                    Else
                        digitValue = 0
                    End If
                    If Grid.Options.MarkupPositional Then
                        If Grid.Options.MarkupBottomUp Then RectMarkup(index) = RectMark(RevIndex(index))
                    Else
                        RectMarkup(index) = RectMarkS(candidates.Count, memberIndex)
                        memberIndex += 1
                    End If
                    ' The Ultra tool paints the candidate's colour behind its mark; colour 0
                    ' paints nothing.
                    If (Grid.Tools.Current = ToolType.Ultra) And (cnd.Color > 0) Then
                        g.FillRectangle(Grid.Brushes.Colors(cnd.Color), RectMarkup(index))
                    End If

                    ' mode selects the BmpPM row. Under the Links tool, only numbers in the tool
                    ' set change it: 4 for a user single (which also suppresses arrows), 3 when a
                    ' conjugate direction exists, and 0 otherwise. Other tools use the fill style
                    ' index.
                    arrowDirection = Direction.None
                    mode = 0
                    If Grid.Tools.Current = ToolType.Links Then
                        If Grid.Tools.Contains(cnd.Number) Then
                            arrowDirection = cnd.UserConjugateDirection
                            If cnd.UserSingle Then
                                mode = 4
                                arrowDirection = Direction.None
                            ElseIf arrowDirection <> Direction.None Then
                                mode = 3
                            End If
                        End If
                    Else
                        mode = cnd.FillStyle.Index
                    End If

                    ' the markup bitmap itself
                    g.DrawImageUnscaled(Grid.Bitmaps.BmpPM(mode, digitValue), RectMarkup(index).X, RectMarkup(index).Y)

                    ' arrows if applicable
                    If arrowDirection <> Direction.None Then
                        ' Arrows start at the centre of the mark. Each direction bit is tested
                        ' separately, so a combined direction draws several arrows. Straight
                        ' arrows run from 3 to 8 pixels out with 2-pixel heads; diagonal arrows
                        ' run from 3 to 6 pixels.
                        x = RectMarkup(index).Left + Sizer.MarkSize \ 2
                        y = RectMarkup(index).Top + Sizer.MarkSize \ 2
                        If (arrowDirection And Direction.North) = Direction.North Then
                            g.DrawLine(Grid.Pens.Arrows, x, y - 3, x, y - 8)
                            g.DrawLine(Grid.Pens.Arrows, x, y - 8, x - 2, y - 6)
                            g.DrawLine(Grid.Pens.Arrows, x, y - 8, x + 2, y - 6)
                        End If
                        If (arrowDirection And Direction.South) = Direction.South Then
                            g.DrawLine(Grid.Pens.Arrows, x, y + 3, x, y + 8)
                            g.DrawLine(Grid.Pens.Arrows, x, y + 8, x - 2, y + 6)
                            g.DrawLine(Grid.Pens.Arrows, x, y + 8, x + 2, y + 6)
                        End If
                        If (arrowDirection And Direction.West) = Direction.West Then
                            g.DrawLine(Grid.Pens.Arrows, x - 3, y, x - 8, y)
                            g.DrawLine(Grid.Pens.Arrows, x - 8, y, x - 6, y - 2)
                            g.DrawLine(Grid.Pens.Arrows, x - 8, y, x - 6, y + 2)
                        End If
                        If (arrowDirection And Direction.East) = Direction.East Then
                            g.DrawLine(Grid.Pens.Arrows, x + 3, y, x + 8, y)
                            g.DrawLine(Grid.Pens.Arrows, x + 8, y, x + 6, y - 2)
                            g.DrawLine(Grid.Pens.Arrows, x + 8, y, x + 6, y + 2)
                        End If
                        If (arrowDirection And Direction.NW) = Direction.NW Then
                            g.DrawLine(Grid.Pens.Arrows, x - 3, y - 3, x - 6, y - 6)
                            g.DrawLine(Grid.Pens.Arrows, x - 6, y - 6, x - 3, y - 6)
                            g.DrawLine(Grid.Pens.Arrows, x - 6, y - 6, x - 6, y - 3)
                        End If
                        If (arrowDirection And Direction.NE) = Direction.NE Then
                            g.DrawLine(Grid.Pens.Arrows, x + 3, y - 3, x + 6, y - 6)
                            g.DrawLine(Grid.Pens.Arrows, x + 6, y - 6, x + 3, y - 6)
                            g.DrawLine(Grid.Pens.Arrows, x + 6, y - 6, x + 6, y - 3)
                        End If
                        If (arrowDirection And Direction.SW) = Direction.SW Then
                            g.DrawLine(Grid.Pens.Arrows, x - 3, y + 3, x - 6, y + 6)
                            g.DrawLine(Grid.Pens.Arrows, x - 6, y + 6, x - 3, y + 6)
                            g.DrawLine(Grid.Pens.Arrows, x - 6, y + 6, x - 6, y + 3)
                        End If
                        If (arrowDirection And Direction.SE) = Direction.SE Then
                            g.DrawLine(Grid.Pens.Arrows, x + 3, y + 3, x + 6, y + 6)
                            g.DrawLine(Grid.Pens.Arrows, x + 6, y + 6, x + 3, y + 6)
                            g.DrawLine(Grid.Pens.Arrows, x + 6, y + 6, x + 6, y + 3)
                        End If
                    End If
                Next index
            End If
        End If
    End Sub

#End Region

End Class
