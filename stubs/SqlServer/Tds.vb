' Stand-in for Microsoft SQL Server, used only to run DORVADEX here: TDS packets, the reading of
' requests and the writing of reply tokens.
Imports System.IO
Imports System.Text

' TDS packets: an 8-byte header (type, status with EOM = 1, big-endian length including the header,
' SPID, packet id, window) in front of each piece of a message.
Friend Class TdsStream
    Private ReadOnly _net As Stream
    Public ReadOnly Spid As Integer
    ' Largest packet sent, header included; LOGIN7 asks for it and an ENVCHANGE confirms it.
    Public PacketSize As Integer = 4096

    Public Sub New(net As Stream, spid As Integer)
        _net = net
        Me.Spid = spid
    End Sub

    ' Reads one message, joining its packets up to the one with EOM. Nothing when the client has gone.
    Public Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Dim first = True
        Do
            If Not ReadFully(header, 8) Then Return Nothing
            Dim length = CInt(header(2)) * 256 + CInt(header(3))
            If length < 8 Then Throw New InvalidDataException("TDS packet length " & length)
            If first Then
                type = header(0)
                status = header(1)
                first = False
            End If
            Dim body(length - 9) As Byte
            If Not ReadFully(body, body.Length) Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) <> 0 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadFully(buffer As Byte(), count As Integer) As Boolean
        Dim done = 0
        While done < count
            Dim n As Integer
            Try
                n = _net.Read(buffer, done, count - done)
            Catch ex As IOException
                Throw New ClientGoneException(ex)
            End Try
            If n <= 0 Then Return False
            done += n
        End While
        Return True
    End Function

    Public Sub Write(packet As Byte())
        Try
            _net.Write(packet, 0, packet.Length)
        Catch ex As IOException
            Throw New ClientGoneException(ex)
        End Try
    End Sub
End Class

' The client's socket failed: the session ends, nothing more can be sent to it.
Friend Class ClientGoneException
    Inherits Exception

    Public Sub New(inner As Exception)
        MyBase.New("The client has gone.", inner)
    End Sub
End Class

' Reads the little-endian fields of a request.
Friend Class Reader
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(data As Byte())
        Me.Data = data
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Data.Length
        End Get
    End Property

    Public Function U8() As Integer
        Pos += 1
        Return Data(Pos - 1)
    End Function

    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(Data, Pos - 2)
    End Function

    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(Data, Pos - 4)
    End Function

    Public Function I64() As Long
        Pos += 8
        Return BitConverter.ToInt64(Data, Pos - 8)
    End Function

    Public Function Bytes(count As Integer) As Byte()
        If count < 0 OrElse Pos + count > Data.Length Then Throw New InvalidDataException("TDS request ends too early")
        Dim result(count - 1) As Byte
        Buffer.BlockCopy(Data, Pos, result, 0, count)
        Pos += count
        Return result
    End Function

    ' count UCS-2 characters
    Public Function Chars(count As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(count * 2))
    End Function

    ' B_VARCHAR: a byte of length in characters, then UCS-2
    Public Function BVarChar() As String
        Return Chars(U8())
    End Function

    ' PLP value: ULONGLONG total length (all ones: NULL), then chunks (ULONG length, bytes) up to a
    ' chunk of length 0. Nothing for NULL.
    Public Function Plp() As Byte()
        If I64() = -1L Then Return Nothing
        Dim value As New MemoryStream()
        Do
            Dim chunk = I32()
            If chunk = 0 Then Return value.ToArray()
            value.Write(Bytes(chunk), 0, chunk)
        Loop
    End Function
End Class

' Builds one reply message (token stream) and sends it as packets of at most the negotiated size.
' A DONE token is held back until the next token or the end of the reply, so that every DONE but
' the last one gets DONE_MORE.
Friend Class Reply
    Public Const TokenDone = &HFD, TokenDoneProc = &HFE, TokenDoneInProc = &HFF
    Public Const DoneMore = &H1, DoneError = &H2, DoneCount = &H10, DoneAttn = &H20
    ' Latin1_General_CI_AS (LCID 0x0409, ignore case/kana/width, sort id 0x34 = code page 1252).
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly _tds As TdsStream
    Private _buf As New MemoryStream()
    Private _packetId As Integer = 1
    Private _doneQueued As Boolean
    Private _doneToken, _doneStatus, _doneCmd As Integer
    Private _doneCount As Long

    Public Sub New(tds As TdsStream)
        _tds = tds
    End Sub

    Public Sub U8(value As Integer)
        _buf.WriteByte(CByte(value And &HFF))
    End Sub

    Public Sub U16(value As Integer)
        U8(value)
        U8(value >> 8)
    End Sub

    Public Sub I32(value As Integer)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    Public Sub I64(value As Long)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    Public Sub Bytes(value As Byte())
        _buf.Write(value, 0, value.Length)
    End Sub

    Public Sub BVarChar(value As String)
        If value.Length > 255 Then value = value.Substring(0, 255)
        U8(value.Length)
        Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    Public Sub UsVarChar(value As String)
        U16(value.Length)
        Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    ' PLP value of one chunk (NULL for Nothing).
    Public Sub Plp(value As Byte())
        If value Is Nothing Then
            I64(-1L)
            Return
        End If
        I64(value.Length)
        If value.Length > 0 Then
            I32(value.Length)
            Bytes(value)
        End If
        I32(0)
    End Sub

    ' Starts a token; a DONE held back goes out first, with DONE_MORE.
    Public Sub Token(token As Integer)
        FlushDone(True)
        U8(token)
    End Sub

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        FlushDone(True)
        _doneQueued = True
        _doneToken = token
        _doneStatus = status
        _doneCmd = curCmd
        _doneCount = count
    End Sub

    Private Sub FlushDone(more As Boolean)
        If Not _doneQueued Then Return
        _doneQueued = False
        U8(_doneToken)
        U16(_doneStatus Or If(more, DoneMore, 0))
        U16(_doneCmd)
        I64(_doneCount)
    End Sub

    ' ENVCHANGE with B_VARCHAR values (1 database, 4 packet size).
    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Token(&HE3)
        U16(3 + 2 * (newValue.Length + oldValue.Length))
        U8(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    ' ENVCHANGE 7: the server's collation, which SqlClient then puts on string parameters.
    Public Sub EnvChangeCollation()
        Token(&HE3)
        U16(3 + Collation.Length)
        U8(7)
        U8(Collation.Length)
        Bytes(Collation)
        U8(0)
    End Sub

    ' LOGINACK: interface 1 (T-SQL), TDS 7.4, program name and version 15.0.2000.
    Public Sub LoginAck()
        Const name = "SQL Server stand-in (MariaDB)"
        Token(&HAD)
        U16(1 + 4 + 1 + 2 * name.Length + 4)
        U8(1)
        Bytes({&H74, &H0, &H0, &H4})
        BVarChar(name)
        Bytes({15, 0, &H7, &HD0})
    End Sub

    ' ERROR token of class 16, which SqlClient turns into a SqlException.
    Public Sub ErrorToken(number As Integer, message As String, Optional procName As String = "")
        Const server = "dorvadex-sqlserver-standin"
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        If procName.Length > 128 Then procName = procName.Substring(0, 128)
        Token(&HAA)
        U16(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 2 * procName.Length + 4)
        I32(number)
        U8(1)   ' state
        U8(16)  ' class
        UsVarChar(message)
        BVarChar(server)
        BVarChar(procName)
        I32(1)  ' line
    End Sub

    ' Sends every full packet now and keeps the rest (at least one byte stays for the last packet).
    Public Sub FlushFull()
        Dim room = _tds.PacketSize - 8
        If _buf.Length <= room Then Return
        Dim data = _buf.GetBuffer()
        Dim total = CInt(_buf.Length)
        Dim offset = 0
        While total - offset > room
            Send(data, offset, room, False)
            offset += room
        End While
        Dim rest As New MemoryStream()
        rest.Write(data, offset, total - offset)
        _buf = rest
    End Sub

    ' Sends the rest of the reply; its last packet has EOM.
    Public Sub Finish()
        FlushDone(False)
        FlushFull()
        Send(_buf.GetBuffer(), 0, CInt(_buf.Length), True)
        _buf = New MemoryStream()
    End Sub

    Private Sub Send(data As Byte(), offset As Integer, count As Integer, last As Boolean)
        Dim packet(count + 7) As Byte
        Dim length = count + 8
        packet(0) = &H4 ' tabular result
        packet(1) = CByte(If(last, 1, 0))
        packet(2) = CByte(length >> 8)
        packet(3) = CByte(length And &HFF)
        packet(4) = CByte((_tds.Spid >> 8) And &HFF)
        packet(5) = CByte(_tds.Spid And &HFF)
        packet(6) = CByte(_packetId And &HFF)
        packet(7) = 0
        _packetId += 1
        Buffer.BlockCopy(data, offset, packet, 8, count)
        _tds.Write(packet)
    End Sub
End Class
