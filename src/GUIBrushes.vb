''' <summary>
''' Holds the solid brushes for painting cell backgrounds, symbols, borders, hint-unit shading and a
''' palette of fill colours, all built from one GUIColors instance. Refresh fills every field: it
''' first disposes the brushes from the previous call, then creates fresh ones from the colours
''' passed in. It must therefore run once before any brush is read, and again whenever the colours
''' change. A caller that keeps a brush reference across a Refresh ends up holding a disposed
''' object.
''' </summary>
Public Class GUIBrushes
    Public HatchedRC As Brush
    Public BackHatched As Brush
    Public BackUser As Brush
    Public BackGiven As Brush
    Public BackSolved As Brush
    Public BackWatch As Brush
    Public BackPeer As Brush
    ''' <summary>
    ''' Only slots 1 to 7 are filled, one per HintUnitN colour. Slot 0 stays Nothing, which the
    ''' disposal loop skips.
    ''' </summary>
    Public HintUnit(7) As Brush
    Public SymbolGiven As Brush
    Public SymbolPen1 As Brush
    Public SymbolPen2 As Brush
    Public SymbolPencil As Brush
    Public SymbolError As Brush
    Public SymbolOther As Brush
    Public SymbolDimmed As Brush
    Public GridBorder As Brush
    Public NonetBorder As Brush
    Public ExtraBorder As Brush
    ''' <summary>
    ''' Slot 0 is the neutral fill. Slots 1 to 7 take the A0 to G0 colours and slots 8 to 14 take A1
    ''' to G1, the same order GUIPens uses for its colour pens. The last slots hold the exclude,
    ''' conflict and confirm fills.
    ''' </summary>
    Public Colors(17) As Brush
    Public Sub Refresh(ByVal gc As GUIColors)
        ' Disposal runs before the fields are overwritten, so the old GDI+ objects are freed
        ' rather than left to the finalizer. On the first call every field is still Nothing, which
        ' the null checks allow.
        DisposeBrushes()
        HatchedRC = New SolidBrush(gc.HatchedRC)
        BackHatched = New SolidBrush(gc.BackHatched)
        BackPeer = New SolidBrush(gc.CellPeer)
        HintUnit(1) = New SolidBrush(gc.HintUnit1)
        HintUnit(2) = New SolidBrush(gc.HintUnit2)
        HintUnit(3) = New SolidBrush(gc.HintUnit3)
        HintUnit(4) = New SolidBrush(gc.HintUnit4)
        HintUnit(5) = New SolidBrush(gc.HintUnit5)
        HintUnit(6) = New SolidBrush(gc.HintUnit6)
        HintUnit(7) = New SolidBrush(gc.HintUnit7)
        BackUser = New SolidBrush(gc.BackUser)
        BackGiven = New SolidBrush(gc.BackGiven)
        BackSolved = New SolidBrush(gc.BackSolved)
        BackWatch = New SolidBrush(gc.BackWatch)
        SymbolGiven = New SolidBrush(gc.SymbolGiven)
        SymbolPen1 = New SolidBrush(gc.SymbolPen1)
        SymbolPen2 = New SolidBrush(gc.SymbolPen2)
        SymbolPencil = New SolidBrush(gc.SymbolPencil)
        SymbolError = New SolidBrush(gc.SymbolError)
        SymbolOther = New SolidBrush(gc.SymbolOther)
        SymbolDimmed = New SolidBrush(gc.SymbolDimmed)
        GridBorder = New SolidBrush(gc.GridBorder)
        NonetBorder = New SolidBrush(gc.NonetBorder)
        ExtraBorder = New SolidBrush(gc.ExtraBorder)
        Colors(0) = New SolidBrush(gc.Neutral)
        Colors(1) = New SolidBrush(gc.A0)
        Colors(2) = New SolidBrush(gc.B0)
        Colors(3) = New SolidBrush(gc.C0)
        Colors(4) = New SolidBrush(gc.D0)
        Colors(5) = New SolidBrush(gc.E0)
        Colors(6) = New SolidBrush(gc.F0)
        Colors(7) = New SolidBrush(gc.G0)
        Colors(8) = New SolidBrush(gc.A1)
        Colors(9) = New SolidBrush(gc.B1)
        Colors(10) = New SolidBrush(gc.C1)
        Colors(11) = New SolidBrush(gc.D1)
        Colors(12) = New SolidBrush(gc.E1)
        Colors(13) = New SolidBrush(gc.F1)
        Colors(14) = New SolidBrush(gc.G1)
        ' The exclude slot's index is taken from Options rather than written as a literal, so the
        ' slot that drawing code reads through that option gets the exclude colour.
        Colors(Options.ExcludeColorIndex) = New SolidBrush(gc.Exclude)
        Colors(16) = New SolidBrush(gc.Conflict)
        Colors(17) = New SolidBrush(gc.Confirm)
    End Sub
    ''' <summary>
    ''' Disposes every brush this class holds but leaves the fields pointing at the disposed
    ''' objects. It is only safe to call just before the fields are reassigned, as Refresh does.
    ''' </summary>
    Private Sub DisposeBrushes()
        For Each b As Brush In New Brush() {HatchedRC, BackHatched, BackUser, BackGiven, BackSolved, BackWatch, BackPeer,
                                            SymbolGiven, SymbolPen1, SymbolPen2, SymbolPencil, SymbolError, SymbolOther,
                                            SymbolDimmed, GridBorder, NonetBorder, ExtraBorder}
            If b IsNot Nothing Then b.Dispose()
        Next
        For Each b As Brush In HintUnit
            If b IsNot Nothing Then b.Dispose()
        Next
        For Each b As Brush In Colors
            If b IsNot Nothing Then b.Dispose()
        Next
    End Sub
End Class
