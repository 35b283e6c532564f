''' <summary>
''' Finds solutions of an 81-cell, nine-value grid by exact cover with dancing links. DlxSolver
''' builds one column per cell and per active unit and one row per candidate, linking each row into
''' its cell column and into the column of every unit it belongs to. RecurseSolver always branches
''' on the smallest column and calls the overridable RecordSolution at each full cover; a True
''' result stops the search. Callers prepare the rows with InitializeRowsFromGrid, reset counters
''' with InitializeSolver, then recurse. ForcedSolver and Validator read the solutions differently,
''' RatedValidator toggles single cells by enabling or disabling their rows, and HouseSubset ties
''' groups of cells and digits to a house.
''' </summary>
Public MustInherit Class RatedValidator
    Inherits DlxSolver

    Protected SymClass As SymmetryClass
    Public Level, MinScore, MaxScore As Integer
    Public Givens(80) As SByte
    Public GivenCount As Integer
    Public LastGivens(80) As SByte

    Protected Sub New(ByVal gd As Grid, ByVal lv As Integer)
        MyBase.New(gd)
        MaximumSPW = gd.Options.SPW
        MinScore = 0
        MaxScore = Integer.MaxValue
        Level = 4
        Level = lv
        ' Score band comes from neighbouring limits and is then clamped: if GenerateLimit(0) were
        ' 300 and lv were 0, MaxScore is raised to 350 and MinScore stays 0; a MinScore above
        ' MaxScore - 100 is lowered to keep a gap of at least 100.
        If Level > 0 Then MinScore = gd.Options.GenerateLimit(Level - 1)
        If Level < 4 Then MaxScore = gd.Options.GenerateLimit(Level)
        If MaxScore < 350 Then MaxScore = 350
        If MinScore > MaxScore - 100 Then MinScore = MaxScore - 100
    End Sub

    ''' <summary>
    ''' Re-enables every row of cell n except its solution row so the search may choose any value
    ''' there, and marks the cell as not given with -1. Enabling a row that is already enabled does
    ''' nothing.
    ''' </summary>
    Protected Sub ClearCell(ByVal n As Integer)
        For i As SByte = 0 To 8
            If Solution(n) <> i Then Rows(n * 9 + i).Enable()
        Next
        Givens(n) = -1
    End Sub

    ''' <summary>
    ''' Disables every row of cell n except its solution row, which forces that value just as a
    ''' given would.
    ''' </summary>
    Protected Sub FillCell(ByVal n As Integer)
        For i As SByte = 8 To 0 Step -1
            If Solution(n) <> i Then Rows(n * 9 + i).Disable()
        Next
        Givens(n) = Solution(n)
    End Sub

End Class

''' <summary>
''' Collects, over all solutions up to a cap, the cells that hold the same value in every solution
''' and places those values in the grid.
''' </summary>
Public Class ForcedSolver
    Inherits DlxSolver

    Private MaximumSolutions As Integer

    Public Sub New(ByVal gd As Grid)
        MyBase.New(gd)
        MaximumSolutions = 100000
        ' No search-width budget, so only the solution cap can end the search early.
        MaximumSPW = Integer.MaxValue
    End Sub

    ''' <summary>
    ''' SolverValue -1 with SolverMixed False means no solution has been seen yet for that cell.
    ''' </summary>
    Public Sub Solve()
        For Each c As Cell In Grid.Cells
            c.SolverMixed = False
            c.SolverValue = -1
        Next

        InitializeRowsFromGrid()
        InitializeSolver()
        RecurseSolver()

        ' Past the cap the search stopped early, so agreement across solutions is unknown and
        ' every non-given cell is treated as undetermined.
        If SolutionCount > MaximumSolutions Then
            For Each c As Cell In Grid.Cells
                If c.Status <> CellStatus.Given Then
                    c.SolverMixed = True
                    c.SolverValue = -1
                End If
            Next
        End If

        For Each c As Cell In Grid.Cells
            ' Places a value only when every recorded solution agreed on it and the cell does not
            ' already hold that value.
            If ((c.Contains.IsNone Or c.Contains.Index <> c.SolverValue) And _
            (c.SolverMixed = False) And (c.SolverValue >= 0)) Then c.PlaceSolverValue()
        Next

        ' No solutions and too many solutions each send a message; exactly one solution sends
        ' none.
        If SolutionCount = 0 Then
            Grid.SendMessage(Grid.Strings(320))
        ElseIf SolutionCount = 1 Then
        Else
            If SolutionCount <= MaximumSolutions Then
                Grid.SendMessage(Grid.GetString( _
                321, SolutionCount.ToString()))
            Else
                Grid.SendMessage(Grid.GetString( _
                322, MaximumSolutions.ToString()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first solution seeds each cell's value. A later solution that differs marks the cell
    ''' mixed for good, so a value that survives matches every solution seen.
    ''' </summary>
    Protected Overrides Function RecordSolution() As Boolean
        For Each Cx As Cell In Grid.Cells
            If Cx.SolverMixed = False Then
                If Cx.SolverValue = -1 Then
                    Cx.SolverValue = SelectedValues(Cx.Index)
                ElseIf Cx.SolverValue <> SelectedValues(Cx.Index) Then
                    Cx.SolverMixed = True
                    Cx.SolverValue = -1
                End If
            End If
        Next
        ' True only from the 100001st solution on, which cancels the search.
        Return SolutionCount > MaximumSolutions
    End Function

End Class

Public Class Validator
    Inherits DlxSolver

    Public Sub New(ByVal gd As Grid)
        MyBase.New(gd)
    End Sub

    ''' <summary>
    ''' Keeps a copy of the first solution and stops as soon as a second one appears, so
    ''' SolutionCount ends at 0, 1 or 2.
    ''' </summary>
    Protected Overrides Function RecordSolution() As Boolean
        If SolutionCount = 1 Then
            For I As Integer = 0 To 80
                Solution(I) = SelectedValues(I)
            Next
        End If
        Return SolutionCount > 1
    End Function

    ''' <summary>
    ''' Writes the solution back to the cells only when it is unique and Rated accepts it.
    ''' </summary>
    Public Function IsValid() As Boolean
        InitializeRowsFromGrid()
        If ValidateGrid() Then
            For i As Integer = 0 To 80
                Grid.Cells(i).Solution = Solution(i)
            Next
            Return True
        Else
            Return False
        End If
    End Function

End Class

Public MustInherit Class DlxSolver

    ''' <summary>
    ''' Budget on the sum of branch sizes over the whole search, not on depth.
    ''' </summary>
    Protected MaximumSPW As Integer = 10000
    Protected Root As DlxColumn
    Protected Rows As New List(Of DlxRow)
    Private CellHeader(80) As DlxColumn
    Private UnitHeader() As DlxColumn
    Public Solution(80) As SByte
    Protected SelectedValues(80) As SByte
    Protected CancelRequested As Boolean
    Protected SolutionCount As Integer
    Private SearchPathWidth As Integer
    Protected IsComplex As Boolean
    Protected Grid As Grid

    ''' <summary>
    ''' Units are indexed by ActiveIndex, which must run from 0 to ActiveUnits.Count - 1. Every row
    ''' has at least its cell member, so LinkDancers always has a first element.
    ''' </summary>
    Protected Sub New(ByVal gd As Grid)
        Me.Grid = gd
        Root = New DlxColumn()
        For I As Integer = 0 To 80
            CellHeader(I) = New DlxColumn(Root)
        Next
        ReDim UnitHeader(gd.ActiveUnits.Count - 1)
        For Each Ux As Unit In gd.ActiveUnits
            UnitHeader(Ux.ActiveIndex) = New DlxColumn(Root)
        Next
        For Each Cx As Cell In gd.Cells
            For Each Cd As Candidate In Cx.Candidates
                Dim Rx As New DlxRow(Cx.Index, Cd.Number.Index)
                Rows.Add(Rx)
                Rx.Members.Add(New DlxMember(Rx, CellHeader(Cx.Index)))
                For Each Um As UnitMember In Cd.Memberships
                    Rx.Members.Add(New DlxMember(Rx, UnitHeader(Um.Unit.ActiveIndex)))
                Next
                Rx.LinkDancers()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Default stops at the second solution, because uniqueness is all that matters here.
    ''' </summary>
    Protected Overridable Function RecordSolution() As Boolean
        Return SolutionCount > 1
    End Function

    Protected Overridable Function Rated() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A given cell keeps only the row matching its value. All other rows are re-enabled, which
    ''' undoes any earlier disabling.
    ''' </summary>
    Protected Sub InitializeRowsFromGrid()
        For Each Rx As DlxRow In Rows
            Dim Cx As Cell = Grid.Cells(Rx.CellIndex)
            If Cx.Status = CellStatus.Given Then
                If Rx.Value = Cx.Contains.Index Then
                    Rx.Enable()
                Else
                    Rx.Disable()
                End If
            Else
                Rx.Enable()
            End If
        Next
    End Sub

    Protected Sub InitializeSolver()
        CancelRequested = False
        IsComplex = False
        SolutionCount = 0
        SearchPathWidth = 0
    End Sub

    Protected Function ValidateGrid() As Boolean
        InitializeSolver()
        RecurseSolver()
        ' AndAlso means Rated is called only when the solution is unique.
        Return SolutionCount = 1 AndAlso Rated()
    End Function

    ''' <summary>
    ''' An empty header list means every cell and unit constraint is covered, so the chosen rows
    ''' form a solution.
    ''' </summary>
    Protected Sub RecurseSolver()
        If Root.NextColumn.IsRoot Then
            SolutionCount += 1
            CancelRequested = RecordSolution()
            Return
        End If
        ' Picks the column with the fewest rows. It stops early at size 1 or 0, since 0 is a dead
        ' end and 1 is a forced move.
        Dim Best As DlxColumn = Root.NextColumn
        Dim Cx As DlxColumn = Best.NextColumn
        Do Until Cx.IsRoot
            If Cx.Size < Best.Size Then
                Best = Cx
                If Best.Size <= 1 Then Exit Do
            End If
            Cx = Cx.NextColumn
        Loop
        ' Over budget the search cancels and adds 2 to the count, so ValidateGrid sees more than
        ' one solution and fails. With the default 10000, a search whose branch sizes sum past
        ' that is rejected.
        SearchPathWidth += Best.Size
        If SearchPathWidth > MaximumSPW Then
            CancelRequested = True
            SolutionCount += 2
            Return
        End If
        ' Any branch with a real choice marks the puzzle as needing more than forced moves.
        If Best.Size > 1 Then IsComplex = True
        Best.Cover()
        Dim Rx As DlxNode = Best.NextInCol
        Do Until Rx.IsConstraint
            Dim Mx As DlxMember = Rx.NextInRow
            ' Covers the other columns of the chosen row; the column Best is already covered.
            Do Until Mx Is Rx
                Mx.Column.Cover()
                Mx = Mx.NextInRow
            Loop
            SelectedValues(Rx.Row.CellIndex) = Rx.Row.Value
            RecurseSolver()
            SelectedValues(Rx.Row.CellIndex) = -1
            ' Uncovers in reverse row order so each link is restored in exactly the state it was
            ' removed from.
            Mx = Rx.PrevInRow
            Do Until Mx Is Rx
                Mx.Column.Uncover()
                Mx = Mx.PrevInRow
            Loop
            ' Cancel is checked only after uncovering, so the structure is whole again when the
            ' search unwinds.
            If CancelRequested Then Exit Do
            Rx = Rx.NextInCol
        Loop
        Best.Uncover()
    End Sub

    Public Class DlxColumn
        Inherits DlxNode

        Public IsRoot As Boolean
        Public Size As Integer
        Public PrevColumn, NextColumn, Root As DlxColumn

        ''' <summary>
        ''' Root header: a one-element circular column list that ends every horizontal scan.
        ''' </summary>
        Public Sub New()
            IsConstraint = True
            IsRoot = True
            PrevColumn = Me
            NextColumn = Me
        End Sub

        ''' <summary>
        ''' Appends the new header just before the root, at the end of the list, with an empty
        ''' vertical circle.
        ''' </summary>
        Public Sub New(ByVal rt As DlxColumn)
            Root = rt
            IsConstraint = True
            IsRoot = False
            Size = 0
            PrevColumn = Root.PrevColumn
            NextColumn = Root
            Root.PrevColumn.NextColumn = Me
            Root.PrevColumn = Me
            NextInCol = Me
            PrevInCol = Me
        End Sub

        Public Sub Increment()
            Size += 1
        End Sub

        Public Sub Decrement()
            Size -= 1
        End Sub

        ''' <summary>
        ''' Removes the column from the header list, then unlinks every row in it from its other
        ''' columns. The column's own member nodes stay in its list so Uncover can walk them back.
        ''' </summary>
        Public Sub Cover()
            PrevColumn.NextColumn = NextColumn
            NextColumn.PrevColumn = PrevColumn
            Dim Rx As DlxNode = NextInCol
            Do Until Rx.IsConstraint
                Dim Mx As DlxMember = Rx.NextInRow
                Do Until Mx Is Rx
                    Mx.Unlink()
                    Mx = Mx.NextInRow
                Loop
                Rx = Rx.NextInCol
            Loop
        End Sub

        ''' <summary>
        ''' Mirrors Cover in exact reverse, walking upward and leftward, because Relink depends on
        ''' neighbours being unchanged since Unlink.
        ''' </summary>
        Public Sub Uncover()
            Dim Rx As DlxNode = PrevInCol
            Do Until Rx.IsConstraint
                Dim Mx As DlxMember = Rx.PrevInRow
                Do Until Mx Is Rx
                    Mx.Relink()
                    Mx = Mx.PrevInRow
                Loop
                Rx = Rx.PrevInCol
            Loop
            PrevColumn.NextColumn = Me
            NextColumn.PrevColumn = Me
        End Sub
    End Class

    Public Class DlxMember
        Inherits DlxNode

        Public Column As DlxColumn

        Public Sub New(ByVal cd As DlxRow, ByVal cs As DlxColumn)
            Row = cd
            Column = cs
            IsConstraint = False
            Enable()
        End Sub

        ''' <summary>
        ''' Appends the member at the bottom of its column and counts it.
        ''' </summary>
        Public Sub Enable()
            PrevInCol = Column.PrevInCol
            NextInCol = Column
            Column.PrevInCol.NextInCol = Me
            Column.PrevInCol = Me
            Column.Increment()
        End Sub

        ''' <summary>
        ''' Unlike Unlink, splices the member out and points it at itself, so the row stays out
        ''' until Enable re-inserts it at the column's end.
        ''' </summary>
        Public Sub Disable()
            PrevInCol.NextInCol = NextInCol
            NextInCol.PrevInCol = PrevInCol
            PrevInCol = Me
            NextInCol = Me
            Column.Decrement()
        End Sub

        ''' <summary>
        ''' Keeps its own Prev and Next pointers so Relink can splice it back into the same place.
        ''' </summary>
        Public Sub Unlink()
            PrevInCol.NextInCol = NextInCol
            NextInCol.PrevInCol = PrevInCol
            Column.Decrement()
        End Sub

        Public Sub Relink()
            Column.Increment()
            PrevInCol.NextInCol = Me
            NextInCol.PrevInCol = Me
        End Sub
    End Class

    ''' <summary>
    ''' Column headers have IsConstraint True, which ends each vertical walk through a column.
    ''' </summary>
    Public MustInherit Class DlxNode
        Public IsConstraint As Boolean
        Public Row As DlxRow
        Public PrevInCol, NextInCol As DlxNode
        Public PrevInRow, NextInRow As DlxMember
    End Class

    Public Class DlxRow
        Public CellIndex As Integer
        Public Value As SByte
        Public RandomNumber As Integer
        Public Members As New List(Of DlxMember)
        Public Enabled As Boolean

        Public Sub New(ByVal cx As Integer, ByVal val As SByte)
            CellIndex = cx
            Value = val
            Enabled = True
        End Sub

        ''' <summary>
        ''' Makes the members a circular row list. A single member points to itself.
        ''' </summary>
        Public Sub LinkDancers()
            For I As Integer = 0 To Members.Count - 2
                Members(I).NextInRow = Members(I + 1)
                Members(I + 1).PrevInRow = Members(I)
            Next
            Members(0).PrevInRow = Members(Members.Count - 1)
            Members(Members.Count - 1).NextInRow = Members(0)
        End Sub

        ''' <summary>
        ''' The Enabled flag makes Disable and Enable idempotent, so a member is never spliced
        ''' twice.
        ''' </summary>
        Public Sub Disable()
            If Enabled Then
                For Each Mx As DlxMember In Members
                    Mx.Disable()
                Next
                Enabled = False
            End If
        End Sub

        Public Sub Enable()
            If Not Enabled Then
                For Each Mx As DlxMember In Members
                    Mx.Enable()
                Next
                Enabled = True
            End If
        End Sub
    End Class

End Class

''' <summary>
''' Groups a set of cells and digits of one house and registers itself on that house and on each
''' member.
''' </summary>
Public Class HouseSubset
    Public House As House
    Public CellHash, DigitHash As Hash
    Public CheckedForTrick As Integer

    Protected Sub New()
    End Sub

    Public Sub New(ByVal hs As House, ByVal cells As Hash, ByVal digits As Hash)
        House = hs
        hs.Subsets.Add(Me)
        CellHash = cells : DigitHash = digits
        For Each Cx As Integer In cells.Members
            ' Each cell and digit records this subset as its own, replacing any earlier owner.
            hs.Members(Cx).Subset = Me
        Next
        For Each Di As Integer In digits.Members
            hs.Units(Di).Subset = Me
        Next
        ' Reset to -1 whenever the subset's contents are set.
        CheckedForTrick = -1
    End Sub

    ''' <summary>
    ''' This object keeps the first part. Constructing the second subset re-points its cells and
    ''' digits to it and adds it to the house, so the unused variable still matters.
    ''' </summary>
    Public Sub Split(ByVal cells1 As Hash, ByVal digits1 As Hash, _
    ByVal cells2 As Hash, ByVal digits2 As Hash)
        CellHash = cells1 : DigitHash = digits1
        CheckedForTrick = -1
        Dim NewSubset As New HouseSubset(House, cells2, digits2)
    End Sub

    Public ReadOnly Property Size() As Integer
        Get
            Return CellHash.Count
        End Get
    End Property

End Class
