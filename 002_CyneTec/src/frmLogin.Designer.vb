<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnGiris As System.Windows.Forms.Button
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnVazgec = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnGiris = New System.Windows.Forms.Button()
        Me.btnKlavye = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(12, 47)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(214, 23)
        Me.txtPassword.TabIndex = 0
        '
        'btnVazgec
        '
        Me.btnVazgec.Location = New System.Drawing.Point(142, 239)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(84, 24)
        Me.btnVazgec.TabIndex = 1
        Me.btnVazgec.Text = "Vazgeç"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 17)
        Me.Label1.Text = "Şifre:"
        '
        'btnGiris
        '
        Me.btnGiris.Location = New System.Drawing.Point(142, 76)
        Me.btnGiris.Name = "btnGiris"
        Me.btnGiris.Size = New System.Drawing.Size(84, 24)
        Me.btnGiris.TabIndex = 3
        Me.btnGiris.Text = "Giriş"
        '
        'btnKlavye
        '
        Me.btnKlavye.Location = New System.Drawing.Point(12, 76)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(84, 24)
        Me.btnKlavye.TabIndex = 5
        Me.btnKlavye.Text = "Klavye"
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnGiris)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.txtPassword)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.Text = "Kullanıcı girişi"
        Me.ResumeLayout(False)

    End Sub

End Class
