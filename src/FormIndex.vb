''' <summary>
''' Dialog for choosing a puzzle number within a Setups collection, writing the choice back to that
''' collection's Pos. In classify mode it starts at 1 and is relabelled as the start puzzle.
''' </summary>
Public Class FormIndex
    Private setupBook As Setups

    Public Sub New(ByVal book As Setups, ByVal classify As Boolean)
        InitializeComponent()
        setupBook = book

        ' Without classify, the field starts at the current position so the user can edit it.
        If classify Then
            IndexNumber.Text = "1"
            Label1.Text = "Start puzzle #:"
            Text = "Classify"
        Else
            IndexNumber.Text = book.Pos.ToString
        End If
        LabelChoices.Text = "(1 - " & book.Count.ToString & ")"
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If IsNumeric(IndexNumber.Text) Then
            Dim number As Integer
            ' Only whole numbers from 1 to Count are accepted; with Count 50, "0" or "51" leave
            ' the dialog open with no message and Pos unchanged.
            If Integer.TryParse(IndexNumber.Text, number) AndAlso number > 0 And number <= setupBook.Count Then
                setupBook.Pos = number
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
            End If
        End If
    End Sub
End Class
