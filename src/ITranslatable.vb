' Contract for types exposing an integer text key and its string text value.
Option Strict On

Public Interface ITranslatable

    Property TextKey() As Integer
    Property TextValue() As String

End Interface
