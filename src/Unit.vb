' === A particular number's shape within a house ===

Public Class Unit
    Inherits CellUnitBase
    Public House As House
    Public Number As Number
    Public ActiveIndex As Integer
    Public Node As LinkedListNode(Of Unit)
    ' for color and rating; reflect usage across units
    Public Requires As SByte = -1
    Public Subset As DisjointSet ' for dynamic cell assignment
    Public SolverHash As Hash ' for cell assignment and selection
    Public ALS As List(Of Tricks.AlmostLockedSet.ALS) = New List(Of Tricks.AlmostLockedSet.ALS)
    Public TestCellCount As Integer ' for EliminationMode
#Region "Construction and Initialization"
    ''' <summary>
    ''' ix selects both the Number and the index passed to the base. Only units in an RC division
    ''' get a painter.
    ''' </summary>
    Public Sub New(ByVal hs As House, ByVal ix As Integer)
        MyBase.New(hs.Division.Grid, ix)
        House = hs
        Number = Numbers.Item(ix)
        Node = New LinkedListNode(Of Unit)(Me)
        If House.Division.IsRC Then Painter = New UnitPainter(Me)
        SetName() ' avoid additional call on house.setname
    End Sub

    Public Sub SetName()
        Name = House.Name & " Digit " & Number
    End Sub

    ''' <summary>
    ''' Returns the unit to its undetermined solver state. Both hashes become Hashes.MaxItem, the
    ''' disjoint subset goes back to the house's root subset, and constraint and cluster state are
    ''' reset as well.
    ''' </summary>
    Public Sub ResetSolver()
        Requires = -1
        Contains = Numbers.None
        Status = CellStatus.Empty
        Subset = House.RootSubset
        SolverHash = Hashes.MaxItem
        MarkupHash = Hashes.MaxItem
        Constraint.ResetSolver()
        Clusters.ResetSolver()
    End Sub
#End Region
#Region "Properties and Methods"
    Public ReadOnly Property Value() As String
        Get
            Return Grid.Options.SymbolPrefix & Number.Symbol
        End Get
    End Property

    ''' <summary>
    ''' Offers a digit only when the unit is unfilled and the user markup has narrowed to exactly
    ''' one value; otherwise it gives Numbers.None.
    ''' </summary>
    Public Overrides ReadOnly Property AutoFillNumber() As Number
        Get
            If Contains.IsFilled Or MarkupHash.Count <> 1 Then Return Numbers.None
            Return Numbers.Item(MarkupHash.Value)
        End Get
    End Property

    Public Overrides ReadOnly Property Colored() As Boolean
        Get
            If Status <> CellStatus.Empty Then Return False
            If Grid.Tools.Current <> ToolType.Color Then Return False
            Return MarkupHash.Contains(Grid.Tools.Value.Index)
        End Get
    End Property

    ''' <summary>
    ''' The Pairs tool checks only for exactly two markup entries, and status plays no part. For
    ''' Watch, placed units are screened by the options and then matched on their single markup
    ''' value.
    ''' </summary>
    Public Overrides ReadOnly Property Watched() As Boolean
        Get
            If Grid.Tools.Current = ToolType.Pairs Then
                Return MarkupHash.Count = 2
            ElseIf Grid.Tools.Current <> ToolType.Watch Then
                Return False
            ElseIf Status <> CellStatus.Empty Then
                ' placed value
                If Not Grid.Options.WatchPlaced Then Return False
                If Status = CellStatus.Given AndAlso _
                 Not Grid.Options.WatchGivens Then Return False
            End If
            ' In Union mode the bitwise test requires every selected tool value to be present in
            ' the markup. Otherwise any overlap with the selected values is enough.
            If Grid.Tools.Union Then
                If Status <> CellStatus.Empty Then
                    Return Grid.Tools.Value = Numbers.Item(MarkupHash.Value)
                Else
                    Return (MarkupHash.Index And _
                     Grid.Tools.Values) = Grid.Tools.Values
                End If
            Else
                If Status <> CellStatus.Empty Then
                    Return Grid.Tools.Contains(Numbers.Item(MarkupHash.Value))
                Else
                    Return (MarkupHash.Index And Grid.Tools.Values) > 0
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Adds each index 0–8 that passes its test to SolverHash and to MarkupHash; the existing hash
    ''' contents are not cleared first. Requires is reset only when more than one solver candidate
    ''' results.
    ''' </summary>
    Public Sub SetUnfilled()
        Contains = Numbers.None
        Status = CellStatus.Empty
        For n As Integer = 0 To 8
            If Candidates(n).SolverAvailable Then SolverHash += n
            If Candidates(n).PlacedPeers = 0 Then MarkupHash += n
        Next
        If SolverHash.Count > 1 Then Requires = -1
    End Sub

    ''' <summary>
    ''' Holds the value captured by SaveForRestart. Restart reads it, so SaveForRestart must be
    ''' called first.
    ''' </summary>
    Dim ContainsReset As Number
    Public Sub SaveForRestart()
        ContainsReset = Contains
        RestartHash = MarkupHash
    End Sub

    ''' <summary>
    ''' A unit that was filled when it was saved comes back as a Given, even if the user placed it.
    ''' </summary>
    Public Sub Restart()
        Contains = ContainsReset
        MarkupHash = RestartHash
        If Contains.IsFilled Then
            Status = CellStatus.Given
        Else
            Status = CellStatus.Empty
        End If
    End Sub
#End Region
End Class

' === a member of a unit shape ===

Public Class UnitMember
    Public HouseMember As HouseMember
    Public Unit As Unit
    Public Candidate As Candidate
    Public Pos As SByte

    Public Sub New(ByVal hm As HouseMember, ByVal cd As Candidate)
        HouseMember = hm
        Unit = hm.House.Units(cd.Index) ' honors restricted hypotheticals
        Candidate = cd
        Pos = hm.Pos
    End Sub

    ''' <summary>
    ''' True when no other candidate in this unit has its digit in its own cell's markup. The
    ''' candidate itself is excluded by reference identity and is not checked.
    ''' </summary>
    Public Function IsUserSingle() As Boolean
        For Each x As Candidate In Unit.Candidates
            If x.Cell.MarkupHash.Contains(x.Index) And _
             Not x Is Candidate Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the single other cell whose markup still holds this unit's digit. It returns Nothing
    ''' when there is no such cell or when there are two or more.
    ''' </summary>
    Public Function UserConjugateCell() As Cell
        Dim aCell As Cell = Nothing
        For Each x As Candidate In Unit.Candidates
            If x.Cell.MarkupHash.Contains(x.Index) And _
             Not x Is Candidate Then
                If aCell IsNot Nothing Then Return Nothing
                aCell = x.Cell
            End If
        Next
        Return aCell
    End Function
End Class
