Imports System.Web.Mail
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Globalization.CultureInfo
Imports System.Security.Cryptography

Partial Public Class Win : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SaveLog builds a plain-text report with version, release, an optional checkpoint label, the
    ''' current time, and the user domain, user and computer names. When an exception is given, its
    ''' ToString output is placed before that header. The report goes to debug output and is then
    ''' mailed through SmtpMail using Smtp_Server.
    ''' </summary>
    Sub SaveLog(Optional ByVal TXT As String = "", Optional ByVal EXD As Exception = Nothing)
        Dim RTXT As String
        RTXT = ""
        RTXT &= "Version: " & _VERSION & vbCrLf
        RTXT &= "Release: " & _RELEASE & vbCrLf
        ' The checkpoint line appears only when TXT is non-empty, so SaveLog("", e) calls, like
        ' those below, produce a report without it.
        If TXT <> "" Then RTXT &= "Checkpoint: " & TXT & CRLF
        RTXT &= Format(Now, "yyyy-MM-dd HH:mm:ss") & vbCrLf & _
                "UserDomainName: " & SystemInformation.UserDomainName & vbCrLf & _
                "UserName: " & SystemInformation.UserName & vbCrLf & _
                "ComputerName: " & SystemInformation.ComputerName & vbCrLf & vbCrLf
        ' Prepending puts the exception type, message and stack trace at the top of the mail body,
        ' ahead of the version and machine details.
        If Not EXD Is Nothing Then RTXT = EXD.ToString & CRLF & RTXT
        Debug.WriteLine(RTXT)
        ' Any error from setting the server or sending is caught and ignored, so a mail failure
        ' never propagates out of SaveLog into the catch blocks that call it.
        Try
            SmtpMail.SmtpServer = Smtp_Server
            SmtpMail.Send("GarvaTo@mail.example", "support@mail.example", "Ošetřená výjímka", RTXT)
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' TraceStep only writes S to debug output; unlike SaveLog it sends no mail and adds no header.
    ''' </summary>
    Sub TraceStep(ByVal S As String)
        Debug.WriteLine(S)
    End Sub

    ''' <summary>
    ''' PROPERTIES_Start reads every Pages row matching TV_ID, SCH_ID and PGnum, and also PageSubNum
    ''' unless PGsub is -1. The first row supplies reference values, and any column that differs in
    ''' a later row is shown blank, "0" or indeterminate. With PGsub = -1 the panel therefore shows
    ''' only values shared by all subpages of the page. PR_InitDone stays False during loading and
    ''' on any database error, and becomes True only after every control is filled.
    ''' </summary>
    Private Sub PROPERTIES_Start(ByVal TV_ID As String, ByVal SCH_ID As String, ByVal PGnum As Integer, ByVal PGsub As Integer)
        Dim CON As SqlConnection
        Dim COM As SqlCommand
        Dim REC As SqlDataReader
        Dim WhP As String
        Dim Str() As String
        Dim Int() As Integer
        Dim Blg() As Boolean
        Dim Nul() As Boolean
        Dim X As Integer

        PR_InitDone = False

        WhP = "(TV_ID = '" & ADA(TV_ID) & "') AND (SCH_ID = '" & _
              ADA(SCH_ID) & "') AND (PageNum = " & PGnum.ToString & ")"
        If PGsub <> -1 Then WhP &= " AND (PageSubNum = '" & PGsub.ToString & "')"

        ' One slot per column: Str holds the 8 text columns, Int the 10 numeric ones and Blg the 8
        ' attribute flags. Nul(0..7) pairs with Str, Nul(8..15) with Int(0..7), Nul(16..23) with
        ' Blg and Nul(24..25) with Int(8..9). ReDim leaves every Nul flag False.
        ReDim Str(7)
        ReDim Int(9)
        ReDim Blg(7)
        ReDim Nul(25)

        Try
            CON = New SqlConnection(CONstr)
            CON.Open()
            COM = New SqlCommand("SELECT * FROM Pages WHERE " & WhP, CON)
            REC = COM.ExecuteReader

            Try

                ' If no row matches, the arrays keep their defaults and no Nul flag is set. The
                ' controls then show empty texts, "0" in PR_Fly and PR_ChT_Int, blank link numbers
                ' and unchecked boxes.
                If REC.Read = True Then

                    Str(0) = REC("SourceDir")
                    Str(1) = REC("SourceFile")
                    Str(2) = REC("Kategorie")
                    Str(3) = REC("Name")
                    Str(4) = REC("RLinkText")
                    Str(5) = REC("GLinkText")
                    Str(6) = REC("YLinkText")
                    Str(7) = REC("BLinkText")
                    Int(0) = REC("FlyInterval")
                    Int(1) = REC("ChangingTime")
                    Int(2) = REC("ILink")
                    Int(3) = REC("SLink")
                    Int(4) = REC("RLink")
                    Int(5) = REC("GLink")
                    Int(6) = REC("YLink")
                    Int(7) = REC("BLink")
                    Int(8) = REC("AddDays")
                    Int(9) = REC("AddMonths")
                    Blg(0) = REC("AttrE")
                    Blg(1) = REC("AttrN")
                    Blg(2) = REC("AttrS")
                    Blg(3) = REC("AttrH")
                    Blg(4) = REC("AttrU")
                    Blg(5) = REC("AttrI")
                    Blg(6) = REC("AttrD")
                    Blg(7) = REC("AttrM")

                End If

                ' Every further row is compared with the first, and a flag once set stays set. For
                ' example, FlyInterval values 5, 5, 7 set Nul(8) on the third row, so PR_Fly is
                ' shown blank.
                While REC.Read = True

                    If (Not Nul(0)) And (Not Str(0) = REC("SourceDir")) Then Nul(0) = True
                    If (Not Nul(1)) And (Not Str(1) = REC("SourceFile")) Then Nul(1) = True
                    If (Not Nul(2)) And (Not Str(2) = REC("Kategorie")) Then Nul(2) = True
                    If (Not Nul(3)) And (Not Str(3) = REC("Name")) Then Nul(3) = True
                    If (Not Nul(4)) And (Not Str(4) = REC("RLinkText")) Then Nul(4) = True
                    If (Not Nul(5)) And (Not Str(5) = REC("GLinkText")) Then Nul(5) = True
                    If (Not Nul(6)) And (Not Str(6) = REC("YLinkText")) Then Nul(6) = True
                    If (Not Nul(7)) And (Not Str(7) = REC("BLinkText")) Then Nul(7) = True
                    If (Not Nul(8)) And (Not Int(0) = REC("FlyInterval")) Then Nul(8) = True
                    If (Not Nul(9)) And (Not Int(1) = REC("ChangingTime")) Then Nul(9) = True
                    If (Not Nul(10)) And (Not Int(2) = REC("ILink")) Then Nul(10) = True
                    If (Not Nul(11)) And (Not Int(3) = REC("SLink")) Then Nul(11) = True
                    If (Not Nul(12)) And (Not Int(4) = REC("RLink")) Then Nul(12) = True
                    If (Not Nul(13)) And (Not Int(5) = REC("GLink")) Then Nul(13) = True
                    If (Not Nul(14)) And (Not Int(6) = REC("YLink")) Then Nul(14) = True
                    If (Not Nul(15)) And (Not Int(7) = REC("BLink")) Then Nul(15) = True
                    If (Not Nul(16)) And (Not Blg(0) = REC("AttrE")) Then Nul(16) = True
                    If (Not Nul(17)) And (Not Blg(1) = REC("AttrN")) Then Nul(17) = True
                    If (Not Nul(18)) And (Not Blg(2) = REC("AttrS")) Then Nul(18) = True
                    If (Not Nul(19)) And (Not Blg(3) = REC("AttrH")) Then Nul(19) = True
                    If (Not Nul(20)) And (Not Blg(4) = REC("AttrU")) Then Nul(20) = True
                    If (Not Nul(21)) And (Not Blg(5) = REC("AttrI")) Then Nul(21) = True
                    If (Not Nul(22)) And (Not Blg(6) = REC("AttrD")) Then Nul(22) = True
                    If (Not Nul(23)) And (Not Blg(7) = REC("AttrM")) Then Nul(23) = True
                    If (Not Nul(24)) And (Not Int(8) = REC("AddDays")) Then Nul(24) = True
                    If (Not Nul(25)) And (Not Int(9) = REC("AddMonths")) Then Nul(25) = True

                End While
            Catch e As Exception
                ' After logging, the right tab control is disabled and the method leaves before
                ' any control is touched, so the previous values stay on screen; the Finally
                ' blocks still close the reader and connection.
                SaveLog("", e)
                TCR.Enabled = False
                Exit Sub
            Finally
                REC.Close()
            End Try
        Catch e As Exception
            SaveLog("", e)
            TCR.Enabled = False
            Exit Sub
        Finally
            CON.Close()
        End Try

        ' Restores the default window background on the editable fields before the new values are
        ' written.
        PR_dir.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_file.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_name.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_kat.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_AddDays.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_AddMonths.BackColor = Color.FromKnownColor(KnownColor.Window)
        rTXT.BackColor = Color.FromKnownColor(KnownColor.Window)
        gTXT.BackColor = Color.FromKnownColor(KnownColor.Window)
        yTXT.BackColor = Color.FromKnownColor(KnownColor.Window)
        bTXT.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_Fly.BackColor = Color.FromKnownColor(KnownColor.Window)
        PR_ChT.BackColor = Color.FromKnownColor(KnownColor.Window)
        rREF.BackColor = Color.FromKnownColor(KnownColor.Window)
        gREF.BackColor = Color.FromKnownColor(KnownColor.Window)
        yREF.BackColor = Color.FromKnownColor(KnownColor.Window)
        bREF.BackColor = Color.FromKnownColor(KnownColor.Window)

        ' The directory and file boxes are cleared first and refilled only when the value is the
        ' same in every matched row.
        PR_dir.Text = ""
        PR_file.Text = ""
        If Not Nul(0) Then PR_dir.Text = Str(0)
        If Not Nul(1) Then PR_file.Text = Str(1)
        If Not Nul(2) Then PR_kat.Text = Str(2) Else PR_kat.Text = ""
        If Not Nul(3) Then PR_name.Text = Str(3) Else PR_name.Text = ""
        If Not Nul(4) Then rTXT.Text = Str(4) Else rTXT.Text = ""
        If Not Nul(5) Then gTXT.Text = Str(5) Else gTXT.Text = ""
        If Not Nul(6) Then yTXT.Text = Str(6) Else yTXT.Text = ""
        If Not Nul(7) Then bTXT.Text = Str(7) Else bTXT.Text = ""
        If Not Nul(8) Then PR_Fly.Text = Int(0).ToString Else PR_Fly.Text = ""
        ' Unlike the other numeric boxes, the changing-time box falls back to "0" rather than
        ' blank when the rows differ.
        If Not Nul(9) Then PR_ChT_Int.Text = Int(1).ToString Else PR_ChT_Int.Text = "0"
        ' A link number is shown only when it is between 100 and 899. For example, 150 is shown as
        ' "150", while 0 or 900 gives an empty box.
        If Not Nul(10) Then iREF.Text = IIf(Int(2) > 99 And Int(2) < 900, Int(2).ToString, "") Else iREF.Text = ""
        If Not Nul(11) Then sREF.Text = IIf(Int(3) > 99 And Int(3) < 900, Int(3).ToString, "") Else sREF.Text = ""
        If Not Nul(12) Then rREF.Text = IIf(Int(4) > 99 And Int(4) < 900, Int(4).ToString, "") Else rREF.Text = ""
        If Not Nul(13) Then gREF.Text = IIf(Int(5) > 99 And Int(5) < 900, Int(5).ToString, "") Else gREF.Text = ""
        If Not Nul(14) Then yREF.Text = IIf(Int(6) > 99 And Int(6) < 900, Int(6).ToString, "") Else yREF.Text = ""
        If Not Nul(15) Then bREF.Text = IIf(Int(7) > 99 And Int(7) < 900, Int(7).ToString, "") Else bREF.Text = ""
        ' A flag that differs between rows puts its check box into the third, indeterminate state
        ' instead of checked or unchecked.
        If Nul(16) Then PR_EP.CheckState = CheckState.Indeterminate Else PR_EP.Checked = Blg(0)
        If Nul(17) Then PR_NF.CheckState = CheckState.Indeterminate Else PR_NF.Checked = Blg(1)
        If Nul(18) Then PR_SU.CheckState = CheckState.Indeterminate Else PR_SU.Checked = Blg(2)
        If Nul(19) Then PR_HS.CheckState = CheckState.Indeterminate Else PR_HS.Checked = Blg(3)
        If Nul(20) Then PR_UP.CheckState = CheckState.Indeterminate Else PR_UP.Checked = Blg(4)
        If Nul(21) Then PR_IS.CheckState = CheckState.Indeterminate Else PR_IS.Checked = Blg(5)
        If Nul(22) Then PR_DI.CheckState = CheckState.Indeterminate Else PR_DI.Checked = Blg(6)
        If Nul(23) Then PR_MS.CheckState = CheckState.Indeterminate Else PR_MS.Checked = Blg(7)
        ' The integer is assigned to Text through VB's implicit conversion, so 3 appears as "3".
        If Nul(24) Then PR_AddDays.Text = "" Else PR_AddDays.Text = Int(8)
        If Nul(25) Then PR_AddMonths.Text = "" Else PR_AddMonths.Text = Int(9)

        ' Saving is disabled right after loading, because the controls now match the database.
        BPR_Save.Enabled = False

        PR_InitDone = True

    End Sub

    ''' <summary>
    ''' PREVIEW_Start acts only for one specific subpage (PGsub &lt;&gt; -1). It looks up that
    ''' page's SourceDir and SourceFile and joins them into a path, falling back to F_Blank on a
    ''' missing row, a database error or a missing file. It then reads a 1024-byte buffer and
    ''' renders it through TG.GetIF and TG.GetImage into OBR1, and also into OBR0 when a flicker
    ''' frame is needed. Only after that does it set Preview_State and enable the TTT timer.
    ''' </summary>
    Private Sub PREVIEW_Start(ByVal TV_ID As String, ByVal SCH_ID As String, ByVal PGnum As Integer, ByVal PGsub As Integer)
        Dim CON As SqlConnection
        Dim COM As SqlCommand
        Dim REC As SqlDataReader
        Dim WhP As String
        Dim PagName As String

        PagName = F_Blank

        If PGsub <> -1 Then

            WhP = "(TV_ID = '" & ADA(TV_ID) & "') AND (SCH_ID = '" & ADA(SCH_ID) & "')" & _
                  " AND (PageNum = " & PGnum.ToString & ")" & _
                  " AND (PageSubNum = " & PGsub.ToString & ")"


            Try
                CON = New SqlConnection(CONstr)
                CON.Open()
                COM = New SqlCommand("SELECT SourceDir,SourceFile FROM Pages WHERE " & WhP, CON)
                REC = COM.ExecuteReader

                Try
                    If REC.Read = True Then
                        PagName = REC("SourceDir")
                        ' Trailing backslashes are stripped so exactly one separator joins
                        ' directory and file, for example "C:\pages\\" and "p100" give
                        ' "C:\pages\p100". An empty SourceDir makes Chars(-1) throw, which the
                        ' catch block turns into F_Blank.
                        While PagName.Chars(PagName.Length - 1) = "\"
                            PagName = PagName.Remove(PagName.Length - 1, 1)
                        End While
                        PagName += "\" + REC("SourceFile")
                    End If
                Catch e As Exception
                    SaveLog("", e)
                    PagName = F_Blank
                Finally
                    REC.Close()
                End Try
            Catch e As Exception
                SaveLog("", e)
                PagName = F_Blank
            Finally
                CON.Close()
            End Try

            ' A path that does not exist also falls back to F_Blank, so a stored page whose file
            ' was removed previews as the blank page.
            If Not File.Exists(PagName) Then PagName = F_Blank

            Dim MemBuf(1023) As Byte

            Try
                With New System.IO.FileStream(PagName, IO.FileMode.Open, IO.FileAccess.Read, FileShare.Read)
                    ' Only files of exactly 1024 bytes are read. Otherwise the file is closed, Exit
                    ' Try skips the read and the image is rendered from the zero-filled buffer.
                    If .Length <> 1024 Then .Close() : Exit Try
                    If .Read(MemBuf, 0, 1024) <> 1024 Then .Close() : Exit Try
                    .Close()
                End With
            Catch e As Exception
                ' If the file cannot be opened, the method exits without touching OBR1, OBR0,
                ' Preview_State or the timer.
                Exit Sub
            End Try

            ' The same TView instance is passed to both GetIF calls, so the normal and flicker
            ' images are built with one view object.
            Dim TheView As New TView()

            Me.OBR1 = TG.GetImage(OBR1, TG.GetIF(MemBuf, ViewStyle.Normal, TheView, 1, -1), TTX_IF)

            ' The flicker image is built only when a byte of value 8 occurs anywhere in the
            ' buffer; otherwise OBR0 is cleared.
            If Array.IndexOf(MemBuf, CByte(8)) >= 0 Then
                Me.OBR0 = TG.GetImage(OBR0, TG.GetIF(MemBuf, ViewStyle.Flick, TheView, 1, -1), TTX_IF0)
            Else
                OBR0 = Nothing
            End If

            Preview_State = True
            TTT.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Right_Refresh runs whenever the page tree's selection needs to be reflected on the right
    ''' side. It stores the tree and takes TV_ID from the text of the tree's great-grandparent
    ''' control and SCH_ID from its parent's text. From the selected node's level and children it
    ''' decides which right tabs are enabled and which loader runs. PGnum and PGsub are reset to -1
    ''' first, so a missing or unsuitable selection leaves them at -1.
    ''' </summary>
    Private Sub Right_Refresh(ByVal PGtree As TreeView)

        Me.PGtree = PGtree
        TV_ID = PGtree.Parent.Parent.Parent.Text
        SCH_ID = PGtree.Parent.Text
        PGnum = -1
        PGsub = -1

        ' This WhP, built from the selected TCSC tabs with PageNum -1, stays in place whenever the
        ' method returns before a page node is recognised.
        WhP = "(TV_ID = '" & ADA(TCSC.SelectedTab.Text) & "') AND (SCH_ID = '" & _
              ADA(CType(TCSC.SelectedTab.Controls(0), TabControl).SelectedTab.Text) & _
              "') AND (PageNum = " & PGnum.ToString & ")"

        If PGtree.SelectedNode Is Nothing Then
            RIGHT_Enabled = False

        Else

            ' Nodes above level 2 are grouping nodes, not pages, so they disable the right panel
            ' and field editing.
            Level = NodeLevel(PGtree.SelectedNode)

            If Level < 2 Then
                RIGHT_Enabled = False
                TP_Fields.Enabled = False
                FIELD_EditEnable(False, False)

            Else

                ' The S_Empty placeholder node stands for no page and is handled like a grouping
                ' node.
                If PGtree.SelectedNode.Text = S_Empty Then
                    RIGHT_Enabled = False
                    TP_Fields.Enabled = False
                    FIELD_EditEnable(False, False)

                Else

                    ' A node with children disables field editing. The code still goes on to parse
                    ' its page number, and TP_Prop and TP_Prev are re-enabled further down from
                    ' PGnum.
                    If PGtree.SelectedNode.Nodes.Count > 0 Then
                        RIGHT_Enabled = False
                        TP_Fields.Enabled = False
                        FIELD_EditEnable(False, False)
                    End If

                    ' Val reads the leading number of the first three characters, so a node text
                    ' of "100 News" gives PGnum = 100.
                    PGnum = Val(PGtree.SelectedNode.Text.Substring(0, 3))
                    PGsub = -1

                    If Level = 3 Then
                        ' The fourth character of a level-3 node is a letter mapped to a subpage
                        ' number: 'A' (65) gives 1, 'B' gives 2.
                        PGsub = Asc(PGtree.SelectedNode.Text.Chars(3)) - 64
                        TP_Fields.Enabled = True

                    ElseIf Level = 2 And PGtree.SelectedNode.Nodes.Count = 0 Then
                        PGsub = 1
                        TP_Fields.Enabled = True
                        ' pokud existuje pouze jedna sub strana a uzel nema podpolozky

                    Else
                        ' A level-2 node with children stands for all of its subpages.
                        ' PROPERTIES_Start then merges their values, and PREVIEW_Start does
                        ' nothing for PGsub = -1.
                        PGsub = -1
                        TP_Fields.Enabled = False
                        FIELD_EditEnable(False, False)
                    End If

                    WhP = "(TV_ID = '" & ADA(TCSC.SelectedTab.Text) & "') AND (SCH_ID = '" & _
                          ADA(CType(TCSC.SelectedTab.Controls(0), TabControl).SelectedTab.Text) & _
                          "') AND (PageNum = " & PGnum.ToString & ")"
                    ' The subpage filter is added only for a concrete subpage; with PGsub = -1 the
                    ' clause matches every subpage of PGnum.
                    If PGsub >= 0 Then WhP &= " AND (PageSubNum = " & PGsub.ToString & ")"

                    TP_Prop.Enabled = IIf(PGnum = -1, False, True)
                    TP_Prev.Enabled = IIf(PGnum = -1, False, True)

                    ' Only the loader for the currently selected right tab runs; if it is none of
                    ' the three known tabs, the properties and preview tabs are disabled.
                    If TCR.SelectedTab Is TP_Prop Then
                        PROPERTIES_Start(TV_ID, SCH_ID, PGnum, PGsub)

                    ElseIf TCR.SelectedTab Is TP_Prev Then
                        PREVIEW_Start(TV_ID, SCH_ID, PGnum, PGsub)

                    ElseIf TCR.SelectedTab Is TP_Fields Then
                        FIELDS_Start()

                    Else
                        RIGHT_Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The getter reports only TP_Prop's state, while the setter switches TP_Prop and TP_Prev
    ''' together; TP_Fields is always handled separately.
    ''' </summary>
    Private Property RIGHT_Enabled() As Boolean
        Get
            RIGHT_Enabled = TP_Prop.Enabled
        End Get
        Set(ByVal Value As Boolean)
            TP_Prop.Enabled = Value
            TP_Prev.Enabled = Value
        End Set
    End Property

End Class
