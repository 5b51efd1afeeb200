Imports System.Text
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math
Imports System.Security.AccessControl
Imports System.Web

Partial Public Class Win
    Inherits System.Windows.Forms.Form


    ' ### Def_Vkl ###############################################################################

    ' ### DEF_Val ##############################################################################

    ' ### URVkRi ###############################################################################

    ' ### Globální proměné ####################################################################


    ' ###########################################################################################

    Private Sub DV_Vazby_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DV_Vazby.KeyDown
        ' Delete removes the selected row's default link from Vazby and marks the row as unlinked.
        ' Only the first selected item is used. The DELETE matches only the record with the fixed
        ' time range, date bounds and all seven day flags set, so links stored with any other
        ' validity window stay in the table.
        If e.KeyCode = Keys.Delete Then
            If DV_Vazby.SelectedItems.Count > 0 Then
                Dim Node As ListViewItem
                Dim TV_ID As String, PGnum As String, PGsub As String, FI_ID As String
                Dim TmpPgS As Integer, TmpPgn As Integer
                Node = DV_Vazby.SelectedItems(0)
                TV_ID = Node.SubItems(0).Text
                PGnum = Node.SubItems(1).Text
                FI_ID = Node.SubItems(2).Text
                ' The page column holds three digits and a sub-page letter: "100B" gives page 100
                ' and, below, sub-page 2 ('B' is 66, minus 64); a space in the fourth place gives
                ' sub-page 0.
                TmpPgn = Val(PGnum.Substring(0, 3))
                TmpPgS = IIf(PGnum(3) = " ", 0, Asc(PGnum(3)) - 64)
                Dim conn As SqlConnection, cmd As SqlCommand
                Try
                    conn = New SqlConnection(CONstr)
                    conn.Open()
                    cmd = New SqlCommand("DELETE FROM Vazby WHERE (TV_ID = '" & ADA(TV_ID) & "') AND (PageNum = " & CStr(TmpPgn) & ") AND (PageSubNum = " & TmpPgS & ") AND (FI_ID = '" & ADA(FI_ID) & "') AND " & _
                                        "(DateTo = CONVERT(DATETIME, '2100-01-01 00:00:00', 102)) AND " & _
                                        "(DateFrom = CONVERT(DATETIME, '2006-01-01 00:00:00', 102)) AND " & _
                                        "(TimeFrom = 0) AND (TimeTo = 1440) AND (Mo=1) AND (Tu=1) AND (We=1) AND (Th=1) AND (Fr=1) AND (Sa=1) AND (Su=1)", conn)
                    ' A DELETE that matches no row raises no error, so the list row below is
                    ' marked as unlinked either way.
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' On failure the handler leaves before the list row or the control file is
                    ' touched.
                    SaveLog("", ex) : Exit Sub
                Finally
                    conn.Close()
                End Try
                ' Columns 3 and 4 are emptied and coloured salmon to show the link is gone; the
                ' control file is then rebuilt for the channel ID in column 0.
                Node.SubItems(3).Text = ""
                Node.SubItems(4).Text = ""
                Node.SubItems(3).BackColor = Color.Salmon
                Node.SubItems(4).BackColor = Color.Salmon
                DV_Vazby.SelectedItems.Clear()
                CreateControlFile("fields_" & Node.SubItems(0).Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The print button writes every default link of every teletext channel to a temporary HTML
    ''' page, opens it in the browser, and waits until the browser exits before deleting the page.
    ''' </summary>
    Private Sub TBIV_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBIV.ButtonClick
        If e.Button Is VI_Print Then
            Dim TmpStr As String = ""
            Dim FilterVals As New ArrayList
            ' Each checked filter node gets its own parameter name, numbered by how many values
            ' are already stored, so names and values stay aligned. Checking the first and third
            ' nodes gives " AND Pole.FI_ID IN (@F0,@F1)", with FilterVals holding those two texts.
            ' With nothing checked, no field filter is added.
            For i As Integer = 0 To DV_Filter.Nodes.Count - 1
                If DV_Filter.Nodes(i).Checked Then
                    If TmpStr <> "" Then TmpStr &= ","
                    TmpStr &= "@F" & FilterVals.Count
                    FilterVals.Add(DV_Filter.Nodes(i).Text)
                End If
            Next
            If TmpStr <> "" Then TmpStr = " AND Pole.FI_ID IN (" & TmpStr & ")"

            Dim str As String = "<html><head><title>" & HttpUtility.HtmlEncode("Seznam implicitních vazeb") & "</title>"
            str = str & "<meta http-equiv=""content-type"" content=""text/html; charset=utf-8"">"
            str = str & "<style><!-- "
            str = str & "body,table,tr,td { font-family: Verdana, Tahoma, Arial, Helvetica; }"
            str = str & "--></style>"
            ' The script prints the page as soon as it loads and then closes its window.
            str = str & "<html><head><script type=""text/javascript""><!-- " & vbCrLf & "function print_me() { window.focus(); window.print(); window.close(); }" & vbCrLf & "// --></script></head><body onload=""print_me()""><table>"

            ' ArTV is used only for its keys, which SortedList keeps in ascending order. Add
            ' raises on a duplicate key, and the Catch below then handles it.
            Dim ArTV As New SortedList
            Dim conn As SqlConnection, cmd As SqlCommand, dr As SqlDataReader
            Try
                conn = New SqlConnection(CONstr)
                conn.Open()
                cmd = New SqlCommand("SELECT TV_ID FROM Channels WHERE (TTX = 1) ORDER BY TV_ID", conn)
                dr = cmd.ExecuteReader
                While dr.Read
                    ArTV.Add(dr("TV_ID"), Nothing)
                End While
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                If Not dr Is Nothing Then dr.Close()
                conn.Close()
            End Try

            ' Each channel opens its own connection and reader, since the previous ones were
            ' closed in the Finally blocks.
            For Each TV_ID As String In ArTV.Keys

                Dim ArFi As New SortedList

                Try
                    conn = New SqlConnection(CONstr)
                    conn.Open()
                    ' The LEFT OUTER JOIN keeps fields that have no implicit link, with their
                    ' CO_ID and PR_ID coming back as NULL. CHAR(64+PageSubNum) turns sub-page 1
                    ' into 'A', 2 into 'B', and sub-page 0 into '@'.
                    cmd = New SqlCommand("SELECT Pole.TV_ID, Pole.PageNum AS PGnum, CHAR(64+Pole.PageSubNum) AS PGsub, Pole.FI_ID, Vazby.CO_ID, Vazby.PR_ID " & _
                        "FROM Pole LEFT OUTER JOIN ImplicitniVazby Vazby " & _
                        "ON Pole.TV_ID = Vazby.TV_ID AND Pole.PageNum = Vazby.PageNum AND Pole.PageSubNum = Vazby.PageSubNum AND Pole.FI_ID = Vazby.FI_ID " & _
                        "WHERE (Pole.TV_ID = '" & ADA(TV_ID) & "')" & TmpStr & " " & _
                        "ORDER BY Pole.TV_ID, PGnum, PGsub, Pole.FI_ID", conn)
                    ' The filter parameters are added again to every channel's new command,
                    ' because the same TmpStr is concatenated into each query.
                    For k As Integer = 0 To FilterVals.Count - 1
                        cmd.Parameters.AddWithValue("@F" & k, FilterVals(k))
                    Next
                    dr = cmd.ExecuteReader
                    Try
                        While dr.Read
                            ' Sub-page 0 ('@') is stored as a space, so page 100 sub-page 0 prints
                            ' as "100 " and sub-page 2 as "100B". The page|sub|field key orders
                            ' rows within the channel. Two rows with the same key make Add raise,
                            ' which is logged and ends the whole print.
                            If dr("PGsub") = "@" Then
                                ArFi.Add(dr("PGnum").ToString + "| |" + dr("FI_ID"), dr("CO_ID") + "|" + dr("PR_ID"))
                            Else
                                ArFi.Add(dr("PGnum").ToString + "|" + dr("PGsub").ToString + "|" + dr("FI_ID"), dr("CO_ID") + "|" + dr("PR_ID"))
                            End If
                        End While
                    Catch ex As Exception
                        SaveLog("", ex)
                        dr.Close()
                        Exit Sub
                    Finally
                        dr.Close()
                    End Try

                Catch ex As Exception
                    SaveLog("", ex)
                    Exit Sub
                Finally
                    conn.Close()
                End Try

                ' A holds page, sub-page letter and field; B holds CO_ID and PR_ID.
                For Each FI_ID As String In ArFi.Keys
                    Dim A As String() = FI_ID.Split("|")
                    Dim B As String() = ArFi.Item(FI_ID).Split("|")
                    str &= "<tr>"
                    str &= "<td>" & HttpUtility.HtmlEncode(TV_ID) & "</td>"
                    str &= "<td>" & HttpUtility.HtmlEncode(A(0) + A(1)) & "</td>"
                    str &= "<td style=""border-right:1px solid black"">" & HttpUtility.HtmlEncode(A(2)) & "</td>"
                    ' An empty CO_ID part, as for a field the join matched to no link, prints N/A
                    ' in both columns.
                    If B(0) = "" Then
                        str &= "<td>N/A</td>"
                        str &= "<td>N/A</td>"
                    Else
                        str &= "<td>" & HttpUtility.HtmlEncode(B(0)) & "</td>"
                        str &= "<td>" & HttpUtility.HtmlEncode(B(1)) & "</td>"
                    End If
                    str &= "</tr>"
                Next

            Next

            str &= "</table></body></html>"

            ' The UTF-8 bytes match the charset declared in the page's meta tag.
            Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(str)
            ' The file is created in the current directory, the same folder whose path is handed
            ' to the browser.
            Dim fs As New FileStream("print.html", FileMode.Create)
            fs.Write(bytes, 0, bytes.Length)
            fs.Close()
            ' The form is minimized while the browser runs. WaitForExit blocks this thread, so the
            ' file is deleted and the form maximized only after the browser process ends.
            Me.WindowState = FormWindowState.Minimized
            ' Started as the shell starts it: Mono's Shell cannot start a path with a drive letter.
            Process.Start("C:\Program Files\Internet Explorer\iexplore.exe", """" & System.IO.Directory.GetCurrentDirectory & "\print.html""").WaitForExit()
            File.Delete("print.html")
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub


    ''' <summary>
    ''' Validates the size and name editor and enables the save button. The name must be non-empty.
    ''' The width must be digits only and 1 to 40, the height digits only and 1 to 23. Empty text
    ''' passes the digit loop, but Val gives 0, which fails the range; "12a" fails the digit loop.
    ''' </summary>
    Private Sub DVR_TEST(Optional ByVal TT As Boolean = True)
        Dim ChN As Boolean = True, ChW As Boolean = True, ChH As Boolean = True
        Dim Digits As String = "0123456789", C As Char, I As Integer
        If DVR_Name.Text.Length = 0 Then ChN = False
        For Each C In DVR_W.Text
            If Digits.IndexOf(C) < 0 Then ChW = False : Exit For
        Next
        I = Val(DVR_W.Text)
        If I < 1 Or I > 40 Then ChW = False

        For Each C In DVR_H.Text
            If Digits.IndexOf(C) < 0 Then ChH = False : Exit For
        Next
        I = Val(DVR_H.Text)
        If I < 1 Or I > 23 Then ChH = False

        ' Salmon marks invalid fields only while DVR_AllC is set; otherwise every box is shown
        ' white whatever its content.
        If DVR_AllC Then
            If ChN Then : DVR_Name.BackColor = Color.White
            Else : DVR_Name.BackColor = Color.Salmon
            End If
            If ChW Then : DVR_W.BackColor = Color.White
            Else : DVR_W.BackColor = Color.Salmon
            End If
            If ChH Then : DVR_H.BackColor = Color.White
            Else : DVR_H.BackColor = Color.Salmon
            End If
            DVR_Kat.BackColor = Color.White
            DVR_ID.BackColor = Color.White
        Else
            DVR_Name.BackColor = Color.White
            DVR_W.BackColor = Color.White
            DVR_H.BackColor = Color.White
            DVR_Kat.BackColor = Color.White
            DVR_ID.BackColor = Color.White
        End If

        ' Saving needs all three fields valid and at least one of the four change flags set by the
        ' TextChanged and SelectedIndexChanged handlers.
        DVR_But.Enabled = ChN And ChW And ChH And (DVR_CS Or DVR_CN Or DVR_CK Or DVR_CI)

        If cbResize = False Then
            Dim W As Integer = Val(DVR_W.Text)
            Dim H As Integer = Val(DVR_H.Text)
            I = 0
            ChN = False
            ' PredefSizes is read in groups of three, with the width at offset 1 and the height at
            ' offset 2. A match at I = 6 becomes combo index 2, and no match gives -1, which
            ' clears the selection. ChN is reused here as the found flag.
            While I < PredefSizes.Length
                If W = PredefSizes(I + 1) And H = PredefSizes(I + 2) Then
                    ChN = True : Exit While
                End If
                I += 3
            End While
            If ChN Then I \= 3 Else I = -1
            ' cbChange is True only while SelectedIndex is assigned, which is when the combo
            ' raises its SelectedIndexChanged event.
            cbChange = True : cbPredefSize.SelectedIndex = I : cbChange = False
        End If
    End Sub

    Private Sub DVR_W_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DVR_W.TextChanged
        ' DVR_CS compares text, not numbers: with an original width of 10, typing "010" counts as
        ' a size change even though Integer.Parse later gives 10.
        DVR_CS = DVR_W.Text <> DVRo_W.ToString Or DVR_H.Text <> DVRo_H.ToString
        DVR_TEST()
    End Sub

    Private Sub DVR_H_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DVR_H.TextChanged
        DVR_CS = DVR_W.Text <> DVRo_W.ToString Or DVR_H.Text <> DVRo_H.ToString
        DVR_TEST()
    End Sub

    Private Sub DVR_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DVR_Name.TextChanged
        ' Each change flag is True while its box differs from the value loaded for the selected
        ' item; DVR_But_Click resets all four after a save.
        DVR_CN = DVR_Name.Text <> DeVkPR
        DVR_TEST()
    End Sub

    Private Sub DVR_ID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DVR_ID.SelectedIndexChanged
        ' The CO_ID flag compares against DeVkCO, which also identifies the row that DVR_But_Click
        ' updates.
        DVR_CI = DVR_ID.Text <> DeVkCO
        DVR_TEST()
    End Sub

    Private Sub DVR_Kat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DVR_Kat.TextChanged
        ' The category is compared with DEF_Kat, which is reassigned after each successful save.
        DVR_CK = DVR_Kat.Text <> DEF_Kat
        DVR_TEST()
    End Sub

    Private Sub DVR_But_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DVR_But.Click
        If Not DVR_AllC Then Exit Sub
        Dim conn As SqlConnection, cmd As SqlCommand, dr As SqlDataReader
        Dim Fault As Boolean = False, Uprav As String = ""
        Try
            conn = New SqlConnection(CONstr)
            conn.Open()
            Dim NewW As Integer, NewH As Integer
            If DVR_CS Then
                ' Integer.Parse relies on DVR_TEST enabling the button only for digit strings
                ' within range.
                NewW = Integer.Parse(DVR_W.Text)
                NewH = Integer.Parse(DVR_H.Text)
                Uprav &= "Width=@Width,Height=@Height"
            End If
            If DVR_CN Then Uprav &= IIf(Uprav = "", "", ",") & "PR_ID = '" & ADA(DVR_Name.Text) & "'"
            If DVR_CK Then Uprav &= IIf(Uprav = "", "", ",") & "Kategorie = '" & ADA(DVR_Kat.Text) & "'"
            If DVR_CI Then Uprav &= IIf(Uprav = "", "", ",") & "CO_ID = '" & ADA(DVR_ID.Text) & "'"
            ' With no change flag set, the handler beeps and leaves; the Finally still closes the
            ' connection.
            If Uprav = "" Then Beep() : Exit Sub

            cmd = New SqlCommand("UPDATE Vklady SET " & Uprav & " WHERE (CO_ID = '" & ADA(DeVkCO) & "') AND (PR_ID = @OldPR_ID)", conn)
            ' A Nothing DeVkPR is matched as an empty PR_ID.
            cmd.Parameters.AddWithValue("@OldPR_ID", If(DeVkPR, ""))
            If DVR_CS Then
                cmd.Parameters.AddWithValue("@Width", NewW)
                cmd.Parameters.AddWithValue("@Height", NewH)
            End If
            cmd.ExecuteNonQuery()
        Catch Ex As Exception
            ' Any failure ends here without logging; the message below is the only report.
            Fault = True
        Finally
            conn.Close()
        End Try

        'aktualizace
        If Fault Then
            MsgBox("Nelze.")
            Exit Sub
        End If
        ' A changed CO_ID moves the item under another node, so the tree is reloaded; otherwise
        ' only the selected node is renamed.
        If DVR_CI Then
            ' Selected again under its new identity, so the next save finds it.
            DeVk_Reload(DVR_ID.Text, DVR_Name.Text, DeVkTV, False, "")
        Else
            DeVkTV.SelectedNode.Text = DVR_Name.Text
        End If
        ' The saved values become the new baseline that the change flags compare against.
        DeVkPR = DVR_Name.Text : DEF_Kat = DVR_Kat.Text
        DVR_CS = False : DVR_CN = False : DVR_CK = False : DVR_CI = False
        ' The control files of the two channels named here are rebuilt, then the category list is
        ' refreshed.
        CreateControlFile("fields_Galaxie Sport") : CreateControlFile("fields_Nova")
        KatListACT()
    End Sub

    ''' <summary>
    ''' Lowers Z by one for the rows that WhF selects, then rebuilds the channel's control file and
    ''' reloads the field list, keeping the same item selected by its text. A failed update is
    ''' logged and nothing is reloaded.
    ''' </summary>
    Private Sub FI_2Back_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_2Back.Click
        If FI_List2.SelectedItems.Count = 0 Then Exit Sub
        Dim conn As SqlConnection, cmd As SqlCommand, dr As SqlDataReader
        Dim TmpPole, TmpIDX As Long, PGng As Boolean = False

        Try
            conn = New SqlConnection(CONstr)
            conn.Open()
            cmd = New SqlCommand("UPDATE Defs SET Z=Z-1 WHERE " & WhF, conn)
            cmd.ExecuteNonQuery()
        Catch Ex As Exception
            SaveLog("", Ex)
            Exit Sub
        Finally
            conn.Close()
        End Try

        CreateControlFile("fields_" & TV_ID)
        FIELDS_Load(FI_List2.SelectedItems(0).Text)
    End Sub

    ''' <summary>
    ''' Works like FI_2Back_Click but raises Z by one.
    ''' </summary>
    Private Sub FI_2Front_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_2Front.Click
        If FI_List2.SelectedItems.Count = 0 Then Exit Sub
        Dim conn As SqlConnection, cmd As SqlCommand, dr As SqlDataReader
        Dim TmpPole, TmpIDX As Long, PGng As Boolean = False

        Try
            conn = New SqlConnection(CONstr)
            conn.Open()
            cmd = New SqlCommand("UPDATE Defs SET Z=Z+1 WHERE " & WhF, conn)
            cmd.ExecuteNonQuery()
        Catch Ex As Exception
            SaveLog("", Ex)
            Exit Sub
        Finally
            conn.Close()
        End Try

        CreateControlFile("fields_" & TV_ID)
        FIELDS_Load(FI_List2.SelectedItems(0).Text)
    End Sub

    ' ### URVkRi ###############################################################################

    Private Sub URVkRi_Tree_CheckCheck()
        ' A top node is checked only when it has children and all of them are checked. Mixed
        ' children give False, and so does a node with no children. URVkRi_Lock is held because
        ' these assignments raise AfterCheck, which must not run this method again.
        URVkRi_Lock = True
        Dim Node As TreeNode, SubNode As TreeNode, C, F As Boolean
        For Each Node In URVkRi_Tree.Nodes
            C = False : F = False
            For Each SubNode In Node.Nodes
                If Not F Then C = SubNode.Checked : F = True
                If C <> SubNode.Checked Then C = False : F = True : Exit For
            Next
            Node.Checked = C
        Next
        URVkRi_Lock = False
    End Sub

    ''' <summary>
    ''' Colours the node and recomputes the parent ticks. Once URVkRi_InitDone is set, a change to a
    ''' level-1 node is written to VkladyRights for the selected user, upper-cased, with the parent
    ''' text as CO_ID and the node text as PR_ID. Parent nodes are only coloured.
    ''' </summary>
    Private Sub URVkRi_Tree_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles URVkRi_Tree.AfterCheck
        Dim conn As SqlConnection, cmd As SqlCommand, N As Integer, Q As String = ""
        If e.Node.Checked Then e.Node.BackColor = Color.LightGreen Else e.Node.BackColor = Color.Salmon
        If URVkRi_Lock = False Then URVkRi_Tree_CheckCheck()
        If URVkRi_InitDone Then
            If NodeLevel(e.Node) = 1 Then
                Try
                    conn = New SqlConnection(CONstr)
                    conn.Open()
                    cmd = New SqlCommand("SELECT COUNT(*) FROM VkladyRights WHERE (UserName='" & ADA(URVkRi_Users.SelectedItem.ToUpper) & "') AND (CO_ID = '" & ADA(e.Node.Parent.Text) & "') AND (PR_ID = '" & ADA(e.Node.Text) & "')", conn)
                    N = cmd.ExecuteScalar
                Catch ex As Exception
                    SaveLog("", ex)
                    Exit Sub
                Finally
                    conn.Close()
                End Try
                ' A row is inserted only when none exists and deleted only when one does, so an
                ' event that leaves the stored state unchanged writes nothing.
                If N = 0 And e.Node.Checked = True Then
                    Q = ("INSERT INTO VkladyRights (UserName,CO_ID,PR_ID) VALUES ('" & ADA(URVkRi_Users.SelectedItem.ToUpper) & "','" & ADA(e.Node.Parent.Text) & "','" & ADA(e.Node.Text) & "')")
                ElseIf N > 0 And e.Node.Checked = False Then
                    Q = "DELETE FROM VkladyRights WHERE (UserName='" & ADA(URVkRi_Users.SelectedItem.ToUpper) & "') AND (CO_ID = '" & ADA(e.Node.Parent.Text) & "') AND (PR_ID = '" & ADA(e.Node.Text) & "')"
                End If
                If Q <> "" Then
                    Try
                        conn = New SqlConnection(CONstr)
                        conn.Open()
                        cmd = New SqlCommand(Q, conn)
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        SaveLog("", ex)
                        Exit Sub
                    Finally
                        conn.Close()
                    End Try
                End If
            End If
        End If
    End Sub

    '###########################################################################################

    Private Sub NP_Bfind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NP_Bfind.Click 'Hledani volne stranky
        ' Suggests the first unused page number above a start point taken from the selected node.
        ' A level-1 node uses the last character of its text: text ending in 3 gives 299, so the
        ' search starts at 300. Levels 2 and 3 start after the node's own page number.
        Dim Jump_From As Integer = 99
        Select Case NodeLevel(PGtree.SelectedNode)
            Case 1 : Jump_From = Val(PGtree.SelectedNode.Text(PGtree.SelectedNode.Text.Length - 1)) * 100 - 1
            Case 2 : Jump_From = Val(PGtree.SelectedNode.Text)
            Case 3 : Jump_From = Val(PGtree.SelectedNode.Text.Substring(0, 3))
        End Select
        Dim PGstep As Integer
        Dim conn As SqlConnection, cmd As SqlCommand, dr As SqlDataReader
        Dim FoundP As Integer
        Try
            conn = New SqlConnection(CONstr)
            conn.Open()
            ' GROUP BY returns each used page number once, however many sub-pages it has.
            cmd = New SqlCommand("SELECT PageNum FROM Pages WHERE (TV_ID = '" & ADA(TV_ID) & "') AND (SCH_ID = '" & ADA(SCH_ID) & "') AND (PageNum > " & Jump_From.ToString & ") GROUP BY PageNum ORDER BY PageNum", conn)
            dr = cmd.ExecuteReader
            Try
                PGstep = Jump_From : FoundP = 0
                ' PGstep is the last number known to be used. Starting at 299 with pages 300, 301
                ' and 303, neither 300 nor 301 leaves a gap, then 301 < 302 gives 302.
                While FoundP = 0 And dr.Read
                    If PGstep < dr("PageNum") - 1 Then FoundP = PGstep + 1 : Exit While
                    PGstep = dr("PageNum")
                End While
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                dr.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
            Exit Sub
        Finally
            conn.Close()
        End Try

        ' Without a gap, the number after the last used page is offered, but only up to 899; if
        ' that last page is 899, nothing is found. With no pages above the start, a start of 99
        ' gives 100.
        If FoundP = 0 And PGstep < 899 Then FoundP = PGstep + 1
        If FoundP Then
            NP_PGnumber.Text = FoundP.ToString
        Else
            MsgBox("Nenalezena volná stránka", MsgBoxStyle.Information, S_TIT)
        End If

    End Sub

End Class
