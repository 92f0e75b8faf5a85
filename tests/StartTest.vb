''' <summary>
''' Starts the application through Main, closes its main window on the first Idle, and expects
''' exactly one settings save.
''' </summary>
Public Class StartTest

    <Fact>
    Public Sub StartOpensMainWindowAndSavesSettingsOnceAtShutdown()
        Dim saved = 0
        AddHandler Global.My.Settings.SettingsSaving, Sub() saved += 1
        Assert.Same(Global.My.Settings, Global.My.Settings)
        Dim closeMain As EventHandler = Nothing
        closeMain = Sub()
                        ' Removed first so the handler runs only once, even though Idle keeps
                        ' firing while the message loop runs.
                        RemoveHandler Application.Idle, closeMain
                        Application.OpenForms(0).Close()
                    End Sub
        AddHandler Application.Idle, closeMain

        Global.My.MyApplication.Main(New String() {})

        Assert.Equal(1, saved)
    End Sub
End Class
