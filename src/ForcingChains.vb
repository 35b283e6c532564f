' Splits one digit's candidates into chains of conjugate pairs and gives each chain two opposite
' sides. The constructor does all the work. It clears every candidate's chain id and sorts the
' grid's headers into a list of two-node headers and a list of larger ones, both threaded through
' NextPair. Then it starts a new chain at each unclaimed pair, and ExpandNode and ExpandHeader
' recurse through peer columns, flipping parity at every link. Finally it gathers the chain ids
' and parities found in each larger header.
Imports System.Collections.Generic
Imports Sudoku.Links

Public Class ForcingChains

    Private Grid As Grid
    ''' <summary>
    ''' Counts the chains made so far; zero on a candidate means it is in no chain.
    ''' </summary>
    Private ChainID As Integer

    Public Sub New(ByVal grid As Grid)

        ' Set the grid field
        Me.Grid = grid

        ' Initialize the chain id fields
        Dim index As Integer
        ' Resets all 81 cells times 9 digits, so ids from an earlier grid state cannot join the
        ' new chains.
        For index = 0 To 80
            Dim digit As Integer
            For digit = 0 To 8

                grid.IndexedCells(index).Values(digit).ChainID = 0

            Next digit
        Next index
        ChainID = 0

        ' Collect strong links
        Dim pairs As New Header
        Dim cells As New Header
        ' Each fresh Header starts linked to itself, and new headers are pushed in front of it.
        pairs.NextPair = pairs
        cells.NextPair = cells

        Dim head As Header
        head = grid.Root.Left
        Do Until head.IsRoot
            ' A header with exactly two nodes is a conjugate pair. Headers with one node are left
            ' out of both lists.
            If head.Size = 2 Then
                head.ChainID = 0
                head.NextPair = pairs.NextPair
                pairs.NextPair = head
            ElseIf head.Size > 2 Then
                head.NextPair = cells.NextPair
                cells.NextPair = head
            End If
            head = head.Left
        Loop

        ' Propagate chains
        head = pairs.NextPair
        Do Until head.IsRoot
            ' A pair already reached by ExpandHeader keeps its id, so each chain is numbered once.
            If head.ChainID = 0 Then
                ChainID = ChainID + 1
                head.ChainID = ChainID
                head.Up.Owner.ChainID = ChainID
                head.Up.Owner.ChainParity = 1
                head.Down.Owner.ChainID = ChainID
                head.Down.Owner.ChainParity = -1
                ' Only the first seven chains get colors. One side takes the id and the other
                ' id+7, so chain 3 colors Up 3 and Down 10.
                If ChainID < 8 Then
                    head.Up.Owner.Color = ChainID
                    head.Down.Owner.Color = ChainID + 7
                End If
                ExpandNode(head.Up)
                ExpandNode(head.Down)
            End If
            head = head.NextPair
        Loop

        ' Create a list of chain multiples
        Dim lids(8) As Integer
        Dim lparities(8) As Integer

        head = cells.NextPair
        Do Until head.IsRoot
            Dim count As Integer
            Dim find As Node

            count = 0
            find = head.Down
            Do Until Not find.IsDetail
                If find.Owner.ChainID > 0 Then
                    Dim x As Integer
                    For x = 0 To count - 1
                        If lids(x) = find.Owner.ChainID Then
                            If lparities(x) = find.Owner.ChainParity Then
                                count = count
                            Else
                                count = count
                            End If
                        End If
                    Next x

                    lids(count) = find.Owner.ChainID
                    lparities(count) = find.Owner.ChainParity
                    count = count + 1
                End If
                find = find.Down
            Loop

            head = head.NextPair
        Loop

    End Sub

    ''' <summary>
    ''' Follows the node into the column of each of its three peer nodes.
    ''' </summary>
    Private Sub ExpandNode(ByVal node As Node)

        ExpandHeader(node.PeerNode1.Column)
        ExpandHeader(node.PeerNode2.Column)
        ExpandHeader(node.PeerNode3.Column)

    End Sub

    Private Sub ExpandHeader(ByVal head As Header)
        ' Only unclaimed pairs are taken, and ChainID is set before recursing. This claim is what
        ' makes the recursion end.
        If head.Size = 2 AndAlso head.ChainID = 0 Then

            ' The side that is still unchained takes the chain id and the opposite parity from the
            ' other side. For example, Up with parity 1 and color 3 gives Down parity -1 and color
            ' 10.
            If head.Down.Owner.ChainID = 0 Then
                head.ChainID = head.Up.Owner.ChainID
                head.Down.Owner.ChainID = head.Up.Owner.ChainID
                head.Down.Owner.ChainParity = -head.Up.Owner.ChainParity
                If head.ChainID < 8 Then
                    If head.Down.Owner.ChainParity < 0 Then
                        head.Down.Owner.Color = head.Up.Owner.Color + 7
                    Else
                        head.Down.Owner.Color = head.Up.Owner.Color - 7
                    End If
                End If
                ExpandNode(head.Down)
            Else
                head.ChainID = head.Down.Owner.ChainID
                head.Up.Owner.ChainID = head.Down.Owner.ChainID
                head.Up.Owner.ChainParity = -head.Down.Owner.ChainParity
                head.Up.Owner.Color = head.Down.Owner.Color
                If head.ChainID < 8 Then
                    If head.Up.Owner.ChainParity < 0 Then
                        head.Up.Owner.Color = head.Down.Owner.Color + 7
                    Else
                        head.Up.Owner.Color = head.Down.Owner.Color - 7
                    End If
                End If
                ExpandNode(head.Up)
            End If

        End If
    End Sub

End Class
