' Finds and applies an elimination step on pairs of cells that share a segment, whose two houses
' are highlighted as the intersection. It removes any candidate that has no partner in the other
' cell except ones that would take both digits of a shared peer. Performed tries every unordered
' pair of members in each active segment and stops at the first pair that produces an elimination.
' FoundAlignedPair gathers the surviving digits of each cell and treats the rest as eliminations.
' It then logs, highlights and removes those eliminations, in that order. The nested LogItem turns
' the removed digits into log text.
Imports System.text

Namespace Tricks
    Public NotInheritable Class AlignedPair
        Inherits Trick

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "Aligned Pair", "AP", 180, False, 3)
            IsElimination = True
            SearchBreak = True
            Description = "Two cells in a line-box intersection cannot contain any combinations that are the only candidates in a shared peer."
        End Sub

        ''' <summary>
        ''' Returns at the first successful pair, so at most one aligned pair is applied per call;
        ''' p2 starts after p1, so each unordered pair is tested once.
        ''' </summary>
        Protected Overrides Function Performed() As Boolean
            For Each SG As Segment In Grid.ActiveSegments
                For p1 As Integer = 0 To SG.Count - 2
                    For p2 As Integer = p1 + 1 To SG.Count - 1
                        If FoundAlignedPair(SG.Members(p1), SG.Members(p2), SG) Then Return True
                    Next
                Next
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns False without changing anything when either cell is filled or every candidate of
        ''' both cells has at least one viable partner.
        ''' </summary>
        Private Function FoundAlignedPair(ByVal Cell1 As Cell, ByVal Cell2 As Cell, ByVal sg As Segment) As Boolean
            If Cell1.Requires.IsFilled Or Cell2.Requires.IsFilled Then Return False

            ' outH and outH2 collect the digits of Cell1 and Cell2 that appear in at least one
            ' viable combination; they start from Hashes.MinItem and grow by adding indexes.
            Dim outH As Hash = Hashes.MinItem
            Dim outH2 As Hash = Hashes.MinItem
            For Each IX1 As Integer In Cell1.DigitHash.Members
                For Each IX2 As Integer In Cell2.DigitHash.Members
                    ' do not test 2 candidates from the same cell
                    If IX2 <> IX1 Then
                        ' build the combination hash 
                        Dim H As Hash = Hashes.Item(Hashes.IndexMaskOn(IX1) Or Hashes.IndexMaskOn(IX2))
                        ' test if it is a shared combination
                        Dim OK As Boolean = True
                        ' A pairing is blocked when a shared peer's digit hash is the same
                        ' instance as H, meaning that placing both digits would leave the peer
                        ' with nothing.
                        For Each Ix As Integer In Grid.Cells(Cell1.Index).SharedPeers(Cell2.Index)
                            If Grid.Cells(Ix).DigitHash Is H Then
                                OK = False
                                Exit For
                            End If
                        Next
                        ' it's not a shared combination so add the candidates to the out hash
                        If OK Then
                            ' Example: Cell1 {1,2}, Cell2 {1,3}, shared peer {1,3}: pairing (1,3)
                            ' is blocked, while (2,1) and (2,3) survive, so outH={2} and
                            ' outH2={1,3}.
                            outH = outH + IX1
                            outH2 = outH2 + IX2
                        End If
                    End If
                Next
            Next

            'Nothing found so exit
            If outH = Cell1.DigitHash And outH2 = Cell2.DigitHash Then Return False

            ' Xor with the survivor set leaves only the unused digits, because outH holds only
            ' members of Cell1.DigitHash; in the example out1={1} and out2 is empty.
            Dim out1 As Hash = Cell1.DigitHash Xor outH
            Dim out2 As Hash = Cell2.DigitHash Xor outH2
            Dim outB As Hash = out1 Or out2

            ' The log entry is set before any elimination, so the recorded digits match what is
            ' removed below.
            Grid.Rounds.Current.SetTrick(Me, New LogItem(Cell1, Cell2, out1, out2), True)
            Grid.Rounds.Current.Highlights.AddHouse(sg.House1)
            Grid.Rounds.Current.Highlights.AddHouse(sg.House2)
            For Each c As Candidate In Cell1.Candidates
                If c.SolverAvailable Then Grid.Rounds.Current.Highlights.AddGroupA(c)
            Next
            For Each c As Candidate In Cell2.Candidates
                If c.SolverAvailable Then Grid.Rounds.Current.Highlights.AddGroupB(c)
            Next

            ' Only two-candidate shared peers that overlap an eliminated digit are highlighted,
            ' since these are the peers that can block a pairing.
            For Each Ix As Integer In Grid.Cells(Cell1.Index).SharedPeers(Cell2.Index)
                If Grid.Cells(Ix).DigitHash.Count = 2 Then
                    If (Grid.Cells(Ix).DigitHash And outB).Count > 0 Then
                        For Each c As Candidate In Grid.Cells(Ix).Candidates
                            If c.SolverAvailable Then Grid.Rounds.Current.Highlights.AddGroupC(c)
                        Next
                    End If
                End If
            Next

            ' Eliminations happen last, after the highlighting has read the candidates'
            ' SolverAvailable state.
            If out1.Count > 0 Then
                For Each i As Integer In out1.Members
                    Cell1.Candidates(i).Eliminate(True)
                Next
            End If
            If out2.Count > 0 Then
                For Each i As Integer In out2.Members
                    Cell2.Candidates(i).Eliminate(True)
                Next
            End If

            Return True
        End Function


        ''' <summary>
        ''' Keeps the two cells and the value strings of their eliminated digits, and builds the
        ''' round's log text from them.
        ''' </summary>
        Public NotInheritable Class LogItem
            Inherits LogEntry

            Private c1 As Cell
            Private c2 As Cell
            Private vs1 As String = String.Empty
            Private vs2 As String = String.Empty

            ''' <summary>
            ''' An empty hash leaves its value string empty and marks no value, so Description can
            ''' skip that cell.
            ''' </summary>
            Public Sub New(ByVal c1 As Cell, ByVal c2 As Cell, ByVal e1 As Hash, ByVal e2 As Hash)
                Me.c1 = c1
                Me.c2 = c2
                If e1.Count > 0 Then
                    vs1 = e1.ValueString
                    For Each IX As Integer In e1.Members
                        ValuesAffected(IX) = True
                    Next
                End If
                If e2.Count > 0 Then
                    vs2 = e2.ValueString
                    For Each Ix As Integer In e2.Members
                        ValuesAffected(Ix) = True
                    Next
                End If
            End Sub

            ''' <summary>
            ''' Adds " and " only when both cells lost candidates, so a one-sided elimination reads
            ''' cleanly.
            ''' </summary>
            Public Overrides ReadOnly Property Description() As String
                Get
                    Dim sb As String = c1.Name & " and " & c2.Name & " are aligned at an intersection. "
                    sb &= "The following candidates were removed because they cannot be used in any combination:"
                    If vs1.Length > 0 Then sb &= " candidates " & vs1 & " from " & c1.Name
                    If vs1.Length > 0 And vs2.Length > 0 Then sb &= " and "
                    If vs2.Length > 0 Then sb &= " candidates " & vs2 & " from " & c2.Name

                    Return sb
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "Aligned pair eliminations for " & c1.Name & " and " & c2.Name
                End Get
            End Property

        End Class

    End Class
End Namespace
