''' <summary>
''' Digit numbers the nine values from V1 as 0 to V9 as 8, with None after them, and CandidateStatus
''' names a candidate's state. The rest are LogEntry subclasses, each describing one solver step,
''' plus one exception. Each constructor records what the step touches by adding marks to the
''' inherited Highlights and by setting flags in ValuesAffected, then keeps the objects it needs.
''' Text, and Description where overridden, build their message from those stored objects each time
''' they are read. Fields such as vs or count instead hold a value taken at construction.
''' </summary>
Public Enum Digit As Byte
    V1
    V2
    V3
    V4
    V5
    V6
    V7
    V8
    V9
    None
End Enum

Public Enum CandidateStatus
    Available
    Eliminated
    Blocked
    Filled
    Incorrect
End Enum

#Region "Elimination with reference to excluded cells"

''' <summary>
''' Marks one candidate as eliminated and flags its Index in ValuesAffected; the message names the
''' cell and the candidate's Value.
''' </summary>
Public NotInheritable Class xLogCellValueExcluded
   Inherits LogEntry

   Private cv As Candidate

   Public Sub New(ByVal cv As Candidate)
      Highlights.AddElimination(cv)
      ValuesAffected(cv.Index) = True
      Me.cv = cv
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return cv.Cell.Text & " excluded for digit " & (cv.Value).ToString
      End Get
   End Property

End Class


''' <summary>
''' Highlights and flags the candidate exactly like xLogCellValueExcluded, but the message uses the
''' candidate's own Text rather than its cell's.
''' </summary>
Public NotInheritable Class LogCellValueFailedWhenTried
   Inherits LogEntry

   Private cv As Candidate

   Public Sub New(ByVal cv As Candidate)
      Highlights.AddElimination(cv)
      ValuesAffected(cv.Index) = True
      Me.cv = cv
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return cv.Text & " failed when tried"
      End Get
   End Property

End Class


''' <summary>
''' Points at the whole cell as focus rather than marking the candidate as eliminated.
''' </summary>
Public NotInheritable Class xLogCellBlocked
   Inherits LogEntry

   Private cv As Candidate
   Private vs As String

   Public Sub New(ByVal cv As Candidate)
      Highlights.AddFocusCell(cv.Cell)
      ValuesAffected(cv.Index) = True
      Me.cv = cv
      ' The cell's candidate string is copied now, so the message keeps the candidates the cell
      ' allowed when the entry was made.
      vs = cv.Cell.CandidateString
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return cv.Cell.Text & " blocked for value " & (cv.Value).ToString & ", allows " & vs
      End Get
   End Property

End Class


''' <summary>
''' Sets no ValuesAffected flag; the count comes from the caller and is the only variable part of
''' the message.
''' </summary>
Public NotInheritable Class xLogOtherValuesBlocked
   Inherits LogEntry

   Private cv As Candidate
   Private count As Integer

   Public Sub New(ByVal cv As Candidate, ByVal count As Integer)
      Highlights.AddFocusCell(cv.Cell)
      Me.cv = cv
      Me.count = count
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return count.ToString & " remaining values for this cell blocked"
      End Get
   End Property

End Class


''' <summary>
''' Reports how many candidates remain for one digit in a house. Members still Available become
''' focus cells and every other member becomes a group cell, so the highlight separates the open
''' spots from the remaining members.
''' </summary>
Public NotInheritable Class LogGroupValueCount
   Inherits LogEntry

   Private gv As Unit
   Private count As Integer

   Public Sub New(ByVal gv As Unit)
      ValuesAffected(gv.Index) = True
      Me.gv = gv
      ' The count is looked up once from the Hashes entry for the unit's Vacancies and stored, so
      ' Text always shows the number found at construction.
      count = Hashes.Item(gv.Vacancies).Count
      Dim c As Candidate
      For Each c In gv.Members
         If c.Status = CandidateStatus.Available Then
            Highlights.AddFocusCell(c.Cell)
         Else
            Highlights.AddGroupCell(c.Cell)
         End If
      Next
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return gv.House.Text & " value " & gv.Number & " has " & count & " candidates left"
      End Get
   End Property

End Class


''' <summary>
''' Every member becomes a focus cell, whatever its status, unlike LogGroupValueCount, which splits
''' them by availability.
''' </summary>
Public NotInheritable Class LogGroupValueCountZero
   Inherits LogEntry

   Private gv As Unit

   Public Sub New(ByVal gv As Unit)
      ValuesAffected(gv.Index) = True
      Me.gv = gv
      Dim c As Candidate
      For Each c In gv.Members
         Highlights.AddFocusCell(c.Cell)
      Next
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return gv.House.Text & " value " & gv.Number & " has no candidates left"
      End Get
   End Property

End Class


''' <summary>
''' nakedSubset is a Hashes key whose members are flagged in ValuesAffected and listed as the
''' digits. hiddenVacancies is a mask over the house's nine cell positions.
''' </summary>
Public NotInheritable Class LogHiddenSubsetFound
   Inherits LogEntry

   Private gp As House
   Private ns As Integer
   Private count As Integer
   Private name As String

   Public Sub New(ByVal gp As House, ByVal hiddenVacancies As Integer, ByVal nakedSubset As Integer)
      count = 0
      ns = nakedSubset
      Me.gp = gp
      Dim i, j As Integer
      For Each i In Hashes.Item(nakedSubset).Members
         ValuesAffected(i) = True
         count += 1
      Next
      ' The name follows the number of digits: 2 gives Pair, 3 Triple, 4 Quad, and any other
      ' count, such as 1 or 5, falls back to Subset.
      Select Case count
         Case 2 : name = "Pair"
         Case 3 : name = "Triple"
         Case 4 : name = "Quad"
         Case Else : name = "Subset"
      End Select
      ' Each of the nine positions whose bit is set in hiddenVacancies, tested with
      ' Hashes.IndexMaskOn(j), becomes a focus cell; all other cells of the house become group
      ' cells.
      For j = 0 To 8
         If (hiddenVacancies And Hashes.IndexMaskOn(j)) > 0 Then
            Highlights.AddFocusCell(gp.Cells(j))
         Else
            Highlights.AddGroupCell(gp.Cells(j))
         End If
      Next
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return gp.Text & " found a Hidden " & name & " with Digits " & Hashes.Item(ns).ValueString
      End Get
   End Property

   Public Overrides ReadOnly Property Description() As String
      Get
         ' The same count stands for both the number of cells and the number of digits in this
         ' sentence.
         Return "Because only these " & count & " cells in " & gp.Text & " can contain those " & count & " Digits, they have no room for other candidates"
      End Get
   End Property

End Class


''' <summary>
''' Built exactly like LogHiddenSubsetFound, with nakedVacancies selecting the focus cells; only the
''' wording of Text and Description differs.
''' </summary>
Public NotInheritable Class LogNakedSubsetFound
   Inherits LogEntry

   Private gp As House
   Private ns As Integer
   Private count As Integer
   Private name As String

   Public Sub New(ByVal gp As House, ByVal nakedVacancies As Integer, ByVal nakedSubset As Integer)
      count = 0
      ns = nakedSubset
      Me.gp = gp
      Dim i, j As Integer
      For Each i In Hashes.Item(nakedSubset).Members
         ValuesAffected(i) = True
         count += 1
      Next
      Select Case count
         Case 2 : name = "Pair"
         Case 3 : name = "Triple"
         Case 4 : name = "Quad"
         Case Else : name = "Subset"
      End Select
      For j = 0 To 8
         If (nakedVacancies And Hashes.IndexMaskOn(j)) > 0 Then
            Highlights.AddFocusCell(gp.Cells(j))
         Else
            Highlights.AddGroupCell(gp.Cells(j))
         End If
      Next
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return gp.Text & " found a Naked " & name & " with Digits " & Hashes.Item(ns).ValueString
      End Get
   End Property

   Public Overrides ReadOnly Property Description() As String
      Get
         Return "Because these " & count & " cells in " & gp.Text & " only allow those " & count & " Digits, they cannot be placed in other cells in " & gp.Text
      End Get
   End Property

End Class


''' <summary>
''' Both houses are first marked as group cells. Then the cells of hv.House that are listed in
''' hv.CellHash and also belong to hs, checked with InHouse on hs.ID, are added as focus cells, so
''' the focus shows the overlap holding the digit.
''' </summary>
Public NotInheritable Class LogLockedDigitFound
   Inherits LogEntry

   Private hs As House
   Private hv As Unit

   Public Sub New(ByVal hs As House, ByVal hv As Unit)
      ValuesAffected(hv.Index) = True
      Me.hs = hs
      Me.hv = hv
      Dim i As Integer
      Dim c As Cell
      For Each c In hs.Cells
         Highlights.AddGroupCell(c)
      Next
      For Each c In hv.House.Cells
         Highlights.AddGroupCell(c)
      Next
      For Each i In hv.CellHash.Members
         If hv.House.Cells(i).InHouse(hs.ID) Then Highlights.AddFocusCell(hv.House.Cells(i))
      Next
   End Sub

   Public Overrides ReadOnly Property Description() As String
      Get
         ' hv.Index is zero-based, so it is shown plus one: Index 4 appears as Digit 5.
         Return "Digit " & (hv.Index + 1).ToString & " in " & hv.House.Text & " must be placed in one of those 3 cells shared with " & hs.Text _
                & ". This causes Digit " & (hv.Index + 1).ToString & " to be eliminated from the remaining 6 cells in " & hv.House.Text & "."
      End Get
   End Property

   Public Overrides ReadOnly Property Text() As String
      Get
         Return hs.Text & " only has candidates for Digit " & (hv.Index + 1).ToString & " in " & hv.House.Text
      End Get
   End Property

End Class


''' <summary>
''' The constructor adds no highlights, so Highlights.Count in both messages counts only what is
''' added to this entry after creation, and it is read afresh on every access.
''' </summary>
Public NotInheritable Class LogValueTemplateExclusion
   Inherits LogEntry

   Private v As Digit

   Public Sub New(ByVal v As Digit)
      Me.v = v
      ValuesAffected(v) = True
   End Sub

   Private ReadOnly Property vs() As String
      Get
         ' V1 is 0, so adding one gives the printed digit; V7 (6) becomes "7".
         Return (v + 1).ToString
      End Get
   End Property

   Public Overrides ReadOnly Property Description() As String
      Get
         Return "All possible configurations for Digit " & vs & " based on the remaining candidates " _
                & "were checked against the templates. " & Highlights.Count & " candidates did not " _
                & "fit into any of these configurations and can be eliminated."
      End Get
   End Property

   Public Overrides ReadOnly Property Text() As String
      Get
         Return Highlights.Count & " candidates for Digit " & vs & " eliminated by a template check"
      End Get
   End Property

End Class

#End Region

#Region "Elimination due to uniqueness loss"

''' <summary>
''' The Description names d as the fourth corner of a rectangle with a, b and c. The first two
''' members of the Hashes entry for a's CandidatesFull are flagged, so that entry must have at least
''' two members or the index fails.
''' </summary>
Public NotInheritable Class LogFoundUniqueness1
   Inherits LogEntry

   Private a, b, c, d As Cell
   Private vs As String

   Public Sub New(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell)
      ValuesAffected(Hashes.Item(a.CandidatesFull).Members(0)) = True
      ValuesAffected(Hashes.Item(a.CandidatesFull).Members(1)) = True
      Me.a = a
      Me.b = b
      Me.c = c
      Me.d = d
      ' vs is taken from a alone and is reused as the digits removed from d.
      vs = a.CandidateString
      Highlights.AddGroupCell(a)
      Highlights.AddGroupCell(b)
      Highlights.AddGroupCell(c)
      Highlights.AddGroupCell(d)
   End Sub

   Public Overrides ReadOnly Property Description() As String
      Get
         Return d.Text & " forms the 4th corner of a rectangle with " & a.Text & ", " & b.Text & " and " & c.Text _
              & ". The 4 cells share a Row, a Column and a Box. When they would only contain digits " & vs _
              & ", the puzzle would have 2 solutions. Candidates " & vs & " can be eliminated from " & d.Text
      End Get
   End Property

   Public Overrides ReadOnly Property Text() As String
      Get
         Return d.Text & " values " & vs & " eliminated by uniqueness test 1"
      End Get
   End Property

End Class


Public NotInheritable Class LogCellRequiresOtherValue
   Inherits LogEntry

   Private Cell As Cell

   Public Sub New(ByVal cel As Cell)
      ' This is the only entry in the file that sets the inherited MustBeVisible flag.
      MustBeVisible = True
      Highlights.AddFocusCell(cel)
      Me.Cell = cel
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return Cell.Text & " requires different values"
      End Get
   End Property

End Class


''' <summary>
''' Marks the four cells as group cells and flags no digits.
''' </summary>
Public NotInheritable Class LogFoundNonUniquePattern
   Inherits LogEntry

   Public Sub New(ByVal a As Cell, ByVal b As Cell, ByVal c As Cell, ByVal d As Cell)
      Highlights.AddGroupCell(a)
      Highlights.AddGroupCell(b)
      Highlights.AddGroupCell(c)
      Highlights.AddGroupCell(d)
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return "A pattern with 2 solutions has been found"
      End Get
   End Property

End Class

#End Region

#Region "Solver Messages"

Public NotInheritable Class LogBruteForceSolution
   Inherits LogEntry

   Private cv As Candidate

   Public Sub New(ByVal cv As Candidate)
      ' Uses a placement highlight, unlike the elimination entries, and its Description states
      ' that no logical explanation is given.
      Highlights.AddPlacement(cv)
      ValuesAffected(cv.Index) = True
      Me.cv = cv
   End Sub

   Public Overrides ReadOnly Property Description() As String
      Get
         Return "Digit " & cv.Value.ToString & " was found as the solution for " & cv.Cell.Text & ". Because a Brute Force solver was used, no logical explanation is available."
      End Get
   End Property

   Public Overrides ReadOnly Property Text() As String
      Get
         Return cv.Cell.Text & " set to Digit " & cv.Value.ToString & " by Brute Force solver"
      End Get
   End Property

End Class


''' <summary>
''' Carries no highlights or flags, only the fixed Text and Description.
''' </summary>
Public NotInheritable Class LogBruteForceRequired
   Inherits LogEntry

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return "Solver now requires Brute Force"
      End Get
   End Property

   Public Overrides ReadOnly Property Description() As String
      Get
         Return "At this point, no further logical deductions can be " _
         & "made with the current solver configuration. To check " _
         & "the validity of the puzzle, Brute Force will be called " _
         & "into action."
      End Get
   End Property

End Class


Public NotInheritable Class LogSolverFailed
   Inherits LogEntry

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return "Solver could not find a solution"
      End Get
   End Property

End Class


Public NotInheritable Class LogAllCellsSolved
   Inherits LogEntry

   Public Sub New()
      MyBase.New()
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return "All Cells Solved"
      End Get
   End Property

End Class

#End Region

#Region "Exceptions"

''' <summary>
''' Message is overridden to include the stored value, for example "Value 7 not allowed"; the base
''' Exception is given no message of its own.
''' </summary>
Public Class CellValueBlockedException
   Inherits Exception

   Private value As Integer

   Public Sub New(ByVal v As Integer)
      value = v
   End Sub

   Public Overrides ReadOnly Property Message() As String
      Get
         Return "Value " & value & " not allowed"
      End Get
   End Property

End Class

#End Region

#Region "Strategies for Locked Vacancies"

''' <summary>
''' rows and cols are Hashes keys for sets of row and column indices. value indexes the digit in
''' grid.Values, and rdef says whether the rows define the pattern (True) or the columns do.
''' </summary>
Public NotInheritable Class LogLineValueSetFound
   Inherits LogEntry

   Private size As Integer
   Private rows As String
   Private cols As String
   Private vn As String
   Private rdef As Boolean

   Public Sub New(ByVal grid As Grid, ByVal rows As Integer, ByVal cols As Integer, ByVal value As Integer, ByVal rdef As Boolean)
      ' Only the row set decides size, which chooses the name: 2 rows give X-Wing, 3 Swordfish, 4
      ' Jellyfish, 5 Squirmbag and anything else Complex.
      size = Hashes.Item(rows).Count
      Me.rows = Hashes.Item(rows).ValueString
      Me.cols = Hashes.Item(cols).ValueString
      vn = grid.Values(value).ToString
      Me.rdef = rdef
      Dim i, j As Integer
      ' Only intersections of the chosen rows and columns where the digit is still Available are
      ' highlighted; with two rows and two columns at most four cells are checked.
      For Each i In Hashes.Item(rows)
         For Each j In Hashes.Item(cols)
            If grid.Cells(i, j).Values(value).Status = CandidateStatus.Available Then
               Highlights.AddGroupCell(grid.Cells(i, j))
            End If
         Next
      Next
   End Sub

   Private ReadOnly Property name() As String
      Get
         Select Case size
            Case 2 : Return "X-Wing"
            Case 3 : Return "Swordfish"
            Case 4 : Return "Jellyfish"
            Case 5 : Return "Squirmbag"
            Case Else : Return "Complex"
         End Select
      End Get
   End Property

   Public Overrides ReadOnly Property Description() As String
      Get
         ' When the rows define the pattern, the eliminations are described in the columns,
         ' otherwise in the rows; Text swaps the order of the two lists the same way.
         If rdef Then
            Return "The remaining candidates for Digit " & vn & " in these " & size & " Columns can be eliminated"
         Else
            Return "The remaining candidates for Digit " & vn & " in these " & size & " Rows can be eliminated"
         End If
      End Get
   End Property

   Public Overrides ReadOnly Property Text() As String
      Get
         If rdef Then
            Return name & " found in Rows " & rows & ", Columns " & cols & " for Digit " & vn
         Else
            Return name & " found in Columns " & cols & ", Rows " & rows & " for Digit " & vn
         End If
      End Get
   End Property


End Class

#End Region

#Region "Strategies for XY-Wing"

''' <summary>
''' xy is the focus cell and xz and yz are group cells. z is an index into the grid's Values, used
''' both for the ValuesAffected flag and for the digit shown.
''' </summary>
Public NotInheritable Class LogXYWingFound
   Inherits LogEntry

   Private xy, xz, yz As Cell
   Private z As Integer

   Public Sub New(ByVal xy As Cell, ByVal xz As Cell, ByVal yz As Cell, ByVal z As Integer)
      Me.xy = xy
      Me.xz = xz
      Me.yz = yz
      Me.z = z
      ValuesAffected(z) = True
      Highlights.AddFocusCell(xy)
      Highlights.AddGroupCell(xz)
      Highlights.AddGroupCell(yz)
   End Sub

   Public Overrides ReadOnly Property Description() As String
      Get
         Return xy.Text & " forces either " & xz.Text & " or " & yz.Text & " to contain Digit " & xy.Grid.Values(z).ToString _
              & ". All cells that share a Row, Column or Box with both these cells can therefore not contain Digit " & xy.Grid.Values(z).ToString
      End Get
   End Property

   Public Overrides ReadOnly Property Text() As String
      Get
         Return xy.Text & " causes an XY-Wing eliminating Digit " & xy.Grid.Values(z).ToString
      End Get
   End Property


End Class

#End Region

#Region "Strategies for Remote Pair"

''' <summary>
''' Both the digit string and the ValuesAffected flags come from c1's full candidate set alone; c2
''' is only highlighted and named.
''' </summary>
Public NotInheritable Class LogRemotePairFound
   Inherits LogEntry

   Private c1, c2 As Cell
   Private vs As String

   Public Sub New(ByVal c1 As Cell, ByVal c2 As Cell)
      Me.c1 = c1
      Me.c2 = c2
      vs = Hashes.Item(c1.CandidatesFull).ValueString
      Dim i As Integer
      For Each i In Hashes.Item(c1.CandidatesFull).Members
         ValuesAffected(i) = True
      Next
      Highlights.AddGroupCell(c1)
      Highlights.AddGroupCell(c2)
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Return c1.Text & " and " & c2.Text & " are a remote pair for Digits " & vs
      End Get
   End Property

End Class

#End Region

#Region "Line Methods"

''' <summary>
''' Holds, for two digits, a total and a fitting count each plus the combination count c, as printed
''' by Text.
''' </summary>
Public NotInheritable Class LogPatternsCompared
   Inherits LogEntry

   Private digit1 As Digit
   Private digit2 As Digit
   Private max1 As Integer
   Private max2 As Integer
   Private options As Integer
   Private fit1 As Integer
   Private fit2 As Integer
   Private combis As Integer

   Public Sub New(ByVal d1 As Digit, ByVal d2 As Digit, ByVal m1 As Integer, ByVal m2 As Integer, ByVal f1 As Integer, ByVal f2 As Integer, ByVal c As Integer)
      digit1 = d1
      digit2 = d2
      max1 = m1
      max2 = m2
      ' options is the product m1 * m2, fixed at construction. Under VB's default overflow
      ' checking, a product beyond Integer range raises an OverflowException.
      options = m1 * m2
      fit1 = f1
      fit2 = f2
      combis = c
   End Sub

   Public Overrides ReadOnly Property Text() As String
      Get
         Dim s As String
         ' digit1.ToString gives the enum name, so with f1=3, m1=4, f2=2, m2=5 and c=6 for V1 and
         ' V3, the text reads "3 of 4 for V1 and 2 of 5 for V3 make 6 of 20 combis".
         s = fit1 & " of " & max1 & " for " & digit1.ToString & " and "
         s &= fit2 & " of " & max2 & " for " & digit2.ToString & " make "
         s &= combis & " of " & options & " combis"
         Return s
      End Get
   End Property

End Class

#End Region
