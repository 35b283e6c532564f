' Keeps a reusable list of cell pairs, each with an optional source cell. All 81 Pair objects are
' allocated up front; Clear only resets Count, and Add overwrites the next slot in place. A Pair
' reference taken before a Clear therefore sees its fields replaced by later Adds. The nested
' Enumerator walks only the first Count entries.
Option Explicit On
Option Strict On

Public Class Pair

    Public Cell1 As Cell
    Public Cell2 As Cell
    Public Source As Cell

End Class

' ************************************************************************
' *
' ************************************************************************
Public Class Pairs
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' The top index, not a count: slots 0 to 80 give 81 pairs.
    ''' </summary>
    Private Const MaxSize As Integer = 80

    Public Item(80) As Pair
    Public Count As Integer

    ' ************************************************************************
    Public Sub New()

        For p As Integer = 0 To MaxSize
            Me.Item(p) = New Pair
        Next

        Me.Count = 0

    End Sub

    ' ************************************************************************
    Public Sub Clear()

        Me.Count = 0

    End Sub

    ' ************************************************************************
    Public Sub Add(ByVal Cell1 As Cell, ByVal Cell2 As Cell)

        Item(Count).Cell1 = Cell1
        Item(Count).Cell2 = Cell2
        ' The slot may hold a source from an earlier use, so it is cleared explicitly.
        Item(Count).Source = Nothing
        Count += 1

    End Sub

    ' ************************************************************************
    Public Sub Add(ByVal Cell1 As Cell, ByVal Cell2 As Cell, ByVal Source As Cell)

        Item(Count).Cell1 = Cell1
        Item(Count).Cell2 = Cell2
        Item(Count).Source = Source
        Count += 1

    End Sub

    ' ************************************************************************
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        Return New Enumerator(Me)

    End Function

    ' ************************************************************************
    Public Class Enumerator
        Implements System.Collections.IEnumerator

        Private Source As Pairs
        Private Index As Integer

        ' ************************************************************************
        Public Sub New(ByVal Source As Pairs)

            Me.Source = Source
            Me.Index = -1

        End Sub

        ' ************************************************************************
        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                ' Valid only after MoveNext has returned True; it reads the live list, so Adds
                ' made during enumeration are visited too.
                Return Me.Source.Item(Me.Index)
            End Get
        End Property

        ' ************************************************************************
        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext

            Index += 1
            ' Incrementing first moves from -1 to 0 on the first call, and an empty list ends at
            ' once because 0 < 0 is false.
            Return Me.Index < Me.Source.Count

        End Function

        ' ************************************************************************
        Public Sub Reset() Implements System.Collections.IEnumerator.Reset

            Me.Index = -1

        End Sub

    End Class

End Class
