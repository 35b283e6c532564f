' Finds a cluster whose two colours are both seen by one candidate, then removes every candidate
' that sees both colours of that cluster. FindTrap scans each cell and digit, using the clusters'
' Seen flags to detect a cluster whose opposite was already seen from the same candidate.
' Performed takes that cluster and its opposite and highlights them. It then rescans the grid for
' all candidates seeing both and eliminates them in one batch.
Namespace Tricks
    Public NotInheritable Class MedusaTrap
        Inherits Trick
        ''' <summary>
        ''' Reused list of clusters that have an opposite; FindTrap clears and refills it on each
        ''' call.
        ''' </summary>
        Private ActiveClusters As New ArrayList
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Medusa Trap", "MT", 320, False, 3)
            Description = "One or more candidates can see both colors of a bivalue/bilocation cluster."
            IsElimination = True
            IsSingleDigit = False
            SearchBreak = True
        End Sub
        Private Function FindTrap() As Cluster
            ActiveClusters.Clear()
            Dim cc As Cluster
            'get candidate clusters
            For Each cc In Grid.Clusters
                If cc.HasOpposite Then ActiveClusters.Add(cc)
            Next
            Dim cl As Cell, bitvals As BitMask, c As Candidate
            Dim digit, i1 As Integer, incin, exist As Cluster
            Dim c2 As Integer
            'for candidates which are not elimination targets, test number in cell 
            For Each cl In Grid.Cells
                For Each digit In cl.DigitHash
                    c = cl.Candidates(digit) 'this is a  target by definition
                    ' Peer cells still unbound for this digit: the candidate sees the same digit
                    ' in each of them.
                    bitvals = cl.Peermask.And(Grid.Values(digit).maskunbound)
                    'unseen all clusters first
                    For Each cc In ActiveClusters
                        ' Seen flags are reset for every candidate tested, so a hit means both
                        ' colours were seen from this one candidate.
                        cc.Seen = False 'precaution
                    Next
                    'in candidates:
                    For Each i1 In cl.DigitHash
                        'for non cells
                        If i1 = digit Then Continue For
                        'if its a cluster
                        incin = cl.Candidates(i1).Cluster
                        If incin.HasOpposite Then
                            ' A candidate sees the other digits of its own cell. If one of them
                            ' lies in a colour whose opposite was already seen, the candidate sees
                            ' both colours and that cluster is returned.
                            If incin.Opposite.Seen Then
                                Return incin
                            End If
                            incin.Seen = True
                        End If
                    Next
                    'ok now for the peers, the outs
                    For Each c2 In bitvals
                        'do the test
                        exist = Grid.Cells(c2).Candidates(digit).Cluster
                        ' This is the same test for the digit in peer cells, continuing from the
                        ' flags set by the cell's own other digits.
                        If exist.HasOpposite Then
                            If exist.Opposite.Seen Then
                                Return exist
                            End If
                            exist.Seen = True
                        End If
                    Next
                Next
            Next
            Return Nothing
        End Function
        Protected Overrides Function Performed() As Boolean
            Dim cc As Cluster
            cc = FindTrap()
            If cc Is Nothing Then Return False
            'now where to start and stop dribbling
            Dim ccc As Cluster = cc.Opposite
            '3d medusa, all is worth the effort
            Grid.Rounds.Current.SetTrick(Me, New LogItem, True)
            'draw in cluster memebers
            For Each cd As Candidate In cc.Members
                Grid.Rounds.Current.Highlights.AddGroupA(cd)
            Next
            For Each cd As Candidate In ccc.Members
                Grid.Rounds.Current.Highlights.AddGroupB(cd)
            Next
            Dim all As New ArrayList 'candidate
            Dim cl As Cell, bitvals As BitMask, digit As Integer
            Dim digit1 As Integer, c2 As Integer, c As Candidate
            For Each cl In Grid.Cells
                For Each digit In cl.DigitHash
                    bitvals = cl.Peermask.And(Grid.Values(digit).MaskUnbound)
                    ' Only the two trap colours are reset. Seen is then set on whatever cluster
                    ' each seen candidate belongs to, and the candidate is kept when both trap
                    ' flags are set.
                    cc.Seen = False
                    ccc.Seen = False
                    For Each digit1 In cl.DigitHash
                        If digit1 = digit Then Continue For
                        cl.Candidates(digit1).Cluster.Seen = True
                    Next
                    For Each c2 In bitvals
                        Grid.Cells(c2).Candidates(digit).Cluster.Seen = True
                    Next
                    If cc.Seen And ccc.Seen Then all.Add(cl.Candidates(digit))
                Next
            Next
            ' Candidates are gathered first and eliminated afterwards, so every test in the scan
            ' reads the grid as it was before any elimination.
            For Each c In all
                c.Eliminate(True)
            Next
            Return (all.Count > 0)
        End Function
        
        Private NotInheritable Class LogItem
            Inherits LogEntry
            Public Sub New()

            End Sub
            Public Overrides ReadOnly Property Description() As String
                Get
                    Return "3D Medusa Coloring was applied to all bivalue/bilocation candidates. A cluster of conjugate pairs was formed with alternating colors. All candidates which can see both colors of this cluster can be eliminated."
                End Get
            End Property
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "3D Medusa Coloring. Targets can see both colors of a cluster."
                End Get
            End Property
        End Class
    End Class
End Namespace
