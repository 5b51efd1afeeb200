''' <summary>J12 identities, J13 insertions.</summary>
Public Class VkladyTests
    ''' <summary>
    ''' Open seeds one administrator, the channel Nova, and two identities, each with a hidden NIL
    ''' insertion. It adds a visible Jaro under Firma, 10 by 2, whose TXT has 40 characters made of
    ''' twenty repeats of one pair. It then logs in with FI_Edit and ID_Edit, and SuperOP as asked,
    ''' and opens the insertions tab.
    ''' </summary>
    Private Shared Function Open(Optional ByVal SuperOP As Boolean = True) As Win
        Reset()
        Sql("INSERT INTO Users (UserName, PW, SuperOP) VALUES ('ADMIN', 'heslo', 1); INSERT INTO Channels VALUES ('Nova', 1);" &
            "INSERT INTO [Identity] VALUES ('Firma', 'Prvni'); INSERT INTO Vklady (CO_ID, PR_ID, Show) VALUES ('Firma', 'NIL', 0);" &
            "INSERT INTO [Identity] VALUES ('Druha', ''); INSERT INTO Vklady (CO_ID, PR_ID, Show) VALUES ('Druha', 'NIL', 0);" &
            "INSERT INTO Vklady (CO_ID, PR_ID, Width, Height, Kategorie, Show, TXT) VALUES ('Firma', 'Jaro', 10, 2, 'Reklama', 1, '" & String.Concat(Enumerable.Repeat("41", 20)) & "')")
        Dim W As Win = Login(SuperOP, FI_Edit:=True, ID_Edit:=True)
        W.MainTC.SelectedTab = W.TPM_VK
        Return W
    End Function

    Private Shared Function Identities(ByVal W As Win) As DataView
        ' The identity grid is bound to this DataView: the tests edit its rows and then check the
        ' tables directly, so the form's handlers must write each change to the database.
        Return W.DI_IdeDG.DataSource
    End Function

    <Fact>
    Public Sub IdentitiesAreListedAddedAndRenamed()
        Dim W As Win = Open()
        W.TCVK.SelectedTab = W.TP_DeId
        Dim V As DataView = Identities(W)
        ' The view's columns carry the grid's headers, not the table's CO_ID and Description.
        Assert.Equal({"Druha", "Firma"}, V.Cast(Of DataRowView).Select(Function(R) CStr(R("Název firmy"))))
        ' Committing a new row with EndEdit stores the identity together with its NIL insertion.
        Dim NewRow As DataRowView = V.AddNew()
        NewRow("Název firmy") = "Nova"
        NewRow("Popis") = "treti"
        NewRow.EndEdit()
        Assert.Equal({"Nova|treti"}, Rows("SELECT CO_ID, Description FROM [Identity] WHERE CO_ID = 'Nova'"))
        Assert.Equal({"NIL"}, Rows("SELECT PR_ID FROM Vklady WHERE CO_ID = 'Nova'"))
        ' Once the grid is done, the new row is keyed by its name.
        Application.DoEvents()
        ' Editing the just-added row renames the stored one: the LIKE query finds only Nova2, not
        ' a second row.
        NewRow.BeginEdit()
        NewRow("Název firmy") = "Nova2"
        NewRow.EndEdit()
        Assert.Equal({"Nova2|treti"}, Rows("SELECT CO_ID, Description FROM [Identity] WHERE CO_ID LIKE 'Nova%'"))
        ' Renaming drops the characters a name may not hold, and the insertions go with it.
        Dim Firma As DataRowView = V.Cast(Of DataRowView).First(Function(R) CStr(R("Název firmy")) = "Firma")
        Firma.BeginEdit()
        ' The slash, colon and star are dropped, giving Firma2, and both Firma rows in Vklady,
        ' Jaro and NIL, move to it.
        Firma("Název firmy") = "Fi/r:ma*2"
        Firma.EndEdit()
        Assert.Equal({"Druha", "Firma2", "Nova2"}, Rows("SELECT CO_ID FROM [Identity] ORDER BY CO_ID"))
        Assert.Equal({"Firma2|Jaro", "Firma2|NIL"}, Rows("SELECT CO_ID, PR_ID FROM Vklady WHERE CO_ID = 'Firma2' ORDER BY PR_ID"))
        ' A description cleared to no value is stored empty.
        Application.DoEvents()
        Firma.BeginEdit()
        ' The joined row ends in the separator with nothing after it, so Description is an empty
        ' string.
        Firma("Popis") = DBNull.Value
        Firma.EndEdit()
        Assert.Equal({"Firma2|"}, Rows("SELECT CO_ID, Description FROM [Identity] WHERE CO_ID = 'Firma2'"))
    End Sub

    <Fact>
    Public Sub DeletingAnIdentityAsksAndRemovesItsInsertions()
        Dim W As Win = Open()
        W.TCVK.SelectedTab = W.TP_DeId
        Answer("No")
        ' "No" keeps the row: both the table and the view still hold two identities.
        Identities(W).Cast(Of DataRowView).First(Function(R) CStr(R("Název firmy")) = "Druha").Delete()
        Assert.Equal(2, Sql("SELECT COUNT(*) FROM [Identity]"))
        Assert.Equal(2, Identities(W).Count)
        Answer("Yes")
        ' The question is the second message, for Firma; deleting it also removes its Jaro and NIL
        ' rows, leaving only Druha's NIL.
        Identities(W).Cast(Of DataRowView).First(Function(R) CStr(R("Název firmy")) = "Firma").Delete()
        Assert.Equal({"Druha"}, Rows("SELECT CO_ID FROM [Identity]"))
        Assert.Equal({"Druha|NIL"}, Rows("SELECT CO_ID, PR_ID FROM Vklady"))
        Assert.StartsWith("Opravdu si přejete smazat identitu 'Firma'?", Messages(1))
    End Sub

    <Fact>
    Public Sub OnlyAnAdministratorDeletesAnIdentity()
        ' Without SuperOP the deletion is undone silently: both counts stay at two and no message
        ' is raised.
        Dim W As Win = Open(SuperOP:=False)
        W.TCVK.SelectedTab = W.TP_DeId
        Identities(W).Cast(Of DataRowView).First(Function(R) CStr(R("Název firmy")) = "Firma").Delete()
        Assert.Equal(2, Sql("SELECT COUNT(*) FROM [Identity]"))
        Assert.Equal(2, Identities(W).Count)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub InsertionIsShownAndItsChangesSaved()
        Dim W As Win = Open()
        W.TCVK.SelectedTab = W.TP_DeVk
        W.TCVKR.SelectedTab = W.VKR_Define
        Assert.Equal({"Druha", "Firma"}, W.DeVkTV.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        ' Selecting a node loads the insertion into the DVR boxes; the save button stays disabled
        ' while nothing has changed.
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        Assert.Equal({"Jaro", "10", "2", "Reklama", "Firma"}, {W.DVR_Name.Text, W.DVR_W.Text, W.DVR_H.Text, W.DVR_Kat.Text, W.DVR_ID.Text})
        Assert.True(W.DVR_Show.Checked)
        Assert.False(W.DVR_But.Enabled)
        ' A predefined size fills both boxes; a width over 40 disables saving.
        W.cbPredefSize.SelectedIndex = 1
        Assert.Equal({"37", "2"}, {W.DVR_W.Text, W.DVR_H.Text})
        W.DVR_W.Text = "41"
        Assert.False(W.DVR_But.Enabled)
        Assert.Equal(Color.Salmon, W.DVR_W.BackColor)
        W.DVR_W.Text = "37"
        W.DVR_Name.Text = "Jaro 2"
        W.DVR_Kat.Text = "Pocasi"
        Assert.True(W.DVR_But.Enabled)
        ' Saving writes name, size and category, keeps the renamed node selected, and writes a
        ' control file for the channel Nova.
        W.DVR_But.PerformClick()
        Assert.Equal({"Jaro 2|37|2|Pocasi"}, Rows("SELECT PR_ID, Width, Height, Kategorie FROM Vklady WHERE CO_ID = 'Firma' AND PR_ID <> 'NIL'"))
        Assert.Equal("Jaro 2", W.DeVkTV.SelectedNode.Text)
        Assert.True(File.Exists(Path.Combine(ControlDir, "fields_Nova.ctrl")))
        ' Show is written as soon as the box changes, without pressing save.
        W.DVR_Show.Checked = False
        Assert.Equal(False, Sql("SELECT Show FROM Vklady WHERE PR_ID = 'Jaro 2'"))
        ' Moved to another identity, the insertion is listed and stays selected under it.
        W.DVR_ID.SelectedItem = "Druha"
        W.DVR_But.PerformClick()
        Assert.Equal({"Druha|Jaro 2"}, Rows("SELECT CO_ID, PR_ID FROM Vklady WHERE PR_ID <> 'NIL'"))
        Assert.Equal("Jaro 2", Node(W.DeVkTV, "Druha", "Jaro 2").Text)
        ' With the control folder out of reach for a while, the save does not wait for it: the
        ' failure is mailed.
        Directory.Delete(ControlDir, True)
        ' A plain file under the folder's name makes the folder unusable until Later restores it.
        ' Back still alive after the save shows the save did not wait, and the newest mail file,
        ' by name, carries the checkpoint.
        File.WriteAllText(ControlDir, "")
        Dim Back As Threading.Thread = Later(5, Sub()
                                                    File.Delete(ControlDir)
                                                    Directory.CreateDirectory(ControlDir)
                                                End Sub)
        W.DVR_Kat.Text = "Zpravy"
        W.DVR_But.PerformClick()
        Assert.True(Back.IsAlive)
        Back.Join()
        Assert.Equal({"Zpravy"}, Rows("SELECT Kategorie FROM Vklady WHERE PR_ID = 'Jaro 2'"))
        Assert.Contains("Checkpoint: CreateControlFile", File.ReadAllText(Directory.GetFiles(MailDir).OrderBy(Function(F) F).Last()))
    End Sub

    ''' <summary>Fills the new-insertion dialog and presses its button.</summary>
    Private Shared Function Prototype(ByVal Name As String, ByVal Width As String, ByVal Height As String) As Action(Of Form)
        ' The handler is returned as an Action, so it can be queued with Answer or called from
        ' another handler on the same form.
        Return Sub(F)
                   Dim P As PrototypeForm = F
                   P.DVR_Name.Text = Name : P.DVR_W.Text = Width : P.DVR_H.Text = Height : P.DVR_Kat.Text = "Reklama"
                   P.DVR_But.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub InsertKeyCreatesAnInsertionWithABlankPageAndTheUsersRight()
        Dim W As Win = Open()
        W.TCVK.SelectedTab = W.TP_DeVk
        ' Insert on the identity node creates the new insertion under Firma.
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma")
        Dim Dialog As Form = Nothing
        Answer(Sub(F)
                   Dialog = F
                   Prototype("Podzim", "3", "2")(F)
               End Sub)
        Key(W.DeVkTV, Keys.Insert)
        ' The dialog is disposed when done with, not later by Mono's finalizer, where it throws.
        Assert.True(Dialog.IsDisposed)
        ' TXT has twelve characters, two for each of the 3 × 2 = 6 cells, just as the seeded 10 ×
        ' 2 row holds forty.
        Assert.Equal({"3|2|Reklama|202020202020"}, Rows("SELECT Width, Height, Kategorie, TXT FROM Vklady WHERE PR_ID = 'Podzim'"))
        ' The creator gets a rights row under the lower-case log-in name, marked as Owner.
        Assert.Equal({"admin|Firma|Podzim|True"}, Rows("SELECT UserName, CO_ID, PR_ID, Owner FROM VkladyRights"))
        Assert.Equal("Podzim", W.DeVkTV.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub NewInsertionNeedsAFreeNameWithoutForbiddenCharactersAndAPageSize()
        Dim W As Win = Open()
        W.TCVK.SelectedTab = W.TP_DeVk
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma")
        Dim Enabled As New List(Of Boolean)
        Dim Dialog As Form = Nothing
        Answer(Sub(F)
                   Dim P As PrototypeForm = F
                   Dialog = F
                   ' Only the last size enables the button: a zero width, a height of 24 and a
                   ' non-numeric width are refused, while 40 by 23 is accepted.
                   For Each Size As String() In {New String() {"0", "2"}, New String() {"40", "24"}, New String() {"4x", "2"}, New String() {"40", "23"}}
                       P.DVR_Name.Text = "X" : P.DVR_W.Text = Size(0) : P.DVR_H.Text = Size(1)
                       Enabled.Add(P.DVR_But.Enabled)
                   Next
                   ' "Ja/ro" is refused for its slash and "Jaro" because the name is taken; each
                   ' refusal raises a message that takes one of the two queued OKs, and the dialog
                   ' stays open until the handler closes it.
                   Prototype("Ja/ro", "3", "2")(F)
                   Prototype("Jaro", "3", "2")(F)
                   P.Close()
                   P.Close()
               End Sub)
        Answer("OK", "OK")
        Key(W.DeVkTV, Keys.Insert)
        Assert.Equal({False, False, False, True}, Enabled)
        Assert.Equal({"Pro název vkladu nelze použít znaky /\:*?""'<>|", "Vklad tohoto názvu již existuje"}, Messages)
        ' Only the three seeded rows remain, so neither refused name was stored.
        Assert.Equal(3, Sql("SELECT COUNT(*) FROM Vklady"))
        Assert.True(Dialog.IsDisposed)
    End Sub

    <Fact>
    Public Sub DeleteKeyRemovesAnInsertionAfterTheQuestion()
        Dim W As Win = Open()
        W.TCVK.SelectedTab = W.TP_DeVk
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        Answer("Yes")
        ' "Yes" answers the question; the row is deleted and the node leaves the tree, so Firma
        ' has no children.
        Key(W.DeVkTV, Keys.Delete)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Vklady WHERE PR_ID = 'Jaro'"))
        Assert.Empty(Node(W.DeVkTV, "Firma").Nodes)
    End Sub
End Class
