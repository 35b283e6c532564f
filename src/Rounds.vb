''' <summary>
''' Keeps a fixed pool of 301 Round objects and a cursor, Count, that marks the current one. AddNew
''' advances the cursor and snapshots the grid's unsolved and candidate counts, Current returns that
''' slot, and the Last properties read the slot before it. The totals walk slots 0 through Count
''' inclusive. All rounds share one Random instance.
''' </summary>
Public Class Rounds
    Public Item(300) As Round
    Public Count As Integer
    Private Grid As Grid

    Public Sub New(ByVal gd As Grid)
        Grid = gd
        Dim rnd As New Random
        ' Each slot gets a Sequence equal to its array index and an Index one less.
        For i As Integer = 0 To 300
            Item(i) = New Round(i, rnd)
        Next i
    End Sub

    Public Sub ResetSolver()
        ' Clears from the current slot down to slot 1; slot 0 is left as is and Count ends at 0.
        While Count > 0
            Item(Count).Clear
            Count -= 1
        End While
    End Sub

    Public Sub AddNew()
        ' With slot 300 in use the pool is full, so the grid is flagged as failed and the cursor
        ' stays put.
        If Count = 300 Then
            Grid.SolveFailed = True
            Exit Sub
        End If
        Count += 1
        Item(Count).Trick = Nothing
        ' Taken before any trick is applied; e.g. SolveCount 50 gives 31 unsolved cells.
        Item(Count).UnsolvedCells = 81 - Grid.SolveCount
        Item(Count).CandidatesLeft = Grid.CandidateCount
    End Sub

    Public ReadOnly Property Current() As Round
        Get
            Return Item(Count)
        End Get
    End Property

    Public ReadOnly Property LastDigit() As Number
        Get
            ' With Count 0 there is no earlier slot, so a neutral value is returned; the same
            ' guard appears in each Last property.
            If Count = 0 Then Return Numbers.None
            Return Item(Count - 1).Number
        End Get
    End Property

    Public ReadOnly Property LastRow() As Integer
        Get
            If Count = 0 Then Return 0
            Return Item(Count - 1).Row
        End Get
    End Property

    Public ReadOnly Property LastCol() As Integer
        Get
            If Count = 0 Then Return 0
            Return Item(Count - 1).Col
        End Get
    End Property

    Public ReadOnly Property LastBox() As Integer
        Get
            If Count = 0 Then Return 0
            Return Item(Count - 1).Box
        End Get
    End Property

    ''' <summary>
    ''' Counts rounds up to Count whose trick is a single, stopping at the first other trick.
    ''' Rounds without a trick are skipped.
    ''' </summary>
    Public ReadOnly Property InitialSingles() As Integer
        Get
            Dim n As Integer
            For i As Integer = 0 To Count
                If Not (Item(i).Trick Is Nothing) Then
                    If Not Item(i).Trick.IsSingle Then Return n
                    n += 1
                End If
            Next i
            Return n
        End Get
    End Property

    Public ReadOnly Property GetScore() As Integer
        Get
            Dim n As Integer
            For i As Integer = 0 To Count
                n += Item(i).Score
            Next i
            Return n
        End Get
    End Property

    ''' <summary>
    ''' Highest MinLevel among the rounds up to Current, or 0 when none has a trick.
    ''' </summary>
    Public ReadOnly Property MinLevel() As Integer
        Get
            Dim n As Integer
            For i As Integer = 0 To Count
                If Not (Item(i).Trick Is Nothing) Then
                    If Item(i).Trick.MinLevel > n Then n = Item(i).Trick.MinLevel
                End If
            Next i
            Return n
        End Get
    End Property

    Public ReadOnly Property Breath() As Integer
        Get
            Dim n As Integer
            For i As Integer = 0 To Count
                n += Item(i).Alternatives
            Next i
            Return n
        End Get
    End Property

End Class
