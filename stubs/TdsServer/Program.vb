' Test stand-in for SQL Server: a small TDS 7.4 server backed by SQLite, used only to test the
' program against a database. It is not part of the product.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public User, Password, Database As String

    Function Main(args As String()) As Integer
        Dim a As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To args.Length - 2 Step 2
            a(args(i).TrimStart("-"c)) = args(i + 1)
        Next
        For Each k In {"port", "user", "password", "database", "schema"}
            If Not a.ContainsKey(k) Then
                Console.Error.WriteLine("usage: TdsServer --port N --user U --password P --database D --schema FILE [--file DB]")
                Return 2
            End If
        Next
        User = a("user") : Password = a("password") : Database = a("database")
        Engine.Init(If(a.ContainsKey("file"), a("file"), Nothing), a("schema"))
        Dim l As New TcpListener(IPAddress.Loopback, CInt(a("port")))
        l.Start()
        Console.WriteLine("listening on 127.0.0.1:" & a("port"))
        Console.Out.Flush()
        Do
            Dim s As New Session(l.AcceptTcpClient())
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function
End Module
