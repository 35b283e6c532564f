''' <summary>
''' Enumerations for LED colors, mark sources, number display kinds and solver kinds, followed by a
''' layout class whose shared fields hold the pixel geometry of the 9x9 grid. SetMeasurements takes
''' the cell size from the options and walks across and then down the grid. It places each cell
''' border and each cell interior, and adds a separator after every third cell. It then derives the
''' overall size, the LED row below the grid and a color sample square. The computed fields keep
''' their defaults until SetMeasurements runs, so it must be called before they are read and again
''' whenever the cell size changes.
''' </summary>
Public Enum LedColor
    Off
    Green
    Orange
    Red
    Yellow
End Enum

Public Enum MarkSource
    Base
    Full
    User
End Enum

Public Enum NumberType
    Value
    Focus
    Watch
    Hatch
    Bars
    Stacks
    Color
    Pattern
End Enum

Public Enum SolverType
    None
    LinkDancer
    TemplateMapper
    RecursiveRows
    TrialAndError
End Enum

Public Class Dimensions
    ''' <summary>
    ''' Outer margin of the grid: every computed horizontal position builds on Left and every
    ''' vertical one on Top.
    ''' </summary>
    Public Shared Left As Integer = 4
    Public Shared Top As Integer = 4
    Public Shared Right As Integer
    Public Shared Bottom As Integer
    Public Shared Width As Integer
    Public Shared Height As Integer
    Public Shared LedsTop As Integer
    Public Shared ColorSampleRect As Rectangle

    Public Shared DlxSW As Integer = 20
    Public Shared DlxBW As Integer = 119
    Public Shared DlxCW As Integer = 11
    Public Shared DlxHH As Integer = 20
    Public Shared DlxCH As Integer = 86

    Public Shared CellBorderWidth As Integer = 1
    Public Shared BoxSeparatorWidth As Integer = 1
    Public Shared GridBorderWidth As Integer = 1

    Public Shared CellWidth As Integer
    Public Shared CellHeight As Integer

    ''' <summary>
    ''' Nine entries, indices 0 to 8, one per column. CellBorderLeft is where a column's border line
    ''' starts, and CellLeft is where its content starts, one border width further in.
    ''' </summary>
    Public Shared CellBorderLeft(8) As Integer
    Public Shared VerSeparator1Left As Integer
    Public Shared VerSeparator2Left As Integer

    Public Shared CellBorderTop(8) As Integer
    Public Shared HorSeparator1Top As Integer
    Public Shared HorSeparator2Top As Integer

    Public Shared CellLeft(8) As Integer
    Public Shared CellTop(8) As Integer

    Public Shared Sub SetMeasurements(ByVal options As Options)
        CellWidth = options.CellWidth
        CellHeight = options.CellHeight

        ' Each column advances by CellWidth from the previous border, and the box separators add
        ' BoxSeparatorWidth after columns 2 and 5. With the defaults and a CellWidth of 30:
        ' CellBorderLeft(0)=5, CellLeft(0)=6, VerSeparator1Left=95, CellBorderLeft(3)=96,
        ' VerSeparator2Left=186, CellBorderLeft(6)=187, Right=277 and Width=274.
        CellBorderLeft(0) = Left + GridBorderWidth
        CellLeft(0) = CellBorderLeft(0) + GridBorderWidth
        CellBorderLeft(1) = CellBorderLeft(0) + CellWidth
        CellLeft(1) = CellBorderLeft(1) + GridBorderWidth
        CellBorderLeft(2) = CellBorderLeft(1) + CellWidth
        CellLeft(2) = CellBorderLeft(2) + GridBorderWidth
        VerSeparator1Left = CellBorderLeft(2) + CellWidth
        CellBorderLeft(3) = VerSeparator1Left + BoxSeparatorWidth
        CellLeft(3) = CellBorderLeft(3) + GridBorderWidth
        CellBorderLeft(4) = CellBorderLeft(3) + CellWidth
        CellLeft(4) = CellBorderLeft(4) + GridBorderWidth
        CellBorderLeft(5) = CellBorderLeft(4) + CellWidth
        CellLeft(5) = CellBorderLeft(5) + GridBorderWidth
        VerSeparator2Left = CellBorderLeft(5) + CellWidth
        CellBorderLeft(6) = VerSeparator2Left + BoxSeparatorWidth
        CellLeft(6) = CellBorderLeft(6) + GridBorderWidth
        CellBorderLeft(7) = CellBorderLeft(6) + CellWidth
        CellLeft(7) = CellBorderLeft(7) + GridBorderWidth
        CellBorderLeft(8) = CellBorderLeft(7) + CellWidth
        CellLeft(8) = CellBorderLeft(8) + GridBorderWidth
        Right = CellBorderLeft(8) + CellWidth
        ' Width runs from Left to the far side of the closing grid border.
        Width = Right + GridBorderWidth - Left

        ' Rows mirror the column calculation above using CellHeight, so a change to one sequence
        ' usually needs the same change in the other.
        CellBorderTop(0) = Top + GridBorderWidth
        CellTop(0) = CellBorderTop(0) + GridBorderWidth
        CellBorderTop(1) = CellBorderTop(0) + CellHeight
        CellTop(1) = CellBorderTop(1) + GridBorderWidth
        CellBorderTop(2) = CellBorderTop(1) + CellHeight
        CellTop(2) = CellBorderTop(2) + GridBorderWidth
        HorSeparator1Top = CellBorderTop(2) + CellHeight
        CellBorderTop(3) = HorSeparator1Top + BoxSeparatorWidth
        CellTop(3) = CellBorderTop(3) + GridBorderWidth
        CellBorderTop(4) = CellBorderTop(3) + CellHeight
        CellTop(4) = CellBorderTop(4) + GridBorderWidth
        CellBorderTop(5) = CellBorderTop(4) + CellHeight
        CellTop(5) = CellBorderTop(5) + GridBorderWidth
        HorSeparator2Top = CellBorderTop(5) + CellHeight
        CellBorderTop(6) = HorSeparator2Top + BoxSeparatorWidth
        CellTop(6) = CellBorderTop(6) + GridBorderWidth
        CellBorderTop(7) = CellBorderTop(6) + CellHeight
        CellTop(7) = CellBorderTop(7) + GridBorderWidth
        CellBorderTop(8) = CellBorderTop(7) + CellHeight
        CellTop(8) = CellBorderTop(8) + GridBorderWidth
        Bottom = CellBorderTop(8) + CellHeight
        Height = Bottom + GridBorderWidth - Top
        ' The LED row starts 8 pixels below the grid's bottom border, and the 16 by 16 color
        ' sample sits on that row at x=4, the same offset as the default Left.
        LedsTop = Bottom + GridBorderWidth + 8

        ColorSampleRect = New Rectangle(4, LedsTop, 16, 16)
    End Sub
End Class
