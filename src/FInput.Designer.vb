Partial Class FInput
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Input As System.Windows.Forms.TextBox
    Friend WithEvents Storno As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Public WithEvents Question As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Question = New System.Windows.Forms.Label
        Me.Input = New System.Windows.Forms.TextBox
        Me.Storno = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Question
        '
        Me.Question.Location = New System.Drawing.Point(8, 8)
        Me.Question.Name = "Question"
        Me.Question.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Question.Size = New System.Drawing.Size(328, 64)
        Me.Question.TabIndex = 0
        Me.Question.Text = "Otázka"
        Me.Question.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Input
        '
        Me.Input.Location = New System.Drawing.Point(8, 72)
        Me.Input.Name = "Input"
        Me.Input.Size = New System.Drawing.Size(320, 20)
        Me.Input.TabIndex = 1
        Me.Input.Text = ""
        '
        'Storno
        '
        Me.Storno.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Storno.Location = New System.Drawing.Point(256, 96)
        Me.Storno.Name = "Storno"
        Me.Storno.TabIndex = 2
        Me.Storno.Text = "Storno"
        '
        'OK
        '
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK.Location = New System.Drawing.Point(176, 96)
        Me.OK.Name = "OK"
        Me.OK.TabIndex = 2
        Me.OK.Text = "OK"
        '
        'FInput
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Storno
        Me.ClientSize = New System.Drawing.Size(338, 122)
        Me.Controls.Add(Me.Storno)
        Me.Controls.Add(Me.Input)
        Me.Controls.Add(Me.Question)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FInput"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub

End Class
