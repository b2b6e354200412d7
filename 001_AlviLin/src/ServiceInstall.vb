' Registers the executable beside the running assembly as an automatically starting Windows
' service that runs under a user account read from the current user's registry settings. The
' constructor builds the service and account installers. InstallService checks that no service of
' that name exists, then creates a fresh ServiceInstall and runs its Install with a context
' pointing at the executable. Failures are written to the event log and rethrown.
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports System.IO
Imports Microsoft.Win32

Public Class ServiceInstall
    Inherits Installer

    '###############################################################################################################
    '################# SERVICE INSTALLATION #####################

    Private ReadOnly LocalRegSettingsDBUpdater As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\VeltanixDBU\Settings\DBUpdater\")
    ''' <summary>
    ''' Field initializers run before the constructor body, so a missing registry key or value makes
    ''' GetValue or ToString throw during construction.
    ''' </summary>
    Private ReadOnly REGSettingsServiceUserName As String = LocalRegSettingsDBUpdater.GetValue("ServiceUser").ToString
    Private ReadOnly REGSettingsServicePassword As String = Crypto.DecryptPass(LocalRegSettingsDBUpdater.GetValue("ServiceUserPass").ToString)

    Public Sub New()
        MyBase.New()

        ' Define service account and settings
        Dim process As New ServiceProcessInstaller() With {
            .Account = ServiceAccount.User,
            .Username = REGSettingsServiceUserName,
            .Password = REGSettingsServicePassword
        }

        Dim serviceAdmin As New ServiceInstaller With {
            .ServiceName = "VeltanixDBUservice",
            .DisplayName = "VeltanixDBU auto update service",
            .Description = "Service for automatic updating VeltanixDBU database.",
            .StartType = ServiceStartMode.Automatic
        }

        ' Add installers to collection
        Installers.Add(serviceAdmin)
        ' Both installers are children, so Install runs each of them, with the account installer
        ' supplying the credentials that the service registration uses.
        Installers.Add(process)

    End Sub

    Public Sub InstallService()
        Try
            ' Check if the service exists
            If Not ServiceExists("VeltanixDBUservice") Then
                Dim servicePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IxbeNix.exe")

                ' Install the service programmatically
                Dim context As New InstallContext()
                ' The service installer takes the path of the executable to register from this
                ' context parameter.
                context.Parameters("assemblypath") = servicePath

                ' A new instance is created so that its constructor reads the registry settings
                ' again; this instance's own installers are not used.
                Dim installer As Installer = CType(Activator.CreateInstance(GetType(ServiceInstall)), Installer)
                installer.Context = context
                ' The empty dictionary receives the state that the installers save during Install.
                installer.Install(New System.Collections.Specialized.ListDictionary())
            Else
                ' Service already exists, exit the code
                EventLog.WriteEntry("VeltanixDBUServiceInstaller", "ERR99: Service already exists.", EventLogEntryType.Warning)
            End If
        Catch ex As Exception
            ' Every failure is logged here and passed on to the caller.
            EventLog.WriteEntry("VeltanixDBUServiceInstaller", "Service Installer Exception 02: " & ex.Message & vbNewLine & " Stack: " & ex.StackTrace & vbNewLine, EventLogEntryType.Error)
            ' Rethrowing with Throw keeps the original stack trace.
            Throw
        End Try
    End Sub

    Private Function ServiceExists(serviceName As String) As Boolean
        ' The name comparison is exact and case-sensitive.
        Return ServiceController.GetServices().Any(Function(s) s.ServiceName = serviceName)
    End Function

End Class
