' Stand-in for Windows' service manager, for machines that have none (Mono's ServiceController
' throws there). A service's state is read from the registry, where stubs/sqlserver writes it:
' HKLM\SYSTEM\CurrentControlSet\Services\<name>, value Status, the state's name (e.g. Running).
Namespace System.ServiceProcess
    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Implements IDisposable

        Private ReadOnly name As String

        Public Sub New(ByVal name As String)
            Me.name = name
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\" + name)
                    If key Is Nothing Then
                        Throw New InvalidOperationException("Service " + name + " was not found on computer '.'.")
                    End If
                    Return [Enum].Parse(GetType(ServiceControllerStatus), CStr(key.GetValue("Status")))
                End Using
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
