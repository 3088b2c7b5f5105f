<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSifre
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSifre As System.Windows.Forms.TextBox
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents btnIptal As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSifre = New System.Windows.Forms.TextBox()
        Me.btnKlavye = New System.Windows.Forms.Button()
        Me.btnTamam = New System.Windows.Forms.Button()
        Me.btnIptal = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 17)
        Me.Label1.Text = "Şifre:"
        '
        'txtSifre
        '
        Me.txtSifre.Location = New System.Drawing.Point(12, 47)
        Me.txtSifre.Name = "txtSifre"
        Me.txtSifre.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSifre.Size = New System.Drawing.Size(214, 23)
        Me.txtSifre.TabIndex = 0
        '
        'btnKlavye
        '
        Me.btnKlavye.Location = New System.Drawing.Point(12, 76)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(84, 24)
        Me.btnKlavye.TabIndex = 3
        Me.btnKlavye.Text = "Klavye"
        '
        'btnTamam
        '
        Me.btnTamam.Location = New System.Drawing.Point(142, 76)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(84, 24)
        Me.btnTamam.TabIndex = 1
        Me.btnTamam.Text = "Tamam"
        '
        'btnIptal
        '
        Me.btnIptal.Location = New System.Drawing.Point(142, 239)
        Me.btnIptal.Name = "btnIptal"
        Me.btnIptal.Size = New System.Drawing.Size(84, 24)
        Me.btnIptal.TabIndex = 2
        Me.btnIptal.Text = "İptal"
        '
        'frmSifre
        '
        Me.AcceptButton = Me.btnTamam
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.btnIptal)
        Me.Controls.Add(Me.btnTamam)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.txtSifre)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSifre"
        Me.Text = "Şifre"
        Me.ResumeLayout(False)

    End Sub

End Class
