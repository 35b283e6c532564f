''' <summary>
''' Enumerates every way to place nine cells on the 9x9 grid with exactly one cell in each row,
''' column and box, keeping only placements the grid's extra houses allow. Six nested loops each
''' pick one of six orderings of three positions: three orderings fix row order inside the bands,
''' three fix column order inside the stacks, giving 6^6 = 46656 candidates. GetPos1, GetPos2 and
''' GetPos3 turn an ordering number into offsets. ViolatesExtraConstraints filters candidates for
''' variant grids, and HasDiagonalConnections feeds NonDADCount.
''' </summary>
Public Class Patterns
    Implements System.Collections.IEnumerable

    Public Items As New ArrayList
    ''' <summary>
    ''' Counts accepted patterns for which HasDiagonalConnections returns False.
    ''' </summary>
    Public NonDADCount As Integer = 0

    Public Sub New(ByVal gd As Grid)
        For p0 As Integer = 1 To 6
            Dim s0pos1 As Integer = GetPos1(0, p0)
            Dim s0pos2 As Integer = GetPos2(0, p0)
            Dim s0pos3 As Integer = GetPos3(0, p0)
            For p3 As Integer = 1 To 6
                Dim s3pos1 As Integer = GetPos1(3, p3)
                Dim s3pos2 As Integer = GetPos2(3, p3)
                Dim s3pos3 As Integer = GetPos3(3, p3)
                For p6 As Integer = 1 To 6
                    Dim s6pos1 As Integer = GetPos1(6, p6)
                    Dim s6pos2 As Integer = GetPos2(6, p6)
                    Dim s6pos3 As Integer = GetPos3(6, p6)
                    For pA As Integer = 1 To 6
                        Dim sApos1 As Integer = GetPos1(0, pA)
                        Dim sApos2 As Integer = GetPos2(0, pA)
                        Dim sApos3 As Integer = GetPos3(0, pA)
                        For pB As Integer = 1 To 6
                            Dim sBpos1 As Integer = GetPos1(3, pB)
                            Dim sBpos2 As Integer = GetPos2(3, pB)
                            Dim sBpos3 As Integer = GetPos3(3, pB)
                            For pC As Integer = 1 To 6
                                Dim sCpos1 As Integer = GetPos1(6, pC)
                                Dim sCpos2 As Integer = GetPos2(6, pC)
                                Dim sCpos3 As Integer = GetPos3(6, pC)
                                Dim bm As BitMask = New BitMask(False)
                                ' The bit index is row * 9 + column. In each band the three rows,
                                ' ordered by p0, p3 or p6, take their column from stacks A, B and
                                ' C in turn. Each stack's three columns, ordered by pA, pB or pC,
                                ' go to the three bands, so no row, column or box is used twice.
                                bm(s0pos1 * 9 + sApos1) = True
                                bm(s0pos2 * 9 + sBpos1) = True
                                bm(s0pos3 * 9 + sCpos1) = True
                                bm(s3pos1 * 9 + sApos2) = True
                                bm(s3pos2 * 9 + sBpos2) = True
                                bm(s3pos3 * 9 + sCpos2) = True
                                bm(s6pos1 * 9 + sApos3) = True
                                bm(s6pos2 * 9 + sBpos3) = True
                                bm(s6pos3 * 9 + sCpos3) = True
                                If Not ViolatesExtraConstraints(bm, gd) Then
                                    Items.Add(bm)
                                    If Not HasDiagonalConnections(bm) Then
                                        NonDADCount += 1
                                    End If
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Together the three functions map orderings 1 to 6 to offsets (pos1, pos2, pos3) of (0,1,2),
    ''' (0,2,1), (1,0,2), (1,2,0), (2,0,1) and (2,1,0), each added to StartPos; other numbers fall
    ''' through and return 0.
    ''' </summary>
    Private Function GetPos1(ByVal StartPos As Integer, ByVal Permutation As Integer) As Integer
        Select Case Permutation
            Case 1, 2 : Return StartPos
            Case 3, 4 : Return StartPos + 1
            Case 5, 6 : Return StartPos + 2
        End Select
    End Function
    Private Function GetPos2(ByVal StartPos As Integer, ByVal Permutation As Integer) As Integer
        Select Case Permutation
            Case 3, 5 : Return StartPos
            Case 1, 6 : Return StartPos + 1
            Case 2, 4 : Return StartPos + 2
        End Select
    End Function
    Private Function GetPos3(ByVal StartPos As Integer, ByVal Permutation As Integer) As Integer
        Select Case Permutation
            Case 4, 6 : Return StartPos
            Case 2, 5 : Return StartPos + 1
            Case 1, 3 : Return StartPos + 2
        End Select
    End Function
    ''' <summary>
    ''' Standard grids accept every pattern. Otherwise active houses from index 27 onward are
    ''' checked, and a pattern is rejected when any of them contains two or more of its cells.
    ''' </summary>
    Private Function ViolatesExtraConstraints(ByVal bm As BitMask, ByVal gd As Grid) As Boolean
        If gd.Variation = Variation.Standard Then Return False
        For h As Integer = 27 To gd.ActiveHouses.Count - 1
            Dim hs As House = gd.ActiveHouses(h)
            If hs.CellMask.And(bm).Count > 1 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Only cells yielded one after another by the mask's enumeration are compared; with index row
    ''' * 9 + column, a gap of 8 or 10 is one row and one column apart, e.g. 12 with 20 or 22.
    ''' </summary>
    Private Function HasDiagonalConnections(ByVal bm As BitMask) As Boolean
        Dim prev As Integer = -1
        For Each n As Integer In bm
            If prev >= 0 Then
                If n - prev = 8 Then Return True
                If n - prev = 10 Then Return True
            End If
            prev = n
        Next
        Return False
    End Function

    ReadOnly Property Count() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class
