''' <summary>
''' Holds the cell indices of one orbit, with 1, 2, 4 or 8 members, an Enabled flag and links for a
''' circular doubly linked list. The parameterless constructor makes an empty node linked to itself,
''' fit to be the root that SymmetryClass.Reset splices sets into.
''' </summary>
Public Class SymmetrySet

    Public Size As Integer
    Public Indices() As Integer
    Public Enabled As Boolean
    Public NextSet, PrevSet As SymmetrySet

    Public Sub New()
        Size = 0
        NextSet = Me
        PrevSet = Me
    End Sub

    ''' <summary>
    ''' These constructors leave NextSet and PrevSet as Nothing until a reset links the set.
    ''' </summary>
    Public Sub New(ByVal n0 As Integer)
        Size = 1
        ReDim Indices(Size - 1)
        Indices(0) = n0
    End Sub

    Public Sub New(ByVal n0 As Integer, ByVal n1 As Integer)
        Size = 2
        ReDim Indices(Size - 1)
        Indices(0) = n0 : Indices(1) = n1
    End Sub

    Public Sub New(ByVal n0 As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)
        Size = 4
        ReDim Indices(Size - 1)
        Indices(0) = n0 : Indices(1) = n1 : Indices(2) = n2 : Indices(3) = n3
    End Sub

    Public Sub New(ByVal n0 As Integer, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer, _
        ByVal n4 As Integer, ByVal n5 As Integer, ByVal n6 As Integer, ByVal n7 As Integer)
        Size = 8
        ReDim Indices(Size - 1)
        Indices(0) = n0 : Indices(1) = n1 : Indices(2) = n2 : Indices(3) = n3
        Indices(4) = n4 : Indices(5) = n5 : Indices(6) = n6 : Indices(7) = n7
    End Sub

End Class
