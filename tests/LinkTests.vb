''' <summary>J14 editor, J15 default links, J16 printing them, J17 timed links, J18 insertion preview, J19 error report.</summary>
Public Class LinkTests
    ''' <summary>
    ''' Path of the Recorder stub under Root. The printing test copies it over the browser's path,
    ''' and the editor test registers it with `--register`. The editor test then reads the log it
    ''' writes, at this same path plus ".log".
    ''' </summary>
    Private Shared ReadOnly Recorder As String = Path.Combine(Root, "stubs", "Recorder", "bin", "Debug", "net48", "Recorder.exe")

    ''' <summary>
    ''' Resets the database, seeds the rows below, logs in with FI_Edit and opens the insertions
    ''' tab. Each test then picks its own TCVKR sub-tab. SuperOP goes straight to Login; only the
    ''' rights test passes False.
    ''' </summary>
    Private Shared Function Open(Optional ByVal SuperOP As Boolean = True) As Win
        Reset()
        ' Radio has 0 in its second column and never shows in these lists, while Nova and Sport
        ' do. The Sport link spans 2006–2100 with no times and counts as the default link of its
        ' field. The two Nova links have narrow past ranges, one with TimeFrom 480 and TimeTo 720,
        ' the other with We = 0, so they appear only as timed links. Jaro is 10 by 2 cells and its
        ' TXT repeats one two-character code 20 times, one per cell. Leto is 1 by 1 with one code.
        Sql("INSERT INTO Channels VALUES ('Nova', 1); INSERT INTO Channels VALUES ('Sport', 1); INSERT INTO Channels VALUES ('Radio', 0);" &
            "INSERT INTO [Schema] VALUES ('Nova', 'Den');" &
            "INSERT INTO Pole VALUES ('Nova', 100, 1, 'Reklama'); INSERT INTO Pole VALUES ('Nova', 100, 0, 'Pocasi'); INSERT INTO Pole VALUES ('Sport', 200, 1, 'Reklama');" &
            "INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID) VALUES ('Nova', 'Den', 100, 1, 'Reklama');" &
            "INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID) VALUES ('Nova', 'Den', 100, 0, 'Pocasi');" &
            "INSERT INTO [Identity] VALUES ('Firma', ''); INSERT INTO Vklady (CO_ID, PR_ID, Show) VALUES ('Firma', 'NIL', 0);" &
            "INSERT INTO Vklady (CO_ID, PR_ID, Width, Height, TXT) VALUES ('Firma', 'Jaro', 10, 2, '" & String.Concat(Enumerable.Repeat("41", 20)) & "');" &
            "INSERT INTO Vklady (CO_ID, PR_ID, Width, Height, TXT) VALUES ('Firma', 'Leto', 1, 1, '41');" &
            "INSERT INTO Vazby (TV_ID, PageNum, PageSubNum, FI_ID, CO_ID, PR_ID, DateFrom, DateTo) VALUES ('Sport', 200, 1, 'Reklama', 'Firma', 'Leto', CONVERT(DATETIME, '2006-1-1', 102), CONVERT(DATETIME, '2100-01-01', 102));" &
            "INSERT INTO Vazby (TV_ID, PageNum, PageSubNum, FI_ID, CO_ID, PR_ID, DateFrom, DateTo, TimeFrom, TimeTo) VALUES ('Nova', 100, 1, 'Reklama', 'Firma', 'Leto', CONVERT(DATETIME, '2007-03-01', 102), CONVERT(DATETIME, '2007-06-01', 102), 480, 720);" &
            "INSERT INTO Vazby (TV_ID, PageNum, PageSubNum, FI_ID, CO_ID, PR_ID, DateFrom, DateTo, We) VALUES ('Nova', 100, 1, 'Reklama', 'Firma', 'Jaro', CONVERT(DATETIME, '2008-01-01', 102), CONVERT(DATETIME, '2008-02-01', 102), 0)")
        ' The tab order matters: MainTC must show TPM_VK before TCVK can show the insertion
        ' definitions page that the tests work in.
        Dim W As Win = Login(SuperOP, FI_Edit:=True)
        W.MainTC.SelectedTab = W.TPM_VK
        W.TCVK.SelectedTab = W.TP_DeVk
        Return W
    End Function

    ''' <summary>
    ''' Joins the texts of every subitem of each DV_Vazby row with "|". Empty company and insertion
    ''' columns therefore end a row in "||", as in "Nova|100 |Pocasi||".
    ''' </summary>
    Private Shared Function Links(ByVal W As Win) As String()
        Return W.DV_Vazby.Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray()
    End Function

    ''' <summary>
    ''' There is one row per field of a teletext channel, ordered by channel and then field. The
    ''' page column reads "100A" for subpage 1 and "100 " for subpage 0. Only the Sport row carries
    ''' a link, taken from its 2006–2100 Vazby row. The timed Nova links do not count.
    ''' </summary>
    <Fact>
    Public Sub DefaultLinksAreListedAssignedAndRemoved()
        Dim W As Win = Open()
        W.TCVKR.SelectedTab = W.VKR_IV
        ' The filter tree lists field names alphabetically, so Pocasi comes before Reklama even
        ' though Reklama was inserted first.
        Assert.Equal({"Pocasi", "Reklama"}, W.DV_Filter.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal({"Nova|100 |Pocasi||", "Nova|100A|Reklama||", "Sport|200A|Reklama|Firma|Leto"}, Links(W))
        ' Row 1 is Nova's Reklama, which has no default link. Its company cell (subitem 3) is
        ' marked Salmon.
        Assert.Equal(Color.Salmon, W.DV_Vazby.Items(1).SubItems(3).BackColor)
        ' Double-click assigns the insertion selected in the tree, a second one changes it.
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        W.DV_Vazby.Items(1).Selected = True
        Raise(W.DV_Vazby, "OnDoubleClick")
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Leto")
        W.DV_Vazby.Items(1).Selected = True
        Raise(W.DV_Vazby, "OnDoubleClick")
        ' The second double-click replaces the first assignment rather than adding to it. The row
        ' shows Leto, and ImplicitniVazby holds exactly one Nova row.
        Assert.Equal("Nova|100A|Reklama|Firma|Leto", Links(W)(1))
        Assert.Equal({"Firma|Leto"}, Rows("SELECT CO_ID, PR_ID FROM ImplicitniVazby WHERE TV_ID = 'Nova'"))
        ' A change to default links is expected to leave fields_<channel>.ctrl in ControlDir.
        Assert.True(File.Exists(Path.Combine(ControlDir, "fields_Nova.ctrl")))
        W.DV_Vazby.Items(2).Selected = True
        ' Delete empties the company and insertion columns but keeps the field's row. It removes
        ' Sport's ImplicitniVazby rows and also writes that channel's control file.
        Key(W.DV_Vazby, Keys.Delete)
        Assert.Equal("Sport|200A|Reklama||", Links(W)(2))
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM ImplicitniVazby WHERE TV_ID = 'Sport'"))
        Assert.True(File.Exists(Path.Combine(ControlDir, "fields_Sport.ctrl")))
        ' A field with two default links stops the list at its channel; the list is drawn again.
        Sql("INSERT INTO Vazby (TV_ID, PageNum, PageSubNum, FI_ID, CO_ID, PR_ID, DateFrom, DateTo) VALUES ('Nova', 100, 1, 'Reklama', 'Firma', 'Jaro', CONVERT(DATETIME, '2006-1-1', 102), CONVERT(DATETIME, '2100-01-01', 102))")
        W.TCVKR.SelectedTab = W.VKR_Preview
        W.TCVKR.SelectedTab = W.VKR_IV
        Assert.False(Field(W.DV_Vazby, "updating"))
        ' Removes the extra link again by the highest ID, so the filter steps below see the seeded
        ' links only.
        Sql("DELETE FROM Vazby WHERE ID = (SELECT MAX(ID) FROM Vazby)")
        ' A checked field narrows the list to it, and stays checked when the tab is shown again.
        W.DV_Filter.Nodes(0).Checked = True
        Assert.Equal({"Nova|100 |Pocasi||"}, Links(W))
        W.TCVKR.SelectedTab = W.VKR_Preview
        W.TCVKR.SelectedTab = W.VKR_IV
        Assert.True(W.DV_Filter.Nodes(0).Checked)
        Assert.Equal({"Nova|100 |Pocasi||"}, Links(W))
    End Sub

    ''' <summary>
    ''' Copies the stub over the browser path and removes any print.html left beside it. The test
    ''' then checks Reklama and presses VI_Print. The page is expected beside the browser, not in
    ''' the working directory. It holds Reklama rows of both Nova and Sport, shows empty link
    ''' columns as "N/A", and gives the field column a right border.
    ''' </summary>
    <Fact>
    Public Sub PrintingWritesTheTableOfTheCheckedFieldsForTheBrowser()
        Dim W As Win = Open()
        Dim Browser As String = "/Program Files/Internet Explorer/iexplore.exe"
        Directory.CreateDirectory(Path.GetDirectoryName(Browser))
        File.Copy(Recorder, Browser, True)
        File.Delete(Path.Combine(Path.GetDirectoryName(Browser), "print.html"))
        W.TCVKR.SelectedTab = W.VKR_IV
        W.DV_Filter.Nodes(1).Checked = True
        Raise(W.TBIV, "OnButtonClick", New ToolBarButtonClickEventArgs(W.VI_Print))
        Dim Page As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(Browser), "print.html"))
        Assert.Contains("<tr><td>Nova</td><td>100A</td><td style=""border-right:1px solid black"">Reklama</td><td>N/A</td><td>N/A</td></tr>", Page)
        Assert.Contains("<td>Sport</td><td>200A</td><td style=""border-right:1px solid black"">Reklama</td><td>Firma</td><td>Leto</td>", Page)
        Assert.DoesNotContain("Pocasi", Page)
        Assert.False(File.Exists("print.html"))
    End Sub

    ''' <summary>
    ''' VKRPe_TV offers only the teletext channels. The VKRPe_FI tree nests each magazine, then its
    ''' pages, then their fields. Picking Reklama on 100A lists Nova's timed links with the later
    ''' start first and dates written day first. The seven day columns show Ano or Ne, with We = 0
    ''' giving Jaro's third column Ne. A link with no times shows 0 to 1440, while Leto shows its
    ''' 480 to 720.
    ''' </summary>
    <Fact>
    Public Sub TimedLinksOfAFieldAreListed()
        Dim W As Win = Open()
        W.TCVKR.SelectedTab = W.VKR_Periods
        Assert.Equal({"Nova", "Sport"}, W.VKRPe_TV.Items.Cast(Of String))
        W.VKRPe_TV.SelectedItem = "Nova"
        Assert.Equal({"Pocasi", "Reklama"}, Node(W.VKRPe_FI, "Magazín 1").Nodes.Cast(Of TreeNode).SelectMany(Function(P) P.Nodes.Cast(Of TreeNode)).Select(Function(F) F.Text))
        W.VKRPe_FI.SelectedNode = Node(W.VKRPe_FI, "Magazín 1", "100A", "Reklama")
        Dim Listed As String() = W.VKRPe_List.Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray()
        Assert.Equal({"1.1.2008 0:00|1.2.2008 0:00|Firma|Jaro|Ano|Ano|Ne|Ano|Ano|Ano|Ano|0|1440",
                      "1.3.2007 0:00|1.6.2007 0:00|Firma|Leto|Ano|Ano|Ano|Ano|Ano|Ano|Ano|480|720"}, Listed)
        ' Another channel shows no links until one of its fields is picked.
        W.VKRPe_TV.SelectedItem = "Sport"
        ' Changing channel empties the list; it is filled again only once a field is selected.
        Assert.Empty(W.VKRPe_List.Items)
    End Sub

    ''' <summary>
    ''' The preview bitmap is read through Field as VKP_IMG0 and checked with the 12 by 18 pixel
    ''' cells of SchemaTests.Cells. Jaro draws from row 1, so columns 0–9 of rows 1 and 2 hold its
    ''' 10 by 2 cells.
    ''' </summary>
    <Fact>
    Public Sub InsertionPreviewDrawsItsTextInTheChosenColours()
        Dim W As Win = Open()
        W.TCVKR.SelectedTab = W.VKR_Preview
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        ' White on black from row 1, column 0.
        Assert.True(SchemaTests.Cells(Field(W, "VKP_IMG0"), 1, 0, 9).Contains(Color.White.ToArgb()))
        ' Clicking LB4 and LF3 marks each with "x" and redraws Jaro in those colours.
        Raise(W.LB4, "OnClick")
        Raise(W.LF3, "OnClick")
        Assert.Equal({"x", "x"}, {W.LB4.Text, W.LF3.Text})
        ' Blue background behind yellow letters, after the three colour codes.
        Dim Cells As HashSet(Of Integer) = SchemaTests.Cells(Field(W, "VKP_IMG0"), 1, 3, 12)
        Assert.True(Cells.Contains(Color.Blue.ToArgb()) And Cells.Contains(Color.Yellow.ToArgb()))
        Assert.False(Cells.Contains(Color.Black.ToArgb()))
        ' VKP_NoColor clears the LB4 mark and marks LB0 instead. The blue drops out of the redrawn
        ' cells, and VKP_Timer is left running.
        W.VKP_NoColor.PerformClick()
        Assert.Equal({"", "x"}, {W.LB4.Text, W.LB0.Text})
        Assert.False(SchemaTests.Cells(Field(W, "VKP_IMG0"), 1, 0, 9).Contains(Color.Blue.ToArgb()))
        Assert.True(W.VKP_Timer.Enabled)
        ' Made larger than its TXT: the cells it lacks show as spaces.
        Sql("UPDATE Vklady SET Height = 5 WHERE PR_ID = 'Jaro'")
        ' Moving to Leto and back to Jaro makes the preview load Jaro again, so it draws with the
        ' Height just changed in the database.
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Leto")
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        Assert.True(SchemaTests.Cells(Field(W, "VKP_IMG0"), 2, 0, 9).Contains(Color.White.ToArgb()))
        ' With Height 5 but TXT for only 20 cells, row 3 has no source cells and draws all black.
        Assert.Equal({Color.Black.ToArgb()}, SchemaTests.Cells(Field(W, "VKP_IMG0"), 3, 0, 9))
    End Sub

    ''' <summary>
    ''' Registers the stub as the editor and deletes its old log. Because the editor runs as a
    ''' separate process, WaitFor polls until the log exists. The log holds the command line with
    ''' the user, the quoted password and the selected company and insertion.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickOpensTheInsertionInTheRegisteredEditor()
        Dim W As Win = Open()
        Process.Start("mono", """" & Recorder & """ --register").WaitForExit()
        Dim Log As String = Recorder & ".log"
        File.Delete(Log)
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        ' A password with a space reaches the editor as one argument.
        Win.PW = "moje heslo"
        Raise(W.DeVkTV, "OnDoubleClick")
        WaitFor(Function() File.Exists(Log))
        Assert.Equal("-u admin -p ""moje heslo"" -o Firma Jaro" & vbLf, File.ReadAllText(Log))
        ' With the registered class key gone, the same double-click shows the message below
        ' instead of starting a process.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\Teletextová stránka")
        Raise(W.DeVkTV, "OnDoubleClick")
        Assert.Equal({"Není asociován teletextový editor..."}, Messages)
    End Sub

    ''' <summary>
    ''' A non-SuperOP user gets no reaction at all, not even a message, until a VkladyRights row
    ''' grants admin that insertion. The rights check therefore runs before the editor lookup. The
    ''' False argument keeps DeleteSubKeyTree from throwing when the key is already absent.
    ''' </summary>
    <Fact>
    Public Sub AnOperatorWithoutTheRightGetsNoEditor()
        Dim W As Win = Open(SuperOP:=False)
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\Teletextová stránka", False)
        Raise(W.DeVkTV, "OnDoubleClick")
        Assert.Empty(Messages)
        Sql("INSERT INTO VkladyRights (UserName, CO_ID, PR_ID) VALUES ('admin', 'Firma', 'Jaro')")
        Raise(W.DeVkTV, "OnDoubleClick")
        Assert.Equal({"Není asociován teletextový editor..."}, Messages)
    End Sub

    ''' <summary>
    ''' MailDir is counted first so that WaitFor can detect the new mail. The newest mail is taken
    ''' as the last file name in sort order, so this relies on names sorting by arrival. The
    ''' ListSQL_Column call is expected to fail with a SqlException reported under checkpoint
    ''' "ListSQL_Column (1)".
    ''' </summary>
    <Fact>
    Public Sub ADatabaseErrorIsReportedByMail()
        Dim W As Win = Open()
        Dim Before As Integer = Directory.GetFiles(MailDir).Length
        W.ListSQL_Column("TV_ID", "Neni")
        WaitFor(Function() Directory.GetFiles(MailDir).Length > Before)
        Dim Mail As String = File.ReadAllText(Directory.GetFiles(MailDir).OrderBy(Function(F) F).Last())
        Assert.Contains("To: <support@mail.example>", Mail)
        Assert.Contains("SqlException", Mail)
        Assert.Contains("Checkpoint: ListSQL_Column (1)", Mail)
        ' With the server gone, the identities' tab reports by mail and the program goes on.
        W.DeVkTV.SelectedNode = Node(W.DeVkTV, "Firma", "Jaro")
        W.TCVKR.SelectedTab = W.VKR_IV
        ' After StopSqlServer, opening the identities tab must produce a mail naming
        ' CreateIdentData while the form stays undisposed.
        StopSqlServer()
        Before = Directory.GetFiles(MailDir).Length
        W.TCVK.SelectedTab = W.TP_DeId
        WaitFor(Function() Directory.GetFiles(MailDir).Length > Before)
        Mail = File.ReadAllText(Directory.GetFiles(MailDir).OrderBy(Function(F) F).Last())
        Assert.Contains("CreateIdentData", Mail)
        Assert.False(W.IsDisposed)
        ' So do the insertion preview and printing.
        W.TCVK.SelectedTab = W.TP_DeVk
        W.TCVKR.SelectedTab = W.VKR_Preview
        Raise(W.TBIV, "OnButtonClick", New ToolBarButtonClickEventArgs(W.VI_Print))
        Assert.False(W.IsDisposed)
    End Sub
End Class
