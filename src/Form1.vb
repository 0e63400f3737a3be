Public Class Form1

    Private Sub adminTestButton_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles adminTestButton.Click
        ' A non-administrator gets the failure as a message instead of a crash.
        Try
            ManipulateEventLog()
        Catch ex As Exception When TypeOf ex Is System.Security.SecurityException OrElse TypeOf ex Is UnauthorizedAccessException
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ManipulateEventLog()
        ' Administrative access is required to create 
        ' event log sources.
        ' The following code will cause an exception for 
        ' non-administrative users.  Also, the event log 
        ' "VistaUACTest" will remain an orphan unless 
        ' a user logs on with administrative privileges and 
        ' explicitly deletes the log as follows:
        '
        '                       [PSH:] Remove-EventLog "VistaUACTest"
        '

        ' Delete the source if it already exists and create it
        ' on Log name VistaUACTest
        If (System.Diagnostics.EventLog.SourceExists("Test")) Then
            ' CreateEventSource throws if the source is already registered, so it must be removed
            ' first, even when it belongs to another log.
            System.Diagnostics.EventLog.DeleteEventSource("Test")
        End If
        System.Diagnostics.EventLog.CreateEventSource("Test", "VistaUACTest")

    End Sub

End Class
