''' <summary>
''' Represents a set of digit positions 0–8, held as the integer Index, and precomputes several
''' views of it: a flag per position, the ascending member list, each position's slot in that list,
''' a symbol string and, for a single member, its Number. Every operator combines Index values and
''' returns Hashes.Item for the result rather than constructing a Hash, and equality compares Index
''' alone. Enumeration yields the member positions in ascending order.
''' </summary>
Public Class Hash
    Implements System.Collections.IEnumerable
    Public Index As Integer, Members() As Integer, Contains(8) As Boolean
    Public IndexOf(8) As Integer, Count As Integer, Groups As Integer
    Public Value As Integer, Number As Number, CandidateString As String

    ''' <summary>
    ''' Peels masks off SumOfValues greedily from position 8 down to 0: each mask that still fits
    ''' marks its position present and is subtracted, so Count ends as the member count. Absent
    ''' positions get IndexOf -1 here; present ones get their slot in the second pass.
    ''' </summary>
    Public Sub New(ByVal SumOfValues As Integer)
        Index = SumOfValues : Count = 0
        For h = 8 To 0 Step -1
            If SumOfValues >= Hashes.IndexMaskOn(h) Then
                Contains(h) = True
                Count += 1 : SumOfValues -= Hashes.IndexMaskOn(h)
            Else
                Contains(h) = False : IndexOf(h) = -1
            End If
        Next
        ReDim Members(Count - 1)
        Groups = 0
        ' Groups counts which of the three bit triples of Index (bits 0–2, 3–5, 6–8) are
        ' non-empty; for Index 9, 9 And 7 = 1 and 9 And 56 = 8 but 9 And 448 = 0, so Groups is 2.
        If (Index And 7) > 0 Then Groups += 1
        If (Index And 56) > 0 Then Groups += 1
        If (Index And 448) > 0 Then Groups += 1
        ' Count is reused as a fill cursor, so after this loop it again equals the member count
        ' and Members is sorted ascending.
        Count = 0 : CandidateString = String.Empty
        For d = 0 To 8
            If Contains(d) Then
                IndexOf(d) = Count : Members(Count) = d : Count += 1
                CandidateString &= Sudoku.Numbers.Item(d).Symbol
            End If
        Next d
        If CandidateString = "" Then CandidateString = "{}"
        ' Only a one-member set gets a concrete Value and Number; empty and multi-member sets both
        ' get -1 and Numbers.Mixed.
        If Count = 1 Then Value = Members(0) : Number = Sudoku.Numbers.Item(Value) _
        Else Value = -1 : Number = Sudoku.Numbers.Mixed
    End Sub
    Public ReadOnly Property ValueString As String
        Get
            Dim Result As String = "("
            For Each I As Integer In Members
                ' The length test skips the comma before the first symbol; an empty set gives
                ' "()".
                If Result.Length > 1 Then Result &= ","
                Result &= Sudoku.Numbers.Item(I).Symbol
            Next
            Return Result & ")"
        End Get
    End Property
    ''' <summary>
    ''' n is a position within Members, not a digit, so it must be below Count.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Function Numbers(ByVal n As Integer) As Number
        Return Sudoku.Numbers.Item(Members(n))
    End Function
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator =(ByVal h1 As Hash, ByVal h2 As Hash) As Boolean
        Return h1.Index = h2.Index
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator <>(ByVal h1 As Hash, ByVal h2 As Hash) As Boolean
        Return h1.Index <> h2.Index
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Or(ByVal h1 As Hash, ByVal h2 As Hash) As Hash
        Return Hashes.Item(h1.Index Or h2.Index)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator And(ByVal h1 As Hash, ByVal h2 As Hash) As Hash
        Return Hashes.Item(h1.Index And h2.Index)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Xor(ByVal h1 As Hash, ByVal h2 As Hash) As Hash
        Return Hashes.Item(h1.Index Xor h2.Index)
    End Operator
    ''' <summary>
    ''' Complements Index by Xor with Hashes.Maximum, so only the bits set in Maximum are flipped.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Not(ByVal hsh As Hash) As Hash
        Return Hashes.Item(hsh.Index Xor Hashes.Maximum)
    End Operator
    ''' <summary>
    ''' Unlike the Integer Or overload below, + and - take one digit position and set or clear its
    ''' mask; the Integer Or, And and Xor overloads use val as raw index bits.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator +(ByVal hsh As Hash, ByVal val As Integer) As Hash
        Return Hashes.Item(hsh.Index Or Hashes.IndexMaskOn(val))
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator -(ByVal hsh As Hash, ByVal val As Integer) As Hash
        Return Hashes.Item(hsh.Index And Hashes.IndexMaskOff(val))
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Or(ByVal hsh As Hash, ByVal val As Integer) As Hash
        Return Hashes.Item(hsh.Index Or val)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator And(ByVal hsh As Hash, ByVal val As Integer) As Hash
        Return Hashes.Item(hsh.Index And val)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Xor(ByVal hsh As Hash, ByVal val As Integer) As Hash
        Return Hashes.Item(hsh.Index Xor val)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Or(ByVal hsh As Hash, ByVal nbr As Number) As Hash
        Return Hashes.Item(hsh.Index Or nbr.Hash.Index)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator And(ByVal hsh As Hash, ByVal nbr As Number) As Hash
        Return Hashes.Item(hsh.Index And nbr.Hash.Index)
    End Operator
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Shared Operator Xor(ByVal hsh As Hash, ByVal nbr As Number) As Hash
        Return Hashes.Item(hsh.Index Xor nbr.Hash.Index)
    End Operator
    Public Function GetEnumerator() As System.Collections.IEnumerator _
    Implements System.Collections.IEnumerable.GetEnumerator
        Return Members.GetEnumerator
    End Function
End Class
