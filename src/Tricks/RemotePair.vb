' Eliminates a digit pair from cells that see both ends of a chain of bivalue cells sharing that
' same pair. Cells with exactly two digits are grouped by their digit hash, and only groups of
' four or more cells are chained. A chain grows from each start cell until no further group cell
' links. Ends an even number of nodes apart are then tested against common peers. The first pair
' of ends that causes any elimination is logged and coloured, and it ends the call.
Namespace Tricks
    Public NotInheritable Class RemotePair
        Inherits Trick
        Public Sub New(ByVal g As Sudoku.Grid, ByVal n As Integer)
            MyBase.New(g, n, "Remote Pair", "RP", 110, True, 2)
            Enabled = True
            DefaultEnabled = True
            IsElimination = True
            SearchBreak = True
            Description = "Remote (locked) Pair. A series of cells with the same 2 candidates form a chain with an even number of nodes. The end nodes of this chain have a shared peer that contains one or both candidates."
        End Sub

        Protected Overrides Function Performed() As Boolean
            Dim hit As Boolean = False
            Dim d As Integer
            'discovery algo:
            '1. find all cells with locked pairs
            Dim m As Sudoku.Cell
            ' Groups are numbered from 1, so a groupindex entry of 0 means that pair has no group
            ' yet.
            Dim groups(64) As Group
            Dim groupindex(Hashes.Maximum) As Integer
            Dim lastgroup As Integer = 0
            For Each m In Grid.Cells
                'there are 2 choices
                If m.DigitHash.Count = 2 Then
                    If groupindex(m.DigitHash.Index) = 0 Then
                        lastgroup += 1
                        groups(lastgroup) = New Group(m, m.DigitHash.Index)
                        groupindex(m.DigitHash.Index) = lastgroup
                    Else
                        groups(groupindex(m.DigitHash.Index)).Add(m)
                        ' A remote pair needs at least four chain nodes, so chaining is only worth
                        ' doing once some group reaches four cells.
                        If groups(groupindex(m.DigitHash.Index)).Count = 4 Then
                            hit = True 'a possible pair is found, so dribbling becomes worth the effort
                        End If
                    End If
                End If
            Next
            If hit = False Then Return False
            '2. create chains of locked pair cells
            Dim n, o, p, i, j, k, digit As Integer
            Dim h As Hash
            Dim g As Group
            Dim later(18) As Boolean
            Dim ch As New Chain
            Dim m0, mo As Sudoku.Cell
            Dim mn As Cell
            Dim found, color As Boolean
            For n = 1 To lastgroup
                If groups(n).Count > 3 Then
                    'try to form chains
                    g = groups(n)
                    h = Hashes.Item(g.Identifier)
                    ' Start positions stop at Count - 4, leaving at least three later cells to
                    ' reach a four-node chain.
                    For o = 0 To g.Count - 4
                        'new chain start
                        'position 0->o
                        ch.Initialize(g.Cells(o))
                        'new chain, from existing chain start, but not crossing existing nodes 0->o
                        For p = o + 1 To g.Count - 1
                            later(p) = False
                        Next
                        hit = True
                        ' Passes repeat until a pass marks no new cell. later keeps each accepted
                        ' cell from being offered to ch.Linked again.
                        While hit
                            hit = False
                            For p = o + 1 To g.Count - 1
                                If Not later(p) AndAlso ch.Linked(g.Cells(p)) Then
                                    later(p) = True
                                    hit = True
                                End If
                            Next
                        End While
                        ' Only a chain of at least four nodes can yield a remote pair; shorter
                        ' ones are passed over for the next start cell.
                        If ch.Length > 3 Then
                            'found a chain with at least 4 nodes
                            'see if we can create an elimination
                            For i = 0 To ch.Length - 4
                                m0 = ch.Cells(i)
                                ' Stepping j by 2 from i + 3 keeps the span even: i = 0 pairs with
                                ' j = 3 (four nodes) and j = 5 (six nodes), so the two ends hold
                                ' opposite colours.
                                For j = i + 3 To ch.Length - 1 Step 2
                                    mo = ch.Cells(j)
                                    'loop tru values now
                                    found = False
                                    ' Each cell has 20 peers, indexes 0 to 19, and all are
                                    ' checked.
                                    For d = 0 To 19
                                        mn = m0.Peers(d)
                                        ' Only a peer of m0 that also shares a row, column or box
                                        ' with mo, and is not mo itself, is a target.
                                        If mn Is mo OrElse Not (mn.InHouse(mo.Row.ID) _
                                            Or mn.InHouse(mo.Col.ID) _
                                            Or mn.InHouse(mo.Box.ID)) Then Continue For
                                        ' Both pair digits are removed from the target wherever
                                        ' the solver still has them.
                                        For Each digit In h.Members
                                            'first! is the candidate a solver candidate?
                                            If Not mn.Candidates(digit).SolverAvailable Then Continue For
                                            'if its going to eliminated go ahead
                                            If Not found Then
                                                'create ug on existing branch
                                                Grid.Rounds.Current.SetTrick(Me, New LogItem(m0, mo, ch), True)
                                                ' Chain nodes alternate colours: at even positions
                                                ' the first pair digit is group A and the second
                                                ' group B; at odd positions they swap.
                                                color = False
                                                For k = 0 To ch.Length - 1
                                                    If color Then
                                                        Grid.Rounds.Current.Highlights.AddGroupB(ch.Cells(k).Candidates(m0.DigitHash.Members(0)))
                                                        Grid.Rounds.Current.Highlights.AddGroupA(ch.Cells(k).Candidates(m0.DigitHash.Members(1)))
                                                        color = False
                                                    Else
                                                        Grid.Rounds.Current.Highlights.AddGroupA(ch.Cells(k).Candidates(m0.DigitHash.Members(0)))
                                                        Grid.Rounds.Current.Highlights.AddGroupB(ch.Cells(k).Candidates(m0.DigitHash.Members(1)))
                                                        color = True
                                                    End If
                                                Next
                                                found = True
                                            End If
                                            mn.Candidates(digit).Eliminate(True)
                                        Next
                                    Next
                                    ' Once any target was eliminated for this pair of ends, the
                                    ' call ends.
                                    If found Then Return True

                                Next
                            Next
                        End If
                    Next
                End If
            Next

            Return False
        End Function

        Public NotInheritable Class LogItem
            Inherits LogEntry
            Private c1, c2 As Sudoku.Cell
            Private d1, d2 As Integer
            Private vs As String
            Public Sub New(ByVal c1 As Sudoku.Cell, ByVal c2 As Sudoku.Cell, ByVal cn As Chain)
                Me.c1 = c1
                Me.c2 = c2
                ' Stores the pair's digit string and both digits, and marks both digits as
                ' affected by this entry.
                vs = c1.DigitHash.ValueString
                d1 = c1.DigitHash.Members(0)
                d2 = c1.DigitHash.Members(1)
                ValuesAffected(d1) = True
                ValuesAffected(d2) = True
            End Sub
            Public Overrides ReadOnly Property Text() As String
                Get
                    Return c1.Name & " and " & c2.Name & " are a remote pair for Digits " & vs
                End Get
            End Property
        End Class
    End Class
End Namespace
