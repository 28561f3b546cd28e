Imports System.Threading
Imports Xunit

Public Class ServiceTests

    ''' <summary>
    ''' Each tick logs one "Enter OnTimedEvent()" marker, and Split returns one more piece than
    ''' there are markers.
    ''' </summary>
    Private Shared Function TickCount() As Integer
        Return Split(LogText(), "Enter OnTimedEvent()").Length - 1
    End Function

    <Fact>
    Public Sub StartRunsTheTimerAndStopEndsIt()
        Dim Service As New HostedService()
        Service.Start()
        Dim Before As Integer = TickCount()
        ' At least one tick must be logged within six seconds of starting, and after StopService
        ' another six seconds must add none.
        Thread.Sleep(6000)
        Service.StopService()
        Dim Ticked As Integer = TickCount()
        Assert.True(Ticked > Before)
        Thread.Sleep(6000)
        Assert.Equal(Ticked, TickCount())
    End Sub

    ''' <summary>
    ''' Mono's installutil, as README says; it prints nothing for an assembly with no installer.
    ''' </summary>
    <Fact>
    Public Sub InstallRunsTheProjectInstaller()
        ' installutil runs in the test output folder; success means exit code 0 and "OnCommitted"
        ' printed.
        Dim Start As New ProcessStartInfo("mono", "/usr/lib/mono/4.5/installutil.exe SelriVio.exe") With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True}
        Using Install As Process = Process.Start(Start)
            Dim Output As String = Install.StandardOutput.ReadToEnd()
            Install.WaitForExit()
            Assert.Equal(0, Install.ExitCode)
            Assert.Contains("OnCommitted", Output)
        End Using
    End Sub

End Class
