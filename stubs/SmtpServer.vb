' Stand-in for the mail server of Win.SaveLog: takes every mail and keeps it as a file in a folder.
Public Module SmtpServer
    Public Sub Listen(ByVal Port As Integer, ByVal Folder As String)
        Directory.CreateDirectory(Folder)
        Console.WriteLine("SMTP stand-in on 127.0.0.1:" & Port & ", mails to " & Folder)
        Program.Accept(Port, Sub(C) Talk(C, Folder))
    End Sub

    Private Sub Talk(ByVal C As TcpClient, ByVal Folder As String)
        Dim R As New StreamReader(C.GetStream(), Encoding.UTF8)
        Dim W As New StreamWriter(C.GetStream(), Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
        W.WriteLine("220 localhost SMTP stand-in")
        Do
            Dim Line As String = R.ReadLine()
            If Line Is Nothing Then Exit Do
            Select Case Line.Split(" "c)(0).ToUpperInvariant()
                Case "DATA"
                    W.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                    Dim Mail As New StringBuilder
                    Do
                        Line = R.ReadLine()
                        If Line Is Nothing OrElse Line = "." Then Exit Do
                        Mail.AppendLine(If(Line.StartsWith(".."), Line.Substring(1), Line))
                    Loop
                    File.WriteAllText(Path.Combine(Folder, "mail-" & Date.Now.ToString("yyyyMMdd-HHmmss-fffffff") & ".eml"), Mail.ToString())
                    W.WriteLine("250 OK")
                Case "QUIT"
                    W.WriteLine("221 Bye")
                    Exit Do
                Case "EHLO", "HELO"
                    W.WriteLine("250 localhost")
                ' Every other command, even an unknown one, gets 250 OK here, where a real SMTP
                ' server answers 500; the sender and recipients are not kept.
                Case Else
                    W.WriteLine("250 OK")
            End Select
        Loop
    End Sub
End Module
