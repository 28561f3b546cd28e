Imports System.ServiceProcess
Imports TextLogger

''' <summary>
''' The service "SelriVio" that ProjectInstaller installs. Each timer tick checks new readings for
''' alarms and answers the SMS requests that came in by modem and by web.
''' </summary>
Public Class SelriVioService
    Inherits ServiceBase

    ''' <summary>
    ''' Runs the site's alarm and SMS work as a Windows service on a five-second timer. OnStart
    ''' loads the registry values into the shared module, builds the four helper objects, then
    ''' starts the timer. Each tick sends every new reading to an alarm check chosen by the node's
    ''' device type. It then answers each pending modem and web SMS request with the reading text
    ''' built by ReplyText. The two timestamp fields start empty and are passed to the reading
    ''' checks on every tick.
    ''' </summary>
    Private Const MODULE_NAME As String = "SelriVioService"
    ''' <summary>
    ''' System.Timers.Timer counts in milliseconds, so ticks come every five seconds.
    ''' </summary>
    Private Const TICK_INTERVAL As Double = 5000

    Private WithEvents Timer As New System.Timers.Timer(TICK_INTERVAL)
    Private ReadOnly TickLock As New Object
    Private NodeInfo As NodeInfoClass
    Private SiteSettings As SiteSettingsClass
    Private SMSInterface As SMSInterfaceClass
    Private AlarmProcessor As AlarmProcessorClass
    ''' <summary>
    ''' The same variable goes to NewReadingsReceived and to the alarm check on every pass, so both
    ''' see one shared timestamp.
    ''' </summary>
    Private ReadingTS As String = ""
    Private WTRReadingTS As String = ""

    Public Sub New()
        ServiceName = "SelriVio"
    End Sub

    Public Shared Sub Main()
        ServiceBase.Run(New SelriVioService())
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        _logData.Log("OnStart()", MODULE_NAME)
        ReadRegistrySettings()
        NodeInfo = New NodeInfoClass
        SiteSettings = New SiteSettingsClass
        SMSInterface = New SMSInterfaceClass
        AlarmProcessor = New AlarmProcessorClass
        ' Started last because the Elapsed handler uses all four helper objects, which would still
        ' be Nothing if a tick came earlier.
        Timer.Start()
    End Sub

    Protected Overrides Sub OnStop()
        Timer.Stop()
        _logData.Log("OnStop()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' A tick that comes while the one before still runs is skipped.
    ''' </summary>
    Friend Sub OnTimedEvent(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer.Elapsed
        ' Elapsed is raised on thread-pool threads, so ticks can overlap. TryEnter returns False
        ' at once instead of waiting, and the Finally block frees the lock even when a tick fails.
        If Not System.Threading.Monitor.TryEnter(TickLock) Then Exit Sub
        _logData.Log("Enter OnTimedEvent()", MODULE_NAME, clsLog._logLevelType.enmDebug)
        Try
            Dim NodeID As Integer
            ' Loops until NewReadingsReceived returns False, handling one node on each pass.
            While NodeInfo.NewReadingsReceived(ReadingTS, NodeID)
                If NodeInfo.DeviceType(NodeID) = "WGRWIFI" Then
                    AlarmProcessor.CheckWGRWIFIExceedance(ReadingTS, NodeInfo, SMSInterface, SiteSettings)
                Else
                    AlarmProcessor.CheckExceedance(ReadingTS, NodeInfo, SMSInterface, SiteSettings)
                End If
            End While

            While NodeInfo.NewWTRReadingsReceived(WTRReadingTS, NodeID)
                Select Case NodeInfo.DeviceType(NodeID)
                    Case "WTR2"
                        AlarmProcessor.CheckWTR2Exceedance(WTRReadingTS, NodeInfo, SMSInterface, SiteSettings)
                    Case "WTRUPS"
                        AlarmProcessor.CheckWTRUPS_Exceedance(WTRReadingTS, NodeInfo, SMSInterface, SiteSettings)
                    Case Else
                        AlarmProcessor.CheckFreezerWTRExceedance(WTRReadingTS, NodeInfo, SMSInterface, SiteSettings)
                End Select
            End While

            Dim MsgCount As Integer
            ' MsgCount, not the array's length, sets how many replies go out. A count of 0 sends
            ' none.
            Dim Messages() As SMSInterfaceClass.SMSMessage = SMSInterface.ParseSMS(MsgCount, SiteSettings)
            For i As Integer = 0 To MsgCount - 1
                SMSInterface.Write_SMS(ReplyText(Messages(i).Payload), Messages(i).Phonenum, SiteSettings)
            Next

            Messages = SMSInterface.Parse_WEBSMS(MsgCount, SiteSettings)
            For i As Integer = 0 To MsgCount - 1
                ' Unlike modem replies, web replies are written without SiteSettings.
                SMSInterface.Write_WEBSMS(ReplyText(Messages(i).Payload), Messages(i).Phonenum)
            Next
        Catch ex As Exception
            ' An exception skips the rest of this tick's work, and the next tick starts over from
            ' the readings.
            _logData.LogException(ex, clsLog._logLevelType.enmError)
        Finally
            System.Threading.Monitor.Exit(TickLock)
        End Try
        _logData.Log("Exit OnTimedEvent()", MODULE_NAME, clsLog._logLevelType.enmDebug)
    End Sub

    ''' <summary>
    ''' The payload names a node ID and, optionally, hours back, separated by "?": "12", "?12" and
    ''' "?12?2" all ask for node 12, the last for its first reading of the past two hours.
    ''' </summary>
    Private Function ReplyText(ByVal Payload As String) As String
        Dim Parts() As String = Split(Trim(Payload), "?")
        ' For "?12?2", Split gives {"", "12", "2"}, so First is 1, NodeID is 12 and Hours is 2.
        ' For "12" First is 0. An empty payload gives {""}, which fails the parse and gets the
        ' help text.
        Dim First As Integer = If(Parts(0) = "" AndAlso Parts.Length > 1, 1, 0)
        Dim NodeID As Integer, Hours As Double
        If Not Integer.TryParse(Parts(First), NodeID) Then
            Return "Send ?NodeID?Hours for a node's reading, for example ?12?2"
        End If
        ' Hours stays 0 when it is missing or does not parse.
        If Parts.Length > First + 1 Then Double.TryParse(Parts(First + 1), Hours)
        ' Any type other than the three named here, including that of an unknown node, falls
        ' through to GetReadings.
        Select Case NodeInfo.DeviceType(NodeID)
            Case "WTR"
                Return NodeInfo.GetWTRReadings(NodeID, Hours)
            Case "WTR2"
                Return NodeInfo.GetWTR2Readings(NodeID, Hours)
            Case "WTRUPS"
                Return NodeInfo.GetWTRUPS_Readings(NodeID, Hours)
            Case Else
                Return NodeInfo.GetReadings(NodeID, Hours)
        End Select
    End Function

End Class
