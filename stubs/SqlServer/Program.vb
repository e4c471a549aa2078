' Stands in for Microsoft SQL Server, which can't be had here: listens on 127.0.0.1 and speaks the
' part of the TDS protocol that Mono's System.Data.SqlClient uses (../../../shared/SQLSERVER-STANDIN.md),
' and hands every request on to MariaDB: a stored procedure call becomes a CALL of the MariaDB
' procedure of the same name, a batch runs as text, a transaction is a MariaDB transaction.
Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(ConfigurationManager.AppSettings("Port")))
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on {0}", listener.LocalEndpoint)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client, ConfigurationManager.ConnectionStrings("MariaDB").ConnectionString)
            Dim thread As New Thread(AddressOf session.Run) With {.IsBackground = True}
            thread.Start()
        Loop
    End Sub

End Module
