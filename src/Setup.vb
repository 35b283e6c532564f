' --------------------------------------------------------------------------------------------------------------
' Setup Information
' --------------------------------------------------------------------------------------------------------------
Public Class Setup
    ''' <summary>
    ''' There is one slot per cell for 81 cells, filled in order by the Add methods. Count is the
    ''' next slot to fill, and calls past the 81st are ignored. Contains holds -1 for an empty cell.
    ''' </summary>
    Public Contains(80) As SByte
    Public Status(80) As CellStatus
    ''' <summary>
    ''' This stays Nothing until AddMarks first runs, so HasMarks must be checked before reading it.
    ''' </summary>
    Public Marks() As Hash
    Public Count As Integer = 0
    Public HasMarks As Boolean = False

    ' --------------------------------------------------------------------------------------------------------------
    ' Add a table of markups
    ' --------------------------------------------------------------------------------------------------------------

    Public Sub AddMarks(ByVal hv As Hash)
        If Count < 81 Then
            If HasMarks = False Then
                ' The array is allocated once, on the first markup cell, with the same 81 slots,
                ' so Marks(Count) lines up with Contains and Status.
                ReDim Marks(80)
                HasMarks = True
            End If
            Contains(Count) = -1
            Status(Count) = CellStatus.Empty
            Marks(Count) = hv
            Count += 1
            HasMarks = True
        End If
    End Sub


    ' --------------------------------------------------------------------------------------------------------------
    ' Add a given cell
    ' --------------------------------------------------------------------------------------------------------------

    Public Sub Add(ByVal value As SByte)
        If Count < 81 Then
            ' Any negative value means an empty cell and is stored as -1.
            If value >= 0 Then
                Status(Count) = CellStatus.Given
                Contains(Count) = value
            Else
                Status(Count) = CellStatus.Empty
                Contains(Count) = -1
            End If
            Count += 1
        End If
    End Sub

    ' --------------------------------------------------------------------------------------------------------------
    ' Add a filled in cell (SOLO)
    ' --------------------------------------------------------------------------------------------------------------

    Public Sub AddUserFilled(ByVal value As SByte)
        If Count < 81 Then
            ' The value is stored as passed, with no check for a negative value.
            Contains(Count) = value
            Status(Count) = CellStatus.Pen1
            Count += 1
        End If
    End Sub

    ' --------------------------------------------------------------------------------------------------------------
    ' Return as string of 0 or values
    ' --------------------------------------------------------------------------------------------------------------

    Public ReadOnly Property Text() As String
        Get
            Dim s As String = ""
            ' This always yields 81 characters. Givens show their number's symbol, and every other
            ' status, pen entries included, shows 0.
            For j As Integer = 0 To 80
                If Status(j) = CellStatus.Given Then
                    s &= Numbers.Item(Contains(j)).Symbol
                Else
                    s &= "0"
                End If
            Next
            Return s
        End Get
    End Property

End Class
