<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCariSiparisList
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grSiparis = New System.Windows.Forms.DataGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.txtCariUnvan = New System.Windows.Forms.TextBox
        Me.txtCariKodu = New System.Windows.Forms.TextBox
        Me.lblCariHesap = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'grSiparis
        '
        Me.grSiparis.BackgroundColor = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.grSiparis.Location = New System.Drawing.Point(3, 47)
        Me.grSiparis.Name = "grSiparis"
        Me.grSiparis.Size = New System.Drawing.Size(228, 145)
        Me.grSiparis.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 200)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 14)
        Me.Label1.Text = "Bağlantı Durumu"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(172, 200)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 8
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'txtCariUnvan
        '
        Me.txtCariUnvan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariUnvan.Location = New System.Drawing.Point(3, 22)
        Me.txtCariUnvan.Name = "txtCariUnvan"
        Me.txtCariUnvan.ReadOnly = True
        Me.txtCariUnvan.Size = New System.Drawing.Size(226, 19)
        Me.txtCariUnvan.TabIndex = 13
        '
        'txtCariKodu
        '
        Me.txtCariKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariKodu.Location = New System.Drawing.Point(75, 3)
        Me.txtCariKodu.Name = "txtCariKodu"
        Me.txtCariKodu.ReadOnly = True
        Me.txtCariKodu.Size = New System.Drawing.Size(154, 19)
        Me.txtCariKodu.TabIndex = 14
        '
        'lblCariHesap
        '
        Me.lblCariHesap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lblCariHesap.Location = New System.Drawing.Point(3, 3)
        Me.lblCariHesap.Name = "lblCariHesap"
        Me.lblCariHesap.Size = New System.Drawing.Size(83, 16)
        Me.lblCariHesap.Text = "Cari Hesap :"
        '
        'frmCariSiparisList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.txtCariUnvan)
        Me.Controls.Add(Me.txtCariKodu)
        Me.Controls.Add(Me.lblCariHesap)
        Me.Controls.Add(Me.grSiparis)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariSiparisList"
        Me.Text = "Cari sipariş select"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grSiparis As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents txtCariUnvan As System.Windows.Forms.TextBox
    Friend WithEvents txtCariKodu As System.Windows.Forms.TextBox
    Friend WithEvents lblCariHesap As System.Windows.Forms.Label

End Class
