' Code-behind for editing a field's grid position and size on a page, with the shared input checks
' and small helpers the form uses. Each position box marks itself changed while typing; on losing
' focus it clamps its own value and the dependent size, writes X/Y/Width/Height through FIELD_Save
' and regenerates the "fields_" control file. FI_Save writes a single column of a field row keyed
' by the current TV_ID, page, subpage, F_FIID and optionally SCH_ID. Val_NUM and Val_STR trim
' TextBox contents in place, and Blink with the TimBlink timer flashes a control when a value was
' corrected.
Imports System.Data.SqlClient
Imports System.Math
Imports TTX_Lib.CommFunc

Partial Public Class Win
    Inherits System.Windows.Forms.Form

#Region "Const   & Dim"

#Region "Globals"

#End Region

#Region "Blinking"
    ''' <summary>
    ''' Control being flashed, set by Blink and read by TimBlink_Tick on every tick until the count
    ''' runs out.
    ''' </summary>
    Private BlinkObject As Object
#End Region

#Region "propchg"
#End Region


#Region "FI_Ch"

#End Region

#Region "Def"

#End Region

#Region "Controls"
#End Region

#End Region

#Region "FIELDS"
    ''' <summary>
    ''' Writes Val into column Col of table Tab for the current field. With S False an empty Val
    ''' writes nothing; with S True an empty or Nothing value is written as an empty string. Schema
    ''' adds the SCH_ID condition. On success the "fields_" control file is rebuilt; a database
    ''' error is logged and ends the call before that.
    ''' </summary>
    Private Sub FI_Save(ByVal Col As String, ByVal Val As String, ByVal Tab As String, Optional ByVal Schema As Boolean = True, Optional ByVal S As Boolean = False)
        Dim sqlcomand As SqlCommand
        Dim SqlConn As SqlConnection

        ' Nothing is saved without a channel and schema id, or outside pages 100 to 899 or with a
        ' negative subpage.
        If TV_ID = "" Then Exit Sub
        If SCH_ID = "" Then Exit Sub

        If PGnum < 100 Then Exit Sub
        If PGnum > 899 Then Exit Sub

        If PGsub < 0 Then Exit Sub

        Try
            TraceStep("FI_Save")
            Try
                SqlConn = New SqlConnection(CONstr)
                SqlConn.Open()
                If S Then
                    sqlcomand = New SqlCommand("UPDATE " & Tab & " SET " & Col & "=@Val WHERE (TV_ID = @TV_ID)" & " AND (PageNum = " & PGnum.ToString() & ")" & " AND (PageSubNum = " & PGsub.ToString & ") AND (FI_ID = @FI_ID)" & IIf(Schema, " AND (SCH_ID = @SCH_ID)", ""), SqlConn)
                    sqlcomand.Parameters.AddWithValue("@Val", If(Val, ""))
                Else
                    If Val <> "" Then
                        sqlcomand = New SqlCommand("UPDATE " & Tab & " SET " & Col & "=@Val WHERE (TV_ID = @TV_ID)" & " AND (PageNum = " & PGnum.ToString() & ")" & " AND (PageSubNum = " & PGsub.ToString & ") AND (FI_ID = @FI_ID)" & IIf(Schema, " AND (SCH_ID = @SCH_ID)", ""), SqlConn)
                        sqlcomand.Parameters.AddWithValue("@Val", Val)
                    Else
                        ' Nothing to write.
                        Exit Sub
                    End If
                End If
                sqlcomand.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
                sqlcomand.Parameters.AddWithValue("@FI_ID", If(F_FIID, ""))
                ' @SCH_ID is added even when Schema is False and the text has no such placeholder.
                sqlcomand.Parameters.AddWithValue("@SCH_ID", If(SCH_ID, ""))
                sqlcomand.ExecuteNonQuery()
            Catch ex As Exception
                SaveLog("", ex)
                Exit Sub
            Finally
                SqlConn.Close()
            End Try

            ' When the key column FI_ID itself is written, the update is issued once more and the
            ' field list is reloaded with the new value.
            If Col.ToUpper = "FI_ID" Then
                Try
                    SqlConn = New SqlConnection(CONstr)
                    SqlConn.Open()
                    sqlcomand = New SqlCommand("UPDATE " & Tab & " SET" & " FI_ID=@Val WHERE (TV_ID = @TV_ID)" & " AND (PageNum = " & PGnum.ToString() & ")" & " AND (PageSubNum = " & PGsub.ToString & ") AND (FI_ID = @FI_ID)" & IIf(Schema, " AND (SCH_ID = @SCH_ID)", ""), SqlConn)
                    sqlcomand.Parameters.AddWithValue("@Val", If(Val, ""))
                    sqlcomand.Parameters.AddWithValue("@TV_ID", If(TV_ID, ""))
                    sqlcomand.Parameters.AddWithValue("@FI_ID", If(F_FIID, ""))
                    sqlcomand.Parameters.AddWithValue("@SCH_ID", If(SCH_ID, ""))
                    sqlcomand.ExecuteNonQuery()
                Catch ex As Exception
                    SaveLog("", ex)
                    Exit Sub
                Finally
                    SqlConn.Close()
                End Try
                FIELDS_Load(Val)
            End If

            CreateControlFile("fields_" & TV_ID)
        Catch ex As Exception
            SaveLog("FI_Save", ex)
        End Try
    End Sub

#Region "FI_X"
    Private Sub FI_X_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_X.TextChanged
        ' Only edits made after initialisation count; programmatic text changes made while
        ' FI_InitDone is False are ignored.
        If FI_InitDone Then FI_Changed = True
    End Sub
    Private Sub FI_X_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_X.LostFocus
        ' FI_InitDone is cleared around the clamp so the text rewrite by Val_NUM does not mark the
        ' box changed again.
        If FI_InitDone And FI_Changed Then
            Try
                TraceStep("FI_X_LostFocus")
                FI_InitDone = False
                Val_NUM(FI_X, 2, 1, 40)
                FI_InitDone = True
                ' Width must keep the field inside 40 columns: with X = 35 the maximum is 40 - 35
                ' + 1 = 6, so a width of 10 becomes 6, Val_NUM returns True and the width box
                ' flashes.
                If Val_NUM(FI_W, 2, 1, CLng(40 - Val(FI_X.Text) + 1)) Then If FI_InitDone Then Blink(FI_W)
                FIELD_Save(CShort(Val(FI_X.Text)), CShort(Val(FI_Y.Text)), CShort(Val(FI_W.Text)), CShort(Val(FI_H.Text)))
                CreateControlFile("fields_" & TV_ID)
            Catch ex As Exception
                SaveLog("FI_X_LostFocus", ex)
            End Try
            FI_Changed = False
        End If
        ' Runs on every focus loss, whether or not anything was saved.
        Preview_X = CInt(Val(FI_X.Text))
    End Sub
#End Region

#Region "FI_Y"
    Private Sub FI_Y_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_Y.TextChanged
        If FI_InitDone Then FI_Changed = True
    End Sub
    Private Sub FI_Y_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_Y.LostFocus
        If FI_InitDone And FI_Changed Then
            Try
                TraceStep("FI_Y_LostFocus")
                FI_InitDone = False
                ' Y is limited to rows 1 to 23 and the height to 23 - Y + 1, so with Y = 20 the
                ' height can be at most 4.
                Val_NUM(FI_Y, 2, 1, 23)
                FI_InitDone = True
                If Val_NUM(FI_H, 2, 1, CLng(23 - Val(FI_Y.Text) + 1)) Then If FI_InitDone Then Blink(FI_H)
                FIELD_Save(CShort(Val(FI_X.Text)), CShort(Val(FI_Y.Text)), CShort(Val(FI_W.Text)), CShort(Val(FI_H.Text)))
                CreateControlFile("fields_" & TV_ID)
            Catch ex As Exception
                SaveLog("FI_Y_LostFocus", ex)
            End Try
            FI_Changed = False
        End If
        Preview_Y = CInt(Val(FI_Y.Text))
    End Sub
#End Region

#Region "FI_W"
    Private Sub FI_W_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_W.TextChanged
        If FI_InitDone Then FI_Changed = True
    End Sub
    Private Sub FI_W_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_W.LostFocus
        If FI_InitDone And FI_Changed Then
            Try
                TraceStep("FI_W_LostFocus")
                FI_InitDone = False
                Val_NUM(FI_W, 2, 1, CLng(40 - Val(FI_X.Text) + 1))
                FI_InitDone = True
                FIELD_Save(CShort(Val(FI_X.Text)), CShort(Val(FI_Y.Text)), CShort(Val(FI_W.Text)), CShort(Val(FI_H.Text)))
                CreateControlFile("fields_" & TV_ID)
                ' Cleared inside the Try here, so after an exception the change flag stays set and
                ' the next focus loss tries again.
                FI_Changed = False
            Catch ex As Exception
                SaveLog("FI_W_LostFocus", ex)
            End Try
        End If
        Preview_W = CInt(Val(FI_W.Text))
    End Sub
#End Region

#Region "FI_H"
    Private Sub FI_H_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_H.TextChanged
        If FI_InitDone Then FI_Changed = True
    End Sub
    Private Sub FI_H_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FI_H.LostFocus
        If FI_InitDone And FI_Changed Then
            Try
                TraceStep("FI_H_LostFocus")
                FI_InitDone = False
                Val_NUM(FI_H, 2, 1, CLng(23 - Val(FI_Y.Text) + 1))
                FI_InitDone = True
                FIELD_Save(CShort(Val(FI_X.Text)), CShort(Val(FI_Y.Text)), CShort(Val(FI_W.Text)), CShort(Val(FI_H.Text)))
                CreateControlFile("fields_" & TV_ID)
                ' As with width, the flag is only cleared once the save and control-file rebuild
                ' succeed.
                FI_Changed = False
            Catch ex As Exception
                SaveLog("FI_H_LostFocus", ex)
            End Try
        End If
        Preview_H = CInt(Val(FI_H.Text))
    End Sub
#End Region

#Region "FIELD"
    ''' <summary>
    ''' Writes all four geometry values to the Defs row chosen by the WhF condition; errors are
    ''' logged and not rethrown.
    ''' </summary>
    Public Sub FIELD_Save(ByVal X As Short, ByVal Y As Short, ByVal W As Short, ByVal H As Short)
        Dim sqlcomand As SqlCommand
        Dim SqlConn As SqlConnection
        TraceStep("Save_FIELD")
        Try
            SqlConn = New SqlConnection(CONstr)
            SqlConn.Open()
            sqlcomand = New SqlCommand("UPDATE Defs SET X=" & X.ToString() & ",Y=" & Y.ToString() & ",Width=" & W.ToString() & ",Height=" & H.ToString() & " WHERE " & WhF, SqlConn)
            sqlcomand.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("Save_FIELD", ex)
            Exit Sub
        Finally
            SqlConn.Close()
        End Try
    End Sub

#End Region

#End Region

#Region "FUNCTIONS"
    ''' <summary>
    ''' Shows the FInput dialog with the given title, prompt and default text at XPos, YPos and
    ''' returns what its Run gives back, or an empty string if anything throws.
    ''' </summary>
    Private Function SCHInputBox(ByVal Prompt As String, Optional ByVal Title As String = "", Optional ByVal DefaultResponse As String = "", Optional ByVal XPos As Integer = -1, Optional ByVal YPos As Integer = -1) As String
        Try
            TraceStep("SCHInputBox")
            Dim frm As New FInput
            Dim Stmp As String
            Stmp = ""
            frm.Text = Title
            frm.Question.Text = Prompt
            frm.Question.Height = 32
            frm.Input.Text = DefaultResponse
            frm.DesktopLocation() = New Point(XPos, YPos)
            Stmp = frm.Run
            frm.Dispose()
            SCHInputBox = Stmp
        Catch ex As Exception
            SaveLog("SCHInputBox", ex)
            SCHInputBox = ""
        End Try
    End Function

    Private Sub Blink(ByVal OBJ As Object)
        If OBJ Is Nothing Then OBJ.BackColor = Color.White
        BlinkObject = OBJ
        ' Four ticks give red, white, red, white, so the control ends white before the timer stops
        ' itself.
        BlinkState = 4
        TimBlink.Enabled = True
    End Sub
    Private Sub TimBlink_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimBlink.Tick
        If BlinkState > 0 Then
            ' Odd counts paint white and even counts red; the count drops by one per tick and at 0
            ' the next tick disables the timer.
            If (BlinkState Mod 2) = 1 Then
                BlinkObject.BackColor = Color.White
            Else
                BlinkObject.BackColor = Color.Red
            End If
            BlinkState = CByte(BlinkState - 1)
        Else
            TimBlink.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Strips non-digits, cuts the text to Len characters and clamps it between Min and Max,
    ''' keeping the caret near where it was. Returns True only when the value was clamped; stripping
    ''' or trimming alone beeps but returns False. Empty text returns False untouched. Example:
    ''' "1a23", Len 2, caret at 4 becomes "123" with caret 3, then "12" with caret 2.
    ''' </summary>
    Public Function Val_NUM(ByVal OBJ As Object, ByVal Len As Short, Optional ByVal Min As Long = -9223372036854775807, Optional ByVal Max As Long = 9223372036854775807) As Boolean
        Dim Stxt As String
        Dim I As Short
        Stxt = OBJ.Text
        I = 0
        ' Caret position is taken as the end of the current selection.
        I = OBJ.SelectionStart + OBJ.SelectionLength
        Dim WasErr As Boolean
        Dim WasCorr As Boolean
        WasErr = False
        WasCorr = False
        Dim K As Short
        K = 0
        If Stxt.Length = 0 Then Exit Function
        While K < Stxt.Length
            ' Any character outside ASCII 48 to 57 ("0" to "9") is removed; K only advances past
            ' digits, so after a removal the same index is checked again.
            If Asc(Stxt.Chars(K)) < 48 Or Asc(Stxt.Chars(K)) > 57 Then
                If K = Stxt.Length - 1 Then
                    Stxt = Stxt.Substring(0, K)
                ElseIf Stxt.Length = 1 Then
                    Stxt = ""
                Else
                    Stxt = Stxt.Substring(0, K) & Stxt.Substring(K + 1, Stxt.Length - K - 1)
                End If
                ' Removing a character before the caret shifts the caret one place left.
                If I > K Then I = CShort(I - 1)
                WasErr = True
            Else
                K = CShort(K + 1)
            End If
        End While
        While Stxt.Length > Len
            ' Excess characters are removed just before the caret, or the first character when the
            ' caret is at the start, so the newest typing is what gets dropped.
            If I = 0 Then
                Stxt = Stxt.Substring(1, Stxt.Length - 1)
            ElseIf I = Stxt.Length Then
                Stxt = Stxt.Substring(0, I - 1)
            Else
                Stxt = Stxt.Substring(0, I - 1) & Stxt.Substring(I, Stxt.Length - I)
            End If
            ' With the caret at 0 it stays there.
            If I > 0 Then I = CShort(I - 1)
            WasErr = True
        End While
        OBJ.Text = Stxt
        OBJ.SelectionLength = 0
        If I >= 0 Then OBJ.SelectionStart = I
        ' Val of the text is compared with the limits, and an out-of-range value is replaced by
        ' the limit itself.
        If Val(OBJ.Text) > Max Then
            OBJ.Text = Max.ToString
            WasErr = True
            WasCorr = True
        End If
        If Val(OBJ.Text) < Min Then
            OBJ.Text = Min.ToString
            WasErr = True
            WasCorr = True
        End If
        If WasErr Then Beep()
        Return WasCorr
    End Function
    ''' <summary>
    ''' Cuts text longer than Len by deleting the character before the caret each pass. Example:
    ''' "abcd", Len 3, caret 2 gives "a" &amp; "cd" = "acd" with caret 1. Returns True when nothing
    ''' had to be removed and beeps otherwise.
    ''' </summary>
    Public Function Val_STR(ByVal OBJ As Object, ByVal Len As Short) As Boolean
        Dim Stxt As String
        Dim I As Short
        Stxt = OBJ.Text
        I = CShort(OBJ.SelectionStart + OBJ.SelectionLength)
        Dim WasErr As Boolean
        WasErr = False
        While Stxt.Length > Len
            If I = 0 Then
                Stxt = Stxt.Substring(1, Stxt.Length - 1)
            ElseIf Stxt.Length = 1 Then
                Stxt = ""
            ElseIf I = Stxt.Length Then
                Stxt = Stxt.Substring(0, I - 1)
            Else
                Stxt = Stxt.Substring(0, I - 1) & Stxt.Substring(I, Stxt.Length - I)
            End If
            ' With the caret at 0 it stays there.
            If I > 0 Then I = CShort(I - 1)
            WasErr = True
        End While
        OBJ.Text = Stxt
        OBJ.SelectionLength = 0
        If I >= 0 Then OBJ.SelectionStart = I
        If WasErr Then Beep()
        Return Not WasErr
    End Function

    Private Property Preview_X() As Integer
        Get
            Return 0
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Private Property Preview_Y() As Integer
        Get
            Return 0
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Private Property Preview_W() As Integer
        Get
            Return 0
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Private Property Preview_H() As Integer
        Get

        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Only acts when PRchg(0) is set: it selects TP_Prop with PR_InitDone cleared, then sets the
    ''' flag again and switches back to the tab that was selected before.
    ''' </summary>
    Private Sub PROP_lost()

        Try
            TraceStep("PROP_lost")
            If Not PRchg(0) Then Exit Sub
            Dim selP As TabPage
            selP = TCR.SelectedTab
            PR_InitDone = False
            TCR.SelectedTab = TP_Prop
            PR_InitDone = True
            TCR.SelectedTab = selP
        Catch ex As Exception
            SaveLog("PROP_lost", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a stored byte to a check state: 1 checked, 0 unchecked, any other value such as 2
    ''' indeterminate.
    ''' </summary>
    Private Sub CheckBoxCheck(ByVal X As Byte, ByRef CB As CheckBox)
        Try
            TraceStep("CheckBoxCheck")
            Select Case X
                Case 1
                    CB.Checked = True
                Case 0
                    CB.CheckState = CheckState.Unchecked
                Case Else
                    CB.CheckState = CheckState.Indeterminate
            End Select
        Catch ex As Exception
            SaveLog("CheckBoxCheck", ex)
        End Try
    End Sub
#End Region

End Class
