' SQL Server stand-in (no SQL Server can be installed here): a small TDS server on 127.0.0.1 that
' hands each SQL batch to SQLite and answers with the rows as NVARCHAR columns, the rows affected,
' or the error. Enough of TDS 7.4 for the site's SqlClient: no TLS, no parameterised commands.
' Usage: SqlServer <database file> <schema file> [port, 1433 by default]
Module Program

    Private database As String

    Sub Main(ByVal args As String())
        database = args(0)
        Using con As New SqliteConnection("Data Source=" & database)
            con.Open()
            Using com As New SqliteCommand(File.ReadAllText(args(1)), con)
                com.ExecuteNonQuery()
            End Using
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 2, CInt(args(2)), 1433))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Call New Threading.Thread(Sub()
                                          Try
                                              Serve(client)
                                          Catch ex As IOException ' the client went away mid-message
                                          End Try
                                      End Sub).Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using stream As NetworkStream = client.GetStream(), con As New SqliteConnection("Data Source=" & database)
            con.Open()
            Do
                Dim type As Integer
                Dim message As Byte() = ReadMessage(stream, type)
                If message Is Nothing Then Exit Do
                ' Message types other than these three get no reply in this stub, whereas SQL
                ' Server also answers RPC requests and attention signals.
                Select Case type
                    Case &H12 ' PRELOGIN: VERSION, ENCRYPTION = not supported, INSTOPT, MARS, terminator
                        Send(stream, New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                                 16, 0, 0, 0, 0, 0, 2, 0, 0})
                    ' This stub acknowledges any LOGIN7 whatever user, password and database it
                    ' names, unlike SQL Server, which rejects a login it cannot authenticate.
                    Case &H10 ' LOGIN7: LOGINACK for TDS 7.4, then DONE
                        Dim ack As New MemoryStream()
                        ack.WriteByte(1)
                        ack.Write(New Byte() {&H74, 0, 0, 4}, 0, 4)
                        WriteBVarChar(ack, "SqlServer")
                        ack.Write(New Byte() {16, 0, 0, 0}, 0, 4)
                        Dim reply As New MemoryStream()
                        reply.WriteByte(&HAD)
                        reply.Write(BitConverter.GetBytes(CShort(ack.Length)), 0, 2)
                        ack.WriteTo(reply)
                        WriteDone(reply, 0, 0, 0)
                        Send(stream, reply.ToArray())
                    Case 1 ' SQL batch: ALL_HEADERS (its first 4 bytes are its length), then the SQL in UTF-16LE
                        Dim skip As Integer = BitConverter.ToInt32(message, 0)
                        Send(stream, Execute(con, Encoding.Unicode.GetString(message, skip, message.Length - skip)))
                End Select
            Loop
        End Using
    End Sub

    ' Reads the packets of one message; Nothing when the client has gone.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Integer) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            If Not ReadAll(stream, header) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadAll(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadAll(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim done As Integer = 0
        While done < buffer.Length
            Dim count As Integer = stream.Read(buffer, done, buffer.Length - done)
            If count = 0 Then Return False
            done += count
        End While
        Return True
    End Function

    ' Sends a tabular result (type 4) in packets of at most 4096 bytes.
    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim length As Integer = size + 8
            Dim last As Boolean = offset + size = data.Length
            stream.Write(New Byte() {4, If(last, 1, 0), length >> 8, length And &HFF, 0, 0, 1, 0}, 0, 8)
            stream.Write(data, offset, size)
            offset += size
        Loop Until offset = data.Length
    End Sub

    Private Function Execute(ByVal con As SqliteConnection, ByVal sql As String) As Byte()
        Dim reply As New MemoryStream()
        Try
            Using com As New SqliteCommand(sql, con), reader As SqliteDataReader = com.ExecuteReader()
                If reader.FieldCount = 0 Then
                    WriteDone(reply, &H10, 0, Math.Max(reader.RecordsAffected, 0))
                    Return reply.ToArray()
                End If
                ' This stub describes every column as nullable NVARCHAR(4000) and sends each value
                ' as invariant-culture text, where SQL Server sends each column's own type.
                reply.WriteByte(&H81) ' COLMETADATA: each column NVARCHAR(4000), nullable
                reply.Write(BitConverter.GetBytes(CShort(reader.FieldCount)), 0, 2)
                For i As Integer = 0 To reader.FieldCount - 1
                    reply.Write(New Byte() {0, 0, 0, 0, 1, 0, &HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34}, 0, 14)
                    WriteBVarChar(reply, reader.GetName(i))
                Next
                Dim rows As Long = 0
                ' Only the first result set of a batch is sent, since NextResult is never called;
                ' SQL Server returns a result for each statement in the batch.
                While reader.Read()
                    reply.WriteByte(&HD1)
                    For i As Integer = 0 To reader.FieldCount - 1
                        If reader.IsDBNull(i) Then
                            reply.Write(New Byte() {&HFF, &HFF}, 0, 2)
                        Else
                            Dim value As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                            reply.Write(BitConverter.GetBytes(CShort(value.Length)), 0, 2)
                            reply.Write(value, 0, value.Length)
                        End If
                    Next
                    rows += 1
                End While
                WriteDone(reply, &H10, &HC1, rows)
            End Using
        Catch ex As SqliteException
            reply.SetLength(0)
            Dim token As New MemoryStream()
            ' This stub reports every SQLite failure as error 50000 with state 1 and class 16,
            ' while SQL Server gives each error its own number.
            token.Write(BitConverter.GetBytes(50000), 0, 4)
            token.Write(New Byte() {1, 16}, 0, 2) ' state, class
            Dim text As Byte() = Encoding.Unicode.GetBytes(ex.Message)
            token.Write(BitConverter.GetBytes(CShort(ex.Message.Length)), 0, 2)
            token.Write(text, 0, text.Length)
            WriteBVarChar(token, "SqlServer")
            WriteBVarChar(token, "")
            token.Write(BitConverter.GetBytes(1), 0, 4)
            reply.WriteByte(&HAA)
            reply.Write(BitConverter.GetBytes(CShort(token.Length)), 0, 2)
            token.WriteTo(reply)
            WriteDone(reply, 2, 0, 0)
        End Try
        Return reply.ToArray()
    End Function

    Private Sub WriteDone(ByVal reply As Stream, ByVal status As Short, ByVal command As Short, ByVal rows As Long)
        reply.WriteByte(&HFD)
        reply.Write(BitConverter.GetBytes(status), 0, 2)
        reply.Write(BitConverter.GetBytes(command), 0, 2)
        reply.Write(BitConverter.GetBytes(rows), 0, 8)
    End Sub

    Private Sub WriteBVarChar(ByVal stream As Stream, ByVal text As String)
        stream.WriteByte(CByte(text.Length))
        Dim bytes As Byte() = Encoding.Unicode.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

End Module
