' Header for one cell's column, placed by the cell's column and row index and named by its column
' number.
Namespace Links
Public Class CellHeader
    Inherits Header

    Public Cell As Cell

    Public Sub New(ByVal cell As Cell)

        MyBase.New(cell.Grid)

        Me.Cell = cell
        Me.X = Dimensions.DlxSW + Me.Cell.Col.Index * Dimensions.DlxCW
        Me.Y = Dimensions.DlxHH + Me.Cell.Row.Index * Dimensions.DlxCH
        Me.Name = Me.Cell.Col.Number.ToString

    End Sub

End Class
End Namespace
