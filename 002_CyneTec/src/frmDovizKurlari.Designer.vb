Partial Class frmDovizKurlari
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCalismaDovizi As System.Windows.Forms.Label
    Friend WithEvents txtUSD As System.Windows.Forms.TextBox
    Friend WithEvents cmdUSD As System.Windows.Forms.Button
    Friend WithEvents cmdEUR As System.Windows.Forms.Button
    Friend WithEvents txtEUR As System.Windows.Forms.TextBox
    Friend WithEvents cmdGBP As System.Windows.Forms.Button
    Friend WithEvents txtGBP As System.Windows.Forms.TextBox
    Friend WithEvents cmdJPY As System.Windows.Forms.Button
    Friend WithEvents txtJPY As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCalismaDovizi = New System.Windows.Forms.Label
        Me.txtUSD = New System.Windows.Forms.TextBox
        Me.cmdUSD = New System.Windows.Forms.Button
        Me.cmdEUR = New System.Windows.Forms.Button
        Me.txtEUR = New System.Windows.Forms.TextBox
        Me.cmdGBP = New System.Windows.Forms.Button
        Me.txtGBP = New System.Windows.Forms.TextBox
        Me.cmdJPY = New System.Windows.Forms.Button
        Me.txtJPY = New System.Windows.Forms.TextBox
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 16)
        Me.Label2.Text = "Çalışma Türü :"
        '
        'lblCalismaDovizi
        '
        Me.lblCalismaDovizi.Location = New System.Drawing.Point(8, 24)
        Me.lblCalismaDovizi.Name = "lblCalismaDovizi"
        Me.lblCalismaDovizi.Size = New System.Drawing.Size(220, 16)
        '
        'txtUSD
        '
        Me.txtUSD.Location = New System.Drawing.Point(70, 48)
        Me.txtUSD.Name = "txtUSD"
        Me.txtUSD.Size = New System.Drawing.Size(62, 23)
        Me.txtUSD.TabIndex = 9
        Me.txtUSD.Text = "0"
        '
        'cmdUSD
        '
        Me.cmdUSD.Location = New System.Drawing.Point(10, 48)
        Me.cmdUSD.Name = "cmdUSD"
        Me.cmdUSD.Size = New System.Drawing.Size(54, 20)
        Me.cmdUSD.TabIndex = 8
        Me.cmdUSD.Text = "USD"
        '
        'cmdEUR
        '
        Me.cmdEUR.Location = New System.Drawing.Point(10, 76)
        Me.cmdEUR.Name = "cmdEUR"
        Me.cmdEUR.Size = New System.Drawing.Size(54, 20)
        Me.cmdEUR.TabIndex = 6
        Me.cmdEUR.Text = "EUR"
        '
        'txtEUR
        '
        Me.txtEUR.Location = New System.Drawing.Point(70, 76)
        Me.txtEUR.Name = "txtEUR"
        Me.txtEUR.Size = New System.Drawing.Size(62, 23)
        Me.txtEUR.TabIndex = 7
        Me.txtEUR.Text = "0"
        '
        'cmdGBP
        '
        Me.cmdGBP.Location = New System.Drawing.Point(10, 104)
        Me.cmdGBP.Name = "cmdGBP"
        Me.cmdGBP.Size = New System.Drawing.Size(54, 20)
        Me.cmdGBP.TabIndex = 4
        Me.cmdGBP.Text = "GBP"
        '
        'txtGBP
        '
        Me.txtGBP.Location = New System.Drawing.Point(70, 104)
        Me.txtGBP.Name = "txtGBP"
        Me.txtGBP.Size = New System.Drawing.Size(62, 23)
        Me.txtGBP.TabIndex = 5
        Me.txtGBP.Text = "0"
        '
        'cmdJPY
        '
        Me.cmdJPY.Location = New System.Drawing.Point(10, 134)
        Me.cmdJPY.Name = "cmdJPY"
        Me.cmdJPY.Size = New System.Drawing.Size(54, 20)
        Me.cmdJPY.TabIndex = 2
        Me.cmdJPY.Text = "JPY"
        '
        'txtJPY
        '
        Me.txtJPY.Location = New System.Drawing.Point(70, 134)
        Me.txtJPY.Name = "txtJPY"
        Me.txtJPY.Size = New System.Drawing.Size(62, 23)
        Me.txtJPY.TabIndex = 3
        Me.txtJPY.Text = "0"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(86, 180)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(64, 22)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "&Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(156, 180)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(64, 22)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "&Vazgeç"
        '
        'frmDovizKurlari
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdJPY)
        Me.Controls.Add(Me.txtJPY)
        Me.Controls.Add(Me.cmdGBP)
        Me.Controls.Add(Me.txtGBP)
        Me.Controls.Add(Me.cmdEUR)
        Me.Controls.Add(Me.txtEUR)
        Me.Controls.Add(Me.cmdUSD)
        Me.Controls.Add(Me.txtUSD)
        Me.Controls.Add(Me.lblCalismaDovizi)
        Me.Controls.Add(Me.Label2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDovizKurlari"
        Me.Text = "Döviz Kurları"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
End Class
