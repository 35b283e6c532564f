' Places digits by single-digit reasoning (last digits, naked, hidden, mixed and unlocked singles)
' and removes candidates with the Skyscraper pattern. Each trick's Performed scans the grid and
' stops at its first find. It then records a LogEntry through Grid.Rounds.Current.SetTrick, adds
' highlights and sets the round's Number, Row, Col and Box, one-based. Only then does it change
' the grid with SetRequired or Eliminate and return True, or it returns False when nothing
' applies. The nested LogItem classes keep the cells, houses and digit involved and build the
' description, short text and random vague hints from them. MixedSingle and the box, row and
' column singles share per-digit marks in Grid.Values(dg).CheckedForTrick: a digit whose mark
' already reaches the trick's Index is skipped, and a fruitless full scan raises the mark to that
' Index.
Namespace Tricks

    ''' <summary>
    ''' Places the ninth copy of a digit once eight are bound; the target is the crossing of a row
    ''' and a column whose units for the digit still show a negative Requires, so no search of
    ''' candidates inside the cells is needed.
    ''' </summary>
    Public NotInheritable Class LastDigit
        Inherits Trick
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Last Digit", "D1", 6, True, 0)
            IsPlacement = True
            IsSingle = True
            IsSingleDigit = True
            Description = "There are 8 instances of a digit placed. Easy to detect."
        End Sub
        Protected Overrides Function Performed() As Boolean
            Dim i As Integer
            Dim cd As Candidate
            Dim cl As Cell
            For dg = 0 To 8
                ' MaskBound holds the cells bound to this digit, so a count of exactly 8 means one
                ' copy is still missing.
                If Grid.Values(dg).MaskBound.Count = 8 Then
                    For row = 0 To 8
                        ' Rows are filtered by a negative Requires on their unit for this digit;
                        ' the first row that passes is the target row.
                        If Grid.Rows.Houses(row).Units(dg).Requires < 0 Then
                            For col = 0 To 8
                                ' The first column passing the same test gives the target column,
                                ' and the loop never visits other cells.
                                If Grid.Columns.Houses(col).Units(dg).Requires < 0 Then
                                    ' Cells are stored row-major: row 2, column 5 gives index 2 *
                                    ' 9 + 5 = 23.
                                    cl = Grid.Cells(row * 9 + col)
                                    cd = cl.Candidates(dg)

                                    Grid.Rounds.Current.SetTrick(Me, New LogItem(cd), False)
                                    Grid.Rounds.Current.Highlights.AddPlacement(cd)
                                    ' Every bound copy of the digit goes into highlight group B,
                                    ' so the eight placed instances are shown beside the target.
                                    For Each i In Grid.Values(dg).MaskBound
                                        Grid.Rounds.Current.Highlights.AddGroupB(Grid.Cells(i).Candidates(dg))
                                    Next i

                                    '   notice that I now can overrule the default setting of the
                                    '   Focuspoint to the last digit
                                    Grid.Rounds.Current.Number = cd.Number
                                    ' Row, column and box indexes are zero-based while the round's
                                    ' focus coordinates are one-based, hence the + 1.
                                    Grid.Rounds.Current.Row = cl.Row.Index + 1
                                    Grid.Rounds.Current.Col = cl.Col.Index + 1
                                    Grid.Rounds.Current.Box = cl.Box.Index + 1
                                    ' The placement comes last, after logging, highlights and
                                    ' focus are set; returning here means one call makes at most
                                    ' one placement.
                                    cd.SetRequired()
                                    Return True
                                End If
                            Next col
                        End If
                    Next row
                End If
            Next dg
            ' Reached when no digit has exactly eight bound cells, or when no matching row and
            ' column crossing was found.
            Return False
        End Function

        ''' <summary>
        ''' Log entry for a last-digit placement; it keeps only the placed candidate and builds its
        ''' texts from it on each read.
        ''' </summary>
        Public NotInheritable Class LogItem
            Inherits LogEntry
            Sub New(ByVal cd As Candidate)
                ValuesAffected(cd.Index) = True
                Me.cd = cd
            End Sub
            Private cd As Candidate

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "There are 8 instances of digit " & cd.Number.Symbol & " placed in the grid. " & _
                        "The last instance can only be placed in cell " & cd.Cell.Name
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Last instance of digit " & cd.Number.Symbol & " in " & cd.Cell.Name
                End Get
            End Property

            Public Overrides Function VagueHint(ByVal rnd As Random) As String
                ' Random.Next(4) returns 0 to 3, so Case Else covers 3 and each of the four hints
                ' is equally likely.
                Select Case rnd.Next(4)
                    Case 0
                        Return "Did you notice a color change in one of the filter buttons?"
                    Case 1
                        Return "Eight down, one to go"
                    Case 2
                        Return "There is one place left for digit " & cd.Number.Symbol
                    Case Else
                        Return "What shall we do with " & cd.Cell.Name
                End Select
            End Function

        End Class
    End Class

    ''' <summary>
    ''' Places a digit that is justified twice over: a hidden single in two or more houses, or a
    ''' naked single and a hidden single at once.
    ''' </summary>
    Public NotInheritable Class MixedSingle
        Inherits Trick
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Mixed Single", "M1", 8, True, 0)
            IsPlacement = True
            IsSingle = True
            IsSingleDigit = True
            Description = "A single in multiple houses, or both a hidden and naked single."
        End Sub
        Protected Overrides Function Performed() As Boolean
            Dim cl As Cell
            Dim un As UnitMember
            Dim cd As Candidate
            Dim sgls As Integer
            For dg = 0 To 8
                ' A digit whose shared mark is already at or above this trick's Index has been
                ' scanned and is skipped.
                If Grid.Values(dg).CheckedForTrick < Index Then
                    For Each cl In Grid.Cells
                        ' Cells that already have a required digit are passed over.
                        If cl.Requires.IsNone Then
                            ' The count must restart for every cell, because the sgls > 1 test
                            ' below runs even when the candidate is unavailable.
                            sgls = 0  '   reset counter
                            cd = cl.Candidates(dg)
                            If cd.SolverAvailable Then
                                ' A cell whose DigitHash holds a single digit counts once, as a
                                ' naked single.
                                If cl.DigitHash.Count = 1 Then sgls += 1 ' register naked single
                                ' Each house of the candidate adds one more when that house's unit
                                ' has exactly one solver candidate.
                                For Each un In cd.Memberships
                                    If un.Unit.SolverHash.Count = 1 Then sgls += 1 ' register hidden single
                                Next un
                            End If

                            ' Example: a cell left with only digit 7, where that 7 is also the
                            ' only one in its box, gives sgls = 1 + 1 = 2; a cell that is a single
                            ' for just one reason gives 1 and is not reported here.
                            If sgls > 1 Then
                                '   The order of notifications should be
                                '   NakedSingle, HiddenSingleC, HiddenSingleR, HiddenSingleB

                                Grid.Rounds.Current.SetTrick(Me, New LogItem(cd), False)
                                Grid.Rounds.Current.Highlights.AddPlacement(cd)
                                '   notice that I will now let the house-order implicate the
                                '   notification order
                                For Each un In cd.Memberships
                                    '   no trick will be set in the following command
                                    If un.Unit.SolverHash.Count = 1 Then
                                        ' Only houses in which the candidate is alone are
                                        ' highlighted, visited in membership order.
                                        Grid.Rounds.Current.Highlights.AddHouse(un.Unit.House)
                                    End If
                                Next un

                                '   notice that I now can overrule the default setting of the
                                '   Focuspoint to the naked single
                                Grid.Rounds.Current.Number = cd.Number
                                Grid.Rounds.Current.Row = cl.Row.Index + 1
                                Grid.Rounds.Current.Col = cl.Col.Index + 1
                                Grid.Rounds.Current.Box = cl.Box.Index + 1
                                ' The placement follows the creation of the LogItem, whose
                                ' constructor reads the single counts from the grid.
                                cd.SetRequired()
                                Return True
                            End If
                        End If
                    Next
                    ' Reached only when no cell gave a mixed single for this digit, so the mark is
                    ' raised to this trick's Index and the guard above skips the digit while it
                    ' stays there.
                    Grid.Values(dg).CheckedForTrick = Index
                End If
            Next dg
            Return False
        End Function

        Public NotInheritable Class LogItem
            Inherits LogEntry
            Sub New(ByVal cd As Candidate)
                ValuesAffected(cd.Index) = True
                Me.cd = cd
                ' The kinds of single are read at construction, which Performed does before
                ' cd.SetRequired runs.
                If cd.Cell.DigitHash.Count = 1 Then cel = True
                ' Memberships at positions 0, 1 and 2 are read as row, column and box, matching
                ' the flag names.
                If cd.Memberships(0).Unit.SolverHash.Count = 1 Then row = True
                If cd.Memberships(1).Unit.SolverHash.Count = 1 Then col = True
                If cd.Memberships(2).Unit.SolverHash.Count = 1 Then box = True
            End Sub
            Private cd As Candidate
            Private cel, col, row, box As Boolean

            ''' <summary>
            ''' Joins the hidden-single houses in row, column, box order, each name lowercased: all
            ''' three give "row, column &amp; box", any two give "a &amp; b", one gives its name
            ''' alone and none gives an empty string.
            ''' </summary>
            Private ReadOnly Property Houses() As String
                '   Creates the list of houses
                '   row - column - box
                Get
                    Dim s As String = ""
                    If row Then s = cd.Cell.Row.Name.ToLower
                    If col Then
                        If row Then
                            If box Then
                                ' A box still to come gets the ampersand, so the row and column
                                ' are split by a comma.
                                s &= ", " & cd.Cell.Col.Name.ToLower
                            Else
                                s &= " & " & cd.Cell.Col.Name.ToLower
                            End If
                        Else
                            ' No row was written, so the column starts the string.
                            s = cd.Cell.Col.Name.ToLower
                        End If
                    End If
                    If box Then
                        If row Or col Then
                            s &= " & " & cd.Cell.Box.Name.ToLower
                        Else
                            ' The box stands alone when it is the only hidden single.
                            s = cd.Cell.Box.Name.ToLower
                        End If
                    End If
                    Return s
                End Get
            End Property
            Public Overrides ReadOnly Property Description() As String
                Get
                    Dim s As String = "Digit " & cd.Number.Symbol & " is a hidden single for " & cd.Cell.Name & _
                    " in " & Houses
                    ' The naked part is added only when the cell itself had one candidate at
                    ' construction.
                    If cel Then s &= " and also a naked single in the cell"
                    Return s & ". You can place digit " & cd.Number.Symbol & " in this cell."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    ' The captured cel flag chooses between the two shapes of a mixed single.
                    If cel Then
                        Return "Digit " & cd.Number.Symbol & " is both a naked and a hidden single for " & cd.Cell.Name
                    Else
                        Return "Digit " & cd.Number.Symbol & " is a hidden single for " & cd.Cell.Name & " in multiple houses"
                    End If
                End Get
            End Property

            Public Overrides Function VagueHint(ByVal rnd As Random) As String
                Select Case rnd.Next(4)
                    Case 0
                        Return "An opportunity is waiting for you in " & cd.Cell.Box.Name.ToLower
                    Case 1
                        Return "There is more than one reason to place a digit somewhere"
                    Case 2
                        Return "Focus your attention to digit " & cd.Number.Symbol
                    Case Else
                        Return "Take a closer look at " & cd.Cell.Name
                End Select
            End Function

        End Class
    End Class

    ''' <summary>
    ''' Shared base of the hidden singles: each subclass chooses which houses to scan and passes its
    ''' name, code and number on to Trick, while FoundInHouse does the finding, logging and placing.
    ''' </summary>
    Public MustInherit Class HiddenSingle
        Inherits Trick

        Sub New(ByVal g As Grid, ByVal n As Integer, ByVal nm As String, ByVal cd As String, ByVal bs As Integer)
            MyBase.New(g, n, nm, cd, bs, True, 0)
            IsPlacement = True
            IsSingle = True
            IsSingleDigit = True
        End Sub

        ''' <summary>
        ''' The house's unit for digit d must still have a negative Requires and exactly one solver
        ''' candidate; the loop then finds the unfilled cell whose candidate is still available and
        ''' places the digit there.
        ''' </summary>
        Protected Function FoundInHouse(ByVal d As Integer, ByVal hs As House) As Boolean
            ' The non-short-circuit And evaluates both tests, and both must hold before any cell
            ' is visited.
            If hs.Units(d).SolverHash.Count = 1 And hs.Units(d).Requires < 0 Then
                Dim cl As Cell
                For Each cl In hs.Cells
                    If cl.Requires.IsNone AndAlso cl.Candidates(d).SolverAvailable Then

                        Grid.Rounds.Current.SetTrick(Me, New LogItem(hs, cl.Candidates(d)), False)
                        Grid.Rounds.Current.Highlights.AddPlacement(cl.Candidates(d))
                        ' The whole house is highlighted to show that the digit has no other place
                        ' in it.
                        Grid.Rounds.Current.Highlights.AddHouse(hs)

                        '   notice that I now can overrule the default setting of the
                        '   Focuspoint to the placed digit
                        Grid.Rounds.Current.Number = cl.Candidates(d).Number
                        Grid.Rounds.Current.Row = cl.Row.Index + 1
                        Grid.Rounds.Current.Col = cl.Col.Index + 1
                        Grid.Rounds.Current.Box = cl.Box.Index + 1
                        cl.Candidates(d).SetRequired()
                        Return True
                    End If
                Next cl
            End If
            ' Either the house failed the test or no unfilled cell still offered the candidate.
            Return False
        End Function

        Public NotInheritable Class LogItem
            Inherits LogEntry
            Sub New(ByVal hs As House, ByVal cd As Candidate)
                Me.hs = hs
                Me.cd = cd
                ValuesAffected(Me.cd.Index) = True
            End Sub
            Private hs As House
            Private cd As Candidate

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "There are no other candidates in " & hs.Name.ToLower & _
                        " for digit " & cd.Number.Symbol & ", so it can only be placed in " _
                        & cd.Cell.Name
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Hidden single in " & hs.Name.ToLower & " for digit " & cd.Number.Symbol
                End Get
            End Property

            Public Overrides Function VagueHint(ByVal rnd As Random) As String
                Select Case rnd.Next(4)
                    Case 0
                        Return "An opportunity is waiting for you in " & hs.Name.ToLower
                    Case 1
                        Return "A single candidate can be found in one of the houses"
                    Case 2
                        Return "Something can be done with digit " & cd.Number.Symbol
                    Case Else
                        Return "Take a closer look at " & cd.Cell.Name
                End Select
            End Function
        End Class

    End Class

    ''' <summary>
    ''' Hidden singles in boxes; Performed walks the digits first, then the nine boxes for each
    ''' digit.
    ''' </summary>
    Public NotInheritable Class BoxSingle
        Inherits HiddenSingle
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Box Single", "B1", 10)
            Description = "A hidden single in a 3x3 box. Easier than singles in rows and columns."
        End Sub
        Protected Overrides Function Performed() As Boolean
            For dg As Integer = 0 To 8
                ' Shares the digit mark with MixedSingle and the row and column singles, so a
                ' digit marked at or above this Index is not rescanned.
                If Grid.Values(dg).CheckedForTrick < Index Then
                    For Each hs As House In Grid.Boxes.Houses
                        ' The first box with a hidden single ends the call and leaves the digit
                        ' unmarked, so it is scanned again on the next call.
                        If FoundInHouse(dg, hs) Then Return True
                    Next hs
                    ' Only a digit with no hidden single in any box gets marked.
                    Grid.Values(dg).CheckedForTrick = Index
                End If
            Next dg
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Same scan as BoxSingle, run over the rows.
    ''' </summary>
    Public NotInheritable Class RowSingle
        Inherits HiddenSingle
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Row Single", "R1", 14)
            Description = "A hidden single in a row. A little harder to find than box singles."
        End Sub
        Protected Overrides Function Performed() As Boolean
            For dg As Integer = 0 To 8
                If Grid.Values(dg).CheckedForTrick < Index Then
                    For Each hs As House In Grid.Rows.Houses
                        ' The first row with a hidden single ends the call; the digit's mark is
                        ' left unchanged.
                        If FoundInHouse(dg, hs) Then Return True
                    Next hs
                    Grid.Values(dg).CheckedForTrick = Index
                End If
            Next dg
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Same scan as BoxSingle, run over the columns.
    ''' </summary>
    Public NotInheritable Class ColSingle
        Inherits HiddenSingle
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Column Single", "C1", 20)
            Description = "A hidden single in a column. The toughest of the hidden singles."
        End Sub
        Protected Overrides Function Performed() As Boolean
            For dg As Integer = 0 To 8
                If Grid.Values(dg).CheckedForTrick < Index Then
                    For Each hs As House In Grid.Columns.Houses
                        If FoundInHouse(dg, hs) Then Return True
                    Next hs
                    ' Marked only after all nine columns came up empty for this digit.
                    Grid.Values(dg).CheckedForTrick = Index
                End If
            Next dg
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Hidden singles in the houses of variant divisions; a division that is not Enforced is passed
    ''' over.
    ''' </summary>
    Public NotInheritable Class ExtraSingle
        Inherits HiddenSingle
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Extra Single", "E1", 20)
            Description = "A hidden single in an extra constraint for one of the variants. " & _
                "Only effective when a non standard variant is selected."
        End Sub
        Protected Overrides Function Performed() As Boolean
            ' Divisions form the outer loop, so every digit is tried in one division before the
            ' next division is visited.
            For Each dv As Division In Grid.ActiveDivisions
                If dv.Enforced Then
                    For dg As Integer = 0 To 8
                        For Each hs As House In dv
                            If FoundInHouse(dg, hs) Then Return True
                        Next hs
                        ' The digit is marked once this division's houses give no hidden single
                        ' for it.
                        Grid.Values(dg).CheckedForTrick = Index
                    Next dg
                End If
            Next dv
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Finds a pointing elimination whose value here is the single it unlocks: the removable
    ''' candidate is one of two left in a house, so the other one can be placed at once.
    ''' </summary>
    Public NotInheritable Class UnlockedSingle
        Inherits Trick
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Unlocked Single", "US", 25, True, 0)
            IsPlacement = True
            IsSingleDigit = True
            Description = "A Pointing Pair with an immediate placement as a result. " & _
                "A single candidate is eliminated causing a hidden single in a crossing house."
        End Sub
        Protected Overrides Function Performed() As Boolean
            ' Every active basic segment is tried with every digit, and the first success ends the
            ' call.
            For Each sg As Segment In Grid.ActiveBasicSegments
                For dg As Integer = 0 To 8
                    If FoundInSegment(sg, dg) Then Return True
                Next dg
            Next sg
            Return False
        End Function
        ''' <summary>
        ''' Condition 1 requires the digit to be locked in House1 inside the segment; the cell
        ''' indexes from GetSurplus2 are then looked up in Grid.Cells and each candidate for the
        ''' digit is tested by FoundSingle.
        ''' </summary>
        Private Function FoundInSegment(ByVal sg As Segment, ByVal dg As Integer) As Boolean
            If Not sg.LockedInHouse1(dg) Then Return False                  '   condition 1
            For Each n As Integer In sg.GetSurplus2(dg)                     '   condition 2
                If FoundSingle(sg, Grid.Cells(n).Candidates(dg)) Then Return True
            Next n
            Return False
        End Function
        ''' <summary>
        ''' Example: digit 4 in House1 appears only inside the segment, and a House2 cell outside it
        ''' still has 4 in a column holding just two 4s; the other 4 of that column, hc, is placed
        ''' directly, while cd3 itself is not eliminated here.
        ''' </summary>
        Private Function FoundSingle(ByVal sg As Segment, ByVal cd3 As Candidate) As Boolean
            '   create house information
            Dim ud As Unit = sg.House1.Units(cd3.Index)
            Dim uc As Unit = Nothing
            ' Counting down and overwriting uc means the final uc is the lowest-numbered
            ' membership whose unit has exactly two solver candidates.
            For m As Integer = cd3.UnitCount To 0 Step -1
                '   note: cd3.UnitCount should be 3, so the enumeration starts with 3 (r,c,b)
                If cd3.Memberships(m).Unit.SolverHash.Count = 2 Then
                    uc = cd3.Memberships(m).Unit
                End If
            Next
            ' Without a house holding exactly two candidates, this elimination unlocks nothing.
            If uc IsNot Nothing Then
                '   scan for a hidden single in housec
                For Each hc As Candidate In uc.Candidates              '   condition 3
                    ' Not applies to the Is comparison before And, so this picks the candidate
                    ' that is not cd3 and is still available, which is the unlocked single.
                    If Not hc Is cd3 And hc.SolverAvailable Then
                        Grid.Rounds.Current.SetTrick(Me, New LogItem(hc, uc, sg), False)
                        Grid.Rounds.Current.Highlights.AddPlacement(hc)
                        Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
                        Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
                        Grid.Rounds.Current.Highlights.AddHouse(uc.House)
                        ' The House1 candidates of the digit, the locked ones that justify the
                        ' elimination, are shown as group A.
                        For Each m As Integer In ud.SolverHash.Members          '   condition 2
                            Grid.Rounds.Current.Highlights.AddGroupA(ud.Candidates(m))
                        Next

                        ' The focus digit is taken from the House1 unit, which belongs to the same
                        ' digit as hc.
                        Grid.Rounds.Current.Number = ud.Number
                        Grid.Rounds.Current.Box = hc.Cell.Box.Index + 1
                        Grid.Rounds.Current.Col = hc.Cell.Col.Index + 1
                        Grid.Rounds.Current.Row = hc.Cell.Row.Index + 1
                        hc.SetRequired()
                        Return True
                    End If
                Next hc
            End If
            Return False
        End Function

        Public NotInheritable Class LogItem
            Inherits LogEntry
            ''' <summary>
            ''' un1 and un2 are the segment's two houses for the placed digit, and un3 is the house
            ''' where the single appears.
            ''' </summary>
            Sub New(ByVal cd As Candidate, ByVal hv As Unit, ByVal sg As Segment)
                Me.cd = cd
                un1 = sg.House1.Units(cd.Index)
                un2 = sg.House2.Units(cd.Index)
                un3 = hv
                ValuesAffected(cd.Index) = True
            End Sub
            Private cd As Candidate
            Private un1, un2, un3 As Unit

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "A pointing pair in " & un1.House.Name.ToLower & " and " _
                    & un2.House.Name.ToLower & " eliminates one of the two last candidates for digit " _
                    & cd.Number.Symbol & " in " _
                    & un3.House.Name.ToLower & ". This unlocks a single in " _
                    & cd.Cell.Name & "."
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "A hidden single in " & un3.House.Name.ToLower _
                    & " unlocked for Digit " & cd.Number.Symbol
                End Get
            End Property

            Public Overrides Function VagueHint(ByVal rnd As Random) As String
                ' Random.Next(5) returns 0 to 4, and Case Else covers 4.
                Select Case rnd.Next(5)
                    Case 0
                        Return "A single can be unlocked using " & un1.House.Name.ToLower
                    Case 1
                        Return "There is a possibility to unlock a hidden single"
                    Case 2
                        Return "Something can be done with digit " & cd.Number.Symbol
                    Case 3
                        Return "Take a closer look at " & cd.Cell.Name
                    Case Else
                        Return "A single can be unlocked in " & un3.House.Name.ToLower
                End Select
            End Function


        End Class
    End Class

    ''' <summary>
    ''' Places the one remaining digit of a cell.
    ''' </summary>
    Public NotInheritable Class NakedSingle
        Inherits Trick
        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Naked Single", "N1", 4, True, 0)
            IsPlacement = True
            IsSingle = True
            IsSingleDigit = True
            SearchBreak = True
            AdminScore = 200
            Description = "The last candidate in a cell. " & _
                "Easy to spot with pencilmarks, but difficult to spot with the naked eye."
        End Sub
        Protected Overrides Function Performed() As Boolean
            Dim cd As Candidate
            For Each cl As Cell In Grid.Cells
                ' Cells that already have a required digit are skipped, and a DigitHash with one
                ' element leaves a single option.
                If cl.Requires.IsNone AndAlso cl.DigitHash.Count = 1 Then
                    ' DigitHash.Value yields that one digit's index, which selects the candidate
                    ' to place.
                    cd = cl.Candidates(cl.DigitHash.Value)
                    Grid.Rounds.Current.SetTrick(Me, New LogItem(cd), False)
                    Grid.Rounds.Current.Highlights.AddPlacement(cd)
                    Grid.Rounds.Current.Number = cd.Number
                    Grid.Rounds.Current.Row = cl.Row.Index + 1
                    Grid.Rounds.Current.Col = cl.Col.Index + 1
                    Grid.Rounds.Current.Box = cl.Box.Index + 1
                    cd.SetRequired()
                    ' Cells are scanned in Grid.Cells order and the first hit is placed, so each
                    ' call makes at most one placement.
                    Return True
                End If
            Next cl
            Return False
        End Function

        Public NotInheritable Class LogItem
            Inherits LogEntry
            Sub New(ByVal cv As Candidate)
                ValuesAffected(cv.Index) = True
                cd = cv
            End Sub
            Private cd As Candidate

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "All other candidates are eliminated for " & cd.Cell.Name
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Naked single for digit " & cd.Number.Symbol & " in " & cd.Cell.Name
                End Get
            End Property

            Public Overrides Function VagueHint(ByVal rnd As Random) As String
                Select Case rnd.Next(4)
                    Case 0
                        Return "Count the candidates for the cells in " & cd.Cell.Box.Name.ToLower
                    Case 1
                        Return "One of the cells has a single candidate left"
                    Case 2
                        Return "Something can be done with digit " & cd.Number.Symbol
                    Case Else
                        Return "Take a closer look at " & cd.Cell.Name
                End Select
            End Function

        End Class
    End Class

    ''' <summary>
    ''' Single-digit elimination from two conjugate pairs in parallel houses; it removes the digit
    ''' from cells that see both unshared ends.
    ''' </summary>
    Public NotInheritable Class Skyscraper
        Inherits Trick

        Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Skyscraper", "SK", 130, True, 2)
            Enabled = True
            DefaultEnabled = True
            IsElimination = True
            IsSingleDigit = True
            IsPattern = True
            SearchBreak = True
            Description = "Two conjugate pairs in two rows or columns are weakly connected at one end, " & _
                "making the opposite ends, which are located in the same chute, a connected pair."
        End Sub

        ''' <summary>
        ''' For each digit, rows are searched before columns, and the first division with a find
        ''' ends the call.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean
            For dg As Integer = 0 To 8
                If FoundInDivision(Grid.Rows, dg) Then Return True '   rows
                If FoundInDivision(Grid.Columns, dg) Then Return True '   columns
            Next dg
            Return False
        End Function

        ''' <summary>
        ''' Positions in a house run 0 to 8, and position \ 3 gives the block within the house;
        ''' house a comes from the first two chutes (0 to 5), and house C2 only from later chutes.
        ''' </summary>
        Private Function FoundInDivision(ByVal dv As Division, ByVal dg As Integer) As Boolean

            '   Both strong links must be in different chutes. They are weakly connected
            '   at one end. Let's use a bitmask to find the cells seeing both other ends.
            '   Let [a] be the number of the first strong link,
            '   [c] the number of the chute containing the second link.
            '   The cells of a strong link should not be in the same block.
            Dim hsa, hsc, hsf As Hash
            Dim c As Integer
            For a As Integer = 0 To 5
                hsa = dv.Houses(a).Units(dg).SolverHash
                ' Requires a conjugate pair whose two cells lie in different blocks, such as
                ' positions 1 and 7 (blocks 0 and 2), but not 1 and 2.
                If hsa.Count = 2 AndAlso hsa.Members(0) \ 3 <> hsa.Members(1) \ 3 Then
                    ' First house of the next chute: a = 4 gives (4 \ 3 + 1) * 3 = 6, so C2 runs
                    ' from 6 to 8.
                    c = (a \ 3 + 1) * 3
                    For C2 As Integer = c To 8
                        hsc = dv.Houses(C2).Units(dg).SolverHash
                        If hsc.Count = 2 Then
                            ' And of the two position sets keeps the shared positions; exactly one
                            ' shared position means one end of each pair lies on the same crossing
                            ' line.
                            hsf = hsa And hsc ' find the weak link
                            If hsf.Count = 1 Then
                                ' Xor removes the shared position, leaving each pair's other end.
                                Dim cd1i As Integer = (hsa Xor hsf).Value
                                Dim cd2i As Integer = (hsc Xor hsf).Value
                                ' Example: house a has positions {0, 5} and C2 has {0, 4}; the
                                ' shared position is 0, the ends are 5 and 4, and 5 \ 3 = 4 \ 3 =
                                ' 1, so the ends share a chute.
                                If cd1i \ 3 = cd2i \ 3 Then
                                    '   the opposite ends are located in the same chute

                                    Dim cd1 As Cell = dv.Houses(a).Cells(cd1i)
                                    Dim cd2 As Cell = dv.Houses(C2).Cells(cd2i)
                                    ' Cells that see both ends and lie in the digit's unbound mask
                                    ' are the targets; an empty mask yields nothing and the search
                                    ' goes on.
                                    Dim hsm As BitMask = cd1.PeerMask.And(cd2.PeerMask).And(Grid.Values(dg).MaskUnbound)
                                    If Not hsm.IsEmpty Then
                                        ' cd3 and cd4 sit at the shared position; they are the
                                        ' weakly linked ends.
                                        Dim cd3 As Cell = dv.Houses(a).Cells(hsf.Value)
                                        Dim cd4 As Cell = dv.Houses(C2).Cells(hsf.Value)
                                        Grid.Rounds.Current.SetTrick(Me, New LogItem(cd1, cd2, cd3, cd4, _
                                            dv.Houses(a), dv.Houses(C2), dg), True)
                                        '   define the highlights
                                        Grid.Rounds.Current.Highlights.AddFocus(cd1.Candidates(dg))
                                        Grid.Rounds.Current.Highlights.AddFocus(cd2.Candidates(dg))
                                        Grid.Rounds.Current.Highlights.AddGroupA(cd3.Candidates(dg))
                                        Grid.Rounds.Current.Highlights.AddGroupB(cd4.Candidates(dg))
                                        Grid.Rounds.Current.Highlights.AddHouse(dv.Houses(a))
                                        Grid.Rounds.Current.Highlights.AddHouse(dv.Houses(C2))
                                        ' For rows the shared position is a column and for columns
                                        ' it is a row, so the crossing line through cd3 and cd4 is
                                        ' highlighted.
                                        If dv.Type = HouseType.Row Then
                                            Grid.Rounds.Current.Highlights.AddHouse(cd3.Col)
                                        Else
                                            Grid.Rounds.Current.Highlights.AddHouse(cd3.Row)
                                        End If

                                        ' The BitMask enumerates cell indexes into Grid.Cells.
                                        For Each m As Integer In hsm
                                            Grid.Cells(m).Candidates(dg).Eliminate(True)
                                        Next
                                        ' All targets of the first pattern found are eliminated in
                                        ' a single call.
                                        Return True
                                    End If
                                End If
                            End If
                        End If
                    Next C2
                End If
            Next a
            Return False
        End Function


        ''' <summary>
        ''' Keeps the cell, house and digit names as strings at construction, so the texts don't
        ''' read the grid later.
        ''' </summary>
        Public NotInheritable Class LogItem
            Inherits LogEntry
            Sub New(ByVal c1 As Cell, ByVal c2 As Cell, ByVal c3 As Cell, ByVal c4 As Cell, _
                    ByVal h1 As House, ByVal h2 As House, ByVal dg As Integer)
                ' Names 1 and 2 are the pairs' unshared ends, and names 3 and 4 are the weakly
                ' linked ones.
                Name1 = c1.Name
                Name2 = c2.Name
                Name3 = c3.Name
                Name4 = c4.Name
                House1 = h1.Name
                House2 = h2.Name
                Val = Numbers.Item(dg).Symbol
                ValuesAffected(dg) = True
            End Sub
            Private Name1, Name2, Name3, Name4 As String
            Private House1, House2, Val As String

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "Conjugate pairs in " & House1 & " and " & House2 & _
                        " are weakly linked through " & Name3 & " and " & Name4 & _
                        ". The other cells, " & Name1 & " and " & Name2 & _
                        " form a connected pair for digit " & Val & "."
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "A Skyscraper connects cells " & Name1 & " and " & Name2 & _
                        " for digit " & Val & "."
                End Get
            End Property
        End Class
    End Class

End Namespace
