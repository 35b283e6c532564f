Imports System.IO

''' <summary>
''' Puzzle files, collections, the clipboard text and the puzzle's properties. A file is read in
''' full before the grid changes, so a bad file leaves the grid as it was.
''' </summary>
Partial Public Class Grid

#Region "Properties"

    Public Author As String = String.Empty
    Public BuildDate As String = String.Empty
    Public Description As String = String.Empty
    Public Comment As String = String.Empty
    Public Level As String = String.Empty
    Public Source As String = String.Empty
    Public URL As String = String.Empty
    Public VariantName As String = String.Empty
    ''' <summary>
    ''' True once the puzzle has a file that Save can write back to.
    ''' </summary>
    Public Saved As Boolean
    Private zzFilename As String = String.Empty
    ''' <summary>
    ''' The letters that tag the eight properties in a file, in the order of GetProperties.
    ''' </summary>
    Private Const PropertyTags As String = "ABDCLSUV"

    Public ReadOnly Property Filename() As String
        Get
            Return zzFilename
        End Get
    End Property

    Private Sub SetFilename(ByVal fn As String)
        zzFilename = fn
        RaiseEvent FileNameChanged()
    End Sub

    Private Function GetProperties() As String()
        Return New String() {Author, BuildDate, Description, Comment, Level, Source, URL, VariantName}
    End Function

    Private Sub SetProperties(ByVal p() As String)
        Author = p(0) : BuildDate = p(1) : Description = p(2) : Comment = p(3)
        Level = p(4) : Source = p(5) : URL = p(6) : VariantName = p(7)
    End Sub

    Private Sub ClearProperties()
        SetProperties(New String() {"", "", "", "", "", "", "", ""})
        Saved = False
    End Sub

#End Region

#Region "Loading"

    ''' <summary>
    ''' Reads a puzzle, a game in progress or a collection. With append the file's puzzles join the
    ''' collection; otherwise they replace it and the first one is shown.
    ''' </summary>
    Public Sub LoadFile(ByVal fileName As String, ByVal append As Boolean)
        Dim book As New Setups
        Dim props() As String = {"", "", "", "", "", "", "", ""}
        ReadFile(fileName, AddressOf book.AddNext, props)
        If append Then
            ReadFile(fileName, AddressOf Setups.AddNext, props)
            Changed = True
        Else
            Setups = book
            SetProperties(props)
            Dim ext As String = Path.GetExtension(fileName).ToLower
            Saved = ext = ".sdk" Or ext = ".sdm" Or ext = ".sdx"
            SetFilename(fileName)
            zzChanged = False
            PlayCurrentSetup()
        End If
        RaiseEvent IndexChanged()
    End Sub

    ''' <summary>
    ''' Adds every puzzle of the file through add, and fills props from its property lines. The
    ''' extension decides the layout: .sdk and .sdx hold one grid of nine lines, .sdm and .txt one
    ''' puzzle a line (or a single puzzle over several lines), and .ss, .sud and .sds one puzzle in
    ''' any layout Puzzle reads.
    ''' </summary>
    Private Sub ReadFile(ByVal fileName As String, ByVal add As Func(Of Setup), ByVal props() As String)
        Dim ext As String = Path.GetExtension(fileName).ToLower
        If Array.IndexOf(New String() {".sdk", ".sdx", ".sdm", ".txt", ".ss", ".sud", ".sds"}, ext) < 0 Then Throw New FileTypeNotRecognizedException
        Dim text As String = File.ReadAllText(fileName)
        Select Case ext
            Case ".sdk", ".sdx"
                ReadGrid(text, ext = ".sdx", add(), props)
            Case ".sdm", ".txt"
                ReadCollection(text, add)
            Case Else
                Dim pz As New Puzzle(text)
                If pz.Format = PuzzleFormat.Invalid Then Throw New FileDataErrorException(LoadErrorType.InvalidCharacter)
                pz.ToSetup(add(), Me)
        End Select
    End Sub

    ''' <summary>
    ''' Nine grid lines after the property lines (#A text). In .sdk a line has nine characters,
    ''' 1 to 9 for a given and . or 0 for an empty cell. In .sdx it has nine items: 5 is a given,
    ''' u5 a Pen1 digit, p5 a Pen2 digit and {125} the marks of an empty cell.
    ''' </summary>
    Private Sub ReadGrid(ByVal text As String, ByVal progress As Boolean, ByVal su As Setup, ByVal props() As String)
        Dim rows As New List(Of String)
        For Each line As String In text.Replace(vbCr, "").Split(CChar(vbLf))
            If line.StartsWith("#") Then
                If line.Length > 1 AndAlso PropertyTags.IndexOf(line(1)) >= 0 Then props(PropertyTags.IndexOf(line(1))) = line.Substring(2).Trim
            ElseIf line.Trim.Length > 0 Then
                rows.Add(line.Trim)
            End If
        Next
        If rows.Count < 9 Then Throw New FileDataErrorException(LoadErrorType.LinesMissing)
        If rows.Count > 9 Then Throw New FileDataErrorException(LoadErrorType.TooManyLines)
        For Each row As String In rows
            Dim items() As String
            If progress Then items = row.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries) Else items = Array.ConvertAll(row.ToCharArray, Function(ch) CStr(ch))
            If items.Length <> 9 Then Throw New FileDataErrorException(LoadErrorType.InvalidLineLength)
            For Each item As String In items
                If Not ReadCell(item, progress, su) Then Throw New FileDataErrorException(LoadErrorType.InvalidCharacter)
            Next
        Next
    End Sub

    Private Shared Function ReadCell(ByVal item As String, ByVal progress As Boolean, ByVal su As Setup) As Boolean
        Const digits As String = "123456789"
        If item = "." Or item = "0" Then
            su.Add(-1)
        ElseIf item.Length = 1 And digits.Contains(item) Then
            su.Add(CSByte(digits.IndexOf(item)))
        ElseIf progress AndAlso item.Length = 2 AndAlso (item(0) = "u"c Or item(0) = "p"c) AndAlso digits.Contains(item(1)) Then
            su.AddUserFilled(CSByte(digits.IndexOf(item(1))))
            If item(0) = "p"c Then su.Status(su.Count - 1) = CellStatus.Pen2
        ElseIf progress AndAlso item.StartsWith("{") AndAlso item.EndsWith("}") Then
            Dim hs As Hash = Hashes.MinItem
            For Each ch As Char In item.Substring(1, item.Length - 2)
                If Not digits.Contains(ch) Then Return False
                hs += digits.IndexOf(ch)
            Next
            su.AddMarks(hs)
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Every line that is not empty or a # comment must be a puzzle; failing that, the whole text
    ''' may be one puzzle over several lines.
    ''' </summary>
    Private Sub ReadCollection(ByVal text As String, ByVal add As Func(Of Setup))
        Dim found As New List(Of Puzzle)
        Dim bad As LoadErrorType = LoadErrorType.LinesMissing
        For Each line As String In text.Replace(vbCr, "").Split(CChar(vbLf))
            line = line.Trim
            If line.Length = 0 OrElse line.StartsWith("#") Then Continue For
            Dim pz As New Puzzle(line)
            If pz.Format = PuzzleFormat.Invalid Then
                If bad = LoadErrorType.LinesMissing Then bad = If(line.Length = 81, LoadErrorType.InvalidCharacter, LoadErrorType.InvalidLineLength)
            Else
                found.Add(pz)
            End If
        Next
        If bad <> LoadErrorType.LinesMissing Then
            Dim whole As New Puzzle(text)
            If whole.Format = PuzzleFormat.Invalid Then Throw New FileDataErrorException(bad)
            found.Clear()
            found.Add(whole)
        End If
        If found.Count = 0 Then Throw New FileDataErrorException(LoadErrorType.LinesMissing)
        For Each pz As Puzzle In found
            pz.ToSetup(add(), Me)
        Next
    End Sub

    ''' <summary>
    ''' Shows the collection's current puzzle: its givens in setup mode and, when they make a valid
    ''' puzzle, play with its own user digits and marks.
    ''' </summary>
    Private Sub PlayCurrentSetup()
        Dim su As Setup = Setups.Current
        LoadGivens(su)
        If GivenCount = 0 OrElse Not StartPlayMode(LoadType.OpenFile) Then Return
        For i As Integer = 0 To 80
            If su.Status(i) <> CellStatus.Empty And su.Status(i) <> CellStatus.Given Then Cells(i).SetValue(Numbers.Item(su.Contains(i)), su.Status(i), Nothing)
        Next
        If Not su.HasMarks Then Return
        For i As Integer = 0 To 80
            If Cells(i).Contains.IsNone And su.Marks(i) IsNot Nothing Then SetMarks(Cells(i), su.Marks(i))
        Next
    End Sub

    ''' <summary>
    ''' Sets up the givens of su alone, in setup mode.
    ''' </summary>
    Private Sub LoadGivens(ByVal su As Setup)
        Dim givens As New Setup
        For i As Integer = 0 To 80
            If su.Status(i) = CellStatus.Given Then givens.Add(su.Contains(i)) Else givens.Add(-1)
        Next
        FillMode = DrawMode.Setup
        LoadSetup(givens)
    End Sub

#End Region

#Region "Saving"

    ''' <summary>
    ''' Writes the format the extension names: .sdm the collection's givens, a line a puzzle;
    ''' .sdx the game in progress; anything else the puzzle's givens as .sdk. The properties go
    ''' with .sdk and .sdx.
    ''' </summary>
    Public Sub SaveFile(ByVal fileName As String)
        Dim ext As String = Path.GetExtension(fileName).ToLower
        If ext = ".sdm" And FillMode = DrawMode.Setup Then CopyToSetup(Setups.Replace(), False)
        Using sw As New StreamWriter(fileName)
            If ext = ".sdm" Then
                For Each su As Setup In Setups
                    sw.WriteLine(su.Text)
                Next
            Else
                Dim props() As String = GetProperties()
                For i As Integer = 0 To 7
                    If props(i).Length > 0 Then sw.WriteLine("#" & PropertyTags(i) & " " & props(i))
                Next
                For r As Integer = 0 To 8
                    Dim items As New List(Of String)
                    For c As Integer = 0 To 8
                        items.Add(CellText(Cells(r * 9 + c), ext = ".sdx"))
                    Next
                    sw.WriteLine(String.Join(If(ext = ".sdx", " ", ""), items))
                Next
            End If
        End Using
        Saved = True
        zzChanged = False
        SetFilename(fileName)
    End Sub

    Private Shared Function CellText(ByVal c As Cell, ByVal progress As Boolean) As String
        If c.Status = CellStatus.Given Then Return CStr(c.Contains.Value)
        If Not progress Then Return "."
        If c.Contains.IsFilled Then Return If(c.Status = CellStatus.Pen2, "p", "u") & CStr(c.Contains.Value)
        Dim s As String = "{"
        For Each d As Integer In c.MarkupHash
            s &= CStr(d + 1)
        Next
        Return s & "}"
    End Function

#End Region

#Region "Collection"

    ''' <summary>
    ''' Moves offset puzzles through the collection (0 shows the one Setups.Pos points at).
    ''' </summary>
    Public Sub GotoSetup(ByVal offset As Integer)
        Setups.Pos += offset
        PlayCurrentSetup()
        RaiseEvent IndexChanged()
    End Sub

    Public Sub DeleteCurrentSetup()
        Setups.Remove()
        If Setups.Count = 0 Then
            NewSetup()
        Else
            PlayCurrentSetup()
            Changed = True
            RaiseEvent IndexChanged()
        End If
    End Sub

#End Region

#Region "Clipboard"

    ''' <summary>
    ''' Replaces the collection by one puzzle, which takes title as its (unsaved) name.
    ''' </summary>
    Public Sub PasteFromString(ByVal pz As Puzzle, ByVal title As String)
        pz.ToSetup(Setups.AddFirst(), Me)
        ClearProperties()
        SetFilename(title)
        zzChanged = False
        PlayCurrentSetup()
        RaiseEvent IndexChanged()
    End Sub

    ''' <summary>
    ''' Puts the puzzle in place of the collection's current one.
    ''' </summary>
    Public Sub PasteReplace(ByVal pz As Puzzle)
        pz.ToSetup(Setups.Replace(), Me)
        PlayCurrentSetup()
        Changed = True
        RaiseEvent IndexChanged()
    End Sub

    ''' <summary>
    ''' The grid as text: the givens, the filled cells, the solution, or the filled cells with the
    ''' digits of the solver's first singles merged in. The Copy options choose dots, spaces, box
    ''' lines and line breaks.
    ''' </summary>
    Public Function GetStringCopy(ByVal dt As CopyDataType) As String
        Dim initial(80) As Boolean
        For i As Integer = 1 To Rounds.InitialSingles
            For Each h As Highlight In Rounds.Item(i).Highlights
                If h.Placement Then initial(h.Candidate.Cell.Index) = True
            Next
        Next
        Return Layout(Function(c As Cell)
                          Select Case dt
                              Case CopyDataType.Solution
                                  If c.Solution >= 0 Then Return Numbers.Item(c.Solution).Symbol
                              Case CopyDataType.Givens
                                  If c.Status = CellStatus.Given Then Return c.Contains.Symbol
                              Case Else
                                  If c.Contains.IsFilled Then Return c.Contains.Symbol
                                  If dt = CopyDataType.Merged And initial(c.Index) Then Return Numbers.Item(c.Solution).Symbol
                          End Select
                          Return If(Options.CopyEmptyAsDots, ".", "0")
                      End Function)
    End Function

    ''' <summary>
    ''' The marks of the grid: a given as its digit, a user digit with u before it, and an empty
    ''' cell as its marks, in braces when the Copy options say so.
    ''' </summary>
    Public Function GetCandidateCopy() As String
        Return MarkupCopy(Function(i) Cells(i))
    End Function

    ''' <summary>
    ''' The row/number view: row r, column d holds the columns where digit d may go in row r.
    ''' </summary>
    Public Function GetRNCopy() As String
        Return MarkupCopy(Function(i) Rows(i \ 9).Units(i Mod 9))
    End Function

    ''' <summary>
    ''' The column/number view: row d, column c holds the rows where digit d may go in column c.
    ''' </summary>
    Public Function GetCNCopy() As String
        Return MarkupCopy(Function(i) Columns(i Mod 9).Units(i \ 9))
    End Function

    Private Function MarkupCopy(ByVal source As Func(Of Integer, CellUnitBase)) As String
        Dim width As Integer = 1
        Dim texts(80) As String
        For i As Integer = 0 To 80
            Dim cu As CellUnitBase = source(i)
            If cu.Status = CellStatus.Given Then
                texts(i) = cu.Contains.Symbol
            ElseIf cu.Contains.IsFilled Then
                texts(i) = "u" & cu.Contains.Symbol
            Else
                texts(i) = ""
                For Each d As Integer In cu.MarkupHash
                    texts(i) &= Numbers.Item(d).Symbol
                Next
                If Options.CopyMarksWithBraces Then texts(i) = "{" & texts(i) & "}"
            End If
            width = Math.Max(width, texts(i).Length)
        Next
        ' Mark groups need a space between them even without wide spacing.
        Return Layout(Function(c As Cell) texts(c.Index).PadRight(width) & If(Options.CopyWideSpacing, "", " "))
    End Function

    ''' <summary>
    ''' Lays out one text a cell in rows, with a space between cells when wide, | and a dashed line
    ''' between boxes when grid lines are on, and a line break after each row when line breaks are;
    ''' without them the rows follow each other on one line.
    ''' </summary>
    Private Function Layout(ByVal text As Func(Of Cell, String)) As String
        Dim sb As New Text.StringBuilder
        Dim gap As String = If(Options.CopyWideSpacing, " ", "")
        Dim rule As String = Nothing
        For r As Integer = 0 To 8
            Dim line As String = ""
            For c As Integer = 0 To 8
                If c > 0 Then line &= gap
                If c > 0 And c Mod 3 = 0 And Options.CopyGridLines Then line &= "|" & gap
                line &= text(Cells(r * 9 + c))
            Next
            If Options.CopyLineBreaks Then
                If r > 0 And r Mod 3 = 0 And Options.CopyGridLines Then sb.AppendLine(rule)
                sb.AppendLine(line.TrimEnd)
                If rule Is Nothing Then rule = String.Join("+", Array.ConvertAll(line.Split("|"c), Function(s) New String("-"c, s.Length)))
            Else
                sb.Append(line & gap)
            End If
        Next
        Return sb.ToString
    End Function

#End Region

End Class
