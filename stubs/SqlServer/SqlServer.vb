' Stand-in for SQL Server Express, instance SQLEXPRESS, on this machine: answers the SQL Server
' Browser (SSRP) on UDP 127.0.0.1:1434 and speaks TDS on a TCP port of 127.0.0.1, handing each
' statement to SQLite (Mono.Data.Sqlite over Debian's libsqlite3) in one database file.
' Usage: mono SqlServer.exe PORT DATABASE_FILE SCHEMA_FILE (the schema runs when the file is new).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mono.Data.Sqlite

Module SqlServer

    Private Database As SqliteConnection

    Sub Main(ByVal args() As String)
        Dim Port As Integer = CInt(args(0))
        Dim IsNew As Boolean = Not File.Exists(args(1))
        Database = New SqliteConnection("Data Source=" & args(1))
        Database.Open()
        If IsNew Then
            For Each Batch As String In RegularExpressions.Regex.Split(File.ReadAllText(args(2)), "^\s*GO\s*$", RegularExpressions.RegexOptions.Multiline Or RegularExpressions.RegexOptions.IgnoreCase)
                If Batch.Trim() <> "" Then
                    Using Command As New SqliteCommand(TSql.Translate(Batch), Database)
                        Command.ExecuteNonQuery()
                    End Using
                End If
            Next
        End If
        Dim Browser As New Thread(Sub() AnswerBrowser(Port))
        Browser.IsBackground = True
        Browser.Start()
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine("SQLEXPRESS stand-in on 127.0.0.1:" & Port & ", database " & args(1))
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Session As New Thread(Sub() Serve(Client))
            Session.IsBackground = True
            Session.Start()
        Loop
    End Sub

    ''' <summary>
    ''' SSRP: a CLNT_UCAST_INST (or broadcast) request gets SVR_RESP naming the TCP port.
    ''' </summary>
    Private Sub AnswerBrowser(ByVal Port As Integer)
        Using Udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
            Do
                Dim From As New IPEndPoint(IPAddress.Any, 0)
                Dim Request() As Byte = Udp.Receive(From)
                ' Any request of type 2 to 4 is answered with this one instance, whatever instance
                ' name a CLNT_UCAST_INST request carries, and with a fixed version; the SQL Server
                ' Browser answers such a request only for an instance it actually has.
                If Request.Length = 0 OrElse Request(0) < 2 OrElse Request(0) > 4 Then Continue Do
                Dim Text() As Byte = Encoding.ASCII.GetBytes("ServerName;" & Dns.GetHostName() & ";InstanceName;SQLEXPRESS;IsClustered;No;Version;15.0.2000.5;tcp;" & Port & ";;")
                Dim Reply(Text.Length + 2) As Byte
                Reply(0) = 5
                BitConverter.GetBytes(CUShort(Text.Length)).CopyTo(Reply, 1)
                Text.CopyTo(Reply, 3)
                Udp.Send(Reply, Reply.Length, From)
            Loop
        End Using
    End Sub

    Private Sub Serve(ByVal Client As TcpClient)
        Try
            Using Client
                Dim Stream As NetworkStream = Client.GetStream()
                Do
                    Dim Kind As Byte
                    Dim Message() As Byte = Tds.ReadMessage(Stream, Kind)
                    If Message Is Nothing Then Exit Do
                    Dim Reply As New Tds.Tokens
                    Select Case Kind
                        Case Tds.PRELOGIN
                            Reply.PreLoginReply()
                        Case Tds.LOGIN7, Tds.SSPI
                            ' Every login is accepted with no check of user, password or SSPI
                            ' token, whereas SQL Server authenticates each login and can refuse
                            ' it.
                            Reply.LoginReply()
                        Case Tds.SQLBATCH
                            Run(Tds.BatchText(Message), Nothing, Reply, False)
                        Case Tds.RPC
                            Dim Parameters As New List(Of SqliteParameter)
                            Dim Statement As String = Tds.ReadRpc(Message, Parameters)
                            Run(Statement, Parameters, Reply, True)
                        Case Tds.ATTENTION
                            Reply.Done(Tds.DONE_ATTN, 0, Tds.DONE)
                    End Select
                    Tds.WriteMessage(Stream, Reply.ToArray())
                Loop
            End Using
        Catch ex As IOException
            ' the client went away
        End Try
    End Sub

    ''' <summary>
    ''' Runs one batch or sp_executesql call and puts its result sets, row counts or error into Reply.
    ''' </summary>
    Private Sub Run(ByVal Statement As String, ByVal Parameters As List(Of SqliteParameter), ByVal Reply As Tds.Tokens, ByVal InProc As Boolean)
        Dim DoneToken As Byte = If(InProc, Tds.DONEINPROC, Tds.DONE)
        SyncLock Database
            Try
                Using Command As New SqliteCommand(TSql.Translate(Statement), Database)
                    If Parameters IsNot Nothing Then Command.Parameters.AddRange(Parameters.ToArray())
                    Using Reader As SqliteDataReader = Command.ExecuteReader()
                        Do
                            If Reader.FieldCount > 0 Then
                                Dim Rows As New List(Of Object())
                                While Reader.Read()
                                    Dim Row(Reader.FieldCount - 1) As Object
                                    For i As Integer = 0 To Reader.FieldCount - 1
                                        Row(i) = Tds.ColumnValue(Reader, i)
                                    Next
                                    Rows.Add(Row)
                                End While
                                Reply.ResultSet(Reader, Rows)
                                Reply.Done(Tds.DONE_COUNT Or Tds.DONE_MORE, Rows.Count, DoneToken)
                            Else
                                Reply.Done(Tds.DONE_COUNT Or Tds.DONE_MORE, Math.Max(Reader.RecordsAffected, 0), DoneToken)
                            End If
                        Loop While Reader.NextResult()
                    End Using
                End Using
            Catch ex As Exception
                Reply.ErrorMessage(ex.Message)
                Reply.Done(Tds.DONE_ERROR Or Tds.DONE_MORE, 0, DoneToken)
            End Try
        End SyncLock
        If InProc Then Reply.ReturnStatus(0)
        Reply.Done(0, 0, If(InProc, Tds.DONEPROC, Tds.DONE))
    End Sub

End Module
