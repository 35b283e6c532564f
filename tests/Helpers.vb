''' <summary>
''' Builds the model the way Game does, without a window, and starts the program itself.
''' </summary>
Public Module Helpers

    Public Function NewGrid() As Grid
        Return New Grid(Nothing, New CellSelection())
    End Function

    ''' <summary>
    ''' Enters the 81 characters of a puzzle as givens, digit by digit, as a user in setup mode does.
    ''' </summary>
    Public Function SetupGrid(ByVal puzzle As String) As Grid
        Dim gd As Grid = NewGrid()
        For i As Integer = 0 To 80
            Dim d As Integer = AscW(puzzle(i)) - AscW("1"c)
            If d >= 0 And d <= 8 Then gd.DoMove(gd.Cells(i), Numbers.Item(d))
        Next
        Return gd
    End Function

    ''' <summary>
    ''' Starts Sudoku.exe under Mono with the given arguments, as the README's start command does.
    ''' </summary>
    Public Function StartProgram(ByVal arguments As String) As Process
        Dim psi As New ProcessStartInfo("mono", Chr(34) & New Uri(GetType(Game).Assembly.CodeBase).LocalPath & Chr(34) & " " & arguments)
        psi.UseShellExecute = False
        Return Process.Start(psi)
    End Function

    ''' <summary>
    ''' Waits up to 30 seconds for a window whose title matches the pattern, then ends the program.
    ''' </summary>
    Public Function WaitForWindow(ByVal program As Process, ByVal pattern As String) As Boolean
        Try
            For i As Integer = 1 To 60
                Dim psi As New ProcessStartInfo("xdotool", "search --name " & Chr(34) & pattern & Chr(34))
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True
                Using p As Process = Process.Start(psi)
                    Dim found As String = p.StandardOutput.ReadToEnd()
                    p.WaitForExit()
                    If found.Trim.Length > 0 Then Return True
                End Using
                Threading.Thread.Sleep(500)
            Next
            Return False
        Finally
            program.Kill()
        End Try
    End Function

End Module
