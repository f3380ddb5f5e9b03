Public Class ServiceTests

    <Fact>
    Public Sub StopServiceEndsTheRunningService()
        ' A copy of sleep named like the service that util.vb controls.
        Dim program As String = Path.Combine(Root, "adtempus")
        Directory.CreateDirectory(Root)
        File.Copy("/bin/sleep", program, True)
        Dim service As Process = Process.Start(program, "60")
        Assert.False(util.ServiceStopped())
        Assert.True(util.StopService())
        Assert.True(util.ServiceStopped())
        Assert.True(service.HasExited)
    End Sub
End Class
