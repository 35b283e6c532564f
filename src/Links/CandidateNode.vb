' A candidate's node in one header column, which also knows its three peer nodes in other columns.
' Enable and Disable splice the node in directly under its header or take it out for good, and
' Disable also resets the node's own links. Cover and Uncover unlink it while keeping its Up and
' Down, so Uncover can relink it in the same place. Each of these keeps the header's Size in step.
Namespace Links
Public Class CandidateNode
    Inherits Node

    Public Sub New(ByVal owner As Candidate, ByVal head As Header)
        Me.IsDetail = True
        Me.IsHeader = False
        Me.Owner = owner
        Me.Column = head

    End Sub

    Public Sub SetPeers(ByVal pn1 As CandidateNode, ByVal pn2 As CandidateNode, ByVal pn3 As CandidateNode)
        Me.PeerNode1 = pn1
        Me.PeerNode2 = pn2
        Me.PeerNode3 = pn3
    End Sub

    Public Sub Enable()
        Me.Up = Me.Column
        Me.Down = Me.Column.Down
        Me.Column.Down.Up = Me
        Me.Column.Down = Me

        Me.Column.Increment()
    End Sub

    Public Sub Disable()
        Me.Up.Down = Me.Down
        Me.Down.Up = Me.Up
        Me.Down = Me
        Me.Up = Me
        Me.Column.Decrement()
    End Sub

    Public Sub Uncover()
        Me.Up.Down = Me
        Me.Down.Up = Me

        Me.Column.Increment()
    End Sub

    Public Sub Cover()
        Me.Up.Down = Me.Down
        Me.Down.Up = Me.Up

        Me.Column.Decrement()
    End Sub

End Class
End Namespace
