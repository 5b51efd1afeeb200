Imports System.Data.SqlClient
Imports System.IO
Imports System.Net

''' <summary>
''' Bit flags that can be combined with Or; All is &amp;H3F, the Or of the six flags from Flick to
''' Trans (1+2+4+8+16+32 = 63), and Disable (&amp;H80) lies outside All.
''' </summary>
Public Enum ViewStyle
    Normal = 0
    Flick = &H1
    Hidden = &H2
    BnW = &H4
    XRay = &H8
    Attr = &H10
    Trans = &H20
    All = &H3F
    Disable = &H80
End Enum
Public Class FLogin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.NameBox.Text = ""
        Me.PasswordBox.Text = ""
        Me.NameBox.Select()

    End Sub

    ''' <summary>
    ''' Base address for both the version query and the updater.exe download in ProgramUpdate.
    ''' </summary>
    Public Const ActURL As String = "http://www.update-host.example/teletext/admin"

    Private Const CRLF As String = Chr(13) + Chr(10)
    Private Shared ReadOnly CONstr As String = Win.CONstr
    ''' <summary>
    ''' Set by Main to the program's folder with its trailing separator, so that "updater.exe" can
    ''' be appended directly.
    ''' </summary>
    Public Shared BaseDir As String = ""
    ''' <summary>
    ''' Both separators are included so that the executable path splits correctly whichever one it
    ''' uses.
    ''' </summary>
    Public Shared PathSeparators() As Char = "\/".ToCharArray()

    ''' <summary>
    ''' Rights flags filled by a successful UserLogin and copied onto MM by Main after the dialog
    ''' closes.
    ''' </summary>
    Private SuperOP, TTXop, PV_Show, IV_Edit, PV_Edit, ID_Edit, FI_Edit As Boolean
    Private OP, PW As String
    'OP, PW = typ navratove hodnoty
    '0 = spatne jmeno nebo heslo
    '1 = uzivatel uz je prihlasen
    '2 = prihlaseni OK

    Public Shared MM As New Win

    ''' <summary>
    ''' Returns 2 when a row matches, 0 when none does, and -1 when the connection or command
    ''' throws. A user whose only right is TTXop does not match, because the WHERE clause requires
    ''' at least one of the other rights flags.
    ''' </summary>
    Private Overloads Function UserLogin(ByVal Name As String, ByVal Password As String) As Short
        Dim CON As SqlConnection
        Dim CMD As SqlCommand
        Dim CMP As SqlDataReader
        Dim i As Short = 0
        OP = Name
        PW = Password

        Try
            CON = New SqlConnection(CONstr)
            CON.Open()
            CMD = New SqlCommand("SELECT UserName,PW,SuperOP,TTXop,PV_Show,IV_Edit,PV_Edit,ID_Edit,FI_Edit " & _
                "FROM Users WHERE (lower(UserName)=@UserName) AND (PW = @PW) AND " & _
                "((SuperOP = 1) OR (PV_Show = 1) OR (IV_Edit = 1) OR (PV_Edit = 1) OR (ID_Edit = 1) OR (FI_Edit = 1))", CON)
            ' The name is lowercased here and compared against lower(UserName), so the name match
            ' ignores case; the password must match exactly.
            CMD.Parameters.AddWithValue("@UserName", Name.ToLower)
            CMD.Parameters.AddWithValue("@PW", Password)
            CMP = CMD.ExecuteReader()
            Try
                If CMP.Read() Then
                    i = 2
                    SuperOP = CMP.Item("SuperOP")
                    TTXop = CMP.Item("TTXop")
                    PV_Show = CMP.Item("PV_Show")
                    IV_Edit = CMP.Item("IV_Edit")
                    PV_Edit = CMP.Item("PV_Edit")
                    ID_Edit = CMP.Item("ID_Edit")
                    FI_Edit = CMP.Item("FI_Edit")
                Else
                    i = 0
                End If

            Catch ex As Exception
                MM.SaveLog("", ex)
            Finally
                ' The reader is closed before the outer Finally closes the connection.
                CMP.Close()
            End Try

        Catch ex As Exception
            ' Not answered: neither wrong nor right (Case Else of ButLOG_Click).
            MM.SaveLog("", ex) : i = -1
        Finally
            CON.Close()
        End Try
        ' Any result other than 2 clears OP and PW. Main treats an empty OP as a failed or
        ' cancelled login.
        If i = 2 Then
        Else
            OP = ""
            PW = ""
        End If
        Return i
    End Function

    ''' <summary>
    ''' The fields are cleared after every attempt. On success, Hide raises VisibleChanged, which
    ''' closes the form and lets ShowDialog in Main return.
    ''' </summary>
    Private Sub ButLOG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButLOG.Click
        Select Case UserLogin(Me.NameBox.Text, Me.PasswordBox.Text)
            Case 0 : MsgBox("Chybné přihlašovací údaje", MsgBoxStyle.Exclamation)
            Case 1 : MsgBox("Lituji, již jste přihlášen jinde!", MsgBoxStyle.Exclamation)
            Case 2 : Me.Hide()
            Case Else : MsgBox("Chyba " + Err.ToString, MsgBoxStyle.OkOnly)
        End Select
        Me.PasswordBox.Text = ""
        Me.NameBox.Text = ""
        Me.NameBox.Select()
    End Sub

    ''' <summary>
    ''' The login dialog is shown only when ProgramUpdate returns True, meaning no updater was
    ''' launched.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Dim LI As FLogin
        Dim S() As String
        Dim A() As String
        Try
            ' The program's folder, where ProgramUpdate puts updater.exe.
            S = System.Environment.GetCommandLineArgs
            A = S(0).Split(PathSeparators)
            ' BaseDir is the path minus its last segment. For example, "C:\App\admin.exe" gives
            ' A's last element "admin.exe", so BaseDir becomes "C:\App\".
            BaseDir = S(0).Substring(0, S(0).Length - A(A.Length - 1).Length)
            If ProgramUpdate() Then
                LI = New FLogin
                LI.ShowDialog()
                Win.OP = LI.OP
                Win.PW = LI.PW
                MM.SuperOP = LI.SuperOP
                MM.TTXop = LI.TTXop
                MM.PV_Show = LI.PV_Show
                MM.IV_Edit = LI.IV_Edit
                MM.PV_Edit = LI.PV_Edit
                MM.ID_Edit = LI.ID_Edit
                MM.FI_Edit = LI.FI_Edit
                LI.Dispose()
                ' An empty OP means no successful login, so the main window is never shown.
                If Win.OP = "" Then
                    LI.Close()
                    Application.Exit()
                Else
                    MM.ShowDialog()
                End If
                LI.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "TTX Admin - kritická chyba")
        End Try
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Hiding the form closes it, which ends the modal ShowDialog loop in Main.
    ''' </summary>
    Private Sub FLogin_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then Me.Close()
    End Sub

    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False only after an updater has been downloaded and started, so Main skips the
    ''' login. Any exception shows the connection-failure box and leaves the result True. StartUp
    ''' set to False additionally reports when the versions are equal; a server version older than
    ''' the installed one passes silently.
    ''' </summary>
    Public Shared Function ProgramUpdate(Optional ByVal StartUp As Boolean = True) As Boolean
        Dim B As Integer
        Dim RQ As HttpWebRequest
        Dim RP As HttpWebResponse
        Dim S As IO.Stream
        Dim V As String
        Dim F As FileStream
        Dim FF As Byte()
        Dim i As Integer
        Dim St As IO.Stream
        ProgramUpdate = True
        Try
            RQ = CType(WebRequest.Create(ActURL & "/_info.php?view=verid"), HttpWebRequest)
            RQ.AllowAutoRedirect = False
            RP = CType(RQ.GetResponse(), HttpWebResponse)
            S = RP.GetResponseStream
            ' The response is read byte by byte, and each byte is turned into one character with
            ' Chr.
            B = S.ReadByte
            While B <> -1
                V &= Chr(B)
                B = S.ReadByte
            End While
            S.Close()
            RP.Close()
            ' The loop body always exits after one delete attempt, so a leftover updater.exe is
            ' tried only once.
            While System.IO.File.Exists(BaseDir + "updater.exe")
                Try
                    System.IO.File.Delete(BaseDir + "updater.exe")
                    Exit While
                Catch ex As Exception
                    ' Locked or read-only: it stays, and the check goes on.
                    Exit While
                End Try
            End While
            ' Compares the versions numerically. For example, server "2.1.0" against installed
            ' "2.0.5" gives CompareTo = 1, so the user is offered the update.
            Select Case New Version(V.Trim).CompareTo(New Version(Win._VERSION))
                Case 0 : If Not StartUp Then MsgBox("Nenalezena žádná novější verze tohoto programu.", _
                                                    MsgBoxStyle.Information, "Aktualizace")
                Case Is > 0
                    If MsgBox("Nalezena verze " & V & " Teletextového administrátoru." & CRLF & "Nainstalovaná verze je " & Win._VERSION & _
                            "." & CRLF & "Přejete si provést aktualizaci programu?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aktualizace") = MsgBoxResult.Yes Then
                        RQ = CType(WebRequest.Create(ActURL & "/updater.exe"), HttpWebRequest)
                        RQ.AllowAutoRedirect = False
                        RP = CType(RQ.GetResponse(), HttpWebResponse)
                        St = RP.GetResponseStream
                        While True
                            Try
                                ' FileMode.Create overwrites any existing file; this loop runs
                                ' once, and any failure is rethrown to the outer Catch.
                                F = New FileStream(BaseDir + "updater.exe", FileMode.Create)
                                Exit While
                            Catch ex As Exception
                                ' The folder is not writable or the file is locked: the update fails.
                                Throw
                            End Try
                        End While
                        ' Reads in 1 KB chunks; Read returns 0 at end of stream, which ends the
                        ' loop.
                        FF = New Byte(1023) {}
                        Do
                            'read from the stream to our buffer
                            i = St.Read(FF, 0, 1024)
                            'write the contents of the buffer, from 0 to i, to our file stream
                            If i > 0 Then F.Write(FF, 0, i)

                        Loop Until i <= 0
                        F.Close()
                        St.Close()
                        RP.Close()
                        ' The path is quoted so that folders with spaces still work, and Shell
                        ' does not wait for the updater to finish.
                        Shell("""" + BaseDir + "updater.exe" + """" + " GarvaTo Admin", AppWinStyle.NormalFocus, False)
                        ProgramUpdate = False
                    End If
            End Select
        Catch ex As Exception
            If Not F Is Nothing Then F.Close()
            If Not RP Is Nothing Then RP.Close()
            MsgBox("Nepodařilo se připojit k serveru www.update-host.example", MsgBoxStyle.Critical, "Aktualizace")
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so that S can sit inside a single-quoted SQL literal; for example,
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Public Shared Function ADA(ByVal S As String) As String
        Return S.Replace("'", "''")
    End Function

End Class
