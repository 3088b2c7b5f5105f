Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

		Me.cmdVazgec = New System.Windows.Forms.Button
		Me.cmdKaydet = New System.Windows.Forms.Button
		Me.TabControl1 = New System.Windows.Forms.TabControl
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.dtBelgeTarih = New System.Windows.Forms.DateTimePicker
		Me.Label48 = New System.Windows.Forms.Label
		Me.btnKlavte3 = New System.Windows.Forms.Button
		Me.btnKlavye2 = New System.Windows.Forms.Button
		Me.btnKlavye1 = New System.Windows.Forms.Button
		Me.Label42 = New System.Windows.Forms.Label
		Me.txtBelgeNo = New System.Windows.Forms.TextBox
		Me.dtTarih = New System.Windows.Forms.DateTimePicker
		Me.txtSevkAdresi = New System.Windows.Forms.TextBox
		Me.cmdSevkAdresi = New System.Windows.Forms.Button
		Me.lblSevkAdresi = New System.Windows.Forms.Label
		Me.lblAciklama = New System.Windows.Forms.Label
		Me.txtAciklama = New System.Windows.Forms.TextBox
		Me.txtCariUnvan = New System.Windows.Forms.TextBox
		Me.txtCariKodu = New System.Windows.Forms.TextBox
		Me.cmdCariSelect = New System.Windows.Forms.Button
		Me.lblCariHesap = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.txtEvrakSira = New System.Windows.Forms.TextBox
		Me.txtEvrakSeri = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.TabPage5 = New System.Windows.Forms.TabPage
		Me.cmdOdemePlaniUygula = New System.Windows.Forms.Button
		Me.cmdDovizKurlari = New System.Windows.Forms.Button
		Me.lblOkumaSayisi = New System.Windows.Forms.Label
		Me.lblOkumaSayisiCaption = New System.Windows.Forms.Label
		Me.cboODEMEPLANI = New System.Windows.Forms.ComboBox
		Me.cmdVergileriSifirla = New System.Windows.Forms.Button
		Me.lblAraToplam2 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.lblOdemePlani = New System.Windows.Forms.Label
		Me.lblGenelToplam = New System.Windows.Forms.Label
		Me.Label19 = New System.Windows.Forms.Label
		Me.lblKDVTutar = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.lblToplamMasraf = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.lblToplamIndirim = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.lblToplam = New System.Windows.Forms.Label
		Me.lblTMiktar = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.chkBarkodVarsaDevam = New System.Windows.Forms.CheckBox
		Me.chkCikar = New System.Windows.Forms.CheckBox
		Me.cmdDetay = New System.Windows.Forms.Button
		Me.cmdSiparisSelect = New System.Windows.Forms.Button
		Me.cmdBul = New System.Windows.Forms.Button
		Me.txtBarcode = New System.Windows.Forms.TextBox
		Me.cmdSatirDuzelt = New System.Windows.Forms.Button
		Me.cmdSatirSil = New System.Windows.Forms.Button
		Me.cmdEkle = New System.Windows.Forms.Button
		Me.lwList = New System.Windows.Forms.ListView
		Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader32 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
		Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
		Me.miEkle = New System.Windows.Forms.MenuItem
		Me.miDuzelt = New System.Windows.Forms.MenuItem
		Me.miSil = New System.Windows.Forms.MenuItem
		Me.miDetay = New System.Windows.Forms.MenuItem
		Me.miOnlineOffline = New System.Windows.Forms.MenuItem
		Me.miStoklariDosyayaYaz = New System.Windows.Forms.MenuItem
		Me.TabPage7 = New System.Windows.Forms.TabPage
		Me.lblBakiye = New System.Windows.Forms.Label
		Me.Label43 = New System.Windows.Forms.Label
		Me.dgList = New System.Windows.Forms.DataGrid
		Me.cmdListele = New System.Windows.Forms.Button
		Me.txtKodIsim = New System.Windows.Forms.TextBox
		Me.cboKategori = New System.Windows.Forms.ComboBox
		Me.cboAltGrup = New System.Windows.Forms.ComboBox
		Me.cboAnaGrup = New System.Windows.Forms.ComboBox
		Me.btnKlavye = New System.Windows.Forms.Button
		Me.TabPage3 = New System.Windows.Forms.TabPage
		Me.panelRaf = New System.Windows.Forms.Panel
		Me.txtRafKodu = New System.Windows.Forms.TextBox
		Me.Label29 = New System.Windows.Forms.Label
		Me.panelSevkAdresi = New System.Windows.Forms.Panel
		Me.panelTeslimTuru = New System.Windows.Forms.Panel
		Me.dtTeslimTarihi = New System.Windows.Forms.DateTimePicker
		Me.Label2 = New System.Windows.Forms.Label
		Me.cmdTeslimTuru = New System.Windows.Forms.Button
		Me.txtTeslimTuru = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.txtCikisDepo = New System.Windows.Forms.TextBox
		Me.cmdCikisDepoSelect = New System.Windows.Forms.Button
		Me.lblCikisDepo = New System.Windows.Forms.Label
		Me.txtGirisDepo = New System.Windows.Forms.TextBox
		Me.cmdGirisDepoSelect = New System.Windows.Forms.Button
		Me.lblGirisDepo = New System.Windows.Forms.Label
		Me.TabPage4 = New System.Windows.Forms.TabPage
		Me.btnMasrafTutar1 = New System.Windows.Forms.Button
		Me.btnIskontoTutar6 = New System.Windows.Forms.Button
		Me.btnIskontoTutar5 = New System.Windows.Forms.Button
		Me.btnIskontoTutar4 = New System.Windows.Forms.Button
		Me.btnIskontoTutar3 = New System.Windows.Forms.Button
		Me.btnIskontoTutar2 = New System.Windows.Forms.Button
		Me.btnIskontoTutar1 = New System.Windows.Forms.Button
		Me.lblToplamMasrafYuzdesi = New System.Windows.Forms.Label
		Me.Label46 = New System.Windows.Forms.Label
		Me.btnMasraf1 = New System.Windows.Forms.Button
		Me.txtMasraf1 = New System.Windows.Forms.TextBox
		Me.Label44 = New System.Windows.Forms.Label
		Me.txtMasrafTutar1 = New System.Windows.Forms.TextBox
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
		Me.lblToplamIskontoYuzdesi = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.lblToplamIskonto = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.txtIskontoTutar6 = New System.Windows.Forms.TextBox
		Me.txtIskontoTutar5 = New System.Windows.Forms.TextBox
		Me.txtIskontoTutar4 = New System.Windows.Forms.TextBox
		Me.txtIskontoTutar3 = New System.Windows.Forms.TextBox
		Me.txtIskontoTutar2 = New System.Windows.Forms.TextBox
		Me.txtIskontoTutar1 = New System.Windows.Forms.TextBox
		Me.TabPage6 = New System.Windows.Forms.TabPage
		Me.btnKlavyeAciklama10 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama9 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama8 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama7 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama6 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama5 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama4 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama3 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama2 = New System.Windows.Forms.Button
		Me.btnKlavyeAciklama1 = New System.Windows.Forms.Button
		Me.Label41 = New System.Windows.Forms.Label
		Me.txtAciklama10 = New System.Windows.Forms.TextBox
		Me.Label40 = New System.Windows.Forms.Label
		Me.txtAciklama7 = New System.Windows.Forms.TextBox
		Me.Label39 = New System.Windows.Forms.Label
		Me.txtAciklama9 = New System.Windows.Forms.TextBox
		Me.Label38 = New System.Windows.Forms.Label
		Me.txtAciklama8 = New System.Windows.Forms.TextBox
		Me.Label37 = New System.Windows.Forms.Label
		Me.txtAciklama6 = New System.Windows.Forms.TextBox
		Me.Label36 = New System.Windows.Forms.Label
		Me.txtAciklama5 = New System.Windows.Forms.TextBox
		Me.Label35 = New System.Windows.Forms.Label
		Me.txtAciklama4 = New System.Windows.Forms.TextBox
		Me.Label34 = New System.Windows.Forms.Label
		Me.txtAciklama3 = New System.Windows.Forms.TextBox
		Me.Label33 = New System.Windows.Forms.Label
		Me.txtAciklama2 = New System.Windows.Forms.TextBox
		Me.Label30 = New System.Windows.Forms.Label
		Me.txtAciklama1 = New System.Windows.Forms.TextBox
		Me.TabPage8 = New System.Windows.Forms.TabPage
		Me.btnStoklariDosyayaYaz = New System.Windows.Forms.Button
		Me.txtCariUnvanS = New System.Windows.Forms.TextBox
		Me.txtCariKoduS = New System.Windows.Forms.TextBox
		Me.Label47 = New System.Windows.Forms.Label
		Me.grSiparis = New System.Windows.Forms.DataGrid
		Me.btnSipListele = New System.Windows.Forms.Button
		Me.TabPage9 = New System.Windows.Forms.TabPage
		Me.pnlIsEmri = New System.Windows.Forms.Panel
		Me.txtIsEmri = New System.Windows.Forms.TextBox
		Me.cmdIsEmri = New System.Windows.Forms.Button
		Me.Label6 = New System.Windows.Forms.Label
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.lblSorumlu = New System.Windows.Forms.Label
		Me.lblPersonel = New System.Windows.Forms.Label
		Me.pnlKasa = New System.Windows.Forms.Panel
		Me.cboKasa = New System.Windows.Forms.ComboBox
		Me.lblKasa = New System.Windows.Forms.Label
		Me.chkKapaliFatura = New System.Windows.Forms.CheckBox
		Me.pnlSorumlulukMerkezi = New System.Windows.Forms.Panel
		Me.cmdSorMerkezSelect = New System.Windows.Forms.Button
		Me.txtSorMerkez = New System.Windows.Forms.TextBox
		Me.lblSorMerkez = New System.Windows.Forms.Label
		Me.pnlIhracatKodu = New System.Windows.Forms.Panel
		Me.txtIhracatKodu = New System.Windows.Forms.TextBox
		Me.btnIhracatKoduSelect = New System.Windows.Forms.Button
		Me.Label45 = New System.Windows.Forms.Label
		Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader
		Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader
		Me.lblSipEvrakSeri = New System.Windows.Forms.Label
		Me.lblSipEvrakSira = New System.Windows.Forms.Label
		Me.Timer1 = New System.Windows.Forms.Timer
		Me.pnlStokDetay = New System.Windows.Forms.Panel
		Me.lblIskontoDetay = New System.Windows.Forms.Label
		Me.Iskonto = New System.Windows.Forms.Label
		Me.lblBeden = New System.Windows.Forms.Label
		Me.lblRenk = New System.Windows.Forms.Label
		Me.Label31 = New System.Windows.Forms.Label
		Me.Label32 = New System.Windows.Forms.Label
		Me.lblSorumlulukMerkezi = New System.Windows.Forms.Label
		Me.lblProjeKodu = New System.Windows.Forms.Label
		Me.lblTutar = New System.Windows.Forms.Label
		Me.lblBirimFiyat = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.lblIsmi = New System.Windows.Forms.Label
		Me.lblMiktar = New System.Windows.Forms.Label
		Me.lblBirim = New System.Windows.Forms.Label
		Me.Label28 = New System.Windows.Forms.Label
		Me.Label27 = New System.Windows.Forms.Label
		Me.Label26 = New System.Windows.Forms.Label
		Me.Label25 = New System.Windows.Forms.Label
		Me.Label24 = New System.Windows.Forms.Label
		Me.Label23 = New System.Windows.Forms.Label
		Me.Label22 = New System.Windows.Forms.Label
		Me.lblKodu = New System.Windows.Forms.Label
		Me.cmdKapat = New System.Windows.Forms.Button
		Me.panelWait = New System.Windows.Forms.Panel
		Me.lblWait2 = New System.Windows.Forms.Label
		Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.lblWait = New System.Windows.Forms.Label
		Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
		Me.lblOnOff = New System.Windows.Forms.Label
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage5.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.TabPage7.SuspendLayout()
		Me.TabPage3.SuspendLayout()
		Me.panelRaf.SuspendLayout()
		Me.panelTeslimTuru.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.TabPage6.SuspendLayout()
		Me.TabPage8.SuspendLayout()
		Me.TabPage9.SuspendLayout()
		Me.pnlIsEmri.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.pnlKasa.SuspendLayout()
		Me.pnlSorumlulukMerkezi.SuspendLayout()
		Me.pnlIhracatKodu.SuspendLayout()
		Me.pnlStokDetay.SuspendLayout()
		Me.panelWait.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdVazgec
		'
		Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdVazgec.Location = New System.Drawing.Point(168, 235)
		Me.cmdVazgec.Name = "cmdVazgec"
		Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
		Me.cmdVazgec.TabIndex = 4
		Me.cmdVazgec.Text = "Vazgeç"
		'
		'cmdKaydet
		'
		Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdKaydet.Location = New System.Drawing.Point(108, 235)
		Me.cmdKaydet.Name = "cmdKaydet"
		Me.cmdKaydet.Size = New System.Drawing.Size(58, 22)
		Me.cmdKaydet.TabIndex = 5
		Me.cmdKaydet.Text = "Kaydet"
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage5)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Controls.Add(Me.TabPage7)
		Me.TabControl1.Controls.Add(Me.TabPage3)
		Me.TabControl1.Controls.Add(Me.TabPage4)
		Me.TabControl1.Controls.Add(Me.TabPage6)
		Me.TabControl1.Controls.Add(Me.TabPage8)
		Me.TabControl1.Controls.Add(Me.TabPage9)
		Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.TabControl1.Location = New System.Drawing.Point(0, 0)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(234, 232)
		Me.TabControl1.TabIndex = 6
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.dtBelgeTarih)
		Me.TabPage1.Controls.Add(Me.Label48)
		Me.TabPage1.Controls.Add(Me.btnKlavte3)
		Me.TabPage1.Controls.Add(Me.btnKlavye2)
		Me.TabPage1.Controls.Add(Me.btnKlavye1)
		Me.TabPage1.Controls.Add(Me.Label42)
		Me.TabPage1.Controls.Add(Me.txtBelgeNo)
		Me.TabPage1.Controls.Add(Me.dtTarih)
		Me.TabPage1.Controls.Add(Me.txtSevkAdresi)
		Me.TabPage1.Controls.Add(Me.cmdSevkAdresi)
		Me.TabPage1.Controls.Add(Me.lblSevkAdresi)
		Me.TabPage1.Controls.Add(Me.lblAciklama)
		Me.TabPage1.Controls.Add(Me.txtAciklama)
		Me.TabPage1.Controls.Add(Me.txtCariUnvan)
		Me.TabPage1.Controls.Add(Me.txtCariKodu)
		Me.TabPage1.Controls.Add(Me.cmdCariSelect)
		Me.TabPage1.Controls.Add(Me.lblCariHesap)
		Me.TabPage1.Controls.Add(Me.Label5)
		Me.TabPage1.Controls.Add(Me.txtEvrakSira)
		Me.TabPage1.Controls.Add(Me.txtEvrakSeri)
		Me.TabPage1.Controls.Add(Me.Label1)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(226, 206)
		Me.TabPage1.Text = "Belge Bilgileri 1"
		'
		'dtBelgeTarih
		'
		Me.dtBelgeTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.dtBelgeTarih.Location = New System.Drawing.Point(85, 66)
		Me.dtBelgeTarih.Name = "dtBelgeTarih"
		Me.dtBelgeTarih.Size = New System.Drawing.Size(137, 20)
		Me.dtBelgeTarih.TabIndex = 80
		'
		'Label48
		'
		Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label48.Location = New System.Drawing.Point(3, 70)
		Me.Label48.Name = "Label48"
		Me.Label48.Size = New System.Drawing.Size(76, 16)
		Me.Label48.Text = "Belge Tarihi"
		'
		'btnKlavte3
		'
		Me.btnKlavte3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavte3.Location = New System.Drawing.Point(192, 1)
		Me.btnKlavte3.Name = "btnKlavte3"
		Me.btnKlavte3.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavte3.TabIndex = 72
		Me.btnKlavte3.Text = "<K>"
		'
		'btnKlavye2
		'
		Me.btnKlavye2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavye2.Location = New System.Drawing.Point(97, 0)
		Me.btnKlavye2.Name = "btnKlavye2"
		Me.btnKlavye2.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavye2.TabIndex = 59
		Me.btnKlavye2.Text = "<K>"
		'
		'btnKlavye1
		'
		Me.btnKlavye1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavye1.Location = New System.Drawing.Point(167, 20)
		Me.btnKlavye1.Name = "btnKlavye1"
		Me.btnKlavye1.Size = New System.Drawing.Size(56, 20)
		Me.btnKlavye1.TabIndex = 47
		Me.btnKlavye1.Text = "<Klavye>"
		'
		'Label42
		'
		Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label42.Location = New System.Drawing.Point(3, 22)
		Me.Label42.Name = "Label42"
		Me.Label42.Size = New System.Drawing.Size(56, 16)
		Me.Label42.Text = "Belge No"
		'
		'txtBelgeNo
		'
		Me.txtBelgeNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtBelgeNo.Location = New System.Drawing.Point(60, 21)
		Me.txtBelgeNo.MaxLength = 15
		Me.txtBelgeNo.Name = "txtBelgeNo"
		Me.txtBelgeNo.Size = New System.Drawing.Size(104, 19)
		Me.txtBelgeNo.TabIndex = 36
		'
		'dtTarih
		'
		Me.dtTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.dtTarih.Location = New System.Drawing.Point(85, 41)
		Me.dtTarih.Name = "dtTarih"
		Me.dtTarih.Size = New System.Drawing.Size(137, 20)
		Me.dtTarih.TabIndex = 25
		'
		'txtSevkAdresi
		'
		Me.txtSevkAdresi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtSevkAdresi.Location = New System.Drawing.Point(4, 145)
		Me.txtSevkAdresi.Name = "txtSevkAdresi"
		Me.txtSevkAdresi.ReadOnly = True
		Me.txtSevkAdresi.Size = New System.Drawing.Size(188, 19)
		Me.txtSevkAdresi.TabIndex = 0
		'
		'cmdSevkAdresi
		'
		Me.cmdSevkAdresi.Location = New System.Drawing.Point(196, 144)
		Me.cmdSevkAdresi.Name = "cmdSevkAdresi"
		Me.cmdSevkAdresi.Size = New System.Drawing.Size(24, 20)
		Me.cmdSevkAdresi.TabIndex = 1
		Me.cmdSevkAdresi.Text = "..."
		'
		'lblSevkAdresi
		'
		Me.lblSevkAdresi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblSevkAdresi.Location = New System.Drawing.Point(4, 130)
		Me.lblSevkAdresi.Name = "lblSevkAdresi"
		Me.lblSevkAdresi.Size = New System.Drawing.Size(75, 16)
		Me.lblSevkAdresi.Text = "Sevk Adresi :"
		'
		'lblAciklama
		'
		Me.lblAciklama.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblAciklama.Location = New System.Drawing.Point(4, 173)
		Me.lblAciklama.Name = "lblAciklama"
		Me.lblAciklama.Size = New System.Drawing.Size(52, 16)
		Me.lblAciklama.Text = "Açıklama"
		Me.lblAciklama.Visible = False
		'
		'txtAciklama
		'
		Me.txtAciklama.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama.Location = New System.Drawing.Point(60, 169)
		Me.txtAciklama.MaxLength = 40
		Me.txtAciklama.Name = "txtAciklama"
		Me.txtAciklama.Size = New System.Drawing.Size(160, 19)
		Me.txtAciklama.TabIndex = 4
		Me.txtAciklama.Visible = False
		'
		'txtCariUnvan
		'
		Me.txtCariUnvan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtCariUnvan.Location = New System.Drawing.Point(3, 108)
		Me.txtCariUnvan.Name = "txtCariUnvan"
		Me.txtCariUnvan.ReadOnly = True
		Me.txtCariUnvan.Size = New System.Drawing.Size(220, 19)
		Me.txtCariUnvan.TabIndex = 10
		'
		'txtCariKodu
		'
		Me.txtCariKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtCariKodu.Location = New System.Drawing.Point(75, 89)
		Me.txtCariKodu.Name = "txtCariKodu"
		Me.txtCariKodu.ReadOnly = True
		Me.txtCariKodu.Size = New System.Drawing.Size(120, 19)
		Me.txtCariKodu.TabIndex = 11
		'
		'cmdCariSelect
		'
		Me.cmdCariSelect.Location = New System.Drawing.Point(200, 89)
		Me.cmdCariSelect.Name = "cmdCariSelect"
		Me.cmdCariSelect.Size = New System.Drawing.Size(22, 20)
		Me.cmdCariSelect.TabIndex = 14
		Me.cmdCariSelect.Text = "..."
		'
		'lblCariHesap
		'
		Me.lblCariHesap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
		Me.lblCariHesap.Location = New System.Drawing.Point(3, 89)
		Me.lblCariHesap.Name = "lblCariHesap"
		Me.lblCariHesap.Size = New System.Drawing.Size(83, 16)
		Me.lblCariHesap.Text = "Cari Hesap :"
		'
		'Label5
		'
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label5.Location = New System.Drawing.Point(4, 45)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(68, 16)
		Me.Label5.Text = "Tarih"
		'
		'txtEvrakSira
		'
		Me.txtEvrakSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtEvrakSira.Location = New System.Drawing.Point(127, 0)
		Me.txtEvrakSira.MaxLength = 9
		Me.txtEvrakSira.Name = "txtEvrakSira"
		Me.txtEvrakSira.Size = New System.Drawing.Size(64, 19)
		Me.txtEvrakSira.TabIndex = 20
		'
		'txtEvrakSeri
		'
		Me.txtEvrakSeri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtEvrakSeri.Location = New System.Drawing.Point(60, 1)
		Me.txtEvrakSeri.MaxLength = 4
		Me.txtEvrakSeri.Name = "txtEvrakSeri"
		Me.txtEvrakSeri.Size = New System.Drawing.Size(34, 19)
		Me.txtEvrakSeri.TabIndex = 21
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label1.Location = New System.Drawing.Point(3, 3)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(58, 16)
		Me.Label1.Text = "Evrak No"
		'
		'TabPage5
		'
		Me.TabPage5.Controls.Add(Me.cmdOdemePlaniUygula)
		Me.TabPage5.Controls.Add(Me.cmdDovizKurlari)
		Me.TabPage5.Controls.Add(Me.lblOkumaSayisi)
		Me.TabPage5.Controls.Add(Me.lblOkumaSayisiCaption)
		Me.TabPage5.Controls.Add(Me.cboODEMEPLANI)
		Me.TabPage5.Controls.Add(Me.cmdVergileriSifirla)
		Me.TabPage5.Controls.Add(Me.lblAraToplam2)
		Me.TabPage5.Controls.Add(Me.Label21)
		Me.TabPage5.Controls.Add(Me.lblOdemePlani)
		Me.TabPage5.Controls.Add(Me.lblGenelToplam)
		Me.TabPage5.Controls.Add(Me.Label19)
		Me.TabPage5.Controls.Add(Me.lblKDVTutar)
		Me.TabPage5.Controls.Add(Me.Label18)
		Me.TabPage5.Controls.Add(Me.lblToplamMasraf)
		Me.TabPage5.Controls.Add(Me.Label9)
		Me.TabPage5.Controls.Add(Me.lblToplamIndirim)
		Me.TabPage5.Controls.Add(Me.Label7)
		Me.TabPage5.Controls.Add(Me.lblToplam)
		Me.TabPage5.Controls.Add(Me.lblTMiktar)
		Me.TabPage5.Controls.Add(Me.Label10)
		Me.TabPage5.Controls.Add(Me.Label8)
		Me.TabPage5.Location = New System.Drawing.Point(4, 22)
		Me.TabPage5.Name = "TabPage5"
		Me.TabPage5.Size = New System.Drawing.Size(226, 206)
		Me.TabPage5.Text = "Dip Toplam"
		'
		'cmdOdemePlaniUygula
		'
		Me.cmdOdemePlaniUygula.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdOdemePlaniUygula.Location = New System.Drawing.Point(146, 140)
		Me.cmdOdemePlaniUygula.Name = "cmdOdemePlaniUygula"
		Me.cmdOdemePlaniUygula.Size = New System.Drawing.Size(68, 20)
		Me.cmdOdemePlaniUygula.TabIndex = 0
		Me.cmdOdemePlaniUygula.Text = "Uygula"
		'
		'cmdDovizKurlari
		'
		Me.cmdDovizKurlari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdDovizKurlari.Location = New System.Drawing.Point(7, 181)
		Me.cmdDovizKurlari.Name = "cmdDovizKurlari"
		Me.cmdDovizKurlari.Size = New System.Drawing.Size(84, 20)
		Me.cmdDovizKurlari.TabIndex = 1
		Me.cmdDovizKurlari.Text = "Döviz Kurları"
		'
		'lblOkumaSayisi
		'
		Me.lblOkumaSayisi.Location = New System.Drawing.Point(114, 164)
		Me.lblOkumaSayisi.Name = "lblOkumaSayisi"
		Me.lblOkumaSayisi.Size = New System.Drawing.Size(96, 16)
		Me.lblOkumaSayisi.Text = "0"
		Me.lblOkumaSayisi.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblOkumaSayisiCaption
		'
		Me.lblOkumaSayisiCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblOkumaSayisiCaption.Location = New System.Drawing.Point(2, 164)
		Me.lblOkumaSayisiCaption.Name = "lblOkumaSayisiCaption"
		Me.lblOkumaSayisiCaption.Size = New System.Drawing.Size(102, 16)
		Me.lblOkumaSayisiCaption.Text = "Okuma Sayısı"
		'
		'cboODEMEPLANI
		'
		Me.cboODEMEPLANI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cboODEMEPLANI.Location = New System.Drawing.Point(4, 138)
		Me.cboODEMEPLANI.Name = "cboODEMEPLANI"
		Me.cboODEMEPLANI.Size = New System.Drawing.Size(132, 19)
		Me.cboODEMEPLANI.TabIndex = 4
		'
		'cmdVergileriSifirla
		'
		Me.cmdVergileriSifirla.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdVergileriSifirla.Location = New System.Drawing.Point(116, 116)
		Me.cmdVergileriSifirla.Name = "cmdVergileriSifirla"
		Me.cmdVergileriSifirla.Size = New System.Drawing.Size(99, 20)
		Me.cmdVergileriSifirla.TabIndex = 5
		Me.cmdVergileriSifirla.Text = "Vergileri sıfırla"
		Me.cmdVergileriSifirla.Visible = False
		'
		'lblAraToplam2
		'
		Me.lblAraToplam2.Location = New System.Drawing.Point(126, 68)
		Me.lblAraToplam2.Name = "lblAraToplam2"
		Me.lblAraToplam2.Size = New System.Drawing.Size(96, 16)
		Me.lblAraToplam2.Text = "0"
		Me.lblAraToplam2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label21
		'
		Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label21.Location = New System.Drawing.Point(4, 68)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(80, 16)
		Me.Label21.Text = "Ara Toplam"
		'
		'lblOdemePlani
		'
		Me.lblOdemePlani.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.lblOdemePlani.Location = New System.Drawing.Point(4, 122)
		Me.lblOdemePlani.Name = "lblOdemePlani"
		Me.lblOdemePlani.Size = New System.Drawing.Size(72, 16)
		Me.lblOdemePlani.Text = "Ödeme Planı"
		Me.lblOdemePlani.Visible = False
		'
		'lblGenelToplam
		'
		Me.lblGenelToplam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblGenelToplam.Location = New System.Drawing.Point(126, 99)
		Me.lblGenelToplam.Name = "lblGenelToplam"
		Me.lblGenelToplam.Size = New System.Drawing.Size(96, 16)
		Me.lblGenelToplam.Text = "0"
		Me.lblGenelToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label19
		'
		Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label19.Location = New System.Drawing.Point(4, 99)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(104, 16)
		Me.Label19.Text = "GENEL TOPLAM"
		'
		'lblKDVTutar
		'
		Me.lblKDVTutar.Location = New System.Drawing.Point(126, 83)
		Me.lblKDVTutar.Name = "lblKDVTutar"
		Me.lblKDVTutar.Size = New System.Drawing.Size(96, 16)
		Me.lblKDVTutar.Text = "0"
		Me.lblKDVTutar.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label18
		'
		Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label18.Location = New System.Drawing.Point(4, 83)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(80, 16)
		Me.Label18.Text = "KDV Tutar"
		'
		'lblToplamMasraf
		'
		Me.lblToplamMasraf.Location = New System.Drawing.Point(126, 51)
		Me.lblToplamMasraf.Name = "lblToplamMasraf"
		Me.lblToplamMasraf.Size = New System.Drawing.Size(96, 16)
		Me.lblToplamMasraf.Text = "0"
		Me.lblToplamMasraf.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label9
		'
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label9.Location = New System.Drawing.Point(4, 51)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(80, 16)
		Me.Label9.Text = "T.Masraf"
		'
		'lblToplamIndirim
		'
		Me.lblToplamIndirim.Location = New System.Drawing.Point(126, 36)
		Me.lblToplamIndirim.Name = "lblToplamIndirim"
		Me.lblToplamIndirim.Size = New System.Drawing.Size(96, 16)
		Me.lblToplamIndirim.Text = "0"
		Me.lblToplamIndirim.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label7
		'
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label7.Location = New System.Drawing.Point(4, 36)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(80, 16)
		Me.Label7.Text = "T. İndirim"
		'
		'lblToplam
		'
		Me.lblToplam.Location = New System.Drawing.Point(126, 19)
		Me.lblToplam.Name = "lblToplam"
		Me.lblToplam.Size = New System.Drawing.Size(96, 16)
		Me.lblToplam.Text = "0"
		Me.lblToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTMiktar
		'
		Me.lblTMiktar.Location = New System.Drawing.Point(126, 2)
		Me.lblTMiktar.Name = "lblTMiktar"
		Me.lblTMiktar.Size = New System.Drawing.Size(96, 16)
		Me.lblTMiktar.Text = "0"
		Me.lblTMiktar.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label10
		'
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label10.Location = New System.Drawing.Point(4, 19)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(80, 16)
		Me.Label10.Text = "Toplam"
		'
		'Label8
		'
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label8.Location = New System.Drawing.Point(4, 2)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(80, 16)
		Me.Label8.Text = "T Miktar"
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.chkBarkodVarsaDevam)
		Me.TabPage2.Controls.Add(Me.chkCikar)
		Me.TabPage2.Controls.Add(Me.cmdDetay)
		Me.TabPage2.Controls.Add(Me.cmdSiparisSelect)
		Me.TabPage2.Controls.Add(Me.cmdBul)
		Me.TabPage2.Controls.Add(Me.txtBarcode)
		Me.TabPage2.Controls.Add(Me.cmdSatirDuzelt)
		Me.TabPage2.Controls.Add(Me.cmdSatirSil)
		Me.TabPage2.Controls.Add(Me.cmdEkle)
		Me.TabPage2.Controls.Add(Me.lwList)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(226, 206)
		Me.TabPage2.Text = "Satırlar"
		'
		'chkBarkodVarsaDevam
		'
		Me.chkBarkodVarsaDevam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.chkBarkodVarsaDevam.Location = New System.Drawing.Point(140, 187)
		Me.chkBarkodVarsaDevam.Name = "chkBarkodVarsaDevam"
		Me.chkBarkodVarsaDevam.Size = New System.Drawing.Size(76, 16)
		Me.chkBarkodVarsaDevam.TabIndex = 9
		Me.chkBarkodVarsaDevam.Text = "Devam"
		Me.chkBarkodVarsaDevam.Visible = False
		'
		'chkCikar
		'
		Me.chkCikar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.chkCikar.Location = New System.Drawing.Point(4, 188)
		Me.chkCikar.Name = "chkCikar"
		Me.chkCikar.Size = New System.Drawing.Size(68, 16)
		Me.chkCikar.TabIndex = 1
		Me.chkCikar.Text = "Çıkar"
		Me.chkCikar.Visible = False
		'
		'cmdDetay
		'
		Me.cmdDetay.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdDetay.Location = New System.Drawing.Point(76, 184)
		Me.cmdDetay.Name = "cmdDetay"
		Me.cmdDetay.Size = New System.Drawing.Size(56, 17)
		Me.cmdDetay.TabIndex = 2
		Me.cmdDetay.Text = "Detay"
		'
		'cmdSiparisSelect
		'
		Me.cmdSiparisSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdSiparisSelect.Location = New System.Drawing.Point(144, 167)
		Me.cmdSiparisSelect.Name = "cmdSiparisSelect"
		Me.cmdSiparisSelect.Size = New System.Drawing.Size(76, 19)
		Me.cmdSiparisSelect.TabIndex = 2
		Me.cmdSiparisSelect.Text = "(+) Sipariş"
		Me.cmdSiparisSelect.Visible = False
		'
		'cmdBul
		'
		Me.cmdBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdBul.Location = New System.Drawing.Point(140, 4)
		Me.cmdBul.Name = "cmdBul"
		Me.cmdBul.Size = New System.Drawing.Size(36, 20)
		Me.cmdBul.TabIndex = 3
		Me.cmdBul.Text = "Bul"
		'
		'txtBarcode
		'
		Me.txtBarcode.BackColor = System.Drawing.Color.Gray
		Me.txtBarcode.Location = New System.Drawing.Point(4, 4)
		Me.txtBarcode.Name = "txtBarcode"
		Me.txtBarcode.Size = New System.Drawing.Size(128, 23)
		Me.txtBarcode.TabIndex = 0
		'
		'cmdSatirDuzelt
		'
		Me.cmdSatirDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdSatirDuzelt.Location = New System.Drawing.Point(76, 167)
		Me.cmdSatirDuzelt.Name = "cmdSatirDuzelt"
		Me.cmdSatirDuzelt.Size = New System.Drawing.Size(56, 17)
		Me.cmdSatirDuzelt.TabIndex = 5
		Me.cmdSatirDuzelt.Text = "Düzelt"
		'
		'cmdSatirSil
		'
		Me.cmdSatirSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdSatirSil.Location = New System.Drawing.Point(4, 167)
		Me.cmdSatirSil.Name = "cmdSatirSil"
		Me.cmdSatirSil.Size = New System.Drawing.Size(56, 17)
		Me.cmdSatirSil.TabIndex = 6
		Me.cmdSatirSil.Text = "Satır Sil"
		'
		'cmdEkle
		'
		Me.cmdEkle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdEkle.Location = New System.Drawing.Point(180, 4)
		Me.cmdEkle.Name = "cmdEkle"
		Me.cmdEkle.Size = New System.Drawing.Size(36, 20)
		Me.cmdEkle.TabIndex = 7
		Me.cmdEkle.Text = "(+)"
		'
		'lwList
		'
		Me.lwList.Columns.Add(Me.ColumnHeader3)
		Me.lwList.Columns.Add(Me.ColumnHeader1)
		Me.lwList.Columns.Add(Me.ColumnHeader2)
		Me.lwList.Columns.Add(Me.ColumnHeader4)
		Me.lwList.Columns.Add(Me.ColumnHeader32)
		Me.lwList.Columns.Add(Me.ColumnHeader5)
		Me.lwList.Columns.Add(Me.ColumnHeader6)
		Me.lwList.Columns.Add(Me.ColumnHeader7)
		Me.lwList.Columns.Add(Me.ColumnHeader15)
		Me.lwList.ContextMenu = Me.ContextMenu1
		Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.lwList.FullRowSelect = True
		Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.lwList.Location = New System.Drawing.Point(0, 28)
		Me.lwList.Name = "lwList"
		Me.lwList.Size = New System.Drawing.Size(226, 136)
		Me.lwList.TabIndex = 8
		Me.lwList.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader3
		'
		Me.ColumnHeader3.Text = "SN"
		Me.ColumnHeader3.Width = 40
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Kodu"
		Me.ColumnHeader1.Width = 80
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Ismi"
		Me.ColumnHeader2.Width = 100
		'
		'ColumnHeader4
		'
		Me.ColumnHeader4.Text = "Miktar"
		Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader4.Width = 80
		'
		'ColumnHeader32
		'
		Me.ColumnHeader32.Text = "Sip. Miktar"
		Me.ColumnHeader32.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader32.Width = 0
		'
		'ColumnHeader5
		'
		Me.ColumnHeader5.Text = "Sip. Kalan"
		Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader5.Width = 0
		'
		'ColumnHeader6
		'
		Me.ColumnHeader6.Text = "Açıklama"
		Me.ColumnHeader6.Width = 120
		'
		'ColumnHeader7
		'
		Me.ColumnHeader7.Text = "Renk"
		Me.ColumnHeader7.Width = 60
		'
		'ColumnHeader15
		'
		Me.ColumnHeader15.Text = "Beden"
		Me.ColumnHeader15.Width = 60
		'
		'ContextMenu1
		'
		Me.ContextMenu1.MenuItems.Add(Me.miEkle)
		Me.ContextMenu1.MenuItems.Add(Me.miDuzelt)
		Me.ContextMenu1.MenuItems.Add(Me.miSil)
		Me.ContextMenu1.MenuItems.Add(Me.miDetay)
		Me.ContextMenu1.MenuItems.Add(Me.miOnlineOffline)
		Me.ContextMenu1.MenuItems.Add(Me.miStoklariDosyayaYaz)
		'
		'miEkle
		'
		Me.miEkle.Text = "Ekle"
		'
		'miDuzelt
		'
		Me.miDuzelt.Text = "Düzelt"
		'
		'miSil
		'
		Me.miSil.Text = "Sil"
		'
		'miDetay
		'
		Me.miDetay.Text = "Detay"
		'
		'miOnlineOffline
		'
		Me.miOnlineOffline.Text = "Online/Offline"
		'
		'miStoklariDosyayaYaz
		'
		Me.miStoklariDosyayaYaz.Text = "Stokları dosyaya yaz"
		'
		'TabPage7
		'
		Me.TabPage7.Controls.Add(Me.lblBakiye)
		Me.TabPage7.Controls.Add(Me.Label43)
		Me.TabPage7.Controls.Add(Me.dgList)
		Me.TabPage7.Controls.Add(Me.cmdListele)
		Me.TabPage7.Controls.Add(Me.txtKodIsim)
		Me.TabPage7.Controls.Add(Me.cboKategori)
		Me.TabPage7.Controls.Add(Me.cboAltGrup)
		Me.TabPage7.Controls.Add(Me.cboAnaGrup)
		Me.TabPage7.Controls.Add(Me.btnKlavye)
		Me.TabPage7.Location = New System.Drawing.Point(4, 22)
		Me.TabPage7.Name = "TabPage7"
		Me.TabPage7.Size = New System.Drawing.Size(226, 206)
		Me.TabPage7.Text = "Liste"
		'
		'lblBakiye
		'
		Me.lblBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
		Me.lblBakiye.Location = New System.Drawing.Point(171, 185)
		Me.lblBakiye.Name = "lblBakiye"
		Me.lblBakiye.Size = New System.Drawing.Size(52, 18)
		Me.lblBakiye.Text = "0"
		'
		'Label43
		'
		Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
		Me.Label43.Location = New System.Drawing.Point(119, 185)
		Me.Label43.Name = "Label43"
		Me.Label43.Size = New System.Drawing.Size(52, 18)
		Me.Label43.Text = "Bakiye :"
		'
		'dgList
		'
		Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.dgList.Location = New System.Drawing.Point(0, 51)
		Me.dgList.Name = "dgList"
		Me.dgList.Size = New System.Drawing.Size(224, 133)
		Me.dgList.TabIndex = 16
		'
		'cmdListele
		'
		Me.cmdListele.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdListele.Location = New System.Drawing.Point(168, 28)
		Me.cmdListele.Name = "cmdListele"
		Me.cmdListele.Size = New System.Drawing.Size(56, 20)
		Me.cmdListele.TabIndex = 21
		Me.cmdListele.Text = "Listele"
		'
		'txtKodIsim
		'
		Me.txtKodIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtKodIsim.Location = New System.Drawing.Point(62, 28)
		Me.txtKodIsim.Name = "txtKodIsim"
		Me.txtKodIsim.Size = New System.Drawing.Size(100, 19)
		Me.txtKodIsim.TabIndex = 22
		'
		'cboKategori
		'
		Me.cboKategori.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cboKategori.Location = New System.Drawing.Point(150, 3)
		Me.cboKategori.Name = "cboKategori"
		Me.cboKategori.Size = New System.Drawing.Size(74, 19)
		Me.cboKategori.TabIndex = 24
		'
		'cboAltGrup
		'
		Me.cboAltGrup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cboAltGrup.Location = New System.Drawing.Point(75, 3)
		Me.cboAltGrup.Name = "cboAltGrup"
		Me.cboAltGrup.Size = New System.Drawing.Size(74, 19)
		Me.cboAltGrup.TabIndex = 26
		'
		'cboAnaGrup
		'
		Me.cboAnaGrup.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cboAnaGrup.Location = New System.Drawing.Point(0, 3)
		Me.cboAnaGrup.Name = "cboAnaGrup"
		Me.cboAnaGrup.Size = New System.Drawing.Size(74, 19)
		Me.cboAnaGrup.TabIndex = 28
		'
		'btnKlavye
		'
		Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavye.Location = New System.Drawing.Point(0, 28)
		Me.btnKlavye.Name = "btnKlavye"
		Me.btnKlavye.Size = New System.Drawing.Size(56, 20)
		Me.btnKlavye.TabIndex = 31
		Me.btnKlavye.Text = "<Klavye>"
		'
		'TabPage3
		'
		Me.TabPage3.Controls.Add(Me.panelRaf)
		Me.TabPage3.Controls.Add(Me.panelSevkAdresi)
		Me.TabPage3.Controls.Add(Me.panelTeslimTuru)
		Me.TabPage3.Controls.Add(Me.txtCikisDepo)
		Me.TabPage3.Controls.Add(Me.cmdCikisDepoSelect)
		Me.TabPage3.Controls.Add(Me.lblCikisDepo)
		Me.TabPage3.Controls.Add(Me.txtGirisDepo)
		Me.TabPage3.Controls.Add(Me.cmdGirisDepoSelect)
		Me.TabPage3.Controls.Add(Me.lblGirisDepo)
		Me.TabPage3.Location = New System.Drawing.Point(4, 22)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Size = New System.Drawing.Size(226, 206)
		Me.TabPage3.Text = "DEPO"
		'
		'panelRaf
		'
		Me.panelRaf.Controls.Add(Me.txtRafKodu)
		Me.panelRaf.Controls.Add(Me.Label29)
		Me.panelRaf.Location = New System.Drawing.Point(2, 81)
		Me.panelRaf.Name = "panelRaf"
		Me.panelRaf.Size = New System.Drawing.Size(219, 36)
		Me.panelRaf.Visible = False
		'
		'txtRafKodu
		'
		Me.txtRafKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtRafKodu.Location = New System.Drawing.Point(81, 6)
		Me.txtRafKodu.MaxLength = 4
		Me.txtRafKodu.Name = "txtRafKodu"
		Me.txtRafKodu.Size = New System.Drawing.Size(68, 19)
		Me.txtRafKodu.TabIndex = 0
		'
		'Label29
		'
		Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label29.Location = New System.Drawing.Point(8, 10)
		Me.Label29.Name = "Label29"
		Me.Label29.Size = New System.Drawing.Size(64, 16)
		Me.Label29.Text = "Raf Kodu"
		'
		'panelSevkAdresi
		'
		Me.panelSevkAdresi.Location = New System.Drawing.Point(1, 168)
		Me.panelSevkAdresi.Name = "panelSevkAdresi"
		Me.panelSevkAdresi.Size = New System.Drawing.Size(223, 28)
		Me.panelSevkAdresi.Visible = False
		'
		'panelTeslimTuru
		'
		Me.panelTeslimTuru.Controls.Add(Me.dtTeslimTarihi)
		Me.panelTeslimTuru.Controls.Add(Me.Label2)
		Me.panelTeslimTuru.Controls.Add(Me.cmdTeslimTuru)
		Me.panelTeslimTuru.Controls.Add(Me.txtTeslimTuru)
		Me.panelTeslimTuru.Controls.Add(Me.Label3)
		Me.panelTeslimTuru.Location = New System.Drawing.Point(1, 81)
		Me.panelTeslimTuru.Name = "panelTeslimTuru"
		Me.panelTeslimTuru.Size = New System.Drawing.Size(223, 87)
		'
		'dtTeslimTarihi
		'
		Me.dtTeslimTarihi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.dtTeslimTarihi.Location = New System.Drawing.Point(32, 17)
		Me.dtTeslimTarihi.Name = "dtTeslimTarihi"
		Me.dtTeslimTarihi.Size = New System.Drawing.Size(159, 20)
		Me.dtTeslimTarihi.TabIndex = 26
		Me.dtTeslimTarihi.Visible = False
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label2.Location = New System.Drawing.Point(4, 4)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(58, 16)
		Me.Label2.Text = "Tes.Tarih"
		Me.Label2.Visible = False
		'
		'cmdTeslimTuru
		'
		Me.cmdTeslimTuru.Location = New System.Drawing.Point(196, 64)
		Me.cmdTeslimTuru.Name = "cmdTeslimTuru"
		Me.cmdTeslimTuru.Size = New System.Drawing.Size(22, 20)
		Me.cmdTeslimTuru.TabIndex = 1
		Me.cmdTeslimTuru.Text = "..."
		Me.cmdTeslimTuru.Visible = False
		'
		'txtTeslimTuru
		'
		Me.txtTeslimTuru.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtTeslimTuru.Location = New System.Drawing.Point(4, 64)
		Me.txtTeslimTuru.Name = "txtTeslimTuru"
		Me.txtTeslimTuru.ReadOnly = True
		Me.txtTeslimTuru.Size = New System.Drawing.Size(188, 19)
		Me.txtTeslimTuru.TabIndex = 2
		Me.txtTeslimTuru.Visible = False
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label3.Location = New System.Drawing.Point(4, 44)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(84, 16)
		Me.Label3.Text = "Sip .Tslm.Türü"
		Me.Label3.Visible = False
		'
		'txtCikisDepo
		'
		Me.txtCikisDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtCikisDepo.Location = New System.Drawing.Point(4, 16)
		Me.txtCikisDepo.Name = "txtCikisDepo"
		Me.txtCikisDepo.ReadOnly = True
		Me.txtCikisDepo.Size = New System.Drawing.Size(192, 19)
		Me.txtCikisDepo.TabIndex = 3
		'
		'cmdCikisDepoSelect
		'
		Me.cmdCikisDepoSelect.Location = New System.Drawing.Point(200, 16)
		Me.cmdCikisDepoSelect.Name = "cmdCikisDepoSelect"
		Me.cmdCikisDepoSelect.Size = New System.Drawing.Size(22, 20)
		Me.cmdCikisDepoSelect.TabIndex = 4
		Me.cmdCikisDepoSelect.Text = "..."
		'
		'lblCikisDepo
		'
		Me.lblCikisDepo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
		Me.lblCikisDepo.Location = New System.Drawing.Point(4, 0)
		Me.lblCikisDepo.Name = "lblCikisDepo"
		Me.lblCikisDepo.Size = New System.Drawing.Size(111, 16)
		Me.lblCikisDepo.Text = "Kaynak Depo:"
		'
		'txtGirisDepo
		'
		Me.txtGirisDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtGirisDepo.Location = New System.Drawing.Point(4, 55)
		Me.txtGirisDepo.Name = "txtGirisDepo"
		Me.txtGirisDepo.ReadOnly = True
		Me.txtGirisDepo.Size = New System.Drawing.Size(192, 19)
		Me.txtGirisDepo.TabIndex = 6
		'
		'cmdGirisDepoSelect
		'
		Me.cmdGirisDepoSelect.Location = New System.Drawing.Point(200, 55)
		Me.cmdGirisDepoSelect.Name = "cmdGirisDepoSelect"
		Me.cmdGirisDepoSelect.Size = New System.Drawing.Size(22, 20)
		Me.cmdGirisDepoSelect.TabIndex = 7
		Me.cmdGirisDepoSelect.Text = "..."
		'
		'lblGirisDepo
		'
		Me.lblGirisDepo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
		Me.lblGirisDepo.Location = New System.Drawing.Point(4, 39)
		Me.lblGirisDepo.Name = "lblGirisDepo"
		Me.lblGirisDepo.Size = New System.Drawing.Size(111, 16)
		Me.lblGirisDepo.Text = "Hedef Depo:"
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.btnMasrafTutar1)
		Me.TabPage4.Controls.Add(Me.btnIskontoTutar6)
		Me.TabPage4.Controls.Add(Me.btnIskontoTutar5)
		Me.TabPage4.Controls.Add(Me.btnIskontoTutar4)
		Me.TabPage4.Controls.Add(Me.btnIskontoTutar3)
		Me.TabPage4.Controls.Add(Me.btnIskontoTutar2)
		Me.TabPage4.Controls.Add(Me.btnIskontoTutar1)
		Me.TabPage4.Controls.Add(Me.lblToplamMasrafYuzdesi)
		Me.TabPage4.Controls.Add(Me.Label46)
		Me.TabPage4.Controls.Add(Me.btnMasraf1)
		Me.TabPage4.Controls.Add(Me.txtMasraf1)
		Me.TabPage4.Controls.Add(Me.Label44)
		Me.TabPage4.Controls.Add(Me.txtMasrafTutar1)
		Me.TabPage4.Controls.Add(Me.btnIskonto6)
		Me.TabPage4.Controls.Add(Me.btnIskonto5)
		Me.TabPage4.Controls.Add(Me.btnIskonto4)
		Me.TabPage4.Controls.Add(Me.btnIskonto3)
		Me.TabPage4.Controls.Add(Me.btnIskonto2)
		Me.TabPage4.Controls.Add(Me.btnIskonto1)
		Me.TabPage4.Controls.Add(Me.txtIskonto6)
		Me.TabPage4.Controls.Add(Me.txtIskonto5)
		Me.TabPage4.Controls.Add(Me.txtIskonto4)
		Me.TabPage4.Controls.Add(Me.txtIskonto3)
		Me.TabPage4.Controls.Add(Me.txtIskonto2)
		Me.TabPage4.Controls.Add(Me.txtIskonto1)
		Me.TabPage4.Controls.Add(Me.lblToplamIskontoYuzdesi)
		Me.TabPage4.Controls.Add(Me.Label4)
		Me.TabPage4.Controls.Add(Me.Label14)
		Me.TabPage4.Controls.Add(Me.lblToplamIskonto)
		Me.TabPage4.Controls.Add(Me.Label11)
		Me.TabPage4.Controls.Add(Me.Label12)
		Me.TabPage4.Controls.Add(Me.Label13)
		Me.TabPage4.Controls.Add(Me.Label15)
		Me.TabPage4.Controls.Add(Me.Label16)
		Me.TabPage4.Controls.Add(Me.Label17)
		Me.TabPage4.Controls.Add(Me.txtIskontoTutar6)
		Me.TabPage4.Controls.Add(Me.txtIskontoTutar5)
		Me.TabPage4.Controls.Add(Me.txtIskontoTutar4)
		Me.TabPage4.Controls.Add(Me.txtIskontoTutar3)
		Me.TabPage4.Controls.Add(Me.txtIskontoTutar2)
		Me.TabPage4.Controls.Add(Me.txtIskontoTutar1)
		Me.TabPage4.Location = New System.Drawing.Point(4, 22)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Size = New System.Drawing.Size(226, 206)
		Me.TabPage4.Text = "Iskontolar"
		'
		'btnMasrafTutar1
		'
		Me.btnMasrafTutar1.Location = New System.Drawing.Point(140, 126)
		Me.btnMasrafTutar1.Name = "btnMasrafTutar1"
		Me.btnMasrafTutar1.Size = New System.Drawing.Size(26, 20)
		Me.btnMasrafTutar1.TabIndex = 92
		Me.btnMasrafTutar1.Text = "..."
		'
		'btnIskontoTutar6
		'
		Me.btnIskontoTutar6.Location = New System.Drawing.Point(140, 105)
		Me.btnIskontoTutar6.Name = "btnIskontoTutar6"
		Me.btnIskontoTutar6.Size = New System.Drawing.Size(26, 20)
		Me.btnIskontoTutar6.TabIndex = 91
		Me.btnIskontoTutar6.Text = "..."
		'
		'btnIskontoTutar5
		'
		Me.btnIskontoTutar5.Location = New System.Drawing.Point(140, 84)
		Me.btnIskontoTutar5.Name = "btnIskontoTutar5"
		Me.btnIskontoTutar5.Size = New System.Drawing.Size(26, 20)
		Me.btnIskontoTutar5.TabIndex = 90
		Me.btnIskontoTutar5.Text = "..."
		'
		'btnIskontoTutar4
		'
		Me.btnIskontoTutar4.Location = New System.Drawing.Point(140, 63)
		Me.btnIskontoTutar4.Name = "btnIskontoTutar4"
		Me.btnIskontoTutar4.Size = New System.Drawing.Size(26, 20)
		Me.btnIskontoTutar4.TabIndex = 89
		Me.btnIskontoTutar4.Text = "..."
		'
		'btnIskontoTutar3
		'
		Me.btnIskontoTutar3.Location = New System.Drawing.Point(140, 42)
		Me.btnIskontoTutar3.Name = "btnIskontoTutar3"
		Me.btnIskontoTutar3.Size = New System.Drawing.Size(26, 20)
		Me.btnIskontoTutar3.TabIndex = 88
		Me.btnIskontoTutar3.Text = "..."
		'
		'btnIskontoTutar2
		'
		Me.btnIskontoTutar2.Location = New System.Drawing.Point(140, 23)
		Me.btnIskontoTutar2.Name = "btnIskontoTutar2"
		Me.btnIskontoTutar2.Size = New System.Drawing.Size(26, 18)
		Me.btnIskontoTutar2.TabIndex = 87
		Me.btnIskontoTutar2.Text = "..."
		'
		'btnIskontoTutar1
		'
		Me.btnIskontoTutar1.Location = New System.Drawing.Point(140, 2)
		Me.btnIskontoTutar1.Name = "btnIskontoTutar1"
		Me.btnIskontoTutar1.Size = New System.Drawing.Size(26, 20)
		Me.btnIskontoTutar1.TabIndex = 86
		Me.btnIskontoTutar1.Text = "..."
		'
		'lblToplamMasrafYuzdesi
		'
		Me.lblToplamMasrafYuzdesi.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.lblToplamMasrafYuzdesi.Location = New System.Drawing.Point(152, 183)
		Me.lblToplamMasrafYuzdesi.Name = "lblToplamMasrafYuzdesi"
		Me.lblToplamMasrafYuzdesi.Size = New System.Drawing.Size(60, 16)
		Me.lblToplamMasrafYuzdesi.Text = "0"
		Me.lblToplamMasrafYuzdesi.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label46
		'
		Me.Label46.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label46.Location = New System.Drawing.Point(4, 183)
		Me.Label46.Name = "Label46"
		Me.Label46.Size = New System.Drawing.Size(94, 16)
		Me.Label46.Text = "T.Mas.Yüzde %"
		'
		'btnMasraf1
		'
		Me.btnMasraf1.Location = New System.Drawing.Point(63, 126)
		Me.btnMasraf1.Name = "btnMasraf1"
		Me.btnMasraf1.Size = New System.Drawing.Size(26, 20)
		Me.btnMasraf1.TabIndex = 74
		Me.btnMasraf1.Text = "..."
		'
		'txtMasraf1
		'
		Me.txtMasraf1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtMasraf1.Location = New System.Drawing.Point(90, 127)
		Me.txtMasraf1.Name = "txtMasraf1"
		Me.txtMasraf1.ReadOnly = True
		Me.txtMasraf1.Size = New System.Drawing.Size(45, 19)
		Me.txtMasraf1.TabIndex = 73
		Me.txtMasraf1.Text = "0"
		'
		'Label44
		'
		Me.Label44.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label44.Location = New System.Drawing.Point(4, 126)
		Me.Label44.Name = "Label44"
		Me.Label44.Size = New System.Drawing.Size(76, 16)
		Me.Label44.Text = "Masraf 1 %"
		'
		'txtMasrafTutar1
		'
		Me.txtMasrafTutar1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtMasrafTutar1.Location = New System.Drawing.Point(172, 126)
		Me.txtMasrafTutar1.Name = "txtMasrafTutar1"
		Me.txtMasrafTutar1.ReadOnly = True
		Me.txtMasrafTutar1.Size = New System.Drawing.Size(50, 19)
		Me.txtMasrafTutar1.TabIndex = 72
		Me.txtMasrafTutar1.Text = "0"
		'
		'btnIskonto6
		'
		Me.btnIskonto6.Location = New System.Drawing.Point(63, 105)
		Me.btnIskonto6.Name = "btnIskonto6"
		Me.btnIskonto6.Size = New System.Drawing.Size(26, 20)
		Me.btnIskonto6.TabIndex = 60
		Me.btnIskonto6.Text = "..."
		'
		'btnIskonto5
		'
		Me.btnIskonto5.Location = New System.Drawing.Point(63, 84)
		Me.btnIskonto5.Name = "btnIskonto5"
		Me.btnIskonto5.Size = New System.Drawing.Size(26, 20)
		Me.btnIskonto5.TabIndex = 59
		Me.btnIskonto5.Text = "..."
		'
		'btnIskonto4
		'
		Me.btnIskonto4.Location = New System.Drawing.Point(63, 63)
		Me.btnIskonto4.Name = "btnIskonto4"
		Me.btnIskonto4.Size = New System.Drawing.Size(26, 20)
		Me.btnIskonto4.TabIndex = 58
		Me.btnIskonto4.Text = "..."
		'
		'btnIskonto3
		'
		Me.btnIskonto3.Location = New System.Drawing.Point(63, 42)
		Me.btnIskonto3.Name = "btnIskonto3"
		Me.btnIskonto3.Size = New System.Drawing.Size(26, 20)
		Me.btnIskonto3.TabIndex = 57
		Me.btnIskonto3.Text = "..."
		'
		'btnIskonto2
		'
		Me.btnIskonto2.Location = New System.Drawing.Point(63, 23)
		Me.btnIskonto2.Name = "btnIskonto2"
		Me.btnIskonto2.Size = New System.Drawing.Size(26, 18)
		Me.btnIskonto2.TabIndex = 56
		Me.btnIskonto2.Text = "..."
		'
		'btnIskonto1
		'
		Me.btnIskonto1.Location = New System.Drawing.Point(63, 2)
		Me.btnIskonto1.Name = "btnIskonto1"
		Me.btnIskonto1.Size = New System.Drawing.Size(26, 20)
		Me.btnIskonto1.TabIndex = 55
		Me.btnIskonto1.Text = "..."
		'
		'txtIskonto6
		'
		Me.txtIskonto6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskonto6.Location = New System.Drawing.Point(90, 106)
		Me.txtIskonto6.Name = "txtIskonto6"
		Me.txtIskonto6.ReadOnly = True
		Me.txtIskonto6.Size = New System.Drawing.Size(45, 19)
		Me.txtIskonto6.TabIndex = 44
		Me.txtIskonto6.Text = "0"
		'
		'txtIskonto5
		'
		Me.txtIskonto5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskonto5.Location = New System.Drawing.Point(90, 85)
		Me.txtIskonto5.Name = "txtIskonto5"
		Me.txtIskonto5.ReadOnly = True
		Me.txtIskonto5.Size = New System.Drawing.Size(45, 19)
		Me.txtIskonto5.TabIndex = 43
		Me.txtIskonto5.Text = "0"
		'
		'txtIskonto4
		'
		Me.txtIskonto4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskonto4.Location = New System.Drawing.Point(90, 64)
		Me.txtIskonto4.Name = "txtIskonto4"
		Me.txtIskonto4.ReadOnly = True
		Me.txtIskonto4.Size = New System.Drawing.Size(45, 19)
		Me.txtIskonto4.TabIndex = 42
		Me.txtIskonto4.Text = "0"
		'
		'txtIskonto3
		'
		Me.txtIskonto3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskonto3.Location = New System.Drawing.Point(90, 43)
		Me.txtIskonto3.Name = "txtIskonto3"
		Me.txtIskonto3.ReadOnly = True
		Me.txtIskonto3.Size = New System.Drawing.Size(45, 19)
		Me.txtIskonto3.TabIndex = 41
		Me.txtIskonto3.Text = "0"
		'
		'txtIskonto2
		'
		Me.txtIskonto2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskonto2.Location = New System.Drawing.Point(90, 24)
		Me.txtIskonto2.Name = "txtIskonto2"
		Me.txtIskonto2.ReadOnly = True
		Me.txtIskonto2.Size = New System.Drawing.Size(45, 19)
		Me.txtIskonto2.TabIndex = 40
		Me.txtIskonto2.Text = "0"
		'
		'txtIskonto1
		'
		Me.txtIskonto1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskonto1.Location = New System.Drawing.Point(90, 3)
		Me.txtIskonto1.Name = "txtIskonto1"
		Me.txtIskonto1.ReadOnly = True
		Me.txtIskonto1.Size = New System.Drawing.Size(45, 19)
		Me.txtIskonto1.TabIndex = 39
		Me.txtIskonto1.Text = "0"
		'
		'lblToplamIskontoYuzdesi
		'
		Me.lblToplamIskontoYuzdesi.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.lblToplamIskontoYuzdesi.Location = New System.Drawing.Point(152, 167)
		Me.lblToplamIskontoYuzdesi.Name = "lblToplamIskontoYuzdesi"
		Me.lblToplamIskontoYuzdesi.Size = New System.Drawing.Size(60, 16)
		Me.lblToplamIskontoYuzdesi.Text = "0"
		Me.lblToplamIskontoYuzdesi.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label4.Location = New System.Drawing.Point(4, 167)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(94, 16)
		Me.Label4.Text = "T.Isk.Yüzde %"
		'
		'Label14
		'
		Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label14.Location = New System.Drawing.Point(4, 147)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(94, 16)
		Me.Label14.Text = "Toplam Iskonto"
		'
		'lblToplamIskonto
		'
		Me.lblToplamIskonto.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.lblToplamIskonto.Location = New System.Drawing.Point(152, 147)
		Me.lblToplamIskonto.Name = "lblToplamIskonto"
		Me.lblToplamIskonto.Size = New System.Drawing.Size(60, 16)
		Me.lblToplamIskonto.Text = "0"
		Me.lblToplamIskonto.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label11
		'
		Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label11.Location = New System.Drawing.Point(4, 105)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(76, 16)
		Me.Label11.Text = "Iskonto 6 %"
		'
		'Label12
		'
		Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label12.Location = New System.Drawing.Point(4, 85)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(76, 16)
		Me.Label12.Text = "Iskonto 5 %"
		'
		'Label13
		'
		Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label13.Location = New System.Drawing.Point(4, 64)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(76, 16)
		Me.Label13.Text = "Iskonto 4 %"
		'
		'Label15
		'
		Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label15.Location = New System.Drawing.Point(4, 43)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(76, 16)
		Me.Label15.Text = "Iskonto 3 %"
		'
		'Label16
		'
		Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label16.Location = New System.Drawing.Point(4, 22)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(76, 14)
		Me.Label16.Text = "Iskonto 2 %"
		'
		'Label17
		'
		Me.Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label17.Location = New System.Drawing.Point(4, 2)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(76, 16)
		Me.Label17.Text = "Iskonto 1 %"
		'
		'txtIskontoTutar6
		'
		Me.txtIskontoTutar6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskontoTutar6.Location = New System.Drawing.Point(172, 105)
		Me.txtIskontoTutar6.Name = "txtIskontoTutar6"
		Me.txtIskontoTutar6.ReadOnly = True
		Me.txtIskontoTutar6.Size = New System.Drawing.Size(50, 19)
		Me.txtIskontoTutar6.TabIndex = 10
		Me.txtIskontoTutar6.Text = "0"
		'
		'txtIskontoTutar5
		'
		Me.txtIskontoTutar5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskontoTutar5.Location = New System.Drawing.Point(172, 84)
		Me.txtIskontoTutar5.Name = "txtIskontoTutar5"
		Me.txtIskontoTutar5.ReadOnly = True
		Me.txtIskontoTutar5.Size = New System.Drawing.Size(50, 19)
		Me.txtIskontoTutar5.TabIndex = 11
		Me.txtIskontoTutar5.Text = "0"
		'
		'txtIskontoTutar4
		'
		Me.txtIskontoTutar4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskontoTutar4.Location = New System.Drawing.Point(172, 63)
		Me.txtIskontoTutar4.Name = "txtIskontoTutar4"
		Me.txtIskontoTutar4.ReadOnly = True
		Me.txtIskontoTutar4.Size = New System.Drawing.Size(50, 19)
		Me.txtIskontoTutar4.TabIndex = 12
		Me.txtIskontoTutar4.Text = "0"
		'
		'txtIskontoTutar3
		'
		Me.txtIskontoTutar3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskontoTutar3.Location = New System.Drawing.Point(172, 42)
		Me.txtIskontoTutar3.Name = "txtIskontoTutar3"
		Me.txtIskontoTutar3.ReadOnly = True
		Me.txtIskontoTutar3.Size = New System.Drawing.Size(50, 19)
		Me.txtIskontoTutar3.TabIndex = 13
		Me.txtIskontoTutar3.Text = "0"
		'
		'txtIskontoTutar2
		'
		Me.txtIskontoTutar2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskontoTutar2.Location = New System.Drawing.Point(172, 23)
		Me.txtIskontoTutar2.Name = "txtIskontoTutar2"
		Me.txtIskontoTutar2.ReadOnly = True
		Me.txtIskontoTutar2.Size = New System.Drawing.Size(50, 19)
		Me.txtIskontoTutar2.TabIndex = 14
		Me.txtIskontoTutar2.Text = "0"
		'
		'txtIskontoTutar1
		'
		Me.txtIskontoTutar1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIskontoTutar1.Location = New System.Drawing.Point(172, 2)
		Me.txtIskontoTutar1.Name = "txtIskontoTutar1"
		Me.txtIskontoTutar1.ReadOnly = True
		Me.txtIskontoTutar1.Size = New System.Drawing.Size(50, 19)
		Me.txtIskontoTutar1.TabIndex = 15
		Me.txtIskontoTutar1.Text = "0"
		'
		'TabPage6
		'
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama10)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama9)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama8)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama7)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama6)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama5)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama4)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama3)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama2)
		Me.TabPage6.Controls.Add(Me.btnKlavyeAciklama1)
		Me.TabPage6.Controls.Add(Me.Label41)
		Me.TabPage6.Controls.Add(Me.txtAciklama10)
		Me.TabPage6.Controls.Add(Me.Label40)
		Me.TabPage6.Controls.Add(Me.txtAciklama7)
		Me.TabPage6.Controls.Add(Me.Label39)
		Me.TabPage6.Controls.Add(Me.txtAciklama9)
		Me.TabPage6.Controls.Add(Me.Label38)
		Me.TabPage6.Controls.Add(Me.txtAciklama8)
		Me.TabPage6.Controls.Add(Me.Label37)
		Me.TabPage6.Controls.Add(Me.txtAciklama6)
		Me.TabPage6.Controls.Add(Me.Label36)
		Me.TabPage6.Controls.Add(Me.txtAciklama5)
		Me.TabPage6.Controls.Add(Me.Label35)
		Me.TabPage6.Controls.Add(Me.txtAciklama4)
		Me.TabPage6.Controls.Add(Me.Label34)
		Me.TabPage6.Controls.Add(Me.txtAciklama3)
		Me.TabPage6.Controls.Add(Me.Label33)
		Me.TabPage6.Controls.Add(Me.txtAciklama2)
		Me.TabPage6.Controls.Add(Me.Label30)
		Me.TabPage6.Controls.Add(Me.txtAciklama1)
		Me.TabPage6.Location = New System.Drawing.Point(4, 22)
		Me.TabPage6.Name = "TabPage6"
		Me.TabPage6.Size = New System.Drawing.Size(226, 206)
		Me.TabPage6.Text = "Evrak Detayı"
		'
		'btnKlavyeAciklama10
		'
		Me.btnKlavyeAciklama10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama10.Location = New System.Drawing.Point(198, 174)
		Me.btnKlavyeAciklama10.Name = "btnKlavyeAciklama10"
		Me.btnKlavyeAciklama10.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama10.TabIndex = 69
		Me.btnKlavyeAciklama10.Text = "<K>"
		'
		'btnKlavyeAciklama9
		'
		Me.btnKlavyeAciklama9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama9.Location = New System.Drawing.Point(198, 156)
		Me.btnKlavyeAciklama9.Name = "btnKlavyeAciklama9"
		Me.btnKlavyeAciklama9.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama9.TabIndex = 68
		Me.btnKlavyeAciklama9.Text = "<K>"
		'
		'btnKlavyeAciklama8
		'
		Me.btnKlavyeAciklama8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama8.Location = New System.Drawing.Point(198, 136)
		Me.btnKlavyeAciklama8.Name = "btnKlavyeAciklama8"
		Me.btnKlavyeAciklama8.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama8.TabIndex = 67
		Me.btnKlavyeAciklama8.Text = "<K>"
		'
		'btnKlavyeAciklama7
		'
		Me.btnKlavyeAciklama7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama7.Location = New System.Drawing.Point(198, 117)
		Me.btnKlavyeAciklama7.Name = "btnKlavyeAciklama7"
		Me.btnKlavyeAciklama7.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama7.TabIndex = 66
		Me.btnKlavyeAciklama7.Text = "<K>"
		'
		'btnKlavyeAciklama6
		'
		Me.btnKlavyeAciklama6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama6.Location = New System.Drawing.Point(198, 98)
		Me.btnKlavyeAciklama6.Name = "btnKlavyeAciklama6"
		Me.btnKlavyeAciklama6.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama6.TabIndex = 65
		Me.btnKlavyeAciklama6.Text = "<K>"
		'
		'btnKlavyeAciklama5
		'
		Me.btnKlavyeAciklama5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama5.Location = New System.Drawing.Point(198, 79)
		Me.btnKlavyeAciklama5.Name = "btnKlavyeAciklama5"
		Me.btnKlavyeAciklama5.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama5.TabIndex = 64
		Me.btnKlavyeAciklama5.Text = "<K>"
		'
		'btnKlavyeAciklama4
		'
		Me.btnKlavyeAciklama4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama4.Location = New System.Drawing.Point(198, 60)
		Me.btnKlavyeAciklama4.Name = "btnKlavyeAciklama4"
		Me.btnKlavyeAciklama4.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama4.TabIndex = 63
		Me.btnKlavyeAciklama4.Text = "<K>"
		'
		'btnKlavyeAciklama3
		'
		Me.btnKlavyeAciklama3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama3.Location = New System.Drawing.Point(198, 42)
		Me.btnKlavyeAciklama3.Name = "btnKlavyeAciklama3"
		Me.btnKlavyeAciklama3.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama3.TabIndex = 62
		Me.btnKlavyeAciklama3.Text = "<K>"
		'
		'btnKlavyeAciklama2
		'
		Me.btnKlavyeAciklama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama2.Location = New System.Drawing.Point(198, 23)
		Me.btnKlavyeAciklama2.Name = "btnKlavyeAciklama2"
		Me.btnKlavyeAciklama2.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama2.TabIndex = 61
		Me.btnKlavyeAciklama2.Text = "<K>"
		'
		'btnKlavyeAciklama1
		'
		Me.btnKlavyeAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnKlavyeAciklama1.Location = New System.Drawing.Point(198, 3)
		Me.btnKlavyeAciklama1.Name = "btnKlavyeAciklama1"
		Me.btnKlavyeAciklama1.Size = New System.Drawing.Size(28, 20)
		Me.btnKlavyeAciklama1.TabIndex = 60
		Me.btnKlavyeAciklama1.Text = "<K>"
		'
		'Label41
		'
		Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label41.Location = New System.Drawing.Point(-1, 175)
		Me.Label41.Name = "Label41"
		Me.Label41.Size = New System.Drawing.Size(71, 16)
		Me.Label41.Text = "Açıklama 10"
		'
		'txtAciklama10
		'
		Me.txtAciklama10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama10.Location = New System.Drawing.Point(77, 175)
		Me.txtAciklama10.MaxLength = 255
		Me.txtAciklama10.Name = "txtAciklama10"
		Me.txtAciklama10.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama10.TabIndex = 31
		'
		'Label40
		'
		Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label40.Location = New System.Drawing.Point(0, 118)
		Me.Label40.Name = "Label40"
		Me.Label40.Size = New System.Drawing.Size(71, 16)
		Me.Label40.Text = "Açıklama 7"
		'
		'txtAciklama7
		'
		Me.txtAciklama7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama7.Location = New System.Drawing.Point(77, 118)
		Me.txtAciklama7.MaxLength = 255
		Me.txtAciklama7.Name = "txtAciklama7"
		Me.txtAciklama7.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama7.TabIndex = 29
		'
		'Label39
		'
		Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label39.Location = New System.Drawing.Point(0, 156)
		Me.Label39.Name = "Label39"
		Me.Label39.Size = New System.Drawing.Size(71, 16)
		Me.Label39.Text = "Açıklama 9"
		'
		'txtAciklama9
		'
		Me.txtAciklama9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama9.Location = New System.Drawing.Point(77, 156)
		Me.txtAciklama9.MaxLength = 255
		Me.txtAciklama9.Name = "txtAciklama9"
		Me.txtAciklama9.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama9.TabIndex = 26
		'
		'Label38
		'
		Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label38.Location = New System.Drawing.Point(0, 61)
		Me.Label38.Name = "Label38"
		Me.Label38.Size = New System.Drawing.Size(71, 16)
		Me.Label38.Text = "Açıklama 4"
		'
		'txtAciklama8
		'
		Me.txtAciklama8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama8.Location = New System.Drawing.Point(77, 137)
		Me.txtAciklama8.MaxLength = 255
		Me.txtAciklama8.Name = "txtAciklama8"
		Me.txtAciklama8.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama8.TabIndex = 23
		'
		'Label37
		'
		Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label37.Location = New System.Drawing.Point(0, 137)
		Me.Label37.Name = "Label37"
		Me.Label37.Size = New System.Drawing.Size(71, 16)
		Me.Label37.Text = "Açıklama 8"
		'
		'txtAciklama6
		'
		Me.txtAciklama6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama6.Location = New System.Drawing.Point(77, 99)
		Me.txtAciklama6.MaxLength = 255
		Me.txtAciklama6.Name = "txtAciklama6"
		Me.txtAciklama6.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama6.TabIndex = 20
		'
		'Label36
		'
		Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label36.Location = New System.Drawing.Point(0, 99)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(71, 16)
		Me.Label36.Text = "Açıklama 6"
		'
		'txtAciklama5
		'
		Me.txtAciklama5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama5.Location = New System.Drawing.Point(77, 80)
		Me.txtAciklama5.MaxLength = 255
		Me.txtAciklama5.Name = "txtAciklama5"
		Me.txtAciklama5.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama5.TabIndex = 17
		'
		'Label35
		'
		Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label35.Location = New System.Drawing.Point(0, 80)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(71, 16)
		Me.Label35.Text = "Açıklama 5"
		'
		'txtAciklama4
		'
		Me.txtAciklama4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama4.Location = New System.Drawing.Point(77, 61)
		Me.txtAciklama4.MaxLength = 255
		Me.txtAciklama4.Name = "txtAciklama4"
		Me.txtAciklama4.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama4.TabIndex = 14
		'
		'Label34
		'
		Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label34.Location = New System.Drawing.Point(0, 42)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(71, 16)
		Me.Label34.Text = "Açıklama 3"
		'
		'txtAciklama3
		'
		Me.txtAciklama3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama3.Location = New System.Drawing.Point(77, 42)
		Me.txtAciklama3.MaxLength = 255
		Me.txtAciklama3.Name = "txtAciklama3"
		Me.txtAciklama3.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama3.TabIndex = 11
		'
		'Label33
		'
		Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label33.Location = New System.Drawing.Point(0, 23)
		Me.Label33.Name = "Label33"
		Me.Label33.Size = New System.Drawing.Size(71, 16)
		Me.Label33.Text = "Açıklama 2"
		'
		'txtAciklama2
		'
		Me.txtAciklama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama2.Location = New System.Drawing.Point(77, 23)
		Me.txtAciklama2.MaxLength = 255
		Me.txtAciklama2.Name = "txtAciklama2"
		Me.txtAciklama2.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama2.TabIndex = 8
		'
		'Label30
		'
		Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label30.Location = New System.Drawing.Point(0, 4)
		Me.Label30.Name = "Label30"
		Me.Label30.Size = New System.Drawing.Size(71, 16)
		Me.Label30.Text = "Açıklama 1"
		'
		'txtAciklama1
		'
		Me.txtAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtAciklama1.Location = New System.Drawing.Point(77, 4)
		Me.txtAciklama1.MaxLength = 255
		Me.txtAciklama1.Name = "txtAciklama1"
		Me.txtAciklama1.Size = New System.Drawing.Size(119, 19)
		Me.txtAciklama1.TabIndex = 6
		'
		'TabPage8
		'
		Me.TabPage8.Controls.Add(Me.btnStoklariDosyayaYaz)
		Me.TabPage8.Controls.Add(Me.txtCariUnvanS)
		Me.TabPage8.Controls.Add(Me.txtCariKoduS)
		Me.TabPage8.Controls.Add(Me.Label47)
		Me.TabPage8.Controls.Add(Me.grSiparis)
		Me.TabPage8.Controls.Add(Me.btnSipListele)
		Me.TabPage8.Location = New System.Drawing.Point(4, 22)
		Me.TabPage8.Name = "TabPage8"
		Me.TabPage8.Size = New System.Drawing.Size(226, 206)
		Me.TabPage8.Text = "Siparişler"
		'
		'btnStoklariDosyayaYaz
		'
		Me.btnStoklariDosyayaYaz.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnStoklariDosyayaYaz.Location = New System.Drawing.Point(4, 181)
		Me.btnStoklariDosyayaYaz.Name = "btnStoklariDosyayaYaz"
		Me.btnStoklariDosyayaYaz.Size = New System.Drawing.Size(115, 22)
		Me.btnStoklariDosyayaYaz.TabIndex = 20
		Me.btnStoklariDosyayaYaz.Text = "Stokları dosyaya yaz"
		'
		'txtCariUnvanS
		'
		Me.txtCariUnvanS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtCariUnvanS.Location = New System.Drawing.Point(0, 18)
		Me.txtCariUnvanS.Name = "txtCariUnvanS"
		Me.txtCariUnvanS.ReadOnly = True
		Me.txtCariUnvanS.Size = New System.Drawing.Size(226, 19)
		Me.txtCariUnvanS.TabIndex = 17
		'
		'txtCariKoduS
		'
		Me.txtCariKoduS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtCariKoduS.Location = New System.Drawing.Point(72, -1)
		Me.txtCariKoduS.Name = "txtCariKoduS"
		Me.txtCariKoduS.ReadOnly = True
		Me.txtCariKoduS.Size = New System.Drawing.Size(154, 19)
		Me.txtCariKoduS.TabIndex = 18
		'
		'Label47
		'
		Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
		Me.Label47.Location = New System.Drawing.Point(0, -1)
		Me.Label47.Name = "Label47"
		Me.Label47.Size = New System.Drawing.Size(83, 16)
		Me.Label47.Text = "Cari Hesap :"
		'
		'grSiparis
		'
		Me.grSiparis.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.grSiparis.Location = New System.Drawing.Point(2, 43)
		Me.grSiparis.Name = "grSiparis"
		Me.grSiparis.Size = New System.Drawing.Size(222, 135)
		Me.grSiparis.TabIndex = 16
		'
		'btnSipListele
		'
		Me.btnSipListele.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnSipListele.Location = New System.Drawing.Point(165, 181)
		Me.btnSipListele.Name = "btnSipListele"
		Me.btnSipListele.Size = New System.Drawing.Size(58, 22)
		Me.btnSipListele.TabIndex = 6
		Me.btnSipListele.Text = "Listele"
		'
		'TabPage9
		'
		Me.TabPage9.Controls.Add(Me.pnlIsEmri)
		Me.TabPage9.Controls.Add(Me.Panel3)
		Me.TabPage9.Controls.Add(Me.pnlKasa)
		Me.TabPage9.Controls.Add(Me.pnlSorumlulukMerkezi)
		Me.TabPage9.Controls.Add(Me.pnlIhracatKodu)
		Me.TabPage9.Location = New System.Drawing.Point(4, 22)
		Me.TabPage9.Name = "TabPage9"
		Me.TabPage9.Size = New System.Drawing.Size(226, 206)
		Me.TabPage9.Text = "Belge Bilgileri 2"
		'
		'pnlIsEmri
		'
		Me.pnlIsEmri.Controls.Add(Me.txtIsEmri)
		Me.pnlIsEmri.Controls.Add(Me.cmdIsEmri)
		Me.pnlIsEmri.Controls.Add(Me.Label6)
		Me.pnlIsEmri.Location = New System.Drawing.Point(3, 162)
		Me.pnlIsEmri.Name = "pnlIsEmri"
		Me.pnlIsEmri.Size = New System.Drawing.Size(216, 36)
		Me.pnlIsEmri.Visible = False
		'
		'txtIsEmri
		'
		Me.txtIsEmri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIsEmri.Location = New System.Drawing.Point(4, 12)
		Me.txtIsEmri.Name = "txtIsEmri"
		Me.txtIsEmri.ReadOnly = True
		Me.txtIsEmri.Size = New System.Drawing.Size(180, 19)
		Me.txtIsEmri.TabIndex = 0
		'
		'cmdIsEmri
		'
		Me.cmdIsEmri.Location = New System.Drawing.Point(188, 12)
		Me.cmdIsEmri.Name = "cmdIsEmri"
		Me.cmdIsEmri.Size = New System.Drawing.Size(24, 20)
		Me.cmdIsEmri.TabIndex = 1
		Me.cmdIsEmri.Text = "..."
		'
		'Label6
		'
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label6.Location = New System.Drawing.Point(4, 1)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(75, 16)
		Me.Label6.Text = "İş Emri :"
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.lblSorumlu)
		Me.Panel3.Controls.Add(Me.lblPersonel)
		Me.Panel3.Location = New System.Drawing.Point(3, 137)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(216, 19)
		Me.Panel3.Visible = False
		'
		'lblSorumlu
		'
		Me.lblSorumlu.Location = New System.Drawing.Point(61, 0)
		Me.lblSorumlu.Name = "lblSorumlu"
		Me.lblSorumlu.Size = New System.Drawing.Size(152, 16)
		'
		'lblPersonel
		'
		Me.lblPersonel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
		Me.lblPersonel.Location = New System.Drawing.Point(0, 0)
		Me.lblPersonel.Name = "lblPersonel"
		Me.lblPersonel.Size = New System.Drawing.Size(53, 16)
		Me.lblPersonel.Text = "Personel :"
		'
		'pnlKasa
		'
		Me.pnlKasa.Controls.Add(Me.cboKasa)
		Me.pnlKasa.Controls.Add(Me.lblKasa)
		Me.pnlKasa.Controls.Add(Me.chkKapaliFatura)
		Me.pnlKasa.Location = New System.Drawing.Point(3, 89)
		Me.pnlKasa.Name = "pnlKasa"
		Me.pnlKasa.Size = New System.Drawing.Size(216, 42)
		Me.pnlKasa.Visible = False
		'
		'cboKasa
		'
		Me.cboKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cboKasa.Location = New System.Drawing.Point(3, 20)
		Me.cboKasa.Name = "cboKasa"
		Me.cboKasa.Size = New System.Drawing.Size(204, 19)
		Me.cboKasa.TabIndex = 25
		Me.cboKasa.Visible = False
		'
		'lblKasa
		'
		Me.lblKasa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblKasa.Location = New System.Drawing.Point(3, 3)
		Me.lblKasa.Name = "lblKasa"
		Me.lblKasa.Size = New System.Drawing.Size(52, 16)
		Me.lblKasa.Text = "Kasa :"
		Me.lblKasa.Visible = False
		'
		'chkKapaliFatura
		'
		Me.chkKapaliFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.chkKapaliFatura.Location = New System.Drawing.Point(96, 3)
		Me.chkKapaliFatura.Name = "chkKapaliFatura"
		Me.chkKapaliFatura.Size = New System.Drawing.Size(111, 16)
		Me.chkKapaliFatura.TabIndex = 27
		Me.chkKapaliFatura.Text = "Kapalı"
		Me.chkKapaliFatura.Visible = False
		'
		'pnlSorumlulukMerkezi
		'
		Me.pnlSorumlulukMerkezi.Controls.Add(Me.cmdSorMerkezSelect)
		Me.pnlSorumlulukMerkezi.Controls.Add(Me.txtSorMerkez)
		Me.pnlSorumlulukMerkezi.Controls.Add(Me.lblSorMerkez)
		Me.pnlSorumlulukMerkezi.Location = New System.Drawing.Point(3, 45)
		Me.pnlSorumlulukMerkezi.Name = "pnlSorumlulukMerkezi"
		Me.pnlSorumlulukMerkezi.Size = New System.Drawing.Size(216, 42)
		Me.pnlSorumlulukMerkezi.Visible = False
		'
		'cmdSorMerkezSelect
		'
		Me.cmdSorMerkezSelect.Location = New System.Drawing.Point(188, 18)
		Me.cmdSorMerkezSelect.Name = "cmdSorMerkezSelect"
		Me.cmdSorMerkezSelect.Size = New System.Drawing.Size(22, 20)
		Me.cmdSorMerkezSelect.TabIndex = 11
		Me.cmdSorMerkezSelect.Text = "..."
		'
		'txtSorMerkez
		'
		Me.txtSorMerkez.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtSorMerkez.Location = New System.Drawing.Point(3, 18)
		Me.txtSorMerkez.Name = "txtSorMerkez"
		Me.txtSorMerkez.ReadOnly = True
		Me.txtSorMerkez.Size = New System.Drawing.Size(180, 19)
		Me.txtSorMerkez.TabIndex = 12
		'
		'lblSorMerkez
		'
		Me.lblSorMerkez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblSorMerkez.Location = New System.Drawing.Point(4, 4)
		Me.lblSorMerkez.Name = "lblSorMerkez"
		Me.lblSorMerkez.Size = New System.Drawing.Size(61, 16)
		Me.lblSorMerkez.Text = "Sor.Mer."
		'
		'pnlIhracatKodu
		'
		Me.pnlIhracatKodu.Controls.Add(Me.txtIhracatKodu)
		Me.pnlIhracatKodu.Controls.Add(Me.btnIhracatKoduSelect)
		Me.pnlIhracatKodu.Controls.Add(Me.Label45)
		Me.pnlIhracatKodu.Location = New System.Drawing.Point(3, 3)
		Me.pnlIhracatKodu.Name = "pnlIhracatKodu"
		Me.pnlIhracatKodu.Size = New System.Drawing.Size(216, 36)
		Me.pnlIhracatKodu.Visible = False
		'
		'txtIhracatKodu
		'
		Me.txtIhracatKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.txtIhracatKodu.Location = New System.Drawing.Point(4, 12)
		Me.txtIhracatKodu.Name = "txtIhracatKodu"
		Me.txtIhracatKodu.ReadOnly = True
		Me.txtIhracatKodu.Size = New System.Drawing.Size(180, 19)
		Me.txtIhracatKodu.TabIndex = 0
		'
		'btnIhracatKoduSelect
		'
		Me.btnIhracatKoduSelect.Location = New System.Drawing.Point(188, 12)
		Me.btnIhracatKoduSelect.Name = "btnIhracatKoduSelect"
		Me.btnIhracatKoduSelect.Size = New System.Drawing.Size(24, 20)
		Me.btnIhracatKoduSelect.TabIndex = 1
		Me.btnIhracatKoduSelect.Text = "..."
		'
		'Label45
		'
		Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label45.Location = New System.Drawing.Point(4, 1)
		Me.Label45.Name = "Label45"
		Me.Label45.Size = New System.Drawing.Size(75, 16)
		Me.Label45.Text = "ihracat kodu :"
		'
		'ColumnHeader8
		'
		Me.ColumnHeader8.Text = "#S/N"
		Me.ColumnHeader8.Width = 1
		'
		'ColumnHeader9
		'
		Me.ColumnHeader9.Text = "Cinsi"
		Me.ColumnHeader9.Width = 80
		'
		'ColumnHeader10
		'
		Me.ColumnHeader10.Text = "Referans"
		Me.ColumnHeader10.Width = 100
		'
		'ColumnHeader11
		'
		Me.ColumnHeader11.Text = "Vade"
		Me.ColumnHeader11.Width = 80
		'
		'ColumnHeader12
		'
		Me.ColumnHeader12.Text = "Kasa Banka Kodu"
		Me.ColumnHeader12.Width = 100
		'
		'ColumnHeader13
		'
		Me.ColumnHeader13.Text = "Meblağ"
		Me.ColumnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader13.Width = 80
		'
		'ColumnHeader14
		'
		Me.ColumnHeader14.Text = "Açıklama"
		Me.ColumnHeader14.Width = 80
		'
		'ColumnHeader17
		'
		Me.ColumnHeader17.Text = "Proje Kodu"
		Me.ColumnHeader17.Width = 80
		'
		'ColumnHeader18
		'
		Me.ColumnHeader18.Text = "Sor Mer."
		Me.ColumnHeader18.Width = 80
		'
		'ColumnHeader19
		'
		Me.ColumnHeader19.Text = "#S/N"
		Me.ColumnHeader19.Width = 1
		'
		'ColumnHeader20
		'
		Me.ColumnHeader20.Text = "Cinsi"
		Me.ColumnHeader20.Width = 80
		'
		'ColumnHeader21
		'
		Me.ColumnHeader21.Text = "Referans"
		Me.ColumnHeader21.Width = 100
		'
		'ColumnHeader22
		'
		Me.ColumnHeader22.Text = "Vade"
		Me.ColumnHeader22.Width = 80
		'
		'ColumnHeader23
		'
		Me.ColumnHeader23.Text = "Kasa Banka Kodu"
		Me.ColumnHeader23.Width = 100
		'
		'ColumnHeader24
		'
		Me.ColumnHeader24.Text = "Meblağ"
		Me.ColumnHeader24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.ColumnHeader24.Width = 80
		'
		'ColumnHeader25
		'
		Me.ColumnHeader25.Text = "Açıklama"
		Me.ColumnHeader25.Width = 80
		'
		'ColumnHeader26
		'
		Me.ColumnHeader26.Text = "Proje Kodu"
		Me.ColumnHeader26.Width = 80
		'
		'ColumnHeader27
		'
		Me.ColumnHeader27.Text = "Sor Mer."
		Me.ColumnHeader27.Width = 80
		'
		'lblSipEvrakSeri
		'
		Me.lblSipEvrakSeri.Location = New System.Drawing.Point(8, 233)
		Me.lblSipEvrakSeri.Name = "lblSipEvrakSeri"
		Me.lblSipEvrakSeri.Size = New System.Drawing.Size(68, 16)
		Me.lblSipEvrakSeri.Text = "___"
		'
		'lblSipEvrakSira
		'
		Me.lblSipEvrakSira.Location = New System.Drawing.Point(8, 247)
		Me.lblSipEvrakSira.Name = "lblSipEvrakSira"
		Me.lblSipEvrakSira.Size = New System.Drawing.Size(68, 16)
		Me.lblSipEvrakSira.Text = "___"
		'
		'Timer1
		'
		Me.Timer1.Enabled = True
		Me.Timer1.Interval = 500
		'
		'pnlStokDetay
		'
		Me.pnlStokDetay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.pnlStokDetay.Controls.Add(Me.lblIskontoDetay)
		Me.pnlStokDetay.Controls.Add(Me.Iskonto)
		Me.pnlStokDetay.Controls.Add(Me.lblBeden)
		Me.pnlStokDetay.Controls.Add(Me.lblRenk)
		Me.pnlStokDetay.Controls.Add(Me.Label31)
		Me.pnlStokDetay.Controls.Add(Me.Label32)
		Me.pnlStokDetay.Controls.Add(Me.lblSorumlulukMerkezi)
		Me.pnlStokDetay.Controls.Add(Me.lblProjeKodu)
		Me.pnlStokDetay.Controls.Add(Me.lblTutar)
		Me.pnlStokDetay.Controls.Add(Me.lblBirimFiyat)
		Me.pnlStokDetay.Controls.Add(Me.Label20)
		Me.pnlStokDetay.Controls.Add(Me.lblIsmi)
		Me.pnlStokDetay.Controls.Add(Me.lblMiktar)
		Me.pnlStokDetay.Controls.Add(Me.lblBirim)
		Me.pnlStokDetay.Controls.Add(Me.Label28)
		Me.pnlStokDetay.Controls.Add(Me.Label27)
		Me.pnlStokDetay.Controls.Add(Me.Label26)
		Me.pnlStokDetay.Controls.Add(Me.Label25)
		Me.pnlStokDetay.Controls.Add(Me.Label24)
		Me.pnlStokDetay.Controls.Add(Me.Label23)
		Me.pnlStokDetay.Controls.Add(Me.Label22)
		Me.pnlStokDetay.Controls.Add(Me.lblKodu)
		Me.pnlStokDetay.Controls.Add(Me.cmdKapat)
		Me.pnlStokDetay.Location = New System.Drawing.Point(240, 11)
		Me.pnlStokDetay.Name = "pnlStokDetay"
		Me.pnlStokDetay.Size = New System.Drawing.Size(228, 252)
		Me.pnlStokDetay.Visible = False
		'
		'lblIskontoDetay
		'
		Me.lblIskontoDetay.Location = New System.Drawing.Point(108, 203)
		Me.lblIskontoDetay.Name = "lblIskontoDetay"
		Me.lblIskontoDetay.Size = New System.Drawing.Size(112, 16)
		'
		'Iskonto
		'
		Me.Iskonto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Iskonto.Location = New System.Drawing.Point(4, 203)
		Me.Iskonto.Name = "Iskonto"
		Me.Iskonto.Size = New System.Drawing.Size(80, 16)
		Me.Iskonto.Text = "İskonto detay"
		'
		'lblBeden
		'
		Me.lblBeden.Location = New System.Drawing.Point(108, 183)
		Me.lblBeden.Name = "lblBeden"
		Me.lblBeden.Size = New System.Drawing.Size(112, 16)
		'
		'lblRenk
		'
		Me.lblRenk.Location = New System.Drawing.Point(108, 164)
		Me.lblRenk.Name = "lblRenk"
		Me.lblRenk.Size = New System.Drawing.Size(112, 16)
		'
		'Label31
		'
		Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label31.Location = New System.Drawing.Point(4, 183)
		Me.Label31.Name = "Label31"
		Me.Label31.Size = New System.Drawing.Size(80, 16)
		Me.Label31.Text = "Beden"
		'
		'Label32
		'
		Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label32.Location = New System.Drawing.Point(4, 164)
		Me.Label32.Name = "Label32"
		Me.Label32.Size = New System.Drawing.Size(80, 16)
		Me.Label32.Text = "Renk"
		'
		'lblSorumlulukMerkezi
		'
		Me.lblSorumlulukMerkezi.Location = New System.Drawing.Point(108, 144)
		Me.lblSorumlulukMerkezi.Name = "lblSorumlulukMerkezi"
		Me.lblSorumlulukMerkezi.Size = New System.Drawing.Size(112, 16)
		'
		'lblProjeKodu
		'
		Me.lblProjeKodu.Location = New System.Drawing.Point(108, 123)
		Me.lblProjeKodu.Name = "lblProjeKodu"
		Me.lblProjeKodu.Size = New System.Drawing.Size(112, 16)
		'
		'lblTutar
		'
		Me.lblTutar.Location = New System.Drawing.Point(108, 103)
		Me.lblTutar.Name = "lblTutar"
		Me.lblTutar.Size = New System.Drawing.Size(112, 16)
		'
		'lblBirimFiyat
		'
		Me.lblBirimFiyat.Location = New System.Drawing.Point(108, 84)
		Me.lblBirimFiyat.Name = "lblBirimFiyat"
		Me.lblBirimFiyat.Size = New System.Drawing.Size(112, 16)
		'
		'Label20
		'
		Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label20.Location = New System.Drawing.Point(4, 144)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(80, 16)
		Me.Label20.Text = "Sor. Merkezi"
		'
		'lblIsmi
		'
		Me.lblIsmi.Location = New System.Drawing.Point(108, 24)
		Me.lblIsmi.Name = "lblIsmi"
		Me.lblIsmi.Size = New System.Drawing.Size(112, 16)
		'
		'lblMiktar
		'
		Me.lblMiktar.Location = New System.Drawing.Point(108, 44)
		Me.lblMiktar.Name = "lblMiktar"
		Me.lblMiktar.Size = New System.Drawing.Size(112, 16)
		'
		'lblBirim
		'
		Me.lblBirim.Location = New System.Drawing.Point(108, 64)
		Me.lblBirim.Name = "lblBirim"
		Me.lblBirim.Size = New System.Drawing.Size(112, 16)
		'
		'Label28
		'
		Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label28.Location = New System.Drawing.Point(4, 82)
		Me.Label28.Name = "Label28"
		Me.Label28.Size = New System.Drawing.Size(80, 16)
		Me.Label28.Text = "Birim Fiyat"
		'
		'Label27
		'
		Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label27.Location = New System.Drawing.Point(4, 4)
		Me.Label27.Name = "Label27"
		Me.Label27.Size = New System.Drawing.Size(80, 16)
		Me.Label27.Text = "Kodu"
		'
		'Label26
		'
		Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label26.Location = New System.Drawing.Point(4, 24)
		Me.Label26.Name = "Label26"
		Me.Label26.Size = New System.Drawing.Size(80, 16)
		Me.Label26.Text = "İsmi"
		'
		'Label25
		'
		Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label25.Location = New System.Drawing.Point(4, 44)
		Me.Label25.Name = "Label25"
		Me.Label25.Size = New System.Drawing.Size(80, 16)
		Me.Label25.Text = "Miktar"
		'
		'Label24
		'
		Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label24.Location = New System.Drawing.Point(4, 64)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(80, 16)
		Me.Label24.Text = "Birim"
		'
		'Label23
		'
		Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label23.Location = New System.Drawing.Point(4, 103)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(80, 16)
		Me.Label23.Text = "Tutar"
		'
		'Label22
		'
		Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.Label22.Location = New System.Drawing.Point(4, 123)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(80, 16)
		Me.Label22.Text = "Proje Kodu"
		'
		'lblKodu
		'
		Me.lblKodu.Location = New System.Drawing.Point(108, 4)
		Me.lblKodu.Name = "lblKodu"
		Me.lblKodu.Size = New System.Drawing.Size(112, 16)
		'
		'cmdKapat
		'
		Me.cmdKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
		Me.cmdKapat.Location = New System.Drawing.Point(160, 227)
		Me.cmdKapat.Name = "cmdKapat"
		Me.cmdKapat.Size = New System.Drawing.Size(56, 20)
		Me.cmdKapat.TabIndex = 22
		Me.cmdKapat.Text = "Kapat"
		'
		'panelWait
		'
		Me.panelWait.Controls.Add(Me.lblWait2)
		Me.panelWait.Controls.Add(Me.ProgressBar2)
		Me.panelWait.Controls.Add(Me.ProgressBar1)
		Me.panelWait.Controls.Add(Me.lblWait)
		Me.panelWait.Location = New System.Drawing.Point(474, 17)
		Me.panelWait.Name = "panelWait"
		Me.panelWait.Size = New System.Drawing.Size(160, 240)
		Me.panelWait.Visible = False
		'
		'lblWait2
		'
		Me.lblWait2.Location = New System.Drawing.Point(10, 68)
		Me.lblWait2.Name = "lblWait2"
		Me.lblWait2.Size = New System.Drawing.Size(140, 28)
		'
		'ProgressBar2
		'
		Me.ProgressBar2.Location = New System.Drawing.Point(8, 132)
		Me.ProgressBar2.Name = "ProgressBar2"
		Me.ProgressBar2.Size = New System.Drawing.Size(140, 16)
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(8, 108)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(140, 16)
		'
		'lblWait
		'
		Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblWait.Location = New System.Drawing.Point(12, 20)
		Me.lblWait.Name = "lblWait"
		Me.lblWait.Size = New System.Drawing.Size(140, 36)
		Me.lblWait.Text = "Lütfen bekleyin fiş kaydediliyor..."
		Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblOnOff
		'
		Me.lblOnOff.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
		Me.lblOnOff.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblOnOff.Location = New System.Drawing.Point(79, 238)
		Me.lblOnOff.Name = "lblOnOff"
		Me.lblOnOff.Size = New System.Drawing.Size(26, 17)
		Me.lblOnOff.Text = "ON"
		'
		'frmFis
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(667, 469)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblOnOff)
		Me.Controls.Add(Me.panelWait)
		Me.Controls.Add(Me.pnlStokDetay)
		Me.Controls.Add(Me.lblSipEvrakSira)
		Me.Controls.Add(Me.lblSipEvrakSeri)
		Me.Controls.Add(Me.cmdVazgec)
		Me.Controls.Add(Me.cmdKaydet)
		Me.Controls.Add(Me.TabControl1)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFis"
		Me.Text = "Fiş"
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage5.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage7.ResumeLayout(False)
		Me.TabPage3.ResumeLayout(False)
		Me.panelRaf.ResumeLayout(False)
		Me.panelTeslimTuru.ResumeLayout(False)
		Me.TabPage4.ResumeLayout(False)
		Me.TabPage6.ResumeLayout(False)
		Me.TabPage8.ResumeLayout(False)
		Me.TabPage9.ResumeLayout(False)
		Me.pnlIsEmri.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.pnlKasa.ResumeLayout(False)
		Me.pnlSorumlulukMerkezi.ResumeLayout(False)
		Me.pnlIhracatKodu.ResumeLayout(False)
		Me.pnlStokDetay.ResumeLayout(False)
		Me.panelWait.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
