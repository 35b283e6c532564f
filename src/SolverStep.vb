''' <summary>
''' A step in the grid's singly linked work queue, held by Grid.FirstStep and Grid.LastStep.
''' AddToQueue appends at the tail and marks the step Queued. RemoveFromQueue assumes the step is at
''' the head: it advances FirstStep and clears LastStep when the queue empties.
''' </summary>
Public MustInherit Class SolverStep

    Public Grid As Sudoku.Grid

    Private NextStep As Sudoku.SolverStep = Nothing

    Public Queued As Boolean = False

    Public MustOverride Sub Resolve()

    Protected Sub New(ByVal grid As Grid)
        Me.Grid = grid
    End Sub

    Public Sub AddToQueue()
        If Me.Grid.LastStep Is Nothing Then
            Me.Grid.FirstStep = Me
        Else
            Me.Grid.LastStep.NextStep = Me
        End If

        Me.Grid.LastStep = Me
        Me.NextStep = Nothing
        Me.Queued = True
    End Sub

    Public Sub RemoveFromQueue()
        Me.Grid.FirstStep = Me.NextStep
        If Me.NextStep Is Nothing Then Me.Grid.LastStep = Nothing
        Me.NextStep = Nothing
        Me.Queued = False
    End Sub

End Class
