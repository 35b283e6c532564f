''' <summary>
''' Start-up, givens in setup mode and the variations.
''' </summary>
Public Class SetupTests

#Region "Start-up"

    <Fact>
    Public Sub GameStartsWithAnEmptyGridInSetupMode()
        ' NewGame builds the whole form, so these checks look at the grid exactly as the form
        ' leaves it before any input.
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Assert.Equal(DrawMode.Setup, gd.FillMode)
            Assert.Equal(0, gd.FillCount)
            ' The 27 houses are the 9 rows, 9 columns and 9 boxes of the standard grid, so no
            ' variation is active at start-up.
            Assert.Equal(27, gd.ActiveHouses.Count)
            Assert.Equal(54, gd.ActiveBasicSegments.Count)
            Assert.Same(gd.Locations(0), gd.Selection.Current)
            ' Cell 40 is the centre cell R5C5, and its 20 peers are 8 in its row, 8 in its column
            ' and the 4 other cells of its box.
            Assert.Equal(20, gd.Cells(40).Peers.Count)
            Assert.Equal(gd.Sizer.ClientHeight, frm.ClientSize.Height)
            ' A point 2 pixels inside the corner of the last column and last row falls in R9C9,
            ' whose index is 8 × 9 + 8 = 80.
            Assert.Equal(80, gd.LocationIndexAtXY(gd.Sizer.CellLeft(8) + 2, gd.Sizer.CellTop(8) + 2))
        End Using
    End Sub

#End Region

#Region "Givens"

    <Fact>
    Public Sub GivenIsEnteredAndCleared()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.Selection.Select(gd.Locations(10))
            ' Numbers.Item is zero-based, so item 4 is the digit 5. It goes into the selected cell
            ' 10 (R2C2) as a given because the grid is in setup mode.
            Invoke(frm, "NumberKeyPressed", Numbers.Item(4))
            Assert.Equal(CellStatus.Given, gd.Cells(10).Status)
            Assert.Equal(1, gd.GivenCount)
            ' Cell 11 is R2C3 in the same row, so candidate 4 (the digit 5) is no longer available
            ' to the solver there.
            Assert.False(gd.Cells(11).Candidates(4).SolverAvailable)
            Invoke(frm, "NumberKeyPressed", Numbers.None)
            Assert.True(gd.Cells(10).Contains.IsNone)
            Assert.Equal(0, gd.FillCount)
        End Using
    End Sub

    <Fact>
    Public Sub GivenThatRepeatsAPeerIsRefused()
        Dim gd As Grid = NewGrid()
        Dim message As String = Nothing
        AddHandler gd.ShowMessage, Sub(t) message = t
        ' Cells 0 and 8 are R1C1 and R1C9 in the same row, and item 2 is the digit 3. The second
        ' move is refused, and ShowMessage names the cell that was refused.
        gd.DoMove(gd.Cells(0), Numbers.Item(2))
        gd.DoMove(gd.Cells(8), Numbers.Item(2))
        Assert.True(gd.Cells(8).Contains.IsNone)
        Assert.Equal("Digit 3 cannot be placed in R1C9", message)
    End Sub

    <Fact>
    Public Sub NewSetupEmptiesTheGrid()
        ' Eight digits plus 73 zeros make the 81 characters of a grid, with the digits 1 to 8
        ' along the first row.
        Dim gd As Grid = SetupGrid("12345678" & New String("0"c, 73))
        gd.NewSetup()
        Assert.Equal(0, gd.FillCount)
        ' The digit 2 stood in R1C2, a peer of cell 0. Its candidate being available there again
        ' shows that NewSetup resets the candidates as well as the digits.
        Assert.True(gd.Cells(0).Candidates(1).SolverAvailable)
    End Sub

#End Region

#Region "Variations"

    <Fact>
    Public Sub DiagonalsAddTheirHousesAndPeers()
        Dim gd As Grid = NewGrid()
        gd.DoMove(gd.Cells(0), Numbers.Item(6))
        ' Switching variation keeps the existing given and adds the two diagonals as houses, so 27
        ' + 2 = 29.
        gd.SetVariation(Variation.Diagonals)
        Assert.Equal(29, gd.ActiveHouses.Count)
        Assert.True(gd.Cells(0).IsPeer(80))
        Assert.Equal(CellStatus.Given, gd.Cells(0).Status)
        ' Item 6 is the digit 7. Cells 0 and 80 now share a diagonal, so a 7 in cell 80 repeats
        ' the given in cell 0 and is refused.
        gd.DoMove(gd.Cells(80), Numbers.Item(6))
        Assert.True(gd.Cells(80).Contains.IsNone)
        gd.SetVariation(Variation.Standard)
        Assert.False(gd.Cells(0).IsPeer(80))
    End Sub

    <Fact>
    Public Sub EachVariationEnforcesItsDivisions()
        Dim gd As Grid = NewGrid()
        ' Each value is the house count of a variation, and each X variation counts two more than
        ' its base variation.
        Dim expected As New Dictionary(Of Variation, Integer) From {
            {Variation.Windoku, 36}, {Variation.WindokuX, 38}, {Variation.Disjoint, 36},
            {Variation.CenterDot, 28}, {Variation.Asterisk, 28}, {Variation.Clover, 37}, {Variation.CloverX, 39}}
        For Each kv As KeyValuePair(Of Variation, Integer) In expected
            gd.SetVariation(kv.Key)
            Assert.Equal(kv.Value, gd.ActiveHouses.Count)
            ' There are nine active units for each active house.
            Assert.Equal(kv.Value * 9, gd.ActiveUnits.Count)
            ' The last unit's ActiveIndex equals the count minus one, which fits the active
            ' indices running from zero without gaps.
            Assert.Equal(gd.ActiveUnits.Count - 1, gd.ActiveUnits(gd.ActiveUnits.Count - 1).ActiveIndex)
        Next
    End Sub

    <Fact>
    Public Sub VariationReportsARefusedGiven()
        Using frm As Game = PlayGame(Easy)
            ' Easy has 30 givens. After switching to Disjoint only 27 remain, and the form's
            ' StatusMessage names a refused digit 5 in R8C9.
            Invoke(frm, "SetVariation", Variation.Disjoint)
            Assert.Equal(27, Field(Of Grid)(frm, "Grid").GivenCount)
            Assert.Equal("Digit 5 cannot be placed in R8C9", Field(Of String)(frm, "StatusMessage"))
        End Using
    End Sub

#End Region

End Class
