' Stand-in for Microsoft SQL Server, used only to run DORVADEX here: one client connection, with its
' own MariaDB connection (autocommit), from PRELOGIN to the last request.
'
' Requests: PRELOGIN (no TLS), LOGIN7 (any login), SQL batch (T-SQL [names] become MariaDB
' `names`), RPC (a procedure name becomes CALL `dbo`.`name`(...) with the parameters in the order
' sent, their names ignored) and ATTENTION. Anything else is answered with an error.
'
' Result columns, by the .NET type MySqlConnector gives them:
'   BOOLEAN (TINYINT(1))   -> BITN
'   INT                    -> INTN 4
'   everything else        -> NVARCHAR(4000) when the column's declared length is at most 4000
'                             characters (VARCHAR), else NVARCHAR(MAX) sent as PLP (TEXT, LONGTEXT)
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports MySqlConnector

Friend Class Session
    Public Shared Trace As Boolean

    Private Const CmdSelect = &HC1, CmdOther = &HC5, CmdExecute = &HE0

    Private ReadOnly _client As TcpClient
    Private ReadOnly _connectionString As String
    Private ReadOnly _spid As Integer
    Private _tds As TdsStream
    Private _db As MySqlConnection

    Private Enum Kind
        Int4
        Bit
        Text      ' NVARCHAR(4000)
        LongText  ' NVARCHAR(MAX)
    End Enum

    Private Class Column
        Public Name As String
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

    ' RPC: ALL_HEADERS, procedure name (US_VARCHAR), option flags, then parameters: name (B_VARCHAR),
    ' status flags, TYPE_INFO, value.
    Private Sub Rpc(message As Byte())
        Dim r As New Reply(_tds)
        Dim procName = ""
        Try
            Dim p As New Reader(message)
            p.Pos = p.I32()
            Dim nameLength = p.U16()
            If nameLength = &HFFFF Then Throw New NotSupportedException("The SQL Server stand-in runs only procedures given by name.")
            procName = p.Chars(nameLength)
            p.U16() ' option flags
            Using cmd As New MySqlCommand() With {.Connection = Db()}
                Dim args As New List(Of String)
                While Not p.AtEnd
                    p.BVarChar() ' name
                    p.U8() ' status flags
                    args.Add("@p" & args.Count)
                    cmd.Parameters.AddWithValue(args.Last(), ReadValue(p))
                End While
                cmd.CommandText = "CALL " & ProcedureName(procName) & "(" & String.Join(", ", args) & ")"
                If RunCommand(cmd, r, True, procName) Then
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

    ' One RPC parameter value, DBNull.Value for NULL. Only the types AddWithValue gives DORVADEX's
    ' values: INTN 4 (Integer), BITN (Boolean) and NVARCHAR (String and DBNull; (MAX) sent as PLP).
    Private Shared Function ReadValue(p As Reader) As Object
        Dim type = p.U8()
        Select Case type
            Case &H26, &H68 ' INTN, BITN
                p.U8() ' maximum length
                Dim n = p.U8()
                If n = 0 Then Return DBNull.Value
                Dim b = p.Bytes(n)
                If type = &H68 Then Return b(0) <> 0
                If n = 4 Then Return BitConverter.ToInt32(b, 0)
                Throw New NotSupportedException("The SQL Server stand-in does not support INTN parameters of " & n & " bytes.")
            Case &HE7 ' NVARCHAR
                Dim maxLength = p.U16()
                p.Bytes(5) ' collation
                Dim data As Byte()
                If maxLength = &HFFFF Then ' (MAX): PLP
                    data = p.Plp()
                Else
                    Dim n = p.U16()
                    data = If(n = &HFFFF, Nothing, p.Bytes(n))
                End If
                If data Is Nothing Then Return DBNull.Value
                Return Encoding.Unicode.GetString(data)
        End Select
        Throw New NotSupportedException("The SQL Server stand-in does not support parameters of TDS type 0x" & type.ToString("X2") & ".")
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
            Dim c As New Column With {.Name = rd.GetName(i)}
            Dim size = If(schema(i).ColumnSize, -1)
            If t Is GetType(Boolean) Then
                c.Kind = Kind.Bit
            ElseIf t Is GetType(Integer) Then
                c.Kind = Kind.Int4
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
                Case Kind.Bit : r.U8(&H68) : r.U8(1)
                Case Kind.Text : r.U8(&HE7) : r.U16(8000) : r.Bytes(Reply.Collation)
                Case Kind.LongText : r.U8(&HE7) : r.U16(&HFFFF) : r.Bytes(Reply.Collation)
            End Select
            r.BVarChar(If(c.Name.Length > 128, c.Name.Substring(0, 128), c.Name))
        Next
    End Sub

    ' One MariaDB value as its column sends it (Nothing for NULL), checked before the row is written.
    Private Shared Function Prepare(value As Object, c As Column) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
        Select Case c.Kind
            Case Kind.Int4 : Return Convert.ToInt32(value)
            Case Kind.Bit : Return Convert.ToBoolean(value)
        End Select
        Dim bytes = Encoding.Unicode.GetBytes(Convert.ToString(value, CultureInfo.InvariantCulture))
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
                Case Kind.Bit
                    If v Is Nothing Then r.U8(0) Else r.U8(1) : r.U8(If(CBool(v), 1, 0))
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

    ' T-SQL to MariaDB: [name] becomes `name`.
    Private Shared Function TranslateSql(sql As String) As String
        Return Regex.Replace(sql, "\[([^\]]*)\]", Function(m) Quote(m.Groups(1).Value))
    End Function

    ' "dbo.[uspSystemForm_type]" -> `dbo`.`uspSystemForm_type`: the schema dbo is the MariaDB
    ' database of that name.
    Private Shared Function ProcedureName(name As String) As String
        Return String.Join(".", name.Split("."c).Select(Function(part) Quote(part.Trim().Trim("["c, "]"c))))
    End Function

    Private Shared Function Quote(name As String) As String
        Return "`" & name.Replace("`", "``") & "`"
    End Function
End Class
