Imports System.Data.SqlClient
Imports System.IO

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the tests' rows into the site database through the SQL Server stand-in that stubs/test runs.
''' </summary>
Public Module TestData

    Public Const ConnectionString As String = "data source=.\sqlexpress;initial catalog=wgrdata;integrated security=true"

    ''' <summary>
    ''' Runs Sql with Values as @p0, @p1, ...
    ''' </summary>
    Public Sub Exec(ByVal Sql As String, ByVal ParamArray Values() As Object)
        Using Connection As New SqlConnection(ConnectionString)
            Connection.Open()
            Dim Command As New SqlCommand(Sql, Connection)
            For i As Integer = 0 To Values.Length - 1
                Command.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Empties every table, then adds the site "North Site" (mail through 127.0.0.1:2525) with two
    ''' recipients.
    ''' </summary>
    Public Sub ResetDatabase()
        For Each Table As String In {"SiteSettings", "SMSRecipients", "NodeSettings", "Readings", "WTRReadings", "WGRWIFINode_status_and_health"}
            Exec("DELETE FROM " & Table)
        Next
        Exec("INSERT INTO SiteSettings (SiteName, ComPort, MaxNodes, SMTPServer, SMTPPort) VALUES ('North Site', 'COM3', '100', '127.0.0.1', 2525)")
        Exec("INSERT INTO SMSRecipients (Phonenum, Email) VALUES ('+15550001', 'ops@site.example'), ('+15550002', 'lead@site.example')")
    End Sub

    Public Sub AddNode(ByVal NodeID As Integer, ByVal Description As String, ByVal UCL As Double, ByVal LCL As Double, Optional ByVal DeviceID As Long = 0, Optional ByVal DeviceType As String = "", Optional ByVal NodeDetail As String = "", Optional ByVal Excursion_Limit As Integer = 1)
        Exec("INSERT INTO NodeSettings (NodeID, Description, MinValue, MaxValue, Units, UCL, LCL, SMSAlarm, LCL_Tripped, UCL_Tripped, Excursion_limit, DeviceID, NodeDetail, DeviceType, BATT_Tripped) VALUES (@p0, @p1, -100, 1000, 'C', @p2, @p3, 1, 0, 0, @p4, @p5, @p6, @p7, 0)",
             NodeID, Description, UCL, LCL, Excursion_Limit, If(DeviceID = 0, CObj(NodeID), DeviceID), NodeDetail, DeviceType)
    End Sub

    Public Function Stamp(ByVal Moment As Date) As String
        Return Moment.ToString("yyyy-MM-dd HH:mm:ss.fff")
    End Function

    Public Sub AddReading(ByVal NodeID As Integer, ByVal Reading As Double, ByVal Moment As Date)
        Exec("INSERT INTO Readings (NodeID, Reading, [Timestamp]) VALUES (@p0, @p1, @p2)", NodeID, Reading, Stamp(Moment))
    End Sub

    Public Sub AddWTRReading(ByVal NodeID As Integer, ByVal Moment As Date, ByVal ParamArray Readings() As Double)
        Exec("INSERT INTO WTRReadings (NodeID, Reading1, Reading2, Reading3, Reading4, Reading5, [Timestamp]) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
             NodeID, Readings(0), Readings(1), Readings(2), Readings(3), Readings(4), Stamp(Moment))
    End Sub

    ''' <summary>
    ''' What the service has logged so far (SelriVio.log beside the tests).
    ''' </summary>
    Public Function LogText() As String
        Using Reader As New StreamReader(New FileStream(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SelriVio.log"), FileMode.OpenOrCreate, FileAccess.Read, FileShare.ReadWrite))
            Return Reader.ReadToEnd()
        End Using
    End Function

End Module

''' <summary>
''' The service as its host runs it, with its timer stopped so that each test ticks it by hand, and
''' the run folder (SELRIVIO_RUN) where the stand-ins keep what they get and read what comes in.
''' </summary>
Public Class HostedService
    Inherits SelriVioService

    Public Shared ReadOnly RunFolder As String = Environment.GetEnvironmentVariable("SELRIVIO_RUN")

    Public Sub Start()
        OnStart(Nothing)
    End Sub

    Public Sub StopService()
        OnStop()
    End Sub

    ''' <summary>
    ''' Started and stopped again, with what the stand-ins kept so far cleared.
    ''' </summary>
    Public Shared Function Idle() As HostedService
        For Each Name As String In {"mail", "web/commands"}
            Dim Folder As String = Path.Combine(RunFolder, Name)
            If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Next
        For Each Name As String In {"web/sent.log", "modem/sent.log", "modem/inbox"}
            File.Delete(Path.Combine(RunFolder, Name))
        Next
        Dim Service As New HostedService
        Service.Start()
        Service.StopService()
        Return Service
    End Function

    Public Sub Tick()
        OnTimedEvent(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The text of a file in the run folder, "" when there is none; line ends as vbLf (XML and
    ''' the mail server's files keep no vbCr).
    ''' </summary>
    Public Shared Function Kept(ByVal Name As String) As String
        Dim FilePath As String = Path.Combine(RunFolder, Name)
        Return If(File.Exists(FilePath), File.ReadAllText(FilePath), "").Replace(vbCr, "")
    End Function

    Public Shared Sub Queue(ByVal Name As String, ByVal Line As String)
        Dim FilePath As String = Path.Combine(RunFolder, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        File.AppendAllText(FilePath, Line & vbLf)
    End Sub

    Public Shared Function Mails() As String()
        Dim Folder As String = Path.Combine(RunFolder, "mail")
        If Not Directory.Exists(Folder) Then Return New String() {}
        Return Directory.GetFiles(Folder).OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f).Replace(vbCr, "")).ToArray()
    End Function
End Class
