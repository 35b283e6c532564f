Imports System.IO

''' <summary>
''' Files, collections, the clipboard, properties and printing.
''' </summary>
Public Class FileTests


    ''' <summary>
    ''' Writes text to a new file with the given extension in a fresh folder.
    ''' </summary>
    Private Shared Function WriteFile(ByVal ext As String, ByVal ParamArray lines() As String) As String
        ' Each call returns a new file straight in the temp folder under a random name; the
        ' extension is kept because the loader picks the format from it, as the .doc case under
        ' Errors shows.
        Dim fn As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ext)
        File.WriteAllLines(fn, lines)
        Return fn
    End Function

    ''' <summary>
    ''' The puzzle as nine .sdk lines.
    ''' </summary>
    Private Shared Function Rows(ByVal puzzle As String) As String()
        ' Cuts the 81-character puzzle into nine rows of nine, e.g. row 2 is characters 18 to 26,
        ' and writes each empty 0 as a dot.
        Return Enumerable.Range(0, 9).Select(Function(r) puzzle.Substring(r * 9, 9).Replace("0", ".")).ToArray()
    End Function

    ''' <summary>
    ''' Puts text on the clipboard from another X client, as another application does.
    ''' </summary>
    Private Shared Sub XClip(ByVal text As String)
        ' UseShellExecute must be False for standard input to be redirected; closing the input
        ' ends xclip's read, and WaitForExit lets it take the clipboard before the test goes on.
        Using p As Process = Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -i") With {.UseShellExecute = False, .RedirectStandardInput = True})
            p.StandardInput.Write(text)
            p.StandardInput.Close()
            p.WaitForExit()
        End Using
    End Sub

    Private Shared Function Collapsed(ByVal text As String) As String
        ' Squeezes every run of spaces to one, so assertions on copies do not depend on column
        ' padding; "5  3   {124}" becomes "5 3 {124}".
        Return System.Text.RegularExpressions.Regex.Replace(text, " +", " ")
    End Function

#Region "Loading and Saving"

    <Fact>
    Public Sub EachFormatLoads()
        Dim gd As Grid = NewGrid()
        ' The #A line gives the author and #D a description; both come before the nine rows.
        gd.LoadFile(WriteFile(".sdk", New String() {"#A Ann", "#D First puzzle"}.Concat(Rows(Easy)).ToArray()), False)
        Assert.Equal(Easy, Givens(gd))
        Assert.Equal("Ann", gd.Author)
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
        ' In a collection the "# three" line and the blank line are not puzzles, so three setups
        ' remain and the first is shown.
        gd.LoadFile(WriteFile(".sdm", "# three", Easy, Second, "", Third), False)
        Assert.Equal(3, gd.Setups.Count)
        Assert.Equal(Easy, Givens(gd))
        ' .ss rows carry bars after the third and sixth columns, e.g. "53.|.7.|...".
        gd.LoadFile(WriteFile(".ss", Rows(Second).Select(Function(r) r.Substring(0, 3) & "|" & r.Substring(3, 3) & "|" & r.Substring(6)).ToArray()), False)
        Assert.Equal(Second, Givens(gd))
        gd.LoadFile(WriteFile(".txt", Rows(Third)), False)
        Assert.Equal(Third, Givens(gd))
        ' An .sdx row has one space-separated token a cell: the digit for a given, or empty braces
        ' for an empty cell with no marks.
        Dim sdx() As String = Rows(Easy).Select(Function(r) String.Join(" ", r.Select(Function(ch) If(ch = "."c, "{}", CStr(ch))))).ToArray()
        ' The sixth row holds cells 45 to 53: "{19}" marks 1 and 9 in cell 46, "u3" places 3 in
        ' cell 47 as Pen1, and "p9" places 9 in cell 52 as Pen2.
        sdx(5) = "7 {19} u3 {59} 2 {14} {4589} p9 6"
        gd.LoadFile(WriteFile(".sdx", sdx), False)
        Assert.Equal(CellStatus.Pen1, gd.Cells(47).Status)
        Assert.Equal(CellStatus.Pen2, gd.Cells(52).Status)
        Assert.Equal("(1,9)", gd.Cells(46).MarkupHash.ValueString)
        ' 32 is two more than the 30 that loading Easy alone gives below, one for each placed
        ' digit.
        Assert.Equal(32, gd.FillCount)
    End Sub

    <Fact>
    Public Sub CommentLineIsSkipped()
        Dim gd As Grid = NewGrid()
        Dim fn As String = WriteFile(".ss", New String() {"# Paper 12. Hard"}.Concat(Rows(Second)).ToArray())
        gd.LoadFile(fn, False)
        Assert.Equal(Second, Givens(gd))
        ' File.WriteAllLines ends lines with the platform's newline, so the file is rewritten with
        ' CR LF to load the same puzzle with the other line ending.
        File.WriteAllText(fn, File.ReadAllText(fn).Replace(vbLf, vbCrLf))
        gd.LoadFile(fn, False)
        Assert.Equal(Second, Givens(gd))
    End Sub

    <Fact>
    Public Sub EachFormatSavesAndReloads()
        Dim gd As Grid = PlayGrid(Easy)
        gd.Author = "Bob"
        gd.URL = "http://puzzles.example/1"
        gd.FillMode = DrawMode.Pen2
        ' Numbers.Item(2) is the digit 3, as the Filled copy in CopiesFollowTheOptions shows for
        ' the same move.
        gd.DoMove(gd.Cells(47), Numbers.Item(2))
        gd.Selection.Select(gd.Locations(46))
        gd.DoToggleMark(Numbers.Item(0))
        ' GetTempFileName makes a unique name; only its extension is changed, so sdk, sdx and sdm
        ' below share one stem.
        Dim sdk As String = Path.ChangeExtension(Path.GetTempFileName(), ".sdk")
        Dim sdx As String = Path.ChangeExtension(sdk, ".sdx")
        gd.SaveFile(sdk)
        gd.SaveFile(sdx)
        Assert.True(gd.Saved)
        Dim other As Grid = NewGrid()
        other.LoadFile(sdk, False)
        Assert.Equal(Easy, Givens(other))
        Assert.Equal("Bob", other.Author)
        ' The .sdk reload counts 30, the givens alone, so the move in cell 47 is not kept in that
        ' format.
        Assert.Equal(30, other.FillCount)
        other.LoadFile(sdx, False)
        Assert.Equal("http://puzzles.example/1", other.URL)
        ' The .sdx file keeps the URL, the pen of the move and the marks of cell 46.
        Assert.Equal(CellStatus.Pen2, other.Cells(47).Status)
        Assert.Equal(gd.Cells(46).MarkupHash.ValueString, other.Cells(46).MarkupHash.ValueString)
        other.LoadFile(WriteFile(".sdm", Easy, Second, Third), False)
        Dim sdm As String = Path.ChangeExtension(sdk, ".sdm")
        other.SaveFile(sdm)
        ' A collection is saved one 81-character line a puzzle, in order, with nothing else.
        Assert.Equal(New String() {Easy, Second, Third}, File.ReadAllLines(sdm))
    End Sub

    <Fact>
    Public Sub CellsWithoutMarksAreCopiedAndSaved()
        Dim sdx() As String = Rows(Easy).Select(Function(r) String.Join(" ", r.Select(Function(ch) If(ch = "."c, "{}", CStr(ch))))).ToArray()
        Dim gd As Grid = NewGrid()
        gd.LoadFile(WriteFile(".sdx", sdx), False)
        gd.Options.CopyMarksWithBraces = True
        ' With braces on, cells without marks are copied as "{}" rather than left out.
        Assert.StartsWith("5 3 {} | {} 7 {}", Collapsed(gd.GetCandidateCopy()))
        Dim fn As String = Path.ChangeExtension(Path.GetTempFileName(), ".sdx")
        gd.SaveFile(fn)
        ' Saving writes back exactly the lines that were loaded, empty braces included.
        Assert.Equal(sdx, File.ReadAllLines(fn))
    End Sub

    <Fact>
    Public Sub FileIsAppendedToTheCollection()
        Dim gd As Grid = NewGrid()
        gd.LoadFile(WriteFile(".sdk", Rows(Easy)), False)
        ' True appends: one loaded puzzle plus two gives three, the grid counts as changed, and
        ' the shown puzzle stays the first.
        gd.LoadFile(WriteFile(".sdm", Second, Third), True)
        Assert.Equal(3, gd.Setups.Count)
        Assert.True(gd.Changed)
        Assert.Equal(Easy, Givens(gd))
    End Sub

    <Fact>
    Public Sub AppendedPuzzlesAreSavedAsACollection()
        Using frm As Game = NewGame(WriteFile(".sdk", Rows(Easy)))
            Invoke(frm, "AppendFile", WriteFile(".sdm", Second, Third))
            Using tm As New Timer()
                tm.Interval = 200
                ' The save dialog is modal, so Save would not return; the timer keeps ticking
                ' inside its message loop and closes every form but the game.
                AddHandler tm.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frm).ToList().ForEach(Sub(f) f.Close())
                tm.Start()
                Invoke(frm, "Save")
            End Using
            ' Only the dialog's title shows that a grid holding appended puzzles is saved as a
            ' collection.
            Assert.Equal("Save Sudoku Collection", Field(Of SaveFileDialog)(frm, "SaveFileDialog").Title)
        End Using
    End Sub

    <Fact>
    Public Sub CollectionIsWalkedAndShortened()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.LoadFile(WriteFile(".sdm", Easy, Second, Third), False)
            Invoke(frm, "SetMenuForCollection")
            Assert.True(Field(Of ToolStripMenuItem)(frm, "MpCollectionA").Enabled)
            Invoke(frm, "Navigate", 1)
            ' Pos counts from 1, so one step from the first puzzle gives 2.
            Assert.Equal(2, gd.Setups.Pos)
            Assert.Equal(Second, Givens(gd))
            ' Deleting the second of three leaves two and shows the one that followed it.
            Invoke(frm, "DeleteCurrent")
            Assert.Equal(2, gd.Setups.Count)
            Assert.Equal(Third, Givens(gd))
            gd.GotoSetup(-1)
            Assert.Equal(Easy, Givens(gd))
        End Using
    End Sub

    <Fact>
    Public Sub NextFollowsAppendAndRemove()
        Using frm As Game = NewGame(WriteFile(".sdk", Rows(Easy)))
            Dim nxt As ToolStripMenuItem = Field(Of ToolStripMenuItem)(frm, "McNextA")
            Invoke(frm, "AppendFile", WriteFile(".sdm", Second, Third))
            Assert.True(nxt.Enabled)
            Invoke(frm, "Navigate", 1)
            Invoke(frm, "DeleteCurrent")
            ' After the delete the shown puzzle is the last of two, so Next has nowhere to go.
            Assert.False(nxt.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CommandLineFileIsOpenedAndRemembered()
        Dim fn As String = WriteFile(".sdk", Rows(Second))
        Using frm As Game = NewGame(fn)
            Assert.Equal(Second, Givens(Field(Of Grid)(frm, "Grid")))
            Assert.EndsWith(" - " & Path.GetFileNameWithoutExtension(fn), frm.Text)
        End Using
        Using frm As Game = NewGame()
            ' The second game sees the first one's file at the head of the recent list, so the
            ' list outlives a game.
            Assert.Equal(fn, Field(Of RecentFiles)(frm, "Recent").FileName(0))
        End Using
    End Sub

#End Region

#Region "Errors"

    <Fact>
    Public Sub BadFilesAreRefusedAndTheGridKept()
        Dim gd As Grid = PlayGrid(Easy)
        Dim rows9() As String = Rows(Second)
        ' Each bad file is eight good rows followed by a line too short, by nothing, by one line
        ' too many, or by a row with a letter.
        Dim cases As New Dictionary(Of LoadErrorType, String()) From {
            {LoadErrorType.InvalidLineLength, rows9.Take(8).Concat({"123"}).ToArray()},
            {LoadErrorType.LinesMissing, rows9.Take(8).ToArray()},
            {LoadErrorType.TooManyLines, rows9.Concat({"........."}).ToArray()},
            {LoadErrorType.InvalidCharacter, rows9.Take(8).Concat({"12345678x"}).ToArray()}}
        For Each kv As KeyValuePair(Of LoadErrorType, String()) In cases
            Dim ex As FileDataErrorException = Assert.Throws(Of FileDataErrorException)(Sub() gd.LoadFile(WriteFile(".sdk", kv.Value), False))
            ' The exception's message ends with the name of its error type.
            Assert.EndsWith(kv.Key.ToString, ex.Message)
        Next
        ' An unknown extension is refused before any content is read.
        Assert.Throws(Of FileTypeNotRecognizedException)(Sub() gd.LoadFile(WriteFile(".doc", Easy), False))
        ' After every refusal the grid still shows Easy in Pen1.
        Assert.Equal(Easy, Givens(gd))
        Assert.Equal(DrawMode.Pen1, gd.FillMode)
    End Sub

    <Fact>
    Public Sub RefusedGivenInAFileIsReported()
        ' Puts a 5 in R1C9, the ninth character; Easy's first row already starts with a 5, so that
        ' given breaks the row.
        Dim fn As String = WriteFile(".sdk", Rows(Easy.Substring(0, 8) & "5" & Easy.Substring(9)))
        Using frm As Game = NewGame(fn)
            Assert.Equal("Digit 5 cannot be placed in R1C9", Field(Of String)(frm, "StatusMessage"))
        End Using
        Using frm As Game = NewGame()
            Invoke(frm, "OpenFile", fn)
            Assert.Equal("Digit 5 cannot be placed in R1C9", Field(Of String)(frm, "StatusMessage"))
            ' The refused given is not placed: 30 is Easy's own givens.
            Assert.Equal(30, Field(Of Grid)(frm, "Grid").FillCount)
        End Using
    End Sub

    <Fact>
    Public Sub CollectionLineThatIsNoPuzzleIsRefused()
        Dim gd As Grid = NewGrid()
        Dim ex As FileDataErrorException = Assert.Throws(Of FileDataErrorException)(Sub() gd.LoadFile(WriteFile(".sdm", Easy, "12345", Third), False))
        Assert.EndsWith("InvalidLineLength", ex.Message)
        ' A bad line refuses the whole collection; the new grid keeps its single setup.
        Assert.Equal(1, gd.Setups.Count)
    End Sub

#End Region

#Region "Clipboard"

    <Fact>
    Public Sub PuzzlesArePastedReplacedAndAppended()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Clipboard.SetText(Easy)
            ' Called after each SetText so the form looks at the clipboard again before the paste
            ' that follows.
            Invoke(frm, "CheckClipBoardDataFormat")
            Invoke(frm, "Paste")
            Assert.Equal(Easy, Givens(gd))
            Assert.Equal(DrawMode.Pen1, gd.FillMode)
            Clipboard.SetText(Second & Environment.NewLine & Third)
            Invoke(frm, "CheckClipBoardDataFormat")
            Invoke(frm, "PasteAppend")
            Assert.Equal(3, gd.Setups.Count)
            Clipboard.SetText(Third)
            Invoke(frm, "CheckClipBoardDataFormat")
            Invoke(frm, "PasteReplace")
            ' Replace swaps the shown puzzle in place: the count stays three and Item, counted
            ' from 0, holds the pasted puzzle at the front.
            Assert.Equal(3, gd.Setups.Count)
            Assert.Equal(Third, Givens(gd))
            Assert.Equal(Third, gd.Setups.Item(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub TextOfAnotherApplicationIsPasted()
        XClip(Easy)
        Using frm As Game = NewGame()
            ' The text came from xclip before the game started, so Paste reads it with no format
            ' check first.
            Invoke(frm, "Paste")
            Assert.Equal(Easy, Givens(Field(Of Grid)(frm, "Grid")))
        End Using
    End Sub

    <Fact>
    Public Sub CopiesFollowTheOptions()
        Dim gd As Grid = PlayGrid(Easy)
        gd.DoMove(gd.Cells(47), Numbers.Item(2))
        Dim lines() As String = gd.GetStringCopy(CopyDataType.Givens).Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' Default options give the nine rows plus two separator lines, the first separator fourth.
        Assert.Equal(11, lines.Length)
        Assert.Equal("5 3 . | . 7 . | . . .", lines(0))
        Assert.Equal("------+-------+------", lines(3))
        gd.Options.CopyLineBreaks = False
        gd.Options.CopyGridLines = False
        gd.Options.CopyWideSpacing = False
        gd.Options.CopyEmptyAsDots = False
        ' With the four layout options off the givens copy is the bare 81-character string with 0
        ' for empty cells.
        Assert.Equal(Easy, gd.GetStringCopy(CopyDataType.Givens))
        ' The Filled copy includes the digit 3 placed in cell 47.
        Assert.Equal("3", gd.GetStringCopy(CopyDataType.Filled).Substring(47, 1))
        Assert.Equal(Solution, gd.GetStringCopy(CopyDataType.Solution))
        ' The solver's first singles, every round here, are merged in.
        Assert.Equal(81, gd.GetStringCopy(CopyDataType.Merged).Replace("0", "").Length)
        Dim marks As New Puzzle(gd.GetCandidateCopy())
        ' The candidate copy reads back as a pencilmark puzzle.
        Assert.Equal(PuzzleFormat.Pencilmarks, marks.Format)
        gd.Options.CopyMarksWithBraces = True
        Assert.StartsWith("5 3 {124} {26} 7", Collapsed(gd.GetCandidateCopy()))
        Assert.StartsWith("{378} {34689} 2 {36789} 1", Collapsed(gd.GetRNCopy()))
        Assert.StartsWith("{379}", Collapsed(gd.GetCNCopy()))
    End Sub

    <Fact>
    Public Sub GridPictureIsCopied()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.LoadFile(WriteFile(".sdk", Rows(Easy)), False)
            ' Mono's clipboard gives no pictures back, so only the copy's message is checked.
            Assert.Equal("Grid image copied to the clipboard", MessagesOf(Sub() Invoke(frm, "CopyGridImage")).Single())
        End Using
    End Sub

#End Region

#Region "Properties and Printing"

    <Fact>
    Public Sub PropertiesAreEditedAndSaved()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.LoadFile(WriteFile(".sdk", New String() {"#S Newspaper"}.Concat(Rows(Easy)).ToArray()), False)
            Using dlg As New EditProperties(gd)
                ' The #S line of the file set the source; the test changes only the comment, then
                ' accepts the dialog.
                Field(Of TextBox)(dlg, "Comment").Text = "Nice one"
                Invoke(dlg, "ButtonAccept_Click", dlg, EventArgs.Empty)
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
            End Using
            gd.SaveFile(gd.Filename)
            Dim other As Grid = NewGrid()
            other.LoadFile(gd.Filename, False)
            Assert.Equal("Nice one", other.Comment)
            ' Saving to the same file and reloading keeps both the edited comment and the
            ' untouched source.
            Assert.Equal("Newspaper", other.Source)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPageShowsThePuzzle()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            gd.LoadFile(WriteFile(".sdk", Rows(Easy)), False)
            Using bm As New Bitmap(600, 600), gr As Graphics = Graphics.FromImage(bm)
                gr.Clear(Color.White)
                ' The page is drawn into a 600 by 600 white bitmap, with that size as both margins
                ' and page bounds.
                Dim e As New Printing.PrintPageEventArgs(gr, New Rectangle(0, 0, 600, 600), New Rectangle(0, 0, 600, 600), New Printing.PageSettings())
                Invoke(frm, "PrintDoc_PrintPage", frm, e)
                ' The given 5 sits in the first cell, whose box starts at (24, 120).
                Dim ink As Integer = 0
                ' Counts dark pixels, red below 128, in the 40 by 40 square inside the first cell;
                ' over 20 means a digit was drawn there.
                For x As Integer = 25 To 64
                    For y As Integer = 121 To 160
                        If bm.GetPixel(x, y).R < 128 Then ink += 1
                    Next
                Next
                Assert.True(ink > 20)
                ' The puzzle fits on a single page.
                Assert.False(e.HasMorePages)
            End Using
        End Using
    End Sub

#End Region

End Class
