''' <summary>
''' Finds solutions by exact-cover search over the grid's header ring. SolveOnce picks the header
''' with the fewest nodes and covers it. It then tries each of that header's nodes in turn: it
''' covers the node's three peer columns, pushes the node's candidate, recurses, and undoes the
''' covers in reverse. When no header is left on the ring, every constraint is met and the stacked
''' candidates form one solution, which SaveSolution merges into the cells.
''' </summary>
Public NotInheritable Class LinkDancer
    Inherits SolverBase

#Region "Declarations"

    ''' <summary>
    ''' Candidates chosen on the current search path; stackCount is the next free slot.
    ''' </summary>
    Private stack(323) As Candidate

    Private stackCount As Integer = 0

#End Region

#Region "Overrides"

    Protected Overrides Sub SolveOnce()
        If Me.Grid.Root.Right Is Me.Grid.Root Then
            Me.SolutionFound()
        Else
            Dim SmallestSizeSoFar As Integer = Integer.MaxValue
            Dim HeaderToCover As Sudoku.Links.Header = Nothing

            Dim HX As Sudoku.Links.Header = Me.Grid.Root.Right
            Do While HX IsNot Me.Grid.Root
                If HX.Size < SmallestSizeSoFar Then
                    HeaderToCover = HX
                    SmallestSizeSoFar = HX.Size
                    ' A header with one node cannot be beaten, so the scan stops early.
                    If SmallestSizeSoFar = 1 Then Exit Do
                End If
                HX = HX.Right
            Loop

            HeaderToCover.Cover()

            Dim D As Sudoku.Links.Node = HeaderToCover.Down
            Do While D IsNot HeaderToCover
                D.PeerNode1.Column.Cover()
                D.PeerNode2.Column.Cover()
                D.PeerNode3.Column.Cover()
                Me.stack(Me.stackCount) = D.Owner
                Me.stackCount += 1
                Me.SolveOnce()
                Me.stackCount -= 1
                D.PeerNode3.Column.Uncover()
                D.PeerNode2.Column.Uncover()
                D.PeerNode1.Column.Uncover()
                ' The check comes after the undo steps, so the links are whole again before the
                ' search stops.
                If Not Me.[Continue] Then Exit Do
                D = D.Down
            Loop

            HeaderToCover.Uncover()
        End If
    End Sub

#End Region

#Region "Construction"

    Public Sub New(ByVal grid As Grid)
        MyBase.New(grid)
    End Sub

#End Region

#Region "Overriden"

    Protected Overrides Sub Reset()
        Me.stackCount = 0
    End Sub

    Protected Overrides Sub SaveSolution()
        For I As Integer = 0 To Me.stackCount - 1
            With Me.stack(I)
                If Not .Cell.SolverMixed Then
                    If .Cell.SolverValue = Digit.None Then
                        .Cell.SolverValue = .Digit
                    ElseIf .Cell.SolverValue <> .Digit Then
                        .Cell.SolverMixed = True
                    End If
                End If
            End With
        Next
    End Sub

#End Region

End Class
