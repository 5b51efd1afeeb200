' Builds the page tree, the identity grid and the channel and schema tab pages of the main form,
' and writes identity edits back to the database. PGtree_Reload1 fills a magazine node with its
' page numbers, and PGtree_Reload2 fills a page node with its subpages. Each single-row entry is
' coloured by whether its source is a date directory, an existing file or a missing one.
' CreateIdentData loads the Identity table into IdentTab with its handlers detached; the handlers
' then send each grid rename, insert or delete to SQL Server. CODG_OldCO carries the stored key
' from the changing and deleting events to the changed and deleted events, and FL_CODG_InitDone
' silences those events while this code alters the table itself. The tab handlers keep TCVP and
' TCSC on the same index, guarded by TCTVfree, and start the view for whichever main tab is
' chosen.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Collections

Partial Public Class Win
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "
#End Region

#Region " Signature "


#End Region




    ''' <summary>
    ''' Rebuilds the children of magazine node X, one per page number from Mag*100 to Mag*100+99
    ''' that has rows in Pages. The channel is the text of the control three parents above the
    ''' TreeView, and the schema is the text of its direct parent, so the tree must be hosted at
    ''' that depth.
    ''' </summary>
    Private Sub PGtree_Reload1( _
    ByVal X As TreeNode, ByVal Mag As Integer)

        Dim CompLV As Short
        Dim FlsA, FlsB, FlsC As SortedList
        Dim vrcA As TreeView = X.TreeView
        Dim CompInd As Integer

        Try

            TraceStep("PGtree_Reload1")


            CompLV = 0


            ' BeginUpdate comes before the clear so the tree repaints once; the Catch also calls
            ' EndUpdate so a failure does not leave drawing suspended.
            vrcA.BeginUpdate()
            X.Nodes.Clear()

            Dim Flt As String
            Flt = "(TV_ID = '" & ADA(X.TreeView.Parent.Parent.Parent.Text) & "') AND (SCH_ID = '" & ADA(X.TreeView.Parent.Text) & "')"
            ' Counts rows per PageNum within one magazine of 100 pages. For example, Mag = 3
            ' covers 300 to 399. FlsA then maps each PageNum to its row count.
            ListSQL(1, "count(*)", "Pages", Flt & " AND (PageNum BETWEEN " & (Mag * 100).ToString() & " AND " & (Mag * 100 + 99).ToString() & ")", _
            "PageNum", _
            "PageNum", "PageNum", FlsA, Nothing, Nothing, Nothing, Nothing, Nothing)

            ' FlsB gets SourceDir and FlsC gets SourceFile, keyed by PageNum, only for pages with
            ' exactly one row in this magazine. The derived table counts rows per page, and the IN
            ' keeps those with Pocet = 1. So a page 312 with two rows is in FlsA with 2 and absent
            ' from FlsB.
            ListSQL(2, "SourceDir,SourceFile", "Pages", Flt & " AND (PageNum IN " & _
            "(SELECT PageNum FROM " & _
            "(SELECT PageNum, COUNT(*) AS Pocet FROM Pages WHERE " & Flt & " AND (PageNum BETWEEN " & (Mag * 100).ToString() & " AND " & (Mag * 100 + 99).ToString() & ") GROUP BY PageNum) DERIVEDTBL " & _
            "WHERE (Pocet = 1)) " & _
            ")", "", "PageNum", "PageNum", FlsB, FlsC, Nothing, Nothing, Nothing, Nothing)

            ' K merges the page numbers of both lists into one sorted set, so each page gets a
            ' single node in ascending order. The Contains check stops SortedList.Add from
            ' throwing on a key it already holds.
            Dim K As SortedList
            K = New SortedList
            For Each CompLV In FlsA.Keys
                K.Add(CompLV, Nothing)
            Next
            For Each CompLV In FlsB.Keys
                If Not K.Contains(CompLV) Then K.Add(CompLV, Nothing)
            Next

            ' The node list was just cleared and nodes are added in loop order, so
            ' X.Nodes(CompInd) is always the node of the current page.
            CompInd = 0
            If K.Count = 0 Then
                ' With no pages, the node still gets a single S_Empty child.
                X.Nodes.Add(S_Empty)
            Else
                For Each CompLV In K.Keys
                    X.Nodes.Add(CompLV.ToString())
                    ' A page with several rows gets the I_Fly icon and an S_E2 placeholder child,
                    ' which gives it an expand marker without listing its rows here.
                    If FlsA(CompLV) > 1 Then
                        SetIcon(X.Nodes(CompInd), I_Fly)
                        X.Nodes(CompInd).Nodes.Add(S_E2)
                    ElseIf FlsA(CompLV) = 1 Then
                        ' When IsDateDir accepts the directory, the node is light blue with the
                        ' file icon and no file is looked up on disk.
                        If IsDateDir(CType(FlsB(CompLV), String)) Then ' => je to DATA!
                            X.Nodes(CompInd).BackColor = Color.LightSkyBlue
                            SetIcon(X.Nodes(CompInd), I_File)
                        Else
                            Dim OneFile As String
                            ' Slashes become backslashes and every trailing backslash is stripped
                            ' before one is put back with the file name. For example "D:/pages//"
                            ' with "p.txt" gives "D:\pages\p.txt", and an empty directory gives
                            ' "\p.txt".
                            OneFile = FlsB(CompLV).Replace("/", "\")
                            Dim LoopPath As Boolean = True
                            While LoopPath
                                If OneFile = "" Then
                                    LoopPath = False
                                ElseIf OneFile.Chars(OneFile.Length - 1) <> "\" Then
                                    LoopPath = False
                                Else
                                    OneFile = OneFile.Substring(0, OneFile.Length - 1)
                                End If
                            End While
                            OneFile += "\" + FlsC(CompLV)
                            ' Light green with the file icon when the joined path exists, salmon
                            ' with I_NA otherwise.
                            If File.Exists(OneFile) Then
                                X.Nodes(CompInd).BackColor = Color.LightGreen
                                SetIcon(X.Nodes(CompInd), I_File)
                            Else
                                X.Nodes(CompInd).BackColor = Color.Salmon
                                SetIcon(X.Nodes(CompInd), I_NA)
                            End If
                        End If
                    End If
                    CompInd += 1
                Next
            End If

            vrcA.EndUpdate()


        Catch myex As Exception : vrcA.EndUpdate() : SaveLog("PGtree_Reload1", myex) : End Try
    End Sub
    ''' <summary>
    ''' Rebuilds node X with one child per subpage of page PGnum in the same channel and schema. The
    ''' colours follow the same three cases as single-row pages in PGtree_Reload1.
    ''' </summary>
    Private Sub PGtree_Reload2( _
    ByVal X As TreeNode, ByVal PGnum As Integer)

        Dim vrcA As TreeView = X.TreeView
        Dim CompInd As Integer
        Dim FlsPath, FlsFile As SortedList

        Try

            TraceStep("PGtree_Reload2")

            CompInd = 0

            Dim Flt As String
            Flt = "(TV_ID = '" & ADA(X.TreeView.Parent.Parent.Parent.Text) & "') AND (SCH_ID = '" & ADA(X.TreeView.Parent.Text) & "')"
            ' FlsPath and FlsFile share the PageSubNum key, so one key reads both halves of a
            ' subpage's path.
            ListSQL(2, "SourceDir,SourceFile", "Pages", Flt & " AND (PageNum = " & PGnum.ToString() & ")", _
            "", "PageSubNum", "PageSubNum", FlsPath, FlsFile, Nothing, Nothing, Nothing, Nothing)

            vrcA.BeginUpdate()
            X.Nodes.Clear()

            If FlsPath.Count = 0 Then

                X.Nodes.Add(S_Empty)

            Else

                Dim LV As Byte
                Dim OneFile As String
                Dim LoopPath As Boolean
                For Each LV In FlsPath.Keys
                    ' Chr(LV + 64) turns the subpage number into a letter after the page number.
                    ' Subpage 1 of page 345 shows as "345A", and subpage 3 as "345C".
                    X.Nodes.Add(PGnum.ToString() & Chr(LV + 64))
                    If IsDateDir(CType(FlsPath(LV), String)) Then ' => je to DATA!
                        X.Nodes(CompInd).BackColor = Color.LightSkyBlue
                        SetIcon(X.Nodes(CompInd), I_File)
                    Else
                        ' Same slash conversion, trailing-backslash trimming and join as in
                        ' PGtree_Reload1.
                        OneFile = FlsPath(LV).Replace("/", "\")
                        LoopPath = True
                        While LoopPath
                            If OneFile = "" Then
                                LoopPath = False
                            ElseIf OneFile.Chars(OneFile.Length - 1) <> "\" Then
                                LoopPath = False
                            Else
                                OneFile = OneFile.Substring(0, OneFile.Length - 1)
                            End If
                        End While
                        OneFile += "\" + FlsFile(LV)
                        If File.Exists(OneFile) Then
                            X.Nodes(CompInd).BackColor = Color.LightGreen
                            SetIcon(X.Nodes(CompInd), I_File)
                        Else
                            X.Nodes(CompInd).BackColor = Color.Salmon
                            SetIcon(X.Nodes(CompInd), I_NA)
                        End If
                    End If
                    CompInd += 1
                Next

            End If

            vrcA.EndUpdate()


        Catch myex As Exception : vrcA.EndUpdate() : SaveLog("PGtree_Reload2", myex) : End Try
    End Sub
    ''' <summary>
    ''' A right-click hides MIS_Remove. Any button then selects the node that Find1Node finds under
    ''' the pointer, starting from the first root node, so a right-click also moves the selection.
    ''' </summary>
    Private Sub PGtree_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim vrcA As TreeView = CType(sender, TreeView)
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then MIS_Remove.Visible = False
            vrcA.SelectedNode = Find1Node(vrcA.Nodes(0), e.X, e.Y, True)
        Catch myex As Exception : SaveLog("PGtree_MouseDown", myex) : End Try
    End Sub
    ''' <summary>
    ''' Each selection change hands the tree to Right_Refresh.
    ''' </summary>
    Private Sub PGtree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Right_Refresh(CType(sender, TreeView))
    End Sub


    ''' <summary>
    ''' False while this code fills or rewrites IdentTab, True otherwise. Every IdentTab handler
    ''' returns at once while it is False, so those changes never reach the database. It is typed
    ''' Object but only ever holds Boolean values here.
    ''' </summary>
    Private FL_CODG_InitDone As Object
    ''' <summary>
    ''' DataSource is cleared before the new view is set so the grid drops its binding to the old
    ''' rows. The flag stays False for the whole rebind.
    ''' </summary>
    Private Sub Ident_Reload()
        DI_IdeDG.SuspendLayout()

        FL_CODG_InitDone = False
        DI_IdeDG.DataSource = Nothing
        DI_IdeDG.DataSource = CreateIdentData()
        FL_CODG_InitDone = True

        DI_IdeDG.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Fills IdentTab from the Identity table and returns a new DataView over it for the grid. The
    ''' four handlers are detached first and attached again just before returning, so adding the
    ''' loaded rows raises none of them.
    ''' </summary>
    Private Function CreateIdentData() As ICollection
        RemoveHandler IdentTab.ColumnChanging, AddressOf Me.IdentTab_ColumnChanged
        RemoveHandler IdentTab.RowChanged, AddressOf Me.IdentTab_RowChanged
        RemoveHandler IdentTab.RowDeleted, AddressOf Me.IdentTab_RowDeleted
        RemoveHandler IdentTab.RowDeleting, AddressOf Me.IdentTab_RowDeleting

        ' Rows are loaded only when IdentTab already has columns; otherwise the view covers
        ' whatever the table holds.
        If IdentTab.Columns.Count > 0 Then

            IdentTab.BeginInit()
            IdentTab.Clear()
            Dim MySQLco As SqlConnection
            Dim MyCmd As SqlCommand
            Dim DR As SqlDataReader
            Try
                MySQLco = New SqlConnection(CONstr)
                MySQLco.Open()
                MyCmd = New SqlCommand("SELECT CO_ID, Description FROM [Identity] ORDER BY CO_ID", MySQLco)
                DR = MyCmd.ExecuteReader
                Do While DR.Read
                    Dim DAndR As DataRow = IdentTab.NewRow()
                    ' COC0 and COC1 both start as CO_ID. COC1 is the one the user edits, while
                    ' COC0 keeps the key as stored in the database; the handlers read COC0 as the
                    ' old key for the UPDATE and DELETE commands.
                    DAndR(COC0) = DR("CO_ID")
                    DAndR(COC1) = DR("CO_ID")
                    DAndR(COC2) = DR("Description")
                    IdentTab.Rows.Add(DAndR)
                Loop
            Catch ex As Exception
                ' On failure the function returns Nothing before any view is built.
                SaveLog("", ex)
                Exit Function
            Finally
                If Not DR Is Nothing Then DR.Close()
                MySQLco.Close()
            End Try
            IdentTab.EndInit()

        End If

        ' You could bind multiple controls to the same Data
        ' Table by using different Data Views.

        Dim view1 As New DataView(IdentTab)

        AddHandler IdentTab.ColumnChanging, AddressOf Me.IdentTab_ColumnChanged
        AddHandler IdentTab.RowChanged, AddressOf Me.IdentTab_RowChanged
        AddHandler IdentTab.RowDeleted, AddressOf Me.IdentTab_RowDeleted
        AddHandler IdentTab.RowDeleting, AddressOf Me.IdentTab_RowDeleting

        Return view1
    End Function
    ''' <summary>
    ''' Hooked to ColumnChanging, so it runs before the value is stored. For any column but COC0 it
    ''' removes \ / : * ? " &lt; &gt; | from the proposed text, so "A/B:1" becomes "AB1". It then
    ''' records the row's COC0 key in CODG_OldCO for IdentTab_RowChanged.
    ''' </summary>
    Private Sub IdentTab_ColumnChanged(ByVal sender As System.Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If Not FL_CODG_InitDone Then Exit Sub

        ' COC0 is skipped so the later copy of the new key into it is neither stripped nor taken
        ' as the old key.
        If e.Column.ColumnName = COC0 Then Exit Sub

        TraceStep("MyTab_ColumnChanged")

        If Not IsDBNull(e.ProposedValue) Then e.ProposedValue = CType(e.ProposedValue, String).Replace("\", "").Replace("/", "").Replace(":", "").Replace("*", "").Replace("?", "").Replace("""", "").Replace("<", "").Replace(">", "").Replace("|", "")

        CODG_OldCO = CType(e.Row.Item(COC0), String)

    End Sub
    ''' <summary>
    ''' The key is saved here because a deleted DataRow's current values can no longer be read once
    ''' RowDeleted runs.
    ''' </summary>
    Private Sub IdentTab_RowDeleting(ByVal sender As System.Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If Not FL_CODG_InitDone Then Exit Sub

        TraceStep("MyTab_RowDeleting")

        CODG_OldCO = CType(e.Row.Item(COC0), String)

    End Sub
    ''' <summary>
    ''' Without SuperOP the table is reloaded, so the deleted row reappears. With it, the user is
    ''' asked to confirm. Yes deletes the identity's Vklady rows and then its Identity row in one
    ''' batch, using the key saved in IdentTab_RowDeleting.
    ''' </summary>
    Private Sub IdentTab_RowDeleted(ByVal sender As System.Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If Not FL_CODG_InitDone Then Exit Sub

        If Not SuperOP Then
            Ident_Reload()
            Exit Sub
        End If

        TraceStep("MyTab_RowDeleted")

        ' Asks whether identity CODG_OldCO should really be deleted, and warns that its prototypes
        ' and Vklady go with it.
        If MsgBox( _
        "Opravdu si přejete smazat identitu '" & CODG_OldCO & "'?" & CRLF & _
        "Pokračování operace bude mít za následek smazání všech prototypů a vkladů dané identity." & CRLF & _
        "Přejete si opravdu pokračovat?", _
        MsgBoxStyle.YesNo Or MsgBoxStyle.Question, S_TIT) _
        = MsgBoxResult.Yes Then

            Dim MySQLco1 As SqlConnection
            Dim MyCmd1 As SqlCommand
            Dim DR1 As SqlDataReader

            Try
                MySQLco1 = New SqlConnection(CONstr)
                MySQLco1.Open()
                MyCmd1 = New SqlCommand( _
                 "DELETE FROM Vklady WHERE (CO_ID = @CO);" & _
                 "DELETE FROM [Identity] WHERE (CO_ID = @CO)", _
                 MySQLco1)
                ' If() turns a Nothing key into an empty string, so the parameter always has a
                ' value.
                MyCmd1.Parameters.AddWithValue("@CO", If(CODG_OldCO, ""))
                MyCmd1.ExecuteNonQuery()

            Catch ex As Exception
                SaveLog("", ex)
                ' The row stays in the database, so it comes back in the grid.
                Ident_Reload()
            Finally
                MySQLco1.Close()
            End Try
            ' The key is cleared so a later event cannot reuse it.
            CODG_OldCO = ""

        Else

            ' CODG_DeleteCancel records the refusal for code that reads it elsewhere.
            CODG_DeleteCancel = True
            ' The row comes back, as it does for a user without the right.
            Ident_Reload()

        End If
    End Sub
    ''' <summary>
    ''' Writes an edited or added row back to the database by counting Identity rows with the old
    ''' key in CODG_OldCO. A count of 0 means a new identity, so an Identity row is inserted
    ''' together with a Vklady row (PR_ID 'NIL', Show 0). Otherwise the row is updated, taking CO_ID
    ''' from COC1 and Description from COC2. Renaming "ABC" to "XYZ", for example: ColumnChanging
    ''' stored "ABC", the count is 1, and the UPDATE WHERE CO_ID = 'ABC' writes "XYZ".
    ''' </summary>
    Private Sub IdentTab_RowChanged(ByVal sender As System.Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If Not FL_CODG_InitDone Then Exit Sub

        TraceStep("MyTab_RowChanged")


        ' změna identity - zjistíme, zda je to existující nebo nová záp.

        Dim CI As Integer

        Dim MySQLco1 As SqlConnection
        Dim MyCmd1 As SqlCommand

        Try
            MySQLco1 = New SqlConnection(CONstr)
            MySQLco1.Open()
            MyCmd1 = New SqlCommand( _
             "SELECT COUNT(*) FROM [Identity] WHERE (CO_ID = @CO)", _
             MySQLco1)
            MyCmd1.Parameters.AddWithValue("@CO", If(CODG_OldCO, ""))
            CI = CType(MyCmd1.ExecuteScalar, Integer)

        Catch ex As Exception
            ' Not known whether the identity exists: neither inserted nor renamed.
            SaveLog("", ex) : Exit Sub
        Finally
            MySQLco1.Close()
        End Try

        If CI = 0 Then

            Dim SQLstr As String

            Try
                MySQLco1 = New SqlConnection(CONstr)
                MySQLco1.Open()

                ' The Vklady row is sent in the same batch, right after the Identity row it refers
                ' to.
                SQLstr = "INSERT INTO Vklady (CO_ID,PR_ID,Show) VALUES (@CO, 'NIL',0)"
                MyCmd1 = New SqlCommand( _
                 "INSERT INTO [Identity] (CO_ID, Description) VALUES (@CO, @DE);" & SQLstr, _
                 MySQLco1)
                MyCmd1.Parameters.AddWithValue("@CO", CType(e.Row(COC1), String))
                MyCmd1.Parameters.AddWithValue("@DE", e.Row(COC2).ToString)
                MyCmd1.ExecuteNonQuery()

            Catch ex As Exception
                SaveLog("", ex)
            Finally
                MySQLco1.Close()
            End Try

        Else

            Try

                MySQLco1 = New SqlConnection(CONstr)
                MySQLco1.Open()
                MyCmd1 = New SqlCommand( _
                 "UPDATE [Identity] SET CO_ID=@CO" & _
                 ", Description=@DE" & _
                 " WHERE (CO_ID = @OLD)", _
                 MySQLco1)
                MyCmd1.Parameters.AddWithValue("@CO", CType(e.Row(COC1), String))
                MyCmd1.Parameters.AddWithValue("@DE", e.Row(COC2).ToString)
                MyCmd1.Parameters.AddWithValue("@OLD", If(CODG_OldCO, ""))
                MyCmd1.ExecuteNonQuery()

            Catch ex As Exception
                SaveLog("", ex)
            Finally
                MySQLco1.Close()
            End Try

        End If


        '               /////   ROW value   /////
        If CODG_OldCO <> e.Row(COC1) Then
            ' The flag is lowered so that copying the new name into COC0 raises no second database
            ' write. The copy keeps COC0 as the key used by the next rename or delete. It waits until
            ' the grid has ended its edit: Mono's DataGrid loses the edit when the row changes within.
            Dim Row As DataRow = e.Row
            DI_IdeDG.BeginInvoke(New MethodInvoker(Sub()
                                                       FL_CODG_InitDone = False
                                                       Row(COC0) = Row(COC1)
                                                       FL_CODG_InitDone = True
                                                   End Sub))
        End If
        '               /////


        CODG_OldCO = ""

    End Sub


    ''' <summary>
    ''' Clears both tab controls and RM_Schema, then reads the TV_ID of each channel with TTX = 1
    ''' and the schemas of each channel. Every schema gets a new TabPage named after it, holding a
    ''' docked TreeView, and its name is added to RM_Schema. A schema name used by two channels is
    ''' therefore listed twice.
    ''' </summary>
    Private Sub xVPTV_Reload()

        Dim MySQLco As SqlConnection : Dim SQLcmd As SqlCommand
        Dim TV, SCH As String : Dim SCHi As SortedList
        Dim MyDR As SqlDataReader


        TCVP.SuspendLayout()
        TCSC.SuspendLayout()
        TCVP.TabPages.Clear()
        TCSC.TabPages.Clear()

        ' naplnění combo-boxu

        RM_Schema.SuspendLayout()
        RM_Schema.Items.Clear()

        ' list of TTXchannels

        Dim TVi As New SortedList
        ' Any failure while reading channels or schemas is logged and ends the method at once.
        Try
            MySQLco = New SqlConnection(CONstr) : MySQLco.Open()
            SQLcmd = New SqlCommand("SELECT TV_ID FROM Channels WHERE (TTX = 1) ORDER BY TV_ID", MySQLco)
            MyDR = SQLcmd.ExecuteReader
            ' ! all channels by default
            Try
                Do While MyDR.Read
                    TVi.Add(MyDR("TV_ID"), Nothing)
                Loop
            Catch myex As Exception : SaveLog("", myex) : Exit Sub
            Finally : MyDR.Close()
            End Try
        Catch myex As Exception : SaveLog("", myex) : Exit Sub
        Finally : MySQLco.Close()
        End Try

        ' TVi is a SortedList, so channels are walked in ascending key order.
        For Each TV In TVi.Keys

            ' list of schemas

            SCHi = New SortedList

            Try
                MySQLco = New SqlConnection(CONstr) : MySQLco.Open()
                SQLcmd = New SqlCommand("SELECT SCH_ID FROM [Schema] WHERE (TV_ID = @TV) ORDER BY SCH_ID", MySQLco)
                SQLcmd.Parameters.AddWithValue("@TV", TV)
                MyDR = SQLcmd.ExecuteReader
                Try
                    Do While MyDR.Read
                        SCHi.Add(MyDR("SCH_ID"), Nothing)
                    Loop
                Catch myex As Exception : SaveLog("", myex) : Exit Sub
                Finally : MyDR.Close()
                End Try

            Catch myex As Exception : SaveLog("", myex) : Exit Sub
            Finally : MySQLco.Close()
            End Try

            Dim NewVP As TabPage
            Dim NewVRC As TreeView
            For Each SCH In SCHi.Keys

                NewVP = New TabPage(SCH)
                NewVP.DockPadding.All = 4
                NewVRC = New TreeView
                NewVRC.Width = 200
                NewVRC.Dock = DockStyle.Fill
                NewVP.Controls.Add(NewVRC)

                RM_Schema.Items.Add(SCH)
            Next

        Next


        RM_Schema.ResumeLayout()

        TCVP.ResumeLayout()
        TCSC.ResumeLayout()

        ' Index 1 selects the second tab of each control; the assignment raises the
        ' SelectedIndexChanged handlers below.
        TCVP.SelectedIndex = 1
        TCSC.SelectedIndex = 1


    End Sub
    ''' <summary>
    ''' Starts the view for the main tab just chosen. For TPM_VP it passes the selected TCSC page,
    ''' the DataGrid that is the first control of the selected TCVP page, and the TCSC page text.
    ''' </summary>
    Private Sub MainTC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTC.SelectedIndexChanged
        If MainTC.SelectedTab Is TPM_VP Then
            PLAN_Start(TCSC.SelectedTab, CType(TCVP.SelectedTab.Controls(0), DataGrid), TCSC.SelectedTab.Text)
        ElseIf MainTC.SelectedTab Is TPM_SCH Then
            SCHEMA_Start()
        ElseIf MainTC.SelectedTab Is TPM_RIG Then
            RIGHTS_Start()
        ElseIf MainTC.SelectedTab Is TPM_VK Then
            VKLADY_Start()
        End If
    End Sub
    ''' <summary>
    ''' Both this method and the TCUU handler below load the user list only when TPuu_VkRI is the
    ''' selected inner tab.
    ''' </summary>
    Private Sub RIGHTS_Start()
        If TCUU.SelectedTab Is TPuu_VkRI Then URVkRi_Start()
    End Sub
    Private Sub TCUU_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TCUU.SelectedIndexChanged
        If TCUU.SelectedTab Is TPuu_VkRI Then URVkRi_Start()
    End Sub
    ''' <summary>
    ''' Refills URVkRi_Users with each UserName from Users, lowercased, in the key order of the list
    ''' that ListSQL_Column returns. URVKRi_Rights is disabled here and not enabled again by this
    ''' method.
    ''' </summary>
    Private Sub URVkRi_Start()

        Dim K As SortedList = ListSQL_Column("UserName", "Users", "")

        URVKRi_Rights.Enabled = False
        URVkRi_Users.BeginUpdate()
        URVkRi_Users.Items.Clear()

        Dim Key As Integer
        For Each Key In K.Keys
            URVkRi_Users.Items.Add(K(Key).ToLower())
        Next

        URVkRi_Users.EndUpdate()

    End Sub

    Private Sub SCHEMA_Start()
        Right_Move()
    End Sub


    ''' <summary>
    ''' TCVP and TCSC are kept on the same index. Each handler sets the other control's
    ''' SelectedIndex, which raises the other handler. Because TCTVfree is False while one runs, the
    ''' other returns before acting, so the pair never recurses.
    ''' </summary>
    Private Sub TCVP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TCVP.SelectedIndexChanged
        If Not TCTVfree Then Exit Sub

        TCTVfree = False

        If Not sender Is Nothing Then
            Dim TC As TabControl = CType(sender, TabControl)
            If TC.TabPages.Count > 0 Then
                If Not TC.SelectedTab Is Nothing Then
                    ' The selected channel page's text becomes TV_ID. The page's first control
                    ' must be a DataGrid, and the TCSC page at the same index must hold a
                    ' TabControl as its first control for SCH_Reload.
                    TV_ID = TC.SelectedTab.Text
                    PLAN_Start(TC.SelectedTab, CType(TC.SelectedTab.Controls(0), DataGrid), TV_ID)
                    SCH_Reload(CType(TCSC.TabPages(TC.SelectedIndex).Controls(0), TabControl), TV_ID, False)
                End If
            End If
        End If

        ' The index is copied outside the checks, so both controls line up even when no page was
        ' selected.
        TCSC.SelectedIndex = TCVP.SelectedIndex
        TCTVfree = True


    End Sub
    Private Sub TCSC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TCSC.SelectedIndexChanged
        ' TV_ID is taken even when the guard then returns early, but never for the first tab or
        ' when nothing is selected.
        If TCSC.SelectedIndex > 0 Then TV_ID = TCSC.SelectedTab.Text

        If Not TCTVfree Then Exit Sub
        TCTVfree = False


        TCVP.SelectedIndex = TCSC.SelectedIndex
        ' Right_Move runs only when TCSC itself was changed, not when TCVP moved it.
        Right_Move()


        TCTVfree = True
    End Sub


End Class
