' A dialog that collects a name, width and height for a new entry under the identity passed to its
' constructor, checks the fields as they are typed, and tests the name against the Vklady table
' before accepting it. Load reads the caption and connection string from Win, fills the size and
' category lists, then runs DVR_TEST once. Each edit to the name, width or height reruns DVR_TEST,
' which enables the button and selects the matching preset size. Picking a preset writes width and
' height back, and the cbChange and cbResize flags keep these two paths from feeding each other.
Option Strict Off
Option Explicit On
Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class PrototypeForm

    Public Sub New(ByVal CO_ID As String, ByRef Sizes() As Object)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Text = "Vytvořit nový vklad patřící identitě " & CO_ID
        CO = CO_ID
        PredefSizes = Sizes
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Public so the outcome can be read from outside the form; it becomes True only when the name
    ''' passes every check.
    ''' </summary>
    Public OK As Boolean = False
    ''' <summary>
    ''' While True, Closing cancels any close. The click handler clears it before its own Me.Close
    ''' so that this close goes through.
    ''' </summary>
    Private BAK As Boolean = False
    Private S_TIT As String
    Private CONstr As String
    Private CO As String
    Private cbChange As Boolean = False
    Private cbResize As Boolean = False
    ''' <summary>
    ''' Flat array of triples (label, width, height), so combo item k maps to indices 3k, 3k+1 and
    ''' 3k+2.
    ''' </summary>
    Private PredefSizes() As Object

    Private Sub DVR_But_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVR_But.Click
        BAK = True
        Dim NewAsset As String
        ' These are the characters Windows forbids in file names. If any were present, the
        ' stripped text differs and the name is refused rather than silently changed.
        NewAsset = DVR_Name.Text.Replace("\", "").Replace("/", "").Replace(":", "").Replace("*", "").Replace("?", "") _
        .Replace("""", "").Replace("<", "").Replace(">", "").Replace("|", "")
        If NewAsset <> DVR_Name.Text Then
            MsgBox("Pro název vkladu nelze použít znaky /\:*?""'<>|", MsgBoxStyle.Information, S_TIT)
            OK = False
            BAK = False
            Return
        End If
        ' Truncation happens after the character check, so an over-long name is shortened rather
        ' than refused, and the duplicate query tests the shortened name.
        If NewAsset.Length > Win.Max_VKlen Then NewAsset = NewAsset.Substring(0, Win.Max_VKlen)
        Dim CON As SqlConnection
        Dim XC As Integer
        Dim SCD As SqlCommand
        Try
            CON = New SqlConnection(CONstr)
            CON.Open()
            SCD = New SqlCommand("SELECT COUNT(*) FROM Vklady WHERE (CO_ID = @CO_ID) AND (PR_ID = @PR_ID)", CON)
            SCD.Parameters.AddWithValue("@CO_ID", CO)
            SCD.Parameters.AddWithValue("@PR_ID", NewAsset)
            ' Option Strict Off lets the scalar convert to Integer implicitly. Any exception,
            ' including a failed Open, leaves XC at -1.
            XC = SCD.ExecuteScalar()
        Catch ex As Exception
            XC = -1
        Finally
            CON.Close()
        End Try
        If XC > 0 Then
            MsgBox("Vklad tohoto názvu již existuje", MsgBoxStyle.Exclamation, S_TIT)
            OK = False
        ElseIf XC < 0 Then
            MsgBox("Došlo k nespecifikované chybě", MsgBoxStyle.Critical, S_TIT)
            OK = False
        Else
            OK = True
            BAK = False
            Me.Close()
        End If
        ' A refused name leaves the dialog open; Cancel or a close is not blocked.
        BAK = False
    End Sub

#Region " Load event "

    Private Sub PrototypeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CON As SqlConnection
        Dim SCD As SqlCommand
        Dim SDR As SqlDataReader
        S_TIT = Win.S_TIT
        CONstr = Win.CONstr

        Dim I As Integer
        ' Only every third element, the label, becomes a combo item, which keeps combo indices
        ' aligned with the triples.
        For I = 0 To PredefSizes.Length - 1 Step 3
            cbPredefSize.Items.Add(PredefSizes(I))
        Next

        DVR_Kat.BeginUpdate()
        DVR_Kat.Items.Clear()
        Try
            CON = New SqlConnection(CONstr)
            CON.Open()
            ' Errors are swallowed, so a failed query just leaves the category list empty or
            ' partly filled.
            SCD = New SqlCommand("SELECT Kategorie FROM Vklady WHERE (Kategorie <> '') GROUP BY Kategorie ORDER BY Kategorie", CON)
            SDR = SCD.ExecuteReader
            Try
                Do While SDR.Read
                    DVR_Kat.Items.Add(SDR("Kategorie"))
                Loop
            Catch ex As Exception
            Finally
                SDR.Close()
            End Try
        Catch ex As Exception
        Finally
            CON.Close()
        End Try
        DVR_Kat.EndUpdate()
        DVR_TEST()
    End Sub
#End Region

    Private Sub PrototypeForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        If BAK Then e.Cancel = True
        BAK = False
    End Sub

    Private Sub DVR_W_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVR_W.TextChanged
        DVR_TEST()
    End Sub

    Private Sub DVR_H_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVR_H.TextChanged
        DVR_TEST()
    End Sub

    Private Sub DVR_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DVR_Name.TextChanged
        DVR_TEST()
    End Sub

    Private Sub DVR_TEST(Optional ByVal TT As Boolean = True)
        Dim Allowed As String = "0123456789"
        Dim Q0 As Boolean = True, Q1 As Boolean = True, Q2 As Boolean = True
        If DVR_Name.Text.Length = 0 Then Q0 = False
        Dim I As Integer, J As Char
        Dim W As Double, H As Double
        For Each J In DVR_W.Text
            If Allowed.IndexOf(J) < 0 Then Q1 = False : Exit For
        Next
        ' Val("") is 0, so an empty box fails the 1 to 40 range check.
        W = Val(DVR_W.Text)
        If W < 1 Or W > 40 Then Q1 = False
        For Each J In DVR_H.Text
            If Allowed.IndexOf(J) < 0 Then Q2 = False : Exit For
        Next
        H = Val(DVR_H.Text)
        If H < 1 Or H > 23 Then Q2 = False
        If Q0 Then DVR_Name.BackColor = Color.White Else DVR_Name.BackColor = Color.Salmon
        If Q1 Then DVR_W.BackColor = Color.White Else DVR_W.BackColor = Color.Salmon
        If Q2 Then DVR_H.BackColor = Color.White Else DVR_H.BackColor = Color.Salmon
        DVR_But.Enabled = Q0 And Q1 And Q2
        ' While the combo handler writes width and then height, the pair briefly mismatches.
        ' Skipping this block stops the selection from being reset to -1 between the two writes.
        If Not cbResize Then
            W = Val(DVR_W.Text)
            H = Val(DVR_H.Text)
            Q0 = False
            For I = 0 To PredefSizes.Length - 1 Step 3
                If (W = PredefSizes(I + 1)) And (H = PredefSizes(I + 2)) Then Q0 = True : Exit For
            Next
            If Q0 Then
                ' The loop exits on the flat index of the label, so a match at I = 6 selects item
                ' 2. With no match the combo shows no selection.
                I \= 3
            Else
                I = -1
            End If
            ' Keeps the programmatic SelectedIndex change from writing sizes back into the text
            ' boxes.
            cbChange = True
            cbPredefSize.SelectedIndex = I
            cbChange = False
        End If
    End Sub

    Private Sub cbPredefSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPredefSize.SelectedIndexChanged
        ' An index of -1 (no preset) or a change made by DVR_TEST leaves the text boxes untouched.
        If cbPredefSize.SelectedIndex < 0 Or cbChange Then Exit Sub
        cbResize = True
        DVR_W.Text = PredefSizes(cbPredefSize.SelectedIndex * 3 + 1).ToString()
        DVR_H.Text = PredefSizes(cbPredefSize.SelectedIndex * 3 + 2).ToString()
        cbResize = False
    End Sub

End Class
