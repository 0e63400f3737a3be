Public Class Form1

    Private Sub adminTestButton_Click(ByVal sender As System.Object, _
ByVal e As System.EventArgs) Handles adminTestButton.Click
        ' Nothing here catches the failure that a non-administrator gets.
        ManipulateEventLog()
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
