Imports System.Data.SqlClient
Imports System.Web
Imports GarvaTo.TTXws

Partial Public Class Win
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    '
    '
    '
#End Region

#Region "Code: Promenne"
    '
    '
#End Region

#Region " Funkce: Code"
    ''' <summary>
    ''' Moves the TCR control into the selected inner tab of TCSC's selected tab and fills it there.
    ''' Any TreeView in that inner tab is refreshed first. If Controls(0) of the outer tab is not a
    ''' TabControl, the DirectCast throws and the empty Catch ends the move silently.
    ''' </summary>
    Private Sub Right_Move()
        Try
            Dim obj As Object
            For Each obj In DirectCast(TCSC.SelectedTab.Controls(0), TabControl).SelectedTab.Controls
                If obj.GetType.ToString = "System.Windows.Forms.TreeView" Then Right_Refresh(CType(obj, TreeView))
            Next
            TCSC.SuspendLayout()
            ' Takes TCR off its current parent first, so it is never shown in two tabs at once.
            ' The Add below then puts it in the inner tab.
            TCR.Parent.Controls.Remove(TCR)
            DirectCast(TCSC.SelectedTab.Controls(0), TabControl).SelectedTab.Controls.Add(TCR)
            TPM_SCH.Dock = DockStyle.Fill
            DirectCast(TCSC.SelectedTab.Controls(0), TabControl).Dock = DockStyle.Fill
            TCSC.Dock = DockStyle.Fill
            TCR.BringToFront()
            TCSC.ResumeLayout()
        Catch ex As Exception
        End Try
    End Sub
    '
#End Region

#Region " Funkce: Vklady"
    ''' <summary>
    ''' Reloads only the data for the tab of TCVK that is showing. It runs on every tab switch
    ''' through TCVK_SelectedIndexChanged.
    ''' </summary>
    Private Sub VKLADY_Start()
        If TCVK.SelectedTab Is TP_DeId Then
            Ident_Reload()
            '
        ElseIf TCVK.SelectedTab Is TP_DeVk Then
            ' No CO or PR is passed, so nothing is selected or highlighted. The empty UserName
            ' lists every identity with its insertions.
            Call DeVk_Reload(, , DeVkTV)
            Call VKR_Reload()
            '
        End If
    End Sub
    '
    Private Sub TCVK_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCVK.SelectedIndexChanged
        '
        Call VKLADY_Start()
        '
    End Sub
    '
#End Region

#Region " Funkce: Vklady > Deklarace"
    '
#End Region

#Region " Funkce: Vklady > Detaily"
    '
    Private Sub DeVk_Reload(Optional ByVal CO As String = Nothing, Optional ByVal PR As String = Nothing, Optional ByVal OBJ As TreeView = Nothing, Optional ByVal Highlight As Boolean = False, Optional ByVal UserName As String = "")
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        ' Collects rows as "CO_ID|PR_ID" keys. The sort order lets the loop below build one parent
        ' per identity.
        Dim sl As New SortedList
        '
        If OBJ Is Nothing Then OBJ = DeVkTV
        Try
            cn = New SqlConnection(CONstr)
            cn.Open()
            '
            If UserName = "" Then
                ' With the outer join, an identity that has no insertions still comes back once,
                ' with an empty PR_ID.
                cmd = New SqlCommand("SELECT C.CO_ID, ISNULL(V.PR_ID, '') AS PR_ID FROM [Identity] C LEFT OUTER JOIN Vklady V ON C.CO_ID = V.CO_ID", cn)
            Else
                'user visible contracts
                cmd = New SqlCommand("SELECT C.CO_ID, ISNULL(R.PR_ID, '') AS PR_ID FROM [Identity] C LEFT OUTER JOIN VkladyRights R ON C.CO_ID = R.CO_ID WHERE (LOWER(UserName) = @UserName)", cn)
                cmd.Parameters.AddWithValue("@UserName", UserName.ToLower)
            End If
            '
            Dim dr As SqlDataReader = cmd.ExecuteReader
            Try
                While dr.Read
                    ' A duplicate key throws here. The Catch logs it and keeps the keys added so
                    ' far, so the tree is built from a partial list.
                    sl.Add(dr("CO_ID") + "|" + dr("PR_ID"), Nothing)
                End While
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
            ' On a connection or query error the method returns before BeginUpdate, so the tree
            ' keeps its previous nodes.
            Exit Sub
        Finally
            cn.Close()
        End Try
        '
        Dim nod As TreeNode
        Dim noa As TreeNode
        Dim cna As Boolean = True
        '
        Dim lastCO As String = Nothing
        Dim arr As String()
        Dim val As String
        '
        OBJ.BeginUpdate()
        OBJ.Nodes.Clear()
        '
        For Each val In sl.Keys
            ' A CO_ID or PR_ID that contains "|" splits into more than two parts. That key is then
            ' skipped.
            arr = val.Split("|"c)
            If arr.Length = 2 Then
                ' A new parent node is started only when the identity part changes. This relies on
                ' the sorted keys keeping one identity's rows together.
                If arr(0) <> lastCO Then
                    noa = OBJ.Nodes.Add(arr(0))
                    lastCO = arr(0)
                End If
                '
                ' An identity without insertions comes as '' (the outer join) or 'NIL': no child.
                If arr(1) <> "NIL" And arr(1) <> "" Then
                    nod = noa.Nodes.Add(arr(1))
                    ' The node that matches both CO and PR is either coloured (when Highlight is
                    ' set) or made the selected node. It is never both.
                    If arr(1) = PR AndAlso lastCO = CO Then
                        If Highlight Then
                            nod.ForeColor = Color.White
                            nod.BackColor = Color.Blue
                        Else
                            OBJ.SelectedNode = nod
                        End If
                    End If
                End If
                '
                If cna And lastCO = CO Then
                    cna = False
                    If Not noa Is Nothing Then noa.Expand()
                End If
            End If
        Next
        '
        OBJ.EndUpdate()
    End Sub
    '
#End Region

#Region " Funkce: Vklady > Detaily > Events"
    '
    Private Sub DeVkTV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles DeVkTV.AfterSelect
        '
        If e.Node.Parent Is Nothing Then
            ' An identity (root) node clears DeVkPR. DeVkTV_KeyDown then ignores Delete, and
            ' DeVkTV_DoubleClick beeps.
            DeVkCO = e.Node.Text
            DeVkPR = ""
            DVR_AllC = False
            '
        ElseIf e.Node.Parent.Parent Is Nothing Then
            '
            Call DVR_ReloadIDs()
            '
            DeVkCO = e.Node.Parent.Text
            DeVkPR = e.Node.Text
            DVR_AllC = False
            '
            Dim cn As SqlConnection
            Try
                cn = New SqlConnection(CONstr)
                cn.Open()
                Dim cmd As SqlCommand = New SqlCommand("SELECT ID,Width,Height,Kategorie,Show FROM Vklady WHERE (CO_ID = @CO) AND (PR_ID = @PR)", cn)
                cmd.Parameters.AddWithValue("@CO", DeVkCO)
                cmd.Parameters.AddWithValue("@PR", DeVkPR)
                Dim dr As SqlDataReader = cmd.ExecuteReader
                Try
                    If dr.Read Then
                        DVR_W.Text = dr("Width")
                        ' The values as read are kept beside the editable text boxes.
                        DVRo_W = dr("Width")
                        DVR_H.Text = dr("Height")
                        DVRo_H = dr("Height")
                        DVR_Kat.Text = dr("Kategorie")
                        DEF_Kat = dr("Kategorie")
                        DVR_Show.Checked = dr("Show")
                        DVR_Name.Text = e.Node.Text
                        ' DVR_AllC is True only after a row for this CO/PR pair was read.
                        DVR_AllC = True
                    Else
                        DVR_W.Text = ""
                        DVR_H.Text = ""
                        DVR_Name.Text = ""
                    End If
                Catch ex As Exception
                    SaveLog("", ex)
                    ' On a read error this leaves at once, so the flag resets, button disabling
                    ' and VK_Lev update below are skipped.
                    Exit Sub
                Finally
                    dr.Close()
                End Try
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                cn.Close()
            End Try
            '
            Dim l As Integer
            ' Selects the current identity in DVR_ID by its text. If there is no match, the
            ' earlier selection stays.
            For l = 0 To DVR_ID.Items.Count - 1
                If DVR_ID.Items(l) = DeVkCO Then
                    DVR_ID.SelectedIndex = l
                    Exit For
                End If
            Next
            '
        Else
            DVR_AllC = False
        End If
        '
        DVR_CS = False
        DVR_CN = False
        DVR_CK = False
        DVR_CI = False
        DVR_But.Enabled = False
        '
        VK_Lev = NodeLevel(DeVkTV.SelectedNode)
        '
        If VK_Lev = 1 Then
            VK_CO = DeVkTV.SelectedNode.Parent.Text
            VK_PR = DeVkTV.SelectedNode.Text
            '
            If TCVKR.SelectedTab Is VKR_Preview Then
                VKP_Reload()
                VKP_Refresh()
            End If
            '
        Else
            VK_CO = ""
            VK_PR = ""
            DVR_W.Text = ""
            DVR_H.Text = ""
            DVR_Name.Text = ""
            DVR_Kat.Text = ""
            DVR_ID.SelectedIndex = -1
        End If
        '
    End Sub
    '
    Private Sub KatListACT()
        ' Fills DVR_Kat with each distinct non-empty category in alphabetical order. The list is
        ' cleared first, so an error leaves it empty.
        Dim cn As SqlConnection
        DVR_Kat.BeginUpdate()
        DVR_Kat.Items.Clear()
        Try
            cn = New SqlConnection(CONstr)
            cn.Open()
            Dim cmd As SqlCommand = New SqlCommand("SELECT Kategorie FROM Vklady WHERE (Kategorie <> '') GROUP BY Kategorie ORDER BY Kategorie", cn)
            Dim dr As SqlDataReader = cmd.ExecuteReader
            Try
                While dr.Read
                    DVR_Kat.Items.Add(dr("Kategorie"))
                End While
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            cn.Close()
        End Try
        DVR_Kat.EndUpdate()
    End Sub
    '
    Private Sub DeVkTV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DeVkTV.KeyDown
        '
        If DeVkCO = "" Then Exit Sub
        '
        Dim cn As SqlConnection
        '
        Select Case e.KeyCode
            Case Keys.Insert
                ' Creating an insertion needs SuperOP or FI_Edit. Otherwise the user hears a beep.
                If (SuperOP = False) And (FI_Edit = False) Then
                    Beep()
                    Exit Sub
                End If
                '
                Dim DVpf As New PrototypeForm(DeVkCO, PredefSizes)
                DVpf.ShowDialog()
                ' A cancelled dialog writes nothing. The dialog is disposed here because the
                ' Finally below is not reached.
                If DVpf.OK = False Then
                    DVpf.Dispose()
                    Exit Select
                End If
                Dim pr_id As String = DVpf.DVR_Name.Text
                ' Val reads the leading number of each box, so a non-numeric size gives 0 and TXT
                ' stays empty. Example: 40 x 25 gives 1000 cells and a TXT of 2000 characters, two
                ' for each cell.
                Dim DVtxt As Integer = CInt(Val(DVpf.DVR_W.Text) * Val(DVpf.DVR_H.Text))
                Dim DVtxta As String = ""
                While DVtxt > 0
                    DVtxta &= "20"
                    DVtxt -= 1
                End While
                Try
                    cn = New SqlConnection(CONstr)
                    cn.Open()
                    Dim DVstr As String = "INSERT INTO Vklady (CO_ID, PR_ID, Width, Height, Kategorie, TXT) VALUES (@CO, @PR, @W, @H, @Kat, @TXT)"
                    ' One command inserts both rows. The rights row makes OP owner with read and
                    ' write, which the count query in DeVkTV_DoubleClick then finds.
                    DVstr = DVstr & "INSERT INTO VkladyRights (UserName,CO_ID,PR_ID,Owner,CanRead,CanWrite) VALUES (@OP, @CO, @PR,1,1,1)"
                    Dim cmd As SqlCommand = New SqlCommand(DVstr, cn)
                    cmd.Parameters.AddWithValue("@CO", DeVkCO)
                    cmd.Parameters.AddWithValue("@PR", pr_id)
                    cmd.Parameters.AddWithValue("@W", DVpf.DVR_W.Text)
                    cmd.Parameters.AddWithValue("@H", DVpf.DVR_H.Text)
                    cmd.Parameters.AddWithValue("@Kat", DVpf.DVR_Kat.Text)
                    cmd.Parameters.AddWithValue("@TXT", DVtxta)
                    cmd.Parameters.AddWithValue("@OP", OP)
                    Dim res As Integer = cmd.ExecuteNonQuery
                Catch ex As Exception
                    SaveLog("", ex)
                    ' After a failed insert, the reload and KatListACT are skipped. The Finally
                    ' still closes the connection and disposes the dialog.
                    Exit Select
                Finally
                    cn.Close()
                    DVpf.Dispose()
                End Try
                ' Reloads the tree with the new pair selected. KatListACT then picks up a category
                ' that may be new.
                Call DeVk_Reload(DeVkCO, pr_id)
                KatListACT()
                '
            Case Keys.Delete
                ' Delete works only on an insertion node, where DeVkPR is set.
                If DeVkPR = "" Then Exit Select
                '
                If SuperOP = False Then
                    Beep()
                    Exit Sub
                End If
                '
                If MsgBox("Opravdu odstranit vklad '" & ADA(DeVkPR) & "' náležící identitě '" & ADA(DeVkCO) & "'?", 36, S_TIT) = vbYes Then
                    Try
                        cn = New SqlConnection(CONstr)
                        cn.Open()
                        Dim cmd As SqlCommand = New SqlCommand("DELETE FROM Vklady WHERE (CO_ID = @CO) AND (PR_ID = @PR)", cn)
                        cmd.Parameters.AddWithValue("@CO", DeVkCO)
                        cmd.Parameters.AddWithValue("@PR", DeVkPR)
                        Dim res As Integer = cmd.ExecuteScalar
                    Catch ex As Exception
                        SaveLog("", ex)
                        Exit Select
                    Finally
                        cn.Close()
                    End Try
                    ' Only the identity is passed, so its node is expanded and no insertion is
                    ' selected.
                    Call DeVk_Reload(DeVkCO)
                End If
                '
        End Select
        '
    End Sub
    '
    ''' <summary>
    ''' One argument of a command line in double quotes: a quote inside is escaped (\"), as are the
    ''' backslashes before it or before the closing quote, so the started program reads it back whole.
    ''' </summary>
    Private Shared Function CmdArg(ByVal S As String) As String
        ' Backslashes that stand before a quote are doubled, and the quote gets its own backslash.
        ' Example: a\"b becomes a\\\"b.
        S = System.Text.RegularExpressions.Regex.Replace(S, "(\\*)""", "$1$1\""")
        ' Doubling trailing backslashes keeps them from escaping the closing quote: C:\dir\
        ' becomes "C:\dir\\".
        Return """" & System.Text.RegularExpressions.Regex.Replace(S, "(\\+)$", "$1$1") & """"
    End Function
    '
    Private Sub DeVkTV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeVkTV.DoubleClick
        '
        If DeVkCO = "" Or DeVkPR = "" Then
            Beep()
            Exit Sub
        End If
        '
        Dim opef As Boolean = False
        Dim edi As Boolean = False
        Dim prog As String
        Dim rk As Microsoft.Win32.RegistryKey
        Dim cn As SqlConnection
        '
        edi = edi Or SuperOP Or TTXop
        If edi = False Then
            Try
                cn = New SqlConnection(CONstr)
                cn.Open()
                Dim cmd As SqlCommand = New SqlCommand("SELECT COUNT(*) FROM VkladyRights WHERE (UserName = @OP) AND (CO_ID = @CO) AND (PR_ID = @PR)", cn)
                cmd.Parameters.AddWithValue("@OP", OP)
                cmd.Parameters.AddWithValue("@CO", DeVkCO)
                cmd.Parameters.AddWithValue("@PR", DeVkPR)
                ' If the count fails, edi stays False and the user only hears a beep.
                edi = edi Or (cmd.ExecuteScalar > 0)
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                cn.Close()
            End Try
        End If
        '
        If edi Then
            Try
                ' A missing key at any level ends the chain. A missing "command" key makes
                ' GetValue throw into the Catch, which also leads to the message below.
                rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE").OpenSubKey("Classes").OpenSubKey("Teletextová stránka")
                If Not rk Is Nothing Then
                    rk = rk.OpenSubKey("shell")
                    If Not rk Is Nothing Then
                        rk = rk.OpenSubKey("open")
                        If Not rk Is Nothing Then
                            rk = rk.OpenSubKey("command")
                            prog = rk.GetValue("")
                            opef = True
                            ' Keeps the command up to and including the closing quote of the
                            ' quoted program path. Example: "C:\ed.exe" "%1" gives "C:\ed.exe".
                            ' Without a quote-space-quote sequence, IndexOf gives -1 and the
                            ' result is an empty string.
                            prog = prog.Substring(0, prog.IndexOf(""" """) + 1)
                            ' Each argument quoted, so that a space or quote in it reaches the editor as written.
                            prog &= " -u " & CmdArg(OP) & " -p " & CmdArg(PW) & " -o " & CmdArg(DeVkCO) & " " & CmdArg(DeVkPR)
                            Shell(prog, AppWinStyle.Hide)
                        End If
                    End If
                End If
                '
            Catch ex As Exception
                opef = False
            End Try
            '
            If opef = False Then
                MsgBox("Není asociován teletextový editor...", MsgBoxStyle.Exclamation, S_TIT)
            End If
        Else
            Beep()
        End If
        '
    End Sub
    '
#End Region

#Region " Funkce: Vklady > Definice: Deklarace"
    '
    '
    '
#End Region

#Region " Funkce: Vklady > Nastaveni > Prototypy"
    '
    '
#End Region

#Region " Funkce: Vklady > Nastaveni > Events"
    '
    Private Sub DVR_ReloadIDs()
        ' Fills DVR_ID with every identity in CO_ID order. The list is cleared first, so an error
        ' leaves it empty.
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        DVR_ID.BeginUpdate()
        DVR_ID.Items.Clear()
        Try
            cn = New SqlConnection(CONstr)
            cn.Open()
            cmd = New SqlCommand("SELECT CO_ID FROM [Identity] ORDER BY CO_ID", cn)
            Dim dr As SqlDataReader = cmd.ExecuteReader
            Try
                While dr.Read
                    DVR_ID.Items.Add(dr("CO_ID"))
                End While
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            cn.Close()
        End Try
        DVR_ID.EndUpdate()
    End Sub
    '
#End Region

#Region " Funkce: Vklady > Nastaveni > Private"
    '
    '
#End Region

#Region " Funkce: Vazby"
    '
    Private Sub TrVa_Reload()
        Dim cn As SqlConnection
        Dim dr As SqlDataReader
        Dim cmd As SqlCommand
        Dim tvs As New SortedList
        Dim pages As SortedList
        Dim tv As String
        '
        Try
            cn = New SqlConnection(CONstr)
            cn.Open()
            ' First reads the channels flagged TTX = 1. Each one then gets its own query below.
            cmd = New SqlCommand("SELECT TV_ID FROM Channels WHERE (TTX = 1) ORDER BY TV_ID", cn)
            dr = cmd.ExecuteReader
            While dr.Read
                tvs.Add(dr("TV_ID"), Nothing)
            End While
        Catch ex As Exception
            SaveLog("", ex)
            Exit Sub
        Finally
            ' dr stays Nothing if opening the connection or the reader failed.
            If Not dr Is Nothing Then dr.Close()
            cn.Close()
        End Try
        '
        For Each tv In tvs.Keys
            ' Each channel gets a fresh list keyed "page|subpage|field".
            pages = New SortedList
            Try
                cn = New SqlConnection(CONstr)
                cn.Open()
                ' Matches the same fixed all-week schedule as Refresh_TrV. CHAR(64+PageSubNum)
                ' turns subpage 0 into "@" and 1 into "A".
                cmd = New SqlCommand("SELECT P.TV_ID, P.PageNum AS PGnum, CHAR(64+P.PageSubNum) AS PGsub, P.FI_ID, ISNULL(Vk.CO_ID, '') AS CO_ID, ISNULL(Vk.PR_ID, '') AS PR_ID FROM Pole P LEFT OUTER JOIN Vazby Va ON P.TV_ID = Va.TV_ID AND P.PageNum = Va.PageNum AND P.PageSubNum = Va.PageSubNum AND P.FI_ID = Va.FI_ID LEFT OUTER JOIN Vklady Vk ON Vk.CO_ID = Va.CO_ID AND Vk.PR_ID = Va.PR_ID WHERE (((P.PageNum IS NOT NULL) AND (P.PageSubNum IS NOT NULL) AND (Va.DateTo = CONVERT(DATETIME, '2100-01-01 00:00:00', 102)) AND (Va.TimeFrom = 0) AND (Va.TimeTo = 1440) AND (Va.Mo=1) AND (Va.Tu=1) AND (Va.We=1) AND (Va.Th=1) AND (Va.Fr=1) AND (Va.Sa=1) AND (Va.Su=1) AND (Va.DateFrom = CONVERT(DATETIME, '2006-01-01 00:00:00', 102))) OR (Vk.CO_ID IS NULL)) AND (P.TV_ID = @TV)" & "ORDER BY P.TV_ID, PGnum, PGsub, P.FI_ID", cn)
                cmd.Parameters.AddWithValue("@TV", tv)
                dr = cmd.ExecuteReader
                While dr.Read
                    ' Subpage 0 is stored as a space. Example: page 100, subpage 2, field F1 gives
                    ' "100|B|F1". A field with no link gets the value "|".
                    If dr("PGsub") = "@" Then
                        pages.Add(dr("PGnum").ToString + "| |" + dr("FI_ID"), dr("CO_ID") + "|" + dr("PR_ID"))
                    Else
                        pages.Add(dr("PGnum").ToString + "|" + dr("PGsub").ToString + "|" + dr("FI_ID"), dr("CO_ID") + "|" + dr("PR_ID"))
                    End If
                End While
            Catch ex As Exception
                SaveLog("", ex)
                ' An error on one channel ends the method, so the channels after it are not read.
                Exit Sub
            Finally
                If Not dr Is Nothing Then dr.Close()
                cn.Close()
            End Try
        Next
    End Sub
    '
    Private Sub TrV_TrL_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' Refresh_TrV works out the channel, page, subpage, field and link ID from the node's
        ' position in the tree.
        Refresh_TrV(e.Node)
    End Sub
    '
#End Region

#Region " Variables"
#End Region
    '
End Class
