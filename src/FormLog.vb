''' <summary>
''' Shows the grid's log as a tree and lets the user filter its nested entries by value, row and
''' column. The form subscribes to the log's Changed event when it is built and rebuilds the tree on
''' each change. Closing the form unsubscribes. Picking an entry shows its description and applies
''' its highlights to the grid. SelectionChanged is raised whenever this form applies or clears
''' highlights. Top-level entries are never filtered; only their descendants are.
''' </summary>
Public Class FormLog

    Public Event SelectionChanged()

    Dim Grid As Grid
    Dim Log As Log

    ''' <summary>
    ''' Each filter holds its combo index minus one, so -1 (the first item) switches that filter
    ''' off.
    ''' </summary>
    Dim ValueFilter As Integer = -1
    Dim RowFilter As Integer = -1
    Dim ColFilter As Integer = -1

    ''' <summary>
    ''' Records whether this form applied highlights, so clearing and SelectionChanged only happen
    ''' when something was applied.
    ''' </summary>
    Dim HasSetHightlights As Boolean = False

    Public Sub New(ByVal grid As Grid)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Grid = grid
        Me.Log = grid.Log
        AddHandler Me.Log.Changed, AddressOf LogChanged

        ' Index 0 maps to -1, which already matches each filter, so the change handlers exit
        ' without reloading.
        Me.SelectValue.SelectedIndex = 0
        Me.SelectRow.SelectedIndex = 0
        Me.SelectCol.SelectedIndex = 0

        ReloadTree()
    End Sub

    ''' <summary>
    ''' Old highlights are cleared before the nodes are discarded, because the selected entry that
    ''' set them will no longer exist.
    ''' </summary>
    Private Sub ReloadTree()
        If Me.HasSetHightlights Then
            Me.Grid.ClearHighlight()
            Me.HasSetHightlights = False
            RaiseEvent SelectionChanged()
        End If

        Me.TreeView1.Nodes.Clear()

        For Each entry As LogEntry In Me.Log
            Dim node As TreeNode
            node = Me.TreeView1.Nodes.Add(entry.Text)
            node.Tag = entry

            If entry.HasChildren Then
                LoadSubNodes(node, entry)
            End If

            node.Expand()
        Next
    End Sub

    ''' <summary>
    ''' All active filters must pass. The row and column filters also reject entries without
    ''' Highlights. When an entry is hidden, its children are still tested and are attached to the
    ''' nearest shown ancestor instead. Its whole subtree is never dropped at once.
    ''' </summary>
    Private Sub LoadSubNodes(ByVal parentNode As TreeNode, ByVal parentEntry As LogEntry)
        For Each entry As LogEntry In parentEntry
            Dim display As Boolean = True

            If Me.ValueFilter >= 0 Then
                display = entry.ValuesAffected(Me.ValueFilter)
            End If

            If Me.RowFilter >= 0 Then
                display = display AndAlso entry.Highlights IsNot Nothing AndAlso entry.Highlights.InRow(RowFilter)
            End If

            If Me.ColFilter >= 0 Then
                display = display AndAlso entry.Highlights IsNot Nothing AndAlso entry.Highlights.InColumn(ColFilter)
            End If

            If display Then
                Dim node As TreeNode
                node = parentNode.Nodes.Add(entry.Text)
                node.Tag = entry

                If entry.HasChildren Then
                    LoadSubNodes(node, entry)
                End If
            ElseIf entry.HasChildren Then
                LoadSubNodes(parentNode, entry)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The description stays pinned 4 pixels above the bottom, and the tree takes the remaining
    ''' height with a 6-pixel gap.
    ''' </summary>
    Private Sub FormLog_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        Me.Description.Top = Me.ClientSize.Height - Me.Description.Height - 4
        Me.TreeView1.Size = New Size(Me.ClientSize.Width - 12, Me.Description.Top - Me.TreeView1.Top - 6)
    End Sub

    Private Sub FormLog_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        RemoveHandler Me.Log.Changed, AddressOf LogChanged
    End Sub

    Private Sub LogChanged()
        ReloadTree()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Only user selections act here; selections made in code are ignored.
        If e.Action = TreeViewAction.ByMouse Or e.Action = TreeViewAction.ByKeyboard Then

            Dim entry As LogEntry
            entry = CType(e.Node.Tag, LogEntry)

            If entry.Description Is Nothing Then
                Me.Description.Text = entry.Text
            Else
                Me.Description.Text = entry.Description
            End If

            If entry.Highlights Is Nothing Then
                If Me.HasSetHightlights Then
                    Me.Grid.ClearHighlight()
                    Me.HasSetHightlights = False
                    RaiseEvent SelectionChanged()
                End If
            Else
                entry.Highlights.Apply(Me.Grid)
                Me.HasSetHightlights = True
                RaiseEvent SelectionChanged()
            End If
        End If
    End Sub

    Private Sub SelectValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectValue.SelectedIndexChanged
        If Me.ValueFilter = Me.SelectValue.SelectedIndex - 1 Then Exit Sub
        Me.ValueFilter = Me.SelectValue.SelectedIndex - 1

        ReloadTree()
    End Sub

    Private Sub SelectRow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectRow.SelectedIndexChanged
        If Me.RowFilter = Me.SelectRow.SelectedIndex - 1 Then Exit Sub
        Me.RowFilter = Me.SelectRow.SelectedIndex - 1

        ReloadTree()
    End Sub

    Private Sub SelectCol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectCol.SelectedIndexChanged
        If Me.ColFilter = Me.SelectCol.SelectedIndex - 1 Then Exit Sub
        Me.ColFilter = Me.SelectCol.SelectedIndex - 1

        ReloadTree()
    End Sub

    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        ' Ctrl+C copies one level of text. For a top-level node, that is its children. For any
        ' other node, it is the node and its siblings under the same parent.
        If e.KeyCode = Keys.C And e.Control Then
            If Me.TreeView1.SelectedNode Is Nothing Then Exit Sub

            Dim parentNode As TreeNode
            If Me.TreeView1.Nodes.Contains(Me.TreeView1.SelectedNode) Then
                parentNode = Me.TreeView1.SelectedNode
            Else
                parentNode = Me.TreeView1.SelectedNode.Parent
            End If

            Dim s As String = String.Empty

            Dim node As TreeNode
            For Each node In parentNode.Nodes
                s += node.Text + Environment.NewLine
            Next

            Clipboard.SetDataObject(s)
        End If
    End Sub

    Private Sub ButtonCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        ' Text comes from the log itself, not from the filtered tree.
        Clipboard.SetDataObject(Me.Grid.Log.GetText(), True)
    End Sub

End Class
