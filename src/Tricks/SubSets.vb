' Finds naked and hidden subsets inside the disjoint sets of each active house, and Sue De Coq
' patterns in active segments, then eliminates candidates and logs the step. Each Trick subclass's
' Performed scans its targets and returns True as soon as one pattern removes a candidate. The
' first elimination of a pattern calls Grid.Rounds.Current.SetTrick with a nested LogItem and adds
' highlights before any further Eliminate calls. The subset searches recurse over combinations of
' cells (naked) or digits (hidden) within one DisjointSet and split it when a subset is found.
' CheckedForTrick skips sets already searched at this trick's Index, and the six concrete subset
' classes only fix the set size and constructor settings.
Imports System.Collections.Generic

Namespace Tricks
''' <summary>
''' Generalized naked subset
''' </summary>
Public MustInherit Class NakedSubset
    Inherits Trick

    ''' <summary>
    ''' Number of cells and digits in the subset being sought; the concrete classes below pass 2, 3
    ''' or 4.
    ''' </summary>
    Protected SetSize As Integer

    ''' <summary>
    ''' sz becomes SetSize; the remaining arguments go unchanged to the Trick constructor.
    ''' </summary>
    Protected Sub New(ByVal g As Grid, ByVal n As Integer, ByVal nm As String, ByVal cd As String, ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer, ByVal sz As Integer)
        MyBase.New(g, n, nm, cd, bs, de, lv)
        SetSize = sz
    End Sub

    ''' <summary>
    ''' Set by Search at the first candidate eliminated, so later eliminations of the same subset
    ''' skip logging and highlighting, and Performed knows to stop.
    ''' </summary>
    Private EffectiveSubsetFound As Boolean
    ''' <summary>
    ''' Returns True after the first disjoint set whose subset eliminated something; that set keeps
    ''' its old CheckedForTrick, so it is searched again on a later call. Sets searched without any
    ''' elimination are stamped with Index and skipped while CheckedForTrick stays at or above
    ''' Index.
    ''' </summary>
    Protected Overrides Function Performed() As Boolean
        EffectiveSubsetFound = False
        For Each h As House In Grid.ActiveHouses
            For i As Integer = 0 To h.DisjointSets.Count - 1
                Dim ds As DisjointSet = h.DisjointSets(i)
                With ds
                    If .CheckedForTrick < Index Then
                        ' A set needs at least SetSize + 2 cells so that at least two cells remain
                        ' outside the subset; for pairs, sets of three or fewer cells are skipped.
                        If .Size >= SetSize + 2 Then
                            ' The search starts with every cell of the set as a possible member
                            ' and Hashes.Item(0) as both the chosen digits and the chosen cells.
                            Search(ds, ds.CellHash, Hashes.Item(0), Hashes.Item(0))
                            If EffectiveSubsetFound Then Return True
                        End If
                        ' Stamped only when this set produced no elimination, including sets too
                        ' small to search.
                        .CheckedForTrick = Index
                    End If
                End With
            Next i
        Next h
        Return False
    End Function

    ''' <summary>
    ''' Depth-first search over combinations of cells: each level adds one cell from SearchCells to
    ''' SelectedCells and merges its digits into SelectedDigits. Returns True once a naked subset
    ''' has been found and the set split, whether or not any candidate was eliminated; otherwise it
    ''' ends with the Boolean default of False.
    ''' </summary>
    Private Function Search(ByVal ds As DisjointSet, ByVal SearchCells As Hash, ByVal SelectedDigits As Hash, ByVal SelectedCells As Hash) As Boolean
        Dim SearchSize As Integer
        Dim cSearch As Hash
        Dim cSel As Hash
        Dim dSel As Hash
        Dim cLeft As Hash
        Dim dLeft As Hash
        cSearch = SearchCells

        ' Number of cells chosen once the current cell is added, which equals the recursion depth.
        SearchSize = SelectedCells.Count + 1

        For Each i As Integer In SearchCells.Members
            ' Each cell is removed before it is handled, so deeper calls only see cells later in
            ' the iteration; each combination is tried once and no cell is picked twice.
            cSearch -= i
            ' A cell with more than SetSize candidates can never lie in a naked subset of that
            ' size.
            If ds.House.Cells(i).DigitHash.Count <= SetSize Then
                dSel = SelectedDigits Or ds.House.Cells(i).DigitHash
                cSel = SelectedCells + i
                ' Found when SetSize cells together hold exactly SetSize digits. Example for
                ' pairs: cells with {1,2} and {1,2} give dSel {1,2}, count 2 at depth 2.
                If SearchSize = SetSize And dSel.Count = SetSize Then
                    ' Xor with the set's full hashes gives the remainder, because cSel and dSel
                    ' are drawn from that set's cells and digits.
                    cLeft = ds.CellHash Xor cSel
                    dLeft = ds.DigitHash Xor dSel

                    If cLeft.Count > 0 Then
                        For Each d As Integer In dSel.Members
                            For Each c As Integer In cLeft.Members
                                ' Only candidates the solver still treats as available are
                                ' removed; continuing the example, a third cell holding {1,2,5}
                                ' would lose 1 and 2.
                                If ds.House.Cells(c).Candidates(d).SolverAvailable Then
                                    ' Logging and highlighting happen once, before the first
                                    ' elimination of this subset.
                                    If Not EffectiveSubsetFound Then
                                        Grid.Rounds.Current.SetTrick(Me, New LogItem(ds.House, cSel, dSel), True)
                                        Grid.Rounds.Current.Highlights.AddHouse(ds.House)
                                        ' Scans cell positions 0 to 8 of the house and highlights
                                        ' the subset digits in each selected cell.
                                        For j As Integer = 0 To 8
                                            If cSel.Contains(j) Then
                                                For Each a As Integer In dSel.Members
                                                    Grid.Rounds.Current.Highlights.AddFocus(ds.House.Cells(j).Candidates(a))
                                                Next a
                                            End If
                                        Next j
                                        EffectiveSubsetFound = True
                                    End If
                                    ds.House.Cells(c).Candidates(d).Eliminate(True)
                                End If
                            Next c
                        Next d
                    End If

                    ' The set is split into the subset and the remainder even when nothing was
                    ' eliminated, so later searches work on smaller sets.
                    ds.Split(cSel, dSel, cLeft, dLeft)
                    Return True
                Else
                    ' Recurse only while cells remain to be added and the digit union has not
                    ' outgrown SetSize.
                    If cSearch.Count > 0 And dSel.Count <= SetSize Then
                        If Search(ds, cSearch, dSel, cSel) Then Return True
                    End If
                End If
            End If
        Next i
    End Function

    ''' <summary>
    ''' Log entry for a naked subset; it marks each subset digit in ValuesAffected and names the
    ''' pattern by digit count, falling back to Subset for any other count.
    ''' </summary>
    Private NotInheritable Class LogItem
        Inherits LogEntry

        Private gp As House
        Private dh As Hash
        Private name As String
        Public Sub New(ByVal gp As House, ByVal CellHash As Hash, ByVal DigitHash As Hash)
            dh = DigitHash
            Me.gp = gp
            For Each d As Integer In DigitHash.Members
                ValuesAffected(d) = True
            Next d

            Select Case DigitHash.Count
                Case 2
                    name = "Pair"
                Case 3
                    name = "Triple"
                Case 4
                    name = "Quad"
                Case Else
                    name = "Subset"
            End Select
        End Sub


        Public Overrides ReadOnly Property Description() As String
            Get
                Return "Because these " & dh.Count & " cells in " & gp.Name.ToLower & " only allow those " & dh.Count & " digits, they can be eliminated from the remaining cells in " & gp.Name.ToLower
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Naked " & name & " in " & gp.Name.ToLower & " for digits " & dh.ValueString
            End Get
        End Property

        ''' <summary>
        ''' Returns one of four hint texts chosen by rnd.Next(4), ranging from naming the house to
        ''' giving the cell count.
        ''' </summary>
        Public Overrides Function VagueHint(ByVal rnd As Random) As String
            Select Case rnd.Next(4)
                Case 0
                    Return "Time to investigate " & gp.Name.ToLower
                Case 1
                    Return "Warning: there is a naked " & name.ToLower & " in the house. Do something!"
                Case 2
                    Return "Something can be done with digits " & dh.ValueString
                Case Else
                    Return "There are " & dh.Count & " cells behaving badly"
            End Select
        End Function

    End Class

End Class

''' <summary>
''' Generalized hidden subset
''' </summary>
Public MustInherit Class HiddenSubset
    Inherits Trick

    ''' <summary>
    ''' Number of digits and cells in the hidden subset, set by the concrete classes.
    ''' </summary>
    Protected SetSize As Integer

    Protected Sub New(ByVal g As Grid, ByVal n As Integer, ByVal nm As String, ByVal cd As String, ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer, ByVal sz As Integer)
        MyBase.New(g, n, nm, cd, bs, de, lv)
        SetSize = sz
    End Sub

    Private EffectiveSubsetFound As Boolean
    ''' <summary>
    ''' Same scan as the naked search, but Search starts from the set's digits rather than its
    ''' cells.
    ''' </summary>
    Protected Overrides Function Performed() As Boolean
        EffectiveSubsetFound = False
        For Each h As House In Grid.ActiveHouses
            For i As Integer = 0 To h.DisjointSets.Count - 1
                Dim ds As DisjointSet = h.DisjointSets(i)
                With ds
                    If .CheckedForTrick < Index Then
                        If .Size >= SetSize + 2 Then
                            Search(ds, ds.DigitHash, Hashes.Item(0), Hashes.Item(0))
                            If EffectiveSubsetFound Then Return True
                        End If
                        .CheckedForTrick = Index
                    End If
                End With
            Next i
        Next h
        Return False
    End Function

    ''' <summary>
    ''' Mirror of the naked search with roles swapped. Each level adds one digit and merges the
    ''' house cells where that digit is still a solver candidate, taken from Units(d).SolverHash. A
    ''' subset is found when SetSize digits are confined to exactly SetSize cells.
    ''' </summary>
    Private Function Search(ByVal hs As DisjointSet, ByVal SearchDigits As Hash, ByVal SelectedDigits As Hash, ByVal SelectedCells As Hash) As Boolean
        Dim SearchSize As Integer
        Dim dSearch As Hash
        Dim cSel As Hash
        Dim dSel As Hash
        Dim cLeft As Hash
        Dim dLeft As Hash
        dSearch = SearchDigits

        SearchSize = SelectedDigits.Count + 1

        For Each d As Integer In SearchDigits.Members
            ' As in the naked search, each digit is dropped from dSearch first, so deeper levels
            ' only try later digits.
            dSearch -= d
            ' A digit available in more than SetSize cells of the house cannot belong to the
            ' hidden subset.
            If hs.House.Units(d).SolverHash.Count <= SetSize Then
                cSel = SelectedCells Or hs.House.Units(d).SolverHash
                dSel = SelectedDigits + d
                ' Example for a hidden pair: digit 3 in cells {0,4} and digit 7 in cells {0,4}
                ' give cSel {0,4} with two digits at depth 2.
                If SearchSize = SetSize And cSel.Count = SetSize Then
                    cLeft = hs.CellHash Xor cSel
                    dLeft = hs.DigitHash Xor dSel

                    If cSel.Count > 0 Then
                        ' Here the other digits of the set, dLeft, are removed from the subset
                        ' cells; in the example every candidate except 3 and 7 leaves cells 0 and
                        ' 4.
                        For Each dd As Integer In dLeft.Members
                            For Each c As Integer In cSel.Members
                                If hs.House.Cells(c).Candidates(dd).SolverAvailable Then
                                    If Not EffectiveSubsetFound Then
                                        Grid.Rounds.Current.SetTrick(Me, New LogItem(hs.House, cSel, dSel), True)
                                        Grid.Rounds.Current.Highlights.AddHouse(hs.House)
                                        For j As Integer = 0 To 8
                                            If cSel.Contains(j) Then
                                                For Each a As Integer In dSel.Members
                                                    Grid.Rounds.Current.Highlights.AddFocus(hs.House.Cells(j).Candidates(a))
                                                Next a
                                            End If
                                        Next j
                                        EffectiveSubsetFound = True
                                    End If
                                    hs.House.Cells(c).Candidates(dd).Eliminate(True)
                                End If
                            Next c
                        Next dd
                    End If

                    ' The arguments run in the opposite order to the naked split: the remainder
                    ' first, then the subset cells and digits.
                    hs.Split(cLeft, dLeft, cSel, dSel)
                    Return True
                Else
                    ' Recurse only while digits remain and the selected cells have not outgrown
                    ' SetSize.
                    If dSearch.Count > 0 And cSel.Count <= SetSize Then
                        If Search(hs, dSearch, dSel, cSel) Then Return True
                    End If
                End If
            End If
        Next d
    End Function

    ''' <summary>
    ''' Log entry for a hidden subset; like the naked one, but it keeps the cell hash so Description
    ''' can list the cells.
    ''' </summary>
    Private NotInheritable Class LogItem
        Inherits LogEntry

        Private gp As House
        Private ch As Hash
        Private dh As Hash
        Private name As String

        Public Sub New(ByVal gp As House, ByVal CellHash As Hash, ByVal DigitHash As Hash)
            ch = CellHash
            dh = DigitHash
            Me.gp = gp
            For Each d As Integer In DigitHash.Members
                ValuesAffected(d) = True
            Next d

            Select Case DigitHash.Count
                Case 2
                    name = "Pair"
                Case 3
                    name = "Triple"
                Case 4
                    name = "Quad"
                Case Else
                    name = "Subset"
            End Select
        End Sub

        ''' <summary>
        ''' Joins the cell names with commas and puts an ampersand before the last, so three cells
        ''' A, B, C give "A, B &amp; C".
        ''' </summary>
        Private Function cells() As String
            Dim index As Integer
            Dim c As Cell
            Dim r As String = ""

            ' Counts down so that index reaches 0 exactly on the last cell, which selects the " &
            ' " separator.
            index = ch.Count

            For Each i As Integer In ch
                c = gp.Cells(i)
                index -= 1
                If r.Length > 0 Then
                    If index = 0 Then r &= " & " Else r &= ", "
                End If
                r &= c.Name
            Next

            Return r
        End Function

        Public Overrides ReadOnly Property Description() As String
            Get
                Return "Because " & cells() & " are the only cells in " & gp.Name.ToLower & " for these " & dh.Count & " digits, they have no room for other candidates. The surplus candidates will be eliminated."
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Hidden " & name & " in " & gp.Name.ToLower & " for digits " & dh.ValueString
            End Get
        End Property

        Public Overrides Function VagueHint(ByVal rnd As Random) As String
            Select Case rnd.Next(4)
                Case 0
                    Return "Time to investigate " & gp.Name.ToLower
                Case 1
                    Return "There is a hidden " & name.ToLower & " in the grid"
                Case 2
                    Return "Something can be done with digits " & dh.ValueString
                Case Else
                    Return "There are " & dh.Count & " digits hidden somewhere"
            End Select
        End Function
    End Class

End Class

Public NotInheritable Class NakedPair
    Inherits NakedSubset

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        ' Passes SetSize 2 as the last argument; the triple and quad classes pass 3 and 4 and
        ' differ from this one only in the other constructor values and texts.
        MyBase.New(g, n, "Naked Pair", "N2", 60, True, 2, 2)
        IsElimination = True
        IsPattern = True
        SearchBreak = True
        Description = "Two cells containing only two candidates together."
    End Sub

End Class
Public NotInheritable Class NakedTriple
    Inherits NakedSubset

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Naked Triple", "N3", 80, True, 2, 3)
        IsElimination = True
        IsPattern = True
        SearchBreak = True
        Description = "Three cells containing only three candidates together."
    End Sub

End Class
Public NotInheritable Class NakedQuad
    Inherits NakedSubset

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Naked Quad", "N4", 120, False, 3, 4)
        IsElimination = True
        IsPattern = True
        SearchBreak = True
        Description = "Four cells containing only four candidates together."
    End Sub

End Class
Public NotInheritable Class HiddenPair
    Inherits HiddenSubset

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        ' Hidden variant with SetSize 2; the triple and quad classes follow with 3 and 4.
        MyBase.New(g, n, "Hidden Pair", "H2", 70, True, 2, 2)
        IsElimination = True
        IsPattern = True
        SearchBreak = True
        Description = "Two digits in a house are candidates in only two cells."
    End Sub

End Class
Public NotInheritable Class HiddenTriple
    Inherits HiddenSubset

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Hidden Triple", "H3", 100, True, 2, 3)
        IsElimination = True
        IsPattern = True
        SearchBreak = True
        Description = "Three digits in a house are candidates in only three cells."
    End Sub

End Class
Public NotInheritable Class HiddenQuad
    Inherits HiddenSubset

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Hidden Quad", "H4", 150, False, 3, 4)
        IsElimination = True
        IsPattern = True
        SearchBreak = True
        Description = "Four digits in a house are candidates in only four cells."
    End Sub

End Class

''' <summary>
''' Explores all Sue De Coq patterns
''' </summary>
Public NotInheritable Class SueDeCoq
    Inherits Trick

    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "Sue De Coq", "SC", 180, True, 3)
        IsElimination = True
        SearchBreak = True
        Description = "Two conjugate pairs in a row and a column are weakly connected in a box, making the opposite ends a connected pair."
    End Sub

    ''' <summary>
    ''' Checks each active segment that has more than one unsolved cell, fewer than nine digits, and
    ''' at least two more digits than unsolved cells. Returns True after the first segment that
    ''' yields an elimination; otherwise it ends with the Boolean default of False.
    ''' </summary>
    Protected Overrides Function Performed() As Boolean
        Dim GC As Segment
        Dim d As Hash
        Dim s1Mask As BitMask
        Dim s2Mask As BitMask
        Dim cs As Integer

        For Each GC In Grid.ActiveSegments
            d = GC.DigitHash
            If GC.UnsolvedCount > 1 And d.Count > GC.UnsolvedCount + 1 And d.Count < 9 Then
                ' cs is how many digits exceed the unsolved cell count; for example, 2 unsolved
                ' cells holding 5 digits give cs = 3.
                cs = d.Count - GC.UnsolvedCount
                Dim NeedDigits As Hash
                ' Digits absent from the segment.
                NeedDigits = Not d

                ' Partner cells start as the two surplus masks with bound cells removed.
                s1Mask = GC.Surplus1Mask.And(Grid.MaskBound.GetComplement)
                s2Mask = GC.Surplus2Mask.And(Grid.MaskBound.GetComplement)

                ' Drops every partner cell that still has an unbound candidate for a digit outside
                ' the segment, so the remaining cells carry only segment digits.
                For Each id As Integer In NeedDigits.Members
                    s1Mask = s1Mask.And(Grid.Values(id).MaskUnbound.GetComplement)
                    s2Mask = s2Mask.And(Grid.Values(id).MaskUnbound.GetComplement)
                Next id

                ' Both sides must offer at least one cell, and together at least cs cells, before
                ' combinations are searched.
                If Not s1Mask.IsEmpty And Not s2Mask.IsEmpty Then
                    If s1Mask.Count + s2Mask.Count >= cs Then
                        If FoundSueDeCoq(GC, cs, d, s1Mask, s2Mask) Then Return True
                    End If
                End If
            End If
        Next GC
    End Function

    ''' <summary>
    ''' Copies the two masks into cell arrays and records which pairs of cells from opposite sides
    ''' share no candidate. xc(ix) collects the side-two indexes disjoint from side-one cell ix. The
    ''' search stops early unless some side-one cell has at least cs - 1 such partners; otherwise
    ''' FindCombi looks for a combination.
    ''' </summary>
    Private Function FoundSueDeCoq(ByVal sg As Segment, ByVal cs As Integer, ByVal h1 As Hash, ByVal bm1 As BitMask, ByVal bm2 As BitMask) As Boolean
        Dim XSize As Integer
        Dim YSize As Integer
        Dim xa() As Cell
        Dim ya() As Cell
        Dim xc() As Hash
        Dim yc() As Hash
        Dim canfind As Boolean

        XSize = bm1.Count
        YSize = bm2.Count
        ReDim xa(0 To XSize - 1)
        ReDim ya(0 To YSize - 1)
        ReDim xc(0 To XSize - 1)
        ReDim yc(0 To YSize - 1)

        Dim j As Integer = 0

        Dim ix As Integer
        Dim iy As Integer

        ' build list of cells available to hold the extra digits
        For Each ix In bm1
            xa(j) = Grid.Cells(ix)
            xc(j) = Hashes.MinItem
            j += 1
        Next ix

        j = 0
        For Each iy In bm2
            ya(j) = Grid.Cells(iy)
            yc(j) = Hashes.MinItem
            j += 1
        Next iy

        ' find the combinations that are definitely not strongly connected
        canfind = False

        For ix = 0 To XSize - 1
            For iy = 0 To YSize - 1
                ' An empty intersection of the two cells' digit hashes marks them as compatible
                ' partners.
                If (xa(ix).DigitHash And ya(iy).DigitHash).Count = 0 Then
                    xc(ix) += iy
                    yc(iy) += ix
                    If xc(ix).Count >= cs - 1 Then canfind = True
                End If
            Next iy
        Next ix
        If Not canfind Then Return False

        ' The search starts with no side-one cell chosen and Hashes.MaxItem as the side-two set,
        ' which each chosen cell narrows with And.
        If FindCombi(xa, 0, XSize - 1, xc, ya, cs, Hashes.MinItem, Hashes.MaxItem, sg, h1) Then Return True

    End Function

    ''' <summary>
    ''' Recursively adds side-one cells from Start1 upward into Combi1, while Combi2 keeps only
    ''' side-two cells disjoint from all of them. When the two sets together hold exactly CombiSize
    ''' cells, eliminations run on the surplus cells outside the combination. Returns True as soon
    ''' as a combination eliminates something.
    ''' </summary>
    Private Function FindCombi(ByRef Cells1() As Cell, ByVal Start1 As Integer, ByVal Ubound1 As Integer, ByRef XRef() As Hash, ByRef Cells2() As Cell, ByVal CombiSize As Integer, ByVal Combi1 As Hash, ByVal Combi2 As Hash, ByVal sg As Segment, ByVal SegmentDigits As Hash) As Boolean
        Dim ix As Integer
        Dim c1 As Hash
        Dim c2 As Hash
        Dim vdigits1 As Hash
        Dim vdigits2 As Hash
        Dim ccdigits As Hash
        Dim k As Integer
        Dim found As Boolean
        Dim ik As Integer
        Dim q As Integer
        Dim iq As Integer
        Dim infound As Boolean

        For ix = Start1 To Ubound1
            ' Side-one cells with no disjoint partner cannot join a combination.
            If XRef(ix).Count > 0 Then
                c1 = Combi1 + ix
                c2 = Combi2 And XRef(ix)
                ' Example with cs = 3: choosing side-one cell 0, whose XRef is {0,2}, gives c1
                ' count 1 and c2 count 2, totalling 3, so eliminations are tried.
                If c1.Count + c2.Count = CombiSize Then
                    ' vdigits1 ends as the segment digits outside every chosen side-two cell, and
                    ' vdigits2 as the segment digits outside every chosen side-one cell.
                    vdigits1 = SegmentDigits
                    vdigits2 = SegmentDigits
                    For Each k In c1.Members
                        vdigits2 = vdigits2 And Not Cells1(k).DigitHash
                    Next k
                    For Each q In c2.Members
                        vdigits1 = vdigits1 And Not Cells2(q).DigitHash
                    Next q

                    found = False
                    ' eliminate candidates with the available digits found in x1
                    For Each iq In sg.Surplus1Mask
                        infound = False
                        For Each ik In c1.Members
                            ' Combination cells are matched by Index, so a chosen cell never loses
                            ' its own candidates here.
                            If Cells1(ik).Index = Grid.Cells(iq).Index Then
                                infound = True
                                Exit For
                            End If
                        Next ik
                        If Not infound Then
                            ccdigits = Grid.Cells(iq).DigitHash And vdigits1
                            If ccdigits.Count > 0 Then
                                ' ReportFind runs only before the first elimination of the
                                ' combination and always returns True, so found records that
                                ' something was removed.
                                If Not found Then found = ReportFind(sg, Cells1, Cells2, c1, c2)
                                For Each k In ccdigits
                                    Grid.Cells(iq).Candidates(k).Eliminate(True)
                                Next k
                            End If
                        End If
                    Next iq

                    ' eliminate candidates with the available digits found in x2
                    For Each iq In sg.Surplus2Mask
                        infound = False
                        For Each ik In c2.Members
                            If Cells2(ik).Index = Grid.Cells(iq).Index Then
                                infound = True
                                Exit For
                            End If
                        Next ik
                        If Not infound Then
                            ccdigits = Grid.Cells(iq).DigitHash And vdigits2
                            If ccdigits.Count > 0 Then
                                If Not found Then found = ReportFind(sg, Cells1, Cells2, c1, c2)
                                For Each k In ccdigits
                                    Grid.Cells(iq).Candidates(k).Eliminate(True)
                                Next
                            End If
                        End If
                    Next iq
                    ' A combination of the right size that removes nothing does not recurse
                    ' further; the loop simply tries the next side-one cell.
                    If found Then Return True

                Else
                    ' Too few cells: extend the combination with a later side-one cell, provided
                    ' side-two partners remain.
                    If c1.Count < CombiSize And c2.Count > 0 Then
                        If FindCombi(Cells1, ix + 1, Ubound1, XRef, Cells2, CombiSize, c1, c2, sg, SegmentDigits) Then Return True
                    End If
                End If
            End If
        Next ix
    End Function

    ''' <summary>
    ''' Logs the step and highlights both houses, then highlights the available candidates of chosen
    ''' side-one cells as group A and of side-two cells as group B. Always returns True.
    ''' </summary>
    Private Function ReportFind(ByVal sg As Segment, ByRef Cells1() As Cell, ByRef Cells2() As Cell, ByVal Combi1 As Hash, ByVal Combi2 As Hash) As Boolean
        ' order of priority of highlight:
        ' combi1, then combi2 then independant cells in the segment.

        Grid.Rounds.Current.SetTrick(Me, New LogItem(sg, Cells1, Cells2, Combi1, Combi2), True)
        Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
        Grid.Rounds.Current.Highlights.AddHouse(sg.House2)

        Dim aa As Hash
        Dim ba As Hash
        aa = Hashes.MinItem
        ba = Hashes.MinItem

        ' aa and ba collect the Index of each highlighted candidate for the segment pass below.
        For Each i As Integer In Combi1.Members
            For Each c As Candidate In Cells1(i).Candidates
                If c.SolverAvailable Then
                    Grid.Rounds.Current.Highlights.AddGroupA(c)
                    aa += c.Index
                End If
            Next c
        Next i

        For Each i As Integer In Combi2.Members
            For Each c As Candidate In Cells2(i).Candidates
                If c.SolverAvailable Then
                    Grid.Rounds.Current.Highlights.AddGroupB(c)
                    ba += c.Index
                End If
            Next c
        Next i

        ' In segment cells whose Requires.IsNone holds, available candidates go to group A or B
        ' when their Index was collected above, and to group C otherwise.
        For Each c As Cell In sg.Members
            If c.Requires.IsNone Then
                For Each d As Candidate In c.Candidates
                    If d.SolverAvailable Then
                        If aa.Contains(d.Index) Then
                            Grid.Rounds.Current.Highlights.AddGroupA(d)
                        Else
                            If ba.Contains(d.Index) Then
                                Grid.Rounds.Current.Highlights.AddGroupB(d)
                            Else
                                Grid.Rounds.Current.Highlights.AddGroupC(d)
                            End If
                        End If
                    End If
                Next d
            End If
        Next c

        Return True
    End Function

    ''' <summary>
    ''' Log entry naming the segment's two houses and, in parentheses, the chosen cells of each
    ''' side.
    ''' </summary>
    Public NotInheritable Class LogItem
        Inherits LogEntry

        Private Name1 As String
        Private Name2 As String
        Private House1 As String
        Private House2 As String

        Public Sub New(ByVal sg As Segment, ByRef Cells1() As Cell, ByRef Cells2() As Cell, ByVal Combi1 As Hash, ByVal Combi2 As Hash)
            House1 = sg.House1.Name
            House2 = sg.House2.Name
            Name1 = "("
            Name2 = "("

            For Each i As Integer In Combi1.Members
                ' A length above 1 means a name already follows the opening parenthesis, so a
                ' space separates names, giving for example "(A B)".
                If Name1.Length > 1 Then Name1 &= " "
                Name1 &= Cells1(i).Name
            Next i
            For Each i As Integer In Combi2.Members
                If Name2.Length > 1 Then Name2 &= " "
                Name2 &= Cells2(i).Name
            Next i
            Name1 &= ")"
            Name2 &= ")"
        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get
                Return "The intersection of " & House1 & " and " & House2 & " is part of 2 overlapping subsets with " & Name1 & " and " & Name2 & "."
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "Sue De Coq eliminations in " & House1 & " and " & House2 & "."
            End Get
        End Property

    End Class

End Class

End Namespace
