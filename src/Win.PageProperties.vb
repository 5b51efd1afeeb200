' Edits in the page properties panel are tracked and written back to the Pages table. Once
' PR_InitDone is set, each TextChanged handler raises its own flag in the shared PRchg array plus
' PRchg(0), paints its box light yellow and enables BPR_Save. PROP_Save then builds one UPDATE
' from only the flagged fields, runs it on the rows selected by WhP, clears the flags and restores
' the backgrounds. The file and folder pickers accept only UNC paths. Edits to the four coloured
' link references refresh an RTF preview of the link row through RedrawLine.
Option Strict Off
Option Explicit On


Imports System.Data.SqlClient
Partial Public Class Win
    Inherits System.Windows.Forms.Form

    '----- Panel PR (Parameters) -----


    Sub PROP_Save()
        'zapise zmeny provedene v panelu PR
        Dim SQLco As SqlConnection
        Dim CMD As SqlCommand
        Dim i As Byte
        Dim sSQL As String
        ' PR_flag2 is dropped while the statement is built and run, and is set back at the end, so
        ' a call made while it is False skips the write. Nothing is written unless WhP selects
        ' rows and PRchg(0) records at least one change.
        Try
            TraceStep("PROP_Save")
            If WhP <> "" And PRchg(0) And PR_flag2 Then
                PR_flag2 = False
                ' DD is first called with an empty string and True, and every SET fragment then
                ' passes through DD before being appended.
                sSQL = ""
                CMD = New SqlCommand()
                DD("", True)
                ' PRchg index map: 1 to 4 are the link texts, 5 Kategorie, 6 Name, 7 SourceDir, 8
                ' SourceFile, 9 to 12 RLink to BLink, 13 FlyInterval, 14 ChangingTime, 15 ILink,
                ' 16 SLink, 17 AddDays and 18 AddMonths. Text columns go through CMD parameters.
                If PRchg(14) Then
                    sSQL &= DD("ChangingTime=@ChangingTime", False)
                    CMD.Parameters.AddWithValue("@ChangingTime", PR_ChT_Int.Text)
                End If
                ' Numeric columns are inlined as Str(Val(text)), so text that does not start with
                ' a number becomes 0. Str puts a leading space before a non-negative number, so
                ' "12" gives "AddDays= 12".
                If PRchg(17) Then sSQL &= DD("AddDays=" + Str(Val(PR_AddDays.Text)), False)
                If PRchg(18) Then sSQL &= DD("AddMonths=" + Str(Val(PR_AddMonths.Text)), False)
                If PRchg(13) Then sSQL &= DD("FlyInterval=" + Str(Val(PR_Fly.Text)), False)
                If PRchg(7) Then
                    sSQL &= DD("SourceDir=@SourceDir", False)
                    CMD.Parameters.AddWithValue("@SourceDir", PR_dir.Text)
                End If
                If PRchg(8) Then
                    sSQL &= DD("SourceFile=@SourceFile", False)
                    CMD.Parameters.AddWithValue("@SourceFile", PR_file.Text)
                End If
                If PRchg(5) Then
                    sSQL &= DD("Kategorie=@Kategorie", False)
                    CMD.Parameters.AddWithValue("@Kategorie", PR_kat.Text)
                End If
                If PRchg(6) Then
                    sSQL &= DD("Name=@Name", False)
                    CMD.Parameters.AddWithValue("@Name", PR_name.Text)
                End If
                If PRchg(15) Then
                    ' Only pages 100 to 899 are stored; anything else, including empty text,
                    ' stores 0.
                    If Val(iREF.Text) > 99 And Val(iREF.Text) < 900 Then sSQL &= DD("ILink=" + Str(Val(iREF.Text)), False) Else sSQL &= DD("ILink=0", False)
                End If
                If PRchg(16) Then
                    If Val(sREF.Text) > 99 And Val(sREF.Text) < 900 Then sSQL &= DD("SLink=" + Str(Val(sREF.Text)), False) Else sSQL &= DD("SLink=0", False)
                End If
                ' Each colour link keeps its page number and its label under separate flags, so
                ' either one can be saved without the other.
                If PRchg(9) Then
                    If Val(rREF.Text) > 99 And Val(rREF.Text) < 900 Then sSQL &= DD("RLink=" + Str(Val(rREF.Text)), False) Else sSQL &= DD("RLink=0", False)
                End If
                If PRchg(1) Then
                    sSQL &= DD("RLinkText=@RLinkText", False)
                    CMD.Parameters.AddWithValue("@RLinkText", rTXT.Text)
                End If
                If PRchg(10) Then
                    If Val(gREF.Text) > 99 And Val(gREF.Text) < 900 Then sSQL &= DD("GLink=" + Str(Val(gREF.Text)), False) Else sSQL &= DD("GLink=0", False)
                End If
                If PRchg(2) Then
                    sSQL &= DD("GLinkText=@GLinkText", False)
                    CMD.Parameters.AddWithValue("@GLinkText", gTXT.Text)
                End If
                If PRchg(11) Then
                    If Val(yREF.Text) > 99 And Val(yREF.Text) < 900 Then sSQL &= DD("YLink=" + Str(Val(yREF.Text)), False) Else sSQL &= DD("YLink=0", False)
                End If
                If PRchg(3) Then
                    sSQL &= DD("YLinkText=@YLinkText", False)
                    CMD.Parameters.AddWithValue("@YLinkText", yTXT.Text)
                End If
                If PRchg(12) Then
                    If Val(bREF.Text) > 99 And Val(bREF.Text) < 900 Then sSQL &= DD("BLink=" + Str(Val(bREF.Text)), False) Else sSQL &= DD("BLink=0", False)
                End If
                If PRchg(4) Then
                    sSQL &= DD("BLinkText=@BLinkText", False)
                    CMD.Parameters.AddWithValue("@BLinkText", bTXT.Text)
                End If
                ' The attribute checkboxes are written on every save, whether or not they were
                ' touched. An Indeterminate box adds no fragment, so that column keeps its stored
                ' value.
                If PR_EP.CheckState = CheckState.Checked Then sSQL &= DD("AttrE=1", False) Else If PR_EP.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrE=0", False)
                If PR_NF.CheckState = CheckState.Checked Then sSQL &= DD("AttrN=1", False) Else If PR_NF.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrN=0", False)
                If PR_SU.CheckState = CheckState.Checked Then sSQL &= DD("AttrS=1", False) Else If PR_SU.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrS=0", False)
                If PR_HS.CheckState = CheckState.Checked Then sSQL &= DD("AttrH=1", False) Else If PR_HS.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrH=0", False)
                If PR_UP.CheckState = CheckState.Checked Then sSQL &= DD("AttrU=1", False) Else If PR_UP.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrU=0", False)
                If PR_IS.CheckState = CheckState.Checked Then sSQL &= DD("AttrI=1", False) Else If PR_IS.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrI=0", False)
                If PR_DI.CheckState = CheckState.Checked Then sSQL &= DD("AttrD=1", False) Else If PR_DI.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrD=0", False)
                If PR_MS.CheckState = CheckState.Checked Then sSQL &= DD("AttrM=1", False) Else If PR_MS.CheckState = CheckState.Unchecked Then sSQL &= DD("AttrM=0", False)
                ' WhP is pasted in as raw SQL in both statements, so it must be a complete boolean
                ' condition on Pages.
                sSQL = "UPDATE Pages SET " + sSQL + " WHERE " + WhP
                ' Among the rows under the same WhP, those with SourceFile '@' and PageSubNum
                ' above 0 get a generated name: 'P' + page number + letter CHAR(64+PageSubNum) +
                ' '.pg'. For example, page 100 subpage 2 becomes 'P100B.pg'. LTRIM is needed
                ' because T-SQL STR right-aligns the number in ten characters.
                sSQL &= ";UPDATE Pages SET SourceFile='P' + LTRIM(STR(PageNum)) + CHAR(64+pagesubnum) + '.pg' WHERE (SourceFile='@') AND (PageSubNum>0) AND (" + WhP + ")"
                Try
                    SQLco = New SqlConnection(CONstr)
                    SQLco.Open()
                    ' Both statements are sent as one batch on CMD, and only the first one uses
                    ' the parameters added above.
                    CMD.CommandText = sSQL
                    CMD.Connection = SQLco
                    CMD.ExecuteNonQuery()
                Catch ex As Exception
                    ' A failed write is logged, and Exit Sub skips the reset below, so the change
                    ' flags and yellow highlights stay in place.
                    SaveLog("", ex)
                    Exit Sub
                Finally
                    ' Finally closes the connection both after success and on the Exit Sub path.
                    SQLco.Close()
                End Try
                Select Case NodeLevel(PR_Node)
                    Case 2
                    Case 3
                End Select
            End If
            ' This part runs even when nothing was written, so every flag from 0 to Max_PR is
            ' cleared and the boxes are repainted. AddDays and AddMonths get the Control colour
            ' when they are disabled, matching their EnabledChanged handlers.
            PR_flag2 = True
            For i = 0 To Max_PR
                PRchg(i) = False
            Next
            PR_AddDays.BackColor = IIf(PR_AddDays.Enabled, Color.White, Color.FromKnownColor(KnownColor.Control))
            PR_AddMonths.BackColor = IIf(PR_AddMonths.Enabled, Color.White, Color.FromKnownColor(KnownColor.Control))
            PR_ChT.BackColor = Color.White
            PR_Fly.BackColor = Color.White
            PR_dir.BackColor = Color.White
            PR_file.BackColor = Color.White
            PR_kat.BackColor = Color.White
            PR_name.BackColor = Color.White
            rREF.BackColor = Color.White
            rTXT.BackColor = Color.White
            gREF.BackColor = Color.White
            gTXT.BackColor = Color.White
            yREF.BackColor = Color.White
            yTXT.BackColor = Color.White
            bREF.BackColor = Color.White
            bTXT.BackColor = Color.White
            iREF.BackColor = Color.White
            sREF.BackColor = Color.White
        Catch ex As Exception
            SaveLog("PROP_Save", ex)
        End Try
    End Sub

    Private Sub PR_kat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_kat.TextChanged
        Try
            TraceStep("PR_kat_TextChanged")
            ' PR_InitDone keeps values loaded into the panel by code from being counted as edits.
            If PR_InitDone Then
                ' The change is recorded only when Val_STR returns True with 80 passed as the
                ' limit. The highlight and the Save button follow any edit anyway. Name passes 80,
                ' dir 255 and file 30.
                If Val_STR(PR_kat, 80) Then
                    PRchg(0) = True
                    PRchg(5) = True
                End If
                PR_kat.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("PR_kat_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_name.TextChanged
        Try
            TraceStep("PR_name_TextChanged")
            If PR_InitDone Then
                If Val_STR(PR_name, 80) Then
                    PRchg(0) = True
                    PRchg(6) = True
                End If
                PR_name.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("PR_name_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_dir_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_dir.TextChanged
        Try
            TraceStep("PR_dir_TextChanged")
            If PR_InitDone Then
                If Val_STR(PR_dir, 255) Then
                    PRchg(0) = True
                    PRchg(7) = True
                End If
                PR_dir.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
            ' This runs whether or not PR_InitDone is set, so loading a page also sets these
            ' controls. The change-time and add-days/months fields are enabled only when IsDateDir
            ' returns True for the folder or for the file name.
            PR_ChT.Enabled = IsDateDir(PR_dir.Text) Or IsDateDir(PR_file.Text)
            PR_AddDays.Enabled = PR_ChT.Enabled
            PR_AddMonths.Enabled = PR_ChT.Enabled
        Catch ex As Exception
            SaveLog("PR_dir_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_file_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_file.TextChanged
        Try
            TraceStep("PR_file_TextChanged")
            If PR_InitDone Then
                If Val_STR(PR_file, 30) Then
                    PRchg(0) = True
                    PRchg(8) = True
                End If
                PR_file.BackColor = Color.LightYellow
                ' The loop removes every backslash, so this box keeps only a file name and the
                ' folder stays in PR_dir. Each assignment to Text raises this handler again, and
                ' that nested call strips the remaining backslashes before returning.
                Dim i As Short = 0
                Dim SelS As Short
                Dim loopN As Boolean = True
                SelS = PR_file.SelectionStart
                ' After a removal i is not advanced, and the loop re-reads the current text, so it
                ' ends with no backslash left. For example, "sub\P100.pg" becomes "subP100.pg".
                While loopN
                    If i >= PR_file.Text.Length Then
                        loopN = False
                    ElseIf PR_file.Text(i) = "\"c Then
                        If i = 0 Then PR_file.Text = PR_file.Text.Substring(1, PR_file.Text.Length - 1) Else If i = PR_file.Text.Length - 1 Then PR_file.Text = PR_file.Text.Substring(0, PR_file.Text.Length - 1) Else PR_file.Text = PR_file.Text.Substring(0, i) & PR_file.Text.Substring(i + 1, PR_file.Text.Length - i - 1)
                    Else
                        i += 1
                    End If
                End While
                ' The caret position saved before the edits is put back, capped at the new length.
                ' A caret at 8 in a 7-character result goes to 7.
                If SelS > PR_file.Text.Length Then SelS = PR_file.Text.Length
                PR_file.SelectionStart = SelS
                PR_file.SelectionLength = 0
                BPR_Save.Enabled = True
            End If
            PR_ChT.Enabled = IsDateDir(PR_dir.Text) Or IsDateDir(PR_file.Text)
            PR_AddDays.Enabled = PR_ChT.Enabled
            PR_AddMonths.Enabled = PR_ChT.Enabled
        Catch ex As Exception
            SaveLog("PR_file_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_Fly_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_Fly.TextChanged
        Try
            TraceStep("PR_Fly_TextChanged")
            If PR_InitDone Then
                ' Unlike the string fields, the flags here are set after Val_NUM regardless of its
                ' result. FlyInterval passes 0 where the day, month and link fields pass
                ' -9223372036854775807.
                Val_NUM(PR_Fly, 3, 0, Long.MaxValue)
                PRchg(0) = True
                PRchg(13) = True
                PR_Fly.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("PR_Fly_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_AddDays_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_AddDays.TextChanged
        Try
            TraceStep("PR_AddDays_TextChanged")
            If PR_InitDone Then
                Val_NUM(PR_AddDays, 5, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(17) = True
                PR_AddDays.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("PR_AddDays_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_AddMonths_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_AddMonths.TextChanged
        Try
            TraceStep("PR_AddMonths_TextChanged")
            If PR_InitDone Then
                Val_NUM(PR_AddMonths, 5, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(18) = True
                PR_AddMonths.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("PR_AddMonths_TextChanged", ex)
        End Try
    End Sub
    Private Sub PR_AddDays_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_AddDays.EnabledChanged
        ' These handlers fire on the Enabled assignments in the dir and file handlers. A disabled
        ' box shows the system Control colour and an enabled one shows white.
        PR_AddDays.BackColor = IIf(PR_AddDays.Enabled, Color.White, Color.FromKnownColor(KnownColor.Control))
    End Sub
    Private Sub PR_AddMonths_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_AddMonths.EnabledChanged
        PR_AddMonths.BackColor = IIf(PR_AddMonths.Enabled, Color.White, Color.FromKnownColor(KnownColor.Control))
    End Sub
    Private Sub PR_fileWiz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_fileWiz.Click
        Dim FileD As OpenFileDialog
        Dim parts() As String
        Try
            TraceStep("PR_fileWiz_Click")
            FileD = New OpenFileDialog
            ' The filter offers teletext pages (*.pg) first, then all files, and the dialog opens
            ' in the current PR_dir.
            FileD.Filter = "Teletextové stránky (*.pg)|*.pg|Všechny soubory (*.*)|*.*"
            FileD.FilterIndex = 1
            FileD.RestoreDirectory = True
            FileD.DefaultExt = "pg"
            FileD.InitialDirectory = PR_dir.Text
            FileD.Multiselect = False
            FileD.Title = "Soubor teletextové stránky"
            If FileD.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only UNC paths starting with \\ are accepted. Otherwise a message says a local
                ' path cannot be inserted because the page would not be shown, and asks for a
                ' network path.
                If FileD.FileName.Substring(0, 2) = "\\" Then
                    ' The path is split at its last backslash: "\\host\share\P100.pg" gives
                    ' PR_file "P100.pg" and PR_dir "\\host\share". The length arithmetic drops the
                    ' separating backslash, and both assignments raise the TextChanged handlers
                    ' that record the change.
                    parts = FileD.FileName.Split("\"c)
                    PR_file.Text = parts(parts.Length - 1)
                    PR_dir.Text = FileD.FileName.Substring(0, FileD.FileName.Length - PR_file.Text.Length - 1)
                Else
                    MsgBox("Nelze vložit místní cestu. Stránka by nebyla zobrazena." & Chr(13) & "Zadejte cestu z cesty 'Místa v síti'")
                End If
            End If
            FileD.Dispose()
        Catch ex As Exception
            SaveLog("PR_fileWiz_Click", ex)
        End Try
    End Sub
    Private Sub PR_dirWiz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PR_dirWiz.Click
        Try
            TraceStep("PR_dirWiz_Click")
            Dim DirF As FolderBrowserDialog
            DirF = New FolderBrowserDialog
            DirF.SelectedPath = PR_dir.Text
            DirF.Description = "Umístění teletextové stránky"
            If DirF.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The same UNC rule applies to the chosen folder, which replaces only PR_dir.
                If DirF.SelectedPath.Substring(0, 2) = "\\" Then PR_dir.Text = DirF.SelectedPath Else MsgBox("Nelze vložit místní cestu. Stránka by nebyla zobrazena." & Chr(13) & "Zadejte cestu z cesty 'Místa v síti'")
            End If
            DirF.Dispose()
        Catch ex As Exception
            SaveLog("PR_dirWiz_Click", ex)
        End Try
    End Sub
    Private Sub RedrawLine()
        Dim LineLeft As Byte
        Dim chL As Byte
        Dim rtFIL As String = ""
        Dim LineOpen As Boolean

        Try
            TraceStep("RedrawLine")
            ' The preview in PR_LNKprev is one row: a leading space and then up to four coloured
            ' labels. LineLeft counts the 39 columns left after that space. A label is drawn only
            ' when its text is non-empty, its page is 100 to 899 and at least 2 columns remain.
            LineLeft = 39
            rtFIL = " "
            NumLinks = 0
            LineOpen = True
            If rTXT.Text.Length > 0 And Val(rREF.Text) > 99 And Val(rREF.Text) < 900 And LineLeft >= 2 Then
                ' In "\highlight2  " the first space ends the control word and the second is a
                ' visible pad, hence LineLeft drops by 1. LineOpen is always True here, so a
                ' second pad follows.
                rtFIL &= "{\b\cf1\highlight2  "
                LineLeft -= 1
                If LineOpen Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                LineOpen = True
                ' The label is cut to the columns left. Each of the first three labels costs its
                ' length plus 3, so a red "Sport" leaves 39-2-5-1 = 31.
                If LineLeft <= rTXT.Text.Length Then chL = LineLeft Else chL = rTXT.Text.Length
                rtFIL &= ADA(rTXT.Text.Substring(0, chL))
                LineLeft -= chL
                If LineLeft > 0 Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                ' This closes the group opened with the bold and highlight settings, so the
                ' colours do not spill into the next label.
                If LineOpen Then rtFIL &= "}"
                NumLinks += 1
            End If
            If gTXT.Text.Length > 0 And Val(gREF.Text) > 99 And Val(gREF.Text) < 900 And LineLeft >= 2 Then
                rtFIL &= "{\b\cf1\highlight3  "
                LineLeft -= 1
                If LineOpen Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                LineOpen = True
                If LineLeft <= gTXT.Text.Length Then chL = LineLeft Else chL = gTXT.Text.Length
                rtFIL &= ADA(gTXT.Text.Substring(0, chL))
                LineLeft -= chL
                If LineLeft > 0 Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                If LineOpen Then rtFIL &= "}"
                NumLinks += 1
            End If
            If yTXT.Text.Length > 0 And Val(yREF.Text) > 99 And Val(yREF.Text) < 900 And LineLeft >= 2 Then
                rtFIL &= "{\b\cf1\highlight4  "
                LineLeft -= 1
                If LineOpen Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                LineOpen = True
                If LineLeft <= yTXT.Text.Length Then chL = LineLeft Else chL = yTXT.Text.Length
                rtFIL &= ADA(yTXT.Text.Substring(0, chL))
                LineLeft -= chL
                If LineLeft > 0 Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                If LineOpen Then rtFIL &= "}"
                NumLinks += 1
            End If
            If bTXT.Text.Length > 0 And Val(bREF.Text) > 99 And Val(bREF.Text) < 900 And LineLeft >= 2 Then
                ' Highlight index 7 is cyan (0,255,255) in the colour table below, while indexes
                ' 2, 3 and 4 are red, green and yellow. This last label gets no trailing pad.
                rtFIL &= "{\b\cf1\highlight7  "
                LineLeft -= 1
                If LineOpen Then
                    rtFIL &= " "
                    LineLeft -= 1
                End If
                LineOpen = True
                If LineLeft <= bTXT.Text.Length Then chL = LineLeft Else chL = bTXT.Text.Length
                rtFIL &= ADA(bTXT.Text.Substring(0, chL))
                LineLeft -= chL
                If LineOpen Then rtFIL &= "}"
                NumLinks += 1
            End If
            ' MaxLinks is True only when the labels fill the row exactly. NumLinks counts the
            ' labels drawn, and both are fields set for use outside this method.
            MaxLinks = (LineLeft = 0)
            ' ansicpg1250 selects the Central European code page. Index 0 of the colour table is
            ' the default, followed by black, red, green, yellow, blue, magenta, cyan and white,
            ' and \cf1 draws the label text in black.
            rtFIL = "{\rtf1\ansi\ansicpg1250 {\colortbl;\red0\green0\blue0;\red255\green0\blue0;\red0\green255\blue0;\red255\green255\blue0;\red0\green0\blue255;\red255\green0\blue255;\red0\green255\blue255;\red255\green255\blue255;}" + rtFIL + "}"
            PR_LNKprev.Rtf = rtFIL
        Catch ex As Exception
            SaveLog("RedrawLine", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The iREF and sREF handlers follow the same pattern but are not part of the previewed row, so
    ''' they do not call RedrawLine.
    ''' </summary>
    Private Sub iREF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles iREF.TextChanged
        Try
            TraceStep("iREF_TextChanged")
            If PR_InitDone Then
                Val_NUM(iREF, 3, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(15) = True
                iREF.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("iREF_TextChanged", ex)
        End Try
    End Sub

    Private Sub sREF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sREF.TextChanged
        Try
            TraceStep("sREF_TextChanged")
            If PR_InitDone Then
                Val_NUM(sREF, 3, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(16) = True
                sREF.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
        Catch ex As Exception
            SaveLog("sREF_TextChanged", ex)
        End Try
    End Sub

    Private Sub rREF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rREF.TextChanged
        Try
            TraceStep("rREF_TextChanged")
            If PR_InitDone Then
                Val_NUM(rREF, 3, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(9) = True
                rREF.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
            ' RedrawLine is outside the PR_InitDone check, so the preview also refreshes when
            ' values are loaded into the panel.
            RedrawLine()
        Catch ex As Exception
            SaveLog("rREF_TextChanged", ex)
        End Try
    End Sub
    Private Sub gREF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gREF.TextChanged
        Try
            TraceStep("gREF_TextChanged")
            If PR_InitDone Then
                Val_NUM(gREF, 3, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(10) = True
                gREF.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("gREF_TextChanged", ex)
        End Try
    End Sub
    Private Sub yREF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles yREF.TextChanged
        Try
            TraceStep("yREF_TextChanged")
            If PR_InitDone Then
                Val_NUM(yREF, 3, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(11) = True
                yREF.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("yREF_TextChanged", ex)
        End Try
    End Sub
    Private Sub bREF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bREF.TextChanged
        Try
            TraceStep("bREF_TextChanged")
            If PR_InitDone Then
                Val_NUM(bREF, 3, -9223372036854775807L, Long.MaxValue)
                PRchg(0) = True
                PRchg(12) = True
                bREF.BackColor = Color.LightYellow
                BPR_Save.Enabled = True
            End If
            RedrawLine()
        Catch ex As Exception
            SaveLog("bREF_TextChanged", ex)
        End Try
    End Sub
End Class
