Partial Class FLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents NameBox As System.Windows.Forms.TextBox
    Public WithEvents PasswordBox As System.Windows.Forms.TextBox
    Public WithEvents ButLOG As System.Windows.Forms.Button
    Friend WithEvents ButClose As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FLogin))
        Me.NameBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PasswordBox = New System.Windows.Forms.TextBox
        Me.ButLOG = New System.Windows.Forms.Button
        Me.ButClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'NameBox
        '
        Me.NameBox.Location = New System.Drawing.Point(48, 8)
        Me.NameBox.Name = "NameBox"
        Me.NameBox.Size = New System.Drawing.Size(160, 20)
        Me.NameBox.TabIndex = 0
        Me.NameBox.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Jméno"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Heslo"
        '
        'PasswordBox
        '
        Me.PasswordBox.Location = New System.Drawing.Point(48, 40)
        Me.PasswordBox.Name = "PasswordBox"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.PasswordBox.Size = New System.Drawing.Size(160, 20)
        Me.PasswordBox.TabIndex = 1
        Me.PasswordBox.Text = ""
        '
        'ButLOG
        '
        Me.ButLOG.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButLOG.Location = New System.Drawing.Point(216, 40)
        Me.ButLOG.Name = "ButLOG"
        Me.ButLOG.Size = New System.Drawing.Size(64, 23)
        Me.ButLOG.TabIndex = 2
        Me.ButLOG.Text = "Přihlásit"
        '
        'ButClose
        '
        Me.ButClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButClose.Location = New System.Drawing.Point(216, 87)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(64, 23)
        Me.ButClose.TabIndex = 3
        Me.ButClose.Text = "Storno"
        '
        'FLogin
        '
        Me.AcceptButton = Me.ButLOG
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButClose
        Me.ClientSize = New System.Drawing.Size(290, 71)
        Me.Controls.Add(Me.ButClose)
        Me.Controls.Add(Me.ButLOG)
        Me.Controls.Add(Me.PasswordBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NameBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zadejte své přihlašovací údaje"
        Me.ResumeLayout(False)

    End Sub

End Class
