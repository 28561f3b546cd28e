' Keeps an in-memory table of node settings loaded from the NodeSettings table of a local SQL
' Server database, and answers questions about node readings and alarm state. Most indexed
' property getters call Initialize first, so the Nodes array fills on first use. The ReadDB flag
' then lets Initialize skip the database until a tripped or SMS setting is written back, which
' clears it. The tripped-flag getters instead reread every tripped flag through GetNodeData on
' each call. Each reading method opens its own connection, runs one query against a readings
' table, and either formats a text message or returns values through ByRef arguments.
Imports System.Data.SqlClient
Imports TextLogger

Public Class NodeInfoClass

    ''' <summary>
    ''' Maps a DeviceID to the number of NodeSettings rows that share it. Only a full Initialize(0)
    ''' builds it, and GetChannelCountForNode reads it. For example, three rows whose DeviceID is 12
    ''' give the entry 12 → 3.
    ''' </summary>
    Private ChannelList As New System.Collections.Generic.Dictionary(Of Long, Integer)

    ''' <summary>
    ''' Holds one node's settings, indexed by NodeID in Nodes. Most fields are filled from
    ''' NodeSettings columns by Initialize. The shown code never loads TSCounter or
    ''' Excursion_Counter from the database, so they keep whatever callers store in them.
    ''' </summary>
    Structure NodeStructure
        Dim Description As String
        Dim Units As String
        Dim UCL As Double
        Dim LCL As Double
        ''' <summary>
        ''' The three tripped flags are stored in the database as 1 or 0 by
        ''' UpdateNodeSetting_Tripped, and GetNodeData also refreshes them on their own.
        ''' </summary>
        Dim UCL_Tripped As Boolean
        Dim LCL_Tripped As Boolean
        Dim Battery_Tripped As Boolean
        Dim SMS_Enabled As Boolean
        Dim MaxValue As Double
        Dim MinValue As Double
        ''' <summary>
        ''' Only Initialize sets this flag, and only to True, for each NodeID that has a row. IDs
        ''' with no row keep the array default of False, so their text getters report "Inactive
        ''' Node".
        ''' </summary>
        Dim NodeActive As Boolean
        Dim Excursion_Limit As Integer
        Dim Excursion_Counter As Integer
        ''' <summary>
        ''' When the column is NULL, Initialize sets this to the node's own ID, so that node counts
        ''' as a separate device in ChannelList.
        ''' </summary>
        Dim DeviceID As Long
        Dim NodeDetail As String
        Dim TSCounter As Date
        Dim DeviceType As String
        Dim DeviceDetail As String
    End Structure

    ''' <summary>
    ''' The bound 4000 gives indices 0 through 4000, and NodeIDs are used directly as indices. A
    ''' NodeSettings row whose ID is outside that range raises an exception inside Initialize's
    ''' loop. The exception is caught and logged, rows read before it stay loaded, and ReadDB stays
    ''' False. An out-of-range index passed to a property throws to the caller.
    ''' </summary>
    Public Nodes(4000) As NodeStructure

    ''' <summary>
    ''' Every query in the class opens a new connection with this string. Integrated security means
    ''' the database sees the Windows account the process runs under.
    ''' </summary>
    Private ConnectionString As String = "data source=.\sqlexpress;initial catalog=wgrdata;integrated security=true"
    Private Const MODULE_NAME As String = "NodeInfoClass"
    ''' <summary>
    ''' Public, so outside code can set it to False to force the next Initialize call to reload from
    ''' the database.
    ''' </summary>
    Public ReadDB As Boolean = False

    ''' <summary>
    ''' TSCounter lives only in memory and is never written to the database. Setting it on an
    ''' inactive node does nothing, and reading it gives the empty date.
    ''' </summary>
    Default Public Property TSCounter(ByVal NodeID As Integer) As Date
       Get
            ' Because this is the default property, obj(n) means TSCounter(n). It does not call
            ' Initialize, so the active check relies on whatever load last ran; the constructor
            ' has already attempted a full load.
            If (Nodes(NodeID).NodeActive) Then
                Return Nodes(NodeID).TSCounter
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Date)
            If (Nodes(NodeID).NodeActive) Then
                Nodes(NodeID).TSCounter = Value
            End If
        End Set
    End Property

    Public Property Description(ByVal NodeID As Integer) As String
        Get
            ' This calls Initialize(0) rather than Initialize(NodeID). While ReadDB is False, each
            ' call reloads every row and sets ReadDB again, so later getters skip the database.
            Initialize(0)
            If (Nodes(NodeID).NodeActive) Then
                Return Nodes(NodeID).Description
            Else
                Return "Inactive Node"
            End If
        End Get

        Set(ByVal Value As String)
            ' Only the in-memory copy changes. Nothing writes Description to the database, so the
            ' next full reload replaces it with the stored value.
            If (Nodes(NodeID).NodeActive) Then
                Nodes(NodeID).Description = Value
            End If
        End Set
    End Property

    Public Property DeviceType(ByVal NodeID As Integer) As String
        Get
            ' Initialize stores an empty string here when the DeviceType column is NULL, so an
            ' active node can return "".
            Initialize(0)
            If (Nodes(NodeID).NodeActive) Then
                Return Nodes(NodeID).DeviceType
            Else
                Return "Inactive Node"
            End If
        End Get

        Set(ByVal Value As String)
            If (Nodes(NodeID).NodeActive) Then
                Nodes(NodeID).DeviceType = Value
            End If
        End Set
    End Property


    Public Property Units(ByVal NodeID As Integer) As String
        Get
            ' Initialize(NodeID) reads only this node's row and leaves ReadDB False. After a
            ' tripped or SMS update, every such getter queries the database until some
            ' Initialize(0) call succeeds.
            Initialize(NodeID)
            If (Nodes(NodeID).NodeActive) Then
                Return Nodes(NodeID).Units
            Else
                Return "Inactive Node"
            End If
        End Get
        Set(ByVal value As String)
            ' Unlike the Description setter, this stores the value even for an inactive node. The
            ' getter still returns "Inactive Node" for that node.
            Nodes(NodeID).Units = value
        End Set
    End Property

    Public Property UCL_Tripped(ByVal NodeID As Integer) As Boolean
        Get
            ' GetNodeData ignores ReadDB and reads the tripped flags of every row, so each read of
            ' this property costs one full query. If that query fails, the in-memory value from
            ' the last successful load is returned.
            GetNodeData() 'get fresh data of all nodes
            Return Nodes(NodeID).UCL_Tripped
        End Get
        Set(ByVal Value As Boolean)
            ' Memory is updated before the database. If the UPDATE fails it is only logged, and
            ' the next GetNodeData call overwrites this value with whatever the table still holds.
            Nodes(NodeID).UCL_Tripped = Value
            UpdateNodeSetting_Tripped(NodeID, "UCL", Value) 'update node tripped status in database
        End Set
    End Property

   Public Property Battery_Tripped(ByVal NodeID As Integer) As Boolean
        Get
            GetNodeData() 'get fresh data of all nodes
            Return Nodes(NodeID).Battery_Tripped
        End Get
        Set(ByVal Value As Boolean)
            ' Uses the "BATT" type so the BATT_Tripped column is written; the same memory-first
            ' order applies as for UCL.
            Nodes(NodeID).Battery_Tripped = Value
            UpdateNodeSetting_Tripped(NodeID, "BATT", Value) 'update node tripped status in database
        End Set
    End Property

    ''' <summary>
    ''' Writes the same value to both limit flags of four consecutive nodes, NodeID through
    ''' NodeID+3, each with its own UPDATE, so eight round trips in total. For example, NodeID 100
    ''' touches nodes 100, 101, 102 and 103. The battery flag is left alone, and NodeID+3 must not
    ''' exceed 4000.
    ''' </summary>
    Public Sub ResetWTRAlarm(ByVal NodeID As Integer, ByVal Value As Boolean)

        For I = 0 To 3
            Nodes(NodeID + I).LCL_Tripped = Value
            Nodes(NodeID + I).UCL_Tripped = Value
            UpdateNodeSetting_Tripped(NodeID + I, "LCL", Value)
            UpdateNodeSetting_Tripped(NodeID + I, "UCL", Value)
        Next
    End Sub


    Public Property LCL_Tripped(ByVal NodeID As Integer) As Boolean
        Get
            GetNodeData() 'get fresh data of all nodes
            Return Nodes(NodeID).LCL_Tripped
        End Get
        Set(ByVal Value As Boolean)
            ' Same memory-then-database order as UCL_Tripped, using the "LCL" column.
            Nodes(NodeID).LCL_Tripped = Value
            UpdateNodeSetting_Tripped(NodeID, "LCL", Value)
        End Set
    End Property

    Public Property SMS_Enabled(ByVal NodeID As Integer) As Boolean
        Get
            ' After the setter clears ReadDB, this Initialize(NodeID) call reads this node's row
            ' back from the database.
            Initialize(NodeID)
            Return Nodes(NodeID).SMS_Enabled
        End Get
        Set(ByVal value As Boolean)
            Nodes(NodeID).SMS_Enabled = value
            ' Writes SMSAlarm as 1 or 0 and clears ReadDB, so the following getters reload from
            ' the table.
            UpdateNodeSetting_SMS(NodeID, value)
        End Set
    End Property


    Public Property Excursion_Limit(ByVal NodeID As Integer) As Integer
        Get
            ' Initialize stores 0 here when the column is NULL. The setter below changes memory
            ' only.
            Initialize(NodeID)
            Return Nodes(NodeID).Excursion_Limit
        End Get
        Set(ByVal value As Integer)
            Nodes(NodeID).Excursion_Limit = value
        End Set
    End Property

    ''' <summary>
    ''' This is purely in memory: no Initialize call, no database access, and reloads never reset
    ''' it. The counter keeps whatever callers store between calls.
    ''' </summary>
    Public Property Excursion_Counter(ByVal NodeID As Integer) As Integer
        Get
            Return Nodes(NodeID).Excursion_Counter
        End Get
        Set(ByVal value As Integer)
            Nodes(NodeID).Excursion_Counter = value
        End Set
    End Property

    Public Property MaxValue(ByVal NodeID As Integer) As Double
        Get
            ' MaxValue and MinValue come straight from NodeSettings. Their setters change only
            ' memory, and a full reload overwrites them.
            Initialize(NodeID)
            Return Nodes(NodeID).MaxValue
        End Get
        Set(ByVal value As Double)
            Nodes(NodeID).MaxValue = value
        End Set
    End Property

    Public Property MinValue(ByVal NodeID As Integer) As Double
        Get
            Initialize(NodeID)
            Return Nodes(NodeID).MinValue
        End Get
        Set(ByVal value As Double)
            Nodes(NodeID).MinValue = value
        End Set
    End Property


    ''' <summary>
    ''' These are the limit values themselves, not the tripped flags. Setting them does not write to
    ''' the database or trip anything.
    ''' </summary>
    Public Property UCL(ByVal NodeID As Integer) As Double
        Get
            Initialize(NodeID)
            Return Nodes(NodeID).UCL
        End Get
        Set(ByVal value As Double)
            Nodes(NodeID).UCL = value
        End Set
    End Property

    Public Property LCL(ByVal NodeID As Integer) As Double
        Get
            Initialize(NodeID)
            Return Nodes(NodeID).LCL
        End Get
        Set(ByVal value As Double)
            Nodes(NodeID).LCL = value
        End Set
    End Property

    Public Property DeviceID(ByVal NodeID As Integer) As Long
        Get
            ' Initialize falls back to the node's own ID when the column is NULL. The setter does
            ' not update ChannelList; only the next Initialize(0) recounts the devices.
            Initialize(NodeID)
            Return Nodes(NodeID).DeviceID
        End Get
        Set(ByVal value As Long)
            Nodes(NodeID).DeviceID = value
        End Set
    End Property

    Public Property NodeDetail(ByVal NodeID As Integer) As String
        Get
            ' GetReadings checks this text for "BINARY" to choose word output instead of a number.
            ' Initialize stores "" here when the column is NULL.
            Initialize(NodeID)
            If (Nodes(NodeID).NodeActive) Then
                Return Nodes(NodeID).NodeDetail
            Else
                Return "Inactive Node"
            End If
        End Get
        Set(ByVal value As String)
            Nodes(NodeID).NodeDetail = value
        End Set
    End Property

    ''' <summary>
    ''' Formats one reading of a node as "description:", a newline, the value with its units, and
    ''' the timestamp. A nonzero Duration, in hours, picks the oldest reading at or after now minus
    ''' Duration, because of the ascending order with TOP 1. A Duration of 0 picks the newest
    ''' reading. For example, Duration 2 at 10:00 returns the first reading stamped 08:00 or later.
    ''' </summary>
    Public Function GetReadings(ByVal NodeID As Integer, ByVal Duration As Double) As String
        _logData.Log("Enter GetReadings()", MODULE_NAME)

        Dim message As String = ""
        Dim sqlquery As String = ""

        If (Duration <> 0) Then
            ' The cutoff is formatted with the current culture's date format and placed in the
            ' query as a quoted literal, so the server has to read that format as a datetime.
            Dim tsOLD As String = Convert.ToString(Now.AddHours(-Duration))
            ' The server rounds the reading to one decimal place, so 23.456 is returned as 23.5.
            sqlquery = "SELECT TOP 1 NodeID, Cast(reading as DECIMAL(6,1)) as Reading, Timestamp FROM Readings_EngValue WHERE (Timestamp >= '" & tsOLD & "') AND (NodeID = " & Convert.ToString(NodeID) & ") ORDER BY Timestamp"
        Else
            sqlquery = "SELECT TOP 1 NodeID, Cast(reading as DECIMAL(6,1)) as Reading, Timestamp FROM Readings_EngValue WHERE (NodeID = " + Convert.ToString(NodeID) + ") ORDER BY Timestamp DESC"
        End If

        Try

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                Dim reading As String = ""
                If (reader.Read) Then
                    Dim detail As String = NodeDetail(NodeID)
                    Dim value As Double = reader(1)
                    ' NodeDetail maps 0 to the first word and any other value to the second. For
                    ' example, with "BINARY-O/O", 0 gives "OFF" and 2.0 gives "ON". Detail text
                    ' that contains "BINARY" but matches none of the three cases leaves the
                    ' reading empty.
                    If (detail.Contains("BINARY")) Then
                        Select Case detail
                            Case "BINARY-T/F"
                                If (value = 0) Then reading = "FALSE" Else reading = "TRUE"

                            Case "BINARY-A/I"
                                If (value = 0) Then reading = "INACTIVE" Else reading = "ACTIVE"
                            Case "BINARY-O/O"
                                If (value = 0) Then reading = "OFF" Else reading = "ON"

                        End Select
                    Else
                        ' Non-binary nodes show the rounded decimal as text, for example "23.5".
                        reading = Convert.ToString(reader(1))

                    End If

                    ' Units are appended with no space. Reading 23.5 with units "C" gives "desc:",
                    ' a newline, then "23.5C, " followed by the timestamp and a final newline.
                    message = Description(NodeID) & ":" + vbNewLine + reading + Units(NodeID) + ", " + Convert.ToString(reader(2)) + vbNewLine
                    sqlconn.Close()
                Else
                    ' An empty result gives a "No data available" line instead of a value. It has
                    ' no trailing newline, unlike the success case.
                    message = Description(NodeID) & ":" + vbNewLine + "No data available"
                End If

            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetReadings()", MODULE_NAME)

        ' The fixed prefix is always returned. When a query or conversion throws, message stays ""
        ' and the caller gets only the prefix.
        Return "TALVITRA - " + message
    End Function

    ''' <summary>
    ''' Reports a four-channel unit whose values share one row of WTRReadings_EngValue. Reading1,
    ''' Reading2, Reading5 and Reading4 give low stage, high stage, temperature and door switch, in
    ''' that order. The units come from nodes NodeID, NodeID+1 and NodeID+2, so the unit's channels
    ''' must occupy consecutive node IDs. The Duration rule is the same as in GetReadings.
    ''' </summary>
    Public Function GetWTRReadings(ByVal NodeID As Integer, ByVal Duration As Double) As String
        _logData.Log("Enter GetWTRReadings()", MODULE_NAME)

        Dim WTR As New System.Text.StringBuilder
        Dim sqlquery As String = ""
        Dim LowStage As Double, HighStage As Double, Temperature As Double, DoorSwitch As String = ""

        If (Duration <> 0) Then
            Dim tsOLD As String = Convert.ToString(Now.AddHours(-Duration))
            sqlquery = "SELECT TOP 1 NodeID, Reading1, Reading2, Reading5, Reading4, Timestamp FROM WTRReadings_EngValue WHERE (Timestamp >= '" & tsOLD & "') AND (NodeID = " & Convert.ToString(NodeID) & ") ORDER BY Timestamp"
        Else
            sqlquery = "SELECT TOP 1 NodeID, Reading1, Reading2, Reading5, Reading4, Timestamp FROM WTRReadings_EngValue WHERE (NodeID = " + Convert.ToString(NodeID) + ") ORDER BY Timestamp DESC"
        End If
        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    LowStage = reader(1)
                    HighStage = reader(2)
                    Temperature = reader(3)
                    ' The door switch column is read as text. A NULL here cannot convert to String
                    ' and throws. The exception is caught and logged before anything is appended,
                    ' so the caller gets only "WTR - ".
                    DoorSwitch = reader(4)
                    WTR.Append(Description(NodeID) + ":" + vbNewLine)
                    WTR.Append("LowStage Current" & "-" & LowStage & Units(NodeID) & ":" & vbNewLine)
                    ' Each Units call can run Initialize for that node ID, so building the message
                    ' can open extra connections while this reader is still open.
                    WTR.Append("HighStage Current" & "-" & HighStage & Units(NodeID + 1) & ":" & vbNewLine)
                    WTR.Append("Freezer Temperature" & "-" & Temperature & Units(NodeID + 2) & ":" & vbNewLine)
                    WTR.Append("Door Switch" + "-" + DoorSwitch + vbNewLine)
                    sqlconn.Close()
                Else
                    WTR.Append(Description(NodeID) + ":" + vbNewLine + "No data available")
                End If
            End Using
        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetWTRReadings()", MODULE_NAME)

        Return "WTR - " + WTR.ToString()
    End Function

    ''' <summary>
    ''' Same pattern as GetWTRReadings, over WTR2Readings_EngValue. Reading3, Reading4 and Reading5
    ''' are inlet, outlet and delta temperature, with units from NodeID through NodeID+2. The last
    ''' line has no trailing newline.
    ''' </summary>
    Public Function GetWTR2Readings(ByVal NodeID As Integer, ByVal Duration As Double) As String
        _logData.Log("Enter GetWTR2Readings()", MODULE_NAME)

        Dim WTR As New System.Text.StringBuilder
        Dim sqlquery As String = ""
        Dim InletTemp As Double, OutletTemp As Double, DeltaTemp As Double

        If (Duration <> 0) Then
            Dim tsOLD As String = Convert.ToString(Now.AddHours(-Duration))
            sqlquery = "SELECT TOP 1 NodeID, Reading3, Reading4, Reading5, Timestamp FROM WTR2Readings_EngValue WHERE (Timestamp >= '" & tsOLD & "') AND (NodeID = " & Convert.ToString(NodeID) & ") ORDER BY Timestamp"
        Else
            sqlquery = "SELECT TOP 1 NodeID, Reading3, Reading4, Reading5, Timestamp FROM WTR2Readings_EngValue WHERE (NodeID = " + Convert.ToString(NodeID) + ") ORDER BY Timestamp DESC"
        End If

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    InletTemp = reader(1)
                    OutletTemp = reader(2)
                    DeltaTemp = reader(3)

                    WTR.Append(Description(NodeID) + ":" + vbNewLine)
                    WTR.Append("Inlet Temp" & "-" & InletTemp & Units(NodeID) & ":" & vbNewLine)
                    WTR.Append("Outlet Temp" & "-" & OutletTemp & Units(NodeID + 1) & ":" & vbNewLine)
                    WTR.Append("Delta Temp" & "-" & DeltaTemp & Units(NodeID + 2))
                    sqlconn.Close()
                Else
                    WTR.Append(Description(NodeID) + ":" + vbNewLine + "No data available")
                End If
            End Using
        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetWTR2Readings()", MODULE_NAME)

        Return "WTR - " + WTR.ToString
    End Function

    ''' <summary>
    ''' Reads Reading1 to Reading3 of WTRUPSReadings_EngValue as voltage, temperature and
    ''' resistance. Units come from NodeID through NodeID+2, and a space separates each value from
    ''' its units. A successful result has no description line, while the no-data case starts with
    ''' one.
    ''' </summary>
    Public Function GetWTRUPS_Readings(ByVal NodeID As Integer, ByVal Duration As Double) As String
        _logData.Log("Enter GetWTRUPS_Readings()", MODULE_NAME)

        Dim WTR As New System.Text.StringBuilder
        Dim sqlquery As String = ""
        Dim ACVoltage As Double, UPSTemp As Double, Resistance As Double

        If (Duration <> 0) Then
            Dim tsOLD As String = Convert.ToString(Now.AddHours(-Duration))
            sqlquery = "SELECT TOP 1 NodeID, Reading1, Reading2, Reading3, Timestamp FROM WTRUPSReadings_EngValue WHERE (Timestamp >= '" & tsOLD & "') AND (NodeID = " & Convert.ToString(NodeID) & ") ORDER BY Timestamp"
        Else
            sqlquery = "SELECT TOP 1 NodeID, Reading1, Reading2, Reading3, Timestamp FROM WTRUPSReadings_EngValue WHERE (NodeID = " + Convert.ToString(NodeID) + ") ORDER BY Timestamp DESC"
        End If

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    ACVoltage = reader(1)
                    UPSTemp = reader(2)
                    ' Only resistance is allowed to be NULL, and it shows as 0. A NULL voltage or
                    ' temperature throws, and the error is logged.
                    If (reader(3) Is DBNull.Value) Then
                        Resistance = 0
                    Else
                        Resistance = reader(3)
                    End If
                    WTR.Append("Voltage- " & ACVoltage & " " & Units(NodeID) & ":" & vbNewLine)
                    WTR.Append("Temperature- " & UPSTemp & " " & Units(NodeID + 1) & ":" & vbNewLine)
                    WTR.Append("Resistance- " & Resistance & " " & Units(NodeID + 2))
                    sqlconn.Close()
                Else
                    WTR.Append(Description(NodeID) + ":" + vbNewLine + "No data available")
                End If
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        End Try

        _logData.Log("exit GetWTRUPS_Readings()", MODULE_NAME)

        Return "WTR - " + WTR.ToString
    End Function

    ''' <summary>
    ''' Works as a polling cursor: the caller keeps ReadingTS and NodeID between calls. An empty
    ''' ReadingTS fetches the newest row to set the starting point. Otherwise the query takes the
    ''' earliest row strictly later than ReadingTS, so each call advances by one reading. On True,
    ''' both ByRef arguments hold that row's values. On False or on an error, they are left
    ''' unchanged.
    ''' </summary>
    Public Function NewReadingsReceived(ByRef ReadingTS As String, ByRef NodeID As Integer) As Boolean

        _logData.Log("enter NewReadingsReceived()", MODULE_NAME)
        Dim SendTextFlag As Boolean = False
        Dim sqlquery As String = ""


        ' In Visual Basic, Nothing compares equal to "", so a null ReadingTS also takes the
        ' newest-row branch.
        If (ReadingTS = "") Then
            ' Style 21 formats the timestamp as yyyy-mm-dd hh:mi:ss.mmm. The string keeps
            ' milliseconds, so passing it back as @ts resumes exactly after that reading.
            sqlquery = "SELECT TOP 1 Convert(varchar, [timestamp],21) as ts, NodeID FROM Readings ORDER BY [Timestamp] DESC"
        Else
            ' The comparison is strictly greater, so later calls do not return other rows that
            ' share the timestamp just returned.
            sqlquery = "SELECT Top 1 Convert(varchar, [timestamp],21) as ts, NodeID FROM Readings WHERE ([TimeStamp] > @ts) ORDER BY [Timestamp]"
        End If

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()

                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                If (ReadingTS <> "") Then sqlcmd.Parameters.AddWithValue("@ts", ReadingTS)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    SendTextFlag = True
                    ReadingTS = reader(0)
                    NodeID = reader(1)
                    _logData.Log("Received New Reading = " & reader(0), MODULE_NAME)
                Else
                    SendTextFlag = False

                End If
                sqlconn.Close()
            End Using


        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit NewReadingsReceived()", MODULE_NAME)
        Return SendTextFlag
    End Function


    ''' <summary>
    ''' Same cursor logic as NewReadingsReceived, over the WTRReadings table. The caller needs a
    ''' separate ReadingTS variable for each table.
    ''' </summary>
    Public Function NewWTRReadingsReceived(ByRef ReadingTS As String, ByRef NodeID As Integer) As Boolean
        _logData.Log("enter NewWTRReadingsReceived()", MODULE_NAME)
        Dim SendTextFlag As Boolean = False
        Dim sqlquery As String = ""

        If (ReadingTS = "") Then
            sqlquery = "SELECT TOP 1 Convert(varchar, [timestamp],21) as ts, NodeID FROM WTRReadings ORDER BY [Timestamp] DESC"
        Else
            sqlquery = "SELECT Top 1 Convert(varchar, [timestamp],21) as ts, NodeID FROM WTRReadings WHERE ([TimeStamp] > @ts) ORDER BY [Timestamp]"
        End If

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                If (ReadingTS <> "") Then sqlcmd.Parameters.AddWithValue("@ts", ReadingTS)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    SendTextFlag = True
                    ReadingTS = reader(0)
                    NodeID = reader(1)
                    _logData.Log("Received New Reading = " & reader(0), MODULE_NAME)
                Else

                    SendTextFlag = False

                End If
                sqlconn.Close()
            End Using


        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit NewWTRReadingsReceived()", MODULE_NAME)
        Return SendTextFlag
    End Function

    ''' <summary>
    ''' Looks up a reading by exact timestamp, typically one returned by NewReadingsReceived. TOP 1
    ''' has no ORDER BY, so when several nodes share the timestamp, SQL Server may return any one of
    ''' them. If no row matches, both outputs become 0. If an error occurs, they keep their incoming
    ''' values.
    ''' </summary>
    Public Sub GetReadingByTimeStamp(ByVal TS As String, ByRef nodeid As Integer, ByRef reading As Double)
        _logData.Log("enter GetReadingByTimeStamp()", MODULE_NAME)

        Dim sqlquery As String = "SELECT Top 1 [index], nodeid, Cast(reading as DECIMAL(6,1)) as Reading from readings_engValue WHERE [Timestamp] = @ts"

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                ' If() replaces a null TS with "" before it is bound as the parameter value.
                sqlcmd.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    nodeid = reader(1)
                    reading = reader(2)
                Else
                    nodeid = 0
                    reading = 0
                End If
                sqlconn.Close()

            End Using


        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit GetReadingByTimeStamp()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Adds a NodeID filter to the timestamp match. Returns True only when a row is found. With no
    ''' row, reading becomes 0 and the result is False. On an error the result is also False, but
    ''' reading keeps its incoming value.
    ''' </summary>
    Public Function GetReadingByTimeStampAndNodeID(ByVal TS As String, ByVal NodeID As Integer, ByRef reading As Double) As Boolean
        _logData.Log("enter GetReadingByTimeStamp()", MODULE_NAME)
        Dim sqlquery As String
        Dim bflag As Boolean = False

        sqlquery = "SELECT Top 1 [index], Cast(reading as DECIMAL(6,1)) as Reading from readings_engValue WHERE [Timestamp] = @ts and [nodeid] = " & CStr(NodeID) & " "

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                sqlcmd.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    reading = reader(1)
                    bflag = True
                Else
                    reading = 0
                    bflag = False
                End If
                sqlconn.Close()
            End Using

            _logData.Log("exit GetReadingByTimeStampAndNodeID()", MODULE_NAME)
            Return bflag

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Return False

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Runs two queries on one connection. The first reader must be closed before the second
    ''' command runs, because this connection string does not enable multiple active result sets.
    ''' The second query's nodeid overwrites the first. If the health table has no row for TS,
    ''' nodeid and BatteryStat become 0 even when a reading was found.
    ''' </summary>
    Public Sub GetReadingAndBatteryStatByTimeStamp(ByVal TS As String, ByRef nodeid As Integer, ByRef reading As Double, ByRef BatteryStat As Integer)
        _logData.Log("enter GetReadingAndBatteryStatByTimeStamp()", MODULE_NAME)

        Dim sqlquery As String = "SELECT Top 1 [index], nodeid, Cast(reading as DECIMAL(6,1)) as Reading from readings_engValue WHERE [Timestamp] = @ts"

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                sqlcmd.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    nodeid = reader(1)
                    reading = reader(2)
                Else
                    nodeid = 0
                    reading = 0
                End If

                reader.Close()
                sqlcmd.Dispose()


                sqlquery = "SELECT Top 1 nodeid, BatteryStatus from WGRWIFINode_status_and_health WHERE [Timestamp] = @ts"
                Dim sqlBatteryStat As New SqlCommand(sqlquery, sqlconn)
                sqlBatteryStat.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim Batteryreader As SqlDataReader = sqlBatteryStat.ExecuteReader()
                If (Batteryreader.Read) Then
                    nodeid = Batteryreader(0)
                    BatteryStat = Batteryreader(1)
                Else
                    nodeid = 0
                    BatteryStat = 0
                End If
                sqlconn.Close()

            End Using


        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit GetReadingAndBatteryStatByTimeStamp()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Unlike the message builders, this rethrows after logging, so callers see database and
    ''' conversion errors. With no matching row, every output is 0.
    ''' </summary>
    Public Sub GetWTRReadingByTimeStamp(ByVal TS As String, ByRef nodeid As Integer, ByRef LowStageCurrent As Double, ByRef HighStageCurrent As Double, ByRef Temperature As Double, ByRef DoorSwitch As Double)
        _logData.Log("enter GetWTRReadingByTimeStamp()", MODULE_NAME)

        Dim sqlquery As String = "SELECT Top 1 nodeid, Reading1,Reading2,Reading5,Reading4 from WTRReadings_EngValue WHERE [Timestamp] = @ts"

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                sqlcmd.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    nodeid = reader(0)
                    LowStageCurrent = reader(1)
                    HighStageCurrent = reader(2)
                    Temperature = reader(3)
                    ' Text equal to "OPEN" becomes 1, and any other text becomes 0. A NULL column
                    ' makes the comparison fail, and that error is rethrown.
                    DoorSwitch = IIf(reader(4) = "OPEN", 1, 0)
                Else
                    nodeid = 0
                    LowStageCurrent = 0
                    HighStageCurrent = 0
                    Temperature = 0
                    DoorSwitch = 0
                End If
                sqlconn.Close()
            End Using


        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Throw ex
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Throw ex
        End Try
        _logData.Log("exit GetWTRReadingByTimeStamp()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Same exact-timestamp lookup as GetWTRReadingByTimeStamp, over WTR2Readings_EngValue columns
    ''' Reading3 to Reading5. Errors are rethrown after logging.
    ''' </summary>
    Public Sub GetWTR2ReadingByTimeStamp(ByVal TS As String, ByRef nodeid As Integer, ByRef InletTemp As Double, ByRef OutletTemp As Double, ByRef DeltaTemp As Double)
        _logData.Log("enter GetWTR2ReadingByTimeStamp()", MODULE_NAME)

        Dim sqlquery As String = "SELECT Top 1 nodeid, Reading3,Reading4,Reading5 from WTR2Readings_EngValue WHERE [Timestamp] = @ts"

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                sqlcmd.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    nodeid = reader(0)
                    InletTemp = reader(1)
                    OutletTemp = reader(2)
                    DeltaTemp = reader(3)
                Else
                    nodeid = 0
                    InletTemp = 0
                    OutletTemp = 0
                    DeltaTemp = 0
                End If
                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Throw ex
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Throw ex
        End Try
        _logData.Log("exit GetWTR2ReadingByTimeStamp()", MODULE_NAME)

    End Sub

    ''' <summary>
    ''' Same pattern over WTRUPSReadings_EngValue. Only Resistance is allowed to be NULL, and it
    ''' becomes 0; a NULL in the other columns throws and is rethrown.
    ''' </summary>
    Public Sub GetWTRUPS_ReadingByTimeStamp(ByVal TS As String, ByRef nodeid As Integer, ByRef ACVoltage As Double, ByRef UPSTemp As Double, ByRef Resistance As Double)
        _logData.Log("enter GetWTRUPS_ReadingByTimeStamp()", MODULE_NAME)

        Dim sqlquery As String = "SELECT Top 1 nodeid, Reading1,Reading2,Reading3 from WTRUPSReadings_EngValue WHERE [Timestamp] = @ts"

        Try
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                sqlcmd.Parameters.AddWithValue("@ts", If(TS, ""))
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    nodeid = reader(0)
                    ACVoltage = reader(1)
                    UPSTemp = reader(2)
                    If (reader(3) Is DBNull.Value) Then
                        Resistance = 0
                    Else
                        Resistance = reader(3)
                    End If
                Else
                    nodeid = 0
                    ACVoltage = 0
                    UPSTemp = 0
                    Resistance = 0
                End If
                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Throw ex
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
            Throw ex
        End Try
        _logData.Log("exit GetWTRUPS_ReadingByTimeStamp()", MODULE_NAME)

    End Sub
    ''' <summary>
    ''' NodeID 0 loads every row and the channel counts; any other value loads only that row.
    ''' </summary>
    Public Sub Initialize(Optional ByVal NodeID As Integer = 0)
        _logData.Log("enter Initialize()", MODULE_NAME)

        Dim sqlquery As String
        ' Once a read of every row has succeeded, every later call returns here without touching
        ' the database, whatever NodeID is passed. Only UpdateNodeSetting_Tripped and
        ' UpdateNodeSetting_SMS clear the flag. A failed or single-node read leaves it False, so
        ' the next call reads again.
        If (ReadDB) Then
            Exit Sub
        End If

        ' A nonzero NodeID appends a where clause on NodeID, so only that row is read and no other
        ' node is touched.
        If (NodeID = 0) Then  'get all nodeID data
            sqlquery = "SELECT NodeID, Description, MinValue, MaxValue, Units, UCL, LCL, SMSAlarm, LCL_Tripped, UCL_Tripped, Excursion_limit,DeviceID,NodeDetail,DeviceType,BATT_Tripped,DeviceDetail FROM NodeSettings"
        Else
            sqlquery = "SELECT NodeID, Description, MinValue, MaxValue, Units, UCL, LCL, SMSAlarm, LCL_Tripped, UCL_Tripped, Excursion_limit,DeviceID,NodeDetail,DeviceType,BATT_Tripped,DeviceDetail FROM NodeSettings where NodeID=" & CStr(NodeID)
        End If
        Try
            Dim NodeID2 As Integer
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()

                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                ' The counts are rebuilt only by a read of every row; a single-node read keeps them.
                If (NodeID = 0) Then ChannelList.Clear() 'clear channel list
                While reader.Read
                    NodeID2 = Convert.ToInt32(reader(0)) 'data is actually node id
                    ' Description, MinValue, MaxValue, Units, UCL, LCL, SMSAlarm and both limit
                    ' flags are assigned without a NULL check. A NULL in any of them throws and
                    ' ends the loop; rows read earlier stay loaded, and ReadDB is not set.
                    Nodes(NodeID2).Description = reader(1)
                    Nodes(NodeID2).MinValue = reader(2)
                    Nodes(NodeID2).MaxValue = reader(3)
                    Nodes(NodeID2).Units = reader(4)
                    Nodes(NodeID2).UCL = reader(5)
                    Nodes(NodeID2).LCL = reader(6)
                    Nodes(NodeID2).SMS_Enabled = reader(7)
                    Nodes(NodeID2).LCL_Tripped = reader(8)
                    Nodes(NodeID2).UCL_Tripped = reader(9)
                    ' A node stays active in memory even if a later reload no longer returns its
                    ' row, because nothing sets this back to False.
                    Nodes(NodeID2).NodeActive = True
                    If (reader(10) Is DBNull.Value) Then
                        Nodes(NodeID2).Excursion_Limit = 0
                    Else
                        Nodes(NodeID2).Excursion_Limit = reader(10)
                    End If

                    If (reader(11) Is DBNull.Value) Then
                        Nodes(NodeID2).DeviceID = NodeID2    'use channel ID
                    Else
                        Nodes(NodeID2).DeviceID = reader(11)
                    End If

                    If (reader(12) Is DBNull.Value) Then
                        Nodes(NodeID2).NodeDetail = ""
                    Else
                        Nodes(NodeID2).NodeDetail = reader(12)
                    End If
                    If (reader(13) Is DBNull.Value) Then
                        Nodes(NodeID2).DeviceType = ""
                    Else
                        Nodes(NodeID2).DeviceType = reader(13)
                    End If
                    If (reader(14) Is DBNull.Value) Then
                        Nodes(NodeID2).Battery_Tripped = False
                    Else
                        Nodes(NodeID2).Battery_Tripped = reader(14)
                    End If

                    'add to channel counter - total channel number
                    If (NodeID = 0) Then
                        ' Counts the rows per DeviceID. For example, rows with DeviceIDs 7, 7 and
                        ' 9 give {7: 2, 9: 1}. A row whose DeviceID fell back to its own NodeID is
                        ' counted under that ID.
                        If (ChannelList.Count > 0 AndAlso ChannelList.ContainsKey(Nodes(NodeID2).DeviceID)) Then
                            ChannelList.Item(Nodes(NodeID2).DeviceID) = ChannelList.Item(Nodes(NodeID2).DeviceID) + 1
                        Else
                            ChannelList.Add(Nodes(NodeID2).DeviceID, 1)
                        End If
                    End If

                    If (reader(15) Is DBNull.Value) Then
                        Nodes(NodeID2).DeviceDetail = ""
                    Else
                        Nodes(NodeID2).DeviceDetail = reader(15)
                    End If
                End While
                ' This is set even when no rows came back, but not after a single-node read, so a
                ' following Initialize(0) still reloads the other nodes.
                ReadDB = (NodeID = 0)
                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit Initialize()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Refreshes only the three tripped flags of every row on each call, ignoring ReadDB. It does
    ''' not touch NodeActive or any other field. The tripped-flag getters call it so they always
    ''' reflect the table, which UpdateNodeSetting_Tripped writes.
    ''' </summary>
    Private Sub GetNodeData()

        _logData.Log("enter GetNodeData()", MODULE_NAME)

        Dim sqlquery As String
        Dim NodeID As Integer

        Try
            sqlquery = "select NodeID, UCL_Tripped, LCL_Tripped,BATT_Tripped  from wgrdata.dbo.Nodesettings"

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()

                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                While reader.Read()
                    NodeID = Convert.ToInt32(reader(0)) 'data is actually node id
                    ' Any nonzero stored value reads as True, so 1 gives True and 0 gives False.
                    ' Only the battery column below has a NULL check.
                    Nodes(NodeID).UCL_Tripped = IIf(reader(1) = 0, False, True)
                    Nodes(NodeID).LCL_Tripped = IIf(reader(2) = 0, False, True)

                    If (reader(3) Is DBNull.Value) Then
                        Nodes(NodeID).Battery_Tripped = False
                    Else
                        Nodes(NodeID).Battery_Tripped = reader(3)
                    End If
                End While
                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit GetNodeData()", MODULE_NAME)

    End Sub

    Private Sub UpdateNodeSetting_Tripped(ByVal NodeID As Integer, ByVal Type As String, ByVal TripData As Boolean)
        _logData.Log("enter UpdateNodeSetting_Tripped()", MODULE_NAME)
        ' Cleared before the write is attempted, so even a failed UPDATE makes the next Initialize
        ' reload from the table.
        ReadDB = False 'force next initialize call to read from the database
        Dim tripped As Integer
        Dim sqlquery As String = ""
        tripped = IIf(TripData, 1, 0)
        Try
            ' Type must be "LCL", "UCL" or "BATT". Any other value leaves sqlquery empty, so
            ' executing the command throws, and the exception is caught and logged.
            If (Type = "LCL") Then
                sqlquery = "Update [NodeSettings] set [LCL_Tripped]=" + Convert.ToString(tripped) + " where [NodeID]=" + Convert.ToString(NodeID)
            ElseIf (Type = "UCL") Then
                sqlquery = "Update [NodeSettings] set [UCL_Tripped]=" + Convert.ToString(tripped) + " where [NodeID]=" + Convert.ToString(NodeID)
            ElseIf (Type = "BATT") Then
                sqlquery = "Update [NodeSettings] set [BATT_Tripped]=" + Convert.ToString(tripped) + " where [NodeID]=" + Convert.ToString(NodeID)
            End If

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                ' The UPDATE returns no row, so the ExecuteScalar result is discarded.
                sqlcmd.ExecuteScalar()
                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit UpdateNodeSetting_Tripped()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Stores the SMS flag as 1 or 0 in the SMSAlarm column and clears ReadDB. SMS_Enabled's setter
    ''' calls it after changing memory.
    ''' </summary>
    Private Sub UpdateNodeSetting_SMS(ByVal NodeID As Integer, ByVal Value As Boolean)
        _logData.Log("enter UpdateNodeSetting_Tripped()", MODULE_NAME)
        ReadDB = False 'force next initialize call to read from the database
        Dim SMS As Integer
        Dim sqlquery As String = ""
        SMS = IIf(Value, 1, 0)
        Try
            sqlquery = "Update [NodeSettings] set [SMSAlarm]=" + Convert.ToString(SMS) + " where [NodeID]=" + Convert.ToString(NodeID)
            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                sqlcmd.ExecuteScalar()
                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try
        _logData.Log("exit UpdateNodeSetting_SMS()", MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Reads the limit state of one node from LastReadings, where the limit columns hold text. An
    ''' empty string means the limit is not crossed, and any other text means it is. When no row
    ''' exists or the query fails, both outputs keep the values the caller passed in.
    ''' </summary>
    Public Sub GetNodeStatus(ByVal NodeID As Integer, ByRef UCLStatus As Boolean, ByRef LCLStatus As Boolean)
        _logData.Log("enter GetNodeStatus()", MODULE_NAME)

        Dim sqlquery As String
        Dim bflag As Boolean = False

        Try
            sqlquery = "SELECT [NodeID],[Above UCL] AS Above_UCL, [Below LCL] AS Below_LCL FROM [LastReadings] where [NodeID]=" & CStr(NodeID) & " ORDER BY [NodeID]"

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    LCLStatus = IIf(reader(2) = "", False, True)
                    UCLStatus = IIf(reader(1) = "", False, True)
                End If

                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetNodeStatus(), Return " & CStr(bflag), MODULE_NAME)

    End Sub

    ''' <summary>
    ''' Same text-to-flag rule as GetNodeStatus, over WTRLastReadings for the columns with suffixes
    ''' 4 and 5. The outputs are unchanged when no row is found.
    ''' </summary>
    Public Sub GetWTRNodeStatus(ByVal NodeID As Integer, ByRef UCLStatus4 As Boolean, ByRef LCLStatus4 As Boolean, ByRef UCLStatus5 As Boolean, ByRef LCLStatus5 As Boolean)
        _logData.Log("enter GetWTRNodeStatus()", MODULE_NAME)

        Dim sqlquery As String
        Dim bflag As Boolean = False

        Try
            sqlquery = "SELECT [NodeID],Above_UCL4, Below_LCL4,Above_UCL5, Below_LCL5 FROM [WTRLastReadings] where [NodeID]=" & CStr(NodeID)

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then
                    LCLStatus4 = IIf(reader(2) = "", False, True)
                    UCLStatus4 = IIf(reader(1) = "", False, True)

                    LCLStatus5 = IIf(reader(4) = "", False, True)
                    UCLStatus5 = IIf(reader(3) = "", False, True)
                End If

                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetWTRNodeStatus(), Return " & CStr(bflag), MODULE_NAME)

    End Sub

    ''' <summary>
    ''' Same rule over WTR2LastReadings, for the column pairs with suffixes 3, 4 and 5. Each pair
    ''' fills its matching UCL and LCL outputs.
    ''' </summary>
    Public Sub GetWTR2NodeStatus(ByVal NodeID As Integer, ByRef UCLStatus3 As Boolean, ByRef LCLStatus3 As Boolean, ByRef UCLStatus4 As Boolean, ByRef LCLStatus4 As Boolean, ByRef UCLStatus5 As Boolean, ByRef LCLStatus5 As Boolean)
        _logData.Log("enter GetWTR2NodeStatus()", MODULE_NAME)

        Dim sqlquery As String
        Dim bflag As Boolean = False

        Try
            sqlquery = "SELECT [NodeID],Above_UCL3, Below_LCL3, Above_UCL4, Below_LCL4,Above_UCL5, Below_LCL5 FROM [WTR2LastReadings] where [NodeID]=" & CStr(NodeID)

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then

                    UCLStatus3 = IIf(reader(1) = "", False, True)
                    LCLStatus3 = IIf(reader(2) = "", False, True)

                    UCLStatus4 = IIf(reader(3) = "", False, True)
                    LCLStatus4 = IIf(reader(4) = "", False, True)

                    UCLStatus5 = IIf(reader(5) = "", False, True)
                    LCLStatus5 = IIf(reader(6) = "", False, True)
                End If

                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetWTR2NodeStatus(), Return " & CStr(bflag), MODULE_NAME)
    End Sub

    ''' <summary>
    ''' Same rule over WTRUPSLastReadings, for the column pairs with suffixes 1, 2 and 3. The
    ''' outputs are unchanged when no row is found.
    ''' </summary>
    Public Sub GetWTRUPS_NodeStatus(ByVal NodeID As Integer, ByRef UCLStatus1 As Boolean, ByRef LCLStatus1 As Boolean, ByRef UCLStatus2 As Boolean, ByRef LCLStatus2 As Boolean, ByRef UCLStatus3 As Boolean, ByRef LCLStatus3 As Boolean)
        _logData.Log("enter GetWTRUPS_NodeStatus()", MODULE_NAME)

        Dim sqlquery As String
        Dim bflag As Boolean = False

        Try
            sqlquery = "SELECT [NodeID],Above_UCL1, Below_LCL1, Above_UCL2, Below_LCL2,Above_UCL3, Below_LCL3 FROM [WTRUPSLastReadings] where [NodeID]=" & CStr(NodeID)

            Using sqlconn = New SqlConnection(ConnectionString)
                sqlconn.Open()
                Dim sqlcmd As New SqlCommand(sqlquery, sqlconn)
                Dim reader As SqlDataReader = sqlcmd.ExecuteReader()
                If (reader.Read) Then

                    UCLStatus1 = IIf(reader(1) = "", False, True)
                    LCLStatus1 = IIf(reader(2) = "", False, True)

                    UCLStatus2 = IIf(reader(3) = "", False, True)
                    LCLStatus2 = IIf(reader(4) = "", False, True)

                    UCLStatus3 = IIf(reader(5) = "", False, True)
                    LCLStatus3 = IIf(reader(6) = "", False, True)
                End If

                sqlconn.Close()
            End Using

        Catch ex As SqlException
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)

        Catch ex As Exception
            _logData.Log(ex.Message, MODULE_NAME, clsLog._logLevelType.loglevel_error)
        End Try

        _logData.Log("exit GetWTRUPS_NodeStatus(), Return " & CStr(bflag), MODULE_NAME)

    End Sub
    ''' <summary>
    ''' The argument is looked up as a DeviceID key in ChannelList and widened from Integer to Long.
    ''' It returns 0 for an unknown device and whenever no full load has succeeded. For example,
    ''' after loading rows with DeviceIDs 7, 7 and 9, passing 7 returns 2.
    ''' </summary>
    Public Function GetChannelCountForNode(ByVal NodeID As Integer) As Integer
        If (ChannelList.Count = 0) Then
            Return 0
        Else
            If ChannelList.ContainsKey(NodeID) Then
                Return ChannelList.Item(NodeID)
            Else
                Return 0
            End If
        End If


    End Function

    Public Sub New()

        ' If this first load fails, ReadDB stays False, so the first property getter that calls
        ' Initialize tries again.
        Initialize(0) 'get node description from the database
    End Sub
End Class
