''' <summary>
''' MustBeVisible makes Log.Add set this entry as VisibleEntry.
''' </summary>
Public NotInheritable Class LogValueBlockedByPeer
        Inherits LogEntry

        ''' <summary>
        ''' The base constructor runs first, so MustBeVisible is set after any default it assigns.
        ''' The blocked cell becomes the focus highlight, and the cell and digit are kept for Text.
        ''' </summary>
        Public Sub New(ByVal cel As Cell, ByVal value As Digit)
            MyBase.New()
            MyBase.MustBeVisible = True
            Me.Highlights.AddFocusCell(cel)
            Me.Cell = cel
            Me.value = value
        End Sub

        Private Cell As Cell
        Private value As Digit

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' Reads the cell's Text each time, so the wording follows the cell's current Text
                ' value and not its value when the entry was created. For example, a cell whose
                ' Text is "A1" with digit 5 gives "A1 blocked for 5".
                Return Me.Cell.Text & " blocked for " & value.ToString
            End Get
        End Property

#End Region

End Class

''' <summary>
''' Only the message is kept for display.
''' </summary>
Public NotInheritable Class LogException
        Inherits LogEntry

        ''' <summary>
        ''' Marks the entry visible so that a logged exception moves VisibleEntry.
        ''' </summary>
        Public Sub New(ByVal ex As Exception)
            MyBase.New()
            MyBase.MustBeVisible = True
            ' The exception is not checked for Nothing here. A Nothing exception only fails later,
            ' with a NullReferenceException when Text is read.
            Me.ex = ex
        End Sub

        Private ex As Exception

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' Only Message is shown. Inner exceptions and the stack trace do not appear in the
                ' entry's text.
                Return ex.Message
            End Get
        End Property

#End Region

End Class

''' <summary>
''' This entry is not MustBeVisible, so adding it never moves VisibleEntry.
''' </summary>
Public NotInheritable Class LogTrace
        Inherits LogEntry

        Public Sub New(ByVal msg As String)
            MyBase.New()
            ' The message is stored as given, and Text returns it unchanged, even if it is
            ' Nothing.
            Me.message = msg
        End Sub

        Private message As String

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                Return message
            End Get
        End Property

#End Region

End Class

#Region " Creators "

Public NotInheritable Class LogNewGame
        Inherits LogEntry

        ''' <summary>
        ''' Unlike LogRestart, this entry leaves MustBeVisible unset.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                Return "Game cleared"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogRandomSetupStarted
        Inherits LogEntry

        ''' <summary>
        ''' Not marked visible. The matching LogRandomSetupFinished entry is the one that moves
        ''' VisibleEntry.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                Return "Random Setup started"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogRandomSetupRestarted
        Inherits LogEntry

        ''' <summary>
        ''' The fill count is captured when the entry is created.
        ''' </summary>
        Public Sub New(ByVal filled As Integer)
            MyBase.New()
            Me.filled = filled
        End Sub

        Private filled As Integer

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' The & operator converts the integer to text. For example, filled 12 gives
                ' "Random Setup restarted with 12 cells filled".
                Return "Random Setup restarted with " & filled & " cells filled"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogRandomSetupFinished
        Inherits LogEntry

        Public Sub New(ByVal givens As Integer)
            MyBase.New()
            ' Only the finishing entry of a random setup is visible. The started and restarted
            ' entries are not.
            MyBase.MustBeVisible = True
            Me.Givens = givens
        End Sub

        Private Givens As Integer

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' For example, givens 25 gives "Random Setup finished with 25 givens".
                Return "Random Setup finished with " & Givens & " givens"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogRestart
        Inherits LogEntry

        Public Sub New()
            MyBase.New()
            ' Marked visible, unlike LogNewGame, so a restart moves VisibleEntry.
            MyBase.MustBeVisible = True
        End Sub

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                Return "Game restarted"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogOpenFileStarted
        Inherits LogEntry

        Public Sub New(ByVal filename As String)
            MyBase.New()
            ' Not marked visible. LogOpenFileFinished is the visible counterpart of this entry.
            Me.Filename = filename
        End Sub

        Private Filename As String

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' The file name is put between single quotes as it is, without escaping, so a
                ' quote inside the name appears as is.
                Return "Opening game file '" & Me.Filename & "'"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogOpenFileFinished
        Inherits LogEntry

        Public Sub New(ByVal givens As Integer)
            MyBase.New()
            ' Marks the entry visible so that the open result becomes VisibleEntry.
            MyBase.MustBeVisible = True
            Me.Givens = givens
        End Sub

        Private Givens As Integer

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                Return "Game file opened with " & Givens & " givens"
            End Get
        End Property

#End Region

End Class

#End Region

#Region " Filling Grid "

Public NotInheritable Class LogCellFilled
        Inherits LogEntry

        ''' <summary>
        ''' ovb is the number of other candidates eliminated by the placement.
        ''' </summary>
        Public Sub New(ByVal cv As Candidate, ByVal ovb As Integer)
            MyBase.New()
            MyBase.MustBeVisible = True
            ' Only the placed candidate's cell is given a focus highlight. The ovb eliminated
            ' candidates are counted but not highlighted.
            Me.Highlights.AddFocusCell(cv.Cell)
            ' The flag is set at the candidate's Index, marking just this candidate's value as
            ' affected by the entry.
            Me.ValuesAffected(cv.Index) = True
            ' Given status is taken at creation, so Text keeps its original wording even if the
            ' cell status changes later.
            Me.given = (cv.Cell.Status = CellStatus.Given)
            ' The candidate reference is kept so that Description can read the cell's status when
            ' it is displayed.
            Me.cv = cv
            Me.ovb = ovb
        End Sub

        Private cv As Candidate
        Private ovb As Integer
        Private given As Boolean

#Region " Detailed Form "

        Overrides ReadOnly Property Description() As String
            Get
                Dim msg As String
                ' Unlike Text, this reads the cell status as it is now.
                If cv.Cell.Status = CellStatus.Given Then
                    msg = "This Digit is a Given. It can only be changed in Setup mode."
                ElseIf cv.Cell.Status = CellStatus.Pen Then
                    msg = "You are allowed to change or remove this Pen entry"
                ElseIf cv.Cell.Status = CellStatus.Pencil Then
                    msg = "This Digit was entered with the Pencil"
                Else
                    ' This branch catches any status other than Given, Pen or Pencil.
                    msg = "This Digit was placed by the solver"
                End If
                ' The line is added only when something was eliminated. For example, ovb 3 gives
                ' "3 other candidates were eliminated."
                If ovb > 0 Then msg += System.Environment.NewLine + ovb.ToString + " other candidates were eliminated."
                Return msg
            End Get
        End Property

#End Region

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' The wording depends on the given flag captured by the constructor. For example,
                ' a candidate whose Text is "A1=4" reads "A1=4 given" or "A1=4 placed".
                If given Then Return cv.Text() + " given" Else Return cv.Text() + " placed"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogCellCleared
        Inherits LogEntry

        Public Sub New(ByVal cv As Candidate)
            MyBase.New()
            ' Clearing is visible and highlights the same way as a fill: a focus cell, plus the
            ' candidate's value flagged at its Index.
            MyBase.MustBeVisible = True
            Me.Highlights.AddFocusCell(cv.Cell)
            Me.ValuesAffected(cv.Index) = True
            Me.cv = cv
        End Sub

        Private cv As Candidate

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                Return cv.Text + " cleared"
            End Get
        End Property

#End Region

End Class

''' <summary>
''' Not MustBeVisible, so logging a naked single does not move VisibleEntry.
''' </summary>
Public NotInheritable Class LogNakedSingleFound
        Inherits LogEntry

        Public Sub New(ByVal cv As Candidate)
            MyBase.New()
            ' AddPlacement is called with the candidate itself, not just its cell, so the
            ' highlight carries the digit to place.
            Me.Highlights.AddPlacement(cv)
            Me.ValuesAffected(cv.Index) = True
            Me.cv = cv
        End Sub

        Private cv As Candidate

#Region " Detailed Form "

        Overrides ReadOnly Property Description() As String
            Get
                Return "No other Digits are allowed in " + cv.Cell.Text
            End Get
        End Property

#End Region

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' Text spells out both the cell and the digit, while Description names only the
                ' cell.
                Return cv.Cell.Text + " has Digit " & cv.Value.ToString & " as the only remaining candidate"
            End Get
        End Property

#End Region

End Class

Public NotInheritable Class LogFoundHiddenSingle
        Inherits LogEntry

        Public Sub New(ByVal gv As Unit, ByVal cv As Candidate)
            MyBase.New()
            ' The unit is stored for both Description and Text, which read its House text.
            Me.gv = gv
            Me.cv = cv
            ' Every cell of the unit is marked as a group cell before the placement is added.
            For Each c As Candidate In gv.Members
                Me.Highlights.AddGroupCell(c.Cell)
            Next
            ' The placement is added after the group loop. It therefore comes after the unit's
            ' cells among the highlights, including its own cell, which is also a member.
            Me.Highlights.AddPlacement(Me.cv)
            ' Only the placed candidate's value is flagged, even though every unit member's cell
            ' is highlighted.
            Me.ValuesAffected(Me.cv.Index) = True
        End Sub

        Private gv As Unit
        Private cv As Candidate

#Region " Detailed Form "

        Overrides ReadOnly Property Description() As String
            Get
                ' For example, a House whose Text is "Row 3" with digit 7 gives "There are no
                ' other candidates in Row 3 for Digit 7".
                Return "There are no other candidates in " + gv.House.Text + " for Digit " + cv.Value.ToString
            End Get
        End Property

#End Region

#Region " Textual Form "

        Overrides ReadOnly Property Text() As String
            Get
                ' Same parts as Description but in placement form: the house, the digit, then the
                ' cell where the digit must go.
                Return gv.House.Text + " Digit " + cv.Value.ToString + " must be placed in " + cv.Cell.Text
            End Get
        End Property

#End Region

End Class

#End Region
