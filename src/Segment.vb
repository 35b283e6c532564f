''' <summary>
''' Models the cells two houses share and the cells each house has outside that overlap, to test
''' whether a digit is confined to the overlap. The constructor derives each surplus mask as that
''' house's cell mask minus the intersection and resolves the intersection indices to grid cells.
''' The locking tests and surplus getters combine the grid's unbound mask for a digit with those
''' masks.
''' </summary>
Public Class Segment

    Public Grid As Grid
    Public House1 As House  ' Base house that contains the segment
    Public House2 As House  ' Other house that contains the segment
    Public IntersectionMask As BitMask
    Public Surplus1Mask As BitMask
    Public Surplus2Mask As BitMask

    Public Count As Integer
    Public IsVariant As Boolean
    Public Members() As Cell
    Public UnsolvedCount As Integer

    Public Sub New(ByVal hs1 As House, ByVal hs2 As House, ByVal bm As BitMask, ByVal gd As Grid)
        Grid = gd
        House1 = hs1 : House2 = hs2
        IntersectionMask = bm
        Surplus1Mask = hs1.CellMask.And(bm.GetComplement)
        Surplus2Mask = hs2.CellMask.And(bm.GetComplement)
        Count = 0
        IsVariant = hs1.Division.IsVariant Or hs2.Division.IsVariant
        ' Members is filled in the mask's enumeration order, so Count ends equal to the mask's
        ' count.
        ReDim Members(bm.Count - 1)
        Dim index As Integer
        For Each index In bm
            Members(Count) = gd.Cells(index)
            Count += 1
        Next
    End Sub

    Public Sub ResetSolver()
        UnsolvedCount = Count
    End Sub

    Public ReadOnly Property Name() As String
        <DebuggerStepThrough()> _
        Get
            Return House1.Name & " & " & House2.Name
        End Get
    End Property

    Public ReadOnly Property Enforce() As Boolean
        <DebuggerStepThrough()> _
        Get
            Return House1.Division.Enforced AndAlso House2.Division.Enforced
        End Get
    End Property

    Public ReadOnly Property DigitHash() As Hash
        <DebuggerStepThrough()> _
        Get
            Dim hs As Hash = Hashes.MinItem
            Dim cell As Cell
            For Each cell In Members
                ' Only members whose Requires is none add their digit hash, merged by Or starting
                ' from MinItem.
                If cell.Requires.IsNone Then hs = hs Or cell.DigitHash
            Next cell
            Return hs
        End Get
    End Property

    Public Function LockedInHouse1(ByVal dg As Integer) As Boolean
        ' False when either house's unit for dg has Requires of 0 or more; otherwise true only if
        ' the digit's unbound mask misses House1's surplus and hits House2's.
        If House1.Units(dg).Requires >= 0 Or House2.Units(dg).Requires >= 0 Then Return False
        If Not Grid.Values(dg).MaskUnbound.And(Surplus1Mask).IsEmpty Then Return False
        Return Not Grid.Values(dg).MaskUnbound.And(Surplus2Mask).IsEmpty
    End Function

    Public Function LockedInHouse2(ByVal dg As Integer) As Boolean
        ' Same test as LockedInHouse1 with the two surplus masks swapped.
        If House1.Units(dg).Requires >= 0 Or House2.Units(dg).Requires >= 0 Then Return False
        If Not Grid.Values(dg).MaskUnbound.And(Surplus2Mask).IsEmpty Then Return False
        Return Not Grid.Values(dg).MaskUnbound.And(Surplus1Mask).IsEmpty
    End Function

    Public Function GetSurplus1(ByVal dg As Integer) As BitMask
        Return Grid.Values(dg).MaskUnbound.And(Surplus1Mask)
    End Function

    Public Function GetSurplus2(ByVal dg As Integer) As BitMask
        Return Grid.Values(dg).MaskUnbound.And(Surplus2Mask)
    End Function

End Class
