' Loads puzzles from web pages into the grid and connects the game's menu items to their actions.
' Each web loader follows the same sequence. MustWait blocks re-entry, and the view and hint are
' reset. Grid.ProcessRunning is raised while the page is read, and the text is reduced to an
' 81-character puzzle string. Only a Puzzle whose Format is not Invalid is pasted with a title and
' followed by SetMenuForMode, and the cleanup after each Try block runs whether loading worked or
' threw. Most menu items come in A and C pairs that share one handler, usually bracketing grid
' work between MustWait and EndWait before setting redraw flags. The hint handlers share ShowHint,
' and SolveUptoLevel replays hints onto the grid up to a level limit.
Imports System.Drawing.Drawing2D

Partial Public Class Game
    Inherits System.Windows.Forms.Form

#Region "Members"

#End Region

#Region "Open"

    ''' <summary>
    ''' Loads a puzzle through Internet.GetWebPage and passes the page's first entry straight to
    ''' Puzzle, so no scraping is done here.
    ''' </summary>
    Private Sub OpenNightmare()
        ' MustWait returning True means another action is in progress, so the method leaves
        ' without touching the grid; otherwise EndWait must be reached below to release it.
        If MustWait("Open Nightmare") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            ' ProcessRunning stays raised for the whole download and parse, and is lowered after
            ' the Try block so it is reset even when an exception is shown.
            Grid.ProcessRunning = True
            Refresh()

            ' Web puzzles are always loaded as the standard variation, whatever variation was
            ' active before.
            ChangeVariation(Variation.Standard)

            Dim page As WebPage = Internet.GetWebPage("http://www.dailygrid.example/getdaily.php")

            ' When the page failed to read or is empty, nothing is pasted and no message is shown;
            ' the method simply falls through to the cleanup.
            If page.ReadOK And page.Count > 0 Then
                ShowMessage("Web page found. Reading puzzle data...")
                Dim puzzle As New Puzzle(page(0))
                ' A puzzle string that Puzzle rejects is dropped silently, leaving the current
                ' grid as it was apart from the earlier reset.
                If puzzle.Format <> PuzzleFormat.Invalid Then
                    Grid.PasteFromString(puzzle, "Nightmare " & ThisDate)
                    SetMenuForMode()
                End If
            End If

        Catch ex As Exception
            ' Any network or parsing exception ends loading here; control then continues to the
            ' same cleanup as a successful load.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open Nightmare")
        End Try

        ' The cleanup order is the same in every loader: clear the running flag, release the wait,
        ' clear the status message, then do a full redraw.
        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Reads a whole page, pulls one character from each input tag in document order, and
    ''' rearranges the 81 values from box order into row order before pasting.
    ''' </summary>
    Private Sub OpenPony()
        If MustWait("Open Pony") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            Grid.ProcessRunning = True
            Refresh()

            ChangeVariation(Variation.Standard)

            Dim url As String = "http://www.dailygrid.example/pony.php?pf=1"

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Dim line As String = ""
            Using response As System.Net.WebResponse = request.GetResponse()
                ' The response is decoded as UTF-8; the reader is closed explicitly at the end of
                ' the Using block, while the response itself is disposed by Using.
                Dim reader As IO.StreamReader = New IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))
                Dim text As String = reader.ReadToEnd()
                ' Splitting on '<', CR and LF breaks the markup into pieces, so each input tag
                ' becomes a piece that starts with the word "input".
                Dim tmp() As String = text.Split(New Char() {ChrW(60), vbCr, vbLf}) 'Read Puzzle 

                For Each itm As String In tmp
                    If itm.StartsWith("input") Then 'Data starts with <input..
                        ' Takes the single character that follows value=" in the tag; an empty
                        ' value yields the closing quote, which is not numeric and is stored as
                        ' "0".
                        itm = itm.Substring(itm.IndexOf("value=""") + 7, 1)
                        ' Only a digit is kept as a given; anything else counts as an empty cell,
                        ' so each input tag adds exactly one character to line.
                        If IsNumeric(itm) Then
                            line += itm 'Collect givens 
                        Else
                            line += "0"
                        End If
                    End If
                Next

                ' Pasting happens only when exactly 81 input tags were found; any other count
                ' skips the puzzle without a message.
                If line.Length = 81 Then
                    ' The source lists cells box by box, nine per box, in row order inside each
                    ' box. Each output row takes three characters from each of three boxes. Output
                    ' row 0 is source 0-2, 9-11 and 18-20, the top rows of boxes 0, 1 and 2.
                    ' Output row 3 starts at source 27, the top row of box 3. For example, output
                    ' cell 9 (row 1, column 0) comes from source 3.
                    line = line.Substring(0, 3) _
                    & line.Substring(9, 3) _
                    & line.Substring(18, 3) _
                    & line.Substring(3, 3) _
                    & line.Substring(12, 3) _
                    & line.Substring(21, 3) _
                    & line.Substring(6, 3) _
                    & line.Substring(15, 3) _
                    & line.Substring(24, 3) _
                    & line.Substring(27, 3) _
                    & line.Substring(36, 3) _
                    & line.Substring(45, 3) _
                    & line.Substring(30, 3) _
                    & line.Substring(39, 3) _
                    & line.Substring(48, 3) _
                    & line.Substring(33, 3) _
                    & line.Substring(42, 3) _
                    & line.Substring(51, 3) _
                    & line.Substring(54, 3) _
                    & line.Substring(63, 3) _
                    & line.Substring(72, 3) _
                    & line.Substring(57, 3) _
                    & line.Substring(66, 3) _
                    & line.Substring(75, 3) _
                    & line.Substring(60, 3) _
                    & line.Substring(69, 3) _
                    & line.Substring(78, 3)

                    Dim puzzle As New Puzzle(line)
                    If puzzle.Format <> PuzzleFormat.Invalid Then
                        Grid.PasteFromString(puzzle, "One-Trick Pony " & ThisDate())
                        SetMenuForMode()
                    End If
                End If

                ' Closing the reader here happens only on the normal path; if parsing throws, the
                ' Using block still disposes the response.
                reader.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open Pony")
        End Try

        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Fetches a rated puzzle whose level number is put into the request, and treats the first line
    ''' of the response as the puzzle string.
    ''' </summary>
    Private Sub OpenLite(ByVal lvl As Integer)
        If MustWait("Open Lite") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            Grid.ProcessRunning = True
            Refresh()

            ChangeVariation(Variation.Standard)

            ' The level goes into the query unchanged, so the server decides what a value outside
            ' 0 to 3 returns.
            Dim url = "http://www.dailygrid.example/getdailyrated.php?do=667&rate=" & lvl.ToString

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Using response As System.Net.WebResponse = request.GetResponse()
                Dim reader As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))
                Dim line As String

                Dim title As String = "Lite " & ThisDate() & " "
                ' Levels 0 to 3 map to the four names; any other level leaves the title ending in
                ' the date and a trailing space.
                Select Case lvl
                    Case 0
                        title += "Mild"
                    Case 1
                        title += "Modest"
                    Case 2
                        title += "Mean"
                    Case 3
                        title += "Maniac"
                End Select

                ' Only the first line is read; an empty response gives Nothing and skips pasting.
                line = reader.ReadLine()
                If Not line Is Nothing Then
                    Dim puzzle As New Puzzle(line)
                    If puzzle.Format <> PuzzleFormat.Invalid Then
                        Grid.PasteFromString(puzzle, title)
                        SetMenuForMode()
                    End If
                End If

                reader.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open Lite")
        End Try

        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Fetches today's page for a level code and scans it line by line for the script line that
    ''' holds the unsolved grid.
    ''' </summary>
    Private Sub OpenAU(ByVal lvl As String)
        If MustWait("Open AU") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            Grid.ProcessRunning = True
            Refresh()

            ChangeVariation(Variation.Standard)

            ' The level code is followed by day, month and year without zero padding, separated by
            ' hyphens, so the 7th of March gives 7-3 before the year.
            Dim url As String = "http://www.sudoku.com.au/" & lvl & Today.Day & "-" & Today.Month & "-" & Today.Year & "-sudoku.aspx"
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Using response As System.Net.WebResponse = request.GetResponse()
                Dim reader As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))
                Dim text As String
                Dim title As String = "AU " & ThisDate() & " "
                ' The four known codes give readable level names; any other code leaves only the
                ' date and a trailing space in the title.
                Select Case lvl
                    Case "5E"
                        title += "Easy"
                    Case "3M"
                        title += "Medium"
                    Case "2H"
                        title += "Hard"
                    Case "1V"
                        title += "Tough"
                End Select

                text = reader.ReadLine()
                Dim line As String = Nothing
                While Not text Is Nothing
                    ' Leading blanks are trimmed before the prefix test, so indentation in the
                    ' page does not hide the grid line.
                    If text.Trim.StartsWith("var iGridUnsolved=") Then
                        ' Everything after the first "(" has its commas removed, and the first 81
                        ' remaining characters become the puzzle. For example, "(0,3,0,..." turns
                        ' into "030...". If fewer than 81 characters remain, Substring throws and
                        ' the Catch shows the error.
                        line = text.Substring(text.IndexOf("(") + 1).Replace(",", "").Substring(0, 81)
                        ' Setting text to Nothing ends the loop at the first matching line, so
                        ' later lines are never read.
                        text = Nothing
                    Else
                        text = reader.ReadLine()
                    End If
                End While
                If Not line Is Nothing Then
                    Dim puzzle As New Puzzle(line)
                    If puzzle.Format <> PuzzleFormat.Invalid Then
                        Grid.PasteFromString(puzzle, title)
                        SetMenuForMode()
                    End If
                End If

                reader.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open AU")
        End Try

        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Reads the daily or weekly page line by line, building the title from two heading lines and
    ''' the grid from one character per table cell line.
    ''' </summary>
    Private Sub OpenMepham(ByVal weekly As Boolean)
        If MustWait("Open Mepham") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            Grid.ProcessRunning = True
            Refresh()

            ChangeVariation(Variation.Standard)

            Dim line As String

            Dim url As String = "http://www.sudoku.org.uk/daily.asp"
            ' The weekly flag only swaps the page read; the parsing below also changes how the
            ' title is built.
            If weekly Then url = "http://www.sudoku.org.uk/WeeklySudoku.asp"

            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Using response As System.Net.WebResponse = request.GetResponse()
                Dim reader As IO.StreamReader = New IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))
                Dim title As String = ""
                Dim text As String
                line = ""
                text = reader.ReadLine
                While Not text Is Nothing
                    ' The heading line loses its opening span with the "#" and its closing
                    ' ":</span><br>", and what remains follows "MM ".
                    If text.StartsWith("<span class=""newtitle"">") Then
                        title = "MM " & text.Replace("<span class=""newtitle"">#", "").Replace(":</span><br>", "")
                        If weekly Then
                            ' For the weekly page, the title is cut just after the text before "
                            ' to ", keeping one trailing space, so "MM A to B" becomes "MM A ".
                            If title.IndexOf(" to ") > 0 Then
                                title = title.Substring(0, title.IndexOf(" to ") + 1)
                            End If
                        End If
                    End If
                    ' The second heading appends the level: always "Extreme" for the weekly page,
                    ' otherwise a word taken from the daily heading.
                    If text.StartsWith("<span class=""newtitleG"">") Then
                        If weekly Then
                            title += "Extreme"
                        Else
                            ' For the daily page the text after " - " is kept, and its first word
                            ' is found by searching for a space from index 4. "Tough one" gives
                            ' "(Tough)". A first word shorter than four characters would carry on
                            ' to the next space.
                            text = text.Substring(text.IndexOf(" - ") + 3)
                            title += "(" & text.Substring(0, text.IndexOf(" ", 4)) & ")"
                        End If
                    End If
                    ' Each cell line contributes the character just before its "</td>", so a digit
                    ' becomes a given and anything else an empty cell.
                    If text.StartsWith("<td class=""InnerTDone""") Then
                        text = text.Substring(text.IndexOf("</td>") - 1, 1)
                        If IsNumeric(text) Then
                            line += text
                        Else
                            line += "0"
                        End If
                    End If
                    ' Reading stops as soon as 81 cells are collected, so any later cell lines are
                    ' ignored.
                    If line.Length = 81 Then
                        text = Nothing
                    Else
                        text = reader.ReadLine
                    End If
                End While

                ' Unlike the other scrapers, a puzzle is built even when the stream ended before
                ' 81 cells were found; Puzzle.Format then decides whether it is pasted.
                Dim puzzle As New Puzzle(line)
                If puzzle.Format <> PuzzleFormat.Invalid Then
                    Grid.PasteFromString(puzzle, title)
                    SetMenuForMode()
                End If

                reader.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open Internet Sudoku")
        End Try

        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Requests the page for a level number from 1 to 6 and reads the value of each input tag whose
    ''' line mentions "cell", one character per cell.
    ''' </summary>
    Private Sub OpenPlayr(ByVal lvl As Integer)
        If MustWait("Open Playr") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            Grid.ProcessRunning = True
            Refresh()

            ChangeVariation(Variation.Standard)

            Dim line As String

            Dim url As String = "http://www.playr.co.uk/sudoku/index.php?noflash=1&class=" + lvl.ToString
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Using response As System.Net.WebResponse = request.GetResponse()
                Dim reader As IO.StreamReader = New IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))

                Dim title As String = "Playr " & ThisDate() & " "
                Select Case lvl
                    Case 1
                        title += "Easy"
                    Case 2
                        title += "Medium"
                    Case 3
                        title += "Hard"
                    Case 4
                        title += "Very Hard"
                    Case 5
                        title += "Fiendish"
                    Case 6
                        title += "Extreme"
                End Select

                line = ""
                Dim text As String = reader.ReadLine
                While Not text Is Nothing
                    ' A line needs both an input tag and the word "cell" after position 0 to
                    ' count, which skips other form inputs on the page.
                    If text.IndexOf("<input") >= 0 Then
                        If text.IndexOf("cell") > 0 Then
                            ' The first value=" on the line is used, so one line yields at most
                            ' one cell even if it holds several inputs.
                            text = text.Substring(text.IndexOf("value=""") + 7, 1)
                            If IsNumeric(text) Then
                                line += text
                            Else
                                line += "0"
                            End If
                        End If
                    End If
                    ' Reading stops at 81 cells; a shorter page still reaches the Puzzle
                    ' constructor below.
                    If line.Length = 81 Then
                        text = Nothing
                    Else
                        text = reader.ReadLine
                    End If
                End While

                Dim puzzle As New Puzzle(line)
                If puzzle.Format <> PuzzleFormat.Invalid Then
                    Grid.PasteFromString(puzzle, title)
                    SetMenuForMode()
                End If

                reader.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open Internet Sudoku")
        End Try

        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Requests a level number from 1 to 6 for today's date and takes the puzzle from one hidden
    ''' input, 81 characters long.
    ''' </summary>
    Private Sub OpenBrainBashers(ByVal lvl As Integer)
        If MustWait("Open BrainBashers") Then Return

        Try
            StatusMessage = "Opening puzzle from the Internet..."
            HintVisible = False
            ResetView()
            Grid.ProcessRunning = True
            Refresh()

            ChangeVariation(Variation.Standard)

            Dim line As String

            ' The date is written as year, then two-digit month and two-digit day, so the 7th of
            ' March becomes the year followed by 0307.
            Dim url As String = "http://www.brainbashers.com/showsudoku.asp?diff=" + lvl.ToString & "&date=" & Date.Today.Year.ToString & Date.Today.Month.ToString("00") & Date.Today.Day.ToString("00")
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Using response As System.Net.WebResponse = request.GetResponse()
                Dim reader As IO.StreamReader = New IO.StreamReader(response.GetResponseStream(), System.Text.Encoding.GetEncoding("utf-8"))

                Dim title As String = "BB " & ThisDate() & " "
                Select Case lvl
                    Case 1
                        title += "Very Easy"
                    Case 2
                        title += "Easy"
                    Case 3
                        title += "Medium"
                    Case 4
                        title += "Hard"
                    Case 5
                        title += "Very Hard"
                    Case 6
                        title += "Super Hard"
                End Select

                line = ""
                Dim text As String = reader.ReadLine
                While Not text Is Nothing
                    ' Only the hidden input with id "cq" holds the grid; the prefix must match
                    ' exactly, including attribute order and quoting.
                    If text.StartsWith("<input type=""hidden"" id=""cq""") Then
                        ' The 81 characters after value=" are taken as they are, with no digit
                        ' check here. A value running short of 81 characters makes Substring throw
                        ' into the Catch.
                        line = text.Substring(text.IndexOf("value=""") + 7, 81)
                    End If
                    ' Once the hidden field is found, line holds 81 characters and the loop ends;
                    ' if it never appears, line stays empty.
                    If line.Length = 81 Then
                        text = Nothing
                    Else
                        text = reader.ReadLine
                    End If
                End While

                Dim puzzle As New Puzzle(line)
                If puzzle.Format <> PuzzleFormat.Invalid Then
                    Grid.PasteFromString(puzzle, title)
                    SetMenuForMode()
                End If

                reader.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Open Internet Sudoku")
        End Try

        Grid.ProcessRunning = False
        EndWait()
        ClearMessage()
        DoRedraw(True)
    End Sub

#End Region

#Region "Menu"

    ''' <summary>
    ''' Each menu handler serves both the A and the C copy of its item, so both menus stay in step
    ''' with one code path.
    ''' </summary>
    Private Sub MenuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McNewA.Click, McNewC.Click
        NewGame()
    End Sub

    Private Sub MenuRandom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRandom1A.Click, McRandom1C.Click
        GenerateRandom(Difficulty.Easy)
    End Sub

    Private Sub MenuRandom2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRandom2A.Click, McRandom2C.Click
        GenerateRandom(Difficulty.Moderate)
    End Sub

    Private Sub MenuRandom3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRandom3A.Click, McRandom3C.Click
        GenerateRandom(Difficulty.Tough)
    End Sub

    Private Sub MenuRandom4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRandom4A.Click, McRandom4C.Click
        GenerateRandom(Difficulty.Hard)
    End Sub

    Private Sub MenuRandom5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRandom5A.Click, McRandom5C.Click
        GenerateRandom(Difficulty.Unfair)
    End Sub

    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McOpenA.Click, McOpenC.Click
        OpenFile(Nothing)
    End Sub

    Private Sub MenuAppend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McAppendA.Click, McAppendC.Click
        AppendFile(Nothing)
    End Sub

    ''' <summary>
    ''' The four recent-file items open slots 0 to 3 of Recent.FileName.
    ''' </summary>
    Private Sub MenuMRU0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McMRU0A.Click, McMRU0C.Click
        OpenFile(Recent.FileName(0))
    End Sub

    Private Sub MenuMRU1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McMRU1A.Click, McMRU1C.Click
        OpenFile(Recent.FileName(1))
    End Sub

    Private Sub MenuMRU2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McMRU2A.Click, McMRU2C.Click
        OpenFile(Recent.FileName(2))
    End Sub

    Private Sub MenuMRU3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McMRU3A.Click, McMRU3C.Click
        OpenFile(Recent.FileName(3))
    End Sub

    ''' <summary>
    ''' Navigate moves by a signed step, +1 for the next puzzle and -1 for the previous one.
    ''' </summary>
    Private Sub MenuNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McNextA.Click, McNextC.Click
        Navigate(1)
    End Sub

    Private Sub MenuPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPrevA.Click, McPrevC.Click
        Navigate(-1)
    End Sub

    Private Sub MenuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSaveA.Click, McSaveC.Click
        Save()
    End Sub

    Private Sub MenuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSaveAsA.Click, McSaveAsC.Click
        SaveAs()
    End Sub

    ''' <summary>
    ''' The properties dialog runs inside the MustWait and EndWait bracket, so other actions stay
    ''' blocked while it is open.
    ''' </summary>
    Private Sub MenuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPropertiesA.Click, McPropertiesC.Click
        If MustWait("Main.Properties") Then Return

        Dim frm As New EditProperties(Grid)
        ' Only an OK result enables McSaveA; Cancel leaves the menus untouched.
        If frm.ShowDialog(Me) = DialogResult.OK Then
            McSaveA.Enabled = True
        End If

        EndWait()
    End Sub

    Private Sub MenuClassify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRateFileA.Click, McRateFileC.Click

        ClassifyCollection()
    End Sub

    Private Sub MenuCanonicalize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McCanonicalFileA.Click, McCanonicalFileC.Click
        CanonicalizeCollection()
    End Sub

    Private Sub MenuQuickSolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McQuickSolveA.Click, McQuickSolveC.Click
        QuickSolveCollection()
    End Sub

    Private Sub MenuOptimizeFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McOptimizeFileA.Click, McOptimizeFileC.Click
        OptimizeFile()
    End Sub

    Private Sub MenuStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McStandardA.Click, McStandardC.Click
        SetVariation(Variation.Standard)
    End Sub

    Private Sub MenuDiagonals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McDiagonalsA.Click, McDiagonalsC.Click
        SetVariation(Variation.Diagonals)
    End Sub

    Private Sub MenuWindoku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McWindokuA.Click, McWindokuC.Click
        SetVariation(Variation.Windoku)
    End Sub

    ''' <summary>
    ''' WindokuX and CloverX handle only the A menu item, unlike the other variations, which handle
    ''' both copies.
    ''' </summary>
    Private Sub McWindokuX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McWindokuXA.Click
        SetVariation(Variation.WindokuX)
    End Sub

    Private Sub MenuDG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McDisjointA.Click, McDisjointC.Click
        SetVariation(Variation.Disjoint)
    End Sub

    Private Sub MenuCenterDot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McCenterDotA.Click, McCenterDotC.Click
        SetVariation(Variation.CenterDot)
    End Sub

    Private Sub MenuAsterisk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McAsteriskA.Click, McAsteriskC.Click
        SetVariation(Variation.Asterisk)
    End Sub

    Private Sub MenuClover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McCloverA.Click, McCloverC.Click
        SetVariation(Variation.Clover)
    End Sub

    Private Sub McCloverX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McCloverXA.Click
        SetVariation(Variation.CloverX)
    End Sub

    Private Sub MenuSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSetupA.Click, McSetupC.Click
        ToSetupMode()
    End Sub

    Private Sub MenuPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPlayA.Click, McPlayC.Click
        ToPlayMode()
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McExitA.Click, McExitC.Click
        ' Wait is tested directly instead of through MustWait, so there is no EndWait to pair
        ' with, and the form closes only when no action is running.
        If Not Wait Then Close()
    End Sub

    ''' <summary>
    ''' The two pen items toggle each other. The active pen's item is disabled in both menus and the
    ''' other pen's item is enabled, so only a switch to the other pen can be chosen.
    ''' </summary>
    Private Sub MenuPen1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPen1A.Click, McPen1C.Click
        If MustWait("Select Pen 1") Then Return
        Grid.FillMode = DrawMode.Pen1
        McPen1A.Enabled = False
        McPen2A.Enabled = True
        McPen1C.Enabled = False
        McPen2C.Enabled = True
        EndWait()
        DoRedrawSelection = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    Private Sub MenuPen2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPen2A.Click, McPen2C.Click
        If MustWait("Select Pen 2") Then Return
        Grid.FillMode = DrawMode.Pen2
        McPen1A.Enabled = True
        McPen2A.Enabled = False
        McPen1C.Enabled = True
        McPen2C.Enabled = False
        EndWait()
        DoRedrawSelection = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    ''' <summary>
    ''' Undo, Redo, Erase and Confirm change cell contents. After EndWait they mark the grid, LEDs
    ''' and status as dirty and call DoRedraw(False).
    ''' </summary>
    Private Sub MenuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McUndoA.Click, McUndoC.Click
        If MustWait("Undo") Then Return
        Grid.Undo()
        EndWait()
        DoRedrawGrid = True
        DoRedrawLeds = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    Private Sub MenuRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRedoA.Click, McRedoC.Click
        If MustWait("Redo") Then Return
        Grid.Redo()
        EndWait()
        DoRedrawGrid = True
        DoRedrawLeds = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    Private Sub MenuRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McRestartA.Click, McRestartC.Click
        RestartGame(False)
    End Sub

    Private Sub MenuErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McEraseA.Click, McEraseC.Click
        If MustWait("Erase") Then Return
        Grid.ErasePencil()
        EndWait()
        DoRedrawGrid = True
        DoRedrawLeds = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    Private Sub MenuConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McConfirmA.Click, McConfirmC.Click
        If MustWait("Confirm") Then Return
        Grid.ConfirmPencil()
        EndWait()
        DoRedrawGrid = True
        DoRedrawLeds = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    ''' <summary>
    ''' Wraps copied text for the forum style checked in the menu. McTagsPhpBBA is tested first and
    ''' wins if both are checked. For example, "123" becomes "[code]123[/code]". With neither
    ''' checked, the text is returned unchanged.
    ''' </summary>
    Private Function AddTags(ByVal src As String) As String
        If McTagsPhpBBA.Checked Then
            Return "[code]" & src & "[/code]"
        ElseIf McTagsDiscussA.Checked Then
            Return "\0{\font{courier,\pre{" & src & "}}}"
        Else
            Return src
        End If
    End Function

    Private Sub CopyGivens(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyA.Click, McCopyC.Click
        ' Passing True to SetDataObject keeps the text on the clipboard after the program exits;
        ' SetMenuForClipBoard(True) updates the paste menus for puzzle text.
        Clipboard.SetDataObject(AddTags(Grid.GetStringCopy(CopyDataType.Givens)), True)
        SetMenuForClipBoard(True)
    End Sub

    Private Sub CopyFilled(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyFilledA.Click, McCopyFilledC.Click
        Clipboard.SetDataObject(AddTags(Grid.GetStringCopy(CopyDataType.Filled)), True)
        SetMenuForClipBoard(True)
    End Sub

    Private Sub CopyMarks(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyMarksA.Click, McCopyMarksC.Click
        Clipboard.SetDataObject(AddTags(Grid.GetCandidateCopy), True)
        SetMenuForClipBoard(True)
    End Sub

    ''' <summary>
    ''' The RN, CN and log copies are not puzzle text, so the cached clipboard format is set to
    ''' Invalid and the cached puzzle cleared before the paste menus are updated with False.
    ''' </summary>
    Private Sub CopyRN(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyRNA.Click
        Clipboard.SetDataObject(AddTags(Grid.GetRNCopy), True)
        ClipboardDataFormat = ClipboardFormat.Invalid
        ClipBoardSinglePuzzle = Nothing
        SetMenuForClipBoard(False)
    End Sub

    Private Sub CopyCN(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyCNA.Click
        Clipboard.SetDataObject(AddTags(Grid.GetCNCopy), True)
        ClipboardDataFormat = ClipboardFormat.Invalid
        ClipBoardSinglePuzzle = Nothing
        SetMenuForClipBoard(False)
    End Sub

    Private Sub CopySolution(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopySolutionA.Click, McCopySolutionC.Click
        Clipboard.SetDataObject(AddTags(Grid.GetStringCopy(CopyDataType.Solution)), True)
        SetMenuForClipBoard(True)
    End Sub

    Private Sub CopyMerged(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyMergedA.Click, McCopyMergedC.Click
        Clipboard.SetDataObject(AddTags(Grid.GetStringCopy(CopyDataType.Merged)), True)
        SetMenuForClipBoard(True)
    End Sub

    ''' <summary>
    ''' Builds the short log as the window caption followed by one line per round that has a log
    ''' item, using each item's Text.
    ''' </summary>
    Private Sub CopyLogShort(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyLogShortA.Click, McCopyLogShortC.Click
        Dim text As String = Me.Text
        ' Rounds is read from index 1 to Count, so its Item is 1-based; rounds without a log item
        ' add no line.
        For n As Integer = 1 To Grid.Rounds.Count
            Dim rnd As Round = Grid.Rounds.Item(n)
            If Not rnd.LogItem Is Nothing Then
                text += Environment.NewLine & rnd.LogItem.Text
            End If
        Next
        Clipboard.SetDataObject(text, True)
        ClipboardDataFormat = ClipboardFormat.Invalid
        ClipBoardSinglePuzzle = Nothing
        SetMenuForClipBoard(False)
    End Sub

    ''' <summary>
    ''' Same as the short log, but each line is the log item's longer Description.
    ''' </summary>
    Private Sub CopyLogLong(ByVal sender As Object, ByVal e As System.EventArgs) Handles McCopyLogLongA.Click, McCopyLogLongC.Click
        Dim text As String = Me.Text
        For n As Integer = 1 To Grid.Rounds.Count
            Dim rnd As Round = Grid.Rounds.Item(n)
            If Not rnd.LogItem Is Nothing Then
                text += Environment.NewLine & rnd.LogItem.Description
            End If
        Next
        Clipboard.SetDataObject(text, True)
        ClipboardDataFormat = ClipboardFormat.Invalid
        ClipBoardSinglePuzzle = Nothing
        SetMenuForClipBoard(False)
    End Sub

    Private Sub MenuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPasteA.Click, McPasteC.Click
        Paste()
    End Sub

    Private Sub MenuPasteReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPasteReplaceA.Click, McPasteReplaceC.Click
        PasteReplace()
    End Sub

    Private Sub MenuPasteAppend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McPasteAppendA.Click, McPasteAppendC.Click
        PasteAppend()
    End Sub

    ''' <summary>
    ''' Shows a hint on screen without calling DoRedraw itself, so callers must redraw afterwards.
    ''' </summary>
    Private Sub ShowHint(ByVal hint As Round)
        ' When the hint places one number, an active Watch or Color tool is switched to that
        ' number, and only when its value differs.
        If hint.LogItem.SingleNumber.IsFilled Then
            If Tools.Current = ToolType.Watch Then
                If Tools.Value <> hint.LogItem.SingleNumber Then
                    Tools.SelectTool(ToolType.Watch, hint.LogItem.SingleNumber)
                End If
            End If
            If Tools.Current = ToolType.Color Then
                If Tools.Value <> hint.LogItem.SingleNumber Then
                    Tools.SelectTool(ToolType.Color, hint.LogItem.SingleNumber)
                End If
            End If
        End If
        CurrentDesc = hint.LogItem.Description
        ' Cells are selected only in the normal grid view, but the highlights are applied in every
        ' view.
        If Grid.View = GridView.Normal Then Selection.SelectRange(hint.Highlights.GetHintCells)
        hint.Highlights.Apply(Grid)
        HintVisible = True
        ' The description pane is marked for redraw only while it is visible; the grid and LEDs
        ' are always marked.
        If DescBox.Visible Then DoRedrawDesc = True
        DoRedrawGrid = True
        DoRedrawLeds = True
    End Sub

    ''' <summary>
    ''' A vague hint only puts the round's VagueHint text in the status bar, applying no highlights
    ''' and leaving HintVisible unchanged.
    ''' </summary>
    Private Sub MenuVagueHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McVagueHintA.Click, McVagueHintC.Click
        If MustWait("Vague Hint") Then Return
        Dim hint As Round = Grid.NextHint
        If hint Is Nothing Then
            ShowMessage("No more hints")
            EndWait()
            Return
        End If
        StatusMessage = hint.VagueHint
        EndWait()
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    ''' <summary>
    ''' Shows the next hint fully, then syncs the status bar and the rounds list with it.
    ''' </summary>
    Private Sub MenuHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McHintA.Click, McHintC.Click
        If MustWait("Hint") Then Return
        Dim hint As Round = Grid.NextHint
        If hint Is Nothing Then
            ShowMessage("No more hints")
            EndWait()
            Return
        End If
        ShowHint(hint)
        ' When the log is shown and McAnalyzeA is checked, the status text is cleared instead of
        ' repeating the hint's Text.
        If ShowLog And McAnalyzeA.Checked Then
            StatusMessage = Nothing
        Else
            StatusMessage = hint.LogItem.Text
        End If
        EndWait()
        ' The rounds list moves to the hint's index only while it is visible.
        If RoundsBox.Visible Then
            RoundsBox.MoveToIndex(hint.Index)
            DoRedrawRounds = True
        End If
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

    Private Sub MenuSingles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles McSinglesA.Click, McSinglesC.Click
        If MustWait("Solve All Singles") Then Return
        ClearHighlight()
        Grid.SolveAllSingles()
        EndWait()
        DoRedraw(True)
    End Sub

    ''' <summary>
    ''' Applies hints one after another until none is left or the next one needs a trick above the
    ''' given level.
    ''' </summary>
    Private Sub SolveUptoLevel(ByVal level As Integer)
        If MustWait("Solve Upto Level") Then Return
        ' NextHint is asked again after every applied hint, so each hint is found on the grid as
        ' changed by the ones before it.
        Dim hint As Round = Grid.NextHint
        Try
            Do While Not hint Is Nothing
                ' Hints are applied in order until the first whose trick has a MinLevel above
                ' level. With level 2 and hints at levels 1, 2 and 3, the first two are applied
                ' and the loop stops at the third.
                If hint.Trick.MinLevel > level Then Exit Do
                For Each hm As Highlight In hint.Highlights
                    ' A placement is made only in an empty cell, and an elimination is toggled
                    ' only while that candidate is still marked in an empty cell, because a toggle
                    ' on an unmarked candidate would add it back.
                    If hm.Placement Then
                        If hm.Candidate.Cell.Contains.IsNone Then
                            ' A highlight should just be a highlight and have
                            ' no effect on the grid if it falls on a filled cell.
                            Grid.DoMove(hm.Candidate.Cell, hm.Candidate.Number)
                        End If
                    ElseIf hm.Eliminate AndAlso (hm.Candidate.Cell.Contains.IsNone And _
                         hm.Candidate.Cell.MarkupHash.Contains(hm.Candidate.Index)) Then

                        Grid.DoToggleMark(hm.Candidate)
                    End If
                Next
                ' An exception in this loop ends it silently, keeping the moves made so far.
                hint = Grid.NextHint
            Loop
        Catch ex As Exception
        End Try
        ' The hint's highlights are cleared and the status message emptied before the redraw.
        ClearHighlight()
        StatusMessage = Nothing
        EndWait()
        If RoundsBox.Visible Then
            ' hint now holds the first hint that was not applied, or Nothing when hints ran out,
            ' so the rounds list stays put when none remain.
            If Not hint Is Nothing Then RoundsBox.MoveToIndex(hint.Index)
            DoRedrawRounds = True
        End If
        DoRedrawGrid = True
        DoRedrawLeds = True
        DoRedrawStatus = True
        DoRedraw(False)
    End Sub

#End Region

End Class
