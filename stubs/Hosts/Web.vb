' Stand-in for the web SMS gateway (TxTNotifyService: RPC/encoded SOAP sendSMS and sendEmail) and
' the TALVITRA web service (GetSMSCommand), on one HTTP port of 127.0.0.1 that also takes requests
' made to it as an HTTP proxy. Each SMS or e-mail sent is appended to RUN/web/sent.log with the
' user name it came with; the commands queued for a site, one a line in RUN/web/commands/SITEID,
' are handed out by GetSMSCommand ";"-separated and then removed.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml

''' <summary>
''' Answers each HTTP request on a connection with a SOAP reply built by Answer, which picks the
''' operation by the Body's first element; the body is read by Content-Length or by chunks, and any
''' exception becomes a SOAP fault sent with status 500.
''' </summary>
Module Web

    Private Const SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Public Sub Serve(ByVal Port As Integer, ByVal Run As String)
        Listen(Port, "Web", Sub(Client) Talk(Client, Run))
    End Sub

    Private Function ReadLine(ByVal Stream As Stream) As String
        Dim Line As New StringBuilder
        Do
            Dim c As Integer = Stream.ReadByte()
            If c < 0 Then Return If(Line.Length = 0, Nothing, Line.ToString())
            If c = 10 Then Return Line.ToString().TrimEnd(ChrW(13))
            Line.Append(ChrW(c))
        Loop
    End Function

    Private Sub Talk(ByVal Client As TcpClient, ByVal Run As String)
        Using Client
            Dim Stream As NetworkStream = Client.GetStream()
            Do
                Dim RequestLine As String = ReadLine(Stream)
                ' The request line is never parsed, so method and target, absolute proxy-form URLs
                ' included, are ignored and the request is answered here, where a real HTTP proxy
                ' would forward it to the named host.
                If String.IsNullOrEmpty(RequestLine) Then Exit Do
                Dim Length As Integer = 0, Chunked As Boolean = False
                Do
                    Dim Header As String = ReadLine(Stream)
                    If String.IsNullOrEmpty(Header) Then Exit Do
                    Dim Name As String = Header.Split(":"c)(0).Trim().ToLowerInvariant()
                    Dim Value As String = Header.Substring(Header.IndexOf(":"c) + 1).Trim()
                    If Name = "content-length" Then Length = CInt(Value)
                    If Name = "transfer-encoding" AndAlso Value.ToLowerInvariant().Contains("chunked") Then Chunked = True
                    ' Every Expect value gets 100 Continue, whereas an HTTP/1.1 server answers 417
                    ' to an expectation it does not support.
                    If Name = "expect" Then
                        Dim Continue100() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                        Stream.Write(Continue100, 0, Continue100.Length)
                    End If
                Loop
                Dim Body As New MemoryStream
                If Chunked Then
                    Do
                        Dim Size As Integer = Convert.ToInt32(ReadLine(Stream).Split(";"c)(0), 16)
                        If Size > 0 Then Body.Write(ReadBytes(Stream, Size), 0, Size)
                        ' After the zero-size chunk only one line is read, so trailer fields,
                        ' which HTTP/1.1 allows there, are left in the stream and read as the next
                        ' request line.
                        ReadLine(Stream)
                        If Size = 0 Then Exit Do
                    Loop
                Else
                    Body.Write(ReadBytes(Stream, Length), 0, Length)
                End If
                Dim Status As String = "200 OK", Reply As String
                Try
                    Body.Position = 0
                    Reply = Answer(Body, Run)
                Catch ex As Exception
                    Status = "500 Internal Server Error"
                    Reply = Fault(ex.Message)
                End Try
                Dim Bytes() As Byte = Encoding.UTF8.GetBytes(Reply)
                Dim Head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf & "Content-Length: " & Bytes.Length & vbCrLf & vbCrLf)
                Stream.Write(Head, 0, Head.Length)
                Stream.Write(Bytes, 0, Bytes.Length)
            Loop
        End Using
    End Sub

    Private Function ReadBytes(ByVal Stream As Stream, ByVal Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte, Got As Integer = 0
        While Got < Count
            Dim n As Integer = Stream.Read(Buffer, Got, Count - Got)
            If n = 0 Then Throw New EndOfStreamException()
            Got += n
        End While
        Return Buffer
    End Function

    ''' <summary>
    ''' Answers one SOAP call by the name of the Body's first element.
    ''' </summary>
    Private Function Answer(ByVal Request As Stream, ByVal Run As String) As String
        Dim Envelope As New XmlDocument
        Envelope.Load(Request)
        Dim Names As New XmlNamespaceManager(Envelope.NameTable)
        Names.AddNamespace("soap", SOAP)
        Dim Operation As XmlElement = CType(Envelope.SelectSingleNode("/soap:Envelope/soap:Body/*[1]", Names), XmlElement)
        Dim Part = Function(Name As String) If(Operation.SelectSingleNode("*[local-name()='" & Name & "']")?.InnerText, "")
        Select Case Operation.LocalName
            Case "GetSMSCommand"
                Dim Queue As String = Path.Combine(Run, "web", "commands", Part("SiteID"))
                Dim Commands As String = ""
                SyncLock GetType(Web)
                    If File.Exists(Queue) Then
                        Commands = String.Join(";", File.ReadAllLines(Queue).Where(Function(l) l.Trim() <> ""))
                        File.Delete(Queue)
                    End If
                End SyncLock
                Return Wrap("<GetSMSCommandResponse xmlns=""http://JalviNix/TALVITRAWebService/""><GetSMSCommandResult>" & SecurityElement(Commands) & "</GetSMSCommandResult></GetSMSCommandResponse>", "")
            Case "sendSMS", "sendEmail"
                Dim Header As XmlNode = Envelope.SelectSingleNode("/soap:Envelope/soap:Header", Names)
                Dim User As String = If(Header?.SelectSingleNode("*[local-name()='Username']")?.InnerText, "")
                Dim Password As String = If(Header?.SelectSingleNode("*[local-name()='Password']")?.InnerText, "")
                Dim Code As Integer = 0, Message As String = "Message accepted"
                If User = "" OrElse Password = "" Then
                    Code = 401
                    Message = "Username and Password header elements are required"
                Else
                    Record(Run, Path.Combine("web", "sent.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " user=" & User & " " & Operation.LocalName &
                        " nickname=" & Part("nickname") & " destination=" & Part("destination") & " subject=" & Part("subject") & vbLf & Part("message") & vbLf & "." & vbLf)
                End If
                Return Wrap("<" & Operation.LocalName & "Response><" & Operation.LocalName & "Return xsi:type=""r:Reply"" xmlns:r=""urn:bean.notify.soap.primemessage.com"">" &
                    "<returnCode xsi:type=""xsd:int"">" & Code & "</returnCode><message xsi:type=""xsd:string"">" & Message & "</message>" &
                    "<smsMessageId xsi:nil=""true""/><emailMessageId xsi:nil=""true""/></" & Operation.LocalName & "Return></" & Operation.LocalName & "Response>",
                    " soap:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""")
        End Select
        Throw New NotSupportedException(Operation.LocalName & " is not served")
    End Function

    Private Function SecurityElement(ByVal Text As String) As String
        Return System.Security.SecurityElement.Escape(Text)
    End Function

    Private Function Wrap(ByVal Body As String, ByVal BodyAttributes As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & SOAP & """ xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
            "<soap:Body" & BodyAttributes & ">" & Body & "</soap:Body></soap:Envelope>"
    End Function

    Private Function Fault(ByVal Message As String) As String
        Return Wrap("<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & SecurityElement(Message) & "</faultstring></soap:Fault>", "")
    End Function

End Module
