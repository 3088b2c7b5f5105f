Partial Class frmCariHesapItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtVDaire_No As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVDaire_Adi As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUnvan2 As System.Windows.Forms.TextBox
    Friend WithEvents txtUnvan1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtIl As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtIlce As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSokak As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCadde As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtOzel_Not As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTel_Faxno As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtTel_No2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtTel_No1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtTel_Bolge_Kodu As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents txtYetkili_CepNo As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtYetkili_Soyisim As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtYetkili_Isim As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboSatisFiyatlari As System.Windows.Forms.ComboBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cboDovizCinsi As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdKaydet = New System.Windows.Forms.Button()
        Me.cmdVazgec = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cboDovizCinsi = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboSatisFiyatlari = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtVDaire_No = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVDaire_Adi = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtUnvan2 = New System.Windows.Forms.TextBox()
        Me.txtUnvan1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtKod = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtIl = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtIlce = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSokak = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCadde = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.txtOzel_Not = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTel_Faxno = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtTel_No2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtTel_No1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtTel_Bolge_Kodu = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.txtYetkili_CepNo = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtYetkili_Soyisim = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtYetkili_Isim = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.cmdKlavye = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(100, 216)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(57, 24)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(164, 216)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 2
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(1, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(231, 207)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cboDovizCinsi)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.cboSatisFiyatlari)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.txtVDaire_No)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtVDaire_Adi)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtUnvan2)
        Me.TabPage1.Controls.Add(Me.txtUnvan1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtKod)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(223, 181)
        Me.TabPage1.Text = "Cari Bilgiler"
        '
        'cboDovizCinsi
        '
        Me.cboDovizCinsi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboDovizCinsi.Items.Add("YTL Yeni Türk Lirası")
        Me.cboDovizCinsi.Items.Add("USD Amerikan Doları")
        Me.cboDovizCinsi.Items.Add("EUR Euro")
        Me.cboDovizCinsi.Items.Add("CAD Kanada Doları")
        Me.cboDovizCinsi.Items.Add("DKK Danimarka Kronu")
        Me.cboDovizCinsi.Items.Add("SEK İsveç Kronu")
        Me.cboDovizCinsi.Items.Add("CHF İsviçre Frangı")
        Me.cboDovizCinsi.Items.Add("NOK Norveç Kronu")
        Me.cboDovizCinsi.Items.Add("JPY Japon Yeni")
        Me.cboDovizCinsi.Items.Add("SAR Suudi.Arap Riali")
        Me.cboDovizCinsi.Items.Add("KWD Kuveyt Dinarı")
        Me.cboDovizCinsi.Items.Add("AUD Avustralya Doları")
        Me.cboDovizCinsi.Items.Add("GBP İngiliz Paundu")
        Me.cboDovizCinsi.Items.Add("IRR İran Ryali")
        Me.cboDovizCinsi.Items.Add("SYP Suriye Lirası")
        Me.cboDovizCinsi.Items.Add("JOD Ürdün Dinarı")
        Me.cboDovizCinsi.Items.Add("BGL Bulgar Levası")
        Me.cboDovizCinsi.Items.Add("RON Yeni Rumen Leyi")
        Me.cboDovizCinsi.Items.Add("ILS Yeni İsrail Şekeli")
        Me.cboDovizCinsi.Location = New System.Drawing.Point(67, 154)
        Me.cboDovizCinsi.Name = "cboDovizCinsi"
        Me.cboDovizCinsi.Size = New System.Drawing.Size(144, 19)
        Me.cboDovizCinsi.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(1, 160)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(61, 13)
        Me.Label18.Text = "Döviz Cinsi"
        '
        'cboSatisFiyatlari
        '
        Me.cboSatisFiyatlari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSatisFiyatlari.Location = New System.Drawing.Point(68, 129)
        Me.cboSatisFiyatlari.Name = "cboSatisFiyatlari"
        Me.cboSatisFiyatlari.Size = New System.Drawing.Size(144, 19)
        Me.cboSatisFiyatlari.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(2, 135)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 13)
        Me.Label17.Text = "Satış Fiyatı"
        '
        'txtVDaire_No
        '
        Me.txtVDaire_No.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtVDaire_No.Location = New System.Drawing.Point(68, 105)
        Me.txtVDaire_No.MaxLength = 15
        Me.txtVDaire_No.Name = "txtVDaire_No"
        Me.txtVDaire_No.Size = New System.Drawing.Size(144, 19)
        Me.txtVDaire_No.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 16)
        Me.Label4.Text = "Vergi No"
        '
        'txtVDaire_Adi
        '
        Me.txtVDaire_Adi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtVDaire_Adi.Location = New System.Drawing.Point(68, 82)
        Me.txtVDaire_Adi.MaxLength = 20
        Me.txtVDaire_Adi.Name = "txtVDaire_Adi"
        Me.txtVDaire_Adi.Size = New System.Drawing.Size(144, 19)
        Me.txtVDaire_Adi.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 16)
        Me.Label3.Text = "Vergi D."
        '
        'txtUnvan2
        '
        Me.txtUnvan2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUnvan2.Location = New System.Drawing.Point(4, 58)
        Me.txtUnvan2.MaxLength = 50
        Me.txtUnvan2.Name = "txtUnvan2"
        Me.txtUnvan2.Size = New System.Drawing.Size(211, 19)
        Me.txtUnvan2.TabIndex = 8
        '
        'txtUnvan1
        '
        Me.txtUnvan1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUnvan1.Location = New System.Drawing.Point(4, 36)
        Me.txtUnvan1.MaxLength = 30
        Me.txtUnvan1.Name = "txtUnvan1"
        Me.txtUnvan1.Size = New System.Drawing.Size(211, 19)
        Me.txtUnvan1.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 16)
        Me.Label2.Text = "Ünvan"
        '
        'txtKod
        '
        Me.txtKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod.Location = New System.Drawing.Point(61, 2)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.Size = New System.Drawing.Size(153, 19)
        Me.txtKod.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.Text = "Cari Kod"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtIl)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.txtIlce)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.txtSokak)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.txtCadde)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(223, 181)
        Me.TabPage2.Text = "Adr(1)"
        '
        'txtIl
        '
        Me.txtIl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIl.Location = New System.Drawing.Point(3, 135)
        Me.txtIl.MaxLength = 15
        Me.txtIl.Name = "txtIl"
        Me.txtIl.Size = New System.Drawing.Size(216, 19)
        Me.txtIl.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(4, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 16)
        Me.Label8.Text = "İl"
        '
        'txtIlce
        '
        Me.txtIlce.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIlce.Location = New System.Drawing.Point(3, 96)
        Me.txtIlce.MaxLength = 15
        Me.txtIlce.Name = "txtIlce"
        Me.txtIlce.Size = New System.Drawing.Size(216, 19)
        Me.txtIlce.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(4, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 16)
        Me.Label7.Text = "İlçe"
        '
        'txtSokak
        '
        Me.txtSokak.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSokak.Location = New System.Drawing.Point(3, 57)
        Me.txtSokak.MaxLength = 50
        Me.txtSokak.Name = "txtSokak"
        Me.txtSokak.Size = New System.Drawing.Size(216, 19)
        Me.txtSokak.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 16)
        Me.Label6.Text = "Sokak"
        '
        'txtCadde
        '
        Me.txtCadde.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCadde.Location = New System.Drawing.Point(3, 17)
        Me.txtCadde.MaxLength = 50
        Me.txtCadde.Name = "txtCadde"
        Me.txtCadde.Size = New System.Drawing.Size(216, 19)
        Me.txtCadde.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 16)
        Me.Label5.Text = "Cadde"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtOzel_Not)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.txtTel_Faxno)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.txtTel_No2)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.txtTel_No1)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.txtTel_Bolge_Kodu)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(223, 181)
        Me.TabPage3.Text = "Adr(2)"
        '
        'txtOzel_Not
        '
        Me.txtOzel_Not.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtOzel_Not.Location = New System.Drawing.Point(3, 119)
        Me.txtOzel_Not.MaxLength = 50
        Me.txtOzel_Not.Name = "txtOzel_Not"
        Me.txtOzel_Not.Size = New System.Drawing.Size(216, 19)
        Me.txtOzel_Not.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(4, 104)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(54, 16)
        Me.Label13.Text = "Özel Not"
        '
        'txtTel_Faxno
        '
        Me.txtTel_Faxno.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTel_Faxno.Location = New System.Drawing.Point(63, 79)
        Me.txtTel_Faxno.MaxLength = 10
        Me.txtTel_Faxno.Name = "txtTel_Faxno"
        Me.txtTel_Faxno.Size = New System.Drawing.Size(153, 19)
        Me.txtTel_Faxno.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(4, 82)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 16)
        Me.Label12.Text = "Faks"
        '
        'txtTel_No2
        '
        Me.txtTel_No2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTel_No2.Location = New System.Drawing.Point(63, 54)
        Me.txtTel_No2.MaxLength = 10
        Me.txtTel_No2.Name = "txtTel_No2"
        Me.txtTel_No2.Size = New System.Drawing.Size(153, 19)
        Me.txtTel_No2.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(4, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 16)
        Me.Label11.Text = "Tel 2"
        '
        'txtTel_No1
        '
        Me.txtTel_No1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTel_No1.Location = New System.Drawing.Point(63, 29)
        Me.txtTel_No1.MaxLength = 10
        Me.txtTel_No1.Name = "txtTel_No1"
        Me.txtTel_No1.Size = New System.Drawing.Size(153, 19)
        Me.txtTel_No1.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(4, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 16)
        Me.Label10.Text = "Tel 1"
        '
        'txtTel_Bolge_Kodu
        '
        Me.txtTel_Bolge_Kodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTel_Bolge_Kodu.Location = New System.Drawing.Point(114, 3)
        Me.txtTel_Bolge_Kodu.MaxLength = 5
        Me.txtTel_Bolge_Kodu.Name = "txtTel_Bolge_Kodu"
        Me.txtTel_Bolge_Kodu.Size = New System.Drawing.Size(104, 19)
        Me.txtTel_Bolge_Kodu.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(4, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 16)
        Me.Label9.Text = "Tel Bölge Kodu"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtYetkili_CepNo)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.txtYetkili_Soyisim)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.txtYetkili_Isim)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(223, 181)
        Me.TabPage4.Text = "Diğer"
        '
        'txtYetkili_CepNo
        '
        Me.txtYetkili_CepNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYetkili_CepNo.Location = New System.Drawing.Point(4, 94)
        Me.txtYetkili_CepNo.MaxLength = 17
        Me.txtYetkili_CepNo.Name = "txtYetkili_CepNo"
        Me.txtYetkili_CepNo.Size = New System.Drawing.Size(153, 19)
        Me.txtYetkili_CepNo.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(5, 78)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 16)
        Me.Label15.Text = "Cep Tel"
        '
        'txtYetkili_Soyisim
        '
        Me.txtYetkili_Soyisim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYetkili_Soyisim.Location = New System.Drawing.Point(4, 54)
        Me.txtYetkili_Soyisim.MaxLength = 30
        Me.txtYetkili_Soyisim.Name = "txtYetkili_Soyisim"
        Me.txtYetkili_Soyisim.Size = New System.Drawing.Size(213, 19)
        Me.txtYetkili_Soyisim.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(4, 39)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 16)
        Me.Label14.Text = "Yetkili Soyisim"
        '
        'txtYetkili_Isim
        '
        Me.txtYetkili_Isim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYetkili_Isim.Location = New System.Drawing.Point(4, 16)
        Me.txtYetkili_Isim.MaxLength = 30
        Me.txtYetkili_Isim.Name = "txtYetkili_Isim"
        Me.txtYetkili_Isim.Size = New System.Drawing.Size(213, 19)
        Me.txtYetkili_Isim.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(3, 2)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(132, 16)
        Me.Label16.Text = "Yetkili İsim"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(6, 216)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'frmCariHesapItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariHesapItem"
        Me.Text = "Cari Hesap Kartı"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
