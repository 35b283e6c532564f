''' <summary>
''' Keeps a tree of log entries for a grid: a list of root entries, each of which can hold nested
''' children. AddRoot starts a new tree, AddParent opens a nested level that later Add calls fill,
''' and CloseParent steps back out. The Enabled flag silences all of these except AddError. The
''' Changed event tells listeners when the visible shape of the log changes.
''' </summary>
Public NotInheritable Class Log
        Implements System.Collections.IEnumerable

        Public Delegate Sub ChangedEventHandler()
        Public Event Changed As ChangedEventHandler

#Region " Initialization "

        Public Sub New(ByVal g As Grid)
            MyBase.New()
            Me.Grid = g
            Items = New System.Collections.ArrayList
        End Sub

#End Region

#Region " Game Support "

        ''' <summary>
        ''' Removes root entries from the front, disposing each one, for as long as they belong to a
        ''' different game. It stops at the first entry from the current game and does not raise
        ''' Changed.
        ''' </summary>
        Public Sub ClearPreviousGame()
            If Items.Count = 0 Then Return
            Dim le As LogEntry = CType(Items(0), LogEntry)
            If le.GameID <> Grid.GameID Then
                le.Dispose()
                Items.RemoveAt(0)
                ClearPreviousGame()
            End If
        End Sub

        Public Sub Clear()
            Items.Clear()
            CurrentEntry = Nothing
            CurrentRootEntry = Nothing
            VisibleEntry = Nothing
            LastEntry = Nothing
            RaiseEvent Changed()
        End Sub

#End Region

#Region " Exception Handling "

        ''' <summary>
        ''' Logging is switched on just for this entry, so errors are recorded even while logging is
        ''' disabled; the caller's setting is then restored.
        ''' </summary>
        Public Sub AddError(ByVal entry As LogEntry)
            Dim oldenabled As Boolean = Enabled
            Enabled = True
            AddRoot(entry)
            Enabled = oldenabled
            Grid.ReportLogEntry(entry)
        End Sub

#End Region

#Region " Logging "

        Public Sub AddRoot(ByVal entry As LogEntry)
            If Not Enabled Then Return
            CurrentEntry = entry
            CurrentRootEntry = entry
            VisibleEntry = entry
            LastEntry = entry
            Items.Add(entry)
            entry.GameID = Grid.GameID
            RaiseEvent Changed()
        End Sub

        ''' <summary>
        ''' The entry becomes the new nesting level, so each AddParent must be matched by a
        ''' CloseParent to return to the outer level.
        ''' </summary>
        Public Sub AddParent(ByVal entry As LogEntry)
            If Not Enabled Then Return
            Add(entry)
            CurrentEntry = entry
        End Sub

        Public Sub CloseParent()
            ' Never steps above a root: when the current entry has no parent, nothing changes.
            If Not Enabled OrElse CurrentEntry Is Nothing OrElse CurrentEntry.Parent Is Nothing Then Return
            CurrentEntry = CurrentEntry.Parent
            If CurrentEntry.Parent Is Nothing Then
                ' only closing a toplevel parent changes visuals
                RaiseEvent Changed()
            End If
        End Sub

        Public Sub Add(ByVal entry As LogEntry)
            If Not Enabled Then Return
            ' VisibleEntry moves only for entries flagged MustBeVisible, while LastEntry always
            ' tracks the newest entry.
            If entry.MustBeVisible Then VisibleEntry = entry
            LastEntry = entry
            entry.Parent = CurrentEntry
            entry.GameID = Grid.GameID
            ' When no level is open, as after Clear, the entry becomes a root of its own.
            If entry.Parent Is Nothing Then
                Items.Add(entry)
            Else
                entry.Parent.Add(entry)
            End If
        End Sub

        Private CurrentEntry As LogEntry = Nothing
        Public VisibleEntry As LogEntry = Nothing
        Public LastEntry As LogEntry = Nothing
        Public CurrentRootEntry As LogEntry = Nothing
        Public Enabled As Boolean = True

#End Region

#Region " Access "

        ''' <summary>
        ''' Entries are joined with new lines and no trailing separator, and an empty log returns an
        ''' empty string.
        ''' </summary>
        Public Function GetText() As String
            Dim output As String = String.Empty
            For Each entry As LogEntry In Items
                If output = String.Empty Then
                    output = entry.GetText
                Else
                    output = output + System.Environment.NewLine + entry.GetText
                End If
            Next
            Return output
        End Function

        ''' <summary>
        ''' Searches the root entries in order and returns the first hint any of them yields, or
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property NextHint() As LogEntry
            Get
                Dim entry As LogEntry
                For Each rootentry As LogEntry In Items
                    entry = rootentry.NextHint
                    If Not entry Is Nothing Then Return entry
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Enumerates root entries only; nested entries are reached through their parents.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Items.GetEnumerator
        End Function

#End Region

#Region " Data "

        Private Grid As Grid
        Private Items As System.Collections.ArrayList

#End Region

End Class
