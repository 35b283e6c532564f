' Finds single-digit "fish" patterns and removes the candidates they rule out, in two forms:
' SeaFood for basic fish of a fixed size, and FinnedFish for finned and sashimi fish. The small
' subclasses only pass a name, code, size and Sashimi flag to one of the two bases. In both bases
' Performed walks digits 0 to 8 and runs a recursive search over sets of rows and columns. Sets of
' line indices are bit masks read back through Hashes, and a cell is addressed as row * 9 +
' column. At the first hit the search records a log entry, adds highlights, eliminates candidates
' and returns True at once.
Namespace Tricks
    ''' <summary>
    ''' Basic fish of one fixed Size: Size base lines whose candidates for a digit fall in exactly
    ''' Size cover lines. Rows are tried as base lines first, then columns.
    ''' </summary>
    Public MustInherit Class SeaFood
        Inherits Trick
        ''' <summary>
        ''' Number of base lines and cover lines in the fish; fixed by each subclass.
        ''' </summary>
        Private Size As Integer

        ''' <summary>
        ''' The first seven arguments go straight to Trick; only sz is used here, as Size and in the
        ''' Description text.
        ''' </summary>
        Public Sub New(ByVal g As Grid, ByVal n As Integer, ByVal nm As String, ByVal cd As String, ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer, ByVal sz As Integer)
            MyBase.New(g, n, nm, cd, bs, de, lv)
            IsElimination = True
            IsPattern = True
            IsSingleDigit = True
            SearchBreak = True
            Size = sz
            Description = sz & " rows containing candidates for a digit in only " & sz & " columns, or " & sz & " columns containing candidates for a digit in only " & sz & " rows."
        End Sub

        ''' <summary>
        ''' Returns True at the first digit that yields eliminations, so each call performs at most
        ''' one fish.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean
            Dim xv As Integer = 0
            Do
                ' A digit whose CheckedForTrick is already at or above this trick's Index is
                ' skipped.
                If Grid.Values(xv).CheckedForTrick < Index Then
                    If FoundLineValueSetForDigit(xv) Then Return True
                    ' A digit is marked only after a search that found nothing. On success the
                    ' function returns before this line, so that digit is searched again on the
                    ' next call.
                    Grid.Values(xv).CheckedForTrick = Index
                End If
                xv += 1
            Loop While xv <= 8
            Return False
        End Function
        ''' <summary>
        ''' Builds the base-line candidates for one digit and hands them to the recursive searches.
        ''' A line counts as a base line only if it holds at least two candidates for the digit and
        ''' no more than Size.
        ''' </summary>
        Private Function FoundLineValueSetForDigit(ByVal value As Integer) As Boolean
            Dim num, r, c, count, half, digitMask As Integer
            'We scan the rows, looking for two or more candidates for this digit
            'We count these and register their index as a bitmask
            count = 0 : digitMask = 0
            For r = 0 To 8
                ' A line with zero or one candidate for the digit never enters digitMask, so it
                ' can never be a base line.
                If (Grid.Rows.Houses(r).Units(value).SolverHash.Count > 1) Then count += 1 : digitMask = (digitMask Or Hashes.IndexMaskOn(r))
            Next
            ' The gate rounds up half the row count. With three qualifying rows half is 2, and
            ' with two it is 1. So for Size 2 at least three rows must qualify, and the column
            ' search below sits behind the same row-based gate.
            half = (count + 1) \ 2
            If half >= Me.Size Then
                'We have enough candidates on support, lets check the supports
                num = 0 : count = 0
                For Each r In Hashes.Item(digitMask).Members
                    ' num collects the rows whose candidate count is small enough to fit inside
                    ' Size cover columns.
                    If Grid.Rows.Houses(r).Units(value).SolverHash.Count <= Me.Size Then num = num Or Hashes.IndexMaskOn(r) : count += 1
                Next
                ' At least two eligible rows are needed before any combination is tried.
                If count > 1 Then
                    If FoundRowValueSet(value, num, 0, 0) Then Return True
                End If
                ' digitMask is rebuilt for columns. The column side gets no separate half check;
                ' it relies on the gate above.
                digitMask = 0 : c = 0
                'we do the same for the columns
                Do
                    If Grid.Columns.Houses(c).Units(value).SolverHash.Count > 1 Then digitMask = digitMask Or Hashes.IndexMaskOn(c)
                    c += 1
                Loop While c <= 8
                'we count the supports
                num = 0 : count = 0
                For Each c In Hashes.Item(digitMask).Members
                    If Grid.Columns.Houses(c).Units(value).SolverHash.Count <= Me.Size Then num = num Or Hashes.IndexMaskOn(c) : count += 1
                Next
                'more than one on support is something
                If count > 1 Then
                    If FoundColValueSet(value, num, 0, 0) Then Return True
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' Recursively builds sets of base columns from searchCols. selCols is the set chosen so
        ''' far and selRows is the union of the rows their candidates touch. Once a set has Size
        ''' columns spanning exactly Size rows, the other candidates in those rows are eliminated.
        ''' </summary>
        Private Function FoundColValueSet(ByVal value As Integer, ByVal searchCols As Integer, ByVal selCols As Integer, ByVal selRows As Integer) As Boolean
            If searchCols = 0 Then Return False
            Dim bm1, bm2, ci, ri, num As Integer
            'we loop over the remaining columns
            bm1 = searchCols
            For Each bm2 In Hashes.Item(searchCols).Members
                ' bm1 drops each column as soon as it is tried, so the recursion only adds later
                ' columns. With {1,4,7} and Size 2, the pairs (1,4), (1,7) and (4,7) are each
                ' visited once.
                bm1 = bm1 And Hashes.IndexMaskOff(bm2)
                Dim cols As Integer = selCols Or Hashes.IndexMaskOn(bm2)
                ' SolverHash.Index is used as a row-position mask of where the digit is still a
                ' candidate in this column.
                Dim rows As Integer = selRows Or Grid.Columns.Houses(bm2).Units(value).SolverHash.Index
                'we created a new column set, lets see if we can find new contracts
                Dim columns As Hash = Hashes.Item(cols)
                Dim mayberows As Hash = Hashes.Item(rows)
                'if the column set has the size we look for, we have a row contract
                If columns.Count = mayberows.Count And columns.Count = Size Then
                    'we see if we can make any eliminations
                    'no need to scan the used columns
                    Dim eliminations As Boolean = False
                    For Each ri In mayberows.Members
                        'we get the candidates, excluding the columns we already have
                        ci = Grid.Rows.Houses(ri).Units(value).SolverHash.Index And (Hashes.Maximum - cols)
                        If ci > 0 Then
                            ' Record runs once, just before the first elimination, so a fish that
                            ' removes nothing leaves no log entry or highlights.
                            If Not eliminations Then
                                Record(rows, cols, value, False)
                                eliminations = True
                            End If
                            'and match each of the columns that remain against our rows
                            For Each num In Hashes.Item(ci).Members
                                ' Row-major cell index: row ri, column num.
                                Grid.Cells(ri * 9 + num).Candidates(value).Eliminate(True)
                            Next
                        End If
                    Next
                    ' A complete fish with nothing to remove falls through to the next column and
                    ' is not extended, since one more column would exceed Size.
                    If eliminations Then Return True
                Else
                    'Perhaps we can still find more contracts adding a row
                    If Hashes.Item(rows).Count <= Size AndAlso FoundColValueSet(value, bm1, cols, rows) Then Return True
                End If
            Next bm2
            Return False
        End Function
        ''' <summary>
        ''' Mirror of FoundColValueSet with rows as base lines and columns as cover lines. It
        ''' records with rdef True and eliminates the other candidates in the cover columns.
        ''' </summary>
        Private Function FoundRowValueSet(ByVal value As Integer, ByVal searchRows As Integer, ByVal selRows As Integer, ByVal selCols As Integer) As Boolean
            If searchRows = 0 Then Return False
            Dim bm1, bm2, ci, ri, ri2 As Integer
            'we loop over the remaining rows
            bm1 = searchRows
            For Each bm2 In Hashes.Item(searchRows).Members
                bm1 = bm1 And Hashes.IndexMaskOff(bm2)
                Dim rows As Integer = selRows Or Hashes.IndexMaskOn(bm2)
                ' Column-position mask of this row's candidates for the digit, merged into the
                ' cover set.
                Dim cols As Integer = selCols Or Grid.Rows.Houses(bm2).Units(value).SolverHash.Index
                'we created a new row set, lets see if we can find new contracts
                Dim rs As Hash = Hashes.Item(rows)
                Dim ks As Hash = Hashes.Item(cols)
                'if the row set has the size we look for, we have a column contract
                If rs.Count = ks.Count And rs.Count = Size Then
                    'we see if we can make any eliminations
                    'no need to scan the used rows
                    Dim eliminations As Boolean = False
                    For Each ci In Hashes.Item(cols).Members
                        'we get the candidates, excluding the rows we already have
                        ri = Grid.Columns.Houses(ci).Units(value).SolverHash.Index And (Hashes.Maximum - rows)
                        If ri > 0 Then
                            If Not eliminations Then
                                Record(rows, cols, value, True)
                                eliminations = True
                            End If
                            'and match each of the rows that remain against our columns
                            For Each ri2 In Hashes.Item(ri).Members
                                ' Row-major cell index: row ri2, column ci.
                                Grid.Cells(ri2 * 9 + ci).Candidates(value).Eliminate(True)
                            Next
                        End If
                    Next
                    If eliminations Then Return True
                Else
                    'Perhaps we can still find more contracts adding a column
                    If Hashes.Item(cols).Count <= Size AndAlso FoundRowValueSet(value, bm1, rows, cols) Then Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Logs the fish and highlights it. When rdef is True the rows are the defining set
        ''' (House1) and the columns the cover (House2); otherwise the roles swap. Every
        ''' intersection cell still holding the digit is added to GroupA.
        ''' </summary>
        Private Sub Record(ByVal rows As Integer, ByVal cols As Integer, ByVal value As Integer, ByVal rdef As Boolean)
            Grid.Rounds.Current.SetTrick(Me, New LogItem(rows, cols, value, rdef), True)
            For Each r As Integer In Hashes.Item(rows)
                If rdef Then Grid.Rounds.Current.Highlights.AddHouse1(Grid.Rows.Houses(r)) Else Grid.Rounds.Current.Highlights.AddHouse2(Grid.Rows.Houses(r))
                For Each c As Integer In Hashes.Item(cols)
                    If Grid.Cells(r * 9 + c).Candidates(value).SolverAvailable Then Grid.Rounds.Current.Highlights.AddGroupA(Grid.Cells(r * 9 + c).Candidates(value))
                Next
            Next
            For Each c As Integer In Hashes.Item(cols)
                If rdef Then Grid.Rounds.Current.Highlights.AddHouse2(Grid.Columns.Houses(c)) Else Grid.Rounds.Current.Highlights.AddHouse1(Grid.Columns.Houses(c))
            Next
        End Sub

        ''' <summary>
        ''' Log text for a basic fish. pnam/pnrs describe the base lines and snam/snrs the cover
        ''' lines, chosen by rdef.
        ''' </summary>
        Public NotInheritable Class LogItem : Inherits LogEntry
            Private size As Integer
            Private pnam, snam, pnrs, snrs As String, vn As Integer
            Public Sub New(ByVal rows As Integer, ByVal cols As Integer, ByVal value As Integer, ByVal rdef As Boolean)
                ' Rows and columns of a recorded fish have equal counts, so the row count gives
                ' the fish size.
                size = Hashes.Item(rows).Count
                ValuesAffected(value) = True
                If rdef Then
                    pnam = "rows" : snam = "columns"
                    pnrs = Hashes.Item(rows).ValueString : snrs = Hashes.Item(cols).ValueString
                Else
                    snam = "rows" : pnam = "columns"
                    pnrs = Hashes.Item(cols).ValueString : snrs = Hashes.Item(rows).ValueString
                End If
                ' Digits are 0-based internally, so 1 is added for display.
                vn = value + 1
            End Sub
            Private ReadOnly Property name As String
                Get
                    ' Sizes above 5 (or below 2) fall back to "Complex".
                    Select Case size
                        Case 2 : Return "X-Wing"
                        Case 3 : Return "Swordfish"
                        Case 4 : Return "Jellyfish"
                        Case 5 : Return "Squirmbag"
                        Case Else : Return "Complex"
                    End Select
                End Get
            End Property
            Private ReadOnly Property pid() As String
                Get
                    Return pnam & " " & pnrs
                End Get
            End Property
            Private ReadOnly Property sid() As String
                Get
                    Return snam & " " & snrs
                End Get
            End Property
            Private ReadOnly Property did() As String
                Get
                    Return "digit " & vn
                End Get
            End Property
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "The " & name & " is a pattern formed by " & size & " " & pnam & " where all candidates for " & did & " are located in the same " & size & " " & snam & ". The remaining candidates for " & did & " in these " & size & " " & snam & " can be eliminated."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return name & " found in " & pid() & ", " & sid() & " for " & did()
                End Get
            End Property
            Public Overrides Function VagueHint(ByVal rnd As System.Random) As String
                ' rnd.Next(4) returns 0 to 3, picking one of four hint wordings at random.
                Select Case rnd.Next(4)
                    Case 0
                        Return "Time to investigate " & size & " " & pnam
                    Case 1
                        Return "There is a " & name.ToLower & " in the grid"
                    Case 2
                        Return "How about fishing for " & did()
                    Case Else
                        Return "Look at " & pid()
                End Select
            End Function
        End Class

    End Class
    Public NotInheritable Class XWing
        Inherits SeaFood

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            ' The last argument, 2, becomes Size; the rest are passed through to Trick.
            MyBase.New(g, n, "X-Wing", "X2", 90, True, 2, 2)
        End Sub
    End Class
    Public NotInheritable Class Swordfish
        Inherits SeaFood

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Swordfish", "X3", 140, True, 3, 3)
        End Sub
    End Class
    Public NotInheritable Class Jellyfish
        Inherits SeaFood

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Jellyfish", "X4", 180, False, 3, 4)
        End Sub
    End Class
    Public NotInheritable Class FinnedXWing
        Inherits FinnedFish

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            ' The last two arguments become ReqSize (2) and Sashimi (False); Description is then
            ' replaced with this text.
            MyBase.New(g, n, "Finned X-Wing", "F2", 130, True, 2, 2, False)
            Description = "Two rows containing candidates for a digit in only two columns, or two columns containing candidates for a digit in only two rows. One or more candidates in a single box prevent this pattern."
        End Sub
    End Class
    Public NotInheritable Class FinnedSwordfish
        Inherits FinnedFish

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Finned Swordfish", "F3", 200, True, 3, 3, False)
            Description = "Three rows containing candidates for a digit in only three columns, or three columns containing candidates for a digit in only three rows. One or more candidates in a single box prevent this pattern."
        End Sub
    End Class
    Public NotInheritable Class FinnedJellyfish
        Inherits FinnedFish

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Finned Jellyfish", "F4", 240, False, 4, 4, False)
            Description = "Four rows containing candidates for a digit in only four columns, or four columns containing candidates for a digit in only four rows. One or more candidates in a single box prevent this pattern."
        End Sub
    End Class
    Public NotInheritable Class SashimiXWing
        Inherits FinnedFish

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Sashimi X-Wing", "S2", 150, True, 2, 2, True)
            Description = "Two rows containing candidates for a digit in only two columns, or two columns containing candidates for a digit in only two rows. One or more candidates in a single box replace the candidate in that box."
        End Sub
    End Class
    Public NotInheritable Class SashimiSwordfish
        Inherits FinnedFish

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Sashimi Swordfish", "S3", 240, True, 4, 3, True)
            Description = "Three rows containing candidates for a digit in only three columns, or three columns containing candidates for a digit in only three rows. One or more candidates in a single box replace the candidate in that box."
        End Sub
    End Class
    Public NotInheritable Class SashimiJellyfish
        Inherits FinnedFish

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Sashimi Jellyfish", "S4", 300, False, 4, 4, True)
            Description = "Four rows containing candidates for a digit in only four columns, or four columns containing candidates for a digit in only four rows. One or more candidates in a single box replace the candidate in that box."
        End Sub
    End Class

    ''' <summary>
    ''' Finned or sashimi fish. Row and column sets whose sizes sum to a digit-dependent total are
    ''' enumerated, and their intersection cells must lie in one box. Candidates of that box outside
    ''' both sets are removed when they see part of the pattern.
    ''' </summary>
    Public MustInherit Class FinnedFish
        Inherits Trick
        ''' <summary>
        ''' The fish size a found pattern must have on its chosen side, or it is rejected.
        ''' </summary>
        Private ReqSize As Integer
        ''' <summary>
        ''' Selects which containment case of the box is accepted; see IsFinnedFish.
        ''' </summary>
        Private Sashimi As Boolean
        Public Sub New(ByVal gd As Grid, ByVal tn As Integer, ByVal nm As String, ByVal cd As String, ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer, ByVal sz As Integer, ByVal sa As Boolean)
            MyBase.New(gd, tn, nm, cd, bs, de, lv)
            IsElimination = True
            IsPattern = True
            IsSingleDigit = True
            SearchBreak = True
            ReqSize = sz
            Sashimi = sa
        End Sub

        Protected Overrides Function Performed() As Boolean
            'For each digit
            Dim d As Integer = 0
            Do
                If Grid.Values(d).CheckedForTrick < Index Then
                    ' MaxSize is 9 minus the count of MaskBound for the digit. With three cells in
                    ' that mask it is 6, which becomes the required total of rows plus columns.
                    Dim MaxSize As Integer = 9 - Grid.Values(d).MaskBound.Count
                    ' Digits with MaxSize below 4 are not searched; the short-circuit skips the
                    ' search for them.
                    If MaxSize >= 4 AndAlso CaughtForDigit(d, MaxSize) Then Return True
                    Grid.Values(d).CheckedForTrick = Index
                End If
                d += 1
            Loop While d <= 8
            Return False
        End Function
        ''' <summary>
        ''' Starts the row enumeration with an empty row set and an empty cell mask.
        ''' </summary>
        Private Function CaughtForDigit(ByVal d As Integer, ByVal MaxSize As Integer) As Boolean
            Dim CA As New BitMask(False)
            Return RowScan(d, MaxSize, Hashes.MinItem, CA, 0)
        End Function
        ''' <summary>
        ''' Adds rows from start upward, so each row combination is built once in ascending order.
        ''' CA accumulates the digit's unbound cells in the chosen rows.
        ''' </summary>
        Private Function RowScan(ByVal d As Integer, ByVal MaxSize As Integer, ByVal HA As Hash, ByVal CA As BitMask, ByVal start As Integer) As Boolean
            Dim r As Integer = start
            Do While r <= 8
                'We loop all unit rows that can produce a smaller fish
                Dim HB As Hash = HA + r

                'We only accept digits that have at least two candidates left in this row
                If Grid.Rows.Houses(r).Units(d).SolverHash.Count > 1 Then
                    'We add the candidates for this unit row to the set
                    Dim _CA As BitMask = CA.Or(Grid.Values(d).MaskUnbound.And(Grid.Rows.Houses(r).CellMask))
                    ' Columns are tried only for 2 to MaxSize-2 rows, leaving room for at least
                    ' two columns. With MaxSize 9, row sets of sizes 2 through 7 are paired with
                    ' columns.
                    If HB.Count > 1 And HB.Count < MaxSize - 1 AndAlso FindColumns(d, MaxSize, HB, _CA) Then Return True
                    'We add supports and try to find a fish by adding supports
                    If HB.Count < MaxSize - 2 And r < 8 AndAlso RowScan(d, MaxSize, HB, _CA, r + 1) Then Return True
                End If
                r += 1
            Loop
            Return False
        End Function
        Private Function FindColumns(ByVal d As Integer, ByVal MaxSize As Integer, ByVal HA As Hash, ByVal CA As BitMask) As Boolean
            Dim CB As New BitMask(False)
            Return ColumnScan(d, MaxSize, HA, CA, Hashes.MinItem, CB, 0)
        End Function
        ''' <summary>
        ''' size here is MaxSize. Columns are added from start upward while rows plus columns stay
        ''' within it, and CB accumulates the digit's unbound cells in those columns.
        ''' </summary>
        Private Function ColumnScan(ByVal d As Integer, ByVal size As Integer, ByVal HA As Hash, ByVal CA As BitMask, ByVal HB As Hash, ByVal CB As BitMask, ByVal start As Integer) As Boolean
            Dim c As Integer = start
            Do While c <= 8
                'We loop all unit columns that can produce a smaller fish
                Dim HC As Hash = HB + c

                'We only accept digits that have at least two candidates left in this column
                If Grid.Columns.Houses(c).Units(d).SolverHash.Count > 1 Then
                    'We add the candidates for this unit column to the set
                    Dim _CB As BitMask = CB.Or(Grid.Values(d).MaskUnbound.And(Grid.Columns.Houses(c).CellMask))
                    ' The pattern is tested only when rows plus columns equal MaxSize exactly.
                    If HA.Count + HC.Count = size AndAlso IsFinnedFish(CA, _CB, d, HA, HC) Then Return True
                    'We add supports and try to find a fish by adding supports
                    If HA.Count + HC.Count < size And c < 8 AndAlso ColumnScan(d, size, HA, CA, HC, _CB, c + 1) Then Return True
                End If
                c += 1
            Loop
            Return False
        End Function

        ''' <summary>
        ''' Tests one row set (CA, HA) against one column set (CB, HB). On success it logs,
        ''' highlights and eliminates, then returns True.
        ''' </summary>
        Private Function IsFinnedFish(ByVal CA As BitMask, ByVal CB As BitMask, ByVal d As Integer, ByVal HA As Hash, ByVal HB As Hash) As Boolean
            ' Core holds the candidate cells in both a chosen row and a chosen column.
            Dim Core As BitMask = CA.And(CB)
            If Core.IsEmpty Then Return False
            Dim FinB As Integer = -1
            For Each c As Integer In Core
                ' Every core cell must share one box; the first cell's box is FinB, and any other
                ' box rejects the pattern.
                If FinB < 0 Then FinB = Grid.Cells(c).Box.Index Else If Grid.Cells(c).Box.Index <> FinB Then Return False
            Next c
            'We search for finned candidates, candidates that are in the core's box but not in the fish
            Dim Fins As BitMask = Grid.Values(d).MaskUnbound.And(Grid.Boxes.Houses(FinB).CellMask).And(CA.GetComplement()).And(CB.GetComplement())
            If Fins.IsEmpty Then Return False
            ' Vis holds candidate cells in the chosen lines outside the core.
            Dim Vis As BitMask = CA.Or(CB).And(Core.GetComplement())
            For Each fin As Integer In Fins
                ' A fin that sees no cell of Vis is dropped; only fins with such a peer can be
                ' eliminated.
                If Grid.Cells(fin).PeerMask.And(Vis).IsEmpty Then Fins(fin) = False
            Next fin
            If Fins.IsEmpty Then Return False

            Dim Fa As BitMask
            Dim FiH As Hash
            Dim UseColumns As Boolean = True
            ' True when every candidate of the chosen rows inside FinB is a core cell.
            ' otherContained tests the same for the columns.
            Dim coreContained As Boolean = CA.And(Grid.Boxes.Houses(FinB).CellMask).And(Core.GetComplement()).IsEmpty
            Dim otherContained As Boolean = CB.And(Grid.Boxes.Houses(FinB).CellMask).And(Core.GetComplement()).IsEmpty
            If coreContained <> otherContained Then
                ' When only one side is contained, Sashimi picks the side: rows when Sashimi
                ' equals coreContained, otherwise columns.
                If Sashimi = coreContained Then
                    Fa = CA : FiH = HA
                Else
                    Fa = CB : FiH = HB : UseColumns = False
                End If
            Else
                ' When both sides agree, the pattern is kept only if their state matches Sashimi.
                If Sashimi <> coreContained Then Return False
                ' Tie-break: the side with fewer lines wins. On equal lines the rows win unless
                ' they hold more candidate cells than the columns.
                If HA.Count > HB.Count Then
                    Fa = CB : FiH = HB : UseColumns = False
                ElseIf HA.Count < HB.Count Then
                    Fa = CA : FiH = HA
                ElseIf CA.Count > CB.Count Then
                    Fa = CB : FiH = HB : UseColumns = False
                Else
                    Fa = CA : FiH = HA
                End If
            End If
            ' The chosen side must have exactly ReqSize lines, so each subclass accepts only its
            ' own size.
            If FiH.Count <> ReqSize Then Return False
            ' Box numbers are shown 1-based, so FinB + 1 is passed.
            Grid.Rounds.Current.SetTrick(Me, New LogItem(Grid, d, FiH, UseColumns, FinB + 1), True)
            For Each u As Integer In FiH.Members
                ' UseColumns True means FiH holds rows; otherwise it holds columns.
                If UseColumns Then Grid.Rounds.Current.Highlights.AddHouse1(Grid.Rows.Houses(u)) Else Grid.Rounds.Current.Highlights.AddHouse1(Grid.Columns.Houses(u))
            Next
            Grid.Rounds.Current.Highlights.AddHouse2(Grid.Boxes.Houses(FinB))
            For Each c As Integer In Fa
                ' Core cells of the chosen side go to GroupB and its other candidates to GroupA.
                If Core(c) Then Grid.Rounds.Current.Highlights.AddGroupB(Grid.Cells(c).Candidates(d)) Else Grid.Rounds.Current.Highlights.AddGroupA(Grid.Cells(c).Candidates(d))
            Next
            For Each c As Integer In Fins
                Grid.Cells(c).Candidates(d).Eliminate(True)
            Next
            Return True
        End Function
        ''' <summary>
        ''' Log text for a finned fish, naming the fish by line count, the digit symbol and the
        ''' 1-based box.
        ''' </summary>
        Public NotInheritable Class LogItem : Inherits LogEntry
            Private fn, bn, vn As String
            Public Sub New(ByVal grid As Grid, ByVal value As Integer, ByVal HF As Hash, ByVal IsRows As Boolean, ByVal bn As Integer)
                vn = Numbers.Item(value).Symbol
                ValuesAffected(value) = True
                Me.bn = bn.ToString
                ' Any count other than 2 or 3 is labelled Jellyfish.
                Select Case HF.Count
                    Case 2 : Me.fn = "X-Wing"
                    Case 3 : Me.fn = "Swordfish"
                    Case Else : Me.fn = "Jellyfish"
                End Select
            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "Either the blue " & fn & " or the green candidates in box " & bn & " must be true." & " The candidates for digit " & vn & " in box " & bn & " that would be eliminated in both cases will be removed."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Finned " & fn & " found for digit " & vn
                End Get
            End Property
        End Class
    End Class
End Namespace
