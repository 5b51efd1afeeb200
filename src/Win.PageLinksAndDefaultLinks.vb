' Tracks edits to a page's properties on the form: four link text boxes, eight attribute check
' boxes and a change time kept in two linked forms, an "HH:MM" text and a minute count. Once
' PR_InitDone is set, each edit raises PRchg flags, tints the edited box and enables BPR_Save. A
' click on BPR_Save stores the properties and then writes a "plan_" control file for the current
' TV_ID. The four link boxes share one 40-character budget, which CheckLinks recomputes on every
' keystroke. The DataView region fills DV_Vazby with each field of every channel flagged TTX = 1
' and its default link, and a double-click writes the current VK_CO/VK_PR pair as that field's
' default link.
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
#If Not CF Then
Imports System.Web.Mail
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
#End If
#If CF Then
#End If

Partial Public Class Win
    Inherits System.Windows.Forms.Form

    ' ================================================================================
    ' ================================================================================
    Private Sub rTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rTXT.TextChanged
        ' Edits made before PR_InitDone only redraw. After it, flag 0 marks the page as changed in
        ' general, flag 1 marks this box, and CheckLinks applies the shared length limit.
        Try
            TraceStep("rTXT_TextChanged")
            If PR_InitDone Then
                rTXT.BackColor = Color.LightYellow
                PRchg(0) = True
                PRchg(1) = True
                CheckLinks(sender, e, rTXT)
                Me.BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("rTXT_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as rTXT_TextChanged, with PRchg(2) for this box; RedrawLine runs whether or not
    ''' initialization is done.
    ''' </summary>
    Private Sub gTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gTXT.TextChanged
        Try
            TraceStep("gTXT_TextChanged")
            If PR_InitDone Then
                gTXT.BackColor = Color.LightYellow
                PRchg(0) = True
                PRchg(2) = True
                CheckLinks(sender, e, gTXT)
                Me.BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("gTXT_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as rTXT_TextChanged, with PRchg(3) for this box.
    ''' </summary>
    Private Sub yTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles yTXT.TextChanged
        Try
            TraceStep("yTXT_TextChanged")
            If PR_InitDone Then
                yTXT.BackColor = Color.LightYellow
                PRchg(0) = True
                PRchg(3) = True
                CheckLinks(sender, e, yTXT)
                Me.BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("yTXT_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as rTXT_TextChanged, with PRchg(4) for this box.
    ''' </summary>
    Private Sub bTXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bTXT.TextChanged
        Try
            TraceStep("bTXT_TextChanged")
            If PR_InitDone Then
                bTXT.BackColor = Color.LightYellow
                PRchg(0) = True
                PRchg(4) = True
                CheckLinks(sender, e, bTXT)
                Me.BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("bTXT_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Computes how many characters the edited box may hold so that all four link texts fit in 40.
    ''' Each other box counts only when it has text and its REF value is a page number from 100 to
    ''' 899; it adds its length plus 3 separator characters, and 3 more are reserved for OBJ itself.
    ''' Example: rTXT "News" with rREF 100 and gTXT "Sport" with gREF 200, while editing yTXT, give
    ''' 7 + 8 + 3 = 18, so Val_STR receives 22.
    ''' </summary>
    Private Sub CheckLinks(ByVal sender As Object, ByRef e As System.EventArgs, ByRef OBJ As TextBox)
        Dim Chg As Boolean = False
        ' VB initializes this Int16 counter to 0, so the sums below start from zero.
        Dim i As Int16
        Try
            TraceStep("CheckLinks")
            If (OBJ IsNot Me.rTXT) And rTXT.Text.Length > 0 And Val(rREF.Text) >= 100 And Val(rREF.Text) <= 899 Then
                i += rTXT.Text.Length + 3
            End If
            If (OBJ IsNot Me.gTXT) And gTXT.Text.Length > 0 And Val(gREF.Text) >= 100 And Val(gREF.Text) <= 899 Then
                i += gTXT.Text.Length + 3
            End If
            If (OBJ IsNot Me.yTXT) And yTXT.Text.Length > 0 And Val(yREF.Text) >= 100 And Val(yREF.Text) <= 899 Then
                i += yTXT.Text.Length + 3
            End If
            If (OBJ IsNot Me.bTXT) And bTXT.Text.Length > 0 And Val(bREF.Text) >= 100 And Val(bREF.Text) <= 899 Then
                i += bTXT.Text.Length + 3
            End If
            i += 3

            ' The limit passed here can reach zero or go negative when the other boxes already use
            ' up the budget.
            Val_STR(OBJ, 40 - i)

            If Chg And CL_Check Then
                i = 0
                If rTXT.Text.Length > 0 Then i += 3
                i += rTXT.Text.Length
                If gTXT.Text.Length > 0 Then i += 3
                i += gTXT.Text.Length
                If yTXT.Text.Length > 0 Then i += 3
                i += yTXT.Text.Length
                If bTXT.Text.Length > 0 Then i += 3
                i += bTXT.Text.Length
                ' Removes the character before the caret once per pass until the total of all
                ' texts, plus 3 per non-empty box, is 40 or less. CL_Check is cleared around the
                ' assignment, so the TextChanged raised by setting OBJ.Text does not re-enter this
                ' trimming.
                If i > 40 Then
                    Do While i > 40
                        Dim k As String
                        Dim t As Int16
                        k = ""
                        t = OBJ.SelectionStart
                        If t > 1 Then k += OBJ.Text.Substring(0, t - 1)
                        If t < OBJ.Text.Length Then k += OBJ.Text.Substring(t, OBJ.Text.Length - t)
                        CL_Check = False
                        OBJ.Text = k
                        CL_Check = True
                        OBJ.SelectionStart = t - 1
                        OBJ.SelectionLength = 0
                        i -= 1
                    Loop
                    Beep()
                End If
            End If
        Catch ex As Exception
            SaveLog("CheckLinks", ex)
        End Try
    End Sub
    Private Sub PR_LNKprev_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_LNKprev.SelectionChanged
        Try
            TraceStep("PR_LNKprev_SelectionChanged")
            ' Collapses any selection to the start, so the preview box never keeps highlighted
            ' text.
            PR_LNKprev.SelectionStart = 0
            PR_LNKprev.SelectionLength = 0
        Catch ex As Exception
            SaveLog("PR_LNKprev_SelectionChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves all eight attribute check boxes. It marks the page changed only after
    ''' initialization, but enables BPR_Save either way.
    ''' </summary>
    Private Sub PR_Attr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_MS.CheckedChanged, PR_DI.CheckedChanged, PR_SU.CheckedChanged, PR_EP.CheckedChanged, PR_HS.CheckedChanged, PR_NF.CheckedChanged, PR_IS.CheckedChanged, PR_UP.CheckedChanged
        Try
            TraceStep("PR_Attr_CheckedChanged")
            If PR_InitDone Then
                PRchg(0) = True
            End If
            Me.BPR_Save.Enabled = True
        Catch ex As Exception
            SaveLog("PR_Attr_CheckedChanged", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Converts the minute count into "HH:MM" in PR_ChT. PR_ChT_CHG is set during the write so that
    ''' PR_ChT_TextChanged does not convert back and loop. Empty text is ignored, which lets
    ''' PR_ChT_TextChanged clear this box first.
    ''' </summary>
    Private Sub PR_ChT_Int_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_ChT_Int.TextChanged
        Dim ii As Int16
        Dim OS As String
        Try
            TraceStep("PR_ChT_Int_TextChanged")
            If PR_ChT_Int.Text <> "" Then
                If (Not PR_ChT_CHG) Then
                    PR_ChT_CHG = True
                    OS = ""
                    ' ii is a fresh zero Int16, so this is just Val of the text; a value outside
                    ' the Int16 range throws and is logged.
                    ii = CType(ii + Val(PR_ChT_Int.Text), Int16)
                    ' Hours above 23 are shown as 23, while the minutes still come from ii Mod 60:
                    ' 90 gives "01:30" and 1500 gives "23:00".
                    If (Int(ii / 60) > 23) Then
                        OS += "23"
                    Else
                        If (Int(ii / 60) < 10) Then OS += "0"
                        OS += Int(ii / 60).ToString
                    End If
                    OS += ":"
                    If (ii Mod 60) < 10 Then OS += "0"
                    OS += (ii Mod 60).ToString
                    PR_ChT.Text = OS
                    PR_ChT_CHG = False
                End If
            End If
        Catch ex As Exception
            SaveLog("PR_Cht_Int_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' After initialization, sets flag 14 and enables the save button. Then, unless the change came
    ''' from PR_ChT_Int_TextChanged, it parses the text back to minutes and writes them to
    ''' PR_ChT_Int, which in turn rewrites PR_ChT in normalized form.
    ''' </summary>
    Private Sub PR_ChT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_ChT.TextChanged
        Try
            TraceStep("PR_ChT_TextChanged")
            If PR_InitDone Then
                PRchg(0) = True
                PRchg(14) = True
                PR_ChT.BackColor = Color.LightYellow
                Me.BPR_Save.Enabled = True
            End If
            If (Not PR_ChT_CHG) Then
                Dim SP() As String
                Dim ii As Short
                ' Splits on the first colon only; text without a colon yields one part and so 0
                ' minutes. Example: "7:5" becomes 7*60+5 = 425 and is rewritten as "07:05".
                SP = PR_ChT.Text.Split(CType(":", Char()), 2)
                ii = 0
                If SP.Length = 2 Then
                    ii = CType((Val(SP(0)) * 60 + Val(SP(1))), Short)
                End If
                ' 1439 is 23*60+59, the last minute of the day.
                If ii > 1439 Then ii = 1439
                ' Clearing first makes the next assignment raise TextChanged even when the minute
                ' count is unchanged, so PR_ChT is always renormalized; the other handler ignores
                ' the empty value itself.
                PR_ChT_Int.Text = ""
                PR_ChT_Int.Text = ii.ToString
            End If
        Catch ex As Exception
            SaveLog("PR_ChT_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps exactly one character selected so that typing overwrites one digit; a caret at the end
    ''' is moved back onto the last digit.
    ''' </summary>
    Private Sub Change_PR_ChT_Selection()
        Try
            TraceStep("Change_PR_ChT_Selection")
            If PR_ChT.SelectionStart = PR_ChT.Text.Length Then PR_ChT.SelectionStart -= 1
            PR_ChT.SelectionLength = 1
        Catch ex As Exception
            SaveLog("Change_PR_ChT_Selection", ex)
        End Try
    End Sub
    Private Sub PR_ChT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_ChT.Click
        ' Index 2 is the colon in "HH:MM", so a click there moves to the first minute digit.
        If PR_ChT.SelectionStart = 2 Then PR_ChT.SelectionStart = 3
        Change_PR_ChT_Selection()
    End Sub
    ''' <summary>
    ''' Runs after the key has already moved the caret. Each branch steps over the colon at index 2
    ''' in the direction of travel before one character is selected again.
    ''' </summary>
    Private Sub PR_ChT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PR_ChT.KeyUp
        Try
            TraceStep("PR_ChT_KeyUp")
            If e.KeyCode = Keys.Left Then
                If PR_ChT.SelectionStart > 0 Then PR_ChT.SelectionStart -= 1
                If PR_ChT.SelectionStart = 2 Then PR_ChT.SelectionStart = 1
            ElseIf e.KeyCode = Keys.Right Then
                PR_ChT.SelectionStart -= 1
                If PR_ChT.SelectionStart = 2 Then PR_ChT.SelectionStart = 3
            Else
                If PR_ChT.SelectionStart = 2 Then PR_ChT.SelectionStart = 3
            End If
            Change_PR_ChT_Selection()
        Catch ex As Exception
            SaveLog("PR_ChT_KeyUp", ex)
        End Try
    End Sub
    Private Sub BPR_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BPR_Save.Click
        Try
            TraceStep("BPR_Save_Click")
            ' PROP_Save runs before the control file is written. The button is disabled only if
            ' neither call throws, so a failed save leaves it enabled.
            PROP_Save()
            If PGsub = -1 Then
            Else
            End If
            CreateControlFile("plan_" & TV_ID)
            Me.BPR_Save.Enabled = False
        Catch ex As Exception
            SaveLog("BPR_Save_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds comma-separated lists one item at a time, using the DD_ field to record that an item
    ''' has been emitted. A call with Y = True returns X and resets that state; the next call
    ''' returns X bare, and later calls return "," &amp; X. Example: DD("a", True), DD("b"), DD("c")
    ''' give "a", "b", ",c". After a logged exception the call returns Nothing.
    ''' </summary>
    Private Function DD(ByVal X As String, Optional ByVal Y As Boolean = False) As String
        Try
            TraceStep("DD")
            If Y Then
                DD_ = False
                Return X
            Else
                If DD_ Then
                    DD_ = True
                    Return "," & X
                Else
                    DD_ = True
                    Return X
                End If
            End If
        Catch ex As Exception
            SaveLog("DD", ex)
        End Try
    End Function

#Region "DataView"
    ''' <summary>
    ''' Fills DV_Vazby in two phases. It first reads the IDs of channels flagged TTX = 1 into a
    ''' SortedList and closes that connection. It then opens a new connection per channel to list
    ''' that channel's fields with their default links. After BeginUpdate, every exit path calls
    ''' EndUpdate.
    ''' </summary>
    Private Sub DV_Reload()
        Dim CON As SqlConnection
        Dim CMD As SqlCommand
        Dim RD As SqlDataReader
        Dim II As Integer

        Dim LDV_Page As SortedList = New SortedList()
        Dim LDV_Stan As SortedList
        Dim LDV_TV_ID As String
        Dim LDV_Zar_ID As String

        Dim FLT As String = ""
        Dim FLT_Val As New ArrayList
        ' Each checked filter node becomes a parameter @FI0, @FI1 and so on, whose value is the
        ' node text. Two checked nodes give " AND Pole.FI_ID IN (@FI0,@FI1)". With no node
        ' checked, FLT stays empty and fields are not filtered.
        For II = 0 To DV_Filter.Nodes.Count - 1
            If DV_Filter.Nodes.Item(II).Checked Then
                If FLT <> "" Then FLT += ","
                FLT += "@FI" & FLT_Val.Count.ToString
                FLT_Val.Add(DV_Filter.Nodes.Item(II).Text)
            End If
        Next
        If FLT <> "" Then FLT = " AND Pole.FI_ID IN (" & FLT & ")"

        Try
            CON = New SqlConnection(CONstr)
            CON.Open()
            CMD = New SqlCommand("SELECT TV_ID FROM Channels WHERE (TTX = 1) ORDER BY TV_ID", CON)
            RD = CMD.ExecuteReader
            ' Channel IDs are SortedList keys, so they are iterated in key order, and a repeated
            ' ID would throw and end the reload.
            While RD.Read
                LDV_Page.Add(RD.Item("TV_ID"), Nothing)
            End While
        Catch ex As Exception
            ' An error in this first phase returns before DV_Vazby is cleared, so the previous
            ' contents stay on screen.
            SaveLog("", ex) : Exit Sub
        Finally
            If Not RD Is Nothing Then RD.Close()
            CON.Close()
        End Try

        DV_Vazby.BeginUpdate()
        DV_Vazby.Items.Clear()
        For Each LDV_TV_ID In LDV_Page.Keys
            LDV_Stan = New SortedList
            Try
                CON = New SqlConnection(CONstr)
                CON.Open()
                ' The left join keeps fields without a default link, whose CO_ID and PR_ID come
                ' back as DBNull. CHAR(64+PageSubNum) turns subpage 0 into "@" and subpage 1 into
                ' "A".
                CMD = New SqlCommand("SELECT Pole.TV_ID, " & _
                                     "Pole.PageNum AS PGnum, " & _
                                     "CHAR(64+Pole.PageSubNum) AS PGsub, " & _
                                     "Pole.FI_ID, " & _
                                     "Vazby.CO_ID, " & _
                                     "Vazby.PR_ID " & _
                                     "FROM Pole " & _
                                     "LEFT OUTER JOIN ImplicitniVazby Vazby ON " & _
                                     "Pole.TV_ID = Vazby.TV_ID AND " & _
                                     "Pole.PageNum = Vazby.PageNum AND " & _
                                     "Pole.PageSubNum = Vazby.PageSubNum AND " & _
                                     "Pole.FI_ID = Vazby.FI_ID " & _
                                     "WHERE (Pole.TV_ID = '" & ADA(LDV_TV_ID) & "')" & FLT & " " & _
                                     "ORDER BY Pole.TV_ID, PGnum, PGsub, Pole.FI_ID", CON)
                For II = 0 To FLT_Val.Count - 1
                    CMD.Parameters.AddWithValue("@FI" & II.ToString, FLT_Val(II))
                Next
                RD = CMD.ExecuteReader
                Try
                    While RD.Read
                        ' The key is "page|subpage|field", with a space for subpage 0, and the
                        ' value is "CO_ID|PR_ID". A duplicate key makes Add throw, which logs the
                        ' error, ends the update and abandons the remaining channels.
                        If RD.Item("PGsub") = "@" Then
                            LDV_Stan.Add(RD.Item("PGnum").ToString & "| |" + RD.Item("FI_ID"), RD.Item("CO_ID") + "|" + RD.Item("PR_ID"))
                        Else
                            LDV_Stan.Add(RD.Item("PGnum").ToString & "|" & RD.Item("PGsub").ToString & "|" + RD.Item("FI_ID"), RD.Item("CO_ID") + "|" + RD.Item("PR_ID"))
                        End If
                    End While
                Catch ex As Exception
                    SaveLog("", ex) : RD.Close() : DV_Vazby.EndUpdate() : Exit Sub
                Finally
                    RD.Close()
                End Try
            Catch ex As Exception
                SaveLog("", ex) : DV_Vazby.EndUpdate() : Exit Sub
            Finally
                CON.Close()
            End Try
            For Each LDV_Zar_ID In LDV_Stan.Keys
                ' Column 1 joins page and subpage, e.g. "100A", or "100 " for subpage 0;
                ' DV_Vazby_DoubleClick parses this exact four-character form.
                Dim t1() As String = LDV_Zar_ID.Split("|"c)
                Dim T5() As String = CType(LDV_Stan.Item(LDV_Zar_ID), String).Split("|"c)
                Dim Itm As ListViewItem = New ListViewItem(New String() {LDV_TV_ID, t1(0) + t1(1), t1(2), T5(0), T5(1)})
                Itm.UseItemStyleForSubItems = False
                Itm.SubItems(0).BackColor = Color.LightYellow
                Itm.SubItems(1).BackColor = Color.LightYellow
                Itm.SubItems(2).BackColor = Color.LightYellow
                ' An empty CO_ID part marks a field with no default link, shown in salmon; linked
                ' fields are shown in light cyan.
                If T5(0) = "" Then
                    Itm.SubItems(3).BackColor = Color.Salmon
                    Itm.SubItems(4).BackColor = Color.Salmon
                Else
                    Itm.SubItems(3).BackColor = Color.LightCyan
                    Itm.SubItems(4).BackColor = Color.LightCyan
                End If
                DV_Vazby.Items.Add(Itm)
            Next
        Next
        DV_Vazby.EndUpdate()

    End Sub
    Public Sub DV_Vazby_Tick()

    End Sub
    Private Sub DV_Vazby_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DV_Vazby.MouseMove
        ' Records the last pointer position over DV_Vazby in DV_X and DV_Y.
        DV_X = e.X : DV_Y = e.Y
    End Sub
    ''' <summary>
    ''' Returns the index of the first item whose bounds span Y vertically; X is not used. When no
    ''' item matches, including on an empty list, it returns 0, the same result as a hit on the
    ''' first item.
    ''' </summary>
    Public Function FindListViewLine(ByVal OBJ As ListView, ByVal X As Int32, ByVal Y As Int32) As Int32
        Dim II As Int32
        Dim Sel As Int32 = 0
        For II = 0 To OBJ.Items.Count - 1
            If OBJ.Items(II).Bounds.Bottom >= Y And OBJ.Items(II).Bounds.Top <= Y Then
                Sel = II
                Exit For
            End If
        Next
        Return Sel
    End Function
    Private Sub DV_Vazby_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DV_Vazby.DoubleClick
        ' Acts only when VK_Lev is 1 and needs a selected item. It counts the Vazby rows for the
        ' field that cover the whole day (TimeFrom 0 to TimeTo 1440), all seven weekdays and one
        ' fixed date range. With one match it updates that row, with none it inserts one, and with
        ' more than one it shows an error and stops without writing.
        If VK_Lev = 1 Then
            Dim LDV_TV_ID As String
            Dim II As Integer
            Dim CON As SqlConnection
            Dim CMD As SqlCommand
            Dim SQL As String
            Dim LDV_PageNum As Integer
            Dim LDV_PageSubNum As Integer
            Dim LDV_PageSubS As String
            Dim LDV_FI_ID As String

            Dim SEL As ListViewItem
            SEL = DV_Vazby.SelectedItems(0)
            LDV_TV_ID = SEL.SubItems(0).Text
            LDV_PageSubS = (SEL.SubItems(1).Text)
            LDV_FI_ID = SEL.SubItems(2).Text

            ' Column 1 must hold a three-digit page followed by a subpage letter or a space:
            ' "100A" gives page 100 and subpage 65-64 = 1, while "100 " gives subpage 0.
            LDV_PageNum = CType(Val(LDV_PageSubS.Substring(0, 3)), Integer)
            LDV_PageSubNum = CType(IIf(LDV_PageSubS(3) = " ", 0, Asc(LDV_PageSubS(3)) - 64), Integer)

            II = 0 : SQL = ""
            Try
                CON = New SqlConnection(CONstr)
                CON.Open()
                CMD = New SqlCommand("SELECT COUNT(*) FROM Vazby WHERE (TV_ID = '" & _
                                     ADA(LDV_TV_ID) & "') AND (PageNum = " & LDV_PageNum.ToString & _
                                     ") AND (PageSubNum = " & LDV_PageSubNum.ToString & _
                                     ") AND (FI_ID = '" & _
                                     ADA(LDV_FI_ID) & "') AND " & _
                                     "(DateTo = CONVERT(DATETIME, '2100-01-01 00:00:00', 102)) AND " & _
                                     "(DateFrom = CONVERT(DATETIME, '2006-01-01 00:00:00', 102)) AND " & _
                                     "(TimeFrom = 0) AND (TimeTo = 1440) AND (Mo=1) AND (Tu=1) AND (We=1) AND (Th=1) AND (Fr=1) AND (Sa=1) AND (Su=1)", CON)
                II = CType(CMD.ExecuteScalar, Integer)
            Catch ex As Exception
                SaveLog("", ex) : Exit Sub
            Finally
                CON.Close()
            End Try

            Try
                CON = New SqlConnection(CONstr)
                CON.Open()
                If II = 1 Then
                    ' Both the update and the insert stamp Changed with the current local time and
                    ' Addr with the Windows user, domain and computer name, in the form
                    ' user@domain\computer.
                    SQL = "UPDATE Vazby SET " & _
                            "CO_ID='" & ADA(VK_CO) & "', " & _
                            "PR_ID='" & ADA(VK_PR) & "', " & _
                            "Changed=CONVERT(datetime, '" & _
                            Format(Now(), "yyyy-MM-dd HH:mm:ss") & _
                            "', 102), " & _
                            "Addr='" & ADA(SystemInformation.UserName + "@" + SystemInformation.UserDomainName + "\" + SystemInformation.ComputerName) & "' " & _
                            "WHERE (TV_ID = '" & _
                            ADA(LDV_TV_ID) & "') AND (PageNum = " & LDV_PageNum.ToString & _
                            ") AND (PageSubNum = " & LDV_PageSubNum.ToString & _
                            ") AND (FI_ID = '" & _
                            ADA(LDV_FI_ID) & "') AND " & _
                            "(DateTo = CONVERT(DATETIME, '2100-01-01 00:00:00', 102)) AND " & _
                            "(DateFrom = CONVERT(DATETIME, '2006-01-01 00:00:00', 102)) AND " & _
                            "(TimeFrom = 0) AND (TimeTo = 1440) AND (Mo=1) AND (Tu=1) AND (We=1) AND (Th=1) AND (Fr=1) AND (Sa=1) AND (Su=1)"
                ElseIf II = 0 Then
                    SQL = "INSERT INTO Vazby (TV_ID, PageNum, PageSubNum, FI_ID, CO_ID, PR_ID, " & _
                          "DateFrom, DateTo, TimeFrom, TimeTo, Mo,Tu,We,Th,Fr,Sa,Su, " & _
                          "Changed, Addr) VALUES ('" & _
                          ADA(LDV_TV_ID) & "', " & _
                          LDV_PageNum.ToString & ", " & LDV_PageSubNum.ToString & ", '" & ADA(LDV_FI_ID) & "', '" & _
                          ADA(VK_CO) & "', '" & _
                          ADA(VK_PR) & "', " & _
                          "CONVERT(DateTime, '2006-1-1', 102), CONVERT(DateTime, '2100-01-01', 102), 0,1440, 1,1,1,1,1,1,1," & _
                          "CONVERT(datetime, '" & _
                          Format(Now(), "yyyy-MM-dd HH:mm:ss") & _
                          "', 102), '" & ADA(SystemInformation.UserName + "@" + SystemInformation.UserDomainName + "\" + SystemInformation.ComputerName) & "')"
                Else
                    MsgBox("FATAL ERROR: Definováno více (" & II.ToString & ") implicitních vkladů.", MsgBoxStyle.Critical, S_TIT)
                    SaveLog("FATAL ERROR: Definováno více (" & II.ToString & ") implicitních vkladů.", Nothing)
                    Exit Sub
                End If
                CMD = New SqlCommand(SQL, CON)
                CMD.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex) : Exit Sub
            Finally
                CON.Close()
            End Try

            ' The grid row changes in place only after the write succeeds; every failure above
            ' exits before this point.
            SEL.SubItems(3).Text = VK_CO
            SEL.SubItems(4).Text = VK_PR
            SEL.SubItems(3).BackColor = Color.LightCyan
            SEL.SubItems(4).BackColor = Color.LightCyan

            DV_Vazby.SelectedItems.Clear()
            DV_Vazby.Focus()
            ' Regenerates the "fields_" control file for the channel whose link changed.
            CreateControlFile("fields_" & LDV_TV_ID)
        End If
    End Sub


#End Region

End Class
