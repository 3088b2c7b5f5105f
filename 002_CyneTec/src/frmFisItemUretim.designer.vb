<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFisItemUretim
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboBeden = New System.Windows.Forms.ComboBox
        Me.cboRenk = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdStokSelect = New System.Windows.Forms.Button
        Me.btnFiyat = New System.Windows.Forms.Button
        Me.txtTutar = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFiyat = New System.Windows.Forms.TextBox
        Me.cboBirim = New System.Windows.Forms.ComboBox
        Me.txtMiktar = New System.Windows.Forms.TextBox
        Me.cmdMiktar = New System.Windows.Forms.Button
        Me.txtIsim = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKod = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.btnFiyatGenelUretimMaliyet = New System.Windows.Forms.Button
        Me.txtTutarGenelUretimMaliyet = New System.Windows.Forms.TextBox
        Me.txtFiyatGenelUretimMaliyet = New System.Windows.Forms.TextBox
        Me.btnFiyatIscilikMaliyet = New System.Windows.Forms.Button
        Me.txtTutarIscilikMaliyet = New System.Windows.Forms.TextBox
        Me.txtFiyatIscilikMaliyet = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboVergi = New System.Windows.Forms.ComboBox
        Me.lblBakiye = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.txtMasrafHesabi = New System.Windows.Forms.TextBox
        Me.cmdMasrafHesabiSelect = New System.Windows.Forms.Button
        Me.lblCikisDepo = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtDepo = New System.Windows.Forms.TextBox
        Me.cmdDepoSelect = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cboBeden
        '
        Me.cboBeden.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBeden.Location = New System.Drawing.Point(64, 43)
        Me.cboBeden.Name = "cboBeden"
        Me.cboBeden.Size = New System.Drawing.Size(102, 19)
        Me.cboBeden.TabIndex = 24
        '
        'cboRenk
        '
        Me.cboRenk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboRenk.Location = New System.Drawing.Point(64, 66)
        Me.cboRenk.Name = "cboRenk"
        Me.cboRenk.Size = New System.Drawing.Size(102, 19)
        Me.cboRenk.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(12, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.Text = "Beden"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(12, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.Text = "Renk"
        '
        'cmdStokSelect
        '
        Me.cmdStokSelect.Location = New System.Drawing.Point(200, 3)
        Me.cmdStokSelect.Name = "cmdStokSelect"
        Me.cmdStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.cmdStokSelect.TabIndex = 28
        Me.cmdStokSelect.Text = "..."
        '
        'btnFiyat
        '
        Me.btnFiyat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFiyat.Location = New System.Drawing.Point(12, 126)
        Me.btnFiyat.Name = "btnFiyat"
        Me.btnFiyat.Size = New System.Drawing.Size(48, 20)
        Me.btnFiyat.TabIndex = 29
        Me.btnFiyat.Text = "Fiyat"
        '
        'txtTutar
        '
        Me.txtTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTutar.Location = New System.Drawing.Point(117, 126)
        Me.txtTutar.Name = "txtTutar"
        Me.txtTutar.ReadOnly = True
        Me.txtTutar.Size = New System.Drawing.Size(64, 19)
        Me.txtTutar.TabIndex = 30
        Me.txtTutar.Text = "0"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(117, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 16)
        Me.Label4.Text = "Tutar"
        '
        'txtFiyat
        '
        Me.txtFiyat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiyat.Location = New System.Drawing.Point(64, 126)
        Me.txtFiyat.Name = "txtFiyat"
        Me.txtFiyat.Size = New System.Drawing.Size(47, 19)
        Me.txtFiyat.TabIndex = 32
        Me.txtFiyat.Text = "0"
        '
        'cboBirim
        '
        Me.cboBirim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBirim.Location = New System.Drawing.Point(116, 89)
        Me.cboBirim.Name = "cboBirim"
        Me.cboBirim.Size = New System.Drawing.Size(65, 19)
        Me.cboBirim.TabIndex = 33
        '
        'txtMiktar
        '
        Me.txtMiktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMiktar.Location = New System.Drawing.Point(64, 89)
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(47, 19)
        Me.txtMiktar.TabIndex = 34
        Me.txtMiktar.Text = "0"
        '
        'cmdMiktar
        '
        Me.cmdMiktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdMiktar.Location = New System.Drawing.Point(12, 89)
        Me.cmdMiktar.Name = "cmdMiktar"
        Me.cmdMiktar.Size = New System.Drawing.Size(48, 20)
        Me.cmdMiktar.TabIndex = 35
        Me.cmdMiktar.Text = "Miktar"
        '
        'txtIsim
        '
        Me.txtIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsim.Location = New System.Drawing.Point(64, 24)
        Me.txtIsim.Name = "txtIsim"
        Me.txtIsim.ReadOnly = True
        Me.txtIsim.Size = New System.Drawing.Size(132, 19)
        Me.txtIsim.TabIndex = 36
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "Ismi"
        '
        'txtKod
        '
        Me.txtKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod.Location = New System.Drawing.Point(64, 3)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.ReadOnly = True
        Me.txtKod.Size = New System.Drawing.Size(132, 19)
        Me.txtKod.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(12, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Kod"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(12, 229)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 40
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(172, 232)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 20)
        Me.cmdVazgec.TabIndex = 41
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(108, 232)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 20)
        Me.cmdKaydet.TabIndex = 42
        Me.cmdKaydet.Text = "Tamam"
        '
        'btnFiyatGenelUretimMaliyet
        '
        Me.btnFiyatGenelUretimMaliyet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFiyatGenelUretimMaliyet.Location = New System.Drawing.Point(12, 146)
        Me.btnFiyatGenelUretimMaliyet.Name = "btnFiyatGenelUretimMaliyet"
        Me.btnFiyatGenelUretimMaliyet.Size = New System.Drawing.Size(48, 20)
        Me.btnFiyatGenelUretimMaliyet.TabIndex = 48
        Me.btnFiyatGenelUretimMaliyet.Text = "Fiyat"
        '
        'txtTutarGenelUretimMaliyet
        '
        Me.txtTutarGenelUretimMaliyet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTutarGenelUretimMaliyet.Location = New System.Drawing.Point(117, 146)
        Me.txtTutarGenelUretimMaliyet.Name = "txtTutarGenelUretimMaliyet"
        Me.txtTutarGenelUretimMaliyet.ReadOnly = True
        Me.txtTutarGenelUretimMaliyet.Size = New System.Drawing.Size(64, 19)
        Me.txtTutarGenelUretimMaliyet.TabIndex = 49
        Me.txtTutarGenelUretimMaliyet.Text = "0"
        '
        'txtFiyatGenelUretimMaliyet
        '
        Me.txtFiyatGenelUretimMaliyet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiyatGenelUretimMaliyet.Location = New System.Drawing.Point(64, 146)
        Me.txtFiyatGenelUretimMaliyet.Name = "txtFiyatGenelUretimMaliyet"
        Me.txtFiyatGenelUretimMaliyet.Size = New System.Drawing.Size(47, 19)
        Me.txtFiyatGenelUretimMaliyet.TabIndex = 50
        Me.txtFiyatGenelUretimMaliyet.Text = "0"
        '
        'btnFiyatIscilikMaliyet
        '
        Me.btnFiyatIscilikMaliyet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFiyatIscilikMaliyet.Location = New System.Drawing.Point(12, 166)
        Me.btnFiyatIscilikMaliyet.Name = "btnFiyatIscilikMaliyet"
        Me.btnFiyatIscilikMaliyet.Size = New System.Drawing.Size(48, 20)
        Me.btnFiyatIscilikMaliyet.TabIndex = 51
        Me.btnFiyatIscilikMaliyet.Text = "Fiyat"
        '
        'txtTutarIscilikMaliyet
        '
        Me.txtTutarIscilikMaliyet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTutarIscilikMaliyet.Location = New System.Drawing.Point(117, 167)
        Me.txtTutarIscilikMaliyet.Name = "txtTutarIscilikMaliyet"
        Me.txtTutarIscilikMaliyet.ReadOnly = True
        Me.txtTutarIscilikMaliyet.Size = New System.Drawing.Size(64, 19)
        Me.txtTutarIscilikMaliyet.TabIndex = 52
        Me.txtTutarIscilikMaliyet.Text = "0"
        '
        'txtFiyatIscilikMaliyet
        '
        Me.txtFiyatIscilikMaliyet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiyatIscilikMaliyet.Location = New System.Drawing.Point(64, 167)
        Me.txtFiyatIscilikMaliyet.Name = "txtFiyatIscilikMaliyet"
        Me.txtFiyatIscilikMaliyet.Size = New System.Drawing.Size(47, 19)
        Me.txtFiyatIscilikMaliyet.TabIndex = 53
        Me.txtFiyatIscilikMaliyet.Text = "0"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(187, 170)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 16)
        Me.Label5.Text = "İşçilik maliyeti"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(187, 146)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 16)
        Me.Label7.Text = "Genel üretim maliyeti"
        '
        'cboVergi
        '
        Me.cboVergi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboVergi.Location = New System.Drawing.Point(12, 107)
        Me.cboVergi.Name = "cboVergi"
        Me.cboVergi.Size = New System.Drawing.Size(98, 19)
        Me.cboVergi.TabIndex = 61
        '
        'lblBakiye
        '
        Me.lblBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiye.Location = New System.Drawing.Point(184, 96)
        Me.lblBakiye.Name = "lblBakiye"
        Me.lblBakiye.Size = New System.Drawing.Size(46, 16)
        Me.lblBakiye.Text = "0"
        '
        'txtMasrafHesabi
        '
        Me.txtMasrafHesabi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMasrafHesabi.Location = New System.Drawing.Point(79, 208)
        Me.txtMasrafHesabi.Name = "txtMasrafHesabi"
        Me.txtMasrafHesabi.ReadOnly = True
        Me.txtMasrafHesabi.Size = New System.Drawing.Size(111, 19)
        Me.txtMasrafHesabi.TabIndex = 72
        '
        'cmdMasrafHesabiSelect
        '
        Me.cmdMasrafHesabiSelect.Location = New System.Drawing.Point(197, 206)
        Me.cmdMasrafHesabiSelect.Name = "cmdMasrafHesabiSelect"
        Me.cmdMasrafHesabiSelect.Size = New System.Drawing.Size(22, 20)
        Me.cmdMasrafHesabiSelect.TabIndex = 73
        Me.cmdMasrafHesabiSelect.Text = "..."
        '
        'lblCikisDepo
        '
        Me.lblCikisDepo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblCikisDepo.Location = New System.Drawing.Point(10, 210)
        Me.lblCikisDepo.Name = "lblCikisDepo"
        Me.lblCikisDepo.Size = New System.Drawing.Size(79, 16)
        Me.lblCikisDepo.Text = "Gider kodu:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(200, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(28, 20)
        Me.Button1.TabIndex = 83
        Me.Button1.Text = "..."
        '
        'txtDepo
        '
        Me.txtDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepo.Location = New System.Drawing.Point(79, 188)
        Me.txtDepo.Name = "txtDepo"
        Me.txtDepo.ReadOnly = True
        Me.txtDepo.Size = New System.Drawing.Size(111, 19)
        Me.txtDepo.TabIndex = 94
        '
        'cmdDepoSelect
        '
        Me.cmdDepoSelect.Location = New System.Drawing.Point(197, 188)
        Me.cmdDepoSelect.Name = "cmdDepoSelect"
        Me.cmdDepoSelect.Size = New System.Drawing.Size(22, 20)
        Me.cmdDepoSelect.TabIndex = 95
        Me.cmdDepoSelect.Text = "..."
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Label8.Location = New System.Drawing.Point(12, 191)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 16)
        Me.Label8.Text = "Depo:"
        '
        'frmFisItemUretim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDepo)
        Me.Controls.Add(Me.cmdDepoSelect)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtMasrafHesabi)
        Me.Controls.Add(Me.cmdMasrafHesabiSelect)
        Me.Controls.Add(Me.lblCikisDepo)
        Me.Controls.Add(Me.lblBakiye)
        Me.Controls.Add(Me.cboVergi)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnFiyatIscilikMaliyet)
        Me.Controls.Add(Me.txtTutarIscilikMaliyet)
        Me.Controls.Add(Me.txtFiyatIscilikMaliyet)
        Me.Controls.Add(Me.btnFiyatGenelUretimMaliyet)
        Me.Controls.Add(Me.txtTutarGenelUretimMaliyet)
        Me.Controls.Add(Me.txtFiyatGenelUretimMaliyet)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cboBeden)
        Me.Controls.Add(Me.cboRenk)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdStokSelect)
        Me.Controls.Add(Me.btnFiyat)
        Me.Controls.Add(Me.txtTutar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFiyat)
        Me.Controls.Add(Me.cboBirim)
        Me.Controls.Add(Me.txtMiktar)
        Me.Controls.Add(Me.cmdMiktar)
        Me.Controls.Add(Me.txtIsim)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtKod)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFisItemUretim"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboBeden As System.Windows.Forms.ComboBox
    Friend WithEvents cboRenk As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdStokSelect As System.Windows.Forms.Button
    Friend WithEvents btnFiyat As System.Windows.Forms.Button
    Friend WithEvents txtTutar As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFiyat As System.Windows.Forms.TextBox
    Friend WithEvents cboBirim As System.Windows.Forms.ComboBox
    Friend WithEvents txtMiktar As System.Windows.Forms.TextBox
    Friend WithEvents cmdMiktar As System.Windows.Forms.Button
    Friend WithEvents txtIsim As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents btnFiyatGenelUretimMaliyet As System.Windows.Forms.Button
    Friend WithEvents txtTutarGenelUretimMaliyet As System.Windows.Forms.TextBox
    Friend WithEvents txtFiyatGenelUretimMaliyet As System.Windows.Forms.TextBox
    Friend WithEvents btnFiyatIscilikMaliyet As System.Windows.Forms.Button
    Friend WithEvents txtTutarIscilikMaliyet As System.Windows.Forms.TextBox
    Friend WithEvents txtFiyatIscilikMaliyet As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboVergi As System.Windows.Forms.ComboBox
    Friend WithEvents lblBakiye As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtMasrafHesabi As System.Windows.Forms.TextBox
    Friend WithEvents cmdMasrafHesabiSelect As System.Windows.Forms.Button
    Friend WithEvents lblCikisDepo As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtDepo As System.Windows.Forms.TextBox
    Friend WithEvents cmdDepoSelect As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
