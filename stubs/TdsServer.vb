' Stand-in for Microsoft SQL Server, part 1: a small TDS 7.4 server on 127.0.0.1 for the program's
' System.Data.SqlClient. It answers PRELOGIN (no encryption), takes any LOGIN7, and runs SQL batches and
' sp_executesql calls through TSql on SQLite. Not the real server: no security, transactions or MARS.

Public Class TdsServer
    Private ReadOnly Sql As TSql
    Private Const PacketSize As Integer = 4096
    ' Latin1_General_CI_AS, as the ENVCHANGE and every nvarchar column carry it.
    Private Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(ByVal Sql As TSql)
        Me.Sql = Sql
    End Sub

    Public Sub Listen(ByVal Port As Integer)
        Console.WriteLine("TDS stand-in listening on 127.0.0.1:" & Port)
        Program.Accept(Port, AddressOf Serve)
    End Sub

    Private Sub Serve(ByVal Client As TcpClient)
        Dim S As NetworkStream = Client.GetStream()
        Do
            Dim Type As Byte
            Dim Data As Byte() = ReadMessage(S, Type)
            If Data Is Nothing Then Exit Do
            Select Case Type
                ' The client's PRELOGIN options are never read and every client gets the same
                ' fixed reply, unlike the server, which answers according to what the client
                ' offers.
                Case &H12 : Send(S, PreLogin())
                Case &H10 : Send(S, LoginAck())
                Case &H1 : Send(S, Answer(Text(Data, Skip(Data), Data.Length), Nothing, False))
                Case &H3 : Send(S, Rpc(Data))
                Case &H6 : Send(S, Done(&HFD, &H20, 0, 0))
            End Select
        Loop
    End Sub

    ' ---------------------------------------------------------------- packets

    Private Shared Function ReadExact(ByVal S As Stream, ByVal N As Integer) As Byte()
        Dim B(N - 1) As Byte
        Dim Got As Integer = 0
        While Got < N
            Dim K As Integer = S.Read(B, Got, N - Got)
            If K <= 0 Then Return Nothing
            Got += K
        End While
        Return B
    End Function

    Private Shared Function ReadMessage(ByVal S As Stream, ByRef Type As Byte) As Byte()
        Dim Body As New MemoryStream
        Do
            Dim H As Byte() = ReadExact(S, 8)
            If H Is Nothing Then Return Nothing
            Type = H(0)
            Dim Part As Byte() = ReadExact(S, H(2) * 256 + H(3) - 8)
            If Part Is Nothing Then Return Nothing
            Body.Write(Part, 0, Part.Length)
            If (H(1) And 1) = 1 Then Return Body.ToArray()
        Loop
    End Function

    ''' <summary>Sends a tabular-result message (type 4) in packets of PacketSize.</summary>
    Private Shared Sub Send(ByVal S As Stream, ByVal Data As Byte())
        Dim Pos As Integer = 0
        Dim Id As Byte = 1
        Do
            Dim N As Integer = Math.Min(PacketSize - 8, Data.Length - Pos)
            Dim Last As Boolean = Pos + N >= Data.Length
            Dim H() As Byte = {4, CByte(If(Last, 1, 0)), CByte((N + 8) >> 8), CByte((N + 8) And &HFF), 0, 0, Id, 0}
            S.Write(H, 0, 8)
            S.Write(Data, Pos, N)
            Pos += N
            Id = CByte((Id + 1) And &HFF)
            If Last Then Exit Do
        Loop
    End Sub

    ' ---------------------------------------------------------------- login

    Private Shared Function PreLogin() As Byte()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, terminator.
        Dim Values()() As Byte = {New Byte() {11, 0, 12, 56, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim M As New MemoryStream
        Dim Offset As Integer = Values.Length * 5 + 1
        For I As Integer = 0 To Values.Length - 1
            M.Write(New Byte() {CByte(I), CByte(Offset >> 8), CByte(Offset And &HFF), 0, CByte(Values(I).Length)}, 0, 5)
            Offset += Values(I).Length
        Next
        M.WriteByte(&HFF)
        For Each V As Byte() In Values
            M.Write(V, 0, V.Length)
        Next
        Return M.ToArray()
    End Function

    Private Shared Function LoginAck() As Byte()
        Dim M As New MemoryStream
        Dim W As New BinaryWriter(M)
        ' The database and packet size sent here are fixed, because the LOGIN7 body is never read;
        ' the server reports the database and packet size the login asked for.
        EnvChange(W, 1, BVarChar("TTX_Pool"), BVarChar("master"))
        EnvChange(W, 7, New Byte() {5}.Concat(Collation).ToArray(), New Byte() {0})
        EnvChange(W, 4, BVarChar(PacketSize.ToString()), BVarChar(PacketSize.ToString()))
        Dim Ack As New MemoryStream
        Ack.WriteByte(1)
        ' TDS 7.4 is acknowledged whatever version the client asked for, whereas the server
        ' answers with the version it agrees on.
        Ack.Write(New Byte() {&H74, 0, 0, 4}, 0, 4)
        Dim Name As Byte() = BVarChar("Microsoft SQL Server")
        Ack.Write(Name, 0, Name.Length)
        Ack.Write(New Byte() {11, 0, 12, 56}, 0, 4)
        W.Write(CByte(&HAD))
        W.Write(CUShort(Ack.Length))
        W.Write(Ack.ToArray())
        W.Write(Done(&HFD, 0, 0, 0))
        Return M.ToArray()
    End Function

    Private Shared Sub EnvChange(ByVal W As BinaryWriter, ByVal Type As Byte, ByVal NewValue As Byte(), ByVal OldValue As Byte())
        W.Write(CByte(&HE3))
        W.Write(CUShort(1 + NewValue.Length + OldValue.Length))
        W.Write(Type)
        W.Write(NewValue)
        W.Write(OldValue)
    End Sub

    Private Shared Function BVarChar(ByVal S As String) As Byte()
        Return New Byte() {CByte(S.Length)}.Concat(Encoding.Unicode.GetBytes(S)).ToArray()
    End Function

    ' ---------------------------------------------------------------- requests

    ''' <summary>Length of the ALL_HEADERS that opens a batch or an RPC.</summary>
    Private Shared Function Skip(ByVal D As Byte()) As Integer
        Return BitConverter.ToInt32(D, 0)
    End Function

    Private Shared Function Text(ByVal D As Byte(), ByVal From As Integer, ByVal [To] As Integer) As String
        Return Encoding.Unicode.GetString(D, From, [To] - From)
    End Function

    ''' <summary>sp_executesql: the statement, the declarations, then the values by name.</summary>
    Private Function Rpc(ByVal D As Byte()) As Byte()
        Dim P As Integer = Skip(D)
        ' The procedure name or id is skipped unread, so every RPC is run as sp_executesql; the
        ' server runs the procedure that the request names.
        Dim NameLen As Integer = BitConverter.ToUInt16(D, P) : P += 2
        If NameLen = &HFFFF Then P += 2 Else P += NameLen * 2
        P += 2
        Dim Values As New List(Of KeyValuePair(Of String, Object))
        While P < D.Length
            Dim Name As String = Text(D, P + 1, P + 1 + D(P) * 2) : P += 1 + D(P) * 2
            P += 1
            Values.Add(New KeyValuePair(Of String, Object)(Name, ReadValue(D, P)))
        End While
        Dim Params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' The declarations in the second value are never parsed, and output parameters get no
        ' value back, unlike sp_executesql on the server.
        For I As Integer = 2 To Values.Count - 1
            Params(Values(I).Key) = Values(I).Value
        Next
        Return Answer(CStr(Values(0).Value), Params, True)
    End Function

    ''' <summary>Reads TYPE_INFO and the value of one RPC parameter.</summary>
    Private Shared Function ReadValue(ByVal D As Byte(), ByRef P As Integer) As Object
        Dim Type As Byte = D(P) : P += 1
        Select Case Type
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' (n)varchar, (n)char, varbinary, binary
                Dim Max As Integer = BitConverter.ToUInt16(D, P) : P += 2
                If Type <> &HA5 And Type <> &HAD Then P += 5
                Dim Bytes As Byte()
                If Max = &HFFFF Then
                    ' PLP: total length, then chunks until a zero-length one.
                    Dim Total As ULong = BitConverter.ToUInt64(D, P) : P += 8
                    If Total = ULong.MaxValue Then Return Nothing
                    Dim M As New MemoryStream
                    Do
                        Dim N As Integer = BitConverter.ToInt32(D, P) : P += 4
                        If N = 0 Then Exit Do
                        M.Write(D, P, N) : P += N
                    Loop
                    Bytes = M.ToArray()
                Else
                    Dim N As Integer = BitConverter.ToUInt16(D, P) : P += 2
                    If N = &HFFFF Then Return Nothing
                    Bytes = D.Skip(P).Take(N).ToArray() : P += N
                End If
                Return Decode(Type, Bytes)
            Case &H63, &H23, &H22 ' ntext, text, image
                P += 4
                If Type <> &H22 Then P += 5
                Dim N As Integer = BitConverter.ToInt32(D, P) : P += 4
                If N < 0 Then Return Nothing
                Dim Bytes As Byte() = D.Skip(P).Take(N).ToArray() : P += N
                Return Decode(Type, Bytes)
            Case Else ' intn, bitn, fltn, datetimn and the fixed-length types
                Dim Len As Integer
                Select Case Type
                    Case &H26, &H68, &H6D, &H6F : P += 1 : Len = D(P) : P += 1
                    Case &H30, &H32 : Len = 1
                    Case &H34 : Len = 2
                    Case &H38, &H3B : Len = 4
                    Case &H7F, &H3E, &H3D : Len = 8
                    Case Else : Throw New NotSupportedException("TDS type " & Type)
                End Select
                Dim V As Byte() = D.Skip(P).Take(Len).ToArray() : P += Len
                Select Case True
                    Case Len = 0 : Return Nothing
                    Case Type = &H6F Or Type = &H3D
                        Return FromDateTime(V).ToString(TSql.DateFormat)
                    Case Type = &H6D Or Type = &H3E Or Type = &H3B
                        Return If(Len = 4, CDbl(BitConverter.ToSingle(V, 0)), BitConverter.ToDouble(V, 0))
                    Case Len = 1 : Return CLng(V(0))
                    Case Len = 2 : Return CLng(BitConverter.ToInt16(V, 0))
                    Case Len = 4 : Return CLng(BitConverter.ToInt32(V, 0))
                    Case Else : Return BitConverter.ToInt64(V, 0)
                End Select
        End Select
    End Function

    Private Shared Function Decode(ByVal Type As Byte, ByVal Bytes As Byte()) As Object
        Select Case Type
            Case &HE7, &HEF, &H63 : Return Encoding.Unicode.GetString(Bytes)
            Case &HA7, &HAF, &H23 : Return Encoding.Latin1.GetString(Bytes)
        End Select
        Return Bytes
    End Function

    ' ---------------------------------------------------------------- answers

    ''' <summary>Runs the statements and writes their results; an RPC ends with DONEPROC.</summary>
    Private Function Answer(ByVal Batch As String, ByVal Params As Dictionary(Of String, Object), ByVal Proc As Boolean) As Byte()
        Dim M As New MemoryStream
        Dim W As New BinaryWriter(M)
        Dim DoneToken As Byte = If(Proc, &HFF, &HFD)
        Try
            Dim Results As List(Of TResult) = Sql.Execute(Batch, Params)
            For I As Integer = 0 To Results.Count - 1
                Dim R As TResult = Results(I)
                If R.Columns IsNot Nothing Then WriteRows(W, R)
                Dim More As Boolean = Proc Or I < Results.Count - 1
                ' Every statement that is not a SELECT is reported with the INSERT command code,
                ' whereas the server sends the code of the statement it ran.
                W.Write(Done(DoneToken, CUShort(&H10 Or If(More, 1, 0)), CUShort(If(R.IsSelect, &HC1, &HC3)), R.Count))
            Next
            If Results.Count = 0 And Not Proc Then W.Write(Done(&HFD, 0, 0, 0))
            If Proc Then
                W.Write(CByte(&H79)) : W.Write(0)
                W.Write(Done(&HFE, 0, 0, 0))
            End If
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message & " in: " & Batch)
            ' Results of statements that ran before the failure are dropped; the server sends them
            ' and, for most errors, goes on with the rest of the batch.
            M.SetLength(0)
            WriteError(W, ex.Message)
            W.Write(Done(If(Proc, &HFE, &HFD), 2, 0, 0))
        End Try
        Return M.ToArray()
    End Function

    Private Shared Function Done(ByVal Token As Byte, ByVal Status As UShort, ByVal Cmd As UShort, ByVal Count As Long) As Byte()
        Dim M As New MemoryStream
        Dim W As New BinaryWriter(M)
        W.Write(Token) : W.Write(Status) : W.Write(Cmd) : W.Write(Count)
        Return M.ToArray()
    End Function

    Private Shared Sub WriteError(ByVal W As BinaryWriter, ByVal Message As String)
        Dim E As New MemoryStream
        Dim EW As New BinaryWriter(E)
        ' Every error goes out as number 50000, state 1, severity 16; the server gives each error
        ' its own number and severity.
        EW.Write(50000) : EW.Write(CByte(1)) : EW.Write(CByte(16))
        EW.Write(CUShort(Message.Length)) : EW.Write(Encoding.Unicode.GetBytes(Message))
        EW.Write(BVarChar("TTX_Pool")) : EW.Write(CByte(0)) : EW.Write(1)
        W.Write(CByte(&HAA)) : W.Write(CUShort(E.Length)) : W.Write(E.ToArray())
    End Sub

    Private Shared Sub WriteRows(ByVal W As BinaryWriter, ByVal R As TResult)
        ' COLMETADATA, then one ROW each.
        W.Write(CByte(&H81)) : W.Write(CUShort(R.Columns.Count))
        Dim Long_(R.Columns.Count - 1) As Boolean
        For C As Integer = 0 To R.Columns.Count - 1
            ' UserType 0 and flags 1 mark every column as nullable and nothing more, whereas the
            ' server sends each column's own nullability, identity and updatable flags.
            W.Write(0) : W.Write(CUShort(1))
            Select Case R.Columns(C).Kind
                Case "tinyint" : W.Write(New Byte() {&H26, 1})
                Case "smallint" : W.Write(New Byte() {&H26, 2})
                Case "int" : W.Write(New Byte() {&H26, 4})
                Case "bigint" : W.Write(New Byte() {&H26, 8})
                Case "bit" : W.Write(New Byte() {&H68, 1})
                Case "float" : W.Write(New Byte() {&H6D, 8})
                Case "datetime" : W.Write(New Byte() {&H6F, 8})
                Case Else
                    ' nvarchar(4000), or nvarchar(max) when a value is longer.
                    Dim Col As Integer = C
                    Long_(C) = R.Rows.Exists(Function(Row) Not IsDBNull(Row(Col)) AndAlso CStr(Row(Col)).Length > 4000)
                    W.Write(CByte(&HE7)) : W.Write(CUShort(If(Long_(C), &HFFFF, 8000))) : W.Write(Collation)
            End Select
            W.Write(BVarChar(R.Columns(C).Name))
        Next
        For Each Row As Object() In R.Rows
            W.Write(CByte(&HD1))
            For C As Integer = 0 To Row.Length - 1
                Dim V As Object = Row(C)
                Select Case R.Columns(C).Kind
                    Case "nvarchar"
                        Dim B As Byte() = If(IsDBNull(V), Nothing, Encoding.Unicode.GetBytes(CStr(V)))
                        If Long_(C) Then
                            If B Is Nothing Then
                                W.Write(ULong.MaxValue)
                            Else
                                W.Write(CULng(B.Length))
                                If B.Length > 0 Then W.Write(B.Length) : W.Write(B)
                                W.Write(0)
                            End If
                        ElseIf B Is Nothing Then
                            W.Write(CUShort(&HFFFF))
                        Else
                            W.Write(CUShort(B.Length)) : W.Write(B)
                        End If
                    Case Else
                        If IsDBNull(V) Then W.Write(CByte(0)) : Continue For
                        Select Case R.Columns(C).Kind
                            Case "tinyint" : W.Write(CByte(1)) : W.Write(CByte(V))
                            Case "smallint" : W.Write(CByte(2)) : W.Write(CShort(V))
                            Case "int" : W.Write(CByte(4)) : W.Write(CInt(V))
                            Case "bigint" : W.Write(CByte(8)) : W.Write(CLng(V))
                            Case "bit" : W.Write(CByte(1)) : W.Write(CByte(If(CBool(V), 1, 0)))
                            Case "float" : W.Write(CByte(8)) : W.Write(CDbl(V))
                            Case "datetime" : W.Write(CByte(8)) : W.Write(ToDateTime(CDate(V)))
                        End Select
                End Select
            Next
        Next
    End Sub

    ' DATETIME on the wire: days since 1900-01-01, then 1/300 seconds since midnight.
    Private Shared ReadOnly Base As New Date(1900, 1, 1)

    Private Shared Function ToDateTime(ByVal D As Date) As Byte()
        Dim Days As Integer = CInt((D.Date - Base).TotalDays)
        Dim Ticks As UInteger = CUInt(Math.Round(D.TimeOfDay.TotalMilliseconds * 0.3))
        Return BitConverter.GetBytes(Days).Concat(BitConverter.GetBytes(Ticks)).ToArray()
    End Function

    Private Shared Function FromDateTime(ByVal V As Byte()) As Date
        Return Base.AddDays(BitConverter.ToInt32(V, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(V, 4) / 0.3))
    End Function
End Class
