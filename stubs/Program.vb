' Starts one of the stand-ins (see README.md):
'   tds  PORT DATAFILE SCHEMA        SQL Server stand-in (TDS 7.4 on 127.0.0.1, data in SQLite)
'   sql  DATAFILE SCHEMA "T-SQL"     runs one batch on the data file, prints what it selects
'   http PORT VERSION UPDATER        update server, reached through http_proxy
'   smtp PORT FOLDER                 mail server that keeps each mail as a file
Module Program
    Sub Main(ByVal Args As String())
        Select Case Args(0)
            Case "tds"
                Call New TdsServer(New TSql(Args(2), Args(3))).Listen(CInt(Args(1)))
            Case "sql"
                For Each R As TResult In New TSql(Args(1), Args(2)).Execute(Args(3), Nothing)
                    If R.Columns Is Nothing Then Console.WriteLine(R.Count & " row(s)") : Continue For
                    Console.WriteLine(String.Join(vbTab, R.Columns.Select(Function(C) C.Name)))
                    For Each Row As Object() In R.Rows
                        Console.WriteLine(String.Join(vbTab, Row))
                    Next
                Next
            Case "http"
                UpdateServer.Listen(CInt(Args(1)), Args(2), Args(3))
            Case "smtp"
                SmtpServer.Listen(CInt(Args(1)), Args(2))
        End Select
    End Sub

    ''' <summary>Serves each connection to 127.0.0.1:Port on a thread of its own.</summary>
    Public Sub Accept(ByVal Port As Integer, ByVal Serve As Action(Of TcpClient))
        Dim L As New TcpListener(IPAddress.Loopback, Port)
        L.Start()
        Do
            Dim C As TcpClient = L.AcceptTcpClient()
            Call New Thread(Sub()
                                Using C
                                    Try
                                        Serve(C)
                                    Catch ex As IOException
                                    End Try
                                End Using
                            End Sub) With {.IsBackground = True}.Start()
        Loop
    End Sub
End Module
