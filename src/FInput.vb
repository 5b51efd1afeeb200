''' <summary>
''' Shows the form modally and returns the Input text if it closes with OK, otherwise an empty
''' string; when Question resizes, Input, OK and Storno restack below it.
''' </summary>
Public Class FInput

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function Run() As String
        If Me.ShowDialog = DialogResult.OK Then
            Return Input.Text
        Else
            Return ""
        End If
    End Function

    Private Sub Question_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Question.Resize
        Input.Top = Question.Top + Question.Height
        OK.Top = Input.Top + Input.Height + 4
        Storno.Top = OK.Top
        Me.Height = OK.Top + OK.Height + 28
    End Sub
End Class
