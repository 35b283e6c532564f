' Parses puzzle text, decides its layout, and loads it into a Setup. The constructor scans each
' character once: '#' starts a comment that runs to the end of the line, runs of digits become
' DigitGroups, 'u' or an opening brace or parenthesis flags the group that follows, and every
' other character is tallied in FormatChars. The totals then pick the format: 81 digits, 243
' digits none above 7, fewer than 81 digits plus one filler that makes up 81, or 81 digit groups
' read as pencilmarks. ToSetup replays Source or the digit groups according to that format.
Option Explicit On
Option Strict On

Public Class Puzzle

    Public Class DigitGroup

        Public Digits As New List(Of Integer)
        Public IsUserDigit As Boolean
        Public IsCandidate As Boolean

        ' ************************************************************************
        Public Sub New(ByVal dg As Integer, ByVal ur As Boolean, ByVal br As Boolean)

            Digits.Add(dg)
            IsUserDigit = ur
            IsCandidate = br

        End Sub

        ' ************************************************************************
        Public ReadOnly Property IsGiven() As Boolean
            Get

                ' A lone digit with neither flag counts as a given; a group of several digits is a
                ' set of marks.
                If IsUserDigit Or IsCandidate Then Return False

                Return (Digits.Count = 1)

            End Get
        End Property

        ' ************************************************************************
        Public ReadOnly Property IsUser() As Boolean
            Get
                Return IsUserDigit And Digits.Count = 1
            End Get
        End Property

        ' ************************************************************************
        Public ReadOnly Property Number() As Number
            Get
                ' The first digit d maps to the Number with index d-1, so digit 5 gives the Number
                ' whose symbol is "5".
                Return Numbers.Item(Digits(0) - 1)
            End Get
        End Property

    End Class

    Private Class FormatChar

        Public Value As Char
        Public Count As Integer

        ' ************************************************************************
        Public Sub New(ByVal vl As Char)

            Value = vl
            Count = 1

        End Sub

        ' ************************************************************************
        Public Function IsBetter(ByVal ch As Char) As Boolean

            ' Ranks filler characters: no current choice is always replaced, '.' beats everything,
            ' then '*', 'x', 'X' and '_', and any character replaces a space. Otherwise the choice
            ' already held is kept, e.g. '.' replaces '*' but '#' does not replace '*'.
            If ch = Chr(0) Then Return True
            If ch = "."c Then Return False
            If Value = "."c Then Return True
            If ch = "*"c Then Return False
            If Value = "*"c Then Return True
            If ch = "x"c Then Return False
            If Value = "x"c Then Return True
            If ch = "X"c Then Return False
            If Value = "X"c Then Return True
            If ch = "_"c Then Return False
            If Value = "_"c Then Return True
            If ch = " "c Then Return True

            Return False

        End Function

    End Class

    ''' <summary>
    ''' Each DigitGroup is one run of consecutive digits, in the order it appears in the text.
    ''' </summary>
    Public DigitGroups As New ArrayList
    Public DigitCount As Integer = 0
    Public CompactGrid As Boolean = True
    Public FormatChars As New ArrayList
    Public Format As PuzzleFormat = PuzzleFormat.Invalid
    Public EmptyChar As Char = Chr(0)
    Public Source As String = String.Empty

    ' ************************************************************************
    Public Sub New(ByVal data As String)

        Dim comment As Boolean
        Dim d As Integer
        Dim dg As DigitGroup = Nothing
        Dim ur As Boolean = False
        Dim br As Boolean = False
        Dim fr As Boolean
        Dim fc As FormatChar
        Dim vl As FormatChar

        For Each c As Char In data

            ' Source keeps every non-control character outside comments.
            If Not Char.IsControl(c) AndAlso Not comment AndAlso c <> "#"c Then Source &= c

            ' A comment runs until a carriage return or a line feed.
            If c = "#"c Then

                comment = True
                ' Dropping the current group and flags here means digits on either side of a
                ' comment or line break never join one group.
                dg = Nothing
                ur = False
                br = False

            ElseIf c = vbCr OrElse c = vbLf Then

                comment = False
                dg = Nothing
                ur = False
                br = False

            Else

                If Not comment Then

                    If Char.IsDigit(c) Then

                        d = Integer.Parse(CStr(c))
                        ' Consecutive digits share one group, so "129" yields a single group of 1,
                        ' 2 and 9 while DigitCount rises by three.
                        If dg Is Nothing Then

                            dg = New DigitGroup(d, ur, br)
                            DigitGroups.Add(dg)

                        Else

                            dg.Digits.Add(d)

                        End If

                        DigitCount += 1
                        If d > 7 Then CompactGrid = False
                        ' Flags apply only to the group begun by the digit right after them.
                        ur = False
                        br = False

                    Else

                        ' Any other character ends the current group; only 'u' or an opening brace
                        ' or parenthesis sets a flag for the next one.
                        dg = Nothing
                        ur = (c = "u")
                        br = ((c = "{") Or (c = "("))

                        fr = False
                        ' Every non-digit outside comments is tallied, separators and brackets
                        ' included, so any of them can qualify as the empty marker.
                        For Each fc In FormatChars

                            If fc.Value = c Then

                                fc.Count += 1
                                fr = True
                                Exit For

                            End If

                        Next

                        If Not fr Then FormatChars.Add(New FormatChar(c))

                    End If

                End If

            End If

        Next

        ' 81 digits means zeros mark the empty cells.
        If DigitCount = 81 Then

            Format = PuzzleFormat.Standard
            EmptyChar = "0"c
            Return

        End If

        If (DigitCount = 243) And CompactGrid Then

            Format = PuzzleFormat.Compact
            Return

        End If

        If (DigitCount < 81) Then

            For Each vl In FormatChars

                ' A character qualifies when its count fills the remaining cells: 30 digits and 51
                ' dots make '.' the empty marker. When several qualify, IsBetter chooses among
                ' them.
                If ((vl.Count + DigitCount) = 81) AndAlso vl.IsBetter(EmptyChar) Then

                    EmptyChar = vl.Value

                End If

            Next

            ' With no qualifying character, Format stays Invalid.
            If EmptyChar <> Chr(0) Then Format = PuzzleFormat.Standard

        ElseIf DigitGroups.Count = 81 Then

            Format = PuzzleFormat.Pencilmarks

        End If

    End Sub

    ' ************************************************************************
    Public Sub ToSetup(ByVal su As Setup, ByVal gd As Grid)

        Dim cx As Char
        Dim dg As DigitGroup
        Dim hs As Hash
        Dim n As Integer

        If Format = PuzzleFormat.Standard Then

            For Each cx In Me.Source

                ' Digits 1 to 9 become indexes 0 to 8 and the empty marker becomes -1; '0' is not
                ' in the search string, so in the 81-digit layout it reaches the empty branch, and
                ' every other character is skipped.
                If "123456789".IndexOf(cx) >= 0 Then

                    su.Add(CSByte("123456789".IndexOf(cx)))

                ElseIf cx = EmptyChar Then

                    su.Add(-1)

                End If

            Next

        ElseIf Format = PuzzleFormat.Pencilmarks Then

            ' Runs first so that a lone digit conflicting with a peer is loaded as marks, not as a
            ' given.
            CheckNakedSingles(gd)

            For Each dg In Me.DigitGroups

                If dg.IsGiven Then

                    su.Add(dg.Number.Index)

                ElseIf dg.IsUser Then

                    su.AddUserFilled(dg.Number.Index)

                Else

                    ' Builds the marks by adding digit minus one to the starting Hash: the group
                    ' 1, 2, 9 adds 0, 1 and 8.
                    hs = Hashes.MinItem
                    For Each n In dg.Digits

                        hs += n - 1

                    Next

                    su.AddMarks(hs)

                End If

            Next

        End If

    End Sub

    ' ************************************************************************
    Private Sub CheckNakedSingles(ByVal gd As Grid)

        ' Relies on 81 groups in cell order, which the pencilmark format check ensures.
        For On0 As Integer = 0 To 80

            Dim dg0 As DigitGroup = CType(Me.DigitGroups.Item(On0), DigitGroup)

            If (dg0.Digits.Count = 1) And Not dg0.IsUser And Not dg0.IsCandidate Then

                For Each On1 As Integer In gd.Cells(On0).PeerMask

                    Dim dg1 As DigitGroup = CType(Me.DigitGroups.Item(On1), DigitGroup)

                    ' A lone digit also present in any peer's group is demoted to a candidate: if
                    ' cell 0 holds "5" and a peer holds "58", cell 0 is loaded as marks.
                    If dg1.Digits.Contains(CInt(dg0.Digits.Item(0))) Then

                        dg0.IsCandidate = True
                        Exit For

                    End If

                Next

            End If

        Next

    End Sub

End Class
