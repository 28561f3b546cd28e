' Compares sensor readings stored for one timestamp with each node's upper and lower limits, and
' turns a run of out-of-range readings into an alarm text that is logged, returned and sent to
' every configured recipient. The per-node state lives in the NodeInfoClass instance passed in:
' Excursion_Counter, the tripped flags and, for freezer channels, TSCounter. Every check reads and
' writes that state, so calls for successive timestamps build on one another. Nothing in this
' class clears a tripped flag, so each node alarms at most once per direction here. One check
' walks consecutive node IDs of a device and sends one combined message, one looks at a single
' node and its battery, and three check fixed groups of consecutive channel IDs and send per
' channel. All of them share the same text rendering and delivery helpers.
Option Explicit On 

Imports SelriVio.GlobalModule
Imports System.Text
Imports Microsoft.Win32
Public Class AlarmProcessorClass

    ''' <summary>
    ''' Passed as the source tag to every log call in this class.
    ''' </summary>
    Private Const MODULE_NAME As String = "AlarmProcessorClass"
    ''' <summary>
    ''' Minutes a binary freezer channel must stay beyond its upper limit, counted from its first
    ''' out-of-range reading, before CheckFreezerWTRExceedance alarms. It is compared with
    ''' TDiff.TotalMinutes.
    ''' </summary>
    Private Const FREEZER_DOOROPEN_TIME As Integer = 10

    ''' <summary>
    ''' Checks the nodes of one device at timestamp TS, starting with the node the first lookup
    ''' gives and moving to the next node ID while it belongs to the same device. Returns the alarm
    ''' texts of all nodes that alarmed, joined by line breaks, or an empty string. A node alarms
    ''' only once its count of consecutive out-of-limit readings reaches Excursion_Limit, and only
    ''' once per direction.
    ''' </summary>
    Public Function CheckExceedance(ByRef TS As String, NodeInfo As NodeInfoClass, ByVal SMSInterface As SMSInterfaceClass, ByVal SiteSettings As SiteSettingsClass) As String

        Dim MaxNodeID As Integer
        Dim value As Double
        Dim nodeDetail As String
        Dim _moreNodes As Boolean
        Dim _notiStr As String = ""

        Dim tmpStr As String

        _logData.Log("enter CheckExceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        MaxNodeID = 0
        _notiStr = ""
        value = 0
        nodeDetail = ""
        _moreNodes = True
        Try
            With NodeInfo
                ' Receives the timestamp and the zeroed MaxNodeID and value. Whatever the call
                ' leaves in them becomes the first node checked and its reading.
                .GetReadingByTimeStamp(TS, MaxNodeID, value)
                While (_moreNodes = True)

                    nodeDetail = NodeInfo.NodeDetail(MaxNodeID)

                    ' And evaluates all three tests even when the first fails. Example with
                    ' Excursion_Limit 3 and UCL 30: readings 31, 32, 33 give counts 1, 2, 3, and
                    ' the third raises the alarm. Readings 31, 32, 29 give 1, 2 and then 0 in the
                    ' last branch, so no alarm.
                    If (value >= .UCL(MaxNodeID)) And (.UCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        ' One counter serves both directions. With limit 2, a reading above UCL
                        ' followed by one below LCL gives counts 1 and 2, and the second raises
                        ' the lower alarm.
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            ' Binary nodes are reported with the word from GetBinaryReading in
                            ' place of the number. The Nothing test keeps Contains from running on
                            ' a missing detail.
                            If (Not nodeDetail Is Nothing) AndAlso (nodeDetail.Contains("BINARY")) Then
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                ' Every alarm after the first goes on a new line. Node 1234 with
                                ' value 1234.56 and UCL 1000 renders as "Node 1,234" and "1,234.6"
                                ' followed by the units and "exceeds upper limit of 1,000.0".
                                _notiStr &= If(_notiStr = "", "", vbCrLf) & _
                                    "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                    tmpStr & _
                                    .Units(MaxNodeID) & " exceeds/equal upper limit of " & Format(.UCL(MaxNodeID), "#,##0.0")

                            Else
                                _notiStr &= If(_notiStr = "", "", vbCrLf) & _
                                    "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                    Format(value, "#,##0.0") & .Units(MaxNodeID) & " exceeds upper limit of " & Format(.UCL(MaxNodeID), "#,##0.0")
                            End If

                            ' The flag blocks this branch for the node from now on. Resetting the
                            ' counter makes a later lower-side run start from zero.
                            .UCL_Tripped(MaxNodeID) = True
                            .Excursion_Counter(MaxNodeID) = 0
                        End If

                    ElseIf (value <= .LCL(MaxNodeID)) And (NodeInfo.LCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        ' Mirrors the upper side. A reading equal to LCL counts, and reaching the
                        ' limit sets LCL_Tripped and appends a "below lower limit" text.
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            If (Not nodeDetail Is Nothing) AndAlso (nodeDetail.Contains("BINARY")) Then
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr &= If(_notiStr = "", "", vbCrLf) & _
                                    "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                    tmpStr & _
                                    .Units(MaxNodeID) & " is below/equal lower limit of " & Format(.LCL(MaxNodeID), "#,##0.0")
                            Else
                                _notiStr &= If(_notiStr = "", "", vbCrLf) & _
                                    "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                    Format(value, "#,##0.0") & .Units(MaxNodeID) & " is below lower limit of " & Format(.LCL(MaxNodeID), "#,##0.0")
                            End If

                            .LCL_Tripped(MaxNodeID) = True
                            .Excursion_Counter(MaxNodeID) = 0
                        End If
                    Else
                        _logData.Log("NodeID=" & MaxNodeID & ";Reading=" & value, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                        ' This branch is reached for in-range readings, for a direction already
                        ' tripped and for nodes with SMS disabled. Each of these restarts the
                        ' count at zero, and keeps the message an earlier node built.
                        .Excursion_Counter(MaxNodeID) = 0
                    End If
                    ' Nodes of one device are expected at consecutive IDs, because the walk steps
                    ' to MaxNodeID + 1 only while DeviceID matches. Example: IDs 5, 6 and 7 on one
                    ' device and 8 on another, starting at 5, checks 5, 6 and 7.
                    If (NodeInfo.DeviceID(MaxNodeID) = NodeInfo.DeviceID(MaxNodeID + 1)) Then
                        MaxNodeID += 1

                        ' A False return ends the walk. MaxNodeID has already moved to that node,
                        ' but it is not checked.
                        If (.GetReadingByTimeStampAndNodeID(TS, MaxNodeID, value) = False) Then
                            _moreNodes = False
                        End If

                    Else
                        _moreNodes = False
                    End If

                End While

            End With

            ' Sent once, after the walk: the alarms of every node that alarmed, one after another.
            SendNotification(_notiStr, SMSInterface, SiteSettings)

        Catch ex As Exception
            ' Anything thrown inside the Try, including from the send, skips the remaining nodes.
            ' The text built so far is still logged and returned, and flags already set stay set.
            _logData.Log(ex.Message, MODULE_NAME, TextLogger.clsLog._logLevelType.error)

        End Try

        _logData.Log(_notiStr, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
        _logData.Log("exit CheckExceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        ' Empty when no node alarmed.
        Return _notiStr


    End Function

    ''' <summary>
    ''' Checks only the node the lookup gives for timestamp TS. Its battery status is tested before
    ''' its upper and lower limits, and at most one alarm text is sent and returned. Unlike
    ''' CheckExceedance, each branch assigns _notiStr rather than appending, and the in-range branch
    ''' clears it.
    ''' </summary>
    Public Function CheckWGRWIFIExceedance(ByRef TS As String, NodeInfo As NodeInfoClass, ByVal SMSInterface As SMSInterfaceClass, ByVal SiteSettings As SiteSettingsClass) As String

        Dim MaxNodeID As Integer
        Dim value As Double
        Dim nodeDetail As String
        Dim _notiStr As String = ""

        Dim tmpStr As String

        Dim batt_status As Integer
        Dim regBatteryVoltageLimit As Integer = 100
        Dim regKey As Microsoft.Win32.RegistryKey

        _logData.Log("enter CheckWGRWIFIExceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        MaxNodeID = 0
        _notiStr = ""
        value = 0
        batt_status = 0
        nodeDetail = ""
        Try
            With NodeInfo
                ' Whatever this call leaves in MaxNodeID, value and batt_status is the single node
                ' and the readings tested below.
                .GetReadingAndBatteryStatByTimeStamp(TS, MaxNodeID, value, batt_status)
                nodeDetail = NodeInfo.NodeDetail(MaxNodeID)

                ' The battery limit is read from a LocalMachine registry subkey opened read-only.
                ' If the key is missing, the limit stays at its default of 100.
                regKey = Registry.LocalMachine.OpenSubKey("Software\Cypress", False)
                If (Not regKey Is Nothing) Then
                    ' A value that is present and not empty replaces the default. It is converted
                    ' to Integer on assignment, so a non-numeric string throws into the Catch and
                    ' no test is made.
                    If regKey.GetValue("Low_Batt_Voltage_Trip_Limit") <> "" Then
                        regBatteryVoltageLimit = regKey.GetValue("Low_Batt_Voltage_Trip_Limit")
                    End If
                    regKey.Close()
                End If

                ' The battery test comes first. While the battery is low and its alarm not yet
                ' tripped, the reading itself is not compared with UCL or LCL.
                If (batt_status < regBatteryVoltageLimit) And (.Battery_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                    ' The battery test uses the same Excursion_Counter as the limit tests, so
                    ' low-battery readings and out-of-limit readings add to one count.
                    .Excursion_Counter(MaxNodeID) += 1
                    _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                    If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then

                        ' Example: batt_status 80 with the default limit gives "BatteryStatus =80
                        ' is below BatteryVoltageTripLimit(100) limit of 100.0".
                        _notiStr = _
                            "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                            "BatteryStatus =" & batt_status & " is below BatteryVoltageTripLimit(" & regBatteryVoltageLimit & ") limit of " & Format(regBatteryVoltageLimit, "#,##0.0")
                        ' Once this flag is set, later calls fall through to the limit tests even
                        ' while the battery stays low.
                        .Battery_Tripped(MaxNodeID) = True
                        .Excursion_Counter(MaxNodeID) = 0

                    End If

                ElseIf (value >= .UCL(MaxNodeID)) And (.UCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                    ' Reached when the battery test did not apply: status at or above the limit,
                    ' battery already tripped, or SMS disabled.
                    .Excursion_Counter(MaxNodeID) += 1
                    _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                    If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                        If (Not nodeDetail Is Nothing) AndAlso (nodeDetail.Contains("BINARY")) Then
                            tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                            _notiStr = _
                                "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                tmpStr & _
                                .Units(MaxNodeID) & " exceeds/equal upper limit of " & Format(.UCL(MaxNodeID), "#,##0.0")

                        Else
                            _notiStr = _
                                "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                Format(value, "#,##0.0") & .Units(MaxNodeID) & " exceeds upper limit of " & Format(.UCL(MaxNodeID), "#,##0.0")
                        End If

                        ' As in CheckExceedance, the flag blocks repeat upper alarms for this
                        ' node.
                        .UCL_Tripped(MaxNodeID) = True
                        .Excursion_Counter(MaxNodeID) = 0
                    End If

                ElseIf (value <= .LCL(MaxNodeID)) And (NodeInfo.LCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                    ' Same counting as the upper side, ending in a single "below lower limit"
                    ' text.
                    .Excursion_Counter(MaxNodeID) += 1
                    _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                    If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                        If (Not nodeDetail Is Nothing) AndAlso (nodeDetail.Contains("BINARY")) Then
                            tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                            _notiStr = _
                                "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                tmpStr & _
                                .Units(MaxNodeID) & " is below/equal lower limit of " & Format(.LCL(MaxNodeID), "#,##0.0")
                        Else
                            _notiStr = _
                                "ALARM: Node " & Format(MaxNodeID, "#,##0") & " " & .Description(MaxNodeID) & vbCrLf & _
                                Format(value, "#,##0.0") & .Units(MaxNodeID) & " is below lower limit of " & Format(.LCL(MaxNodeID), "#,##0.0")
                        End If

                        .LCL_Tripped(MaxNodeID) = True
                        .Excursion_Counter(MaxNodeID) = 0
                    End If
                Else
                    ' In range, already tripped or SMS disabled: there is no text, and the count
                    ' restarts, so a later excursion must again last Excursion_Limit readings.
                    _notiStr = ""
                    _logData.Log("NodeID=" & MaxNodeID & ";Reading=" & value, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                    .Excursion_Counter(MaxNodeID) = 0

                End If
            End With

            ' Nothing is sent for an empty _notiStr, because SendNotification checks the length.
            SendNotification(_notiStr, SMSInterface, SiteSettings)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, TextLogger.clsLog._logLevelType.error)

        End Try

        _logData.Log(_notiStr, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
        _logData.Log("exit CheckWGRWIFIExceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        Return _notiStr
    End Function

    ''' <summary>
    ''' Checks the four channels of a freezer group at timestamp TS. The lookup gives the base node
    ''' ID, and the channels sit at that ID and the next three, each with its own limits, counter
    ''' and flags. Every channel's label uses the base node's description. Each channel's alarm is
    ''' sent as soon as it is built, not collected.
    ''' </summary>
    Public Function CheckFreezerWTRExceedance(ByRef TS As String, NodeInfo As NodeInfoClass, ByVal SMSInterface As SMSInterfaceClass, ByVal SiteSettings As SiteSettingsClass) As String

        Dim MaxNodeID As Integer = 0
        Dim _notiStr As New StringBuilder
        Dim lowStageCurrent, highStageCurrent, Temperature, DoorSwitch As Double
        Dim value As Double = 0
        Dim nodeDetail As String = ""
        Dim NodeID As Integer = 0
        Dim tmpStr As String = ""
        Dim RealNodeID As String = ""
        Dim tmpSiteID As String
        Dim TDiff As TimeSpan
        Dim TS_DateTime As DateTime

        _logData.Log("enter CheckFreezerWTRExceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        ' This Return and the one after the lookup leave before the exit log entries are written.
        If TS = "" Then Return ""

        MaxNodeID = 0
        _notiStr = New StringBuilder
        lowStageCurrent = 0
        highStageCurrent = 0
        Temperature = 0
        DoorSwitch = 0
        value = 0
        nodeDetail = ""
        NodeID = 0
        tmpStr = ""
        RealNodeID = ""
        Try
            With NodeInfo
                .GetWTRReadingByTimeStamp(TS, MaxNodeID, lowStageCurrent, highStageCurrent, Temperature, DoorSwitch)
                ' A base ID still 0 after the lookup is treated as no reading at TS.
                If MaxNodeID = 0 Then
                    Return ""
                End If
                NodeID = MaxNodeID
                ' j selects both the reading and the ID offset. Example: base 40 checks nodes 40,
                ' 41, 42 and 43, all labelled with the description of node 40 plus a channel
                ' suffix.
                For j As Integer = 0 To 3


                    nodeDetail = ""
                    Select Case j
                        Case 0
                            value = lowStageCurrent
                            MaxNodeID = NodeID
                            RealNodeID = .Description(NodeID) & "-Lowstage Current"
                        Case 1
                            value = highStageCurrent
                            MaxNodeID = NodeID + 1
                            RealNodeID = .Description(NodeID) & "-Highstage Current"

                        Case 2
                            value = Temperature
                            MaxNodeID = NodeID + 2
                            RealNodeID = .Description(NodeID) & "-Temperature"
                        Case 3
                            value = DoorSwitch
                            MaxNodeID = NodeID + 3
                            RealNodeID = .Description(NodeID) & "-DoorSwitch"
                    End Select

                    ' There is no Nothing test here. If NodeDetail gives Nothing, the Contains
                    ' calls below throw and the Catch ends the walk over the remaining channels.
                    nodeDetail = NodeInfo.NodeDetail(MaxNodeID)
                    _logData.Log("NodeDetail1=" & nodeDetail, MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

                    _logData.Log("NodeID=" & MaxNodeID, MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                    _logData.Log("Reading=" & value, MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

                    ' Every alarm text starts with the site name and the base ID. For example, a
                    ' site named North with base 40 gives "North(40)".
                    tmpSiteID = SiteSettings.SiteName & "(" & NodeID & ")"
                    If (value >= .UCL(MaxNodeID)) And (.UCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        _logData.Log("Reading >= .UCL(NodeID)=true", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        ' A BINARY-O/O (power) channel never raises an upper-limit alarm.
                        If ((nodeDetail.Contains("BINARY")) And NodeInfo.NodeDetail(MaxNodeID).Contains("BINARY-O/O")) Then
                            .Excursion_Counter(MaxNodeID) = 0
                            GoTo SkipToNext
                        End If
                        ' For binary channels, the first out-of-range reading (count still 0)
                        ' stores TS as the start of the excursion. TDiff is then the time since
                        ' that start.
                        If (nodeDetail.Contains("BINARY")) Then
                            If (.Excursion_Counter(MaxNodeID) = 0) Then
                                .TSCounter(MaxNodeID) = TS

                            End If

                            ' The String is converted to DateTime on assignment, so a timestamp
                            ' that does not parse throws into the Catch.
                            TS_DateTime = TS
                            TDiff = TS_DateTime - .TSCounter(MaxNodeID)

                        End If
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        ' A binary channel needs FREEZER_DOOROPEN_TIME minutes since the stored
                        ' start as well as the count. Example with limit 1: the first out-of-range
                        ' reading stores the start and reaches count 1 with TDiff 0, so it stays
                        ' silent. A reading ten minutes later gives count 2 and TDiff 10, and
                        ' alarms. An in-range reading in between resets the count, so the next
                        ' excursion stores a new start.
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            ' When a binary channel has reached its count but not the time,
                            ' neither branch runs. The counter stays at or above the limit, so the
                            ' next reading tries again.
                            If ((nodeDetail.Contains("BINARY") And TDiff.TotalMinutes >= FREEZER_DOOROPEN_TIME)) Then

                                ' The binary text ends with the word alone, such as OPEN, with no
                                ' units or limit.
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(tmpStr)

                                .UCL_Tripped(MaxNodeID) = True
                                .Excursion_Counter(MaxNodeID) = 0


                            ElseIf (Not nodeDetail.Contains("BINARY")) Then

                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)

                                ' The value uses its default string form, while the limit uses
                                ' "#,##0.0". For example, a reading of 3.25 prints as 3.25, and a
                                ' UCL of 3 prints as 3.0.
                                _notiStr.Append(value & " " & .Units(MaxNodeID))
                                _notiStr.Append(" Exceeds Upper limit of ")
                                _notiStr.Append(Format(.UCL(MaxNodeID), "#,##0.0"))
                                .UCL_Tripped(MaxNodeID) = True
                                .Excursion_Counter(MaxNodeID) = 0
                            End If

                        End If
                    ElseIf (value <= .LCL(MaxNodeID)) And (NodeInfo.LCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        _logData.Log("Reading <= .LCL(NodeID)=true", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        ' The count rises before the skip test, but the skip sets it back to 0, so
                        ' a skipped channel never accumulates.
                        .Excursion_Counter(MaxNodeID) += 1
                        ' On the lower side, binary channels are skipped unless the detail
                        ' contains "BINARY-O/O". Those that pass are reported under the "-Power"
                        ' label.
                        If ((nodeDetail.Contains("BINARY") And (Not NodeInfo.NodeDetail(MaxNodeID).Contains("BINARY-O/O")))) Then
                            .Excursion_Counter(MaxNodeID) = 0
                            GoTo SkipToNext
                        End If

                        ' Example: with base description "Unit A", a power channel at any offset
                        ' is reported as "Unit A-Power" in place of its position label.
                        If (NodeInfo.NodeDetail(MaxNodeID).Contains("BINARY-O/O")) Then
                            RealNodeID = .Description(NodeID) & "-Power"
                        End If


                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            If ((nodeDetail.Contains("BINARY"))) Then
                                ' Binary lower alarms start with "ALARM: " without "Node " and
                                ' show the word from GetBinaryReading, such as OFF for a reading
                                ' of 0 on a BINARY-O/O channel.
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(tmpStr)
                            Else
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)

                                _notiStr.Append(value & " " & .Units(MaxNodeID))
                                _notiStr.Append(" below Lower limit of ")


                                _notiStr.Append(Format(.LCL(MaxNodeID), "#,##0.0"))

                            End If

                            ' The lower side has no time condition, so it alarms as soon as the
                            ' count reaches the limit.
                            .LCL_Tripped(MaxNodeID) = True
                            .Excursion_Counter(MaxNodeID) = 0

                        End If
                    Else
                        _notiStr.Append("")
                        _logData.Log("NodeID=" & MaxNodeID & ";Reading=" & value, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                        .Excursion_Counter(MaxNodeID) = 0
                    End If

                    ' Sent per channel, so one call can produce up to four separate messages. An
                    ' empty builder sends nothing.
                    SendNotification(_notiStr.ToString, SMSInterface, SiteSettings)
                    _logData.Log(_notiStr.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                    ' Clearing gives the next channel an empty message. A jump to SkipToNext
                    ' passes over this, but nothing was appended in that pass, so the builder is
                    ' already empty.
                    _notiStr.Remove(0, _notiStr.Length)
SkipToNext:
                Next

            End With


        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, TextLogger.clsLog._logLevelType.error)

        End Try

        _logData.Log(_notiStr.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
        _logData.Log("exit CheckFreezerWTRExceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        ' After a full walk the builder has been cleared, so the normal result is an empty string.
        ' Text comes back only when an exception struck after an append and before the clear.
        Return _notiStr.ToString
    End Function

    ''' <summary>
    ''' Same scheme as the freezer check for a three-channel group: inlet, outlet and delta
    ''' temperature at the base ID and the next two. There is no binary skip, no Power relabel and
    ''' no time condition, so every channel alarms as soon as its count reaches the limit.
    ''' </summary>
    Public Function CheckWTR2Exceedance(ByRef TS As String, NodeInfo As NodeInfoClass, ByVal SMSInterface As SMSInterfaceClass, ByVal SiteSettings As SiteSettingsClass) As String

        Dim MaxNodeID As Integer = 0
        Dim _notiStr As New StringBuilder
        Dim inlet_temp, outlet_temp, delta_temp As Double
        Dim value As Double = 0
        Dim nodeDetail As String = ""
        Dim NodeID As Integer = 0
        Dim tmpStr As String = ""
        Dim RealNodeID As String = ""
        Dim tmpSiteID As String

        _logData.Log("enter CheckWTR2Exceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        If TS = "" Then Return ""

        MaxNodeID = 0
        _notiStr = New StringBuilder
        inlet_temp = 0
        outlet_temp = 0
        delta_temp = 0

        value = 0
        nodeDetail = ""
        NodeID = 0
        tmpStr = ""
        RealNodeID = ""
        Try
            With NodeInfo
                ' A base ID left at 0 means no reading at TS, and the call returns an empty
                ' string.
                .GetWTR2ReadingByTimeStamp(TS, MaxNodeID, inlet_temp, outlet_temp, delta_temp)
                If MaxNodeID = 0 Then
                    Return ""
                End If
                NodeID = MaxNodeID
                For j As Integer = 0 To 2


                    nodeDetail = ""
                    Select Case j
                        Case 0
                            value = inlet_temp
                            MaxNodeID = NodeID
                            RealNodeID = .Description(NodeID) & "-Inlet Temp"
                        Case 1
                            value = outlet_temp
                            MaxNodeID = NodeID + 1
                            RealNodeID = .Description(NodeID) & "-Outlet Temp"
                        Case 2
                            value = delta_temp
                            MaxNodeID = NodeID + 2
                            RealNodeID = .Description(NodeID) & "-Delta Temp"
                    End Select

                    nodeDetail = NodeInfo.NodeDetail(MaxNodeID)

                    ' Alarm texts lead with the site name and the base ID, as in the freezer
                    ' check.
                    tmpSiteID = SiteSettings.SiteName & "(" & NodeID & ")"
                    If (value >= .UCL(MaxNodeID)) And (.UCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            ' A binary channel shows only the word from GetBinaryReading. Any
                            ' other channel shows value, units and the formatted limit.
                            If (nodeDetail.Contains("BINARY")) Then
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(tmpStr)

                                .UCL_Tripped(MaxNodeID) = True
                                .Excursion_Counter(MaxNodeID) = 0

                            ElseIf (Not nodeDetail.Contains("BINARY")) Then

                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(value & " " & .Units(MaxNodeID))
                                _notiStr.Append(" Exceeds Upper limit of ")
                                _notiStr.Append(Format(.UCL(MaxNodeID), "#,##0.0"))
                                .UCL_Tripped(MaxNodeID) = True
                                .Excursion_Counter(MaxNodeID) = 0
                            End If

                        End If
                    ElseIf (value <= .LCL(MaxNodeID)) And (NodeInfo.LCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        ' The same counter as the upper test, so readings above and below the
                        ' limits add up for this channel.
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            If (nodeDetail.Contains("BINARY")) Then
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(tmpStr)

                            Else
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(value & " " & .Units(MaxNodeID))
                                _notiStr.Append(" below Lower limit of ")

                                _notiStr.Append(Format(.LCL(MaxNodeID), "#,##0.0"))
                            End If

                            .LCL_Tripped(MaxNodeID) = True
                            .Excursion_Counter(MaxNodeID) = 0

                        End If
                    Else
                        _notiStr.Append("")
                        _logData.Log("NodeID=" & MaxNodeID & ";Reading=" & value, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                        .Excursion_Counter(MaxNodeID) = 0
                    End If

                    ' One send per channel, so up to three messages per call. The clear below
                    ' readies the builder for the next channel.
                    SendNotification(_notiStr.ToString, SMSInterface, SiteSettings)
                    _logData.Log(_notiStr.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                    _notiStr.Remove(0, _notiStr.Length)
                Next

            End With


        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, TextLogger.clsLog._logLevelType.error)

        End Try

        _logData.Log(_notiStr.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
        _logData.Log("exit CheckWTR2Exceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        ' Empty after a normal run, because the last channel clears the builder.
        Return _notiStr.ToString
    End Function

    ''' <summary>
    ''' The same per-channel scheme for a three-channel group reporting voltage, temperature and
    ''' resistance at the base ID and the next two.
    ''' </summary>
    Public Function CheckWTRUPS_Exceedance(ByRef TS As String, NodeInfo As NodeInfoClass, ByVal SMSInterface As SMSInterfaceClass, ByVal SiteSettings As SiteSettingsClass) As String

        Dim MaxNodeID As Integer = 0
        Dim _notiStr As New StringBuilder
        Dim voltage As Double, temperature As Double, resistance As Double
        Dim value As Double = 0
        Dim nodeDetail As String = ""
        Dim NodeID As Integer = 0
        Dim tmpStr As String = ""
        Dim RealNodeID As String = ""
        Dim tmpSiteID As String

        _logData.Log("enter CheckWTRUPS_Exceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        If TS = "" Then Return ""

        MaxNodeID = 0
        _notiStr = New StringBuilder
        voltage = 0
        temperature = 0
        resistance = 0
        value = 0
        nodeDetail = ""
        NodeID = 0
        tmpStr = ""
        RealNodeID = ""
        Try
            With NodeInfo
                ' As in the other group checks, a base ID of 0 returns an empty string before any
                ' channel is checked.
                .GetWTRUPS_ReadingByTimeStamp(TS, MaxNodeID, voltage, temperature, resistance)
                If MaxNodeID = 0 Then
                    Return ""
                End If
                NodeID = MaxNodeID
                For j As Integer = 0 To 2


                    nodeDetail = ""
                    Select Case j
                        Case 0
                            value = voltage
                            MaxNodeID = NodeID
                            RealNodeID = .Description(NodeID) & "-Voltage"
                        Case 1
                            value = temperature
                            MaxNodeID = NodeID + 1
                            RealNodeID = .Description(NodeID) & "-Temperature"
                        Case 2
                            value = resistance
                            MaxNodeID = NodeID + 2
                            RealNodeID = .Description(NodeID) & "-Resistance"
                    End Select

                    nodeDetail = NodeInfo.NodeDetail(MaxNodeID)

                    tmpSiteID = SiteSettings.SiteName & "(" & NodeID & ")"
                    ' Each channel is tested against its own node's limits, not the base node's,
                    ' so the limits are set per offset ID.
                    If (value >= .UCL(MaxNodeID)) And (.UCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            If (nodeDetail.Contains("BINARY")) Then
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(tmpStr)

                                .UCL_Tripped(MaxNodeID) = True
                                .Excursion_Counter(MaxNodeID) = 0

                            ElseIf (Not nodeDetail.Contains("BINARY")) Then

                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(value & " " & .Units(MaxNodeID))
                                _notiStr.Append(" Exceeds Upper limit of ")
                                _notiStr.Append(Format(.UCL(MaxNodeID), "#,##0.0"))
                                .UCL_Tripped(MaxNodeID) = True
                                .Excursion_Counter(MaxNodeID) = 0
                            End If

                        End If
                    ElseIf (value <= .LCL(MaxNodeID)) And (NodeInfo.LCL_Tripped(MaxNodeID) = False) And (.SMS_Enabled(MaxNodeID)) Then
                        .Excursion_Counter(MaxNodeID) += 1
                        _logData.Log(".Excursion_Counter(NodeID)=" & .Excursion_Counter(MaxNodeID), MODULE_NAME, TextLogger.clsLog._logLevelType.debug)
                        If (.Excursion_Counter(MaxNodeID) >= .Excursion_Limit(MaxNodeID)) Then
                            If (nodeDetail.Contains("BINARY")) Then
                                tmpStr = GetBinaryReading(MaxNodeID, value, nodeDetail)
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(tmpStr)

                            Else
                                _notiStr.Append(tmpSiteID & vbCrLf)
                                _notiStr.Append("ALARM: Node ")
                                _notiStr.Append(RealNodeID & vbCrLf)
                                _notiStr.Append(value & " " & .Units(MaxNodeID))
                                _notiStr.Append(" below Lower limit of ")

                                _notiStr.Append(Format(.LCL(MaxNodeID), "#,##0.0"))
                            End If

                            .LCL_Tripped(MaxNodeID) = True
                            .Excursion_Counter(MaxNodeID) = 0

                        End If
                    Else
                        _notiStr.Append("")
                        _logData.Log("NodeID=" & MaxNodeID & ";Reading=" & value, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                        .Excursion_Counter(MaxNodeID) = 0
                    End If

                    ' Per-channel send and log, as in the other group checks.
                    SendNotification(_notiStr.ToString, SMSInterface, SiteSettings)
                    _logData.Log(_notiStr.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
                    _notiStr.Remove(0, _notiStr.Length)
                Next

            End With


        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, TextLogger.clsLog._logLevelType.error)

        End Try

        _logData.Log(_notiStr.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)
        _logData.Log("exit CheckWTRUPS_Exceedance()", MODULE_NAME, TextLogger.clsLog._logLevelType.debug)

        Return _notiStr.ToString
    End Function

    ''' <summary>
    ''' Delivers one alarm text to each recipient slot from 1 to NumSMSRecipients, reading Email and
    ''' PhoneNum at index i - 1, so both lists are zero-based. With an empty message or zero
    ''' recipients, nothing is sent or logged.
    ''' </summary>
    Private Sub SendNotification(ByVal AlarmMsg As String, _SMSInterface As SMSInterfaceClass, ByVal _SiteSettings As SiteSettingsClass)
        Dim str As StringBuilder

        If (Len(AlarmMsg) > 0) Then
            For i As Integer = 1 To _
                _SiteSettings.NumSMSRecipients

                ' With an SMTP server set, each recipient gets an email plus a web SMS whose email
                ' argument is empty. Without one, only the web SMS goes out, carrying the email
                ' address as its third argument.
                If (_SiteSettings.SMTPServer <> "") Then
                    _SMSInterface.Write_SMTPEmail(AlarmMsg, _SiteSettings.Email(i - 1), _SiteSettings)
                    _SMSInterface.Write_WEBSMS(AlarmMsg, _SiteSettings.PhoneNum(i - 1), "")

                Else
                    _SMSInterface.Write_WEBSMS(AlarmMsg, _SiteSettings.PhoneNum(i - 1), _SiteSettings.Email(i - 1))
                End If
                ' One log line per recipient: the phone number, a colon, then the message.
                str = New StringBuilder(_SiteSettings.PhoneNum(i - 1))
                str.Append(":")
                str.Append(AlarmMsg)
                _logData.Log(str.ToString, MODULE_NAME, TextLogger.clsLog._logLevelType.log)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Turns a binary reading into the word for its kind, chosen by an exact match on NodeDetail.
    ''' For T/F, A/I and O/O, 0 gives the off word and any other value, negative included, gives the
    ''' on word. For O/C and C/O, only a value above 0 gives OPEN, so 0 and negatives give CLOSE.
    ''' Example: -1 is ON under BINARY-O/O but CLOSE under BINARY-O/C. A detail that contains BINARY
    ''' but matches none of the five cases returns an empty string.
    ''' </summary>
    Private Function GetBinaryReading(ByVal NodeID As Integer, ByVal data As Double, ByVal NodeDetail As String) As String
        Dim retData As String = ""
        If NodeDetail.Contains("BINARY") Then
            Select Case NodeDetail
                Case "BINARY-T/F"
                    If data = 0 Then
                        retData = "FALSE"
                    Else
                        retData = "TRUE"
                    End If

                Case "BINARY-A/I"
                    If data = 0 Then
                        retData = "INACTIVE"
                    Else
                        retData = "ACTIVE"
                    End If

                Case "BINARY-O/O"
                    If data = 0 Then
                        retData = "OFF"
                    Else
                        retData = "ON"
                    End If
                Case "BINARY-O/C"
                    If data > 0 Then
                        retData = "OPEN"
                    Else
                        retData = "CLOSE"
                    End If
                Case "BINARY-C/O"
                    If data > 0 Then
                        retData = "OPEN"
                    Else
                        retData = "CLOSE"
                    End If
            End Select
        End If
        Return retData
    End Function


End Class
