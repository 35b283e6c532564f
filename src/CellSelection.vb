''' <summary>
''' Tracks which grid locations are selected and which one holds the focus, and keeps each
''' Location's Selection flag (None, Group or Focus) in step with the Locations list and Current.
''' Select, Toggle, Move and Append change the selection and raise Changed. Reset and SelectRange
''' change it without any event, and Hide and Show change only the flags and raise VisibleChanged.
''' Locations taken out of the selection are appended to RemovedLocations, which nothing here
''' clears. The Can functions read candidate state through each location's Source.
''' </summary>
Public Class CellSelection
    Public Locations As New List(Of Location)
    Public Current As Location = Nothing
    Public RemovedLocations As New List(Of Location)
    Public Event Changed()
    Public Event VisibleChanged()

    ''' <summary>
    ''' Replaces the selection with loc alone, raises no Changed and does not add the old locations
    ''' to RemovedLocations; it does nothing if loc is already the only selected location.
    ''' </summary>
    Public Sub Reset(ByVal loc As Location)
        If Locations.Count = 1 And Current Is loc Then Return
        ClearList(False)
        Locations.Add(loc)
        Current = loc
        loc.Selection = SelectionType.Focus
    End Sub

    Public Sub [Select](ByVal loc As Location)
        If Locations.Count = 1 And Current Is loc Then Return
        ' Unlike Reset, this records the dropped locations in RemovedLocations.
        ClearList(True)
        Locations.Add(loc)
        Current = loc
        loc.Selection = SelectionType.Focus
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' The first entry replaces the selection and takes the focus, and the rest join as Group,
    ''' skipping any already present. An empty list changes nothing, and no event is raised.
    ''' </summary>
    Public Sub SelectRange(ByVal ls As List(Of Location))
        If ls.Count = 0 Then Return
        For i As Integer = 0 To ls.Count - 1
            With ls(i)
                If i = 0 Then
                    Reset(ls(i))
                Else
                    If Locations.Contains(ls(i)) Then Continue For
                    Locations.Add(ls(i))
                    ls(i).Selection = SelectionType.Group
                End If
            End With
        Next i
    End Sub

    Public Sub Toggle(ByVal ce As Location)
        If Locations.Contains(ce) Then
            ' The last remaining location cannot be toggled off.
            If Locations.Count = 1 Then Return
            Locations.Remove(ce)
            RemovedLocations.Add(ce)
            ce.Selection = SelectionType.None
            If Current Is ce Then
                ' When the focus is removed it passes to the last entry after sorting, so
                ' Location's default ordering picks it, not insertion order.
                Locations.Sort()
                Current = Locations(Locations.Count - 1)
                Current.Selection = SelectionType.Focus
            End If
        Else
            Locations.Add(ce)
            ' Adding needs an existing Current, since the old focus is demoted to Group.
            Current.Selection = SelectionType.Group
            Current = ce
            ce.Selection = SelectionType.Focus
        End If
        RaiseEvent Changed()
    End Sub

    Public Sub Move(ByVal loc As Location)
        If Locations.Contains(loc) Then
            ' Nothing to do when loc already has the focus or is the only location.
            If Locations.Count = 1 Or (Current Is loc) Then Return
        Else
            Locations.Add(loc)
        End If
        Current.Selection = SelectionType.Group
        Current = loc
        loc.Selection = SelectionType.Focus
        RaiseEvent Changed()
    End Sub

    Public Sub Append(ByVal loc As Location, ByVal MoveFocus As Boolean)
        If Locations.Count = 0 Then
            [Select](loc)
        Else
            ' Locations(0) is the anchor, and the rectangle spans from it to loc. An anchor at row
            ' 2, column 5 and loc at row 4, column 3 give rows 2 to 4 and columns 3 to 5, nine
            ' cells.
            Dim T As Location = Locations(0)
            Dim r1 As Integer = T.RowIndex
            Dim r2 As Integer = loc.RowIndex
            If r1 > r2 Then r1 = loc.RowIndex : r2 = T.RowIndex
            Dim c1 As Integer = T.ColIndex
            Dim c2 As Integer = loc.ColIndex
            If c1 > c2 Then c1 = loc.ColIndex : c2 = T.ColIndex
            ' Locations outside the rectangle are collected first and removed afterwards, because
            ' a List cannot be changed while For Each walks it.
            Dim Dropped As New List(Of Location)
            For Each cx As Location In Locations
                If cx.RowIndex < r1 Or cx.RowIndex > r2 Or cx.ColIndex < c1 Or cx.ColIndex > c2 Then
                    cx.Selection = SelectionType.None
                    RemovedLocations.Add(cx)
                    Dropped.Add(cx)
                End If
            Next cx
            For Each cx As Location In Dropped
                Locations.Remove(cx)
            Next cx
            ' The anchor always lies inside the rectangle, so it stays at index 0, can take back
            ' the focus, and serves again on later Appends.
            If Not Locations.Contains(Current) Then Current = T : T.Selection = SelectionType.Focus
            For i As Integer = r1 To r2
                For j As Integer = c1 To c2
                    ' Grid.Locations is indexed row * 9 + column.
                    Dim cx As Location = T.Grid.Locations(i * 9 + j)
                    If Locations.Contains(cx) Then Continue For
                    Locations.Add(cx)
                    cx.Selection = SelectionType.Group
                Next j
            Next i
            If MoveFocus Then
                Current.Selection = SelectionType.Group
                Current = loc
                loc.Selection = SelectionType.Focus
            End If
            RaiseEvent Changed()
        End If
    End Sub

    ''' <summary>
    ''' Only the flags change; Locations and Current are kept, so Show can restore them.
    ''' </summary>
    Public Sub Hide()
        For Each loc As Location In Locations
            loc.Selection = SelectionType.None
        Next loc
        RaiseEvent VisibleChanged()
    End Sub

    Public Sub Show()
        For Each loc As Location In Locations
            loc.Selection = SelectionType.Group
        Next loc
        Current.Selection = SelectionType.Focus
        RaiseEvent VisibleChanged()
    End Sub

    Private Sub ClearList(ByVal ToRemoved As Boolean)
        For Each loc As Location In Locations
            loc.Selection = SelectionType.None
            If ToRemoved Then RemovedLocations.Add(loc)
        Next loc
        Locations.Clear()
    End Sub

    ''' <summary>
    ''' Only the focused location is asked, whereas CanDisable and CanEnable succeed if any selected
    ''' location allows the change.
    ''' </summary>
    Public Function CanPlace(ByVal nbr As Number) As Boolean
        Return Current.Source.Candidates(nbr.Index).CanPlace
    End Function

    Public Function CanDisable(ByVal nbr As Number) As Boolean
        For Each loc As Location In Locations
            If loc.Source.Candidates(nbr.Index).CanDisableMark Then Return True
        Next loc
        Return False
    End Function

    Public Function CanEnable(ByVal nbr As Number) As Boolean
        For Each loc As Location In Locations
            If loc.Source.Candidates(nbr.Index).CanEnableMark Then Return True
        Next loc
        Return False
    End Function

End Class
