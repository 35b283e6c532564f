' A dialog that shows a grid's descriptive properties in editable controls and writes back only
' the values the user changed. The constructor copies the grid's values into the controls and sets
' the result to Cancel. Accept compares eight fields against the grid, assigns the ones that
' differ, and reports OK only if at least one changed, so the caller can tell whether anything was
' edited. Filename and Symmetry are shown but never written back.
Option Explicit On
Option Strict On

Imports System.Threading, System.Diagnostics
Imports System.Environment, System.IO
Imports System.Windows.Forms

Public Class EditProperties

    Private Grid As Grid

    Public Sub New(ByVal grid As Grid)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        DialogResult = DialogResult.Cancel

        Me.Grid = grid
        Filename.Text = grid.Filename
        Author.Text = grid.Author
        BuildDate.Text = grid.BuildDate
        Description.Text = grid.Description
        Comment.Text = grid.Comment
        Level.Text = grid.Level
        Source.Text = grid.Source
        Link.Text = grid.URL
        VariantName.Text = grid.VariantName
        Symmetry.Text = grid.Symmetries.Current.FullName
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAccept.Click
        ' Stays False when every field matches, so closing via Accept with no edits still returns
        ' Cancel.
        Dim changed As Boolean = False
        If Author.Text <> Me.Grid.Author Then
            Me.Grid.Author = Author.Text
            changed = True
        End If
        If BuildDate.Text <> Me.Grid.BuildDate Then
            Me.Grid.BuildDate = BuildDate.Text
            changed = True
        End If
        If Comment.Text <> Me.Grid.Comment Then
            Me.Grid.Comment = Comment.Text
            changed = True
        End If
        If Description.Text <> Me.Grid.Description Then
            Me.Grid.Description = Description.Text
            changed = True
        End If
        If Level.Text <> Me.Grid.Level Then
            Me.Grid.Level = Level.Text
            changed = True
        End If
        If Source.Text <> Me.Grid.Source Then
            Me.Grid.Source = Source.Text
            changed = True
        End If
        If Link.Text <> Me.Grid.URL Then
            Me.Grid.URL = Link.Text
            changed = True
        End If
        If VariantName.Text <> Me.Grid.VariantName Then
            Me.Grid.VariantName = VariantName.Text
            changed = True
        End If
        ' A single true comparison is enough to report OK.
        If changed Then
            DialogResult = DialogResult.OK
        End If

        Me.Close()
    End Sub

    Private Sub Link_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Link.LinkClicked
        Try
            ' Passing the text to Process.Start lets the shell open it with the default handler,
            ' such as a browser for a web address.
            System.Diagnostics.Process.Start(Link.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Browser Error")
        End Try
    End Sub

    Private Sub ButtonPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPaste.Click
        Try
            ' When the clipboard holds no text, GetData returns Nothing and ToString throws. The
            ' empty Catch then leaves the link unchanged.
            Link.Text = (Clipboard.GetDataObject().GetData("System.String", True)).ToString
        Catch ex As Exception
        End Try
    End Sub

End Class
