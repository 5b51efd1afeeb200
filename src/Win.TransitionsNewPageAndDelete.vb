' Handles the form's events for planned transition times, page-field filters, creating new
' teletext subpages and deleting pages or page ranges. Each database step opens its own
' SqlConnection from CONstr, runs one command or batch, closes it in a Finally block and sends
' failures to SaveLog. After inserts or deletes the code calls CreateControlFile and rebuilds or
' reselects nodes in the page tree. Obnov and its helpers save the tree's expanded nodes and
' selection by node text before clearing it, and reapply them afterwards. Page numbers run from
' 100 to 899, and subpages 1 to 26 are shown as the letters A to Z through Chr(64 + n).
Imports System.Data.SqlClient

Partial Public Class Win
    Inherits System.Windows.Forms.Form

#Region " Plánované přechody "

#Region " Seznam přechodů "

    ''' <summary>
    ''' Adds the typed time to PV_Times. The list is kept sorted ascending and holds no duplicates.
    ''' Any text that DateTime.Parse rejects ends in the "invalid format" message.
    ''' </summary>
    Private Sub PV_AddTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PV_AddTime.Click
        Try
            Dim D As DateTime
            Dim I As Integer

            D = DateTime.Parse(PV_Time.Text)
            ' The duplicate check compares normalised "H:mm" strings, so "09:05" and "9:05" count
            ' as the same time.
            If PV_Times.Items.Contains(Format(D, "H:mm")) Then
                MsgBox("Přechod již existuje", MsgBoxStyle.Exclamation, S_TIT)
                Exit Sub
            End If

            For I = 0 To PV_Times.Items.Count - 1
                If D.CompareTo(DateTime.Parse(CType(PV_Times.Items.Item(I), String))) < 0 Then Exit For
            Next
            PV_Times.Items.Insert(I, Format(D, "H:mm"))
        Catch ex As Exception
            MsgBox("Neplatný formát času", MsgBoxStyle.Exclamation, S_TIT)
        End Try
    End Sub

    Private Sub PV_Times_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PV_Times.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Always removes SelectedItems(0), because each removal also drops the item from the
            ' live SelectedItems collection.
            While PV_Times.SelectedItems.Count > 0
                PV_Times.Items.Remove(PV_Times.SelectedItems(0))
            End While
        End If
    End Sub

#End Region

#Region " Pohled na definice "

    ''' <summary>
    ''' Every check or uncheck in DV_Filter reloads the definitions view through DV_Reload.
    ''' </summary>
    Private Sub DV_Filter_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles DV_Filter.AfterCheck
        DV_Reload()
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds PV_Filter2 from the [Pole] rows whose FI_ID matches a checked node in PV_Filter1.
    ''' Rows that were checked before the rebuild stay checked.
    ''' </summary>
    Private Sub PV_Filter1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles PV_Filter1.AfterCheck
        Dim CON As SqlConnection
        Dim CMD As SqlCommand
        Dim RD As SqlDataReader
        Dim LvIt As ListViewItem
        Dim I As Integer
        Dim SLFil As New SortedList

        ' čtě stávající položky
        For I = 0 To PV_Filter2.CheckedItems.Count - 1
            ' Each checked row is remembered under the key "TV|page+letter|FI", built from its
            ' three subitems. Rows are matched again by this text after the list is refilled.
            SLFil.Add(PV_Filter2.CheckedItems(I).SubItems(0).Text + "|" + PV_Filter2.CheckedItems(I).SubItems(1).Text + _
                "|" + PV_Filter2.CheckedItems(I).SubItems(2).Text, Nothing)
        Next

        PV_Filter2.BeginUpdate()
        PV_Filter2.Items.Clear()

        ' Queries run once per checked PV_Filter1 node, each on a new connection. Nodes with no
        ' matching rows add nothing to the list.
        For I = 0 To PV_Filter1.Nodes.Count - 1
            If PV_Filter1.Nodes(I).Checked Then
                Try
                    CON = New SqlConnection(CONstr)
                    CON.Open()

                    CMD = New SqlCommand("SELECT TV_ID,PageNum,PageSubNum,FI_ID FROM [Pole] WHERE (FI_ID = @FI_ID)", CON)
                    CMD.Parameters.AddWithValue("@FI_ID", If(PV_Filter1.Nodes(I).Text, ""))
                    RD = CMD.ExecuteReader
                    Try
                        While RD.Read
                            LvIt = New ListViewItem(New String() {CType(RD.Item("TV_ID"), String), RD.Item("PageNum").ToString + Chr(64 + CType(RD.Item("PageSubNum"), Integer)), CType(RD.Item("FI_ID"), String)})
                            If SLFil.Contains(RD.Item("TV_ID") + "|" + RD.Item("PageNum").ToString + Chr(64 + CType(RD.Item("PageSubNum"), Integer)) + "|" + RD.Item("FI_ID")) Then
                                LvIt.Checked = True
                            End If
                            PV_Filter2.Items.Add(LvIt)
                        End While
                    Catch ex As Exception
                        ' A failure while reading is logged and the connection closed. Rows
                        ' already added stay in the list.
                        SaveLog("", ex)
                    Finally
                        CON.Close()
                    End Try
                Catch ex As Exception
                    SaveLog("", ex)
                Finally
                    CON.Close()
                End Try
            End If
        Next
        PV_Filter2.EndUpdate()
    End Sub

#End Region

#Region " Zobrazení a obnovení definic [teletextové napisování] "

    Private Sub NP_PGnumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NP_PGnumber.TextChanged
        Dim V As Short
        Dim S As String
        Dim Ok As Boolean

        Ok = True
        ' The text is upper-cased first, so a lower-case subpage letter such as "150c" is
        ' accepted.
        S = NP_PGnumber.Text.ToUpper
        ' The first three characters must be a page number from 100 to 899. When the
        ' text is exactly four long, the fourth must be a letter A to Z (1 to 26), so "150C" gives
        ' page 150, subpage 3.
        If Ok AndAlso (S.Length < 3) Then Ok = False
        If Ok Then
            V = CType(Val(S.Substring(0, 3)), Short)
            If (V < 100) Or (V > 899) Then Ok = False
        End If
        ' The subpage letter is only checked when the text is exactly four characters long. A
        ' three-character text needs just the page range.
        If Ok And (S.Length = 4) Then
            V = CType(Asc(S.Substring(3, 1)) - 64, Short)
            If (V < 1) Or (V > 26) Then Ok = False
        End If
        NP_Bcreate.Enabled = Ok
    End Sub

    ''' <summary>
    ''' Appends new subpages to a page of the current TV_ID and SCH_ID. Numbering continues after
    ''' the subpages that already exist and never goes past 26.
    ''' </summary>
    Private Sub NP_Bcreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NP_Bcreate.Click
        Dim CON As SqlConnection
        Dim CMD As SqlCommand
        Dim BaseDir As String
        Dim SQL As String
        Dim MaxSub As Short
        Dim PGnum As Short
        Dim PGdim As Short

        ' Val reads only the leading digits, so "150C" gives PGnum 150. PGdim is the number of
        ' subpages the user asked to create.
        PGnum = CType(Val(NP_PGnumber.Text), Short)
        PGdim = CType(Val(NP_PGsub.Text), Short)

        Try
            CON = New SqlConnection(CONstr)
            CON.Open()
            ' The count of existing subpages for this page becomes the last number in use, and new
            ' subpages continue from it.
            CMD = New SqlCommand("SELECT count(*) FROM Pages WHERE (TV_ID = @TV_ID) AND (SCH_ID = @SCH_ID) AND (PageNum=" + _
                PGnum.ToString + ")", CON)
            CMD.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
            CMD.Parameters.AddWithValue("@SCH_ID", If(SCH_ID, ""))
            MaxSub = CType(CMD.ExecuteScalar, Short)
        Catch ex As Exception
            SaveLog("", ex)
            Exit Sub
        Finally
            CON.Close()
        End Try

        SQL = ""
        BaseDir = NP_Dir.Text

        ' Each pass takes the next subpage number and appends one INSERT. The loop stops at
        ' subpage 26 or once PGdim subpages have been added. Example: 3 existing and PGdim 2
        ' insert subpages 4 and 5, with files P150D.pg and P150E.pg. Because PGdim is tested only
        ' after the decrement, a PGdim of 0 still inserts one subpage.
        While MaxSub <> 26
            MaxSub += 1
            SQL += _
                "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceDir, SourceFile) VALUES (@TV_ID, @SCH_ID, " + _
                PGnum.ToString + ", " + MaxSub.ToString + ", @SourceDir, 'P" + PGnum.ToString + Chr(64 + MaxSub) + ".pg'); " + CRLF
            PGdim -= 1
            If PGdim <= 0 Then Exit While
        End While

        ' The whole batch runs as one command that shares @TV_ID, @SCH_ID and @SourceDir. The
        ' control file is written only when the batch succeeds.
        If SQL <> "" Then
            Try
                CON = New SqlConnection(CONstr)
                CON.Open()
                CMD = New SqlCommand(SQL, CON)
                CMD.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
                CMD.Parameters.AddWithValue("@SCH_ID", If(SCH_ID, ""))
                CMD.Parameters.AddWithValue("@SourceDir", If(BaseDir, ""))
                CMD.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                CON.Close()
            End Try

            CreateControlFile("plan_" + TV_ID)
        End If
        ' The page tree is rebuilt even when nothing was inserted.
        Obnov(PGtree, CStr(PGnum), Nothing, Nothing)
    End Sub

    Private Sub NP_BDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NP_Bdir.Click
        Try
            Dim FBD As FolderBrowserDialog

            FBD = New FolderBrowserDialog
            FBD.SelectedPath = NP_Dir.Text
            FBD.Description = "Umístění teletextové stránky"
            If FBD.ShowDialog = DialogResult.OK Then
                ' Only paths that start with "\\" (network shares) are accepted. Any exception,
                ' including one from Substring on a very short path, is logged.
                If FBD.SelectedPath.Substring(0, 2) = "\\" Then
                    NP_Dir.Text = FBD.SelectedPath
                Else
                    MsgBox("Nelze vložit místní cestu. Stránka by nebyla zobrazena." & vbCr & "Zadejte cestu z cesty 'Místa v síti'")
                End If
            End If
            FBD.Dispose()
        Catch ex As Exception
            SaveLog("PG_NewDir_Click", ex)
        End Try
    End Sub

#Region " Náhled definic na titulku a jejich místo "

    ''' <summary>
    ''' Restores a selection saved by StoreSelection. SNT is the saved node text and SNL its tree
    ''' level. When SNT is Nothing, the current selection is left as it is.
    ''' </summary>
    Private Sub ApplySelection(ByVal PGtree As TreeView, ByVal SNT As String, ByVal SNL As Integer)
        Dim TN As TreeNode

        If SNT <> Nothing Then
            Select Case SNL
                Case 0
                    ' root
                    TN = PGtree.Nodes(0)

                Case 1
                    ' At level 1, the last character of the saved text, read as a digit, picks the
                    ' root's child. For example, "...3" selects child index 2.
                    TN = PGtree.Nodes(0).Nodes(CType(Val(SNT.Substring(SNT.Length - 1, 1)) - 1, Integer))

                Case 2
                    ' vybrána definice, resp. prázdná definice
                    Dim C As TreeNode

                    ' At level 2, the first digit of SNT picks the group. Within it, the last
                    ' child whose text sorts at or below SNT is chosen. Example: SNT "152" among
                    ' "150" and "155" selects "150".
                    For Each C In PGtree.Nodes(0).Nodes( _
                        CType(Val(SNT.Substring(0, 1)) - 1, Integer)).Nodes
                        If C.Text <= SNT Then TN = C
                    Next

                    ' vybrána potomkovská definice
                Case 3
                    Dim C As TreeNode

                    For Each C In PGtree.Nodes(0).Nodes( _
                        CType(Val(SNT.Substring(0, 1)) - 1, Integer)).Nodes
                        If C.Text <= SNT Then TN = C
                    Next
                    ' If no level-2 node matched, the root is selected. If the matching page node
                    ' is expanded and has children, the search goes down into them by the same
                    ' text rule.
                    If TN Is Nothing Then
                        TN = PGtree.Nodes(0)
                    ElseIf (TN.Text = SNT.Substring(0, 3)) And (TN.Nodes.Count > 0) And TN.IsExpanded = True Then
                        Dim D As TreeNode
                        For Each D In TN.Nodes
                            If D.Text <= SNT Then TN = D
                        Next

                    End If
            End Select
            PGtree.SelectedNode = TN
        End If
    End Sub

    ''' <summary>
    ''' Records the selected node's text and level. If the selected node is the S_Empty placeholder,
    ''' the parent becomes the selection first, so this changes the tree's actual selection. SNT and
    ''' SNL are left unchanged when the tree is empty or nothing is selected.
    ''' </summary>
    Private Sub StoreSelection(ByVal PGtree As TreeView, ByRef SNT As String, ByRef SNL As Integer)
        If PGtree.Nodes.Count > 0 Then
            If PGtree.SelectedNode IsNot Nothing Then
                If PGtree.SelectedNode.Text = S_Empty Then PGtree.SelectedNode = PGtree.SelectedNode.Parent
                SNT = PGtree.SelectedNode.Text
                SNL = NodeLevel(PGtree.SelectedNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a nested SortedList keyed by node text, with one level per tree level. It goes down
    ''' only into expanded nodes. SortedList.Add rejects a key that is already present, so expanded
    ''' sibling nodes need distinct texts.
    ''' </summary>
    Private Sub StoreExpansion(ByVal TN As TreeNode, ByRef Exp As SortedList)
        Dim C As TreeNode
        Dim D As SortedList

        For Each C In TN.Nodes
            If C.IsExpanded Then
                D = New SortedList
                Exp.Add(C.Text, D)
                StoreExpansion(C, D)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the same structure StoreExpansion builds. Nodes found in it are expanded and their
    ''' children processed recursively. Nodes not found are collapsed.
    ''' </summary>
    Private Sub ApplyExpansion(ByVal TN As TreeNode, ByRef Exp As SortedList)
        Dim C As TreeNode
        Dim D As SortedList
        Dim SN As String

        For Each C In TN.Nodes
            If Exp.Contains(C.Text) Then
                If Not C.IsExpanded Then C.Expand()
                SN = C.Text
                D = CType(Exp(SN), SortedList)
                ApplyExpansion(C, D)
                Exp(SN) = D
            Else
                C.Collapse()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the tree as a "Schéma" root holding one S_E0 placeholder child. Saved expansion and
    ''' selection are captured before Nodes.Clear, because clearing the tree loses them.
    ''' </summary>
    Private Sub Obnov(ByRef OBJ As TreeView, _
        Optional ByVal Od As String = Nothing, Optional ByVal Po As String = Nothing, Optional ByVal SN As TreeNode = Nothing)
        Try
            TraceStep("Obnov")

            Dim S As String
            Dim SL As Integer
            Dim SExp As New SortedList

            SL = NodeLevel(PGtree.SelectedNode)
            If OBJ.Nodes.Count > 0 Then StoreExpansion(OBJ.Nodes(0), SExp)
            StoreSelection(OBJ, S, SL)

            OBJ.BeginUpdate()

            OBJ.Nodes.Clear()

            OBJ.Nodes.Add("Schéma " + SCH_ID)
            SetIcon(OBJ.Nodes(0), I_CH)
            OBJ.SelectedNode = OBJ.Nodes(0)
            OBJ.Nodes(0).Nodes.Add(S_E0)
            OBJ.EndUpdate()
            ' The root is expanded before ApplyExpansion runs, so that step can match the children
            ' present at that point by their text.
            OBJ.Nodes(0).Expand()
            ApplyExpansion(OBJ.Nodes(0), SExp)
            ApplySelection(OBJ, S, SL)
        Catch ex As Exception
            SaveLog("Obnov", ex)
        End Try
    End Sub

#End Region

#Region " Mazání "

#Region " Mazání jedné stránky "

    ''' <summary>
    ''' Deletes the selected page or subpage from Pages and Defs, and from [Pole] when no other
    ''' schedule still uses it. It then renumbers later subpages, reloads the affected tree branch
    ''' and selects a neighbouring node.
    ''' </summary>
    Private Sub PGtree_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            ' Numbers below 100 are not pages, so Delete does nothing for them.
            If PGnum >= 100 Then
                Dim CON As SqlConnection
                Dim CMD As SqlCommand
                Dim N As Short
                Dim N2 As Integer
                Dim TN As TreeNode
                Dim TNs As TreeNode
                Dim PGn As String
                Dim PdClmp As String
                Dim PdTV As String
                Dim PdSCH As String
                Dim SQL As String

                PGn = PGtree.SelectedNode.Text
                SQL = ""

                ' The TV and schema names used for counting and renumbering come from the texts of
                ' PGtree's container controls, not from TV_ID and SCH_ID.
                PdTV = PGtree.Parent.Parent.Parent.Text
                PdSCH = PGtree.Parent.Text
                PdClmp = "(TV_ID = @PdTV_ID) AND (SCH_ID = @PdSCH_ID)"

                Try
                    CON = New SqlConnection(CONstr)
                    CON.Open()
                    CMD = New SqlCommand("SELECT count(*) FROM Pages WHERE " + PdClmp + " AND (PageNum=" + PGnum.ToString + _
                        ")", CON)
                    CMD.Parameters.AddWithValue("@PdTV_ID", If(PdTV, ""))
                    CMD.Parameters.AddWithValue("@PdSCH_ID", If(PdSCH, ""))
                    N = CType(CMD.ExecuteScalar, Short)
                Catch ex As Exception
                    SaveLog("", ex)
                Finally
                    CON.Close()
                End Try

                Try
                    CON = New SqlConnection(CONstr)
                    CON.Open()
                    ' Counts rows in the same TV under other schedules that hold this page, and
                    ' also this subpage when PGsub >= 0. The [Pole] delete below depends on this
                    ' count.
                    CMD = New SqlCommand("SELECT COUNT(*) FROM Pages WHERE (TV_ID=@TV_ID" + _
                        ") AND (SCH_ID <> @SCH_ID) AND (PageNum = " + PGnum.ToString + _
                        ")" + IIf(PGsub >= 0, " AND (PageSubNum = " + PGsub.ToString + ")", ""), CON)
                    CMD.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
                    CMD.Parameters.AddWithValue("@SCH_ID", If(SCH_ID, ""))
                    N2 = CType(CMD.ExecuteScalar, Integer)
                Catch ex As Exception
                    ' Without the count it is not known whether [Pole] is still used: nothing is deleted.
                    SaveLog("", ex) : Exit Sub
                Finally
                    CON.Close()
                End Try

                ' SQL starts with ";" so that it can be appended to the Pages DELETE. Pages, Defs
                ' and possibly [Pole] are then deleted in one batch that binds only @TV_ID.
                SQL += "; DELETE FROM Defs WHERE " + WhP
                ' [Pole] rows are keyed by TV, page and subpage without a schedule, so they are
                ' deleted only when no other schedule of this TV still holds the same page and
                ' subpage (N2 = 0); a whole page (PGsub = -1, as in WhP) with all its subpages.
                If N2 = 0 Then SQL += "; DELETE FROM [Pole] WHERE (TV_ID = @TV_ID) AND (PageNum = " + PGnum.ToString + ")" + IIf(PGsub >= 0, " AND (PageSubNum = " + PGsub.ToString + ")", "")

                Try
                    CON = New SqlConnection(CONstr)
                    CON.Open()
                    CMD = New SqlCommand("DELETE FROM Pages WHERE " + WhP + SQL, CON)
                    CMD.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
                    CMD.ExecuteNonQuery()
                Catch ex As Exception
                    ' Nothing deleted: the later subpages keep their numbers.
                    SaveLog("", ex) : Exit Sub
                Finally
                    CON.Close()
                End Try

                ' Level 3 is a subpage. Later subpages are moved down by one to close the gap:
                ' deleting subpage 2 of 5 renumbers 3, 4 and 5 to 2, 3 and 4. A failure here is
                ' logged and the tree refresh still runs.
                If Level = 3 Then
                    Try
                        CON = New SqlConnection(CONstr)
                        CON.Open()
                        CMD = New SqlCommand("UPDATE Pages" + _
                            " SET PageSubNum=PageSubNum-1 WHERE " + PdClmp + " AND (PageNum = " + PGnum.ToString + ")" + _
                            " AND (PageSubNum > " + PGsub.ToString + ")", CON)
                        CMD.Parameters.AddWithValue("@PdTV_ID", If(PdTV, ""))
                        CMD.Parameters.AddWithValue("@PdSCH_ID", If(PdSCH, ""))
                        CMD.ExecuteNonQuery()
                    Catch ex As Exception
                        SaveLog("", ex)
                    Finally
                        CON.Close()
                    End Try
                    TNs = PGtree.SelectedNode.Parent
                Else
                    TNs = PGtree.SelectedNode.Parent
                End If

                CreateControlFile("pg_P" + PGnum.ToString + "_" + SCH_ID + "_" + TV_ID)
                ' Collapsing and re-expanding the parent reloads its children. At level 2, if only
                ' the S_Empty placeholder remains, the same reload is done one level higher.
                TNs.Collapse()
                TNs.Expand()
                If (TNs.Nodes(0).Text = S_Empty) And (Level = 2) Then
                    TNs.Collapse()
                    TNs = TNs.Parent
                    TNs.Collapse()
                    TNs.Expand()
                End If

                TN = PGtree.SelectedNode

                ' When TN is the reloaded parent, the first child whose text sorts after the
                ' deleted one is selected. Example: deleting "151" among "150", "152" and "153"
                ' selects "152".
                For Each TNe As TreeNode In TNs.Nodes
                    If ((TN Is TNs) And (String.Compare(TNe.Text, PGn) > 0)) Or _
                        ((String.Compare(TN.Text, TNe.Text) > 0) And (String.Compare(TNe.Text, PGn) > 0)) Then
                        TN = TNe
                        Exit For
                    End If
                Next
                If TN Is TNs Then
                    ' None after it: the last one, the nearest before it.
                    TN = TNs.Nodes(0)
                    For Each TNe As TreeNode In TNs.Nodes
                        If String.Compare(TN.Text, TNe.Text) < 0 Then
                            TN = TNe
                        End If
                    Next
                End If
                PGtree.SelectedNode = TN
            End If
        End If
    End Sub

#End Region

#Region " Mazání celých rotací "

    Private Sub RM_Schema_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RM_Schema.SelectedIndexChanged
        EnableRM()
    End Sub
    Private Sub RM_From_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RM_From.TextChanged
        EnableRM()
    End Sub
    Private Sub RM_To_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RM_To.TextChanged
        EnableRM()
    End Sub

    ''' <summary>
    ''' The delete button is enabled only when a schema is chosen and both page numbers lie in 100
    ''' to 899 with From &lt;= To. Text that is not numeric gives 0 through Val and so disables it.
    ''' </summary>
    Private Sub EnableRM()
        Dim F As Integer
        Dim T As Integer

        F = CType(Val(RM_From.Text), Integer)
        T = CType(Val(RM_To.Text), Integer)

        RM_Button.Enabled = (RM_Schema.Text <> "") And (F >= 100) And (F <= 899) And _
            (T >= 100) And (T <= 899) And (F <= T)
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, deletes the Pages and Defs rows for the chosen page range in
    ''' one batch. The message names a single page when From equals To.
    ''' </summary>
    Private Sub RM_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RM_Button.Click
        Dim CON As SqlConnection
        Dim CMD As SqlCommand
        Dim F As Integer
        Dim T As Integer
        Dim S As String

        F = CType(Val(RM_From.Text), Integer)
        T = CType(Val(RM_To.Text), Integer)

        If F = T Then
            S = "Budou smazány všechny rotace stránky " + F.ToString
        Else
            S = "Budou smazány stránky v rozmezí " + F.ToString + " až " + T.ToString
        End If

        If MsgBox(S + " spolu s definicemi vkladových polí. Přejete si pokračovat?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, S_TIT) = MsgBoxResult.Yes Then
            Try
                Try
                    CON = New SqlConnection(CONstr)

                    CON.Open()
                    ' BETWEEN is inclusive: 150 to 152 deletes pages 150, 151 and 152, with their Defs,
                    ' in the current TV_ID and the schema chosen in RM_Schema.
                    CMD = New SqlCommand("DELETE FROM Pages WHERE (TV_ID = @TV_ID" + _
                        ") AND (SCH_ID = @SCH_ID" + _
                        ") AND (PageNum BETWEEN " + F.ToString + " AND " + T.ToString + ")" + _
                        "; DELETE FROM Defs WHERE (TV_ID = @TV_ID) AND (SCH_ID = @SCH_ID) AND (PageNum BETWEEN " + F.ToString + " AND " + T.ToString + ")", CON)
                    CMD.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
                    ' The schema parameter is the text shown in RM_Schema, not SCH_ID, so the
                    ' range can be deleted from any schema of the current TV.
                    CMD.Parameters.AddWithValue("@SCH_ID", RM_Schema.Text)
                    CMD.ExecuteNonQuery()
                Catch ex As Exception
                    SaveLog("", ex)
                End Try
            Finally
                ' The connection is closed in the outer Finally block, so it runs whether or not
                ' the inner Catch has logged an error.
                CON.Close()
            End Try
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
