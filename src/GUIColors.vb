''' <summary>
''' Holds the colour scheme for the grid display as public Color fields with built-in defaults, and
''' reads and writes a subset of them as key=value text lines. Load receives one key and value at a
''' time, and Save writes the same 28 keys in the same form, so a line written by Save and read back
''' through Load restores the same colour. Fields outside that set, such as the hint, hatching and
''' cell-border colours, are neither loaded nor saved here. GUIBrushes and GUIPens read these fields
''' to build their drawing objects.
''' </summary>
Public Class GUIColors
    Public HatchedRC As Color = Color.LightCoral
    Public BackHatched As Color = Color.LightPink
    Public CellPeer As Color = Color.Linen
    ''' <summary>
    ''' The three-argument FromArgb gives a fully opaque colour (alpha 255).
    ''' </summary>
    Public CellBorder As Color = Color.FromArgb(192, 192, 192)
    Public CellBorderDark As Color = Color.FromArgb(170, 170, 170)
    Public GridBorder As Color = Color.Black
    Public NonetBorder As Color = Color.DarkSlateGray
    Public ExtraBorder As Color = Color.SlateGray
    Public Diagonal As Color = Color.Silver
    Public BackUser As Color = Color.White
    Public BackGiven As Color = Color.White
    Public BackWatch As Color = Color.FromArgb(201, 239, 209)
    Public BackSolved As Color = Color.FromArgb(255, 240, 180)
    Public SymbolGiven As Color = Color.Black
    Public SymbolPen1 As Color = Color.FromArgb(0, 0, 213)
    Public SymbolPen2 As Color = Color.FromArgb(0, 128, 0)
    Public SymbolPencil As Color = Color.FromArgb(69, 69, 69)
    Public SymbolError As Color = Color.Red
    Public SymbolOther As Color = Color.FromArgb(254, 218, 211)
    Public SymbolDimmed As Color = Color.Silver
    Public HintGroupA As Color = Color.FromArgb(140, 198, 255)
    Public HintGroupB As Color = Color.FromArgb(113, 221, 137)
    Public HintGroupC As Color = Color.FromArgb(112, 222, 200)
    Public HintFocus As Color = Color.FromArgb(252, 234, 109)
    Public HintTarget As Color = Color.FromArgb(249, 147, 162)
    Public HintGroupD As Color = Color.FromArgb(201, 160, 220)
    Public HintGroupE As Color = Color.FromArgb(244, 179, 94)
    Public HintUnit1 As Color = Color.FromArgb(240, 240, 255)
    Public HintUnit2 As Color = Color.FromArgb(240, 255, 240)
    Public HintUnit3 As Color = Color.FromArgb(240, 248, 248)
    Public HintUnit4 As Color = Color.FromArgb(255, 240, 240)
    Public HintUnit5 As Color = Color.FromArgb(248, 240, 248)
    Public HintUnit6 As Color = Color.FromArgb(248, 248, 240)
    Public HintUnit7 As Color = Color.FromArgb(246, 246, 246)
    ''' <summary>
    ''' Each letter has a stronger "0" shade and a paler "1" shade. The seven 0 colours fill palette
    ''' slots 1 to 7 and the seven 1 colours fill slots 8 to 14 in both GUIBrushes.Colors and the
    ''' GUIPens colour-pen arrays.
    ''' </summary>
    Public A0 As Color = Color.FromArgb(168, 255, 168)
    Public A1 As Color = Color.FromArgb(215, 255, 215)
    Public B0 As Color = Color.FromArgb(184, 184, 248)
    Public B1 As Color = Color.FromArgb(220, 220, 252)
    Public C0 As Color = Color.FromArgb(232, 254, 107)
    Public C1 As Color = Color.FromArgb(236, 255, 168)
    Public D0 As Color = Color.FromArgb(227, 185, 253)
    Public D1 As Color = Color.FromArgb(245, 224, 254)
    Public E0 As Color = Color.FromArgb(255, 185, 183)
    Public E1 As Color = Color.FromArgb(255, 210, 210)
    Public F0 As Color = Color.FromArgb(159, 247, 220)
    Public F1 As Color = Color.FromArgb(206, 251, 237)
    Public G0 As Color = Color.FromArgb(254, 204, 129)
    Public G1 As Color = Color.FromArgb(252, 234, 190)
    Public Neutral As Color = Color.FromArgb(243, 243, 233)
    Public Exclude As Color = Color.FromArgb(230, 166, 184)
    Public Conflict As Color = Color.FromArgb(250, 48, 123)
    Public Confirm As Color = Color.FromArgb(238, 222, 106)
    ''' <summary>
    ''' Neither Load nor Save reads or writes this flag.
    ''' </summary>
    Public Changed As Boolean = False
    ''' <summary>
    ''' Key matching is exact and case-sensitive. A key not listed falls through the Select and is
    ''' ignored, leaving that field unchanged. A value that is not a valid 32-bit integer makes
    ''' Integer.Parse throw, and the exception reaches the caller.
    ''' </summary>
    Public Sub Load(ByVal key As String, ByVal value As String)
        Select Case key
            ' The value is a signed ARGB integer whose top byte is alpha, so transparency is
            ' restored too. For example, "-1" is 0xFFFFFFFF, which is opaque white.
            Case "ColorA0" : A0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorB0" : B0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorC0" : C0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorD0" : D0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorE0" : E0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorF0" : F0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorG0" : G0 = Color.FromArgb(Integer.Parse(value))
            Case "ColorA1" : A1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorB1" : B1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorC1" : C1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorD1" : D1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorE1" : E1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorF1" : F1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorG1" : G1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorBackUser" : BackUser = Color.FromArgb(Integer.Parse(value))
            Case "ColorBackGiven" : BackGiven = Color.FromArgb(Integer.Parse(value))
            ' The stored key names do not always match the field names. ColorWatch feeds BackWatch
            ' here, and further down ColorMisty feeds SymbolDimmed and ColorGiven feeds
            ' SymbolGiven.
            Case "ColorWatch" : BackWatch = Color.FromArgb(Integer.Parse(value))
            Case "ColorGiven" : SymbolGiven = Color.FromArgb(Integer.Parse(value))
            Case "ColorPen1" : SymbolPen1 = Color.FromArgb(Integer.Parse(value))
            Case "ColorPen2" : SymbolPen2 = Color.FromArgb(Integer.Parse(value))
            Case "ColorPencil" : SymbolPencil = Color.FromArgb(Integer.Parse(value))
            Case "ColorError" : SymbolError = Color.FromArgb(Integer.Parse(value))
            Case "ColorOther" : SymbolOther = Color.FromArgb(Integer.Parse(value))
            Case "ColorMisty" : SymbolDimmed = Color.FromArgb(Integer.Parse(value))
            Case "ColorNeutral" : Neutral = Color.FromArgb(Integer.Parse(value))
            Case "ColorExclude" : Exclude = Color.FromArgb(Integer.Parse(value))
            Case "ColorConflict" : Conflict = Color.FromArgb(Integer.Parse(value))
            Case "ColorConfirm" : Confirm = Color.FromArgb(Integer.Parse(value))
        End Select
    End Sub
    ''' <summary>
    ''' Writes one line per colour with no header. The writer is neither flushed nor closed here, so
    ''' the caller owns the stream and its lifetime.
    ''' </summary>
    Public Sub Save(ByVal sw As IO.StreamWriter)
        ' ToArgb packs alpha, red, green and blue into one signed integer, so opaque colours print
        ' as negative numbers. For example, the default A0 (168,255,168) prints as -5701720, which
        ' Load parses back to the same colour.
        sw.WriteLine("ColorA0=" & A0.ToArgb.ToString)
        sw.WriteLine("ColorB0=" & B0.ToArgb.ToString)
        sw.WriteLine("ColorC0=" & C0.ToArgb.ToString)
        sw.WriteLine("ColorD0=" & D0.ToArgb.ToString)
        sw.WriteLine("ColorE0=" & E0.ToArgb.ToString)
        sw.WriteLine("ColorF0=" & F0.ToArgb.ToString)
        sw.WriteLine("ColorG0=" & G0.ToArgb.ToString)
        sw.WriteLine("ColorA1=" & A1.ToArgb.ToString)
        sw.WriteLine("ColorB1=" & B1.ToArgb.ToString)
        sw.WriteLine("ColorC1=" & C1.ToArgb.ToString)
        sw.WriteLine("ColorD1=" & D1.ToArgb.ToString)
        sw.WriteLine("ColorE1=" & E1.ToArgb.ToString)
        sw.WriteLine("ColorF1=" & F1.ToArgb.ToString)
        sw.WriteLine("ColorG1=" & G1.ToArgb.ToString)
        sw.WriteLine("ColorBackUser=" & BackUser.ToArgb.ToString)
        sw.WriteLine("ColorBackGiven=" & BackGiven.ToArgb.ToString)
        sw.WriteLine("ColorWatch=" & BackWatch.ToArgb.ToString)
        sw.WriteLine("ColorGiven=" & SymbolGiven.ToArgb.ToString)
        sw.WriteLine("ColorPen1=" & SymbolPen1.ToArgb.ToString)
        sw.WriteLine("ColorPen2=" & SymbolPen2.ToArgb.ToString)
        sw.WriteLine("ColorPencil=" & SymbolPencil.ToArgb.ToString)
        sw.WriteLine("ColorError=" & SymbolError.ToArgb.ToString)
        sw.WriteLine("ColorOther=" & SymbolOther.ToArgb.ToString)
        sw.WriteLine("ColorMisty=" & SymbolDimmed.ToArgb.ToString)
        sw.WriteLine("ColorNeutral=" & Neutral.ToArgb.ToString)
        sw.WriteLine("ColorExclude=" & Exclude.ToArgb.ToString)
        sw.WriteLine("ColorConflict=" & Conflict.ToArgb.ToString)
        sw.WriteLine("ColorConfirm=" & Confirm.ToArgb.ToString)
    End Sub
End Class
