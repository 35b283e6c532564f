' === Finds Unique Rectangle patterns at a given setting ===

Public Class UniquePattern
    Public Size As Integer
    Public Grid As Grid
    Public Peers() As PeerSet
    Public ValidForDivision() As Boolean
    ''' <summary>
    ''' Peers 0 and 1 pair the cells across the top and the bottom (lt-rt, lb-rb), and peers 2 and 3
    ''' pair them down the left and the right (lt-lb, rt-rb). A division counts as valid when the
    ''' four corners fall into two of its houses. Either the left corners share a house and the
    ''' right corners share a house, or the top corners share one and the bottom corners share one.
    ''' </summary>
    Public Sub New(ByVal gd As Grid, ByVal lt As Integer, ByVal rt As Integer, ByVal lb As Integer, ByVal rb As Integer)
        Grid = gd
        Size = 4
        ReDim Peers(3)
        ReDim ValidForDivision(gd.AllDivisions.Count - 1)
        Peers(0) = New PeerSet(gd.Cells(lt), gd.Cells(rt))
        Peers(1) = New PeerSet(gd.Cells(lb), gd.Cells(rb))
        Peers(2) = New PeerSet(gd.Cells(lt), gd.Cells(lb))
        Peers(3) = New PeerSet(gd.Cells(rt), gd.Cells(rb))
        For Each dv As Division In Grid.AllDivisions
            Dim ix As Integer = dv.Index
            If Peers(0).CellA.HouseIDInDivision(ix) = _
             Peers(1).CellA.HouseIDInDivision(ix) And _
             Peers(0).CellB.HouseIDInDivision(ix) = _
             Peers(1).CellB.HouseIDInDivision(ix) Then
                ValidForDivision(ix) = True
            ElseIf Peers(0).CellA.HouseIDInDivision(ix) = _
             Peers(0).CellB.HouseIDInDivision(ix) And _
             Peers(1).CellA.HouseIDInDivision(ix) = _
             Peers(1).CellB.HouseIDInDivision(ix) Then
                ValidForDivision(ix) = True
            Else
                ValidForDivision(ix) = False
            End If
            ' Any Diagonal division is marked invalid whenever one of the four corners is cell
            ' index 40, whatever the house checks above decided.
            If dv.Type = HouseType.Diagonal AndAlso (lt = 40 _
             Or rt = 40 Or lb = 40 Or rb = 40) Then _
                ValidForDivision(ix) = False
        Next
    End Sub

    ''' <summary>
    ''' Scans the pairs from sx upward and returns the first pair that is a roof and whose opposite
    ''' pair holds both roof digits in each cell. It returns -1 if no pair qualifies. Passing the
    ''' last hit plus one lets a caller continue the search.
    ''' </summary>
    Public Function CanTryRoofPeers(ByVal sx As Integer) As Integer
        For n As Integer = sx To Size - 1
            If Peers(n).UseAsRoof Then
                If Peers(ComplementPairIndex(n)).UseAsFloor( _
                 Peers(n).CellA.DigitHash) Then
                    Return n
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Maps each pair to the opposite pair: top and bottom swap (0↔1), and left and right swap
    ''' (2↔3). Any other input gives -1.
    ''' </summary>
    Public Function ComplementPairIndex(ByVal sx As Integer) As Integer
        Select Case sx
            Case 0 : Return 1
            Case 1 : Return 0
            Case 2 : Return 3
            Case 3 : Return 2
        End Select
        Return -1
    End Function

    Public Class PeerSet
        Public CellA, CellB As Cell
        Public Sub New(ByVal ca As Cell, ByVal cb As Cell)
            CellA = ca : CellB = cb
        End Sub

        ''' <summary>
        ''' A roof is two cells with the same candidate set and exactly two candidates in that set.
        ''' </summary>
        Public Function UseAsRoof() As Boolean
            Return CellA.DigitHash = CellB.DigitHash And _
             CellA.DigitHash.Count = 2
        End Function

        ''' <summary>
        ''' True when each cell holds every digit in cf, extras allowed. For example, cf {3,7} and a
        ''' cell {3,5,7} gives And = {3,7} = cf, which passes.
        ''' </summary>
        Public Function UseAsFloor(ByVal cf As Hash) As Boolean
            If (CellA.DigitHash And cf) <> cf Then Return False
            Return (CellB.DigitHash And cf) = cf
        End Function
    End Class
End Class
