' Decides which time-windowed entries in a SortedList cover a given moment and when that answer
' next changes, and drives a schedule preview grid and a small page editor. The FI_Present*
' functions test one entry against the moment I1. Through ByRef I2 they shrink the end of the
' current slice to the next boundary, which the matching FI_FindNext* scan finds among lower-keyed
' entries; EXPT is the shared step that pulls a candidate boundary in. Mouse movement over PV_Main
' stores the hovered row and column in PVMY and PVMX, and a double-click uses them to insert or
' blank rows in the Vazby table. The page editor keeps colour choices in VKP_FC and VKP_BC,
' rebuilds a 40-column byte grid in VKP_Refresh and lets a timer alternate its two rendered
' images.
Imports System.Data.SqlClient
Imports System.Math

Partial Class Win
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    '/ ******************************************************************* \

    Private Function FI_PresentD(ByRef Defs As SortedList, ByVal IDp As Long, ByVal I1 As Date, ByRef I2 As Date) As Boolean
        ' Reports whether entry IDp covers I1 within its half-open range [D1, D2). On a hit, I2 is
        ' pulled in to D2 so the slice ends where the entry ends. If I1 is outside but I2 falls
        ' inside the entry, I2 is cut back to D1 so the slice stops where the entry begins.
        Dim D As TDef = Defs.Item(IDp)
        If D.D1 <= I1 And I1 < D.D2 Then 'from I1
            ' DateMIN keeps the earliest of the three, so I2 can only move earlier here; MaxD is
            ' an extra ceiling.
            I2 = DateMIN(New Date() {I2, D.D2, MaxD})
            Return True
        ElseIf D.D1 < I2 And I2 < D.D2 Then '<= I2
            I2 = DateMIN(New Date() {I2, D.D1, MaxD})
            Return False
        Else
            Return False
        End If
    End Function
    Private Function FI_PresentDef(ByRef Defs As SortedList, ByVal IDp As Long, ByVal I1 As Date, ByRef I2 As Date) As Boolean
        Dim D1, D2, D1b, D2b As Date
        Dim TwoRanges As Boolean = False
        ' P1 and P2 are minutes from midnight, and DW picks one weekday or, when 0, every day. One
        ' or two half-open windows are built around I1's day; on a hit, I2 becomes the next
        ' boundary among entries keyed below IDp.
        Dim D As TFieldDef = Defs.Item(IDp)
        Dim dw As Integer = I1.DayOfWeek
        ' .NET numbers Sunday 0; remapping it to 7 gives Monday..Sunday as 1..7 and leaves 0 free
        ' to mean any day.
        If dw = 0 Then dw = 7 'SU
        If D.DW = 0 Then
            If D.P1 = 0 And D.P2 = 1440 Then ' Ujisteno ze CO_PR JE definova na cely rozsah !!!
                D1 = D.D1
                ' D2 is a date, so adding one day turns the inclusive last day into an exclusive
                ' midnight bound.
                D2 = D.D2.AddDays(1)
            Else ' (rozsah danych dni v danem MASTERU)
                ' Subtracting the hours and minutes moves I1 back to the start of its day (seconds
                ' are kept); the minute offsets are added to this base.
                D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                If D.P1 < D.P2 Then
                    D2 = D1.AddMinutes(D.P2)
                    D1 = D1.AddMinutes(D.P1)
                Else
                    D2 = D1.AddMinutes(D.P2)
                    D1 = D1.AddMinutes(D.P1).AddDays(-1)
                    D2b = D2.AddDays(1)
                    D1b = D1.AddDays(1)
                    TwoRanges = True
                End If
            End If
        Else
            If D.DW = dw Then ' (den v master-rozsahu)
                ' On the matching weekday two windows are tested: from midnight up to P2, and from
                ' P1 up to the next midnight.
                D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                D2 = D1.AddMinutes(D.P2)
                D1b = D1.AddMinutes(D.P1)
                D2b = D1.AddDays(1)
                TwoRanges = True
            Else
                ' The entry does not apply today, so only the slice end is tightened, scanning all
                ' entries without the IDp limit.
                I2 = FI_FindNextDef(Defs, I1, I2)
                Return False
            End If
        End If

        If D1 <= I1 And I1 < D2 Then
            ' The scan is limited to keys 0..IDp-1, so only lower-keyed entries can end this slice
            ' earlier than D2.
            I2 = FI_FindNextDef(Defs, I1, D2, IDp)
            Return True
        ElseIf TwoRanges Then
            If D1b <= I1 And I1 < D2b Then
                I2 = FI_FindNextDef(Defs, I1, D2b, IDp)
                Return True
            End If
        End If
        Return False
    End Function
    Private Function FI_PresentField(ByRef Fields As SortedList, ByVal IDp As Long, ByVal I1 As Date, ByRef I2 As Date) As Boolean
        Dim D1, D2, D1b, D2b As DateTime
        Dim TwoRanges As Boolean = False
        ' Works like FI_PresentDef on TFieldSrc entries, plus one check: a partial-day window only
        ' counts while I1's day lies within D.D1..D.D2 inclusive.
        Dim D As TFieldSrc = Fields.Item(IDp)
        Dim dw As Integer = I1.DayOfWeek
        If dw = 0 Then dw = 7 'SU
        If D.DW = 0 Then
            If D.P1 = 0 And D.P2 = 1440 Then ' Ujisteno ze CO_PR JE definova na cely rozsah !!!
                D1 = D.D1
                D2 = D.D2.AddDays(1)
            Else ' (rozsah danych dni v danem MASTERU)
                D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                ' Outside the entry's date span the entry is absent, and I2 is left as it was.
                If D1 < D.D1 Or D1 >= D.D2.AddDays(1) Then Return False
                If D.P1 < D.P2 Then
                    D2 = D1.AddMinutes(D.P2)
                    D1 = D1.AddMinutes(D.P1)
                Else
                    D2 = D1.AddMinutes(D.P2)
                    D1 = D1.AddMinutes(D.P1).AddDays(-1)
                    D2b = D2.AddDays(1)
                    D1b = D1.AddDays(1)
                    TwoRanges = True
                End If
            End If
        Else
            If D.DW = dw Then ' (den v master-rozsahu)
                D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                D2 = D1.AddMinutes(D.P2)
                D1b = D1.AddMinutes(D.P1)
                D2b = D1.AddDays(1)
                TwoRanges = True
            Else
                I2 = FI_FindNextField(Fields, I1, I2)
                Return False
            End If
        End If

        If D1 <= I1 And I1 < D2 Then
            I2 = FI_FindNextField(Fields, I1, D2, IDp)
            Return True
        ElseIf TwoRanges Then
            If D1b <= I1 And I1 < D2b Then
                I2 = FI_FindNextField(Fields, I1, D2b, IDp)
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub EXPT(ByRef TM As Date, ByVal I1 As Date, ByVal AD As Date)
        ' Lowers TM to AD only when AD lies strictly after I1 and strictly before TM, so repeated
        ' calls leave TM at the earliest boundary after I1.
        If TM > AD And AD > I1 Then TM = AD
    End Sub
    Private Function FI_FindNextField(ByRef Fields As SortedList, ByVal I1 As Date, Optional ByVal I2 As Date = #1/1/0001#, Optional ByVal IDp As Long = 10000000) As Date
        Dim D1 As Date
        Dim dw As Integer
        Dim Idx As Long
        Dim D As TFieldSrc
        ' Returns the earliest window edge after I1 among entries keyed 0..IDp-1, capped at I2;
        ' the sentinel 10000000 means all entries. With the default I2 (the minimum date) nothing
        ' can lower it, and every caller shown passes I2.
        Dim D_Min As Date = I2
        If IDp = 10000000 Then IDp = Fields.Count
        For Idx = 0 To IDp - 1
            ' Keys are expected to run 0, 1, 2, ... without gaps; the first missing key ends the
            ' scan with the minimum found so far.
            If Not (Fields.Contains(Idx)) Then Return D_Min
            D = Fields.Item(Idx)
            dw = I1.DayOfWeek
            If dw = 0 Then dw = 7 'SU
            If D.DW = 0 Then
                If D.P1 = 0 And D.P2 = 1440 Then ' Ujisteno ze CO_PR JE definova na cely rozsah !!!
                    ' A whole-day entry contributes its first moment and the midnight after its
                    ' last day.
                    EXPT(D_Min, I1, D.D1)
                    EXPT(D_Min, I1, D.D2.AddDays(1))
                Else ' (rozsah danych dni v danem MASTERU)
                    D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                    ' Partial-day edges count only while I1's day is inside the entry's date span,
                    ' matching FI_PresentField.
                    If D1 >= D.D1 And D1 < D.D2.AddDays(1) Then
                        If D.P1 < D.P2 Then
                            EXPT(D_Min, I1, D1.AddMinutes(D.P2))
                            EXPT(D_Min, I1, D1.AddMinutes(D.P1))
                        Else
                            ' For a midnight-crossing window, all four edges of yesterday's and
                            ' today's windows are candidates.
                            EXPT(D_Min, I1, D1.AddMinutes(D.P2))
                            EXPT(D_Min, I1, D1.AddMinutes(D.P1).AddDays(-1))
                            EXPT(D_Min, I1, D1.AddMinutes(D.P2).AddDays(1))
                            EXPT(D_Min, I1, D1.AddMinutes(D.P1))
                        End If
                    End If
                End If
            Else
                If D.DW = dw Then ' (den v master-rozsahu)
                    D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                    ' These are the edges of the two weekday windows; the day-start midnight is
                    ' never after I1, so EXPT ignores it.
                    EXPT(D_Min, I1, D1)
                    EXPT(D_Min, I1, D1.AddMinutes(D.P2))
                    EXPT(D_Min, I1, D1.AddMinutes(D.P1))
                    EXPT(D_Min, I1, D1.AddDays(1))
                End If
            End If
        Next
        Return D_Min
    End Function
    Private Function FI_FindNextDef(ByRef Defs As SortedList, ByVal I1 As Date, Optional ByVal I2 As Date = #1/1/0001#, Optional ByVal IDp As Long = 10000000) As Date
        Dim D1 As Date
        Dim dw As Integer
        Dim Idx As Long
        Dim D As TFieldDef
        ' Same scan as FI_FindNextField over TFieldDef entries, but partial-day edges are added
        ' without the date-span check, as FI_PresentDef also skips it.
        Dim D_Min As Date = I2
        If IDp = 10000000 Then IDp = Defs.Count
        For Idx = 0 To IDp - 1
            If Not (Defs.Contains(Idx)) Then Return D_Min
            D = Defs.Item(Idx)
            dw = I1.DayOfWeek
            If dw = 0 Then dw = 7 'SU
            If D.DW = 0 Then
                If D.P1 = 0 And D.P2 = 1440 Then ' Ujisteno ze CO_PR JE definova na cely rozsah !!!
                    EXPT(D_Min, I1, D.D1)
                    EXPT(D_Min, I1, D.D2.AddDays(1))
                Else ' (rozsah danych dni v danem MASTERU)
                    D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                    If D.P1 < D.P2 Then
                        EXPT(D_Min, I1, D1.AddMinutes(D.P2))
                        EXPT(D_Min, I1, D1.AddMinutes(D.P1))
                    Else
                        EXPT(D_Min, I1, D1.AddMinutes(D.P2))
                        EXPT(D_Min, I1, D1.AddMinutes(D.P1).AddDays(-1))
                        EXPT(D_Min, I1, D1.AddMinutes(D.P2).AddDays(1))
                        EXPT(D_Min, I1, D1.AddMinutes(D.P1))
                    End If
                End If
            Else
                If D.DW = dw Then ' (den v master-rozsahu)
                    D1 = I1.AddHours(-I1.Hour).AddMinutes(-I1.Minute)
                    EXPT(D_Min, I1, D1)
                    EXPT(D_Min, I1, D1.AddMinutes(D.P2))
                    EXPT(D_Min, I1, D1.AddMinutes(D.P1))
                    EXPT(D_Min, I1, D1.AddDays(1))
                End If
            End If
        Next
        Return D_Min
    End Function
    Private Function FI_FindNextD(ByRef Defs As SortedList, ByVal I1 As Date, Optional ByVal I2 As Date = #1/1/0001#, Optional ByVal IDp As Long = 10000000) As Date
        Dim Idx As Long
        Dim D As TDef
        ' Finds the earliest D1 or D2 after I1 and below I2 among TDef entries keyed 0..IDp-1;
        ' unlike the other scans, it reads keys without a Contains check.
        Dim D_Min As Date = I2
        If IDp = 10000000 Then IDp = Defs.Count
        For Idx = 0 To IDp - 1
            D = Defs.Item(Idx)
            ' When D1 is taken, D2 of the same entry is not looked at in this pass.
            If D_Min > D.D1 And D.D1 > I1 Then
                D_Min = D.D1
            ElseIf D_Min > D.D2 And D.D2 > I1 Then
                D_Min = D.D2
            ElseIf D_Min < D.D1 Then
                Exit For
            End If
        Next
        Return D_Min
    End Function
    Private Function DateMIN(ByVal ParamArray Dates() As Date) As Date
        ' With no arguments the result is 1/1/9999, and any argument after that moment is never
        ' chosen.
        Dim D_Min As Date = #1/1/9999#
        For Each D As Date In Dates
            If D < D_Min Then D_Min = D
        Next
        Return D_Min
    End Function
    Private Function DateMAX(ByVal Dates() As Date) As Date
        ' Takes a plain array rather than a ParamArray; an empty array yields the minimum date.
        Dim D_Max As Date = #1/1/0001#
        For Each D As Date In Dates
            If D > D_Max Then D_Max = D
        Next
        Return D_Max
    End Function
    '/ ******************************************************************* \

    Private Sub PV_Main_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PV_Main.MouseMove
        Dim I As Integer
        Dim x1, x2 As Integer
        Dim R As Rectangle
        ' PV_X and PV_Y feed the row and column hit tests below, whose results PVMY and PVMX are
        ' what the double-click handler reads.
        PV_X = e.X : PV_Y = e.Y
        Inf1.Text = e.X.ToString & vbCrLf & e.Y.ToString

        For I = 0 To PV_Main.Items.Count - 1
            R = PV_Main.Items(I).Bounds
            ' Edges are excluded, so a pointer exactly on a row border counts as no row.
            If R.Top < PV_Y And R.Bottom > PV_Y Then Exit For
        Next
        If I = PV_Main.Items.Count Then I = -1
        PVMY = I

        x1 = 0 : x2 = 0
        ' Columns are located by summing widths from the left. Example: widths 80 and 60 give
        ' column 1 for X = 100, since 80 < 100 < 140.
        For I = 0 To PV_Main.Columns.Count - 1
            x1 = x2
            x2 += PV_Main.Columns(I).Width
            If x1 < PV_X And x2 > PV_X Then Exit For
        Next
        If I = PV_Main.Columns.Count Then I = -1
        PVMX = I
        Inf2.Text = PVMX.ToString & vbCrLf & PVMY.ToString
    End Sub

    Private Sub PV_Main_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PV_Main.SelectedIndexChanged
        ' Clearing any selection keeps rows from showing as selected; the grid reacts only through
        ' hover and double-click.
        If PV_Main.SelectedItems.Count > 0 Then PV_Main.SelectedItems.Clear()
    End Sub

    Private Sub PV_Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PV_Main.KeyDown
    End Sub

    Private Sub PV_Main_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PV_Main.DoubleClick
        If VK_CO = "" Or VK_PR = "" Then Exit Sub
        ' The last row is excluded because the slot's end time I2 is read from the row below it.
        If PVMY = -1 Or PVMY = PV_Main.Items.Count - 1 Then Exit Sub
        If PVMX = 0 Then Exit Sub
        '- - - - - - - - - - - - - - -
        Dim I As Integer = 1
        Dim Key As String
        ' Grid column 0 holds the times, so column PVMX maps to the PVMX-th key of Columns,
        ' counting from 1.
        For Each Key In Columns.Keys
            If I = PVMX Then Exit For
            I += 1
        Next
        '- - - - - - - - - - - - - - -
        Dim S As String() = Key.Split(New Char() {"|"c})
        ' Keys have three '|'-separated parts, and the middle part is a three-digit page number
        ' followed by a letter. Example: "012B" gives PN 12 and PSN 2, since Asc("B") - 64 = 2.
        Dim TV_FI_ID As String = S(0)
        Dim FI_ID As String = S(2)
        Dim PN As Integer = Val(S(1).Substring(0, 3))
        Dim PSN As Integer = Asc(S(1).Chars(3)) - 64
        ' A slot runs from the time in this row's first cell to the time in the next row's first
        ' cell.
        Dim I1 As Date = Date.Parse(PV_Main.Items(PVMY).SubItems.Item(0).Text)
        Dim I2 As Date = Date.Parse(PV_Main.Items(PVMY + 1).SubItems.Item(0).Text)

        Dim ID As Long
        Dim F As Boolean = False
        ' MAPs uses index PVMX - 1 for the same column-0 offset. The loop looks for the stored
        ' entry whose D1 and D2 equal this slot, leaving its key in ID.
        For Each ID In MAPs(PVMX - 1).Keys
            Dim F1 As TField = MAPs(PVMX - 1).Item(ID)
            If I1 = F1.D1 And I2 = F1.D2 Then
                F = True
                Exit For
            End If
        Next

        Dim conn As SqlConnection
        Dim comm As SqlCommand
        Dim Src As New TFieldSrc
        Dim Rdr As SqlDataReader
        Try
            conn = New SqlConnection(CONstr) : conn.Open()
            ' The Vazby row with that key is read into Src, so the slot can be compared with its
            ' stored date and minute range below.
            comm = New SqlCommand("SELECT * FROM Vazby WHERE (ID = " & ID.ToString & ")", conn)
            Try
                Rdr = comm.ExecuteReader
                If Rdr.Read Then
                    Src.CO = Rdr.Item("CO_ID")
                    Src.PR = Rdr.Item("PR_ID")
                    Src.D1 = Rdr.Item("DateFrom")
                    Src.D2 = Rdr.Item("DateTo")
                    Src.DW = Rdr.Item("Days")
                    Src.P1 = Rdr.Item("TimeFrom")
                    Src.P2 = Rdr.Item("TimeTo")
                    Src.ID = Rdr.Item("id")
                End If
            Catch ex As Exception
                SaveLog("", ex) : Exit Sub
            Finally
                If Not Rdr Is Nothing Then Rdr.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex) : Exit Sub
        Finally
            conn.Close()
        End Try

        Dim SQL As String
        ' Only the day of the month is compared here.
        If I1.Day = I2.Day Then
            ' If the slot is exactly the stored single-day entry (same minutes, same start and end
            ' date, Days 0), that row is blanked by clearing CO_ID and PR_ID instead of adding a
            ' row.
            If (I1.Hour * 60 + I1.Minute = Src.P1 And I2.Hour * 60 + I2.Minute = Src.P2) And _
                (I1.Date.CompareTo(Src.D1) = 0) And I2.Date.CompareTo(Src.D2) = 0 And Src.DW = 0 Then
                SQL = "UPDATE Vazby SET CO_ID = '', PR_ID = '' WHERE (ID = " & Src.ID.ToString & ")"
            Else
                ' Otherwise a one-day row for VK_CO/VK_PR is inserted, with both dates set to I1's
                ' date, Days 0, and the slot's start and end as minutes from midnight.
                SQL = "|@INSERT@| (|@@|'" & ADA(VK_CO) & "', '" & ADA(VK_PR) & "', " & _
                "CONVERT(DATETIME, '" & Format(I1, "yyyy-MM-dd") & "', 102), " & _
                "CONVERT(DATETIME, '" & Format(I1, "yyyy-MM-dd") & "', 102), 0, " & _
                (I1.Hour * 60 + I1.Minute).ToString & ", " & (I2.Hour * 60 + I2.Minute).ToString & ")"
            End If
        Else
            ' A slot crossing midnight is split, and this first row runs from I1's minute to 1440.
            ' Example: 23:30 to 00:15 gives (1410, 1440) on the first day and (0, 15) on the next.
            SQL = "|@INSERT@| (|@@|'" & ADA(VK_CO) & "', '" & ADA(VK_PR) & "', " & _
                "CONVERT(DATETIME, '" & Format(I1, "yyyy-MM-dd") & "', 102), " & _
                "CONVERT(DATETIME, '" & Format(I1, "yyyy-MM-dd") & "', 102), 0, " & _
                (I1.Hour * 60 + I1.Minute).ToString & ", 1440)"
            ' When I2 is exactly midnight the second part would be empty, so only one row is
            ' written.
            If I2.Hour > 0 Or I2.Minute > 0 Then
                SQL &= "; " & vbCrLf & "|@INSERT@| (|@@|'" & ADA(VK_CO) & "', '" & ADA(VK_PR) & "', " & _
                "CONVERT(DATETIME, '" & Format(I2, "yyyy-MM-dd") & "', 102), " & _
                "CONVERT(DATETIME, '" & Format(I2, "yyyy-MM-dd") & "', 102), 0, " & _
                "0, " & (I2.Hour * 60 + I2.Minute).ToString & ")"
            End If
        End If
        ' The placeholders are filled after building, so every INSERT shares the column list and
        ' the leading TV_ID, PageNum, PageSubNum and FI_ID values.
        SQL = SQL.Replace("|@INSERT@|", "INSERT INTO Vazby (TV_ID,PageNum,PageSubNum,FI_ID,CO_ID,PR_ID,DateFrom,DateTo,Days,TimeFrom,TimeTo) VALUES")
        SQL = SQL.Replace("|@@|", "'" & ADA(TV_FI_ID) & "'," & PN.ToString & "," & PSN.ToString & ",'" & ADA(FI_ID) & "',")

        ' The full statement is shown for confirmation, and nothing is written unless the user
        ' answers Yes.
        If MsgBox(SQL, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, S_TIT) = MsgBoxResult.Yes Then
            Try
                conn = New SqlConnection(CONstr) : conn.Open()
                comm = New SqlCommand(SQL, conn) : comm.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                conn.Close()
            End Try
            ' After writing, the list is reloaded and a control file named after TV_FI_ID is
            ' produced.
            VKR_Reload()
            CreateControlFile("fields_" & TV_FI_ID)
        End If
    End Sub
    Private Sub MISc_Create_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MISc_Create.Click
        ' TCVP and TCSC are kept on the same channel, so TCSC's tab is the channel of either menu.
        If TCSC.SelectedTab Is Nothing Then Exit Sub
        Dim TV As String = TCSC.SelectedTab.Text
        Dim SCH As String = SCHInputBox("Zadejte název nového schématu", "Založení schématu", "", -1, -1)
        ' An empty name ends the action before the database is touched.
        If SCH = "" Then Exit Sub
        Dim conn As SqlConnection
        Try
            conn = New SqlConnection(CONstr) : conn.Open()
            Dim comm As New SqlCommand("INSERT INTO [Schema] (TV_ID, SCH_ID) VALUES (@TV, @SCH)", conn)
            comm.Parameters.AddWithValue("@TV", TV)
            comm.Parameters.AddWithValue("@SCH", SCH)
            comm.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("MISc_Create_Click", ex)
        Finally
            conn.Close()
        End Try
        ' This reload runs even when the insert failed, and it expects the first control on the
        ' selected tab to be a TabControl.
        SCH_Reload(CType(TCSC.SelectedTab.Controls(0), TabControl), TV, Reload:=True)
    End Sub
    Private Sub TCVKR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCVKR.SelectedIndexChanged
        VKR_Reload()
    End Sub
    Private Sub cbPredefSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPredefSize.SelectedIndexChanged
        ' Does nothing while cbChange is set or no entry is selected.
        If cbPredefSize.SelectedIndex < 0 Or cbChange Then Exit Sub
        cbResize = True
        ' PredefSizes holds three values per entry, with offsets 1 and 2 read as width and height;
        ' entry 2 reads indices 7 and 8. cbResize is True only while these two texts are being
        ' set.
        DVR_W.Text = PredefSizes(cbPredefSize.SelectedIndex * 3 + 1).ToString
        DVR_H.Text = PredefSizes(cbPredefSize.SelectedIndex * 3 + 2).ToString
        cbResize = False
    End Sub
    Private Property VKP_FC() As Integer
        Set(ByVal tpos As Integer)
            ' Marks exactly one of the eight LF labels with "x"; a value outside 0..7 clears them
            ' all, and the value is stored either way.
            If tpos = 0 Then LF0.Text = "x" Else LF0.Text = ""
            If tpos = 1 Then LF1.Text = "x" Else LF1.Text = ""
            If tpos = 2 Then LF2.Text = "x" Else LF2.Text = ""
            If tpos = 3 Then LF3.Text = "x" Else LF3.Text = ""
            If tpos = 4 Then LF4.Text = "x" Else LF4.Text = ""
            If tpos = 5 Then LF5.Text = "x" Else LF5.Text = ""
            If tpos = 6 Then LF6.Text = "x" Else LF6.Text = ""
            If tpos = 7 Then LF7.Text = "x" Else LF7.Text = ""
            _VKP_FC = tpos
        End Set
        Get
            Return _VKP_FC
        End Get
    End Property
    Private Property VKP_BC() As Integer
        Set(ByVal tpos As Integer)
            ' Same marking for the LB labels and VKP_BC.
            If tpos = 0 Then LB0.Text = "x" Else LB0.Text = ""
            If tpos = 1 Then LB1.Text = "x" Else LB1.Text = ""
            If tpos = 2 Then LB2.Text = "x" Else LB2.Text = ""
            If tpos = 3 Then LB3.Text = "x" Else LB3.Text = ""
            If tpos = 4 Then LB4.Text = "x" Else LB4.Text = ""
            If tpos = 5 Then LB5.Text = "x" Else LB5.Text = ""
            If tpos = 6 Then LB6.Text = "x" Else LB6.Text = ""
            If tpos = 7 Then LB7.Text = "x" Else LB7.Text = ""
            _VKP_BC = tpos
        End Set
        Get
            Return _VKP_BC
        End Get
    End Property
    '/ KEYBOARD :: Dialog \\
    Private Sub LF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LF0.Click, LF1.Click, LF2.Click, LF3.Click, LF4.Click, LF5.Click, LF6.Click, LF7.Click
        Dim Lbl As Label = sender
        ' The digit in the label name's third character gives the index; LF5 sets 5.
        VKP_FC = Asc(Lbl.Name.Chars(2)) - Asc("0")
        VKP_Refresh()
    End Sub
    Private Sub LB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB0.Click, LB1.Click, LB2.Click, LB3.Click, LB4.Click, LB5.Click, LB6.Click, LB7.Click
        Dim Lbl As Label = sender
        VKP_BC = Asc(Lbl.Name.Chars(2)) - Asc("0")
        VKP_Refresh()
    End Sub
    Private Sub VKP_Refresh()
        Dim I1, I2, I3 As Integer
        Dim VKN As Integer = 0

        ' Builds in VKP_Start the codes placed before each line. With VKP_BC 0 only VKP_FC is
        ' used, and it is skipped when it is 7. Otherwise the codes are VKP_BC (unless 7), then
        ' 29, then VKP_FC if it differs; VKP_BC=4 with VKP_FC=7 gives 4, 29, 7 and VKN=3.
        If VKP_BC = 0 Then
            If VKP_FC <> 7 Then
                VKP_Start(VKN) = VKP_FC : VKN = 1
            End If
        Else
            If VKP_BC <> 7 Then
                VKP_Start(VKN) = VKP_BC : VKN += 1
            End If
            VKP_Start(VKN) = 29 : VKN += 1
            If VKP_BC <> VKP_FC Then
                VKP_Start(VKN) = VKP_FC : VKN += 1
            End If
        End If
        ' The grid is 1024 bytes read as rows of 40, all starting as spaces (32).
        Dim GVK(1023) As Byte
        For I1 = 0 To 1023
            GVK(I1) = 32
        Next

        ' Unless both DeVkCO and DeVkPR are set, the grid stays blank.
        If DeVkCO <> "" And DeVkPR <> "" Then
            I2 = 0
            For I1 = 0 To VKN - 1
                ' Content starts on the second row (offset 40), and each prefix code is repeated
                ' down its own column for VKP_H rows.
                Dim Pos As Integer = (I1 + 40)
                For I2 = 0 To VKP_H - 1
                    GVK(Pos) = VKP_Start(I1)
                    Pos += 40
                Next
            Next
            I2 = 0
            Dim I4 As Integer = VKP_W
            ' The width is clipped so prefix plus text fit in 40 columns; VKP_W 38 with VKN 3
            ' copies 37 columns per row.
            If I4 + VKN > 40 Then I4 += 40 - (I4 + VKN)
            Dim I5 As Integer = 40 + VKN
            While I2 < VKP_H
                For I1 = 0 To I4 - 1
                    ' The cells that a TXT shorter than VKP_W x VKP_H lacks stay spaces.
                    If I3 + I1 < VKP_Proto.Length Then GVK(I5 + I1) = VKP_Proto(I3 + I1)
                Next
                ' VKP_Proto is read with a stride of VKP_W while the grid advances by 40, so
                ' clipped columns are skipped rather than wrapped; I3 starts at 0 as an unassigned
                ' Integer.
                I3 += VKP_W
                I5 += 40
                I2 += 1
            End While
        End If
        ' The timer is stopped while both images are rebuilt and started again afterwards, which
        ' also restarts its interval.
        VKP_Timer.Enabled = False

        VKP_IMG0 = TG.GetImage(TG.GetIF(GVK, ViewStyle.Normal, New TView, 1, -1))
        VKP_IMG1 = TG.GetImage(TG.GetIF(GVK, ViewStyle.Flick, New TView, 1, -1))
        VKP_Timer.Enabled = True
    End Sub
    Private Sub VKP_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles VKP_Timer.Tick
        ' Each tick shows the other image and flips VKP_State, so the Normal and Flick renderings
        ' alternate.
        VKP_Timer.Enabled = False
        If VKP_State Then VKP_IMG.Image = VKP_IMG1 Else VKP_IMG.Image = VKP_IMG0
        VKP_State = Not (VKP_State)
        VKP_Timer.Enabled = True
    End Sub

End Class
