' Builds the insertion timeline views of the form. Depending on the selected tab of TCVKR, it
' reloads a sub-view, rebuilds a checked list of distinct FI_ID values from Defs while keeping
' earlier checks, or fills PV_Main with a grid of time intervals against the checked columns of
' PV_Filter2. For the grid, FI_CreateMap turns each checked column into a time-ordered SortedList
' of TField entries read from the Plan, Pages, Defs and Vazby tables, and as a side effect it sets
' the form fields Defs, Fields and MaxD. VKR_Reload must call FI_CreateMap before its own walk,
' because that walk stops at MaxD. Both walks step through the day slots in PV_Times in the same
' way, so their boundaries line up.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Web.Mail
Imports System.Security.Cryptography

Partial Public Class Win
    Inherits System.Windows.Forms.Form




        ''' <summary>
        ''' Dispatches on the selected tab of TCVKR. Only the IV, PVS and PV_Main branches do their
        ''' own work here; the first two rebuild a filter tree and the last rebuilds the PV_Main
        ''' grid.
        ''' </summary>
        Private Sub VKR_Reload()
            If TCVKR.SelectedTab Is VKR_Periods Then
                Call VKRPe_Reload()
            ElseIf TCVKR.SelectedTab Is VKR_Preview Then
                Call VKP_Reload()
                Call VKP_Refresh()
            ElseIf TCVKR.SelectedTab Is VKR_IV Then
                ' Holds the texts of the nodes that were checked before the tree is cleared, so
                ' the checks can be restored on the new nodes by name.
                Dim oldFIs As New SortedList

                Dim I As Integer

                For I = 0 To DV_Filter.Nodes.Count - 1
                    If DV_Filter.Nodes(I).Checked Then
                        ' Checked nodes before DV_Predel get a key with no prefix, and later ones
                        ' get a leading "|". Only "|" keys are matched when the list is rebuilt;
                        ' DV_Predel stays 0, so every check carries over. SortedList.Add throws on
                        ' a duplicate key.
                        oldFIs.Add(IIf(I < DV_Predel, "", "|") & DV_Filter.Nodes(I).Text, Nothing)
                    End If
                Next

                ' Suspends redrawing while all nodes are removed and re-added; EndUpdate below
                ' releases it.
                DV_Filter.BeginUpdate()

                DV_Filter.Nodes.Clear()
                I = 0
                Dim CN As SqlConnection
                Try
                    CN = New SqlConnection(Win.CONstr)
                    CN.Open()

                    ' GROUP BY makes the FI_ID values distinct, so no two nodes share a text and
                    ' the keys added to oldFIs on the next reload cannot collide.
                    Dim CMD1 As New SqlCommand("SELECT FI_ID FROM Defs GROUP BY FI_ID ORDER BY FI_ID", CN)

                    Dim DR1 As SqlDataReader

                    DR1 = CMD1.ExecuteReader()
                    ' The inner Try handles failures while reading, so the reader is closed before
                    ' the connection. On any error the tree keeps only the nodes read so far, and
                    ' the error goes to SaveLog.
                    Try
                        While DR1.Read()
                            Dim TN As New TreeNode(DR1("FI_ID"))
                            DV_Filter.Nodes.Add(TN)

                            If oldFIs.Contains("|" & DR1("FI_ID")) Then
                                TN.Checked = True
                            End If

                            I = I + 1
                        End While
                    Catch ex As Exception
                        Call SaveLog("", ex)
                    Finally
                        DR1.Close()
                    End Try
                Catch ex As Exception
                    Call SaveLog("", ex)
                Finally
                    CN.Close()
                End Try
                DV_Filter.EndUpdate()

                ' Only the IV branch reloads its list after the filter is rebuilt.
                Call DV_Reload()

            ElseIf TCVKR.SelectedTab Is VKR_PVS Then
                ' Same rebuild as the IV branch, applied to PV_Filter1 with PV_Predel as the split
                ' point; no list reload follows it.
                Dim oldFIs As New SortedList
                Dim I As Integer

                For I = 0 To PV_Filter1.Nodes.Count - 1
                    If PV_Filter1.Nodes(I).Checked Then
                        oldFIs.Add(IIf(I < PV_Predel, "", "|") & PV_Filter1.Nodes(I).Text, Nothing)
                    End If
                Next

                PV_Filter1.BeginUpdate()
                PV_Filter1.Nodes.Clear()
                I = 0
                Dim CN As SqlConnection
                Try
                    CN = New SqlConnection(Win.CONstr)
                    CN.Open()

                    Dim CMD1 As New SqlCommand("SELECT FI_ID FROM Defs GROUP BY FI_ID ORDER BY FI_ID", CN)
                    Dim DR1 As SqlDataReader
                    DR1 = CMD1.ExecuteReader()
                    Try
                        While DR1.Read()
                            Dim TN As New TreeNode(DR1("FI_ID"))
                            PV_Filter1.Nodes.Add(TN)

                            If oldFIs.Contains("|" & DR1("FI_ID")) Then
                                TN.Checked = True
                            End If

                            I = I + 1
                        End While
                    Catch ex As Exception
                        Call SaveLog("", ex)
                    Finally
                        DR1.Close()
                    End Try
                Catch ex As Exception
                    Call SaveLog("", ex)
                Finally
                    CN.Close()
                End Try
                PV_Filter1.EndUpdate()

            ElseIf TCVKR.SelectedTab Is VKR_PV_Main Then
                ' Each checked row of PV_Filter2 becomes one key made of its three sub-item texts
                ' joined by "|". Because SortedList orders its keys, the grid columns appear in
                ' key order, not in the order they were checked.
                Columns = New SortedList

                Dim I As Integer

                For I = 0 To PV_Filter2.CheckedItems.Count - 1
                    Columns.Add( _
                                PV_Filter2.CheckedItems(I).SubItems(0).Text & "|" & _
                                PV_Filter2.CheckedItems(I).SubItems(1).Text & "|" & _
                                PV_Filter2.CheckedItems(I).SubItems(2).Text, _
                                Nothing)
                Next

                ' MAPs is indexed in the same order as Columns.Keys, so MAPs(J) belongs to grid
                ' column J + 1.
                ReDim MAPs(0 To Columns.Keys.Count - 1)

                Dim CK As String
                Dim Toks() As String
                Dim J As Integer

                J = 0
                For Each CK In Columns.Keys
                    Toks = CK.Split("|")
                    Debug.WriteLine("Main >> " & CK)
                    ' The middle token gives the page: its first three characters are the page
                    ' number, and the fourth letter becomes a 1-based sub-page through Asc minus
                    ' 64. For example, "100B" gives page 100 and sub-page 2.
                    MAPs(J) = FI_CreateMap(Toks(0), Val(Toks(1).Substring(0, 3)), Asc(Toks(1).Chars(3)) - 64, Toks(2))
                    Debug.WriteLine("--------")

                    J += 1
                Next

                Debug.WriteLine("Generate plan")

                ' One cursor per map, holding the key of the map entry being looked at. It starts
                ' at 0 because FI_CreateMap numbers its entries from 0. It is Long to match the
                ' Int64 keys used there.
                Dim CRs() As Long
                ReDim CRs(0 To J - 1)

                For I = 0 To J - 1
                    CRs(I) = 0
                Next

                Dim RL_First As Boolean = False
                Dim RefLine(0 To 2) As Boolean
                Dim RefToks(0 To 2) As String
                Dim RF_True As Boolean = False

                For Each CK In Columns.Keys
                    Toks = CK.Split("|")

                    If Not RL_First Then
                        For I = 0 To 2
                            RefToks(I) = Toks(I)
                            RefLine(I) = True
                        Next
                        RL_First = True
                    Else
                        RF_True = False
                        For I = 0 To 2
                            If Toks(I) <> RefToks(I) Then
                                RefLine(I) = False
                            End If
                            RF_True = RF_True Or RefLine(I)
                        Next

                        ' A part can only turn from True to False, so once none is True the
                        ' remaining keys cannot change the result.
                        If RF_True = False Then Exit For
                    End If
                Next

                PV_Main.BeginUpdate()
                PV_Main.Items.Clear()
                PV_Main.Columns.Clear()

                PV_Main.Columns.Add("Interval", 100, HorizontalAlignment.Left)

                Dim CW As String
                ' Headers show only the parts that differ between columns, last part first. For
                ' example, "TV1|100A|F1" and "TV2|101B|F1" give headers "100A|TV1" and "101B|TV2".
                ' With a single column every part matches, so its header is empty.
                For Each CK In Columns.Keys
                    Toks = CK.Split("|")

                    CW = ""
                    For I = 2 To 0 Step -1
                        If RefLine(I) = False Then
                            If CW <> "" Then CW = CW & "|"
                            CW = CW & Toks(I)
                        End If
                    Next
                    PV_Main.Columns.Add(CW, 180, HorizontalAlignment.Center)
                Next

                ' The array size is the upper bound, so L has one more slot than there are
                ' columns. Slot 0 holds the interval text and slots 1 to n hold the column cells,
                ' which start empty on every row.
                Dim L As String() = New String(Columns.Keys.Count) {}

                Dim BaseD As DateTime
                Dim D1 As DateTime
                Dim D2 As DateTime

                For I = 0 To Columns.Keys.Count
                    L(I) = ""
                Next

                ' Parse gives today's date at the first slot time, and its time of day is put on
                ' PV_TMf's date. For example, slot 6:00 with PV_TMf on the 15th gives 6:00 on the
                ' 15th.
                BaseD = DateTime.Parse(PV_Times.Items(0))
                ' D1 is the start of the current row. D2 becomes the row end.
                D1 = PV_TMf.Value.Date.Add(BaseD.TimeOfDay)
                D2 = D1


                Dim RD As DateTime
                Dim DayBack As Boolean
                Dim TI As Integer

                Dim CL As ListViewItem

                TI = 0
                DayBack = False

                Dim FirstOnDay As New Boolean

                ' When the first slot is 0:00, D1 already sits on it, so the walk starts at the
                ' second slot. If 0:00 is the only slot, the walk starts at the same slot on the
                ' next day.
                If PV_Times.Items(0) = "0:00" Then
                    TI = TI + 1
                    If PV_Times.Items.Count = 1 Then
                        DayBack = True
                        TI = 0
                    End If
                End If

                Dim F As TField

                Do
                    ' Moves D2 to midnight of its own day, then to the next day when the slot list
                    ' has wrapped, then to the time of slot TI. RD keeps this slot boundary.
                    D2 = D2.AddHours(-D2.Hour)
                    D2 = D2.AddMinutes(-D2.Minute)

                    If DayBack Then D2 = D2.AddDays(1)

                    RD = DateTime.Parse(PV_Times.Items(TI))
                    D2 = D2.AddHours(RD.Hour)
                    D2 = D2.AddMinutes(RD.Minute)

                    RD = D2

                    ' Adds no row when the slot boundary equals D1. This happens on the first pass
                    ' when the first slot is not 0:00, and in that case the pass only advances TI.
                    If D1.CompareTo(D2) < 0 Then
                        L(0) = Format(D1, "d/M/yy H:mm")
                        CL = New ListViewItem(L)

                        ' Moves each cursor past the map entries that end at or before D1. Map
                        ' entries are in time order, so each cursor only moves forward, and each
                        ' map is read once over the whole walk.
                        For I = 0 To J - 1
                            Do
                                If MAPs(I).Contains(CRs(I)) Then
                                    F = MAPs(I).Item(CRs(I))
                                    If D1.CompareTo(F.D2) >= 0 Then
                                        CRs(I) += 1
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                            Loop
                        Next

                        ' Lets each cell keep its own back color instead of taking the row's
                        ' style.
                        CL.UseItemStyleForSubItems = False
                        For I = 0 To J - 1
                            If MAPs(I).Contains(CRs(I)) Then
                                F = MAPs(I).Item(CRs(I))
                                ' If the current entry covers D1, it fills the cell, and the row
                                ' is cut at the entry's end. If the entry starts later but before
                                ' D2, the row is cut at the entry's start. For example, a
                                ' 6:00–18:00 slot with an entry from 10:00 to 14:00 gives rows
                                ' 6:00–10:00 (empty), 10:00–14:00 (filled) and 14:00–18:00.
                                If D1.CompareTo(F.D1) >= 0 And D1.CompareTo(F.D2) < 0 Then
                                    ' FI_CreateMap sets ID to -1 when no defined run in Defs
                                    ' covers the entry.
                                    If F.ID = -1 Then
                                        CL.SubItems(I + 1).Text = "Nedefinované pole"
                                        CL.SubItems(I + 1).BackColor = Color.Salmon
                                    Else
                                        CL.SubItems(I + 1).Text = F.CO & " | " & F.PR
                                        CL.SubItems(I + 1).BackColor = Color.LightCyan
                                    End If
                                    If D2.CompareTo(F.D2) > 0 Then D2 = F.D2
                                ElseIf D1.CompareTo(F.D1) < 0 And D2.CompareTo(F.D1) > 0 Then
                                    D2 = F.D1
                                End If
                            End If
                        Next

                        PV_Main.Items.Add(CL)
                    End If

                    D1 = D2
                    ' TI moves on only when the row reached the slot boundary. A row cut short by
                    ' a map entry leaves TI unchanged, so the next pass works out the same
                    ' boundary again. After the last slot, TI wraps to 0 and the next boundary is
                    ' on the following day.
                    If D2.CompareTo(RD) = 0 Then
                        TI = TI + 1
                        If TI >= PV_Times.Items.Count() Then
                            TI = 0
                            DayBack = True
                        Else
                            DayBack = False
                        End If
                    End If

                Loop While D2.CompareTo(MaxD) < 0
                PV_Main.EndUpdate()
            End If
        End Sub

#Region " Funkce pro vytvoreni komparacni mapy "
        ''' <summary>
        ''' Builds the time map for one column: one TV_ID, page, sub-page and FI_ID. It returns
        ''' TField entries keyed 0, 1, 2… in time order, each holding CO, PR, ID and its start and
        ''' end. It also replaces Me.Defs and Me.Fields and sets MaxD.
        ''' </summary>
        Private Function FI_CreateMap(ByVal TV_ID As String, ByVal PGnum As Integer, ByVal PGsub As Integer, ByVal FI_ID As String) As SortedList
            Dim CN As SqlConnection
            Dim I As Int64
            Dim PGexists As Integer
            Dim DEFexists As Integer
            Dim SCH As SortedList = New SortedList
            Dim VAZ As SortedList = New SortedList

            ' The walks below and the grid walk in VKR_Reload all stop at this bound, so the last
            ' day shown is the whole day of PV_TMt.
            MaxD = PV_TMt.Value.AddDays(1)

            Try
                CN = New SqlConnection(Win.CONstr)
                CN.Open()

                'Naplneni rozsireneho seznamu PLANu pro danou TV_ID
                Dim CMD1 As New SqlCommand("SELECT SCH_ID as SCH, DateFrom AS D1, DateTo AS D2, TimeFrom AS P1, TimeTo AS P2, Days AS DW FROM [Plan] " & _
                                           "WHERE (TV_ID = @TV_ID) " & _
                                           "ORDER BY DateFrom DESC,DateTo,Days DESC,TimeFrom DESC,TimeTo", CN)
                CMD1.Parameters.AddWithValue("@TV_ID", TV_ID)
                Dim DR1 As SqlDataReader

                DR1 = CMD1.ExecuteReader()
                Try
                    I = 0
                    Dim S As TFieldDefS
                    While DR1.Read()
                        S = New TFieldDefS
                        With S
                            .SCH = DR1("SCH")
                            .D1 = DR1("D1")
                            .D2 = DR1("D2")
                            .P1 = DR1("P1")
                            .P2 = DR1("P2")
                            .DW = DR1("DW")

                            Debug.WriteLine("Plan >> " & .SCH & "|" & _
                                                         Format(.D1, "yyyy-MM-dd") & "|" & _
                                                         Format(.D2, "yyyy-MM-dd") & "|" & _
                                                         .P1.ToString & "|" & _
                                                         .P2.ToString & "|" & _
                                                         .DW.ToString)
                        End With

                        ' Plans are numbered from 0 in query order: newest DateFrom first, then by
                        ' DateTo, Days, TimeFrom and TimeTo. That order decides which plan wins
                        ' when several apply.
                        SCH.Add(I, S)
                        I += 1
                    End While
                Catch ex As Exception
                    Call SaveLog("", ex)
                Finally
                    CN.Close()
                End Try
            Catch ex As Exception
                Call SaveLog("", ex)
            Finally
                CN.Close()
            End Try

            'Formatovani rozsirenych seznamu pro SCHemata (vsechny najednou, protoze FI_FieldPresent) na vstup zadaptovan
            I = 0
            ' For each plan, it checks first whether the plan has the page at all, and then
            ' whether it defines this sub-page and FI_ID. Each check opens its own connection.
            For Each SchL As Int64 In SCH.Keys
                Try
                    CN = New SqlConnection(Win.CONstr)
                    CN.Open()

                    Dim CMD1 As New SqlCommand("SELECT COUNT(*) FROM Pages " & _
                                               "WHERE (TV_ID = @TV_ID) AND " & _
                                               "(SCH_ID = @SCH_ID) AND " & _
                                               "(PageNum = " & PGnum.ToString & ")", CN)
                    CMD1.Parameters.AddWithValue("@TV_ID", TV_ID)
                    CMD1.Parameters.AddWithValue("@SCH_ID", DirectCast(SCH.Item(SchL), TFieldDefS).SCH)

                    PGexists = CMD1.ExecuteScalar()
                Catch ex As Exception
                    Call SaveLog("", ex)
                Finally
                    CN.Close()
                End Try


                ' Plans without the page are left out of VAZ. Plans that have the page but no
                ' matching definition are kept with Empty set, so they still cover their time but
                ' open no defined run.
                If PGexists > 0 Then
                    Try
                        CN = New SqlConnection(Win.CONstr)
                        CN.Open()

                        Dim CMD2 As New SqlCommand( _
                                        "SELECT COUNT(*) FROM Defs " & _
                                        "LEFT OUTER JOIN Pages ON (Defs.TV_ID = Pages.TV_ID) AND (Defs.SCH_ID = Pages.SCH_ID) AND (Defs.PageNum = Pages.PageNum) AND (Defs.PageSubNum = Pages.PageSubNum) " & _
                                        "WHERE (Defs.TV_ID = @TV_ID) AND (Defs.SCH_ID = @SCH_ID) AND (Defs.PageNum = " & PGnum.ToString & ") AND (Defs.PageSubNum = " & PGsub.ToString & ") AND (Defs.FI_ID = @FI_ID)", CN)
                        CMD2.Parameters.AddWithValue("@TV_ID", TV_ID)
                        CMD2.Parameters.AddWithValue("@SCH_ID", DirectCast(SCH.Item(SchL), TFieldDefS).SCH)
                        CMD2.Parameters.AddWithValue("@FI_ID", FI_ID)
                        DEFexists = CMD2.ExecuteScalar()
                    Catch ex As Exception
                        Call SaveLog("", ex)
                    Finally
                        CN.Close()
                    End Try


                    Dim F As New TFieldDef
                    With DirectCast(SCH.Item(SchL), TFieldDefS)
                        F.Empty = DEFexists = 0
                        F.D1 = .D1
                        F.D2 = .D2
                        F.P1 = .P1
                        F.P2 = .P2
                        F.DW = .DW
                        Debug.WriteLine("Defs >> " & .SCH & " >> " & _
                                                     Format(.D1, "yyyy-MM-dd") & "|" & _
                                                     Format(.D2, "yyyy-MM-dd") & "|" & _
                                                     .P1.ToString & "|" & _
                                                     .P2.ToString & "|" & _
                                                     .DW.ToString & "|" & _
                                                     IIf(DEFexists = 0, "Prazdny", "Definovan"))
                    End With

                    ' VAZ keys are consecutive from 0 in the same plan order, so the search below
                    ' can stop at the first missing key.
                    VAZ.Add(I, F)
                    I += 1
                End If
            Next

            '-----------------------------------------------------------------------------
            'Vytvoreni seznamu start - end dategroup v pomerovaci mape

            Dim F1 As Boolean = False
            Dim D1 As Date = PV_TMf.Value
            Dim D2 As Date
            Dim DI As Date = D1
            Dim DD As Date = D1

            Dim K As Int64

            I = 0
            K = 0
            ' Me.Defs collects merged runs of time in which the winning plan defines the field. DI
            ' and DD are the start and end of the run being built.
            Me.Defs = New SortedList
            Do While D1.CompareTo(MaxD) < 0
                I = 0
                ' D2 restarts at MaxD on every pass, and the search sets it to a boundary after D1.
                ' D1 moves to whatever D2 holds after the search, so the loop advances.
                D2 = MaxD
                ' The first plan in VAZ order for which FI_PresentDef returns True decides the
                ' segment from D1 to D2.
                Do While VAZ.Contains(I)
                    If FI_PresentDef(VAZ, I, D1, D2) Then
                        Exit Do
                    End If
                    I += 1
                Loop

                If VAZ.Contains(I) Then
                    With DirectCast(VAZ.Item(I), Win.TFieldDef)
                        ' Segments of an empty plan neither extend nor store a run, so they leave
                        ' a gap between runs.
                        If Not .Empty Then
                            ' A segment that starts where the current run ends extends the run.
                            ' Otherwise, a run that is not empty is stored, and a new run starts
                            ' at this segment. For example, defined from a to b, empty from b to
                            ' c, and defined from c to d gives the runs a–b and c–d.
                            If DD.CompareTo(D1) = 0 Then
                                DD = D2
                            Else
                                If DD.CompareTo(DI) <> 0 Then
                                    Dim D As New TDef
                                    With D
                                        .D1 = DI
                                        .D2 = DD
                                    End With
                                    Me.Defs.Add(K, D)
                                    K += 1

                                    DI = D1
                                    DD = D2
                                Else
                                    DI = D1
                                    DD = D2
                                End If
                            End If
                        End If
                    End With
                Else
                    ' No plan covers D1: on to the next boundary of any plan, or at most to midnight.
                    D2 = FI_FindNextDef(VAZ, D1, DateMIN(D2, D1.Date.AddDays(1)))
                End If

                D1 = D2
            Loop
            ' Stores the last open run, cut at MaxD.
            If DD.CompareTo(DI) <> 0 Then
                Dim D As New TDef
                With D
                    .D1 = DI
                    .D2 = Me.DateMIN(DD, MaxD)
                End With
                Me.Defs.Add(K, D)
                K += 1
            End If
            '-----------------------------------------------------------------------------
            Me.Fields = New SortedList
            Try
                CN = New SqlConnection(Win.CONstr)
                CN.Open()


                ' Loads the bindings for this column into Me.Fields. They are numbered from 0 in
                ' the same date and day order used for plans, so the first match found below is
                ' the winning binding.
                Dim CMD2 As New SqlCommand("SELECT CO_ID AS CO, PR_ID AS PR, DateFrom AS D1, DateTo AS D2, TimeFrom AS P1, TimeTo AS P2, Days AS DW, ID FROM Vazby " & _
                                            "WHERE (TV_ID = @TV_ID) AND " & _
                                                "(PageNum = " & PGnum.ToString & ") AND " & _
                                                "(PageSubNum = " & PGsub.ToString & ") AND " & _
                                                "(FI_ID = @FI_ID)" & _
                                            "ORDER BY DateFrom DESC,DateTo,Days DESC,TimeFrom DESC,TimeTo", CN)
                CMD2.Parameters.AddWithValue("@TV_ID", TV_ID)
                CMD2.Parameters.AddWithValue("@FI_ID", FI_ID)

                Dim DR1 As SqlDataReader

                DR1 = CMD2.ExecuteReader()
                Try
                    K = 0
                    Dim S As TFieldSrc
                    While DR1.Read()
                        S = New TFieldSrc
                        With S
                            .D1 = DR1("D1")
                            .D2 = DR1("D2")
                            .P1 = DR1("P1")
                            .P2 = DR1("P2")
                            .DW = DR1("DW")

                            .CO = DR1("CO")
                            .PR = DR1("PR")

                            .ID = DR1("ID")


                            Debug.WriteLine("VKsrc>> " & Format(.D1, "yyyy-MM-dd") & " | " & _
                                                         Format(.D2, "yyyy-MM-dd") & " | " & _
                                                         .P1.ToString & " | " & _
                                                         .P2.ToString & " | " & _
                                                         .DW.ToString & " | " & _
                                                         .CO & " | " & _
                                                         .PR & " | " & _
                                                         .ID.ToString)

                        End With

                        Me.Fields.Add(K, S)
                        K += 1
                    End While
                Catch ex As Exception
                    Call SaveLog("", ex)
                Finally
                    CN.Close()
                End Try
            Catch ex As Exception
                Call SaveLog("", ex)
            Finally
                CN.Close()
            End Try
            'VSechny body na ose T

            Dim TbpD As SortedList = New SortedList
            Dim Tk As Integer

            Dim Tf As Boolean = False
            D1 = PV_TMf.Value
            Dim PB As Date = DateTime.Parse(PV_Times.Items(0))

            ' Starts at the first slot time on PV_TMf's date, the same as in VKR_Reload. Entries
            ' are cut at the same slot boundaries, so they never cross a grid row's slot.
            D1 = D1.Date.AddHours(PB.Hour).AddMinutes(PB.Minute)

            D2 = D1


            Tk = 0
            K = 0

            If PV_Times.Items(0) = "0:00" Then
                Tk = Tk + 1
                If PV_Times.Items.Count = 1 Then
                    Tf = True
                    Tk = 0
                End If
            End If

            Dim V As TField
            Dim R As TFieldSrc
            Dim J As Int64


            Do
                D2 = D2.AddHours(-D2.Hour).AddMinutes(-D2.Minute)
                If Tf Then D2 = D2.AddDays(1)
                PB = DateTime.Parse(PV_Times.Items(Tk))
                D2 = D2.AddHours(PB.Hour).AddMinutes(PB.Minute)
                PB = D2

                If D1.CompareTo(D2) < 0 Then

                    I = 0
                    ' The first binding for which FI_PresentField returns True gives the CO and PR
                    ' for the interval that starts at D1.
                    Do While Fields.Contains(I)
                        If FI_PresentField(Fields, I, D1, D2) Then
                            Exit Do
                        End If
                        I += 1
                    Loop

                    If Fields.Contains(I) Then
                        V = New TField
                        With V
                            R = DirectCast(Fields.Item(I), TFieldSrc)

                            .CO = R.CO
                            .PR = R.PR
                            .D1 = D1
                            .ID = R.ID

                            J = 0
                            ' Checks whether any stored Defs run covers D1. If none does, the
                            ' entry keeps its binding but gets ID -1, which the grid shows as an
                            ' undefined field.
                            Do While Defs.Contains(J)
                                If FI_PresentD(Defs, J, D1, D2) Then
                                    Exit Do
                                End If
                                J = J + 1
                            Loop
                            If Not Defs.Contains(J) Then
                                .ID = -1
                            End If
                            ' The entry ends at the next Defs boundary found after D1, but never
                            ' after the end of the current slot (PB). This keeps each entry within
                            ' one slot and within one defined or undefined stretch.
                            D2 = FI_FindNextD(Defs, D1, D2, 10000000)
                            If D2.CompareTo(PB) > 0 Then D2 = PB

                            .D2 = D2

                            ' Keys increase by one in time order, which the forward-only cursors
                            ' in VKR_Reload depend on.
                            TbpD.Add(K, V)
                            Debug.WriteLine("VK   >> " & Format(.D1, "yyyy-MM-dd HH:mm") & " | " & _
                                                         Format(.D2, "yyyy-MM-dd HH:mm") & " | " & _
                                                         .CO & " | " & _
                                                         .PR & " | " & _
                                                         .ID.ToString)
                            K += 1

                        End With
                    Else
                        ' With no binding at D1, the walk jumps to the next binding boundary and
                        ' adds no entry, so the map has gaps where nothing is bound.
                        D2 = FI_FindNextField(Fields, D1, D2, 10000000)
                    End If

                End If

                D1 = D2

                ' The slot index moves on only when the slot end is reached, and it wraps to the
                ' next day after the last slot, as in VKR_Reload.
                If D2.CompareTo(PB) = 0 Then
                    Tk = Tk + 1
                    If Tk >= PV_Times.Items.Count Then
                        Tk = 0
                        Tf = True
                    Else
                        Tf = False
                    End If
                End If

            Loop While D2.CompareTo(MaxD) < 0
            ' Returns the entries in time order. Each is cut at slot, binding and definition
            ' boundaries, and there are gaps where no binding applies.
            Return TbpD

        End Function
#End Region

End Class
