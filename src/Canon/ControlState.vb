Namespace Canon
    Public Class ControlState
        Implements IDisposable

        'Cntroller for BruteCanon
        Public Branches As New List(Of GridState)
        Public RootGrid As GridState

        Public Sub New(ByVal su As Setup)
            RootGrid = New GridState(Me, su)
        End Sub

        Public Sub New(ByVal gd As Grid)
            RootGrid = New GridState(Me, gd)
        End Sub

        Public ReadOnly Property CanonicalGrid() As GridState
            Get
                'Returns the grid state with the lowest transformation values
                If Branches.Count = 0 Then Return Nothing
                ' The strict comparison keeps the earliest branch on ties. RootGrid is considered
                ' only if it is in Branches.
                Dim lowest As GridState = Branches.Item(0)
                For t As Integer = 1 To Branches.Count - 1
                    If lowest.CompareTo(Branches(t)) > 0 Then lowest = Branches(t)
                Next
                Return lowest
            End Get
        End Property

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Branches.Clear()
                End If
            End If
            ' RootGrid is dropped on every call, but Branches is cleared only when disposing.
            RootGrid = Nothing
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
End Namespace
