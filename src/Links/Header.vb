' A column header in a circular left-right list anchored at the grid's Root, with its node count
' kept in Size. Clear appends a non-root header just left of the root, at the end of the ring.
' Cover unlinks the header and hides each row through it by covering the three peer nodes of every
' node below it. Uncover walks upward and undoes those steps in reverse, so Cover and Uncover
' calls must pair in strict stack order. Size and cover changes are reported through the grid,
' though Increment stays silent while DlxClearing is set.
Namespace Links
Public Class Header
    Inherits Node

    Public Grid As Sudoku.Grid

    Public Root As Header

    Public IsRoot As Boolean

    Public IsCovered As Boolean

    Public Left As Header

    Public Right As Header

    Public Size As Integer

    Public X As Integer

    Public Y As Integer

    Public Name As String

    Public ChainID As Integer

    Public NextPair As Header

    Public Sub New()
        Me.Root = Me
        Me.Up = Nothing
        Me.Down = Nothing
        Me.IsDetail = False
        Me.IsHeader = True
        Me.IsRoot = True
    End Sub

    Public Sub Clear()
        Me.Size = 0

        Me.IsCovered = False

        If Me.IsRoot Then
            Me.Right = Me
            Me.Left = Me
        Else
            Me.Up = Me
            Me.Down = Me
            Me.Right = Me.Root
            Me.Left = Me.Root.Left
            Me.Root.Left.Right = Me
            Me.Root.Left = Me
        End If
    End Sub

    Protected Sub New(ByVal grid As Grid)
        Me.Grid = grid
        Me.Root = grid.Root
        Me.IsRoot = False
    End Sub

    Public Sub Decrement()
        Me.Size -= 1
        Me.Grid.RaiseHeaderChanged(Me)
    End Sub

    Public Sub Increment()
        Me.Size += 1
        If Not Me.Grid.DlxClearing Then Me.Grid.RaiseHeaderChanged(Me)
    End Sub

    Public Sub Cover()
        Me.Right.Left = Me.Left
        Me.Left.Right = Me.Right
        Me.IsCovered = True
        Me.Grid.RaiseHeaderChanged(Me)

        Dim DC As Links.Node = Me.Down

        ' The walk ends on returning to the header itself, whose IsDetail is False.
        Do While DC.IsDetail
            DC.PeerNode1.Cover()
            DC.PeerNode2.Cover()
            DC.PeerNode3.Cover()
            DC = DC.Down
        Loop

    End Sub

    Public Sub Uncover()

        Dim DC As Links.Node = Me.Up

        Do While DC.IsDetail
            DC.PeerNode3.Uncover()
            DC.PeerNode2.Uncover()
            DC.PeerNode1.Uncover()
            DC = DC.Up
        Loop

        Me.IsCovered = False
        Me.Right.Left = Me
        Me.Left.Right = Me
        Me.Grid.RaiseHeaderChanged(Me)
    End Sub

End Class
End Namespace
