' Stand-ins for the hosts the service talks to, on 127.0.0.1 only, each keeping what it gets in
' files under one run folder:
'   Hosts.exe smtp PORT RUN     the mail server: each message whole in RUN/mail/NNNN.eml
'   Hosts.exe web PORT RUN      the web SMS gateway and the TALVITRA web service (also as proxy)
'   Hosts.exe modem RUN COMPORT the GSM modem, on standard input and output (socat's pty)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Hosts

    Sub Main(ByVal args() As String)
        Select Case args(0)
            Case "smtp" : Smtp.Serve(CInt(args(1)), args(2))
            Case "web" : Web.Serve(CInt(args(1)), args(2))
            Case "modem" : Modem.Serve(args(1), args(2))
        End Select
    End Sub

    ''' <summary>
    ''' Takes connections on 127.0.0.1:Port, each talked to by Talk on a thread of its own.
    ''' </summary>
    Public Sub Listen(ByVal Port As Integer, ByVal Name As String, ByVal Talk As Action(Of TcpClient))
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine(Name & " stand-in on 127.0.0.1:" & Port)
        Do
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Session As New Thread(Sub() Talk(Client))
            Session.IsBackground = True
            Session.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Appends Text to RUN/Name, making the folder as needed.
    ''' </summary>
    Public Sub Record(ByVal Run As String, ByVal Name As String, ByVal Text As String)
        Dim FilePath As String = Path.Combine(Run, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        SyncLock GetType(Hosts)
            File.AppendAllText(FilePath, Text)
        End SyncLock
    End Sub

End Module
