''' <summary>J1 update check, the start and J2 log-in.</summary>
Public Class StartTests
    Private Shared Function UpdateServer(ByVal Version As String, ByVal Port As Integer) As Process
        Dim P As Process = StartStub("http " & Port & " " & Version & " """ & Path.Combine(Root, "stubs", "Recorder", "bin", "Debug", "net48", "Recorder.exe") & """", Port)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", Port)
        Return P
    End Function

    <Fact>
    Public Sub ProgramStartsToTheLoginWindow()
        Reset()
        ' The expected string below has an empty fourth field, meaning no message was raised, so
        ' version 4.00.26 brings no update offer.
        Dim Server As Process = UpdateServer("4.00.26", 18081)
        ' Main ends with Application.Exit, which stops every later dialog: it runs in a domain of its own.
        Dim D As AppDomain = AppDomain.CreateDomain("Main", Nothing, AppDomain.CurrentDomain.SetupInformation)
        ' DoCallBack runs the shared RunMain inside D. Statics set there are not seen from this
        ' domain, so the only result comes back through D's data slot "Login".
        D.DoCallBack(AddressOf RunMain)
        ' The stub is killed only after DoCallBack returns, that is, after the log-in window has
        ' been closed from inside D.
        Server.Kill()
        Assert.Equal("Jméno|Heslo|Přihlásit||True", D.GetData("Login"))
    End Sub

    Private Shared Sub RunMain()
        ' The proxy is set again because DefaultWebProxy is held per application domain; the one
        ' UpdateServer set lives only in the test's domain.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("127.0.0.1", 18081)
        ' When the log-in window shows, the handler joins its two labels, the button text, the
        ' messages so far and whether FLogin.MM is set, with "|", into D's data. It then presses
        ' the close button so that FLogin.Main can return.
        Answer(Sub(F)
                   Dim LI As FLogin = F
                   AppDomain.CurrentDomain.SetData("Login", String.Join("|", LI.Label1.Text, LI.Label2.Text, LI.ButLOG.Text, String.Join(",", Messages), FLogin.MM IsNot Nothing))
                   LI.ButClose.PerformClick()
               End Sub)
        Watching()
        FLogin.Main()
    End Sub

    <Fact>
    Public Sub NewerVersionIsOfferedAndUnreachableServerReported()
        Reset()
        ' The stub reports 4.00.27, so exactly one offer message appears; "No" declines it and
        ' ProgramUpdate still returns True, meaning the program goes on.
        Dim Server As Process = UpdateServer("4.00.27", 18082)
        Answer("No")
        Assert.True(FLogin.ProgramUpdate())
        Assert.StartsWith("Nalezena verze 4.00.27", Messages.Single())
        ' The stub is killed and awaited so its port is closed while the proxy still points to it;
        ' the second check's request then fails, and its report becomes the second message,
        ' answered with OK.
        Server.Kill()
        Server.WaitForExit()
        Answer("OK")
        Assert.True(FLogin.ProgramUpdate())
        Assert.Equal("Nepodařilo se připojit k serveru www.update-host.example", Messages(1))
    End Sub

    <Fact>
    Public Sub YesDownloadsAndRunsTheUpdater()
        Reset()
        Dim Server As Process = UpdateServer("4.00.30", 18083)
        ' A folder not there (yet): the update fails and is reported at once, the program goes on.
        FLogin.BaseDir = Path.Combine(Path.GetTempPath(), "garvato-later") & "/"
        If Directory.Exists(FLogin.BaseDir) Then Directory.Delete(FLogin.BaseDir, True)
        ' Later runs the folder creation on a thread after a delay; the IsAlive check below proves
        ' ProgramUpdate returned before the folder existed.
        Dim Folder As Threading.Thread = Later(5, Sub() Directory.CreateDirectory(FLogin.BaseDir))
        ' "Yes" accepts the 4.00.30 offer and "OK" closes the failure report that follows.
        Answer("Yes", "OK")
        Assert.True(FLogin.ProgramUpdate())
        Assert.True(Folder.IsAlive)
        Assert.Equal("Nepodařilo se připojit k serveru www.update-host.example", Messages.Last())
        Folder.Join()
        ' Main sets the program's folder before the check.
        FLogin.BaseDir = AppDomain.CurrentDomain.BaseDirectory
        Dim Log As String = FLogin.BaseDir & "updater.exe.log"
        ' The old log is removed so that WaitFor can only succeed on a log written by this run.
        If File.Exists(Log) Then File.Delete(Log)
        Answer("Yes")
        ' False means the updater was started and the program should stop; the joined messages
        ' become the assertion text if it fails.
        Assert.False(FLogin.ProgramUpdate(), String.Join(";", Messages))
        ' By its number: Mono takes it for ended once the updater has run.
        Process.Start("kill", Server.Id.ToString()).WaitForExit()
        WaitFor(Function() File.Exists(Log))
        ' The updater's log must hold exactly one line ending in a bare line feed.
        Assert.Equal("GarvaTo Admin" & vbLf, File.ReadAllText(Log))
    End Sub

    <Fact>
    Public Sub LoginRefusesWrongPasswordAndTakesTheRightOne()
        Reset()
        ' The name is stored upper-case as ADMIN, yet the typed "Admin" logs in, so the lookup
        ' does not depend on case.
        Sql("INSERT INTO Users (UserName, PW, SuperOP, FI_Edit) VALUES ('ADMIN', 'heslo', 1, 0)")
        Dim LI As New FLogin
        ' Both attempts run inside the one dialog: the wrong password raises the single message,
        ' which the queued "OK" below closes, and then the right password succeeds.
        Answer(Sub(F)
                   LI.NameBox.Text = "Admin" : LI.PasswordBox.Text = "spatne"
                   LI.ButLOG.PerformClick()
                   LI.NameBox.Text = "Admin" : LI.PasswordBox.Text = "heslo"
                   LI.ButLOG.PerformClick()
               End Sub)
        Answer("OK")
        LI.ShowDialog()
        Assert.Equal({"Chybné přihlašovací údaje"}, Messages)
        ' Field reads the members the log-in fills: OP keeps the name as typed, not as stored, and
        ' the two rights mirror the row's 1 and 0.
        Assert.Equal("Admin", Field(LI, "OP"))
        Assert.True(Field(LI, "SuperOP"))
        Assert.False(Field(LI, "FI_Edit"))
    End Sub
    <Fact>
    Public Sub MainWindowTabsFollowTheUsersRights()
        Reset()
        ' Only Nova and Sport have 1 in their second column, and the channel tabs expected below
        ' are exactly those two, in insert order.
        Sql("INSERT INTO Channels VALUES ('Nova', 1); INSERT INTO Channels VALUES ('Sport', 1); INSERT INTO Channels VALUES ('Radio', 0);" &
            "INSERT INTO [Identity] VALUES ('Firma', ''); INSERT INTO Vklady (CO_ID, PR_ID) VALUES ('Firma', 'Jaro')")
        Dim Admin As Win = Login()
        Assert.Equal({"TPM_VP", "TPM_SCH", "TPM_VK", "TPM_RIG"}, Admin.MainTC.TabPages.Cast(Of TabPage).Select(Function(P) P.Name))
        Assert.Equal({"Nova", "Sport"}, Admin.TCVP.TabPages.Cast(Of TabPage).Select(Function(P) P.Text))
        ' With SuperOP off and FI_Edit on, of the four main tabs the default log-in shows, only
        ' the insertions tab remains, with just its definition sub-tab.
        Dim Editor As Win = Login(SuperOP:=False, FI_Edit:=True)
        Assert.Equal({"TPM_VK"}, Editor.MainTC.TabPages.Cast(Of TabPage).Select(Function(P) P.Name))
        Assert.Equal({"TP_DeVk"}, Editor.TCVK.TabPages.Cast(Of TabPage).Select(Function(P) P.Name))
        ' The user's first tab shows, loaded.
        Assert.True(Editor.TPM_VK.Visible And Editor.TP_DeVk.Visible)
        Assert.Equal({"Firma"}, Editor.DeVkTV.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Contains(Editor.VKR_Define, Editor.TCVKR.TabPages.Cast(Of TabPage))
        ' The editor keeps the definition page of TCVKR but loses VKR_IV.
        Assert.DoesNotContain(Editor.VKR_IV, Editor.TCVKR.TabPages.Cast(Of TabPage))
    End Sub
End Class
