Partial Class EditOptions
    Inherits System.Windows.Forms.Form

	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Friend WithEvents GridSize0 As System.Windows.Forms.RadioButton
	Friend WithEvents GridSize1 As System.Windows.Forms.RadioButton
	Friend WithEvents GridSize2 As System.Windows.Forms.RadioButton
	Friend WithEvents GridSize3 As System.Windows.Forms.RadioButton
	Friend WithEvents GridSize4 As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Friend WithEvents Style0 As System.Windows.Forms.RadioButton
	Friend WithEvents Style1 As System.Windows.Forms.RadioButton
	Friend WithEvents Style2 As System.Windows.Forms.RadioButton
	Friend WithEvents Style3 As System.Windows.Forms.RadioButton
	Friend WithEvents Style4 As System.Windows.Forms.RadioButton
	Friend WithEvents Style5 As System.Windows.Forms.RadioButton
	Friend WithEvents Style6 As System.Windows.Forms.RadioButton
	Friend WithEvents Style7 As System.Windows.Forms.RadioButton
	Friend WithEvents Style8 As System.Windows.Forms.RadioButton
End Class
