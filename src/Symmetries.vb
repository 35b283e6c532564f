''' <summary>
''' Builds the ten symmetry classes of a 9 by 9 grid once, each as a partition of the 81 cell
''' indices into orbits, and reports which class the current givens follow. Cell indices are read as
''' 9x + y with x the row, so 40 is the centre. The constructor fills Classes 0 to 9 and then builds
''' each class's reverse index; Current tests single mirrors and the 180 degree rotation first and
''' then steps up to the larger groups made from their orbits.
''' </summary>
Public Class Symmetries

    Public Count As Integer = 10
    Public Grid As Grid
    Public Classes(9) As SymmetryClass
    Public Full, Rot2, Rot4, MHor, MVer, MHnV, MDgU, MDgD, MDgB, None As SymmetryClass

    Public Sub New(ByVal g As Grid)
        Grid = g
        ' Call order is free since each Create method writes its own Classes slot, but all ten
        ' must exist before the reverse-index loop runs.
        CreateFull() : CreateMDgB() : CreateMDgD() : CreateMDgU() : CreateMHnV()
        CreateMHor() : CreateMVer() : CreateNone() : CreateRot2() : CreateRot4()
        For cnt As Integer = 0 To Count - 1
            Classes(cnt).InitReverseIndices()
        Next cnt
    End Sub

    Private Sub CreateFull()
        ' Orbits under all rotations and mirrors: the centre, eight 4-cell sets on the middle row,
        ' middle column and both diagonals, and six 8-cell sets, covering 1 + 32 + 48 = 81 cells.
        Full = New SymmetryClass("Full Dihedral", "Full", 1, 15, Grid)
        Classes(0) = Full
        Full.Sets(0) = New SymmetrySet(40)
        Full.Sets(1) = New SymmetrySet(0, 8, 72, 80)
        Full.Sets(2) = New SymmetrySet(10, 16, 64, 70)
        Full.Sets(3) = New SymmetrySet(20, 24, 56, 60)
        Full.Sets(4) = New SymmetrySet(30, 32, 48, 50)
        Full.Sets(5) = New SymmetrySet(4, 36, 44, 76)
        Full.Sets(6) = New SymmetrySet(13, 37, 43, 67)
        Full.Sets(7) = New SymmetrySet(22, 38, 42, 58)
        Full.Sets(8) = New SymmetrySet(31, 39, 41, 49)
        Full.Sets(9) = New SymmetrySet(1, 7, 9, 17, 63, 71, 73, 79)
        Full.Sets(10) = New SymmetrySet(2, 6, 18, 26, 54, 62, 74, 78)
        Full.Sets(11) = New SymmetrySet(3, 5, 27, 35, 45, 53, 75, 77)
        Full.Sets(12) = New SymmetrySet(11, 15, 19, 25, 55, 61, 65, 69)
        Full.Sets(13) = New SymmetrySet(12, 14, 28, 34, 46, 52, 66, 68)
        Full.Sets(14) = New SymmetrySet(21, 23, 29, 33, 47, 51, 57, 59)
    End Sub

    Private Sub CreateRot2()
        Rot2 = New SymmetryClass("Rotational 180 degrees", "180 Degrees", 5, 41, Grid)
        Classes(1) = Rot2
        Rot2.Sets(0) = New SymmetrySet(40)
        ' Pairs each cell with 80 - i, the cell rotated 180 degrees about the centre; e.g. 0 with
        ' 80 and 39 with 41, giving 40 pairs plus the centre.
        For i As Integer = 0 To 39
            Rot2.Sets(i + 1) = New SymmetrySet(i, 80 - i)
        Next i
    End Sub

    Private Sub CreateRot4()
        Rot4 = New SymmetryClass("Full Rotational", "Full Rotational", 2, 21, Grid)
        Classes(2) = Rot4
        ' Orbits under quarter turns: the centre and twenty 4-cell sets, e.g. 1, 17, 79, 63 are
        ' row 0 column 1 turned three times in a row.
        Rot4.Sets(0) = New SymmetrySet(40)
        Rot4.Sets(1) = New SymmetrySet(0, 8, 72, 80)
        Rot4.Sets(2) = New SymmetrySet(10, 16, 64, 70)
        Rot4.Sets(3) = New SymmetrySet(20, 24, 56, 60)
        Rot4.Sets(4) = New SymmetrySet(30, 32, 48, 50)
        Rot4.Sets(5) = New SymmetrySet(4, 36, 44, 76)
        Rot4.Sets(6) = New SymmetrySet(13, 37, 43, 67)
        Rot4.Sets(7) = New SymmetrySet(22, 38, 42, 58)
        Rot4.Sets(8) = New SymmetrySet(31, 39, 41, 49)
        Rot4.Sets(9) = New SymmetrySet(1, 17, 63, 79)
        Rot4.Sets(10) = New SymmetrySet(2, 26, 54, 78)
        Rot4.Sets(11) = New SymmetrySet(3, 35, 45, 77)
        Rot4.Sets(12) = New SymmetrySet(5, 27, 53, 75)
        Rot4.Sets(13) = New SymmetrySet(6, 18, 62, 74)
        Rot4.Sets(14) = New SymmetrySet(7, 9, 71, 73)
        Rot4.Sets(15) = New SymmetrySet(11, 25, 55, 69)
        Rot4.Sets(16) = New SymmetrySet(12, 34, 46, 68)
        Rot4.Sets(17) = New SymmetrySet(14, 28, 52, 66)
        Rot4.Sets(18) = New SymmetrySet(15, 19, 61, 65)
        Rot4.Sets(19) = New SymmetrySet(21, 33, 47, 59)
        Rot4.Sets(20) = New SymmetrySet(23, 29, 51, 57)
    End Sub

    Private Sub CreateMHor()
        MHor = New SymmetryClass("Horizontal Reflection", "Horizontal", 6, 45, Grid)
        Classes(3) = MHor
        Dim cnt As Integer
        For x As Integer = 0 To 4
            For y As Integer = 0 To 8
                ' Row x pairs with row 8 - x in the same column; row 4 maps to itself, so its nine
                ' cells become singletons, giving 36 pairs plus 9 singletons.
                Dim i As Integer = x * 9 + y
                Dim j As Integer = 72 - x * 9 + y
                If i = j Then
                    MHor.Sets(cnt) = New SymmetrySet(i)
                Else
                    MHor.Sets(cnt) = New SymmetrySet(i, j)
                End If
                cnt += 1
            Next y
        Next x
    End Sub

    Private Sub CreateMVer()
        MVer = New SymmetryClass("Vertical Reflection", "Vertical", 6, 45, Grid)
        Classes(4) = MVer
        Dim cnt As Integer
        For x As Integer = 0 To 8
            For y As Integer = 0 To 4
                Dim i As Integer = x * 9 + y
                ' Column y pairs with column 8 - y in the same row; column 4 gives the nine
                ' singletons.
                Dim j As Integer = x * 9 + 8 - y
                If i = j Then
                    MVer.Sets(cnt) = New SymmetrySet(i)
                Else
                    MVer.Sets(cnt) = New SymmetrySet(i, j)
                End If
                cnt += 1
            Next y
        Next x
    End Sub

    Private Sub CreateMHnV()
        MHnV = New SymmetryClass("Horizontal + Vertical Reflection", "Horizontal + Vertical", 3, 25, Grid)
        Classes(5) = MHnV
        ' Union of both mirrors: the centre, eight pairs on the middle row and column, and sixteen
        ' 4-cell sets such as 0, 8, 72, 80.
        MHnV.Sets(0) = New SymmetrySet(40)
        MHnV.Sets(1) = New SymmetrySet(4, 76)
        MHnV.Sets(2) = New SymmetrySet(13, 67)
        MHnV.Sets(3) = New SymmetrySet(22, 58)
        MHnV.Sets(4) = New SymmetrySet(31, 49)
        MHnV.Sets(5) = New SymmetrySet(36, 44)
        MHnV.Sets(6) = New SymmetrySet(37, 43)
        MHnV.Sets(7) = New SymmetrySet(38, 42)
        MHnV.Sets(8) = New SymmetrySet(39, 41)
        MHnV.Sets(9) = New SymmetrySet(0, 8, 72, 80)
        MHnV.Sets(10) = New SymmetrySet(9, 17, 63, 71)
        MHnV.Sets(11) = New SymmetrySet(18, 26, 54, 62)
        MHnV.Sets(12) = New SymmetrySet(27, 35, 45, 53)
        MHnV.Sets(13) = New SymmetrySet(1, 7, 73, 79)
        MHnV.Sets(14) = New SymmetrySet(10, 16, 64, 70)
        MHnV.Sets(15) = New SymmetrySet(19, 25, 55, 61)
        MHnV.Sets(16) = New SymmetrySet(28, 34, 46, 52)
        MHnV.Sets(17) = New SymmetrySet(2, 6, 74, 78)
        MHnV.Sets(18) = New SymmetrySet(11, 15, 65, 69)
        MHnV.Sets(19) = New SymmetrySet(20, 24, 56, 60)
        MHnV.Sets(20) = New SymmetrySet(29, 33, 47, 51)
        MHnV.Sets(21) = New SymmetrySet(3, 5, 75, 77)
        MHnV.Sets(22) = New SymmetrySet(12, 14, 66, 68)
        MHnV.Sets(23) = New SymmetrySet(21, 23, 57, 59)
        MHnV.Sets(24) = New SymmetrySet(30, 32, 48, 50)
    End Sub

    Private Sub CreateMDgU()
        MDgU = New SymmetryClass("Diagonal Reflection", "Diagonal Up", 7, 45, Grid)
        Classes(6) = MDgU
        Dim cnt As Integer
        For x As Integer = 0 To 8
            ' Maps row x, column y to row 8 - y, column 8 - x, a mirror across the line x + y = 8;
            ' cells on that line give i = j, e.g. x 0, y 8 gives 8 both times, so there are 9
            ' singletons and 36 pairs, each visited once because y stops at 8 - x.
            For y As Integer = 0 To 8 - x
                Dim i As Integer = x * 9 + y
                Dim j As Integer = 80 - y * 9 - x
                If i = j Then
                    MDgU.Sets(cnt) = New SymmetrySet(i)
                Else
                    MDgU.Sets(cnt) = New SymmetrySet(i, j)
                End If
                cnt += 1
            Next y
        Next x
    End Sub

    Private Sub CreateMDgD()
        MDgD = New SymmetryClass("Antidiagonal Reflection", "Diagonal Down", 7, 45, Grid)
        Classes(7) = MDgD
        Dim cnt As Integer
        For x As Integer = 0 To 8
            ' Starting y at x visits each pair once; j swaps row and column, a mirror across the x
            ' = y line, so the nine cells on that line are singletons.
            For y As Integer = x To 8
                Dim i As Integer = x * 9 + y
                Dim j As Integer = y * 9 + x
                If i = j Then
                    MDgD.Sets(cnt) = New SymmetrySet(i)
                Else
                    MDgD.Sets(cnt) = New SymmetrySet(i, j)
                End If
                cnt += 1
            Next y
        Next x
    End Sub

    Private Sub CreateMDgB()
        MDgB = New SymmetryClass("Diagonal + Antidiagonal Reflection", "Both Diagonals", 4, 25, Grid)
        Classes(8) = MDgB
        ' Union of both diagonal mirrors: the centre, eight pairs on the two diagonals and sixteen
        ' 4-cell sets; e.g. cell 1 goes with 9, 79 and 71.
        MDgB.Sets(0) = New SymmetrySet(40)
        MDgB.Sets(1) = New SymmetrySet(0, 80)
        MDgB.Sets(2) = New SymmetrySet(10, 70)
        MDgB.Sets(3) = New SymmetrySet(20, 60)
        MDgB.Sets(4) = New SymmetrySet(30, 50)
        MDgB.Sets(5) = New SymmetrySet(8, 72)
        MDgB.Sets(6) = New SymmetrySet(16, 64)
        MDgB.Sets(7) = New SymmetrySet(24, 56)
        MDgB.Sets(8) = New SymmetrySet(32, 48)
        MDgB.Sets(9) = New SymmetrySet(1, 9, 71, 79)
        MDgB.Sets(10) = New SymmetrySet(2, 18, 62, 78)
        MDgB.Sets(11) = New SymmetrySet(3, 27, 53, 77)
        MDgB.Sets(12) = New SymmetrySet(4, 36, 44, 76)
        MDgB.Sets(13) = New SymmetrySet(5, 45, 35, 75)
        MDgB.Sets(14) = New SymmetrySet(6, 54, 26, 74)
        MDgB.Sets(15) = New SymmetrySet(7, 63, 17, 73)
        MDgB.Sets(16) = New SymmetrySet(11, 19, 61, 69)
        MDgB.Sets(17) = New SymmetrySet(12, 28, 52, 68)
        MDgB.Sets(18) = New SymmetrySet(13, 37, 43, 67)
        MDgB.Sets(19) = New SymmetrySet(14, 46, 34, 66)
        MDgB.Sets(20) = New SymmetrySet(15, 55, 25, 65)
        MDgB.Sets(21) = New SymmetrySet(21, 29, 51, 59)
        MDgB.Sets(22) = New SymmetrySet(22, 38, 42, 58)
        MDgB.Sets(23) = New SymmetrySet(23, 47, 33, 57)
        MDgB.Sets(24) = New SymmetrySet(31, 39, 41, 49)
    End Sub

    Private Sub CreateNone()
        None = New SymmetryClass("No symmetry", "No symmetry", 0, 81, Grid)
        Classes(9) = None
        ' Every cell forms its own singleton set, 81 in all.
        For i As Integer = 0 To 80
            None.Sets(i) = New SymmetrySet(i)
        Next i
    End Sub

    Public ReadOnly Property Current() As SymmetryClass
        Get
            ' With no givens no class can be judged, so None is returned.
            If Grid.GivenCount = 0 Then Return None
            ' Each branch tests a single mirror or the 180 rotation, then the larger group built
            ' from its orbits, then Full. For example, givens only at cells 0 and 80 fail MHor on
            ' the pair 0, 72 and MVer on 0, 8, pass MDgU and MDgB, and fail Full on the set 0, 8,
            ' 72, 80, so MDgB is returned.
            If MHor.IsActive Then
                If MHnV.IsActive Then
                    If Full.IsActive Then Return Full
                    Return MHnV
                Else
                    Return MHor
                End If
            ElseIf MVer.IsActive Then
                If MHnV.IsActive Then
                    If Full.IsActive Then Return Full
                    Return MHnV
                Else
                    Return MVer
                End If
            ElseIf MDgU.IsActive Then
                If MDgB.IsActive Then
                    If Full.IsActive Then Return Full
                    Return MDgB
                Else
                    Return MDgU
                End If
            ElseIf MDgD.IsActive Then
                If MDgB.IsActive Then
                    If Full.IsActive Then Return Full
                    Return MDgB
                Else
                    Return MDgD
                End If
            ElseIf Rot2.IsActive Then
                ' Rot4 is only considered once every mirror test has failed.
                If Rot4.IsActive Then
                    If Full.IsActive Then Return Full
                    Return Rot4
                Else
                    Return Rot2
                End If
            Else
                Return None
            End If
        End Get
    End Property

End Class
