' Stand-in for the help-desk SMTP server that Invia Segnalazioni (frmInviaSegnalazioni.InviaMail)
' sends to. On 127.0.0.1 it speaks enough SMTP for System.Net.Mail.SmtpClient (no AUTH, no TLS:
' the client then sends without logging in) and writes each message, raw with its attachments,
' as a .eml file into the folder given.
' Use: mono MailServer.exe <folder> [port]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Program

    Sub Main(ByVal args() As String)
        Dim sCartella As String = args(0)
        Dim iPorta As Integer = If(args.Length > 1, CInt(args(1)), 2525)
        Directory.CreateDirectory(sCartella)
        Dim listener As New TcpListener(IPAddress.Loopback, iPorta)
        listener.Start()
        Console.WriteLine("MailServer: porta " & iPorta & ", messaggi in " & sCartella)
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Sessione(client.GetStream(), sCartella)
                Catch ex As Exception
                    Console.WriteLine("MailServer: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Sessione(ByVal stream As NetworkStream, ByVal sCartella As String)
        Dim reader As New StreamReader(stream, Encoding.GetEncoding(28591))
        Dim writer As New StreamWriter(stream, Encoding.GetEncoding(28591))
        writer.NewLine = vbCrLf
        writer.AutoFlush = True
        writer.WriteLine("220 127.0.0.1 SMTP stand-in")
        Do
            Dim sRiga As String = reader.ReadLine()
            If sRiga Is Nothing Then Exit Sub
            Dim sComando As String = sRiga.ToUpper
            If sComando.StartsWith("EHLO") Or sComando.StartsWith("HELO") Then
                writer.WriteLine("250 127.0.0.1")
            ElseIf sComando.StartsWith("DATA") Then
                writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                Dim sb As New StringBuilder
                Do
                    sRiga = reader.ReadLine()
                    If sRiga Is Nothing Or sRiga = "." Then Exit Do
                    If sRiga.StartsWith(".") Then sRiga = sRiga.Substring(1)
                    sb.Append(sRiga & vbCrLf)
                Loop
                Dim sFile As String = Path.Combine(sCartella, "Messaggio_" & Format(Now, "yyyyMMddHHmmssfff") & ".eml")
                File.WriteAllText(sFile, sb.ToString, Encoding.GetEncoding(28591))
                Console.WriteLine("MailServer: scritto " & sFile)
                writer.WriteLine("250 OK")
            ElseIf sComando.StartsWith("QUIT") Then
                writer.WriteLine("221 Bye")
                Exit Sub
            Else
                ' MAIL, RCPT, RSET, NOOP
                writer.WriteLine("250 OK")
            End If
        Loop
    End Sub

End Module
