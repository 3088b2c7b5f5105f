Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtLotNo = New System.Windows.Forms.TextBox
        Me.btnPartiLotSelect = New System.Windows.Forms.Button
        Me.txtPartiKodu = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkGirisMi = New System.Windows.Forms.CheckBox
        Me.btnFiyatListesi = New System.Windows.Forms.Button
        Me.cmdStokFiyatlari = New System.Windows.Forms.Button
        Me.lblFiyatTipi = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblBakiyeSiparis = New System.Windows.Forms.Label
        Me.lblBakiye = New System.Windows.Forms.Label
        Me.txtNetTutar = New System.Windows.Forms.TextBox
        Me.lblNetTutar = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtVergi = New System.Windows.Forms.TextBox
        Me.cboBeden = New System.Windows.Forms.ComboBox
        Me.cboRenk = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboVergi = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdStokSelect = New System.Windows.Forms.Button
        Me.cmdFiyat = New System.Windows.Forms.Button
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
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.cboLINEEXP = New System.Windows.Forms.ComboBox
        Me.txtMasrafHesabi = New System.Windows.Forms.TextBox
        Me.cmdMasrafHesabiSelect = New System.Windows.Forms.Button
        Me.lblCikisDepo = New System.Windows.Forms.Label
        Me.dtTeslimTarihi = New System.Windows.Forms.DateTimePicker
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtProjeKodu = New System.Windows.Forms.TextBox
        Me.txtSorMerkezAdi = New System.Windows.Forms.TextBox
        Me.txtSorMerkezKodu = New System.Windows.Forms.TextBox
        Me.txtLINEEXP = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdProjeKodu = New System.Windows.Forms.Button
        Me.cmdSorMerk = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnIskonto6 = New System.Windows.Forms.Button
        Me.btnIskonto5 = New System.Windows.Forms.Button
        Me.btnIskonto4 = New System.Windows.Forms.Button
        Me.btnIskonto3 = New System.Windows.Forms.Button
        Me.btnIskonto2 = New System.Windows.Forms.Button
        Me.btnIskonto1 = New System.Windows.Forms.Button
        Me.txtIskonto6 = New System.Windows.Forms.TextBox
        Me.txtIskonto5 = New System.Windows.Forms.TextBox
        Me.txtIskonto4 = New System.Windows.Forms.TextBox
        Me.txtIskonto3 = New System.Windows.Forms.TextBox
        Me.txtIskonto2 = New System.Windows.Forms.TextBox
        Me.txtIskonto1 = New System.Windows.Forms.TextBox
        Me.cboODEMEPLANI = New System.Windows.Forms.ComboBox
        Me.lblOdemePlani = New System.Windows.Forms.Label
        Me.lblToplamIskontoYuzdesi = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblToplamIskonto = New System.Windows.Forms.Label
        Me.txtIskontoTutar6 = New System.Windows.Forms.TextBox
        Me.txtIskontoTutar5 = New System.Windows.Forms.TextBox
        Me.txtIskontoTutar4 = New System.Windows.Forms.TextBox
        Me.txtIskontoTutar3 = New System.Windows.Forms.TextBox
        Me.txtIskontoTutar2 = New System.Windows.Forms.TextBox
        Me.txtIskontoTutar1 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(4, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(228, 228)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtLotNo)
        Me.TabPage1.Controls.Add(Me.btnPartiLotSelect)
        Me.TabPage1.Controls.Add(Me.txtPartiKodu)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.chkGirisMi)
        Me.TabPage1.Controls.Add(Me.btnFiyatListesi)
        Me.TabPage1.Controls.Add(Me.cmdStokFiyatlari)
        Me.TabPage1.Controls.Add(Me.lblFiyatTipi)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.lblBakiyeSiparis)
        Me.TabPage1.Controls.Add(Me.lblBakiye)
        Me.TabPage1.Controls.Add(Me.txtNetTutar)
        Me.TabPage1.Controls.Add(Me.lblNetTutar)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.txtVergi)
        Me.TabPage1.Controls.Add(Me.cboBeden)
        Me.TabPage1.Controls.Add(Me.cboRenk)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cboVergi)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.cmdStokSelect)
        Me.TabPage1.Controls.Add(Me.cmdFiyat)
        Me.TabPage1.Controls.Add(Me.txtTutar)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtFiyat)
        Me.TabPage1.Controls.Add(Me.cboBirim)
        Me.TabPage1.Controls.Add(Me.txtMiktar)
        Me.TabPage1.Controls.Add(Me.cmdMiktar)
        Me.TabPage1.Controls.Add(Me.txtIsim)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtKod)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(220, 202)
        Me.TabPage1.Text = "Genel"
        '
        'txtLotNo
        '
        Me.txtLotNo.Enabled = False
        Me.txtLotNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtLotNo.Location = New System.Drawing.Point(157, 39)
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.ReadOnly = True
        Me.txtLotNo.Size = New System.Drawing.Size(27, 19)
        Me.txtLotNo.TabIndex = 67
        '
        'btnPartiLotSelect
        '
        Me.btnPartiLotSelect.Location = New System.Drawing.Point(188, 39)
        Me.btnPartiLotSelect.Name = "btnPartiLotSelect"
        Me.btnPartiLotSelect.Size = New System.Drawing.Size(28, 20)
        Me.btnPartiLotSelect.TabIndex = 66
        Me.btnPartiLotSelect.Text = "..."
        '
        'txtPartiKodu
        '
        Me.txtPartiKodu.Enabled = False
        Me.txtPartiKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPartiKodu.Location = New System.Drawing.Point(52, 39)
        Me.txtPartiKodu.Name = "txtPartiKodu"
        Me.txtPartiKodu.ReadOnly = True
        Me.txtPartiKodu.Size = New System.Drawing.Size(102, 19)
        Me.txtPartiKodu.TabIndex = 65
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(1, 42)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 16)
        Me.Label17.Text = "Parti lot"
        '
        'chkGirisMi
        '
        Me.chkGirisMi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGirisMi.Location = New System.Drawing.Point(157, 59)
        Me.chkGirisMi.Name = "chkGirisMi"
        Me.chkGirisMi.Size = New System.Drawing.Size(56, 15)
        Me.chkGirisMi.TabIndex = 50
        Me.chkGirisMi.Text = "giriş mi"
        '
        'btnFiyatListesi
        '
        Me.btnFiyatListesi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFiyatListesi.Location = New System.Drawing.Point(182, 135)
        Me.btnFiyatListesi.Name = "btnFiyatListesi"
        Me.btnFiyatListesi.Size = New System.Drawing.Size(38, 20)
        Me.btnFiyatListesi.TabIndex = 37
        Me.btnFiyatListesi.Text = "Liste"
        '
        'cmdStokFiyatlari
        '
        Me.cmdStokFiyatlari.Enabled = False
        Me.cmdStokFiyatlari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdStokFiyatlari.Location = New System.Drawing.Point(157, 76)
        Me.cmdStokFiyatlari.Name = "cmdStokFiyatlari"
        Me.cmdStokFiyatlari.Size = New System.Drawing.Size(51, 20)
        Me.cmdStokFiyatlari.TabIndex = 24
        Me.cmdStokFiyatlari.Text = "Fiyatlar"
        '
        'lblFiyatTipi
        '
        Me.lblFiyatTipi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblFiyatTipi.Location = New System.Drawing.Point(79, 116)
        Me.lblFiyatTipi.Name = "lblFiyatTipi"
        Me.lblFiyatTipi.Size = New System.Drawing.Size(26, 16)
        Me.lblFiyatTipi.Text = "0"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(0, 116)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 16)
        Me.Label18.Text = "Fiyat Tipi"
        '
        'lblBakiyeSiparis
        '
        Me.lblBakiyeSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiyeSiparis.Location = New System.Drawing.Point(180, 116)
        Me.lblBakiyeSiparis.Name = "lblBakiyeSiparis"
        Me.lblBakiyeSiparis.Size = New System.Drawing.Size(44, 16)
        Me.lblBakiyeSiparis.Text = "0"
        '
        'lblBakiye
        '
        Me.lblBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiye.Location = New System.Drawing.Point(180, 96)
        Me.lblBakiye.Name = "lblBakiye"
        Me.lblBakiye.Size = New System.Drawing.Size(46, 16)
        Me.lblBakiye.Text = "0"
        '
        'txtNetTutar
        '
        Me.txtNetTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtNetTutar.Location = New System.Drawing.Point(151, 180)
        Me.txtNetTutar.Name = "txtNetTutar"
        Me.txtNetTutar.Size = New System.Drawing.Size(57, 19)
        Me.txtNetTutar.TabIndex = 2
        Me.txtNetTutar.Text = "0"
        '
        'lblNetTutar
        '
        Me.lblNetTutar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblNetTutar.Location = New System.Drawing.Point(59, 184)
        Me.lblNetTutar.Name = "lblNetTutar"
        Me.lblNetTutar.Size = New System.Drawing.Size(53, 14)
        Me.lblNetTutar.Text = "NetTutar"
        Me.lblNetTutar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(1, 184)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 16)
        Me.Label16.Text = "Net Tutar"
        '
        'txtVergi
        '
        Me.txtVergi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtVergi.Location = New System.Drawing.Point(152, 157)
        Me.txtVergi.Name = "txtVergi"
        Me.txtVergi.ReadOnly = True
        Me.txtVergi.Size = New System.Drawing.Size(56, 19)
        Me.txtVergi.TabIndex = 5
        Me.txtVergi.Text = "0"
        '
        'cboBeden
        '
        Me.cboBeden.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBeden.Location = New System.Drawing.Point(52, 59)
        Me.cboBeden.Name = "cboBeden"
        Me.cboBeden.Size = New System.Drawing.Size(102, 19)
        Me.cboBeden.TabIndex = 6
        '
        'cboRenk
        '
        Me.cboRenk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboRenk.Location = New System.Drawing.Point(52, 77)
        Me.cboRenk.Name = "cboRenk"
        Me.cboRenk.Size = New System.Drawing.Size(102, 19)
        Me.cboRenk.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(0, 59)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.Text = "Beden"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(0, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.Text = "Renk"
        '
        'cboVergi
        '
        Me.cboVergi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboVergi.Location = New System.Drawing.Point(52, 157)
        Me.cboVergi.Name = "cboVergi"
        Me.cboVergi.Size = New System.Drawing.Size(96, 19)
        Me.cboVergi.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(0, 161)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.Text = "KDV"
        '
        'cmdStokSelect
        '
        Me.cmdStokSelect.Location = New System.Drawing.Point(188, 0)
        Me.cmdStokSelect.Name = "cmdStokSelect"
        Me.cmdStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.cmdStokSelect.TabIndex = 12
        Me.cmdStokSelect.Text = "..."
        '
        'cmdFiyat
        '
        Me.cmdFiyat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdFiyat.Location = New System.Drawing.Point(0, 136)
        Me.cmdFiyat.Name = "cmdFiyat"
        Me.cmdFiyat.Size = New System.Drawing.Size(48, 20)
        Me.cmdFiyat.TabIndex = 13
        Me.cmdFiyat.Text = "Fiyat"
        '
        'txtTutar
        '
        Me.txtTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTutar.Location = New System.Drawing.Point(117, 136)
        Me.txtTutar.Name = "txtTutar"
        Me.txtTutar.ReadOnly = True
        Me.txtTutar.Size = New System.Drawing.Size(64, 19)
        Me.txtTutar.TabIndex = 14
        Me.txtTutar.Text = "0"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(121, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 16)
        Me.Label4.Text = "Tutar"
        '
        'txtFiyat
        '
        Me.txtFiyat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiyat.Location = New System.Drawing.Point(52, 136)
        Me.txtFiyat.Name = "txtFiyat"
        Me.txtFiyat.Size = New System.Drawing.Size(59, 19)
        Me.txtFiyat.TabIndex = 16
        Me.txtFiyat.Text = "0"
        '
        'cboBirim
        '
        Me.cboBirim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBirim.Location = New System.Drawing.Point(111, 96)
        Me.cboBirim.Name = "cboBirim"
        Me.cboBirim.Size = New System.Drawing.Size(65, 19)
        Me.cboBirim.TabIndex = 17
        '
        'txtMiktar
        '
        Me.txtMiktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMiktar.Location = New System.Drawing.Point(52, 96)
        Me.txtMiktar.MaxLength = 9
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(56, 19)
        Me.txtMiktar.TabIndex = 18
        Me.txtMiktar.Text = "0"
        '
        'cmdMiktar
        '
        Me.cmdMiktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdMiktar.Location = New System.Drawing.Point(0, 96)
        Me.cmdMiktar.Name = "cmdMiktar"
        Me.cmdMiktar.Size = New System.Drawing.Size(48, 20)
        Me.cmdMiktar.TabIndex = 19
        Me.cmdMiktar.Text = "Miktar"
        '
        'txtIsim
        '
        Me.txtIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsim.Location = New System.Drawing.Point(52, 20)
        Me.txtIsim.Name = "txtIsim"
        Me.txtIsim.ReadOnly = True
        Me.txtIsim.Size = New System.Drawing.Size(160, 19)
        Me.txtIsim.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(0, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "Ismi"
        '
        'txtKod
        '
        Me.txtKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod.Location = New System.Drawing.Point(52, 0)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.ReadOnly = True
        Me.txtKod.Size = New System.Drawing.Size(132, 19)
        Me.txtKod.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Kod"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cboLINEEXP)
        Me.TabPage3.Controls.Add(Me.txtMasrafHesabi)
        Me.TabPage3.Controls.Add(Me.cmdMasrafHesabiSelect)
        Me.TabPage3.Controls.Add(Me.lblCikisDepo)
        Me.TabPage3.Controls.Add(Me.dtTeslimTarihi)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.txtProjeKodu)
        Me.TabPage3.Controls.Add(Me.txtSorMerkezAdi)
        Me.TabPage3.Controls.Add(Me.txtSorMerkezKodu)
        Me.TabPage3.Controls.Add(Me.txtLINEEXP)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.cmdProjeKodu)
        Me.TabPage3.Controls.Add(Me.cmdSorMerk)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(220, 202)
        Me.TabPage3.Text = "Genel(2)"
        '
        'cboLINEEXP
        '
        Me.cboLINEEXP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboLINEEXP.Items.Add("SVK")
        Me.cboLINEEXP.Items.Add("RYN")
        Me.cboLINEEXP.Items.Add("MST")
        Me.cboLINEEXP.Items.Add("KSR")
        Me.cboLINEEXP.Location = New System.Drawing.Point(64, 3)
        Me.cboLINEEXP.Name = "cboLINEEXP"
        Me.cboLINEEXP.Size = New System.Drawing.Size(148, 19)
        Me.cboLINEEXP.TabIndex = 36
        Me.cboLINEEXP.Visible = False
        '
        'txtMasrafHesabi
        '
        Me.txtMasrafHesabi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMasrafHesabi.Location = New System.Drawing.Point(3, 172)
        Me.txtMasrafHesabi.Name = "txtMasrafHesabi"
        Me.txtMasrafHesabi.ReadOnly = True
        Me.txtMasrafHesabi.Size = New System.Drawing.Size(180, 19)
        Me.txtMasrafHesabi.TabIndex = 31
        '
        'cmdMasrafHesabiSelect
        '
        Me.cmdMasrafHesabiSelect.Location = New System.Drawing.Point(190, 171)
        Me.cmdMasrafHesabiSelect.Name = "cmdMasrafHesabiSelect"
        Me.cmdMasrafHesabiSelect.Size = New System.Drawing.Size(22, 20)
        Me.cmdMasrafHesabiSelect.TabIndex = 32
        Me.cmdMasrafHesabiSelect.Text = "..."
        '
        'lblCikisDepo
        '
        Me.lblCikisDepo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblCikisDepo.Location = New System.Drawing.Point(3, 156)
        Me.lblCikisDepo.Name = "lblCikisDepo"
        Me.lblCikisDepo.Size = New System.Drawing.Size(111, 16)
        Me.lblCikisDepo.Text = "Gider kodu:"
        '
        'dtTeslimTarihi
        '
        Me.dtTeslimTarihi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtTeslimTarihi.Location = New System.Drawing.Point(6, 124)
        Me.dtTeslimTarihi.Name = "dtTeslimTarihi"
        Me.dtTeslimTarihi.Size = New System.Drawing.Size(206, 20)
        Me.dtTeslimTarihi.TabIndex = 27
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(6, 105)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(58, 16)
        Me.Label15.Text = "Tes.Tarih"
        '
        'txtProjeKodu
        '
        Me.txtProjeKodu.BackColor = System.Drawing.Color.White
        Me.txtProjeKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtProjeKodu.Location = New System.Drawing.Point(64, 28)
        Me.txtProjeKodu.Name = "txtProjeKodu"
        Me.txtProjeKodu.ReadOnly = True
        Me.txtProjeKodu.Size = New System.Drawing.Size(148, 19)
        Me.txtProjeKodu.TabIndex = 4
        '
        'txtSorMerkezAdi
        '
        Me.txtSorMerkezAdi.BackColor = System.Drawing.Color.White
        Me.txtSorMerkezAdi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSorMerkezAdi.Location = New System.Drawing.Point(0, 76)
        Me.txtSorMerkezAdi.Name = "txtSorMerkezAdi"
        Me.txtSorMerkezAdi.ReadOnly = True
        Me.txtSorMerkezAdi.Size = New System.Drawing.Size(212, 19)
        Me.txtSorMerkezAdi.TabIndex = 5
        '
        'txtSorMerkezKodu
        '
        Me.txtSorMerkezKodu.BackColor = System.Drawing.Color.White
        Me.txtSorMerkezKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSorMerkezKodu.Location = New System.Drawing.Point(64, 52)
        Me.txtSorMerkezKodu.Name = "txtSorMerkezKodu"
        Me.txtSorMerkezKodu.ReadOnly = True
        Me.txtSorMerkezKodu.Size = New System.Drawing.Size(148, 19)
        Me.txtSorMerkezKodu.TabIndex = 6
        '
        'txtLINEEXP
        '
        Me.txtLINEEXP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtLINEEXP.Location = New System.Drawing.Point(64, 4)
        Me.txtLINEEXP.MaxLength = 250
        Me.txtLINEEXP.Name = "txtLINEEXP"
        Me.txtLINEEXP.Size = New System.Drawing.Size(148, 19)
        Me.txtLINEEXP.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(0, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 16)
        Me.Label5.Text = "Açıklama"
        '
        'cmdProjeKodu
        '
        Me.cmdProjeKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdProjeKodu.Location = New System.Drawing.Point(0, 28)
        Me.cmdProjeKodu.Name = "cmdProjeKodu"
        Me.cmdProjeKodu.Size = New System.Drawing.Size(60, 20)
        Me.cmdProjeKodu.TabIndex = 9
        Me.cmdProjeKodu.Text = "Prj. Kod"
        '
        'cmdSorMerk
        '
        Me.cmdSorMerk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSorMerk.Location = New System.Drawing.Point(0, 52)
        Me.cmdSorMerk.Name = "cmdSorMerk"
        Me.cmdSorMerk.Size = New System.Drawing.Size(60, 20)
        Me.cmdSorMerk.TabIndex = 10
        Me.cmdSorMerk.Text = "Sor. M."
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnIskonto6)
        Me.TabPage2.Controls.Add(Me.btnIskonto5)
        Me.TabPage2.Controls.Add(Me.btnIskonto4)
        Me.TabPage2.Controls.Add(Me.btnIskonto3)
        Me.TabPage2.Controls.Add(Me.btnIskonto2)
        Me.TabPage2.Controls.Add(Me.btnIskonto1)
        Me.TabPage2.Controls.Add(Me.txtIskonto6)
        Me.TabPage2.Controls.Add(Me.txtIskonto5)
        Me.TabPage2.Controls.Add(Me.txtIskonto4)
        Me.TabPage2.Controls.Add(Me.txtIskonto3)
        Me.TabPage2.Controls.Add(Me.txtIskonto2)
        Me.TabPage2.Controls.Add(Me.txtIskonto1)
        Me.TabPage2.Controls.Add(Me.cboODEMEPLANI)
        Me.TabPage2.Controls.Add(Me.lblOdemePlani)
        Me.TabPage2.Controls.Add(Me.lblToplamIskontoYuzdesi)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.lblToplamIskonto)
        Me.TabPage2.Controls.Add(Me.txtIskontoTutar6)
        Me.TabPage2.Controls.Add(Me.txtIskontoTutar5)
        Me.TabPage2.Controls.Add(Me.txtIskontoTutar4)
        Me.TabPage2.Controls.Add(Me.txtIskontoTutar3)
        Me.TabPage2.Controls.Add(Me.txtIskontoTutar2)
        Me.TabPage2.Controls.Add(Me.txtIskontoTutar1)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(220, 202)
        Me.TabPage2.Text = "Iskontolar"
        '
        'btnIskonto6
        '
        Me.btnIskonto6.Location = New System.Drawing.Point(60, 116)
        Me.btnIskonto6.Name = "btnIskonto6"
        Me.btnIskonto6.Size = New System.Drawing.Size(26, 20)
        Me.btnIskonto6.TabIndex = 54
        Me.btnIskonto6.Text = "..."
        '
        'btnIskonto5
        '
        Me.btnIskonto5.Location = New System.Drawing.Point(60, 93)
        Me.btnIskonto5.Name = "btnIskonto5"
        Me.btnIskonto5.Size = New System.Drawing.Size(26, 20)
        Me.btnIskonto5.TabIndex = 53
        Me.btnIskonto5.Text = "..."
        '
        'btnIskonto4
        '
        Me.btnIskonto4.Location = New System.Drawing.Point(60, 70)
        Me.btnIskonto4.Name = "btnIskonto4"
        Me.btnIskonto4.Size = New System.Drawing.Size(26, 20)
        Me.btnIskonto4.TabIndex = 52
        Me.btnIskonto4.Text = "..."
        '
        'btnIskonto3
        '
        Me.btnIskonto3.Location = New System.Drawing.Point(60, 47)
        Me.btnIskonto3.Name = "btnIskonto3"
        Me.btnIskonto3.Size = New System.Drawing.Size(26, 20)
        Me.btnIskonto3.TabIndex = 51
        Me.btnIskonto3.Text = "..."
        '
        'btnIskonto2
        '
        Me.btnIskonto2.Location = New System.Drawing.Point(60, 24)
        Me.btnIskonto2.Name = "btnIskonto2"
        Me.btnIskonto2.Size = New System.Drawing.Size(26, 20)
        Me.btnIskonto2.TabIndex = 50
        Me.btnIskonto2.Text = "..."
        '
        'btnIskonto1
        '
        Me.btnIskonto1.Location = New System.Drawing.Point(60, 1)
        Me.btnIskonto1.Name = "btnIskonto1"
        Me.btnIskonto1.Size = New System.Drawing.Size(26, 20)
        Me.btnIskonto1.TabIndex = 49
        Me.btnIskonto1.Text = "..."
        '
        'txtIskonto6
        '
        Me.txtIskonto6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskonto6.Location = New System.Drawing.Point(92, 116)
        Me.txtIskonto6.Name = "txtIskonto6"
        Me.txtIskonto6.ReadOnly = True
        Me.txtIskonto6.Size = New System.Drawing.Size(56, 19)
        Me.txtIskonto6.TabIndex = 38
        Me.txtIskonto6.Text = "0"
        '
        'txtIskonto5
        '
        Me.txtIskonto5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskonto5.Location = New System.Drawing.Point(92, 93)
        Me.txtIskonto5.Name = "txtIskonto5"
        Me.txtIskonto5.ReadOnly = True
        Me.txtIskonto5.Size = New System.Drawing.Size(56, 19)
        Me.txtIskonto5.TabIndex = 37
        Me.txtIskonto5.Text = "0"
        '
        'txtIskonto4
        '
        Me.txtIskonto4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskonto4.Location = New System.Drawing.Point(92, 70)
        Me.txtIskonto4.Name = "txtIskonto4"
        Me.txtIskonto4.ReadOnly = True
        Me.txtIskonto4.Size = New System.Drawing.Size(56, 19)
        Me.txtIskonto4.TabIndex = 36
        Me.txtIskonto4.Text = "0"
        '
        'txtIskonto3
        '
        Me.txtIskonto3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskonto3.Location = New System.Drawing.Point(92, 47)
        Me.txtIskonto3.Name = "txtIskonto3"
        Me.txtIskonto3.ReadOnly = True
        Me.txtIskonto3.Size = New System.Drawing.Size(56, 19)
        Me.txtIskonto3.TabIndex = 35
        Me.txtIskonto3.Text = "0"
        '
        'txtIskonto2
        '
        Me.txtIskonto2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskonto2.Location = New System.Drawing.Point(92, 24)
        Me.txtIskonto2.Name = "txtIskonto2"
        Me.txtIskonto2.ReadOnly = True
        Me.txtIskonto2.Size = New System.Drawing.Size(56, 19)
        Me.txtIskonto2.TabIndex = 34
        Me.txtIskonto2.Text = "0"
        '
        'txtIskonto1
        '
        Me.txtIskonto1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskonto1.Location = New System.Drawing.Point(92, 1)
        Me.txtIskonto1.Name = "txtIskonto1"
        Me.txtIskonto1.ReadOnly = True
        Me.txtIskonto1.Size = New System.Drawing.Size(56, 19)
        Me.txtIskonto1.TabIndex = 23
        Me.txtIskonto1.Text = "0"
        '
        'cboODEMEPLANI
        '
        Me.cboODEMEPLANI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboODEMEPLANI.Location = New System.Drawing.Point(4, 176)
        Me.cboODEMEPLANI.Name = "cboODEMEPLANI"
        Me.cboODEMEPLANI.Size = New System.Drawing.Size(212, 19)
        Me.cboODEMEPLANI.TabIndex = 0
        '
        'lblOdemePlani
        '
        Me.lblOdemePlani.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblOdemePlani.Location = New System.Drawing.Point(4, 157)
        Me.lblOdemePlani.Name = "lblOdemePlani"
        Me.lblOdemePlani.Size = New System.Drawing.Size(144, 20)
        Me.lblOdemePlani.Text = "Ödeme Planı"
        Me.lblOdemePlani.Visible = False
        '
        'lblToplamIskontoYuzdesi
        '
        Me.lblToplamIskontoYuzdesi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblToplamIskontoYuzdesi.Location = New System.Drawing.Point(88, 139)
        Me.lblToplamIskontoYuzdesi.Name = "lblToplamIskontoYuzdesi"
        Me.lblToplamIskontoYuzdesi.Size = New System.Drawing.Size(60, 16)
        Me.lblToplamIskontoYuzdesi.Text = "%0"
        Me.lblToplamIskontoYuzdesi.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(4, 139)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(76, 16)
        Me.Label14.Text = "Toplam"
        '
        'lblToplamIskonto
        '
        Me.lblToplamIskonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblToplamIskonto.Location = New System.Drawing.Point(152, 139)
        Me.lblToplamIskonto.Name = "lblToplamIskonto"
        Me.lblToplamIskonto.Size = New System.Drawing.Size(60, 16)
        Me.lblToplamIskonto.Text = "0"
        Me.lblToplamIskonto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtIskontoTutar6
        '
        Me.txtIskontoTutar6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskontoTutar6.Location = New System.Drawing.Point(152, 116)
        Me.txtIskontoTutar6.Name = "txtIskontoTutar6"
        Me.txtIskontoTutar6.ReadOnly = True
        Me.txtIskontoTutar6.Size = New System.Drawing.Size(60, 19)
        Me.txtIskontoTutar6.TabIndex = 5
        Me.txtIskontoTutar6.Text = "0"
        '
        'txtIskontoTutar5
        '
        Me.txtIskontoTutar5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskontoTutar5.Location = New System.Drawing.Point(152, 93)
        Me.txtIskontoTutar5.Name = "txtIskontoTutar5"
        Me.txtIskontoTutar5.ReadOnly = True
        Me.txtIskontoTutar5.Size = New System.Drawing.Size(60, 19)
        Me.txtIskontoTutar5.TabIndex = 6
        Me.txtIskontoTutar5.Text = "0"
        '
        'txtIskontoTutar4
        '
        Me.txtIskontoTutar4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskontoTutar4.Location = New System.Drawing.Point(152, 70)
        Me.txtIskontoTutar4.Name = "txtIskontoTutar4"
        Me.txtIskontoTutar4.ReadOnly = True
        Me.txtIskontoTutar4.Size = New System.Drawing.Size(60, 19)
        Me.txtIskontoTutar4.TabIndex = 7
        Me.txtIskontoTutar4.Text = "0"
        '
        'txtIskontoTutar3
        '
        Me.txtIskontoTutar3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskontoTutar3.Location = New System.Drawing.Point(152, 47)
        Me.txtIskontoTutar3.Name = "txtIskontoTutar3"
        Me.txtIskontoTutar3.ReadOnly = True
        Me.txtIskontoTutar3.Size = New System.Drawing.Size(60, 19)
        Me.txtIskontoTutar3.TabIndex = 8
        Me.txtIskontoTutar3.Text = "0"
        '
        'txtIskontoTutar2
        '
        Me.txtIskontoTutar2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskontoTutar2.Location = New System.Drawing.Point(152, 24)
        Me.txtIskontoTutar2.Name = "txtIskontoTutar2"
        Me.txtIskontoTutar2.ReadOnly = True
        Me.txtIskontoTutar2.Size = New System.Drawing.Size(60, 19)
        Me.txtIskontoTutar2.TabIndex = 9
        Me.txtIskontoTutar2.Text = "0"
        '
        'txtIskontoTutar1
        '
        Me.txtIskontoTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIskontoTutar1.Location = New System.Drawing.Point(152, 1)
        Me.txtIskontoTutar1.Name = "txtIskontoTutar1"
        Me.txtIskontoTutar1.ReadOnly = True
        Me.txtIskontoTutar1.Size = New System.Drawing.Size(60, 19)
        Me.txtIskontoTutar1.TabIndex = 10
        Me.txtIskontoTutar1.Text = "0"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(0, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 16)
        Me.Label7.Text = "Iskonto 6 %"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(0, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 16)
        Me.Label8.Text = "Iskonto 5 %"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(0, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 16)
        Me.Label9.Text = "Iskonto 4 %"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(0, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(76, 16)
        Me.Label10.Text = "Iskonto 3 %"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(0, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 16)
        Me.Label11.Text = "Iskonto 2 %"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(0, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 16)
        Me.Label12.Text = "Iskonto 1 %"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(168, 232)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 20)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(104, 232)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 20)
        Me.cmdKaydet.TabIndex = 2
        Me.cmdKaydet.Text = "Tamam"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(8, 229)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'frmFisItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFisItem"
        Me.Text = "Satır"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
