' Defines the houses of the grid, each a set of grid cells chosen by a subclass, together with the
' bookkeeping the solver keeps per house. The House constructor calls the subclass's
' InitializeCellMask, derives CellIndex from the mask, registers the house in the Grid's AllHouses
' list, and creates its root InitialSet and nine Units. HouseMember links one cell to its position
' inside a house. DisjointSet partitions a house's positions and digits into groups held as Hash
' values: Split carves one set into two, and InitialSet.ResetSolver collapses them back into one.
' Group is a separate appendable list of cells tagged with an identifier.
Option Explicit On
Option Strict On

Imports System.Diagnostics

Public Class Group

    Public Identifier As Integer
    Public Count As Integer
    ''' <summary>
    ''' Holds up to 81 cells; Add writes at Count and then increments it, so cells stay in insertion
    ''' order.
    ''' </summary>
    Public Cells(80) As Cell

    ' ************************************************************************
    Public Sub New(ByVal id As Integer)

        Identifier = id
        Count = 0

    End Sub

    ' ************************************************************************
    Public Sub New(ByVal cel As Cell, ByVal id As Integer)

        Identifier = id
        Count = 1
        Cells(0) = cel

    End Sub

    ' ************************************************************************
    Public Sub Add(ByVal cel As Cell)

        Cells(Count) = cel
        Count += 1

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public MustInherit Class House

    Public Division As Division
    Public Index As Integer
    Public ID As Integer
    Public CellMask As New BitMask
    ''' <summary>
    ''' Maps a grid cell index 0 to 80 to the cell's position 0 to 8 in this house, or to -1 when
    ''' the cell lies outside it; Contains reads this table.
    ''' </summary>
    Public CellIndex(80) As Integer
    Public MaskOn As Integer
    Public MaskOff As Integer
    Public Cells(8) As Cell
    Public Members(8) As HouseMember
    Public Units(8) As Unit
    ''' <summary>
    ''' Created in the constructor and, as the first entry added to DisjointSets, stays at position
    ''' 0 of that list.
    ''' </summary>
    Public RootSubset As InitialSet
    Public DisjointSets As New List(Of DisjointSet)
    Public HighLight As Integer

    ''' <summary>
    ''' Called from the base constructor after Index is set, so an override can rely on Index and
    ''' CellMask only.
    ''' </summary>
    Protected MustOverride Sub InitializeCellMask()

    ' ************************************************************************
    Public ReadOnly Property Code() As String
        <DebuggerStepThrough()> _
        Get
            ' One character of the division's Identifiers string, picked by this house's Index.
            Return Me.Division.Identifiers.Substring(Index, 1)
        End Get
    End Property

    ' ************************************************************************
    Public Function Contains(ByVal ce As Cell) As Boolean

        Return CellIndex(ce.Index) >= 0

    End Function

    ' ************************************************************************
    Public Overridable ReadOnly Property Name() As String
        <DebuggerStepThrough()> _
        Get
            Return Me.Division.NameSingle + " " + Me.Division.Identifiers.Substring(Index, 1)
        End Get
    End Property

    ' ************************************************************************
    Public Sub New(ByVal dv As Division)

        Me.Division = dv
        ' Index is the division's house count at this moment; this constructor does not add the
        ' house to dv.Houses itself.
        Me.Index = dv.Houses.Count
        Me.InitializeCellMask()

        Dim i As Integer = 0

        ' Positions follow ascending grid index: for row 1, cells 9 to 17 get positions 0 to 8 and
        ' every other cell gets -1.
        For n As Integer = 0 To 80

            CellIndex(n) = -1
            If CellMask(n) Then

                CellIndex(n) = i
                i += 1

            End If

        Next

        MaskOn = Hashes.IndexMaskOn(Me.Index)
        MaskOff = Hashes.IndexMaskOff(Me.Index)

        ' ID is the house's slot in the grid-wide AllHouses list, which this line then fills, so
        ' IDs are distinct across divisions.
        Me.ID = dv.Grid.AllHouses.Count
        dv.Grid.AllHouses.Add(Me)

        RootSubset = New InitialSet(Me)

        ' One Unit per digit index 0 to 8, each built with a reference back to this house.
        For n As Integer = 0 To 8
            Units(n) = New Unit(Me, n)
        Next

    End Sub

    ' ************************************************************************
    Public Sub ResetSolver()

        RootSubset.ResetSolver()
        HighLight = 0

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public Class HouseMember

    Public House As House
    Public Cell As Cell
    Public Subset As DisjointSet
    Public Pos As Integer
    Public MaskOn As Integer
    Public MaskOff As Integer

    ' ************************************************************************
    Public Sub New(ByVal hs As House, ByVal cl As Cell, ByVal ps As Integer)

        Me.Cell = cl
        Me.House = hs
        Me.Pos = ps
        ' The masks come from this member's position in the house, as the house's own masks come
        ' from its Index.
        Me.MaskOn = Hashes.IndexMaskOn(ps)
        Me.MaskOff = Hashes.IndexMaskOff(ps)
        ' Registers the member in its house's Cells and Members arrays at slot ps, replacing
        ' whatever was there.
        hs.Cells(ps) = cl
        hs.Members(ps) = Me

    End Sub

    ' ************************************************************************
    Public Sub SetUnitMembers()

        ' Transposes the cell's view into the digit units: the unit for digit d gets, at this
        ' member's position, the cell's candidate entry for d.
        For Each un As Unit In Me.House.Units

            un.Candidates(Pos) = Cell.Candidates(un.Index)

        Next

    End Sub

    ' ************************************************************************
    Public Sub SetSolved(ByVal nbr As Number)

        ' Removes this position and digit from the owning subset's hashes, marks the subset for a
        ' fresh check, and passes the solve on to the digit's unit constraint.
        Subset.CellHash -= Pos
        Subset.DigitHash -= nbr.Index
        Subset.CheckedForTrick = -1
        House.Units(nbr.Index).Constraint.SetSolved()

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public Class InitialSet
    Inherits DisjointSet

    ' ************************************************************************
    Public Sub New(ByVal hs As House)

        ' Uses the protected parameterless base constructor, so both hashes are left unset until
        ' ResetSolver runs.
        House = hs
        House.DisjointSets.Add(Me)

    End Sub

    ' ************************************************************************
    Public Sub ResetSolver()

        ' Points every member of the house back at this root set before the hashes are widened
        ' again.
        For Each hm As HouseMember In House.Members

            hm.Subset = Me

        Next

        CellHash = Hashes.MaxItem
        DigitHash = Hashes.MaxItem

        ' Removing at index 1 repeatedly leaves only entry 0, which is this root set since its
        ' constructor added it first.
        While House.DisjointSets.Count > 1

            House.DisjointSets.RemoveAt(1)

        End While

        CheckedForTrick = -1

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public Class DisjointSet

    Public House As House
    Public CellHash As Hash
    Public DigitHash As Hash
    Public CheckedForTrick As Integer

    ' ************************************************************************
    Protected Sub New()

    End Sub

    ' ************************************************************************
    Public Sub New(ByVal hs As House, ByVal cells As Hash, ByVal digits As Hash)

        House = hs
        hs.DisjointSets.Add(Me)
        CellHash = cells
        DigitHash = digits

        ' Every listed position and digit now names this set as its owner, overriding any earlier
        ' owner.
        For Each cell As Integer In cells.Members

            hs.Members(cell).Subset = Me

        Next

        For Each digit As Integer In digits.Members

            hs.Units(digit).Subset = Me

        Next

        CheckedForTrick = -1

    End Sub

    ' ************************************************************************
    Public Sub Split(ByVal cells1 As Hash, ByVal digits1 As Hash, ByVal cells2 As Hash, ByVal digits2 As Hash)

        ' This set keeps cells1 and digits1; the new set takes cells2 and digits2, registers
        ' itself in the house's DisjointSets and claims those members and units through its
        ' constructor.
        CellHash = cells1
        DigitHash = digits1
        CheckedForTrick = -1

        Dim ds As New DisjointSet(House, cells2, digits2)

    End Sub

    ' ************************************************************************
    Public ReadOnly Property Size() As Integer
        Get
            ' Counts positions through the Hash's Count, not digits.
            Return CellHash.Count
        End Get
    End Property

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseRow
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        For p As Integer = 0 To 8

            ' Row r covers cells r*9 to r*9+8; row 2 gives 18 to 26.
            CellMask(Me.Index * 9 + p) = True

        Next

    End Sub

    Public Sub New(ByVal dv As DivisionRows)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseColumn
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        For p As Integer = 0 To 8

            ' Column c takes every ninth cell from c; column 3 gives 3, 12, 21 and so on up to 75.
            CellMask(p * 9 + Me.Index) = True

        Next

    End Sub

    Public Sub New(ByVal dv As DivisionColumns)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseBox
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        ' p is the first cell of the box's band of rows and q the first column of its stack; box 5
        ' gives p = 27, q = 6 and cells 33 to 35, 42 to 44, 51 to 53.
        Dim p As Integer = (Me.Index \ 3) * 27
        Dim q As Integer = (Me.Index Mod 3) * 3

        For r As Integer = 0 To 2
            For c As Integer = 0 To 2

                CellMask(p + r * 9 + q + c) = True

            Next
        Next

    End Sub

    Public Sub New(ByVal dv As DivisionBoxes)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseDiagonal
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        For p As Integer = 0 To 8
            ' Index 0 takes the main diagonal 0, 10, ..., 80; any other Index takes cells 8p+8,
            ' that is 8, 16, ..., 72.
            If Me.Index = 0 Then

                CellMask(p * 9 + p) = True

            Else

                CellMask(p * 9 + 8 - p) = True

            End If
        Next

    End Sub

    ' ************************************************************************
    Public Overrides ReadOnly Property Name() As String
        <DebuggerStepThrough()> _
        Get
            ' The backslash names the Index 0 diagonal, which runs from the top-left cell; every
            ' other Index gets a slash.
            If Me.Index = 0 Then Return Me.Division.NameSingle + " \" Else Return Me.Division.NameSingle + " /"
        End Get
    End Property

    Public Sub New(ByVal dv As DivisionDiagonals)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseDisjoint
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        ' p is the same offset inside every box; Index 4 gives p = 10, so the house is the centre
        ' cell of each box: 10, 13, 16, 37, 40, 43, 64, 67, 70.
        Dim p As Integer = (Me.Index \ 3) * 9 + (Me.Index Mod 3)
        Dim px, py As Integer

        For n As Integer = 0 To 8

            px = (n \ 3) * 27
            py = (n Mod 3) * 3
            CellMask(px + py + p) = True

        Next

    End Sub

    Public Sub New(ByVal dv As DivisionDisjoint)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseCenterDot
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        Dim p, px, py As Integer

        For n As Integer = 0 To 8

            px = (n \ 3) * 27
            py = (n Mod 3) * 3
            ' The fixed offset 10 selects the centre of each box, giving the same cells as a
            ' disjoint house with Index 4.
            p = px + py + 10
            CellMask(p) = True

        Next

    End Sub

    ' ************************************************************************
    Public Overrides ReadOnly Property Name() As String
        <DebuggerStepThrough()> _
        Get
            Return "Center-Dot group"
        End Get
    End Property

    Public Sub New(ByVal dv As DivisionCenterDot)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseAsterisk
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        CellMask(13) = True
        CellMask(20) = True
        CellMask(24) = True
        CellMask(37) = True
        CellMask(40) = True
        CellMask(43) = True
        CellMask(56) = True
        CellMask(60) = True
        CellMask(67) = True

    End Sub

    ' ************************************************************************
    Public Overrides ReadOnly Property Name() As String
        <DebuggerStepThrough()> _
        Get
            Return "Asterisk group"
        End Get
    End Property

    Public Sub New(ByVal dv As DivisionAsterisk)

        MyBase.New(dv)

    End Sub

End Class

' ************************************************************************
' *
' ************************************************************************
Public NotInheritable Class HouseWindoku
    Inherits House

    Protected Overrides Sub InitializeCellMask()

        ' Each case lists its nine cells directly: case 0 is rows 1 to 3 by columns 1 to 3 (10 to
        ' 12, 19 to 21, 28 to 30), and cases 4 to 8 combine the cells between and around those
        ' panes.
        Select Case Me.Index

            Case 0
                CellMask(10) = True
                CellMask(11) = True
                CellMask(12) = True
                CellMask(19) = True
                CellMask(20) = True
                CellMask(21) = True
                CellMask(28) = True
                CellMask(29) = True
                CellMask(30) = True
            Case 1
                CellMask(14) = True
                CellMask(15) = True
                CellMask(16) = True
                CellMask(23) = True
                CellMask(24) = True
                CellMask(25) = True
                CellMask(32) = True
                CellMask(33) = True
                CellMask(34) = True
            Case 2
                CellMask(46) = True
                CellMask(47) = True
                CellMask(48) = True
                CellMask(55) = True
                CellMask(56) = True
                CellMask(57) = True
                CellMask(64) = True
                CellMask(65) = True
                CellMask(66) = True
            Case 3
                CellMask(50) = True
                CellMask(51) = True
                CellMask(52) = True
                CellMask(59) = True
                CellMask(60) = True
                CellMask(61) = True
                CellMask(68) = True
                CellMask(69) = True
                CellMask(70) = True
            Case 4
                CellMask(9) = True
                CellMask(13) = True
                CellMask(17) = True
                CellMask(18) = True
                CellMask(22) = True
                CellMask(26) = True
                CellMask(27) = True
                CellMask(31) = True
                CellMask(35) = True
            Case 5
                CellMask(45) = True
                CellMask(49) = True
                CellMask(53) = True
                CellMask(54) = True
                CellMask(58) = True
                CellMask(62) = True
                CellMask(63) = True
                CellMask(67) = True
                CellMask(71) = True
            Case 6
                CellMask(1) = True
                CellMask(2) = True
                CellMask(3) = True
                CellMask(37) = True
                CellMask(38) = True
                CellMask(39) = True
                CellMask(73) = True
                CellMask(74) = True
                CellMask(75) = True
            Case 7
                CellMask(5) = True
                CellMask(6) = True
                CellMask(7) = True
                CellMask(41) = True
                CellMask(42) = True
                CellMask(43) = True
                CellMask(77) = True
                CellMask(78) = True
                CellMask(79) = True
            Case 8
                CellMask(0) = True
                CellMask(4) = True
                CellMask(8) = True
                CellMask(36) = True
                CellMask(40) = True
                CellMask(44) = True
                CellMask(72) = True
                CellMask(76) = True
                CellMask(80) = True

        End Select

    End Sub

    ' ************************************************************************
    Public Overrides ReadOnly Property Name() As String
        <DebuggerStepThrough()> _
        Get
            Select Case Me.Index

                Case 0 : Return "L-T Pane"
                Case 1 : Return "R-T Pane"
                Case 2 : Return "L-B Pane"
                Case 3 : Return "R-B Pane"
                Case 4 : Return "T Stiles"
                Case 5 : Return "B Stiles"
                Case 6 : Return "L Stiles"
                Case 7 : Return "R Stiles"
                ' Any Index other than 0 to 7 is labelled Corners, matching case 8 of the cell
                ' mask.
                Case Else : Return "Corners"

            End Select

        End Get
    End Property

    ' ************************************************************************
    Public Sub New(ByVal dv As DivisionWindoku)

        MyBase.New(dv)

    End Sub

End Class
