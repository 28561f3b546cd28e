' Moves short messages between the site and its recipients over three channels: an AT-command GSM
' modem on a serial port, a web service that hands out queued commands plus a gateway that sends
' SMS and email, and plain SMTP mail. ParseSMS and Parse_WEBSMS both fill a fixed 101-slot
' SMSMessage array and report through MsgCount how many slots hold data, so callers must read only
' that many. The serial methods open and close the port on every call, taking its name from
' SiteSettingsClass.ComPort, and first switch the modem to text mode. The send methods log
' failures rather than throw them, while in ParseSMS a port that cannot be opened propagates to
' the caller.
Imports System.Xml.XPath
Imports System.IO.Ports
Imports TextLogger

Public Class SMSInterfaceClass

    ''' <summary>
    ''' AT+CMGF=1 puts the modem in text mode, so messages are listed and sent as readable text;
    ''' ParseSMS and Write_SMS both send it before anything else.
    ''' </summary>
    Const SMS_Set_Text_Mode As String = _
        "AT+CMGF=1" & vbCr

    ''' <summary>
    ''' Only a prefix: Write_SMS appends the quoted destination number and vbCr, after which the
    ''' modem takes the body ended by Ctrl-Z.
    ''' </summary>
    Const SMS_Send_Msg As String = "AT+CMGS="
    Const SMS_Notification_Mode As String = "AT+CNMI=2,0" & vbCr
    ''' <summary>
    ''' Selects the phone memory "ME" for reading, writing and receiving, so the list and delete
    ''' commands in ParseSMS work on the same store.
    ''' </summary>
    Const SMS_Memory_Location As String = "AT+CPMS=""ME"",""ME"",""ME""" & vbCr

    ''' <summary>
    ''' In text mode the modem answers with one "+CMGL:" header line per message, each followed by
    ''' the message text on the next line.
    ''' </summary>
    Const SMS_List_Msgs As String = _
        "AT+CMGL" & vbCr

    ''' <summary>
    ''' Followed by a message's index, deletes that one message from the store.
    ''' </summary>
    Const SMS_del_msg As String = _
        "AT+CMGD="

    Const MODULE_NAME As String = "SMSInterfaceClass"

    ''' <summary>
    ''' One parsed message. From the modem, every field comes from a +CMGL header and the line after
    ''' it; Parse_WEBSMS sets only Phonenum, Timestamp and Payload and leaves the rest Nothing.
    ''' </summary>
    Structure SMSMessage
        Public Header As String
        Public Status As String
        Public Phonenum As String
        Public Misc As String
        Public Timestamp As String
        Public Payload As String

    End Structure

    ''' <summary>
    ''' Lists the modem's stored messages, returns them, then sends a delete for each one returned.
    ''' MsgCount receives the number of slots filled, and SiteSettings supplies the port name.
    ''' </summary>
    Public Function ParseSMS(ByRef MsgCount As Integer, ByRef SiteSettings As SiteSettingsClass) As SMSMessage()
        _logData.Log("Enter ParseSMS();", MODULE_NAME, clsLog._logLevelType.enmDebug)

        Dim index As Integer 'temp variable
        Const MaxSize As Integer = 100
        ' MaxSize 100 declares bounds 0 to 100, so 101 slots. The <= MaxSize test below lets the
        ' last one fill, and any later headers are read but dropped, and therefore not deleted.
        Dim SMSEntry(MaxSize) As SMSInterfaceClass.SMSMessage
        Dim SMSEntrcnt As Integer = 0
        index = 0


        ' The port is opened at 2400 baud with no parity and 8 data bits. The Using closes it only
        ' after the deletes in the catch have been written.
        Using SerialPort As SerialPort = My.Computer.Ports.OpenSerialPort(SiteSettings.ComPort, 2400, Parity.None, 8)

            Try
                SerialPort.WriteLine(SMS_Set_Text_Mode)
                SerialPort.WriteLine(SMS_Notification_Mode)
                SerialPort.WriteLine(SMS_Memory_Location)
                ' The four setup commands are written back to back without reading their replies.
                ' Any reply lines are read by the loop below and ignored, since they do not start
                ' with +CMGL:.
                SerialPort.WriteLine(SMS_List_Msgs)
                ' The loop has no exit of its own. A 250 ms gap raises TimeoutException, and the
                ' catch is the normal way out. So the delete of the messages taken runs at the end
                ' of every call.
                SerialPort.ReadTimeout = 250
                Dim sms() As String
                While (1)
                    Dim tmp As String = SerialPort.ReadLine()
                    If Left(tmp, 6) = "+CMGL:" Then
                        sms = Split(tmp, ",")
                        ' A header needs at least five comma fields. For +CMGL: 3,"REC
                        ' READ","abc",,"xyz", Header is "+CMGL: 3", Status keeps its quotes and
                        ' Misc is empty.
                        If sms.Length >= 5 AndAlso SMSEntrcnt <= MaxSize Then
                            With SMSEntry(SMSEntrcnt)
                                .Header = sms(0)
                                .Status = sms(1)
                                ' Mid(s, 2, Len(s) - 2) drops the first and last character, which
                                ' strips the quotes: "abc" with its quotes has length 5 and gives
                                ' abc. A field shorter than two characters makes the length
                                ' negative, so Mid throws and the loop ends through the catch.
                                .Phonenum = Mid(sms(2), 2, Len(sms(2)) - 2)
                                .Misc = sms(3)
                                .Timestamp = Mid(sms(4), 2, Len(sms(4)) - 2)
                                ' The body is taken as the single line after the header. Further
                                ' lines of a multi-line body are read next and skipped, unless one
                                ' of them starts with +CMGL:.
                                .Payload = SerialPort.ReadLine()
                                SMSEntrcnt = SMSEntrcnt + 1

                            End With
                        End If
                    End If

                End While


            Catch

                ' Each message taken is deleted by the index in its header ("+CMGL: 3"), so one
                ' listed but not taken stays in the store.
                For i As Integer = 0 To SMSEntrcnt - 1
                    ' Mid from character 7 skips the six characters of "+CMGL:", so "+CMGL: 3"
                    ' leaves " 3". Trim turns it into "3", and assigning it converts it to the
                    ' Integer 3.
                    index = Trim(Mid(SMSEntry(i).Header, 7))
                    _logData.Log(SMS_del_msg & index, MODULE_NAME, clsLog._logLevelType.enmError)
                    SerialPort.WriteLine(SMS_del_msg & index & vbCr)
                Next
            End Try
        End Using
        ' Set only after the port work, so if opening the port throws, MsgCount keeps the value
        ' the caller passed.
        MsgCount = SMSEntrcnt


        _logData.Log("Exit ParseSMS();", MODULE_NAME, clsLog._logLevelType.enmDebug)
        Return SMSEntry
    End Function


    ''' <summary>
    ''' Sends one text message through the modem. The number goes in quotes after AT+CMGS=, then the
    ''' body is written followed by Ctrl-Z (Chr 26), which in text mode ends the message and starts
    ''' the send.
    ''' </summary>
    Public Sub Write_SMS(ByVal Msg As String, ByVal destination_phonenum As String, ByVal SiteSettings As SiteSettingsClass)
        _logData.Log("Enter Write_SMS() for " & destination_phonenum, MODULE_NAME, clsLog._logLevelType.enmDebug)


        Try
            Using SerialPort As SerialPort = My.Computer.Ports.OpenSerialPort(SiteSettings.ComPort, 2400, Parity.None, 8)

                SerialPort.WriteLine(SMS_Set_Text_Mode)

                SerialPort.WriteLine(SMS_Send_Msg & """" & destination_phonenum & """" & vbCr)
                SerialPort.WriteLine(Msg & vbCr & Chr(26))
                _logData.Log(Msg, MODULE_NAME, clsLog._logLevelType.enmDebug)

            End Using


            ' Runs after the port has closed and holds the caller 1.5 seconds, so back-to-back
            ' successful calls are spaced at least that far apart. It is skipped when any step
            ' above throws.
            System.Threading.Thread.Sleep(1500)
        Catch ex As Exception
            _logData.Log("Error in Write_SMS:" & ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)

        End Try
        _logData.Log("Exit Write_SMS()", MODULE_NAME, clsLog._logLevelType.enmDebug)

    End Sub

    ''' <summary>
    ''' Commands come back separated by ";", and each one is split on "?". For "a?b?c,d",
    ''' PhoneAndHours is {"c","d"}, which gives Phonenum "c" and Payload "?b?d". A command
    ''' containing "??" first adds an extra entry with the fixed payload "[?][?]?".
    ''' </summary>
    Public Function Parse_WEBSMS(ByRef MsgCount As Integer, ByRef SiteSettings As SiteSettingsClass) As SMSMessage()
        _logData.Log("Enter ParseSMS();", MODULE_NAME, clsLog._logLevelType.enmDebug)


        Const MaxSize As Integer = 100
        Dim SMSEntry(MaxSize) As SMSInterfaceClass.SMSMessage
        Dim SMSEntrcnt As Integer = 0

        Dim m_webService As New TALVITRAWebService.Service

        ' When Proxy is set, service calls go through a WebProxy at ProxyString that bypasses
        ' local addresses.
        If Proxy Then
            ProxyObject = New System.Net.WebProxy(ProxyString, True)
            m_webService.Proxy = ProxyObject

        End If

        ' The check only logs and tries ReconnectNetwork. The web call below is attempted either
        ' way, and a failure there lands in the catch.
        If My.Computer.Network.IsAvailable Then
            _logData.Log("Network connection is OK", MODULE_NAME, clsLog._logLevelType.enmDebug)
        Else
            _logData.Log("Network connection is BAD. Try to Recconnect.", MODULE_NAME, clsLog._logLevelType.enmDebug)

            Call ReconnectNetwork()

        End If

        Try


            Dim strCommands As String = m_webService.GetSMSCommand(SiteID, "")
            _logData.Log("GetCommand() = " & strCommands, MODULE_NAME, clsLog._logLevelType.enmDebug)
            ' An empty reply leaves the array empty and MsgCount at 0.
            If strCommands <> "" Then
                Dim Commands() As String = strCommands.Split(";")
                Dim Fields() As String
                Dim i As Integer = 0
                ' This value is replaced at the end by the number of entries filled, which can
                ' differ from the number of commands.
                MsgCount = Commands.Length
                For i = 0 To Commands.Length - 1
                    ' input should be in the format [][]/ Test Message/909/0/1
                    '[Parameters][Command][.Net Command][Email Address][Phone Number]/[message]
                    '/ Test Message/909/0/1 is the SMS message that needs to be sent
                    Fields = Commands(i).Split("?")
                    ' Fields(2) must exist, so a command needs at least two "?". A command with
                    ' fewer stops the loop, and the commands after it are not parsed.
                    If Fields.Length > 2 Then
                        Dim PhoneAndHours() As String
                        PhoneAndHours = Fields(2).Split(",")
                        ' For "a??c,d", the split gives {"a","","c,d"}. This block adds Phonenum
                        ' "c" with the fixed payload; then, because Fields(1) is empty, the test
                        ' below takes Exit For and no later command is parsed.
                        If Commands(i).Contains("??") AndAlso SMSEntrcnt <= MaxSize Then
                            With SMSEntry(SMSEntrcnt)
                                .Phonenum = Trim(PhoneAndHours(0))
                                ' Now is a Date, and assigning it to the String field formats it
                                ' with the current culture.
                                .Timestamp = Now
                                .Payload = "[?][?]?"

                            End With
                            SMSEntrcnt = SMSEntrcnt + 1

                        End If
                        ' Needs a non-empty Fields(1) and a comma in Fields(2). If either is
                        ' missing, parsing stops for all remaining commands, not only this one.
                        If Fields(1) <> "" AndAlso PhoneAndHours.Length > 1 AndAlso SMSEntrcnt <= MaxSize Then
                            With SMSEntry(SMSEntrcnt)
                                .Phonenum = Trim(PhoneAndHours(0))
                                .Timestamp = Now
                                .Payload = "?" & Fields(1) & "?" & PhoneAndHours(1)

                            End With
                            SMSEntrcnt = SMSEntrcnt + 1

                        Else
                            Exit For
                        End If

                    Else
                        Exit For
                    End If
                Next

            End If
        Catch ex As Exception

            ' Entries filled before an exception are kept, and MsgCount below still counts them.
            _logData.LogException(ex, clsLog._logLevelType.enmError)

        End Try
        _logData.Log("End OnTimedEvent()", MODULE_NAME, clsLog._logLevelType.enmDebug)


        MsgCount = SMSEntrcnt
        _logData.Log("Exit ParseSMS();", MODULE_NAME, clsLog._logLevelType.enmDebug)
        Return SMSEntry
    End Function

    ''' <summary>
    ''' If the registry key is missing, OpenSubKey returns Nothing and the outer catch logs the
    ''' error, so nothing is sent. A missing or empty value falls back to the default code. The
    ''' gateway's user name and password are the key's SMS_Username and SMS_Password.
    ''' </summary>
    Public Sub Write_WEBSMS(ByVal Msg As String, ByVal destination_phonenum As String, Optional ByVal Destination_Email As String = "")
        _logData.Log("Enter Write_WEBSMS() for " & destination_phonenum, MODULE_NAME, clsLog._logLevelType.enmDebug)
        Try

            Dim SMS_Code As String
            Dim SMS_CodeRegKey As Microsoft.Win32.RegistryKey = _
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Cypress", False)
            SMS_Code = SMS_CodeRegKey.GetValue("SMS_Code")
            If SMS_Code = "" Then SMS_Code = "YOUR_SMS_CODE" ' default


            Dim ws As New net.pmgateway.TxTNotifyServiceServiceWse
            ws.Username = SMS_CodeRegKey.GetValue("SMS_Username", "")
            ws.Password = SMS_CodeRegKey.GetValue("SMS_Password", "")
            SMS_CodeRegKey.Close()
            Dim result As net.pmgateway.Reply = Nothing
            ' The SMS and the email each have their own Try, so a failed SMS does not stop the
            ' email and a failed email does not stop the SMS.
            Try
                If destination_phonenum <> "" Then

                    result = ws.sendSMS(SMS_Code, destination_phonenum, Msg)
                Else
                    _logData.Log("Phone number is missing.", MODULE_NAME, clsLog._logLevelType.enmError)
                End If
            Catch ex As Exception

                _logData.Log("Error:" & ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)
            End Try

            Try
                If Destination_Email <> "" Then

                    ' The email is sent whether or not a phone number was given, always with the
                    ' same fixed subject, and its reply is not inspected.
                    ws.sendEmail(SMS_Code, Destination_Email, "Example Monitoring", Msg)
                Else
                    _logData.Log("Email is missing.", MODULE_NAME, clsLog._logLevelType.enmError)
                End If
            Catch ex As Exception

                _logData.Log("Error:" & ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)
            End Try

            ' result stays Nothing when no number was given or sendSMS threw, so the return code
            ' is checked only after a reply. A returnCode of 0 is logged as success, and any other
            ' code is logged as an error with its message.
            If result IsNot Nothing Then
                If result.returnCode = 0 Then
                    _logData.Log("result.returnCode=0", MODULE_NAME, clsLog._logLevelType.enmDebug)
                Else
                    _logData.Log("Error in Write_SMS result.returnCode=" & result.returnCode & ";" & result.message, MODULE_NAME, clsLog._logLevelType.enmError)


                End If
            End If

        Catch ex As Exception

            _logData.Log("Error:" & ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)
        End Try


        _logData.Log("Exit Write_SMS()", MODULE_NAME, clsLog._logLevelType.enmDebug)

    End Sub
    ''' <summary>
    ''' Mails msg to one address with the site name as subject, using the SMTP server and port from
    ''' SiteSettings.
    ''' </summary>
    Public Sub Write_SMTPEmail(ByVal msg As String, ByVal Email As String, ByRef SiteSettings As SiteSettingsClass)

        _logData.Log("Enter Write_SMTPEmail() for " & Email, MODULE_NAME, clsLog._logLevelType.enmDebug)

        Try


            Dim Sender As New System.Net.Mail.MailAddress("support@company.example", "Example Alerts")
            ' MailAddress throws on an empty or malformed address; the catch logs the error and
            ' nothing is sent.
            Dim Receiver As New System.Net.Mail.MailAddress(Email)

            Using MailMsg As New System.Net.Mail.MailMessage(Sender, Receiver)

                MailMsg.Body = msg
                MailMsg.Subject = SiteSettings.SiteName

                Using SmtpMail As New System.Net.Mail.SmtpClient(SiteSettings.SMTPServer, SiteSettings.SMTPPort)

                    ' Credentials are set only when user ID, password and domain are all
                    ' non-empty; with any one of them blank, the client sends with its default
                    ' settings. And evaluates all three reads, and each read runs
                    ' SiteSettingsClass.Initialize again.
                    If Not SiteSettings.SMTPUserID = "" And Not SiteSettings.SMTPUserPwd = "" And Not SiteSettings.SMTPDomain = "" Then
                        SmtpMail.UseDefaultCredentials = False
                        Dim BasicAuthenticationInfo As New System.Net.NetworkCredential(SiteSettings.SMTPUserID, SiteSettings.SMTPUserPwd, SiteSettings.SMTPDomain)
                        SmtpMail.Credentials = BasicAuthenticationInfo
                    End If
                    SmtpMail.Send(MailMsg)
                End Using
            End Using
        Catch ex As Exception
            _logData.Log("Error:" & ex.Message, MODULE_NAME, clsLog._logLevelType.enmError)

        End Try

        _logData.Log("Exit Write_SMTPEmail() for " & Email, MODULE_NAME, clsLog._logLevelType.enmDebug)

    End Sub

End Class
