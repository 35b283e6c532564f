Option Strict On
Option Explicit On

Namespace Tricks

Public NotInheritable Class UniquePair
    Inherits UniquenessTest
    ''' <summary>
    ''' Runs FoundSubsetForUniqueness3, the naked-set check in a shared house. Score 280, level 3,
    ''' type 3.
    ''' </summary>
    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Unique Pair", "U4", 280, True, 3, 3)
        Description = "A rectangle almost forms a deadly pattern. Two of the cells with extra candidates form a strong " & _
                      "pair for one of the deadly digits."
    End Sub
End Class

End Namespace
