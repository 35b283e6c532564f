''' <summary>
''' Puzzle files, collections, the clipboard text and the puzzle's properties.
''' </summary>
Partial Public Class Grid

#Region "Properties"

    Public Author As String = String.Empty
    Public BuildDate As String = String.Empty
    Public Description As String = String.Empty
    Public Comment As String = String.Empty
    Public Level As String = String.Empty
    Public Source As String = String.Empty
    Public URL As String = String.Empty
    Public VariantName As String = String.Empty
    Public Saved As Boolean
    Private zzFilename As String = String.Empty

    Public ReadOnly Property Filename() As String
        Get
            Return zzFilename
        End Get
    End Property

    Private Sub SetFilename(ByVal fn As String)
        zzFilename = fn
        RaiseEvent FileNameChanged()
    End Sub

    Private Sub ClearProperties()
        Author = String.Empty
        BuildDate = String.Empty
        Description = String.Empty
        Comment = String.Empty
        Level = String.Empty
        Source = String.Empty
        URL = String.Empty
        VariantName = String.Empty
        Saved = False
    End Sub

#End Region

#Region "Files"

    Public Sub LoadFile(ByVal fileName As String, ByVal append As Boolean)
        Throw New NotImplementedException("Open and Append come with issue #5")
    End Sub

    Public Sub SaveFile(ByVal fileName As String)
        Throw New NotImplementedException("Save comes with issue #5")
    End Sub

    Public Sub GotoSetup(ByVal offset As Integer)
        Throw New NotImplementedException("Collections come with issue #5")
    End Sub

    Public Sub DeleteCurrentSetup()
        Throw New NotImplementedException("Collections come with issue #5")
    End Sub

    Public Sub PasteFromString(ByVal pz As Puzzle, ByVal title As String)
        Throw New NotImplementedException("Paste comes with issue #5")
    End Sub

    Public Sub PasteReplace(ByVal pz As Puzzle)
        Throw New NotImplementedException("Paste comes with issue #5")
    End Sub

    Public Function GetStringCopy(ByVal dt As CopyDataType) As String
        Throw New NotImplementedException("Copy comes with issue #5")
    End Function

    Public Function GetCandidateCopy() As String
        Throw New NotImplementedException("Copy comes with issue #5")
    End Function

    Public Function GetRNCopy() As String
        Throw New NotImplementedException("Copy comes with issue #5")
    End Function

    Public Function GetCNCopy() As String
        Throw New NotImplementedException("Copy comes with issue #5")
    End Function

#End Region

End Class
