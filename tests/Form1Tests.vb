Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports WindowsApplication1
Imports Xunit

' Each test points Mono's local event log at a fresh folder of its own.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Only a random path is chosen here; tests that need a folder or a file at this path create it
    ''' themselves.
    ''' </summary>
    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New Form1()

    Public Sub New()
        ' Set before any EventLog call so that Mono keeps its event sources and logs under this
        ' test's store.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & store)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' The store may end up as a folder or, after the write-failure test, as a plain file, so
        ' both cases are removed.
        If Directory.Exists(store) Then Directory.Delete(store, True)
        If File.Exists(store) Then File.Delete(store)
    End Sub

    Private Declare Function seteuid Lib "libc" (ByVal euid As Integer) As Integer

    Private Sub ClickAdminTest()
        ' Finds the button by its control name, so every click test depends on Form1 keeping that
        ' name.
        CType(form.Controls("adminTestButton"), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsUacWindowWithAdminTestButton()
        Assert.True(form.Visible)
        Assert.Equal("UAC", form.Text)
        Assert.Equal("Admin Test", form.Controls("adminTestButton").Text)
    End Sub

    <Fact>
    Public Sub ClickRegistersTestOnVistaUACTest()
        ' The store starts empty, so the source must be absent before the click.
        Assert.False(EventLog.SourceExists("Test"))
        ClickAdminTest()
        Assert.True(EventLog.SourceExists("Test"))
        Assert.Equal("VistaUACTest", EventLog.LogNameFromSourceName("Test", "."))
    End Sub

    <Fact>
    Public Sub ClickMovesSourceFromAnotherLogAndKeepsItOnSecondClick()
        ' Registers the source under another log first, so the click has to move it rather than
        ' create it.
        EventLog.CreateEventSource("Test", "Application")
        ClickAdminTest()
        Assert.Equal("VistaUACTest", EventLog.LogNameFromSourceName("Test", "."))
        ClickAdminTest()
        Assert.Equal("VistaUACTest", EventLog.LogNameFromSourceName("Test", "."))
    End Sub

    <Fact>
    Public Sub ClickFailsWhereTheStoreCannotBeWritten()
        ' With a file at the store path, a log folder under it cannot be created, so registration
        ' must fail.
        File.WriteAllText(store, "")
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(store, "log"))
        Assert.ThrowsAny(Of Exception)(AddressOf ClickAdminTest)
        Assert.False(EventLog.SourceExists("Test"))
    End Sub

    <Fact>
    Public Sub ClickWithoutRightsShowsTheFailureInsteadOfCrashing()
        Directory.CreateDirectory(store)
        Dim shown As String = Nothing
        ' A Windows Forms timer ticks on the UI thread even while the dialog from the click runs
        ' modally. It records the caption of the first form other than the test form and closes
        ' it, so the click can return.
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms
                                            If box IsNot form Then shown = box.Text : box.Close() : Exit For
                                        Next
                                    End Sub
            closer.Start()
            ' Changes the effective user so the store cannot be written. Finally restores user 0
            ' even if the click throws, so Dispose and later tests run with the original rights.
            Assert.Equal(0, seteuid(65534))
            Try
                ClickAdminTest()
            Finally
                seteuid(0)
            End Try
        End Using
        Assert.Equal("UAC", shown)
        Assert.False(EventLog.SourceExists("Test"))
    End Sub
End Class
