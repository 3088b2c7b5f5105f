Partial Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cboTamirDeposu = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboHurdaDeposu = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboPersonel = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboDepo = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboSorMerkez = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtFatAlisGuncelSira = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtFatAlisGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtSipGuncelSeriSira = New System.Windows.Forms.TextBox
        Me.txtSipGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtTahsilatMakbuzuSira = New System.Windows.Forms.TextBox
        Me.txtTahsilatMakbuzuSeri = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtIrsGuncelSeriSira = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtIrsGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtFatGuncelSira = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtFatGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.txtEtiketGuncelSiraNo = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtEtiketGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtHizmetGuncelSiraNo = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtHizmetGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtMasrafGuncelSira = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtMasrafGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.txtSipGuncelSeriSiraGiris = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtSipGuncelSeriNoGiris = New System.Windows.Forms.TextBox
        Me.txtIrsGuncelSeriSiraGiris = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtIrsGuncelSeriNoGiris = New System.Windows.Forms.TextBox
        Me.txtFatGuncelSiraGiris = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtFatGuncelSeriNoGiris = New System.Windows.Forms.TextBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.txtUrunGirisGuncelSira = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtUrunGirisGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtDepolarArasiSatisGuncelSira = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtDepolarArasiSatisGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtDepolarArasiSiparisGuncelSira = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtDepolarArasiSiparisGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtProformaGuncelSira = New System.Windows.Forms.TextBox
        Me.txtProformaGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtAmbarFisiGuncelSira = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtAmbarFisiGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.txtAmbarFisiStokVirmanGuncelSira = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtAmbarFisiStokVirmanGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.chkTahsilatEvrakSeriSiraGuncelle = New System.Windows.Forms.CheckBox
        Me.chkYanHesapKullanilsin = New System.Windows.Forms.CheckBox
        Me.txtYanEvrakSira = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtYanEvrakSeri = New System.Windows.Forms.TextBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtKrediKartiReferansNo = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtSenetReferansNo = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtCekReferansNo = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.numIrsKalemSayisi = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.numFatKalemSayisi = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage15 = New System.Windows.Forms.TabPage
        Me.txtKonsinyeGuncelSira = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtKonsinyeGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtUretimeCikisGuncelSira = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtUretimeCikisGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtSarfCikisFisiGuncelSira = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtSarfCikisFisiGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.txtSipIhracatGuncelSeriSira = New System.Windows.Forms.TextBox
        Me.txtSipIhracatGuncelSeriNo = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chkTahsilatMakbuzundaKasaSecilsin = New System.Windows.Forms.CheckBox
        Me.chkKapaliFaturaKasaSecilsin = New System.Windows.Forms.CheckBox
        Me.cboKrediKarti = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboSenet = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboCek = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboNakitKasa = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.cmdShortcut9 = New System.Windows.Forms.Button
        Me.cmdShortcut7 = New System.Windows.Forms.Button
        Me.cmdShortcut4 = New System.Windows.Forms.Button
        Me.cmdShortcut5 = New System.Windows.Forms.Button
        Me.cmdShortcut6 = New System.Windows.Forms.Button
        Me.cmdShortcut2 = New System.Windows.Forms.Button
        Me.cmdShortcut8 = New System.Windows.Forms.Button
        Me.cmdShortcut3 = New System.Windows.Forms.Button
        Me.cmdShortcut1 = New System.Windows.Forms.Button
        Me.txtShortcut9 = New System.Windows.Forms.TextBox
        Me.txtShortcut8 = New System.Windows.Forms.TextBox
        Me.txtShortcut7 = New System.Windows.Forms.TextBox
        Me.txtShortcut6 = New System.Windows.Forms.TextBox
        Me.txtShortcut5 = New System.Windows.Forms.TextBox
        Me.txtShortcut4 = New System.Windows.Forms.TextBox
        Me.txtShortcut3 = New System.Windows.Forms.TextBox
        Me.txtShortcut2 = New System.Windows.Forms.TextBox
        Me.txtShortcut1 = New System.Windows.Forms.TextBox
        Me.TabPage10 = New System.Windows.Forms.TabPage
        Me.txtCariUnvan = New System.Windows.Forms.TextBox
        Me.txtCariKodu = New System.Windows.Forms.TextBox
        Me.cmdCariSelect = New System.Windows.Forms.Button
        Me.lblCariHesap = New System.Windows.Forms.Label
        Me.chkUseDefaultCari = New System.Windows.Forms.CheckBox
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtMaxCariKartSayisi = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.txtMaxStokSayisi = New System.Windows.Forms.TextBox
        Me.btnFisBol = New System.Windows.Forms.Button
        Me.chkTimerZamanlariniGoster = New System.Windows.Forms.CheckBox
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.cboKullanici = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.chkPersonelSecimiZorunlu = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(172, 236)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 2
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(111, 236)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(57, 24)
        Me.cmdKaydet.TabIndex = 3
        Me.cmdKaydet.Text = "Kaydet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(236, 235)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkPersonelSecimiZorunlu)
        Me.TabPage1.Controls.Add(Me.cboTamirDeposu)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.cboHurdaDeposu)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cboPersonel)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cboDepo)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.cboSorMerkez)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(228, 209)
        Me.TabPage1.Text = "Genel"
        '
        'cboTamirDeposu
        '
        Me.cboTamirDeposu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboTamirDeposu.Location = New System.Drawing.Point(3, 159)
        Me.cboTamirDeposu.Name = "cboTamirDeposu"
        Me.cboTamirDeposu.Size = New System.Drawing.Size(222, 19)
        Me.cboTamirDeposu.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(3, 145)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(155, 13)
        Me.Label8.Text = "Arızalı İade Deposu"
        '
        'cboHurdaDeposu
        '
        Me.cboHurdaDeposu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboHurdaDeposu.Location = New System.Drawing.Point(3, 123)
        Me.cboHurdaDeposu.Name = "cboHurdaDeposu"
        Me.cboHurdaDeposu.Size = New System.Drawing.Size(222, 19)
        Me.cboHurdaDeposu.TabIndex = 2
        Me.cboHurdaDeposu.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 13)
        Me.Label4.Text = "Hurda Deposu"
        Me.Label4.Visible = False
        '
        'cboPersonel
        '
        Me.cboPersonel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboPersonel.Location = New System.Drawing.Point(3, 51)
        Me.cboPersonel.Name = "cboPersonel"
        Me.cboPersonel.Size = New System.Drawing.Size(222, 19)
        Me.cboPersonel.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.Text = "Personel"
        '
        'cboDepo
        '
        Me.cboDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboDepo.Location = New System.Drawing.Point(3, 87)
        Me.cboDepo.Name = "cboDepo"
        Me.cboDepo.Size = New System.Drawing.Size(222, 19)
        Me.cboDepo.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.Text = "Ürün Depo"
        '
        'cboSorMerkez
        '
        Me.cboSorMerkez.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSorMerkez.Location = New System.Drawing.Point(3, 15)
        Me.cboSorMerkez.Name = "cboSorMerkez"
        Me.cboSorMerkez.Size = New System.Drawing.Size(222, 19)
        Me.cboSorMerkez.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 13)
        Me.Label1.Text = "Sorumluluk Merkezi"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(228, 209)
        Me.TabPage3.Text = "Evrak Numaraları"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage14)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage15)
        Me.TabControl2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(228, 209)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtFatAlisGuncelSira)
        Me.TabPage4.Controls.Add(Me.Label26)
        Me.TabPage4.Controls.Add(Me.txtFatAlisGuncelSeriNo)
        Me.TabPage4.Controls.Add(Me.txtSipGuncelSeriSira)
        Me.TabPage4.Controls.Add(Me.txtSipGuncelSeriNo)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.txtTahsilatMakbuzuSira)
        Me.TabPage4.Controls.Add(Me.txtTahsilatMakbuzuSeri)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.txtIrsGuncelSeriSira)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.txtIrsGuncelSeriNo)
        Me.TabPage4.Controls.Add(Me.txtFatGuncelSira)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.txtFatGuncelSeriNo)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(220, 183)
        Me.TabPage4.Text = "Fat./İrs./Sip./Makbuz"
        '
        'txtFatAlisGuncelSira
        '
        Me.txtFatAlisGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFatAlisGuncelSira.Location = New System.Drawing.Point(54, 52)
        Me.txtFatAlisGuncelSira.MaxLength = 9
        Me.txtFatAlisGuncelSira.Name = "txtFatAlisGuncelSira"
        Me.txtFatAlisGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtFatAlisGuncelSira.TabIndex = 0
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(8, 37)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(166, 12)
        Me.Label26.Text = "Güncel Fatura Alış Seri/Sıra No "
        '
        'txtFatAlisGuncelSeriNo
        '
        Me.txtFatAlisGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFatAlisGuncelSeriNo.Location = New System.Drawing.Point(8, 52)
        Me.txtFatAlisGuncelSeriNo.MaxLength = 4
        Me.txtFatAlisGuncelSeriNo.Name = "txtFatAlisGuncelSeriNo"
        Me.txtFatAlisGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtFatAlisGuncelSeriNo.TabIndex = 2
        '
        'txtSipGuncelSeriSira
        '
        Me.txtSipGuncelSeriSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSipGuncelSeriSira.Location = New System.Drawing.Point(54, 128)
        Me.txtSipGuncelSeriSira.MaxLength = 9
        Me.txtSipGuncelSeriSira.Name = "txtSipGuncelSeriSira"
        Me.txtSipGuncelSeriSira.Size = New System.Drawing.Size(112, 19)
        Me.txtSipGuncelSeriSira.TabIndex = 3
        '
        'txtSipGuncelSeriNo
        '
        Me.txtSipGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSipGuncelSeriNo.Location = New System.Drawing.Point(8, 128)
        Me.txtSipGuncelSeriNo.MaxLength = 4
        Me.txtSipGuncelSeriNo.Name = "txtSipGuncelSeriNo"
        Me.txtSipGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtSipGuncelSeriNo.TabIndex = 4
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(8, 112)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(187, 16)
        Me.Label18.Text = "Güncel Sipariş Seri/Sıra No"
        '
        'txtTahsilatMakbuzuSira
        '
        Me.txtTahsilatMakbuzuSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTahsilatMakbuzuSira.Location = New System.Drawing.Point(54, 164)
        Me.txtTahsilatMakbuzuSira.MaxLength = 9
        Me.txtTahsilatMakbuzuSira.Name = "txtTahsilatMakbuzuSira"
        Me.txtTahsilatMakbuzuSira.Size = New System.Drawing.Size(112, 19)
        Me.txtTahsilatMakbuzuSira.TabIndex = 6
        '
        'txtTahsilatMakbuzuSeri
        '
        Me.txtTahsilatMakbuzuSeri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTahsilatMakbuzuSeri.Location = New System.Drawing.Point(8, 164)
        Me.txtTahsilatMakbuzuSeri.MaxLength = 4
        Me.txtTahsilatMakbuzuSeri.Name = "txtTahsilatMakbuzuSeri"
        Me.txtTahsilatMakbuzuSeri.Size = New System.Drawing.Size(44, 19)
        Me.txtTahsilatMakbuzuSeri.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(8, 150)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(187, 14)
        Me.Label11.Text = "Güncel Tahsilat Makbuzu Seri/Sıra No"
        '
        'txtIrsGuncelSeriSira
        '
        Me.txtIrsGuncelSeriSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIrsGuncelSeriSira.Location = New System.Drawing.Point(54, 91)
        Me.txtIrsGuncelSeriSira.MaxLength = 9
        Me.txtIrsGuncelSeriSira.Name = "txtIrsGuncelSeriSira"
        Me.txtIrsGuncelSeriSira.Size = New System.Drawing.Size(112, 19)
        Me.txtIrsGuncelSeriSira.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(8, 74)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(166, 14)
        Me.Label12.Text = "Güncel İrsaliye Seri/Sıra No"
        '
        'txtIrsGuncelSeriNo
        '
        Me.txtIrsGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIrsGuncelSeriNo.Location = New System.Drawing.Point(8, 91)
        Me.txtIrsGuncelSeriNo.MaxLength = 4
        Me.txtIrsGuncelSeriNo.Name = "txtIrsGuncelSeriNo"
        Me.txtIrsGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtIrsGuncelSeriNo.TabIndex = 11
        '
        'txtFatGuncelSira
        '
        Me.txtFatGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFatGuncelSira.Location = New System.Drawing.Point(54, 15)
        Me.txtFatGuncelSira.MaxLength = 9
        Me.txtFatGuncelSira.Name = "txtFatGuncelSira"
        Me.txtFatGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtFatGuncelSira.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(8, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(169, 12)
        Me.Label14.Text = "Güncel Fatura Satış Seri/Sıra No "
        '
        'txtFatGuncelSeriNo
        '
        Me.txtFatGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFatGuncelSeriNo.Location = New System.Drawing.Point(8, 15)
        Me.txtFatGuncelSeriNo.MaxLength = 4
        Me.txtFatGuncelSeriNo.Name = "txtFatGuncelSeriNo"
        Me.txtFatGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtFatGuncelSeriNo.TabIndex = 14
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.txtEtiketGuncelSiraNo)
        Me.TabPage12.Controls.Add(Me.Label34)
        Me.TabPage12.Controls.Add(Me.txtEtiketGuncelSeriNo)
        Me.TabPage12.Controls.Add(Me.txtHizmetGuncelSiraNo)
        Me.TabPage12.Controls.Add(Me.Label25)
        Me.TabPage12.Controls.Add(Me.txtHizmetGuncelSeriNo)
        Me.TabPage12.Controls.Add(Me.txtMasrafGuncelSira)
        Me.TabPage12.Controls.Add(Me.Label24)
        Me.TabPage12.Controls.Add(Me.txtMasrafGuncelSeriNo)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(220, 183)
        Me.TabPage12.Text = "Hiz./Mas./Etiket"
        '
        'txtEtiketGuncelSiraNo
        '
        Me.txtEtiketGuncelSiraNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEtiketGuncelSiraNo.Location = New System.Drawing.Point(54, 97)
        Me.txtEtiketGuncelSiraNo.MaxLength = 9
        Me.txtEtiketGuncelSiraNo.Name = "txtEtiketGuncelSiraNo"
        Me.txtEtiketGuncelSiraNo.Size = New System.Drawing.Size(112, 19)
        Me.txtEtiketGuncelSiraNo.TabIndex = 7
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(6, 83)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(166, 14)
        Me.Label34.Text = "Etiket Seri/Sıra No "
        '
        'txtEtiketGuncelSeriNo
        '
        Me.txtEtiketGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEtiketGuncelSeriNo.Location = New System.Drawing.Point(8, 97)
        Me.txtEtiketGuncelSeriNo.MaxLength = 4
        Me.txtEtiketGuncelSeriNo.Name = "txtEtiketGuncelSeriNo"
        Me.txtEtiketGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtEtiketGuncelSeriNo.TabIndex = 8
        '
        'txtHizmetGuncelSiraNo
        '
        Me.txtHizmetGuncelSiraNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtHizmetGuncelSiraNo.Location = New System.Drawing.Point(54, 62)
        Me.txtHizmetGuncelSiraNo.MaxLength = 9
        Me.txtHizmetGuncelSiraNo.Name = "txtHizmetGuncelSiraNo"
        Me.txtHizmetGuncelSiraNo.Size = New System.Drawing.Size(112, 19)
        Me.txtHizmetGuncelSiraNo.TabIndex = 0
        Me.txtHizmetGuncelSiraNo.Visible = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(6, 48)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(166, 14)
        Me.Label25.Text = "Güncel Hizmet Seri/Sıra No "
        Me.Label25.Visible = False
        '
        'txtHizmetGuncelSeriNo
        '
        Me.txtHizmetGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtHizmetGuncelSeriNo.Location = New System.Drawing.Point(8, 62)
        Me.txtHizmetGuncelSeriNo.MaxLength = 4
        Me.txtHizmetGuncelSeriNo.Name = "txtHizmetGuncelSeriNo"
        Me.txtHizmetGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtHizmetGuncelSeriNo.TabIndex = 2
        Me.txtHizmetGuncelSeriNo.Visible = False
        '
        'txtMasrafGuncelSira
        '
        Me.txtMasrafGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMasrafGuncelSira.Location = New System.Drawing.Point(54, 23)
        Me.txtMasrafGuncelSira.MaxLength = 9
        Me.txtMasrafGuncelSira.Name = "txtMasrafGuncelSira"
        Me.txtMasrafGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtMasrafGuncelSira.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.Location = New System.Drawing.Point(8, 9)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(166, 14)
        Me.Label24.Text = "Güncel Masraf Seri/Sıra No "
        '
        'txtMasrafGuncelSeriNo
        '
        Me.txtMasrafGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMasrafGuncelSeriNo.Location = New System.Drawing.Point(8, 23)
        Me.txtMasrafGuncelSeriNo.MaxLength = 4
        Me.txtMasrafGuncelSeriNo.Name = "txtMasrafGuncelSeriNo"
        Me.txtMasrafGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtMasrafGuncelSeriNo.TabIndex = 5
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.txtSipGuncelSeriSiraGiris)
        Me.TabPage7.Controls.Add(Me.Label19)
        Me.TabPage7.Controls.Add(Me.txtSipGuncelSeriNoGiris)
        Me.TabPage7.Controls.Add(Me.txtIrsGuncelSeriSiraGiris)
        Me.TabPage7.Controls.Add(Me.Label20)
        Me.TabPage7.Controls.Add(Me.txtIrsGuncelSeriNoGiris)
        Me.TabPage7.Controls.Add(Me.txtFatGuncelSiraGiris)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.txtFatGuncelSeriNoGiris)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(220, 183)
        Me.TabPage7.Text = "Fat./İrs./Sip. (Giriş)"
        '
        'txtSipGuncelSeriSiraGiris
        '
        Me.txtSipGuncelSeriSiraGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSipGuncelSeriSiraGiris.Location = New System.Drawing.Point(54, 101)
        Me.txtSipGuncelSeriSiraGiris.MaxLength = 9
        Me.txtSipGuncelSeriSiraGiris.Name = "txtSipGuncelSeriSiraGiris"
        Me.txtSipGuncelSeriSiraGiris.Size = New System.Drawing.Size(110, 19)
        Me.txtSipGuncelSeriSiraGiris.TabIndex = 0
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(8, 84)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(192, 14)
        Me.Label19.Text = "Güncel Sipariş Seri/Sıra No (Giriş)"
        '
        'txtSipGuncelSeriNoGiris
        '
        Me.txtSipGuncelSeriNoGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSipGuncelSeriNoGiris.Location = New System.Drawing.Point(8, 101)
        Me.txtSipGuncelSeriNoGiris.MaxLength = 4
        Me.txtSipGuncelSeriNoGiris.Name = "txtSipGuncelSeriNoGiris"
        Me.txtSipGuncelSeriNoGiris.Size = New System.Drawing.Size(44, 19)
        Me.txtSipGuncelSeriNoGiris.TabIndex = 2
        '
        'txtIrsGuncelSeriSiraGiris
        '
        Me.txtIrsGuncelSeriSiraGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIrsGuncelSeriSiraGiris.Location = New System.Drawing.Point(54, 58)
        Me.txtIrsGuncelSeriSiraGiris.MaxLength = 9
        Me.txtIrsGuncelSeriSiraGiris.Name = "txtIrsGuncelSeriSiraGiris"
        Me.txtIrsGuncelSeriSiraGiris.Size = New System.Drawing.Size(110, 19)
        Me.txtIrsGuncelSeriSiraGiris.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(8, 42)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(192, 14)
        Me.Label20.Text = "Güncel İrsaliye Seri/Sıra No (Giriş)"
        '
        'txtIrsGuncelSeriNoGiris
        '
        Me.txtIrsGuncelSeriNoGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIrsGuncelSeriNoGiris.Location = New System.Drawing.Point(8, 58)
        Me.txtIrsGuncelSeriNoGiris.MaxLength = 4
        Me.txtIrsGuncelSeriNoGiris.Name = "txtIrsGuncelSeriNoGiris"
        Me.txtIrsGuncelSeriNoGiris.Size = New System.Drawing.Size(44, 19)
        Me.txtIrsGuncelSeriNoGiris.TabIndex = 5
        '
        'txtFatGuncelSiraGiris
        '
        Me.txtFatGuncelSiraGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFatGuncelSiraGiris.Location = New System.Drawing.Point(54, 18)
        Me.txtFatGuncelSiraGiris.MaxLength = 9
        Me.txtFatGuncelSiraGiris.Name = "txtFatGuncelSiraGiris"
        Me.txtFatGuncelSiraGiris.Size = New System.Drawing.Size(112, 19)
        Me.txtFatGuncelSiraGiris.TabIndex = 6
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(8, 4)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(192, 14)
        Me.Label22.Text = "Güncel Fatura Seri/Sıra No (Giriş)"
        '
        'txtFatGuncelSeriNoGiris
        '
        Me.txtFatGuncelSeriNoGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFatGuncelSeriNoGiris.Location = New System.Drawing.Point(8, 18)
        Me.txtFatGuncelSeriNoGiris.MaxLength = 4
        Me.txtFatGuncelSeriNoGiris.Name = "txtFatGuncelSeriNoGiris"
        Me.txtFatGuncelSeriNoGiris.Size = New System.Drawing.Size(44, 19)
        Me.txtFatGuncelSeriNoGiris.TabIndex = 8
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtUrunGirisGuncelSira)
        Me.TabPage6.Controls.Add(Me.Label30)
        Me.TabPage6.Controls.Add(Me.txtUrunGirisGuncelSeriNo)
        Me.TabPage6.Controls.Add(Me.txtDepolarArasiSatisGuncelSira)
        Me.TabPage6.Controls.Add(Me.Label29)
        Me.TabPage6.Controls.Add(Me.txtDepolarArasiSatisGuncelSeriNo)
        Me.TabPage6.Controls.Add(Me.txtDepolarArasiSiparisGuncelSira)
        Me.TabPage6.Controls.Add(Me.Label28)
        Me.TabPage6.Controls.Add(Me.txtDepolarArasiSiparisGuncelSeriNo)
        Me.TabPage6.Controls.Add(Me.txtProformaGuncelSira)
        Me.TabPage6.Controls.Add(Me.txtProformaGuncelSeriNo)
        Me.TabPage6.Controls.Add(Me.Label27)
        Me.TabPage6.Controls.Add(Me.txtAmbarFisiGuncelSira)
        Me.TabPage6.Controls.Add(Me.Label17)
        Me.TabPage6.Controls.Add(Me.txtAmbarFisiGuncelSeriNo)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(220, 183)
        Me.TabPage6.Text = "Amb./Prof. Fişi"
        '
        'txtUrunGirisGuncelSira
        '
        Me.txtUrunGirisGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUrunGirisGuncelSira.Location = New System.Drawing.Point(54, 158)
        Me.txtUrunGirisGuncelSira.MaxLength = 9
        Me.txtUrunGirisGuncelSira.Name = "txtUrunGirisGuncelSira"
        Me.txtUrunGirisGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtUrunGirisGuncelSira.TabIndex = 0
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(8, 143)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(201, 14)
        Me.Label30.Text = "Güncel Ürün Giriş Fişi  Seri/Sıra"
        '
        'txtUrunGirisGuncelSeriNo
        '
        Me.txtUrunGirisGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUrunGirisGuncelSeriNo.Location = New System.Drawing.Point(8, 158)
        Me.txtUrunGirisGuncelSeriNo.MaxLength = 4
        Me.txtUrunGirisGuncelSeriNo.Name = "txtUrunGirisGuncelSeriNo"
        Me.txtUrunGirisGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtUrunGirisGuncelSeriNo.TabIndex = 2
        '
        'txtDepolarArasiSatisGuncelSira
        '
        Me.txtDepolarArasiSatisGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepolarArasiSatisGuncelSira.Location = New System.Drawing.Point(54, 122)
        Me.txtDepolarArasiSatisGuncelSira.MaxLength = 9
        Me.txtDepolarArasiSatisGuncelSira.Name = "txtDepolarArasiSatisGuncelSira"
        Me.txtDepolarArasiSatisGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtDepolarArasiSatisGuncelSira.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(8, 108)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(201, 14)
        Me.Label29.Text = "Güncel Dep. Arası Sat. fiş Seri/Sıra No"
        '
        'txtDepolarArasiSatisGuncelSeriNo
        '
        Me.txtDepolarArasiSatisGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepolarArasiSatisGuncelSeriNo.Location = New System.Drawing.Point(8, 122)
        Me.txtDepolarArasiSatisGuncelSeriNo.MaxLength = 4
        Me.txtDepolarArasiSatisGuncelSeriNo.Name = "txtDepolarArasiSatisGuncelSeriNo"
        Me.txtDepolarArasiSatisGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtDepolarArasiSatisGuncelSeriNo.TabIndex = 5
        '
        'txtDepolarArasiSiparisGuncelSira
        '
        Me.txtDepolarArasiSiparisGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepolarArasiSiparisGuncelSira.Location = New System.Drawing.Point(54, 86)
        Me.txtDepolarArasiSiparisGuncelSira.MaxLength = 9
        Me.txtDepolarArasiSiparisGuncelSira.Name = "txtDepolarArasiSiparisGuncelSira"
        Me.txtDepolarArasiSiparisGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtDepolarArasiSiparisGuncelSira.TabIndex = 6
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(8, 72)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(201, 14)
        Me.Label28.Text = "Güncel Dep. Arası Sip. fiş Seri/Sıra No"
        '
        'txtDepolarArasiSiparisGuncelSeriNo
        '
        Me.txtDepolarArasiSiparisGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepolarArasiSiparisGuncelSeriNo.Location = New System.Drawing.Point(8, 86)
        Me.txtDepolarArasiSiparisGuncelSeriNo.MaxLength = 4
        Me.txtDepolarArasiSiparisGuncelSeriNo.Name = "txtDepolarArasiSiparisGuncelSeriNo"
        Me.txtDepolarArasiSiparisGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtDepolarArasiSiparisGuncelSeriNo.TabIndex = 8
        '
        'txtProformaGuncelSira
        '
        Me.txtProformaGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtProformaGuncelSira.Location = New System.Drawing.Point(54, 50)
        Me.txtProformaGuncelSira.MaxLength = 9
        Me.txtProformaGuncelSira.Name = "txtProformaGuncelSira"
        Me.txtProformaGuncelSira.Size = New System.Drawing.Size(110, 19)
        Me.txtProformaGuncelSira.TabIndex = 9
        '
        'txtProformaGuncelSeriNo
        '
        Me.txtProformaGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtProformaGuncelSeriNo.Location = New System.Drawing.Point(8, 50)
        Me.txtProformaGuncelSeriNo.MaxLength = 4
        Me.txtProformaGuncelSeriNo.Name = "txtProformaGuncelSeriNo"
        Me.txtProformaGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtProformaGuncelSeriNo.TabIndex = 10
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(8, 36)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(210, 16)
        Me.Label27.Text = "Güncel Proforma Sipariş Seri/Sıra No"
        '
        'txtAmbarFisiGuncelSira
        '
        Me.txtAmbarFisiGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAmbarFisiGuncelSira.Location = New System.Drawing.Point(54, 14)
        Me.txtAmbarFisiGuncelSira.MaxLength = 9
        Me.txtAmbarFisiGuncelSira.Name = "txtAmbarFisiGuncelSira"
        Me.txtAmbarFisiGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtAmbarFisiGuncelSira.TabIndex = 12
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(8, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(166, 14)
        Me.Label17.Text = "Güncel Ambar fiş Seri/Sıra No"
        '
        'txtAmbarFisiGuncelSeriNo
        '
        Me.txtAmbarFisiGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAmbarFisiGuncelSeriNo.Location = New System.Drawing.Point(8, 14)
        Me.txtAmbarFisiGuncelSeriNo.MaxLength = 4
        Me.txtAmbarFisiGuncelSeriNo.Name = "txtAmbarFisiGuncelSeriNo"
        Me.txtAmbarFisiGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtAmbarFisiGuncelSeriNo.TabIndex = 14
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.txtAmbarFisiStokVirmanGuncelSira)
        Me.TabPage14.Controls.Add(Me.Label35)
        Me.TabPage14.Controls.Add(Me.txtAmbarFisiStokVirmanGuncelSeriNo)
        Me.TabPage14.Controls.Add(Me.chkTahsilatEvrakSeriSiraGuncelle)
        Me.TabPage14.Controls.Add(Me.chkYanHesapKullanilsin)
        Me.TabPage14.Controls.Add(Me.txtYanEvrakSira)
        Me.TabPage14.Controls.Add(Me.Label31)
        Me.TabPage14.Controls.Add(Me.txtYanEvrakSeri)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(220, 183)
        Me.TabPage14.Text = "Diğer Evrak Seri"
        '
        'txtAmbarFisiStokVirmanGuncelSira
        '
        Me.txtAmbarFisiStokVirmanGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAmbarFisiStokVirmanGuncelSira.Location = New System.Drawing.Point(48, 104)
        Me.txtAmbarFisiStokVirmanGuncelSira.MaxLength = 9
        Me.txtAmbarFisiStokVirmanGuncelSira.Name = "txtAmbarFisiStokVirmanGuncelSira"
        Me.txtAmbarFisiStokVirmanGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtAmbarFisiStokVirmanGuncelSira.TabIndex = 7
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(5, 85)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(169, 15)
        Me.Label35.Text = "Stok Virman Seri/ Sıra"
        '
        'txtAmbarFisiStokVirmanGuncelSeriNo
        '
        Me.txtAmbarFisiStokVirmanGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAmbarFisiStokVirmanGuncelSeriNo.Location = New System.Drawing.Point(2, 104)
        Me.txtAmbarFisiStokVirmanGuncelSeriNo.MaxLength = 4
        Me.txtAmbarFisiStokVirmanGuncelSeriNo.Name = "txtAmbarFisiStokVirmanGuncelSeriNo"
        Me.txtAmbarFisiStokVirmanGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtAmbarFisiStokVirmanGuncelSeriNo.TabIndex = 8
        '
        'chkTahsilatEvrakSeriSiraGuncelle
        '
        Me.chkTahsilatEvrakSeriSiraGuncelle.Enabled = False
        Me.chkTahsilatEvrakSeriSiraGuncelle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkTahsilatEvrakSeriSiraGuncelle.Location = New System.Drawing.Point(7, 65)
        Me.chkTahsilatEvrakSeriSiraGuncelle.Name = "chkTahsilatEvrakSeriSiraGuncelle"
        Me.chkTahsilatEvrakSeriSiraGuncelle.Size = New System.Drawing.Size(210, 18)
        Me.chkTahsilatEvrakSeriSiraGuncelle.TabIndex = 4
        Me.chkTahsilatEvrakSeriSiraGuncelle.Text = "Tahsilat evrak seri/sıra güncelle"
        '
        'chkYanHesapKullanilsin
        '
        Me.chkYanHesapKullanilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkYanHesapKullanilsin.Location = New System.Drawing.Point(7, 3)
        Me.chkYanHesapKullanilsin.Name = "chkYanHesapKullanilsin"
        Me.chkYanHesapKullanilsin.Size = New System.Drawing.Size(127, 18)
        Me.chkYanHesapKullanilsin.TabIndex = 0
        Me.chkYanHesapKullanilsin.Text = "Yan Hesap Kullanılsın"
        '
        'txtYanEvrakSira
        '
        Me.txtYanEvrakSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYanEvrakSira.Location = New System.Drawing.Point(48, 40)
        Me.txtYanEvrakSira.MaxLength = 9
        Me.txtYanEvrakSira.Name = "txtYanEvrakSira"
        Me.txtYanEvrakSira.ReadOnly = True
        Me.txtYanEvrakSira.Size = New System.Drawing.Size(112, 19)
        Me.txtYanEvrakSira.TabIndex = 1
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(5, 21)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(169, 15)
        Me.Label31.Text = "Yan Evrak Seri/ Sıra"
        '
        'txtYanEvrakSeri
        '
        Me.txtYanEvrakSeri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYanEvrakSeri.Location = New System.Drawing.Point(2, 40)
        Me.txtYanEvrakSeri.MaxLength = 4
        Me.txtYanEvrakSeri.Name = "txtYanEvrakSeri"
        Me.txtYanEvrakSeri.ReadOnly = True
        Me.txtYanEvrakSeri.Size = New System.Drawing.Size(44, 19)
        Me.txtYanEvrakSeri.TabIndex = 3
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtKrediKartiReferansNo)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.txtSenetReferansNo)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Controls.Add(Me.txtCekReferansNo)
        Me.TabPage5.Controls.Add(Me.Label16)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(220, 183)
        Me.TabPage5.Text = "Değerli Evraklar"
        '
        'txtKrediKartiReferansNo
        '
        Me.txtKrediKartiReferansNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKrediKartiReferansNo.Location = New System.Drawing.Point(6, 104)
        Me.txtKrediKartiReferansNo.Name = "txtKrediKartiReferansNo"
        Me.txtKrediKartiReferansNo.Size = New System.Drawing.Size(206, 19)
        Me.txtKrediKartiReferansNo.TabIndex = 0
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(6, 86)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(130, 16)
        Me.Label23.Text = "Kredi Kartı Referans No"
        '
        'txtSenetReferansNo
        '
        Me.txtSenetReferansNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSenetReferansNo.Location = New System.Drawing.Point(6, 62)
        Me.txtSenetReferansNo.Name = "txtSenetReferansNo"
        Me.txtSenetReferansNo.Size = New System.Drawing.Size(206, 19)
        Me.txtSenetReferansNo.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(6, 44)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(122, 16)
        Me.Label15.Text = "Senet Referans No"
        '
        'txtCekReferansNo
        '
        Me.txtCekReferansNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCekReferansNo.Location = New System.Drawing.Point(6, 22)
        Me.txtCekReferansNo.Name = "txtCekReferansNo"
        Me.txtCekReferansNo.Size = New System.Drawing.Size(206, 19)
        Me.txtCekReferansNo.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(6, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(122, 16)
        Me.Label16.Text = "Çek Referans No"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.numIrsKalemSayisi)
        Me.TabPage8.Controls.Add(Me.Label10)
        Me.TabPage8.Controls.Add(Me.numFatKalemSayisi)
        Me.TabPage8.Controls.Add(Me.Label13)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(220, 183)
        Me.TabPage8.Text = "Kalem Sayısı"
        '
        'numIrsKalemSayisi
        '
        Me.numIrsKalemSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.numIrsKalemSayisi.Location = New System.Drawing.Point(112, 25)
        Me.numIrsKalemSayisi.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numIrsKalemSayisi.Name = "numIrsKalemSayisi"
        Me.numIrsKalemSayisi.Size = New System.Drawing.Size(50, 20)
        Me.numIrsKalemSayisi.TabIndex = 0
        Me.numIrsKalemSayisi.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(4, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 14)
        Me.Label10.Text = "İrsaliye Kalem Sayısı"
        '
        'numFatKalemSayisi
        '
        Me.numFatKalemSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.numFatKalemSayisi.Location = New System.Drawing.Point(112, 1)
        Me.numFatKalemSayisi.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFatKalemSayisi.Name = "numFatKalemSayisi"
        Me.numFatKalemSayisi.Size = New System.Drawing.Size(50, 20)
        Me.numFatKalemSayisi.TabIndex = 2
        Me.numFatKalemSayisi.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(4, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(106, 14)
        Me.Label13.Text = "Fatura Kalem Sayısı"
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.txtKonsinyeGuncelSira)
        Me.TabPage15.Controls.Add(Me.Label39)
        Me.TabPage15.Controls.Add(Me.txtKonsinyeGuncelSeriNo)
        Me.TabPage15.Controls.Add(Me.txtUretimeCikisGuncelSira)
        Me.TabPage15.Controls.Add(Me.Label38)
        Me.TabPage15.Controls.Add(Me.txtUretimeCikisGuncelSeriNo)
        Me.TabPage15.Controls.Add(Me.txtSarfCikisFisiGuncelSira)
        Me.TabPage15.Controls.Add(Me.Label37)
        Me.TabPage15.Controls.Add(Me.txtSarfCikisFisiGuncelSeriNo)
        Me.TabPage15.Controls.Add(Me.txtSipIhracatGuncelSeriSira)
        Me.TabPage15.Controls.Add(Me.txtSipIhracatGuncelSeriNo)
        Me.TabPage15.Controls.Add(Me.Label36)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(220, 183)
        Me.TabPage15.Text = "Diğer"
        '
        'txtKonsinyeGuncelSira
        '
        Me.txtKonsinyeGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKonsinyeGuncelSira.Location = New System.Drawing.Point(48, 130)
        Me.txtKonsinyeGuncelSira.Name = "txtKonsinyeGuncelSira"
        Me.txtKonsinyeGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtKonsinyeGuncelSira.TabIndex = 25
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label39.Location = New System.Drawing.Point(2, 115)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(201, 14)
        Me.Label39.Text = "Konsinye irsaliye Alış  Seri/Sıra"
        '
        'txtKonsinyeGuncelSeriNo
        '
        Me.txtKonsinyeGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKonsinyeGuncelSeriNo.Location = New System.Drawing.Point(2, 130)
        Me.txtKonsinyeGuncelSeriNo.MaxLength = 4
        Me.txtKonsinyeGuncelSeriNo.Name = "txtKonsinyeGuncelSeriNo"
        Me.txtKonsinyeGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtKonsinyeGuncelSeriNo.TabIndex = 26
        '
        'txtUretimeCikisGuncelSira
        '
        Me.txtUretimeCikisGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUretimeCikisGuncelSira.Location = New System.Drawing.Point(48, 93)
        Me.txtUretimeCikisGuncelSira.Name = "txtUretimeCikisGuncelSira"
        Me.txtUretimeCikisGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtUretimeCikisGuncelSira.TabIndex = 20
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label38.Location = New System.Drawing.Point(2, 78)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(201, 14)
        Me.Label38.Text = "Güncel Üretime Çıkış Fişi  Seri/Sıra"
        '
        'txtUretimeCikisGuncelSeriNo
        '
        Me.txtUretimeCikisGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUretimeCikisGuncelSeriNo.Location = New System.Drawing.Point(2, 93)
        Me.txtUretimeCikisGuncelSeriNo.MaxLength = 4
        Me.txtUretimeCikisGuncelSeriNo.Name = "txtUretimeCikisGuncelSeriNo"
        Me.txtUretimeCikisGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtUretimeCikisGuncelSeriNo.TabIndex = 21
        '
        'txtSarfCikisFisiGuncelSira
        '
        Me.txtSarfCikisFisiGuncelSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSarfCikisFisiGuncelSira.Location = New System.Drawing.Point(46, 52)
        Me.txtSarfCikisFisiGuncelSira.Name = "txtSarfCikisFisiGuncelSira"
        Me.txtSarfCikisFisiGuncelSira.Size = New System.Drawing.Size(112, 19)
        Me.txtSarfCikisFisiGuncelSira.TabIndex = 15
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label37.Location = New System.Drawing.Point(0, 38)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(217, 14)
        Me.Label37.Text = "Güncel Sarf çıkış fiş Seri/Sıra No"
        '
        'txtSarfCikisFisiGuncelSeriNo
        '
        Me.txtSarfCikisFisiGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSarfCikisFisiGuncelSeriNo.Location = New System.Drawing.Point(0, 52)
        Me.txtSarfCikisFisiGuncelSeriNo.MaxLength = 4
        Me.txtSarfCikisFisiGuncelSeriNo.Name = "txtSarfCikisFisiGuncelSeriNo"
        Me.txtSarfCikisFisiGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtSarfCikisFisiGuncelSeriNo.TabIndex = 17
        '
        'txtSipIhracatGuncelSeriSira
        '
        Me.txtSipIhracatGuncelSeriSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSipIhracatGuncelSeriSira.Location = New System.Drawing.Point(46, 16)
        Me.txtSipIhracatGuncelSeriSira.Name = "txtSipIhracatGuncelSeriSira"
        Me.txtSipIhracatGuncelSeriSira.Size = New System.Drawing.Size(112, 19)
        Me.txtSipIhracatGuncelSeriSira.TabIndex = 6
        '
        'txtSipIhracatGuncelSeriNo
        '
        Me.txtSipIhracatGuncelSeriNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSipIhracatGuncelSeriNo.Location = New System.Drawing.Point(0, 16)
        Me.txtSipIhracatGuncelSeriNo.MaxLength = 4
        Me.txtSipIhracatGuncelSeriNo.Name = "txtSipIhracatGuncelSeriNo"
        Me.txtSipIhracatGuncelSeriNo.Size = New System.Drawing.Size(44, 19)
        Me.txtSipIhracatGuncelSeriNo.TabIndex = 7
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(0, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(187, 16)
        Me.Label36.Text = "Güncel Sipariş İhracat Seri/Sıra No"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chkTahsilatMakbuzundaKasaSecilsin)
        Me.TabPage2.Controls.Add(Me.chkKapaliFaturaKasaSecilsin)
        Me.TabPage2.Controls.Add(Me.cboKrediKarti)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.cboSenet)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.cboCek)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.cboNakitKasa)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(228, 209)
        Me.TabPage2.Text = "Kasa"
        '
        'chkTahsilatMakbuzundaKasaSecilsin
        '
        Me.chkTahsilatMakbuzundaKasaSecilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkTahsilatMakbuzundaKasaSecilsin.Location = New System.Drawing.Point(3, 173)
        Me.chkTahsilatMakbuzundaKasaSecilsin.Name = "chkTahsilatMakbuzundaKasaSecilsin"
        Me.chkTahsilatMakbuzundaKasaSecilsin.Size = New System.Drawing.Size(218, 16)
        Me.chkTahsilatMakbuzundaKasaSecilsin.TabIndex = 0
        Me.chkTahsilatMakbuzundaKasaSecilsin.Text = "Tahsilat Makbuzunda Kasa Seçilsin"
        '
        'chkKapaliFaturaKasaSecilsin
        '
        Me.chkKapaliFaturaKasaSecilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKapaliFaturaKasaSecilsin.Location = New System.Drawing.Point(3, 154)
        Me.chkKapaliFaturaKasaSecilsin.Name = "chkKapaliFaturaKasaSecilsin"
        Me.chkKapaliFaturaKasaSecilsin.Size = New System.Drawing.Size(219, 16)
        Me.chkKapaliFaturaKasaSecilsin.TabIndex = 1
        Me.chkKapaliFaturaKasaSecilsin.Text = "Kapalı Faturalarda Kasa Seçilsin"
        '
        'cboKrediKarti
        '
        Me.cboKrediKarti.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKrediKarti.Location = New System.Drawing.Point(3, 128)
        Me.cboKrediKarti.Name = "cboKrediKarti"
        Me.cboKrediKarti.Size = New System.Drawing.Size(222, 19)
        Me.cboKrediKarti.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(3, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(155, 14)
        Me.Label9.Text = "Kredi Kartı"
        '
        'cboSenet
        '
        Me.cboSenet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSenet.Location = New System.Drawing.Point(3, 90)
        Me.cboSenet.Name = "cboSenet"
        Me.cboSenet.Size = New System.Drawing.Size(222, 19)
        Me.cboSenet.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(155, 14)
        Me.Label7.Text = "Senet Kasası"
        '
        'cboCek
        '
        Me.cboCek.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCek.Location = New System.Drawing.Point(3, 52)
        Me.cboCek.Name = "cboCek"
        Me.cboCek.Size = New System.Drawing.Size(222, 19)
        Me.cboCek.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(3, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(155, 14)
        Me.Label6.Text = "Çek Kasası"
        '
        'cboNakitKasa
        '
        Me.cboNakitKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboNakitKasa.Location = New System.Drawing.Point(3, 16)
        Me.cboNakitKasa.Name = "cboNakitKasa"
        Me.cboNakitKasa.Size = New System.Drawing.Size(222, 19)
        Me.cboNakitKasa.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(3, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 14)
        Me.Label5.Text = "Nakit Kasası"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.cmdShortcut9)
        Me.TabPage13.Controls.Add(Me.cmdShortcut7)
        Me.TabPage13.Controls.Add(Me.cmdShortcut4)
        Me.TabPage13.Controls.Add(Me.cmdShortcut5)
        Me.TabPage13.Controls.Add(Me.cmdShortcut6)
        Me.TabPage13.Controls.Add(Me.cmdShortcut2)
        Me.TabPage13.Controls.Add(Me.cmdShortcut8)
        Me.TabPage13.Controls.Add(Me.cmdShortcut3)
        Me.TabPage13.Controls.Add(Me.cmdShortcut1)
        Me.TabPage13.Controls.Add(Me.txtShortcut9)
        Me.TabPage13.Controls.Add(Me.txtShortcut8)
        Me.TabPage13.Controls.Add(Me.txtShortcut7)
        Me.TabPage13.Controls.Add(Me.txtShortcut6)
        Me.TabPage13.Controls.Add(Me.txtShortcut5)
        Me.TabPage13.Controls.Add(Me.txtShortcut4)
        Me.TabPage13.Controls.Add(Me.txtShortcut3)
        Me.TabPage13.Controls.Add(Me.txtShortcut2)
        Me.TabPage13.Controls.Add(Me.txtShortcut1)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(228, 209)
        Me.TabPage13.Text = "Kısayollar"
        '
        'cmdShortcut9
        '
        Me.cmdShortcut9.Location = New System.Drawing.Point(193, 187)
        Me.cmdShortcut9.Name = "cmdShortcut9"
        Me.cmdShortcut9.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut9.TabIndex = 0
        Me.cmdShortcut9.Text = "...9"
        '
        'cmdShortcut7
        '
        Me.cmdShortcut7.Location = New System.Drawing.Point(193, 141)
        Me.cmdShortcut7.Name = "cmdShortcut7"
        Me.cmdShortcut7.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut7.TabIndex = 1
        Me.cmdShortcut7.Text = "...7"
        '
        'cmdShortcut4
        '
        Me.cmdShortcut4.Location = New System.Drawing.Point(193, 72)
        Me.cmdShortcut4.Name = "cmdShortcut4"
        Me.cmdShortcut4.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut4.TabIndex = 2
        Me.cmdShortcut4.Text = "...4"
        '
        'cmdShortcut5
        '
        Me.cmdShortcut5.Location = New System.Drawing.Point(193, 95)
        Me.cmdShortcut5.Name = "cmdShortcut5"
        Me.cmdShortcut5.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut5.TabIndex = 3
        Me.cmdShortcut5.Text = "...5"
        '
        'cmdShortcut6
        '
        Me.cmdShortcut6.Location = New System.Drawing.Point(193, 118)
        Me.cmdShortcut6.Name = "cmdShortcut6"
        Me.cmdShortcut6.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut6.TabIndex = 4
        Me.cmdShortcut6.Text = "...6"
        '
        'cmdShortcut2
        '
        Me.cmdShortcut2.Location = New System.Drawing.Point(193, 26)
        Me.cmdShortcut2.Name = "cmdShortcut2"
        Me.cmdShortcut2.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut2.TabIndex = 5
        Me.cmdShortcut2.Text = "...2"
        '
        'cmdShortcut8
        '
        Me.cmdShortcut8.Location = New System.Drawing.Point(193, 164)
        Me.cmdShortcut8.Name = "cmdShortcut8"
        Me.cmdShortcut8.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut8.TabIndex = 6
        Me.cmdShortcut8.Text = "...8"
        '
        'cmdShortcut3
        '
        Me.cmdShortcut3.Location = New System.Drawing.Point(193, 49)
        Me.cmdShortcut3.Name = "cmdShortcut3"
        Me.cmdShortcut3.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut3.TabIndex = 7
        Me.cmdShortcut3.Text = "...3"
        '
        'cmdShortcut1
        '
        Me.cmdShortcut1.Location = New System.Drawing.Point(193, 3)
        Me.cmdShortcut1.Name = "cmdShortcut1"
        Me.cmdShortcut1.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut1.TabIndex = 8
        Me.cmdShortcut1.Text = "...1"
        '
        'txtShortcut9
        '
        Me.txtShortcut9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut9.Location = New System.Drawing.Point(8, 187)
        Me.txtShortcut9.Name = "txtShortcut9"
        Me.txtShortcut9.ReadOnly = True
        Me.txtShortcut9.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut9.TabIndex = 9
        '
        'txtShortcut8
        '
        Me.txtShortcut8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut8.Location = New System.Drawing.Point(8, 164)
        Me.txtShortcut8.Name = "txtShortcut8"
        Me.txtShortcut8.ReadOnly = True
        Me.txtShortcut8.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut8.TabIndex = 10
        '
        'txtShortcut7
        '
        Me.txtShortcut7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut7.Location = New System.Drawing.Point(8, 141)
        Me.txtShortcut7.Name = "txtShortcut7"
        Me.txtShortcut7.ReadOnly = True
        Me.txtShortcut7.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut7.TabIndex = 11
        '
        'txtShortcut6
        '
        Me.txtShortcut6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut6.Location = New System.Drawing.Point(8, 118)
        Me.txtShortcut6.Name = "txtShortcut6"
        Me.txtShortcut6.ReadOnly = True
        Me.txtShortcut6.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut6.TabIndex = 12
        '
        'txtShortcut5
        '
        Me.txtShortcut5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut5.Location = New System.Drawing.Point(8, 95)
        Me.txtShortcut5.Name = "txtShortcut5"
        Me.txtShortcut5.ReadOnly = True
        Me.txtShortcut5.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut5.TabIndex = 13
        '
        'txtShortcut4
        '
        Me.txtShortcut4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut4.Location = New System.Drawing.Point(8, 72)
        Me.txtShortcut4.Name = "txtShortcut4"
        Me.txtShortcut4.ReadOnly = True
        Me.txtShortcut4.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut4.TabIndex = 14
        '
        'txtShortcut3
        '
        Me.txtShortcut3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut3.Location = New System.Drawing.Point(8, 49)
        Me.txtShortcut3.Name = "txtShortcut3"
        Me.txtShortcut3.ReadOnly = True
        Me.txtShortcut3.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut3.TabIndex = 15
        '
        'txtShortcut2
        '
        Me.txtShortcut2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut2.Location = New System.Drawing.Point(8, 26)
        Me.txtShortcut2.Name = "txtShortcut2"
        Me.txtShortcut2.ReadOnly = True
        Me.txtShortcut2.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut2.TabIndex = 16
        '
        'txtShortcut1
        '
        Me.txtShortcut1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut1.Location = New System.Drawing.Point(8, 3)
        Me.txtShortcut1.Name = "txtShortcut1"
        Me.txtShortcut1.ReadOnly = True
        Me.txtShortcut1.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut1.TabIndex = 17
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.txtCariUnvan)
        Me.TabPage10.Controls.Add(Me.txtCariKodu)
        Me.TabPage10.Controls.Add(Me.cmdCariSelect)
        Me.TabPage10.Controls.Add(Me.lblCariHesap)
        Me.TabPage10.Controls.Add(Me.chkUseDefaultCari)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(228, 209)
        Me.TabPage10.Text = "Cari"
        '
        'txtCariUnvan
        '
        Me.txtCariUnvan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariUnvan.Location = New System.Drawing.Point(4, 62)
        Me.txtCariUnvan.Name = "txtCariUnvan"
        Me.txtCariUnvan.ReadOnly = True
        Me.txtCariUnvan.Size = New System.Drawing.Size(220, 19)
        Me.txtCariUnvan.TabIndex = 0
        '
        'txtCariKodu
        '
        Me.txtCariKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariKodu.Location = New System.Drawing.Point(4, 38)
        Me.txtCariKodu.Name = "txtCariKodu"
        Me.txtCariKodu.ReadOnly = True
        Me.txtCariKodu.Size = New System.Drawing.Size(192, 19)
        Me.txtCariKodu.TabIndex = 1
        '
        'cmdCariSelect
        '
        Me.cmdCariSelect.Enabled = False
        Me.cmdCariSelect.Location = New System.Drawing.Point(202, 38)
        Me.cmdCariSelect.Name = "cmdCariSelect"
        Me.cmdCariSelect.Size = New System.Drawing.Size(22, 20)
        Me.cmdCariSelect.TabIndex = 2
        Me.cmdCariSelect.Text = "..."
        '
        'lblCariHesap
        '
        Me.lblCariHesap.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lblCariHesap.Location = New System.Drawing.Point(4, 24)
        Me.lblCariHesap.Name = "lblCariHesap"
        Me.lblCariHesap.Size = New System.Drawing.Size(111, 16)
        Me.lblCariHesap.Text = "Cari Hesap :"
        '
        'chkUseDefaultCari
        '
        Me.chkUseDefaultCari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkUseDefaultCari.Location = New System.Drawing.Point(5, 4)
        Me.chkUseDefaultCari.Name = "chkUseDefaultCari"
        Me.chkUseDefaultCari.Size = New System.Drawing.Size(142, 14)
        Me.chkUseDefaultCari.TabIndex = 4
        Me.chkUseDefaultCari.Text = "Varsayılan Cari Kullan"
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Label33)
        Me.TabPage11.Controls.Add(Me.txtMaxCariKartSayisi)
        Me.TabPage11.Controls.Add(Me.Label32)
        Me.TabPage11.Controls.Add(Me.txtMaxStokSayisi)
        Me.TabPage11.Controls.Add(Me.btnFisBol)
        Me.TabPage11.Controls.Add(Me.chkTimerZamanlariniGoster)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(228, 209)
        Me.TabPage11.Text = "Diğer"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(6, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(158, 36)
        Me.Label33.Text = "Listelemede maksimum cari kart satır sayısı"
        '
        'txtMaxCariKartSayisi
        '
        Me.txtMaxCariKartSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMaxCariKartSayisi.Location = New System.Drawing.Point(167, 77)
        Me.txtMaxCariKartSayisi.Name = "txtMaxCariKartSayisi"
        Me.txtMaxCariKartSayisi.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxCariKartSayisi.TabIndex = 5
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(6, 28)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(158, 36)
        Me.Label32.Text = "Listelemede maksimum stok satır sayısı"
        '
        'txtMaxStokSayisi
        '
        Me.txtMaxStokSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMaxStokSayisi.Location = New System.Drawing.Point(167, 41)
        Me.txtMaxStokSayisi.Name = "txtMaxStokSayisi"
        Me.txtMaxStokSayisi.Size = New System.Drawing.Size(57, 19)
        Me.txtMaxStokSayisi.TabIndex = 2
        '
        'btnFisBol
        '
        Me.btnFisBol.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFisBol.Location = New System.Drawing.Point(6, 181)
        Me.btnFisBol.Name = "btnFisBol"
        Me.btnFisBol.Size = New System.Drawing.Size(107, 24)
        Me.btnFisBol.TabIndex = 0
        Me.btnFisBol.Text = "Fiş böl"
        '
        'chkTimerZamanlariniGoster
        '
        Me.chkTimerZamanlariniGoster.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkTimerZamanlariniGoster.Location = New System.Drawing.Point(3, 6)
        Me.chkTimerZamanlariniGoster.Name = "chkTimerZamanlariniGoster"
        Me.chkTimerZamanlariniGoster.Size = New System.Drawing.Size(221, 17)
        Me.chkTimerZamanlariniGoster.TabIndex = 1
        Me.chkTimerZamanlariniGoster.Text = "Timer Zamanlarini Göster"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.cboKullanici)
        Me.TabPage9.Controls.Add(Me.Label21)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(228, 209)
        Me.TabPage9.Text = "Kullanıcı"
        '
        'cboKullanici
        '
        Me.cboKullanici.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKullanici.Location = New System.Drawing.Point(3, 15)
        Me.cboKullanici.Name = "cboKullanici"
        Me.cboKullanici.Size = New System.Drawing.Size(222, 19)
        Me.cboKullanici.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(3, 3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(155, 13)
        Me.Label21.Text = "Mikro Kullanıcı"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(7, 236)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'chkPersonelSecimiZorunlu
        '
        Me.chkPersonelSecimiZorunlu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkPersonelSecimiZorunlu.Location = New System.Drawing.Point(73, 34)
        Me.chkPersonelSecimiZorunlu.Name = "chkPersonelSecimiZorunlu"
        Me.chkPersonelSecimiZorunlu.Size = New System.Drawing.Size(152, 18)
        Me.chkPersonelSecimiZorunlu.TabIndex = 81
        Me.chkPersonelSecimiZorunlu.Text = "Personel Seçimi Zorunlu"
        '
        'frmYerelAyarlar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYerelAyarlar"
        Me.Text = "Yerel Ayarlar"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
