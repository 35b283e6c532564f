' Represents each candidate as a linked pair of nodes, a true one and its false Complement, and
' each node lists the nodes it implies. Initialize builds those lists from the cell and unit
' constraints. SearchConflicts walks the lists depth first from a true root, recording parents in
' Source and stopping at the first contradiction. PropagateHits walks the same graph to find nodes
' that are reached from every member of one constraint. Both walks use up the shared Constraint
' Count and Force fields and the Source links, so these must be reset before each walk.
Namespace Tables
Public Class Node
    Public Candidate As Candidate
    Public Selected As Boolean
    Public Complement As Node
    Public Implications As List(Of Node) = New List(Of Node)
    Public RunID As Integer
    Public HitCount As Integer
    Public Source As Node
    Public Conflict As Conflict

    ''' <summary>
    ''' Creates the true node and, through the private constructor, its false complement, linked
    ''' both ways; only the true node gets a Conflict.
    ''' </summary>
    Public Sub New(ByVal cv As Candidate)
        Candidate = cv
        Selected = True
        Complement = New Node(Me)
        Conflict = New Conflict
    End Sub

    Private Sub New(ByVal peer As Node)
        Candidate = peer.Candidate
        Selected = False
        Complement = peer
        Conflict = Nothing
    End Sub

    Private Function GetUnit(ByVal n As Integer) As Unit
        Return Candidate.Memberships.Item(n).Unit
    End Function

    ''' <summary>
    ''' Returns True against a missing peer, when this node's smallest constraint is smaller, or
    ''' else when its total is larger; otherwise it falls through and yields False.
    ''' </summary>
    Public Function HasPriorityOver(ByVal peer As Node) As Boolean
        If peer Is Nothing Then Return True
        If MinimumConstraintSize < peer.MinimumConstraintSize Then Return True
        If TotalConstraintSize > peer.TotalConstraintSize Then Return True
    End Function

    ''' <summary>
    ''' UnitCount serves as the last index, so every membership is covered. Example: two digits in
    ''' the cell and units holding 3, 4 and 5 give a minimum of 2 and a total of 14.
    ''' </summary>
    ReadOnly Property MinimumConstraintSize() As Integer
        Get
            Dim i As Integer
            Dim mn As Integer = Candidate.Cell.DigitHash.Count
            For i = 0 To Candidate.UnitCount
                If mn > GetUnit(i).SolverHash.Count Then
                    mn = GetUnit(i).SolverHash.Count
                End If
            Next

            Return mn
        End Get
    End Property

    ReadOnly Property TotalConstraintSize() As Integer
        Get
            Dim i As Integer
            Dim sm As Integer = Candidate.Cell.DigitHash.Count

            For i = 0 To Candidate.UnitCount
                sm = sm + GetUnit(i).SolverHash.Count
            Next

            Return sm
        End Get
    End Property

    ''' <summary>
    ''' Distance from the root along Source links: the root points at itself and gives 0, and an
    ''' unreached node gives Integer.MaxValue.
    ''' </summary>
    ReadOnly Property Depth() As Integer
        Get
            If Source Is Nothing Then
                Return Integer.MaxValue
            ElseIf Source Is Me Then
                Return 0
            Else
                Return Source.Depth + 1
            End If
        End Get
    End Property

    ' Find out if a node is needed by telling it that one of its complements is needed.
    Public Function PropagateHits(ByVal src As Node, ByVal tb As State) As Boolean

        ' Node is already hit
        If Me.Source IsNot Nothing Then Return False

        ' Reference source
        Me.Source = src

        ' Node is completely hit
        HitCount = HitCount - 1
        ' HitCount starts at the member count of the cell or unit under test and survives
        ' ResetSearch, so it drops once for each starting member that reaches this node. Example:
        ' in a three-candidate cell, a node reached from all three goes 3, 2, 1, 0 and becomes the
        ' verity.
        If HitCount = 0 Then
            tb.VerityNode = Me
            Return True
        End If

        ' A true node rules out other nodes through its implications; here it only marks itself as
        ' Force.
        If Selected Then
            ' Set cell and unit contradictions to parent complements
            Candidate.Cell.TableConstraint.Force = Me
            Dim i As Integer
            For i = 0 To Candidate.UnitCount
                GetUnit(i).TableConstraint.Force = Me
            Next

        Else

            ' Find parent node's successor in the same cell
            Dim sc As Node = Nothing

            ' Find parent node's successors in the same units
            Dim su(Candidate.UnitCount) As Node
            Dim i As Integer
            For i = 0 To su.Length - 1
                su(i) = Nothing
            Next


            ' Trial parent complement in the cell constraint
            Candidate.Cell.TableConstraint.Count = Candidate.Cell.TableConstraint.Count - 1

            ' Is parent complement a cell successor?
            If Candidate.Cell.TableConstraint.Members.Count > 2 And Candidate.Cell.TableConstraint.Count = 1 Then
                ' A Count of 1 leaves one possible member, which LastNode finds because this
                ' node's Source is already set. Two-member constraints are skipped because their
                ' implications already link the pair.
                sc = Candidate.Cell.TableConstraint.LastNode
            End If

            ' Trial parent complement in the unit constraints
            Dim u As Integer
            For i = 0 To Candidate.UnitCount

                ' Calculate constraint
                GetUnit(i).TableConstraint.Count = GetUnit(i).TableConstraint.Count - 1

                ' Is parent complement a unit successor?
                If GetUnit(i).TableConstraint.Members.Count > 2 And GetUnit(i).TableConstraint.Count = 1 Then
                    su(i) = GetUnit(i).TableConstraint.LastNode
                End If

                ' Is this unit's successor a preceding houses's successor?
                For u = 0 To i - 1
                    ' A row and a box can leave the same last node; clearing the repeat keeps that
                    ' node from being walked twice from here.
                    If su(i) Is su(u) Then su(i) = Nothing
                Next

            Next

            ' Propagate hits by cell successor
            If sc IsNot Nothing AndAlso sc.PropagateHits(Me, tb) Then
                Return True
            End If

            ' Propagate hits by unit successor
            For i = 0 To Candidate.UnitCount
                If su(i) IsNot Nothing AndAlso su(i).PropagateHits(Me, tb) Then
                    Return True
                End If
            Next

        End If

        ' There is no Return at the end, so a walk that finds no verity yields False.
        Dim nn As Node
        ' Propagate hits by implications
        For Each nn In Implications
            If nn.PropagateHits(Me, tb) Then Return True
        Next


    End Function

    ''' <summary>
    ''' ResetSearch must come first because the walk uses up constraint counts and Source links. The
    ''' fresh RunID lets Evaluate tell this run's nodes from earlier ones. The result is True only
    ''' if a conflict was recorded.
    ''' </summary>
    Public Function FindContradictions(ByVal tb As State) As Boolean
        tb.ResetSearch()
        tb.Grid.TableRunID += 1
        RunID = tb.Grid.TableRunID
        Conflict.Clear(RunID)
        SearchConflicts(Me, Me)
        Return Conflict.Evaluate
    End Function

    Private Sub SearchConflicts(ByVal src As Node, ByVal root As Node)

        ' Already reached: keep whichever parent is nearer the root so chains stay short, but do
        ' not walk on.
        If Me.Source IsNot Nothing Then
            If Me.Source.Depth > src.Depth Then
                Me.Source = src
            End If
            Return
        End If

        ' Source is set before LastNode runs below, so this node's own member no longer counts as
        ' possible.
        Me.Source = src
        RunID = root.RunID

        If Selected Then

            ' Test for contradictions
            If Candidate.Cell.TableConstraint.Force IsNot Nothing Then
                root.Conflict.DuplicateCell(Me)
                Return
            End If

            ' Test forcing units
            Dim i As Integer
            For i = 0 To Candidate.UnitCount
                If GetUnit(i).TableConstraint.Force IsNot Nothing Then
                    root.Conflict.DuplicateUnit(GetUnit(i), Me)
                    Return
                End If
            Next

            ' Set cell and unit contradictions to parent complements
            Candidate.Cell.TableConstraint.Force = Me
            For i = 0 To Candidate.UnitCount
                GetUnit(i).TableConstraint.Force = Me
            Next

        Else

            ' Test cell candidate exhaust
            If Candidate.Cell.TableConstraint.Count = 1 Then
                root.Conflict.ExhaustedCell(Candidate.Cell, Me)
                Return
            End If

            ' Test unit candidate exhausts
            Dim i As Integer
            For i = 0 To Candidate.UnitCount
                If GetUnit(i).TableConstraint.Count = 1 Then
                    root.Conflict.ExhaustedUnit(GetUnit(i), Me)
                    Return
                End If
            Next

            ' Find parent node's successor in the same cell
            Dim sc As Node = Nothing
            ' Find parent node's successors in the same units
            Dim su(Candidate.UnitCount) As Node
            For i = 0 To su.Length - 1
                su(i) = Nothing
            Next


            ' Trial parent complement in the cell constraint
            Candidate.Cell.TableConstraint.Count = Candidate.Cell.TableConstraint.Count - 1

            ' Is parent complement a cell successor?
            If Candidate.Cell.TableConstraint.Members.Count > 2 And Candidate.Cell.TableConstraint.Count = 1 Then
                ' Applies the same successor rule as PropagateHits to the cell and then to each
                ' unit.
                sc = Candidate.Cell.TableConstraint.LastNode
            End If

            ' Trial parent complement in the unit constraints
            Dim u As Integer
            For i = 0 To Candidate.UnitCount

                ' Calculate constraint
                GetUnit(i).TableConstraint.Count = GetUnit(i).TableConstraint.Count - 1

                ' Is parent complement a unit successor?
                If GetUnit(i).TableConstraint.Members.Count > 2 And GetUnit(i).TableConstraint.Count = 1 Then
                    su(i) = GetUnit(i).TableConstraint.LastNode
                End If

                ' Is this unit's successor a preceding houses's successor?
                For u = 0 To i - 1
                    If su(i) Is su(u) Then su(i) = Nothing
                Next

            Next

            ' Propagate by cell successor
            If sc IsNot Nothing Then
                ' Each recursive call may record a conflict on the root; checking Type afterwards
                ' stops the whole walk at the first one.
                sc.SearchConflicts(Me, root)
                If root.Conflict.Type <> ConflictType.None Then Return
            End If

            ' Propagate by unit successors
            For i = 0 To Candidate.UnitCount
                If su(i) IsNot Nothing Then
                    su(i).SearchConflicts(Me, root)
                    If root.Conflict.Type <> ConflictType.None Then Return
                End If
            Next

        End If

        Dim nn As Node
        ' Propagate by implications
        For Each nn In Implications
            nn.SearchConflicts(Me, root)
            If root.Conflict.Type <> ConflictType.None Then Return
        Next


    End Sub

    Private ReadOnly Property AllImplications() As String
        Get
            Dim str As String = ""
            Dim nn As Node
            For Each nn In Implications
                str = str + nn.Label + " "
            Next
            Return str
        End Get
    End Property

    ''' <summary>
    ''' Being true makes every other member of the constraint false; in a two-member constraint,
    ''' being false also makes the other member true. The Contains checks skip links already added
    ''' through another constraint, such as two cells that share both a row and a box.
    ''' </summary>
    Private Sub InitConstraint(ByVal cns As Constraint)
        Dim nn As Node
        For Each nn In cns.Members
            If nn IsNot Me Then

                If Not Implications.Contains(nn.Complement) Then
                    Implications.Add(nn.Complement)
                End If
                If cns.Members.Count = 2 AndAlso Not Complement.Implications.Contains(nn) Then
                    Complement.Implications.Add(nn)
                End If

            End If
        Next
    End Sub

    Public Sub Initialize()
        ' Clearing first lets a repeated Initialize rebuild the lists instead of appending to
        ' them.
        Implications.Clear()
        Complement.Implications.Clear()
        InitConstraint(Candidate.Cell.TableConstraint)
        Dim hs As UnitMember
        For Each hs In Candidate.Memberships
            InitConstraint(hs.Unit.TableConstraint)
        Next
    End Sub

    ''' <summary>
    ''' The cell name, then = for the true node or &lt;&gt; for the false one, then the Number's
    ''' symbol.
    ''' </summary>
    ReadOnly Property Label() As String
        Get
            If Selected Then
                Return Candidate.Cell.Name + "=" + Candidate.Number.Symbol
            Else
                Return Candidate.Cell.Name + "<>" + Candidate.Number.Symbol
            End If
        End Get
    End Property

End Class


End Namespace
