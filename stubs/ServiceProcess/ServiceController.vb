' Stand-in for Windows' service control manager as seen through ServiceController, compiled only
' when not building on Windows (Mono's ServiceController throws NotImplementedException). It runs
' the real service under Debian's mono-service: the service of a name is the program in the
' application folder whose ServiceBase class carries that ServiceName, and its lock file
' (<temp folder>/<name>.lock) names the running process. Only the members this program calls are
' here.
Imports System.Diagnostics
Imports System.IO
Imports System.Linq

Namespace Global.System.ServiceProcess

    Friend Class ServiceController

        Private ReadOnly mServiceName As String

        Public Sub New(ByVal pServiceName As String)
            mServiceName = pServiceName
        End Sub

        Private ReadOnly Property LockFile() As String
            Get
                Return Path.Combine(Path.GetTempPath(), mServiceName & ".lock")
            End Get
        End Property

        ''' <summary>
        ''' Running while the lock file names a live process, Stopped otherwise.
        ''' </summary>
        Public ReadOnly Property Status() As ServiceControllerStatus
            Get
                Return If(ServiceProcessId() > 0, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End Get
        End Property

        Private Function ServiceProcessId() As Integer
            Dim pid As Integer
            If Not File.Exists(LockFile) OrElse Not Integer.TryParse(File.ReadAllText(LockFile).Trim, pid) Then Return 0
            Return If(Directory.Exists("/proc/" & pid), pid, 0)
        End Function

        ''' <summary>
        ''' Starts the service under mono-service and returns without waiting for it.
        ''' </summary>
        Public Sub Start()
            Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
            Dim program As String = ServiceProgram(folder)
            Using mono As Process = Process.Start(New ProcessStartInfo("mono-service", "-l:""" & LockFile & """ -d:""" & folder & """ """ & program & """") With {.UseShellExecute = False})
                mono.WaitForExit()
                If mono.ExitCode <> 0 Then Throw New InvalidOperationException("Cannot start service " & mServiceName & " on computer '.'.")
            End Using
        End Sub

        ''' <summary>
        ''' Sends the service process SIGTERM, on which mono-service calls OnStop.
        ''' </summary>
        Public Sub [Stop]()
            Dim pid As Integer = ServiceProcessId()
            If pid = 0 Then Throw New InvalidOperationException("Cannot stop " & mServiceName & " service on computer '.'.")
            Process.Start(New ProcessStartInfo("kill", "-TERM " & pid) With {.UseShellExecute = False}).WaitForExit()
        End Sub

        Private Function ServiceProgram(ByVal pFolder As String) As String
            For Each program As String In Directory.GetFiles(pFolder, "*.exe")
                Try
                    Dim services = Reflection.Assembly.LoadFrom(program).GetTypes().Where(Function(t) t.IsSubclassOf(GetType(ServiceBase)) AndAlso Not t.IsAbstract)
                    For Each serviceType As Type In services
                        Using service As ServiceBase = CType(Activator.CreateInstance(serviceType), ServiceBase)
                            If service.ServiceName = mServiceName Then Return program
                        End Using
                    Next
                Catch ex As Exception
                    ' Not a .NET program, or one whose types cannot be loaded: not the service.
                End Try
            Next
            Throw New InvalidOperationException("Service " & mServiceName & " was not found on computer '.'.")
        End Function

    End Class

End Namespace
