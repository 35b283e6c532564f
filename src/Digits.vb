''' <summary>
''' Builds one GridValue for each index from 0 to 8, plus an Empty value built with index -1, all
''' tied to the grid passed to the constructor.
''' </summary>
Public Class Digits

    Public Item(8) As GridValue

    Public Empty As GridValue

    Public Sub New(ByVal grid As Grid)
        Me.Empty = New GridValue(grid, -1)

        Me.Item(0) = New GridValue(grid, 0)
        Me.Item(1) = New GridValue(grid, 1)
        Me.Item(2) = New GridValue(grid, 2)
        Me.Item(3) = New GridValue(grid, 3)
        Me.Item(4) = New GridValue(grid, 4)
        Me.Item(5) = New GridValue(grid, 5)
        Me.Item(6) = New GridValue(grid, 6)
        Me.Item(7) = New GridValue(grid, 7)
        Me.Item(8) = New GridValue(grid, 8)
    End Sub

End Class
