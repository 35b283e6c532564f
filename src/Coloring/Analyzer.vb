Namespace Coloring

    ''' <summary>
    ''' Colours one value at a time. Both cells of a conjugate pair get opposite colours, and linked
    ''' pairs share a chain number, so an Entry and its Opposite form one two-colour chain.
    ''' </summary>
    Public Class Analyzer

        Public Grid As Grid
        Public Trick As Tricks.Trick

        ''' <summary>
        ''' Slots 1 to 26 hold chains in the order they are created. Slot 0 is never filled, and
        ''' EntryCount tells how many slots are in use.
        ''' </summary>
        Dim Entries(26) As Entry
        ''' <summary>
        ''' Slots 0 to 80, filled by cell Index, built once and reused for every value.
        ''' </summary>
        Dim Nodes(80) As Node
        Public Exclusions As Exclusions

        Private Candidate As Entry

        Private PairCount As Integer 'Count pairs to check if at least 2 pairs are available
        Public Value As Integer
        Public EntryCount As Integer
        Public ContinueAnalysis As Boolean

        Public Sub New(ByVal tk As Tricks.Trick)

            Trick = tk
            Grid = tk.Grid
            Exclusions = New Exclusions(Me)

            Dim nd As Cell
            For a As Integer = 1 To 26
                Entries(a) = New Entry(a)
            Next
            Candidate = New Entry("*")
            For Each nd In Grid.Cells
                Nodes(nd.Index) = New Node(Me, nd)
            Next
        End Sub

        ''' <summary>
        ''' Runs the steps in order and returns True as soon as one of them finds a deduction. The
        ''' later steps rely on the colouring left by ColorConjugates.
        ''' </summary>
        Public Function Analyze(ByVal value As Integer) As Boolean

            Me.Value = value

            'Set starting values 
            Initialize()

            'Initial decision
            'Proceed only if there are atleast 2 conjugate pairs and maximum 
            'half of the total number of available candidates are covered
            If Not ContinueAnalysis Then Return False

            'Color Conjugate Pairs
            ColorConjugates()

            'Proceed only if pairs are 2 or more
            If Not ContinueAnalysis Then Return False

            'Check for color inconsistencies
            If FoundInconsistencies() Then Return True

            'Check for linking and locked color entities
            If FoundConnectedPair() Then Return True

            'Proceed only if pairs are 2 or more
            If Not ContinueAnalysis Then Return False

            'Check if recolouring is possible
            If AnalyzeHouses() Then Return True

            'Check for remaining trivial exclusions
            If Exclusions.EliminationsCaused Then Return True

            Return False
        End Function

        Private Sub Initialize()
            Dim total As Integer
            Dim bind As Integer

            ' Entries used for the previous value must be cleared before EntryCount is zeroed, or
            ' this loop would skip them and old colours would carry into the new run.
            For a As Integer = 1 To EntryCount
                Entries(a).Opposite.Initialize()
                Entries(a).Initialize()
            Next
            Exclusions.Clear()
            EntryCount = 0

            ' total starts at 9 and drops by one per bound index, leaving the number of placements
            ' of this value still open.
            total = 9

            bind = 0

            For Each index As Integer In Grid.Values(Value).MaskBound
                total -= 1
            Next

            'Add nodes to candidate entry
            For Each index As Integer In Grid.Values(Value).MaskUnbound
                ' Every unbound cell starts on the shared Candidate entry until AddPair colours
                ' it.
                Nodes(index).Entry = Candidate
                bind += 1
            Next

            'If candidates are 50% or more weed out
            ContinueAnalysis = (bind > (total * 2)) And (total > 3)

        End Sub

        ''' <summary>
        ''' Links two conjugate cells with opposite colours. When both cells already carry the same
        ''' chain number, nothing changes and PairCount is not raised.
        ''' </summary>
        Private Sub AddPair(ByVal nd1 As Node, ByVal nd2 As Node)

            'If onlt 1 cell has entry 
            '   Once of 2 cases arises ..
            '   If their count is same then Entry.Add 
            '   If neighbour has entry then Entry.Join if their index values mismatch

            If nd1.Entry.Index = 0 Then
                ' Neither cell is coloured yet, so a new chain is opened: nd1 takes its colour and
                ' nd2 the opposite.
                If nd2.Entry.Index = 0 Then
                    EntryCount += 1
                    Entries(EntryCount).Add(nd1)
                    Entries(EntryCount).Opposite.Add(nd2)
                Else
                    nd2.Entry.Opposite.Add(nd1)
                End If
                PairCount += 1
            ElseIf nd2.Entry.Index = 0 Then
                nd1.Entry.Opposite.Add(nd2)
                PairCount += 1
            ElseIf nd1.Entry.Index < nd2.Entry.Index Then
                nd2.Entry.MergeInto(nd1.Entry.Opposite)
                PairCount += 1
            ElseIf nd2.Entry.Index < nd1.Entry.Index Then
                nd1.Entry.MergeInto(nd2.Entry.Opposite)
                PairCount += 1
            End If

        End Sub

        Private Sub ColorConjugates()
            'If pairs found are 2 or more then it is 
            'worth going to next step, 1 pair is less useful

            Dim cl1 As Integer '1st cell 
            Dim cl2 As Integer '2nd cell

            ContinueAnalysis = False
            PairCount = 0 'This count must exceed 1

            'Within each house seek conjugate pairs
            'Three or more candidates ? .. proceed
            For Each hs As House In Grid.ActiveHouses
                ' A house holding exactly two candidates is a conjugate pair. Only houses with
                ' more than two candidates give later steps something to act on, so only they set
                ' ContinueAnalysis.
                If hs.Units(Value).SolverHash.Count = 2 Then
                    cl1 = hs.Cells(hs.Units(Value).SolverHash.Members(0)).Index
                    cl2 = hs.Cells(hs.Units(Value).SolverHash.Members(1)).Index
                    AddPair(Nodes(cl1), Nodes(cl2))
                ElseIf hs.Units(Value).SolverHash.Count > 2 Then
                    ContinueAnalysis = True
                End If

            Next

            ' A single pair gives no chain to reason along, so at least two links are needed.
            If PairCount < 2 Then ContinueAnalysis = False

        End Sub

        ''' <summary>
        ''' Stops at the first chain whose two colours ConnectedWith reports as linked.
        ''' </summary>
        Private Function FoundConnectedPair() As Boolean
            'Use count of total pairs found, instead of seeking connectivity
            'Conjugates with same index must get connected
            'ex .. (1) = a ~ b , c (1) = d ~ e -> here linking pair is b >> d

            For a As Integer = 1 To EntryCount
                If Entries(a).ConnectedWith(Me, Entries(a).Opposite) Then
                    'immediately return on colour wrap
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' If two cells of one colour share a house, that colour cannot be true, so the whole
        ''' colour is eliminated.
        ''' </summary>
        Private Function FoundInconsistencies() As Boolean
            'Check for color inconsistencies

            'Node cannot appear more than once in a unit,
            'so locate that node and eliminate
            'ex. (1) = a ~ b , a(1) = e, b(1) = r, c(1)

            'Could not recolor since there are alternate solutions
            ContinueAnalysis = False

            For Each hs As House In Grid.ActiveHouses
                If hs.Units(Value).SolverHash.Count > 2 Then
                    Dim ct As Hash = hs.Units(Value).SolverHash
                    Dim color As Integer

                    color = 0

                    For a As Integer = 0 To ct.Count - 1
                        Dim nd1 As Node = Nodes(hs.Cells(ct.Members(a)).Index)

                        If nd1.Entry.Index > 0 Then
                            color += 1
                            'Alternate color combination
                            If color > 1 Then ContinueAnalysis = True
                            For b As Integer = a + 1 To ct.Count - 1
                                Dim nd2 As Node = Nodes(hs.Cells(ct.Members(b)).Index)
                                ' The same entry object, not just the same chain number, means the
                                ' same colour. The search returns on the first clash.
                                If nd2.Entry Is nd1.Entry Then
                                    nd1.Entry.Eliminate(Me)
                                    Return True
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Checks every pair of coloured cells within a house of three or more candidates.
        ''' </summary>
        Private Function AnalyzeHouses() As Boolean
            'Scan houses with related exclusions

            'Analysis limited to UNIT level in a house
            'Exclude 1v1 interaction
            For Each hs As House In Grid.ActiveHouses

                If hs.Units(Value).SolverHash.Count > 2 Then
                    Dim hk As Hash
                    Dim nd2 As Node
                    hk = hs.Units(Value).SolverHash

                    For a As Integer = 0 To hk.Count - 2
                        Dim nd1 As Node = Nodes(hs.Cells(hk.Members(a)).Index)
                        If nd1.Entry.Index > 0 Then

                            For b As Integer = a + 1 To hk.Count - 1
                                nd2 = Nodes(hs.Cells(hk.Members(b)).Index)
                                If nd2.Entry.Index > 0 Then

                                    'Reversed pair color
                                    If nd1.Entry Is nd2.Entry.Opposite Then
                                        ' Opposite colours in one house mean one of the two cells
                                        ' holds the value, so the other cells of the house can
                                        ' lose it. The log entry is set before the highlights and
                                        ' eliminations are added.
                                        Grid.Rounds.Current.SetTrick(Trick, New LogColoringFoundConjugatePair(Value, hs), True)

                                        'Highlight pairs
                                        For d As Integer = 0 To nd1.Entry.NodeCount - 1
                                            Grid.Rounds.Current.Highlights.AddGroupA(nd1.Entry.Nodes(d).Cell.Candidates(Value))
                                        Next

                                        For d As Integer = 0 To nd2.Entry.NodeCount - 1
                                            Grid.Rounds.Current.Highlights.AddGroupB(nd2.Entry.Nodes(d).Cell.Candidates(Value))
                                        Next

                                        For d As Integer = 0 To hk.Count - 1
                                            Dim nd3 As Node = Nodes(hs.Cells(hk.Members(d)).Index)
                                            ' Cells carrying nd1's chain number are spared, and
                                            ' the rest lose the candidate.
                                            If nd3.Entry.Index <> nd1.Entry.Index Then
                                                nd3.Cell.Candidates(Value).Eliminate(True)
                                            End If
                                        Next

                                        Return True

                                    ElseIf nd1.Entry.Index < nd2.Entry.Index Then
                                        ' The lower-numbered chain is always passed first, so each
                                        ' pair of chains is recorded in one order only. When Add
                                        ' reports nothing, the scan moves on to the next nd2.
                                        If Not Exclusions.Add(nd1.Entry, nd2.Entry, True) Then
                                            Continue For
                                        End If
                                        Return True
                                    ElseIf Exclusions.Add(nd2.Entry, nd1.Entry, True) Then
                                        Return True
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            Return False
        End Function

    End Class

End Namespace
