' Stand-in for the update server (FLogin.ActURL), reached through http_proxy: answers
' …/_info.php?view=verid with the version it is told to announce and …/updater.exe with the file given.
Public Module UpdateServer
    Public Sub Listen(ByVal Port As Integer, ByVal Version As String, ByVal Updater As String)
        Console.WriteLine("Update server stand-in on 127.0.0.1:" & Port & ", announcing " & Version)
        Program.Accept(Port, Sub(C) Answer(C, Version, Updater))
    End Sub

    Private Sub Answer(ByVal C As TcpClient, ByVal Version As String, ByVal Updater As String)
        Dim S As NetworkStream = C.GetStream()
        Dim R As New StreamReader(S, Encoding.ASCII)
        Dim Request As String = R.ReadLine()
        While R.ReadLine() <> ""
        End While
        Dim Path As String = If(Request, "").Split(" "c).ElementAtOrDefault(1)
        Dim Body As Byte() = Nothing
        If Path Is Nothing Then
        ElseIf Path.EndsWith("/_info.php?view=verid") Then
            Body = Encoding.ASCII.GetBytes(Version)
        ElseIf Path.EndsWith("/updater.exe") Then
            Body = File.ReadAllBytes(Updater)
        End If
        Console.WriteLine(Request)
        Dim Head As String = If(Body Is Nothing, "HTTP/1.1 404 Not Found", "HTTP/1.1 200 OK") & vbCrLf &
            "Content-Length: " & If(Body, {}).Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
        S.Write(Encoding.ASCII.GetBytes(Head))
        If Body IsNot Nothing Then S.Write(Body)
    End Sub
End Module
