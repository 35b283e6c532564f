' Implements three single-digit coloring tricks. ColorTrap and ColorWrap inherit SimpleColoring,
' which fills ColorID with signed cluster colors for one digit before calling their
' FoundElimination. Each of those overrides writes its own log entry, highlights and eliminations,
' and returns True after its first success. ColorWing instead hands each unchecked digit to a
' Coloring.Analyzer that it creates on first use.
Namespace Tricks

    ''' <summary>
    ''' Removes the digit from uncolored cells that see both colors of one cluster, since one of
    ''' those two colors must hold the digit.
    ''' </summary>
    Public NotInheritable Class ColorTrap
        Inherits SimpleColoring

        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Int32)
            MyBase.New(g, n, "Color Trap", "CT")
            Description = "One or more cells can see both colors of a conjugate pairs cluster."

        End Sub

        Private Function FoundColorTrap(ByVal dg As Int32) As Boolean

        End Function

        ''' <summary>
        ''' Works in two passes. The first finds one uncolored unbound cell whose unbound peers
        ''' include both colors c and -c, and fixes Color1 and Color2 from the first such pair. The
        ''' second eliminates the digit from every uncolored unbound cell that sees both of those
        ''' colors, so other clusters are left for later calls.
        ''' </summary>
        Protected Overrides Function FoundElimination(ByVal dg As Int32) As Boolean
            'Note: this function will finalize its own log entry

            'Find a cell that sees both colors: 
            Dim Color1 As Int32 = 0 'not colored = NOT eligible
            Dim Color2 As Int32 = 0 'not colored = NOT eligible

            'Find on unbound cells
            For Each iCl As Int32 In Me.Grid.Values(dg).MaskUnbound

                'special rule for Color traps, are not allowed to trap in already colored cells
                If ColorID(iCl) = 0 Then

                    'Found a colorless CT position
                    Dim WorkMask As BitMask = Me.Grid.Cells(iCl).PeerMask.And(Me.Grid.Values(dg).MaskUnbound)

                    'Check each other cell in mask
                    For Each i As Int32 In WorkMask
                        If ColorID(i) <> 0 Then
                            'Find a cell with the opposite color
                            For Each j As Int32 In WorkMask

                                If i <> j Then

                                    'Find the trap target
                                    If ColorID(j) = -ColorID(i) Then
                                        Color1 = ColorID(i)
                                        Color2 = ColorID(j)
                                        ' This Exit For leaves only the j loop; the two checks on
                                        ' Color1 below break out of the i loop and then the cell
                                        ' loop.
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        If Color1 <> 0 Then Exit For
                    Next
                End If
                If Color1 <> 0 Then Exit For
            Next

            If Color1 = 0 Then
                Return False 'No trap found, abort
            End If

            'Process the effects
            Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(dg), True)

            ' Both colors of the chosen cluster are highlighted, one in group A and the other in
            ' group B.
            For iCl As Int32 = 0 To 80
                If ColorID(iCl) = Color1 Then
                    'highlight color 1
                    Me.Grid.Rounds.Current.Highlights.AddGroupA(Me.Grid.Cells(iCl).Candidates(dg))

                ElseIf ColorID(iCl) = Color2 Then
                    'highlight color 2
                    Me.Grid.Rounds.Current.Highlights.AddGroupB(Me.Grid.Cells(iCl).Candidates(dg))
                End If
            Next

            'Find all CT candidates and elminate them
            For Each iCl As Int32 In Me.Grid.Values(dg).MaskUnbound
                ' The peer test is repeated for every uncolored cell, so the cell found in the
                ' first pass is eliminated here as well.
                If ColorID(iCl) = 0 Then
                    Dim WorkMask As BitMask = Me.Grid.Cells(iCl).PeerMask.And(Me.Grid.Values(dg).MaskUnbound)
                    Dim c1 As Boolean = False
                    Dim c2 As Boolean = False
                    For Each i As Int32 In WorkMask
                        If ColorID(i) = Color1 Then c1 = True
                        If ColorID(i) = Color2 Then c2 = True
                    Next

                    'The trap was correctly identified and this candidate can not be true
                    If c1 And c2 Then
                        Me.Grid.Cells(iCl).Candidates(dg).Eliminate(True)
                    End If
                End If
            Next

            Return True
        End Function

#Region " Logging "

        ''' <summary>
        ''' Stores the digit's symbol at construction and flags the digit in ValuesAffected.
        ''' </summary>
        Private NotInheritable Class LogItem
            Inherits LogEntry

            Private vs As String

            Public Sub New(ByVal v As Int32)
                MyBase.ValuesAffected(v) = True
                vs = Numbers.Item(v).Symbol
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "Simple Coloring was applied to all candidates for digit " & vs & ". A cluster " & _
                      "of conjugate pairs was formed with alternating colors. All candidates which can " & _
                      "see both colors of this cluster can be eliminated."
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Simple Coloring digit " & vs & ". Targets can see both colors of a cluster."
                End Get
            End Property

        End Class

#End Region

    End Class

    ''' <summary>
    ''' If two cells of the same color lie in one house, that color would put the digit there twice,
    ''' so every cell of that color loses the digit.
    ''' </summary>
    Public NotInheritable Class ColorWrap
        Inherits SimpleColoring

        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Int32)
            MyBase.New(g, n, "Color Wrap", "CW")
            Description = "A cluster of conjugate pairs contains an inconsistency for one of the parities."

        End Sub

        ''' <summary>
        ''' Houses with exactly two positions are skipped, because ColorConjugates already colored
        ''' those two cells opposite; every pair of positions in the remaining houses is compared,
        ''' and the first match ends the search.
        ''' </summary>
        Protected Overrides Function FoundElimination(ByVal dg As Int32) As Boolean
            'Note: this function will finalize its own log entry

            Dim ci1 As Int32
            Dim ci2 As Int32

            For Each h As House In Me.Grid.ActiveHouses
                'skip houses with 2 or less
                If h.Units(dg).SolverHash.Count <= 2 Then Continue For

                'check every pair:
                For i1 As Int32 = 0 To h.Units(dg).SolverHash.Count - 2
                    ci1 = h.Cells(h.Units(dg).SolverHash.Members(i1)).Index

                    ' A nonzero ColorID counts as True, so uncolored cells are skipped; otherwise
                    ' two uncolored cells would match as equal zeros.
                    If ColorID(ci1) Then
                        For i2 As Int32 = i1 + 1 To h.Units(dg).SolverHash.Count - 1
                            ci2 = h.Cells(h.Units(dg).SolverHash.Members(i2)).Index

                            If ColorID(ci2) = ColorID(ci1) Then
                                'COLOR WRAP FOUND

                                'Color wrap logging here
                                Me.Grid.Rounds.Current.SetTrick(Me, New LogItem(dg), True)

                                For iCl As Int32 = 0 To 80
                                    ' For example, with ColorID(ci1) = 2, every cell colored 2
                                    ' loses the digit and every cell colored -2 is highlighted.
                                    If ColorID(iCl) = ColorID(ci1) Then
                                        'color found twice, eliminate candidate
                                        Me.Grid.Cells(iCl).Candidates(dg).Eliminate(True)

                                    ElseIf ColorID(iCl) = -ColorID(ci1) Then
                                        'just highlight color
                                        Me.Grid.Rounds.Current.Highlights.AddGroupA(Me.Grid.Cells(iCl).Candidates(dg))
                                    End If
                                Next

                                Return True 'COLOR WRAP FOUND
                            End If
                        Next
                    End If
                Next
            Next

            Return False 'nothing found
        End Function

#Region " Logging "

        Private NotInheritable Class LogItem
            Inherits LogEntry

            Private vs As String

            Public Sub New(ByVal v As Int32)
                MyBase.ValuesAffected(v) = True
                vs = Numbers.Item(v).Symbol
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "Simple Coloring was applied to all candidates for digit " & vs & ". A cluster " & _
                      "of conjugate pairs was formed with alternating colors. One of these colors appeared " & _
                      "twice in the same House. All candidates with this color can be eliminated."
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Simple Coloring digit " & vs & ". Same color found twice in a single house."
                End Get
            End Property

        End Class

#End Region

    End Class

    ''' <summary>
    ''' Delegates multi-cluster coloring to Sudoku.Coloring.Analyzer, one digit at a time.
    ''' </summary>
    Public NotInheritable Class ColorWing
        Inherits Trick

        Private Analyzer As Sudoku.Coloring.Analyzer

        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Int32)
            MyBase.New(g, n, "Color Wing", "MC", 300, False, 3)
            IsElimination = True
            IsSingleDigit = True
            SearchBreak = True
            Description = "Multiple clusters of conjugate pairs are joined to find connected pairs."

        End Sub

        Protected Overrides Function Performed() As Boolean
            ' The Analyzer is created on the first call and kept, so later calls reuse the same
            ' instance.
            If Analyzer Is Nothing Then Analyzer = New Sudoku.Coloring.Analyzer(Me)

            ' Uses the same per-digit CheckedForTrick stamping as SimpleColoring: the first digit
            ' the Analyzer succeeds on ends the call, and a digit that yields nothing is stamped
            ' with Index.
            For dg As Int32 = 0 To 8
                If Me.Grid.Values(dg).CheckedForTrick < Me.Index Then
                    If Analyzer.Analyze(dg) Then
                        'Success
                        Return True

                    Else
                        'Nothing found
                        Me.Grid.Values(dg).CheckedForTrick = Me.Index
                    End If
                End If
            Next

            Return False
        End Function

    End Class

End Namespace
