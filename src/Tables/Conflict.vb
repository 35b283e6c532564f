' Records the first contradiction that a search from a true root meets: either a second true node
' in a cell or unit that is already forced, or a false node that rules out the last possible
' member of a cell or unit. Clear runs before the search, one recording method runs during it, and
' Evaluate afterwards turns the result into chains using the Source links the search left behind.
Namespace Tables
Public Class Conflict
    Public Type As ConflictType
    Public Unit As Unit
    Public Node As Node
    ''' <summary>
    ''' Evaluate uses it to pick out the complements that this run visited.
    ''' </summary>
    Public RunID As Integer
    Public Chains() As Chain


    Public Sub Clear(ByVal RunID As Integer)
        Type = ConflictType.None
        Unit = Nothing
        Node = Nothing
        Chains = Nothing
        Me.RunID = RunID
    End Sub

    Public Sub DuplicateCell(ByVal nd As Node)
        Type = ConflictType.OtherSelected
        Me.Node = nd
    End Sub

    Public Sub DuplicateUnit(ByVal un As Unit, ByVal nd As Node)
        Type = ConflictType.OtherSelected
        Me.Unit = un
        Me.Node = nd
    End Sub

    Public Sub ExhaustedCell(ByVal cel As Cell, ByVal nd As Node)
        Type = ConflictType.OutOfCandidates
        Me.Node = nd
    End Sub

    Public Sub ExhaustedUnit(ByVal un As Unit, ByVal nd As Node)
        Type = ConflictType.OutOfCandidates
        Me.Unit = un
        Me.Node = nd
    End Sub

    Public Function Evaluate() As Boolean

        ' Evaluate duplication contradiction
        If Type = ConflictType.OtherSelected Then

            ' One chain leads to the node that first forced the cell or unit, the other to the
            ' node that clashed with it.
            ReDim Chains(1)
            If Unit Is Nothing Then
                Chains(0) = New Chain(Node.Candidate.Cell.TableConstraint.Force)
            Else
                Chains(0) = New Chain(Unit.TableConstraint.Force)
            End If
            Chains(1) = New Chain(Node)
            Return True

            ' Evaluate exhaust contradiction
        ElseIf Type = ConflictType.OutOfCandidates Then

            Dim cnt As Integer = 0 : Dim n As Integer = 0

            If Unit Is Nothing Then

                ' Count unhit references
                Dim ca As Candidate
                ' The first pass counts the complements reached in this run to size the array, and
                ' the second fills it; a count of zero gives an empty array.
                For Each ca In Node.Candidate.Cell.Candidates
                    If ca.SelectNode.Complement.RunID = RunID Then cnt += 1
                Next

                ' Allocate array
                ReDim Chains(cnt - 1)

                ' Construct arrays
                For Each ca In Node.Candidate.Cell.Candidates
                    If ca.SelectNode.Complement.RunID = RunID Then
                        Chains(n) = New Chain(ca.SelectNode.Complement)
                        n += 1
                    End If
                Next

            Else

                ' Count unhit references
                Dim cu As Candidate
                For Each cu In Unit.Candidates
                    If cu.SelectNode.Complement.RunID = RunID Then cnt += 1
                Next

                ' Allocate array
                ReDim Chains(cnt - 1)

                ' Construct arrays
                For Each cu In Unit.Candidates
                    If cu.SelectNode.Complement.RunID = RunID Then
                        Chains(n) = New Chain(cu.SelectNode.Complement)
                        n += 1
                    End If
                Next

            End If

            ' If Type is still None, the function ends without a Return and yields False.
            Return True

        End If

    End Function

    ''' <summary>
    ''' Total number of nodes across all chains; zero while Chains is Nothing.
    ''' </summary>
    ReadOnly Property Size() As Integer
        Get
            Dim count As Integer = 0
            If Chains IsNot Nothing Then
                Dim ch As Chain
                For Each ch In Chains
                    count += ch.Items.Count
                Next
            End If
            Return count
        End Get
    End Property

End Class
End Namespace
