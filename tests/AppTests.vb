''' <summary>
''' Runs the app's startup path with an Idle handler that closes the first open form, then checks
''' that a window appeared and that settings were saved once on shutdown.
''' </summary>
Public Class AppTests
    <Fact>
    Public Sub RunOpensMainWindowAndSavesSettingsOnShutdown()
        Dim saved = 0
        AddHandler Global.My.MySettings.Default.SettingsSaving, Sub(sender, e) saved += 1
        Dim opened = False
        Dim closeMainWindow As EventHandler =
            Sub(sender, e)
                If Application.OpenForms.Count > 0 Then
                    opened = True
                    Application.OpenForms(0).Close()
                End If
            End Sub
        ' Idle fires only while Run's message loop is active, so an open form exists by then.
        AddHandler Application.Idle, closeMainWindow
        Global.My.MyProject.Application.Run(New String() {})
        ' Removal keeps later message loops from closing their forms.
        RemoveHandler Application.Idle, closeMainWindow
        Assert.True(opened)
        Assert.Equal(1, saved)
    End Sub
End Class
