' A singly linked entry pointing at a target node; the constructor links it ahead of the source
' node's current RootImplication.
Namespace Tables
Public Class Implication

#Region "Declarations"

    Public Target As Tables.Node

    Public [Next] As Tables.Implication

#End Region

#Region "Construction"

    Public Sub New(ByVal Source As Tables.Node, ByVal Target As Tables.Node)
        Me.Next = Source.RootImplication
        Me.Target = Target
    End Sub

#End Region

End Class
End Namespace
