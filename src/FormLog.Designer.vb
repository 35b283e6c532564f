Partial Class FormLog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents SelectValue As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SelectRow As System.Windows.Forms.ComboBox
    Friend WithEvents SelectCol As System.Windows.Forms.ComboBox
    Friend WithEvents Description As System.Windows.Forms.Label
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormLog))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.SelectValue = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SelectRow = New System.Windows.Forms.ComboBox
        Me.SelectCol = New System.Windows.Forms.ComboBox
        Me.Description = New System.Windows.Forms.Label
        Me.ButtonCopy = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.Location = New System.Drawing.Point(4, 28)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(392, 628)
        Me.TreeView1.TabIndex = 0
        '
        'SelectValue
        '
        Me.SelectValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectValue.Items.AddRange(New Object() {"all", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.SelectValue.Location = New System.Drawing.Point(44, 4)
        Me.SelectValue.MaxDropDownItems = 10
        Me.SelectValue.Name = "SelectValue"
        Me.SelectValue.Size = New System.Drawing.Size(48, 21)
        Me.SelectValue.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Digit:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(112, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Row:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(200, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Column:"
        '
        'SelectRow
        '
        Me.SelectRow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectRow.Items.AddRange(New Object() {"all", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.SelectRow.Location = New System.Drawing.Point(148, 4)
        Me.SelectRow.MaxDropDownItems = 10
        Me.SelectRow.Name = "SelectRow"
        Me.SelectRow.Size = New System.Drawing.Size(48, 21)
        Me.SelectRow.TabIndex = 6
        '
        'SelectCol
        '
        Me.SelectCol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectCol.Items.AddRange(New Object() {"all", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.SelectCol.Location = New System.Drawing.Point(248, 4)
        Me.SelectCol.MaxDropDownItems = 10
        Me.SelectCol.Name = "SelectCol"
        Me.SelectCol.Size = New System.Drawing.Size(48, 21)
        Me.SelectCol.TabIndex = 7
        '
        'Description
        '
        Me.Description.Location = New System.Drawing.Point(8, 664)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(388, 104)
        Me.Description.TabIndex = 8
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Location = New System.Drawing.Point(332, 4)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(64, 20)
        Me.ButtonCopy.TabIndex = 9
        Me.ButtonCopy.TabStop = False
        Me.ButtonCopy.Text = "Copy"
        '
        'FormLog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 774)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Controls.Add(Me.Description)
        Me.Controls.Add(Me.SelectCol)
        Me.Controls.Add(Me.SelectRow)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelectValue)
        Me.Controls.Add(Me.TreeView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(40, 40)
        Me.MaximizeBox = False
        Me.Name = "FormLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sudo Cue Game Log"
        Me.ResumeLayout(False)

    End Sub

End Class
