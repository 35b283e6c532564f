' Finds 2-String Kites. For one digit, it looks for a row and a column where that digit has
' exactly two cells each, spread over two boxes, with one row cell and one column cell sharing a
' box. Performed loops over digits, then rows, then columns. At the first kite whose outer ends
' share unsolved peers still open for the digit, it logs a LogItem, adds highlights and eliminates
' the digit from those peers. LogItem keeps only the strings it needs to describe the step later.
Option Strict On
Option Explicit On

Namespace Tricks

Public NotInheritable Class TwoStringKite
    Inherits Trick

    ''' <summary>
    ''' The seven-argument base constructor makes Tag "TwoStringKite". The trick uses code 2S, base
    ''' score 135, is enabled, and sits at level 2.
    ''' </summary>
    Public Sub New(ByVal g As Grid, ByVal n As Integer)
        MyBase.New(g, n, "2-String Kite", "2S", 135, True, 2)
        Enabled = True
        DefaultEnabled = True
        IsElimination = True
        IsSingleDigit = True
        IsPattern = True
        SearchBreak = True
        Description = "Two conjugate pairs in a row and a column are weakly connected in a box, making the opposite ends a connected pair."
    End Sub

#Region "Fields"

    ''' <summary>
    ''' Returns at the first productive kite, so one call eliminates for one digit only. A kite with
    ''' no shared eligible peer is passed over and the search continues.
    ''' </summary>
    Protected Overrides Function Performed() As Boolean
        Dim h1 As Hash, h2 As Hash
        Dim c1 As Cell, c2 As Cell, c3 As Cell, c4 As Cell
        Dim b As House, c5 As Cell, c6 As Cell, c7 As Cell, c8 As Cell
        Dim d As Integer
        For d = 0 To 8
            For i As Integer = 0 To 8
                ' h1 is the hash for the strong pair
                h1 = Grid.Rows.Houses(i).Units(d).SolverHash
                ' Count 2 means row i has a conjugate pair for d. Members are positions in the
                ' row, and dividing by 3 gives the box column, so positions 1 and 6 (quotients 0
                ' and 2) lie in different boxes.
                If h1.Count = 2 Then
                    If h1.Members(0) \ 3 <> h1.Members(1) \ 3 Then
                        ' Members at the same <> position so they can't be in the same box
                        ' Store the cells
                        c1 = Grid.Rows.Houses(i).Cells(h1.Members(0))
                        c2 = Grid.Rows.Houses(i).Cells(h1.Members(1))

                        ' For all the columns now
                        For j As Integer = 0 To 8 Step 1
                            h2 = Grid.Columns.Houses(j).Units(d).SolverHash
                            ' h2 is the hash for the column strong pair
                            If h2.Count = 2 AndAlso h2.Members(0) <> i AndAlso h2.Members(1) <> i Then
                                If h2.Members(0) \ 3 <> h2.Members(1) \ 3 Then
                                    ' Members at the same <> position so they can't be in the same box
                                    ' Store the cells
                                    c3 = Grid.Columns.Houses(j).Cells(h2.Members(0))
                                    c4 = Grid.Columns.Houses(j).Cells(h2.Members(1))

                                    ' If two of the cells are in the same unit and another two in the
                                    ' same unit, but the 1 cell that form the unit is the same for 
                                    ' both, then we have a kite
                                    ' We have to determine which cell is common to the two units

                                    b = Nothing
                                    c5 = Nothing
                                    c6 = Nothing
                                    c7 = Nothing
                                    c8 = Nothing
                                    ' Only one row cell lies in column j's stack of boxes, and
                                    ' only one column cell lies in row i's band, so at most one
                                    ' test matches and b stays Nothing when none does. c5 and c6
                                    ' are the linked box cells, and c7 and c8 are the outer ends.
                                    If c1.Box.ID = c3.Box.ID Then
                                        b = c1.Box
                                        c5 = c1
                                        c6 = c3
                                        c7 = c2
                                        c8 = c4
                                    ElseIf c1.Box.ID = c4.Box.ID Then
                                        b = c1.Box
                                        c5 = c1
                                        c6 = c4
                                        c7 = c2
                                        c8 = c3
                                    ElseIf c2.Box.ID = c3.Box.ID Then
                                        b = c2.Box
                                        c5 = c2
                                        c6 = c3
                                        c7 = c1
                                        c8 = c4
                                    ElseIf c2.Box.ID = c4.Box.ID Then
                                        b = c2.Box
                                        c5 = c2
                                        c6 = c4
                                        c7 = c1
                                        c8 = c3
                                    End If

                                    If Not (b Is Nothing) Then
                                        ' c5 and c6 share b, so at most one of them holds d. If c5
                                        ' lacks it c7 has it, and if c6 lacks it c8 has it, so any
                                        ' cell seeing both ends loses d. Example: a row 0 pair at
                                        ' positions 1 and 6 and a column 2 pair at rows 2 and 7
                                        ' give ends at row 0 column 6 and row 7 column 2. Their
                                        ' shared peers are row 0 column 2, which lacks d, and row
                                        ' 7 column 6.
                                        Dim mask As BitMask = c7.PeerMask.And(c8.PeerMask).And(Grid.Values(d).MaskUnbound)
                                        If Not mask.IsEmpty Then
                                            ' The ends go first and the box cells third and
                                            ' fourth, which is the order LogItem's Description
                                            ' uses.
                                            Grid.Rounds.Current.SetTrick(Me, New LogItem(c7, c8, c5, c6, Grid.Rows.Houses(i), Grid.Columns.Houses(j), d), True)
                                            Grid.Rounds.Current.Highlights.AddFocus(c7.Candidates(d))
                                            Grid.Rounds.Current.Highlights.AddFocus(c8.Candidates(d))
                                            Grid.Rounds.Current.Highlights.AddGroupA(c5.Candidates(d))
                                            Grid.Rounds.Current.Highlights.AddGroupB(c6.Candidates(d))
                                            Grid.Rounds.Current.Highlights.AddHouse(Grid.Rows.Houses(i))
                                            Grid.Rounds.Current.Highlights.AddHouse(Grid.Columns.Houses(j))
                                            Grid.Rounds.Current.Highlights.AddHouse(b)

                                            For Each k_Index As Integer In mask
                                                Grid.Cells(k_Index).Candidates(d).Eliminate(True)
                                            Next ''k_Index

                                            Return True
                                        End If
                                    End If

                                End If
                            End If
                        Next ''j
                    End If
                End If
            Next ''i
        Next ''d
        Return False
    End Function

    ''' <summary>
    ''' Copies the cell and house names and the digit's symbol into strings when the step is found,
    ''' and Description and Text only join them. ValuesAffected, inherited from LogEntry, is flagged
    ''' for that digit alone.
    ''' </summary>
    Public NotInheritable Class LogItem
        Inherits LogEntry

        Private Name1 As String, Name2 As String, Name3 As String, Name4 As String
        Private House1 As String, House2 As String
        Private Val As String

        Public Sub New(ByVal c1 As Cell, ByVal c2 As Cell, ByVal c3 As Cell, ByVal c4 As Cell,
                       ByVal h1 As House, ByVal h2 As House, ByVal dg As Integer)
            Name1 = c1.Name
            Name2 = c2.Name
            Name3 = c3.Name
            Name4 = c4.Name
            House1 = h1.Name
            House2 = h2.Name
            Val = Numbers.Item(dg).Symbol
            ValuesAffected(dg) = True
        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get
                Return "Conjugate pairs in " & House1 & " and " & House2 & _
                    " are weakly linked through " & Name3 & " and " & Name4 & _
                    ". The other cells, " & Name1 & " and " & Name2 & " form a connected pair for digit " & Val & "."
            End Get
        End Property

        Public Overrides ReadOnly Property Text() As String
            Get
                Return "A 2-String Kite connects cells " & Name1 & " and " & Name2 & " for digit " & Val & "."
            End Get
        End Property

    End Class

#End Region

End Class

End Namespace
