' Stands in for the mail server that System.Net.Mail.SmtpClient sends the notifications to, which
' can't be had here: listens on 127.0.0.1, speaks the plain SMTP commands that SmtpClient sends and
' writes each message it accepts, as it arrives after DATA, to the mail directory as <n>.eml.
Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Private ReadOnly Folder As String = ConfigurationManager.AppSettings("MailDirectory")
    Private Count As Integer

    Sub Main()
        Directory.CreateDirectory(Folder)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(ConfigurationManager.AppSettings("Port")))
        listener.Start()
        Console.WriteLine("SMTP stand-in listening on {0}", listener.LocalEndpoint)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim thread As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            thread.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Dim stream As NetworkStream = client.GetStream()
        Using reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            writer.WriteLine("220 localhost SMTP stand-in")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Return
                Select Case line.Split(" "c)(0).ToUpperInvariant()
                    Case "QUIT"
                        writer.WriteLine("221 Bye")
                        Return
                    Case "DATA"
                        writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                        Dim mail As New Text.StringBuilder()
                        line = reader.ReadLine()
                        Do Until line Is Nothing OrElse line = "."
                            mail.AppendLine(If(line.StartsWith(".."), line.Substring(1), line))
                            line = reader.ReadLine()
                        Loop
                        File.WriteAllText(Path.Combine(Folder, Interlocked.Increment(Count) & ".eml"), mail.ToString())
                        writer.WriteLine("250 OK")
                    ' MAIL and RCPT are accepted in any order and with any address, where a real
                    ' SMTP server answers 503 to commands out of sequence.
                    Case "HELO", "EHLO", "MAIL", "RCPT", "RSET", "NOOP"
                        writer.WriteLine("250 OK")
                    Case Else
                        writer.WriteLine("502 Command not implemented")
                End Select
            Loop
        End Using
    End Sub

End Module
