Option Strict Off
Option Explicit On

Partial Class PrototypeForm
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents DVR_Name As System.Windows.Forms.TextBox
    Friend WithEvents DVR_But As System.Windows.Forms.Button
    Friend WithEvents DVR_W As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents DVR_H As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DVR_Kat As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbPredefSize As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label36 = New System.Windows.Forms.Label
        Me.DVR_Kat = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.DVR_Name = New System.Windows.Forms.TextBox
        Me.DVR_But = New System.Windows.Forms.Button
        Me.DVR_W = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.DVR_H = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.cbPredefSize = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label36.Location = New System.Drawing.Point(16, 64)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(56, 16)
        Me.Label36.TabIndex = 8
        Me.Label36.Text = "Kategorie"
        '
        'DVR_Kat
        '
        Me.DVR_Kat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_Kat.Location = New System.Drawing.Point(16, 80)
        Me.DVR_Kat.MaxDropDownItems = 16
        Me.DVR_Kat.MaxLength = 50
        Me.DVR_Kat.Name = "DVR_Kat"
        Me.DVR_Kat.Size = New System.Drawing.Size(336, 21)
        Me.DVR_Kat.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Název vkladu"
        '
        'DVR_Name
        '
        Me.DVR_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_Name.Location = New System.Drawing.Point(16, 32)
        Me.DVR_Name.MaxLength = 50
        Me.DVR_Name.Name = "DVR_Name"
        Me.DVR_Name.Size = New System.Drawing.Size(336, 20)
        Me.DVR_Name.TabIndex = 0
        Me.DVR_Name.Text = ""
        '
        'DVR_But
        '
        Me.DVR_But.Enabled = False
        Me.DVR_But.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_But.Location = New System.Drawing.Point(96, 168)
        Me.DVR_But.Name = "DVR_But"
        Me.DVR_But.Size = New System.Drawing.Size(80, 23)
        Me.DVR_But.TabIndex = 4
        Me.DVR_But.Text = "Vytvořit"
        '
        'DVR_W
        '
        Me.DVR_W.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_W.Location = New System.Drawing.Point(16, 128)
        Me.DVR_W.Name = "DVR_W"
        Me.DVR_W.Size = New System.Drawing.Size(56, 20)
        Me.DVR_W.TabIndex = 2
        Me.DVR_W.Text = ""
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 112)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 16)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Šířka"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label19.Location = New System.Drawing.Point(88, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 16)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Výška"
        '
        'DVR_H
        '
        Me.DVR_H.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_H.Location = New System.Drawing.Point(88, 128)
        Me.DVR_H.Name = "DVR_H"
        Me.DVR_H.Size = New System.Drawing.Size(56, 20)
        Me.DVR_H.TabIndex = 3
        Me.DVR_H.Text = ""
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(200, 168)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Zrušit"
        '
        'cbPredefSize
        '
        Me.cbPredefSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPredefSize.Location = New System.Drawing.Point(168, 128)
        Me.cbPredefSize.Name = "cbPredefSize"
        Me.cbPredefSize.Size = New System.Drawing.Size(184, 21)
        Me.cbPredefSize.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(168, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Předdefinované velikosti"
        '
        'PrototypeForm
        '
        Me.AcceptButton = Me.DVR_But
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(370, 207)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbPredefSize)
        Me.Controls.Add(Me.DVR_But)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DVR_W)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.DVR_H)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.DVR_Kat)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.DVR_Name)
        Me.DockPadding.All = 8
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrototypeForm"
        Me.Text = "Vytvořit nový vklad"
        Me.ResumeLayout(False)

    End Sub

End Class
