Imports System.Net.Sockets
Imports System.Threading

''' <summary>One client connection: reads its TDS messages and answers each from its own MariaDB session.</summary>
Friend Class TdsSession

    Private Class Parameter
        Public Name As String
        Public Output As Boolean
        Public Type As TdsType
        Public Value As Object
    End Class

    Private Shared lastTransactionId As Long
    Private ReadOnly client As TcpClient
    Private ReadOnly mariaDbSettings As String
    Private stream As Stream
    Private db As MySqlConnection
    Private transactionId As Long
    Private ReadOnly reply As New TdsWriter()

    Public Sub New(ByVal client As TcpClient, ByVal mariaDbSettings As String)
        Me.client = client
        Me.mariaDbSettings = mariaDbSettings
    End Sub

    Public Sub Run()
        stream = client.GetStream()
        Dim payload As Byte() = Nothing
        Try
            Dim type, status As Byte
            Do
                payload = ReadMessage(type, status)
                If payload Is Nothing Then Exit Do
                ' On a reset-connection request only an open transaction is rolled back; SQL
                ' Server's reset also clears session state such as temporary tables and SET
                ' options, which here stay on the MariaDB session.
                If (status And 8) <> 0 AndAlso transactionId <> 0 Then Execute("ROLLBACK") : transactionId = 0
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(payload) Then Exit Do
                    Case &H1 : Batch(payload)
                    Case &H3 : Rpc(payload)
                    Case &HE : TransactionRequest(payload)
                    ' An attention is read only after the previous request has been answered, so
                    ' nothing is left to cancel, and the DONE with the attention bit is all it
                    ' gets.
                    Case &H6 : reply.Done(&HFD, &H20, 0)
                    Case Else : Throw New NotSupportedException("packet type 0x" & type.ToString("X2"))
                End Select
                reply.Send(stream)
            Loop
        Catch ex As Exception
            Console.Error.WriteLine("refused: {0}{1}{2}", ex, vbLf, If(payload Is Nothing, "", BitConverter.ToString(payload)))
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        status = 0
        Do
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            status = status Or header(1)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) <> 0
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal buffer As Byte()) As Boolean
        Dim offset As Integer = 0
        While offset < buffer.Length
            Dim count As Integer = stream.Read(buffer, offset, buffer.Length - offset)
            If count = 0 Then Return False
            offset += count
        End While
        Return True
    End Function

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID (empty), MARS (off), end of options.
        reply.Write(New Byte() {0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, &HFF,
                                &HE, 0, &HC, &H1C, 0, 0, 2, 0, 0})
    End Sub

    ''' <summary>LOGIN7: opens the MariaDB session with the client's user, password and database.</summary>
    Private Function Login(ByVal payload As Byte()) As Boolean
        Dim field = Function(index As Integer) Encoding.Unicode.GetString(payload, BitConverter.ToUInt16(payload, 36 + 4 * index), 2 * BitConverter.ToUInt16(payload, 38 + 4 * index))
        Dim password(2 * BitConverter.ToUInt16(payload, 46) - 1) As Byte
        For i As Integer = 0 To password.Length - 1
            Dim b As Integer = payload(BitConverter.ToUInt16(payload, 44) + i) Xor &HA5
            password(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim user As String = field(1), database As String = field(8)
        Dim settings As New MySqlConnectionStringBuilder(mariaDbSettings) With {.UserID = user, .Password = Encoding.Unicode.GetString(password), .Database = database}
        Try
            db = New MySqlConnection(settings.ConnectionString)
            db.Open()
        Catch ex As MySqlException
            reply.ErrorToken(18456, 14, String.Format("Login failed for user '{0}'. {1}", user, ex.Message))
            reply.Done(&HFD, 2, 0)
            reply.Send(stream)
            Return False
        End Try
        reply.EnvChange(1, database, "master")
        reply.Write(New Byte() {&HE3, 8, 0, 7, 5, &H9, &H4, &HD0, &H0, &H34, 0})
        reply.EnvChange(2, "us_english", "")
        reply.LoginAck()
        reply.EnvChange(4, BitConverter.ToInt32(payload, 8).ToString(), "4096")
        reply.Done(&HFD, 0, 0)
        Return True
    End Function

    Private Shared Function AfterHeaders(ByVal payload As Byte()) As BinaryReader
        Dim reader As New BinaryReader(New MemoryStream(payload))
        reader.BaseStream.Position = reader.ReadInt32()
        Return reader
    End Function

    Private Sub Batch(ByVal payload As Byte())
        Dim skip As Integer = BitConverter.ToInt32(payload, 0)
        Dim text As String = Encoding.Unicode.GetString(payload, skip, payload.Length - skip)
        Try
            Using command As New MySqlCommand(TSql.Translate(text), db)
                Results(command, &HFD)
            End Using
            reply.Done(&HFD, 0, 0)
        Catch ex As Exception
            Failed(ex, &HFD)
        End Try
    End Sub

    ''' <summary>RPC: a procedure by name becomes a CALL; sp_executesql (id 10) runs its text (T-SQL forms translated, TSql) with its parameters.</summary>
    Private Sub Rpc(ByVal payload As Byte())
        Try
            Dim reader As BinaryReader = AfterHeaders(payload)
            Dim nameLength As Integer = reader.ReadUInt16()
            Dim name As String = If(nameLength = &HFFFF, "#" & reader.ReadUInt16(), Encoding.Unicode.GetString(reader.ReadBytes(2 * nameLength)))
            reader.ReadUInt16()
            Dim parameters As New List(Of Parameter)
            While reader.BaseStream.Position < payload.Length
                Dim parameter As New Parameter With {.Name = Encoding.Unicode.GetString(reader.ReadBytes(2 * reader.ReadByte())), .Output = (reader.ReadByte() And 1) <> 0}
                parameter.Type = TdsType.Read(reader)
                parameter.Value = parameter.Type.ReadValue(reader)
                parameters.Add(parameter)
            End While
            Dim outputs As New Dictionary(Of Parameter, Object)
            If name = "#10" Then
                Using command As New MySqlCommand(TSql.Translate(CStr(parameters(0).Value)), db)
                    ' The second parameter, the declaration list, is skipped: values are bound by
                    ' the names sent, with no check against the declared types as SQL Server
                    ' makes.
                    For Each parameter As Parameter In parameters.Skip(2)
                        command.Parameters.AddWithValue(parameter.Name, parameter.Value)
                    Next
                    Results(command, &HFF)
                End Using
            Else
                CallProcedure(name, parameters, outputs)
            End If
            ' The return status is always 0, where SQL Server sends the value of the procedure's
            ' RETURN.
            reply.Write(CByte(&H79))
            reply.Write(0)
            For Each parameter As Parameter In parameters.Where(Function(p) p.Output)
                reply.Write(CByte(&HAC))
                reply.Write(CUShort(parameters.IndexOf(parameter)))
                reply.BVarChar(parameter.Name)
                reply.Write(New Byte() {1, 0, 0, 0, 0, 1, 0})
                parameter.Type.Write(reply)
                parameter.Type.WriteValue(reply, If(outputs.ContainsKey(parameter), outputs(parameter), parameter.Value))
            Next
            reply.Done(&HFE, 0, 0)
        Catch ex As Exception
            Failed(ex, &HFE)
        End Try
    End Sub

    ''' <summary>
    ''' CALLs the MariaDB procedure of the same name (schema prefix dropped, a long name shortened); its parameters take the
    ''' client's parameters of the same name (without "@", any case), NULL where the client sends none.
    ''' OUT and INOUT parameters go through session variables, read back into outputs.
    ''' </summary>
    Private Sub CallProcedure(ByVal name As String, ByVal parameters As List(Of Parameter), ByVal outputs As Dictionary(Of Parameter, Object))
        name = name.Replace("[", "").Replace("]", "").Replace("`", "")
        name = name.Substring(name.LastIndexOf("."c) + 1)
        ' MariaDB's names stop at 64 characters: a longer one is its first 55, "_" and the first 8 hex digits of its MD5 (db/load.sh names it so).
        If name.Length > 64 Then name = name.Substring(0, 55) & "_" & BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(name)), 0, 4).Replace("-", "")
        Dim declared As New List(Of String()), args As New List(Of String), sets As New List(Of String)
        Dim fromVariables As New Dictionary(Of Parameter, String)
        Using query As New MySqlCommand("SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' ORDER BY ORDINAL_POSITION", db)
            query.Parameters.AddWithValue("@name", name)
            Using reader = query.ExecuteReader()
                While reader.Read()
                    declared.Add({reader.GetString(0), reader.GetString(1)})
                End While
            End Using
        End Using
        Using command As New MySqlCommand("", db)
            For i As Integer = 0 To declared.Count - 1
                Dim dbName As String = declared(i)(0)
                ' Only named parameters match, in any case; a parameter sent without a name, which
                ' SQL Server binds by position, finds nothing and passes NULL.
                Dim match As Parameter = parameters.FirstOrDefault(Function(p) String.Equals(p.Name.TrimStart("@"c), dbName, StringComparison.OrdinalIgnoreCase))
                ' A table-valued parameter passes NULL; the procedure reads the temporary table of
                ' its name instead, which is filled before the CALL runs and dropped after it.
                command.Parameters.AddWithValue("@_p" & i, If(match Is Nothing OrElse match.Type.Code = TdsType.Tvp, DBNull.Value, match.Value))
                If declared(i)(1) = "IN" Then
                    args.Add("@_p" & i)
                Else
                    args.Add("@_o" & i)
                    sets.Add("@_o" & i & " = @_p" & i)
                    If match IsNot Nothing AndAlso match.Output Then fromVariables(match) = "@_o" & i
                End If
            Next
            command.CommandText = If(sets.Count > 0, "SET " & String.Join(", ", sets) & "; ", "") & "CALL `" & name & "`(" & String.Join(", ", args) & ")"
            Dim tables As List(Of String) = parameters.Where(Function(p) p.Type.Code = TdsType.Tvp).Select(AddressOf TemporaryTable).ToList()
            Try
                Results(command, &HFF)
            Finally
                tables.ForEach(Sub(table) Execute("DROP TEMPORARY TABLE IF EXISTS " & table))
            End Try
        End Using
        If fromVariables.Count = 0 Then Return
        Using command As New MySqlCommand("SELECT " & String.Join(", ", fromVariables.Values), db)
            Using reader = command.ExecuteReader()
                reader.Read()
                For Each pair In fromVariables
                    outputs(pair.Key) = reader(pair.Value)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>A table-valued parameter becomes a temporary table of its name (without "@"), its columns c1, c2, ... in the order sent; gives that name, quoted.</summary>
    Private Function TemporaryTable(ByVal table As Parameter) As String
        Dim name As String = "`" & table.Name.TrimStart("@"c).Replace("`", "") & "`"
        Dim columns As List(Of TdsType) = table.Type.Columns
        Execute("DROP TEMPORARY TABLE IF EXISTS " & name)
        Execute("CREATE TEMPORARY TABLE " & name & " (" & String.Join(", ", columns.Select(Function(c, i) "c" & (i + 1) & " " & c.SqlTypeName())) & ")")
        For Each row As Object() In DirectCast(table.Value, List(Of Object()))
            Using command As New MySqlCommand("INSERT INTO " & name & " VALUES (" & String.Join(", ", row.Select(Function(v, i) "@v" & i)) & ")", db)
                For i As Integer = 0 To row.Length - 1
                    command.Parameters.AddWithValue("@v" & i, row(i))
                Next
                command.ExecuteNonQuery()
            End Using
        Next
        Return name
    End Function

    ''' <summary>Writes every result set (COLMETADATA, ROWs, DONE/DONEINPROC), then the rows changed.</summary>
    Private Sub Results(ByVal command As MySqlCommand, ByVal doneToken As Byte)
        Dim changed As Integer
        Using reader = command.ExecuteReader()
            Do
                If reader.FieldCount > 0 Then
                    Dim schema As DataTable = reader.GetSchemaTable()
                    Dim types(reader.FieldCount - 1) As TdsType
                    reply.Write(CByte(&H81))
                    reply.Write(CUShort(reader.FieldCount))
                    For i As Integer = 0 To reader.FieldCount - 1
                        types(i) = TdsType.ForColumn(reader.GetFieldType(i), schema.Rows(i))
                        reply.Write(0)
                        reply.Write(CUShort(1))
                        types(i).Write(reply)
                        reply.BVarChar(reader.GetName(i))
                    Next
                    Dim rows As Long = 0
                    While reader.Read()
                        reply.Write(CByte(&HD1))
                        For i As Integer = 0 To types.Length - 1
                            types(i).WriteValue(reply, reader.GetValue(i))
                        Next
                        rows += 1
                    End While
                    reply.Done(doneToken, &H11, rows, &HC1)
                End If
            Loop While reader.NextResult()
            changed = reader.RecordsAffected
        End Using
        If changed > 0 Then reply.Done(doneToken, &H11, changed)
    End Sub

    ''' <summary>Transaction manager request: begin, commit, rollback (whole or to a savepoint), savepoint.</summary>
    Private Sub TransactionRequest(ByVal payload As Byte())
        Dim reader As BinaryReader = AfterHeaders(payload)
        Dim request As Integer = reader.ReadUInt16()
        Try
            Select Case request
                Case 5
                    Dim level As Integer = reader.ReadByte()
                    ' Level 5, SQL Server's snapshot isolation, runs as REPEATABLE READ.
                    Dim levels As String() = {"", "READ UNCOMMITTED", "READ COMMITTED", "REPEATABLE READ", "SERIALIZABLE", "REPEATABLE READ"}
                    If level > 0 Then Execute("SET TRANSACTION ISOLATION LEVEL " & levels(level))
                    Execute("START TRANSACTION")
                    transactionId = Interlocked.Increment(lastTransactionId)
                    reply.TransactionChange(8, transactionId)
                Case 7
                    ' A commit's transaction name and its flag to begin a new transaction are not
                    ' read, so no new transaction follows as it would on SQL Server.
                    Execute("COMMIT")
                    reply.TransactionChange(9, transactionId)
                    transactionId = 0
                Case 8
                    Dim savepoint As String = TransactionName(reader)
                    If savepoint <> "" Then
                        Execute("ROLLBACK TO SAVEPOINT `" & savepoint & "`")
                    Else
                        Execute("ROLLBACK")
                        reply.TransactionChange(10, transactionId)
                        transactionId = 0
                    End If
                Case 9
                    Execute("SAVEPOINT `" & TransactionName(reader) & "`")
            End Select
            reply.Done(&HFD, 0, 0)
        Catch ex As Exception
            Failed(ex, &HFD)
        End Try
    End Sub

    Private Shared Function TransactionName(ByVal reader As BinaryReader) As String
        Return Encoding.Unicode.GetString(reader.ReadBytes(reader.ReadByte())).Replace("`", "")
    End Function

    Private Sub Execute(ByVal sql As String)
        Using command As New MySqlCommand(sql, db)
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A failed request: ERROR with MariaDB's number and message (class 16 keeps the session), then DONE; a deadlock ends the transaction.</summary>
    Private Sub Failed(ByVal ex As Exception, ByVal doneToken As Byte)
        ' Error numbers are MariaDB's, not SQL Server's: a deadlock arrives as 1213 rather than
        ' 1205, and any other failure as 50000.
        Dim number As Integer = If(TypeOf ex Is MySqlException, DirectCast(ex, MySqlException).Number, 50000)
        reply.ErrorToken(number, 16, ex.Message)
        If number = 1213 AndAlso transactionId <> 0 Then reply.TransactionChange(10, transactionId) : transactionId = 0
        reply.Done(doneToken, 2, 0)
    End Sub

End Class
