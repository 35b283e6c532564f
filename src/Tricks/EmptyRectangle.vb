' Finds single-digit Empty Rectangle eliminations. A row or column unit with exactly two available
' candidates of a digit forms the pair. A box in the same stack or band as one pair cell is then
' tested: its other candidates of the digit must all lie on one crossing line. If so, the
' candidate where that line meets the other pair cell's line is eliminated. Performed scans rows
' and then columns. IsRowER and IsColER try both pair cells and both boxes, ERRowForCol and
' ERColForRow test a box, and ReportER logs, highlights and eliminates.
#Region "Imports"


#End Region

Namespace Tricks
Public NotInheritable Class EmptyRectangle
    Inherits Trick

    Public Sub New(ByVal g As Grid, ByVal n As Integer)

        MyBase.New(g, n, "Empty Rectangle", "ER", 140, True, 2)
        Enabled = True
        DefaultEnabled = True

        IsElimination = True

        ' Set characteristics.
        IsSingleDigit = True
        IsPattern = True

        SearchBreak = True
        Description = "A conjugate pair in a row or column is weakly connected at one end to a box " & _
          "with all candidates confined to 1 row and 1 column, leaving an empty rectangle in the other " & _
          "4 cells."
    End Sub


    ''' <summary>
    ''' Each call makes at most one elimination: the first pattern found returns True at once, with
    ''' rows searched before columns, and any further patterns are left for a later call.
    ''' </summary>
    Protected Overrides Function Performed() As Boolean
        ' Identify the containing unit.
        For Each rw As House In Grid.Rows.Houses
            For Each rwb As Unit In rw.Units
                If IsRowER(rwb) Then
                    Return True
                End If
            Next rwb
        Next rw
        For Each cl As House In Grid.Columns.Houses
            For Each clb As Unit In cl.Units
                If IsColER(clb) Then
                    Return True
                End If
            Next clb
        Next cl
        Return False
    End Function

    ''' <summary>
    ''' Tries four boxes in order (the two other boxes in c1's stack, then the two in c2's stack)
    ''' and returns on the first that yields an available target.
    ''' </summary>
    Private Function IsRowER(ByVal un As Unit) As Boolean

        ' The unit holds one digit's candidates for a row, so exactly two available ones make a
        ' conjugate pair: one of c1 and c2 must hold the digit.
        If un.SolverHash.Count <> 2 Then Return False
        Dim i, j, c1Bx As Integer
        Dim c1 As Candidate = un.Candidates(un.SolverHash.Members(0))
        Dim c2 As Candidate = un.Candidates(un.SolverHash.Members(1))

        ' Pairs inside one box are skipped, so c1 and c2 always lie in different stacks and in
        ' different columns.
        If c1.Cell.Box.Index = c2.Cell.Box.Index Then Return False

        ' i and j are the other two boxes in c1's stack (box column); for example box 4 gives 1
        ' and 7, and box 6 gives 0 and 3.
        Select Case c1.Cell.Box.Index
            Case 0, 1, 2
                i = c1.Cell.Box.Index + 3
                j = c1.Cell.Box.Index + 6
            Case 3, 4, 5
                i = c1.Cell.Box.Index - 3
                j = c1.Cell.Box.Index + 3
            Case 6, 7, 8
                i = c1.Cell.Box.Index - 6
                j = c1.Cell.Box.Index - 3
        End Select

        c1Bx = i
        ' r1 is the single row holding the box's digit outside c1's column. If c2 is false, c1 is
        ' true and clears c1's column in the box, which forces the digit onto row r1. If c2 is
        ' true, c2's column is blocked. Either way, the cell at row r1 in c2's column cannot hold
        ' the digit.
        Dim r1 As Integer = ERRowForCol(c1Bx, un.Index, c1)
        Dim vc1 As Candidate
        If r1 >= 0 Then
            vc1 = Grid.Rows.Houses(r1).Cells(c2.Cell.Col.Index).Candidates(un.Index)
            If vc1.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc1, r1, c1.Cell.Col.Index)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Rows.Houses(r1))
                Return True
            End If
        End If
        ' Second box in c1's stack, given the same test.
        c1Bx = j
        r1 = ERRowForCol(c1Bx, un.Index, c1)
        If r1 >= 0 Then
            vc1 = Grid.Rows.Houses(r1).Cells(c2.Cell.Col.Index).Candidates(un.Index)
            If vc1.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc1, r1, c1.Cell.Col.Index)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Rows.Houses(r1))
                Return True
            End If
        End If

        ' The same two tests with the roles swapped: boxes in c2's stack, clearing c2's column and
        ' targeting the cell in c1's column.
        Select Case c2.Cell.Box.Index
            Case 0, 1, 2
                i = c2.Cell.Box.Index + 3
                j = c2.Cell.Box.Index + 6
            Case 3, 4, 5
                i = c2.Cell.Box.Index - 3
                j = c2.Cell.Box.Index + 3
            Case 6, 7, 8
                i = c2.Cell.Box.Index - 6
                j = c2.Cell.Box.Index - 3
        End Select
        c1Bx = i
        r1 = ERRowForCol(c1Bx, un.Index, c2)
        Dim vc2 As Candidate
        If r1 >= 0 Then
            vc2 = Grid.Rows.Houses(r1).Cells(c1.Cell.Col.Index).Candidates(un.Index)
            If vc2.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc2, r1, c2.Cell.Col.Index)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Rows.Houses(r1))
                Return True
            End If
        End If
        c1Bx = j
        r1 = ERRowForCol(c1Bx, un.Index, c2)
        If r1 >= 0 Then
            vc2 = Grid.Rows.Houses(r1).Cells(c1.Cell.Col.Index).Candidates(un.Index)
            If vc2.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc2, r1, c2.Cell.Col.Index)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Col)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Rows.Houses(r1))
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Transposed form of IsRowER: the pair lies in a column, the boxes are the other two in the
    ''' same band (box row), and the target sits where the box's single column meets the other pair
    ''' cell's row.
    ''' </summary>
    Private Function IsColER(ByVal un As Unit) As Boolean

        If un.SolverHash.Count <> 2 Then Return False
        Dim i, j, c1Bx As Integer
        Dim c1 As Candidate = un.Candidates(un.SolverHash.Members(0))
        Dim c2 As Candidate = un.Candidates(un.SolverHash.Members(1))

        If c1.Cell.Box.Index = c2.Cell.Box.Index Then Return False

        ' i and j are the other two boxes in c1's band; for example box 4 gives 3 and 5, and box 2
        ' gives 0 and 1.
        Select Case c1.Cell.Box.Index
            Case 0, 3, 6
                i = c1.Cell.Box.Index + 1
                j = c1.Cell.Box.Index + 2
            Case 1, 4, 7
                i = c1.Cell.Box.Index - 1
                j = c1.Cell.Box.Index + 1
            Case 2, 5, 8
                i = c1.Cell.Box.Index - 2
                j = c1.Cell.Box.Index - 1
        End Select

        c1Bx = i
        Dim c1Ax As Integer = ERColForRow(c1Bx, un.Index, c1)
        Dim vc1 As Candidate
        If c1Ax >= 0 Then
            vc1 = Grid.Columns.Houses(c1Ax).Cells(c2.Cell.Row.Index).Candidates(un.Index)
            If vc1.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc1, c1.Cell.Col.Index, c1Ax)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Columns.Houses(c1Ax))
                Return True
            End If
        End If

        c1Bx = j
        c1Ax = ERColForRow(c1Bx, un.Index, c1)
        If c1Ax >= 0 Then
            vc1 = Grid.Columns.Houses(c1Ax).Cells(c2.Cell.Row.Index).Candidates(un.Index)
            If vc1.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc1, c1.Cell.Col.Index, c1Ax)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Columns.Houses(c1Ax))
                Return True
            End If
        End If

        Select Case c2.Cell.Box.Index
            Case 0, 3, 6
                i = c2.Cell.Box.Index + 1
                j = c2.Cell.Box.Index + 2
            Case 1, 4, 7
                i = c2.Cell.Box.Index - 1
                j = c2.Cell.Box.Index + 1
            Case 2, 5, 8
                i = c2.Cell.Box.Index - 2
                j = c2.Cell.Box.Index - 1
        End Select
        c1Bx = i
        ' The target for c2's boxes lies in c1's row, mirroring the c1 case above.
        c1Ax = ERColForRow(c1Bx, un.Index, c2)
        Dim vc2 As Candidate
        If c1Ax >= 0 Then
            vc2 = Grid.Columns.Houses(c1Ax).Cells(c1.Cell.Row.Index).Candidates(un.Index)
            If vc2.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc2, c2.Cell.Col.Index, c1Ax)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Columns.Houses(c1Ax))
                Return True
            End If
        End If

        c1Bx = j
        c1Ax = ERColForRow(c1Bx, un.Index, c2)
        If c1Ax >= 0 Then
            vc2 = Grid.Columns.Houses(c1Ax).Cells(c1.Cell.Row.Index).Candidates(un.Index)
            If vc2.SolverAvailable Then
                ReportER(c1, c2, c1Bx, vc2, c2.Cell.Col.Index, c1Ax)
                Grid.Rounds.Current.Highlights.AddHouse(c2.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(c1.Cell.Row)
                Grid.Rounds.Current.Highlights.AddHouse(Grid.Columns.Houses(c1Ax))
                Return True
            End If
        End If

        Return False
    End Function

    Private Sub ReportER(ByVal c1 As Candidate, ByVal c2 As Candidate, ByVal bx As Integer, ByVal vc As Candidate, ByVal rx As Integer, ByVal cx As Integer)

        ' vc.Index selects the same digit unit that ERRowForCol or ERColForRow tested for this
        ' box.
        Dim bu As Unit = Grid.Boxes.Houses(bx).Units(vc.Index)
        Grid.Rounds.Current.SetTrick(Me, New LogItem(c1, c2, bu, vc), True)
        Grid.Rounds.Current.Highlights.AddGroupA(c1)
        Grid.Rounds.Current.Highlights.AddGroupB(c2)
        ' The branch is chosen by which pair cell shares a row or column with vc. Box candidates
        ' on the other pair cell's line get the same group as the cell sharing vc's line, and the
        ' rest get the opposite group, so the groups alternate along the chain. In the row case vc
        ' lies in another band, so only the column branches can match.
        If vc.Cell.Row.Index = c1.Cell.Row.Index Then
            For Each c As Candidate In bu.Candidates
                If c.SolverAvailable Then
                    If c.Cell.Row.Index = c2.Cell.Row.Index Then
                        Grid.Rounds.Current.Highlights.AddGroupA(c)
                    Else
                        Grid.Rounds.Current.Highlights.AddGroupB(c)
                    End If
                End If
            Next c
        ElseIf vc.Cell.Row.Index = c2.Cell.Row.Index Then
            For Each c As Candidate In bu.Candidates
                If c.SolverAvailable Then
                    If c.Cell.Row.Index = c1.Cell.Row.Index Then
                        Grid.Rounds.Current.Highlights.AddGroupB(c)
                    Else
                        Grid.Rounds.Current.Highlights.AddGroupA(c)
                    End If
                End If
            Next c
        ElseIf vc.Cell.Col.Index = c1.Cell.Col.Index Then
            For Each c As Candidate In bu.Candidates
                If c.SolverAvailable Then
                    If c.Cell.Col.Index = c2.Cell.Col.Index Then
                        Grid.Rounds.Current.Highlights.AddGroupA(c)
                    Else
                        Grid.Rounds.Current.Highlights.AddGroupB(c)
                    End If
                End If
            Next c
        ElseIf vc.Cell.Col.Index = c2.Cell.Col.Index Then
            For Each c As Candidate In bu.Candidates
                If c.SolverAvailable Then
                    If c.Cell.Col.Index = c1.Cell.Col.Index Then
                        Grid.Rounds.Current.Highlights.AddGroupB(c)
                    Else
                        Grid.Rounds.Current.Highlights.AddGroupA(c)
                    End If
                End If
            Next c
        End If

        ' vc lies in the other pair cell's stack or band, outside the box, so eliminating it
        ' leaves the box candidates highlighted above unchanged.
        vc.Eliminate(True)
    End Sub

    Private Function ERRowForCol(ByVal bx As Integer, ByVal dg As Integer, ByVal c1 As Candidate) As Integer
        ' Looks for a row corresponding to a specific column in which the candidate is found in the same box and is 
        ' not available to be eliminated. Returns the row if this condition is met, in addition to there being only 
        ' one such row; otherwise -1.

        Dim u As Unit = Grid.Boxes.Houses(bx).Units(dg)
        ERRowForCol = -1
        ' A box unit with Requires of zero or more is rejected outright.
        If u.Requires >= 0 Then Return -1

        ' Candidates in c1's column are ignored because that is the line c1 clears. Example: with
        ' c1 in column 4 and the box's available candidates at (0,4), (1,3) and (1,5), the result
        ' is 1. An extra candidate at (2,3) gives -1, and if every candidate lies in column 4 the
        ' result stays -1.
        For Each vc As Candidate In u.Candidates
            If vc.Cell.Col.Index <> c1.Cell.Col.Index AndAlso vc.SolverAvailable Then
                If ERRowForCol = -1 Then
                    ERRowForCol = vc.Cell.Row.Index
                ElseIf vc.Cell.Row.Index <> ERRowForCol Then
                    Return -1
                End If
            End If
        Next vc

    End Function

    Private Function ERColForRow(ByVal bx As Integer, ByVal dg As Integer, ByVal c1 As Candidate) As Integer
        ' Looks for a column corresponding to a specific row in which the candidate is found in the same box and is 
        ' not available to be eliminated. Returns the column if this condition is met, in addition to there being only 
        ' one such column; otherwise -1.

        Dim u As Unit = Grid.Boxes.Houses(bx).Units(dg)
        ERColForRow = -1
        If u.Requires >= 0 Then Return -1

        ' Mirrors ERRowForCol with rows and columns swapped: candidates in c1's row are ignored,
        ' and the rest must share one column.
        For Each vc As Candidate In u.Candidates
            If vc.Cell.Row.Index <> c1.Cell.Row.Index AndAlso vc.SolverAvailable Then
                If ERColForRow = -1 Then
                    ERColForRow = vc.Cell.Col.Index
                ElseIf vc.Cell.Col.Index <> ERColForRow Then
                    Return -1
                End If
            End If
        Next vc

    End Function

#Region "Log Entry"

    ''' <summary>
    ''' Holds only the cell names, box name and digit symbol, read when the pattern is reported, so
    ''' the text does not depend on later grid state.
    ''' </summary>
    Public NotInheritable Class LogItem
        Inherits LogEntry

        Private Name1, Name2, UnitName, Val As String

        Public Sub New(ByVal c1 As Candidate, ByVal c2 As Candidate, ByVal bu As Unit, ByVal vc As Candidate)
            Name1 = c1.Cell.Name
            Name2 = c2.Cell.Name
            UnitName = bu.Name
            Val = c1.Number.Symbol
            ' Marks the pair's digit as affected, using the candidate's Index as the flag
            ' position.
            ValuesAffected(c1.Index) = True
        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get
                Return "Cells " & Name1 & " and " & Name2 & " trigger an Empty Rectangle in " & UnitName & "."
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Empty Rectangle found in " & UnitName
            End Get
        End Property

    End Class

#End Region

End Class
End Namespace
