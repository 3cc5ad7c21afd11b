' Stand-in for SQL Server over MariaDB: one client connection, its TDS messages (prelogin, login,
' SQL batch, RPC, transaction manager, attention) answered through its own MariaDB connection.
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

Class Session
    Private ReadOnly client As TcpClient, stream As NetworkStream
    Private ReadOnly dbHost As String, dbPort As Integer
    Private db As MySqlConnection, tx As MySqlTransaction, txId As Long
    Private packetSize As Integer = 4096

    Sub New(client As TcpClient, dbHost As String, dbPort As Integer)
        Me.client = client : stream = client.GetStream()
        Me.dbHost = dbHost : Me.dbPort = dbPort
    End Sub

    Sub Run()
        Try
            Do
                Dim type As Byte
                Dim msg = ReadMessage(type)
                If msg Is Nothing Then Exit Do
                Dim r As New BinaryReader(New MemoryStream(msg))
                Dim w As New BinaryWriter(New MemoryStream())
                Select Case type
                    Case &H12 : PreLogin(w)
                    Case &H10
                        If Not Login(msg, w) Then Send(w) : Exit Do
                    Case 1
                        r.BaseStream.Position = r.ReadUInt32()
                        Batch(Encoding.Unicode.GetString(msg, CInt(r.BaseStream.Position), msg.Length - CInt(r.BaseStream.Position)), w)
                    Case 3
                        r.BaseStream.Position = r.ReadUInt32()
                        Rpc(r, w)
                    Case 14
                        r.BaseStream.Position = r.ReadUInt32()
                        Transaction(r, w)
                    Case 6 : Done(w, &HFD, &H20, 0, 0)
                End Select
                Send(w)
            Loop
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        Finally
            client.Close()
            If db IsNot Nothing Then db.Dispose()
        End Try
    End Sub

    ' One message: the payloads of its packets up to the one marked end of message.
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream
        Do
            Dim h = ReadBytes(8)
            If h Is Nothing Then Return Nothing
            type = h(0)
            Dim body = ReadBytes((CInt(h(2)) << 8 Or h(3)) - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Private Function ReadBytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        While got < n
            Dim k = stream.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    ' Sends the written tokens as one tabular-result message cut into packets.
    Private Sub Send(w As BinaryWriter)
        Dim data = CType(w.BaseStream, MemoryStream).ToArray()
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(packetSize - 8, data.Length - pos)
            Dim last = pos + n >= data.Length
            ' Every packet carries the same fixed SPID in its header, unlike SQL Server, which
            ' gives each session its own.
            Dim p As Byte() = {4, If(last, CByte(1), CByte(0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 51, CByte(id And &HFF), 0}
            Array.Resize(p, n + 8)
            Array.Copy(data, pos, p, 8, n)
            stream.Write(p, 0, p.Length)
            pos += n : id += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin(w As BinaryWriter)
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS, terminator; then their data.
        w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF})
        w.Write(New Byte() {11, 0, 12, 56, 0, 0, 2, 0, 0})
    End Sub

    Private Function Login(msg As Byte(), w As BinaryWriter) As Boolean
        Dim version = BitConverter.ToUInt32(msg, 4)
        packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(msg, 8)))
        Dim user = LoginField(msg, 40), database = LoginField(msg, 68)
        Dim pwd = New Byte(BitConverter.ToUInt16(msg, 46) * 2 - 1) {}
        For i = 0 To pwd.Length - 1
            Dim b = msg(BitConverter.ToUInt16(msg, 44) + i) Xor &HA5
            pwd(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim csb As New MySqlConnectionStringBuilder With {
            .Server = dbHost, .Port = CUInt(dbPort), .UserID = user, .Password = Encoding.Unicode.GetString(pwd),
            .Database = database, .AllowUserVariables = True, .Pooling = False, .SslMode = MySqlSslMode.None,
            .GuidFormat = MySqlGuidFormat.None, .ConvertZeroDateTime = True}
        Try
            db = New MySqlConnection(csb.ConnectionString)
            db.Open()
        Catch ex As Exception
            ErrorToken(w, 18456, 14, "Login failed for user '" & user & "'. " & ex.Message)
            Done(w, &HFD, 2, 0, 0)
            Return False
        End Try
        EnvChange(w, 1, database, "master")
        w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
        EnvChange(w, 4, packetSize.ToString(), "4096")
        Dim prog = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(10 + prog.Length * 2)) : w.Write(CByte(1))
        ' The LOGINACK sends the client's requested TDS version straight back, where SQL Server
        ' answers with the version it agrees to use.
        w.Write(BitConverter.GetBytes(version).Reverse().ToArray())
        WriteB(w, prog) : w.Write(New Byte() {11, 0, 12, 56})
        Done(w, &HFD, 0, 0, 0)
        Return True
    End Function

    Private Function LoginField(msg As Byte(), pos As Integer) As String
        Return Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, pos), BitConverter.ToUInt16(msg, pos + 2) * 2)
    End Function

    Private Sub Batch(sql As String, w As BinaryWriter)
        ' SqlClient's SET options (FMTONLY for FillSchema, NO_BROWSETABLE, ...) have no MariaDB
        ' counterpart: FMTONLY ON answers with the column metadata only, the rest are dropped.
        Dim fmtOnly = Regex.IsMatch(sql, "\bSET\s+FMTONLY\s+ON\b", RegexOptions.IgnoreCase)
        sql = ToMariaDb(Regex.Replace(sql, "\bSET\s+\w+\s+(ON|OFF)\b\s*;?", "", RegexOptions.IgnoreCase))
        Try
            ' Under SET FMTONLY ON the statement still runs here and only its rows are held back,
            ' so an INSERT or UPDATE changes data, unlike SQL Server, which executes nothing.
            Dim affected = If(sql.Trim().Length = 0, -1, Execute(NewCommand(sql), w, fmtOnly, False))
            Done(w, &HFD, If(affected >= 0, &H10, 0), 0, Math.Max(affected, 0))
        Catch ex As Exception
            ' Every failure is reported as error 50000 with severity 16 and the MariaDB message,
            ' not with SQL Server's own error number and text.
            ErrorToken(w, 50000, 16, ex.Message)
            Done(w, &HFD, 2, 0, 0)
        End Try
    End Sub

    ' T-SQL that MariaDB lacks: SELECT TOP n becomes LIMIT n, [name] becomes `name`.
    Private Function ToMariaDb(sql As String) As String
        sql = Regex.Replace(sql, "'(?:[^']|'')*'|\[([^\]]*)\]", Function(m) If(m.Groups(1).Success, "`" & m.Groups(1).Value & "`", m.Value))
        Dim top = Regex.Match(sql, "\bSELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
        If top.Success Then sql = (sql.Substring(0, top.Index) & "SELECT " & sql.Substring(top.Index + top.Length)).TrimEnd().TrimEnd(";"c) & " LIMIT " & top.Groups(1).Value
        Return sql
    End Function

    Private Function NewCommand(sql As String) As MySqlCommand
        Return New MySqlCommand(sql, db, tx)
    End Function

    ' Sends every result set of the command (COLMETADATA, ROWs, DONE/DONEINPROC); returns the rows
    ' affected by statements without a result set, -1 when there are none.
    Private Function Execute(cmd As MySqlCommand, w As BinaryWriter, fmtOnly As Boolean, inProc As Boolean) As Integer
        Using rd = cmd.ExecuteReader()
            Do
                If rd.FieldCount > 0 Then
                    Dim schema = rd.GetSchemaTable()
                    Dim cols As New List(Of TdsType)
                    w.Write(CByte(&H81)) : w.Write(CUShort(rd.FieldCount))
                    For i = 0 To rd.FieldCount - 1
                        Dim c = ColumnType(rd, schema.Rows(i), i)
                        cols.Add(c)
                        w.Write(0UI) : w.Write(CUShort(If(c.Nullable, 9, 8)))
                        WriteTypeInfo(w, c) : WriteB(w, c.Name)
                    Next
                    Dim n = 0L
                    While Not fmtOnly AndAlso rd.Read()
                        w.Write(CByte(&HD1))
                        For i = 0 To cols.Count - 1
                            WriteValue(w, cols(i), rd.GetValue(i))
                        Next
                        n += 1
                    End While
                    Done(w, If(inProc, &HFF, &HFD), If(fmtOnly, 1, &H11), &HC1, n)
                End If
            Loop While rd.NextResult()
            Return rd.RecordsAffected
        End Using
    End Function

    Private Sub Rpc(r As BinaryReader, w As BinaryWriter)
        Dim nameLen = r.ReadUInt16()
        ' Of the well-known procedure ids only the one for sp_executesql is recognised; the others
        ' become "?" and are then called as a stored procedure by that name, whereas SQL Server
        ' runs sp_prepare, sp_execute and the rest.
        Dim name = If(nameLen = &HFFFF, If(r.ReadUInt16() = 10, "sp_executesql", "?"), ReadChars(r, nameLen))
        ' Any schema other than a leading dbo is kept as part of the name, and the procedure is
        ' looked up in the connection's current database only.
        name = Regex.Replace(name.Replace("[", "").Replace("]", ""), "^dbo\.", "", RegexOptions.IgnoreCase)
        r.ReadUInt16()
        Dim pars As New List(Of TdsType)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim pname = ReadChars(r, r.ReadByte())
            Dim status = r.ReadByte()
            Dim t = ReadTypeInfo(r)
            t.Name = pname : t.Output = (status And 1) <> 0 : t.Value = ReadValue(r, t)
            pars.Add(t)
        End While
        Try
            Dim affected As Integer, outs As New List(Of TdsType), vars As New List(Of String)
            If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Dim cmd = NewCommand(ToMariaDb(CStr(pars(0).Value)))
                For Each p In pars.Skip(2)
                    cmd.Parameters.AddWithValue(p.Name, p.Value)
                Next
                affected = Execute(cmd, w, False, True)
            Else
                ' The procedure's declared parameters in order (names without '@'); OUT and INOUT
                ' ones go through user variables read back after the call.
                Dim q = NewCommand("SELECT PARAMETER_NAME, PARAMETER_MODE FROM information_schema.PARAMETERS " &
                    "WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @n AND ROUTINE_TYPE = 'PROCEDURE' " &
                    "AND ORDINAL_POSITION > 0 ORDER BY ORDINAL_POSITION")
                q.Parameters.AddWithValue("@n", name)
                Dim cmd = NewCommand("")
                Dim sets As New StringBuilder, args As New List(Of String)
                Using rd = q.ExecuteReader()
                    While rd.Read()
                        Dim declared = rd.GetString(0), i = args.Count
                        Dim p = pars.Find(Function(x) x.Name.TrimStart("@"c).Equals(declared, StringComparison.OrdinalIgnoreCase))
                        cmd.Parameters.AddWithValue("@_p" & i, If(p Is Nothing, DBNull.Value, p.Value))
                        If rd.GetString(1) = "IN" Then
                            args.Add("@_p" & i)
                        Else
                            sets.Append("SET @_o" & i & " = @_p" & i & "; ")
                            args.Add("@_o" & i)
                            If p IsNot Nothing AndAlso p.Output Then outs.Add(p) : vars.Add("@_o" & i)
                        End If
                    End While
                End Using
                cmd.CommandText = sets.ToString() & "CALL `" & name & "`(" & String.Join(", ", args) & ")"
                affected = Execute(cmd, w, False, True)
                If vars.Count > 0 Then
                    Using rd = NewCommand("SELECT " & String.Join(", ", vars)).ExecuteReader()
                        rd.Read()
                        For i = 0 To outs.Count - 1
                            outs(i).Value = rd.GetValue(i)
                        Next
                    End Using
                End If
            End If
            ' The RETURNSTATUS token always carries 0, where SQL Server sends the procedure's
            ' RETURN value.
            w.Write(CByte(&H79)) : w.Write(0)
            For Each p In outs
                w.Write(CByte(&HAC)) : w.Write(CUShort(pars.IndexOf(p))) : WriteB(w, p.Name)
                w.Write(CByte(1)) : w.Write(0UI) : w.Write(CUShort(1))
                WriteTypeInfo(w, p) : WriteValue(w, p, p.Value)
            Next
            Done(w, &HFE, If(affected >= 0, &H10, 0), 0, Math.Max(affected, 0))
        Catch ex As Exception
            ErrorToken(w, 50000, 16, ex.Message)
            Done(w, &HFE, 2, 0, 0)
        End Try
    End Sub

    ' SqlTransaction's requests: begin (5), commit (7), rollback (8), the last two optionally
    ' beginning a new transaction.
    Private Sub Transaction(r As BinaryReader, w As BinaryWriter)
        Try
            Dim kind = r.ReadUInt16()
            If kind = 5 Then
                ' The isolation level and name in the begin request are never read, so the
                ' transaction gets MariaDB's default level, unlike SQL Server, which applies the
                ' level requested.
                tx = db.BeginTransaction() : txId += 1 : TxEnvChange(w, 8, txId)
            ElseIf kind = 7 OrElse kind = 8 Then
                ReadChars(r, r.ReadByte())
                Dim flags = If(r.BaseStream.Position < r.BaseStream.Length, r.ReadByte(), CByte(0))
                If tx IsNot Nothing Then
                    If kind = 7 Then tx.Commit() Else tx.Rollback()
                    tx = Nothing
                End If
                TxEnvChange(w, If(kind = 7, CByte(9), CByte(10)), txId)
                If (flags And 1) <> 0 Then tx = db.BeginTransaction() : txId += 1 : TxEnvChange(w, 8, txId)
            End If
            Done(w, &HFD, 0, 0, 0)
        Catch ex As Exception
            ErrorToken(w, 50000, 16, ex.Message)
            Done(w, &HFD, 2, 0, 0)
        End Try
    End Sub

    ' ENVCHANGE begin (8): new value the descriptor; commit (9) and rollback (10): old value it.
    Private Sub TxEnvChange(w As BinaryWriter, type As Byte, id As Long)
        w.Write(CByte(&HE3)) : w.Write(CUShort(11)) : w.Write(type)
        If type = 8 Then w.Write(CByte(8)) : w.Write(id) : w.Write(CByte(0)) Else w.Write(CByte(0)) : w.Write(CByte(8)) : w.Write(id)
    End Sub

    Private Sub EnvChange(w As BinaryWriter, type As Byte, newValue As String, oldValue As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + (newValue.Length + oldValue.Length) * 2)) : w.Write(type)
        WriteB(w, newValue) : WriteB(w, oldValue)
    End Sub

    Private Sub ErrorToken(w As BinaryWriter, number As Integer, severity As Byte, message As String)
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        w.Write(CByte(&HAA)) : w.Write(CUShort(14 + message.Length * 2))
        w.Write(number) : w.Write(CByte(1)) : w.Write(severity)
        WriteUs(w, message) : WriteB(w, "") : WriteB(w, "") : w.Write(1)
    End Sub

    Private Sub Done(w As BinaryWriter, token As Byte, status As Integer, curCmd As Integer, count As Long)
        w.Write(token) : w.Write(CUShort(status)) : w.Write(CUShort(curCmd)) : w.Write(count)
    End Sub
End Class
