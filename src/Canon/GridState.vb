Namespace Canon
''' <summary>
''' One arrangement of the puzzle while it is put into standard order. The fixed flags mark what may
''' no longer be reordered. In each group of three, the flag at the first index blocks swapping the
''' first pair and the flag at the last index blocks the second pair.
''' </summary>
Public Class GridState
    '   The following stores those rows/cols, floors/towers as having been fixed.
    '
    Private RowFixed(8) As Boolean
    Private ColFixed(8) As Boolean
    Private FloorsFixed(2) As Boolean
    Private TowersFixed(2) As Boolean

    Public Cells(80) As CellState
    Public Controller As ControlState

    ''' <summary>
    ''' One character per cell in reading order, with blanks shown as 0.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Text = ""
            For Each cs As CellState In Cells
                Text += cs.Digit.ToString
            Next
        End Get
    End Property

    Public Sub New(ByVal cs As ControlState, ByVal gd As Grid)
        Controller = cs
        For rx As Integer = 0 To 8
            RowFixed(rx) = False
            ColFixed(rx) = False
        Next
        '
        '   Assign digits to the cells from the provided grid.
        '
        For cx As Integer = 0 To 80
            If gd.Cells(cx).Status = CellStatus.Given Then
                Cells(cx).Digit = gd.Cells(cx).Contains.Value
            Else
                Cells(cx).Digit = 0
            End If
        Next
        '
        '   Tidy up the grid now.
        '
        Optimize()
    End Sub

    Public Sub New(ByVal cs As ControlState, ByVal su As Setup)
        Dim rx As Integer
        Dim cx As Integer
        '
        '   We'll begin by creating the simpliest of layouts, with 
        '       all gridcells occupying all available rows and cols.
        '
        Controller = cs
        For rx = 0 To 8
            RowFixed(rx) = False
            ColFixed(rx) = False
        Next
        '
        '   Assign digits to the cells from the provided setup.
        '
        For cx = 0 To 80
            ' Each value from the setup is raised by one before it is stored.
            Cells(cx).Digit = su.Contains(cx) + 1
        Next
        Optimize()
    End Sub

    Public Sub New(ByVal gd As GridState)
        '
        '   Begin a new classification tree.
        '
        Controller = gd.Controller
        ' Every copy adds itself to Branches. A state that branches removes itself before spawning
        ' children, so Branches ends up holding only the states that reached the end of their
        ' chain. A state built by the other two constructors is never added.
        Controller.Branches.Add(Me)
        '
        '   Copy the fixed rows/cols, floors and towers of the parent.
        '
        gd.FloorsFixed.CopyTo(FloorsFixed, 0)
        gd.TowersFixed.CopyTo(TowersFixed, 0)
        gd.RowFixed.CopyTo(RowFixed, 0)
        gd.ColFixed.CopyTo(ColFixed, 0)
        '
        '   Copy the cells of the parent.
        '
        gd.Cells.CopyTo(Cells, 0)
    End Sub

    ''' <summary>
    ''' The first cell where exactly one grid is blank decides, and the grid holding a digit there
    ''' compares greater. Digit values count only when both blank patterns are identical.
    ''' </summary>
    Public Overloads Function CompareTo(ByVal gd As GridState) As Integer
        Dim cmp As Integer
        Dim cx As Integer
        '
        '   Present blank grids after grids with values.
        '
        For cx = 0 To 80
            ' Digit is used as a Boolean here, so any nonzero value counts as filled.
            If Cells(cx).Digit Then If gd.Cells(cx).Digit = 0 Then Return 1
            If gd.Cells(cx).Digit Then If Cells(cx).Digit = 0 Then Return -1
        Next
        For cx = 0 To 80
            cmp = Cells(cx).Digit.CompareTo(gd.Cells(cx).Digit)
            If cmp Then Return cmp
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Scores every row and every column under no constraints. Every one that ties for the lowest
    ''' score becomes its own branch, moved to row 0.
    ''' </summary>
    Private Sub Optimize()
        Dim lowest As Integer
        Dim rx As Integer
        Dim cx As Integer
        Dim parent As GridState
        Dim move As Integer
        Dim best As Integer
        Dim lows As List(Of Integer)

        '   Move the lowest permutation of rows/cols and their floors & towers into 
        '   the 000'yyy permutation.  Then generate the branches that define that base.
        '
        lowest = Integer.MaxValue
        lows = New List(Of Integer)
        For rx = 0 To 8
            best = RowLowestPermutation(rx)
            If best < lowest Then
                lowest = best
                lows.Clear()
                lows.Add(rx)
            ElseIf best = lowest Then
                lows.Add(rx)
            End If
        Next
        '
        For cx = 0 To 8
            best = ColLowestPermutation(cx)
            If best < lowest Then
                lowest = best
                lows.Clear()
                lows.Add(cx + 9)
            ElseIf best = lowest Then
                lows.Add(cx + 9)
            End If
        Next
        '
        For Each move In lows
            '
            '   Move row into place as row zero.
            '
            parent = New GridState(Me)
            If move >= 9 Then
                '
                '   A column - Change it to a row.
                '
                parent.SwapRowsCols()
                ' After transposing, column n sits at row n.
                move -= 9
            End If
            parent.MoveRow(move, 0)
            parent.FloorsFixed(0) = True                '   000'Yyy
            parent.RowFixed(0) = True                   '   0x0 x'yyy
            parent.OptimizeRow0Fixed()
        Next
    End Sub

    ''' <summary>
    ''' Rows may only move together with their floor. A move across floors first swaps the whole
    ''' floors and then swaps within the floor. Moving row 7 to row 3 swaps floors 2 and 1, which
    ''' leaves the row at 4, then swaps rows 4 and 3.
    ''' </summary>
    Private Sub MoveRow(ByVal nf As Integer, ByVal nt As Integer)
        Dim tf As Integer
        Dim tt As Integer

        If nf = nt Then Return
        '
        '   Move nf to become nt.  If it's current floor is not fixed
        '       make sure that the root of its permed tower isn't lost.
        '
        tf = nf \ 3
        tt = nt \ 3
        If tf <> tt Then
            SwapFloors(tf, tt)
            nf = tt * 3 + (nf Mod 3)
        End If
        '
        '   At this point, nf should be overlaying nt or not been changed 
        '   at all.  nt should also be governing nf's tower permutation now.
        '
        If nf = nt Then Return
        SwapRows(nf, nt)
    End Sub

    ''' <summary>
    ''' With row 0 placed, the lower-scoring of rows 1 and 2 becomes row 1. On a tie, both orders
    ''' are followed as separate branches.
    ''' </summary>
    Private Sub OptimizeRow0Fixed()
        Dim r1 As Integer
        Dim r2 As Integer
        Dim parent As GridState

        OptimizeRow(0)
        r1 = RowLowestPermutation(1)
        r2 = RowLowestPermutation(2)
        If r1 < r2 Then
            OptimizeFloor0Fixed()
        ElseIf r2 < r1 Then
            SwapRows(1, 2)
            OptimizeFloor0Fixed()
        Else
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.OptimizeFloor0Fixed()

            parent = New GridState(Me)
            parent.SwapRows(1, 2)
            parent.OptimizeFloor0Fixed()
        End If
    End Sub

    '           rx0 rx1 rx2 rx3 rx4 rx5 rx6 rx7 rx8
    '	    5   4           f                   t
    '	    5       4       f                   t           Best permutation chosen.
    '	    5       6       f       t           t
    Private Sub OptimizeFloor0Fixed()
        Dim parent As GridState
        Dim low As Integer
        Dim best As Integer
        Dim rx As Integer
        Dim lows As List(Of Integer)
        Dim move As Integer

        OptimizeRow(1)
        OptimizeRow(2)
        low = Integer.MaxValue
        lows = New List(Of Integer)
        ' Rows 3 to 8 compete for row 3. MoveRow brings the winner's whole floor into floor 1.
        For rx = 3 To 8
            best = RowLowestPermutation(rx)
            If best < low Then
                low = best
                lows.Clear()
                lows.Add(rx)
            ElseIf best = low Then
                lows.Add(rx)
            End If
        Next
        If lows.Count = 1 Then
            MoveRow(lows(0), 3)
            FloorsFixed(1) = True           '   t0st'Yyy
            RowFixed(3) = True              '   tx0 x'yyy
            OptimizeRow3Fixed()
        Else
            '
            '   Get a count of possible branches.
            '
            Controller.Branches.Remove(Me)

            For Each move In lows
                parent = New GridState(Me)
                parent.MoveRow(move, 3)
                parent.FloorsFixed(1) = True
                parent.RowFixed(3) = True
                parent.OptimizeRow3Fixed()
            Next
        End If
    End Sub

    '           rx0 rx1 rx2 rx3 rx4 rx5 rx6 rx7 rx8
    '   t0s     4   5           f               t
    '           4   5   6       f               t       Best permutation chosen.
    Private Sub OptimizeRow3Fixed()
        Dim r1 As Integer
        Dim r2 As Integer
        Dim parent As GridState

        OptimizeRow(3)                              '   at'0St'yyy
        r1 = RowLowestPermutation(4)
        r2 = RowLowestPermutation(5)
        If r1 < r2 Then
            OptimizeFloor1Fixed()
        ElseIf r2 < r1 Then
            SwapRows(4, 5)
            OptimizeFloor1Fixed()
        Else
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.OptimizeFloor1Fixed()

            parent = New GridState(Me)
            parent.SwapRows(4, 5)
            parent.OptimizeFloor1Fixed()
        End If
    End Sub

    '           rx0 rx1 rx2 rx3 rx4 rx5 rx6 rx7 rx8
    '           4   5           f               t
    '           4   5   8       f           f   t           Worst permutation chosen.
    '           4   5   7       f       t   f   t
    Private Sub OptimizeFloor1Fixed()
        Dim parent As GridState
        Dim low As Integer
        Dim best As Integer
        Dim rx As Integer
        Dim lows As List(Of Integer)
        Dim move As Integer

        OptimizeRow(4)
        OptimizeRow(5)
        low = Integer.MaxValue
        lows = New List(Of Integer)
        ' Only rows 6 to 8 remain, all in floor 2, so MoveRow swaps within the floor.
        For rx = 6 To 8
            best = RowLowestPermutation(rx)
            If best < low Then
                low = best
                lows.Clear()
                lows.Add(rx)
            ElseIf best = low Then
                lows.Add(rx)
            End If
        Next
        If lows.Count = 1 Then
            MoveRow(lows(0), 6)
            RowFixed(6) = True      '   rx0 rx1 rx2 rx3 rx4 rx5 x'yyy
            OptimizeRow6Fixed()
        Else
            '
            '   Get a count of possible branches.
            '
            Controller.Branches.Remove(Me)
            For Each move In lows
                parent = New GridState(Me)
                parent.MoveRow(move, 6)
                parent.RowFixed(6) = True
                parent.OptimizeRow6Fixed()
            Next
        End If
    End Sub

    Private Sub OptimizeRow6Fixed()
        Dim r1 As Integer
        Dim r2 As Integer
        Dim parent As GridState

        OptimizeRow(6)
        r1 = RowLowestPermutation(7)
        r2 = RowLowestPermutation(8)
        If r1 < r2 Then
            OptimizeFloor2Fixed()
        ElseIf r2 < r1 Then
            SwapRows(7, 8)
            OptimizeFloor2Fixed()
        Else
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.OptimizeFloor2Fixed()

            parent = New GridState(Me)
            parent.SwapRows(7, 8)
            parent.OptimizeFloor2Fixed()
        End If
    End Sub

    Private Sub OptimizeFloor2Fixed()
        OptimizeRow(7)
        OptimizeRow(8)
        OptimizeColumns01()
    End Sub

    '           cx0 cx1 cx2 cx3 cx4 cx5 cx6 cx7 cx8
    '	        r0  r1  r2  f           t
    Private Sub OptimizeColumns01()
        Dim parent As GridState

        ' From here on, each still-open neighbouring pair of columns, towers and rows is tried in
        ' both orders. With all eleven pairs open, one state fans out into 2^11 = 2048 branches.
        If ColFixed(0) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.ColFixed(0) = True
            parent.OptimizeColumns12()

            parent = New GridState(Me)
            parent.SwapColumns(0, 1)
            parent.ColFixed(0) = True
            parent.OptimizeColumns12()
        Else
            OptimizeColumns12()
        End If
    End Sub

    '           cx0 cx1 cx2 cx3 cx4 cx5 cx6 cx7 cx8
    '           r0  r1  r2  f       t       
    Private Sub OptimizeColumns12()
        Dim parent As GridState

        If ColFixed(2) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.ColFixed(2) = True
            parent.OptimizeColumns34()

            parent = New GridState(Me)
            parent.SwapColumns(1, 2)
            parent.ColFixed(2) = True
            parent.OptimizeColumns34()
        Else
            OptimizeColumns34()
        End If
    End Sub

    '           cx0 cx1 cx2 cx3 cx4 cx5 cx6 cx7 cx8
    '                       r0  r1  r2  f   t     
    Private Sub OptimizeColumns34()
        Dim parent As GridState

        If ColFixed(3) = False Then
            Controller.Branches.Remove(Me)

            parent = New GridState(Me)
            parent.ColFixed(3) = True
            parent.OptimizeColumns45()

            parent = New GridState(Me)
            parent.SwapColumns(3, 4)
            parent.ColFixed(3) = True
            parent.OptimizeColumns45()
        Else
            OptimizeColumns45()
        End If
    End Sub

    '           cx0 cx1 cx2 cx3 cx4 cx5 cx6 cx7 cx8
    '                       r0  r1  r2  f           t
    Private Sub OptimizeColumns45()
        Dim parent As GridState

        If ColFixed(5) = False Then
            Controller.Branches.Remove(Me)

            parent = New GridState(Me)
            parent.ColFixed(5) = True
            parent.OptimizeColumns67()

            parent = New GridState(Me)
            parent.SwapColumns(4, 5)
            parent.ColFixed(5) = True
            parent.OptimizeColumns67()
        Else
            OptimizeColumns67()
        End If
    End Sub

    '           cx0 cx1 cx2 cx3 cx4 cx5 cx6 cx7 cx8
    '                                   r0  r1  r2 
    Private Sub OptimizeColumns67()
        Dim parent As GridState

        If ColFixed(6) = False Then
            Controller.Branches.Remove(Me)

            parent = New GridState(Me)
            parent.ColFixed(6) = True
            parent.OptimizeColumns78()

            parent = New GridState(Me)
            parent.SwapColumns(6, 7)
            parent.ColFixed(6) = True
            parent.OptimizeColumns78()
        Else
            OptimizeColumns78()
        End If
    End Sub

    '           cx0 cx1 cx2 cx3 cx4 cx5 cx6 cx7 cx8
    '                                       r0  r1  r2 
    Private Sub OptimizeColumns78()
        Dim parent As GridState

        If ColFixed(8) = False Then
            Controller.Branches.Remove(Me)

            parent = New GridState(Me)
            parent.ColFixed(8) = True
            parent.OptimizeTowers01()

            parent = New GridState(Me)
            parent.SwapColumns(7, 8)
            parent.ColFixed(8) = True
            parent.OptimizeTowers01()
        Else
            OptimizeTowers01()
        End If
    End Sub

    Private Sub OptimizeTowers01()
        Dim parent As GridState

        If TowersFixed(0) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.TowersFixed(0) = True
            parent.OptimizeTowers12()

            parent = New GridState(Me)
            parent.SwapTowers(0, 1)
            parent.TowersFixed(0) = True
            parent.OptimizeTowers12()
        Else
            OptimizeTowers12()
        End If
    End Sub

    Private Sub OptimizeTowers12()
        Dim parent As GridState

        If TowersFixed(2) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.TowersFixed(2) = True
            parent.OptimizeRows12()

            parent = New GridState(Me)
            parent.SwapTowers(1, 2)
            parent.TowersFixed(2) = True
            parent.OptimizeRows12()
        Else
            OptimizeRows12()
        End If
    End Sub

    Private Sub OptimizeRows12()
        Dim parent As GridState

        If Me.RowFixed(2) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.RowFixed(2) = True
            parent.OptimizeRows45()

            parent = New GridState(Me)
            parent.SwapRows(1, 2)
            parent.RowFixed(2) = True
            parent.OptimizeRows45()
        Else
            OptimizeRows45()
        End If
    End Sub

    Private Sub OptimizeRows45()
        Dim parent As GridState

        If Me.RowFixed(5) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.RowFixed(5) = True
            parent.OptimizeRows78()

            parent = New GridState(Me)
            parent.SwapRows(4, 5)
            parent.RowFixed(5) = True
            parent.OptimizeRows78()
        Else
            OptimizeRows78()
        End If
    End Sub

    Private Sub OptimizeRows78()
        Dim parent As GridState

        If Me.RowFixed(8) = False Then
            Controller.Branches.Remove(Me)
            parent = New GridState(Me)
            parent.RowFixed(8) = True
            parent.OptimizeLooseEnds()

            parent = New GridState(Me)
            parent.SwapRows(7, 8)
            parent.RowFixed(8) = True
            parent.OptimizeLooseEnds()
        Else
            OptimizeLooseEnds()
        End If
    End Sub

    ''' <summary>
    ''' Relabels digits in reading order: the first distinct digit met becomes 1, the next 2, and so
    ''' on. Non-blank cells reading 7, 3, 7, 5 become 1, 2, 1, 3. Blanks stay 0. Subst is indexed by
    ''' digit, so digits must lie in 0 to 9.
    ''' </summary>
    Private Sub OptimizeLooseEnds()
        Dim Subst(9) As Integer
        Dim NewVal As Integer
        Dim OldVal As Integer
        Dim cx As Integer

        NewVal = 0
        For cx = 0 To 80
            OldVal = Cells(cx).Digit
            If OldVal Then
                If Subst(OldVal) = 0 Then
                    NewVal += 1
                    Subst(OldVal) = NewVal
                End If
                Cells(cx).Digit = Subst(OldVal)
            End If
        Next
    End Sub

    '   This routine will optimimize a given row based on the fill of the towers
    '   contained in that row.  First, it will optimize the tower permutation of 
    '   that row.  Then, it will optimize matching cols within each solidly filled
    '   tower (no zeros) and within each pair of towers in the same direction 
    '   where one has zeros and the other not.
    Private Sub OptimizeRow(ByVal rx As Integer)
        Dim c1 As Integer
        Dim c2 As Integer
        Dim c3 As Integer

        '   Begin by re-arranging the towers within each row so that
        '       those with digits appear before those without.
        '
        If TowersFixed(0) = False Then
            If TowerFillCount(0, rx) > TowerFillCount(1, rx) Then
                SwapTowers(0, 1)
            End If
        End If
        If TowersFixed(2) = False Then
            If TowerFillCount(1, rx) > TowerFillCount(2, rx) Then
                SwapTowers(1, 2)
                If TowersFixed(0) = False Then
                    If TowerFillCount(0, rx) > TowerFillCount(1, rx) Then
                        SwapTowers(0, 1)
                    End If
                End If
            End If
        End If

        c1 = TowerFillCount(0, rx)
        c2 = TowerFillCount(1, rx)
        c3 = TowerFillCount(2, rx)
        ' Towers whose fill counts differ in this row now have a settled order, so later rows
        ' cannot swap them back.
        If c1 <> c2 Then TowersFixed(0) = True
        If c3 <> c2 Then TowersFixed(2) = True
        TowersFixed(1) = TowersFixed(0) And TowersFixed(2)

        If c1 Then OptimizeTower(rx, 0, 1, 2)
        If c2 Then OptimizeTower(rx, 3, 4, 5)
        If c3 Then OptimizeTower(rx, 6, 7, 8)
    End Sub

    Private Sub OptimizeTower(ByVal rx As Integer, ByVal c0 As Integer, ByVal c1 As Integer, ByVal c2 As Integer)
        Dim cx0 As Integer
        Dim cx1 As Integer
        Dim cx2 As Integer

        cx0 = rx * 9 + c0
        cx1 = rx * 9 + c1
        cx2 = rx * 9 + c2
        If ColFixed(c0) = False Then
            If (Cells(cx0).Digit > 0) And (Cells(cx1).Digit = 0) Then SwapColumns(c0, c1)
        End If
        If ColFixed(c2) = False Then
            If (Cells(cx1).Digit > 0) And (Cells(cx2).Digit = 0) Then SwapColumns(c1, c2)
        End If
        If ColFixed(c0) = False Then
            If (Cells(cx0).Digit > 0) And (Cells(cx1).Digit = 0) Then SwapColumns(c0, c1)
        End If
        ' A pair is marked settled only when this row tells its two columns apart, one blank and
        ' one filled. If both are blank or both are filled, the pair stays open for later rows.
        ' The middle flag is set only when both pairs are settled.
        If (Cells(cx0).Digit = 0) And (Cells(cx1).Digit > 0) Then ColFixed(c0) = True
        If (Cells(cx2).Digit > 0) And (Cells(cx1).Digit = 0) Then ColFixed(c2) = True
        ColFixed(c1) = ColFixed(c0) And ColFixed(c2)
    End Sub
    '
    Private Sub MoveColumn(ByVal nf As Integer, ByVal nt As Integer)
        Dim tf As Integer
        Dim tt As Integer

        If nf = nt Then Return
        '
        '   Move nf to become nt.  If it's current tower is not fixed
        '       make sure that the root of its permed row isn't lost.
        '
        tf = nf \ 3
        tt = nt \ 3
        If tf <> tt Then
            '
            '   Move the contents of tower tf into tt unless the 
            '       color in nf can be overlaid.
            SwapTowers(tf, tt)
            nf = tt * 3 + (nf Mod 3)
        End If
        '
        '   At this point, nf should be overlaying nt or not been changed 
        '   at all.  nt should also be determining nf's row permutation now.
        '
        If nf = nt Then Return
        SwapColumns(nf, nt)
    End Sub

    ''' <summary>
    ''' OldDigit of row r1 serves as scratch space and is overwritten.
    ''' </summary>
    Private Sub SwapRows(ByVal r1 As Integer, ByVal r2 As Integer)
        Dim bx As Boolean
        Dim cx1 As Integer
        Dim cx2 As Integer
        Dim cx As Integer

        For cx = 0 To 8
            cx1 = r1 * 9 + cx
            cx2 = r2 * 9 + cx
            Cells(cx1).OldDigit = Cells(cx1).Digit
            Cells(cx1).Digit = Cells(cx2).Digit
            Cells(cx2).Digit = Cells(cx1).OldDigit
        Next
        ' The fixed flags travel with the rows, so a settled row keeps its mark at its new
        ' position.
        bx = RowFixed(r1)
        RowFixed(r1) = RowFixed(r2)
        RowFixed(r2) = bx
    End Sub

    Private Sub SwapColumns(ByVal c1 As Integer, ByVal c2 As Integer)
        Dim bx As Boolean
        Dim cx1 As Integer
        Dim cx2 As Integer
        Dim rx As Integer

        For rx = 0 To 8
            cx1 = rx * 9 + c1
            cx2 = rx * 9 + c2
            Cells(cx1).OldDigit = Cells(cx1).Digit
            Cells(cx1).Digit = Cells(cx2).Digit
            Cells(cx2).Digit = Cells(cx1).OldDigit
        Next
        bx = ColFixed(c1)
        ColFixed(c1) = ColFixed(c2)
        ColFixed(c2) = bx
    End Sub

    Private Sub SwapFloors(ByVal n1 As Integer, ByVal n2 As Integer)
        Dim cx1 As Integer

        For cx1 = 0 To 2
            SwapRows(n1 * 3 + cx1, n2 * 3 + cx1)
        Next
    End Sub

    Private Sub SwapTowers(ByVal n1 As Integer, ByVal n2 As Integer)
        Dim cx1 As Integer

        For cx1 = 0 To 2
            SwapColumns(n1 * 3 + cx1, n2 * 3 + cx1)
        Next
    End Sub

    ''' <summary>
    ''' Transposes the grid. Every digit is saved into OldDigit first, because the in-place loop
    ''' would otherwise read cells it has already overwritten. The fixed flags are not transposed.
    ''' Only Optimize calls this, while every flag is still clear.
    ''' </summary>
    Private Sub SwapRowsCols()
        Dim rx As Integer
        Dim cx As Integer

        For cx = 0 To 80
            Cells(cx).OldDigit = Cells(cx).Digit
        Next
        For cx = 0 To 8
            For rx = 0 To 8
                Cells(rx * 9 + cx).Digit = Cells(cx * 9 + rx).OldDigit
            Next
        Next
    End Sub

    '   RowLowestPermutation evaluates the digit values in each row.  It then
    '   stuffs a 3 digit value into lowest that reflects the highest value
    '   (3-filled) in the farthest left tower to the lowest value (1-filled) 
    '   in the right tower.
    Private Function RowLowestPermutation(ByVal rx As Integer) As Integer
        Dim x0 As Integer
        Dim x1 As Integer
        Dim x2 As Integer

        x0 = TowerLowestPermutation(0, rx)
        x1 = TowerLowestPermutation(1, rx)
        x2 = TowerLowestPermutation(2, rx)
        If (TowersFixed(0) = False) And (x0 > x1) Then Swap(x0, x1)
        If (TowersFixed(2) = False) And (x1 > x2) Then
            Swap(x1, x2)
            If (TowersFixed(0) = False) And (x0 > x1) Then Swap(x0, x1)
        End If
        ' Each tower value is 0 to 7, so the decimal packing compares tower by tower. Towers
        ' reading 7, 0 and 1 sort to 0, 1, 7 and give 17.
        Return (x0 * 100) + (x1 * 10) + x2
    End Function

    Private Function ColLowestPermutation(ByVal cx As Integer) As Integer
        Dim r0 As Integer
        Dim r1 As Integer
        Dim r2 As Integer

        r0 = FloorLowestPermutation(0, cx)
        r1 = FloorLowestPermutation(1, cx)
        r2 = FloorLowestPermutation(2, cx)
        If (FloorsFixed(0) = False) And (r0 > r1) Then Swap(r0, r1)
        If (FloorsFixed(2) = False) And (r1 > r2) Then
            Swap(r1, r2)
            If (FloorsFixed(0) = False) And (r0 > r1) Then Swap(r0, r1)
        End If
        Return (r0 * 100) + (r1 * 10) + r2
    End Function

    Private Sub Swap(ByRef d1 As Integer, ByRef d2 As Integer)
        Dim tp As Integer
        tp = d1
        d1 = d2
        d2 = tp
    End Sub

    ''' <summary>
    ''' Counts the non-blank cells, 0 to 3, of tower tx in row index.
    ''' </summary>
    Private Function TowerFillCount(ByVal tx As Integer, ByVal index As Integer) As Integer
        Dim r0 As Integer
        Dim cx As Integer

        TowerFillCount = 0
        r0 = tx * 3
        cx = index * 9 + r0
        If Cells(cx).Digit > 0 Then TowerFillCount += 1
        If Cells(cx + 1).Digit > 0 Then TowerFillCount += 1
        If Cells(cx + 2).Digit > 0 Then TowerFillCount += 1
    End Function

    ''' <summary>
    ''' Parameter cx is the floor and index the column. Works like TowerLowestPermutation down the
    ''' column, guarded by the first and last row of the floor. Filled, blank, filled reads 101 = 5
    ''' and sorts to 011 = 3 when unfixed.
    ''' </summary>
    Private Function FloorLowestPermutation(ByVal cx As Integer, ByVal index As Integer) As Integer
        Dim r0 As Integer
        Dim cx0 As Integer
        Dim b0 As Integer
        Dim b1 As Integer
        Dim b2 As Integer

        r0 = cx * 3
        cx0 = r0 * 9 + index
        b0 = 0
        b1 = 0
        b2 = 0
        If Cells(cx0).Digit > 0 Then b0 = 1
        If Cells(cx0 + 9).Digit > 0 Then b1 = 1
        If Cells(cx0 + 18).Digit > 0 Then b2 = 1
        If (b0 > b1) And (Not RowFixed(r0)) Then Swap(b0, b1)
        If (b1 > b2) And (Not RowFixed(r0 + 2)) Then
            Swap(b1, b2)
            If (b0 > b1) And (Not RowFixed(r0)) Then Swap(b0, b1)
        End If
        Return b0 * 4 + b1 * 2 + b2
    End Function

    ''' <summary>
    ''' Packs the filled cells of one tower in row index as bits, leftmost highest, after pushing
    ''' filled cells right. Filled, blank, blank reads 100 = 4 and becomes 001 = 1 when unfixed, so
    ''' a lower value means blanks further left.
    ''' </summary>
    Private Function TowerLowestPermutation(ByVal tx As Integer, ByVal index As Integer) As Integer
        Dim x0 As Integer
        Dim cx0 As Integer
        Dim c0 As Integer
        Dim c1 As Integer
        Dim c2 As Integer

        x0 = tx * 3
        cx0 = index * 9 + (tx * 3)
        c0 = 0
        c1 = 0
        c2 = 0
        If Cells(cx0).Digit > 0 Then c0 = 1
        If Cells(cx0 + 1).Digit > 0 Then c1 = 1
        If Cells(cx0 + 2).Digit > 0 Then c2 = 1
        ' Three compare-swaps fully sort three bits: first pair, second pair, then the first pair
        ' again only if the second one moved. Each swap is allowed only while its guarding column
        ' flag is clear.
        If (c0 > c1) And (Not ColFixed(x0)) Then Swap(c0, c1)
        If (c1 > c2) And (Not ColFixed(x0 + 2)) Then
            Swap(c1, c2)
            If (c0 > c1) And (Not ColFixed(x0)) Then Swap(c0, c1)
        End If
        Return c0 * 4 + c1 * 2 + c2
    End Function
End Class
End Namespace
