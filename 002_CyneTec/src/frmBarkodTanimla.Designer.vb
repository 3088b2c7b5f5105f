Partial Class frmBarkodTanimla
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBarcode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboBarcodeType = New System.Windows.Forms.ComboBox()
        Me.cboBeden = New System.Windows.Forms.ComboBox()
        Me.cboRenk = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdStokSelect = New System.Windows.Forms.Button()
        Me.cboBirim = New System.Windows.Forms.ComboBox()
        Me.txtIsim = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtKod = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdKaydet = New System.Windows.Forms.Button()
        Me.cmdVazgec = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(6, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 16)
        Me.Label1.Text = "Barkod"
        '
        'txtBarcode
        '
        Me.txtBarcode.BackColor = System.Drawing.Color.White
        Me.txtBarcode.Location = New System.Drawing.Point(58, 6)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.ReadOnly = True
        Me.txtBarcode.Size = New System.Drawing.Size(165, 23)
        Me.txtBarcode.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(6, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 16)
        Me.Label2.Text = "Tipi"
        '
        'cboBarcodeType
        '
        Me.cboBarcodeType.Items.Add("EAN 13")
        Me.cboBarcodeType.Items.Add("EAN 8")
        Me.cboBarcodeType.Items.Add("ASCII")
        Me.cboBarcodeType.Items.Add("UPC-a")
        Me.cboBarcodeType.Items.Add("UPC-e")
        Me.cboBarcodeType.Items.Add("Code-39")
        Me.cboBarcodeType.Location = New System.Drawing.Point(58, 32)
        Me.cboBarcodeType.Name = "cboBarcodeType"
        Me.cboBarcodeType.Size = New System.Drawing.Size(165, 23)
        Me.cboBarcodeType.TabIndex = 13
        '
        'cboBeden
        '
        Me.cboBeden.Location = New System.Drawing.Point(58, 108)
        Me.cboBeden.Name = "cboBeden"
        Me.cboBeden.Size = New System.Drawing.Size(160, 23)
        Me.cboBeden.TabIndex = 3
        '
        'cboRenk
        '
        Me.cboRenk.Location = New System.Drawing.Point(58, 132)
        Me.cboRenk.Name = "cboRenk"
        Me.cboRenk.Size = New System.Drawing.Size(160, 23)
        Me.cboRenk.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(6, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 16)
        Me.Label6.Text = "Beden"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(6, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 16)
        Me.Label3.Text = "Renk"
        '
        'cmdStokSelect
        '
        Me.cmdStokSelect.Location = New System.Drawing.Point(195, 60)
        Me.cmdStokSelect.Name = "cmdStokSelect"
        Me.cmdStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.cmdStokSelect.TabIndex = 7
        Me.cmdStokSelect.Text = "..."
        '
        'cboBirim
        '
        Me.cboBirim.Location = New System.Drawing.Point(58, 157)
        Me.cboBirim.Name = "cboBirim"
        Me.cboBirim.Size = New System.Drawing.Size(92, 23)
        Me.cboBirim.TabIndex = 8
        '
        'txtIsim
        '
        Me.txtIsim.Location = New System.Drawing.Point(58, 84)
        Me.txtIsim.Name = "txtIsim"
        Me.txtIsim.ReadOnly = True
        Me.txtIsim.Size = New System.Drawing.Size(160, 23)
        Me.txtIsim.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(6, 86)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 16)
        Me.Label4.Text = "Ismi"
        '
        'txtKod
        '
        Me.txtKod.Location = New System.Drawing.Point(58, 60)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.ReadOnly = True
        Me.txtKod.Size = New System.Drawing.Size(132, 23)
        Me.txtKod.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(6, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 16)
        Me.Label5.Text = "Kod"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(6, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 16)
        Me.Label7.Text = "Birim"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(88, 208)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 21)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(155, 208)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 21)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "&Vazgeç"
        '
        'frmBarkodTanimla
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboBeden)
        Me.Controls.Add(Me.cboRenk)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdStokSelect)
        Me.Controls.Add(Me.cboBirim)
        Me.Controls.Add(Me.txtIsim)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtKod)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboBarcodeType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtBarcode)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBarkodTanimla"
        Me.Text = "Barkod Tanımla"
        Me.ResumeLayout(False)

    End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Call MyBase.Dispose(Disposing)
	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents cboBarcodeType As System.Windows.Forms.ComboBox
	Friend WithEvents cboBeden As System.Windows.Forms.ComboBox
	Friend WithEvents cboRenk As System.Windows.Forms.ComboBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents cmdStokSelect As System.Windows.Forms.Button
	Friend WithEvents cboBirim As System.Windows.Forms.ComboBox
	Friend WithEvents txtIsim As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtKod As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents cmdKaydet As System.Windows.Forms.Button
	Friend WithEvents cmdVazgec As System.Windows.Forms.Button
#End Region
End Class
