' Stand-in for Microsoft SQL Server, part 2: runs the T-SQL that the program sends on SQLite
' (Microsoft.Data.Sqlite). It rewrites only what SQLite does not read itself: ISNULL, SCOPE_IDENTITY, CONVERT(DATETIME,
' …), string concatenation with +, N'…', IDENTITY columns, the servers' case-insensitive text, and batches
' whose statements are not separated. DATETIME values are kept as 'yyyy-MM-dd HH:mm:ss.fff' text.

''' <summary>A column of a result: its name and the SQL Server type it is sent as.</summary>
Public Class TColumn
    Public Name As String
    Public Kind As String ' tinyint, smallint, int, bigint, bit, float, datetime, nvarchar
End Class

''' <summary>What one statement gave: a row set (Columns not Nothing) or a count of changed rows.</summary>
Public Class TResult
    Public Columns As List(Of TColumn)
    Public Rows As New List(Of Object())
    Public Count As Long
    Public IsSelect As Boolean
End Class

Public Class TSql
    Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private Shared ReadOnly StringFunctions() As String = {"LTRIM", "RTRIM", "STR", "CHAR", "UPPER", "LOWER", "SUBSTRING", "IFNULL", "ISNULL"}
    Private Shared ReadOnly Starts() As String = {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE"}
    Private ReadOnly Db As SqliteConnection

    ''' <summary>Opens the data file; a missing file is created from the T-SQL schema.</summary>
    Public Sub New(ByVal DataFile As String, ByVal SchemaFile As String)
        Dim IsNew As Boolean = Not File.Exists(DataFile)
        Db = New SqliteConnection("Data Source=" & DataFile)
        Db.Open()
        Db.CreateFunction("STR", Function(V As Object) If(V Is Nothing, Nothing, Math.Round(CDbl(V)).ToString(Globalization.CultureInfo.InvariantCulture).PadLeft(10)))
        Db.CreateFunction("upper", Function(S As String) S?.ToUpperInvariant())
        Db.CreateFunction("lower", Function(S As String) S?.ToLowerInvariant())
        Run("PRAGMA foreign_keys = ON", Nothing)
        If IsNew Then
            For Each Part As String In Regex.Split(File.ReadAllText(SchemaFile), "^\s*GO\s*$", RegexOptions.Multiline)
                Execute(Part, Nothing)
            Next
        End If
    End Sub

    ''' <summary>Runs a batch; stops at the first failing statement with its SqliteException.</summary>
    Public Function Execute(ByVal Batch As String, ByVal Params As Dictionary(Of String, Object)) As List(Of TResult)
        Dim Results As New List(Of TResult)
        SyncLock Db
            For Each Statement As String In Translate(Batch)
                Results.Add(Run(Statement, Params))
            Next
        End SyncLock
        Return Results
    End Function

    Private Function Run(ByVal Statement As String, ByVal Params As Dictionary(Of String, Object)) As TResult
        Dim R As New TResult
        Using Cmd As SqliteCommand = Db.CreateCommand()
            Cmd.CommandText = Statement
            If Params IsNot Nothing Then
                For Each P As KeyValuePair(Of String, Object) In Params
                    If Regex.IsMatch(Statement, Regex.Escape(P.Key) & "\b", RegexOptions.IgnoreCase) Then Cmd.Parameters.AddWithValue(P.Key, If(P.Value, DBNull.Value))
                Next
            End If
            R.IsSelect = Statement.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase)
            If Not R.IsSelect Then
                R.Count = Cmd.ExecuteNonQuery()
                Return R
            End If
            Using Rd As SqliteDataReader = Cmd.ExecuteReader()
                Dim Decl(Rd.FieldCount - 1) As String
                While Rd.Read()
                    Dim Row(Rd.FieldCount - 1) As Object
                    Rd.GetValues(Row)
                    R.Rows.Add(Row)
                    If R.Rows.Count = 1 Then
                        For I As Integer = 0 To Rd.FieldCount - 1
                            Decl(I) = Rd.GetDataTypeName(I)
                        Next
                    End If
                End While
                R.Columns = New List(Of TColumn)
                For I As Integer = 0 To Rd.FieldCount - 1
                    R.Columns.Add(New TColumn With {.Name = Rd.GetName(I), .Kind = Kind(Decl(I), R.Rows, I)})
                Next
            End Using
            R.Count = R.Rows.Count
        End Using
        ' Values go out as the type of their column.
        For Each Row As Object() In R.Rows
            For I As Integer = 0 To Row.Length - 1
                If Not IsDBNull(Row(I)) Then Row(I) = ToColumn(Row(I), R.Columns(I).Kind)
            Next
        Next
        Return R
    End Function

    ''' <summary>The SQL Server type of a column from its declared type, or from its values for an expression.</summary>
    Private Shared Function Kind(ByVal Decl As String, ByVal Rows As List(Of Object()), ByVal I As Integer) As String
        Decl = If(Decl, "").ToLowerInvariant()
        Select Case True
            Case Decl.StartsWith("tinyint") : Return "tinyint"
            Case Decl.StartsWith("smallint") : Return "smallint"
            Case Decl.StartsWith("bigint") : Return "bigint"
            Case Decl.StartsWith("bit") : Return "bit"
            Case Decl.StartsWith("datetime") : Return "datetime"
            Case Decl.StartsWith("float"), Decl = "real" : Return "float"
            Case Decl.StartsWith("int") : Return "int"
            Case Decl = "text"
                ' An expression giving text: dates come back as datetime, as CONVERT gives them.
                Dim Dates As Boolean = True
                For Each Row As Object() In Rows
                    If Not IsDBNull(Row(I)) AndAlso Not Regex.IsMatch(Row(I).ToString(), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$") Then Dates = False
                Next
                Return If(Dates And Rows.Count > 0, "datetime", "nvarchar")
        End Select
        Return "nvarchar"
    End Function

    Private Shared Function ToColumn(ByVal V As Object, ByVal Kind As String) As Object
        Select Case Kind
            Case "tinyint" : Return CByte(V)
            Case "smallint" : Return CShort(V)
            Case "int" : Return CInt(V)
            Case "bigint" : Return CLng(V)
            Case "bit" : Return CLng(V) <> 0
            Case "float" : Return CDbl(V)
            Case "datetime" : Return ParseDate(V.ToString())
        End Select
        Return Convert.ToString(V, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Reads the dates that CONVERT(DATETIME, …, 102) and the data file hold: y-m-d [h:m[:s[.f]]].</summary>
    Public Shared Function ParseDate(ByVal S As String) As Date
        Dim M As Match = Regex.Match(S, "^\s*(\d{4})[-./](\d{1,2})[-./](\d{1,2})(?:[ T](\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,3}))?)?)?\s*$")
        If Not M.Success Then Throw New FormatException("Conversion failed when converting date and/or time from character string: " & S)
        Dim N(6) As Integer
        For I As Integer = 1 To 7
            If M.Groups(I).Success Then N(I - 1) = Integer.Parse(M.Groups(I).Value.PadRight(If(I = 7, 3, 1), "0"c))
        Next
        Return New Date(N(0), N(1), N(2), N(3), N(4), N(5), N(6))
    End Function

    ''' <summary>Splits a batch into statements and rewrites each for SQLite.</summary>
    Public Shared Function Translate(ByVal Batch As String) As List(Of String)
        Dim Statements As New List(Of List(Of String))
        Dim Current As New List(Of String)
        Dim Depth As Integer = 0
        For Each T As String In Tokens(Batch)
            If T = "(" Then Depth += 1
            If T = ")" Then Depth -= 1
            ' A statement also ends where the next begins without a ';' (not the SELECT of a CREATE VIEW).
            Dim First As String = Current.Find(Function(X) X.Trim() <> "")
            Dim NewStatement As Boolean = Depth = 0 AndAlso First IsNot Nothing AndAlso Array.IndexOf(Starts, T.ToUpperInvariant()) >= 0 AndAlso
                Not (T.ToUpperInvariant() = "SELECT" And First.ToUpperInvariant() = "CREATE")
            If (Depth = 0 And T = ";") Or NewStatement Then
                Statements.Add(Current)
                Current = New List(Of String)
                If T = ";" Then Continue For
            End If
            Current.Add(T)
        Next
        Statements.Add(Current)
        Dim Out As New List(Of String)
        For Each S As List(Of String) In Statements
            If S.Exists(Function(X) X.Trim() <> "") Then Out.Add(Rewrite(S))
        Next
        Return Out
    End Function

    Private Shared Function Tokens(ByVal S As String) As List(Of String)
        Dim L As New List(Of String)
        For Each M As Match In Regex.Matches(S, "N?'(?:[^']|'')*'|\[[^\]]*\]|[\p{L}_@#][\p{L}\p{N}_@#$]*|\d+(?:\.\d+)?|\s+|--[^\n]*|<>|<=|>=|!=|\|\||.", RegexOptions.Singleline)
            If Not M.Value.StartsWith("--") Then L.Add(M.Value)
        Next
        Return L
    End Function

    Private Shared Function Rewrite(ByVal T As List(Of String)) As String
        Dim Code As List(Of String) = T.FindAll(Function(X) X.Trim() <> "")
        Dim Create As Boolean = Code(0).Equals("CREATE", StringComparison.OrdinalIgnoreCase)
        Dim Out As New List(Of String)
        Dim I As Integer = 0
        While I < Code.Count
            Dim W As String = Code(I).ToUpperInvariant()
            If W.StartsWith("N'") Then
                Out.Add(Code(I).Substring(1))
            ElseIf W = "ISNULL" And Next_(Code, I) = "(" Then
                Out.Add("IFNULL")
            ElseIf W = "SCOPE_IDENTITY" And Next_(Code, I) = "(" Then
                ' The key that the batch's last INSERT gave.
                Out.Add("last_insert_rowid")
            ElseIf W = "CONVERT" And I + 7 < Code.Count AndAlso Code(I + 2).ToUpperInvariant() = "DATETIME" AndAlso Code(I + 4).StartsWith("'") Then
                ' CONVERT(DATETIME, '…', 102)
                Out.Add("'" & ParseDate(Code(I + 4).Trim("'"c)).ToString(DateFormat) & "'")
                I += 7
            ElseIf W = "INT" And Next_(Code, I).ToUpperInvariant() = "IDENTITY" Then
                ' int IDENTITY(1,1) PRIMARY KEY numbers the rows itself in SQLite as INTEGER PRIMARY KEY.
                Out.Add("INTEGER")
                I += 6
            ElseIf Create And (W = "NVARCHAR" Or W = "VARCHAR") And Next_(Code, I) = "(" Then
                ' The server compares text without regard to case.
                Out.Add(Code(I) & Code(I + 1) & Code(I + 2) & Code(I + 3) & " COLLATE NOCASE")
                I += 3
            ElseIf W = "+" AndAlso (Stringy(Code, I - 1, -1) Or Stringy(Code, I + 1, 1)) Then
                Out.Add("||")
            Else
                Out.Add(Code(I))
            End If
            I += 1
        End While
        Return String.Join(" ", Out)
    End Function

    Private Shared Function Next_(ByVal Code As List(Of String), ByVal I As Integer) As String
        Return If(I + 1 < Code.Count, Code(I + 1), "")
    End Function

    ''' <summary>True when the operand ending (Dir -1) or starting (Dir 1) at I is text.</summary>
    Private Shared Function Stringy(ByVal Code As List(Of String), ByVal I As Integer, ByVal Dir As Integer) As Boolean
        If I < 0 Or I >= Code.Count Then Return False
        If Code(I).StartsWith("'") Or Code(I).StartsWith("N'") Then Return True
        If Dir = 1 Then Return Array.IndexOf(StringFunctions, Code(I).ToUpperInvariant()) >= 0 And Next_(Code, I) = "("
        If Code(I) <> ")" Then Return False
        Dim Depth As Integer = 0
        For J As Integer = I To 1 Step -1
            If Code(J) = ")" Then Depth += 1
            If Code(J) = "(" Then Depth -= 1
            If Depth = 0 Then Return Array.IndexOf(StringFunctions, Code(J - 1).ToUpperInvariant()) >= 0
        Next
        Return False
    End Function
End Class
