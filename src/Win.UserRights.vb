' Lets an administrator view and change one user's rights: flags stored in the Users table, and
' per-row rights from VkladyRights shown as a checked tree. Selecting a user reads that user's
' row, fills the check boxes and lock display, and then builds the tree through URVkRi_LoadRiTree.
' Each check box handler writes its own column back at once, with an UPDATE matched on the
' upper-cased user name. URVkRi_InitDone is False while the controls are filled from the database,
' so the CheckedChanged events raised by that filling do not write the same values back. It must
' become True only after loading ends. The lock and unlock buttons set or clear the LockedTo
' column.
Imports System.Data.SqlClient

Partial Public Class Win
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '-----------------------------------------------------------------------
    '-----------------------------------------------------------------------

    '-----------------------------------------------------------------------


#Region "Uživatelská práva"

    ''' <summary>
    ''' InitDone is cleared first so that setting the Checked properties below does not run the
    ''' update handlers. If the read fails or finds no row, the method returns early with InitDone
    ''' still False. Every handler then ignores clicks until another user is selected.
    ''' </summary>
    Private Sub URVkRi_Users_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_Users.SelectedIndexChanged
        Dim SQLC As SqlConnection
        URVkRi_InitDone = False
        URVKRi_Rights.Enabled = True
        Dim User As String = URVkRi_Users.SelectedItem
        Dim UpravVklad As Boolean = False
        Dim SuperOP As Boolean = False
        Dim SQLCmd As SqlCommand
        Dim SQLRdr As SqlDataReader
        Try
            SQLC = New SqlConnection(CONstr)
            SQLC.Open()
            ' A NULL LockedTo comes back as 1901-01-01 so it can be read as a date, and that value
            ' is then treated as "no lock". Both sides are upper-cased, so the name match ignores
            ' case.
            SQLCmd = New SqlCommand("SELECT SuperOP, TTXop, TTXeditor, ChPass, " &
            "ISNULL(LockedTo, CONVERT(DATETIME, '1901-01-01 00:00:00', 102)) AS LockedTo, PV_Show, IV_Edit, PV_Edit, ID_Edit, FI_Edit " &
            "FROM Users WHERE (UPPER(UserName) = @UserName)", SQLC)
            SQLCmd.Parameters.AddWithValue("@UserName", User.ToUpper)
            SQLRdr = SQLCmd.ExecuteReader()
            If SQLRdr.Read Then
                ' Each column is converted implicitly to Boolean. A NULL in any of these columns
                ' fails that conversion and lands in the Catch, leaving the boxes only partly
                ' filled.
                UpravVklad = SQLRdr("TTXop")
                SuperOP = SQLRdr("SuperOP")
                URVkRi_Editor.Checked = SQLRdr("TTXeditor")
                URVkRi_ChangePass.Checked = SQLRdr("ChPass")
                URVkRi_PV_Show.Checked = SQLRdr("PV_Show")
                URVkRi_IV_Edit.Checked = SQLRdr("IV_Edit")
                URVkRi_PV_Edit.Checked = SQLRdr("PV_Edit")
                URVkRi_ID_Edit.Checked = SQLRdr("ID_Edit")
                URVkRi_FI_Edit.Checked = SQLRdr("FI_Edit")

                ' There are three cases. The sentinel date and a date already passed both disable
                ' unlocking and show "Funkce vypnuta". Only a LockedTo later than Now, for example
                ' one hour ahead, enables the unlock button and shows the date.
                If CDate(SQLRdr("LockedTo")) = #1/1/1901# Then
                    URVkRi_IDUnlock.Enabled = False
                    URVkRi_LockedInfo.Text = "Funkce vypnuta"
                Else
                    If Now > CDate(SQLRdr("LockedTo")) Then
                        URVkRi_IDUnlock.Enabled = False
                        URVkRi_LockedInfo.Text = "Funkce vypnuta"
                    Else
                        URVkRi_IDUnlock.Enabled = True
                        ' The date is shown day-first, the same layout the lock dialog offers as
                        ' its default.
                        URVkRi_LockedInfo.Text = Format(SQLRdr("LockedTo"), "d.M.yyyy HH:mm:ss")
                    End If
                End If
            Else
                ' No such user (any more): nothing is shown as editable.
                Exit Sub
            End If
        Catch ex As Exception
            SaveLog("", ex)
            Exit Sub
        Finally
            ' The Finally also runs on both Exit Sub paths above, so the connection is closed
            ' whether or not a row was found.
            SQLC.Close()
        End Try

        ' This is set after the connection is closed but while InitDone is still False, so the
        ' TTXop handler neither writes nor reloads the tree.
        URVkRI_TTXop.Checked = UpravVklad

        ' Either flag gives the plain operator view. Per-row rights are shown only for users who
        ' have neither flag.
        URVkRi_LoadRiTree(UpravVklad Or SuperOP)

        ' Only from here on are the user's clicks saved to the database.
        URVkRi_InitDone = True

    End Sub

    ''' <summary>
    ''' With OP True, the tree becomes one disabled, uncheckable blue node. Otherwise the tree is
    ''' refilled and each child of a top-level node is checked when VkladyRights holds a row whose
    ''' two ids equal the parent and child node texts.
    ''' </summary>
    Private Sub URVkRi_LoadRiTree(ByVal OP As Boolean)
        Dim RiHash As New SortedList
        If OP Then
            'superoperator
            URVkRi_Tree.Enabled = False
            URVkRi_Tree.CheckBoxes = False
            URVkRi_Tree.BeginUpdate()
            URVkRi_Tree.Nodes.Clear()
            URVkRi_Tree.Nodes.Add("Teletextový operátor")
            URVkRi_Tree.Nodes(0).BackColor = Color.LightSkyBlue
            URVkRi_Tree.BackColor = Color.LightSkyBlue
            URVkRi_Tree.Nodes(0).ForeColor = Color.Black
            URVkRi_Tree.EndUpdate()
            ' This branch sets InitDone itself. Both callers also set it after the call returns.
            URVkRi_InitDone = True

        Else
            'operator
            URVkRi_Tree.Enabled = True
            URVkRi_Tree.CheckBoxes = True
            URVkRi_Tree.BackColor = Color.White
            ' The loop below relies on this call leaving top-level nodes with child nodes. Nodes
            ' deeper than two levels are never looked at.
            DeVk_Reload(Nothing, Nothing, URVkRi_Tree, False, "") ' kvuli adresaci pouzijeme signaturu z prepinace
            URVkRi_Tree.ExpandAll()
            Dim User As String = URVkRi_Users.SelectedItem
            Dim SQLC As SqlConnection
            Dim SQLCmd As SqlCommand
            Dim SQLRdr As SqlDataReader
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                SQLCmd = New SqlCommand("SELECT CO_ID,PR_ID FROM VkladyRights WHERE UserName=@UserName", SQLC)
                ' Unlike the Users queries, the column is not upper-cased here. The match
                ' therefore depends on how UserName is stored in VkladyRights.
                SQLCmd.Parameters.AddWithValue("@UserName", User.ToUpper)
                SQLRdr = SQLCmd.ExecuteReader()
                Try
                    While SQLRdr.Read
                        ' The key joins both ids with "|", the same form the loop below builds
                        ' from node texts. A duplicate pair makes SortedList.Add throw, which is
                        ' logged and leaves the method before any check marks are applied.
                        Dim Key As String = SQLRdr("CO_ID") + "|" + SQLRdr("PR_ID")
                        RiHash.Add(Key, Nothing)
                    End While
                Catch ex As Exception
                    SaveLog("", ex)
                    Exit Sub
                Finally
                    ' The reader is closed here, before the outer Finally closes its connection.
                    SQLRdr.Close()
                End Try
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try

            Dim ZemeNode As TreeNode
            Dim ProgramNode As TreeNode

            ' Example: a top node "A" with a child "B" is checked only if the list holds "A|B". A
            ' child with no matching row is explicitly unchecked, so marks left over from the
            ' refill do not survive.
            For Each ZemeNode In URVkRi_Tree.Nodes
                For Each ProgramNode In ZemeNode.Nodes
                    ProgramNode.Checked = RiHash.Contains(ZemeNode.Text + "|" + ProgramNode.Text)
                Next

            Next
        End If
    End Sub


    ''' <summary>
    ''' The same pattern is repeated in every flag handler below. Nothing is written unless InitDone
    ''' is True. The new state goes into the statement as a literal 1 or 0, while the user name is
    ''' passed as a parameter. A failure is only logged, so the box can differ from the stored
    ''' value.
    ''' </summary>
    Private Sub URVkRi_Editor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_Editor.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET TTXeditor = " + _
                                             IIf(URVkRi_Editor.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' After saving TTXop, the tree mode is decided from the stored SuperOP and TTXop values read
    ''' back from the database, not from the check box alone.
    ''' </summary>
    Private Sub URVkRI_TTXop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRI_TTXop.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Dim SQLcmd As SqlCommand
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                SQLcmd = New SqlCommand("UPDATE Users SET TTXop = " + _
                                             IIf(URVkRI_TTXop.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try

            Dim SuperOP As Boolean = False
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                ' In T-SQL "|" is bitwise OR, so on bit columns OP is 1 when either flag is set.
                ' ExecuteScalar takes the first column of the first row, and the result is then
                ' converted to Boolean.
                SQLcmd = New SqlCommand("SELECT SuperOP|TTXop as OP FROM Users WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SuperOP = SQLcmd.ExecuteScalar()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try

            ' InitDone is cleared while the tree is rebuilt, so check marks set during the reload
            ' are not treated as user edits.
            URVkRi_InitDone = False
            URVkRi_LoadRiTree(SuperOP)
            URVkRi_InitDone = True
        End If
    End Sub


    ''' <summary>
    ''' This writes the ChPass column only. The tree and the other boxes are untouched.
    ''' </summary>
    Private Sub URVkRi_ChangePass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_ChangePass.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET ChPass = " + _
                                             IIf(URVkRi_ChangePass.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try

        End If
    End Sub


    ''' <summary>
    ''' This writes PV_Show for the selected user, using the same pattern.
    ''' </summary>
    Private Sub URVkRi_PV_Show_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_PV_Show.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET PV_Show = " + _
                                             IIf(URVkRi_PV_Show.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This writes PV_Edit for the selected user, using the same pattern.
    ''' </summary>
    Private Sub URVkRi_PV_Edit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_PV_Edit.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET PV_Edit = " + _
                                             IIf(URVkRi_PV_Edit.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This writes IV_Edit for the selected user, using the same pattern.
    ''' </summary>
    Private Sub URVkRi_IV_Edit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_IV_Edit.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET IV_Edit = " + _
                                             IIf(URVkRi_IV_Edit.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This writes ID_Edit for the selected user, using the same pattern.
    ''' </summary>
    Private Sub URVkRi_ID_Edit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_ID_Edit.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET ID_Edit = " + _
                                             IIf(URVkRi_ID_Edit.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This writes FI_Edit for the selected user, using the same pattern.
    ''' </summary>
    Private Sub URVkRi_FI_Edit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_FI_Edit.CheckedChanged
        If URVkRi_InitDone Then
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET FI_Edit = " + _
                                             IIf(URVkRi_FI_Edit.Checked, "1", "0") + _
                                             " WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Setting LockedTo to NULL is read back on the next selection as the 1901 sentinel, meaning no
    ''' lock. The button is disabled before the update. If the update fails, the button stays
    ''' disabled and the label keeps its old text.
    ''' </summary>
    Private Sub URVkRi_IDUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_IDUnlock.Click
        If URVkRi_InitDone Then
            URVkRi_IDUnlock.Enabled = False
            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                Dim SQLcmd As New SqlCommand("UPDATE Users SET LockedTo = NULL WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
            URVkRi_LockedInfo.Text = "Funkce vypnuta"
        End If
    End Sub

    ''' <summary>
    ''' Lets the administrator lock the selected user's account until a chosen date and time.
    ''' </summary>
    Private Sub URVkRi_IDLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URVkRi_IDLock.Click
        If URVkRi_InitDone Then
            Dim LockDate As String
            ' The default answer is the current time in the day-first layout described by the
            ' prompt.
            LockDate = InputBox("Zadejte datum a čas, do kterého chcete uzamknout účet " + URVkRi_Users.SelectedItem + ":" + CRLF + _
                                "Povolený formát je: den.mesic.rok hod:min:sec", S_TIT, Format(Now, "d.M.yyyy H:mm:ss"))
            ' An empty answer, which is also what InputBox returns on Cancel, ends the method with
            ' nothing changed.
            If LockDate = "" Then Exit Sub
            Dim LockDateCdate As Date
            Try
                ' Date.Parse reads the text with the current culture's rules. Which layouts are
                ' accepted therefore follows the machine's regional settings, not only the one
                ' named in the prompt.
                LockDateCdate = Date.Parse(LockDate)
            Catch ex As Exception
                MsgBox("Neplatný formát data a času.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, S_TIT)
                Exit Sub
            End Try
            ' Only now: a lock cancelled or mistyped leaves the unlock button as it was.
            URVkRi_IDUnlock.Enabled = False

            Dim SQLC As SqlConnection
            Try
                SQLC = New SqlConnection(CONstr)
                SQLC.Open()
                ' The parsed date is rewritten in a fixed year-first layout before it goes into
                ' the statement. The stored value thus does not depend on how the user typed it.
                Dim SQLcmd As New SqlCommand("UPDATE Users SET LockedTo = CONVERT(DATETIME, '" + Format(LockDateCdate, "yyyy-MM-dd HH:mm:ss") + _
                                             "', 102) WHERE (UPPER(UserName) = @UserName)", SQLC)
                SQLcmd.Parameters.AddWithValue("@UserName", URVkRi_Users.SelectedItem.ToUpper)
                SQLcmd.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SQLC.Close()
            End Try
            ' A past date is still stored, but it is shown as not locked and unlocking stays
            ' disabled. This matches how selecting the user treats a past LockedTo. Only a future
            ' date enables unlocking.
            If CDate(LockDateCdate) < Now Then
                URVkRi_LockedInfo.Text = "Funkce vypnuta"
            Else
                URVkRi_IDUnlock.Enabled = True
                URVkRi_LockedInfo.Text = Format(LockDateCdate, "d.M.yyyy HH:mm:ss")
            End If
        End If
    End Sub

#End Region

End Class
