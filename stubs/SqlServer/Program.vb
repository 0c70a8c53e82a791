' Stand-in for SQL Server: a TDS 7.4 listener on 127.0.0.1 handing each client connection to PostgreSQL.
' Arguments: [port] (default 14330). Environment: QR_PG = Npgsql connection string; QR_SQLLOG=1 logs each rewritten statement.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public PgBaglantiMetni As String

    Sub Main(args As String())
        Text.Encoding.RegisterProvider(Text.CodePagesEncodingProvider.Instance)
        AppContext.SetSwitch("Npgsql.EnableSqlRewriting", False)
        Dim port = If(args.Length > 0, CInt(args(0)), 14330)
        PgBaglantiMetni = If(Environment.GetEnvironmentVariable("QR_PG"), "Host=127.0.0.1;Port=54329;Username=postgres;Database=qualerio")
        Dim dinleyici As New TcpListener(IPAddress.Loopback, port)
        dinleyici.Start()
        Console.WriteLine("listening on 127.0.0.1:" & port)
        Dim spid = 50
        Do
            Dim istemci = dinleyici.AcceptTcpClient()
            spid += 1
            Dim oturum As New TdsOturum(istemci, spid)
            Dim is1 As New Thread(AddressOf oturum.Calis) With {.IsBackground = True}
            is1.Start()
        Loop
    End Sub
End Module
