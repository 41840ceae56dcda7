' Stand-in for SQL Server, which can't be had here: answers SqlClient over TDS on 127.0.0.1:1433 and runs
' its SQL on SQLite (see Database.vb). Usage: mono SqlServer.Stand-in.exe <database file>
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Server
    Sub Main(ByVal args As String())
        Dim database As New Database(args(0))
        Dim listener As New TcpListener(IPAddress.Loopback, 1433)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:1433, database " & args(0))
        Do
            Dim session As New Session(listener.AcceptTcpClient(), database)
            Dim thread As New Thread(AddressOf session.Run) With {.IsBackground = True}
            thread.Start()
        Loop
    End Sub
End Module

' One client connection: PRELOGIN, LOGIN7, then SQL batches and RPC calls, each answered with tokens.
Class Session
    Private Const PacketSize As Integer = 4096
    Private ReadOnly Client As TcpClient
    Private ReadOnly Stream As NetworkStream
    Private ReadOnly Database As Database
    Private ServerName As String = ""
    Private Catalog As String = ""
    Private InTransaction As Boolean
    Private Shared LastTransaction As Long

    Public Sub New(ByVal client As TcpClient, ByVal database As Database)
        Me.Client = client
        Me.Stream = client.GetStream()
        Me.Database = database
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 ' PRELOGIN: version 15.0, encryption not supported
                        Send(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2})
                    Case &H10 ' LOGIN7
                        ' Any login is accepted, with no user name or password checked, where SQL
                        ' Server authenticates first; the two fields read here become the server
                        ' and catalog of every unqualified table name.
                        ServerName = LoginField(message, 52)
                        Catalog = LoginField(message, 68)
                        Send(LoginAck())
                    Case &H1 ' SQL batch, after ALL_HEADERS
                        Dim start = BitConverter.ToInt32(message, 0)
                        Send(Answer(Encoding.Unicode.GetString(message, start, message.Length - start), New Dictionary(Of String, Object)))
                    ' The procedure name is skipped, so any RPC is read as if it were
                    ' sp_executesql; SQL Server runs whichever procedure the call names.
                    Case &H3 ' RPC: sp_executesql
                        Dim parameters As New Dictionary(Of String, Object)
                        Dim sql = ReadRpc(message, parameters)
                        Send(Answer(sql, parameters))
                    Case &HE ' transaction manager request, after ALL_HEADERS: begin, commit or roll back
                        Send(Transact(BitConverter.ToUInt16(message, BitConverter.ToInt32(message, 0))))
                    Case &H6 ' attention
                        Dim tokens As New BinaryWriter(New MemoryStream)
                        WriteDone(tokens, &H20, 0, 0)
                        Send(tokens)
                End Select
            Loop
        Catch ex As IOException
        Finally
            If InTransaction Then Database.EndTransaction(False)
            Client.Close()
        End Try
    End Sub

    ' Reads the packets of one message; Nothing once the client has closed the connection.
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal buffer As Byte()) As Boolean
        Dim count = 0
        Do While count < buffer.Length
            Dim read = Stream.Read(buffer, count, buffer.Length - count)
            If read = 0 Then Return False
            count += read
        Loop
        Return True
    End Function

    Private Sub Send(ByVal tokens As BinaryWriter)
        Send(CType(tokens.BaseStream, MemoryStream).ToArray())
    End Sub

    ' Sends a tabular response, in packets of the negotiated size.
    Private Sub Send(ByVal data As Byte())
        Dim offset = 0
        Dim packetId As Byte = 1
        Do
            Dim size = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last = offset + size = data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = packetId
            Buffer.BlockCopy(data, offset, packet, 8, size)
            Stream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    Private Shared Function LoginField(ByVal message As Byte(), ByVal at As Integer) As String
        Return Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, at), BitConverter.ToUInt16(message, at + 2) * 2)
    End Function

    Private Function LoginAck() As BinaryWriter
        Dim tokens As New BinaryWriter(New MemoryStream)
        WriteEnvChange(tokens, 1, Catalog)
        tokens.Write(New Byte() {&HE3, 8, 0, 7, 5, 9, 4, &HD0, 0, &H34, 0}) ' collation
        ' The packet size is always 4096 here, whatever size the client asks for in LOGIN7; SQL
        ' Server agrees on the client's requested size.
        WriteEnvChange(tokens, 4, PacketSize.ToString())
        Dim name = "SQL Server stand-in"
        tokens.Write(CByte(&HAD))
        tokens.Write(CUShort(10 + name.Length * 2))
        tokens.Write(New Byte() {1, &H74, 0, 0, 4})
        WriteBVarChar(tokens, name)
        tokens.Write(New Byte() {15, 0, 7, &HD0})
        WriteDone(tokens, 0, 0, 0)
        Return tokens
    End Function

    ' The statement of sp_executesql; its parameters after the first two (the statement and their declarations).
    Private Shared Function ReadRpc(ByVal message As Byte(), ByVal parameters As Dictionary(Of String, Object)) As String
        Dim reader As New BinaryReader(New MemoryStream(message))
        reader.BaseStream.Position = reader.ReadInt32()
        Dim nameLength = reader.ReadUInt16()
        If nameLength = &HFFFF Then reader.ReadUInt16() Else reader.ReadBytes(nameLength * 2)
        reader.ReadUInt16()
        Dim values As New List(Of KeyValuePair(Of String, Object))
        Do While reader.BaseStream.Position < message.Length
            Dim name = Encoding.Unicode.GetString(reader.ReadBytes(reader.ReadByte() * 2))
            reader.ReadByte()
            Dim type = reader.ReadByte()
            ' Parameters of only this one type are read, as Unicode text; SQL Server accepts
            ' parameters of every type.
            If type <> &HE7 Then Throw New NotSupportedException("Parameter type " & type & " is not supported.")
            Dim maxLength = reader.ReadUInt16()
            reader.ReadBytes(5)
            Dim value As Object = Nothing
            If maxLength = &HFFFF Then
                If reader.ReadUInt64() <> ULong.MaxValue Then
                    Dim text As New MemoryStream
                    Dim chunk = reader.ReadInt32()
                    Do While chunk > 0
                        text.Write(reader.ReadBytes(chunk), 0, chunk)
                        chunk = reader.ReadInt32()
                    Loop
                    value = Encoding.Unicode.GetString(text.ToArray())
                End If
            Else
                Dim length = reader.ReadUInt16()
                If length <> &HFFFF Then value = Encoding.Unicode.GetString(reader.ReadBytes(length))
            End If
            values.Add(New KeyValuePair(Of String, Object)(name, value))
        Loop
        For Each parameter In values.Skip(2)
            parameters(parameter.Key) = parameter.Value
        Next
        Return values(0).Value
    End Function

    ' Runs the SQL and answers with its result sets and row counts, or with the error that stopped it.
    Private Function Answer(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object)) As BinaryWriter
        Dim tokens As New BinaryWriter(New MemoryStream)
        Try
            Dim results = Database.Execute(sql, parameters, ServerName, Catalog)
            For i = 0 To results.Count - 1
                Dim result = results(i)
                If result.Columns IsNot Nothing Then
                    tokens.Write(CByte(&H81))
                    tokens.Write(CUShort(result.Columns.Count))
                    For Each column In result.Columns
                        tokens.Write(0UI)
                        tokens.Write(CUShort(1))
                        ' Every column is described with the same type bytes and its values are
                        ' sent as Unicode text, where SQL Server describes each column by its own
                        ' type.
                        tokens.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
                        WriteBVarChar(tokens, column)
                    Next
                    For Each row In result.Rows
                        tokens.Write(CByte(&HD1))
                        For Each value As String In row
                            If value Is Nothing Then
                                tokens.Write(UShort.MaxValue)
                            Else
                                tokens.Write(CUShort(value.Length * 2))
                                tokens.Write(Encoding.Unicode.GetBytes(value))
                            End If
                        Next
                    Next
                End If
                WriteDone(tokens, If(i < results.Count - 1, &H11, &H10), If(result.Columns IsNot Nothing, &HC1, 0), result.Count)
            Next
            If results.Count = 0 Then WriteDone(tokens, 0, 0, 0)
        Catch ex As Exception
            tokens.Write(CByte(&HAA))
            Dim text = ex.Message
            tokens.Write(CUShort(4 + 1 + 1 + 2 + text.Length * 2 + 1 + ServerName.Length * 2 + 1 + 4))
            ' Every error carries the number 50000 and the exception's text, where SQL Server
            ' sends each error's own number.
            tokens.Write(50000)
            tokens.Write(New Byte() {1, 16})
            tokens.Write(CUShort(text.Length))
            tokens.Write(Encoding.Unicode.GetBytes(text))
            WriteBVarChar(tokens, ServerName)
            tokens.Write(CByte(0))
            tokens.Write(1)
            WriteDone(tokens, 2, 0, 0)
        End Try
        Return tokens
    End Function

    ' Begins (request 5), commits (7) or rolls back (8) the session's transaction; the ENVCHANGE names its descriptor.
    Private Function Transact(ByVal request As Integer) As BinaryWriter
        Dim tokens As New BinaryWriter(New MemoryStream)
        tokens.Write(CByte(&HE3))
        tokens.Write(CUShort(11))
        If request = 5 Then
            Database.BeginTransaction()
            LastTransaction += 1
            tokens.Write(New Byte() {8, 8})
            tokens.Write(LastTransaction)
            tokens.Write(CByte(0))
        Else
            tokens.Write(New Byte() {If(request = 7, 9, 10), 0, 8})
            tokens.Write(LastTransaction)
            Database.EndTransaction(request = 7)
        End If
        InTransaction = request = 5
        WriteDone(tokens, 0, 0, 0)
        Return tokens
    End Function

    Private Shared Sub WriteEnvChange(ByVal tokens As BinaryWriter, ByVal type As Byte, ByVal value As String)
        tokens.Write(CByte(&HE3))
        tokens.Write(CUShort(3 + value.Length * 4))
        tokens.Write(type)
        WriteBVarChar(tokens, value)
        WriteBVarChar(tokens, value)
    End Sub

    Private Shared Sub WriteBVarChar(ByVal tokens As BinaryWriter, ByVal value As String)
        tokens.Write(CByte(value.Length))
        tokens.Write(Encoding.Unicode.GetBytes(value))
    End Sub

    Private Shared Sub WriteDone(ByVal tokens As BinaryWriter, ByVal status As Integer, ByVal command As Integer, ByVal count As Long)
        tokens.Write(CByte(&HFD))
        tokens.Write(CUShort(status))
        tokens.Write(CUShort(command))
        tokens.Write(count)
    End Sub
End Class
