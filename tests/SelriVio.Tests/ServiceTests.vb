Imports System.IO
Imports System.Threading
Imports Xunit

Public Class ServiceTests

    Private Shared Function TickCount() As Integer
        Dim LogFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SelriVio.log")
        Using Reader As New StreamReader(New FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return Split(Reader.ReadToEnd(), "Enter OnTimedEvent()").Length - 1
        End Using
    End Function

    <Fact>
    Public Sub StartRunsTheTimerAndStopEndsIt()
        Dim Service As New HostedService()
        Service.Start()
        Dim Before As Integer = TickCount()
        Thread.Sleep(6000)
        Service.StopService()
        Dim Ticked As Integer = TickCount()
        Assert.True(Ticked > Before)
        Thread.Sleep(6000)
        Assert.Equal(Ticked, TickCount())
    End Sub

End Class
