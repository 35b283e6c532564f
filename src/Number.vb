' Provides the nine digits and three special markers as shared Number instances.
' Numbers.Initialize must run before Item, None, All or Mixed are read; repeated calls return at
' once, so the instances are created only once. Number compares by Symbol rather than by
' reference, both against another Number and against a String, and its & operators let it be
' concatenated with text directly.
Option Explicit On
Option Strict On

Imports System.Diagnostics

Public Class Numbers
    Implements System.Collections.IEnumerable

    Public Shared None As Number
    Public Shared All As Number
    Public Shared Mixed As Number
    Public Shared Item(8) As Number

    Private Shared IsInitialized As Boolean = False

    ' ************************************************************************
    Public Shared Sub Initialize()

        If IsInitialized Then Return

        ' The markers use the negative indexes that IsNone, IsAll and IsMixed test, and the
        ' constructor clamps their Value to 0.
        None = New Number(-1, "0")
        All = New Number(-2, "*")
        Mixed = New Number(-3, "?")

        For Index As SByte = 0 To 8
            ' Item(k) gets index k and symbol k+1: Item(4) has symbol "5" and Value 5.
            Item(Index) = New Number(Index, CStr(Index + 1))
        Next

        IsInitialized = True

    End Sub

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Function FromSymbol(ByVal symbol As String) As Number

        For n As Integer = 0 To 8
            ' Compares through the Number-to-String operator; any symbol outside "1" to "9", such
            ' as "0" or "*", yields None.
            If Numbers.Item(n) = symbol Then Return Numbers.Item(n)
        Next n

        Return None

    End Function

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        ' Enumerates only the nine digit instances; the three markers are not included.
        Return Item.GetEnumerator

    End Function

End Class

' ************************************************************************
' *
' ************************************************************************
Public Class Number

    Public Index As SByte
    Public Value As Integer
    Public Hash As Hash
    Public Symbol As String

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Operator =(ByVal n1 As Number, ByVal n2 As Number) As Boolean
        ' Equality reads Symbol on both operands, so a check against Nothing needs Is rather than
        ' this operator.
        Return n1.Symbol = n2.Symbol
    End Operator

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Operator <>(ByVal n1 As Number, ByVal n2 As Number) As Boolean
        Return n1.Symbol <> n2.Symbol
    End Operator

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Operator =(ByVal n1 As Number, ByVal sym As String) As Boolean
        Return n1.Symbol = sym
    End Operator

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Operator <>(ByVal n1 As Number, ByVal sym As String) As Boolean
        Return n1.Symbol <> sym
    End Operator

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Operator &(ByVal nbr As Number, ByVal str As String) As String
        Return nbr.Symbol + str
    End Operator

    ' ************************************************************************
    <DebuggerStepThrough()> _
    Public Shared Operator &(ByVal str As String, ByVal nbr As Number) As String
        Return str + nbr.Symbol
    End Operator

    ' ************************************************************************
    Public Sub New(ByVal ix As SByte, ByVal sym As String)

        Index = ix
        Value = ix + 1
        ' Negative indexes would give 0, -1 or -2, so Value is clamped and every marker reports 0.
        If Value < 0 Then Value = 0
        Symbol = sym

    End Sub

    ' ************************************************************************
    '        Publics
    ' ************************************************************************
    Public ReadOnly Property IsNone() As Boolean
        <DebuggerStepThrough()> _
        Get
            Return Index = -1
        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property IsAll() As Boolean
        <DebuggerStepThrough()> _
        Get
            Return Index = -2
        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property IsMixed() As Boolean
        <DebuggerStepThrough()> _
        Get
            Return Index = -3
        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property IsEmpty() As Boolean
        <DebuggerStepThrough()> _
        Get
            ' True for each of the three markers; digits 0 to 8 count as filled.
            Return Index < 0
        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property IsFilled() As Boolean
        <DebuggerStepThrough()> _
        Get
            Return Index >= 0
        End Get
    End Property

End Class
