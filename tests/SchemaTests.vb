''' <summary>J3–J10: plans, the schema browser, page properties, preview, fields, new pages, deleting.</summary>
Public Class SchemaTests
    ''' <summary>
    ''' Page files live in one temp folder shared by all tests. Open rewrites P100A and P100B every
    ''' time and deletes P101A, so page 101 always lacks its file.
    ''' </summary>
    Private Shared ReadOnly Pages As String = Path.Combine(Path.GetTempPath(), "garvato-pages")

    ''' <summary>Channel Nova (TTX) with schemas Den and Noc, Sport (TTX) with none, Radio without teletext; page 100 with two
    ''' subpages whose files exist, 101 whose file is missing, 300 in a date folder.</summary>
    Private Shared Function Open() As Win
        Reset()
        Directory.CreateDirectory(Pages)
        ' 1024 bytes of 0x20 hold 25 rows of 40 bytes plus 24 unused ones. Row 0 is left as
        ' filler.
        Dim Page As Byte() = Enumerable.Repeat(CByte(&H20), 1024).ToArray()
        ' Row 1: red text; row 2: yellow, "BLIKA" flashing; row 3: green mosaic blocks.
        Dim Rows As New Dictionary(Of Integer, Byte()) From {
            {1, {&H1, &H41, &H42, &H43}},
            {2, {&H3, &H8, &H42, &H4C, &H49, &H4B, &H41, &H9, &H53}},
            {3, {&H12, &H7F, &H7F, &H7F}}}
        For Each R As KeyValuePair(Of Integer, Byte()) In Rows
            ' Each row starts at its number times 40, so row 2's nine bytes occupy offsets 80–88.
            Array.Copy(R.Value, 0, Page, R.Key * 40, R.Value.Length)
        Next
        File.WriteAllBytes(Path.Combine(Pages, "P100A.pg"), Page)
        File.WriteAllBytes(Path.Combine(Pages, "P100B.pg"), Page)
        File.Delete(Path.Combine(Pages, "P101A.pg"))
        ' Den's plan has times 360–1320 with Sa and Su set to 0, and Noc's plan has only dates.
        ' Page 100/1 has RLink 101 and ChangingTime 605, which shows as "10:05". Page 100/1 also
        ' stands in Noc, which the deletion tests rely on. Of the two fields on 100/1, only
        ' Reklama has a Defs row with Z 1.
        Sql("INSERT INTO Channels VALUES ('Nova', 1); INSERT INTO Channels VALUES ('Sport', 1); INSERT INTO Channels VALUES ('Radio', 0);" &
            "INSERT INTO [Schema] VALUES ('Nova', 'Den'); INSERT INTO [Schema] VALUES ('Nova', 'Noc'); INSERT INTO [Schema] VALUES ('Radio', 'R');" &
            "INSERT INTO [Plan] (TV_ID, SCH_ID, DateFrom, DateTo, TimeFrom, TimeTo, Sa, Su) VALUES ('Nova', 'Den', CONVERT(DATETIME, '2006-01-01', 102), CONVERT(DATETIME, '2100-01-01', 102), 360, 1320, 0, 0);" &
            "INSERT INTO [Plan] (TV_ID, SCH_ID, DateFrom, DateTo) VALUES ('Nova', 'Noc', CONVERT(DATETIME, '2024-03-15', 102), CONVERT(DATETIME, '2024-12-31', 102));" &
            "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceDir, SourceFile, Name, RLinkText, RLink, ChangingTime) VALUES ('Nova', 'Den', 100, 1, '" & Pages & "', 'P100A.pg', 'Titulka', 'Zpravy', 101, 605);" &
            "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceDir, SourceFile, Name, FlyInterval) VALUES ('Nova', 'Den', 100, 2, '" & Pages & "', 'P100B.pg', 'Titulka', 5);" &
            "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceDir, SourceFile) VALUES ('Nova', 'Den', 101, 1, '" & Pages & "', 'P101A.pg');" &
            "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceDir, SourceFile) VALUES ('Nova', 'Den', 300, 1, '/data/&Y', 'P300A.pg');" &
            "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceDir, SourceFile) VALUES ('Nova', 'Noc', 100, 1, '" & Pages & "', 'P100A.pg');" &
            "INSERT INTO Pole VALUES ('Nova', 100, 1, 'Reklama'); INSERT INTO Pole VALUES ('Nova', 100, 1, 'Pocasi');" &
            "INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID, X, Y, Width, Height, Z) VALUES ('Nova', 'Den', 100, 1, 'Reklama', 1, 20, 40, 4, 1)")
        Dim W As Win = Login()
        W.MainTC.SelectedTab = W.TPM_SCH
        Return W
    End Function

    ''' <summary>
    ''' Always works on the selected channel tab of TCSC, then the selected schema tab of the
    ''' TabControl nested in it, and returns the first TreeView there.
    ''' </summary>
    Private Shared Function Tree(ByVal W As Win) As TreeView
        Dim Schemas As TabControl = CType(Field(W, "TCSC"), TabControl).SelectedTab.Controls(0)
        Return Schemas.SelectedTab.Controls.OfType(Of TreeView)().First()
    End Function

    ''' <summary>Selects a page node, expanding its magazine (and page) as a user does.</summary>
    Private Shared Function SelectPage(ByVal W As Win, ByVal ParamArray Path As String()) As TreeNode
        ' Each ancestor is expanded before its child is looked up, because nodes below it are
        ' filled only on expansion. For example, ("Magazín 1", "100", "100A") expands "Schéma
        ' Den", then Magazín 1, then 100, and selects 100A. The path always starts at schema Den.
        Dim T As TreeView = Tree(W)
        Dim Nodes As New List(Of String) From {"Schéma Den"}
        For Each P As String In Path
            Node(T, Nodes.ToArray()).Expand()
            Nodes.Add(P)
        Next
        T.SelectedNode = Node(T, Nodes.ToArray())
        Return T.SelectedNode
    End Function

    ''' <summary>
    ''' TCVP shows only Nova and Sport because Radio has no teletext. Times appear as minute
    ''' strings, and the day columns are CZbool: Po is Ano, while Ne comes from Su = 0 as Ne.
    ''' </summary>
    <Fact>
    Public Sub PlansShowEveryTeletextChannelWithItsPlans()
        Dim W As Win = Open()
        W.MainTC.SelectedTab = W.TPM_VP
        Assert.Equal({"Nova", "Sport"}, W.TCVP.TabPages.Cast(Of TabPage).Select(Function(P) P.Text))
        Dim Plan As DataView = CType(W.TCVP.TabPages(0).Controls(0), DataGrid).DataSource
        ' In the order of the query: the latest start first.
        Dim Row As DataRowView = Plan(1)
        Assert.Equal({"Den", "360", "1320"}, {Row("Schéma"), Row("Čas od"), Row("Čas do")})
        Assert.Equal({Win.CZbool.Ano, Win.CZbool.Ne}, {CType(Row("Po"), Win.CZbool), CType(Row("Ne"), Win.CZbool)})
        Assert.Equal(#1/1/2006#, Row("Platnost od"))
        ' Read day first, as the users' Czech culture writes it.
        Assert.Equal({#3/15/2024#, #12/31/2024#}, {Plan(0)("Platnost od"), Plan(0)("Platnost do")})
        ' Sport's plans, then Nova's again: Sport keeps its own (no) schemas.
        W.TCVP.SelectedIndex = 1
        Assert.Equal(0, CType(W.TCVP.SelectedTab.Controls(0), DataGrid).DataSource.Count)
        W.TCVP.SelectedIndex = 0
        Assert.Equal(0, CType(CType(Field(W, "TCSC"), TabControl).TabPages(1).Controls(0), TabControl).TabPages.Count)
    End Sub

    <Fact>
    Public Sub PlanRowsAddedChangedAndDeletedInTheGridAreWrittenToThePlan()
        Dim W As Win = Open()
        W.MainTC.SelectedTab = W.TPM_VP
        Dim Plan As DataView = CType(W.TCVP.TabPages(0).Controls(0), DataGrid).DataSource
        ' A new row from the defaults, its schema typed, its times and a day changed.
        Dim NewRow As DataRowView = Plan.AddNew()
        NewRow("Schéma") = "Noc" : NewRow("Čas od") = "1320" : NewRow("Ne") = Win.CZbool.Ne
        NewRow.EndEdit()
        Assert.Equal(Sql("SELECT MAX(IID) FROM [Plan]"), CInt(NewRow("ID")))
        NewRow.BeginEdit() : NewRow("Čas do") = "1430" : NewRow.EndEdit()
        Plan(1).BeginEdit() : Plan(1)("Platnost do") = #12/31/2099# : Plan(1).EndEdit()
        Plan(0).Delete()
        Assert.Equal({"Den|360|1320|True|False", "Noc|1320|1430|True|False"}, Rows("SELECT SCH_ID, TimeFrom, TimeTo, Mo, Su FROM [Plan] ORDER BY IID"))
        Assert.Equal({#12/31/2099#, #1/1/2006#}, {Sql("SELECT DateTo FROM [Plan] WHERE SCH_ID = 'Den'"), Sql("SELECT DateFrom FROM [Plan] WHERE SCH_ID = 'Noc'")})
        Assert.True(File.Exists(Path.Combine(ControlDir, "plan_Nova.ctrl")))
        ' Another channel and back: the grid reads the plans again.
        W.TCVP.SelectedIndex = 1
        W.TCVP.SelectedIndex = 0
        Plan = CType(W.TCVP.TabPages(0).Controls(0), DataGrid).DataSource
        Assert.Equal({"Den|1320", "Noc|1430"}, Plan.Cast(Of DataRowView).Select(Function(R) R("Schéma") & "|" & R("Čas do")))
    End Sub

    <Fact>
    Public Sub AnEmptySchemaIsCreatedForTheChannelOfTheTab()
        Dim W As Win = Open()
        Dim Schemas As TabControl = CType(Field(W, "TCSC"), TabControl).SelectedTab.Controls(0)
        Answer("Cancel")
        W.MISc_Create.PerformClick()
        Answer("Vikend")
        W.MISc_Create.PerformClick()
        Assert.Equal({"Den", "Noc", "Vikend"}, Rows("SELECT SCH_ID FROM [Schema] WHERE TV_ID = 'Nova' ORDER BY SCH_ID"))
        Assert.Equal({"Den", "Noc", "Vikend"}, Schemas.TabPages.Cast(Of TabPage).Select(Function(P) P.Text))
        Assert.Equal(8, Node(Schemas.TabPages(2).Controls.OfType(Of TreeView)().First(), "Schéma Vikend").Nodes.Count)
    End Sub

    <Fact>
    Public Sub SchemaBrowserShowsMagazinesPagesAndSubpagesColouredByTheirFiles()
        Dim W As Win = Open()
        Dim T As TreeView = Tree(W)
        Assert.Equal({"Den", "Noc"}, CType(Field(W, "TCSC"), TabControl).SelectedTab.Controls(0).Controls.Cast(Of TabPage).Select(Function(P) P.Text))
        Assert.Equal(8, Node(T, "Schéma Den").Nodes.Count)
        Node(T, "Schéma Den", "Magazín 1").Expand()
        Assert.Equal({"100", "101"}, Node(T, "Schéma Den", "Magazín 1").Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
        Assert.Equal(Color.Salmon, Node(T, "Schéma Den", "Magazín 1", "101").BackColor)
        Node(T, "Schéma Den", "Magazín 1", "100").Expand()
        Assert.Equal(Color.LightGreen, Node(T, "Schéma Den", "Magazín 1", "100", "100B").BackColor)
        Node(T, "Schéma Den", "Magazín 3").Expand()
        Assert.Equal(Color.LightSkyBlue, Node(T, "Schéma Den", "Magazín 3", "300").BackColor)
        ' Collapsing leaves a placeholder; expanding reads the pages again.
        T.SelectedNode = Node(T, "Schéma Den", "Magazín 1")
        Node(T, "Schéma Den", "Magazín 1").Collapse()
        Sql("INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum) VALUES ('Nova', 'Den', 150, 1)")
        Node(T, "Schéma Den", "Magazín 1").Expand()
        Assert.Equal({"100", "101", "150"}, Node(T, "Schéma Den", "Magazín 1").Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
    End Sub

    <Fact>
    Public Sub PagePropertiesAreShownEditedAndSaved()
        Dim W As Win = Open()
        SelectPage(W, "Magazín 1", "100", "100A")
        Assert.Equal({"Titulka", "Zpravy", "101", "10:05"}, {W.PR_name.Text, W.rTXT.Text, W.rREF.Text, W.PR_ChT.Text})
        Assert.Equal("   Zpravy ", W.PR_LNKprev.Text)
        Assert.False(W.BPR_Save.Enabled)
        W.PR_name.Text = "Zpravy dne"
        Assert.Equal(Color.LightYellow, W.PR_name.BackColor)
        Assert.True(W.BPR_Save.Enabled)
        W.BPR_Save.PerformClick()
        Assert.Equal("Zpravy dne", Sql("SELECT Name FROM Pages WHERE PageNum = 100 AND PageSubNum = 1 AND SCH_ID = 'Den'"))
        Assert.Equal("Titulka", Sql("SELECT Name FROM Pages WHERE PageNum = 100 AND PageSubNum = 2"))
        Assert.Equal(Color.White, W.PR_name.BackColor)
        Assert.False(W.BPR_Save.Enabled)
        Assert.True(File.Exists(Path.Combine(ControlDir, "plan_Nova.ctrl")))
        ' The link line follows the links.
        W.gTXT.Text = "Sport"
        W.gREF.Text = "200"
        Assert.Equal("   Zpravy   Sport ", W.PR_LNKprev.Text)
    End Sub

    <Fact>
    Public Sub PropertiesOfAWholePageLeaveDifferingValuesBlankAndSaveToEverySubpage()
        Dim W As Win = Open()
        Node(Tree(W), "Schéma Den", "Magazín 1").Expand()
        Tree(W).SelectedNode = Node(Tree(W), "Schéma Den", "Magazín 1", "100")
        Assert.Equal("Titulka", W.PR_name.Text)
        Assert.Equal("", W.PR_Fly.Text)
        ' A link out of 100–898 is stored as 0; '@' as the file name becomes P<num><letter>.pg.
        W.gREF.Text = "950"
        W.PR_file.Text = "@"
        W.BPR_Save.PerformClick()
        Assert.Equal({"0|P100A.pg", "0|P100B.pg"}, Rows("SELECT GLink, SourceFile FROM Pages WHERE SCH_ID = 'Den' AND PageNum = 100 ORDER BY PageSubNum"))
    End Sub

    <Fact>
    Public Sub ChangingTimeFollowsBetweenMinutesAndHours()
        Dim W As Win = Open()
        SelectPage(W, "Magazín 1", "100", "100A")
        W.PR_ChT.Text = "25:10"
        Assert.Equal("1439", W.PR_ChT_Int.Text)
        Assert.Equal("23:59", W.PR_ChT.Text)
        W.PR_ChT_Int.Text = "75"
        Assert.Equal("01:15", W.PR_ChT.Text)
        W.BPR_Save.PerformClick()
        Assert.Equal(75, Sql("SELECT ChangingTime FROM Pages WHERE PageNum = 100 AND PageSubNum = 1 AND SCH_ID = 'Den'"))
    End Sub

    <Fact>
    Public Sub PreviewDrawsThePageFileAndBlinks()
        Dim W As Win = Open()
        W.TCR.SelectedTab = W.TP_Prev
        SelectPage(W, "Magazín 1", "100", "100A")
        Dim Normal As Bitmap = Field(W, "OBR1")
        Dim Flick As Bitmap = Field(W, "OBR0")
        ' The mosaic block in row 3, column 1 is solid green; row 1 has red text.
        Assert.Equal(Color.Lime.ToArgb(), Normal.GetPixel(12 + 6, 3 * 18 + 9).ToArgb())
        Assert.True(Cells(Normal, 1, 1, 3).Contains(Color.Red.ToArgb()))
        ' "BLIKA" (row 2, columns 2–6) is there in one picture and gone in the other.
        Assert.True(Cells(Normal, 2, 2, 6).Contains(Color.Yellow.ToArgb()))
        Assert.False(Cells(Flick, 2, 2, 6).Contains(Color.Yellow.ToArgb()))
        ' Column 8 is outside the flashing run, so its yellow stays in the blink picture too.
        Assert.True(Cells(Flick, 2, 8, 8).Contains(Color.Yellow.ToArgb()))
        Assert.True(W.TTT.Enabled)
        ' A page without its file shows blank.
        SelectPage(W, "Magazín 1", "101")
        Assert.Equal({Color.Black.ToArgb()}, Cells(Field(W, "OBR1"), 1, 0, 39))
    End Sub

    ''' <summary>The colours in the cells From–To of a row.</summary>
    Friend Shared Function Cells(ByVal B As Bitmap, ByVal Row As Integer, ByVal From As Integer, ByVal [To] As Integer) As HashSet(Of Integer)
        Dim Colours As New HashSet(Of Integer)
        For X As Integer = From * 12 To [To] * 12 + 11
            For Y As Integer = Row * 18 To Row * 18 + 17
                Colours.Add(B.GetPixel(X, Y).ToArgb())
            Next
        Next
        Return Colours
    End Function
    ''' <summary>
    ''' Each entry gives the field name and the second column, which is empty when the field has no
    ''' Defs row in this schema.
    ''' </summary>
    Private Shared Function FieldRows(ByVal W As Win) As String()
        Return W.FI_List2.Items.Cast(Of ListViewItem).Select(Function(I) I.Text & "|" & I.SubItems(1).Text).ToArray()
    End Function

    Private Shared Sub SelectField(ByVal W As Win, ByVal Name As String)
        ' Clearing first leaves exactly one item selected for the buttons that act on the
        ' selection.
        W.FI_List2.SelectedItems.Clear()
        W.FI_List2.Items.Cast(Of ListViewItem).First(Function(I) I.Text = Name).Selected = True
    End Sub

    <Fact>
    Public Sub FieldsAreListedAddedDefinedPlacedAndOrdered()
        Dim W As Win = Open()
        W.TCR.SelectedTab = W.TP_Fields
        SelectPage(W, "Magazín 1", "100", "100A")
        Assert.Equal({"Reklama|1", "Pocasi|"}, FieldRows(W))
        Answer("Novy")
        W.FI_Insert.PerformClick()
        Assert.Contains("Novy|", FieldRows(W))
        Assert.Equal(1, Sql("SELECT COUNT(*) FROM Pole WHERE FI_ID = 'Novy' AND PageNum = 100 AND PageSubNum = 1"))
        ' A double-click defines the field for this schema over the whole page.
        SelectField(W, "Pocasi")
        Raise(W.FI_List2, "OnDoubleClick")
        Assert.Equal({"1|1|40|23"}, Rows("SELECT X, Y, Width, Height FROM Defs WHERE FI_ID = 'Pocasi' AND SCH_ID = 'Den'"))
        ' Leaving a box saves the position, clamped so that the field stays on the page.
        SelectField(W, "Pocasi")
        W.FI_X.Text = "35"
        Raise(W.FI_X, "OnLostFocus")
        Assert.Equal({"35|1|6|23"}, Rows("SELECT X, Y, Width, Height FROM Defs WHERE FI_ID = 'Pocasi' AND SCH_ID = 'Den'"))
        W.FI_Y.Text = "99"
        Raise(W.FI_Y, "OnLostFocus")
        Assert.Equal({"35|23|6|1"}, Rows("SELECT X, Y, Width, Height FROM Defs WHERE FI_ID = 'Pocasi' AND SCH_ID = 'Den'"))
        Assert.True(File.Exists(Path.Combine(ControlDir, "fields_Nova.ctrl")))
        W.FI_2Front.PerformClick()
        W.FI_2Front.PerformClick()
        Assert.Equal(2, Sql("SELECT Z FROM Defs WHERE FI_ID = 'Pocasi'"))
        Assert.Equal("Pocasi|2", FieldRows(W).First())
        SelectField(W, "Reklama")
        W.FI_2Back.PerformClick()
        Assert.Equal(0, Sql("SELECT Z FROM Defs WHERE FI_ID = 'Reklama'"))
    End Sub

    <Fact>
    Public Sub AFieldOfTheSameNameIsRefused()
        Dim W As Win = Open()
        W.TCR.SelectedTab = W.TP_Fields
        SelectPage(W, "Magazín 1", "100", "100A")
        Answer("Reklama", "OK")
        W.FI_Insert.PerformClick()
        Assert.Equal({"Vklad zadaného názvu již existuje."}, Messages)
        Assert.Equal(2, Sql("SELECT COUNT(*) FROM Pole"))
    End Sub

    <Fact>
    Public Sub RemovingAFieldAsksWhetherEverywhereOrInThisSchemaOnly()
        Dim W As Win = Open()
        Sql("INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID) VALUES ('Nova', 'Noc', 100, 1, 'Reklama')")
        W.TCR.SelectedTab = W.TP_Fields
        SelectPage(W, "Magazín 1", "100", "100A")
        SelectField(W, "Reklama")
        Answer("No")
        W.FI_Remove.PerformClick()
        Assert.Equal({"Noc"}, Rows("SELECT SCH_ID FROM Defs WHERE FI_ID = 'Reklama'"))
        Assert.Equal({"Pocasi|", "Reklama|"}, FieldRows(W))
        SelectField(W, "Reklama")
        Answer("Yes")
        W.FI_Remove.PerformClick()
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Pole WHERE FI_ID = 'Reklama'"))
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Defs WHERE FI_ID = 'Reklama'"))
        Assert.Equal({"Pocasi|"}, FieldRows(W))
    End Sub

    <Fact>
    Public Sub NewPageIsNumberedCheckedCreatedAndTheTreeKeepsItsSelection()
        Dim W As Win = Open()
        W.TCR.SelectedTab = W.TP_NewPG
        Dim Magazine As TreeNode = SelectPage(W, "Magazín 1")
        W.NP_Bfind.PerformClick()
        Assert.Equal("102", W.NP_PGnumber.Text)
        For Each Wrong As String In {"99", "900", "15", "150@", "150["}
            W.NP_PGnumber.Text = Wrong
            Assert.False(W.NP_Bcreate.Enabled, Wrong)
        Next
        W.NP_PGnumber.Text = "150c"
        Assert.True(W.NP_Bcreate.Enabled)
        W.NP_PGnumber.Text = "101"
        W.NP_PGsub.Value = 2
        W.NP_Dir.Text = Pages
        W.NP_Bcreate.PerformClick()
        Assert.Equal({"1|P101A.pg", "2|P101B.pg", "3|P101C.pg"}, Rows("SELECT PageSubNum, SourceFile FROM Pages WHERE SCH_ID = 'Den' AND PageNum = 101 ORDER BY PageSubNum"))
        Assert.True(File.Exists(Path.Combine(ControlDir, "plan_Nova.ctrl")))
        Dim T As TreeView = Tree(W)
        Assert.Equal("Magazín 1", T.SelectedNode.Text)
        Node(T, "Schéma Den", "Magazín 1").Expand()
        Node(T, "Schéma Den", "Magazín 1", "101").Expand()
        Assert.Equal({"101A", "101B", "101C"}, Node(T, "Schéma Den", "Magazín 1", "101").Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
    End Sub

    <Fact>
    Public Sub DeletingASubpageRenumbersTheRestAndSelectsANeighbour()
        Dim W As Win = Open()
        Sql("INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum, SourceFile) VALUES ('Nova', 'Den', 100, 3, 'P100C.pg');" &
            "INSERT INTO Pole VALUES ('Nova', 100, 2, 'Spodek'); INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID) VALUES ('Nova', 'Den', 100, 2, 'Spodek')")
        Dim T As TreeView = Tree(W)
        SelectPage(W, "Magazín 1", "100", "100B")
        Key(T, Keys.Delete)
        Assert.Equal({"1|P100A.pg", "2|P100C.pg"}, Rows("SELECT PageSubNum, SourceFile FROM Pages WHERE SCH_ID = 'Den' AND PageNum = 100 ORDER BY PageSubNum"))
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Defs WHERE FI_ID = 'Spodek'"))
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Pole WHERE FI_ID = 'Spodek'"))
        Assert.True(File.Exists(Path.Combine(ControlDir, "pg_P100_Den_Nova.ctrl")))
        Assert.Equal("100B", T.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub DeletingAPageKeepsTheFieldsThatAnotherSchemaHolds()
        ' After page 101 is deleted, the selection falls back to 100.
        Dim W As Win = Open()
        Dim T As TreeView = Tree(W)
        SelectPage(W, "Magazín 1", "101")
        Key(T, Keys.Delete)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Pages WHERE PageNum = 101"))
        Assert.Equal("100", T.SelectedNode.Text)
        ' Page 100 subpage 1 stands in schema Noc too: its fields stay.
        SelectPage(W, "Magazín 1", "100", "100A")
        Key(T, Keys.Delete)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Defs WHERE SCH_ID = 'Den'"))
        Assert.Equal(2, Sql("SELECT COUNT(*) FROM Pole"))
    End Sub

    <Fact>
    Public Sub DeletingAWholePageRemovesTheFieldsOfAllItsSubpagesAndSelectsTheNearestPage()
        Dim W As Win = Open()
        Sql("INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum) VALUES ('Nova', 'Den', 151, 1); INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum) VALUES ('Nova', 'Den', 152, 1);" &
            "INSERT INTO Pages (TV_ID, SCH_ID, PageNum, PageSubNum) VALUES ('Nova', 'Den', 152, 2); INSERT INTO Pole VALUES ('Nova', 152, 1, 'Horni'); INSERT INTO Pole VALUES ('Nova', 152, 2, 'Dolni')")
        SelectPage(W, "Magazín 1", "152")
        Key(Tree(W), Keys.Delete)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Pages WHERE PageNum = 152"))
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Pole WHERE PageNum = 152"))
        Assert.Equal("151", Tree(W).SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub PageRangeIsDeletedFromTheSchemaAfterTheQuestion()
        Dim W As Win = Open()
        SelectPage(W, "Magazín 1", "101")
        W.TCR.SelectedTab = W.TP_Remove
        Assert.Equal("Den", W.RM_Schema.Text)
        For Each Range As String() In {New String() {"99", "150"}, New String() {"150", "120"}, New String() {"100", "900"}}
            W.RM_From.Text = Range(0) : W.RM_To.Text = Range(1)
            Assert.False(W.RM_Button.Enabled, String.Join("-", Range))
        Next
        W.RM_From.Text = "100" : W.RM_To.Text = "101"
        Assert.True(W.RM_Button.Enabled)
        Answer("No")
        W.RM_Button.PerformClick()
        Assert.Equal(5, Sql("SELECT COUNT(*) FROM Pages"))
        ' In the schema chosen, not the one of the tree, with the pages' definitions.
        Sql("INSERT INTO Defs (TV_ID, SCH_ID, PageNum, PageSubNum, FI_ID) VALUES ('Nova', 'Noc', 100, 1, 'Reklama')")
        W.RM_Schema.SelectedItem = "Noc"
        W.RM_To.Text = "100"
        Answer("Yes")
        W.RM_Button.PerformClick()
        Assert.Equal({"Den|100", "Den|100", "Den|101", "Den|300"}, Rows("SELECT SCH_ID, PageNum FROM Pages ORDER BY PageNum"))
        Assert.Equal({"Den"}, Rows("SELECT SCH_ID FROM Defs"))
    End Sub
End Class
