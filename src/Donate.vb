''' <summary>
''' Small dialog that sends the user to an online donation page in the default browser, or simply
''' closes when cancelled.
''' </summary>
Public Class Donate

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonDonate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDonate.Click
        Dim path As String = "https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=donations%40puzzlesupport%2eexample&item_name=SudoCue&no_shipping=1&cn=Your%20comments&tax=0&currency_code=EUR&lc=US&bn=PP%2dDonationsBF&charset=UTF%2d8"

        Try
            ' Starting a URL opens it with the system's default handler; the dialog closes only if
            ' that launch succeeds, otherwise the error is shown and it stays open.
            System.Diagnostics.Process.Start(path)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Browser Error")
        End Try

    End Sub
End Class
