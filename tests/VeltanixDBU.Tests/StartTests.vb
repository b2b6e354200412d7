''' <summary>AlviLin job 1: the start through the application framework's main form.</summary>
Public Class StartTests

    Public Sub New()
        TestEnv.Init()
    End Sub

    <Fact>
    Public Sub MainFormLoadsSettingsFromRegistry()
        ' Dropping the default instance makes the next read build a fresh form, so its Load runs
        ' again against the settings TestEnv wrote.
        AlviLin.My.MyProject.Forms.Main = Nothing
        Dim main = AlviLin.My.MyProject.Forms.Main
        main.Show()
        ' Show returns before Load has logged anything; pumping gives the form time to write its
        ' log lines.
        TestEnv.Pump(200)
        Assert.Contains("Application started", main.RTB_MainLog.Text)
        Assert.True(main.RTB_MainLog.Text.Contains("Settings loaded successfully. REGSettingsDBname = VeltanixTest"), main.RTB_MainLog.Text)
        Assert.Equal("Local", AlviLin.Main.REGSettingsStorType)
    End Sub
End Class
