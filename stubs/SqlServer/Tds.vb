' Part of the SQL Server Express stand-in: the TDS 7.4 messages and tokens it reads and writes.
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Module Tds

    Public Const SQLBATCH As Byte = &H1, RPC As Byte = &H3, REPLY As Byte = &H4, ATTENTION As Byte = &H6
    Public Const LOGIN7 As Byte = &H10, SSPI As Byte = &H11, PRELOGIN As Byte = &H12
    Public Const DONE As Byte = &HFD, DONEPROC As Byte = &HFE, DONEINPROC As Byte = &HFF
    Public Const DONE_MORE As Short = &H1, DONE_ERROR As Short = &H2, DONE_COUNT As Short = &H10, DONE_ATTN As Short = &H20
    Private Const PACKET_SIZE As Integer = 4096
    Private ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    ''' <summary>
    ''' Reads the packets of one message; returns Nothing when the connection closes.
    ''' </summary>
    Public Function ReadMessage(ByVal Stream As Stream, ByRef Kind As Byte) As Byte()
        Dim Message As New MemoryStream
        Dim Header(7) As Byte
        Do
            If Not ReadFull(Stream, Header, 8) Then Return Nothing
            Kind = Header(0)
            Dim Body(Header(2) * 256 + Header(3) - 9) As Byte
            If Not ReadFull(Stream, Body, Body.Length) Then Return Nothing
            Message.Write(Body, 0, Body.Length)
        Loop Until (Header(1) And 1) = 1
        Return Message.ToArray()
    End Function

    Private Function ReadFull(ByVal Stream As Stream, ByVal Buffer() As Byte, ByVal Count As Integer) As Boolean
        Dim Got As Integer = 0
        While Got < Count
            Dim n As Integer = Stream.Read(Buffer, Got, Count - Got)
            If n = 0 Then Return False
            Got += n
        End While
        Return True
    End Function

    Public Sub WriteMessage(ByVal Stream As Stream, ByVal Data() As Byte)
        Dim Offset As Integer = 0, PacketID As Byte = 1
        Do
            Dim Size As Integer = Math.Min(PACKET_SIZE - 8, Data.Length - Offset)
            Dim Last As Boolean = Offset + Size = Data.Length
            Dim Packet(Size + 7) As Byte
            Packet(0) = REPLY
            Packet(1) = If(Last, CByte(1), CByte(0))
            Packet(2) = CByte((Size + 8) >> 8)
            Packet(3) = CByte((Size + 8) And &HFF)
            Packet(6) = PacketID
            Array.Copy(Data, Offset, Packet, 8, Size)
            Stream.Write(Packet, 0, Packet.Length)
            Offset += Size
            PacketID = CByte((PacketID + 1) And &HFF)
            If Last Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' The SQL text of a batch, after its ALL_HEADERS.
    ''' </summary>
    Public Function BatchText(ByVal Message() As Byte) As String
        Dim Skip As Integer = BitConverter.ToInt32(Message, 0)
        Return Encoding.Unicode.GetString(Message, Skip, Message.Length - Skip)
    End Function

    ''' <summary>
    ''' Reads an sp_executesql call: returns its statement and adds its other parameters.
    ''' </summary>
    Public Function ReadRpc(ByVal Message() As Byte, ByVal Parameters As List(Of SqliteParameter)) As String
        Dim Reader As New BinaryReader(New MemoryStream(Message), Encoding.Unicode)
        Reader.ReadBytes(BitConverter.ToInt32(Message, 0))
        Dim NameLength As UShort = Reader.ReadUInt16()
        If NameLength = &HFFFF Then
            ' Only procedure ID 10, sp_executesql, is served here and any other ID throws, whereas
            ' SQL Server runs every procedure an RPC names.
            If Reader.ReadUInt16() <> 10 Then Throw New NotSupportedException("Only sp_executesql is served.")
        Else
            ' A procedure given by name is read as if it were sp_executesql whatever the name
            ' says, unlike SQL Server, which runs the named procedure.
            Reader.ReadChars(NameLength)
        End If
        Reader.ReadUInt16() ' option flags
        Dim Statement As String = Nothing
        Dim Index As Integer = 0
        While Reader.BaseStream.Position < Reader.BaseStream.Length
            Dim Name As New String(Reader.ReadChars(Reader.ReadByte()))
            Reader.ReadByte() ' status flags
            Dim Value As Object = ReadValue(Reader)
            If Index = 0 Then
                Statement = CStr(Value)
            ElseIf Index > 1 Then
                Parameters.Add(New SqliteParameter(Name, TSql.Normalize(Value)))
            End If
            Index += 1
        End While
        Return Statement
    End Function

    Private Function ReadValue(ByVal Reader As BinaryReader) As Object
        Dim Type As Byte = Reader.ReadByte()
        Select Case Type
            Case &HE7, &HA7, &HEF, &HAF ' NVARCHAR, VARCHAR, NCHAR, CHAR
                Dim MaxLength As UShort = Reader.ReadUInt16()
                Reader.ReadBytes(5)
                Dim Bytes() As Byte
                If MaxLength = &HFFFF Then
                    Dim Total As ULong = Reader.ReadUInt64()
                    If Total = ULong.MaxValue Then Return DBNull.Value
                    Dim Data As New MemoryStream
                    Do
                        Dim Chunk As Integer = Reader.ReadInt32()
                        If Chunk = 0 Then Exit Do
                        Data.Write(Reader.ReadBytes(Chunk), 0, Chunk)
                    Loop
                    Bytes = Data.ToArray()
                Else
                    Dim Length As UShort = Reader.ReadUInt16()
                    If Length = &HFFFF Then Return DBNull.Value
                    Bytes = Reader.ReadBytes(Length)
                End If
                Return If(Type = &HE7 OrElse Type = &HEF, Encoding.Unicode.GetString(Bytes), Encoding.Default.GetString(Bytes))
            Case &H26, &H68, &H6D, &H6F ' INTN, BITN, FLTN, DATETIMN
                Reader.ReadByte()
                Dim Length As Byte = Reader.ReadByte()
                If Length = 0 Then Return DBNull.Value
                Dim Bytes() As Byte = Reader.ReadBytes(Length)
                Select Case Type
                    Case &H68 : Return Bytes(0) <> 0
                    Case &H6D : Return If(Length = 4, CDbl(BitConverter.ToSingle(Bytes, 0)), BitConverter.ToDouble(Bytes, 0))
                    Case &H6F : Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(Bytes, 0)).AddMilliseconds(BitConverter.ToUInt32(Bytes, 4) * 10 / 3.0)
                    Case Else
                        Select Case Length
                            Case 1 : Return CLng(Bytes(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(Bytes, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(Bytes, 0))
                            Case Else : Return BitConverter.ToInt64(Bytes, 0)
                        End Select
                End Select
        End Select
        ' Parameters of other TDS types, such as decimal, date or binary ones, throw here, though
        ' SQL Server accepts them.
        Throw New NotSupportedException("Parameter type 0x" & Hex(Type) & " is not served.")
    End Function

    ''' <summary>
    ''' A column's value as the client is sent it: Boolean, Date, Long, Double, String or DBNull.
    ''' </summary>
    Public Function ColumnValue(ByVal Reader As SqliteDataReader, ByVal i As Integer) As Object
        If Reader.IsDBNull(i) Then Return DBNull.Value
        Dim Value As Object
        Try
            Value = Reader.GetValue(i)
        Catch ex As FormatException
            Value = Reader.GetString(i)
        End Try
        Select Case True
            Case TypeOf Value Is Boolean, TypeOf Value Is Date, TypeOf Value Is String, TypeOf Value Is Double : Return Value
            Case TypeOf Value Is Long, TypeOf Value Is Integer, TypeOf Value Is Short, TypeOf Value Is Byte : Return CLng(Value)
            Case TypeOf Value Is Decimal, TypeOf Value Is Single : Return CDbl(Value)
        End Select
        Return Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The tokens of one reply, in order.
    ''' </summary>
    Public Class Tokens
        Private ReadOnly Data As New MemoryStream
        Private ReadOnly Writer As New BinaryWriter(Data, Encoding.Unicode)

        Public Function ToArray() As Byte()
            Writer.Flush()
            Return Data.ToArray()
        End Function

        Private Sub BVarChar(ByVal Text As String)
            Writer.Write(CByte(Text.Length))
            Writer.Write(Encoding.Unicode.GetBytes(Text))
        End Sub

        ''' <summary>
        ''' VERSION 15.0.2000, ENCRYPTION NOT_SUP, INSTOPT, THREADID, MARS off.
        ''' </summary>
        Public Sub PreLoginReply()
            ' ENCRYPTION is answered NOT_SUP whatever the client offers, so no TLS is ever set up;
            ' SQL Server can offer or require encryption.
            Dim Options()() As Byte = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
            Dim Offset As Integer = Options.Length * 5 + 1
            For Token As Integer = 0 To Options.Length - 1
                Writer.Write(CByte(Token))
                Writer.Write(CByte(Offset >> 8)) : Writer.Write(CByte(Offset And &HFF))
                Writer.Write(CByte(0)) : Writer.Write(CByte(Options(Token).Length))
                Offset += Options(Token).Length
            Next
            Writer.Write(CByte(&HFF))
            For Each Value As Byte() In Options
                Writer.Write(Value)
            Next
        End Sub

        ''' <summary>
        ''' Any login, and any SSPI token in it, is taken: database wgrdata, packet size, collation
        ''' and LOGINACK for TDS 7.4.
        ''' </summary>
        Public Sub LoginReply()
            ' The database is always reported as wgrdata, whatever database the LOGIN7 message
            ' asks for; SQL Server switches to the requested one.
            EnvChange(1, "wgrdata", "master")
            ' The packet size stays 4096 whatever size the client asks for in LOGIN7, where SQL
            ' Server grants the requested size within its limits.
            EnvChange(4, CStr(PACKET_SIZE), CStr(PACKET_SIZE))
            Writer.Write(CByte(&HE3)) : Writer.Write(CUShort(8)) : Writer.Write(CByte(7))
            Writer.Write(CByte(5)) : Writer.Write(Collation) : Writer.Write(CByte(0))
            Dim Program As String = "Microsoft SQL Server"
            Writer.Write(CByte(&HAD)) : Writer.Write(CUShort(10 + 1 + Program.Length * 2))
            Writer.Write(CByte(1)) : Writer.Write(New Byte() {&H74, 0, 0, 4})
            BVarChar(Program)
            Writer.Write(New Byte() {15, 0, 7, &HD0})
            Done(0, 0, Tds.DONE)
        End Sub

        Private Sub EnvChange(ByVal Type As Byte, ByVal NewValue As String, ByVal OldValue As String)
            Writer.Write(CByte(&HE3))
            Writer.Write(CUShort(3 + (NewValue.Length + OldValue.Length) * 2))
            Writer.Write(Type)
            BVarChar(NewValue)
            BVarChar(OldValue)
        End Sub

        Public Sub Done(ByVal Status As Short, ByVal Count As Long, ByVal Token As Byte)
            Writer.Write(Token)
            Writer.Write(Status)
            Writer.Write(CShort(If(Token = Tds.DONE, &HC1, 0)))
            Writer.Write(Count)
        End Sub

        Public Sub ReturnStatus(ByVal Value As Integer)
            Writer.Write(CByte(&H79))
            Writer.Write(Value)
        End Sub

        Public Sub ErrorMessage(ByVal Message As String)
            Dim Server As String = "SQLEXPRESS"
            Writer.Write(CByte(&HAA))
            Writer.Write(CUShort(4 + 1 + 1 + 2 + Message.Length * 2 + 1 + Server.Length * 2 + 1 + 4))
            Writer.Write(50000) : Writer.Write(CByte(1)) : Writer.Write(CByte(16))
            Writer.Write(CUShort(Message.Length)) : Writer.Write(Encoding.Unicode.GetBytes(Message))
            BVarChar(Server)
            BVarChar("")
            Writer.Write(1)
        End Sub

        ''' <summary>
        ''' COLMETADATA and one ROW a row. Each column's type comes from its first value that is not
        ''' null, else from SQLite's declared type.
        ''' </summary>
        Public Sub ResultSet(ByVal Reader As SqliteDataReader, ByVal Rows As List(Of Object()))
            Dim Types(Reader.FieldCount - 1) As Type
            Writer.Write(CByte(&H81))
            Writer.Write(CUShort(Reader.FieldCount))
            For i As Integer = 0 To Reader.FieldCount - 1
                Types(i) = GetType(String)
                Dim Declared As Type = Reader.GetFieldType(i)
                If Declared Is GetType(Boolean) OrElse Declared Is GetType(Date) Then Types(i) = Declared
                If Declared Is GetType(Double) OrElse Declared Is GetType(Decimal) Then Types(i) = GetType(Double)
                If Declared Is GetType(Long) OrElse Declared Is GetType(Integer) Then Types(i) = GetType(Long)
                For Each Row As Object() In Rows
                    If Row(i) IsNot DBNull.Value Then Types(i) = Row(i).GetType() : Exit For
                Next
                Writer.Write(0) : Writer.Write(CShort(1))
                Select Case Types(i)
                    Case GetType(Boolean) : Writer.Write(New Byte() {&H68, 1})
                    Case GetType(Date) : Writer.Write(New Byte() {&H6F, 8})
                    Case GetType(Long) : Writer.Write(New Byte() {&H26, 8})
                    Case GetType(Double) : Writer.Write(New Byte() {&H6D, 8})
                    ' Every text column is declared NVARCHAR(4000) and its values are cut to 4000
                    ' characters further down, whereas SQL Server sends the column's declared type
                    ' and the whole value.
                    Case Else : Writer.Write(CByte(&HE7)) : Writer.Write(CUShort(8000)) : Writer.Write(Collation)
                End Select
                BVarChar(Reader.GetName(i))
            Next
            For Each Row As Object() In Rows
                Writer.Write(CByte(&HD1))
                For i As Integer = 0 To Row.Length - 1
                    Dim Value As Object = Row(i)
                    If Types(i) Is GetType(String) Then
                        If Value Is DBNull.Value Then
                            Writer.Write(UShort.MaxValue)
                        Else
                            Dim Text As String = Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
                            If Text.Length > 4000 Then Text = Text.Substring(0, 4000)
                            Writer.Write(CUShort(Text.Length * 2)) : Writer.Write(Encoding.Unicode.GetBytes(Text))
                        End If
                    ElseIf Value Is DBNull.Value Then
                        Writer.Write(CByte(0))
                    ElseIf Types(i) Is GetType(Boolean) Then
                        Writer.Write(CByte(1)) : Writer.Write(CByte(If(Convert.ToBoolean(Value), 1, 0)))
                    ElseIf Types(i) Is GetType(Date) Then
                        Dim Moment As Date = CDate(Value)
                        Writer.Write(CByte(8))
                        Writer.Write(CInt((Moment.Date - New Date(1900, 1, 1)).TotalDays))
                        Writer.Write(CUInt(Math.Round(Moment.TimeOfDay.TotalMilliseconds * 0.3)))
                    ElseIf Types(i) Is GetType(Long) Then
                        Writer.Write(CByte(8)) : Writer.Write(Convert.ToInt64(Value))
                    Else
                        Writer.Write(CByte(8)) : Writer.Write(Convert.ToDouble(Value))
                    End If
                Next
            Next
        End Sub
    End Class

End Module
