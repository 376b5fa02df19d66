' Stand-in for Microsoft SQL Server, used only to run DORVADEX here (SQL Server can't be had on this
' machine). It speaks just enough TDS 7.4 for System.Data.SqlClient (Mono 6.8's, with corefx's
' managed SNI, Encrypt=False, no TLS) and hands every call on to MariaDB through MySqlConnector:
' no reply is made up here, each one comes from MariaDB.
'
' Settings:
'   port                first command-line argument, else DORVADEX_SQL_PORT, else 14330
'                       (listens on 127.0.0.1 only)
'   DORVADEX_MARIADB    MySqlConnector connection string, e.g.
'                       Server=/tmp/dorvadex-db/mysqld.sock;Protocol=Unix;User ID=root;Database=dbo
'   DORVADEX_SQL_TRACE  1 prints every statement sent to MariaDB
' stubs/with-db.sh starts it together with MariaDB.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Sub Main(args As String())
        Dim portText = If(args.Length > 0, args(0), Environment.GetEnvironmentVariable("DORVADEX_SQL_PORT"))
        If String.IsNullOrWhiteSpace(portText) Then portText = "14330"
        Dim port As Integer
        If Not Integer.TryParse(portText, port) OrElse port <= 0 OrElse port > 65535 Then
            Console.Error.WriteLine("SQL Server stand-in: bad port '" & portText & "'")
            Environment.Exit(2)
        End If
        Dim mariaDb = Environment.GetEnvironmentVariable("DORVADEX_MARIADB")
        If String.IsNullOrWhiteSpace(mariaDb) Then
            Console.Error.WriteLine("SQL Server stand-in: set DORVADEX_MARIADB to a MySqlConnector connection string")
            Environment.Exit(2)
        End If
        Session.Trace = Environment.GetEnvironmentVariable("DORVADEX_SQL_TRACE") = "1"

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)

        Dim spid = 50
        Do
            Dim client = listener.AcceptTcpClient()
            spid = If(spid >= 32000, 51, spid + 1)
            Dim session As New Session(client, mariaDb, spid)
            Dim thread As New Thread(AddressOf session.Run) With {.IsBackground = True, .Name = "tds-" & spid}
            thread.Start()
        Loop
    End Sub
End Module
