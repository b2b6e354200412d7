' Stand-in for Windows' service manager as System.ServiceProcess reaches it. An installed service is
' a file <name>.service in the folder that SERVICES_DIR names (else service-stand-in in the user's
' application data folder), holding its display name, description, start mode, executable and
' account; the sc.exe stand-in (stubs/sc) reads the same folder. A started service is its
' executable under mono-service, whose lock file <name>.lock holds the process id.
Imports System.Configuration.Install

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Enum ServiceAccount
        User = 3
    End Enum

    Public Enum ServiceStartMode
        Automatic = 2
        Manual = 3
    End Enum

    Friend Module ServiceStore
        Friend ReadOnly Property Folder As String
            Get
                Dim dir = Environment.GetEnvironmentVariable("SERVICES_DIR")
                If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "service-stand-in")
                Return dir
            End Get
        End Property

        Friend Function RecordOf(name As String) As String
            Return Path.Combine(Folder, name & ".service")
        End Function

        Friend Function LockOf(name As String) As String
            Return Path.Combine(Folder, name & ".lock")
        End Function
    End Module

    Public Class ServiceProcessInstaller
        Inherits Installer

        Public Property Account As ServiceAccount
        Public Property Username As String
        Public Property Password As String
    End Class

    Public Class ServiceInstaller
        Inherits Installer

        Public Property ServiceName As String
        Public Property DisplayName As String
        Public Property Description As String
        Public Property StartType As ServiceStartMode = ServiceStartMode.Manual

        ''' <summary>Records the service: its executable is the context's "assemblypath".</summary>
        Public Overrides Sub Install(stateSaver As IDictionary)
            If File.Exists(RecordOf(ServiceName)) Then Throw New InvalidOperationException("The specified service already exists: " & ServiceName)
            Dim account = Parent.Installers.OfType(Of ServiceProcessInstaller)().First()
            Directory.CreateDirectory(Folder)
            File.WriteAllLines(RecordOf(ServiceName), {
                "DisplayName=" & DisplayName,
                "Description=" & Description,
                "StartType=" & StartType.ToString(),
                "Executable=" & Context.Parameters("assemblypath"),
                "Account=" & account.Account.ToString(),
                "Username=" & account.Username})
            MyBase.Install(stateSaver)
        End Sub
    End Class

    Public Class ServiceController
        Implements IDisposable

        Public ReadOnly Property ServiceName As String

        Public Sub New(name As String)
            ServiceName = name
        End Sub

        Public Sub New(name As String, machineName As String)
            Me.New(name)
        End Sub

        Public Shared Function GetServices() As ServiceController()
            If Not Directory.Exists(Folder) Then Return {}
            Return Directory.GetFiles(Folder, "*.service").Select(Function(f) New ServiceController(Path.GetFileNameWithoutExtension(f))).ToArray()
        End Function

        Private Sub MustExist()
            If Not File.Exists(RecordOf(ServiceName)) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '.'.")
        End Sub

        ''' <summary>The process id in the lock file, when that process still runs; else 0.</summary>
        Private Function RunningPid() As Integer
            Dim pid As Integer
            Try
                If File.Exists(LockOf(ServiceName)) AndAlso Integer.TryParse(File.ReadAllText(LockOf(ServiceName)).Trim(), pid) AndAlso Directory.Exists("/proc/" & pid) Then Return pid
            Catch ex As FileNotFoundException
                ' mono-service removes the lock file as it ends, which may fall between the check and the read.
            End Try
            Return 0
        End Function

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                MustExist()
                Return If(RunningPid() <> 0, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End Get
        End Property

        ''' <summary>Status is read afresh on every call, so there is nothing to refresh.</summary>
        Public Sub Refresh()
        End Sub

        Public Sub Start()
            MustExist()
            Dim executable = File.ReadAllLines(RecordOf(ServiceName)).First(Function(l) l.StartsWith("Executable=")).Substring(11)
            File.Delete(LockOf(ServiceName))
            Dim host As New ProcessStartInfo("mono-service", $"-l:""{LockOf(ServiceName)}"" -d:""{Path.GetDirectoryName(executable)}"" ""{executable}""") With {.UseShellExecute = False}
            Using started = Process.Start(host)
                started.WaitForExit()
            End Using
        End Sub

        ''' <summary>Sends the process the signal on which mono-service stops the service.</summary>
        Public Sub [Stop]()
            Dim pid = RunningPid()
            If pid = 0 Then Throw New InvalidOperationException("Cannot stop service " & ServiceName & ": it is not running.")
            Using kill = Process.Start(New ProcessStartInfo("kill", "-TERM " & pid) With {.UseShellExecute = False})
                kill.WaitForExit()
            End Using
        End Sub

        Public Sub WaitForStatus(desiredStatus As ServiceControllerStatus)
            WaitForStatus(desiredStatus, TimeSpan.FromMilliseconds(Integer.MaxValue))
        End Sub

        Public Sub WaitForStatus(desiredStatus As ServiceControllerStatus, timeout As TimeSpan)
            Dim until = DateTime.Now + timeout
            While Status <> desiredStatus
                If DateTime.Now > until Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
                Threading.Thread.Sleep(200)
            End While
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
