' Holds per-cell or per-unit search state: the member nodes, how many remain possible, and the
' forcing node.
Namespace Tables
Public Class Constraint
    Public Count As Integer
    Public Force As Node
    Public Members As List(Of Node) = New List(Of Node)

    ''' <summary>
    ''' Returns the first member whose false node has not been reached yet, or Nothing.
    ''' </summary>
    ReadOnly Property LastNode() As Node
        Get
            Dim nn As Node
            For Each nn In Members
                If nn.Complement.Source Is Nothing Then
                    Return nn
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
End Namespace
