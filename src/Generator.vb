Option Strict On
Option Explicit On
Imports System

Public Class Generator

    ' The grid being used by the Generator
    Private Grid As Grid

    ' Symmetry class properties for this generation request
    Private SymClass As SymmetryClass
    ' Simple and/or complex grids allowed to be created for this request?
    Public AllowSimple As Boolean = True
    Public AllowComplex As Boolean = True
    ' Level for this requested generation, in terms of allowed Score
    Public Level As Integer
    Public IsOptimizer As Boolean
    Public IsValidator As Boolean

    Public MinScore As Integer
    Public MaxScore As Integer
    Public MaximumSPW As Integer = 10000
    Public MaximumSolutions As Integer = 100000
    Private Random As Random

    ' Dancing Links data structures
    Private Root As Dancer
    Private Choices As New List(Of Choice)
    Private CellHeader(80) As Dancer
    Private UnitHeader() As Dancer

    ' Public return values
    Public Solution(80) As SByte
    Public Givens(80) As SByte
    Public GivenCount As Integer
    Public ValidGivens(80) As SByte
    Public ValidGivenCount As Integer
    Public LastGivens(80) As SByte

    ' Semi-global variables for a solution search
    Private Done As Boolean
    Private SolutionCount As Integer
    Private SearchPathWidth As Integer
    Private IsComplex As Boolean
    Private LastIsComplex As Boolean
    Private LastIsValid As Boolean
    Private Delegate Function RecordSolutionProc() As Boolean
    Private RecordSolution As RecordSolutionProc

#Region "ConstructorAndReset"
    Sub New(ByVal grid As Grid, ByVal lv As Integer, ByVal fo As Boolean, ByVal vr As Boolean)
        Dim cell As Cell
        Dim house As Unit
        Dim cellX As Cell
        Dim number As Candidate
        Dim choice As Choice
        Dim membership As UnitMember

        Me.Grid = grid

        Random = New Random

        ' Create root dancer
        Root = New Dancer()

        IsOptimizer = fo
        IsValidator = vr

        MinScore = 0
        MaxScore = Integer.MaxValue
        Level = Options.MaximumLevel

        ' Validators keep the range 0 to Integer.MaxValue, so both kinds are allowed.
        If Not IsValidator Then
            ' Initialize level information
            Level = lv
            If Level > 0 Then
                MinScore = Me.Grid.Options.GenerateLimit(Level - 1)
            End If
            If Level < Options.MaximumLevel Then
                MaxScore = Me.Grid.Options.GenerateLimit(Level)
            End If
            ' Floors keep a usable score window: MaxScore is at least 350 and MinScore at least
            ' 100 below it. A minimum of 300 and a maximum of 200 become 250 and 350.
            If MaxScore < 350 Then MaxScore = 350
            If MinScore > MaxScore - 100 Then MinScore = MaxScore - 100
            If IsOptimizer Then
                MinScore = 0
            End If
        End If
        ' AllowComplex is forced on when simple is disallowed, so at least one kind is always
        ' allowed, which CreateNext needs to finish. With MinScore 0 and MaxScore 350, only simple
        ' puzzles are accepted.
        AllowSimple = MinScore < 500
        AllowComplex = (MaxScore > 600) Or Not AllowSimple

        ' Construct constraint dancers and choice array
        For Each cell In grid.Cells
            ' Create cell constraint dancer
            CellHeader(cell.Index) = New Dancer(Root)
        Next cell

        ReDim UnitHeader(grid.ActiveUnits.Count - 1)
        For Each house In grid.ActiveUnits
            ' Create unit constraint dancer
            UnitHeader(house.ActiveIndex) = New Dancer(Root)
        Next house

        For Each cellX In grid.Cells
            For Each number In cellX.Candidates
                ' Create choice dancer, allowing zero as a valid choice
                choice = New Choice(cellX.Index, number.Number.Index)
                ' ClearCell and FillCell find a choice at cell * 9 + value. Cells must therefore
                ' be enumerated in index order, each with exactly nine candidates in value order;
                ' cell 10, value 3 lands at position 93.
                Choices.Add(choice)

                ' Create cell constraint dancer
                choice.Dancers.Add(New Dancer(choice, CellHeader(cellX.Index)))

                ' Create unit constraint dancers
                For Each membership In number.Memberships
                    choice.Dancers.Add(New Dancer(choice, UnitHeader(membership.Unit.ActiveIndex)))
                Next membership

                ' Link choice dancers
                choice.LinkDancers()
            Next number
        Next cellX
    End Sub
#End Region

#Region "GeneratePuzzle"
    Public Sub CreateNext()
        Dim ready As Boolean = False

        LastIsValid = False
        ' There is no attempt cap. It returns only after a try yields a unique puzzle of an
        ' allowed kind.
        Do While Not ready
            SymClass = Grid.Symmetries.Classes(Grid.Options.GetSymmetryClass(Random))
            CreateNextTry()

            If LastIsValid Then
                If LastIsComplex Then
                    If AllowComplex Then ready = True
                Else
                    If AllowSimple Then ready = True
                End If
            End If
        Loop
    End Sub

    Private Sub CreateNextTry()
        Dim remaining As SymmetrySet
        Dim usedSets As Integer
        Dim choice As Choice
        Dim parent As Choice
        Dim setOffset As Integer
        Dim setEntry As SymmetrySet
        Dim symOffset As Integer
        Dim index As Integer

        ' Create randomly ordered choice set
        For Each choice In Choices
            ' Random number to be used to order choice
            choice.RandomNumber = Random.Next()
            ' Every choice is enabled so generation starts from an empty grid, and the fresh
            ' random numbers give each try a different grid.
            choice.Enable()
        Next choice

        ' Initialize
        Done = False

        ' Construct initial solution grid
        GenerateGridStep()

        ' Disabling every choice that disagrees with the generated grid leaves all 81 cells given.
        ' Removals then work by re-enabling choices.
        For Each parent In Choices
            If Solution(parent.CellIndex) <> parent.Value Then
                parent.Disable()
            End If
        Next parent

        remaining = New SymmetrySet
        usedSets = SymClass.SetCount
        GivenCount = 81

        SymClass.Reset(remaining)

        Do While usedSets > 0

            setEntry = remaining
            ' Walks 1 to usedSets - 1 links from the head. With four sets left that is 1 to 3
            ' steps; with one left, Random.Next(0) gives 0, so exactly one step.
            For setOffset = Random.Next(usedSets - 1) + 1 To 1 Step -1
                setEntry = setEntry.NextSet
            Next setOffset
            ' Empty symmetry set can happen after restoring necessary cell
            If setEntry.Size = 0 Then
                setEntry = setEntry.NextSet
            End If

            ' The set is unlinked whether or not its removal holds, so each set is tried once per
            ' pass and the loop ends after SetCount tries.
            setEntry.Enabled = False
            setEntry.NextSet.PrevSet = setEntry.PrevSet
            setEntry.PrevSet.NextSet = setEntry.NextSet

            usedSets = usedSets - 1

            For symOffset = 0 To setEntry.Size - 1
                index = setEntry.Indices(symOffset)
                GivenCount = GivenCount - 1
                ClearCell(index)
            Next symOffset

            ' A removal is kept only while the puzzle still has exactly one solution; otherwise
            ' its cells are refilled in reverse order.
            If Not ValidateGrid() Then
                For symOffset = setEntry.Size - 1 To 0 Step -1
                    index = setEntry.Indices(symOffset)
                    FillCell(index)
                    GivenCount = GivenCount + 1
                Next symOffset

                setEntry.Enabled = True
            Else

                ' LastGivens and LastIsComplex change only on an accepted removal.
                LastIsComplex = IsComplex
                LastIsValid = True
                For index = 0 To 80
                    LastGivens(index) = Givens(index)
                Next index
            End If
        Loop
    End Sub

    Public Function IsValid() As Boolean
        Dim choice As Choice
        Dim index As Integer

        For index = 0 To 80
            If grid.Cells(index).Status = CellStatus.Given Then
                Solution(index) = grid.Cells(index).Contains.Index
            Else
                Solution(index) = -1
            End If
        Next index

        For Each choice In Choices
            ' Enable only cells that are still available
            If Grid.Cells(choice.CellIndex).Candidates(choice.Value).SolverAvailable Then
                choice.Enable()
            Else
                choice.Disable()
            End If
        Next choice

        Return ValidateGrid()
    End Function

    Public Function Optimized() As Boolean
        Dim found As Boolean
        Dim remaining As SymmetrySet
        Dim usedSets As Integer
        Dim index As Integer
        Dim choice As Choice
        Dim setEntry As SymmetrySet
        Dim symOffset As Integer

        If Grid.Options.OptimizeWithSymmetry Then
            SymClass = Grid.Symmetries.Current
        Else
            SymClass = Grid.Symmetries.None
        End If

        GivenCount = 0
        ValidGivenCount = 0

        For index = 0 To 80
            If Grid.Cells(index).Status = CellStatus.Given Then
                Givens(index) = Grid.Cells(index).Contains.Index
                ValidGivens(index) = Givens(index)
                Solution(index) = Givens(index)
                GivenCount = GivenCount + 1
                ValidGivenCount = ValidGivenCount + 1
            Else
                Givens(index) = -1
                ValidGivens(index) = -1
                Solution(index) = -1
            End If
        Next index

        For Each choice In Choices
            choice.Enable()
        Next choice

        For Each choice In Choices
            ' Keep only the choices that match the current givens
            If ValidGivens(choice.CellIndex) <> -1 AndAlso ValidGivens(choice.CellIndex) <> choice.Value Then
                choice.Disable()
            End If
        Next choice

        remaining = New SymmetrySet
        usedSets = SymClass.ResetPartial(remaining, Givens)
        found = False

        Do While usedSets > 0

            ' Sets are tried in ring order from the head rather than at random.
            setEntry = remaining.NextSet

            setEntry.Enabled = False
            setEntry.NextSet.PrevSet = setEntry.PrevSet
            setEntry.PrevSet.NextSet = setEntry.NextSet

            usedSets = usedSets - 1

            For symOffset = 0 To setEntry.Size - 1
                GivenCount = GivenCount - 1
                ClearCell(setEntry.Indices(symOffset))
            Next symOffset

            If Not ValidateGrid() Then
                For symOffset = setEntry.Size - 1 To 0 Step -1
                    FillCell(setEntry.Indices(symOffset))
                    GivenCount = GivenCount + 1
                Next symOffset

                setEntry.Enabled = True
            Else
                found = True
                ' ValidGivens and ValidGivenCount change only on an accepted removal.
                ValidGivenCount = GivenCount
                For index = 0 To 80
                    ValidGivens(index) = Givens(index)
                Next index
            End If
        Loop

        Return found
    End Function

    Private Sub ClearCell(ByVal n As Integer)
        Dim value As SByte

        ' Re-enables every wrong value so the cell becomes an unknown. The solution value stays
        ' enabled, so the generated grid remains a solution.
        For value = 0 To 8
            If Solution(n) <> value Then
                Choices(n * 9 + value).Enable()
            End If
        Next value
        Givens(n) = -1
    End Sub

    Private Sub FillCell(ByVal n As Integer)
        Dim value As SByte

        For value = 8 To 0 Step -1
            If Solution(n) <> value Then
                Choices(n * 9 + value).Disable()
            End If
        Next value
        Givens(n) = Solution(n)
    End Sub
#End Region

#Region "SolutionRecorder"
    Private Function RecordSolutionValidator() As Boolean
        SolutionCount = SolutionCount + 1

        ' Returning true at the second solution stops the search, so a count above two comes only
        ' from the width budget.
        If Me.IsValidator And (SolutionCount = 1) Then
            ' Initialize solution grid
            For index As Integer = 0 To 80
                grid.Cells(index).Solution = Solution(index)
            Next index
        End If

        Return SolutionCount > 1
    End Function

    Private Function RecordSolutionSolver() As Boolean
        SolutionCount = SolutionCount + 1
        Dim cell As Cell
        For Each cell In grid.Cells

            ' SolverValue keeps the value common to all solutions found so far. The first
            ' disagreement marks the cell mixed and clears it to -1 for good.
            If Not cell.SolverMixed Then
                If cell.SolverValue = -1 Then
                    cell.SolverValue = Solution(cell.Index)
                ElseIf cell.SolverValue <> Solution(cell.Index) Then
                    cell.SolverMixed = True
                    cell.SolverValue = -1
                End If
            End If
        Next cell
        Return SolutionCount >= MaximumSolutions
    End Function

    Public Sub ForcedSolve()
        Dim cell As Cell
        Dim MSPW As Integer
        MSPW = MaximumSPW
        ' Lifts the width budget so the count comes from the full search; the caller's limit is
        ' put back afterwards.
        MaximumSPW = Integer.MaxValue
        SolveGrid()
        MaximumSPW = MSPW
        For Each cell In grid.Cells
            ' Places only values that every found solution agrees on and that the cell does not
            ' already hold.
            If (cell.Contains.IsNone Or (cell.Contains.Index <> cell.SolverValue)) And Not cell.SolverMixed And (cell.SolverValue >= 0) Then
                cell.PlaceSolverValue()
            End If
        Next cell
        If SolutionCount = 0 Then
            grid.SendMessage("The puzzle has no solution")
        ElseIf SolutionCount = 1 Then
            grid.SendMessage("The puzzle has been solved")
        ElseIf SolutionCount < MaximumSolutions Then
            grid.SendMessage("The puzzle has " & SolutionCount & " solutions")
        Else
            grid.SendMessage("The puzzle has at least " & MaximumSolutions & " solutions")
        End If
    End Sub

    Public Function SolveGrid() As Integer
        Dim cell As Cell
        Dim choice As Choice
        For Each cell In Grid.cells
            cell.SolverMixed = False
            cell.SolverValue = -1
        Next cell
        For Each choice In Choices
            cell = Grid.Cells(choice.CellIndex)

            If cell.Status = CellStatus.Given Then
                If choice.Value = cell.Contains.Index Then
                    choice.Enable()
                Else
                    choice.Disable()
                End If
            Else
                choice.Enable()
            End If
        Next choice

        RecordSolution = AddressOf RecordSolutionSolver

        Done = False
        SolutionCount = 0
        SearchPathWidth = 0
        ValidateGridStep()
        ' Hitting the cap means the solutions are only a sample, so agreement among them proves
        ' nothing and every open cell is marked mixed.
        If SolutionCount = MaximumSolutions Then
            For Each cell In Grid.cells
                If cell.Status <> CellStatus.Given Then
                    cell.SolverMixed = True
                    cell.SolverValue = -1
                End If
            Next cell
        End If
        Return SolutionCount
    End Function

    Private Function ValidateGrid() As Boolean
        RecordSolution = AddressOf RecordSolutionValidator
        ' Initialize
        Done = False
        IsComplex = False
        SolutionCount = 0
        SearchPathWidth = 0

        ValidateGridStep()
        ' Exactly one solution is required; in optimizer mode the grid must also approve the
        ' result.
        Return (SolutionCount = 1) AndAlso (Not IsOptimizer OrElse Grid.OptimizeApproved(Me))
    End Function
#End Region

#Region "Step Implementations"
    Private Sub ValidateGridStep()
        Dim minimum As Dancer
        Dim largestConstraint As Dancer
        Dim requiredChoice As Dancer
        Dim eliminatedChoice As Dancer

        If Root.NextConstraint.IsRoot Then
            ' There are no more constraints, this is a solution
            Done = RecordSolution()
            Return
        End If

        ' Determine the constraint with the smallest number of remaining choices
        minimum = Root.NextConstraint
        largestConstraint = minimum.NextConstraint
        Do While Not largestConstraint.IsRoot
            If largestConstraint.Size < minimum.Size Then
                minimum = largestConstraint
                If minimum.Size <= 1 Then Exit Do
            End If
            largestConstraint = largestConstraint.NextConstraint
        Loop

        SearchPathWidth = SearchPathWidth + minimum.Size

        ' The width budget sums the size of every branch column chosen across the whole search,
        ' backtracking included, so it caps total work rather than depth. Going over stops the
        ' search and adds two to the count, so ValidateGrid sees more than one solution and
        ' rejects the removal.
        If SearchPathWidth > MaximumSPW Then
            ' Creating a stack overflow is pointless
            ' This puzzle would take too long to create / solve
            Done = True

            ' Make generator believe it failed to create multiple solutions within limits
            SolutionCount = SolutionCount + 2
            Return
        End If

        ' Any guess marks the puzzle complex. A puzzle solved by single-choice steps alone stays
        ' simple, since ValidateGrid resets IsComplex first.
        If minimum.Size > 1 Then
            ' Multiple choices exist or no solutions exist
            ' Mark level as complex
            IsComplex = True
        End If

        minimum.Cover()

        ' For each choice, cover every constraint satisfied by that choice
        ' The constraint dancer links to the next choice dancer (can't just use value)
        largestConstraint = minimum.NextMember
        Do While Not largestConstraint.IsConstraint

            ' Remove row from table by covering every column with a 1 in that row
            requiredChoice = largestConstraint.NextPeer
            Do While requiredChoice IsNot largestConstraint
                requiredChoice.Constraint.Cover()
                requiredChoice = requiredChoice.NextPeer
            Loop

            ' Save, entry into solution and recurse
            If IsValidator Then Solution(largestConstraint.Candidate.CellIndex) = largestConstraint.Candidate.Value
            ValidateGridStep()

            ' Restore row to table by uncovering every column with a 1 in that row
            eliminatedChoice = largestConstraint.PrevPeer
            Do While eliminatedChoice IsNot largestConstraint
                eliminatedChoice.Constraint.Uncover()
                eliminatedChoice = eliminatedChoice.PrevPeer
            Loop

            ' Checked after the row is restored, so an early stop still leaves the matrix as it
            ' was on entry once minimum is uncovered.
            If Done Then Exit Do

            largestConstraint = largestConstraint.NextMember
        Loop
        minimum.Uncover()

    End Sub

    Private Sub GenerateGridStep()
        Dim minimum As Dancer
        Dim constraint As Dancer
        Dim requiredChoice As Dancer
        Dim eliminatedChoice As Dancer

        ' Check if matrix is empty (solution complete)
        If Root.NextConstraint.IsRoot Then
            ' There are no more constraints, this is a solution
            Done = True
            Return
        End If

        ' Determine the constraint with the smallest number of remaining choices
        minimum = Root.NextConstraint
        ' If the first column is already empty, no choice can satisfy it, so the scan is skipped
        ' and the step backtracks at once.
        If minimum.Size > 0 Then
            constraint = minimum.NextConstraint
            Do While Not constraint.IsRoot
                ' Order unit constraints can not be empty
                ' A cell constraint might be empty, so solution immediately
                If (constraint.Size < minimum.Size) Then
                    minimum = constraint
                    If (minimum.Size = 0) Then Exit Do
                ElseIf constraint.Size = minimum.Size Then
                    ' Ties are resolved by the random order of the first choice (to ensure randomness)
                    If constraint.NextMember.Candidate.RandomNumber < minimum.NextMember.Candidate.RandomNumber Then
                        minimum = constraint
                    End If
                End If
                constraint = constraint.NextConstraint
            Loop
        End If

        minimum.Cover()

        ' For each choice, cover every constraint satisfied by that choice
        ' The constraint dancer links to the next choice dancer (can't just use value)
        constraint = minimum.NextMember
        Do While Not constraint.IsConstraint

            ' Remove row from table by covering every column with a 1 in that row
            requiredChoice = constraint.NextPeer
            Do While requiredChoice IsNot constraint
                requiredChoice.Constraint.Cover()
                requiredChoice = requiredChoice.NextPeer
            Loop

            ' Save, entry into solution and recurse
            Solution(constraint.Candidate.CellIndex) = constraint.Candidate.Value
            ' Every cell gets a value on the path to the first full grid, so Givens starts fully
            ' filled, matching GivenCount = 81.
            Givens(constraint.Candidate.CellIndex) = constraint.Candidate.Value
            GenerateGridStep()

            ' Restore row to table by uncovering every column with a 1 in that row
            eliminatedChoice = constraint.PrevPeer
            Do While eliminatedChoice IsNot constraint
                eliminatedChoice.Constraint.Uncover()
                eliminatedChoice = eliminatedChoice.PrevPeer
            Loop

            ' Done is set on the first full grid, so only one grid is generated; Solution and
            ' Givens keep it after unwinding.
            If Done Then Exit Do

            constraint = constraint.NextMember
        Loop
        minimum.Uncover()
    End Sub
#End Region

#Region "DancerClass"
    Public Class Dancer
        ' Flags
        Public IsRoot As Boolean
        Public IsConstraint As Boolean

        ' Constraints
        Public Size As Integer
        Public PrevConstraint As Dancer
        Public NextConstraint As Dancer

        ' Choice
        Public Candidate As Choice

        ' Root
        Public Root As Dancer

        ' Neighbors
        Public Constraint As Dancer = Me
        Public PrevPeer As Dancer
        Public NextPeer As Dancer
        Public PrevMember As Dancer
        Public NextMember As Dancer

        Public Sub New()
            IsConstraint = True
            IsRoot = True
            PrevConstraint = Me
            NextConstraint = Me
        End Sub

        Public Sub New(ByVal rt As Dancer)
            ' Insert into header root constraint dancer
            Root = rt
            IsConstraint = True
            IsRoot = False

            ' Order is irrelevant, increase performance
            Size = 0

            ' Insert into header
            PrevConstraint = Root.PrevConstraint
            NextConstraint = Root
            Root.PrevConstraint.NextConstraint = Me
            Root.PrevConstraint = Me

            NextMember = Me
            PrevMember = Me
        End Sub

        ''' <summary>
        ''' Enable appends the dancer to its column and raises the size, so a new choice starts
        ''' enabled, matching Choice.Enabled = True.
        ''' </summary>
        Public Sub New(ByVal cd As Choice, ByVal cs As Dancer)
            ' Link to row root and relink members
            Candidate = cd
            Constraint = cs
            IsRoot = False
            IsConstraint = False
            Enable()
        End Sub

        Public Sub Enable()
            ' Relink dancer into constraint list
            PrevMember = Constraint.PrevMember
            NextMember = Constraint
            Constraint.PrevMember.NextMember = Me
            Constraint.PrevMember = Me

            ' Constraint Info
            Constraint.Increment()
        End Sub

        ''' <summary>
        ''' Self-links the dancer so a later Enable can append it at the tail of its column. Dancers
        ''' have no enabled flag, so a second call would miscount Size; Choice.Enable and
        ''' Choice.Disable guard against that. Call only while nothing is covered.
        ''' </summary>
        Public Sub Disable()
            ' Constraint Info
            PrevMember.NextMember = NextMember
            NextMember.PrevMember = PrevMember

            ' Assign self links to dancer
            PrevMember = Me
            NextMember = Me

            ' Delete from constraint
            Constraint.Decrement()
        End Sub

        ''' <summary>
        ''' Unlike Disable, this leaves the dancer's own links pointing at its old neighbours so
        ''' Relink can put it back in place. That works only if relinks run in exact reverse order
        ''' of unlinks, which Uncover ensures by walking PrevMember and PrevPeer.
        ''' </summary>
        Private Sub Unlink()
            ' Unlink from constraint list
            PrevMember.NextMember = NextMember
            NextMember.PrevMember = PrevMember

            ' Constraint Info
            Constraint.Decrement()
        End Sub

        Private Sub Relink()
            ' Constraint Info
            Constraint.Increment()

            ' Relink into constraint list
            PrevMember.NextMember = Me
            NextMember.PrevMember = Me
        End Sub

        Private Sub Increment()
            Size = Size + 1
        End Sub

        Private Sub Decrement()
            Size = Size - 1
        End Sub

        ''' <summary>
        ''' Removes the column from the header ring and every row it holds from the other columns.
        ''' The column's own member list and Size are left intact so Uncover can walk it back.
        ''' </summary>
        Public Sub Cover()

            ' Remove column header
            PrevConstraint.NextConstraint = NextConstraint
            NextConstraint.PrevConstraint = PrevConstraint

            ' For each row with a 1 in this column
            ' (each constraint points to first member, which points to subsequent rows)
            Dim requiringChoice As Dancer = NextMember
            Do While Not requiringChoice.IsConstraint

                ' Find all other entries in that row
                Dim otherConstraint As Dancer = requiringChoice.NextPeer
                Do While otherConstraint IsNot requiringChoice
                    ' Delete row entries from other columns
                    otherConstraint.Unlink()
                    otherConstraint = otherConstraint.NextPeer
                Loop
                requiringChoice = requiringChoice.NextMember
            Loop
        End Sub

        ''' <summary>
        ''' Must undo a Cover exactly in reverse: rows bottom to top, peers right to left, header
        ''' last.
        ''' </summary>
        Public Sub Uncover()
            ' Insert rows into column
            Dim requiringChoice As Dancer = PrevMember
            Do While Not requiringChoice.IsConstraint

                ' Insert other entries in that row
                Dim otherConstraint As Dancer = requiringChoice.PrevPeer
                Do While otherConstraint IsNot requiringChoice
                    otherConstraint.Relink()
                    otherConstraint = otherConstraint.PrevPeer
                Loop
                requiringChoice = requiringChoice.PrevMember
            Loop

            ' Insert column header
            PrevConstraint.NextConstraint = Me
            NextConstraint.PrevConstraint = Me
        End Sub
    End Class
#End Region

#Region "ChoiceClass"
    Public Class Choice
        Public CellIndex As Integer
        Public Value As SByte

        Public RandomNumber As Integer

        Public Dancers As New List(Of Dancer)
        Public Enabled As Boolean

        Public Sub New(ByVal cx As Integer, ByVal val As SByte)
            CellIndex = cx
            Value = val
            Enabled = True
        End Sub

        Public Sub LinkDancers()
            Dim index As Integer
            For index = 0 To Dancers.Count - 2
                Dancers(index).NextPeer = Dancers(index + 1)
                Dancers(index + 1).PrevPeer = Dancers(index)
            Next index

            ' Closes the peer ring; the cell dancer comes first, then one per unit membership.
            Dancers(0).PrevPeer = Dancers(Dancers.Count - 1)
            Dancers(Dancers.Count - 1).NextPeer = Dancers(0)
        End Sub

        Public Sub Disable()
            If Enabled Then
                Dim dancer As Dancer
                For Each dancer In Dancers
                    dancer.Disable()
                Next dancer

                Enabled = False
            End If
        End Sub

        Public Sub Enable()
            If Not Enabled Then
                Dim dancer As Dancer
                For Each dancer In Dancers
                    dancer.Enable()
                Next dancer

                Enabled = True
            End If
        End Sub
    End Class
#End Region

End Class
