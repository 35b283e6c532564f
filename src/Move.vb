''' <summary>
''' Records a change to one cell's value and status and applies it from the constructor; Undo
''' reverses it. Both directions clear the cell only when it loses a digit that actually changes.
''' They then set the new digit, or, if the value is unchanged or becomes empty, set only the
''' status.
''' </summary>
Public Class Move

#Region "Declarations"

    Private Cell As Cell

    Public OldValue As Digit
    Public NewValue As Digit
    Public OldStatus As CellStatus
    Public NewStatus As CellStatus

#End Region

#Region "Construction"

    Public Sub New(ByVal cel As Cell, ByVal value As Digit, ByVal status As CellStatus)
        Me.Cell = cel
        ' Old value and status are captured before Execute changes the cell, so Undo can restore
        ' them.
        Me.OldValue = cel.Contains
        Me.OldStatus = cel.Status
        Me.NewValue = value
        Me.NewStatus = status
        Me.Execute()
    End Sub

#End Region

#Region "Methods"

    Public Sub Undo()
        If Me.NewValue <> Digit.None And Me.OldValue <> Me.NewValue Then
            Me.Cell.Grid.ClearCell(Me.Cell)
        End If

        If Me.OldValue <> Digit.None And Me.OldValue <> Me.NewValue Then
            Me.Cell.SetValue(Me.OldValue, Me.OldStatus, True)
        Else
            Me.Cell.SetStatus(Me.OldStatus)
        End If
    End Sub

    Public Sub Execute()
        If Me.OldValue <> Digit.None And Me.OldValue <> Me.NewValue Then
            Me.Cell.Grid.ClearCell(Me.Cell)
        End If

        If Me.NewValue <> Digit.None And Me.OldValue <> Me.NewValue Then
            Me.Cell.SetValue(Me.NewValue, Me.NewStatus, True)
        Else
            Me.Cell.SetStatus(Me.NewStatus)
        End If
    End Sub

#End Region

End Class
