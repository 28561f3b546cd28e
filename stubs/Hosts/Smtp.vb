' Stand-in for the site's mail server: plain SMTP on 127.0.0.1; each message is stored whole
' (envelope sender and recipients, then the message with its subject and body) in RUN/mail.
Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' Serves SMTP sessions, each on its own thread through Listen, and saves every DATA message,
''' headed by its MAIL and RCPT lines as X-Envelope lines, into the next numbered file of RUN/mail.
''' </summary>
Module Smtp

    Public Sub Serve(ByVal Port As Integer, ByVal Run As String)
        Listen(Port, "SMTP", Sub(Client) Talk(Client, Run))
    End Sub

    Private Sub Talk(ByVal Client As TcpClient, ByVal Run As String)
        Using Client
            Dim Reader As New StreamReader(Client.GetStream())
            Dim Writer As New StreamWriter(Client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
            Dim Envelope As New Text.StringBuilder
            Writer.WriteLine("220 localhost SMTP stand-in")
            Do
                Dim Line As String = Reader.ReadLine()
                If Line Is Nothing Then Exit Do
                Dim Verb As String = Line.Split(" "c)(0).ToUpperInvariant()
                Select Case Verb
                    Case "EHLO", "HELO"
                        Writer.WriteLine("250 localhost")
                    Case "MAIL"
                        Envelope.Clear()
                        Envelope.AppendLine("X-Envelope: " & Line)
                        Writer.WriteLine("250 OK")
                    Case "RCPT"
                        Envelope.AppendLine("X-Envelope: " & Line)
                        Writer.WriteLine("250 OK")
                    Case "DATA"
                        Writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                        Dim Message As New Text.StringBuilder(Envelope.ToString())
                        Do
                            Line = Reader.ReadLine()
                            If Line Is Nothing OrElse Line = "." Then Exit Do
                            Message.AppendLine(If(Line.StartsWith(".."), Line.Substring(1), Line))
                        Loop
                        Dim MailFolder As String = Path.Combine(Run, "mail")
                        Directory.CreateDirectory(MailFolder)
                        SyncLock GetType(Smtp)
                            File.WriteAllText(Path.Combine(MailFolder, (Directory.GetFiles(MailFolder).Length + 1).ToString("0000") & ".eml"), Message.ToString())
                        End SyncLock
                        Writer.WriteLine("250 OK")
                    Case "QUIT"
                        Writer.WriteLine("221 Bye")
                        Exit Do
                    ' Any command not handled above, unknown ones included, gets 250 OK here,
                    ' where an SMTP server per RFC 5321 replies 500 to a command it does not
                    ' recognize.
                    Case Else
                        Writer.WriteLine("250 OK")
                End Select
            Loop
        End Using
    End Sub

End Module
