''' <summary>
''' Playing a puzzle: digits, pens, marks, the popup, undo and redo, restart, tools and views.
''' </summary>
Public Class PlayTests


#Region "Moves"

    <Fact>
    Public Sub MoveIsUndoneAndRedone()
        ' PlayGame leaves R6C3, cell 47, selected. Easy leaves that cell empty, and its solution
        ' digit is 3.
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Dim undo As Boolean, redo As Boolean
            ' The handler keeps the latest undo and redo availability reported by the grid.
            AddHandler gd.UndoRedoChanged, Sub(u, r)
                                               undo = u
                                               redo = r
                                           End Sub
            Invoke(frm, "NumberKeyPressed", Numbers.Item(2))
            ' Typing 1 over the 3 is a second move, so two undos are needed to empty the cell.
            Invoke(frm, "NumberKeyPressed", Numbers.Item(0))
            Assert.Equal("1", gd.Cells(47).Contains.Symbol)
            gd.Undo()
            Assert.Equal("3", gd.Cells(47).Contains.Symbol)
            gd.Undo()
            Assert.True(gd.Cells(47).Contains.IsNone)
            ' With both moves undone there is nothing left to undo but redo is offered. Redo
            ' restores only the first move, giving 30 givens plus one filled cell, 31.
            Assert.False(undo)
            Assert.True(redo)
            gd.Redo()
            Assert.Equal("3", gd.Cells(47).Contains.Symbol)
            Assert.Equal(31, gd.FillCount)
        End Using
    End Sub

    <Fact>
    Public Sub InsertFillsASingle()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Cell 40 is R5C5, where only 5 fits, so the insert command fills it.
            gd.Selection.Select(gd.Locations(40))
            Invoke(frm, "AutoFill")
            Assert.Equal("5", gd.Cells(40).Contains.Symbol)
        End Using
    End Sub

    <Fact>
    Public Sub GivenCannotBeChangedInPlayMode()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.Selection.Select(gd.Locations(0))
            ' Numbers.None would clear a cell, but R1C1 is a given and must keep that status in
            ' play mode.
            Invoke(frm, "NumberKeyPressed", Numbers.None)
            Assert.Equal(CellStatus.Given, gd.Cells(0).Status)
        End Using
    End Sub

    <Fact>
    Public Sub PlacementTakesMarksFromPeersUntilUndone()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' R8C3, cell 65, shares column 3 with R6C3. It starts with a mark for 3, which placing
            ' 3 removes and undo gives back.
            Assert.True(gd.Cells(65).MarkupHash.Contains(2))
            Invoke(frm, "NumberKeyPressed", Numbers.Item(2))
            Assert.False(gd.Cells(65).MarkupHash.Contains(2))
            Assert.False(gd.Columns.Houses(2).Units(2).MarkupHash.Contains(7))
            gd.Undo()
            Assert.True(gd.Cells(65).MarkupHash.Contains(2))
            Assert.True(gd.Columns.Houses(2).Units(2).MarkupHash.Contains(7))
        End Using
    End Sub

    <Fact>
    Public Sub DigitThatRepeatsAPeerIsRefused()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Row 6 already has a given 7 in R6C1, so the key is refused with a message. The cell
            ' stays empty and no game counts as in progress.
            Invoke(frm, "NumberKeyPressed", Numbers.Item(6))
            Assert.True(gd.Cells(47).Contains.IsNone)
            Assert.Equal("Digit 7 cannot be placed in R6C3", Field(Of String)(frm, "StatusMessage"))
            Assert.False(gd.GameInProgress)
            Invoke(frm, "NumberKeyPressed", Numbers.Item(2))
            ' A refused 7 over a placed 3 leaves the 3, and a single undo empties the cell, so the
            ' refusal added no undo step.
            Invoke(frm, "NumberKeyPressed", Numbers.Item(6))
            Assert.Equal("3", gd.Cells(47).Contains.Symbol)
            gd.Undo()
            Assert.True(gd.Cells(47).Contains.IsNone)
        End Using
    End Sub

    <Fact>
    Public Sub Pen2DigitsAreConfirmedOrErased()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Dim filled As Boolean
            AddHandler gd.PencilChanged, Sub(f) filled = f
            ' In Pen2 mode, 3 in R6C3 and 1 in R6C2 are tentative, and PencilChanged reports True
            ' once any exist.
            gd.FillMode = DrawMode.Pen2
            Invoke(frm, "NumberKeyPressed", Numbers.Item(2))
            gd.Selection.Select(gd.Locations(46))
            Invoke(frm, "NumberKeyPressed", Numbers.Item(0))
            Assert.True(filled)
            ' Confirming turns both into Pen1 entries, seen through the cell and through row 6's
            ' unit at index 2, and the event then reports False.
            gd.ConfirmPencil()
            Assert.False(filled)
            Assert.Equal(CellStatus.Pen1, gd.Cells(47).Status)
            Assert.Equal(CellStatus.Pen1, gd.Rows.Houses(5).Units(2).Status)
            gd.Selection.Select(gd.Locations(48))
            ' A pencilled 9 in R6C4 is erased, leaving the cell empty. The fill count stays at the
            ' 30 givens plus the two confirmed cells, 32.
            Invoke(frm, "NumberKeyPressed", Numbers.Item(8))
            Assert.True(filled)
            gd.ErasePencil()
            Assert.False(filled)
            Assert.True(gd.Cells(48).Contains.IsNone)
            Assert.Equal(32, gd.FillCount)
        End Using
    End Sub

    <Fact>
    Public Sub RestartReturnsToTheGivens()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Invoke(frm, "NumberKeyPressed", Numbers.Item(2))
            gd.Tools.SelectTool(ToolType.Markup)
            gd.Selection.Select(gd.Locations(65))
            ' With the markup tool active, toggling 2 removes that mark from R8C3.
            Invoke(frm, "TogglePencilmark", Numbers.Item(1))
            Assert.False(gd.Cells(65).MarkupHash.Contains(1))
            ' Restarting without a prompt must undo both the digit and the mark change, returning
            ' to 30 filled cells with no game in progress. A further restart into setup mode keeps
            ' all 30 givens.
            Invoke(frm, "RestartGame", False)
            Assert.True(gd.Cells(47).Contains.IsNone)
            Assert.True(gd.Cells(65).MarkupHash.Contains(1))
            Assert.Equal(30, gd.FillCount)
            Assert.False(gd.GameInProgress)
            gd.Restart(DrawMode.Setup)
            Assert.Equal(DrawMode.Setup, gd.FillMode)
            Assert.Equal(30, gd.GivenCount)
        End Using
    End Sub

    <Fact>
    Public Sub CompletingTheGridSaysSo()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Easy can be finished by singles alone, so applying them completes the grid and sets
            ' the completion message.
            Invoke(frm, "MenuSingles_Click", frm, EventArgs.Empty)
            Assert.True(gd.Completed)
            Assert.Equal("Puzzle completed", Field(Of String)(frm, "StatusMessage"))
        End Using
    End Sub

#End Region

#Region "Marks"

    <Fact>
    Public Sub MarkIsToggledAndUndone()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.Tools.SelectTool(ToolType.Markup)
            ' Toggling 1 removes that mark from the selected R6C3, and one undo restores it.
            Invoke(frm, "TogglePencilmark", Numbers.Item(0))
            Assert.False(gd.Cells(47).MarkupHash.Contains(0))
            gd.Undo()
            Assert.True(gd.Cells(47).MarkupHash.Contains(0))
        End Using
    End Sub

    <Fact>
    Public Sub PopupDisablesAndEnablesMarks()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' R6C4 joins R6C3 in the selection, and 9 is a candidate in both.
            gd.Selection.Append(gd.Locations(48), False)
            Dim sel As CellSelection = gd.Selection
            Assert.True(sel.CanDisable(Numbers.Item(8)))
            gd.DoDisableMarks(Numbers.Item(8))
            Assert.False(gd.Cells(47).MarkupHash.Contains(8))
            Assert.False(gd.Cells(48).MarkupHash.Contains(8))
            ' CanDisable turns False once 9 is off in every selected cell.
            Assert.False(sel.CanDisable(Numbers.Item(8)))
            gd.DoEnableMarks(Numbers.Item(8))
            Assert.True(gd.Cells(48).MarkupHash.Contains(8))
            ' Undo reverts only the last step, the enable, so 9 is off again in R6C4.
            gd.Undo()
            Assert.False(gd.Cells(48).MarkupHash.Contains(8))
        End Using
    End Sub

    <Fact>
    Public Sub ShiftClickKeepsTheFocusInTheSelection()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Dim sel As CellSelection = gd.Selection
            ' Shift+Right, then a shift-click two rows down that leaves R6C4 out of the rectangle.
            sel.Append(gd.Locations(48), True)
            ' After the shift-click the focus must move into the selection. Digit 5 then goes to
            ' R6C3, and R6C4, now outside, stays empty.
            sel.Append(gd.Locations(56), False)
            Assert.True(sel.Locations.Contains(sel.Current))
            Invoke(frm, "NumberKeyPressed", Numbers.Item(4))
            Assert.Equal("5", gd.Cells(47).Contains.Symbol)
            Assert.True(gd.Cells(48).Contains.IsNone)
        End Using
    End Sub

#End Region

#Region "Tools and Views"

    <Fact>
    Public Sub FilterWatchesTheCellsThatHoldTheDigit()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Filtering on 3 switches to the watch tool.
            Invoke(frm, "ToggleFilter", Numbers.Item(2), False, False)
            Assert.Equal(ToolType.Watch, gd.Tools.Current)
            ' Each cell must be watched exactly when it is empty and still has a mark for 3.
            For Each c As Cell In gd.Cells
                ' Givens are not watched with the default options.
                Assert.Equal(c.Contains.IsNone AndAlso c.MarkupHash.Contains(2), c.Watched)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub HatchToolHatchesAroundTheDigit()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' R1C1 holds a 5, so it is the hatch source. Its row neighbour R1C2 is hatched by row
            ' and its column neighbour R2C1 by column, and choosing no tool clears the hatch.
            gd.Tools.SelectTool(ToolType.Hatch, Numbers.Item(4))
            Assert.True(gd.Cells(1).HatchedRow)
            Assert.True(gd.Cells(9).HatchedCol)
            Assert.True(gd.Cells(0).HatchSource)
            gd.Tools.SelectTool(ToolType.None)
            Assert.False(gd.Cells(1).Hatched)
        End Using
    End Sub

    <Fact>
    Public Sub ControlRightClickShowsTheHatchAtOnce()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Dim rb As Rectangle = gd.Cells(0).Painter.RectBack
            ' A mouse-down two pixels inside R1C1's background makes it the clicked cell, so the
            ' control right-click hatches around its 5.
            Invoke(frm, "Game_MouseDown", frm, New MouseEventArgs(MouseButtons.None, 1, rb.X + 2, rb.Y + 2, 0))
            Invoke(frm, "MouseRightControlClick")
            Assert.Equal(ToolType.Hatch, gd.Tools.Current)
            ' The grid is painted at once, not left for a later repaint.
            Assert.False(Field(Of Boolean)(frm, "DoRedrawGrid"))
        End Using
    End Sub

    <Fact>
    Public Sub RNViewMovePlacesInTheRightCell()
        Using frm As Game = PlayGame(Easy)
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Invoke(frm, "SelectView", GridView.RN, False)
            ' In the RN view, row 6 column 3 stands for digit 3 in row 6; key 3 puts it in column 3.
            gd.Selection.Select(gd.Locations(47))
            Invoke(frm, "NumberKeyPressed", Numbers.Item(2))
            Assert.Equal("3", gd.Cells(47).Contains.Symbol)
            ' The move counts as an ordinary Pen1 entry at that location.
            Assert.Equal(CellStatus.Pen1, gd.Locations(47).Status)
        End Using
    End Sub

#End Region

End Class
