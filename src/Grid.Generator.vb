''' <summary>
''' Random puzzles, the optimizer, transformations and the collection batch jobs.
''' </summary>
Partial Public Class Grid

    Public Function RandomSetup(ByVal level As Difficulty) As Boolean
        Throw New NotImplementedException("Random puzzles come with issue #6")
    End Function

    Public Function OptimizeApproved(ByVal gen As Generator) As Boolean
        Throw New NotImplementedException("The optimizer comes with issue #6")
    End Function

    Public Sub Optimize(ByVal level As Integer, ByVal quiet As Boolean)
        Throw New NotImplementedException("The optimizer comes with issue #6")
    End Sub

    Public Sub Scramble()
        Throw New NotImplementedException("Scramble comes with issue #6")
    End Sub

    Public Sub Canonicalize()
        Throw New NotImplementedException("Canonicalize comes with issue #6")
    End Sub

    Public Sub SaveClassification(ByVal fileName As String, ByVal pos As Integer)
        Throw New NotImplementedException("Rate comes with issue #6")
    End Sub

    Public Sub SaveQuickSolve(ByVal fileName As String, ByVal pos As Integer)
        Throw New NotImplementedException("Quick Solve comes with issue #6")
    End Sub

    Public Sub OptimizeFile(ByVal fileName As String, ByVal pos As Integer)
        Throw New NotImplementedException("Optimize collection comes with issue #6")
    End Sub

    Public Sub SaveCanonicalized(ByVal fileName As String)
        Throw New NotImplementedException("Canonicalize collection comes with issue #6")
    End Sub

End Class
