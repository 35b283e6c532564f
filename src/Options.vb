''' <summary>
''' Holds the program's user settings as public fields with defaults and persists them as Key=Value
''' lines in a settings file under the roaming application-data folder. The constructor that takes a
''' Grid reads that file line by line. Plain keys set fields, analyzer keys switch solving
''' techniques on or off in the grid's Tricks collection, and other keys starting with Color or
''' Trick are handed to Colors and Tricks. Save writes the fields back, lets Colors and Tricks
''' append their own lines, then reapplies cell names and digit symbols. Both paths rebuild the
''' grid's brushes, pens and bitmaps from Colors through BuildBrushes, Save only when Colors reports
''' a change.
''' </summary>
Public Class Options

#Region "Properties"
    Public Grid As Grid
    Public Const ExcludeColorIndex As Integer = 15
    Public Const MaximumLevel As Integer = 4
    Public UpdateMarkupForDirectBlocks As Boolean = True
    Public MarkupInitialSet As Boolean = True
    Public MarkupInitialVisible As Boolean = False
    Public MarkupDigits As Boolean = True
    Public MarkupPositional As Boolean = True
    Public MarkupBottomUp As Boolean = False
    Public MarkupWatchColor As Boolean = False
    Public NakedSingleLarge As Boolean = True
    Public DefaultTool As ToolType = ToolType.Watch
    Public WatchGivens As Boolean = False
    Public WatchPlaced As Boolean = True
    Public AutoFillNaked As Boolean = True
    Public AutoFillHidden As Boolean = True
    Public PrintFullSize As Boolean = False
    Public FilterButtonImages As Boolean = True
    Public CopyLineBreaks As Boolean = True
    Public CopyEmptyAsDots As Boolean = True
    Public CopyGridLines As Boolean = True
    Public CopyWideSpacing As Boolean = True
    Public CopyMarksWithBraces As Boolean = False
    ''' <summary>
    ''' GetSymmetryClass treats any value of 10 or more as a request for a random class, so this
    ''' default means random.
    ''' </summary>
    Public SymmetryClass As Integer = 10
    ''' <summary>
    ''' Five names for five difficulty bands, with GenerateLimit holding the four upper bounds
    ''' between them; loading replaces entries but never resizes either array, so the lengths five
    ''' and four stay fixed.
    ''' </summary>
    Public GenerateName() As String = {"Easy", "Moderate", "Tough", "Hard", "Unfair"}
    ''' <summary>
    ''' Upper score bounds for the first four names, which must stay ascending for Level's
    ''' first-match scan: a score of 1200 passes 600 and 1000 and stops at 1400, giving Tough.
    ''' </summary>
    Public GenerateLimit() As Integer = {600, 1000, 1400, 1800}
    Public GenerateAttempts As Integer = 50
    Public SPW As Integer = 2000
    Public GenerateTryLower As Boolean = True
    Public OptimizeWithSymmetry As Boolean = False
    Public CellName As String = "R#rC#c"
    ''' <summary>
    ''' One character per digit: the constructor and Save copy Chars(0) through Chars(8), so a value
    ''' with fewer than nine characters throws there.
    ''' </summary>
    Public Symbols As String = "123456789"
    ''' <summary>
    ''' SymbolPrefix, MenuHeight and FilterFont are neither written by Save nor read when loading,
    ''' so they always start at these defaults.
    ''' </summary>
    Public SymbolPrefix As String = "Digit "
    ''' <summary>
    ''' Both LED colours are stored by enum name and read back with Enum.Parse.
    ''' </summary>
    Public ColorValueBlocked As Led.Color = Led.Color.Red
    Public ColorValueAvailable As Led.Color = Led.Color.Green
    ''' <summary>
    ''' Its Changed flag decides whether Save rebuilds the drawing resources; BuildBrushes clears
    ''' it.
    ''' </summary>
    Public Colors As New GUIColors
    Public GridSize As Integer = 2
    Public MenuHeight As Integer = 24
    Public Style As Integer = 0
    Public FilterFont As New Font("Arial", 14, FontStyle.Regular, GraphicsUnit.Point)
#End Region


#Region "Save & Load"
    ''' <summary>
    ''' Recomputed on every access from the current user's application-data folder; Save creates the
    ''' containing folder when it does not exist.
    ''' </summary>
    Private ReadOnly Property Path() As String
        Get
            Dim s As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Return s + "\SudoCue\Settings.ini"
        End Get
    End Property
    ''' <summary>
    ''' Leaves Grid unset and reads nothing, so every field keeps its declared default and no
    ''' drawing resources are built.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Grid is assigned first because BuildBrushes at the end reads this field rather than the
    ''' parameter.
    ''' </summary>
    Public Sub New(ByVal g As Grid)
        Grid = g

        'Load
        If System.IO.File.Exists(Path) Then
            Dim r As New System.IO.StreamReader(Path)
            Dim setting As String = r.ReadLine
            ' ReadLine returns Nothing at end of file, which ends the loop.
            Do Until setting Is Nothing
                ' Key and value are split at the first equals sign and trimmed, so "GridSize = 3"
                ' gives GridSize and 3, and a value may itself contain "="; a line without "=",
                ' even a blank one, makes Substring(0, -1) throw.
                Dim opt As String = setting.Substring(0, setting.IndexOf("=")).Trim
                Dim val As String = setting.Substring(setting.IndexOf("=") + 1).Trim
                Select Case opt
                    ' Boolean.Parse accepts the True and False text that Save writes with
                    ' ToString, ignoring case; any other text throws FormatException and stops
                    ' loading.
                    Case "UpdateMarkupForDirectBlocks" : UpdateMarkupForDirectBlocks = Boolean.Parse(val)
                    Case "MarkupInitialSet" : MarkupInitialSet = Boolean.Parse(val)
                    Case "MarkupInitialVisible" : MarkupInitialVisible = Boolean.Parse(val)
                    Case "MarkupDigits" : MarkupDigits = Boolean.Parse(val)
                    Case "MarkupPositional" : MarkupPositional = Boolean.Parse(val)
                    Case "MarkupBottomUp" : MarkupBottomUp = Boolean.Parse(val)
                    Case "MarkupWatchColor" : MarkupWatchColor = Boolean.Parse(val)
                    Case "NakedSingleLarge" : NakedSingleLarge = Boolean.Parse(val)
                    Case "WatchGivens" : WatchGivens = Boolean.Parse(val)
                    Case "WatchPlaced" : WatchPlaced = Boolean.Parse(val)
                    Case "SymmetryClass" : SymmetryClass = Integer.Parse(val)
                    Case "Style" : Style = Integer.Parse(val)
                    Case "AutoFillNaked" : AutoFillNaked = Boolean.Parse(val)
                    Case "AutoFillHidden" : AutoFillHidden = Boolean.Parse(val)
                    Case "PrintFullSize" : PrintFullSize = Boolean.Parse(val)
                    Case "FilterButtonImages" : FilterButtonImages = Boolean.Parse(val)
                    Case "Symbols" : Symbols = val
                    ' File keys number names and limits from 1, the arrays from 0.
                    Case "GenerateName1" : GenerateName(0) = val
                    Case "GenerateName2" : GenerateName(1) = val
                    Case "GenerateName3" : GenerateName(2) = val
                    Case "GenerateName4" : GenerateName(3) = val
                    Case "GenerateName5" : GenerateName(4) = val
                    Case "GenerateLimit1" : GenerateLimit(0) = Integer.Parse(val)
                    Case "GenerateLimit2" : GenerateLimit(1) = Integer.Parse(val)
                    Case "GenerateLimit3" : GenerateLimit(2) = Integer.Parse(val)
                    Case "GenerateLimit4" : GenerateLimit(3) = Integer.Parse(val)
                    Case "SPW" : SPW = Integer.Parse(val)
                    Case "GenerateAttempts" : GenerateAttempts = Integer.Parse(val)
                    Case "GenerateTryLower" : GenerateTryLower = Boolean.Parse(val)
                    Case "OptimizeWithSymmetry" : OptimizeWithSymmetry = Boolean.Parse(val)
                    Case "CellName" : CellName = val
                    Case "CopyLineBreaks" : CopyLineBreaks = Boolean.Parse(val)
                    Case "CopyEmptyAsDots" : CopyEmptyAsDots = Boolean.Parse(val)
                    Case "CopyGridLines" : CopyGridLines = Boolean.Parse(val)
                    Case "CopyWideSpacing" : CopyWideSpacing = Boolean.Parse(val)
                    Case "CopyMarksWithBraces" : CopyMarksWithBraces = Boolean.Parse(val)

                        'Analyzer
                    Case "SolveLineBox"
                        g.Tricks.SetEnabled(GetType(Tricks.UnlockedSingle), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.LockedPair), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.LockedTriple), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.LockedCandidates1), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.LockedCandidates2), Boolean.Parse(val))
                    Case "SolveNakedSubsets"
                        g.Tricks.SetEnabled(GetType(Tricks.NakedPair), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.NakedTriple), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.NakedQuad), Boolean.Parse(val))
                    Case "SolveHiddenSubsets"
                        g.Tricks.SetEnabled(GetType(Tricks.HiddenPair), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.HiddenTriple), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.HiddenQuad), Boolean.Parse(val))
                    Case "SolveLineValueSets"
                        g.Tricks.SetEnabled(GetType(Tricks.XWing), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.Swordfish), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.Jellyfish), Boolean.Parse(val))
                    Case "SolveBUG" : g.Tricks.SetEnabled(GetType(Tricks.BUG1), Boolean.Parse(val))
                    Case "SolveRemotePairs" : g.Tricks.SetEnabled(GetType(Tricks.RemotePair), Boolean.Parse(val))
                    Case "SolveXYWing" : g.Tricks.SetEnabled(GetType(Tricks.XYWing), Boolean.Parse(val))
                    Case "SolveXYZWing" : g.Tricks.SetEnabled(GetType(Tricks.XYZWing), Boolean.Parse(val))
                    Case "SolveAPE" : g.Tricks.SetEnabled(GetType(Tricks.AlignedPair), Boolean.Parse(val))
                    ' The size keys only ever disable: 2 turns off triples and quads, 3 only
                    ' quads, and any other number changes nothing. Keys are applied in file order,
                    ' so a later SolveNakedSubsets=True re-enables the triple and quad that
                    ' NakedSubsetSize=2 turned off.
                    Case "NakedSubsetSize"
                        Select Case Integer.Parse(val)
                            Case 2
                                g.Tricks.SetEnabled(GetType(Tricks.NakedTriple), False)
                                g.Tricks.SetEnabled(GetType(Tricks.NakedQuad), False)
                            Case 3
                                g.Tricks.SetEnabled(GetType(Tricks.NakedQuad), False)
                        End Select
                    Case "HiddenSubsetSize"
                        Select Case Integer.Parse(val)
                            Case 2
                                g.Tricks.SetEnabled(GetType(Tricks.HiddenTriple), False)
                                g.Tricks.SetEnabled(GetType(Tricks.HiddenQuad), False)
                            Case 3
                                g.Tricks.SetEnabled(GetType(Tricks.HiddenQuad), False)
                        End Select
                    Case "LineValueSetLimit"
                        Select Case Integer.Parse(val)
                            Case 2
                                g.Tricks.SetEnabled(GetType(Tricks.Swordfish), False)
                                g.Tricks.SetEnabled(GetType(Tricks.Jellyfish), False)
                            Case 3
                                g.Tricks.SetEnabled(GetType(Tricks.Jellyfish), False)
                        End Select
                    Case "SolveColoring"
                        g.Tricks.SetEnabled(GetType(Tricks.ColorTrap), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.ColorWrap), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.ColorWing), Boolean.Parse(val))
                    Case "SolveValueTemplates"
                        g.Tricks.SetEnabled(GetType(Tricks.Nishio), Boolean.Parse(val))
                    Case "SolveUniqueness"
                        g.Tricks.SetEnabled(GetType(Tricks.UniqueCorner), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.UniquePair), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.UniqueSide), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.UniqueSubset), Boolean.Parse(val))
                    Case "SolveFinnedFish"
                        g.Tricks.SetEnabled(GetType(Tricks.FinnedXWing), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.FinnedSwordfish), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.FinnedJellyfish), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.SashimiXWing), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.SashimiSwordfish), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.SashimiJellyfish), Boolean.Parse(val))
                    Case "SolveTables"
                        g.Tricks.SetEnabled(GetType(Tricks.TableError), Boolean.Parse(val))
                        g.Tricks.SetEnabled(GetType(Tricks.TableVerity), Boolean.Parse(val))
                    Case "SolveDLX"
                        g.Tricks.SetEnabled(GetType(Tricks.BruteForce), Boolean.Parse(val))

                    ' Enum.Parse returns Object and needs the exact enum name that Save wrote; an
                    ' unknown name throws ArgumentException.
                    Case "DefaultTool" : DefaultTool = [Enum].Parse(GetType(ToolType), val)
                    Case "ColorValueBlocked" : ColorValueBlocked = [Enum].Parse(GetType(Led.Color), val)
                    Case "ColorValueAvailable" : ColorValueAvailable = [Enum].Parse(GetType(Led.Color), val)

                    Case "GridSize" : GridSize = Integer.Parse(val)
                    ' ColorValueBlocked and ColorValueAvailable also start with Color but are
                    ' matched by their own cases above, so only other Color keys reach
                    ' Colors.Load.
                    Case Else
                        If opt.StartsWith("Color") Then Colors.Load(opt, val)
                        ' The five-character prefix Trick is cut off, so a key TrickX passes X as
                        ' the option name; keys matching neither prefix are ignored.
                        If opt.StartsWith("Trick") Then g.Tricks.SetOptions(opt.Substring(5), val)
                End Select
                setting = r.ReadLine
            Loop
            r.Close()
            ' Called once after the whole file has been applied, and only when a file was read.
            g.Tricks.Initialized()
        End If


        ' Copies one symbol character onto each of the nine Numbers entries.
        For i As Integer = 0 To 8
            Numbers.Item(i).Symbol = Symbols.Chars(i)
        Next

        BuildBrushes()
    End Sub
    ''' <summary>
    ''' Writes one Key=Value line per field in the format the constructor parses. The Solve group
    ''' and size keys are read by the constructor but not written here; trick state is written by
    ''' g.Tricks.SaveOptions instead. StreamWriter replaces any existing file.
    ''' </summary>
    Public Sub Save(ByVal g As Grid)
        ' StreamWriter cannot create missing folders, so the settings folder is created first.
        If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(Path)) Then
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Path))
        End If
        Dim w As New System.IO.StreamWriter(Path)
        w.WriteLine("UpdateMarkupForDirectBlocks=" & UpdateMarkupForDirectBlocks.ToString)
        w.WriteLine("MarkupInitialSet=" & MarkupInitialSet.ToString)
        w.WriteLine("MarkupInitialVisible=" & MarkupInitialVisible.ToString)
        w.WriteLine("MarkupDigits=" & MarkupDigits.ToString)
        w.WriteLine("MarkupPositional=" & MarkupPositional.ToString)
        w.WriteLine("MarkupBottomUp=" & MarkupBottomUp.ToString)
        w.WriteLine("MarkupWatchColor=" & MarkupWatchColor.ToString)
        w.WriteLine("NakedSingleLarge=" & NakedSingleLarge.ToString)
        w.WriteLine("WatchGivens=" & WatchGivens.ToString)
        w.WriteLine("WatchPlaced=" & WatchPlaced.ToString)
        w.WriteLine("DefaultTool=" & DefaultTool.ToString)
        w.WriteLine("AutoFillNaked=" & AutoFillNaked.ToString)
        w.WriteLine("AutoFillHidden=" & AutoFillHidden.ToString)
        w.WriteLine("PrintFullSize=" & PrintFullSize.ToString)
        w.WriteLine("FilterButtonImages=" & FilterButtonImages.ToString)
        w.WriteLine("SymmetryClass=" & SymmetryClass.ToString)
        w.WriteLine("Style=" & Style.ToString)
        w.WriteLine("GenerateName1=" & GenerateName(0).ToString)
        w.WriteLine("GenerateName2=" & GenerateName(1).ToString)
        w.WriteLine("GenerateName3=" & GenerateName(2).ToString)
        w.WriteLine("GenerateName4=" & GenerateName(3).ToString)
        w.WriteLine("GenerateName5=" & GenerateName(4).ToString)
        w.WriteLine("GenerateLimit1=" & GenerateLimit(0).ToString)
        w.WriteLine("GenerateLimit2=" & GenerateLimit(1).ToString)
        w.WriteLine("GenerateLimit3=" & GenerateLimit(2).ToString)
        w.WriteLine("GenerateLimit4=" & GenerateLimit(3).ToString)
        w.WriteLine("SPW=" & SPW.ToString)
        w.WriteLine("GenerateAttempts=" & GenerateAttempts.ToString)
        w.WriteLine("GenerateTryLower=" & GenerateTryLower.ToString)
        w.WriteLine("OptimizeWithSymmetry=" & OptimizeWithSymmetry.ToString)
        w.WriteLine("CellName=" & CellName.ToString)
        w.WriteLine("Symbols=" & Symbols)
        w.WriteLine("CopyLineBreaks=" & CopyLineBreaks.ToString)
        w.WriteLine("CopyEmptyAsDots=" & CopyEmptyAsDots.ToString)
        w.WriteLine("CopyGridLines=" & CopyGridLines.ToString)
        w.WriteLine("CopyWideSpacing=" & CopyWideSpacing.ToString)
        w.WriteLine("CopyMarksWithBraces=" & CopyMarksWithBraces.ToString)
        w.WriteLine("ColorValueBlocked=" & ColorValueBlocked.ToString)
        w.WriteLine("ColorValueAvailable=" & ColorValueAvailable.ToString)
        ' Lines that Colors and Tricks append come back to them on load only if their keys start
        ' with Color and Trick, since that prefix is how the constructor routes unlisted keys.
        Colors.Save(w)
        w.WriteLine("GridSize=" & GridSize.ToString)
        g.Tricks.SaveOptions(w)
        ' Every one of the 81 cells refreshes its name, so an edited CellName takes effect without
        ' reloading; the symbols are re-copied for the same reason.
        For i As Integer = 0 To 80
            g.Cells(i).SetName()
        Next
        For i As Integer = 0 To 8
            Numbers.Item(i).Symbol = Symbols.Chars(i)
        Next

        w.Close()

        ' Drawing resources are rebuilt only when Colors reports a change.
        If Colors.Changed Then BuildBrushes()
    End Sub
#End Region


    ''' <summary>
    ''' Refreshes the grid's brushes and pens from Colors; bitmaps are refreshed only once
    ''' Grid.Sizer reports it is initialized. Clearing Changed afterwards keeps the next Save from
    ''' rebuilding again unless colours change.
    ''' </summary>
    Private Sub BuildBrushes()
        Grid.Brushes.Refresh(Colors)
        Grid.Pens.Refresh(Colors)
        If Grid.Sizer.Initialized Then
            Grid.Bitmaps.Refresh(Grid)
        End If
        Colors.Changed = False
    End Sub
    ''' <summary>
    ''' Returns the name of the first band whose limit the score does not exceed. Bounds are
    ''' inclusive, so with the defaults 600 is Easy, 601 is Moderate and anything above 1800 is
    ''' Unfair.
    ''' </summary>
    Public Function Level(ByVal [score] As Integer) As String
        If [score] <= GenerateLimit(0) Then Return GenerateName(0)
        If [score] <= GenerateLimit(1) Then Return GenerateName(1)
        If [score] <= GenerateLimit(2) Then Return GenerateName(2)
        If [score] <= GenerateLimit(3) Then Return GenerateName(3)
        Return GenerateName(4)
    End Function

    Public Function GetSymmetryClass(ByVal rnd As Random) As Integer
        ' Random.Next excludes its upper bound, so a random class is 0 through 8; values below 10,
        ' including negative ones, pass through unchanged.
        If SymmetryClass >= 10 Then Return rnd.Next(0, 9)
        Return SymmetryClass
    End Function
End Class
