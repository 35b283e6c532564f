' Keeps cluster bookkeeping: a Cluster groups candidates that move together and may have one
' opposite cluster, and a ClusterMix lists the clusters found in one cell or unit. When an owned
' mix is left with exactly two clusters, it pairs them as opposites, merging with existing
' opposites where they exist. MergeInto then rewrites every mix that held the merged cluster. The
' grid-level main mix reads those pairings to build bridges and exclusions, and
' AddImpliedExclusions extends the list that BuildBridges fills.
Imports System.Collections.Generic
Public Class ClusterMix
    Implements System.Collections.IEnumerable

    Private Grid As Grid
    Private Owner As CellUnitBase
    Private Items As New List(Of Cluster)
    Public Bridges As List(Of Bridge)
    Public Exclusions As List(Of Exclusion)
    ''' <summary>
    ''' True only for a mix built from a Grid, which alone gets Bridges and Exclusions lists; owned
    ''' mixes skip bridge building but register themselves in clusters and pair their last two
    ''' clusters.
    ''' </summary>
    Private IsMain As Boolean = False

    Public Sub New(ByVal gd As Grid)
        Grid = gd
        Bridges = New List(Of Bridge)
        Exclusions = New List(Of Exclusion)
        IsMain = True
    End Sub
    Public Sub New(ByVal cu As CellUnitBase)
        Owner = cu
    End Sub

    Public Sub ResetSolver()
        Items.Clear()
    End Sub
    ''' <summary>
    ''' Owned mixes register in the cluster's Mixes so Cluster.Remove and MergeInto can find them
    ''' later.
    ''' </summary>
    Public Sub Add(ByVal cs As Cluster)
        Items.Add(cs)
        If Not IsMain Then
            cs.Mixes.Add(Me)
        End If
    End Sub
    ''' <summary>
    ''' If ct is already present, cf is dropped rather than replaced, so a merge never leaves one
    ''' cluster listed twice.
    ''' </summary>
    Public Sub Replace(ByVal cf As Cluster, ByVal ct As Cluster)
        Dim i As Integer = Items.IndexOf(cf)
        If i < 0 Then Exit Sub
        If Items.Contains(ct) Then
            Items.RemoveAt(i)
        Else
            Items(i) = ct
            ct.Mixes.Add(Me)
        End If
    End Sub
    ''' <summary>
    ''' After removal, an owned mix holding exactly two clusters forces them onto opposite sides,
    ''' either by linking them directly or by merging into an existing opposite. The parameter cs is
    ''' reused for the second remaining cluster.
    ''' </summary>
    Public Sub Remove(ByVal cs As Cluster)
        Dim c As Cluster
        Items.Remove(cs)
        If IsMain Then Exit Sub
        If Items.Count <> 2 Then Exit Sub
        c = Items(0)
        cs = Items(1)
        If c.HasOpposite Then
            If cs.HasOpposite Then
                ' Fuses two pairs unless they are already each other's opposite. For example,
                ' pairs 3/8 and 5/9 with c=3 and cs=5 become 3+9 opposite 8+5.
                If c.Opposite.ID <> cs.ID Then
                    cs.Opposite.MergeInto(c)
                    cs.MergeInto(c.Opposite)
                End If
            Else
                cs.MergeInto(c.Opposite)
            End If
        Else
            'HasOpposite = False
            If cs.HasOpposite Then
                c.MergeInto(cs.Opposite)
            Else
                'both doesn't HasOpposite
                'then set them opposite
                c.Opposite = cs
                cs.Opposite = c
                c.HasOpposite = True
                cs.HasOpposite = True
            End If
        End If
    End Sub
    Public Sub BuildBridges()
        If Not IsMain Then Exit Sub

        Dim c1 As Cell
        Dim ix As Integer
        Dim jx As Integer
        Dim cd1 As Candidate
        Dim cd2 As Candidate
        Dim iy As Integer
        Dim jy As Integer
        Dim hs As House
        Dim un As Unit
        Dim i As Integer

        Bridges.Clear()
        Exclusions.Clear()
        'Double cluster
        '   r5c1 ⁞ r6c1
        '   <---- bridge ----->
        For Each c1 In Grid.Cells
            ' First pass: each pair of candidates in one cell holding more than two digits becomes
            ' a bridge when both candidates' clusters have an opposite.
            If c1.DigitHash.Count > 2 Then
                For ix = 0 To c1.DigitHash.Count - 2
                    cd1 = c1.Candidates(c1.DigitHash.Members(ix))
                    If cd1.Cluster.HasOpposite Then
                        For jx = ix + 1 To c1.DigitHash.Count - 1
                            cd2 = c1.Candidates(c1.DigitHash.Members(jx))
                            If cd2.Cluster.HasOpposite Then
                                AddBridge(cd1, cd2)
                            End If
                        Next
                    End If
                Next
            End If
        Next
        'Hidden cluster
        '   r5c1 ⁞ r6c1 ⁞ r4c1
        '   <-------- bridge ----->
        For Each hs In Grid.ActiveHouses
            ' Second pass: i is the digit index used for both hs.Units(i) and Candidates(i). Each
            ' pair of the house's cells holding that digit becomes a bridge when there are more
            ' than two such cells and both clusters have an opposite.
            For i = 0 To 8
                un = hs.Units(i)
                If un.SolverHash.Count > 2 Then
                    For iy = 0 To un.SolverHash.Count - 2
                        cd1 = hs.Cells(un.SolverHash.Members(iy)).Candidates(i)
                        If cd1.Cluster.HasOpposite Then
                            For jy = iy + 1 To un.SolverHash.Count - 1
                                cd2 = hs.Cells(un.SolverHash.Members(jy)).Candidates(i)
                                If cd2.Cluster.HasOpposite Then
                                    AddBridge(cd1, cd2)
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Bridge orders its candidates by cluster ID, so one exclusion collects every bridge between
    ''' the same two clusters.
    ''' </summary>
    Private Sub AddBridge(ByVal cd1 As Candidate, ByVal cd2 As Candidate)
        Dim br As New Bridge(cd1, cd2)
        Bridges.Add(br)
        For Each ex As Exclusion In Exclusions
            If ex.Cluster1.ID = br.Candidate1.Cluster.ID And ex.Cluster2.ID = br.Candidate2.Cluster.ID Then
                ex.Bridges.Add(br)
                Exit Sub
            End If
        Next
        Exclusions.Add(New Exclusion(br))
    End Sub
    ''' <summary>
    ''' When a cluster of one exclusion is the opposite of a cluster of another, the two remaining
    ''' clusters get an exclusion. For example, with 5!12 and 7!20, where 7's opposite is 5, 12!20
    ''' is added. Only the first matching case is used per pair.
    ''' </summary>
    Public Sub AddImpliedExclusions()
        Dim i As Integer, e1 As Exclusion
        Dim j As Integer, e2 As Exclusion
        ' The outer bound is evaluated once, so exclusions added here are never e1. Each inner
        ' loop reads the current Count, so they can still be e2.
        For i = 0 To Exclusions.Count - 2
            e1 = Exclusions(i)
            For j = i + 1 To Exclusions.Count - 1
                e2 = Exclusions(j)
                If e1.Cluster1.ID = e2.Opposite1.ID Then
                    AddExclusion(e1.Cluster2, e2.Cluster2, e1, e2)
                ElseIf e1.Cluster1.ID = e2.Opposite2.ID Then
                    AddExclusion(e1.Cluster2, e2.Cluster1, e1, e2)
                ElseIf e1.Cluster2.ID = e2.Opposite1.ID Then
                    AddExclusion(e1.Cluster1, e2.Cluster2, e1, e2)
                ElseIf e1.Cluster2.ID = e2.Opposite2.ID Then
                    AddExclusion(e1.Cluster1, e2.Cluster1, e1, e2)
                End If
            Next
        Next
    End Sub
    Private Sub AddExclusion(ByVal cl1 As Cluster, ByVal cl2 As Cluster, ByVal ex1 As Exclusion, ByVal ex2 As Exclusion)
        Dim c As Cluster, e As Exclusion
        If cl1.Opposite.ID = cl2.ID Or cl1.ID = cl2.ID Then
            Exit Sub
        End If
        ' IDs are ordered as in Bridge so the duplicate check matches either orientation.
        If cl1.ID > cl2.ID Then
            c = cl1
            cl1 = cl2
            cl2 = c
        End If
        For Each e In Exclusions
            If e.Cluster1.ID = cl1.ID And e.Cluster2.ID = cl2.ID Then
                Exit Sub
            End If
        Next
        ' The source exclusions are kept so ColorBridges can walk back to the bridges behind a
        ' derived exclusion.
        Exclusions.Add(New Exclusion(cl1, cl2, ex1, ex2))
    End Sub
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Items.GetEnumerator
    End Function
End Class
Public Class Cluster
    Public Candidate As Candidate
    Public ID As Integer
    Public Members As New List(Of Candidate)
    Public Mixes As New List(Of ClusterMix)
    Public HasOpposite As Boolean
    Public Opposite As Cluster
    Public SolveCount As Integer
    Public Seen As Boolean

    Public Sub New(ByVal cd As Candidate)
        Candidate = cd
        ' ID is unique per founding candidate; cell index 10 with candidate index 3 gives 93. It
        ' is unchanged by later merges.
        ID = cd.Cell.Index * 9 + cd.Index
    End Sub
    Public Sub ResetSolver()
        Members.Clear()
        Members.Add(Candidate)
        Mixes.Clear()
        HasOpposite = False
        Opposite = Nothing
        SolveCount = 0
    End Sub
    Public Sub AddSolved()
        SolveCount += 1
        ' Once every member has been reported solved, the cluster leaves the grid's list.
        If SolveCount = Members.Count Then
            Candidate.Grid.Clusters.Remove(Me)
        End If
    End Sub
    Public Sub EliminateAll()
        Dim cd As Candidate
        ' Iterates a copy so the loop is unaffected if elimination changes Members.
        Dim arr As Candidate() = Members.ToArray
        For Each cd In arr
            cd.Eliminate(True)
        Next
    End Sub
    ''' <summary>
    ''' Each mix Remove call below may pair the last two clusters left in that cell or unit mix.
    ''' </summary>
    Public Sub Remove(ByVal cd As Candidate)
        Dim m As UnitMember
        Dim cx As ClusterMix
        Members.Remove(cd)
        Mixes.Remove(cd.Cell.Clusters)
        cd.Cell.Clusters.Remove(Me)
        For Each m In cd.Memberships
            Mixes.Remove(m.Unit.Clusters)
            m.Unit.Clusters.Remove(Me)
        Next
        If SolveCount = Members.Count Then
            Candidate.Grid.Clusters.Remove(Me)
        End If
        ' An emptied cluster unlinks its opposite on both sides and leaves every remaining mix.
        If Members.Count = 0 Then
            If HasOpposite Then
                Opposite.HasOpposite = False
                Opposite.Opposite = Nothing
                Opposite = Nothing
                HasOpposite = False
            End If
            For Each cx In Mixes
                cx.Remove(Me)
            Next
            Mixes.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Moves members and solved count into cs and repoints each candidate. Every mix is then told
    ''' to substitute cs, or drop this cluster where cs is already listed. Mixes drains from the
    ''' front because Replace adds only to cs.Mixes. Errors go to a message box and are not
    ''' rethrown.
    ''' </summary>
    Public Sub MergeInto(ByVal cs As Cluster)
        Dim c As Candidate
        Dim x As ClusterMix
        Try
            For Each c In Members
                cs.Members.Add(c)
                c.Cluster = cs
            Next
            cs.SolveCount += SolveCount
            SolveCount = 0
            Members.Clear()

            Candidate.Grid.Clusters.Remove(Me)
            While Mixes.Count > 0
                x = Mixes(0)
                Mixes.RemoveAt(0)
                x.Replace(Me, cs)
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
''' <summary>
''' Puts the candidate with the smaller cluster ID first; AddBridge depends on this order.
''' </summary>
Public Class Bridge
    Public Candidate1 As Candidate
    Public Candidate2 As Candidate

    Public Sub New(ByVal cd1 As Candidate, ByVal cd2 As Candidate)
        If cd1.Cluster.ID < cd2.Cluster.ID Then
            Candidate1 = cd1
            Candidate2 = cd2
        Else
            Candidate1 = cd2
            Candidate2 = cd1
        End If
    End Sub
    Public Function Contains(ByVal cl1 As Cluster, ByVal cl2 As Cluster) As Boolean
        If Candidate1.Cluster.ID = cl1.ID Then Return True
        If Candidate2.Cluster.ID = cl1.ID Then Return True
        If Candidate1.Cluster.ID = cl2.ID Then Return True
        If Candidate2.Cluster.ID = cl2.ID Then Return True
        Return False
    End Function
    ''' <summary>
    ''' These properties read through the candidates, so after a merge they report the current
    ''' cluster.
    ''' </summary>
    Public ReadOnly Property Cluster1() As Cluster
        Get
            Return Candidate1.Cluster
        End Get
    End Property
    Public ReadOnly Property Cluster2() As Cluster
        Get
            Return Candidate2.Cluster
        End Get
    End Property
    Public ReadOnly Property Opposite1() As Cluster
        Get
            Return Candidate1.Cluster.Opposite
        End Get
    End Property
    Public ReadOnly Property Opposite2() As Cluster
        Get
            Return Candidate2.Cluster.Opposite
        End Get
    End Property
    Public ReadOnly Property CandidateString() As String
        Get
            Return Candidate1.Cell.Name & "v" & Candidate1.Number.Symbol _
                    & " - " & Candidate2.Cell.Name & "v" & Candidate2.Number.Symbol
        End Get
    End Property
    Public ReadOnly Property ClusterString() As String
        Get
            Return Opposite1.ID & "+" & Cluster1.ID & "!" & Cluster2.ID & "+" & Opposite2.ID
        End Get
    End Property
End Class
''' <summary>
''' Cluster1 has the smaller ID in both constructors' callers. A bridge-built exclusion holds its
''' bridges, while a derived one holds none but points to its two source exclusions.
''' </summary>
Public Class Exclusion
    Public Cluster1 As Cluster
    Public Cluster2 As Cluster
    Public Bridges As New System.Collections.ArrayList
    Public Exclusion1 As Exclusion
    Public Exclusion2 As Exclusion

    Public Sub New(ByVal br As Bridge)
        Cluster1 = br.Candidate1.Cluster
        Cluster2 = br.Candidate2.Cluster
        Bridges.Add(br)
    End Sub
    Public Sub New(ByVal cl1 As Cluster, ByVal cl2 As Cluster, ByVal ex1 As Exclusion, ByVal ex2 As Exclusion)
        Cluster1 = cl1
        Cluster2 = cl2
        Exclusion1 = ex1
        Exclusion2 = ex2
    End Sub
    ''' <summary>
    ''' Uses only the first bridge. Each candidate whose cluster is neither cl1 nor cl2 gets Focus
    ''' if the bridge's other end is in cl1 or cl2, and GroupE otherwise. The method then recurses
    ''' through the derivation chain.
    ''' </summary>
    Public Sub ColorBridges(ByVal cl1 As Cluster, ByVal cl2 As Cluster)
        Dim br As Bridge
        If Bridges.Count > 0 Then
            br = CType(Bridges(0), Bridge)
            If br.Candidate1.Cluster.ID <> cl1.ID And br.Candidate1.Cluster.ID <> cl2.ID Then
                If br.Contains(cl1, cl2) Then
                    br.Candidate1.Grid.Rounds.Current.Highlights.AddFocus(br.Candidate1)
                Else
                    br.Candidate1.Grid.Rounds.Current.Highlights.AddGroupE(br.Candidate1)
                End If
            End If
            If br.Candidate2.Cluster.ID <> cl1.ID And br.Candidate2.Cluster.ID <> cl2.ID Then
                If br.Contains(cl1, cl2) Then
                    br.Candidate2.Grid.Rounds.Current.Highlights.AddFocus(br.Candidate2)
                Else
                    br.Candidate2.Grid.Rounds.Current.Highlights.AddGroupE(br.Candidate2)
                End If
            End If
        End If
        If Exclusion1 IsNot Nothing Then
            Exclusion1.ColorBridges(cl1, cl2)
        End If
        If Exclusion2 IsNot Nothing Then
            Exclusion2.ColorBridges(cl1, cl2)
        End If
    End Sub
    Public ReadOnly Property Opposite1() As Cluster
        Get
            Return Cluster1.Opposite
        End Get
    End Property
    Public ReadOnly Property Opposite2() As Cluster
        Get
            Return Cluster2.Opposite
        End Get
    End Property
    Public ReadOnly Property ClusterString() As String
        Get
            Return Opposite1.ID & "+" & Cluster1.ID & "!" & Cluster2.ID & "+" & Opposite2.ID
        End Get
    End Property
End Class
