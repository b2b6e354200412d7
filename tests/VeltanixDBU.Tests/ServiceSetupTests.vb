Imports AlviLin

''' <summary>AlviLin job 11: the service setup dialog, through its own buttons.</summary>
Public Class ServiceSetupTests
    Implements IDisposable

    ''' <summary>
    ''' The directory the tests read service files from; the record file's presence is what they
    ''' treat as an installed service.
    ''' </summary>
    Private ReadOnly services As String = Environment.GetEnvironmentVariable("SERVICES_DIR")
    Private ReadOnly record As String = IO.Path.Combine(services, "VeltanixDBUservice.service")
    Private ReadOnly dialogs As New List(Of ServiceSetupDialog)

    ''' <summary>
    ''' Dispose runs first to clear any lock, record or settings an earlier test run left behind.
    ''' </summary>
    Public Sub New()
        TestEnv.Init()
        Dispose()
    End Sub

    ''' <summary>Stops and removes what a test installed.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The lock file holds the process id of a running service.
        Dim lock = IO.Path.Combine(services, "VeltanixDBUservice.lock")
        If IO.File.Exists(lock) Then
            Dim pid = IO.File.ReadAllText(lock).Trim()
            ' Sends TERM through kill, then polls /proc every 200 ms for up to 15 seconds until
            ' the process is gone, so the next test does not find it still running.
            Process.Start("kill", "-TERM " & pid).WaitForExit()
            Dim until = Date.Now.AddSeconds(15)
            While IO.Directory.Exists("/proc/" & pid) AndAlso Date.Now < until
                Threading.Thread.Sleep(200)
            End While
            IO.File.Delete(lock)
        End If
        If IO.File.Exists(record) Then IO.File.Delete(record)
        ' Dialogs opened through Open are disposed here; in the constructor's call the list is
        ' still empty.
        dialogs.ForEach(Sub(d) d.Dispose())
        ' Writes the settings back, so values a test deleted or changed, such as ServiceUser, are
        ' present for the next test.
        TestEnv.WriteSettings()
    End Sub

    Private Function Open() As ServiceSetupDialog
        Dim dialog As New ServiceSetupDialog()
        dialog.Show()
        ' Kept so Dispose can release it.
        dialogs.Add(dialog)
        Return dialog
    End Function

    Private Shared Function Click(button As Button) As List(Of String)
        ' Returns what WithDialogs collects during the click; the install-failure test looks for
        ' the error text in it.
        Return TestEnv.WithDialogs(Sub() button.PerformClick())
    End Function

    <Fact>
    Public Sub WizardOpensTheDialogShowingUserAndState()
        Dim shown As String = Nothing
        Using wizard As New InstallREG()
            wizard.Show()
            ' PAN_Setup9 is made visible in place of the welcome panel before MBTN_ServiceSetup is
            ' clicked.
            wizard.PAN_SetupWellcome.Visible = False
            wizard.PAN_Setup9.Visible = True
            TestEnv.WithDialogs(Sub() wizard.MBTN_ServiceSetup.PerformClick(),
                                Sub(f)
                                    Dim dialog = DirectCast(f, ServiceSetupDialog)
                                    shown = String.Join("|", dialog.MTB_ServiceUser.Text, dialog.MTB_ServiceUserPass.Text, dialog.MLBL_InstallStatus.Text,
                                                        dialog.MBTN_InstallService.Text, dialog.MBTN_RunService.Enabled, dialog.RTB.Text)
                                    dialog.MBTN_Close.PerformClick()
                                End Sub)
        End Using
        ' Fields joined with |: user, password shown in clear text, install status, install button
        ' text, whether Run is enabled, then the log.
        Assert.StartsWith("TESTHOST\svc|svc-pass|Service is NOT installed.|INSTALL SERVICE|False|", shown)
        Assert.Contains("SC CHECK: Service VeltanixDBUservice is NOT installed.", shown)
    End Sub

    <Fact>
    Public Sub SaveStoresTheUserAndTheEncryptedPassword()
        Dim dialog = Open()
        dialog.MTB_ServiceUser.Text = "TESTHOST\admin"
        dialog.MTB_ServiceUserPass.Text = "admin-pass"
        dialog.MBTN_ServiceDataSave.PerformClick()
        Assert.Contains("Settings saved.", dialog.RTB.Text)
        Dim key = Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\DBUpdater")
        Assert.Equal("TESTHOST\admin", key.GetValue("ServiceUser"))
        ' The registry holds the password encrypted; Crypto.DecryptPass restores it, and a new
        ' dialog shows it decrypted.
        Assert.NotEqual("admin-pass", key.GetValue("ServiceUserPass"))
        Assert.Equal("admin-pass", Crypto.DecryptPass(CStr(key.GetValue("ServiceUserPass"))))
        Assert.Equal("admin-pass", Open().MTB_ServiceUserPass.Text)
    End Sub

    <Fact>
    Public Sub InstallRegistersIxbeNixAndAgainSaysItExists()
        Dim first = Open()
        ' Both dialogs are opened before the install, so the second still shows the service as not
        ' installed and its click attempts a second install.
        Dim second = Open()
        first.MBTN_InstallService.PerformClick()
        Assert.Contains("Service installed successfully!", first.RTB.Text)
        Dim lines = IO.File.ReadAllLines(record)
        ' The record names IxbeNix.exe beside the test binaries and runs it automatically under
        ' the saved user.
        Assert.Contains("Executable=" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IxbeNix.exe"), lines)
        Assert.Contains("DisplayName=VeltanixDBU auto update service", lines)
        Assert.Contains("StartType=Automatic", lines)
        Assert.Contains("Account=User", lines)
        Assert.Contains("Username=TESTHOST\svc", lines)
        Assert.Equal("UNINSTALL SERVICE", first.MBTN_InstallService.Text)
        second.MBTN_InstallService.PerformClick()
        Assert.Contains("Service already exists.", second.RTB.Text)
        ' A dialog opened afterwards runs its check again and finds the service installed but
        ' stopped.
        Assert.Contains("SC CHECK: Service VeltanixDBUservice is installed but it's NOT running.", Open().RTB.Text)
    End Sub

    <Fact>
    Public Sub StartRunsTheServiceAndStopEndsIt()
        Open().MBTN_InstallService.PerformClick()
        ' Opened after the install, so its Run button reads START SERVICE.
        Dim dialog = Open()
        Assert.Equal("START SERVICE", dialog.MBTN_RunService.Text)
        ' Event log entries are counted first, so WaitForEventLog looks only at ones written after
        ' the start.
        Dim before = TestEnv.EventLogMessages().Count
        dialog.MBTN_RunService.PerformClick()
        Assert.Contains("Service VeltanixDBUservice started successfully.", dialog.RTB.Text)
        Assert.Equal("Service is running.", dialog.MLBL_RunStatus.Text)
        Assert.True(TestEnv.WaitForEventLog(before, "Starting VeltanixDBUService..."))
        Assert.Contains("SC CHECK: Service VeltanixDBUservice is installed and running.", Open().RTB.Text)
        ' The same button now stops the service.
        dialog.MBTN_RunService.PerformClick()
        Assert.Contains("Service stopped successfully!", dialog.RTB.Text)
        Assert.DoesNotContain("Error stopping service", dialog.RTB.Text)
        Assert.True(TestEnv.WaitForEventLog(before, "Stopping VeltanixDBUservice ..."))
        Assert.Contains("SC CHECK: Service VeltanixDBUservice is installed but it's NOT running.", Open().RTB.Text)
    End Sub

    <Fact>
    Public Sub UninstallRemovesTheService()
        Open().MBTN_InstallService.PerformClick()
        Dim dialog = Open()
        Assert.Equal("UNINSTALL SERVICE", dialog.MBTN_InstallService.Text)
        dialog.MBTN_InstallService.PerformClick()
        Assert.Contains("Service uninstalled successfully!", dialog.RTB.Text)
        Assert.False(IO.File.Exists(record))
        Assert.Equal("Service is NOT installed.", dialog.MLBL_InstallStatus.Text)
        Assert.Contains("SC CHECK: Service VeltanixDBUservice is NOT installed.", Open().RTB.Text)
    End Sub

    <Fact>
    Public Sub StartingAServiceThatIsNotInstalledSaysSo()
        Open().MBTN_InstallService.PerformClick()
        Dim dialog = Open()
        ' The record is removed after the dialog has read its state, so the dialog still offers
        ' Start for a service that no longer exists.
        IO.File.Delete(record)
        dialog.MBTN_RunService.PerformClick()
        Assert.Contains("The service VeltanixDBUservice does not exist.", dialog.RTB.Text)
        Assert.Equal("Service is NOT running.", dialog.MLBL_RunStatus.Text)
        Assert.Equal("START SERVICE", dialog.MBTN_RunService.Text)
    End Sub

    <Fact>
    Public Sub AnInstallThatFailsLeavesTheServiceNotInstalled()
        ' Without ServiceUser the install fails; the error is shown in a box, no record is written
        ' and the dialog stays in its not-installed state.
        Registry.CurrentUser.OpenSubKey(TestEnv.Root & "\Settings\DBUpdater\", True).DeleteValue("ServiceUser")
        Dim dialog = Open()
        Assert.Contains(Click(dialog.MBTN_InstallService), Function(b) b.Contains("Error installing the service"))
        Assert.False(IO.File.Exists(record))
        Assert.DoesNotContain("Service installed successfully!", dialog.RTB.Text)
        Assert.Equal("INSTALL SERVICE", dialog.MBTN_InstallService.Text)
        Assert.Equal("Service is NOT installed.", dialog.MLBL_InstallStatus.Text)
    End Sub
End Class
