Option Explicit On
Option Strict On

Imports System.IO

Namespace Tricks
''' <summary>
''' Items holds every trick and EnabledItems holds the enabled ones in sorted order. EnabledItems is
''' rebuilt only by Initialized and SaveOptions.
''' </summary>
Public Class Tricks
    Public Items As ArrayList
    Public EnabledItems As ArrayList
    Public ConstraintSubsets As ConstraintSubsets
    Public Nishio As Trick
    Public DLX As Trick, Surrender As Trick

    ''' <summary>Initializes the solver tricks collection.</summary>
    Public Sub New(ByVal g As Grid)
        ' Each trick gets Items.Count as its starting Index, so the order of the Add calls is the
        ' default ranking.
        Items = New ArrayList
        EnabledItems = New ArrayList
        Items.Add(New FullHouse(g, Items.Count))                'IP 0 - ZERO MUST BE THE HIGHEST SCORING TRICK if ever we do it
        Items.Add(New LastDigit(g, Items.Count))               'IP 1 - ONE MUST BE THE SECOND HIGHEST SCORING TRICK if ever we do it
        '-- Singles --
        Items.Add(New MixedSingle(g, Items.Count))                 'IP 2 - 
        Items.Add(New BoxSingle(g, Items.Count))                'IP 3 - 
        Items.Add(New RowSingle(g, Items.Count))              'IP 4 - 
        Items.Add(New ColSingle(g, Items.Count))          'IP 5 - 
        Items.Add(New ExtraSingle(g, Items.Count))        'IP 6 - 
        Items.Add(New UnlockedSingle(g, Items.Count))         'IP 7 - 
        Items.Add(New NakedSingle(g, Items.Count))        'IP 8 - 
        '-- Locked Sets --
        Items.Add(New LockedPair(g, Items.Count))            'IP 9 - 
        Items.Add(New LockedTriple(g, Items.Count))          'IP 10 - 
        Items.Add(New LockedCandidates1(g, Items.Count))           'IP 11
        Items.Add(New LockedCandidates2(g, Items.Count))           'IP 12
        Items.Add(New LockedCandidates3(g, Items.Count))           'IP 13
        '-- Naked Degree 2, 3&4 --
        Items.Add(New NakedPair(g, Items.Count))             'IP 14 - 
        Items.Add(New NakedTriple(g, Items.Count))           'IP 15 - 
        Items.Add(New NakedQuad(g, Items.Count))           'IP 16 - 
        '-- Hidden Degree 2, 3&4 --
        Items.Add(New HiddenPair(g, Items.Count))            'IP 17 - 
        Items.Add(New HiddenTriple(g, Items.Count))           'IP 18 - 
        Items.Add(New HiddenQuad(g, Items.Count))           'IP 19 - 
        '-- Fishes --
        Items.Add(New XWing(g, Items.Count))                 'IP 20 - 
        Items.Add(New Swordfish(g, Items.Count))          'IP 21 - 
        Items.Add(New Jellyfish(g, Items.Count))          'IP 22 - 
        '-- Strong Links --
        Items.Add(New RemotePair(g, Items.Count))            'IP 23 - 
        Items.Add(New BUG1(g, Items.Count))              'IP 24 - 
        Items.Add(New Skyscraper(g, Items.Count))         'IP 25 - 
        Items.Add(New TwoStringKite(g, Items.Count))        'IP 26 - 
        '-- Colors --
        Items.Add(New XYWing(g, Items.Count))          'IP 27 - 
        Items.Add(New XYZWing(g, Items.Count))          'IP 28 - 
        Items.Add(New ColorWrap(g, Items.Count))     'IP 29
        Items.Add(New ColorTrap(g, Items.Count))          'IP 30 - 
        '-- Rectangle Eliminations --
        Items.Add(New EmptyRectangle(g, Items.Count))     'IP 31 - 
        Items.Add(New UniqueCorner(g, Items.Count))           'IP 32 - 
        Items.Add(New UniqueSide(g, Items.Count))         'IP 33 - 
        Items.Add(New UniqueSubset(g, Items.Count))       'IP 34 - 
        Items.Add(New UniquePair(g, Items.Count))             'IP 35 - 
        '-- Stories
        Items.Add(New SueDeCoq(g, Items.Count))           'IP 36 - 
        Items.Add(New AlignedPair(g, Items.Count))         'IP 37 - 
        '-- Finned Fish
        Items.Add(New FinnedXWing(g, Items.Count))        'IP 38 - 
        Items.Add(New SashimiXWing(g, Items.Count))        'IP 39 - 
        Items.Add(New FinnedSwordfish(g, Items.Count))        'IP 40 - 
        Items.Add(New SashimiSwordfish(g, Items.Count))        'IP 41 - 
        Items.Add(New FinnedJellyfish(g, Items.Count))        'IP 42 - 
        Items.Add(New SashimiJellyfish(g, Items.Count))        'IP 43 - 
        '--- Advanced ---
        Items.Add(New ColorWing(g, Items.Count))        'IP 44
        Items.Add(New XYChain(g, Items.Count))        'IP 45
        Items.Add(New MedusaWrap(g, Items.Count))     'IP 46
        Items.Add(New MedusaTrap(g, Items.Count))     'IP 47
        Items.Add(New MedusaBridge(g, Items.Count))
        Items.Add(New MedusaComplex(g, Items.Count))

        '--- Constraint Analysis ---
        ConstraintSubsets = New ConstraintSubsets(g, Items.Count)
        Items.Add(New AlmostLockedSet(g, Items.Count))
        Items.Add(New AlmostLockedDigits(g, Items.Count))
        Items.Add(New NRCZT(g, Items.Count))

        '--- Assumptions, Errors, Nishio, DLX and Surrender come last
        Nishio = New Nishio(g, Items.Count)
        Items.Add(Nishio)
        Items.Add(New TableError(g, Items.Count))
        Items.Add(New TableVerity(g, Items.Count))
        DLX = New BruteForce(g, Items.Count)
        Items.Add(DLX)
        Surrender = New Surrender(g, Items.Count)
        Items.Add(Surrender)
    End Sub


    ''' <summary>String of trick codes and # times used the solver used to solve the puzzle.</summary>
    Public ReadOnly Property RatingString() As String
        Get
            Dim s As String = String.Empty
            For Each t As Trick In Items
                ' Each used trick adds ;code=count, for example ;2S=1;U1=2. If nothing was used,
                ' the result is empty.
                If t.Count > 0 Then s &= ";" & t.Code & "=" & CStr(t.Count)
            Next
            Return s
        End Get
    End Property

    ''' <summary>The number of different tricks utilized to solve the puzzel. </summary>
    ''' <returns>Returns the number of different tricks that were used to solve the puzzle.</returns>
    Public ReadOnly Property UsedCount() As Integer
        Get
            Dim s As Integer = 0
            For Each t As Trick In Items
                If t.Count > 0 Then s += 1
            Next
            Return s
        End Get
    End Property

    ''' <summary>The number of different tricks that were tried.</summary>
    Public ReadOnly Property TriedCount() As Integer
        Get
            Dim s As Integer = 0
            For Each t As Trick In Items
                If t.Tries > 0 Then s += 1
            Next
            Return s
        End Get
    End Property 'TriedCount

    ''' <summary>
    ''' Matches the exact type and stops at the first match. EnabledItems is not refreshed here.
    ''' </summary>
    Public Sub SetEnabled(ByVal tp As Type, ByVal value As Boolean)
        For Each t As Trick In Me.Items
            If t.GetType Is tp Then
                t.Enabled = value
                Exit Sub
            End If
        Next
    End Sub

    Public Sub Initialized()
        ' Pins DLX and Surrender to the end whatever indexes were loaded. The loop below renumbers
        ' every trick from 0, so this pinning must be repeated on each call.
        DLX.Index = 999998 ' need this to remain second to last but Locking makes the Index change
        Surrender.Index = 999999
        Items.Sort()
        EnabledItems.Clear()
        Dim i As Integer = 0
        For Each t As Trick In Items
            t.ResetSolver()
            t.Index = i : i += 1 '= new ordering
            If t.Enabled Then EnabledItems.Add(t)
        Next
    End Sub

    Public Sub SaveOptions(ByVal sw As StreamWriter)
        ' Sorts and rebuilds EnabledItems as a side effect. Unlike Initialized, it keeps the
        ' stored indexes without renumbering.
        Items.Sort()
        EnabledItems.Clear()
        For Each t As Trick In Items
            If t.Enabled Then EnabledItems.Add(t)
            sw.WriteLine(t.OptionsText)
        Next
    End Sub

    Public Sub ResetSolver()
        For Each t As Trick In Items
            t.ResetSolver()
        Next
    End Sub

    ''' <summary>
    ''' The key must be the bare type name; OptionsText writes it with a Trick prefix, which the
    ''' caller has to strip. Unknown keys are ignored.
    ''' </summary>
    Public Sub SetOptions(ByVal key As String, ByVal value As String)
        For Each t As Trick In Items
            If key = t.GetType.Name Then
                t.OptionsText = value
                Exit Sub
            End If
        Next

    End Sub

End Class
End Namespace
