Imports System.Threading, System.Net.Mail, System.IO, System.Windows.Forms

Public Class Program

    ' --------------------------------------------------------------------------------------------------------------
    ' Entry Point, Initialization, Global Exception Handling
    ' --------------------------------------------------------------------------------------------------------------

    <STAThread()> _
    Public Shared Sub Main()

        Application.EnableVisualStyles()
        Application.DoEvents()

        ' Control Global Exception Handling
        Try
            ' The handlers are hooked before Run so errors from the form are caught.
            ' ThreadException covers the UI message loop; UnhandledException covers other threads.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf HandleUnhandledException
            AddHandler Application.ThreadException, AddressOf HandleThreadException
            Application.Run(New Game())
        Catch ex As Exception
            ShutdownOnException(New UnhandledExceptionEventArgs(ex, False))
            ' If IsTerminating, we won't get the chance to do this:
            Environment.Exit(1) ' Shut down the app with nonzero exit code
        End Try
    End Sub

    ' Override for UI thread exceptions, including Application.Run()
    Private Shared Sub HandleThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ' IsTerminating False makes ShutdownOnException end the process itself. Without it,
        ' Windows Forms would keep running after a UI thread exception.
        ShutdownOnException(New UnhandledExceptionEventArgs(e.Exception, False))
    End Sub

    ' Override for all other exceptions
    Private Shared Sub HandleUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        ' The runtime's own arguments are passed on, so IsTerminating shows whether the process is
        ' already going down.
        ShutdownOnException(e)
    End Sub

    Private Shared Sub SendErrorReport(ByVal body As String)
        Try
            ' SmtpClient without arguments and a message without From take host and sender from
            ' the mail settings in the application config file. The error text points the user
            ' there.
            Dim smtp As New SmtpClient()
            Dim msg As New MailMessage()
            msg.To.Add(New MailAddress("alex@mail.example", "Alex"))
            msg.Subject = "Fatal error in SudoCue version " & My.Application.Info.Version.ToString()
            msg.Body = body
            smtp.Send(msg)
        Catch ex As Exception
            ' A failed send is only shown, never rethrown, because this already runs inside
            ' fatal-error handling.
            MessageBox.Show( _
              "Could not send this error to Alex. Check the settings in """ _
                & Application.ExecutablePath & ".config""." _
                & Environment.NewLine & "The error message:" & Environment.NewLine _
                & Environment.NewLine & ex.ToString(), "Error Sending Mail", _
              MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' --------------------------------------------------------------------------------------------------------------
    ' The main exit point of all fatal errors
    ' --------------------------------------------------------------------------------------------------------------

    Friend Shared Sub ShutdownOnException(ByVal e As UnhandledExceptionEventArgs)
        ' ExceptionObject is an Object and may be Nothing. In that case only a generic message is
        ' shown.
        If e.ExceptionObject IsNot Nothing Then
            Try
                If MessageBox.Show(e.ExceptionObject.ToString() _
                        & Environment.NewLine & Environment.NewLine _
                        & "Would you like to tell Alex about this error?", "SudoCue Fatal Error", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Error, _
                        MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    SendErrorReport(e.ExceptionObject.ToString())
                End If
            Catch
                ' Just quit if we can't send it.
            End Try
        Else
            Try
                MessageBox.Show("An unknown error was encountered. The program will be shut down. If this happens more often, " _
                 & "please report it to Alex.", _
                 "SudoCue Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch
                ' Just quit if we can't show it.
            End Try
        End If
        ' Since we're catching ALL unhandled exceptions, we can choose
        ' whether or not to exit the app, depending on the exception.

        ' Also, e.IsTerminating tells you that the runtime is already
        ' on its way down, regardless of anything you do here.

        ' You cannot stop the shutdown from here -- once this returns,
        ' your app WILL disappear.

        If Not e.IsTerminating Then
            ' When the runtime is not already terminating, exit explicitly with code 1 so the
            ' program never continues after a fatal error.
            Environment.Exit(1) ' Shut down the app with nonzero exit code
        End If
    End Sub

End Class
