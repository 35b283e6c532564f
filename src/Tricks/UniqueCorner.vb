' Registers the uniqueness check that FoundRectangle sends to FoundUniqueness1, with code U1, base
' score 200, level 2 and type 1.
Option Strict On
Option Explicit On

Namespace Tricks

Public NotInheritable Class UniqueCorner
    Inherits UniquenessTest
    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Unique Corner", "U1", 200, True, 2, 1)
        Description = "A rectangle almost forms a deadly pattern. One of the cells contains extra candidates."
    End Sub
End Class

End Namespace
