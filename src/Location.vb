' Represents one of the 81 board positions and the three objects shown there, chosen by Grid.View.
' The constructor links the Cell and the row and column Units at the same coordinates and points
' their painters back to this location. Source, GetCell, GetNumber and Status then pick among
' those three according to the view. Neighbour properties wrap at every edge, and the next and
' previous empty searches walk them in reading order.
Option Explicit On
Option Strict On

Public Class Location
    Implements IComparable(Of Location)

    Public Grid As Grid
    Public Index As Integer
    Public RowIndex As Integer
    Public ColIndex As Integer
    Public Cell As Cell
    Public RowUnit As Unit
    Public ColUnit As Unit

    Public Selection As SelectionType = SelectionType.None

    ' ************************************************************************
    Public Sub New(ByVal gd As Grid, ByVal ix As Integer)

        Grid = gd
        Index = ix
        RowIndex = ix \ 9
        ColIndex = ix Mod 9
        Cell = gd.Cells(ix)
        ' The row unit is digit ColIndex of row RowIndex and the column unit is digit RowIndex of
        ' column ColIndex: index 23 gives row 2, column 5, Rows(2).Units(5) and
        ' Columns(5).Units(2).
        RowUnit = gd.Rows(RowIndex).Units(ColIndex)
        ColUnit = gd.Columns(ColIndex).Units(RowIndex)

        Cell.Painter.Location = Me
        RowUnit.Painter.Location = Me
        ColUnit.Painter.Location = Me

    End Sub

    ' ************************************************************************
    Public ReadOnly Property Source() As CellUnitBase
        <DebuggerStepThrough()> _
        Get
            ' Any view other than Normal or RN falls through to the column unit.
            If Grid.View = GridView.Normal Then Return Cell
            If Grid.View = GridView.RN Then Return RowUnit
            Return ColUnit
        End Get
    End Property

    ' ************************************************************************
    Public Function GetCell(ByVal nbr As Number) As Cell

        Select Case Grid.View

            Case GridView.Normal : Return Cell
            ' In CN view the position stands for a column-and-digit pair, so the cell is whichever
            ' one that unit records as the candidate for nbr.
            Case GridView.CN : Return ColUnit.Candidates(nbr.Index).Cell
            Case Else : Return RowUnit.Candidates(nbr.Index).Cell

        End Select

    End Function

    ' ************************************************************************
    Public Function GetNumber(ByVal nbr As Number) As Number

        Select Case Grid.View

            Case GridView.Normal : Return nbr
            ' The digit comes from the coordinate, not from nbr: at row 2, column 5 the CN view
            ' gives Numbers.Item(2), whose symbol is "3", and the RN view gives "6".
            Case GridView.CN : Return Numbers.Item(RowIndex)
            Case Else : Return Numbers.Item(ColIndex)

        End Select

    End Function

    ' ************************************************************************
    Public ReadOnly Property Status() As CellStatus
        Get
            Select Case Me.Grid.View

                Case GridView.Normal : Return Cell.Status
                Case GridView.CN : Return ColUnit.Status
                Case Else : Return RowUnit.Status

            End Select

        End Get
    End Property

    ' ************************************************************************
    Public Function CompareTo(ByVal other As Location) As Integer Implements System.IComparable(Of Location).CompareTo
        Return Index.CompareTo(other.Index)
    End Function

    ' ************************************************************************
    Public ReadOnly Property CellPreviousEmpty() As Location
        Get

            ' A completed grid has nothing empty, so the search is skipped and the location
            ' returns itself.
            If Me.Grid.Completed Then Return Me

            Return GetPreviousEmpty(False)

        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property CellNextEmpty() As Location
        Get

            If Me.Grid.Completed Then Return Me

            Return GetNextEmpty(False)

        End Get
    End Property

    ' ************************************************************************
    Private Function GetPreviousEmpty(ByVal returnSelf As Boolean) As Location

        ' The first call passes False so the starting location is skipped; each later step accepts
        ' itself once its Status is Empty.
        If returnSelf And Status = CellStatus.Empty Then Return Me Else Return CellPrevious.GetPreviousEmpty(True)

    End Function

    ' ************************************************************************
    Private Function GetNextEmpty(ByVal returnSelf As Boolean) As Location

        If returnSelf And Status = CellStatus.Empty Then Return Me Else Return CellNext.GetNextEmpty(True)

    End Function

    ' ************************************************************************
    Public ReadOnly Property CellPrevious() As Location
        Get
            ' At column 0, left wraps to column 8 of the same row and up then moves one row back:
            ' 9 goes to 17 and then to 8, and 0 goes to 8 and then to 80.
            If Me.ColIndex = 0 Then Return CellLeft.CellUp Else Return CellLeft

        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property CellNext() As Location
        Get
            ' At column 8, right wraps to column 0 of the same row and down moves on: 17 goes to 9
            ' and then to 18, and 80 goes to 72 and then to 0.
            If Me.ColIndex = 8 Then Return CellRight.CellDown Else Return CellRight

        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property CellLeft() As Location
        Get

            If Me.ColIndex = 0 Then Return Grid.Locations(Index + 8) Else Return Grid.Locations(Index - 1)

        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property CellRight() As Location
        Get

            If Me.ColIndex = 8 Then Return Grid.Locations(Index - 8) Else Return Grid.Locations(Index + 1)

        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property CellUp() As Location
        Get

            ' The top row wraps to the bottom row: index 4 goes to 76.
            If Me.Index < 9 Then Return Grid.Locations(Index + 72) Else Return Grid.Locations(Index - 9)

        End Get
    End Property

    ' ************************************************************************
    Public ReadOnly Property CellDown() As Location
        Get

            If Me.Index >= 72 Then Return Grid.Locations(Index - 72) Else Return grid.Locations(Index + 9)

        End Get
    End Property

End Class
