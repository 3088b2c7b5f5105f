Option Strict Off
Option Explicit On

Partial Class frmTahsilatMakbuzuItem
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblProjeKodu As System.Windows.Forms.Label
    Friend WithEvents txtAciklama As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMeblag As System.Windows.Forms.TextBox
    Friend WithEvents lblSorMerkezKodu As System.Windows.Forms.Label
    Friend WithEvents lblCinsi As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBorcluIsmi As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBankaNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSahibi As System.Windows.Forms.ComboBox
    Friend WithEvents dtpTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSahibi As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtBankaAdi As System.Windows.Forms.TextBox
    Friend WithEvents txtSubeAdi As System.Windows.Forms.TextBox
    Friend WithEvents txtHesapNo As System.Windows.Forms.TextBox
    Friend WithEvents txtCekNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdProjeKodu As System.Windows.Forms.Button
    Friend WithEvents cmdSorMerk As System.Windows.Forms.Button
    Friend WithEvents cmdMeblag As System.Windows.Forms.Button
    Friend WithEvents cmdTamam As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents txtRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSubeAdi As System.Windows.Forms.Label
    Friend WithEvents lblBankaAdi As System.Windows.Forms.Label
    Friend WithEvents lblHesapNo As System.Windows.Forms.Label
    Friend WithEvents lblCekNo As System.Windows.Forms.Label
    Friend WithEvents txtBorcluTel As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboKasa As System.Windows.Forms.ComboBox
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlFisTahsilat As System.Windows.Forms.Panel
    Friend WithEvents lblDovizKodu As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTutar As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.dtpTarih = New System.Windows.Forms.DateTimePicker
        Me.pnlFisTahsilat = New System.Windows.Forms.Panel
        Me.lblDovizKodu = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblTutar = New System.Windows.Forms.Label
        Me.cboKasa = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtRefNo = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdProjeKodu = New System.Windows.Forms.Button
        Me.lblProjeKodu = New System.Windows.Forms.Label
        Me.cmdSorMerk = New System.Windows.Forms.Button
        Me.txtAciklama = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMeblag = New System.Windows.Forms.TextBox
        Me.cmdMeblag = New System.Windows.Forms.Button
        Me.lblSorMerkezKodu = New System.Windows.Forms.Label
        Me.lblCinsi = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txtBorcluTel = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCekNo = New System.Windows.Forms.TextBox
        Me.lblCekNo = New System.Windows.Forms.Label
        Me.txtHesapNo = New System.Windows.Forms.TextBox
        Me.lblHesapNo = New System.Windows.Forms.Label
        Me.txtSubeAdi = New System.Windows.Forms.TextBox
        Me.lblSubeAdi = New System.Windows.Forms.Label
        Me.txtBankaAdi = New System.Windows.Forms.TextBox
        Me.lblBankaAdi = New System.Windows.Forms.Label
        Me.txtBorcluIsmi = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtBankaNo = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboSahibi = New System.Windows.Forms.ComboBox
        Me.lblSahibi = New System.Windows.Forms.Label
        Me.cmdTamam = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlFisTahsilat.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(232, 222)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dtpTarih)
        Me.TabPage1.Controls.Add(Me.pnlFisTahsilat)
        Me.TabPage1.Controls.Add(Me.cboKasa)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtRefNo)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.cmdProjeKodu)
        Me.TabPage1.Controls.Add(Me.lblProjeKodu)
        Me.TabPage1.Controls.Add(Me.cmdSorMerk)
        Me.TabPage1.Controls.Add(Me.txtAciklama)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtMeblag)
        Me.TabPage1.Controls.Add(Me.cmdMeblag)
        Me.TabPage1.Controls.Add(Me.lblSorMerkezKodu)
        Me.TabPage1.Controls.Add(Me.lblCinsi)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(224, 193)
        Me.TabPage1.Text = "Sayfa 1"
        '
        'dtpTarih
        '
        Me.dtpTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtpTarih.Location = New System.Drawing.Point(72, 172)
        Me.dtpTarih.Name = "dtpTarih"
        Me.dtpTarih.Size = New System.Drawing.Size(132, 20)
        Me.dtpTarih.TabIndex = 29
        '
        'pnlFisTahsilat
        '
        Me.pnlFisTahsilat.Controls.Add(Me.lblDovizKodu)
        Me.pnlFisTahsilat.Controls.Add(Me.Label8)
        Me.pnlFisTahsilat.Controls.Add(Me.lblTutar)
        Me.pnlFisTahsilat.Location = New System.Drawing.Point(5, 86)
        Me.pnlFisTahsilat.Name = "pnlFisTahsilat"
        Me.pnlFisTahsilat.Size = New System.Drawing.Size(213, 22)
        Me.pnlFisTahsilat.Visible = False
        '
        'lblDovizKodu
        '
        Me.lblDovizKodu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDovizKodu.Location = New System.Drawing.Point(164, 6)
        Me.lblDovizKodu.Name = "lblDovizKodu"
        Me.lblDovizKodu.Size = New System.Drawing.Size(38, 18)
        Me.lblDovizKodu.Text = "[DC]"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(3, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 18)
        Me.Label8.Text = "Kalan"
        '
        'lblTutar
        '
        Me.lblTutar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTutar.Location = New System.Drawing.Point(67, 6)
        Me.lblTutar.Name = "lblTutar"
        Me.lblTutar.Size = New System.Drawing.Size(85, 18)
        Me.lblTutar.Text = "[Tutar]"
        '
        'cboKasa
        '
        Me.cboKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKasa.Location = New System.Drawing.Point(73, 2)
        Me.cboKasa.Name = "cboKasa"
        Me.cboKasa.Size = New System.Drawing.Size(148, 19)
        Me.cboKasa.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(4, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 16)
        Me.Label6.Text = "Kasa"
        '
        'txtRefNo
        '
        Me.txtRefNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRefNo.Location = New System.Drawing.Point(73, 44)
        Me.txtRefNo.Name = "txtRefNo"
        Me.txtRefNo.Size = New System.Drawing.Size(145, 19)
        Me.txtRefNo.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(4, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 16)
        Me.Label11.Text = "Referans"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(4, 176)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 16)
        Me.Label7.Text = "Vade"
        '
        'cmdProjeKodu
        '
        Me.cmdProjeKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdProjeKodu.Location = New System.Drawing.Point(4, 152)
        Me.cmdProjeKodu.Name = "cmdProjeKodu"
        Me.cmdProjeKodu.Size = New System.Drawing.Size(66, 20)
        Me.cmdProjeKodu.TabIndex = 9
        Me.cmdProjeKodu.Text = "Prj. Kodu"
        '
        'lblProjeKodu
        '
        Me.lblProjeKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblProjeKodu.Location = New System.Drawing.Point(73, 154)
        Me.lblProjeKodu.Name = "lblProjeKodu"
        Me.lblProjeKodu.Size = New System.Drawing.Size(147, 17)
        '
        'cmdSorMerk
        '
        Me.cmdSorMerk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSorMerk.Location = New System.Drawing.Point(4, 133)
        Me.cmdSorMerk.Name = "cmdSorMerk"
        Me.cmdSorMerk.Size = New System.Drawing.Size(66, 20)
        Me.cmdSorMerk.TabIndex = 11
        Me.cmdSorMerk.Text = "Sor. M."
        '
        'txtAciklama
        '
        Me.txtAciklama.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAciklama.Location = New System.Drawing.Point(73, 110)
        Me.txtAciklama.Name = "txtAciklama"
        Me.txtAciklama.Size = New System.Drawing.Size(145, 19)
        Me.txtAciklama.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(4, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 16)
        Me.Label3.Text = "Açıklama"
        '
        'txtMeblag
        '
        Me.txtMeblag.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMeblag.Location = New System.Drawing.Point(73, 66)
        Me.txtMeblag.Name = "txtMeblag"
        Me.txtMeblag.Size = New System.Drawing.Size(83, 19)
        Me.txtMeblag.TabIndex = 14
        Me.txtMeblag.Text = "0"
        '
        'cmdMeblag
        '
        Me.cmdMeblag.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdMeblag.Location = New System.Drawing.Point(4, 66)
        Me.cmdMeblag.Name = "cmdMeblag"
        Me.cmdMeblag.Size = New System.Drawing.Size(66, 20)
        Me.cmdMeblag.TabIndex = 15
        Me.cmdMeblag.Text = "Meblağ"
        '
        'lblSorMerkezKodu
        '
        Me.lblSorMerkezKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSorMerkezKodu.Location = New System.Drawing.Point(73, 133)
        Me.lblSorMerkezKodu.Name = "lblSorMerkezKodu"
        Me.lblSorMerkezKodu.Size = New System.Drawing.Size(139, 17)
        '
        'lblCinsi
        '
        Me.lblCinsi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCinsi.Location = New System.Drawing.Point(73, 25)
        Me.lblCinsi.Name = "lblCinsi"
        Me.lblCinsi.Size = New System.Drawing.Size(139, 17)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(4, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 16)
        Me.Label1.Text = "Cinsi"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtBorcluTel)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtCekNo)
        Me.TabPage2.Controls.Add(Me.lblCekNo)
        Me.TabPage2.Controls.Add(Me.txtHesapNo)
        Me.TabPage2.Controls.Add(Me.lblHesapNo)
        Me.TabPage2.Controls.Add(Me.txtSubeAdi)
        Me.TabPage2.Controls.Add(Me.lblSubeAdi)
        Me.TabPage2.Controls.Add(Me.txtBankaAdi)
        Me.TabPage2.Controls.Add(Me.lblBankaAdi)
        Me.TabPage2.Controls.Add(Me.txtBorcluIsmi)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txtBankaNo)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.cboSahibi)
        Me.TabPage2.Controls.Add(Me.lblSahibi)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(224, 196)
        Me.TabPage2.Text = "Sayfa 2"
        '
        'txtBorcluTel
        '
        Me.txtBorcluTel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBorcluTel.Location = New System.Drawing.Point(70, 73)
        Me.txtBorcluTel.Name = "txtBorcluTel"
        Me.txtBorcluTel.Size = New System.Drawing.Size(150, 19)
        Me.txtBorcluTel.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(4, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 18)
        Me.Label5.Text = "Borçlu Tel"
        '
        'txtCekNo
        '
        Me.txtCekNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCekNo.Location = New System.Drawing.Point(70, 165)
        Me.txtCekNo.Name = "txtCekNo"
        Me.txtCekNo.Size = New System.Drawing.Size(150, 19)
        Me.txtCekNo.TabIndex = 2
        '
        'lblCekNo
        '
        Me.lblCekNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCekNo.Location = New System.Drawing.Point(4, 172)
        Me.lblCekNo.Name = "lblCekNo"
        Me.lblCekNo.Size = New System.Drawing.Size(64, 18)
        Me.lblCekNo.Text = "Çek No"
        '
        'txtHesapNo
        '
        Me.txtHesapNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtHesapNo.Location = New System.Drawing.Point(70, 142)
        Me.txtHesapNo.Name = "txtHesapNo"
        Me.txtHesapNo.Size = New System.Drawing.Size(150, 19)
        Me.txtHesapNo.TabIndex = 4
        '
        'lblHesapNo
        '
        Me.lblHesapNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHesapNo.Location = New System.Drawing.Point(4, 148)
        Me.lblHesapNo.Name = "lblHesapNo"
        Me.lblHesapNo.Size = New System.Drawing.Size(64, 18)
        Me.lblHesapNo.Text = "Hesap No"
        '
        'txtSubeAdi
        '
        Me.txtSubeAdi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubeAdi.Location = New System.Drawing.Point(70, 119)
        Me.txtSubeAdi.Name = "txtSubeAdi"
        Me.txtSubeAdi.Size = New System.Drawing.Size(150, 19)
        Me.txtSubeAdi.TabIndex = 6
        '
        'lblSubeAdi
        '
        Me.lblSubeAdi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSubeAdi.Location = New System.Drawing.Point(4, 126)
        Me.lblSubeAdi.Name = "lblSubeAdi"
        Me.lblSubeAdi.Size = New System.Drawing.Size(64, 18)
        Me.lblSubeAdi.Text = "Şube Adı"
        '
        'txtBankaAdi
        '
        Me.txtBankaAdi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBankaAdi.Location = New System.Drawing.Point(70, 96)
        Me.txtBankaAdi.Name = "txtBankaAdi"
        Me.txtBankaAdi.Size = New System.Drawing.Size(150, 19)
        Me.txtBankaAdi.TabIndex = 8
        '
        'lblBankaAdi
        '
        Me.lblBankaAdi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblBankaAdi.Location = New System.Drawing.Point(4, 102)
        Me.lblBankaAdi.Name = "lblBankaAdi"
        Me.lblBankaAdi.Size = New System.Drawing.Size(64, 18)
        Me.lblBankaAdi.Text = "Banka Adı"
        '
        'txtBorcluIsmi
        '
        Me.txtBorcluIsmi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBorcluIsmi.Location = New System.Drawing.Point(70, 50)
        Me.txtBorcluIsmi.Name = "txtBorcluIsmi"
        Me.txtBorcluIsmi.Size = New System.Drawing.Size(150, 19)
        Me.txtBorcluIsmi.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(4, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 18)
        Me.Label4.Text = "Borçlu İs."
        '
        'txtBankaNo
        '
        Me.txtBankaNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBankaNo.Location = New System.Drawing.Point(70, 27)
        Me.txtBankaNo.Name = "txtBankaNo"
        Me.txtBankaNo.Size = New System.Drawing.Size(150, 19)
        Me.txtBankaNo.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(4, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 18)
        Me.Label2.Text = "Banka No"
        '
        'cboSahibi
        '
        Me.cboSahibi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSahibi.Items.Add("Kendisi")
        Me.cboSahibi.Items.Add("Müşterisi")
        Me.cboSahibi.Location = New System.Drawing.Point(70, 4)
        Me.cboSahibi.Name = "cboSahibi"
        Me.cboSahibi.Size = New System.Drawing.Size(118, 19)
        Me.cboSahibi.TabIndex = 14
        '
        'lblSahibi
        '
        Me.lblSahibi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSahibi.Location = New System.Drawing.Point(4, 8)
        Me.lblSahibi.Name = "lblSahibi"
        Me.lblSahibi.Size = New System.Drawing.Size(52, 16)
        Me.lblSahibi.Text = "Sahibi"
        '
        'cmdTamam
        '
        Me.cmdTamam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdTamam.Location = New System.Drawing.Point(108, 232)
        Me.cmdTamam.Name = "cmdTamam"
        Me.cmdTamam.Size = New System.Drawing.Size(58, 20)
        Me.cmdTamam.TabIndex = 2
        Me.cmdTamam.Text = "Tamam"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(172, 232)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 20)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(8, 230)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'frmTahsilatMakbuzuItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdTamam)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTahsilatMakbuzuItem"
        Me.Text = "Makbuz Item"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlFisTahsilat.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
