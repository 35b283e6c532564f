Imports System.Reflection
Imports System.Runtime.InteropServices

' Windows Forms under Mono wants one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds the model the way Game does, and the Game window itself with a chosen command line.
''' </summary>
Public Module Helpers

    Public Const Easy As String = "530070000600195000098000060800060003400803001700020006060000280000419005000080079"
    Public Const Second As String = "300200000000107000706030500070009080900020004010800050009040301000702000000008006"
    Public Const Solution As String = "534678912672195348198342567859761423426853791713924856961537284287419635345286179"
    Public Const Third As String = "005902800000010000700308002302000405050000060406000301500603004000070000008501900"

    ''' <summary>
    ''' The givens as 81 digits, 0 for any other cell.
    ''' </summary>
    Public Function Givens(ByVal gd As Grid) As String
        Return String.Concat(gd.Cells.Select(Function(c) If(c.Status = CellStatus.Given, c.Contains.Symbol, "0")))
    End Function

    Public Function NewGrid() As Grid
        Return New Grid(Nothing, New CellSelection())
    End Function

    ''' <summary>
    ''' Enters the 81 characters of a puzzle as givens, digit by digit, as a user in setup mode does.
    ''' </summary>
    Public Sub EnterGivens(ByVal gd As Grid, ByVal puzzle As String)
        For i As Integer = 0 To 80
            If puzzle(i) <> "0"c Then gd.DoMove(gd.Cells(i), Numbers.Item(AscW(puzzle(i)) - AscW("1"c)))
        Next
    End Sub

    Public Function SetupGrid(ByVal puzzle As String) As Grid
        Dim gd As Grid = NewGrid()
        EnterGivens(gd, puzzle)
        Return gd
    End Function

    ''' <summary>
    ''' Sets up the puzzle and starts play mode, with every trick enabled when all is set.
    ''' </summary>
    Public Function PlayGrid(ByVal puzzle As String, Optional ByVal all As Boolean = False) As Grid
        Dim gd As Grid = SetupGrid(puzzle)
        If all Then
            For Each t As Tricks.Trick In gd.Tricks.Items
                t.Enabled = True
            Next
            gd.Tricks.Initialized()
        End If
        Assert.True(gd.StartPlayMode(LoadType.PlaySetup))
        Return gd
    End Function

    ''' <summary>
    ''' A Game whose puzzle was typed in setup mode and is now in play, with R6C3 selected.
    ''' </summary>
    Public Function PlayGame(ByVal puzzle As String) As Game
        Dim frm As Game = NewGame()
        Dim gd As Grid = Field(Of Grid)(frm, "Grid")
        EnterGivens(gd, puzzle)
        Invoke(frm, "ToPlayMode")
        gd.Selection.Select(gd.Locations(47))
        Return frm
    End Function

    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    ''' <summary>
    ''' Creates the main window as Program.Main does, with args after the program name on its
    ''' command line.
    ''' </summary>
    Public Function NewGame(ByVal ParamArray args() As String) As Game
        Dim argv As New List(Of String) From {"Sudoku.exe"}
        argv.AddRange(args)
        mono_runtime_set_main_args(argv.Count, argv.ToArray())
        Return New Game()
    End Function

    ''' <summary>
    ''' Reads a private field of a form, such as the window's Grid. WithEvents fields are properties.
    ''' </summary>
    Public Function Field(Of T)(ByVal frm As Object, ByVal name As String) As T
        Dim fi As FieldInfo = frm.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi IsNot Nothing Then Return CType(fi.GetValue(frm), T)
        Return CType(frm.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), T)
    End Function

    ''' <summary>
    ''' Calls one of a form's private methods, the way its menus, buttons and keys do.
    ''' </summary>
    Public Function Invoke(ByVal frm As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    ''' <summary>
    ''' Runs action while a timer closes every message box it puts up, and returns their texts.
    ''' </summary>
    Public Function MessagesOf(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using tm As New Timer()
            tm.Interval = 200
            AddHandler tm.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If f.GetType().Name <> "MessageBoxForm" Then Continue For
                                        texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                        f.Close()
                                    Next
                                End Sub
            tm.Start()
            action()
        End Using
        Return texts
    End Function

End Module
