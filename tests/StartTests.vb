''' <summary>
''' Starts the application, closes its first open form once the message loop goes idle, and checks
''' that settings were saved during shutdown.
''' </summary>
Public Class StartTests
    
    <Global.Xunit.Fact()>
    Public Sub ClosingTheMainFormSavesTheSettings()
        Dim saved As Boolean = False
        AddHandler Global.My.MySettings.Default.SettingsSaving, Sub(sender, e) saved = True
        Dim closeMainForm As Global.System.EventHandler = Nothing
        closeMainForm = Sub(sender, e)
                            ' The handler unhooks itself first, so the form is closed on the first
                            ' idle event only.
                            RemoveHandler Global.System.Windows.Forms.Application.Idle, closeMainForm
                            Global.System.Windows.Forms.Application.OpenForms(0).Close()
                        End Sub
        AddHandler Global.System.Windows.Forms.Application.Idle, closeMainForm
        ' Run blocks until the message loop ends, so the assertion runs after shutdown.
        Global.My.MyProject.Application.Run(New String() {})
        Global.Xunit.Assert.True(saved)
    End Sub
End Class
