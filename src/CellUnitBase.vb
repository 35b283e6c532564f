' Holds the state shared by a grid position: its grid, index, nine candidate slots, placed digit,
' status and markup hashes. The protected constructor builds the per-instance helpers from the
' grid, so the grid's Tricks.ConstraintSubsets roots must exist before any instance is created.
' Subclasses such as Cell fill Candidates and supply the auto-fill, coloring and watch rules.
Option Strict On

Public MustInherit Class CellUnitBase
    '==========================================================================================
    'Instance Members
    '==========================================================================================
    Public Grid As Grid
    Public Index As Int32
    Public Name As String
    Public Painter As Painter
    ''' <summary>
    ''' Nine slots for digit indexes 0 to 8; the constructor leaves them Nothing, and Cell fills
    ''' them after MyBase.New returns.
    ''' </summary>
    Public Candidates(8) As Candidate
    Public TableConstraint As Tables.Constraint
    Public Constraint As Tricks.ConstraintSubsets.Constraint
    Public Clusters As ClusterMix
    Public Contains As Number 'the digit in this cell, if filled
    Public Status As CellStatus 'pen1, pen2, given, auto
    Public MarkupHash As Hash
    ''' <summary>
    ''' Cell.SaveForRestart copies MarkupHash here, and Cell.Restart copies it back.
    ''' </summary>
    Public RestartHash As Hash
    '==========================================================================================
    'Constructor
    '==========================================================================================
    Protected Sub New(ByVal gd As Grid, ByVal ix As Int32)
        Me.Grid = gd
        Me.Index = ix
        Me.TableConstraint = New Tables.Constraint
        Me.Clusters = New ClusterMix(Me)
        ' Must run after Me.Grid is set, because it reads the roots from the grid's Tricks.
        Me.Constraint = New Tricks.ConstraintSubsets.Constraint(Me.Grid.Tricks.ConstraintSubsets.RootA, _
                                                                Me.Grid.Tricks.ConstraintSubsets.RootB, _
                                                                Me)
    End Sub

    '==========================================================================================
    'NonSer Instance Members
    '==========================================================================================
    Public MustOverride ReadOnly Property AutoFillNumber() As Number
    Public MustOverride ReadOnly Property Colored() As Boolean
    Public MustOverride ReadOnly Property Watched() As Boolean
End Class
