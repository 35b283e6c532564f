Partial Public Class EditProperties
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonAccept As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Description As System.Windows.Forms.TextBox
    Friend WithEvents Author As System.Windows.Forms.TextBox
    Friend WithEvents BuildDate As System.Windows.Forms.TextBox
    Friend WithEvents Source As System.Windows.Forms.TextBox
    Friend WithEvents Level As System.Windows.Forms.TextBox
    Friend WithEvents Comment As System.Windows.Forms.TextBox
    Friend WithEvents Filename As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Link As System.Windows.Forms.LinkLabel
    Friend WithEvents ButtonPaste As System.Windows.Forms.Button
    Friend WithEvents Symmetry As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents VariantName As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(EditProperties))
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonAccept = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Filename = New System.Windows.Forms.Label
        Me.Description = New System.Windows.Forms.TextBox
        Me.Author = New System.Windows.Forms.TextBox
        Me.BuildDate = New System.Windows.Forms.TextBox
        Me.Source = New System.Windows.Forms.TextBox
        Me.Level = New System.Windows.Forms.TextBox
        Me.Comment = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Link = New System.Windows.Forms.LinkLabel
        Me.ButtonPaste = New System.Windows.Forms.Button
        Me.Symmetry = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.VariantName = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(296, 272)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(84, 24)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Cancel"
        '
        'ButtonAccept
        '
        Me.ButtonAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonAccept.Location = New System.Drawing.Point(204, 272)
        Me.ButtonAccept.Name = "ButtonAccept"
        Me.ButtonAccept.Size = New System.Drawing.Size(84, 24)
        Me.ButtonAccept.TabIndex = 3
        Me.ButtonAccept.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "File name:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Description:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Author:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Create date:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Source:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Difficulty:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Comment:"
        '
        'Filename
        '
        Me.Filename.Location = New System.Drawing.Point(84, 8)
        Me.Filename.Name = "Filename"
        Me.Filename.Size = New System.Drawing.Size(492, 16)
        Me.Filename.TabIndex = 12
        Me.Filename.Text = "Filename"
        '
        'Description
        '
        Me.Description.Location = New System.Drawing.Point(84, 28)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(332, 20)
        Me.Description.TabIndex = 13
        Me.Description.Text = "TextBox1"
        '
        'Author
        '
        Me.Author.Location = New System.Drawing.Point(84, 52)
        Me.Author.Name = "Author"
        Me.Author.Size = New System.Drawing.Size(192, 20)
        Me.Author.TabIndex = 14
        Me.Author.Text = "TextBox2"
        '
        'BuildDate
        '
        Me.BuildDate.Location = New System.Drawing.Point(84, 76)
        Me.BuildDate.Name = "BuildDate"
        Me.BuildDate.Size = New System.Drawing.Size(120, 20)
        Me.BuildDate.TabIndex = 15
        Me.BuildDate.Text = "TextBox3"
        '
        'Source
        '
        Me.Source.Location = New System.Drawing.Point(84, 100)
        Me.Source.Name = "Source"
        Me.Source.Size = New System.Drawing.Size(192, 20)
        Me.Source.TabIndex = 16
        Me.Source.Text = "TextBox4"
        '
        'Level
        '
        Me.Level.Location = New System.Drawing.Point(84, 124)
        Me.Level.Name = "Level"
        Me.Level.Size = New System.Drawing.Size(120, 20)
        Me.Level.TabIndex = 17
        Me.Level.Text = "TextBox5"
        '
        'Comment
        '
        Me.Comment.Location = New System.Drawing.Point(84, 148)
        Me.Comment.Name = "Comment"
        Me.Comment.Size = New System.Drawing.Size(492, 20)
        Me.Comment.TabIndex = 18
        Me.Comment.Text = "TextBox6"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Source URL:"
        '
        'Link
        '
        Me.Link.Location = New System.Drawing.Point(84, 200)
        Me.Link.Name = "Link"
        Me.Link.Size = New System.Drawing.Size(396, 16)
        Me.Link.TabIndex = 20
        Me.Link.TabStop = True
        Me.Link.Text = "#"
        '
        'ButtonPaste
        '
        Me.ButtonPaste.Location = New System.Drawing.Point(492, 196)
        Me.ButtonPaste.Name = "ButtonPaste"
        Me.ButtonPaste.Size = New System.Drawing.Size(84, 24)
        Me.ButtonPaste.TabIndex = 21
        Me.ButtonPaste.Text = "Paste URL"
        '
        'Symmetry
        '
        Me.Symmetry.Location = New System.Drawing.Point(84, 224)
        Me.Symmetry.Name = "Symmetry"
        Me.Symmetry.Size = New System.Drawing.Size(492, 16)
        Me.Symmetry.TabIndex = 23
        Me.Symmetry.Text = "Label9"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Symmetry:"
        '
        'VariantName
        '
        Me.VariantName.Location = New System.Drawing.Point(84, 172)
        Me.VariantName.Name = "VariantName"
        Me.VariantName.Size = New System.Drawing.Size(120, 20)
        Me.VariantName.TabIndex = 25
        Me.VariantName.Text = "VariantName"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 176)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Variant:"
        '
        'EditProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(582, 300)
        Me.Controls.Add(Me.VariantName)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Symmetry)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ButtonPaste)
        Me.Controls.Add(Me.Link)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Comment)
        Me.Controls.Add(Me.Level)
        Me.Controls.Add(Me.Source)
        Me.Controls.Add(Me.BuildDate)
        Me.Controls.Add(Me.Author)
        Me.Controls.Add(Me.Description)
        Me.Controls.Add(Me.Filename)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonAccept)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sudoku Game Properties"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
