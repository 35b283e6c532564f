''' <summary>
''' Two exceptions for loading game files, each giving its text through an overridden Message: one
''' for an unrecognized file type, and one for content that fails to load, tagged with a
''' LoadErrorType.
''' </summary>
Public Class FileTypeNotRecognizedException
    Inherits Exception

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return "The file type is not recognized. Extension must be 'sdk' or 'sud'"
        End Get
    End Property
End Class
Public Class FileDataErrorException
    Inherits Exception

    Private le As LoadErrorType

    Public Sub New(ByVal le As LoadErrorType)
        Me.le = le
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return String.Concat("The file does not seem do contain a valid Sudoku game. Error type: ", le.ToString())
        End Get
    End Property
End Class
