''' <summary>
''' Gathers solving statistics for a grid and paints them as a table in this window. LoadData walks
''' every candidate of every cell in Grid, sorts each one into filled, blocked or still open, and
''' fills the per-digit arrays and the GroupMatrix histogram. The Paint handler only reads those
''' arrays, plus the technique counters and option flags on Grid. LoadData must therefore run after
''' construction and again after the grid changes, and nothing here forces a repaint when it does.
''' Slot 0 of each per-digit array holds the total over all digits, and slots 1 to 9 hold one digit
''' each.
''' </summary>
Public Class FormAnalyze

    ''' <summary>
    ''' Only stores the grid, so every count stays zero until LoadData is called.
    ''' </summary>
    Public Sub New(ByVal Grid As Grid)
        MyBase.New()

        'Call the designer-generared code
        InitializeComponent()
        'Add your own initialization code after this line here

        Me.Grid = Grid
    End Sub

#Region " Data Loader "

    ''' <summary>
    ''' Rebuilds every statistic from scratch, so it can be called repeatedly; the reset loops must
    ''' come first because every later step only adds to the arrays.
    ''' </summary>
    Public Sub LoadData()
        ' Buffer counts open candidates per cell by row and column index 0 to 8, and GameExtract
        ' counts open positions per group ID 0 to 26 and digit offset 1 to 9.
        Dim Buffer(8, 8) As Integer
        Dim GameExtract(26, 9) As Integer
        Dim index As Integer
        Dim subindex As Integer
        For index = 0 To 9
            FillCount(index) = 0
            EffectiveBlocks(index) = 0
            RedundantBlocks(index) = 0
            Candidates(index) = 0
            For subindex = 0 To 9
                GroupMatrix(index, subindex) = 0
            Next
        Next

        For index = 0 To 26
            For subindex = 0 To 9
                GroupFilled(index, subindex) = False
            Next
        Next
        ' loop vars
        Dim cel As Cell
        Dim cnd As Candidate
        Dim t As Integer ' Digit
        Dim r As Integer ' Row
        Dim c As Integer ' Column
        Dim f As Integer ' Field
        For Each cel In Grid.Cells
            For Each cnd In cel.Values
                ' The digit is shifted up by one so that slot 0 of each array stays free for the
                ' total over all digits.
                t = CInt(cnd.Digit) + 1 ' Digit Offset
                ' A filled candidate counts all of its blocks as redundant, since the cell needs
                ' no further elimination, and marks the digit as placed in the cell's row, column
                ' and box.
                If cnd.Status = CandidateStatus.Filled Then
                    FillCount(0) += 1
                    FillCount(t) += 1
                    RedundantBlocks(0) += cnd.BlockCount
                    RedundantBlocks(t) += cnd.BlockCount
                    GroupFilled(cel.Row.ID, t) = True
                    GroupFilled(cel.Col.ID, t) = True
                    GroupFilled(cel.Box.ID, t) = True
                Else
                    ' For a blocked candidate, one block does the work and any extra blocks are
                    ' redundant: a BlockCount of 3 adds 1 to EffectiveBlocks and 2 to
                    ' RedundantBlocks.
                    If cnd.BlockCount > 0 Then
                        EffectiveBlocks(0) += 1
                        EffectiveBlocks(t) += 1
                        RedundantBlocks(0) += (cnd.BlockCount - 1)
                        RedundantBlocks(t) += (cnd.BlockCount - 1)
                    Else
                        ' Only candidates with no blocks count as still open, and only these feed
                        ' the cell and group counts behind GroupMatrix.
                        Candidates(0) += 1
                        Candidates(t) += 1
                        Buffer(cel.Row.Index, cel.Col.Index) += 1
                        GameExtract(cel.Row.ID, t) += 1
                        GameExtract(cel.Col.ID, t) += 1
                        GameExtract(cel.Box.ID, t) += 1
                    End If
                End If
            Next
        Next
        'loop vars
        Dim d As Integer ' row digit

        ' Complete the Reference Matrix
        For r = 0 To 8
            For c = 0 To 8
                ' Column 0 of GroupMatrix is a histogram of cells by number of open candidates: a
                ' cell with 3 left adds 1 to GroupMatrix(3, 0), and cells with none are skipped.
                If Buffer(r, c) > 0 Then GroupMatrix(Buffer(r, c), 0) += 1
            Next
        Next
        ' For each of the 27 groups and each digit, a group where the digit is filled adds to row
        ' 0; otherwise the number of open positions picks the row, so a group with offset 4
        ' possible in two cells adds 1 to GroupMatrix(2, 4).
        For f = 0 To 26
            For d = 1 To 9
                If GroupFilled(f, d) Then
                    GroupMatrix(0, d) += 1
                Else
                    GroupMatrix(GameExtract(f, d), d) += 1
                End If
            Next
        Next
    End Sub

#End Region

#Region " Data "

    Private FillCount(9) As Integer
    Private EffectiveBlocks(9) As Integer
    Private RedundantBlocks(9) As Integer
    Private Candidates(9) As Integer
    Private GroupFilled(26, 9) As Boolean
    ''' <summary>
    ''' The row is a count of open positions (of candidates, in column 0), and the column is the
    ''' digit offset; row 0 of the digit columns counts groups where that digit is placed.
    ''' </summary>
    Private GroupMatrix(9, 9) As Integer
    Private Grid As Grid

#End Region

#Region " Presentation "

    ''' <summary>
    ''' Layout is a fixed pixel grid: data columns are 24 px wide starting at x 124, with column 0
    ''' holding totals; rows run from y 16, and the technique list starts at y 254 below the table.
    ''' </summary>
    Private Sub FormAnalyze_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim row As Integer
        Dim cell As Integer

        With e.Graphics
            ' Row titles
            .DrawString("Cells filled:", Me.Font, SystemBrushes.ControlText, 8, 16)
            .DrawString("Effective blocks:", Me.Font, SystemBrushes.ControlText, 8, 34)
            .DrawString("Redundant blocks:", Me.Font, SystemBrushes.ControlText, 8, 52)
            .DrawString("Candidates:", Me.Font, SystemBrushes.ControlText, 8, 70)
            .DrawString("Groups filled:", Me.Font, SystemBrushes.ControlText, 8, 88)
            For row = 1 To 9
                .DrawString(row.ToString & " candidates:", Me.Font, SystemBrushes.ControlText, 8, 88 + row * 16)
            Next

            ' Column 0 gets one tall Linen band, while digit columns get a Linen header above an
            ' Ivory body; the first five also get an Ivory band in the technique area, matching
            ' counter columns 1 to 5.
            For cell = 0 To 9
                If cell = 0 Then
                    .FillRectangle(Brushes.Linen, 124 + cell * 24, 2, 22, 244)
                Else
                    .FillRectangle(Brushes.Linen, 124 + cell * 24, 2, 22, 14)
                    .FillRectangle(Brushes.Ivory, 124 + cell * 24, 16, 22, 230)
                    If cell < 6 Then
                        .FillRectangle(Brushes.Ivory, 124 + cell * 24, 252, 22, 210)
                    End If
                    .DrawString(cell.ToString, Me.Font, SystemBrushes.ControlText, 130 + cell * 24, 2)
                End If

                .DrawString(FillCount(cell).ToString, Me.Font, SystemBrushes.ControlText, 130 + cell * 24, 16)
                .DrawString(EffectiveBlocks(cell).ToString, Me.Font, SystemBrushes.ControlText, 124 + cell * 24, 34)
                .DrawString(RedundantBlocks(cell).ToString, Me.Font, SystemBrushes.ControlText, 124 + cell * 24, 52)
                .DrawString(Candidates(cell).ToString, Me.Font, SystemBrushes.ControlText, 124 + cell * 24, 70)
                If cell > 0 Then .DrawString(GroupMatrix(0, cell).ToString, Me.Font, SystemBrushes.ControlText, 124 + cell * 24, 88)
            Next
            ' Rows 1 to 9 of GroupMatrix, including column 0, are drawn beside the n-candidates
            ' labels; row 0 appears only on the Groups filled line, and only for digit columns.
            For row = 1 To 9
                For cell = 0 To 9
                    .DrawString(GroupMatrix(row, cell).ToString, Me.Font, SystemBrushes.ControlText, 124 + cell * 24, 88 + row * 16)
                Next
            Next

            ' Marking techniques in different colors
            If DoTechnique(e.Graphics, "Hidden Singles", 0, True) Then CountTechnique(e.Graphics, Grid.CountHS1, 0, 1)
            If DoTechnique(e.Graphics, "Naked Singles", 1, True) Then CountTechnique(e.Graphics, Grid.CountNS1, 1, 1)
            If DoTechnique(e.Graphics, "Line-Box Interactions", 2, Grid.Options.SolveLineBox) Then CountTechnique(e.Graphics, Grid.CountLBI, 2, 1)
            If DoTechnique(e.Graphics, "Naked Subsets", 3, Grid.Options.SolveNakedSubsets) Then
                CountTechnique(e.Graphics, Grid.CountNS2, 3, 2)
                CountTechnique(e.Graphics, Grid.CountNS3, 3, 3)
                CountTechnique(e.Graphics, Grid.CountNS4, 3, 4)
            End If
            If DoTechnique(e.Graphics, "Hidden Subsets", 4, Grid.Options.SolveHiddenSubsets) Then
                CountTechnique(e.Graphics, Grid.CountHS2, 4, 2)
                CountTechnique(e.Graphics, Grid.CountHS3, 4, 3)
                CountTechnique(e.Graphics, Grid.CountHS4, 4, 4)
            End If
            If DoTechnique(e.Graphics, "Remote Pairs", 5, Grid.Options.SolveRemotePairs) Then CountTechnique(e.Graphics, Grid.CountRP, 5, 1)
            If DoTechnique(e.Graphics, "X-Wing, Swordfish", 6, Grid.Options.SolveLineValueSets) Then
                CountTechnique(e.Graphics, Grid.CountSF2, 6, 2)
                CountTechnique(e.Graphics, Grid.CountSF3, 6, 3)
                CountTechnique(e.Graphics, Grid.CountSF4, 6, 4)
                CountTechnique(e.Graphics, Grid.CountSF5, 6, 5)
            End If
            If DoTechnique(e.Graphics, "XY-Wing", 7, Grid.Options.SolveXYWing) Then CountTechnique(e.Graphics, Grid.CountXYW, 7, 1)
            If DoTechnique(e.Graphics, "Uniqueness Test", 8, Grid.Options.SolveUniqueness) Then
                CountTechnique(e.Graphics, Grid.CountUT1, 8, 1)
                CountTechnique(e.Graphics, Grid.CountUT2, 8, 2)
                CountTechnique(e.Graphics, Grid.CountUT3, 8, 3)
                CountTechnique(e.Graphics, Grid.CountUT4, 8, 4)
            End If
            If DoTechnique(e.Graphics, "Coloring", 9, Grid.Options.SolveColoring) Then
                CountTechnique(e.Graphics, Grid.CountCL1, 9, 1)
                CountTechnique(e.Graphics, Grid.CountCL2, 9, 2)
            End If
            If DoTechnique(e.Graphics, "Template Checks", 10, Grid.Options.SolveValueTemplates) Then CountTechnique(e.Graphics, Grid.CountTPL, 10, 1)
            If DoTechnique(e.Graphics, "Tabling", 11, Grid.Options.SolveTables) Then
                CountTechnique(e.Graphics, Grid.CountTB1, 11, 1)
                CountTechnique(e.Graphics, Grid.CountTB2, 11, 2)
                CountTechnique(e.Graphics, Grid.CountTB3, 11, 3)
            End If
            If DoTechnique(e.Graphics, "Brute Force", 12, CBool(Grid.Options.SelectedSolver <> SolverType.None)) Then CountTechnique(e.Graphics, Grid.CountBF, 12, 1)
        End With
    End Sub

    ''' <summary>
    ''' Right-aligns the number by assuming about 6 px per character: a count of 12 in column 2
    ''' starts at 136 + 48 - 12 = 172. Zero is shown as a dash.
    ''' </summary>
    Private Sub CountTechnique(ByVal g As Graphics, ByVal count As Integer, ByVal Ln As Integer, ByVal Cn As Integer)
        Dim msg As String = count.ToString
        If count = 0 Then msg = "-"
        g.DrawString(msg, Me.Font, SystemBrushes.ControlText, 136 + Cn * 24 - msg.Length * 6, 254 + Ln * 16)
    End Sub

    ''' <summary>
    ''' Returns result unchanged, so a caller can draw the label and test the option in one step;
    ''' enabled names get a trailing colon, and disabled ones use the grey ControlDark brush.
    ''' </summary>
    Private Function DoTechnique(ByVal g As Graphics, ByVal name As String, ByVal ln As Integer, ByVal result As Boolean) As Boolean
        If result Then
            g.DrawString(name + ":", Me.Font, SystemBrushes.ControlText, 8, 254 + ln * 16)
        Else
            g.DrawString(name, Me.Font, SystemBrushes.ControlDark, 8, 254 + ln * 16)
        End If
        Return result
    End Function

#End Region

End Class
