' Links nodes of a page tree to rows of the Vazby table and keeps a plan grid in step with the
' [Plan] table, with helpers for padding, quoting, character replacement, tree hit-testing and
' date-code detection. Refresh_TrV turns the selected node into the TrV_* fields (TV, page,
' subpage, field, link ID), which TrV_Create_Click and TrV_Remove_Click then use to insert or
' delete a link. PLAN_Start builds the grid's DataTable and loads it through PLAN_Load and
' CreateDataSource. After that, the table's row events write each edit or deletion straight back
' to [Plan]. PL_InitDone is shared between these methods: while it is False, the row events skip
' their database writes. A successful database change ends by creating an empty control file named
' after the kind of data and the TV.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class Win
    Inherits System.Windows.Forms.Form


#Region " VLASTNOSTI OKIEN "

#End Region

#Region " PREMENNE"

    ' DATA pre TrV

    ' DATA pre PLAN

#End Region

#Region " PAGETREE "

#Region " PAGETREE - Prepnutie vazby "

    ''' <summary>
    ''' Reads the node's depth from its parents: the root is the TV, its child a page, then either a
    ''' field or a subpage, and a field under a subpage. Any other node gets TrV_ID -2, and TrV_PG
    ''' and TrV_PS are assigned only on the two paths that resolve a field.
    ''' </summary>
    Private Sub Refresh_TrV(ByVal TN As TreeNode)
        Dim Cn1 As SqlConnection
        Dim Cmd1 As SqlCommand
        Dim Rd1 As SqlDataReader
        ' -1 remains when a field was resolved but the query read no row, and -2 marks a node that
        ' is not a field.
        TrV_TV = ""
        TrV_FI = ""
        TrV_CO = ""
        TrV_PR = ""
        TrV_ID = -1

        If IsNothing(TN) Then
            TrV_ID = -2
        ElseIf IsNothing(TN.Parent) Then
            TrV_ID = -2
        ElseIf IsNothing(TN.Parent.Parent) Then
            TrV_ID = -2
        ElseIf IsNothing(TN.Parent.Parent.Parent) Then
            ' At this depth a four-character text whose first three characters equal the page text
            ' is a subpage node, not a field, so it resolves nothing.
            If TN.Text.Length = 4 AndAlso (TN.Text.Substring(0, 3) = TN.Parent.Text) Then
                TrV_ID = -2
            Else
                TrV_TV = TN.Parent.Parent.Text
                TrV_FI = TN.Text
                ' A field hanging directly under the page has subpage number 0.
                TrV_PS = 0
                TrV_PG = Val(TN.Parent.Text)
            End If
        Else
            If IsNothing(TN.Parent.Parent.Parent.Parent) Then
                If TN.Parent.Text.Length = 4 Then
                    If TN.Parent.Text.Substring(0, 3) = TN.Parent.Parent.Text Then
                        TrV_TV = TN.Parent.Parent.Parent.Text
                        TrV_FI = TN.Text
                        TrV_PG = Val(TN.Parent.Parent.Text)
                        ' The fourth letter gives the subpage number counted from A = 1, e.g. page
                        ' "101", subpage "101B": Asc("B") - Asc("A") + 1 = 2.
                        TrV_PS = Asc(TN.Parent.Text.Chars(3)) - Asc("A") + 1
                    Else
                        TrV_ID = -2
                    End If
                Else
                    TrV_ID = -2
                End If
            Else
                TrV_ID = -2
            End If
        End If

        If Not TrV_TV = "" Then
            Try
                Cn1 = New SqlConnection(CONstr)
                Cn1.Open()

                ' Finds the Pole row of this field and its Vazby link with the fixed default
                ' window (the two fixed dates, minutes 0 to 1440, every weekday). The OR branch
                ' also accepts a row without a matching Vklady row. ISNULL turns a missing link
                ' into ID 0 with empty CO and PR.
                Cmd1 = New SqlCommand( _
                "SELECT ISNULL(Vazby.ID, 0) AS ID, ISNULL(Vklady.CO_ID, '') AS CO_ID, ISNULL(Vklady.PR_ID, '') AS PR_ID FROM " & _
                "Pole LEFT OUTER JOIN Vazby ON Pole.TV_ID = Vazby.TV_ID AND Pole.PageNum = Vazby.PageNum AND " & _
                "Pole.PageSubNum = Vazby.PageSubNum AND Pole.FI_ID = Vazby.FI_ID LEFT OUTER JOIN Vklady ON " & _
                "Vklady.CO_ID = Vazby.CO_ID AND Vklady.PR_ID = Vazby.PR_ID " & _
                "WHERE (((Pole.PageNum IS NOT NULL) AND (Pole.PageSubNum IS NOT NULL) AND " & _
                "(Vazby.DateTo = CONVERT(DATETIME, '2100-01-01 00:00:00', 102)) AND " & _
                "(Vazby.TimeFrom = 0) AND (Vazby.TimeTo = 1440) AND " & _
                   "(Vazby.Mo=1) AND " & _
                   "(Vazby.Tu=1) AND " & _
                   "(Vazby.We=1) AND " & _
                   "(Vazby.Th=1) AND " & _
                   "(Vazby.Fr=1) AND " & _
                   "(Vazby.Sa=1) AND " & _
                   "(Vazby.Su=1) AND " & _
                "(Vazby.DateFrom = CONVERT(DATETIME, '2006-01-01 00:00:00', 102))) OR (Vklady.CO_ID IS NULL)) " & _
                "AND (Pole.TV_ID = @TV) " & _
                "AND (Pole.FI_ID = @FI) AND " & _
                "(Pole.PageNum = @PG) AND " & _
                "(Pole.PageSubNum = @PS)", Cn1)
                Cmd1.Parameters.AddWithValue("@TV", TrV_TV)
                Cmd1.Parameters.AddWithValue("@FI", TrV_FI)
                Cmd1.Parameters.AddWithValue("@PG", TrV_PG)
                Cmd1.Parameters.AddWithValue("@PS", TrV_PS)

                Try
                    Rd1 = Cmd1.ExecuteReader()

                    ' Only the first row is read; further matches are ignored.
                    If Rd1.Read Then
                        TrV_ID = Rd1("ID")
                        TrV_CO = Rd1("CO_ID")
                        TrV_PR = Rd1("PR_ID")
                    End If
                Catch ex As Exception
                    SaveLog("", ex)
                Finally
                    Rd1.Close()
                End Try
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                Cn1.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Inserts a link for the field last resolved by Refresh_TrV, using TrV_CO and TrV_PR. It
    ''' writes the same default window that Refresh_TrV's query filters on, so a later refresh can
    ''' find the new row.
    ''' </summary>
    Private Sub TrV_Create_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cn1 As SqlConnection
        Dim Cmd1 As SqlCommand
        Dim Rd1 As SqlDataReader

        Try
            Cn1 = New SqlConnection(CONstr)
            Cn1.Open()

            Cmd1 = New SqlCommand( _
            "INSERT INTO Vazby (TV_ID, PageNum, PageSubNum, FI_ID, " & _
            "CO_ID, PR_ID, DateFrom, DateTo, TimeFrom, TimeTo,Mo,Tu,We,Th,Fr,Sa,Su) VALUES " & _
            "(@TV, @PG, @PS, @FI, @CO, @PR, CONVERT(DateTime, '2006-1-1', 102), CONVERT(DateTime, '2100-01-01', 102), 0,1440, 1,1,1,1,1,1,1)", Cn1)
            Cmd1.Parameters.AddWithValue("@TV", TrV_TV)
            Cmd1.Parameters.AddWithValue("@PG", TrV_PG)
            Cmd1.Parameters.AddWithValue("@PS", TrV_PS)
            Cmd1.Parameters.AddWithValue("@FI", TrV_FI)
            Cmd1.Parameters.AddWithValue("@CO", TrV_CO)
            Cmd1.Parameters.AddWithValue("@PR", TrV_PR)
            Cmd1.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            Cn1.Close()
        End Try

        ' The fields control file is created here even when the insert above failed and was only
        ' logged.
        CreateControlFile("fields_" & TrV_TV)

    End Sub

    ''' <summary>
    ''' Deletes the link whose ID Refresh_TrV stored. Nodes marked -1 or -2 are skipped, and a
    ''' failed delete leaves without creating the control file.
    ''' </summary>
    Private Sub TrV_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Cn1 As SqlConnection
        Dim Cmd1 As SqlCommand
        Dim Rd1 As SqlDataReader

        If TrV_ID >= 0 Then
            Try
                Cn1 = New SqlConnection(CONstr)
                Cn1.Open()

                Cmd1 = New SqlCommand("DELETE FROM Vazby WHERE (ID = @ID)", Cn1)
                Cmd1.Parameters.AddWithValue("@ID", TrV_ID)
                Cmd1.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex) : Exit Sub
            Finally
                Cn1.Close()
            End Try

            CreateControlFile("fields_" & TrV_TV)
        End If

    End Sub

    ''' <summary>
    ''' Parses a grid row into the shared fields P1f/P1t (dates), P3d (day index), P2f/P2t (minutes)
    ''' and P4s. The first exception ends the parsing and is logged, so fields after the failing
    ''' column keep their old values.
    ''' </summary>
    Private Sub CheckRow(ByRef Row As DataRow)
        Dim Uhol As Boolean
        Dim DP As Int16
        Dim DT() As String

        Try
            TraceStep("CheckRow")

            Uhol = False
            P1f = #1/1/2100#    ' Predvoleny datum
            DT = Row.Item(0).Split(DT_Del)
            ' A date is taken only when it splits on DT_Del into exactly three parts that are each
            ' positive; otherwise the default stays.
            If DT.Length = 3 AndAlso (Val(DT(0)) > 0 And Val(DT(1)) > 0 And Val(DT(2)) > 0) Then
                P1f = DateTime.Parse(Row.Item(0))
            End If

            P1t = P1f.AddMonths(1) ' Predvoleny datum
            DT = Row.Item(1).Split(DT_Del)
            If DT.Length = 3 AndAlso (Val(DT(0)) > 0 And Val(DT(1)) > 0 And Val(DT(2)) > 0) Then
                P1t = DateTime.Parse(Row.Item(1))
            End If

            ' DNY
            DP = 0
            Uhol = True
            ' Linear search for the row's day text in DnyC; DP ends at DnyC.Length when no entry
            ' matches.
            While Uhol
                If DP >= DnyC.Length Then
                    Uhol = False
                Else
                    If Row.Item(2) = DnyC(DP) Then
                        Uhol = False
                    Else
                        DP += 1
                    End If
                End If
            End While
            If DP < DnyC.Length Then
                P3d = DP
            Else
                P3d = 0 ' Kazdy den
            End If

            If Row.Item(3) = TM_Empty Then
                P2f = 0
            Else
                ' Minutes since midnight from the text before the first two colons, e.g. "08:30"
                ' gives 8 * 60 + 30 = 510. A text without a colon throws on DT(1) and is caught
                ' below.
                DT = Row.Item(3).Split(":", 3)
                P2f = Val(DT(0)) * 60 + Val(DT(1))
            End If

            If Row.Item(4) = TM_Empty Then
                P2t = 0
            Else
                DT = Row.Item(4).Split(":", 3)
                P2t = Val(DT(0)) * 60 + Val(DT(1))
            End If

            P4s = Row.Item(5)
        Catch ex As Exception
            SaveLog("CheckRow", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the grid to a fresh view of Tab holding the [Plan] rows of the TV.
    ''' </summary>
    Sub PLAN_Load(ByRef DG As DataGrid, ByRef Tab As DataTable, ByVal TV As String)
        Try
            TraceStep("Load_PLAN")

            PL_InitDone = False                             ' Dataset sa nacitava =>> nerobit "Click" event.
            DG.DataSource = CreateDataSource(Tab, TV)
            PL_InitDone = True                              ' Inicializacia dokoncena. Normalna praca.

        Catch ex As Exception
            SaveLog("Load_PLAN", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every [Plan] row of the TV, newest DateFrom first, and rebuilds Tab from them. It
    ''' returns a DataView over Tab, or Nothing when an error escapes to the outer handler.
    ''' </summary>
    Public Function CreateDataSource(ByRef Tab As DataTable, ByVal TV As String) As ICollection
        Dim DS As ICollection
        Dim Conn As SqlConnection
        Dim Comm As SqlCommand
        Dim Rdr As SqlDataReader
        Dim I As Integer
        Dim T As Data_PlanTab
        Dim MY_ID As Integer
        ' This local hides the class field Columns; the field is not filled here. It keeps the
        ' rows in the order of the query.
        Dim Columns As Collections.Specialized.OrderedDictionary

        Dim Row As DataRow
        Dim DV As DataView

        Try
            TraceStep("CreateDataSource")

            ' vypnut handlery
            RemoveHandler Tab.ColumnChanging, AddressOf MyTable_ColumnChanged
            ' The row events are detached while Tab is cleared and refilled, so these changes do
            ' not delete or insert [Plan] rows; they are reattached before returning.
            RemoveHandler Tab.RowChanged, AddressOf MyTable_RowChanged
            RemoveHandler Tab.RowDeleted, AddressOf MyTable_RowDeleted
            RemoveHandler Tab.RowDeleting, AddressOf MyTable_RowDeleting

            Dim S As String = ""
            Columns = New Collections.Specialized.OrderedDictionary
            Try
                ' zmena, vymena con alebo tab alebo data => nacitanie novych dat.
                Conn = New SqlConnection(CONstr)
                Conn.Open()

                Comm = New SqlCommand("SELECT DateFrom, DateTo, TimeFrom, TimeTo, SCH_ID, Mo,Tu,We,Th,Fr,Sa,Su,IID FROM [Plan] WHERE " & _
                    "TV_ID=@TV " & _
                    "ORDER BY DateFrom DESC,DateTo,Su DESC,Sa DESC,Fr DESC,Th DESC,We DESC,Tu DESC,Mo DESC,TimeFrom DESC,TimeTo", Conn)
                Comm.Parameters.AddWithValue("@TV", TV)

                Rdr = Comm.ExecuteReader()
                Try
                    While Rdr.Read
                        T.DF = Rdr.Item("DateFrom")
                        T.DT = Rdr.Item("DateTo")
                        T.TF = Rdr.Item("TimeFrom")
                        T.TT = Rdr.Item("TimeTo")
                        T.Mo = Rdr.Item("Mo")
                        T.Tu = Rdr.Item("Tu")
                        T.We = Rdr.Item("We")
                        T.Th = Rdr.Item("Th")
                        T.Fr = Rdr.Item("Fr")
                        T.Sa = Rdr.Item("Sa")
                        T.Su = Rdr.Item("Su")
                        T.SCH = Rdr.Item("SCH_ID")

                        ' Keyed by IID, in the ORDER BY order of the query. A duplicate IID throws
                        ' here and ends the read; the rows added before it are kept.
                        Columns.Add(Rdr.Item("IID"), T)
                        ' Clears the structure so that no value of this row carries over into the
                        ' next one.
                        T = Nothing
                    End While
                Catch ex As Exception
                    SaveLog("CreateDataSource", ex)
                Finally
                    Rdr.Close()
                End Try
            Catch ex As Exception
                SaveLog("CreateDataSource", ex)
            Finally
                Conn.Close()
            End Try

            ' Tab is rebuilt even when the read failed, so the grid then shows only the rows read
            ' before the failure.
            Tab.Rows.Clear()

            For Each MY_ID In Columns.Keys
                Row = Tab.NewRow
                ' The key taken from Keys is boxed back into an Object to look up its stored row.
                With CType(Columns(CObj(MY_ID)), Data_PlanTab)
                    ' Column order: 0 DateFrom, 1 DateTo, 2 SCH_ID, 3 TimeFrom, 4 TimeTo, 5 to 11
                    ' Mo to Su, 12 IID; MyTable_RowChanged reads the columns by these same
                    ' indices.
                    Row.Item(0) = Format(.DF, "d.M.yyyy H:mm")
                    Row.Item(1) = Format(.DT, "d.M.yyyy H:mm")
                    Row.Item(2) = .SCH
                    Row.Item(3) = .TF
                    Row.Item(4) = .TT
                    ' Day flags are shown as CZbool.Ano or CZbool.Ne, and MyTable_RowChanged turns
                    ' them back into booleans by comparing with CZbool.Ano.
                    Row.Item(5) = IIf(.Mo, CZbool.Ano, CZbool.Ne)
                    Row.Item(6) = IIf(.Tu, CZbool.Ano, CZbool.Ne)
                    Row.Item(7) = IIf(.We, CZbool.Ano, CZbool.Ne)
                    Row.Item(8) = IIf(.Th, CZbool.Ano, CZbool.Ne)
                    Row.Item(9) = IIf(.Fr, CZbool.Ano, CZbool.Ne)
                    Row.Item(10) = IIf(.Sa, CZbool.Ano, CZbool.Ne)
                    Row.Item(11) = IIf(.Su, CZbool.Ano, CZbool.Ne)
                    Row.Item(12) = MY_ID
                End With
                Tab.Rows.Add(Row)
            Next
            DV = New DataView(Tab)

            'vratit kontrolu
            AddHandler Tab.ColumnChanging, AddressOf MyTable_ColumnChanged
            AddHandler Tab.RowChanged, AddressOf MyTable_RowChanged
            AddHandler Tab.RowDeleted, AddressOf MyTable_RowDeleted
            AddHandler Tab.RowDeleting, AddressOf MyTable_RowDeleting
            DS = DV

        Catch ex As Exception
            SaveLog("CreateDataSource", ex)
            DS = Nothing
        End Try
        Return DS
    End Function

    ''' <summary>
    ''' Attached to ColumnChanging; it does nothing.
    ''' </summary>
    Private Sub MyTable_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
    End Sub

    ''' <summary>
    ''' The IID must be captured here, because once the row is deleted its current values can no
    ''' longer be read through e.Row.Item. MyTable_RowDeleted then uses dID.
    ''' </summary>
    Private Sub MyTable_RowDeleting(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        Try
            TraceStep("RowDeleting")

            ' Pri stanovani intervalov, sa novy zaznam nema vymazavat
            If PL_InitDone Then
                dID = e.Row.Item(12)
            End If
        Catch ex As Exception
            SaveLog("MyTable_RowDeleting", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the [Plan] row whose IID the RowDeleting handler stored, then signals the plan of
    ''' the selected tab.
    ''' </summary>
    Private Sub MyTable_RowDeleted(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        If Not PL_InitDone Then Exit Sub
        Dim Conn As SqlConnection
        Try
            TraceStep("RowDeleted")
            Conn = New SqlConnection(CONstr)
            Conn.Open()
            Dim Comm As New SqlCommand("DELETE FROM [Plan] WHERE IID=@ID", Conn)
            Comm.Parameters.AddWithValue("@ID", dID)
            Comm.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("MyTable_RowDeleted", ex) : Exit Sub
        Finally
            Conn.Close()
        End Try
        CreateControlFile("plan_" & TCVP.SelectedTab.Text)
    End Sub

    ''' <summary>
    ''' Writes a committed grid row back to [Plan]: new rows are inserted under the TV named by the
    ''' selected tab, existing rows are updated by IID.
    ''' </summary>
    Private Sub MyTable_RowChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        If Not PL_InitDone Then Exit Sub
        Dim Conn As SqlConnection
        Dim Comm As SqlCommand
        Dim I As Integer
        ' A row without its IID (0) is new. Column order as in PLAN_Col.
        Dim IsNew As Boolean = (e.Row.Item(12) = 0)
        Try
            TraceStep("RowChanged")
            Conn = New SqlConnection(CONstr)
            Conn.Open()
            If IsNew Then
                Comm = New SqlCommand("INSERT INTO [Plan] (TV_ID, SCH_ID, DateFrom, DateTo, TimeFrom, TimeTo, Mo, Tu, We, Th, Fr, Sa, Su) VALUES " & _
                    "(@TV, @SCH, @DF, @DT, @TF, @TT, @D5, @D6, @D7, @D8, @D9, @D10, @D11); SELECT SCOPE_IDENTITY()", Conn)
            Else
                Comm = New SqlCommand("UPDATE [Plan] SET SCH_ID=@SCH, DateFrom=@DF, DateTo=@DT, TimeFrom=@TF, TimeTo=@TT, " & _
                    "Mo=@D5, Tu=@D6, We=@D7, Th=@D8, Fr=@D9, Sa=@D10, Su=@D11 WHERE IID=@ID", Conn)
                Comm.Parameters.AddWithValue("@ID", e.Row.Item(12))
            End If
            Comm.Parameters.AddWithValue("@TV", TCVP.SelectedTab.Text)
            Comm.Parameters.AddWithValue("@SCH", e.Row.Item(2))
            Comm.Parameters.AddWithValue("@DF", e.Row.Item(0))
            Comm.Parameters.AddWithValue("@DT", e.Row.Item(1))
            ' TimeFrom and TimeTo are minute counts, and the whole range 0 to 1440 fits in a
            ' Short.
            Comm.Parameters.AddWithValue("@TF", CShort(e.Row.Item(3)))
            Comm.Parameters.AddWithValue("@TT", CShort(e.Row.Item(4)))
            For I = 5 To 11
                ' Parameters @D5 to @D11 take their names from column indices 5 to 11, which are
                ' Mo to Su.
                Comm.Parameters.AddWithValue("@D" & I, e.Row.Item(I) = CZbool.Ano)
            Next
            If IsNew Then
                ' The new row holds its IID; the flag keeps this change from being written again.
                PL_InitDone = False
                ' SCOPE_IDENTITY returns the IID just generated by this insert on this connection.
                e.Row.Item(12) = Comm.ExecuteScalar()
                PL_InitDone = True
            Else
                Comm.ExecuteNonQuery()
            End If
        Catch ex As Exception
            ' Resets the flag in case the failure came between clearing and restoring it above;
            ' otherwise later edits would no longer be saved.
            PL_InitDone = True
            SaveLog("MyTable_RowChanged", ex) : Exit Sub
        Finally
            Conn.Close()
        End Try
        CreateControlFile("plan_" & TCVP.SelectedTab.Text)
    End Sub

    ''' <summary>
    ''' Builds Tab's columns from PLAN_Col, where each entry holds the name, the type, an optional
    ''' maximum length, the column mapping, whether nulls are allowed and the default value. It then
    ''' loads the TV's rows.
    ''' </summary>
    Private Sub PLAN_Start(ByVal TP As TabPage, ByRef DG As DataGrid, ByVal TV As String)
        ' Stanovenie stlpcov a prvotna inicializacia TP
        Dim C As Integer
        Dim Tab As DataTable
        Dim Xcol As DataColumn

        Try
            TraceStep("PLAN_Start")

            Tab = New DataTable
            C = 0
            For C = 0 To PLAN_Col.Length - 1
                ' The table's column order, and so the indices 0 to 12 used by the other methods,
                ' follows the order of PLAN_Col.
                Xcol = New DataColumn(PLAN_Col(C)(0), PLAN_Col(C)(1))

                If Not PLAN_Col(C)(2) Is Nothing Then
                    Xcol.MaxLength = PLAN_Col(C)(2)
                End If

                Xcol.ColumnMapping = PLAN_Col(C)(3)
                Xcol.AllowDBNull = PLAN_Col(C)(4)
                Xcol.DefaultValue = PLAN_Col(C)(5)
                Tab.Columns.Add(Xcol)

            Next
            PL_InitDone = False
            Tab.Clear()
            PL_InitDone = True
            PLAN_Load(DG, Tab, TV)
        Catch ex As Exception
            SaveLog("PLAN_Start", ex)
        End Try
    End Sub

#End Region

#Region " Pomocne funkcie "

    ''' <summary>
    ''' The file is written as Control_Dir\&lt;File&gt;.ctrl.
    ''' </summary>
    Private Sub CreateControlFile(ByVal File As String)
        Dim Tries As Integer = 0
Step0:
        Try
            ' Creating the empty file is the signal; False truncates an existing one. On an error
            ' it waits a moment and tries again, ten times in all, then reports the failure.
            Dim SWR As New System.IO.StreamWriter(Control_Dir & "\" & File & ".ctrl", False)
            SWR.Close()
        Catch ex As Exception
            Tries += 1
            ' Nine retries with 100 ms pauses, at most about 900 ms of waiting before the tenth
            ' failure is logged.
            If Tries < 10 Then Threading.Thread.Sleep(100) : GoTo Step0
            SaveLog("CreateControlFile", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Left-pads S with Ch up to Len characters, e.g. DIG("7", 3) gives "007". Strings already as
    ''' long as Len come back unchanged.
    ''' </summary>
    Public Function DIG(ByVal S As String, ByVal Len As Integer, Optional ByVal Ch As Char = "0"c) As String
        Do While S.Length < Len
            S = Ch & S
        Loop
        Return S
    End Function

    ''' <summary>
    ''' Doubles each single quote, so that "it's" becomes "it''s" inside an SQL string literal.
    ''' </summary>
    Public Function ADA(ByVal S As String) As String
        Return S.Replace("'", "''")
    End Function

    Public Function RemCZ(ByVal S As String) As String
        Dim I As Int16

        ' Nahrad SK charaktery zadate v Orig
        ' Za znaky zadate v DEST.

        RemCZ = S

        ' The pairs are applied in array order, so a later pair also acts on text produced by an
        ' earlier one. CZdest needs at least as many entries as CZOrig.
        For I = 0 To CZOrig.Length - 1
            RemCZ = RemCZ.Replace(CZOrig(I), CZdest(I))
        Next
    End Function

#End Region

#Region " Pomocne funkcie 2 "

    ''' <summary>
    ''' Counts the node and its ancestors and subtracts one, so a root node gives 0 and Nothing
    ''' gives -1.
    ''' </summary>
    Public Function NodeLevel(ByVal Nod As TreeNode) As Int16
        Dim Lvl As TreeNode

        NodeLevel = 0
        Lvl = Nod
        While Not Lvl Is Nothing
            NodeLevel += 1
            Lvl = Lvl.Parent
        End While
        Return NodeLevel - 1

    End Function

    ''' <summary>
    ''' Hit-tests by Y only; X and SelectRoot are not used. The search goes into the children of
    ''' expanded nodes only, the last match in tree order wins, and Nothing means no node covers Y.
    ''' </summary>
    Public Function Find1Node(ByVal OBJ As TreeNode, ByVal X As Integer, ByVal Y As Integer, Optional ByVal SelectRoot As Boolean = True) As TreeNode
        Dim N As TreeNode
        Dim FND As Object
        Dim SubFnd As TreeNode

        FND = Nothing

        For Each N In OBJ.Nodes
            If N.IsExpanded And N.Nodes.Count > 0 Then
                SubFnd = Find1Node(N, X, Y, True)
                If Not SubFnd Is Nothing Then
                    FND = SubFnd
                End If
            End If
            If N.Bounds.Top <= Y And N.Bounds.Bottom >= Y Then
                FND = N
            End If
        Next

        Return FND
    End Function

    ''' <summary>
    ''' Does the same as Find1Node, but on a TreeView or a TreeNode, reaching .Nodes by late
    ''' binding. Deeper levels are searched through Find1Node.
    ''' </summary>
    Public Function Find1Node_All(ByVal OBJ As Object, ByVal X As Integer, ByVal Y As Integer) As TreeNode
        Dim N As TreeNode
        Dim FND As Object
        Dim SubFnd As TreeNode

        FND = Nothing

        If OBJ.GetType.ToString = "System.Windows.Forms.TreeNode" Then
            Dim TreeNod As TreeNode = CType(OBJ, TreeNode)
        ElseIf OBJ.GetType.ToString = "System.Windows.Forms.TreeView" Then
            Dim TreeVie As TreeView = CType(OBJ, TreeView)
        End If

        For Each N In OBJ.Nodes
            If N.IsExpanded And N.Nodes.Count > 0 Then
                SubFnd = Find1Node(N, X, Y, True)
                If Not SubFnd Is Nothing Then
                    FND = SubFnd
                End If
            End If
            If N.Bounds.Top <= Y And N.Bounds.Bottom >= Y Then
                FND = N
            End If
        Next

        Return FND
    End Function

    ''' <summary>
    ''' Uses the same image whether or not the node is selected.
    ''' </summary>
    Private Sub SetIcon(ByVal X As TreeNode, ByVal I As Integer)
        X.ImageIndex = I
        X.SelectedImageIndex = I
    End Sub

    ''' <summary>
    ''' True when some "&amp;" is followed by W, M, Y, D or A in either case, or by a digit from 2
    ''' to 9. For example "x&amp;m" is True, while "&amp;1" and a trailing "&amp;" are False. The
    ''' loop stops at the first match or when no further "&amp;" is found.
    ''' </summary>
    Private Function IsDateDir(ByVal X As String) As Boolean
        Dim Pos As Integer
        Dim Fnd As Boolean

        Try

            Pos = -1
            Fnd = False
            Do
                Pos = X.IndexOf("&", Pos + 1)
                If Pos >= 0 And Pos < X.Length - 1 Then
                    Select Case X.ToUpper.Chars(Pos + 1)
                        Case "W"c, "M"c, "Y"c, "D"c, "A"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c
                            Fnd = True
                    End Select
                End If
            Loop While Pos >= 0 And Not Fnd
            Return Fnd

        Catch ex As Exception
            SaveLog("IsDateDir", ex)
            Return False
        End Try

    End Function

#End Region

#End Region
End Class
