' Removes any candidate that sees both colours of an exclusion's two opposites. The exclusions
' come from the cluster set after bridges are built and implied exclusions are added. For each
' exclusion, cells seeing opposite 1 and cells seeing opposite 2 are marked per digit, and the
' digit is removed where both meet an unbound cell. The first exclusion that eliminates anything
' is highlighted and ends the call.
Namespace Tricks
    Public NotInheritable Class MedusaComplex
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Medusa Complex", "MX", 450, False, 4)
            Description = "One or more cells can see both end colors of 2 complex linked bivalue/bilocation clusters."
            IsElimination = True
            IsSingleDigit = False
            SearchBreak = True
        End Sub

        Protected Overrides Function Performed() As Boolean
            Dim ii As Integer
            'find bridges
            grid.Clusters.BuildBridges()
            '1 for digit solving, but we can all have a look at once
            grid.Clusters.AddImpliedExclusions()
            ' AddImpliedExclusions runs after BuildBridges and before Clusters.Exclusions is read,
            ' on every call. These are one mask per digit index for each opposite colour, rebuilt
            ' from empty for each exclusion so no marks carry over.
            Dim vi1(8), vi2(8) As BitMask
            Dim newi As BitMask
            For Each x As Exclusion In grid.Clusters.Exclusions
                'all we have to do is just define the constraints and 
                'let loops do the work
                For digit As Integer = 0 To 8
                    vi1(digit) = New BitMask(False)
                    vi2(digit) = New BitMask(False)
                Next
                Dim c1 As Candidate
                'loop tru opposite 1 (in)
                For Each c1 In x.Opposite1.Members
                    'remember this cell as in
                    vi1(c1.Index).OrWith(c1.Cell.PeerMask)
                    For digit As Integer = 0 To 8
                        ' Besides the peers for its own digit, a member blocks the other eight
                        ' digits in its own cell, since that cell can hold only one value. For
                        ' digit index 2 in cell 40, cell 40 goes into the masks of digits 0, 1 and
                        ' 3 to 8.
                        If digit <> c1.Index Then vi1(digit)(c1.Cell.Index) = True
                    Next
                Next
                'loop tru opposite 2 (out)
                For Each c1 In x.Opposite2.Members
                    'remember this cell as out
                    vi2(c1.Index).OrWith(c1.Cell.PeerMask)
                    For digit As Integer = 0 To 8
                        If digit <> c1.Index Then vi2(digit)(c1.Cell.Index) = True
                    Next
                Next
                'test for eliminations
                Dim dis As Boolean = False
                For digit As Integer = 0 To 8
                    ' Intersecting both colour masks with the unbound mask keeps only cells that
                    ' see both colours for this digit.
                    newi = vi1(digit).And(vi2(digit).And(grid.Values(digit).MaskUnbound))
                    If Not newi.IsEmpty Then
                        ' The trick is logged, and the two opposites and two clusters highlighted,
                        ' once per exclusion, at its first digit with targets.
                        If Not dis Then
                            'new discovery in set x            
                            Grid.Rounds.Current.SetTrick(Me, New LogItem, True)
                            'draw in cluster memebers
                            For Each c1 In x.Opposite1.Members
                                Grid.Rounds.Current.Highlights.AddGroupA(c1)
                            Next
                            For Each c1 In x.Opposite2.Members
                                Grid.Rounds.Current.Highlights.AddGroupB(c1)
                            Next
                            For Each c1 In x.Cluster1.Members
                                Grid.Rounds.Current.Highlights.AddGroupD(c1)
                            Next
                            For Each c1 In x.Cluster2.Members
                                Grid.Rounds.Current.Highlights.AddGroupC(c1)
                            Next
                            dis = True
                        End If

                        For Each ii In newi
                            Grid.Cells(ii).Candidates(digit).Eliminate(True)
                        Next
                        'finally color up th bridges (for hints)
                        x.ColorBridges(x.Cluster1, x.Cluster2)

                    End If
                Next
                ' Any elimination from this exclusion ends the call; exclusions later in the list
                ' wait for the next call.
                If dis = True Then Return True
            Next
            Return False
        End Function
        Private NotInheritable Class LogItem
            Inherits LogEntry
            Public Sub New()

            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "3D Medusa Coloring was applied to all bivalue/bilocation candidates. Multiple clusters of conjugate pairs were formed with alternating colors. 2 of these clusters are connected with multiple bridges. All candidates which can see both complementary colors of these 2 clusters can be eliminated."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "3D Medusa Coloring. Targets can see both end colors of 2 linked clusters."
                End Get
            End Property
        End Class

    End Class
End Namespace
