''' <summary>
''' Holds a set of 81 positions, numbered 0 to 80 and packed 27 to an Integer in the three-element
''' Bits array, and offers copying and in-place set operations plus tests for overlap, equality and
''' emptiness, a count, and enumeration of the set positions. Each word is also read as three 9-bit
''' groups, so position ix lies in group ix \ 9. Count and the nested Enumerator both look up each
''' group's pattern in Hashes.Item. The shared tables behind Bit are filled only by Initialize, and
''' Hashes must also be initialized before Count or enumeration is used.
''' </summary>
Public Class BitMask
    Implements IEnumerable

    ''' <summary>
    ''' Masks one 9-bit group after a shift by 0, Shift1 or Shift2.
    ''' </summary>
    Private Const FullHouse As Integer = &H1FF
    Private Const Shift1 As Integer = 9
    Private Const Shift2 As Integer = 18
    ''' <summary>
    ''' Low 27 bits set, the full width of one word, so every word stays between 0 and this value
    ''' and the &gt; 0 tests below act as non-zero tests.
    ''' </summary>
    Private Const MaxValue As Integer = &H7FFFFFF
    Private Bits(2) As Integer
    ''' <summary>
    ''' Per-position tables filled by Initialize: the word index, the single-bit mask inside that
    ''' word, and MaxValue with that bit cleared. Until Initialize runs they are all zero.
    ''' </summary>
    Private Shared cIndexOf(80) As Integer
    Private Shared cBitOn(80) As Integer
    Private Shared cBitOff(80) As Integer

    ''' <summary>
    ''' Fills the tables by position mod 27; position 40, for example, lies in word 1 with mask 1
    ''' &lt;&lt; 13, since 40 - 27 = 13.
    ''' </summary>
    Public Shared Sub Initialize()
        For i As Integer = 0 To 26
            cIndexOf(i) = 0
            cIndexOf(i + 27) = 1
            cIndexOf(i + 54) = 2

            cBitOn(i) = 1 << i
            cBitOn(i + 27) = 1 << i
            cBitOn(i + 54) = 1 << i

            cBitOff(i) = MaxValue Xor 1 << i
            cBitOff(i + 27) = MaxValue Xor 1 << i
            cBitOff(i + 54) = MaxValue Xor 1 << i
        Next i
    End Sub

    Public Sub New()
        Bits(0) = 0
        Bits(1) = 0
        Bits(2) = 0
    End Sub

    Public Sub New(ByVal value As Boolean)
        SetAll(value)
    End Sub

    ''' <summary>
    ''' Sets one position in each of the nine 9-bit groups, where group k gets bit k * 9 + rk, so r0
    ''' = 3 and r1 = 0 set positions 3 and 9. An argument of 9 or more lands in the following group.
    ''' </summary>
    Public Sub New(ByVal r0 As Integer, ByVal r1 As Integer, ByVal r2 As Integer, ByVal r3 As Integer, ByVal r4 As Integer, ByVal r5 As Integer, ByVal r6 As Integer, ByVal r7 As Integer, ByVal r8 As Integer)
        Bits(0) = 0 : Bits(1) = 0 : Bits(2) = 0
        Me.Bit(r0) = True
        Me.Bit(9 + r1) = True
        Me.Bit(18 + r2) = True
        Me.Bit(27 + r3) = True
        Me.Bit(36 + r4) = True
        Me.Bit(45 + r5) = True
        Me.Bit(54 + r6) = True
        Me.Bit(63 + r7) = True
        Me.Bit(72 + r8) = True
    End Sub

    Default Public Property Bit(ByVal ix As Integer) As Boolean
        Get
            ' The word comes from cIndexOf and the bit from cBitOn; the result is positive because
            ' no word ever uses its sign bit.
            Return (Bits(cIndexOf(ix)) And cBitOn(ix)) > 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Bits(cIndexOf(ix)) = Bits(cIndexOf(ix)) Or cBitOn(ix)
            Else
                ' Clearing ANDs with MaxValue minus the bit, which leaves the other 26 bits of
                ' that word as they were.
                Bits(cIndexOf(ix)) = Bits(cIndexOf(ix)) And cBitOff(ix)
            End If
        End Set
    End Property

    Public Sub SetAll(ByVal value As Boolean)
        If value Then
            Bits(0) = MaxValue
            Bits(1) = MaxValue
            Bits(2) = MaxValue
        Else
            Bits(0) = 0
            Bits(1) = 0
            Bits(2) = 0
        End If
    End Sub
    ''' <summary>
    ''' Or, And and Xor return a new mask and leave both operands unchanged; OrWith, AndWith and
    ''' XorWith below change this instance instead.
    ''' </summary>
    Public Function [Or](ByVal bm As BitMask) As BitMask
        Dim Returnvalue As New BitMask
        Returnvalue.Bits(0) = Me.Bits(0) Or bm.Bits(0)
        Returnvalue.Bits(1) = Me.Bits(1) Or bm.Bits(1)
        Returnvalue.Bits(2) = Me.Bits(2) Or bm.Bits(2)
        Return Returnvalue
    End Function
    Public Function [And](ByVal bm As BitMask) As BitMask
        Dim Returnvalue As New BitMask
        Returnvalue.Bits(0) = Me.Bits(0) And bm.Bits(0)
        Returnvalue.Bits(1) = Me.Bits(1) And bm.Bits(1)
        Returnvalue.Bits(2) = Me.Bits(2) And bm.Bits(2)
        Return Returnvalue
    End Function
    Public Function [Xor](ByVal bm As BitMask) As BitMask
        Dim Returnvalue As New BitMask
        Returnvalue.Bits(0) = Me.Bits(0) Xor bm.Bits(0)
        Returnvalue.Bits(1) = Me.Bits(1) Xor bm.Bits(1)
        Returnvalue.Bits(2) = Me.Bits(2) Xor bm.Bits(2)
        Return Returnvalue
    End Function
    Public Function GetCopy() As BitMask
        Dim Returnvalue As New BitMask
        Returnvalue.Bits(0) = Me.Bits(0)
        Returnvalue.Bits(1) = Me.Bits(1)
        Returnvalue.Bits(2) = Me.Bits(2)
        Return Returnvalue
    End Function
    Public Function GetComplement() As BitMask
        Dim Returnvalue As New BitMask
        ' XOR with MaxValue flips only the 27 used bits, so complemented words stay non-negative.
        Returnvalue.Bits(0) = Me.Bits(0) Xor MaxValue
        Returnvalue.Bits(1) = Me.Bits(1) Xor MaxValue
        Returnvalue.Bits(2) = Me.Bits(2) Xor MaxValue
        Return Returnvalue
    End Function
    Public Sub CopyFrom(ByVal Source As BitMask)
        Bits(0) = Source.Bits(0)
        Bits(1) = Source.Bits(1)
        Bits(2) = Source.Bits(2)
    End Sub
    Public Sub CopyTo(ByVal Target As BitMask)
        Target.Bits(0) = Me.Bits(0)
        Target.Bits(1) = Me.Bits(1)
        Target.Bits(2) = Me.Bits(2)
    End Sub
    Public Sub OrWith(ByVal bm As BitMask)
        Bits(0) = Bits(0) Or bm.Bits(0)
        Bits(1) = Bits(1) Or bm.Bits(1)
        Bits(2) = Bits(2) Or bm.Bits(2)
    End Sub
    Public Sub AndWith(ByVal bm As BitMask)
        Bits(0) = Bits(0) And bm.Bits(0)
        Bits(1) = Bits(1) And bm.Bits(1)
        Bits(2) = Bits(2) And bm.Bits(2)
    End Sub
    Public Sub XorWith(ByVal bm As BitMask)
        Bits(0) = Bits(0) Xor bm.Bits(0)
        Bits(1) = Bits(1) Xor bm.Bits(1)
        Bits(2) = Bits(2) Xor bm.Bits(2)
    End Sub
    Public Sub Complement()
        Bits(0) = Bits(0) Xor MaxValue
        Bits(1) = Bits(1) Xor MaxValue
        Bits(2) = Bits(2) Xor MaxValue
    End Sub


    ''' <summary>
    ''' True when the masks share no position, the exact negation of Overlaps; it returns at the
    ''' first word with a common bit.
    ''' </summary>
    Public Function Allows(ByVal bm As BitMask) As Boolean
        If (Bits(0) And bm.Bits(0)) > 0 Then
            Return False
        End If
        If (Bits(1) And bm.Bits(1)) > 0 Then
            Return False
        End If
        Return (Bits(2) And bm.Bits(2)) = 0
    End Function
    Public Function Overlaps(ByVal bm As BitMask) As Boolean
        If (Bits(0) And bm.Bits(0)) > 0 Then
            Return True
        End If
        If (Bits(1) And bm.Bits(1)) > 0 Then
            Return True
        End If
        Return (Bits(2) And bm.Bits(2)) > 0
    End Function
    ''' <summary>
    ''' Compares word by word with another BitMask and stops at the first word that differs.
    ''' </summary>
    Public Function Equals(ByVal bm As BitMask) As Boolean
        If Bits(0) <> bm.Bits(0) Then
            Return False
        End If
        If Bits(1) <> bm.Bits(1) Then
            Return False
        End If
        Return Bits(2) = bm.Bits(2)
    End Function

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return Bits(0) = 0 And Bits(1) = 0 And Bits(2) = 0
        End Get
    End Property
    ''' <summary>
    ''' Sums the Hash Count for the three 9-bit groups of each word above 0, and skips words equal
    ''' to 0. For Bits(0) = &amp;H201 the groups are 1, 1 and 0, so the counts of patterns 1, 1 and
    ''' 0 are added.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Dim Returnvalue As Integer
            If Bits(0) > 0 Then
                Returnvalue += Hashes.Item(Bits(0) And FullHouse).Count
                Returnvalue += Hashes.Item((Bits(0) >> Shift1) And FullHouse).Count
                Returnvalue += Hashes.Item((Bits(0) >> Shift2) And FullHouse).Count
            End If
            If Bits(1) > 0 Then
                Returnvalue += Hashes.Item(Bits(1) And FullHouse).Count
                Returnvalue += Hashes.Item((Bits(1) >> Shift1) And FullHouse).Count
                Returnvalue += Hashes.Item((Bits(1) >> Shift2) And FullHouse).Count
            End If
            If Bits(2) > 0 Then
                Returnvalue += Hashes.Item(Bits(2) And FullHouse).Count
                Returnvalue += Hashes.Item((Bits(2) >> Shift1) And FullHouse).Count
                Returnvalue += Hashes.Item((Bits(2) >> Shift2) And FullHouse).Count
            End If
            Return Returnvalue
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' The enumerator receives copies of the three Integer words, so later changes to this mask
        ' do not affect an enumeration in progress.
        Return New Enumerator(Me.Bits(0), Me.Bits(1), Me.Bits(2))
    End Function

    ''' <summary>
    ''' Walks the set positions in word and group order and yields each one as an Integer boxed in
    ''' Current.
    ''' </summary>
    Public Class Enumerator
        Implements IEnumerator

        Private Bits(2) As Integer
        ''' <summary>
        ''' Section is the word, Slice the 9-bit group inside it, RowMask that group's pattern and
        ''' MemberIndex the place in its Hash Members. The start values stand for an exhausted empty
        ''' group before section 0, so the first MoveNext goes straight to the scan.
        ''' </summary>
        Private Section As Integer = -1
        Private Slice As Integer = 2
        Private RowMask As Integer = 0
        Private MemberIndex As Integer = 8
        ''' <summary>
        ''' RowOffset is the position of the current group's first bit; CellIndex is the value last
        ''' returned through Current.
        ''' </summary>
        Private RowOffset As Integer
        Private CellIndex As Integer

        Public Sub New(ByVal b0 As Integer, ByVal b1 As Integer, ByVal b2 As Integer)
            MyBase.New()
            Bits(0) = b0 : Bits(1) = b1 : Bits(2) = b2
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Return CellIndex
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            ' First tries the next member of the current group.
            MemberIndex += 1
            If MemberIndex < Hashes.Item(RowMask).Count Then
                CellIndex = RowOffset + Hashes.Item(RowMask).Members(MemberIndex)
                Return True
            End If
            ' Otherwise advances Slice, and past slice 2 moves to the next word above 0. It
            ' returns False once section 2 is used up, and skips groups whose pattern is 0.
            Do
                Slice += 1
                If Slice > 2 Then
                    Do
                        If Section = 2 Then
                            Return False
                        End If
                        Section += 1
                    Loop While Bits(Section) <= 0
                    Slice = 0
                End If
                RowMask = (Bits(Section) >> Slice * 9) And FullHouse
            Loop While RowMask <= 0
            ' Group number times 9 gives the group's first position: Section 1 and Slice 1 give (3
            ' + 1) * 9 = 36, the start of positions 36 to 44.
            RowOffset = (Section * 3 + Slice) * 9
            MemberIndex = 0
            CellIndex = RowOffset + Hashes.Item(RowMask).Members(0)
            Return True
        End Function

        ''' <summary>
        ''' Restores the start state but keeps the copied words, so the same snapshot is enumerated
        ''' again.
        ''' </summary>
        Public Sub Reset() Implements IEnumerator.Reset
            Section = -1
            Slice = 2
            RowMask = 0
            MemberIndex = 8
        End Sub
    End Class
End Class
