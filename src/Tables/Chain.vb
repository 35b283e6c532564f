' Rebuilds the search path to a node by walking Source links back to its root, and prints it as
' labels joined by arrows.
Namespace Tables
Public Class Chain
    Public Items As New ArrayList

    Public Sub New(ByVal EndNode As Node)
        Dim nd As Node = EndNode
        ' Roots point Source at themselves, so the walk ends when the root repeats.
        While Not Items.Contains(nd)
            Items.Insert(0, nd)
            nd = nd.Source
        End While
    End Sub

    ReadOnly Property Text() As String
        Get
            Dim str As String = DirectCast(Items(0), Node).Label
            Dim i As Integer
            For i = 1 To Items.Count - 1
                str += " => " + DirectCast(Items(i), Node).Label
            Next
            Return str
        End Get
    End Property

End Class
End Namespace
