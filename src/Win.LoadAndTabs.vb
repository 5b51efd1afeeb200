' Sets up the main admin form when it loads, and builds its per-channel tabs from SQL Server
' queries. Win_Load removes tab pages according to permission flags, then calls TV_Reload.
' TV_Reload creates a plan page with a DataGrid and a schema page for each channel. SCH_Reload
' gives each schema page one TreeView per schema. The trees fill lazily: PGtree_Reload0 adds eight
' magazine nodes under the root, each with a placeholder child that the expand handlers replace
' and the collapse handler puts back. Option Strict Off is needed because SortedList values are
' assigned to strings and an Object key is incremented with late binding.
Option Strict Off
Option Explicit On 

Imports System.Data.SqlClient

Partial Public Class Win
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read in steps of three by Win_Load, so only elements 0, 3, 6 and so on reach cbPredefSize.
    ''' It must be assigned before the form loads, or the loop throws into Win_Load's Catch.
    ''' </summary>
    Public PredefSizes() As Object

#Region " Form Elements "
#End Region

    ''' <summary>
    ''' All steps share one Try, so an exception stops every later step and is only written by
    ''' SaveLog.
    ''' </summary>
    Private Sub Win_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer, ST As String
        Try

            ' Step by step zápis
            TraceStep("Win_Load")

            '--------------------------------------------------
            ' Nastaveni grafickeho rozhrani
            '--------------------------------------------------


            ' TOOLTIP pro Názvy prográmků
            TT.SetToolTip(PR_dir, "&&&Y Aktuální rok" & CRLF & _
            "&&&M Aktuální měsíc" & CRLF & _
            "&&&D Aktuální den" & CRLF & _
            "&&&W Den v týdnu" & CRLF & _
            "&&&A Totéž co &&&Y&&&M&&&D" & CRLF & _
            "&&&2 ... &&&9  2-9 variant s denní výměnou")
            Text = "TTX Admin - v4.00.26"
            Me.SuspendLayout()

            '--------------------------------------------------
            ' Dialogy
            If Not SuperOP Then
                ' The user's pages are selected before the others are removed: Mono leaves hidden,
                ' and unloaded, a page that takes the place of a removed selected page.

                ' Hlavní TabControl
                MainTC.SelectedTab = TPM_VK

                ' Users without SuperOP lose these three main pages. TPM_VK was selected just
                ' before, so the removed pages cannot be the selected one.
                MainTC.TabPages.Remove(TPM_VP)
                MainTC.TabPages.Remove(TPM_SCH)
                MainTC.TabPages.Remove(TPM_RIG)

                ' ID Detail
                If Not ID_Edit Then TCVK.SelectedTab = TP_DeVk
                ' TP_DeId stays only with ID_Edit. It is reselected later, once the other tabs are
                ' settled.
                If Not ID_Edit Then TCVK.TabPages.Remove(TP_DeId)

                ' Redaktori
                If Not FI_Edit Then TCVKR.TabPages.Remove(VKR_Define)
                ' VB's Not binds tighter than And, so the page goes only when both PV_Show and
                ' IV_Edit are false.
                If Not PV_Show And Not IV_Edit Then TCVKR.TabPages.Remove(VKR_IV)

            End If
            ' These pages are removed for every user, SuperOP included.
            TCVKR.TabPages.Remove(VKR_PV_Main)
            TCVKR.TabPages.Remove(VKR_PVS)
            TP_Copy.Enabled = False
            TCUU.TabPages.Remove(TPuu_PGRI)
            TCUU.TabPages.Remove(TPuu_OtSe)
            TCVKR.TabPages.Remove(VKR_Import)
            '--------------------------------------------------


            ' Práva na změnu
            ST = ""
            ' With SuperOP the tooltip has the INSERT, DELETE and double-click lines. With PV_Edit
            ' alone it has INSERT and double-click. With neither it has only the double-click
            ' line. The IIf adds CRLF only when text already precedes.
            If PV_Edit Or SuperOP Then ST &= "INSERT ... vložit"
            If SuperOP Then ST &= IIf(ST <> "", CRLF, "") & "DELETE ... odstranit"
            ST &= IIf(ST <> "", CRLF, "") & "dvojklik ... otevřít (pokud máte práva na změnu)"
            TT.SetToolTip(DeVkTV, ST)

            ' True for SuperOP, since nothing was removed, and for ID_Edit users.
            If TCVK.TabPages.Contains(TP_DeId) Then TCVK.SelectedTab = TP_DeId
            If SuperOP Then MainTC.SelectedTab = TPM_SCH

            Me.ResumeLayout()

            ' Must run before the next line, which reads the plan page that TV_Reload created. Its
            ' DataGrid is that page's only control, so Controls(0) holds.
            Me.TV_Reload()
            ' PLAN_Start needs a selected plan tab whose first control is a DataGrid. With no TTX
            ' channel there is none, and no plan is loaded.
            If Not TCVP.SelectedTab Is Nothing Then Call PLAN_Start(TCVP.SelectedTab, CType(TCVP.SelectedTab.Controls(0), DataGrid), TCVP.SelectedTab.Text)
            Call Right_Move()

            '-------------------------------------------

            IdentTab.Clear()
            ' COC0 is hidden from bound grids. COC1 is the required, unique key of up to 20
            ' characters. COC2 is limited to Max_VKlen.
            IdentTab.Columns.Add(New DataColumn(Win.COC0, GetType(System.String)))
            IdentTab.Columns(Win.COC0).MaxLength = 20
            IdentTab.Columns(Win.COC0).ColumnMapping = MappingType.Hidden
            ' A new row has no original name yet; IdentTab_ColumnChanged reads it as text.
            IdentTab.Columns(Win.COC0).DefaultValue = ""
            IdentTab.Columns.Add(New DataColumn(Win.COC1, GetType(System.String)))
            IdentTab.Columns(Win.COC1).AllowDBNull = False
            IdentTab.Columns(Win.COC1).Unique = True
            IdentTab.Columns(Win.COC1).MaxLength = 20
            IdentTab.Columns.Add(New DataColumn(Win.COC2, GetType(System.String)))
            IdentTab.Columns(Win.COC2).DefaultValue = ""
            IdentTab.Columns(Win.COC2).MaxLength = Max_VKlen
            ' Runs after the columns exist, so loaded rows are checked against the Unique,
            ' AllowDBNull and MaxLength rules.
            Me.Ident_Reload()

            '-------------------------------------------

            ' Inicializace abstraktniho pole PŘ
            For I = 0 To 999
                ' All 1000 entries start with the same value, so TTX_IF needs at least 1000
                ' elements.
                TTX_IF(I) = &H1000FF ' Výchozí TTX formát FF
            Next

            ' Datums
            PR_AddDays.Enabled = False
            PR_AddMonths.Enabled = False

            ' Window state
            Me.WindowState = FormWindowState.Maximized

            ' Políčka pro hledani ID videovkladu
            PV_TMf.Value = Today.AddDays(-14)
            ' The search range runs from 14 days before today to two months after it.
            PV_TMt.Value = Today.AddMonths(2)


            ' KATALOG - Zjisti který katalog je aktuální
            Call KatListACT()


            ' Platné velikosti videa
            For I = 0 To PredefSizes.Length - 1 Step 3
                cbPredefSize.Items.Add(PredefSizes(I))
            Next

        Catch e2 As Exception
            Call SaveLog("Win_Load", e2)
        End Try
    End Sub

	
    ''' <summary>
    ''' Returns the distinct values of one column in ascending order. GROUP BY removes duplicates
    ''' and ORDER BY sorts them. The values are keyed 0, 1, 2 and so on, so walking Keys keeps the
    ''' sorted order. Column, Table and Where are pasted into the SQL text as given, and an empty
    ''' Where omits the WHERE clause.
    ''' </summary>
    Public Function ListSQL_Column(ByVal Column As String, ByVal Table As String, Optional ByVal Where As String = "") As SortedList

        Dim D1 As New SortedList
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader
        Dim iii As Integer


        ' Step by step zápis
        TraceStep("ListSQL_Column" & CRLF & _
            "  * Column: " & Column & CRLF & _
            "  * Table: " & Table & CRLF & _
            "  * Where: " & Where)

        iii = 0
        Try
            ' Each call opens its own connection, and the outer Finally closes it.
            myConnection = New SqlConnection(CONstr)
            myConnection.Open()


            myCommand = New SqlCommand( _
                "SELECT " & Column & " FROM " & Table & _
                IIf(Where <> "", " WHERE " & Where, "") & _
                " GROUP BY " & Column & " ORDER BY " & Column _
                , myConnection _
                )
            myReader = myCommand.ExecuteReader


            Try
                Do While myReader.Read() = True
                    ' Values are stored raw, so a NULL field arrives as DBNull.Value.
                    D1.Add(iii, myReader(0))
                    iii += 1
                Loop
            Catch e As Exception
                ' A read error keeps the rows already added, and the reader is still closed.
                SaveLog("ListSQL_Column (2)", e)
            Finally
                myReader.Close()
            End Try


        Catch e As Exception
            SaveLog("ListSQL_Column (1)", e)
        Finally
            myConnection.Close()
        End Try

        ' Returned even after a failure, then empty or partial, so callers see no exception.
        Return D1

    End Function

    ' Vrací naplněné pole D1,D2,D3 podle sloupců Columns
    Public Sub ListSQL(ByVal Col As Integer, ByVal Columns As String, ByVal Table As String, ByVal Where As String, _
            Optional ByVal GroupBy As String = "", _
            Optional ByVal OrderBy As String = "", _
            Optional ByVal ID As String = "", _
            Optional ByRef D1 As SortedList = Nothing, Optional ByRef D2 As SortedList = Nothing, _
            Optional ByRef D3 As SortedList = Nothing, Optional ByRef D4 As SortedList = Nothing, _
            Optional ByRef D5 As SortedList = Nothing, Optional ByRef D6 As SortedList = Nothing _
        )


        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader
        ' iii is Object because it holds either an automatic counter or the value of the ID
        ' column. iiid is 1 when ID takes the first result field, and the data fields shift right.
        Dim iii As Object = 0, iiid As Integer = 0

        ' Nul sort list space

        D1 = New SortedList
        ' Col says how many output lists are filled. D1 is always replaced, lists past Col stay as
        ' the caller passed them, and values above 6 act as 6.
        If Col >= 2 Then
            D2 = New SortedList
            If Col >= 3 Then
                D3 = New SortedList
                If Col >= 4 Then
                    D4 = New SortedList
                    If Col >= 5 Then
                        D5 = New SortedList
                        If Col >= 6 Then
                            D6 = New SortedList
                        End If
                    End If
                End If
            End If
        End If

        ' Step by step zápis
        TraceStep("ListSQL" & CRLF & _
            "  * Col: " & Col.ToString & CRLF & _
            "  * ID: " & ID & CRLF & _
            "  * Columns: " & Columns & CRLF & _
            "  * Table: " & Table & CRLF & _
            "  * Where: " & Where & CRLF & _
            "  * Group by: " & GroupBy & CRLF & _
            "  * Order by: " & OrderBy)

        ' These keywords are added only when the caller gave a clause. WHERE is always emitted, so
        ' unlike ListSQL_Column this method needs a non-empty Where.
        If OrderBy <> "" Then OrderBy = " ORDER BY " & OrderBy
        If GroupBy <> "" Then GroupBy = " GROUP BY " & GroupBy
        Try
            myConnection = New SqlConnection(CONstr)
            myConnection.Open()

            ' For ID = "PG_ID", Columns = "A,B" and Col = 2, the text is SELECT PG_ID,A,B. Each
            ' row then gives D1(PG_ID value) = A and D2(PG_ID value) = B.
            myCommand = New SqlCommand( _
                "SELECT " & IIf(ID <> "", ID & ",", "") & Columns & _
                " FROM " & Table & " WHERE " & Where & _
                GroupBy & OrderBy, _
                myConnection _
                )
            myReader = myCommand.ExecuteReader


            Try

                Do While myReader.Read = True
                    ' Vyřeš ID
                    If ID <> "" Then
                        ' Rows are keyed by their ID value. A repeated ID makes SortedList.Add
                        ' throw, which ends the loop, and the lists keep the rows before it.
                        iii = myReader.Item(ID)
                        iiid = 1
                    End If


                    ' Without ID, iiid stays 0 and keys run 0, 1, 2 from the counter incremented
                    ' at the loop end.
                    D1.Add(iii, myReader(iiid + 0)) '0
                    If Col >= 2 Then
                        D2.Add(iii, myReader(iiid + 1)) '1
                        If Col >= 3 Then
                            D3.Add(iii, myReader(iiid + 2)) '2
                            If Col >= 4 Then
                                D4.Add(iii, myReader(iiid + 3)) '3
                                If Col >= 5 Then
                                    D5.Add(iii, myReader(iiid + 4)) '4
                                    If Col >= 6 Then
                                        D6.Add(iii, myReader(iiid + 5)) '5
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Automatické ID
                    If ID = "" Then iii += 1
                Loop
            Catch e As Exception
                SaveLog("ListSQL (2)", e)
            Finally
                myReader.Close()
            End Try

        Catch e As Exception
            SaveLog("ListSQL (1)", e)
        Finally
            myConnection.Close()
        End Try
    End Sub

    ' ======================================
    ' PĆidĆni novĆ televiznĆ stanice do prohlĆ­ece Televiznich stanic
    ' ======================================
    Private Sub TV_Reload()
        Dim BJJ As SortedList
        Dim I As Integer
        Dim Y As String
        Dim BX As TabPage


        ' Takes the distinct TV_ID values of channels with TTX = 1, sorted. With none, the
        ' existing pages are kept unchanged.
        BJJ = ListSQL_Column("TV_ID", "Channels", "(TTX = 1)")
        I = 0
        If BJJ.Count > 0 Then
            ' Mono selects the first page added and raises SelectedIndexChanged before its pair
            ' exists, so the two tab controls are not synchronised until both are filled.
            TCTVfree = False
            TCSC.SuspendLayout()
            TCSC.TabPages.Clear()
            TCVP.SuspendLayout()
            TCVP.TabPages.Clear()
            ' Keys run 0..n-1 in TV_ID order, and each pass adds one page to both TCVP and TCSC.
            ' Page index k therefore belongs to the same channel in both controls.
            For Each I In BJJ.Keys
                Dim dg As DataGrid
                ' The Object value is converted to String under Option Strict Off.
                Y = BJJ(I)

                ' Plan
                BX = New TabPage(Y)
                BX.DockPadding.All = 4
                dg = New DataGrid
                dg.Dock = DockStyle.Fill
                BX.Controls.Add(dg)
                TCVP.TabPages.Add(BX)

                ' Schema
                BX = New TabPage(Y)
                BX.DockPadding.All = 4
                Dim TC As New TabControl

                TC.Alignment = TabAlignment.Left
                TC.Dock = DockStyle.Fill
                TC.TabStop = False
                ' TC is still empty, so SCH_Reload loads its schemas even without Reload.
                Call SCH_Reload(TC, Y)
                BX.Controls.Add(TC)

                TCSC.Controls.Add(BX)
            Next
            TCSC.ResumeLayout()
            TCVP.ResumeLayout()
            TCTVfree = True
        End If
    End Sub

    ' ======================================
    ' PĆidĆni novĆ tabulky stanice do prohlĆ­ece
    ' ======================================
    Private Sub SCH_Reload(ByRef TC As TabControl, ByVal TV As String, Optional ByVal Reload As Boolean = False)
        Dim BJJ As SortedList
        Dim I As Integer
        Dim BX As TabPage


        ' Loads only when forced or when the control has no pages yet, so repeated calls do not
        ' rebuild a filled control.
        If Reload Or TC.TabPages.Count = 0 Then
            ' Load
            BJJ = ListSQL_Column("SCH_ID", "[Schema]", "(TV_ID = '" & ADA(TV) & "')")

            ' Proveď update
            TC.SuspendLayout()
            TC.TabPages.Clear()
            ' One page per SCH_ID of channel TV, in ascending order. The channel text passes
            ' through ADA before being placed in quotes.
            For Each I In BJJ.Keys

                ' Schema
                BX = New TabPage(BJJ(I))
                BX.DockPadding.All = 4
                Dim PGtree As New TreeView
                PGtree.Dock = DockStyle.Left
                PGtree.Width = 136
                PGtree.HideSelection = False
                PGtree.ImageList = Icons
                PGtree.ShowRootLines = False
                ' AfterSelect is attached only after PGtree_Reload has selected the root, so that
                ' first selection reaches no handler. On a fresh tree this RemoveHandler finds
                ' nothing to remove.
                RemoveHandler PGtree.AfterSelect, AddressOf PGtree_AfterSelect
                Call PGtree_Reload(PGtree, TV, BJJ(I))
                BX.Controls.Add(PGtree)

                AddHandler TC.SelectedIndexChanged, AddressOf TC_SelectedIndexChanged
                TC.TabPages.Add(BX)

                ' Tranislák na Schéma
                AddHandler PGtree.AfterCollapse, AddressOf PGtree_AfterCollapse
                AddHandler PGtree.BeforeCollapse, AddressOf PGtree_BeforeCollapse
                AddHandler PGtree.BeforeExpand, AddressOf PGtree_BeforeExpand
                AddHandler PGtree.MouseDown, AddressOf PGtree_MouseDown
                ' Tranislák na Schéma
                AddHandler PGtree.AfterSelect, AddressOf PGtree_AfterSelect
                AddHandler PGtree.KeyDown, AddressOf PGtree_KeyDown
            Next

            TC.ResumeLayout()
        End If


    End Sub
    ' ======================================
    ' PĆidĆni novĆho programu do prohlĆ­ece
    ' ======================================
    Private Sub PGtree_Reload(ByVal PGtree As TreeView, ByVal TV_ID As String, ByVal SCH_ID As String, Optional ByVal Reload As Boolean = False)
        ' Rebuilds only when forced or when the tree is empty.
        If Reload Or PGtree.Nodes.Count = 0 Then
            Dim TheLevel As Integer = NodeLevel(PGtree.SelectedNode)
            Try

                ' Step by step zápis
                TraceStep("TC_SelectedIndexChanged")

                Dim D1 As New SortedList, I As Integer, V As String = Nothing, LL As Integer
                LL = TheLevel

                PGtree.BeginUpdate()


                PGtree.Nodes.Clear()
                ' The root is level 0. PGtree_BeforeCollapse refuses to collapse it, and
                ' PGtree_BeforeExpand rebuilds its magazines.
                PGtree.Nodes.Add("Schéma " & SCH_ID)
                ' !!! HARD CODED
                SetIcon(PGtree.Nodes(0), I_CH)

                ' Vyber
                PGtree.SelectedNode = PGtree.Nodes(0)
                PGtree_Reload0(PGtree.Nodes(0))
                PGtree.EndUpdate()
                PGtree.Nodes(0).Expand()


            Catch exF1 As Exception
                SaveLog("TC_SelectedIndexChanged", exF1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reacts only when the newly selected page holds a TreeView, that is, a schema page.
    ''' </summary>
    Private Sub TC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim TC As TabControl = CType(sender, TabControl)

        If TC.SelectedTab Is Nothing Then Exit Sub

        For Each No As Object In TC.SelectedTab.Controls
            ' The exact type name is compared, so a control derived from TreeView does not match.
            If No.GetType.ToString = "System.Windows.Forms.TreeView" Then GoTo JMP1
        Next
        Exit Sub
JMP1:

        ' This reads the schema TabControl of TCSC's selected channel, not necessarily the sender.
        ' Right_Move runs only when that schema page holds just its tree.
        If CType(TCSC.SelectedTab.Controls(0), TabControl).SelectedTab.Controls.Count = 1 Then
            Call Right_Move()
        End If

    End Sub

	
    Private Sub PGtree_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        Try
            Dim myLevel As Integer = NodeLevel(e.Node) ' Kam se přesouvám

            If myLevel = 0 Then e.Cancel = True
            ' As the Windows tree does, a selection inside the collapsing node moves to that node.
            Dim PGtree As TreeView = CType(sender, TreeView)
            ' The separator is appended so that only descendants match. Collapsing "Schéma
            ' X\Magazín 1" moves a selection from "Schéma X\Magazín 1\…" to it, but leaves
            ' "Magazín 1" itself selected as is.
            If Not e.Cancel AndAlso PGtree.SelectedNode IsNot Nothing AndAlso PGtree.SelectedNode.FullPath.StartsWith(e.Node.FullPath & PGtree.PathSeparator) Then PGtree.SelectedNode = e.Node

        Catch ebc As Exception
            SaveLog("PGtree_BeforeCollapse", ebc)
        End Try
    End Sub

    Private Sub PGtree_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)
        Dim PGtree As TreeView = CType(sender, TreeView)
        Dim myLevel As Integer = NodeLevel(e.Node) ' Kam se přesouvám

        Try
            ' Children are built just before a node opens. Each level's loader replaces the
            ' placeholder with real nodes.
            Select Case myLevel
                Case 0 ' Magazín

                    ' Rescan magazin
                    PGtree_Reload0(e.Node)

                Case 1 ' Pořad

                    ' Dodělej pořady
                    PGtree_Reload1(e.Node, Asc(e.Node.Text.Chars(e.Node.Text.Length - 1)) - 48)

                Case 2 ' Štáb

                    ' Dosel krok
                    PGtree_Reload2(e.Node, CInt(Val(e.Node.Text)))

            End Select
        Catch exE As Exception
            SaveLog("PGtree_BeforeExpand", exE)
        End Try
    End Sub

	
    Private Sub PGtree_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

        Dim PGtree As TreeView, myLevel As Integer
        PGtree = CType(sender, TreeView)
        ' The level comes from the selected node. When the selection sat inside the collapsed
        ' node, PGtree_BeforeCollapse has already moved it there.
        myLevel = NodeLevel(PGtree.SelectedNode) ' Původní sice nepřesouvaný node, může jím být parent ...

        Try
            ' At level 0 nothing is cleared. Otherwise the children are dropped and one
            ' placeholder is put back, so the node still shows an expander and its next expansion
            ' reloads it.
            If myLevel > 0 Then
                PGtree.BeginUpdate()
                e.Node.Nodes.Clear()


                ' Pořady se neřeší, jen zastupný node
                Select Case myLevel
                    Case 1
                        e.Node.Nodes.Add(S_E1)
                    Case 2
                        e.Node.Nodes.Add(S_E2)
                    Case Else
                        e.Node.Nodes.Add("Unknown " & myLevel.ToString)
                End Select


                PGtree.EndUpdate()
            End If
        Catch exE As Exception
            SaveLog("PGtree_AfterCollapse", exE)
        End Try

    End Sub


    ''' <summary>
    ''' Clears X and adds "Magazín 1" to "Magazín 8". Each gets an S_E1 placeholder, so it can be
    ''' expanded and loaded later by PGtree_BeforeExpand.
    ''' </summary>
    Private Sub PGtree_Reload0(ByVal X As TreeNode)
        Dim PGtree As TreeView = X.TreeView
        Try

            ' Step by step zápis
            TraceStep("PGtree_Reload0")

            Dim I As Integer

            PGtree.BeginUpdate()


            ' Takhle zametu node i vevnitru
            X.Nodes.Clear()

            For I = 1 To 8
                X.Nodes.Add("Magazín " & I.ToString)
                ' Index I − 1 is the node just added, because the collection was cleared first.
                X.Nodes(I - 1).Nodes.Add(S_E1)
                ' !!! HARD CODED
                SetIcon(X.Nodes(I - 1), I_Dir)
            Next

            PGtree.EndUpdate()

        Catch exE As Exception
            SaveLog("PGtree_Reload0", exE)
        End Try
    End Sub

End Class
