' Stand-in for Windows' service control, which Mono lacks (its Status throws). On this machine a
' service is a process of the service's name: it runs while such a process runs, and stopping it
' ends those processes. Only the members that util.vb calls are here; it holds no handle, so
' Dispose has nothing to release.
Namespace Global.System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        Running = 4
    End Enum

    Public Class ServiceController
        Inherits System.ComponentModel.Component

        Private ReadOnly serviceName As String
        Private currentStatus As ServiceControllerStatus

        Public Sub New(ByVal name As String)
            serviceName = name
            Refresh()
        End Sub

        ''' <summary>
        ''' The state read at creation or by the last Refresh.
        ''' </summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return currentStatus
            End Get
        End Property

        Public Sub Refresh()
            If Process.GetProcessesByName(serviceName).Length > 0 Then
                currentStatus = ServiceControllerStatus.Running
            Else
                currentStatus = ServiceControllerStatus.Stopped
            End If
        End Sub

        Public Sub [Stop]()
            For Each p As Process In Process.GetProcessesByName(serviceName)
                p.Kill()
                p.WaitForExit()
            Next
        End Sub
    End Class

End Namespace
