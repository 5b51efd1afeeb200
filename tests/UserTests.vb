''' <summary>J11: users and their rights.</summary>
Public Class UserTests
    ''' <summary>
    ''' Open seeds three users with different rights, one identity with a hidden NIL row and two
    ''' insertions, Jaro and Leto, and gives PETR a right on Jaro only. It then logs in and selects
    ''' the rights tab, so every test starts from this state.
    ''' </summary>
    Private Shared Function Open() As Win
        Reset()
        Sql("INSERT INTO Users (UserName, PW, SuperOP) VALUES ('ADMIN', 'heslo', 1);" &
            "INSERT INTO Users (UserName, PW, FI_Edit, ChPass) VALUES ('PETR', 'p', 1, 1);" &
            "INSERT INTO Users (UserName, PW, TTXop) VALUES ('OPERATOR', 'o', 1);" &
            "INSERT INTO [Identity] VALUES ('Firma', ''); INSERT INTO Vklady (CO_ID, PR_ID, Show) VALUES ('Firma', 'NIL', 0);" &
            "INSERT INTO Vklady (CO_ID, PR_ID) VALUES ('Firma', 'Jaro'); INSERT INTO Vklady (CO_ID, PR_ID) VALUES ('Firma', 'Leto');" &
            "INSERT INTO VkladyRights (UserName, CO_ID, PR_ID) VALUES ('PETR', 'Firma', 'Jaro')")
        Dim W As Win = Login()
        W.MainTC.SelectedTab = W.TPM_RIG
        Return W
    End Function

    <Fact>
    Public Sub UsersAreListedAndAFlagIsWrittenAtOnce()
        Dim W As Win = Open()
        ' Names are stored upper-case but listed lower-case and sorted.
        Assert.Equal({"admin", "operator", "petr"}, W.URVkRi_Users.Items.Cast(Of String))
        W.URVkRi_Users.SelectedItem = "petr"
        Assert.True(W.URVkRi_FI_Edit.Checked)
        Assert.True(W.URVkRi_ChangePass.Checked)
        ' PV_Show was not set in the seed and LockedTo is unset, so the box is clear and the lock
        ' info shows its switched-off text.
        Assert.False(W.URVkRi_PV_Show.Checked)
        Assert.Equal("Funkce vypnuta", W.URVkRi_LockedInfo.Text)
        ' Each box writes its column as soon as it changes: no save is pressed before the query
        ' below.
        W.URVkRi_PV_Show.Checked = True
        W.URVkRi_FI_Edit.Checked = False
        Assert.Equal({"True|False"}, Rows("SELECT PV_Show, FI_Edit FROM Users WHERE UserName = 'PETR'"))
    End Sub

    <Fact>
    Public Sub AnOperatorsInsertionRightsAreShownAndWritten()
        Dim W As Win = Open()
        W.URVkRi_Users.SelectedItem = "petr"
        Dim Jaro As TreeNode = Node(W.URVkRi_Tree, "Firma", "Jaro")
        Assert.True(Jaro.Checked)
        Assert.False(Node(W.URVkRi_Tree, "Firma", "Leto").Checked)
        ' After Leto is ticked and Jaro cleared, PETR has exactly one VkladyRights row, so each
        ' tick inserts or deletes its own row at once.
        Node(W.URVkRi_Tree, "Firma", "Leto").Checked = True
        Jaro.Checked = False
        Assert.Equal({"Firma|Leto"}, Rows("SELECT CO_ID, PR_ID FROM VkladyRights WHERE UserName = 'PETR'"))
        ' Made an operator, the user gets the single node.
        W.URVkRI_TTXop.Checked = True
        Assert.Equal({"Teletextový operátor"}, W.URVkRi_Tree.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal(True, Sql("SELECT TTXop FROM Users WHERE UserName = 'PETR'"))
        ' OPERATOR, seeded with TTXop, shows the same single node when selected.
        W.URVkRi_Users.SelectedItem = "operator"
        Assert.Equal("Teletextový operátor", W.URVkRi_Tree.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub AccountIsLockedUntilADateAndUnlocked()
        Dim W As Win = Open()
        W.URVkRi_Users.SelectedItem = "petr"
        ' "zitra" does not parse as a date, so the error message takes the "OK" and LockedTo stays
        ' unset.
        Answer("zitra", "OK")
        W.URVkRi_IDLock.PerformClick()
        Assert.Equal({"Neplatný formát data a času."}, Messages)
        ' The offered date, now, locks until a moment already past.
        Answer("OK")
        W.URVkRi_IDLock.PerformClick()
        Assert.Equal(Today, CDate(Sql("SELECT LockedTo FROM Users WHERE UserName = 'PETR'")).Date)
        Assert.Equal("Funkce vypnuta", W.URVkRi_LockedInfo.Text)
        ' Typed as the prompt asks: den.mesic.rok hod:min:sec.
        Answer("15.1.2099 10:00:00")
        W.URVkRi_IDLock.PerformClick()
        Assert.Equal(#1/15/2099 10:00:00 AM#, Sql("SELECT LockedTo FROM Users WHERE UserName = 'PETR'"))
        Assert.Equal("15.1.2099 10:00:00", W.URVkRi_LockedInfo.Text)
        Assert.True(W.URVkRi_IDUnlock.Enabled)
        ' Switching to another user and back reloads the lock from the row rather than keeping the
        ' last text shown.
        W.URVkRi_Users.SelectedItem = "admin"
        W.URVkRi_Users.SelectedItem = "petr"
        Assert.Equal("15.1.2099 10:00:00", W.URVkRi_LockedInfo.Text)
        W.URVkRi_IDUnlock.PerformClick()
        Assert.Equal(DBNull.Value, Sql("SELECT LockedTo FROM Users WHERE UserName = 'PETR'"))
        Assert.Equal("Funkce vypnuta", W.URVkRi_LockedInfo.Text)
    End Sub

    <Fact>
    Public Sub InsertAddsAUserUnlessTheNameIsTakenOrThePasswordEmpty()
        Dim W As Win = Open()
        ' "Petr" clashes with PETR regardless of case, so only the name prompt and the error
        ' message take answers.
        Answer("Petr", "OK")
        Key(W.URVkRi_Users, Keys.Insert)
        ' For "jana", "Cancel" on the password prompt leaves it empty, which is refused with the
        ' second message.
        Answer("jana", "Cancel", "OK")
        Key(W.URVkRi_Users, Keys.Insert)
        Assert.Equal({"Uživatelské jméno již existuje", "Je povoleno jen zadávání neprázdných hesel."}, Messages)
        Answer("jana", "tajne")
        Key(W.URVkRi_Users, Keys.Insert)
        ' The row is stored as JANA with SuperOP False, and the WHERE on 'jana' still finds it, so
        ' comparisons in this database ignore case.
        Assert.Equal({"JANA|tajne|False"}, Rows("SELECT UserName, PW, SuperOP FROM Users WHERE UserName = 'jana'"))
        Assert.Contains("jana", W.URVkRi_Users.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub EnterChangesAPasswordButNotAnAdministrators()
        Dim W As Win = Open()
        ' For an administrator, Enter raises only the refusal, with no password prompt, so a
        ' single "OK" is queued.
        W.URVkRi_Users.SelectedItem = "admin"
        Answer("OK")
        Key(W.URVkRi_Users, Keys.Enter)
        W.URVkRi_Users.SelectedItem = "petr"
        Answer("nove", "OK")
        Key(W.URVkRi_Users, Keys.Enter)
        Assert.Equal({"Nelze měnit hesla administrátorů.", "Heslo úspěšně změněno."}, Messages)
        ' ADMIN sorts before PETR: the administrator's password is unchanged and PETR's is the new
        ' one.
        Assert.Equal({"heslo", "nove"}, Rows("SELECT PW FROM Users WHERE UserName IN ('ADMIN', 'PETR') ORDER BY UserName"))
    End Sub
End Class
