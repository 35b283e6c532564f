''' <summary>
''' Holds one symmetry class as an array of cell sets with a display name, a group number and a
''' reverse index from cell to set. Reset and ResetPartial splice the sets into a circular list
''' headed by a caller's root node, and IsActive tests the grid's givens against the sets.
''' </summary>
Public Class SymmetryClass

    Public Grid As Grid
    Public Name As String
    Public ShortName As String
    Public Group As Integer     ' 0=none, 1=full, 2=rot4, 3=MH+MV, 4=MDU+MDD, 5=rot2, 6=MH/MV, 7=MDU/MDD
    Public SetCount As Integer
    Public Sets() As SymmetrySet
    Public CellSet(80) As Integer

    Public Sub New(ByVal n As String, ByVal sn As String, ByVal gp As Integer, ByVal size As Integer, ByVal gd As Grid)
        Name = n
        ShortName = sn
        Group = gp
        Grid = gd
        SetCount = size
        ReDim Sets(size - 1)
    End Sub

    Public Sub Reset(ByVal root As SymmetrySet)
        For i As Integer = 0 To SetCount - 1
            Sets(i).Enabled = True
            ' Each set goes in just before root, at the ring's tail, so sets follow array order
            ' after any already linked; root.PrevSet must be set, as the parameterless SymmetrySet
            ' constructor ensures.
            Sets(i).PrevSet = root.PrevSet
            Sets(i).NextSet = root
            root.PrevSet.NextSet = Sets(i)
            root.PrevSet = Sets(i)
        Next i
    End Sub

    Public Function ResetPartial(ByVal root As SymmetrySet, ByVal Givens() As SByte) As Integer
        Dim cnt As Integer
        For i As Integer = 0 To SetCount - 1
            ' Only the first member's Givens entry is tested; a set is linked and counted when
            ' that entry is 0 or more.
            If Givens(Sets(i).Indices(0)) >= 0 Then
                cnt += 1
                Sets(i).Enabled = True
                Sets(i).PrevSet = root.PrevSet
                Sets(i).NextSet = root
                root.PrevSet.NextSet = Sets(i)
                root.PrevSet = Sets(i)
            End If
        Next i
        Return cnt
    End Function

    Public ReadOnly Property FullName() As String
        Get
            If Group = 0 Then Return Name
            ' E.g. Group 5 yields " Class V: Rotational 180 degrees", with a leading space.
            Return " Class " & ClassRoman & ": " & Name
        End Get
    End Property

    Public ReadOnly Property ClassRoman() As String
        Get
            Select Case Group
                Case 1 : Return "I"
                Case 2 : Return "II"
                Case 3 : Return "III"
                Case 4 : Return "IV"
                Case 5 : Return "V"
                Case 6 : Return "VI"
                Case 7 : Return "VII"
                Case Else : Return ""
            End Select
        End Get
    End Property

    Public Sub InitReverseIndices()
        For s As Integer = 0 To SetCount - 1
            For m As Integer = 0 To Sets(s).Size - 1
                ' A cell listed in two sets keeps the later set's index.
                CellSet(Sets(s).Indices(m)) = s
            Next m
        Next s
    End Sub

    Public ReadOnly Property IsActive() As Boolean
        Get
            If Grid.GivenCount = 0 Then Return False
            If Group = 0 Then Return True
            For i As Integer = 0 To SetCount - 1
                ' Active when every set is all given or all not given; e.g. for Rot2, cell 0 given
                ' with 80 not given fails.
                Dim isGiven As Boolean = Grid.Cells(Sets(i).Indices(0)).Status = CellStatus.Given
                For m As Integer = 1 To Sets(i).Size - 1
                    If (Grid.Cells(Sets(i).Indices(m)).Status = CellStatus.Given) <> isGiven Then Return False
                Next m
            Next i
            Return True
        End Get
    End Property

End Class
