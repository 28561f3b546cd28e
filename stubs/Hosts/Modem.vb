' Stand-in for the site's GSM modem: socat joins its standard input and output to a pty linked as
' COMPORT. It answers the AT commands the service sends: AT+CMGL lists the SMS queued in RUN/modem/
' inbox (one "NUMBER TEXT" a line), AT+CMGD=N deletes the one listed at N, AT+CMGS="NUMBER" takes
' the text up to Ctrl-Z and appends it to RUN/modem/sent.log; any other command answers OK.
Imports System.IO
Imports System.Text

Module Modem

    Public Sub Serve(ByVal Run As String, ByVal ComPort As String)
        ' Holding the pty's own side open keeps it alive while the service has the port closed.
        Dim Keeper As New FileStream(ComPort, FileMode.Open, FileAccess.ReadWrite)
        Dim Input As Stream = Console.OpenStandardInput()
        Dim Output As Stream = Console.OpenStandardOutput()
        Dim Inbox As String = Path.Combine(Run, "modem", "inbox")
        Directory.CreateDirectory(Path.GetDirectoryName(Inbox))
        Dim Line As New StringBuilder
        Dim SendTo As String = Nothing
        Dim Listed() As String = {}
        Dim Say = Sub(Text As String)
                      Dim Bytes() As Byte = Encoding.ASCII.GetBytes(Text & vbCrLf)
                      Output.Write(Bytes, 0, Bytes.Length)
                      Output.Flush()
                  End Sub
        Do
            Dim c As Integer = Input.ReadByte()
            If c < 0 Then Exit Do
            If SendTo IsNot Nothing Then
                ' the text of AT+CMGS, ended by Ctrl-Z
                If c <> 26 Then Line.Append(ChrW(c)) : Continue Do
                Record(Run, Path.Combine("modem", "sent.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " to " & SendTo & vbLf & Line.ToString().Trim(ChrW(13), ChrW(10)) & vbLf & "." & vbLf)
                Say("+CMGS: 1")
                Say("OK")
                SendTo = Nothing
                Line.Clear()
                Continue Do
            End If
            If c <> 13 AndAlso c <> 10 Then Line.Append(ChrW(c)) : Continue Do
            Dim Command As String = Line.ToString().Trim()
            Line.Clear()
            If Command = "" Then Continue Do
            If Command.StartsWith("AT+CMGS=", StringComparison.OrdinalIgnoreCase) Then
                SendTo = Command.Substring(8).Trim(""""c)
                Say("> ")
            ElseIf Command.StartsWith("AT+CMGL", StringComparison.OrdinalIgnoreCase) Then
                Dim Messages() As String = If(File.Exists(Inbox), File.ReadAllLines(Inbox).Where(Function(l) l.Trim() <> "").ToArray(), New String() {})
                For i As Integer = 0 To Messages.Length - 1
                    Dim Parts() As String = Messages(i).Split(New Char() {" "c}, 2)
                    Say("+CMGL: " & (i + 1) & ",""REC UNREAD"",""" & Parts(0) & """,,""" & Now.ToString("yy/MM/dd,HH:mm:ss") & "+00""")
                    Say(If(Parts.Length > 1, Parts(1), ""))
                Next
                Listed = Messages
                Say("OK")
            ElseIf Command.StartsWith("AT+CMGD=", StringComparison.OrdinalIgnoreCase) Then
                Dim Index As Integer = CInt(Command.Substring(8))
                If File.Exists(Inbox) AndAlso Index >= 1 AndAlso Index <= Listed.Length AndAlso Listed(Index - 1) IsNot Nothing Then
                    Dim Kept As List(Of String) = File.ReadAllLines(Inbox).ToList()
                    Kept.Remove(Listed(Index - 1))
                    File.WriteAllLines(Inbox, Kept)
                    Listed(Index - 1) = Nothing
                End If
                Say("OK")
            Else
                Say("OK")
            End If
        Loop
        Keeper.Dispose()
    End Sub

End Module
