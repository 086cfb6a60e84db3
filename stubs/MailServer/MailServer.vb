' Stand-in for the mail server, which cannot be reached here: a small SMTP listener on 127.0.0.1
' that accepts every message and writes it, as sent, to a .eml file in a folder.
' Start: mono MailServer.exe [port] [folder], defaulting to 2525 and a "mail" folder in the temp folder.
Imports System.Net.Sockets
Imports System.Threading

Module MailServer
    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 2525)
        Dim folder = If(args.Length > 1, args(1), Path.Combine(Path.GetTempPath(), "mail"))
        Directory.CreateDirectory(folder)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Mail server stand-in on 127.0.0.1:" & port & ", writing to " & folder)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client, folder))
            t.Start()
        Loop
    End Sub

    Private Sub Serve(client As TcpClient, folder As String)
        Using stream = client.GetStream(), reader As New StreamReader(stream, Encoding.UTF8), writer As New StreamWriter(stream, New UTF8Encoding(False))
            writer.NewLine = vbCrLf
            writer.AutoFlush = True
            writer.WriteLine("220 localhost stand-in SMTP ready")
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Return
                Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                Select Case verb
                    Case "EHLO"
                        writer.WriteLine("250-localhost")
                        writer.WriteLine("250 8BITMIME")
                    Case "DATA"
                        writer.WriteLine("354 End data with <CRLF>.<CRLF>")
                        Dim message As New StringBuilder
                        Do
                            Dim dataLine = reader.ReadLine()
                            If dataLine Is Nothing OrElse dataLine = "." Then Exit Do
                            message.AppendLine(If(dataLine.StartsWith(".."), dataLine.Substring(1), dataLine))
                        Loop
                        File.WriteAllText(Path.Combine(folder, Date.Now.ToString("yyyyMMddHHmmssfff") & "-" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".eml"), message.ToString)
                        writer.WriteLine("250 OK: message accepted")
                    Case "QUIT"
                        writer.WriteLine("221 Bye")
                        client.Close()
                        Return
                    Case Else
                        ' HELO, MAIL FROM, RCPT TO, RSET and NOOP are all accepted.
                        writer.WriteLine("250 OK")
                End Select
            Loop
        End Using
    End Sub
End Module
