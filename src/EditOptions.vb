' Declares the fields of a tabbed Windows Forms dialog for editing options. The fields cover the
' tab pages, group boxes, labels, color panels, combo boxes, check boxes, radio buttons, a color
' picker, a tooltip and the accept and cancel buttons. Every control field is declared Friend
' WithEvents, so any method whose Handles clause names one of them is wired to whatever control
' that field currently holds.
Partial Public Class EditOptions
    Inherits System.Windows.Forms.Form

    '=======================================================================================================
    ' MAIN CODE FOR THIS LARGE DIALOG
    '=======================================================================================================
    'Sections:
    '   All (general stuff)
    '   View tab
    '   Markup tab
    '       Colors
    '       Keypad button names
    '       Other
    '   Edit tab
    '   Generate tab
    '=======================================================================================================
    Private Grid As Grid
    ''' <summary>
    ''' ColorsChanged starts as False, the default for any Boolean field, until some code sets it.
    ''' </summary>
    Private ColorsChanged As Boolean
    ''' <summary>
    ''' GridSize starts at zero, the default for an Integer field.
    ''' </summary>
    Private GridSize As Integer
    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields detaches Handles-bound
    ''' methods from the old control and attaches them to the new one. Assigning Nothing leaves
    ''' those methods without an event source.
    ''' </summary>
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox limits the choice to its Items list only when its DropDownStyle is DropDownList;
    ''' otherwise free text can be typed.
    ''' </summary>
    Friend WithEvents ColorValueBlocked As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ColorValueAvailable As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents HelpSPW As System.Windows.Forms.PictureBox
    Friend WithEvents SPW As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolTip shows text only for controls registered through its SetToolTip method, and one
    ''' ToolTip can serve several controls.
    ''' </summary>
    Friend WithEvents ToolTipSPW As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonRestoreGenerator As System.Windows.Forms.Button
    Friend WithEvents HelpMXA As System.Windows.Forms.PictureBox
    Friend WithEvents FilterButtonImages As System.Windows.Forms.CheckBox
    Friend WithEvents RestoreColors As System.Windows.Forms.Button

    ''' <summary>
    ''' Style is an Integer that starts at zero.
    ''' </summary>
    Private Style As Integer

    ''' <summary>
    ''' This container is not assigned here, so it stays Nothing until some code creates it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The pages declared here are TabPage1, 2, 5, 6, 7 and 8. They appear as tabs only once they
    ''' are added to a TabControl's TabPages collection.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonAccept As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents UpdateMarkupForDirectBlocks As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' RadioButtons that share one parent control uncheck each other automatically, so only one
    ''' button in the same container can be checked.
    ''' </summary>
    Friend WithEvents MarkupDots As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Color fields declared in this group and below are Panels, not Buttons, so they keep no
    ''' selected or pressed state of their own.
    ''' </summary>
    Friend WithEvents ColorA0 As System.Windows.Forms.Panel
    Friend WithEvents ColorB0 As System.Windows.Forms.Panel
    Friend WithEvents ColorC0 As System.Windows.Forms.Panel
    Friend WithEvents ColorD0 As System.Windows.Forms.Panel
    Friend WithEvents ColorE0 As System.Windows.Forms.Panel
    Friend WithEvents ColorF0 As System.Windows.Forms.Panel
    Friend WithEvents ColorG0 As System.Windows.Forms.Panel
    Friend WithEvents ColorNeutral As System.Windows.Forms.Panel
    Friend WithEvents ColorConflict As System.Windows.Forms.Panel
    Friend WithEvents ColorA1 As System.Windows.Forms.Panel
    Friend WithEvents ColorB1 As System.Windows.Forms.Panel
    Friend WithEvents ColorC1 As System.Windows.Forms.Panel
    Friend WithEvents ColorD1 As System.Windows.Forms.Panel
    Friend WithEvents ColorE1 As System.Windows.Forms.Panel
    Friend WithEvents ColorF1 As System.Windows.Forms.Panel
    Friend WithEvents ColorG1 As System.Windows.Forms.Panel
    Friend WithEvents ColorExclude As System.Windows.Forms.Panel
    Friend WithEvents ColorConfirm As System.Windows.Forms.Panel
    ''' <summary>
    ''' ColorDialog.ShowDialog returns OK only when a color is confirmed. Its Color property then
    ''' holds the choice, and after a cancel it keeps its previous value.
    ''' </summary>
    Friend WithEvents ColorDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Each CheckBox keeps an independent Checked value, unlike the radio buttons, so any
    ''' combination of these options can be set.
    ''' </summary>
    Friend WithEvents CopyLineBreaks As System.Windows.Forms.CheckBox
    Friend WithEvents CopyWideSpacing As System.Windows.Forms.CheckBox
    Friend WithEvents CopyGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents CopyEmptyAsDots As System.Windows.Forms.CheckBox
    Friend WithEvents MarkupWatchColor As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These two are plain Buttons, so they keep no on or off state themselves; any effect comes
    ''' from their Click handlers.
    ''' </summary>
    Friend WithEvents FormattingOff As System.Windows.Forms.Button
    Friend WithEvents FormattingOn As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents ColorWatch As System.Windows.Forms.Panel
    Friend WithEvents NakedSingleLarge As System.Windows.Forms.CheckBox
    Friend WithEvents MarkupCompact As System.Windows.Forms.RadioButton
    Friend WithEvents ColorBackUser As System.Windows.Forms.Panel
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents ColorBackGiven As System.Windows.Forms.Panel
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The SymOption radio buttons follow the same single-choice rule within their shared parent.
    ''' </summary>
    Friend WithEvents SymOption9 As System.Windows.Forms.RadioButton
    Friend WithEvents SymOption8 As System.Windows.Forms.RadioButton
    Friend WithEvents SymOption7 As System.Windows.Forms.RadioButton
    Friend WithEvents SymOption6 As System.Windows.Forms.RadioButton

End Class
