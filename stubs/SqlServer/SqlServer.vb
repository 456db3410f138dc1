' Stand-in for SQL Server, which can't be had here: speaks the part of TDS that SqlClient uses
' for DbHelper's and SqlHelper's calls, on 127.0.0.1 at the port given, and hands every
' statement to PostgreSQL through Npgsql. An EXEC of a procedure becomes a call of its function.
' Usage: SqlServer PORT POSTGRESQL-HOST [POSTGRESQL-PORT]
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports NpgsqlTypes

Module SqlServer
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Dim PostgresHost As String, PostgresPort As Integer = 5432

    Sub Main(ByVal args() As String)
        PostgresHost = args(1)
        If args.Length > 2 Then PostgresPort = CInt(args(2))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim serving As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            serving.Start()
        Loop
    End Sub

    ' One PostgreSQL connection for each client connection, opened with the client's login.
    Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Dim type As Byte, reset As Boolean
            Dim message As Byte() = ReadMessage(stream, type, reset)
            If message Is Nothing OrElse type <> &H12 Then Return
            ' PRELOGIN: VERSION, and ENCRYPTION 2 (not supported), so no TLS follows.
            Send(stream, New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 11, 0, 0, 0, 0, 0, 2})
            message = ReadMessage(stream, type, reset)
            If message Is Nothing OrElse type <> &H10 Then Return

            Dim reply As New MemoryStream, w As New BinaryWriter(reply, Encoding.Unicode)
            Dim postgres As NpgsqlConnection
            Try
                postgres = New NpgsqlConnection(New NpgsqlConnectionStringBuilder With {
                    .Host = PostgresHost, .Port = PostgresPort,
                    .Username = LoginField(message, 1, False), .Password = LoginField(message, 2, True),
                    .Database = LoginField(message, 8, False)}.ConnectionString)
                postgres.Open()
            Catch ex As Exception
                WriteError(w, 18456, ex.Message)
                Send(stream, reply.ToArray())
                Return
            End Try

            Using postgres
                EnvChange(w, 7, Collation, {})
                Dim program As Byte() = Encoding.Unicode.GetBytes("SqlServer")
                w.Write(CByte(&HAD)) : w.Write(CUShort(10 + program.Length))
                w.Write(New Byte() {1, &H74, 0, 0, 4, CByte(program.Length \ 2)}) : w.Write(program)
                w.Write(New Byte() {11, 0, 0, 0})
                Done(w, &HFD, 0, 0)
                Send(stream, reply.ToArray())

                Dim transaction As NpgsqlTransaction = Nothing, transactions As Long = 0
                Do
                    message = ReadMessage(stream, type, reset)
                    If message Is Nothing Then Exit Do
                    ' Only an open transaction is rolled back on a reset here, whereas a SQL
                    ' Server reset also clears session state such as temporary tables and SET
                    ' options. Here that state stays on the PostgreSQL connection.
                    If reset AndAlso transaction IsNot Nothing Then transaction.Rollback() : transaction = Nothing
                    reply.SetLength(0)
                    Try
                        ' Every request starts with ALL_HEADERS, its total length first.
                        Dim pos As Integer = BitConverter.ToInt32(message, 0)
                        Select Case type
                            Case &H1
                                ' The batch text goes to PostgreSQL as written, apart from the
                                ' EXEC rewrite in Execute, so T-SQL that PostgreSQL does not
                                ' accept fails here even where SQL Server would run it.
                                Execute(w, postgres, transaction, Encoding.Unicode.GetString(message, pos, message.Length - pos), Nothing, False)
                            Case &H3
                                Dim parameters As List(Of NpgsqlParameter) = ReadRpc(message, pos)
                                Dim statement As String = parameters(0).Value
                                Execute(w, postgres, transaction, statement, parameters.GetRange(2, parameters.Count - 2), True)
                            Case &HE
                                Dim request As Integer = BitConverter.ToUInt16(message, pos)
                                If request = 5 Then
                                    transaction = postgres.BeginTransaction()
                                    transactions += 1
                                    EnvChange(w, 8, BitConverter.GetBytes(transactions), {})
                                ElseIf request = 7 Or request = 8 Then
                                    If request = 7 Then transaction.Commit() Else transaction.Rollback()
                                    transaction = Nothing
                                    EnvChange(w, request + 2, {}, BitConverter.GetBytes(transactions))
                                Else
                                    Throw New NotSupportedException("Transaction request " & request)
                                End If
                                Done(w, &HFD, 0, 0)
                            Case Else
                                ' Any other request type, such as an attention asking to cancel,
                                ' is answered with an error, where SQL Server would act on it.
                                Throw New NotSupportedException("Request type " & type)
                        End Select
                    Catch ex As Exception
                        reply.SetLength(0)
                        ' Every failure after login goes back as error 50000 with PostgreSQL's
                        ' text rather than the number SQL Server would give, so code that checks
                        ' SqlException.Number sees only 50000.
                        WriteError(w, 50000, If(TryCast(ex, PostgresException)?.MessageText, ex.Message))
                    End Try
                    Send(stream, reply.ToArray())
                Loop
            End Using
        End Using
    End Sub

    ' A message may span several packets; status bit 1 ends it, bit 8 asks for a reset.
    Function ReadMessage(ByVal stream As Stream, ByRef type As Byte, ByRef reset As Boolean) As Byte()
        Dim data As New MemoryStream, header(7) As Byte
        reset = False
        Do
            If Not ReadExactly(stream, header) Then Return Nothing
            type = header(0)
            reset = reset Or (header(1) And 8) <> 0
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadExactly(stream, body) Then Return Nothing
            data.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) <> 0
        Return data.ToArray()
    End Function

    Function ReadExactly(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Try
            stream.ReadExactly(buffer, 0, buffer.Length)
            Return True
        Catch ex As EndOfStreamException
            Return False
        Catch ex As IOException
            Return False
        End Try
    End Function

    ' Answers go in packets of type 4, the last with status 1.
    Sub Send(ByVal stream As Stream, ByVal data As Byte())
        ' Packets carry at most 4088 bytes of data, 4096 with the header, whatever packet size the
        ' login asked for, and no ENVCHANGE announces a packet size as SQL Server's does.
        Const Room As Integer = 4088
        Dim offset As Integer = 0, packet As Integer = 1
        Do
            Dim size As Integer = Math.Min(Room, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            Dim header As Byte() = {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, CByte(packet And &HFF), 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, size)
            offset += size : packet += 1
            If last Then Exit Do
        Loop
    End Sub

    ' LOGIN7 keeps an offset and a length in characters for each field from byte 36 on; the
    ' password's bytes have their halves swapped and are XORed with A5.
    Function LoginField(ByVal login As Byte(), ByVal index As Integer, ByVal password As Boolean) As String
        Dim offset As Integer = BitConverter.ToUInt16(login, 36 + 4 * index)
        Dim bytes(2 * BitConverter.ToUInt16(login, 38 + 4 * index) - 1) As Byte
        Array.Copy(login, offset, bytes, 0, bytes.Length)
        If password Then
            For i As Integer = 0 To bytes.Length - 1
                Dim b As Integer = bytes(i) Xor &HA5
                bytes(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
            Next
        End If
        Return Encoding.Unicode.GetString(bytes)
    End Function

    ' An RPC names sp_executesql by id or a procedure by name; its parameters are a name, a
    ' status byte, a TYPE_INFO and a value. Strings go untyped, so PostgreSQL infers their type.
    Function ReadRpc(ByVal message As Byte(), ByVal pos As Integer) As List(Of NpgsqlParameter)
        Dim nameLength As Integer = BitConverter.ToUInt16(message, pos)
        If nameLength <> &HFFFF OrElse BitConverter.ToUInt16(message, pos + 2) <> 10 Then
            Throw New NotSupportedException("Only sp_executesql is served")
        End If
        pos += 6
        Dim parameters As New List(Of NpgsqlParameter)
        While pos < message.Length
            Dim parameter As New NpgsqlParameter With {.ParameterName = Encoding.Unicode.GetString(message, pos + 1, 2 * message(pos))}
            pos += 1 + 2 * message(pos) + 1
            Dim type As Byte = message(pos)
            If type = &H24 Then
                Dim length As Integer = message(pos + 2)
                parameter.Value = If(length = 0, DBNull.Value, New Guid(New ArraySegment(Of Byte)(message, pos + 3, 16).ToArray()))
                pos += 3 + length
            ElseIf type = &HE7 Then
                Dim maxLength As Integer = BitConverter.ToUInt16(message, pos + 1)
                pos += 8
                Dim text As New MemoryStream, isNull As Boolean
                If maxLength = &HFFFF Then
                    isNull = BitConverter.ToUInt64(message, pos) = ULong.MaxValue
                    pos += 8
                    Do Until isNull
                        Dim chunk As Integer = BitConverter.ToInt32(message, pos)
                        text.Write(message, pos + 4, chunk)
                        pos += 4 + chunk
                        If chunk = 0 Then Exit Do
                    Loop
                Else
                    Dim length As Integer = BitConverter.ToUInt16(message, pos)
                    isNull = length = &HFFFF
                    If Not isNull Then text.Write(message, pos + 2, length) : pos += length
                    pos += 2
                End If
                parameter.NpgsqlDbType = NpgsqlDbType.Unknown
                parameter.Value = If(isNull, DBNull.Value, Encoding.Unicode.GetString(text.ToArray()))
            Else
                ' Only uniqueidentifier and nvarchar parameters are read, so a parameter of any
                ' other type fails the whole request, though SQL Server accepts all its types.
                Throw New NotSupportedException("Parameter type " & type)
            End If
            parameters.Add(parameter)
        End While
        Return parameters
    End Function

    Sub Execute(ByVal w As BinaryWriter, ByVal postgres As NpgsqlConnection, ByVal transaction As NpgsqlTransaction, ByVal statement As String, ByVal parameters As List(Of NpgsqlParameter), ByVal inProcedure As Boolean)
        Dim exec As Match = Regex.Match(statement, "^\s*EXEC(?:UTE)?\s+([\w.]+)\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If exec.Success Then statement = "SELECT * FROM " & exec.Groups(1).Value & "(" & exec.Groups(2).Value & ")"
        Dim doneToken As Byte = If(inProcedure, &HFF, &HFD)
        Using command As New NpgsqlCommand(statement, postgres, transaction)
            If parameters IsNot Nothing Then command.Parameters.AddRange(parameters.ToArray())
            Using reader As NpgsqlDataReader = command.ExecuteReader()
                Do
                    If reader.FieldCount > 0 AndAlso reader.GetDataTypeName(0) <> "void" Then
                        WriteResult(w, reader, doneToken)
                    End If
                Loop While reader.NextResult()
                reader.Close()
                Dim count As Integer = reader.RecordsAffected
                Done(w, doneToken, If(count >= 0, &H10, 0) Or If(inProcedure, 1, 0), Math.Max(count, 0))
            End Using
        End Using
        If inProcedure Then
            w.Write(CByte(&H79)) : w.Write(0)
            Done(w, &HFE, 0, 0)
        End If
    End Sub

    ' COLMETADATA, then a ROW each: uuid as uniqueidentifier, all else as nvarchar(max) text.
    Sub WriteResult(ByVal w As BinaryWriter, ByVal reader As NpgsqlDataReader, ByVal doneToken As Byte)
        w.Write(CByte(&H81)) : w.Write(CUShort(reader.FieldCount))
        For i As Integer = 0 To reader.FieldCount - 1
            ' Every column is sent with user type 0 and flags 1, marking it nullable whatever
            ' PostgreSQL knows, where SQL Server gives each column's real nullability.
            w.Write(0) : w.Write(CUShort(1))
            If reader.GetFieldType(i) Is GetType(Guid) Then
                w.Write(New Byte() {&H24, 16})
            Else
                w.Write(New Byte() {&HE7, &HFF, &HFF}) : w.Write(Collation)
            End If
            w.Write(CByte(reader.GetName(i).Length)) : w.Write(reader.GetName(i).ToCharArray())
        Next
        Dim rows As Long = 0
        While reader.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To reader.FieldCount - 1
                Dim value As Object = reader.GetValue(i)
                If TypeOf value Is Guid Then
                    w.Write(CByte(16)) : w.Write(CType(value, Guid).ToByteArray())
                ElseIf reader.GetFieldType(i) Is GetType(Guid) Then
                    w.Write(CByte(0))
                ElseIf value Is DBNull.Value Then
                    w.Write(ULong.MaxValue)
                Else
                    Dim text As Byte() = Encoding.Unicode.GetBytes(value.ToString())
                    w.Write(CULng(text.Length)) : w.Write(text.Length) : w.Write(text) : w.Write(0)
                End If
            Next
            rows += 1
        End While
        Done(w, doneToken, &H11, rows)
    End Sub

    Sub Done(ByVal w As BinaryWriter, ByVal token As Byte, ByVal status As Integer, ByVal count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(0)) : w.Write(count)
    End Sub

    Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Integer, ByVal newValue As Byte(), ByVal oldValue As Byte())
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + newValue.Length + oldValue.Length))
        w.Write(CByte(type)) : w.Write(CByte(newValue.Length)) : w.Write(newValue)
        w.Write(CByte(oldValue.Length)) : w.Write(oldValue)
    End Sub

    ' ERROR, class 16, then DONE with the error bit: the client raises a SqlException.
    Sub WriteError(ByVal w As BinaryWriter, ByVal number As Integer, ByVal message As String)
        w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 1 + 4))
        w.Write(number) : w.Write(CByte(1)) : w.Write(CByte(16))
        w.Write(CUShort(message.Length)) : w.Write(message.ToCharArray())
        w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(0)
        Done(w, &HFD, 2, 0)
    End Sub
End Module
