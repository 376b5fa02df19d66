' Stand-in for Microsoft SQL Server, used only to run DORVADEX here: one client connection, with its
' own MariaDB connection (autocommit), from PRELOGIN to the last request.
'
' Requests: PRELOGIN (no TLS), LOGIN7 (any login), SQL batch (T-SQL [names] become MariaDB
' `names`), RPC (a procedure name becomes CALL `dbo`.`name`(...) with the parameters in the order
' sent, their names ignored; sp_executesql runs its statement with its named parameters) and
' ATTENTION. Output parameters are not sent back; transactions (TM requests) are not supported.
'
' Result columns, by the .NET type MySqlConnector gives them:
'   TINYINT(1) / BOOLEAN / BIT(1)                  -> BITN
'   other integers up to INT and SMALLINT UNSIGNED -> INTN 4 (Int32)
'   BIGINT, INT UNSIGNED, BIGINT UNSIGNED, BIT(n)  -> INTN 8 (Int64)
'   FLOAT, DOUBLE, DECIMAL                         -> FLTN 8 (Double)
'   BINARY, VARBINARY, BLOB                        -> VARBINARY(MAX), sent as PLP
'   everything else (strings, text, dates, times)  -> NVARCHAR(4000) when the column's declared
'       length is at most 4000 characters, else NVARCHAR(MAX) sent as PLP. Dates are sent as text:
'       yyyy-MM-dd for DATE, yyyy-MM-dd HH:mm:ss[.fffffff] otherwise.
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports MySqlConnector

Friend Class Session
    Public Shared Trace As Boolean

    Private Const CmdSelect = &HC1, CmdOther = &HC5, CmdExecute = &HE0
    Private Shared ReadOnly Ansi As Encoding = CreateAnsi()

    Private ReadOnly _client As TcpClient
    Private ReadOnly _connectionString As String
    Private ReadOnly _spid As Integer
    Private _tds As TdsStream
    Private _db As MySqlConnection

    Private Enum Kind
        Int4
        Int8
        Bit
        Float
        Text      ' NVARCHAR(4000)
        LongText  ' NVARCHAR(MAX)
        Binary    ' VARBINARY(MAX)
    End Enum

    Private Class Column
        Public Name As String
        Public TypeName As String
        Public Kind As Kind
    End Class

    Public Sub New(client As TcpClient, connectionString As String, spid As Integer)
        _client = client
        _connectionString = connectionString
        _spid = spid
    End Sub

    Public Sub Run()
        Try
            _client.NoDelay = True
            _tds = New TdsStream(_client.GetStream(), _spid)
            Do
                Dim type, status As Integer
                Dim message = _tds.ReadMessage(type, status)
                If message Is Nothing Then Exit Do
                If (type = &H1 OrElse type = &H3) AndAlso (status And &H18) <> 0 Then ResetConnection()
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(message) Then Exit Do
                    Case &H1 : Batch(message)
                    Case &H3 : Rpc(message)
                    Case &H6 ' ATTENTION: every reply is already complete, so just acknowledge it
                        If Trace Then Console.WriteLine("[" & _spid & "] ATTENTION")
                        Dim r As New Reply(_tds)
                        r.Done(Reply.TokenDone, Reply.DoneAttn, 0, 0)
                        r.Finish()
                    Case Else
                        Dim r As New Reply(_tds)
                        r.ErrorToken(50000, "The SQL Server stand-in does not support TDS message type 0x" & type.ToString("X2") & ".")
                        r.Done(Reply.TokenDone, Reply.DoneError, 0, 0)
                        r.Finish()
                End Select
            Loop
        Catch ex As ClientGoneException
            ' the client has gone
        Catch ex As Exception
            Console.Error.WriteLine("[" & _spid & "] " & ex.ToString())
        Finally
            If _db IsNot Nothing Then _db.Dispose()
            _client.Dispose()
        End Try
    End Sub

    ' PRELOGIN reply: VERSION, ENCRYPTION = ENCRYPT_NOT_SUP (so no TLS at all), INSTOPT (0: the
    ' instance matches), THREADID, MARS off. Option headers hold big-endian offsets and lengths.
    Private Sub PreLogin()
        Dim options = New List(Of (Token As Integer, Data As Byte())) From {
            (0, New Byte() {15, 0, &H7, &HD0, 0, 0}),
            (1, New Byte() {2}),
            (2, New Byte() {0}),
            (3, BitConverter.GetBytes(_spid)),
            (4, New Byte() {0})}
        Dim r As New Reply(_tds)
        Dim offset = options.Count * 5 + 1
        For Each o In options
            r.U8(o.Token)
            r.U8(offset >> 8) : r.U8(offset)
            r.U8(o.Data.Length >> 8) : r.U8(o.Data.Length)
            offset += o.Data.Length
        Next
        r.U8(&HFF)
        For Each o In options
            r.Bytes(o.Data)
        Next
        r.Finish()
    End Sub

    ' LOGIN7: any login is accepted once MariaDB can be reached. The packet size the client asks for
    ' (a DWORD at offset 8) is confirmed by an ENVCHANGE and used from the next reply on.
    Private Function Login(message As Byte()) As Boolean
        Dim asked = BitConverter.ToInt32(message, 8)
        Dim size = If(asked = 0, 4096, Math.Min(Math.Max(asked, 512), 32767))
        Dim r As New Reply(_tds)
        Try
            Db()
        Catch ex As Exception
            ErrorReply(r, ex, Reply.TokenDone)
            r.Finish()
            Return False
        End Try
        r.EnvChange(1, _db.Database, "master")
        r.EnvChangeCollation()
        r.LoginAck()
        r.EnvChange(4, size.ToString(CultureInfo.InvariantCulture), _tds.PacketSize.ToString(CultureInfo.InvariantCulture))
        r.Done(Reply.TokenDone, 0, 0, 0)
        r.Finish()
        _tds.PacketSize = size
        Return True
    End Function

    ' The MariaDB connection, opened again if it was lost.
    Private Function Db() As MySqlConnection
        If _db IsNot Nothing AndAlso _db.State <> ConnectionState.Open Then
            _db.Dispose()
            _db = Nothing
        End If
        If _db Is Nothing Then
            Dim connection As New MySqlConnection(_connectionString)
            connection.Open()
            _db = connection
        End If
        Return _db
    End Function

    ' A pooled SqlConnection taken again sets RESETCONNECTION on its first request; MariaDB's
    ' session is reset likewise (user variables, temporary tables).
    Private Sub ResetConnection()
        If _db Is Nothing OrElse _db.State <> ConnectionState.Open Then Return
        Try
            _db.ResetConnectionAsync().GetAwaiter().GetResult()
        Catch ex As Exception When Not TypeOf ex Is ClientGoneException
            _db.Dispose()
            _db = Nothing  ' opened afresh by the request
        End Try
    End Sub

    ' SQL batch: ALL_HEADERS (its DWORD total length first), then the UCS-2 text.
    Private Sub Batch(message As Byte())
        Dim r As New Reply(_tds)
        Try
            Dim p As New Reader(message)
            p.Pos = p.I32()
            Dim sql = p.Chars((message.Length - p.Pos) \ 2)
            Using cmd As New MySqlCommand(TranslateSql(sql), Db())
                If Not RunCommand(cmd, r, False) Then r.Done(Reply.TokenDone, Reply.DoneError, 0, 0)
            End Using
        Catch ex As Exception When Not TypeOf ex Is ClientGoneException
            ErrorReply(r, ex, Reply.TokenDone)
        End Try
        r.Finish()
    End Sub

    ' RPC: ALL_HEADERS, procedure name (US_VARCHAR, or 0xFFFF and a procedure id), option flags,
    ' then parameters: name (B_VARCHAR), status flags, TYPE_INFO, value. Only the first RPC of a
    ' message is run.
    Private Sub Rpc(message As Byte())
        Dim r As New Reply(_tds)
        Dim procName = ""
        Try
            Dim p As New Reader(message)
            p.Pos = p.I32()
            Dim nameLength = p.U16()
            If nameLength = &HFFFF Then
                Dim procId = p.U16()
                procName = If(procId = 10, "sp_executesql", "procedure id " & procId)
            Else
                procName = p.Chars(nameLength)
            End If
            p.U16() ' option flags
            Dim names As New List(Of String), values As New List(Of Object)
            While Not p.AtEnd AndAlso message(p.Pos) <> &H80 AndAlso message(p.Pos) < &HFE
                names.Add(p.BVarChar())
                p.U8() ' status flags: output parameters are passed in like the others
                values.Add(ReadValue(p))
            End While

            Using cmd As New MySqlCommand() With {.Connection = Db(), .CommandTimeout = 0}
                If procName.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                    ' @stmt, @params (the declarations), then the named values
                    If values.Count = 0 OrElse Not TypeOf values(0) Is String Then Throw New ArgumentException("sp_executesql needs a statement.")
                    cmd.CommandText = TranslateSql(CStr(values(0)))
                    For i = 2 To values.Count - 1
                        cmd.Parameters.AddWithValue(names(i), values(i))
                    Next
                Else
                    Dim args As New List(Of String)
                    For i = 0 To values.Count - 1
                        args.Add("@p" & i)
                        cmd.Parameters.AddWithValue("@p" & i, values(i))
                    Next
                    cmd.CommandText = "CALL " & ProcedureName(procName) & "(" & String.Join(", ", args) & ")"
                End If
                If RunCommand(cmd, r, True, procName) Then
                    r.ReturnStatus(0)
                    r.Done(Reply.TokenDoneProc, 0, CmdExecute, 0)
                Else
                    r.Done(Reply.TokenDoneProc, Reply.DoneError, CmdExecute, 0)
                End If
            End Using
        Catch ex As Exception When Not TypeOf ex Is ClientGoneException
            ErrorReply(r, ex, Reply.TokenDoneProc, procName)
        End Try
        r.Finish()
    End Sub

    ' One RPC parameter value: Nothing is never returned, DBNull.Value stands for NULL.
    Private Shared Function ReadValue(p As Reader) As Object
        Dim type = p.U8()
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                p.U8() ' maximum length
                Dim n = p.U8()
                If n = 0 Then Return DBNull.Value
                Dim b = p.Bytes(n)
                Select Case type
                    Case &H26
                        Select Case n
                            Case 1 : Return CInt(b(0))
                            Case 2 : Return CInt(BitConverter.ToInt16(b, 0))
                            Case 4 : Return BitConverter.ToInt32(b, 0)
                            Case Else : Return BitConverter.ToInt64(b, 0)
                        End Select
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E
                        If n = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                        Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
                    Case &H6F
                        If n = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)) _
                            .AddTicks(CLng(Math.Round(BitConverter.ToUInt32(b, 4) * 10000000.0 / 300)))
                    Case Else : Return New Guid(b)
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN: sign byte, then the unscaled value little-endian
                p.U8() : p.U8() ' maximum length, precision
                Dim scale = p.U8()
                Dim n = p.U8()
                If n = 0 Then Return DBNull.Value
                Dim positive = p.U8() = 1
                Dim magnitude(15) As Byte
                Buffer.BlockCopy(p.Bytes(n - 1), 0, magnitude, 0, n - 1)
                If BitConverter.ToInt32(magnitude, 12) <> 0 Then Throw New OverflowException("A decimal parameter is too large.")
                Return New Decimal(BitConverter.ToInt32(magnitude, 0), BitConverter.ToInt32(magnitude, 4),
                                   BitConverter.ToInt32(magnitude, 8), Not positive, CByte(scale))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR, NCHAR, VARCHAR, CHAR, VARBINARY, BINARY
                Dim maxLength = p.U16()
                If type <> &HA5 AndAlso type <> &HAD Then p.Bytes(5) ' collation
                Dim data As Byte()
                If maxLength = &HFFFF Then ' (MAX): PLP
                    data = p.Plp()
                Else
                    Dim n = p.U16()
                    data = If(n = &HFFFF, Nothing, p.Bytes(n))
                End If
                If data Is Nothing Then Return DBNull.Value
                Select Case type
                    Case &HE7, &HEF : Return Encoding.Unicode.GetString(data)
                    Case &HA7, &HAF : Return Ansi.GetString(data)
                    Case Else : Return data
                End Select
            Case Else
                Throw New NotSupportedException("The SQL Server stand-in does not support parameters of TDS type 0x" & type.ToString("X2") & ".")
        End Select
    End Function

    ' Runs a MariaDB command and writes every result set (COLMETADATA, ROWs, DONE with its row
    ' count), then a DONE with the rows changed when there is such a count. DONE tokens are
    ' DONEINPROC inside an RPC. On error writes the ERROR token and returns False.
    Private Function RunCommand(cmd As MySqlCommand, r As Reply, inProc As Boolean, Optional procName As String = "") As Boolean
        Dim doneToken = If(inProc, Reply.TokenDoneInProc, Reply.TokenDone)
        Dim sets = 0
        cmd.CommandTimeout = 0 ' SqlClient keeps its own timeout (and sends ATTENTION)
        If Trace Then Console.WriteLine("[" & _spid & "] " & cmd.CommandText)
        Try
            Using rd = cmd.ExecuteReader()
                Do
                    If rd.FieldCount > 0 Then
                        Dim cols = Describe(rd)
                        WriteColMetadata(r, cols)
                        Dim values(cols.Length - 1) As Object
                        Dim rows = 0L
                        While rd.Read()
                            For i = 0 To cols.Length - 1
                                values(i) = Prepare(rd.GetValue(i), cols(i))
                            Next
                            WriteRow(r, cols, values)
                            rows += 1
                            r.FlushFull()
                        End While
                        r.Done(doneToken, Reply.DoneCount, CmdSelect, rows)
                        sets += 1
                    End If
                Loop While rd.NextResult()
                Dim affected = rd.RecordsAffected
                If affected > 0 OrElse (sets = 0 AndAlso affected >= 0) Then
                    r.Done(doneToken, Reply.DoneCount, CmdOther, affected)
                ElseIf sets = 0 AndAlso Not inProc Then
                    r.Done(doneToken, 0, CmdOther, 0)
                End If
            End Using
            Return True
        Catch ex As Exception When Not TypeOf ex Is ClientGoneException
            WriteError(r, ex, procName)
            Return False
        End Try
    End Function

    Private Shared Sub WriteError(r As Reply, ex As Exception, procName As String)
        Dim number = 50000
        Dim mysql = TryCast(ex, MySqlException)
        If mysql IsNot Nothing AndAlso mysql.Number > 0 Then number = mysql.Number
        If Trace Then Console.WriteLine("  error " & number & ": " & ex.Message)
        r.ErrorToken(number, ex.Message, procName)
    End Sub

    Private Shared Sub ErrorReply(r As Reply, ex As Exception, doneToken As Integer, Optional procName As String = "")
        WriteError(r, ex, procName)
        r.Done(doneToken, Reply.DoneError, 0, 0)
    End Sub

    Private Shared Function Describe(rd As MySqlDataReader) As Column()
        Dim schema = rd.GetColumnSchema()
        Dim cols(rd.FieldCount - 1) As Column
        For i = 0 To cols.Length - 1
            Dim t = rd.GetFieldType(i)
            Dim c As New Column With {.Name = rd.GetName(i), .TypeName = rd.GetDataTypeName(i).ToUpperInvariant()}
            Dim size = If(schema(i).ColumnSize, -1)
            If t Is GetType(Boolean) OrElse (c.TypeName = "BIT" AndAlso size = 1) Then
                c.Kind = Kind.Bit
            ElseIf t Is GetType(SByte) OrElse t Is GetType(Byte) OrElse t Is GetType(Short) OrElse
                   t Is GetType(UShort) OrElse t Is GetType(Integer) Then
                c.Kind = Kind.Int4
            ElseIf t Is GetType(UInteger) OrElse t Is GetType(Long) OrElse t Is GetType(ULong) Then
                c.Kind = Kind.Int8
            ElseIf t Is GetType(Single) OrElse t Is GetType(Double) OrElse t Is GetType(Decimal) Then
                c.Kind = Kind.Float
            ElseIf t Is GetType(Byte()) Then
                c.Kind = Kind.Binary
            ElseIf size > 0 AndAlso size <= 4000 Then
                c.Kind = Kind.Text
            Else
                c.Kind = Kind.LongText
            End If
            cols(i) = c
        Next
        Return cols
    End Function

    ' COLMETADATA: per column UserType (0), flags (nullable), TYPE_INFO, name.
    Private Shared Sub WriteColMetadata(r As Reply, cols As Column())
        r.Token(&H81)
        r.U16(cols.Length)
        For Each c In cols
            r.I32(0)
            r.U16(&H1)
            Select Case c.Kind
                Case Kind.Int4 : r.U8(&H26) : r.U8(4)
                Case Kind.Int8 : r.U8(&H26) : r.U8(8)
                Case Kind.Bit : r.U8(&H68) : r.U8(1)
                Case Kind.Float : r.U8(&H6D) : r.U8(8)
                Case Kind.Text : r.U8(&HE7) : r.U16(8000) : r.Bytes(Reply.Collation)
                Case Kind.LongText : r.U8(&HE7) : r.U16(&HFFFF) : r.Bytes(Reply.Collation)
                Case Kind.Binary : r.U8(&HA5) : r.U16(&HFFFF)
            End Select
            r.BVarChar(If(c.Name.Length > 128, c.Name.Substring(0, 128), c.Name))
        Next
    End Sub

    ' One MariaDB value as its column sends it (Nothing for NULL), checked before the row is written.
    Private Shared Function Prepare(value As Object, c As Column) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
        Select Case c.Kind
            Case Kind.Int4 : Return Convert.ToInt32(value)
            Case Kind.Int8 : Return Convert.ToInt64(value)
            Case Kind.Bit : Return Convert.ToBoolean(value)
            Case Kind.Float : Return Convert.ToDouble(value)
            Case Kind.Binary : Return CType(value, Byte())
        End Select
        Dim text As String
        If TypeOf value Is DateTime Then
            text = CDate(value).ToString(If(c.TypeName = "DATE", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF"), CultureInfo.InvariantCulture)
        Else
            text = Convert.ToString(value, CultureInfo.InvariantCulture)
        End If
        Dim bytes = Encoding.Unicode.GetBytes(text)
        If c.Kind = Kind.Text AndAlso bytes.Length > 8000 Then
            Throw New InvalidDataException("A value of column " & c.Name & " is longer than 4000 characters.")
        End If
        Return bytes
    End Function

    Private Shared Sub WriteRow(r As Reply, cols As Column(), values As Object())
        r.Token(&HD1)
        For i = 0 To cols.Length - 1
            Dim v = values(i)
            Select Case cols(i).Kind
                Case Kind.Int4
                    If v Is Nothing Then r.U8(0) Else r.U8(4) : r.I32(CInt(v))
                Case Kind.Int8
                    If v Is Nothing Then r.U8(0) Else r.U8(8) : r.I64(CLng(v))
                Case Kind.Bit
                    If v Is Nothing Then r.U8(0) Else r.U8(1) : r.U8(If(CBool(v), 1, 0))
                Case Kind.Float
                    If v Is Nothing Then r.U8(0) Else r.U8(8) : r.F64(CDbl(v))
                Case Kind.Text
                    If v Is Nothing Then
                        r.U16(&HFFFF)
                    Else
                        r.U16(CType(v, Byte()).Length) : r.Bytes(CType(v, Byte()))
                    End If
                Case Else
                    r.Plp(CType(v, Byte()))
            End Select
        Next
    End Sub

    ' T-SQL to MariaDB: [name] becomes `name` ("]]" inside is "]"); 'string literals' and
    ' "quoted text" are copied as they are.
    Friend Shared Function TranslateSql(sql As String) As String
        Dim sb As New StringBuilder(sql.Length)
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            If c = "'"c OrElse c = """"c Then
                Dim j = i + 1
                While j < sql.Length
                    If sql(j) = c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = c Then j += 2 : Continue While
                        Exit While
                    End If
                    j += 1
                End While
                Dim stop_ = Math.Min(j + 1, sql.Length)
                sb.Append(sql, i, stop_ - i)
                i = stop_
            ElseIf c = "["c Then
                Dim name As New StringBuilder()
                Dim j = i + 1
                While j < sql.Length
                    If sql(j) = "]"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "]"c Then
                            name.Append("]"c)
                            j += 2
                            Continue While
                        End If
                        Exit While
                    End If
                    name.Append(sql(j))
                    j += 1
                End While
                If j >= sql.Length Then Throw New FormatException("Unclosed [ in the SQL text.")
                sb.Append(Quote(name.ToString()))
                i = j + 1
            Else
                sb.Append(c)
                i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    ' "dbo.[uspSystemForm_type]" -> `dbo`.`uspSystemForm_type`: the part before the name is the
    ' MariaDB database (the schema dbo is a database there); a bare name stays in the current one.
    Friend Shared Function ProcedureName(name As String) As String
        Dim parts As New List(Of String)
        Dim part As New StringBuilder()
        Dim i = 0
        While i < name.Length
            Dim c = name(i)
            If c = "["c Then
                Dim j = name.IndexOf("]"c, i + 1)
                If j < 0 Then j = name.Length
                part.Append(name, i + 1, j - i - 1)
                i = j + 1
            ElseIf c = "."c Then
                parts.Add(part.ToString())
                part.Clear()
                i += 1
            Else
                If c <> """"c AndAlso c <> "`"c Then part.Append(c)
                i += 1
            End If
        End While
        parts.Add(part.ToString().Trim())
        Dim proc = Quote(parts(parts.Count - 1))
        If parts.Count > 1 AndAlso parts(parts.Count - 2).Trim() <> "" Then Return Quote(parts(parts.Count - 2).Trim()) & "." & proc
        Return proc
    End Function

    Private Shared Function Quote(name As String) As String
        Return "`" & name.Replace("`", "``") & "`"
    End Function

    ' VARCHAR parameters come in the code page of the collation sent at login (1252).
    Private Shared Function CreateAnsi() As Encoding
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        Return Encoding.GetEncoding(1252)
    End Function
End Class
