''' <summary>
''' Stacks up to nine BitMask patterns and accepts a new one only when it does not overlap the union
''' of those already held. MergedPatterns(i) holds the union of patterns 0 to i, so one Overlaps
''' test checks a new pattern against all earlier ones. The bank also counts solutions. On the first
''' solution, unless Optimize is set, each digit's pattern is copied into the cells' Solution. Later
''' solutions only raise the count and send a progress message every ten thousand.
''' </summary>
Public Class PatternBank

#Region "Declarations"

    Public Patterns(8) As BitMask

    Public MergedPatterns(7) As BitMask

    Public Count As Integer = 0

    Public Solutions As Integer = 0

    Private SilentCount As Integer = 0

    ''' <summary>
    ''' Taken when the bank is created, so Duration measures from construction.
    ''' </summary>
    Public StartMS As Integer = Environment.TickCount

    Public SolveMS As Integer

    Public Optimize As Boolean

    Public Messages As Boolean

#End Region

#Region "Construction"

    Public Sub New(ByVal optimize As Boolean, ByVal messages As Boolean)
        Me.Optimize = optimize
        Me.Messages = messages
    End Sub

#End Region

#Region "Instance Methods"

    Public Function Add(ByVal pt As BitMask) As Boolean

        If Me.Count = 0 Then
            Me.Patterns(Me.Count) = pt
            Me.MergedPatterns(Me.Count) = pt
            Me.Count += 1
        Else
            If Me.MergedPatterns(Me.Count - 1).Overlaps(pt) Then
                Return False
            Else
                Me.Patterns(Me.Count) = pt
                ' The ninth pattern needs no union slot, since MergedPatterns has eight entries.
                If Me.Count < Me.MergedPatterns.Length Then
                    Me.MergedPatterns(Me.Count) = Me.MergedPatterns(Me.Count - 1).Or(pt)
                End If
                Me.Count += 1
            End If
        End If

        Return True

    End Function

    Public Sub SolutionFound(ByVal grid As Grid)

        If Me.Solutions = 0 Then
            Me.Solutions = 1
            If Not Me.Optimize Then
                Me.SolveMS = Environment.TickCount
                If Messages Then grid.SendMessage("Solved in " & Me.Duration & " ms")
                For D As Digit = Digit.V1 To Digit.V9
                    For R As Integer = 0 To 8
                        For C As Integer = 0 To 8
                            If Me.Patterns(D)(R, C) Then grid.Cells(R, C).Solution = D
                        Next
                    Next
                Next
            End If
        Else
            Me.Solutions += 1
            If Not Me.Optimize Then
                Me.SilentCount += 1
                If Me.SilentCount = 10000 Then
                    Me.SolveMS = Environment.TickCount
                    If Messages Then grid.SendMessage("So far, " & Me.Solutions & " found in " & Me.Duration \ 1000 & " seconds")
                    Me.SilentCount = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops only the newest pattern. Its union slot is left as it is and is overwritten by the
    ''' next Add, since Add reads only slots below Count.
    ''' </summary>
    Public Sub Remove()
        Me.Count -= 1
        Me.Patterns(Me.Count) = Nothing
    End Sub

    Public ReadOnly Property Duration() As Integer
        Get
            Return Me.SolveMS - Me.StartMS
        End Get
    End Property

#End Region

End Class
