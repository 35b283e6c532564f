' Registers the uniqueness check that FoundRectangle sends to FoundUniqueness4 when c and d hold
' three candidates each, with code U3, score 300, level 3 and type 4.
Option Strict On
Option Explicit On

Namespace Tricks

Public NotInheritable Class UniqueSubset
    Inherits UniquenessTest
    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Unique Subset", "U3", 300, True, 3, 4)
        Description = "A rectangle almost forms a deadly pattern. Two of the cells on one side contain extra candidates that " & _
                      "form a naked subset with cells outside the rectangle."
    End Sub
End Class

End Namespace
