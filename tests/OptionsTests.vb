Imports System.IO

''' <summary>
''' The options and their settings file, grid sizes, compact mode and styles.
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Runs the test with the settings in a fresh application-data folder of its own.
    ''' </summary>
    Private Shared Sub WithAppData(ByVal test As Action(Of String))
        ' The saved value, possibly Nothing, is put back afterwards so that other tests use the
        ' normal settings location.
        Dim saved As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' On Mono the application-data folder follows XDG_CONFIG_HOME, so Settings.ini lands
        ' somewhere under this fresh folder. That is why the searches below look through all
        ' subdirectories.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", folder)
        Try
            test(folder)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", saved)
        End Try
    End Sub

    <Fact>
    Public Sub AcceptedOptionsAreReadBackByTheNextStart()
        WithAppData(Sub(folder)
                        Dim gd As Grid = NewGrid()
                        ' X-Wing is switched off before the dialog opens and never switched back
                        ' on, so the saved file must keep it disabled.
                        gd.Tricks.SetEnabled(GetType(Tricks.XWing), False)
                        Using dlg As New EditOptions(gd)
                            Field(Of CheckBox)(dlg, "CopyGridLines").Checked = False
                            ' Whole numbers are stored from decimal input, which the number checks accept.
                            Field(Of TextBox)(dlg, "TrickScore").Text = "12.4"
                            ' The test changes no focus, so the Validating handler is raised by
                            ' hand to apply the typed score.
                            Invoke(dlg, "TrickScore_Validating", dlg, New System.ComponentModel.CancelEventArgs())
                            Field(Of TextBox)(dlg, "SPW").Text = "1000.4"
                            ' Accept writes Settings.ini. A second Grid built afterwards reads it
                            ' back as the next start would, giving 1000 from 1000.4 and 12 from
                            ' 12.4.
                            Invoke(dlg, "ButtonAccept_Click", dlg, EventArgs.Empty)
                        End Using
                        Assert.Single(Directory.GetFiles(folder, "Settings.ini", SearchOption.AllDirectories))
                        Dim other As Grid = NewGrid()
                        Assert.False(other.Options.CopyGridLines)
                        Assert.Equal(1000, other.Options.SPW)
                        Assert.Equal(12, CType(other.Tricks.Items(0), Tricks.Trick).BaseScore)
                        Assert.DoesNotContain(other.Tricks.EnabledItems.Cast(Of Tricks.Trick), Function(t) TypeOf t Is Tricks.XWing)
                    End Sub)
    End Sub

    <Fact>
    Public Sub NoUniquenessLeavesTheSelectedTrickEnabled()
        WithAppData(Sub(folder)
                        Dim gd As Grid = NewGrid()
                        Dim kept As Tricks.Trick
                        Using dlg As New EditOptions(gd)
                            ' The selected trick is moved down below one that assumes uniqueness first,
                            ' so its row no longer matches the order the dialog opened with.
                            Dim list As CheckedListBox = Field(Of CheckedListBox)(dlg, "Tricks")
                            ' rows is a lazy cast over list.Items, so each rows(i) reads the list
                            ' in its current order, including after the move below.
                            Dim rows As IEnumerable(Of Tricks.Trick) = list.Items.Cast(Of Tricks.Trick)
                            ' The range ends three short of the count so that rows(i + 1) stays in
                            ' range. It finds an enabled trick without the uniqueness assumption
                            ' directly above an enabled trick with it.
                            Dim idx As Integer = Enumerable.Range(0, list.Items.Count - 3).First(Function(i) rows(i).EnabledEdit AndAlso Not rows(i).AssumesUniqueness AndAlso rows(i + 1).EnabledEdit AndAlso rows(i + 1).AssumesUniqueness)
                            kept = rows(idx)
                            list.SelectedIndex = idx
                            ' After the move, kept sits below the uniqueness trick, so mapping
                            ' rows by their opening positions would switch off the wrong trick.
                            Invoke(dlg, "ButtonDown_Click", dlg, EventArgs.Empty)
                            Invoke(dlg, "ButtonNoUniqueness_Click", dlg, EventArgs.Empty)
                            ' Each row's check must match the edited state of the trick now in
                            ' that row.
                            Assert.All(Enumerable.Range(0, list.Items.Count), Sub(i) Assert.Equal(rows(i).EnabledEdit, list.GetItemChecked(i)))
                            Invoke(dlg, "ButtonRestore_Click", dlg, EventArgs.Empty)
                            ' Restore must bring every row back to its default check, again read
                            ' in the current order.
                            Assert.All(Enumerable.Range(0, list.Items.Count), Sub(i) Assert.Equal(rows(i).DefaultEnabled, list.GetItemChecked(i)))
                            Invoke(dlg, "ButtonNoUniqueness_Click", dlg, EventArgs.Empty)
                            Invoke(dlg, "ButtonAccept_Click", dlg, EventArgs.Empty)
                        End Using
                        ' After Accept, kept stays enabled and every trick that assumes uniqueness
                        ' is off.
                        Assert.Contains(kept, gd.Tricks.EnabledItems.Cast(Of Tricks.Trick))
                        Assert.DoesNotContain(gd.Tricks.EnabledItems.Cast(Of Tricks.Trick), Function(t) t.AssumesUniqueness)
                    End Sub)
    End Sub

    <Fact>
    Public Sub MovedTrickKeepsItsState()
        Using dlg As New EditOptions(NewGrid())
            Dim list As CheckedListBox = Field(Of CheckedListBox)(dlg, "Tricks")
            ' The chosen row is the first whose check differs from the row above. Moving it up
            ' swaps two rows of opposite state, so any mix-up between a check and its trick shows.
            Dim idx As Integer = Enumerable.Range(1, list.Items.Count).First(Function(i) list.GetItemChecked(i) <> list.GetItemChecked(i - 1))
            Dim moved As Boolean = list.GetItemChecked(idx)
            list.SelectedIndex = idx
            Invoke(dlg, "ButtonUp_Click", dlg, EventArgs.Empty)
            ' Both the check and EnabledEdit must travel with the moved trick, while the displaced
            ' trick keeps the opposite state in the row below.
            Assert.Equal(moved, CType(list.Items(idx - 1), Tricks.Trick).EnabledEdit)
            Assert.Equal(moved, list.GetItemChecked(idx - 1))
            Assert.Equal(Not moved, CType(list.Items(idx), Tricks.Trick).EnabledEdit)
            Assert.Equal(Not moved, list.GetItemChecked(idx))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsFileWithABadValueStopsTheStart()
        WithAppData(Sub(folder)
                        Dim gd As Grid = NewGrid()
                        ' Saving first creates Settings.ini in the fresh folder, so its path can
                        ' be found and overwritten with a value that is not a number.
                        gd.Options.Save(gd)
                        File.WriteAllText(Directory.GetFiles(folder, "Settings.ini", SearchOption.AllDirectories).Single(), "GridSize=huge" & Environment.NewLine)
                        ' Building the next Grid must throw on the bad value rather than start
                        ' with it.
                        Assert.Throws(Of FormatException)(Function() NewGrid())
                    End Sub)
    End Sub

    <Fact>
    Public Sub NewSizeMeasuresGridAndWindowAgain()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            Dim height As Integer = frm.ClientSize.Height
            ' Size 0 gives 28-pixel cells whose background rectangle is 26 wide. Cell 80, R9C9,
            ' must start at the ninth column's left edge, and the window's client height must
            ' follow the sizer and shrink.
            gd.Options.GridSize = 0
            gd.NewSize()
            Assert.Equal(28, gd.Sizer.CellWidth)
            Assert.Equal(26, gd.Cells(80).Painter.RectBack.Width)
            Assert.Equal(gd.Sizer.CellLeft(8), gd.Cells(80).Painter.RectBack.Left)
            Assert.Equal(gd.Sizer.ClientHeight, frm.ClientSize.Height)
            Assert.True(frm.ClientSize.Height < height)
        End Using
    End Sub

    <Fact>
    Public Sub CompactModeHidesTheMenuAndMovesTheGridUp()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Compact mode removes the border and puts the grid top at 42. Switching back restores
            ' FixedSingle and moves the grid down by exactly the menu strip's height.
            Invoke(frm, "MenuCompact_Click", frm, EventArgs.Empty)
            Assert.Equal(FormBorderStyle.None, frm.FormBorderStyle)
            Assert.Equal(42, gd.Sizer.Top)
            Invoke(frm, "MenuCompact_Click", frm, EventArgs.Empty)
            Assert.Equal(FormBorderStyle.FixedSingle, frm.FormBorderStyle)
            Assert.Equal(42 + Field(Of MenuStrip)(frm, "MenuStrip1").Height, gd.Sizer.Top)
        End Using
    End Sub

    <Fact>
    Public Sub StyleChangeRestylesTheWindow()
        Using frm As Game = NewGame()
            Dim gd As Grid = Field(Of Grid)(frm, "Grid")
            ' Style 3 takes effect only through RaiseOptionsChanged, which must recolor the popup
            ' menu and give the window a background image.
            gd.Options.Style = 3
            gd.RaiseOptionsChanged()
            Assert.Equal(Color.FromArgb(200, 135, 60), Field(Of PictureBox)(frm, "PopupMenu").BackColor)
            Assert.NotNull(frm.BackgroundImage)
        End Using
    End Sub

End Class
