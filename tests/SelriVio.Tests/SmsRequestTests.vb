Imports Xunit

''' <summary>
''' SMS requests for readings by modem and by web, through the service's own ticks.
''' </summary>
Public Class SmsRequestTests

    ''' <summary>
    ''' The readings are 90 and 5 minutes old, so a newest-reading reply shows 5.0 and a 2-hour
    ''' window shows the older 4.56 as 4.6.
    ''' </summary>
    Public Sub New()
        ResetDatabase()
        AddNode(12, "Cold room", 8, 2)
        AddReading(12, 4.56, Now.AddMinutes(-90))
        AddReading(12, 5.04, Now.AddMinutes(-5))
    End Sub

    <Fact>
    Public Sub ModemRequestIsAnsweredByModem()
        Dim Service As HostedService = HostedService.Idle()
        ' An inbox line is a sender and a node ID; one Tick must send the reply and empty the
        ' inbox.
        HostedService.Queue("modem/inbox", "+15550009 12")
        Service.Tick()
        Assert.Contains("to +15550009" & vbLf & "TALVITRA - Cold room:" & vbLf & "5.0C, ", HostedService.Kept("modem/sent.log"))
        Assert.Equal("", HostedService.Kept("modem/inbox").Trim())
    End Sub

    ''' <summary>
    ''' A sender with a comma cuts the listing short: the messages not taken stay in the modem.
    ''' </summary>
    <Fact>
    Public Sub ModemMessagesNotTakenAreKept()
        Dim Service As HostedService = HostedService.Idle()
        HostedService.Queue("modem/inbox", "+15550009 12")
        ' Only the first sender is answered; the comma line and the line after it must stay in the
        ' inbox in order.
        HostedService.Queue("modem/inbox", "+1555,0010 12")
        HostedService.Queue("modem/inbox", "+15550011 12")
        Service.Tick()
        Assert.Contains("to +15550009" & vbLf, HostedService.Kept("modem/sent.log"))
        Assert.Equal("+1555,0010 12" & vbLf & "+15550011 12", HostedService.Kept("modem/inbox").Trim())
    End Sub

    <Fact>
    Public Sub WebRequestIsAnsweredThroughTheGateway()
        Dim Service As HostedService = HostedService.Idle()
        ' Fields are split by "?": node 12, then "+15550008,2" as number and hours, so the 2-hour
        ' window gives 4.6.
        HostedService.Queue("web/commands/1", "x?12?+15550008,2")
        Service.Tick()
        Assert.Contains("destination=+15550008 subject=" & vbLf & "TALVITRA - Cold room:" & vbLf & "4.6C, ", HostedService.Kept("web/sent.log"))
    End Sub

    <Fact>
    Public Sub RequestWithoutNodeIDGetsTheUsageLine()
        Dim Service As HostedService = HostedService.Idle()
        ' An empty node field gets the "Send ?NodeID?Hours" usage line instead of readings.
        HostedService.Queue("web/commands/1", "x??+15550007,1")
        Service.Tick()
        Assert.Contains("destination=+15550007 subject=" & vbLf & "Send ?NodeID?Hours", HostedService.Kept("web/sent.log"))
    End Sub

End Class
