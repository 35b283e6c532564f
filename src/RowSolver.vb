''' <summary>
''' Solves by backtracking over one Row object per grid row and digit; each must choose the single
''' column where its digit goes in that row. Placing a digit blocks that column for the same digit
''' in the six rows of the other bands. It blocks the whole box segment for the same digit in the
''' two other rows of its band, and that cell for the row's eight other digits. Per-column counts
''' make every block reversible. SolveOnce places the required digits, then searches from
''' FirstRowToSolve.
''' </summary>
Public NotInheritable Class RowSolver

    Inherits SolverBase

#Region "Declarations"

    ''' <summary>
    ''' Indexed as (grid row, digit), matching the lookups in SolveOnce and SaveSolution.
    ''' </summary>
    Public Rows(8, 8) As Row

    ''' <summary>
    ''' The constructor chains the search order as digit 0 in rows 0 to 8, then digit 1 in rows 0 to
    ''' 8, and so on. Digit 8 in row 8 comes last, and its NextRowToSolve stays Nothing.
    ''' </summary>
    Private FirstRowToSolve As Row

#End Region

#Region "Sub Classes"

    Public Class Row
        ''' <summary>
        ''' Value is the digit (the second array index); Index is the grid row (the first).
        ''' </summary>
        Public Value As Integer
        Public Index As Integer
        Public NextRowToSolve As Row = Nothing
        ''' <summary>
        ''' The same digit in the other two rows of this band; for grid row 1 these are rows 0 and
        ''' 2, for row 2 rows 0 and 1.
        ''' </summary>
        Public BoxPeer1 As Row
        Public BoxPeer2 As Row
        ''' <summary>
        ''' The same digit in the six grid rows outside this band, for example rows 3 to 8 for any
        ''' row from 0 to 2.
        ''' </summary>
        Public ColumnPeer1 As Row
        Public ColumnPeer2 As Row
        Public ColumnPeer3 As Row
        Public ColumnPeer4 As Row
        Public ColumnPeer5 As Row
        Public ColumnPeer6 As Row
        ''' <summary>
        ''' The other eight digits of this grid row. Slot i holds digit i for digits below this one
        ''' and digit i+1 above it, so digit 3 holds 0, 1, 2, 4 and so on up to 8.
        ''' </summary>
        Public OtherValuesInRow(7) As Row
        Public FilledColumn As Integer = -1
        ''' <summary>
        ''' Counts the current placements that block each column. Hash changes only when a count
        ''' moves between 0 and 1, so a column blocked twice stays out of Hash after one of the two
        ''' is cleared.
        ''' </summary>
        Public BlocksAtColumn(8) As Integer
        Public Hash As Hash

#Region "Methods"

        ''' <summary>
        ''' A row already placed is left alone, so a required digit filled before the search is not
        ''' filled twice.
        ''' </summary>
        Public Sub Fill(ByVal column As Integer)
            If Me.FilledColumn >= 0 Then Return
            Me.FilledColumn = column

            Me.ColumnPeer1.Block(column)
            Me.ColumnPeer2.Block(column)
            Me.ColumnPeer3.Block(column)
            Me.ColumnPeer4.Block(column)
            Me.ColumnPeer5.Block(column)
            Me.ColumnPeer6.Block(column)

            ' Box peers lose all three columns of the box segment holding column, which covers
            ' both the box and the column for them.
            Select Case column
                Case 0 To 2
                    Me.BoxPeer1.Block(0)
                    Me.BoxPeer1.Block(1)
                    Me.BoxPeer1.Block(2)
                    Me.BoxPeer2.Block(0)
                    Me.BoxPeer2.Block(1)
                    Me.BoxPeer2.Block(2)
                Case 3 To 5
                    Me.BoxPeer1.Block(3)
                    Me.BoxPeer1.Block(4)
                    Me.BoxPeer1.Block(5)
                    Me.BoxPeer2.Block(3)
                    Me.BoxPeer2.Block(4)
                    Me.BoxPeer2.Block(5)
                Case Else
                    Me.BoxPeer1.Block(6)
                    Me.BoxPeer1.Block(7)
                    Me.BoxPeer1.Block(8)
                    Me.BoxPeer2.Block(6)
                    Me.BoxPeer2.Block(7)
                    Me.BoxPeer2.Block(8)
            End Select

            For Each Row As Row In Me.OtherValuesInRow
                Row.Block(column)
            Next
        End Sub

        ''' <summary>
        ''' Clear takes column from the caller, not from FilledColumn, so it must get the same
        ''' column as the Fill it undoes or the block counts drift.
        ''' </summary>
        Public Sub Clear(ByVal column As Integer)
            If Me.FilledColumn < 0 Then Return
            Me.FilledColumn = -1

            Me.ColumnPeer1.Unblock(column)
            Me.ColumnPeer2.Unblock(column)
            Me.ColumnPeer3.Unblock(column)
            Me.ColumnPeer4.Unblock(column)
            Me.ColumnPeer5.Unblock(column)
            Me.ColumnPeer6.Unblock(column)

            Select Case column
                Case 0 To 2
                    Me.BoxPeer1.Unblock(0)
                    Me.BoxPeer1.Unblock(1)
                    Me.BoxPeer1.Unblock(2)
                    Me.BoxPeer2.Unblock(0)
                    Me.BoxPeer2.Unblock(1)
                    Me.BoxPeer2.Unblock(2)
                Case 3 To 5
                    Me.BoxPeer1.Unblock(3)
                    Me.BoxPeer1.Unblock(4)
                    Me.BoxPeer1.Unblock(5)
                    Me.BoxPeer2.Unblock(3)
                    Me.BoxPeer2.Unblock(4)
                    Me.BoxPeer2.Unblock(5)
                Case Else
                    Me.BoxPeer1.Unblock(6)
                    Me.BoxPeer1.Unblock(7)
                    Me.BoxPeer1.Unblock(8)
                    Me.BoxPeer2.Unblock(6)
                    Me.BoxPeer2.Unblock(7)
                    Me.BoxPeer2.Unblock(8)
            End Select

            For Each Row As Row In Me.OtherValuesInRow
                Row.Unblock(column)
            Next
        End Sub

        Public Sub Block(ByVal column As Integer)
            If Me.BlocksAtColumn(column) = 0 Then Me.Hash = Me.Hash.Subtract(column)
            Me.BlocksAtColumn(column) += 1
        End Sub

        Public Sub Unblock(ByVal column As Integer)
            Me.BlocksAtColumn(column) -= 1
            If Me.BlocksAtColumn(column) = 0 Then Me.Hash = Me.Hash.Add(column)
        End Sub

#End Region

#Region "Recursive"

        ''' <summary>
        ''' Returns True once this row and every later one in the chain has a column, stopping at
        ''' the first complete placement. On False, every Fill it made has been cleared again.
        ''' </summary>
        Public Function Solved() As Boolean

            ' A row with no unblocked column fails at once, even when it is already placed.
            If Me.Hash.Count = 0 Then Return False

            ' Row already solved
            If Me.FilledColumn >= 0 Then
                Return If(Me.NextRowToSolve Is Nothing, True, Me.NextRowToSolve.Solved)
            End If

            ' try every free column
            Dim C As Integer
            For Each C In Me.Hash.Members
                ' Fill the newRow in the column and the adjust
                Me.Fill(C)

                ' When all rows done, then solution found
                If Me.NextRowToSolve Is Nothing Then Return True

                If Me.NextRowToSolve.Solved Then Return True

                ' attempt failed, so try next column
                Me.Clear(C)

            Next

            Return False

        End Function

#End Region

    End Class

#End Region

#Region "Construction"

    Public Sub New(ByVal grid As Grid)
        MyBase.New(grid)

        For R As Integer = 0 To 8
            For V As Integer = 0 To 8

                ' create the row
                Me.Rows(V, R) = New Row
                Me.Rows(V, R).Index = V
                Me.Rows(V, R).Value = R

                ' add the row (DE)queue
                If V = 0 Then
                    If R = 0 Then
                        Me.FirstRowToSolve = Me.Rows(V, R)
                    Else
                        Me.Rows(8, R - 1).NextRowToSolve = Me.Rows(V, R)
                    End If
                Else
                    Me.Rows(V - 1, R).NextRowToSolve = Me.Rows(V, R)
                End If

                ' set peers in the same box
                Select Case V
                    Case 1, 4, 7
                        Me.Rows(V - 1, R).BoxPeer1 = Me.Rows(V, R)

                        Me.Rows(V, R).BoxPeer1 = Me.Rows(V - 1, R)
                    Case 2, 5, 8
                        Me.Rows(V - 2, R).BoxPeer2 = Me.Rows(V, R)
                        Me.Rows(V - 1, R).BoxPeer2 = Me.Rows(V, R)

                        Me.Rows(V, R).BoxPeer1 = Me.Rows(V - 2, R)
                        Me.Rows(V, R).BoxPeer2 = Me.Rows(V - 1, R)
                End Select

                ' set peers in the same row
                For PV As Integer = 0 To R - 1
                    Me.Rows(V, PV).OtherValuesInRow(R - 1) = Me.Rows(V, R)
                    Me.Rows(V, R).OtherValuesInRow(PV) = Me.Rows(V, PV)
                Next

            Next

            ' set peers in the same column
            For C As Integer = 0 To 2
                Me.Rows(C, R).ColumnPeer1 = Me.Rows(3, R)
                Me.Rows(C, R).ColumnPeer2 = Me.Rows(4, R)
                Me.Rows(C, R).ColumnPeer3 = Me.Rows(5, R)
                Me.Rows(C, R).ColumnPeer4 = Me.Rows(6, R)
                Me.Rows(C, R).ColumnPeer5 = Me.Rows(7, R)
                Me.Rows(C, R).ColumnPeer6 = Me.Rows(8, R)
            Next
            For C As Integer = 3 To 5
                Me.Rows(C, R).ColumnPeer1 = Me.Rows(0, R)
                Me.Rows(C, R).ColumnPeer2 = Me.Rows(1, R)
                Me.Rows(C, R).ColumnPeer3 = Me.Rows(2, R)
                Me.Rows(C, R).ColumnPeer4 = Me.Rows(6, R)
                Me.Rows(C, R).ColumnPeer5 = Me.Rows(7, R)
                Me.Rows(C, R).ColumnPeer6 = Me.Rows(8, R)
            Next
            For C As Integer = 6 To 8
                Me.Rows(C, R).ColumnPeer1 = Me.Rows(0, R)
                Me.Rows(C, R).ColumnPeer2 = Me.Rows(1, R)
                Me.Rows(C, R).ColumnPeer3 = Me.Rows(2, R)
                Me.Rows(C, R).ColumnPeer4 = Me.Rows(3, R)
                Me.Rows(C, R).ColumnPeer5 = Me.Rows(4, R)
                Me.Rows(C, R).ColumnPeer6 = Me.Rows(5, R)
            Next
        Next
    End Sub

#End Region

#Region "Overrides"

    Protected Overrides Sub SaveSolution()
        Dim CX As Cell
        For V As Digit = Digit.V1 To Digit.V9
            For I As Integer = 0 To 8
                ' Each digit's nine rows name the cell at (grid row, placed column). A cell that
                ' gets different digits across saved solutions becomes SolverMixed.
                CX = Me.Grid.Cells(I, Me.Rows(I, V).FilledColumn)
                If Not CX.SolverMixed Then
                    If CX.SolverValue = Digit.None Then
                        CX.SolverValue = V
                    ElseIf CX.SolverValue <> V Then
                        CX.SolverMixed = True
                    End If
                End If
            Next
        Next
    End Sub

    Protected Overrides Sub SolveOnce()
        For Each Cell As Cell In Me.Grid.Cells
            ' Required digits are placed first, so their blocks narrow every later choice and
            ' Solved passes over those rows.
            If Cell.Requires <> Digit.None Then Me.Rows(Cell.Row.Index, Cell.Requires).Fill(Cell.Col.Index)
        Next

        ' The last row will create All solutions
        ' if the first row is solved
        If Me.FirstRowToSolve.Solved Then Me.SolutionFound()
    End Sub

    ''' <summary>
    ''' Runs before each SolveOnce and undoes every placement and block, so the required digits can
    ''' be filled afresh.
    ''' </summary>
    Protected Overrides Sub Reset()
        For V As Integer = 0 To 8
            For R As Integer = 0 To 8

                Me.Rows(R, V).FilledColumn = -1
                Me.Rows(R, V).Hash = Hashes.Item(511)

                For I As Integer = 0 To 8
                    Me.Rows(R, V).BlocksAtColumn(I) = 0
                Next
            Next
        Next
    End Sub

#End Region

End Class
