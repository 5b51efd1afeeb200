Imports System.Data.SqlClient
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests stand on: the SQL Server and mail stand-ins of stubs/ (started once), the data, and a
''' watcher that answers the program's modal dialogs in turn as a user would.
''' </summary>
Public Module Harness
    Public ReadOnly Root As String = FindRoot()
    Public ReadOnly MailDir As String = Path.Combine(Path.GetTempPath(), "garvato-mail")
    Public ReadOnly ControlDir As String = Path.GetFullPath(System.Configuration.ConfigurationManager.AppSettings("ControlDir"))
    ''' <summary>Texts of the message boxes shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Stubs As New List(Of Process)
    Private Started As Boolean
    Private Data As String
    Private SqlServer As Process

    Private Function FindRoot() As String
        Dim D As String = Path.GetDirectoryName(New Uri(GetType(Harness).Assembly.CodeBase).LocalPath)
        While Not File.Exists(Path.Combine(D, "src", "TTX_Pool.sql"))
            D = Path.GetDirectoryName(D)
        End While
        Return D
    End Function

    ''' <summary>Starts the stand-ins and the dialog watcher once (the SQL Server one again after StopSqlServer), then empties the data. The test runs in
    ''' the Czech culture of the program's users, as start.sh starts it (LANG=cs_CZ.UTF-8).</summary>
    Public Sub Reset()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("cs-CZ")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        If Not Started Then
            Started = True
            ' The test host is ended without ProcessExit, so stand-ins of an earlier run may still hold the ports.
            Process.Start("pkill", "-f ""Stubs.dll (tds 14330|smtp 25 .*garvato-mail)""").WaitForExit()
            If Directory.Exists(MailDir) Then Array.ForEach(Directory.GetFiles(MailDir), AddressOf File.Delete)
            Data = Path.GetTempFileName()
            File.Delete(Data)
            StartStub("smtp 25 """ & MailDir & """", 25)
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Stubs.ForEach(Sub(P) If Not P.HasExited Then P.Kill())
            Watching()
        End If
        If SqlServer Is Nothing OrElse SqlServer.HasExited Then
            SqlServer = StartStub("tds 14330 """ & Data & """ """ & Path.Combine(Root, "src", "TTX_Pool.sql") & """", 14330)
            SqlConnection.ClearAllPools()
        End If
        Sql("DELETE FROM Vazby; DELETE FROM VkladyRights; DELETE FROM Defs; DELETE FROM Vklady; DELETE FROM [Identity]; DELETE FROM Pole;" &
            "DELETE FROM Pages; DELETE FROM [Plan]; DELETE FROM [Schema]; DELETE FROM Channels; DELETE FROM Users")
        If Directory.Exists(ControlDir) Then Directory.Delete(ControlDir, True)
        Directory.CreateDirectory(ControlDir)
        SyncLock Answers
            Answers.Clear()
            Messages.Clear()
        End SyncLock
    End Sub

    ''' <summary>Stops the SQL Server stand-in, as a server gone after login; the next Reset starts it again.</summary>
    Public Sub StopSqlServer()
        SqlServer.Kill()
        SqlServer.WaitForExit()
    End Sub

    ''' <summary>Starts a stand-in of stubs/ and waits until it listens on Port.</summary>
    Public Function StartStub(ByVal Arguments As String, ByVal Port As Integer) As Process
        Dim P As Process = Process.Start(New ProcessStartInfo("dotnet", """" & Path.Combine(Root, "stubs", "bin", "Debug", "net10.0", "Stubs.dll") & """ " & Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        P.BeginOutputReadLine()
        Stubs.Add(P)
        For I As Integer = 1 To 100
            Try
                Using C As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Return P
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException(Arguments)
    End Function

    ''' <summary>Waits up to ten seconds for what another process does.</summary>
    Public Sub WaitFor(ByVal Done As Func(Of Boolean))
        For I As Integer = 1 To 100
            If Done() Then Return
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>Runs Job on a thread of its own after Seconds: a folder that comes back, or comes later.</summary>
    Public Function Later(ByVal Seconds As Integer, ByVal Job As Action) As Threading.Thread
        Dim T As New Threading.Thread(Sub()
                                          Threading.Thread.Sleep(Seconds * 1000)
                                          Job()
                                      End Sub)
        T.Start()
        Return T
    End Function

    ''' <summary>Runs T-SQL on TTX_Pool; returns the first value it selects.</summary>
    Public Function Sql(ByVal Batch As String) As Object
        Using C As New SqlConnection(Win.CONstr)
            C.Open()
            Return New SqlCommand(Batch, C).ExecuteScalar()
        End Using
    End Function

    ''' <summary>The rows a query selects, each as its values joined by "|".</summary>
    Public Function Rows(ByVal Query As String) As List(Of String)
        Dim L As New List(Of String)
        Using C As New SqlConnection(Win.CONstr)
            C.Open()
            Using R As SqlDataReader = New SqlCommand(Query, C).ExecuteReader()
                While R.Read()
                    Dim V(R.FieldCount - 1) As Object
                    R.GetValues(V)
                    L.Add(String.Join("|", V))
                End While
            End Using
        End Using
        Return L
    End Function

    ' ------------------------------------------------------------------ the program's dialogs

    ''' <summary>The next modal dialog is answered by Reply: "Yes", "No", "OK" or "Cancel" press that button;
    ''' any other text is typed into the dialog's text box and confirmed.</summary>
    Public Sub Answer(ByVal ParamArray Replies As String())
        For Each Reply As String In Replies
            Dim Result As DialogResult
            If [Enum].TryParse(Reply, Result) Then
                Answer(Sub(F) F.DialogResult = Result)
            Else
                Answer(Sub(F)
                           F.Controls.OfType(Of TextBox)().First().Text = Reply
                           F.DialogResult = DialogResult.OK
                       End Sub)
            End If
        Next
    End Sub

    Public Sub Answer(ByVal Reply As Action(Of Form))
        SyncLock Answers
            Answers.Enqueue(Reply)
        End SyncLock
    End Sub

    Public Sub Watching()
        Dim Watcher As New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
        Watcher.Start()
    End Sub

    ''' <summary>Answers each modal dialog once it shows; one with no answer waiting is cancelled.</summary>
    Private Sub Watch()
        Dim Done As New HashSet(Of Form)
        Do
            Threading.Thread.Sleep(50)
            Dim Open As Form()
            Try
                Open = Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal And F.Visible And Not Done.Contains(F)).ToArray()
            Catch ex As InvalidOperationException
                Continue Do
            End Try
            For Each F As Form In Open
                Done.Add(F)
                Dim Reply As Action(Of Form) = Sub(X) X.DialogResult = DialogResult.Cancel
                SyncLock Answers
                    Dim Text As Object = F.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(F)
                    If Text IsNot Nothing Then Messages.Add(CStr(Text))
                    If Answers.Count > 0 Then Reply = Answers.Dequeue()
                End SyncLock
                F.BeginInvoke(Reply, F)
            Next
        Loop
    End Sub

    ' ------------------------------------------------------------------ the program's window

    ''' <summary>The main window as FLogin.Main hands it the logged-in user's rights, shown.</summary>
    Public Function Login(Optional ByVal SuperOP As Boolean = True, Optional ByVal FI_Edit As Boolean = False, Optional ByVal ID_Edit As Boolean = False) As Win
        Win.OP = "admin" : Win.PW = "heslo"
        Dim W As New Win With {.SuperOP = SuperOP, .FI_Edit = FI_Edit, .ID_Edit = ID_Edit}
        W.Show()
        Return W
    End Function

    ''' <summary>Raises an event of a control as the user's action would (OnClick, OnKeyDown …).</summary>
    Public Sub Raise(ByVal Target As Control, ByVal Method As String, Optional ByVal E As EventArgs = Nothing)
        Target.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {If(E, EventArgs.Empty).GetType()}, Nothing).Invoke(Target, {If(E, EventArgs.Empty)})
    End Sub

    Public Sub Key(ByVal Target As Control, ByVal K As Keys)
        Raise(Target, "OnKeyDown", New KeyEventArgs(K))
    End Sub

    ''' <summary>A private field or control of a form (its state between events).</summary>
    Public Function Field(ByVal W As Object, ByVal Name As String) As Object
        Dim P As PropertyInfo = W.GetType().GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Instance)
        If P IsNot Nothing Then Return P.GetValue(W)
        Return W.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(W)
    End Function

    ''' <summary>Walks a tree by node texts from its root.</summary>
    Public Function Node(ByVal Tree As TreeView, ByVal ParamArray Path As String()) As TreeNode
        Dim Nodes As TreeNodeCollection = Tree.Nodes
        Dim N As TreeNode = Nothing
        For Each P As String In Path
            N = Nodes.Cast(Of TreeNode)().First(Function(X) X.Text = P)
            Nodes = N.Nodes
        Next
        Return N
    End Function
End Module
