' Base for every solving technique: it carries the technique's identity, scoring and enable
' settings, its grid and its classification flags, and wraps the subclass's Performed check in
' Perform so that tries, successes and elapsed milliseconds are counted. Settings change through a
' buffer: Edit copies the live values into the *Edit fields, callers change those, and Save copies
' them back. OptionsText writes the same six settings as text and reads them back, and CompareTo
' orders tricks by Index.
Option Explicit On
Option Strict On

Namespace Tricks
Public MustInherit Class Trick
    Implements IComparable
    Public Index As Integer, Name As String, Description As String, Tag As String
    Public Enabled As Boolean, DefaultEnabled As Boolean
    '''<summary> Baseline score for this trick.</summary>
    Public BaseScore As Integer
    '''<summary> Only used for the option page. </summary>
    Public SearchBreak As Boolean
    '''<summary> Experience points for success in performing this function.</summary>
    Public AdminScore As Integer
    ''' <summary>
    ''' The *Edit fields take effect only when Save copies them back. Until Edit has run they hold
    ''' zero and False, so Save on a fresh trick would clear the live settings.
    ''' </summary>
    Public IndexEdit As Integer, _
           EnabledEdit As Boolean

    Public BaseScoreEdit As Integer, _
           SearchBreakEdit As Boolean, _
           AdminScoreEdit As Integer, _
           MinLevelEdit As Integer

    ''' <summary>
    ''' All of these start False apart from CanDisable, and subclass constructors set them. TypeText
    ''' reads IsPlacement, IsElimination, IsSingleDigit and IsPattern.
    ''' </summary>
    Public IsSingle As Boolean, _
           IsPlacement As Boolean, _
           IsElimination As Boolean, _
           IsSingleDigit As Boolean, _
           IsPattern As Boolean, _
           AssumesUniqueness As Boolean, _
           CanDisable As Boolean

    Public Grid As Grid
    Public Code As String
    Public MinLevel As Integer

    ' Add the ability for the Solver to count tricks performed.
    ''' <summary> Internal tries counter to keep track of number of time trick has been tried. </summary>
    Private zzTries, zzCount As Integer

    ''' <summary> Returns the number of time trick has been tried. </summary>
    Public ReadOnly Property Tries() As Integer
        Get
            Return zzTries
        End Get
    End Property

    ''' <summary> Returns the number of time trick executed is found to work. </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return zzCount
        End Get
    End Property

    ''' <summary> Internal performance "timing" value that keeps track of the time spent in trick. </summary>
    Private zzTicks As Integer, zzStartTick As Integer

    ''' <summary> Returns the time spent performing the trick.  </summary>
    Public ReadOnly Property Ticks() As Integer
        Get
            Return zzTicks
        End Get
    End Property

    ''' <summary>
    ''' This form takes the tag tg, while the seven-argument form below uses the runtime type name,
    ''' such as "TwoStringKite". Both copy de into Enabled and DefaultEnabled and start Description
    ''' as the name.
    ''' </summary>
    Protected Sub New(ByVal g As Grid, ByVal n As Integer, ByVal nm As String, ByVal cd As String,
                      ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer, ByVal tg As String)
        Grid = g
        Index = n
        Name = nm
        Description = nm
        Tag = tg
        MinLevel = lv
        BaseScore = bs
        IsSingle = False
        IsPlacement = False
        IsElimination = False
        IsSingleDigit = False
        IsPattern = False
        AssumesUniqueness = False
        Enabled = de
        DefaultEnabled = de
        CanDisable = True
        Code = cd
    End Sub

    Protected Sub New(ByVal g As Grid, ByVal n As Integer, ByVal nm As String, ByVal cd As String,
                      ByVal bs As Integer, ByVal de As Boolean, ByVal lv As Integer)
        Grid = g
        Index = n
        Name = nm
        Description = nm
        Tag = Me.GetType.Name
        MinLevel = lv
        BaseScore = bs
        IsPlacement = False
        IsElimination = False
        IsSingleDigit = False
        IsPattern = False
        AssumesUniqueness = False
        Enabled = de
        DefaultEnabled = de
        CanDisable = True
        Code = cd
    End Sub

    Public Sub Edit()
        IndexEdit = Index
        EnabledEdit = Enabled
        BaseScoreEdit = BaseScore
        AdminScoreEdit = AdminScore
        SearchBreakEdit = SearchBreak
        MinLevelEdit = MinLevel
    End Sub
    Public Sub Save()
        Index = IndexEdit
        Enabled = EnabledEdit
        BaseScore = BaseScoreEdit
        AdminScore = AdminScoreEdit
        SearchBreak = SearchBreakEdit
        MinLevel = MinLevelEdit
    End Sub

    Public Property OptionsText() As String
        Get
            ' For index 3, enabled, base score 135, admin score 0, search break on and level 2,
            ' this gives "TrickTwoStringKite=3,True,135,0,True,2". SearchBreak comes before
            ' MinLevel.
            Return "Trick" & Me.GetType.Name & "=" & CStr(Index) & "," & Enabled.ToString() & "," & CStr(BaseScore) & "," & CStr(AdminScore) & "," & SearchBreak.ToString & "," & CStr(MinLevel)
        End Get
        Set(ByVal value As String)
            Dim V1, V2, V3, V4, V5, V6 As String

            ' The setter takes just the six values, in the getter's order. If the input is null or
            ' empty, or lacks any of the first five commas, it exits before assigning anything.
            If value Is Nothing Then Exit Property
            If value.Length = 0 Then Exit Property
            If value.IndexOf(",") < 0 Then Exit Property
            V1 = value.Substring(0, value.IndexOf(",")).Trim
            value = value.Substring(value.IndexOf(",") + 1).Trim
            If value.IndexOf(",") < 0 Then Exit Property
            V2 = value.Substring(0, value.IndexOf(",")).Trim
            value = value.Substring(value.IndexOf(",") + 1).Trim
            If value.IndexOf(",") < 0 Then Exit Property
            V3 = value.Substring(0, value.IndexOf(",")).Trim
            value = value.Substring(value.IndexOf(",") + 1).Trim
            If value.IndexOf(",") < 0 Then Exit Property
            V4 = value.Substring(0, value.IndexOf(",")).Trim
            value = value.Substring(value.IndexOf(",") + 1).Trim
            If value.IndexOf(",") < 0 Then Exit Property
            V5 = value.Substring(0, value.IndexOf(",")).Trim
            ' Everything after the fifth comma becomes V6, so a seventh field makes it non-numeric
            ' and MinLevel is kept.
            V6 = value.Substring(value.IndexOf(",") + 1).Trim

            ' Numeric values are assigned only when IsNumeric accepts them. Boolean.Parse throws
            ' for anything other than True or False in any letter case, and values assigned before
            ' the throw stay in place.
            If IsNumeric(V1) Then Index = Integer.Parse(V1)
            Enabled = Boolean.Parse(V2)
            If IsNumeric(V3) Then BaseScore = Integer.Parse(V3)
            If IsNumeric(V4) Then AdminScore = Integer.Parse(V4)
            If IsNumeric(V6) Then MinLevel = Integer.Parse(V6)
            SearchBreak = Boolean.Parse(V5)
        End Set
    End Property

    ''' <summary>IComparable implementation
    ''' Sorts by Index</summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' The cast fails for objects that are not tricks, so a list mixing other objects cannot be
        ' sorted this way.
        Return Index.CompareTo(CType(obj, Trick).Index)
    End Function

    ''' <summary>
    ''' IsSingleDigit and IsPattern matter only for eliminations that are not placements.
    ''' TwoStringKite's flags give "Single digit pattern elimination.", and no flags at all give
    ''' "Does nothing."
    ''' </summary>
    Public ReadOnly Property TypeText() As String
        Get
            Dim s As String = String.Empty
            If IsPlacement Then
                If IsElimination Then
                    s = "Digit placement with eliminations."
                Else
                    s = "Digit placement."
                End If
            Else ' Not a placement method
                If IsElimination Then
                    If IsSingleDigit Then
                        If IsPattern Then
                            s = "Single digit pattern elimination."
                        Else
                            s = "Single digit chain elimination."
                        End If
                    Else
                        If IsPattern Then
                            s = "Multiple digit pattern elimination."
                        Else
                            s = "Multiple digit chain elimination."
                        End If
                    End If
                Else
                    s = "Does nothing."
                End If
            End If
            Return s
        End Get
    End Property

    ''' <summary>Trick uses this function to reset its solver specific properties/fields\variables. </summary>
    Public Sub ResetSolver()
        zzTicks = 0
        zzTries = 0
        zzCount = 0
    End Sub

    ''' <summary>
    ''' The shown subclasses return True only after logging a step and eliminating candidates, and
    ''' Perform counts that as a success.
    ''' </summary>
    Protected MustOverride Function Performed() As Boolean

    ''' <summary>
    ''' Environment.TickCount is in milliseconds. zzTicks is added to on each call, so Ticks
    ''' holds the total duration since ResetSolver.
    ''' </summary>
    Public Function Perform() As Boolean
        ' Tries rises before Performed runs, so a call that throws still counts as a try but adds
        ' no ticks and no success.
        zzTries += 1
        zzStartTick = System.Environment.TickCount
        Perform = Performed()
        If Perform Then zzCount += 1
        ' Only the difference is added, so Ticks totals milliseconds across calls. A call shorter
        ' than the timer resolution can add 0.
        zzTicks += System.Environment.TickCount - zzStartTick
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
End Namespace
