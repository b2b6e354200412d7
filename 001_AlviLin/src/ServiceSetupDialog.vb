Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.ServiceProcess
Imports System.Drawing
Imports System.Linq

Public Class ServiceSetupDialog
    ''' <summary>
    ''' Timestamp pattern AppendBox puts in front of each log line: two-digit day, month, four-digit
    ''' year, then 24-hour time down to seconds, followed by " | ".
    ''' </summary>
    Dim logDateFormat As String = "dd.MM.yyyy HH:mm:ss"
    ''' <summary>
    ''' These three flags are filled only by the Load handler and only read there, to choose one of
    ''' the three startup layouts of the buttons and labels.
    ''' </summary>
    Dim flagReg As Boolean = False
    Dim flagSrv As Boolean = False
    Dim flagRun As Boolean = False
    ''' <summary>
    ''' Opened writable so MBTN_ServiceDataSave_Click can store values through the same key; if the
    ''' subkey does not exist OpenSubKey returns Nothing and every later use of REGStore throws.
    ''' </summary>
    Dim REGStore As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBUpdater", True)

    ''' <summary>
    ''' The form is set up in three passes: stored credentials, then whether the service is
    ''' registered, then whether it runs; the flags then pick the layout.
    ''' </summary>
    Private Sub ServiceSetupDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MTB_ServiceUser.Text = CStr(REGStore.GetValue("ServiceUser"))
            ' The stored password is run through Crypto.DecryptPass, the counterpart of the
            ' Crypto.EncryptPass call used when saving; a missing key or value ends up in the
            ' Catch and leaves flagReg False.
            MTB_ServiceUserPass.Text = Crypto.DecryptPass(CStr(REGStore.GetValue("ServiceUserPass")))
            flagReg = True
        Catch ignore As Exception
            Inform(Color.OrangeRed, "Cannot find service user data in settings.")
            flagReg = False
        End Try

        If ServiceExists(MTB_ServiceName.Text) Then
            flagSrv = True
            ' Only reached when the service is registered, so constructing the controller and
            ' reading Status targets an existing service.
            Using serviceController As New ServiceController(MTB_ServiceName.Text)
            If serviceController.Status = ServiceControllerStatus.Running Then
                flagRun = True
            Else
                flagRun = False
            End If
            End Using
        Else
            flagSrv = False
        End If
        ' When flagReg is False none of the branches match, so the buttons and labels keep their
        ' designer state and only the warning above is logged.
        If flagReg And flagSrv And flagRun Then
            Inform(Color.DarkGreen, "SC CHECK: Service VeltanixDBUservice is installed and running.")
            MBTN_InstallService.Text = "UNINSTALL SERVICE"
            MBTN_InstallService.Enabled = False
            MBTN_RunService.Text = "STOP SERVICE"
            MBTN_RunService.Enabled = True
            MTB_ServiceUser.Enabled = False
            MTB_ServiceUserPass.Enabled = False
            MLBL_InstallStatus.Text = "Service installed."
            MLBL_InstallStatus.ForeColor = Color.DarkGreen
            MLBL_RunStatus.Text = "Service is running."
            MLBL_RunStatus.ForeColor = Color.DarkGreen
            MBTN_ServiceDataSave.Enabled = False
        ElseIf flagReg And flagSrv And Not flagRun Then
            Inform(Color.OrangeRed, "SC CHECK: Service VeltanixDBUservice is installed but it's NOT running.")
            MBTN_InstallService.Text = "UNINSTALL SERVICE"
            MBTN_InstallService.Enabled = True
            MBTN_RunService.Text = "START SERVICE"
            MBTN_RunService.Enabled = True
            MLBL_InstallStatus.Text = "Service installed."
            MLBL_InstallStatus.ForeColor = Color.DarkGreen
            MLBL_RunStatus.Text = "Service is NOT running."
            MLBL_RunStatus.ForeColor = Color.OrangeRed
            MBTN_ServiceDataSave.Enabled = False
        ElseIf flagReg And Not flagSrv Then
            Inform(Color.OrangeRed, "SC CHECK: Service VeltanixDBUservice is NOT installed.")
            MBTN_RunService.Text = "START SERVICE"
            MBTN_RunService.Enabled = False
            MBTN_InstallService.Text = "INSTALL SERVICE"
            MBTN_InstallService.Enabled = True
            MLBL_InstallStatus.Text = "Service is NOT installed."
            MLBL_InstallStatus.ForeColor = Color.DarkRed
            MLBL_RunStatus.Text = "Service is NOT running."
            MLBL_RunStatus.ForeColor = Color.DarkRed
            MBTN_ServiceDataSave.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes the service through sc.exe and then sets the install labels from a fresh
    ''' ServiceExists check; errors are only logged, nothing is thrown to the caller.
    ''' </summary>
    Private Sub UninstallService(serviceName As String)
        Try
            ' Uruchom narzędzia sc.exe, aby usunąć usługę
            Dim psi As New ProcessStartInfo("sc.exe", $"delete ""{Replace(serviceName, """", "")}""")
            psi.Verb = "runas" ' Uruchom jako administrator
            psi.RedirectStandardOutput = True
            psi.UseShellExecute = False
            psi.CreateNoWindow = True

            Using p As Process = Process.Start(psi)
                p.WaitForExit()
                Dim output As String = p.StandardOutput.ReadToEnd()
                ' A non-zero exit code turns the captured sc.exe output into the exception
                ' message, so the log shows sc.exe's own explanation.
                If p.ExitCode <> 0 Then Throw New Exception(output)
            End Using
        Catch ex As Exception
            Inform(Color.Red, "Error deleting service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
        Finally
            ' The labels follow what the service manager says, not the attempt.
            If Not ServiceExists(serviceName) Then
            MBTN_InstallService.Text = "INSTALL SERVICE"
            MBTN_InstallService.Enabled = True
            MBTN_RunService.Text = "START SERVICE"
            MBTN_RunService.Enabled = False
            MTB_ServiceUser.Enabled = True
            MTB_ServiceUserPass.Enabled = True
            MLBL_InstallStatus.Text = "Service is NOT installed."
            MLBL_InstallStatus.ForeColor = Color.DarkRed
            MLBL_RunStatus.Text = "Service is NOT running."
            MLBL_RunStatus.ForeColor = Color.DarkRed
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The button caption works as the mode switch: "INSTALL SERVICE" installs, any other caption
    ''' uninstalls.
    ''' </summary>
    Private Sub MBTN_InstallService_Click(sender As Object, e As EventArgs) Handles MBTN_InstallService.Click
        Dim serviceName As String = MTB_ServiceName.Text

        If MBTN_InstallService.Text = "INSTALL SERVICE" Then
            Try
                ' Check if the service already exists
                If Not ServiceExists(serviceName) Then
                    Inform(Color.Black, "Installing service...")
                    Try
                        ' Failures inside ServiceInstall.InstallService are shown in a message box
                        ' here, so the outer Catch only sees errors from ServiceExists or Inform.
                        Dim serviceInstaller As New ServiceInstall
                        serviceInstaller.InstallService()
                    Catch ex As Exception
                        MsgBox("Error installing the service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                    End Try
                Else
                    Inform(Color.DarkGreen, "Service already exists.")
                    MLBL_InstallStatus.Text = "Service is installed."
                    MLBL_InstallStatus.ForeColor = Color.DarkGreen
                End If
            Catch ex As Exception
                Inform(Color.Red, "Error installing the service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                MLBL_InstallStatus.Text = "Service is NOT installed."
                MLBL_InstallStatus.ForeColor = Color.DarkRed
            Finally
                ' Success is judged by asking the service manager again, so this message and
                ' layout also appear when the service already existed before the click.
                If ServiceExists(serviceName) Then
                Inform(Color.DarkGreen, "Service installed successfully!")
                MBTN_InstallService.Text = "UNINSTALL SERVICE"
                MBTN_InstallService.Enabled = True
                MBTN_RunService.Text = "START SERVICE"
                MBTN_RunService.Enabled = True
                MBTN_ServiceDataSave.Enabled = False
                MLBL_InstallStatus.Text = "Service is installed."
                MLBL_InstallStatus.ForeColor = Color.DarkGreen
                End If
            End Try
        Else
            ' UninstallService handles its own errors, so this Catch only fires on exceptions that
            ' escape it, such as a failing Inform call.
            Try
                Inform(Color.Black, "Uninstalling service...")
                UninstallService(serviceName)
            Catch ex As Exception
                Inform(Color.Red, "Error stopping and uninstalling service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
            Finally
                ' Same live check as in UninstallService, with the save button re-enabled as well,
                ' since credentials may only be edited while no service is installed.
                If Not ServiceExists(serviceName) Then
                Inform(Color.DarkGreen, "Service uninstalled successfully!")
                MBTN_InstallService.Text = "INSTALL SERVICE"
                MBTN_InstallService.Enabled = True
                MBTN_RunService.Text = "START SERVICE"
                MBTN_RunService.Enabled = False
                MLBL_InstallStatus.Text = "Service is NOT installed."
                MLBL_InstallStatus.ForeColor = Color.DarkRed
                MLBL_RunStatus.Text = "Service is NOT running."
                MLBL_RunStatus.ForeColor = Color.DarkRed
                MBTN_ServiceDataSave.Enabled = True
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Both fields must contain non-whitespace text; otherwise nothing is written to the registry.
    ''' </summary>
    Private Sub MBTN_ServiceDataSave_Click(sender As Object, e As EventArgs) Handles MBTN_ServiceDataSave.Click
        If String.IsNullOrWhiteSpace(MTB_ServiceUser.Text) OrElse String.IsNullOrWhiteSpace(MTB_ServiceUserPass.Text) Then
            Inform(Color.Red, "Service domain/user and password are required.")
        Else
            If Not String.IsNullOrWhiteSpace(MTB_ServiceUser.Text) Then
                If Not String.IsNullOrWhiteSpace(MTB_ServiceUserPass.Text) Then
                    Try
                        REGStore.SetValue("ServiceUser", MTB_ServiceUser.Text)
                        ' The password is stored only in the form produced by Crypto.EncryptPass;
                        ' the Load handler reverses it with Crypto.DecryptPass.
                        REGStore.SetValue("ServiceUserPass", Crypto.EncryptPass(MTB_ServiceUserPass.Text))
                        Inform(Color.DarkGreen, "Settings saved.")
                    Catch ex As Exception
                        Inform(Color.Red, "Error saving settings: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' As with the install button, the caption selects the action, and the Finally blocks set the
    ''' layout from the service's live state.
    ''' </summary>
    Private Sub MBTN_RunService_Click(sender As Object, e As EventArgs) Handles MBTN_RunService.Click
        If MBTN_RunService.Text = "START SERVICE" Then
            Try
                StartService(MTB_ServiceName.Text)
            Catch ex As Exception
                Inform(Color.Red, "Error starting service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
            Finally
                ' StartService logs its own errors and does not rethrow most of them, so this live
                ' check, not the Catch, decides whether the layout switches to running.
                If IsServiceRunning(MTB_ServiceName.Text) Then
                MBTN_InstallService.Text = "UNINSTALL SERVICE"
                ' Uninstall stays disabled while the service runs, so the user has to stop it
                ' before removing it.
                MBTN_InstallService.Enabled = False
                MBTN_RunService.Text = "STOP SERVICE"
                MBTN_RunService.Enabled = True
                MLBL_InstallStatus.Text = "Service is installed."
                MLBL_InstallStatus.ForeColor = Color.DarkGreen
                MLBL_RunStatus.Text = "Service is running."
                MLBL_RunStatus.ForeColor = Color.DarkGreen
                End If
            End Try
        ElseIf MBTN_RunService.Text = "STOP SERVICE" Then
            Inform(Color.Black, "Stopping service...")
            Try
                StopService(MTB_ServiceName.Text)
            Catch ex As Exception
                Inform(Color.Red, "Error stopping service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
            Finally
                ' If the service is still running after the stop attempt, the layout stays as it
                ' was and only the error lines appear in the log.
                If Not IsServiceRunning(MTB_ServiceName.Text) Then
                Inform(Color.DarkGreen, "Service stopped successfully!")
                MBTN_InstallService.Text = "UNINSTALL SERVICE"
                MBTN_InstallService.Enabled = True
                MBTN_RunService.Text = "START SERVICE"
                MBTN_RunService.Enabled = True
                MLBL_InstallStatus.Text = "Service is installed."
                MLBL_InstallStatus.ForeColor = Color.DarkGreen
                MLBL_RunStatus.Text = "Service is NOT running."
                MLBL_RunStatus.ForeColor = Color.DarkRed
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Handles the same Load event as ServiceSetupDialog_Load and does nothing.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Lists every installed service and compares names with the string = operator, so it never
    ''' throws for an unknown name.
    ''' </summary>
    Private Function ServiceExists(serviceName As String) As Boolean
        Return ServiceController.GetServices().Any(Function(s) s.ServiceName = serviceName)
    End Function

    ''' <summary>
    ''' Reading Status for a name that is not installed throws, which is mapped to False, so callers
    ''' treat "not installed" as "not running".
    ''' </summary>
    Private Function IsServiceRunning(serviceName As String) As Boolean
        Try
            Dim serviceController As New ServiceController(serviceName)
            Return serviceController.Status = ServiceControllerStatus.Running
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Called from the click handler on the UI thread, so the pause and the wait of up to 30
    ''' seconds below freeze the dialog while they run.
    ''' </summary>
    Private Sub StartService(serviceName As String)
        Inform(Color.Black, "Attempting to start service...")

        Try
            ' Pause to ensure the service has time to register
            Threading.Thread.Sleep(2000)

            If Not ServiceExists(serviceName) Then
                Inform(Color.Red, $"The service {serviceName} does not exist.")
                Exit Sub
            End If

            ' Targets the local machine explicitly; Refresh makes sure Status is read from the
            ' service manager rather than a cached value.
            Using serviceController As New ServiceController(serviceName, Environment.MachineName)
                serviceController.Refresh() ' Refresh service status before proceeding
                Inform(Color.Black, $"Service {serviceName} current state: {serviceController.Status}")

                ' Any state other than Running, including StartPending or Paused, leads to a Start
                ' call.
                If serviceController.Status <> ServiceControllerStatus.Running Then
                    Inform(Color.Black, "Starting service...")
                    serviceController.Start()

                    ' Increase timeout to allow the service to reach the Running state
                    serviceController.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))

                    ' Refresh state after wait
                    serviceController.Refresh()
                    Inform(Color.Black, $"Service {serviceName} status after wait: {serviceController.Status}")

                    ' WaitForStatus throws on timeout, and that exception goes to the general
                    ' Catch, so this Else covers a state that differs from Running without a
                    ' timeout being raised.
                    If serviceController.Status = ServiceControllerStatus.Running Then
                        Inform(Color.DarkGreen, $"Service {serviceName} started successfully.")
                    Else
                        Inform(Color.OrangeRed, $"Service {serviceName} did not reach Running state. Current state: {serviceController.Status}.")
                    End If
                Else
                    Inform(Color.DarkGreen, $"Service {serviceName} is already running.")
                End If
            End Using
        Catch ex As InvalidOperationException
            Inform(Color.Red, $"The service {serviceName} could not be started: {ex.Message}")
            Inform(Color.Red, "StackTrace: " & ex.StackTrace)
        Catch ex As UnauthorizedAccessException
            Inform(Color.Red, "Access denied. Ensure this application is running with administrative privileges.")
        Catch ex As System.ComponentModel.Win32Exception
            Inform(Color.Red, $"Error interacting with the service {serviceName}: {ex.Message}. This may be due to insufficient privileges or an inaccessible service.")
        Catch ex As Exception
            Inform(Color.Red, "General error while starting service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the service only when it is Running and waits up to 30 seconds for Stopped; a timeout
    ''' or any other error is logged, not rethrown.
    ''' </summary>
    Private Sub StopService(serviceName As String)
        Try
            Using serviceController As New ServiceController(serviceName)
                ' Pending or paused states are left as they are, and the click handler then lays
                ' out the form from whatever state remains.
                If serviceController.Status = ServiceControllerStatus.Running Then
                    serviceController.[Stop]()
                    serviceController.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                End If
            End Using
        Catch ex As Exception
            Inform(Color.Red, "Error stopping service: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Setting SelectionColor first makes the appended text appear in the given color; any failure
    ''' is swallowed so logging can never break the calling action.
    ''' </summary>
    Sub Inform(color As Color, message As String)
        Try
            RTB.SelectionColor = color
            AppendBox(RTB, message)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Delegate signature for AppendBox, used to re-enter it on the thread that owns the
    ''' RichTextBox.
    ''' </summary>
    Delegate Sub AppendBoxDelegate(TB As RichTextBox, txt As String)

    Public Sub AppendBox(TB As RichTextBox, txt As String)
        Try
            ' Called from another thread, the method calls itself again on the UI thread through
            ' Invoke, and only that second call appends the text.
            If TB.InvokeRequired Then
                TB.Invoke(New AppendBoxDelegate(AddressOf AppendBox), New Object() {TB, txt})
            Else
                ' Each entry is written as timestamp, separator, message and newline, so the log
                ' holds one line per call.
                TB.AppendText(DateTime.Now.ToString(logDateFormat) & " | ")
                TB.AppendText(txt & vbNewLine)
            End If
        Catch ex As Exception
        Finally
            ' przesunięcie fokusu na dół
            Dim end_pos As Integer = TB.Text.Length
            ' Moving the caret to the end of the text and scrolling keeps the newest entry in
            ' view; errors here are ignored.
            Try
                TB.SelectionStart = end_pos
                TB.ScrollToCaret()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Private Sub MBTN_Close_Click(sender As Object, e As EventArgs) Handles MBTN_Close.Click
        Me.Close()
    End Sub
End Class
