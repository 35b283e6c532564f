''' <summary>
''' Division groups the houses of one kind on a grid, such as the rows, the columns or one of the
''' variant shapes. Its constructor registers each division in Grid.AllDivisions and gives it an
''' Index equal to its place in that list. Each subclass constructor then names the division and
''' fills Houses, and overrides Type, IsVariant and Enforced. Enforced for the variant divisions is
''' worked out from Grid.Variation each time it is read, so it follows later changes to the
''' variation. Rows and columns also read Grid.Options.CellName to pick the labels for their houses.
''' </summary>
Public MustInherit Class Division
    Implements IEnumerable

    Public Grid As Grid
    ''' <summary>
    ''' Read by Code, so it must be set to a non-empty string before Code is used; subclasses set it
    ''' right after MyBase.New returns.
    ''' </summary>
    Public NameSingle As String
    Public NamePlural As String
    ''' <summary>
    ''' Position of this division in Grid.AllDivisions, fixed when the division is constructed.
    ''' </summary>
    Public Index As Integer

    ''' <summary>
    ''' Filled by the subclass constructors in creation order, and the default Item and For Each
    ''' both use that order.
    ''' </summary>
    Public Houses As New List(Of House)

    Public MustOverride ReadOnly Property Type As Sudoku.HouseType
    Public MustOverride ReadOnly Property IsVariant As Boolean
    Public MustOverride ReadOnly Property Enforced As Boolean

    ''' <summary>
    ''' Protected, so only subclasses can call it, and it runs before the subclass sets its names or
    ''' adds houses.
    ''' </summary>
    Protected Sub New(ByVal gd As Grid)
        Grid = gd
        ' Count is read before Add, so Index equals the list slot: the first division gets 0, the
        ' second 1, and so on.
        Index = gd.AllDivisions.Count
        gd.AllDivisions.Add(Me)
    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overridable ReadOnly Property IsRC() As Boolean
        <DebuggerStepThrough()> Get
            ' Only rows and columns override this to True; boxes and every variant division keep
            ' False.
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property Identifiers() As String
        <DebuggerStepThrough()> Get
            ' One label character per house index 0 to 8; boxes and the variant divisions use this
            ' set as it stands.
            Return "123456789"
        End Get
    End Property

    ''' <summary>
    ''' First letter of NameSingle, e.g. "Row" gives "R"; the disjoint, center dot and asterisk
    ''' divisions are all named "Group", so each gets "G".
    ''' </summary>
    Public ReadOnly Property Code() As String
        <DebuggerStepThrough()> Get
            Return NameSingle.Substring(0, 1)
        End Get
    End Property

    '****************************************************************************************
    '** DIVISION METHODS                                                                   **
    '****************************************************************************************
    Default Public ReadOnly Property Item(ByVal index As Integer) As House
        <DebuggerStepThrough()> Get
            ' Zero-based index into Houses; a value outside 0 to Houses.Count - 1 throws from the
            ' List.
            Return Houses.Item(index)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the list, so For Each over a division yields its houses in Houses order, typed
    ''' as Object because the interface is the non-generic one.
    ''' </summary>
    <DebuggerStepThrough()> Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Houses.GetEnumerator
    End Function

End Class

Public NotInheritable Class DivisionRows
    Inherits Division

    ''' <summary>
    ''' The base constructor registers the division first, so its Index is known before the houses
    ''' are created.
    ''' </summary>
    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Row"
        NamePlural = "Rows"
        ' Nine rows, added in order 0 to 8, so the row at Houses(0) is the first one created.
        For a As Integer = 0 To 8
            Houses.Add(New HouseRow(Me))
        Next

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Row
        End Get
    End Property

    Public Overrides ReadOnly Property IsRC() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return False 'This is an enforced division always
        End Get
    End Property

    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Identifiers() As String
        <DebuggerStepThrough()> Get

            ' Scans CellName for a "#" followed by a selector letter; the first selector this
            ' property knows wins, and unknown letters are skipped. Example: "#c#r" finds "#" at 0
            ' and the unknown "c" at 1, then "#" at 2 and "r" at 3, and returns "123456789".
            For a As Integer = 0 To Grid.Options.CellName.Length - 1
                If Grid.Options.CellName.Chars(a) = "#"c Then
                    ' Steps onto the selector character; the loop's own Next then moves past it,
                    ' so a selector is never itself tested as "#".
                    a += 1
                    ' A "#" at the very end has no selector after it, so the scan stops.
                    If a = Grid.Options.CellName.Length Then Exit For
                    ' Each case returns nine labels in house order; for "R" the first row gets "9"
                    ' and the last row gets "1".
                    Select Case Grid.Options.CellName.Chars(a)
                        Case "r"c : Return "123456789"
                        Case "R"c : Return "987654321"
                        Case "i"c : Return "abcdefghi"
                        Case "I"c : Return "ABCDEFGHI"
                        Case "j"c : Return "abcdefghj"
                        Case "J"c : Return "ABCDEFGHJ"
                        Case "k"c : Return "abcdefghk"
                        Case "K"c : Return "ABCDEFGHK"
                    End Select
                End If
            Next

            ' With no known row selector in CellName, the rows fall back to the digits 1 to 9.
            Return MyBase.Identifiers
        End Get
    End Property

End Class

Public NotInheritable Class DivisionColumns
    Inherits Division

    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Column"
        NamePlural = "Columns"
        For a As Integer = 0 To 8
            Houses.Add(New HouseColumn(Me))
        Next

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Column
        End Get
    End Property

    Public Overrides ReadOnly Property IsRC() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return False 'Columns are enforced always
        End Get
    End Property

    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Identifiers() As String
        <DebuggerStepThrough()> Get

            ' Same scan as for rows, but only column selectors match, so row letters after "#" are
            ' skipped; one CellName can then carry a selector for each.
            For a As Integer = 0 To Grid.Options.CellName.Length - 1
                If Grid.Options.CellName.Chars(a) = "#"c Then
                    ' Moves onto the selector; the loop's Next then skips past it.
                    a += 1
                    If a = Grid.Options.CellName.Length Then Exit For
                    Select Case Grid.Options.CellName.Chars(a)
                        Case "c"c : Return "123456789"
                        Case "C"c : Return "987654321"
                        Case "y"c : Return "abcdefghi"
                        Case "Y"c : Return "ABCDEFGHI"
                        Case "z"c : Return "abcdefghj"
                        Case "Z"c : Return "ABCDEFGHJ"
                    End Select
                End If
            Next

            ' With no known column selector, the columns fall back to the digits 1 to 9.
            Return MyBase.Identifiers
        End Get
    End Property

End Class

Public NotInheritable Class DivisionBoxes
    Inherits Division

    ''' <summary>
    ''' Boxes override neither IsRC nor Identifiers, so IsRC is False and the labels are the digits
    ''' 1 to 9.
    ''' </summary>
    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Box"
        NamePlural = "Boxes"
        ' Nine boxes, stored in creation order 0 to 8.
        For a As Integer = 0 To 8
            Houses.Add(New HouseBox(Me))
        Next

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Box
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return False 'Boxes are enforced always
        End Get
    End Property

    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

End Class

Public NotInheritable Class DivisionDiagonals
    Inherits Division

    ''' <summary>
    ''' The only division here with two houses; Houses(0) is the first diagonal added and Houses(1)
    ''' the second.
    ''' </summary>
    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Diagonal"
        NamePlural = "Diagonals"
        Houses.Add(New HouseDiagonal(Me)) 'Forward
        Houses.Add(New HouseDiagonal(Me)) 'Backword

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Diagonal
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True for Diagonals, WindokuX and CloverX; with plain Clover the diagonals exist but are not
    ''' enforced.
    ''' </summary>
    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            'Leave clover diagonals for mutant Sudoku's
            Return (Grid.Variation = Variation.Diagonals Or _
                    Grid.Variation = Variation.WindokuX Or _
                    Grid.Variation = Variation.CloverX)
        End Get
    End Property

End Class

Public NotInheritable Class DivisionWindoku
    Inherits Division

    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Part"
        NamePlural = "Parts"
        ' Nine window houses, stored in creation order 0 to 8.
        For a As Integer = 0 To 8
            Houses.Add(New HouseWindoku(Me))
        Next

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Window
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True for Windoku, WindokuX, Clover and CloverX, so both clover variations enforce these
    ''' houses.
    ''' </summary>
    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            'Leave clover windows for mutant Sudoku's
            Return (Grid.Variation = Variation.Windoku Or _
                    Grid.Variation = Variation.WindokuX Or _
                    Grid.Variation = Variation.Clover Or _
                    Grid.Variation = Variation.CloverX)
        End Get
    End Property

End Class

Public NotInheritable Class DivisionDisjoint
    Inherits Division

    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Group"
        NamePlural = "Groups"
        ' Nine disjoint houses, stored in creation order 0 to 8.
        For a As Integer = 0 To 8
            Houses.Add(New HouseDisjoint(Me))
        Next

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Disjoint
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Enforced only when Grid.Variation is Disjoint; the houses are still built for every grid
    ''' that constructs this division.
    ''' </summary>
    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            'Consider Disjoints for enforcement only if the mutant Sudoku is Disjoint Sudoku
            Return (Grid.Variation = Variation.Disjoint)
        End Get
    End Property

End Class

Public NotInheritable Class DivisionCenterDot
    Inherits Division

    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Group"
        NamePlural = "Groups"
        ' A single house, so Houses(0) is the only valid index.
        Houses.Add(New HouseCenterDot(Me))

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.CenterDot
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Enforced only when Grid.Variation is CenterDot.
    ''' </summary>
    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            'Consider the center dot group for enforcement only if the Sudoku is a Center Dot Sudoku
            Return (Grid.Variation = Variation.CenterDot)
        End Get
    End Property

End Class

Public NotInheritable Class DivisionAsterisk
    Inherits Division

    Sub New(ByVal gd As Grid)
        MyBase.New(gd)

        NameSingle = "Group"
        NamePlural = "Groups"
        ' A single house, like the center dot division, and it shares the "Group" name and the "G"
        ' code with it.
        Houses.Add(New HouseAsterisk(Me))

    End Sub

    '****************************************************************************************
    '** PROPERTIES                                                                         **
    '****************************************************************************************
    Public Overrides ReadOnly Property Type() As Sudoku.HouseType
        <DebuggerStepThrough()> Get
            Return HouseType.Asterisk
        End Get
    End Property

    Public Overrides ReadOnly Property IsVariant() As Boolean
        <DebuggerStepThrough()> Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True for Asterisk, Clover and CloverX, so the clover variations enforce this house together
    ''' with the windows.
    ''' </summary>
    Public Overrides ReadOnly Property Enforced() As Boolean
        <DebuggerStepThrough()> Get
            'The asterisk group gets enforced for Asterisk and clover variants
            Return (Grid.Variation = Variation.Asterisk Or _
                Grid.Variation = Variation.Clover Or _
                Grid.Variation = Variation.CloverX)
        End Get
    End Property

End Class
