Imports System.Net
Imports System.Threading.Tasks
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Alarms on new readings, through the service's own ticks.
''' </summary>
Public Class AlarmTests

    ''' <summary>
    ''' Thirty minutes before the test starts, so every reading, the latest being at T0 plus 21
    ''' minutes, carries a time already past.
    ''' </summary>
    Private ReadOnly T0 As Date = Now.AddMinutes(-30)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from ResetDatabase.
    ''' </summary>
    Public Sub New()
        ResetDatabase()
    End Sub

    ''' <summary>
    ''' With Excursion_Limit 2, one out-of-range reading sends nothing and a second consecutive one
    ''' does: 9 and then 9.5 against the upper limit of 8 give one mail to each of the two
    ''' recipients and one SMS to each of the two numbers, all with the same alarm text.
    ''' </summary>
    <Fact>
    Public Sub ReadingAboveLimitForExcursionLimitTicksAlarmsEveryRecipient()
        AddNode(12, "Cold room", 8, 2, Excursion_Limit:=2)
        Dim Service As HostedService = HostedService.Idle()
        AddReading(12, 9, T0)
        ' Only one reading above the limit so far, so no mail yet.
        Service.Tick()
        Assert.Empty(HostedService.Mails())
        AddReading(12, 9.5, T0.AddMinutes(1))
        Service.Tick()
        ' The message quotes the latest reading, 9.5, not the first one, 9.
        Dim Alarm As String = "ALARM: Node 12 Cold room" & vbLf & "9.5C exceeds upper limit of 8.0"
        Dim Mails() As String = HostedService.Mails()
        Assert.Equal(2, Mails.Length)
        ' Mails come in recipient order, ops before lead.
        Assert.Contains("To: ops@site.example", Mails(0))
        Assert.Contains("To: lead@site.example", Mails(1))
        Assert.All(Mails, Sub(Mail) Assert.Contains("Subject: North Site", Mail))
        Assert.All(Mails, Sub(Mail) Assert.Contains(Alarm, Mail))
        Dim Sent As String = HostedService.Kept("web/sent.log")
        Assert.Contains("sendSMS nickname=SITECODE destination=+15550001 subject=" & vbLf & Alarm, Sent)
        Assert.Contains("destination=+15550002 subject=" & vbLf & Alarm, Sent)
        Assert.True(New NodeInfoClass().UCL_Tripped(12))
    End Sub

    ''' <summary>
    ''' Reading 5 sits inside the limits of 2 and 8, so the only alarm possible is the battery one:
    ''' status 20 against a trip limit of 30.
    ''' </summary>
    <Fact>
    Public Sub WgrWifiBatteryBelowRegistryLimitAlarms()
        AddNode(40, "Wifi probe", 8, 2, DeviceType:="WGRWIFI")
        Dim Service As HostedService = HostedService.Idle()
        AddReading(40, 5, T0)
        ' The health row shares the reading's timestamp T0.
        Exec("INSERT INTO WGRWIFINode_status_and_health (NodeID, BatteryStatus, [Timestamp]) VALUES (40, 20, @p0)", Stamp(T0))
        Service.Tick()
        Assert.Contains("BatteryStatus =20 is below BatteryVoltageTripLimit(30)", HostedService.Kept("web/sent.log"))
        Assert.True(New NodeInfoClass().Battery_Tripped(40))
    End Sub

    ''' <summary>
    ''' Channels: low stage (200), high stage (201), temperature (202), door switch (203).
    ''' </summary>
    <Fact>
    Public Sub FreezerChannelAlarmsAndDoorOnlyAfterDoorOpenTime()
        ' Channel 200 carries 12 against its upper limit of 10 and alarms at once, while the door
        ' channel 203 reads 1 from T0 and its alarm waits: still open at 7 minutes there is none,
        ' and at 10 minutes there is one.
        AddFreezer(200, "Freezer A")
        ' The fourth channel is added here rather than in AddFreezer, so each test picks its kind:
        ' BINARY-O/C for a door here, BINARY-O/O for power elsewhere.
        AddNode(203, "Freezer A", 1, -1, 200, "WTR", "BINARY-O/C")
        Dim Service As HostedService = HostedService.Idle()
        AddWTRReading(200, T0, 12, 5, 0, 1, -20)
        Service.Tick()
        Dim Sent As String = HostedService.Kept("web/sent.log")
        Assert.Contains("North Site(200)" & vbLf & "ALARM: Node Freezer A-Lowstage Current" & vbLf & "12 C Exceeds Upper limit of 10.0", Sent)
        Assert.DoesNotContain("DoorSwitch", Sent)
        ' The low stage is back to 5, inside its limit, so from here on only the door can alarm.
        AddWTRReading(200, T0.AddMinutes(7), 5, 5, 0, 1, -20)
        Service.Tick()
        Assert.DoesNotContain("DoorSwitch", HostedService.Kept("web/sent.log"))
        AddWTRReading(200, T0.AddMinutes(10), 5, 5, 0, 1, -20)
        Service.Tick()
        Assert.Contains("ALARM: Node Freezer A-DoorSwitch" & vbLf & "OPEN", HostedService.Kept("web/sent.log"))
    End Sub

    <Fact>
    Public Sub EveryChannelAlarmOfADeviceIsSentWhateverTheChannelsAfterIt()
        ' Readings of 9, 5 and 1 against limits of 8 and 2: the first and last channels of device
        ' 20 alarm even though the in-range channel 21 lies between them.
        AddNode(20, "Tank", 8, 2, 20)
        AddNode(21, "Tank inlet", 8, 2, 20)
        AddNode(22, "Tank outlet", 8, 2, 20)
        Dim Service As HostedService = HostedService.Idle()
        AddReading(20, 9, T0)
        AddReading(21, 5, T0)
        AddReading(22, 1, T0)
        Service.Tick()
        Dim Sent As String = HostedService.Kept("web/sent.log")
        Assert.Contains("ALARM: Node 20 Tank" & vbLf & "9.0C exceeds upper limit of 8.0", Sent)
        Assert.Contains("ALARM: Node 22 Tank outlet" & vbLf & "1.0C is below lower limit of 2.0", Sent)
    End Sub

    ''' <summary>
    ''' With an Excursion_Limit of 2, in, out, in and out again is no alarm, on every kind of device.
    ''' </summary>
    <Fact>
    Public Sub ExcursionsInterruptedByAnInRangeReadingDoNotAddUp()
        ' The wifi node, three WTR2 channels at 300 to 302 and three WTRUPS channels at 310 to 312
        ' all get Excursion_Limit 2.
        AddNode(40, "Wifi probe", 8, 2, DeviceType:="WGRWIFI", Excursion_Limit:=2)
        For i As Integer = 0 To 2
            AddNode(300 + i, "Chiller", 40, 0, 300, "WTR2", Excursion_Limit:=2)
            AddNode(310 + i, "UPS", 240, 0, 310, "WTRUPS", Excursion_Limit:=2)
        Next
        Dim Service As HostedService = HostedService.Idle()
        ' Minutes 0 to 3 give in, out, in, out, so no device ever has two out-of-range readings in
        ' a row: wifi 5 or 9 against 8, chiller outlet 20 or 45 against 40, and UPS 230 or 250
        ' against 240.
        For Minute As Integer = 0 To 3
            Dim Moment As Date = T0.AddMinutes(Minute)
            Dim Out As Boolean = Minute Mod 2 = 1
            AddReading(40, If(Out, 9, 5), Moment)
            ' Battery 80 stays above the trip limit of 30 that alarms in the battery test, so no
            ' battery alarm mixes in.
            Exec("INSERT INTO WGRWIFINode_status_and_health (NodeID, BatteryStatus, [Timestamp]) VALUES (40, 80, @p0)", Stamp(Moment))
            AddWTRReading(300, Moment, 0, 0, 20, If(Out, 45, 20), 5)
            AddWTRReading(310, Moment.AddSeconds(1), If(Out, 250, 230), 30, 1, 0, 0)
            Service.Tick()
        Next
        ' An empty log shows that nothing was sent on any channel.
        Assert.Equal("", HostedService.Kept("web/sent.log"))
    End Sub

    ''' <summary>
    ''' The door open time counts from the door's latest opening.
    ''' </summary>
    <Fact>
    Public Sub FreezerDoorOpenTimeStartsAgainWhenTheDoorOpensAgain()
        ' The door is open at T0, closed at 3 minutes and open again at 12: counted from the first
        ' opening that would be 12 minutes, past the 10 that alarms in the other door test, but
        ' counted from the latest opening it is none, so nothing is sent.
        AddFreezer(200, "Freezer A")
        AddNode(203, "Freezer A", 1, -1, 200, "WTR", "BINARY-O/C")
        Dim Service As HostedService = HostedService.Idle()
        AddWTRReading(200, T0, 5, 5, 0, 1, -20)
        Service.Tick()
        AddWTRReading(200, T0.AddMinutes(3), 5, 5, 0, 0, -20)
        Service.Tick()
        AddWTRReading(200, T0.AddMinutes(12), 5, 5, 0, 1, -20)
        Service.Tick()
        Assert.Equal("", HostedService.Kept("web/sent.log"))
    End Sub

    ''' <summary>
    ''' Readings stored between two ticks in another order than their timestamps'.
    ''' </summary>
    <Fact>
    Public Sub ReadingsStoredOutOfOrderAreAllChecked()
        ' Minute 2 is stored before minute 1 for both the cold room and the chiller, and only
        ' minute 1 is out of range (9 against 8, outlet 45 against 40); both alarms show that an
        ' earlier-stamped reading stored later is still checked.
        AddNode(12, "Cold room", 8, 2)
        For i As Integer = 0 To 2
            AddNode(300 + i, "Chiller", 40, 0, 300, "WTR2")
        Next
        Dim Service As HostedService = HostedService.Idle()
        AddReading(12, 5, T0)
        AddWTRReading(300, T0, 0, 0, 20, 20, 5)
        Service.Tick()
        AddReading(12, 5, T0.AddMinutes(2))
        AddReading(12, 9, T0.AddMinutes(1))
        AddWTRReading(300, T0.AddMinutes(2), 0, 0, 20, 20, 5)
        AddWTRReading(300, T0.AddMinutes(1), 0, 0, 20, 45, 5)
        Service.Tick()
        Dim Sent As String = HostedService.Kept("web/sent.log")
        Assert.Contains("ALARM: Node 12 Cold room", Sent)
        Assert.Contains("ALARM: Node Chiller-Outlet Temp", Sent)
    End Sub

    <Fact>
    Public Sub GatewayUserNameComesFromTheRegistry()
        AddNode(12, "Cold room", 8, 2)
        Dim Service As HostedService = HostedService.Idle()
        ' CreateSubKey opens the key when it already exists; the former SMS_Username is written
        ' back in Finally so the machine's setting is left as it was.
        Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Cypress")
            Dim Configured As Object = Key.GetValue("SMS_Username")
            Key.SetValue("SMS_Username", "northsite")
            Try
                AddReading(12, 9, T0)
                Service.Tick()
            Finally
                Key.SetValue("SMS_Username", Configured)
            End Try
        End Using
        ' The gateway user name appears ahead of the sendSMS call in the logged line.
        Assert.Contains("user=northsite sendSMS nickname=SITECODE destination=+15550001", HostedService.Kept("web/sent.log"))
    End Sub

    ''' <summary>
    ''' A freezer whose fourth channel watches power (BINARY-O/O) alarms when power goes off only.
    ''' </summary>
    <Fact>
    Public Sub FreezerPowerChannelAlarmsOnPowerOff()
        ' Power channel 223 reads 1 at T0 and again 20 minutes later without any alarm, so a
        ' reading of 1 sends nothing however long it lasts; the 0 at 21 minutes alarms as OFF.
        AddFreezer(220, "Freezer B")
        AddNode(223, "Freezer B", 1, 0, 220, "WTR", "BINARY-O/O")
        Dim Service As HostedService = HostedService.Idle()
        AddWTRReading(220, T0, 5, 5, 0, 1, -20)
        Service.Tick()
        AddWTRReading(220, T0.AddMinutes(20), 5, 5, 0, 1, -20)
        Service.Tick()
        Assert.Equal("", HostedService.Kept("web/sent.log"))
        AddWTRReading(220, T0.AddMinutes(21), 5, 5, 0, 0, -20)
        Service.Tick()
        Assert.Contains("North Site(220)" & vbLf & "ALARM: Freezer B-Power" & vbLf & "OFF", HostedService.Kept("web/sent.log"))
    End Sub

    <Fact>
    Public Sub Wtr2AndWtrUpsDevicesAlarmOnTheirChannels()
        ' Chiller channels take limits of 40 and 0, and UPS channels take 240 and 0.
        For i As Integer = 0 To 2
            AddNode(300 + i, "Chiller", 40, 0, 300, "WTR2")
            AddNode(310 + i, "UPS", 240, 0, 310, "WTRUPS")
        Next
        Dim Service As HostedService = HostedService.Idle()
        ' Outlet 45 exceeds 40 and inlet 20 does not, so only the outlet alarms; later the UPS
        ' voltage of 250 exceeds 240.
        AddWTRReading(300, T0, 0, 0, 20, 45, 25)
        Service.Tick()
        AddWTRReading(310, T0.AddSeconds(1), 250, 30, 1, 0, 0)
        Service.Tick()
        Dim Sent As String = HostedService.Kept("web/sent.log")
        Assert.Contains("ALARM: Node Chiller-Outlet Temp" & vbLf & "45 C Exceeds Upper limit of 40.0", Sent)
        Assert.Contains("ALARM: Node UPS-Voltage" & vbLf & "250 C Exceeds Upper limit of 240.0", Sent)
        Assert.DoesNotContain("Inlet Temp", Sent)
    End Sub

    ''' <summary>
    ''' A freezer's low stage current, high stage current and temperature channels, at NodeID to
    ''' NodeID + 2; each test adds the channel at NodeID + 3.
    ''' </summary>
    Private Shared Sub AddFreezer(ByVal NodeID As Integer, ByVal Description As String)
        ' Both current channels take limits of 10 and -1 and the temperature channel takes -10 and
        ' -40; all three share device ID NodeID and type WTR.
        AddNode(NodeID, Description, 10, -1, NodeID, "WTR")
        AddNode(NodeID + 1, Description, 10, -1, NodeID, "WTR")
        AddNode(NodeID + 2, Description, -10, -40, NodeID, "WTR")
    End Sub

    <Fact>
    Public Sub NoRecipientsSendNothing()
        ' With no recipients the trip is still recorded, yet neither mail nor SMS goes out.
        Exec("DELETE FROM SMSRecipients")
        AddNode(12, "Cold room", 8, 2)
        Dim Service As HostedService = HostedService.Idle()
        AddReading(12, 9, T0)
        Service.Tick()
        Assert.True(New NodeInfoClass().UCL_Tripped(12))
        Assert.Empty(HostedService.Mails())
        Assert.Equal("", HostedService.Kept("web/sent.log"))
    End Sub

    <Fact>
    Public Sub GatewayRefusalIsLoggedAndTheMailStillGoes()
        AddNode(12, "Cold room", 8, 2)
        Dim Service As HostedService = HostedService.Idle()
        ' The configured gateway address, kept so the Finally block can restore it.
        Dim Url As String = SelriVio.My.MySettings.Default.SelriVio_net_pmgateway_TxTNotifyServiceService
        ' Only log text written after this point is searched, so earlier entries cannot satisfy
        ' the assertion.
        Dim Logged As Integer = LogText().Length
        Using Gateway As New HttpListener
            Gateway.Prefixes.Add("http://127.0.0.1:8095/")
            Gateway.Start()
            ' The local gateway answers exactly two requests, one for each SMS number, each with
            ' returnCode 7 and the message Unknown nickname.
            Dim Answering As Task = Task.Run(
                Sub()
                    For i As Integer = 1 To 2
                        Dim Context As HttpListenerContext = Gateway.GetContext()
                        Dim Reply() As Byte = Text.Encoding.UTF8.GetBytes(
                            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body soap:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"">" &
                            "<sendSMSResponse><sendSMSReturn xsi:type=""r:Reply"" xmlns:r=""urn:bean.notify.soap.primemessage.com""><returnCode xsi:type=""xsd:int"">7</returnCode><message xsi:type=""xsd:string"">Unknown nickname</message></sendSMSReturn></sendSMSResponse></soap:Body></soap:Envelope>")
                        Context.Response.ContentType = "text/xml; charset=utf-8"
                        Context.Response.OutputStream.Write(Reply, 0, Reply.Length)
                        Context.Response.Close()
                    Next
                End Sub)
            ' The setting is changed through the indexer so the service posts to the local
            ' listener, and it is put back in Finally.
            SelriVio.My.MySettings.Default("SelriVio_net_pmgateway_TxTNotifyServiceService") = "http://127.0.0.1:8095/TxTNotifyService"
            Try
                AddReading(12, 9, T0)
                Service.Tick()
            Finally
                SelriVio.My.MySettings.Default("SelriVio_net_pmgateway_TxTNotifyServiceService") = Url
            End Try
            ' Waits up to 10 seconds for both requests, so the test fails if fewer than two SMS
            ' calls arrive.
            Assert.True(Answering.Wait(10000))
        End Using
        ' The refusal is logged with its code and message, and both mails are still sent.
        Assert.Contains("Error in Write_SMS result.returnCode=7;Unknown nickname", LogText().Substring(Logged))
        Assert.Equal(2, HostedService.Mails().Length)
    End Sub

End Class
