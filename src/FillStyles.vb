' FillStyle ties a colour to a brush, a display name, an Index and a Special flag; a special style
' overrides normal backgrounds and digit colours in CellPainter. FillStyles builds the fixed set
' of eight styles from the option colours. CellPainter also uses Index as the markup bitmap row.
Imports System.Drawing
Public Class FillStyle

    Public Text As String
    Public Color As Color
    Public Brush As SolidBrush
    Public Special As Boolean
    Public Reverse As Boolean
    Public Index As Integer

    Public Sub New(ByVal color As Color, ByVal text As String, ByVal special As Boolean, ByVal ix As Integer)
        Me.Color = color
        Me.Brush = New System.Drawing.SolidBrush(color)
        Me.Text = text
        Me.Special = special
        Me.Reverse = False
        Me.Index = ix
    End Sub

End Class

Public Class FillStyles

    Public Normal As FillStyle
    Public Focus As FillStyle
    Public GroupA As FillStyle
    Public GroupB As FillStyle
    Public GroupC As FillStyle
    Public GroupD As FillStyle
    Public GroupE As FillStyle
    Public Target As FillStyle

    ''' <summary>
    ''' The Index values do not follow declaration order: Focus is 4, Target 5, GroupD 6 and GroupE
    ''' 7. Only Normal is not special, and only Target is marked Reverse.
    ''' </summary>
    Public Sub New(ByVal op As Options)
        Normal = New FillStyle(op.Colors.BackUser, "Normal", False, 0)
        Focus = New FillStyle(op.Colors.HintFocus, "Focus", True, 4)
        GroupA = New FillStyle(op.Colors.HintGroupA, "Group A", True, 1)
        GroupB = New FillStyle(op.Colors.HintGroupB, "Group B", True, 2)
        GroupC = New FillStyle(op.Colors.HintGroupC, "Group C", True, 3)
        Target = New FillStyle(op.Colors.HintTarget, "Target", True, 5)
        GroupD = New FillStyle(op.Colors.HintGroupD, "Group D", True, 6)
        GroupE = New FillStyle(op.Colors.HintGroupE, "Group E", True, 7)
        Target.Reverse = True
    End Sub

End Class
