''' <summary>
''' Records one step of a solve: the trick found with its log entry, the digit and row, column and
''' box involved, a running score and a count of alternatives. Clear resets those result fields but
''' leaves Index, Sequence, UnsolvedCells and CandidatesLeft alone.
''' </summary>
Public Class Round
    Public Index As Integer
    Public Sequence As Integer  ' Sequence nr Index + 1
    Public UnsolvedCells As Integer
    Public CandidatesLeft As Integer
    Public Score As Integer
    Public Trick As Tricks.Trick
    Public LogItem As LogEntry
    Public Number As Number
    Public Row, Col, Box As Integer
    Public Alternatives As Integer
    Public Random As Random
    Public Highlights As New Highlights

    Public Sub New(ByVal nr As Integer, ByVal rnd As Random)
        Index = nr - 1
        Sequence = nr
        Random = rnd
    End Sub

    Public ReadOnly Property VagueHint() As String
        Get
            Dim s As String = Nothing
            ' Falls back from the log entry's hint to the trick name, then to a fixed message, so
            ' the result is never Nothing.
            If Not (LogItem Is Nothing) Then s = LogItem.VagueHint(Random)
            If s Is Nothing Then
                If Not (Trick Is Nothing) Then s = Trick.Name
            End If
            If s Is Nothing Then s = "No vague hint found"
            Return s
        End Get
    End Property

    Public Sub Clear()
        Score = 0
        Trick = Nothing
        LogItem = Nothing
        Alternatives = 0
        Number = Numbers.None
        Row = 0 : Col = 0 : Box = 0
        Highlights.Clear()
    End Sub

    Public Sub SetTrick(ByVal tk As Tricks.Trick, ByVal le As LogEntry, ByVal addUnsolved As Boolean)
        Trick = tk
        LogItem = le
        ' Score accumulates over calls; e.g. BaseScore 4 with addUnsolved set and 30 unsolved
        ' cells adds 34.
        Score += tk.BaseScore
        If addUnsolved Then Score += UnsolvedCells
    End Sub

End Class
