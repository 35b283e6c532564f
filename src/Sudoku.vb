#Region " Option Statements "

Option Explicit On
Option Strict On
Option Compare Binary

#End Region

#Region " Imports Statements "

Imports SudokuTools
Imports System.Drawing
Imports System.Linq
Imports System.Collections.Generic

#End Region

#Region " Cell "

''' <summary>
''' Represents the state of a cell
''' </summary>
Public Enum CellStatus As Byte
    ''' <summary>
    ''' Empty is 0, the value of an unset CellStatus.
    ''' </summary>
    Empty
    Pen1
    Pen2
    Given
    Correction
End Enum

#End Region

#Region " Clipboard "

''' <summary>
''' Represents a type of supported clipboard format
''' </summary>
Public Enum ClipboardFormat As Byte
    ''' <summary>
    ''' Invalid is 0, so an unset variable of this type reads as Invalid.
    ''' </summary>
    Invalid
    PuzzleFiles
    SinglePuzzle
    MultiplePuzzles
End Enum

#End Region

#Region " Conflicts "

''' <summary>
''' List of known Conflict Types
''' </summary>
Public Enum ConflictType As Byte
    ''' <summary>
    ''' No Conflicts occur
    ''' </summary>
    None

    ''' <summary>
    ''' The value of the selected cell is also present in one of its Peers
    ''' </summary>
    OtherSelected

    ''' <summary>
    ''' All Digit candidates for this Cell have been eliminated
    ''' </summary>
    OutOfCandidates
End Enum

#End Region

#Region " Copy "

''' <summary>
''' Represents a type of Copy operation
''' </summary>
Public Enum CopyDataType As Byte
    ''' <summary>
    ''' Copy all Given values (Empty otherwise)
    ''' </summary>
    Givens

    ''' <summary>
    ''' Copy all Given values and User values
    ''' </summary>
    Filled

    ''' <summary>
    ''' Copy the unambigious solution  (incomplete when multiple solutions are present)
    ''' </summary>
    Solution

    ''' <summary>
    '''  Copy the initial state (Setup -> completed step before filling in first cell)
    ''' </summary>
    Initial

    ''' <summary>
    ''' Merge the Initial, Given and User values
    ''' </summary>
    Merged
End Enum

#End Region

#Region " Difficulty "

''' <summary>
''' Represents the difficulty level of a puzzle
''' </summary>
Public Enum Difficulty As Byte
    Easy
    Moderate
    Tough
    Hard
    Unfair
End Enum

#End Region

#Region " Drawing "

''' <summary>
''' Represents a set of directions
''' </summary>
<Flags()> _
Public Enum Direction As Byte
    ''' <summary>
    ''' Each direction is its own bit, so directions can be combined. All eight bits of the Byte
    ''' are in use, so another direction would need a wider type.
    ''' </summary>
    None = 0
    North = 1
    South = 2
    West = 4
    East = 8
    NW = 16
    NE = 32
    SW = 64
    SE = 128
End Enum

''' <summary>
''' Represents a g-Object used to determin which GridPen to use with the current MouseButton.
''' </summary>
Public Enum DrawMode As Byte
    ''' <summary>
    ''' Numbering starts at 1, so a zero value matches none of these. Pen1 and Pen2 have the
    ''' same numeric values as CellStatus.Pen1 and CellStatus.Pen2.
    ''' </summary>
    Pen1 = 1
    Pen2 = 2
    Setup = 3
End Enum

''' <summary>
''' Represents which numbers to highlight in the grid-control
''' </summary>
Public Enum GridView As Byte
    ''' <summary>
    ''' Don't highlight number
    ''' </summary>
    ''' <remarks>Use the overlay selected limbo trick</remarks>
    Normal

    ''' <summary>
    ''' If cell is selected highlight all numbers not entered in any of it's Peers
    ''' </summary>
    ''' <remarks>Should always be used with Highlight.All when showing solutions!</remarks>
    RN

    ''' <summary>
    ''' If cell is selected highlight all numbers not entered in the current Cell's Row, Column or Box
    ''' </summary>
    ''' <remarks>Should always be used with Highlight.All when showing solutions!</remarks>
    CN
End Enum

''' <summary>
''' Represents what the mouse-pen must do when hovering a cell with a paintgrid function attached.
''' </summary>
Public Enum SelectionType As Integer
    None
    Focus
    Group
End Enum

''' <summary>
''' Represents a type of tool
''' </summary>
Public Enum ToolType As Integer
    None
    Focus
    Watch
    Hatch
    Color
    Peers
    Markup
    Ultra
    Links
    Pairs
End Enum

#End Region

#Region " DType "

''' <summary>
''' Represents a Column/Row/Box in the Grid
''' </summary>
''' <remarks>Use a method based on Select Case to retrieve an array of Indexes by HouseType</remarks>
Public Enum HouseType As Byte
    Row
    Column
    Box
    Diagonal
    Window
    Disjoint
    CenterDot
    Asterisk
    Jigsaw
End Enum

#End Region

#Region " Files "

''' <summary>
''' Represents a type of error that occured while loading a puzzle
''' </summary>
Public Enum LoadErrorType As Byte
    InvalidLineLength
    LinesMissing
    TooManyLines
    InvalidCharacter
End Enum

''' <summary>
''' Represents what type of Puzzle the Grid contains
''' </summary>
Public Enum LoadType As Byte
    SaveSetup
    PlaySetup
    OpenFile
    Paste
    Generate
    Move
    Batch
    Optimize
    Scramble
    Quick
End Enum

''' <summary>
''' Represents a type of PuzzleFormat
''' </summary>
Public Enum PuzzleFormat As Byte
    ''' <summary>
    ''' Invalid is 0, so an unset variable of this type reads as Invalid.
    ''' </summary>
    Invalid
    Standard
    Pencilmarks
    Compact
End Enum

#End Region

#Region " Grid Values "

''' <summary>
''' Represents the completion state of a digit in the grid
''' </summary>
Public Enum GridValueStatus As Byte
    Normal
    AlmostComplete
    Complete
End Enum

''' <summary>
''' Represents special digit values
''' </summary>
Public Enum SpecialValues As SByte
    ''' <summary>
    ''' These are negative, so they stay apart from digit indexes, which are never below 0.
    ''' </summary>
    Mixed = -3
    All = -2
    None = -1
End Enum

''' <summary>
''' Represents the state of a candidate as entered by the user
''' </summary>
Public Enum UserStatus As Byte
    Available
    Placed
    PlacedError
    Eliminated
    EliminatedError
End Enum

#End Region

#Region " Solver "

''' <summary>
''' Represents the task of the solver
''' </summary>
Public Enum SolverMode As Byte
    Solve
    Validity
    Count
    Complete
End Enum

''' <summary>
''' Represents the state of a candidate as determined by the solver
''' </summary>
Public Enum SolverStatus As Byte
    Available
    Eliminated
    Solved
End Enum

#End Region

#Region " Variations "

Public Enum Variation As Byte
    Standard
    Diagonals
    Windoku
    WindokuX
    Disjoint
    CenterDot
    Asterisk
    Clover
    CloverX
End Enum

#End Region

#Region " Grid "

Namespace Canon

    Public Structure CellState
        Public Digit As Integer
        Public OldDigit As Integer
    End Structure

End Namespace

#End Region

#Region " Led "

Namespace Led

    ''' <summary>
    ''' List of solver status colors
    ''' </summary>
    Public Enum Color As Integer
        Off
        Green
        Orange
        Red
        Yellow
        Disabled
    End Enum

End Namespace

#End Region

#Region " Tricks "

Namespace Tricks

#Region " XYChain "

    ''' <summary>
    ''' Represents an XY-Chain as described at
    ''' http://www.sudokuwiki.net/y_chains.aspx
    ''' </summary>
    Public NotInheritable Class XYChain
        Inherits Trick

#Region " Constructor "

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "XY-Chain", "YC", 360, True, 3, "")
            SearchBreak = True
            IsElimination = True
            Description = "A chain of bivalue cells is formed using the weak inference between these cells. When the endnodes contain the same digit, all cells that can see those 2 endnodes will lose their candidate for that digit."
        End Sub

#End Region

#Region " Private Members "

        'An nodelink is used to determin the shortest chain in the grid
        Private Class NodeLink

            'Store crosslinked data in the package
            Public ParentNode As Node
            Public FromLink As NodeLink
            Public Node As Node
            Public Distance As Integer

            ''' <summary>
            ''' Cells that are affected by the chain
            ''' </summary>
            Public Victims As BitMask
            Public HasVictims As Boolean = False

            ''' <summary>
            ''' Distance counts links from the start node; a link with no FromLink has Distance 1.
            ''' </summary>
            Public Sub New(ByVal pn As Node, ByVal nl As NodeLink, ByVal nt As Node)
                ParentNode = pn 'Needed when node is assigned from a forcedlink
                FromLink = nl
                Node = nt
                If nl Is Nothing Then
                    Distance = 1
                Else
                    Distance = nl.Distance + 1
                End If
            End Sub
        End Class

        'Each node in the chain stores a list of strong inference it will force (and the back-links)
        Private Class Node
            Public Candidate As Candidate
            Public Complement As Node
            Public Value As GridValue

            ''' <summary>
            ''' Forces holds the complement nodes in peer cells that become true when this candidate
            ''' is true.
            ''' </summary>
            Public Forces As New ArrayList
            Public Links As New ArrayList

            'Start generating links at element x
            Public PropagateCursor As Integer = 0
            Public InChain As Boolean = False

            Public Sub New(ByVal cd As Candidate)
                Candidate = cd
            End Sub

            'Constructor is not usefull, we also need the victims
            Public Sub BuildLinks(ByVal el As ArrayList)
                InChain = True

                'Store the first-level forces in the chain first
                Dim Node As Node
                For Each Node In Forces
                    Node.InChain = True
                    Links.Add(New NodeLink(Me, Nothing, Node))
                Next

                'Process the unhandled links and find new links to process
                Dim Origin As NodeLink
                ' Links is both the result list and the queue. New links are appended behind the
                ' cursor and handled in order, giving a breadth-first search in which Distance
                ' grows by one per level.
                While PropagateCursor < Links.Count

                    'get the origin link
                    Origin = DirectCast(Links(PropagateCursor), NodeLink)

                    'Build a branch (new Nodes can be build but will start a new chain
                    For Each Node In Origin.Node.Forces
                        ' A node is skipped when it or its complement is already in the chain.
                        ' This way no cell is used with both digits, and each node is reached
                        ' once, by its shortest path from this start.
                        If Not Node.InChain And Not Node.Complement.InChain Then
                            Links.Add(New NodeLink(Me, Origin, Node))
                            Node.InChain = True
                        End If
                    Next

                    'Process the netAdded links when they become after the propagateCursor
                    PropagateCursor += 1
                End While

                'Determin if the chained found are firing
                Dim NetVictim As NodeLink
                For Each NetVictim In Links
                    ' Every reached node, and the start node below, is cleared because all nodes
                    ' share InChain. The next BuildLinks call must begin with no flag set.
                    NetVictim.Node.InChain = False

                    'Does this Node forces the cell found by the parentnode
                    If NetVictim.Node.Candidate.Number.Index = Value.Index Then
                        'Get the indexes of the common peer of Node and Value
                        NetVictim.Victims = NetVictim.Node.Candidate.Cell.PeerMask.And(Candidate.Cell.PeerMask).And(Value.MaskUnbound)
                        NetVictim.HasVictims = Not NetVictim.Victims.IsEmpty

                        'Do you want a list of possible firing chains?
                        If NetVictim.HasVictims Then el.Add(NetVictim)
                    End If

                Next

                InChain = False
            End Sub
        End Class

#End Region

#Region " Methods "

        Private DigitMask(8) As BitMask
        Private Nodes As ArrayList
        ''' <summary>
        ''' Indexed by cell index (0 to 80) and digit index (0 to 8).
        ''' </summary>
        Private Complements(80, 8) As Node

        Protected Overrides Function Performed() As Boolean
            ' Nodes and DigitMask are rebuilt on every call. PropagateCursor and InChain therefore
            ' start at their defaults for the single BuildLinks call each node gets.
            Nodes = New ArrayList
            Dim i As Integer
            For i = 0 To 8
                DigitMask(i) = New BitMask(False)
            Next

            'Generate all nodes and find parent/complements
            Dim Cell As Cell
            Dim d0, d1 As Integer
            Dim Node0, Node1 As Node
            For Each Cell In Grid.Cells

                'Process only bivalue cells
                If Cell.DigitHash.Count = 2 Then

                    'Store digits
                    d0 = Cell.DigitHash.Members(0)
                    d1 = Cell.DigitHash.Members(1)

                    DigitMask(d0)(Cell.Index) = True
                    DigitMask(d1)(Cell.Index) = True

                    'Generate the 2 nodes
                    Node0 = New Node(Cell.Candidates(d0))
                    Node1 = New Node(Cell.Candidates(d1))

                    'Relate compliments
                    Node0.Complement = Node1
                    ' Value is the digit the cell must hold if this node's candidate is false. For
                    ' example, a cell with 4 and 7 gives the node for 4 the Value 7, and the node
                    ' for 7 the Value 4.
                    Node0.Value = Grid.Values(d1)
                    Node1.Complement = Node0
                    Node1.Value = Grid.Values(d0)

                    'Add both nodes
                    Nodes.Add(Node0)
                    Nodes.Add(Node1)

                    ' Complements(cell, d) is the node that becomes true when d is removed from
                    ' the cell.
                    Complements(Cell.Index, d0) = Node1
                    Complements(Cell.Index, d1) = Node0
                End If
            Next

            'Generate the strong inference chains
            Dim SharedPeerMask As BitMask
            Dim PeerIndex As Integer
            For Each Node0 In Nodes
                SharedPeerMask = Node0.Candidate.Cell.PeerMask.And(DigitMask(Node0.Candidate.Index))
                If SharedPeerMask.Count > 0 Then
                    For Each PeerIndex In SharedPeerMask
                        ' Complements(PeerIndex, d) is the peer's other digit: if this candidate
                        ' is true, the peer loses d and must take its other digit. Only indexes
                        ' set in DigitMask during this call are read, so entries left in
                        ' Complements by an earlier call are never used.
                        Node0.Forces.Add(Complements(PeerIndex, Node0.Candidate.Index))
                    Next
                End If
            Next

            'Create a growing list of all shortest chains
            Dim NodeLinks As New ArrayList
            For Each Node As Node In Nodes
                Node.BuildLinks(NodeLinks)
            Next

            'Are any chains found?
            If NodeLinks.Count = 0 Then Return False

            'Only process the shortest chains for eliminations
            Dim ShortestLink As NodeLink = Nothing
            ' The first link seeds the pick. After that, a link replaces it when it is shorter, or
            ' when it is equally short and has more victims.
            For Each NetVictim As NodeLink In NodeLinks
                If ShortestLink Is Nothing Then
                    ShortestLink = NetVictim
                ElseIf NetVictim.Distance < ShortestLink.Distance Then
                    ShortestLink = NetVictim
                ElseIf NetVictim.Distance = ShortestLink.Distance AndAlso NetVictim.Victims.Count > ShortestLink.Victims.Count Then
                    ShortestLink = NetVictim
                End If
            Next

            'register the Foundchain as a trick
            Grid.Rounds.Current.SetTrick(Me, New LogItem(ShortestLink), True)

            Dim Link As NodeLink = ShortestLink
            ' Focus marks the two candidates that hold the eliminated digit: the start cell's
            ' Value candidate and the chain end. GroupA and GroupB alternate along the chain.
            Grid.Rounds.Current.Highlights.AddFocus(Link.ParentNode.Complement.Candidate)
            Grid.Rounds.Current.Highlights.AddFocus(Link.Node.Candidate)
            Grid.Rounds.Current.Highlights.AddGroupB(Link.Node.Complement.Candidate)
            Grid.Rounds.Current.Highlights.AddGroupA(Link.ParentNode.Candidate)
            ' Distance 1 marks the first link out of the start node. Walking FromLink back until
            ' Distance is 1 therefore highlights every intermediate cell; the start cell was
            ' highlighted above.
            While Link.Distance > 1
                Link = Link.FromLink
                Grid.Rounds.Current.Highlights.AddGroupA(Link.Node.Candidate)
                Grid.Rounds.Current.Highlights.AddGroupB(Link.Node.Complement.Candidate)
            End While

            Dim Victim As Integer
            For Each Victim In ShortestLink.Victims
                ' The eliminated digit is the end node's digit, which equals the start node's
                ' Value.
                Grid.Cells(Victim).Candidates(ShortestLink.Node.Candidate.Index).Eliminate(True)
            Next

            Return True

        End Function

#End Region

#Region " XYChain.LogItem "

        Private NotInheritable Class LogItem : Inherits LogEntry

            Private cd1, cd2 As Candidate

            Public Sub New(ByVal nl As NodeLink)
                ' cd1 is the start cell's Value candidate and cd2 the end candidate. Both carry
                ' the eliminated digit, so ValuesAffected needs only cd1's index.
                cd1 = nl.ParentNode.Complement.Candidate
                cd2 = nl.Node.Candidate

                ValuesAffected(cd1.Index) = True
            End Sub

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return "An XY-Chain links " & cd1.Cell.Name & " and " & cd2.Cell.Name & " for digit " & cd1.Number.Symbol
                End Get
            End Property
        End Class

#End Region

    End Class

#End Region

#Region " XYWing "

    Public NotInheritable Class XYWing : Inherits Trick

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "XY-Wing", "Y2", 160, True, 3)
            IsElimination = True
            IsPattern = True
            SearchBreak = True
            Description = "Also known as Y-Wing. A pivot cell with candidates XY has two peers with candidates XZ and YZ. All shared candidates for these two pincer cells cannot contain candidate Z."
        End Sub

        Protected Overrides Function Performed() As Boolean

            Dim Pincer1, PivotCell, Pincer3, PincerPeer As Cell
            Dim d1, d3 As Hash
            Dim i, p1, p2 As Integer
            Dim PincerEliminations As BitMask

            'Find all pivots
            For Each PivotCell In Grid.Cells
                If PivotCell.DigitHash.Count = 2 Then
                    ' Peers are read at offsets 0 to 19, and the second pincer only at offsets
                    ' after the first, so each pair of peers is tried once. Either pincer may be
                    ' found first; X and Y then swap roles, but Z stays the same.
                    For p1 = 0 To 18
                        Pincer1 = PivotCell.Peers(p1)
                        If Pincer1.DigitHash.Count = 2 Then
                            d1 = PivotCell.DigitHash And Pincer1.DigitHash
                            ' d1 is X, the single digit the pivot shares with the first pincer. A
                            ' pincer with the pivot's own pair gives a count of 2 and is skipped.
                            If d1.Count = 1 Then
                                ' d3 joins the pivot's other digit Y with the pincer's other digit
                                ' Z. For example, pivot {1,2} and pincer {1,3} give X = 1 and d3 =
                                ' {2,3}, so the second pincer must be exactly {2,3}, and 3 is
                                ' eliminated.
                                d3 = (PivotCell.DigitHash Xor d1) Or (Pincer1.DigitHash Xor d1)
                                For p2 = p1 + 1 To 19
                                    PincerPeer = PivotCell.Peers(p2)
                                    If PincerPeer.DigitHash = d3 Then
                                        Pincer3 = PivotCell.Peers(p2)
                                        ' Whichever digit the pivot takes, one pincer holds Z.
                                        ' Cells that see both pincers, narrowed by Z's
                                        ' MaskUnbound, therefore lose Z.
                                        PincerEliminations = Pincer1.PeerMask.And(Pincer3.PeerMask).And(Grid.Values((Pincer1.DigitHash Xor d1).Value).MaskUnbound)
                                        If Not PincerEliminations.IsEmpty Then
                                            '                           pivot       pincer1     pincer      shared      x(xy)       z

                                            Grid.Rounds.Current.SetTrick(Me, New LogItem(PivotCell, Pincer1, Pincer3, d1.Value, (PivotCell.DigitHash Xor d1).Value, (Pincer1.DigitHash Xor d1).Value), True)

                                            ' Linked candidates get opposite groups so the colours
                                            ' alternate through pivot and pincers. The Z
                                            ' candidates in the pincers are the focus.
                                            Grid.Rounds.Current.Highlights.AddGroupA(PivotCell.Candidates(d1.Value))
                                            Grid.Rounds.Current.Highlights.AddGroupB(PivotCell.Candidates((PivotCell.DigitHash Xor d1).Value))

                                            Grid.Rounds.Current.Highlights.AddGroupB(Pincer1.Candidates(d1.Value))
                                            Grid.Rounds.Current.Highlights.AddFocus(Pincer1.Candidates((Pincer1.DigitHash Xor d1).Value))

                                            Grid.Rounds.Current.Highlights.AddGroupA(Pincer3.Candidates((PivotCell.DigitHash Xor d1).Value))
                                            Grid.Rounds.Current.Highlights.AddFocus(Pincer3.Candidates((Pincer1.DigitHash Xor d1).Value))

                                            For Each i In PincerEliminations
                                                Grid.Cells(i).Candidates((Pincer1.DigitHash Xor d1).Value).Eliminate(True)
                                            Next

                                            ' The search stops at the first wing that eliminates
                                            ' something; a wing with no victims is passed over.
                                            Return True
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next

            Return False

        End Function

#Region " XYWing.LogItem "

        Public NotInheritable Class LogItem : Inherits LogEntry

            Private xy As Cell
            Private xz As Cell
            Private yz As Cell
            Private z As Integer

            Public Sub New(ByVal xy As Cell, ByVal xz As Cell, ByVal yz As Cell, ByVal x As Integer, ByVal y As Integer, ByVal z As Integer)
                Me.xy = xy
                Me.xz = xz
                Me.yz = yz
                Me.z = z

                ValuesAffected(x) = True
                ValuesAffected(y) = True
                ValuesAffected(z) = True
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return xy.Name & " forces either " & xz.Name & " or " & yz.Name & " to contain Digit " & Numbers.Item(z).Symbol & _
                           ". All cells that share a Row, Column or Box with both these cells can therefore not contain Digit " & Numbers.Item(z).Symbol
                End Get
            End Property


            Public Overrides ReadOnly Property Text() As String
                Get
                    Return xy.Name & " causes an XY-Wing eliminating Digit " & Numbers.Item(z).Symbol
                End Get
            End Property
        End Class

#End Region

    End Class

#End Region

#Region " XY-Z "

    Public NotInheritable Class XYZWing : Inherits Trick

        Public Sub New(ByVal g As Grid, ByVal n As Integer)
            MyBase.New(g, n, "XYZ-Wing", "Y3", 200, False, 3)
            IsElimination = True
            IsPattern = True
            SearchBreak = True
            Description = "A pivot cell with candidates XYZ has two peers with candidates XZ and YZ. All shared candidates for these three cells cannot contain candidate Z."
        End Sub

        Protected Overrides Function Performed() As Boolean

            'Loop all cells
            Dim PivotCell, Pin1, Pin2, CommonPeer As Cell
            Dim Pin1Offset, Pin2Offset, CommonPeerOffset As Integer
            Dim PivotxPin1, PivotxPin2, PincombiDigits, Pin1Only, Pin2Only As Hash
            Dim FoundTrick As Boolean
            For Each PivotCell In Grid.Cells

                'Is the pivotcell trivalue
                If PivotCell.DigitHash.Count = 3 Then

                    'Is there a pincer2 cell for that pivot
                    For Pin1Offset = 0 To 18
                        Pin1 = PivotCell.Peers(Pin1Offset)
                        If Pin1.DigitHash.Count = 2 Then

                            'Is this a Pin1 cell
                            PivotxPin1 = PivotCell.DigitHash And Pin1.DigitHash
                            ' Pin1's pair must lie inside the pivot's three digits.
                            If PivotxPin1 = Pin1.DigitHash Then


                                'Pin1 = pivot without pin2, Pin2 = pivot without pin1, pincombiDigit = what must be left in the common peer
                                For Pin2Offset = Pin1Offset + 1 To 19
                                    Pin2 = PivotCell.Peers(Pin2Offset)

                                    'Is this a Pin2 cell
                                    If Pin2.DigitHash.Count = 2 Then
                                        ' Two different pairs taken from the pivot's three digits
                                        ' always share exactly one digit, Z. Equal pairs would
                                        ' share two, so they are skipped.
                                        If Pin1.DigitHash <> Pin2.DigitHash Then
                                            PivotxPin2 = PivotCell.DigitHash And Pin2.DigitHash
                                            If PivotxPin2 = Pin2.DigitHash Then

                                                'Find the common peer
                                                PincombiDigits = Pin1.DigitHash And Pin2.DigitHash
                                                ' For example, pivot {1,2,3}, Pin1 {1,3} and Pin2
                                                ' {2,3} give Z = 3, X = 1 and Y = 2. Z must sit in
                                                ' one of the three cells, and the common peer comes
                                                ' from the pivot's peers, so it sees all three and
                                                ' cannot hold Z.
                                                For CommonPeerOffset = 0 To 19
                                                    If Not CommonPeerOffset = Pin1Offset And Not CommonPeerOffset = Pin2Offset Then
                                                        CommonPeer = PivotCell.Peers(CommonPeerOffset)


                                                        'Is this a CommonPeer cell
                                                        If (CommonPeer.DigitHash And PincombiDigits) = PincombiDigits Then
                                                            If CommonPeer.IsPeer(Pin1.Index) And CommonPeer.IsPeer(Pin2.Index) Then

                                                                'Get the x and y values
                                                                Pin1Only = Pin1.DigitHash Xor PincombiDigits
                                                                Pin2Only = Pin2.DigitHash Xor PincombiDigits

                                                                '                           pivot       pincer1     pincer      x           y           z
                                                                Grid.Rounds.Current.SetTrick(Me, New LogItem(PivotCell, Pin1, Pin2, Pin1Only.Value, Pin2Only.Value, PincombiDigits.Value), True)

                                                                'Register the found trick
                                                                Grid.Rounds.Current.Highlights.AddGroupA(PivotCell.Candidates(Pin1Only.Value))       'X+XY+XZ> GroupA
                                                                Grid.Rounds.Current.Highlights.AddGroupB(PivotCell.Candidates(Pin2Only.Value))       'Y+XY+YZ> GroupB
                                                                Grid.Rounds.Current.Highlights.AddFocus(PivotCell.Candidates(PincombiDigits.Value))  'XY+XY+YZ+XZ> Focus

                                                                Grid.Rounds.Current.Highlights.AddGroupB(Pin1.Candidates(Pin1Only.Value))            'Y+XY+XZ> GroupB
                                                                Grid.Rounds.Current.Highlights.AddFocus(Pin1.Candidates(PincombiDigits.Value))       'XZ+XY+YZ+XZ> Focus

                                                                Grid.Rounds.Current.Highlights.AddGroupA(Pin2.Candidates(Pin2Only.Value))            'X+YZ+XZ>GroupA
                                                                Grid.Rounds.Current.Highlights.AddFocus(Pin2.Candidates(PincombiDigits.Value))       'XY+XY+YZ+XZ> Focus

                                                                'Celltype z += Z
                                                                PivotCell.Peers(CommonPeerOffset).Candidates(PincombiDigits.Value).Eliminate(True)

                                                                Return True

                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Next

            Return FoundTrick
        End Function

#Region " XYZWing.LogItem "

        Public NotInheritable Class LogItem : Inherits LogEntry

            Private xyz As Cell
            Private xz As Cell
            Private yz As Cell
            Private z As Integer

            Public Sub New(ByVal xyz As Cell, ByVal xz As Cell, ByVal yz As Cell, ByVal x As Integer, ByVal y As Integer, ByVal z As Integer)
                Me.xyz = xyz
                Me.xz = xz
                Me.yz = yz
                Me.z = z

                ValuesAffected(x) = True
                ValuesAffected(y) = True
                ValuesAffected(z) = True
            End Sub

            Public Overrides ReadOnly Property Description() As String
                Get
                    Return xyz.Name & " forces either itself, " & xz.Name & " or " & yz.Name & " to contain Digit " & Numbers.Item(z).Symbol & _
                           ". The cell that share a Row, Column or Box with all three cells can therefore not contain Digit " & Numbers.Item(z).Symbol
                End Get
            End Property

            Public Overrides ReadOnly Property Text() As String
                Get
                    Return xyz.Name & " causes an XYZ-Wing eliminating Digit " & Numbers.Item(z).Symbol
                End Get
            End Property
        End Class

#End Region

    End Class

#End Region

End Namespace

#End Region
