' Registers the uniqueness check that FoundRectangle sends to FoundUniqueness2 when c and d add
' exactly one extra digit, with code U2, score 240, level 3 and type 2.
Option Strict On
Option Explicit On

Namespace Tricks

Public NotInheritable Class UniqueSide
    Inherits UniquenessTest
    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Unique Side", "U2", 240, True, 3, 2)
        Description = "A rectangle almost forms a deadly pattern. Two of the cells on one side contain " & _
                      "the same digit as an extra candidate. This is a connected pair."
    End Sub
End Class

End Namespace
