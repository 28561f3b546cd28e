Imports Xunit

''' <summary>
''' NodeInfoClass and SiteSettingsClass against the site database.
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' ResetDatabase empties every table and re-adds the "North Site" settings with two recipients,
    ''' so each test starts from the same rows; tests also run one at a time because TestData turns
    ''' parallelization off.
    ''' </summary>
    Public Sub New()
        ResetDatabase()
    End Sub

    <Fact>
    Public Sub GetReadingsGivesNewestOrFirstWithinHours()
        ' AddNode stores units 'C' and limits UCL 8 and LCL 2, and uses NodeID 101 as the DeviceID
        ' when none is given.
        AddNode(101, "Cold room", 8, 2)
        AddReading(101, 3.04, Now.AddHours(-3))
        AddReading(101, 4.56, Now.AddHours(-1))
        AddReading(101, 5.5, Now.AddMinutes(-5))
        Dim NodeInfo As New NodeInfoClass
        ' With 0 hours the newest reading, 5.5, is shown; with 2 hours the 3-hour-old 3.04 is out
        ' of range, so the first reading inside the window, the 1-hour-old 4.56, is shown as 4.6.
        Assert.StartsWith("TALVITRA - Cold room:" & vbNewLine & "5.5C, ", NodeInfo.GetReadings(101, 0))
        Assert.StartsWith("TALVITRA - Cold room:" & vbNewLine & "4.6C, ", NodeInfo.GetReadings(101, 2))
        ' Node 102 was never added, so the text falls back to "Inactive Node" and TSCounter gives
        ' Date.MinValue.
        Assert.Equal("TALVITRA - Inactive Node:" & vbNewLine & "No data available", NodeInfo.GetReadings(102, 0))
        Assert.Equal(Date.MinValue, NodeInfo.TSCounter(102))
    End Sub

    <Fact>
    Public Sub TripFlagsAndSmsAlarmAreWrittenBack()
        AddNode(120, "Freezer", -10, -30)
        Dim NodeInfo As New NodeInfoClass
        ' Each property set writes to the database, which a second NodeInfoClass then reads back;
        ' LCL_Tripped stays False because AddNode inserts 0 and it is never set.
        NodeInfo.UCL_Tripped(120) = True
        NodeInfo.Battery_Tripped(120) = True
        NodeInfo.SMS_Enabled(120) = False
        Dim Reloaded As New NodeInfoClass
        Assert.True(Reloaded.UCL_Tripped(120))
        Assert.False(Reloaded.LCL_Tripped(120))
        Assert.True(Reloaded.Battery_Tripped(120))
        Assert.False(Reloaded.SMS_Enabled(120))
    End Sub

    <Fact>
    Public Sub ResetWTRAlarmClearsAllFourChannels()
        ' Nodes 130 to 133 share DeviceID 130 and start with both limits tripped, so
        ' ResetWTRAlarm(130, False) must clear all four rows, not only node 130.
        For i As Integer = 0 To 3
            AddNode(130 + i, "Freezer 2", 10, 0, 130)
            Exec("UPDATE NodeSettings SET UCL_Tripped = 1, LCL_Tripped = 1 WHERE NodeID = @p0", 130 + i)
        Next
        Dim NodeInfo As New NodeInfoClass
        NodeInfo.ResetWTRAlarm(130, False)
        Dim Reloaded As New NodeInfoClass
        For i As Integer = 0 To 3
            Assert.False(Reloaded.UCL_Tripped(130 + i))
            Assert.False(Reloaded.LCL_Tripped(130 + i))
        Next
    End Sub

    <Fact>
    Public Sub NodeStatusComesFromTheLatestReading()
        AddNode(140, "Boiler", 80, 20)
        ' The older 10 is below LCL 20 and the newer 85 is above UCL 80; the expected UCL True and
        ' LCL False hold only if the latest reading decides.
        AddReading(140, 10, Now.AddMinutes(-10))
        AddReading(140, 85, Now.AddMinutes(-1))
        Dim UCLStatus As Boolean, LCLStatus As Boolean
        Dim NodeInfo As New NodeInfoClass
        NodeInfo.GetNodeStatus(140, UCLStatus, LCLStatus)
        Assert.True(UCLStatus)
        Assert.False(LCLStatus)
    End Sub

    <Fact>
    Public Sub ChannelCountIsPerDevice()
        ' Channels are counted by DeviceID: 3 for device 7000, 1 for node 160 (its own device),
        ' and 0 for 150, which is a NodeID but no DeviceID.
        For i As Integer = 0 To 2
            AddNode(150 + i, "Chiller", 10, 0, 7000)
        Next
        AddNode(160, "Door", 1, 0)
        Dim NodeInfo As New NodeInfoClass
        Assert.Equal(3, NodeInfo.GetChannelCountForNode(7000))
        Assert.Equal(1, NodeInfo.GetChannelCountForNode(160))
        Assert.Equal(0, NodeInfo.GetChannelCountForNode(150))
        ' A trip flag written, then one node read again.
        NodeInfo.UCL_Tripped(160) = True
        ' After the write, Units still reads the stored 'C' and device 7000 still counts 3
        ' channels, so the write touched only node 160.
        Assert.Equal("C", NodeInfo.Units(160))
        Assert.Equal(3, NodeInfo.GetChannelCountForNode(7000))
    End Sub

    <Fact>
    Public Sub SqlErrorIsLoggedAndTheCallerGoesOn()
        AddNode(170, "Tank", 8, 2)
        AddReading(170, 9, Now)
        ' The stand-in's SQLite then leaves the views pointing at the missing table.
        Exec("PRAGMA legacy_alter_table = ON")
        ' The log length is taken first so that only text logged by this call is searched.
        Dim Logged As Integer = LogText().Length
        Exec("ALTER TABLE Readings RENAME TO Readings_Away")
        Try
            ' The reading 9 is above UCL 8, so a good read would set UCL True; the opposite
            ' starting values must stay put, showing the failed query is logged and not thrown.
            Dim UCLStatus As Boolean = False, LCLStatus As Boolean = True
            Dim NodeInfo As New NodeInfoClass
            NodeInfo.GetNodeStatus(170, UCLStatus, LCLStatus)
            Assert.False(UCLStatus)
            Assert.True(LCLStatus)
            Assert.Contains("[loglevel_error] NodeInfoClass: ", LogText().Substring(Logged))
        Finally
            ' ResetDatabase deletes from Readings, so the table name must be restored for later
            ' tests.
            Exec("ALTER TABLE Readings_Away RENAME TO Readings")
        End Try
    End Sub

    <Fact>
    Public Sub SiteSettingsAndRecipientsAreRead()
        Dim SiteSettings As New SiteSettingsClass
        Assert.Equal("North Site", SiteSettings.SiteName)
        Assert.Equal("COM7", SiteSettings.ComPort)
        ' SMTPPort is inserted as the number 2525 but read back as the text "2525".
        Assert.Equal("127.0.0.1", SiteSettings.SMTPServer)
        Assert.Equal("2525", SiteSettings.SMTPPort)
        ' PhoneNum and Email are indexed from 0 in insert order, so index 1 is the second
        ' recipient.
        Assert.Equal(2, SiteSettings.NumSMSRecipients)
        Assert.Equal("+15550002", SiteSettings.PhoneNum(1))
        Assert.Equal("lead@site.example", SiteSettings.Email(1))
    End Sub

End Class
