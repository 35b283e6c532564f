' Represents colors as pairs of opposite Entry objects whose Nodes are cells, and records
' exclusions between entries for the analyzer's value az.Value. Exclusions.Add eliminates an entry
' that is excluded by both colors of another pair, and otherwise chains the new pair with stored
' ones to derive more. EliminationsCaused then looks for cells that see a node from each opposite
' of an excluded pair. Eliminations log the trick, set highlights on the current round and remove
' the value from candidates.
Imports Sudoku.Coloring

Namespace Coloring
    Public Class Entry
        Public Index As Integer
        Public Code As String
        Public Opposite As Entry
        Public NodeCount As Integer
        ''' <summary>
        ''' Nodes(80) gives 81 slots; only the first NodeCount are used.
        ''' </summary>
        Public Nodes(80) As Node

        Public Sub New(ByVal code As String)
            Index = 0
            Me.Code = code
        End Sub
        ''' <summary>
        ''' Creates the uppercase entry and its lowercase opposite, linked both ways. Index 1 gives
        ''' A and a.
        ''' </summary>
        Public Sub New(ByVal index As Integer)
            Me.Index = index
            Opposite = New Entry(index, Me)
            Code = "-ABCDEFGHIJKLMNOPQRSTUVWXYZ".Substring(index, 1)
            NodeCount = 0
        End Sub

        Public Sub New(ByVal index As Integer, ByVal oppos As Entry)
            Me.Index = index
            Me.Opposite = oppos
            Code = "-abcdefghijklmnopqrstuvwxyz".Substring(index, 1)
            NodeCount = 0
        End Sub

        ''' <summary>
        ''' Clears only used slots so stale Node references are released.
        ''' </summary>
        Public Sub Initialize()
            Dim n As Integer

            If NodeCount > 0 Then
                For n = 0 To NodeCount - 1
                    Nodes(n) = Nothing
                Next
                NodeCount = 0
            End If
        End Sub

        ''' <summary>
        ''' Sets the back-reference, so a node belongs to the entry it was last added to.
        ''' </summary>
        Public Sub Add(ByVal nd As Node)
            Nodes(NodeCount) = nd
            NodeCount += 1
            nd.Entry = Me
        End Sub

        ''' <summary>
        ''' This entry's nodes go to target and its opposite's nodes go to target's opposite,
        ''' keeping both colors aligned; then this pair is emptied.
        ''' </summary>
        Public Sub MergeInto(ByVal target As Entry)
            Dim i As Integer

            For i = 0 To Opposite.NodeCount - 1
                target.Opposite.Add(Opposite.Nodes(i))
            Next
            For i = 0 To NodeCount - 1
                target.Add(Nodes(i))
            Next
            Opposite.Initialize()
            Initialize()
        End Sub

        ''' <summary>
        ''' Highlights the opposite color's cells as group A and removes the value from every cell
        ''' of this entry.
        ''' </summary>
        Public Sub Eliminate(ByVal az As Analyzer)
            Dim i As Integer

            az.Grid.Rounds.Current.SetTrick(az.Trick, New LogColoringFoundInconsistency(az.Value), True)
            For i = 0 To Opposite.NodeCount - 1
                az.Grid.Rounds.Current.Highlights.AddGroupA(Opposite.Nodes(i).Cell.Candidates(az.Value))
            Next
            For i = 0 To NodeCount - 1
                Nodes(i).Cell.Candidates(az.Value).Eliminate(True)
            Next
        End Sub

        ''' <summary>
        ''' Checks every node pair without stopping early, so each pair with common peers applies
        ''' its eliminations.
        ''' </summary>
        Public Function ConnectedWith(ByVal az As Analyzer, ByVal peer As Entry) As Boolean
            Dim n1 As Integer, n2 As Integer
            Dim b As Boolean = False

            For n1 = 0 To NodeCount - 1
                For n2 = 0 To peer.NodeCount - 1
                    If FoundConnectedPair(az, Nodes(n1), peer.Nodes(n2), peer) Then b = True
                Next n2
            Next n1
            Return b
        End Function

        Private Function FoundConnectedPair(ByVal az As Analyzer, ByVal nd1 As Node, ByVal nd2 As Node, ByVal peer As Entry) As Boolean
            Dim m As BitMask
            Dim n1 As Integer, n2 As Integer, ix As Integer

            ' Cells that see both nodes, narrowed by the value's MaskUnbound mask; an empty result
            ' means no eliminations.
            m = nd1.Cell.PeerMask.And(nd2.Cell.PeerMask).And(az.Grid.Values(az.Value).MaskUnbound)
            If m.IsEmpty Then Return False
            az.Grid.Rounds.Current.Score = 0
            az.Grid.Rounds.Current.SetTrick(az.Trick, New LogColoringFoundConnectedPair(az.Value), True)
            For n1 = 0 To NodeCount - 1
                az.Grid.Rounds.Current.Highlights.AddGroupA(Nodes(n1).Cell.Candidates(az.Value))
            Next
            For n2 = 0 To peer.NodeCount - 1
                az.Grid.Rounds.Current.Highlights.AddGroupB(peer.Nodes(n2).Cell.Candidates(az.Value))
            Next
            For Each ix In m
                az.Grid.Cells(ix).Candidates(az.Value).Eliminate(True)
            Next
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Direct becomes True once the pair is added with direct set; pairs only derived by chaining
    ''' keep it False.
    ''' </summary>
    Public Class Exclusion
        Public Entry1 As Entry
        Public Entry2 As Entry
        Public Direct As Boolean

        Public ReadOnly Property Text() As String
            Get
                Return Entry1.Code & " ! " & Entry2.Code
            End Get
        End Property
    End Class

    Public Class Exclusions
        Private Analyzer As Analyzer
        ''' <summary>
        ''' Slots made once and reused, growing when full; Clear only resets Count.
        ''' </summary>
        Public Item(40) As Exclusion
        Public Count As Integer

        Public Sub New(ByVal az As Analyzer)
            Analyzer = az
            For n As Integer = 0 To 40
                Item(n) = New Exclusion
            Next
            Count = 0
        End Sub

        Public Sub Clear()
            Count = 0
        End Sub

        ''' <summary>
        ''' Tests each pair's opposites for shared peers and stops at the first pair that eliminates
        ''' something.
        ''' </summary>
        Public Function EliminationsCaused() As Boolean
            Dim n As Integer

            For n = 0 To Count - 1
                If Item(n).Entry1.Opposite.ConnectedWith(Analyzer, Item(n).Entry2.Opposite) Then
                    Return True
                End If
            Next
            Return False
        End Function

        'returns true if they eliminate each other
        Public Function Add(ByVal entry1 As Entry, ByVal entry2 As Entry, ByVal direct As Boolean) As Boolean
            Dim n As Integer

            ' Grows by doubling with fresh objects, for example 41 slots to 82, so writes to
            ' Item(Count) stay in range.
            If Count >= Item.Length Then
                Dim old As Integer = Item.Length
                ReDim Preserve Item(old * 2 - 1)
                For i As Integer = old To Item.Length - 1
                    Item(i) = New Exclusion
                Next
            End If

            ' A known pair in either order only upgrades Direct. If a stored pair holds one new
            ' entry and the opposite of the other, that entry is excluded by both colors and
            ' eliminated. For example, with A!B stored, adding A!b eliminates A. Only the first
            ' matching branch per stored pair is tested.
            For n = 0 To Count - 1
                If Item(n).Entry1 Is entry1 Then
                    If Item(n).Entry2 Is entry2 Then
                        If direct Then Item(n).Direct = True
                        Return False
                    ElseIf Item(n).Entry2.Opposite Is entry2 Then
                        Item(Count).Entry1 = entry1 : Item(Count).Entry2 = entry2 : Item(Count).Direct = direct
                        Count += 1
                        entry1.Eliminate(Analyzer)
                        Return True
                    End If
                ElseIf Item(n).Entry1 Is entry2 Then
                    If Item(n).Entry2 Is entry1 Then
                        If direct Then Item(n).Direct = True
                        Return False
                    ElseIf Item(n).Entry2.Opposite Is entry1 Then
                        Item(Count).Entry1 = entry1 : Item(Count).Entry2 = entry2 : Item(Count).Direct = direct
                        Count += 1
                        entry2.Eliminate(Analyzer)
                        Return True
                    End If
                ElseIf Item(n).Entry2 Is entry1 Then
                    If Item(n).Entry1.Opposite Is entry2 Then
                        Item(Count).Entry1 = entry1 : Item(Count).Entry2 = entry2 : Item(Count).Direct = direct
                        Count += 1
                        entry1.Eliminate(Analyzer)
                        Return True
                    End If
                ElseIf Item(n).Entry2 Is entry2 Then
                    If Item(n).Entry1.Opposite Is entry1 Then
                        Item(Count).Entry1 = entry1 : Item(Count).Entry2 = entry2 : Item(Count).Direct = direct
                        Count += 1
                        entry2.Eliminate(Analyzer)
                        Return True
                    End If
                End If
            Next
            ' Chains the new pair with earlier ones: with A!B stored, adding a!C adds B!C as not
            ' direct. The bound is fixed, so pairs appended by recursion are not revisited here.
            ' Recursion stops at the first elimination.
            Item(Count).Entry1 = entry1 : Item(Count).Entry2 = entry2 : Item(Count).Direct = direct
            Count += 1
            For n = 0 To Count - 2
                If Item(n).Entry1.Opposite Is entry1 Then
                    If Add(Item(n).Entry2, entry2, False) Then Return True
                End If
                If Item(n).Entry1.Opposite Is entry2 Then
                    If Add(Item(n).Entry2, entry1, False) Then Return True
                End If
                If Item(n).Entry2.Opposite Is entry1 Then
                    If Add(Item(n).Entry1, entry2, False) Then Return True
                End If
                If Item(n).Entry2.Opposite Is entry2 Then
                    If Add(Item(n).Entry1, entry1, False) Then Return True
                End If
            Next
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Entry is filled in by Entry.Add.
    ''' </summary>
    Public Class Node
        Public Analyzer As Analyzer
        Public Cell As Cell
        Public Entry As Entry

        Public Sub New(ByVal az As Analyzer, ByVal ce As Cell)
            Analyzer = az
            Cell = ce
        End Sub
    End Class
End Namespace
