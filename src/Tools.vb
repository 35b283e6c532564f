Public Class Tools

    ' --------------------------------------------------------------------------------------------------------------
    ' This class contains all tools properties and events
    ' --------------------------------------------------------------------------------------------------------------

    Public Grid As Grid                 ' Parent Grid
    ''' <summary>
    ''' A set of numbers built with Or and And masks from Hashes. 0 means none and 511 means all
    ''' nine. Hashes.Item(Values) gives its members and count.
    ''' </summary>
    Public Values As Integer            ' Current observed values (Greatest as in Marks, Single and Zero as well or All for Peers and Pairs)
    Public Markup As Boolean            ' Current markup or watch
    Public Current As ToolType = ToolType.None  ' Current tool
    Public Union As Boolean             ' AREA or UNION
    Public LinkValue As Integer         ' Value for linking

    ' Constructor for the UI
    Public Sub New(ByVal g As Grid)
        Me.Grid = g
    End Sub
    ' Clear tools and inform subscribers
    Public Sub ResetSetup()
        ' When no tool is active this returns without raising Changed.
        If Current = ToolType.None Then Exit Sub
        Current = ToolType.None
        Values = 0
        Markup = False
        ClearCurrentHatches()
        RaiseEvent Changed(False)
    End Sub

    ' Reset tools and inform subscribers - markup if options say so
    Public Sub ResetPlay()
        ' The Changed event is raised only when the tool actually changes.
        If Grid.Options.MarkupInitialVisible Then
            If Current <> ToolType.Markup Then
                Current = ToolType.Markup
                Values = 0
                Markup = False
                ClearCurrentHatches()
                RaiseEvent Changed(False)
            End If
        Else
            If Current = ToolType.None Then Exit Sub
            Current = ToolType.None
            Values = 0
            Markup = False
            ClearCurrentHatches()
            RaiseEvent Changed(False)
        End If
    End Sub

    ' ----------------------------------------------------------------------------------------------
    ' Remove all highlighting colors
    ' ----------------------------------------------------------------------------------------------

    Public Sub RemoveAllColors()
        For Each ce As Cell In Grid.Cells
            For Each cd As Candidate In ce.Candidates
                cd.Color = 0
            Next
        Next
    End Sub

    ' ----------------------------------------------------------------------------------------------
    ' Event raised for the UI when tool changes, also redraw is advised
    ' ----------------------------------------------------------------------------------------------
    Public Event Changed(ByVal redraw As Boolean)

    ' ----------------------------------------------------------------------------------------------
    ' Properties
    ' ----------------------------------------------------------------------------------------------

    ' The "Contains" relation
    Public Function Contains(ByVal nbr As Number) As Boolean
        If Values = 0 Then Return False
        Return Hashes.Item(Values).Contains(nbr.Index)
    End Function
    ' Return NONE or set value
    Public ReadOnly Property Value() As Number
        Get 'Not used for REASONS: returns PEN1 if last is a "given"
            If Me.Values = 0 Then Return Numbers.None
            ' Value is only defined for a one-member set; a larger set yields None.
            If Hashes.Item(Me.Values).Count > 1 Then Return Numbers.None
            Return Hashes.Item(Me.Values).Number
        End Get
    End Property
    Public ReadOnly Property MarkAvailability() As Boolean
        Get
            ' USE a value
            If Me.Current = ToolType.Markup Or Me.Markup Then Return True
            If Me.Current = ToolType.Ultra Then Return True
            If Me.Current = ToolType.Links Then Return True
            If Me.Current = ToolType.Peers Then Return True
            Return False
        End Get
    End Property

    ' ----------------------------------------------------------------------------------------------
    ' UI calls to select a new Tool
    ' ----------------------------------------------------------------------------------------------

    ' Here we toggle a value (for mouse clicks) when MARKUPAREA is set (and to update the value stack)
    ' Used when a TOOLBOX button is toggled up and one down

    Public Sub ToggleValue(ByVal newValue As Number, ByVal withUnion As Boolean)

        ' Value equals newValue only when the set holds just that number, so a lone value cannot
        ' be toggled off. At least one value stays selected.
        If Me.Value = newValue Then Exit Sub ' No effect

        ' Toggle value

        If Contains(newValue) Then
            Me.Values = Values And Hashes.IndexMaskOff(newValue.Index)
        Else
            Me.Values = Values Or Hashes.IndexMaskOn(newValue.Index)
        End If

        Union = withUnion
        ' Report to observers
        RaiseEvent Changed(True)
    End Sub

    ' When a tool button is pressed, we might need to keep a value; event is passed on

    Public Sub SwitchTool(ByVal tool As ToolType)

        ' Keep the latest VALUE (count from 0), or select ZERO if no value has been selected

        If tool = ToolType.Markup Or tool = ToolType.Peers Or tool = ToolType.Ultra Or tool = ToolType.Pairs Or Me.Values = 0 Then
            ' Markup, Peers, Ultra and Pairs start with no value. Other tools keep a single value,
            ' or else the first member of a multi-value set.
            SelectTool(tool, Numbers.None)
        ElseIf Me.Value.IsFilled Then
            SelectTool(tool, Me.Value)
        Else
            SelectTool(tool, Numbers.Item(Hashes.Item(Me.Values).Members(0)))
        End If

    End Sub

    ' Select a tool with a value (default NONE); no new effect set

    Public Sub SelectTool(ByVal tool As ToolType)
        SelectTool(tool, Numbers.None)
    End Sub

    Public Sub SelectTool(ByVal tool As ToolType, ByVal nbr As Number)

        ' Markup depends on tool and markup-watch set

        If tool = ToolType.Color Or tool = ToolType.Watch Or tool = ToolType.Pairs Then
            ' Markup is only switched on when coming from Markup or Ultra with MarkupWatchColor.
            ' Otherwise it keeps its previous state, so moving between Color, Watch and Pairs
            ' carries the flag along.
            If (Me.Current = ToolType.Markup Or Me.Current = ToolType.Ultra) And Me.Grid.Options.MarkupWatchColor Then
                Me.Markup = True
            End If
        Else
            Me.Markup = False
        End If

        Me.Current = tool
        ClearCurrentHatches()

        ' Save values for some tools if needed (REASONS please set a value)

        If tool = ToolType.None Or tool = ToolType.Peers Or nbr.IsNone Then
            ' Peers always starts with an empty set, even when a number is passed.
            Me.Values = 0
        ElseIf nbr.IsAll Then
            Me.Values = Hashes.Maximum
        Else
            Me.Values = nbr.Hash.Index
        End If

        ' SetHatches reads Value, so it must run after Values is assigned above.
        If Me.Current = ToolType.Hatch Then SetHatches()
        RaiseEvent Changed(True)

    End Sub

    ' ------------------------------------------------------------------------------------------------
    ' Toggle MARKUP or WATCH on and off
    ' ------------------------------------------------------------------------------------------------
    Public Sub MarkupToggle()
        ' markup turns OFF
        If Current = ToolType.Markup Then
            SelectTool(ToolType.None)
            ' always turn MARKUP ON if not WATCHCOLOR; switching between MARKUP and WATCHCOLOR
        ElseIf Me.Grid.Options.MarkupWatchColor = False Then
            SelectTool(ToolType.Markup)
            ' WATCHCOLOR: toggle any watchcommand
        ElseIf (Current = ToolType.Watch Or Current = ToolType.Color Or Current = ToolType.Pairs) Then
            ' In watch-color mode, Watch, Color and Pairs keep the tool and only flip the markup
            ' overlay.
            Me.Markup = Not Me.Markup
            RaiseEvent Changed(True)
            ' WATCHCOLOR: switch to MARKUP from any other command
        Else : SelectTool(ToolType.Markup)
        End If
    End Sub

    ' -------------------------------------------------------------------------------------------------------------
    ' Values Stack browsing
    ' Note: values is always a TRUE value (1 to 511) or HashFill sort of PEERS and PAIRS
    ' -------------------------------------------------------------------------------------------------------------

    Public Sub PreviousValue()

        ' NO UP NO DOWN for ZERO, FILL or ALL

        If Me.Values = 0 Or Me.Values = Hashes.Maximum Then Exit Sub

        ' Move down while keeping the SIZE constant; skipping ALL (511)

        Dim count As Integer = Hashes.Item(Me.Values).Count
        ' Steps down through the masks until one has the same number of members. Reaching 0 wraps
        ' to 511, which matches only a nine-member set, so the search goes on from 510. The loop
        ' always ends, at worst back at the start value.
        Do
            Values -= 1 ' Down
            If Me.Values = 0 Then Me.Values = Hashes.Maximum ' At bottom of list, ALL is above ZERO
        Loop Until Hashes.Item(Me.Values).Count = count
        ' Hatches are rebuilt for the new value. Other tools only need the redraw.
        If Me.Current = ToolType.Hatch Then
            ClearCurrentHatches()
            SetHatches()
        End If
        RaiseEvent Changed(True)

    End Sub

    Public Sub NextValue()

        ' NO UP NO DOWN for ZERO, FILL or ALL

        If Me.Values = 0 Or Me.Values = Hashes.Maximum Then Exit Sub

        ' Move up while keeping the SIZE constant
        Dim count As Integer = Hashes.Item(Me.Values).Count
        Do
            Values += 1 ' Up
            ' 511 wraps to 1, so browsing upward never lands on ALL.
            If Me.Values = Hashes.Maximum Then Me.Values = 1 ' At top of list, FILL is below ALL
        Loop Until Hashes.Item(Me.Values).Count = count
        If Me.Current = ToolType.Hatch Then
            ClearCurrentHatches()
            SetHatches()
        End If
        RaiseEvent Changed(True)

    End Sub

    ' -------------------------------------------------------------------------------------------------------------
    ' Clear Hatching
    ' -------------------------------------------------------------------------------------------------------------

    Public Sub ClearCurrentHatches()
        For Each ce As Cell In Grid.Cells
            ' Only cells currently marked as hatch source are switched off.
            If ce.HatchSource Then ce.HatchSourceOff()
        Next
    End Sub

    ' -------------------------------------------------------------------------------------------------------------
    ' Set Hatching
    ' -------------------------------------------------------------------------------------------------------------

    Public Sub SetHatches()
        For Each ce As Cell In Grid.Cells
            ' Is compares object identity, so a cell matches only when it holds the very Number
            ' instance that Value returns.
            If ce.Contains Is Value Then ce.HatchSourceOn()
        Next
    End Sub

End Class
