' Eliminates candidates that see both opposite colours of a bridged pair of clusters. First the
' cluster set builds its bridges. Then, for each exclusion and each digit, the code marks which
' cells see opposite 1 and which see opposite 2, and removes the digit wherever both marks meet an
' unbound cell. Work stops after the first exclusion that yields an elimination; that exclusion is
' highlighted with its clusters and bridges.
Namespace Tricks
    Public NotInheritable Class MedusaBridge
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Medusa Bridge", "MB", 380, False, 3)
            Description = "One or more candidates can see both opposite colors of 2 bridged bivalue/bilocation clusters."
            IsElimination = True
            IsSingleDigit = False
            SearchBreak = True
        End Sub

        Protected Overrides Function Performed() As Boolean

            Dim c1 As Candidate
            Dim ii As Integer
            'find bridges (3d medusa)
            Grid.Clusters.BuildBridges()
            ' BuildBridges has run just above, on every call, before Clusters.Exclusions is read.
            ' vi1 and vi2 hold one cell mask per digit index 0 to 8, for opposite 1 and opposite
            ' 2, and are cleared for each exclusion so marks never carry over.
            Dim vi1(8), vi2(8) As BitMask
            Dim newi As BitMask
            For Each x As Exclusion In grid.Clusters.Exclusions
                For digit As Integer = 0 To 8
                    vi1(digit) = New BitMask(False)
                    vi2(digit) = New BitMask(False)
                Next
                'loop tru opposite 1 (in)
                For Each c1 In x.Opposite1.Members
                    'remember this cell as in
                    vi1(c1.Index).OrWith(c1.Cell.PeerMask)
                    ' A candidate also sees every other digit in its own cell. For a member with
                    ' digit index 4 in cell 10, cell 10 is set in vi1 of every digit except 4,
                    ' while vi1(4) gets the cell's peers.
                    For digit As Integer = 0 To 8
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
                    ' A cell survives only if it is set in both colour masks and in the digit's
                    ' unbound mask, so a target must see both opposite colours for that digit.
                    newi = vi1(digit).And(vi2(digit).And(grid.Values(digit).MaskUnbound))
                    If Not newi.IsEmpty Then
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
                            'this is a binary trick, elimination will create a flow
                            Grid.Cells(ii).Candidates(digit).Eliminate(True)
                        Next
                        'finally color up th bridges (for hints)
                        x.ColorBridges(x.Cluster1, x.Cluster2)
                    End If
                Next
                ' The first successful exclusion ends the call only after all nine digits are
                ' tested, so one call can remove several digits.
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
                    Return "3D Medusa Coloring was applied to all bivalue/bilocation candidates. 2 clusters of conjugate pairs were formed with alternating colors. These 2 clusters are connected with a bridge. All candidates which can see both complementary colors of these 2 clusters can be eliminated."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "3D Medusa Coloring. Targets can see both end colors of 2 bridged clusters."
                End Get
            End Property
        End Class
    End Class


End Namespace
