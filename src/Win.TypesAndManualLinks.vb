' Loads and edits data for a Windows form through short-lived SQL Server connections built from
' CONstr, and logs any exception through SaveLog instead of raising it. VKP_Reload reads the size
' and hex-encoded bytes of the record picked by DeVkCO and DeVkPR into VKP_W, VKP_H and VKP_Proto.
' DVR_Show writes that same record's Show flag. VKRPe_Reload fills the TV list, and choosing a TV
' builds a magazine, page and field tree. Choosing a leaf of that tree lists the matching
' restricted rows from Vazby, so these handlers fire in that order.
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient

Partial Public Class Win
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

#Region "CZEM"

    ''' <summary>
    ''' Ano is -1 because that is the numeric value Visual Basic gives True, so CInt(True) equals
    ''' Ano and CInt(False) equals Ne.
    ''' </summary>
    Public Enum CZbool
        Ne = 0
        Ano = -1
    End Enum


    Public Structure Data_PlanTab
        Dim DF As Date
        Dim DT As Date
        Dim TF As Short
        Dim TT As Short
        Dim Mo, Tu, We, Th, Fr, Sa, Su As Boolean
        Dim SCH As String
    End Structure

    ''' <summary>
    ''' These private structures all carry the date pair D1 and D2 and differ only in the extra
    ''' fields each one adds.
    ''' </summary>
    Private Structure TField
        Dim D1, D2 As Date
        Dim CO, PR As String
        Dim ID As Long
    End Structure

    Private Structure TDef
        Dim D1, D2 As Date
    End Structure

    Private Structure TFieldDef
        Dim D1, D2 As Date
        Dim P1, P2 As Integer
        Dim DW As Integer
        Dim Empty As Boolean
    End Structure

    Private Structure TFieldSrc
        Dim D1, D2 As Date
        Dim P1, P2 As Integer
        Dim DW As Integer
        Dim CO, PR As String
        Dim ID As Long
    End Structure

    Private Structure TFieldDefS
        Dim D1, D2 As Date
        Dim P1, P2 As Integer
        Dim DW As Integer
        Dim SCH As String
    End Structure

#End Region

#Region "TTX controls"

    Private Sub VKP_Reload()
        ' When either key is empty, the size is set to zero and VKP_Proto is left as it was.
        If DeVkCO = "" Or DeVkPR = "" Then
            VKP_W = 0
            VKP_H = 0
            Return
        End If

        Dim R As SqlDataReader
        Dim Sql As SqlConnection
        Dim S As String
        Try
            Sql = New SqlConnection(CONstr)
            Sql.Open()
            Dim Q As New SqlCommand("SELECT Width,Height,TXT FROM Vklady WHERE (CO_ID = @CO_ID) AND (PR_ID = @PR_ID)", Sql)
            Q.Parameters.AddWithValue("@CO_ID", DeVkCO)
            Q.Parameters.AddWithValue("@PR_ID", DeVkPR)
            Try
                R = Q.ExecuteReader()
                If Not R.Read Then
                    ' With no matching row the method exits here, and the Finally blocks still
                    ' close the reader and the connection. VKP_W, VKP_H and VKP_Proto keep their
                    ' previous values.
                    Return
                End If
                VKP_W = R("Width")
                VKP_H = R("Height")
                S = R("TXT")
            Catch ex As Exception
                SaveLog("", ex) : Return
            Finally
                ' R is still Nothing if ExecuteReader threw, hence the check before closing.
                If Not R Is Nothing Then R.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex) : Return
        Finally
            Sql.Close()
        End Try

        Dim I As Integer = 0
        Dim B As Byte
        ' Each byte comes from two hex characters, so the array holds half as many entries as the
        ' string has characters.
        ReDim VKP_Proto(S.Length \ 2 - 1)
        While I < S.Length
            B = 0
            ' A character outside 0-9, A-F and a-f adds nothing, so it counts as a zero nibble.
            Select Case S.Chars(I)
                Case "0"c To "9"c
                    B += Asc(S.Chars(I)) - Asc("0"c)
                Case "A"c To "F"c
                    B += Asc(S.Chars(I)) - Asc("A"c) + 10
                Case "a"c To "f"c
                    B += Asc(S.Chars(I)) - Asc("a"c) + 10
            End Select
            ' The first character becomes the high nibble; for example "1F" gives 1, shifted to
            ' 16, plus 15 for F, which is 31.
            B <<= 4
            Select Case S.Chars(I + 1)
                Case "0"c To "9"c
                    B += Asc(S.Chars(I + 1)) - Asc("0"c)
                Case "A"c To "F"c
                    B += Asc(S.Chars(I + 1)) - Asc("A"c) + 10
                Case "a"c To "f"c
                    B += Asc(S.Chars(I + 1)) - Asc("a"c) + 10
            End Select
            VKP_Proto(I \ 2) = B
            I += 2
        End While

    End Sub


    Private Sub VKP_NoColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VKP_NoColor.Click
        ' Both colour fields are reset together, and VKP_Refresh then redraws using the new
        ' values.
        VKP_BC = 0
        VKP_FC = 7

        VKP_Refresh()
    End Sub
#End Region

#Region "Ruční přiřazení"

    Private Sub VKRPe_Reload()
        Dim R As SqlDataReader
        Dim Sql As SqlConnection

        ' BeginUpdate and EndUpdate sit outside the Try blocks, so the list is always unfrozen,
        ' even after a logged database error.
        VKRPe_TV.BeginUpdate()
        VKRPe_TV.Items.Clear()

        Try
            Sql = New SqlConnection(CONstr)
            Sql.Open()
            ' GROUP BY makes each TV_ID that has a TTX=1 channel appear once, in ascending order.
            Dim Q As New SqlCommand("SELECT TV_ID FROM Channels WHERE (TTX=1) GROUP BY TV_ID ORDER BY TV_ID", Sql)
            R = Q.ExecuteReader
            Try
                While R.Read
                    VKRPe_TV.Items.Add(R("TV_ID"))
                End While
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                R.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            Sql.Close()
        End Try

        VKRPe_TV.EndUpdate()
    End Sub
    Private Sub VKRPe_TV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VKRPe_TV.SelectedIndexChanged
        Dim Sql As SqlConnection
        Dim Q As SqlCommand
        Dim R As SqlDataReader

        VKRPe_FI.BeginUpdate()
        VKRPe_FI.Nodes.Clear()
        ' The detail list is cleared as well, because its rows belonged to a field of the
        ' previously selected TV.
        VKRPe_List.Items.Clear()

        Dim N1, N2 As TreeNode
        Dim PageNum As Integer = 0
        Dim PageSubNum, X As String
        Dim LastSubNum As String = ""
        If VKRPe_TV.SelectedItem <> Nothing Then
            Try
                Sql = New SqlConnection(CONstr)
                Sql.Open()
                Q = New SqlCommand("SELECT PageNum, PageSubNum, FI_ID FROM [Pole] WHERE (TV_ID = @TV_ID) ORDER BY PageNum, PageSubNum, FI_ID", Sql)
                Q.Parameters.AddWithValue("@TV_ID", CStr(VKRPe_TV.SelectedItem))
                R = Q.ExecuteReader()
                Try
                    Dim PageNum2 As String = ""
                    Dim FI As String = ""
                    While R.Read
                        ' Integer division by 100 gives the magazine, so page 312 falls under
                        ' magazine 3. A new magazine node starts only when this value differs from
                        ' the previous row's.
                        If PageNum <> R("PageNum") \ 100 Then
                            PageNum = R("PageNum") \ 100
                            N1 = VKRPe_FI.Nodes.Add("Magazín " & PageNum.ToString)
                            LastSubNum = ""
                        End If
                        ' Chr(64 + n) turns the sub-page number into a letter, 1 into A and 2 into
                        ' B, so page 312 with sub-page 2 becomes "312B". VKRPe_FI_AfterSelect
                        ' reverses this.
                        X = R("PageNum").ToString & Chr(64 + R("PageSubNum"))
                        ' The ORDER BY keeps rows of the same page and sub-page next to each
                        ' other, so a new page node is needed only when the label changes.
                        If X <> LastSubNum Then
                            N2 = N1.Nodes.Add(X)
                            LastSubNum = X
                        End If

                        ' Each FI_ID becomes a leaf, the third level of the tree, under its page
                        ' node.
                        N2.Nodes.Add(R("FI_ID"))

                    End While
                Catch ex As Exception
                    SaveLog("", ex)
                Finally
                    R.Close()
                End Try
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                Sql.Close()
            End Try
        End If

        VKRPe_FI.EndUpdate()

    End Sub
    Private Sub VKRPe_FI_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles VKRPe_FI.AfterSelect
        ' Only third-level nodes, the FI_ID leaves, pass these checks; magazine and page nodes
        ' leave the list unchanged.
        If e.Node Is Nothing Then Exit Sub
        If e.Node.Parent Is Nothing Then Exit Sub
        If e.Node.Parent.Parent Is Nothing Then Exit Sub

        Dim Sql As SqlConnection
        Dim Q As SqlCommand
        Dim R As SqlDataReader
        Dim FI_ID As String
        Dim PageNum As Integer
        Dim PageSubNum As Integer

        FI_ID = e.Node.Text
        ' The page label is parsed back: for "312B" the first three characters give 312, and "B"
        ' (66) minus 64 gives sub-page 2.
        PageNum = Val(e.Node.Parent.Text.Substring(0, 3))
        PageSubNum = Asc(e.Node.Parent.Text.Chars(3)) - 64

        VKRPe_List.BeginUpdate()
        VKRPe_List.Items.Clear()

        Try
            Sql = New SqlConnection(CONstr)
            Sql.Open()
            ' The page numbers are integers produced just above, so they are concatenated into the
            ' text. The WHERE keeps only rows with a weekday flag of 0 or with TimeFrom above 0 or
            ' TimeTo below 1440.
            Q = New SqlCommand("SELECT * FROM Vazby WHERE (TV_ID = @TV_ID) AND (PageNum = " & PageNum.ToString & ") AND " & _
                "(PageSubNum = " & PageSubNum.ToString & ") AND (FI_ID = @FI_ID) AND (" & _
                "(Mo=0) OR (Tu=0) OR (We=0) OR (Th=0) OR (Fr=0) OR (Sa=0) OR (Su=0) OR (TimeFrom>0) OR (TimeTo<1440)" & _
                ") ORDER BY DateFrom DESC,DateTo,Mo DESC,Tu DESC,We DESC,Th DESC,Fr DESC,Sa DESC,Su DESC,TimeFrom DESC,TimeTo", Sql)
            Q.Parameters.AddWithValue("@TV_ID", CStr(VKRPe_TV.SelectedItem))
            Q.Parameters.AddWithValue("@FI_ID", FI_ID)
            R = Q.ExecuteReader()
            Try
                While R.Read
                    Dim X() As String
                    ReDim X(12)
                    ' The thirteen strings fill the list columns in order: two dates, CO_ID,
                    ' PR_ID, the seven weekday flags, then TimeFrom and TimeTo.
                    X(0) = Format(R("DateFrom"), "d.M.yyyy H:mm")
                    X(1) = Format(R("DateTo"), "d.M.yyyy H:mm")
                    X(2) = R("CO_ID")
                    X(3) = R("PR_ID")
                    ' Any nonzero flag shows as "Ano", and a zero flag shows as "Ne".
                    X(4) = IIf(R("Mo"), "Ano", "Ne")
                    X(5) = IIf(R("Tu"), "Ano", "Ne")
                    X(6) = IIf(R("We"), "Ano", "Ne")
                    X(7) = IIf(R("Th"), "Ano", "Ne")
                    X(8) = IIf(R("Fr"), "Ano", "Ne")
                    X(9) = IIf(R("Sa"), "Ano", "Ne")
                    X(10) = IIf(R("Su"), "Ano", "Ne")
                    X(11) = R("TimeFrom").ToString
                    X(12) = R("TimeTo").ToString
                    Dim LVI As New ListViewItem(X)
                    VKRPe_List.Items.Add(LVI)
                End While
            Catch ex As Exception
                SaveLog("", ex)
            Finally
                R.Close()
            End Try
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            Sql.Close()
        End Try

        VKRPe_List.EndUpdate()
    End Sub

#End Region

    Private Sub DVR_Show_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVR_Show.CheckedChanged
        ' The update runs only when the selected DeVkTV node is at level 1 and both keys are set;
        ' otherwise the checkbox changes only on screen.
        If NodeLevel(DeVkTV.SelectedNode) <> 1 Then Exit Sub
        If DeVkCO = "" Or DeVkPR = "" Then Exit Sub

        Dim Sql As SqlConnection
        Dim Q As SqlCommand

        Try
            Sql = New SqlConnection(CONstr)
            Sql.Open()
            ' The checkbox state is written as the literal 1 or 0, while the keys go through
            ' parameters.
            Q = New SqlCommand("UPDATE Vklady SET Show=" & IIf(DVR_Show.Checked, "1", "0") & _
                " WHERE (CO_ID = @CO_ID) AND (PR_ID = @PR_ID)", Sql)
            Q.Parameters.AddWithValue("@CO_ID", DeVkCO)
            Q.Parameters.AddWithValue("@PR_ID", DeVkPR)
            Q.ExecuteNonQuery()
        Catch ex As Exception
            SaveLog("", ex)
        Finally
            Sql.Close()
        End Try
    End Sub

    Private Sub DV_Vazby_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DV_Vazby.SelectedIndexChanged

    End Sub
End Class
