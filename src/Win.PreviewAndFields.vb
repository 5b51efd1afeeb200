Imports Microsoft.Win32
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports System.Drawing
Imports System.Security.Cryptography
Imports System.Web

Partial Public Class Win

    Inherits System.Windows.Forms.Form


#Region "Inicializace"

    ''' <summary>
    ''' Insert adds a new user after checking that the name is free. Enter sets a new password for
    ''' the one selected user, unless that user is an administrator.
    ''' </summary>
    Private Sub URVkRi_Users_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles URVkRi_Users.KeyDown
        Dim Co As SqlConnection
        Dim Cm As SqlCommand
        Dim Ch As Integer
        ' E2 records that a database step failed, so the error message is shown only after the
        ' Finally block has closed the connection.
        Dim E2 As Boolean = False
        Select Case e.KeyCode
            Case Keys.Insert
                Dim UN As String = InputBox("Zadejte přihlašovací jméno:", S_TIT)
                ' A cancelled input box also returns an empty string, so cancelling does nothing.
                If UN = "" Then Exit Sub
                Try
                    Co = New SqlConnection(CONstr)
                    Co.Open()
                    ' Names are upper-cased both for this check and for the insert below, so
                    ' "anna" and "ANNA" count as the same user.
                    Cm = New SqlCommand("SELECT COUNT(*) FROM Users WHERE UserName='" & ADA(UN.ToUpper) & "'", Co)
                    Ch = Cm.ExecuteScalar
                Catch ex As Exception
                    SaveLog("", ex)
                    E2 = True
                Finally
                    Co.Close()
                End Try
                If E2 Then
                    MsgBox("Došlo k chybě", 48, S_TIT)
                    Exit Sub
                End If
                ' Any count above zero refuses the name, so the insert below never runs for an
                ' existing user.
                If Ch > 0 Then
                    MsgBox("Uživatelské jméno již existuje", 48, S_TIT)
                    Exit Sub
                End If
                Dim PW As String = InputBox("Zadejte heslo:", S_TIT)
                If PW = "" Then
                    MsgBox("Je povoleno jen zadávání neprázdných hesel.", 48, S_TIT)
                    Exit Sub
                End If
                Try
                    Co = New SqlConnection(CONstr)
                    Co.Open()
                    ' The name is stored upper-cased and the password exactly as typed.
                    Cm = New SqlCommand("INSERT INTO Users (UserName, PW) VALUES ('" & ADA(UN.ToUpper) & "', '" & ADA(PW) & "')", Co)
                    Cm.ExecuteNonQuery()
                Catch ex As Exception
                    SaveLog("", ex)
                    E2 = True
                Finally
                    Co.Close()
                End Try
                If E2 Then MsgBox("Došlo k chybě", 48, S_TIT)
                ' URVkRi_Start reloads the list, which shows every name lower-cased, so the new
                ' user appears as "anna" whatever case was typed.
                URVkRi_Start()
            Case Keys.Enter
                ' Nothing happens unless exactly one user is selected.
                If URVkRi_Users.SelectedItems.Count <> 1 Then Exit Sub
                Dim SOP As Boolean
                Try
                    Co = New SqlConnection(CONstr)
                    Co.Open()
                    ' The list shows lower-cased copies of the names, so both sides are
                    ' upper-cased to find the stored row.
                    Cm = New SqlCommand("SELECT SuperOP FROM Users WHERE (UPPER(UserName) = '" & ADA(URVkRi_Users.SelectedItem.ToUpper) & "')", Co)
                    ' If no row matches, ExecuteScalar returns Nothing, which converts to False,
                    ' and the password prompt follows.
                    SOP = Cm.ExecuteScalar
                Catch ex As Exception
                    SaveLog("", ex)
                    Exit Sub
                Finally
                    Co.Close()
                End Try
                ' Administrator passwords cannot be changed here.
                If SOP Then
                    MsgBox("Nelze měnit hesla administrátorů.")
                    Exit Sub
                End If
                Dim PW As String = InputBox("Zadejte nové heslo:", S_TIT)
                ' An empty new password cancels silently, while the Insert branch warns about it.
                If PW = "" Then Exit Sub
                Try
                    Co = New SqlConnection(CONstr)
                    Co.Open()
                    Cm = New SqlCommand("UPDATE Users SET PW = '" & ADA(PW) & "' WHERE (UPPER(UserName) = '" & ADA(URVkRi_Users.SelectedItem.ToUpper) & "')", Co)
                    Cm.ExecuteNonQuery()
                Catch ex As Exception
                    SaveLog("", ex)
                    E2 = True
                Finally
                    Co.Close()
                End Try
                If E2 Then
                    MsgBox("Došlo k chybě", 48, S_TIT)
                    Exit Sub
                End If
                ' Success is reported when the UPDATE raised no exception, whether or not a row
                ' matched.
                MsgBox("Heslo úspěšně změněno.", 64, S_TIT)
        End Select
    End Sub

    Private Sub URVkRi_Tree_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles URVkRi_Tree.BeforeCollapse
        ' Every collapse is cancelled, so once expanded the rights tree stays expanded.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' First refreshes every tree on the selected schema tab. When the Remove page is chosen, it
    ''' then refills RM_Schema with the current channel's schemas and reselects SCH_ID.
    ''' </summary>
    Private Sub TCR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCR.SelectedIndexChanged
        Dim Co As SqlConnection
        Dim Cm As SqlCommand
        ' Precondition: the first control on TCSC's selected tab is a TabControl. The cast is
        ' outside any Try block.
        For Each O As Object In CType(TCSC.SelectedTab.Controls(0), TabControl).SelectedTab.Controls
            ' The type is compared by its full name, so only a plain TreeView is refreshed, not a
            ' subclass.
            If O.GetType.ToString = "System.Windows.Forms.TreeView" Then Right_Refresh(O)
        Next
        If TCR.SelectedTab Is TP_Remove Then
            RM_Schema.BeginUpdate()
            ' This replaces the list xVPTV_Reload filled with every channel's schemas. Only
            ' schemas of TV_ID are kept, ordered by SCH_ID.
            RM_Schema.Items.Clear()
            Try
                Co = New SqlConnection(CONstr)
                Co.Open()
                Cm = New SqlCommand("SELECT SCH_ID FROM [Schema] WHERE (TV_ID = '" & ADA(TV_ID) & "') ORDER BY SCH_ID", Co)
                Dim Rd As SqlDataReader = Cm.ExecuteReader
                Do While Rd.Read
                    RM_Schema.Items.Add(Rd("SCH_ID"))
                Loop
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                Co.Close()
            End Try
            RM_Schema.EndUpdate()
            ' This is a linear search for SCH_ID. After Clear the combo has no selection, so if
            ' the read failed or SCH_ID is absent, nothing is selected.
            Dim i As Integer = 0
            For Each s As String In RM_Schema.Items
                If s = SCH_ID Then
                    RM_Schema.SelectedIndex = i
                    Exit For
                End If
                i += 1
            Next
        End If
    End Sub

#End Region

#Region "Náhled filmového políčka"

    ''' <summary>
    ''' Alternates between two images. OBR1 shows when Preview_State is True or OBR0 is missing,
    ''' otherwise OBR0 shows. For example, with only OBR0 loaded, the preview shows OBR0 and then
    ''' black on alternate ticks.
    ''' </summary>
    Private Sub Preview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Preview.Paint
        Dim Gr As Graphics = e.Graphics
        If OBR0 Is Nothing And OBR1 Is Nothing Then
            Gr.Clear(Color.Black)
            Exit Sub
        End If
        If Preview_State Or OBR0 Is Nothing Then
            If OBR1 Is Nothing Then
                Gr.Clear(Color.Black)
                Exit Sub
            End If
            ' The image is drawn unscaled at the top-left corner.
            Gr.DrawImage(OBR1, 0, 0)
        Else
            Gr.DrawImage(OBR0, 0, 0)
        End If
    End Sub

    Private Sub TTT_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TTT.Tick
        ' Each tick flips the state and Refresh repaints at once, so one full blink cycle takes
        ' two ticks.
        Preview_State = Not Preview_State
        Preview.Refresh()
    End Sub

#End Region

#Region "Pole snímku"

    ''' <summary>
    ''' Writes the four coordinate boxes to the Defs row chosen by WhF. While WhF is "(1=0)", no row
    ''' matches and nothing changes.
    ''' </summary>
    Private Sub FIELD_Store()
        TraceStep("FIELD_Store")
        ' FI_InitDone is False while code fills the boxes, so those assignments are never stored.
        If Not FI_InitDone Then Exit Sub
        Dim Co As SqlConnection = Nothing
        Try
            Co = New SqlConnection(CONstr)
            Co.Open()
            Dim Cm As New SqlCommand("UPDATE Defs SET X=@X,Y=@Y,Width=@Width,Height=@Height WHERE " & WhF, Co)
            ' Text that is not a number makes CInt throw, and the exception is logged, so none of
            ' the four values is stored.
            Cm.Parameters.AddWithValue("@X", CInt(FI_X.Text))
            Cm.Parameters.AddWithValue("@Y", CInt(FI_Y.Text))
            Cm.Parameters.AddWithValue("@Width", CInt(FI_W.Text))
            Cm.Parameters.AddWithValue("@Height", CInt(FI_H.Text))
            Cm.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            Co.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Enabled alone allows removal. Position, z-order and preview selection need Defined as well,
    ''' so (True, False) leaves only Remove usable, for a field with no definition in this schema.
    ''' </summary>
    Private Sub FIELD_EditEnable(ByVal Enabled As Boolean, ByVal Defined As Boolean)
        Try
            TraceStep("FIELD_EditEnable " & Enabled.ToString & " " & Defined.ToString)
            FI_Position.Enabled = Enabled And Defined
            FI_Remove.Enabled = Enabled
            FI_2Front.Enabled = Enabled And Defined
            FI_2Back.Enabled = Enabled And Defined
            Preview_AllowSelection = Enabled And Defined
        Catch ex As Exception
            SaveLog("FIELD_EditEnable " & Enabled.ToString & " " & Defined.ToString, ex)
        End Try
    End Sub

    Private Sub FIELDS_Enable(ByVal Enabled As Boolean)
        Try
            TraceStep("FIELDS_Enable " & Enabled.ToString)
            FI_List2.Enabled = Enabled
            FI_Insert.Enabled = Enabled
            ' Disabling also turns off every edit control. Enabling leaves them as they are until
            ' a list selection decides.
            If Enabled = False Then
                FIELD_EditEnable(False, False)
            End If
        Catch ex As Exception
            SaveLog("FIELDS_Enable " & Enabled.ToString, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The boxes are blanked with FI_InitDone False, then the values are written with it True.
    ''' Blanking first makes each assignment a real text change, even when the value is the same.
    ''' FI_Changed then marks the values as unedited.
    ''' </summary>
    Public Sub FIELD_SetCoordinates(ByVal X As Short, ByVal Y As Short, ByVal W As Short, ByVal H As Short)
        Try
            TraceStep("FIELD_SetCoordinates")
            FI_InitDone = False
            FI_X.Text = ""
            FI_Y.Text = ""
            FI_W.Text = ""
            FI_H.Text = ""
            FI_InitDone = True
            FI_X.Text = X.ToString
            FI_Y.Text = Y.ToString
            FI_W.Text = W.ToString
            FI_H.Text = H.ToString
            FI_Changed = False
        Catch ex As Exception
            SaveLog("FIELD_SetCoordinates", ex)
        End Try
    End Sub

    Private Sub FIELDS_Start()
        TraceStep("FIELDS_Start")
        FIELDS_Load()
    End Sub

    ''' <summary>
    ''' Always returns True, even when storing failed, because FIELD_Store logs its own errors.
    ''' </summary>
    Private Function FIELDS_Close() As Boolean
        Try
            TraceStep("FIELDS_Close")
            FIELD_Store()
            FIELD_EditEnable(False, False)
        Catch ex As Exception
            SaveLog("FIELDS_Close", ex)
        End Try
        Return True
    End Function

    Public Sub FIELDS_Load(Optional ByVal Old As String = Nothing)
        ' PGnum 0 means no page is chosen. Editing is switched off and the list is left as it is.
        If PGnum = 0 Then
            FIELD_EditEnable(False, False)
            Exit Sub
        End If
        TraceStep("FIELDS_Load")
        Dim Co As SqlConnection
        Dim Rd As SqlDataReader
        ' The arrays hold Max_FIs + 1 entries. A page with more fields raises an index error in
        ' the read loop, which is logged, and the old list stays.
        Dim Id(Max_FIs), Ids As String
        Dim Zs(Max_FIs) As Integer
        Dim Def(Max_FIs) As Boolean
        Dim I As Short = 0
        Dim J As Short = 0
        TP_Fields.Enabled = True
        Try
            Co = New SqlConnection(CONstr)
            Co.Open()
            ' Every field of the channel page (Pole) is joined with this schema's definitions
            ' (Defs). Z is NULL for a field with no definition here. SQL Server sorts NULL first,
            ' so the rows come back undefined fields first, then by ascending Z, with FI_ID
            ' descending within each.
            Dim Cm As New SqlCommand("SELECT Fields.FI_ID, Defs.Z " & _
                                     "FROM (SELECT FI_ID FROM Pole WHERE (TV_ID = '" & ADA(TV_ID) & "') AND (PageNum = " & PGnum.ToString & ") AND (PageSubNum = " & PGsub.ToString & ")) Fields " & _
                                     "LEFT OUTER JOIN (" & _
                                     "SELECT FI_ID, Z FROM Defs " & _
                                     "WHERE (TV_ID = '" & ADA(TV_ID) & "') AND (SCH_ID = '" & ADA(SCH_ID) & "') AND (PageNum = " & PGnum.ToString & ") AND (PageSubNum = " & PGsub.ToString & ")" & _
                                     ") Defs ON Fields.FI_ID = Defs.FI_ID " & _
                                     "ORDER BY Defs.Z, Fields.FI_ID DESC", Co)
            Rd = Cm.ExecuteReader
            Try
                Do While Rd.Read
                    Id(I) = Rd("FI_ID")
                    ' Def(I) is True when Z is NULL, that is, when the field has no definition in
                    ' this schema.
                    Def(I) = Rd.IsDBNull(1)
                    If Not Def(I) Then Zs(I) = Rd("Z")
                    I += 1
                Loop
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                Rd.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
            Exit Sub
        Finally
            Co.Close()
        End Try
        ' In VB, Nothing equals an empty string, so an empty Old also falls back to the currently
        ' selected field. This keeps the selection across a reload.
        If Old = Nothing And FI_List2.SelectedItems.Count > 0 Then Old = FI_List2.SelectedItems(0).Text
        FIELD_EditEnable(False, False)
        FI_List2.BeginUpdate()
        FI_List2.Items.Clear()
        ' The rows are read backwards. The list therefore shows the highest Z first and undefined
        ' fields last, with FI_ID ascending inside equal Z. For example, Z values 2, 5 and NULL
        ' list as 5, 2, then the undefined field.
        Do While I > 0
            I -= 1
            ' An undefined field shows an empty Z column.
            Dim IT As New ListViewItem(New String() {Id(I), IIf(Def(I), "", Zs(I))}, -1)
            IT.UseItemStyleForSubItems = False
            IT.SubItems(1).BackColor = Color.White
            If Def(I) Then
                ' A light-red name marks a field that has no definition in this schema.
                IT.SubItems(0).BackColor = Color.FromArgb(255, 192, 192)
            Else
                IT.SubItems(0).BackColor = Color.White
            End If
            FI_List2.Items.Add(IT)
            ' J equals the index of the item just added, so the item whose id matches Old is
            ' selected.
            If Old = Id(I) Then FI_List2.Items(J).Selected = True
            J += 1
        Loop
        FI_List2.EndUpdate()
    End Sub

    ''' <summary>
    ''' Asks for a name and refuses it if the channel page already has that field. It then inserts a
    ''' Pole row only, so the new field lists as undefined and is selected by the reload.
    ''' </summary>
    Private Sub FI_Insert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_Insert.Click
        TraceStep("FI_Insert_Click")
        Dim Co As SqlConnection = Nothing
        Dim Rd As SqlDataReader
        Dim I As Integer = 0
        Dim ID As String = SCHInputBox("Zadejte název nového vkladu", "Založení vkladu", "", -1, -1)
        If ID <> "" Then
            Dim G As Integer = 1
            Try
                Co = New SqlConnection(CONstr)
                Co.Open()
                Dim Cm As New SqlCommand("SELECT COUNT(*) FROM Pole WHERE (TV_ID = '" & ADA(TV_ID) & "') AND (PageNum = " & PGnum.ToString & ") AND (PageSubNum = " & PGsub.ToString & ") AND (FI_ID = '" & ADA(ID) & "')", Co)
                G = Cm.ExecuteScalar
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                Co.Close()
            End Try
            If G > 0 Then
                MsgBox("Vklad zadaného názvu již existuje.", 48, "Nelze vytvořit vklad")
                Exit Sub
            End If
            Try
                Co = New SqlConnection(CONstr)
                Co.Open()
                Dim Cm As New SqlCommand("INSERT INTO Pole (TV_ID,PageNum,PageSubNum,FI_ID) VALUES ('" & ADA(TV_ID) & "'," & PGnum.ToString & "," & PGsub.ToString & ",'" & ADA(ID) & "')", Co)
                Cm.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                Co.Close()
            End Try
            FIELDS_Load(ID)
        End If
    End Sub

    ''' <summary>
    ''' Runs on every selection change and decides which edit controls apply. It also sets WhF,
    ''' which FIELD_Store and FI_Remove_Click use to address the selected field's Defs row.
    ''' </summary>
    Private Sub FI_List2_AfterSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_List2.SelectedIndexChanged
        Try
            TraceStep("FI_List_AfterSelect")
            FI_Remove.Enabled = FI_List2.SelectedItems.Count > 0
            If FI_List2.SelectedItems.Count <= 0 Then
                FI_Remove.Enabled = False
                FIELD_EditEnable(False, False)
                ' "(1=0)" matches no row, so a later FIELD_Store or definition delete changes
                ' nothing.
                WhF = "(1=0)"
                Preview_AllowSelection = False
                Exit Sub
            End If
            F_FIID = FI_List2.SelectedItems(0).Text
            ' WhF narrows WhP to the selected field and keeps that filter for later stores and
            ' deletes.
            WhF = WhP & " AND (FI_ID = '" & ADA(F_FIID) & "')"
            Dim Co As SqlConnection
            Dim Cm As SqlCommand
            Dim N As Short
            Try
                Co = New SqlConnection(CONstr)
                Co.Open()
                Cm = New SqlCommand("SELECT COUNT(*) FROM Defs WHERE " & WhF, Co)
                N = Cm.ExecuteScalar
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                Co.Close()
            End Try
            ' A Defs row means the field is defined in this schema. Its coordinates are loaded and
            ' full editing is enabled. Otherwise FI_DEF is False and only removal is offered.
            If N > 0 Then
                Dim Rd As SqlDataReader
                Dim H, Y, W, X As Short
                FI_DEF = True
                FIELD_EditEnable(True, True)
                Try
                    Co = New SqlConnection(CONstr)
                    Co.Open()
                    Cm = New SqlCommand("SELECT X,Y,Width,Height FROM Defs WHERE " & WhF, Co)
                    Rd = Cm.ExecuteReader
                    Try
                        ' Only the first matching row is read.
                        If Rd.Read Then
                            X = Rd("X")
                            Y = Rd("Y")
                            W = Rd("Width")
                            H = Rd("Height")
                        Else
                            Exit Sub
                        End If
                    Catch ex As Exception
                        ' Coordinates not read: not offered for editing.
                        SaveLog("", ex) : FIELD_EditEnable(True, False) : Exit Sub
                    Finally
                        Rd.Close()
                    End Try
                Catch ex As Exception
                    SaveLog("", ex) : FIELD_EditEnable(True, False) : Exit Sub
                Finally
                    Co.Close()
                End Try
                ' FIELD_Store is blocked while the loaded values are put into the boxes.
                FI_InitDone = False
                FI_X.Text = "1"
                FI_Y.Text = "1"
                FI_W.Text = W.ToString
                FI_H.Text = H.ToString
                FI_X.Text = X.ToString
                FI_Y.Text = Y.ToString
                FI_Name.Text = FI_List2.SelectedItems(0).Text
                FI_InitDone = True
                ' The loaded coordinates count as unedited.
                FI_Changed = False
                Preview_AllowSelection = True
            Else
                FI_DEF = False
                FIELD_EditEnable(True, False)
            End If
        Catch ex As Exception
            SaveLog("FI_List_AfterSelect", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking an undefined field creates its Defs row for this schema at X 1, Y 1, width
    ''' 40, height 23. The reload then reselects the field. A field that is already defined is left
    ''' alone.
    ''' </summary>
    Private Sub FI_List2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_List2.DoubleClick
        Dim Co As SqlConnection = Nothing
        If FI_List2.SelectedItems.Count <= 0 Or FI_DEF Then Exit Sub
        Try
            Co = New SqlConnection(CONstr)
            Co.Open()
            Dim Cm As New SqlCommand("INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID, X, Y, Width, Height) VALUES ('" & ADA(TV_ID) & "', '" & ADA(SCH_ID) & "', " & PGnum.ToString & ", " & PGsub.ToString & ", '" & ADA(F_FIID) & "', 1, 1, 40, 23)", Co)
            Cm.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("", ex)
            Exit Sub
        Finally
            Co.Close()
        End Try
        FIELDS_Load(F_FIID)

    End Sub

    Private Sub FI_List2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FI_List2.MouseDown
        Try
            ' Only records a trace entry.
            TraceStep("FI_List_MouseDown")
        Catch ex As Exception
            SaveLog("FI_List_MouseDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' For a defined field, Yes deletes its Pole row, No deletes only this schema's Defs row, and
    ''' Cancel does nothing. For an undefined field, No matches no Defs row, so it only reloads the
    ''' list.
    ''' </summary>
    Private Sub FI_Remove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_Remove.Click
        Dim Co As SqlConnection
        Try
            TraceStep("FI_Remove")
            Dim Res As MsgBoxResult
            If FI_DEF Then
                Res = MsgBox("Přejete si smazat globální definici vkladu?" & vbCrLf & "Kliknutím na ANO odstraníte vklad ve všech schématech včetně plánů obsahu, NE odstraní definici jen pro aktuální schéma.", MsgBoxStyle.YesNoCancel, S_TIT)
            Else
                Res = MsgBox("Přejete si smazat globální definici vkladu?" & vbCrLf & "Kliknutím na ANO odstraníte vklad ve všech schématech včetně plánů obsahu.", MsgBoxStyle.YesNo, S_TIT)
            End If
            Select Case Res
                Case MsgBoxResult.Yes
                    Try
                        Co = New SqlConnection(CONstr)
                        Co.Open()
                        ' This command deletes only the Pole row for this channel, page, subpage
                        ' and field.
                        Dim Cm As New SqlCommand("DELETE FROM Pole WHERE (TV_ID = '" & ADA(TV_ID) & "') AND (PageNum = " & PGnum.ToString & ") AND (PageSubNum = " & PGsub.ToString & ") AND (FI_ID = '" & ADA(F_FIID) & "')", Co)
                        Cm.ExecuteNonQuery()
                    Catch ex As Exception
                        SaveLog("", ex)
                        Exit Sub
                    Finally
                        Co.Close()
                    End Try
                    ' Old falls back to the removed field's text, which is no longer listed, so
                    ' the reload ends with nothing selected.
                    FIELDS_Load()
                Case MsgBoxResult.No
                    Try
                        Co = New SqlConnection(CONstr)
                        Co.Open()
                        Dim Cm As New SqlCommand("DELETE FROM Defs WHERE " & WhF, Co)
                        Cm.ExecuteNonQuery()
                    Catch ex As Exception
                        SaveLog("", ex)
                        Exit Sub
                    Finally
                        Co.Close()
                    End Try
                    ' After its definition is deleted, the field stays listed as undefined and is
                    ' reselected.
                    FIELDS_Load(F_FIID)
            End Select
        Catch ex As Exception
            SaveLog("FI_Remove", ex)
        End Try
    End Sub

#End Region

#Region "IntAut proměnné"

#End Region

End Class
