Partial Class frmMainMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdShortcut1 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut4 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut3 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut2 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut5 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut6 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut7 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut8 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut9 As System.Windows.Forms.Button
    Friend WithEvents lblDemo2 As System.Windows.Forms.Label
    Friend WithEvents lblDemo As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnGuncelle As solviza.prbbutton
    Friend WithEvents btnProgramHakkinda As solviza.prbbutton
    Friend WithEvents btnIsSonu As solviza.prbbutton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnMasraf As solviza.prbbutton
    Friend WithEvents btnSayim As solviza.prbbutton
    Friend WithEvents btnBaglantiyiTestEt As solviza.prbbutton
    Friend WithEvents btnCariIslemler As solviza.prbbutton
    Friend WithEvents btnSayfa1 As solviza.prbbutton
    Friend WithEvents btnSayfa2 As solviza.prbbutton
    Friend WithEvents btnYerelAyarlar As solviza.prbbutton
    Friend WithEvents btnAyarlar As solviza.prbbutton
    Friend WithEvents btnAraclar As solviza.prbbutton
    Friend WithEvents btnAmbarFisleri As solviza.prbbutton
    Friend WithEvents lblDownServerTumKart As System.Windows.Forms.Label
    Friend WithEvents btnUretimFisleri As solviza.prbbutton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainMenu))
		Me.lblVersion = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.lblWait = New System.Windows.Forms.Label()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.cmdShortcut9 = New System.Windows.Forms.Button()
		Me.cmdShortcut8 = New System.Windows.Forms.Button()
		Me.cmdShortcut7 = New System.Windows.Forms.Button()
		Me.cmdShortcut6 = New System.Windows.Forms.Button()
		Me.cmdShortcut5 = New System.Windows.Forms.Button()
		Me.cmdShortcut2 = New System.Windows.Forms.Button()
		Me.cmdShortcut3 = New System.Windows.Forms.Button()
		Me.cmdShortcut4 = New System.Windows.Forms.Button()
		Me.cmdShortcut1 = New System.Windows.Forms.Button()
		Me.lblDemo2 = New System.Windows.Forms.Label()
		Me.lblDemo = New System.Windows.Forms.Label()
		Me.Timer1 = New System.Windows.Forms.Timer()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.btnUretimFisleri = New solviza.prbbutton()
		Me.btnAyarlar = New solviza.prbbutton()
		Me.btnYerelAyarlar = New solviza.prbbutton()
		Me.btnGuncelle = New solviza.prbbutton()
		Me.btnProgramHakkinda = New solviza.prbbutton()
		Me.btnIsSonu = New solviza.prbbutton()
		Me.Panel3 = New System.Windows.Forms.Panel()
		Me.btnAraclar = New solviza.prbbutton()
		Me.btnAmbarFisleri = New solviza.prbbutton()
		Me.btnMasraf = New solviza.prbbutton()
		Me.btnSayim = New solviza.prbbutton()
		Me.btnBaglantiyiTestEt = New solviza.prbbutton()
		Me.btnCariIslemler = New solviza.prbbutton()
		Me.btnSayfa1 = New solviza.prbbutton()
		Me.btnSayfa2 = New solviza.prbbutton()
		Me.lblDownServerTumKart = New System.Windows.Forms.Label()
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblVersion
		'
		Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblVersion.ForeColor = System.Drawing.Color.Gray
		Me.lblVersion.Location = New System.Drawing.Point(16, 240)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(204, 16)
		Me.lblVersion.Text = "Ver :"
		'
		'Label10
		'
		Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Label10.Location = New System.Drawing.Point(16, 256)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(204, 16)
		Me.Label10.Text = "www.vendor.example"
		'
		'lblWait
		'
		Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
		Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblWait.Location = New System.Drawing.Point(4, 244)
		Me.lblWait.Name = "lblWait"
		Me.lblWait.Size = New System.Drawing.Size(102, 20)
		Me.lblWait.Text = "Lütfen bekleyiniz.."
		Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblWait.Visible = False
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.White
		Me.Panel1.Controls.Add(Me.cmdShortcut9)
		Me.Panel1.Controls.Add(Me.cmdShortcut8)
		Me.Panel1.Controls.Add(Me.cmdShortcut7)
		Me.Panel1.Controls.Add(Me.cmdShortcut6)
		Me.Panel1.Controls.Add(Me.cmdShortcut5)
		Me.Panel1.Controls.Add(Me.cmdShortcut2)
		Me.Panel1.Controls.Add(Me.cmdShortcut3)
		Me.Panel1.Controls.Add(Me.cmdShortcut4)
		Me.Panel1.Controls.Add(Me.cmdShortcut1)
		Me.Panel1.Location = New System.Drawing.Point(12, 4)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(204, 24)
		'
		'cmdShortcut9
		'
		Me.cmdShortcut9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut9.Location = New System.Drawing.Point(179, 2)
		Me.cmdShortcut9.Name = "cmdShortcut9"
		Me.cmdShortcut9.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut9.TabIndex = 0
		Me.cmdShortcut9.Text = "9"
		'
		'cmdShortcut8
		'
		Me.cmdShortcut8.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut8.Location = New System.Drawing.Point(157, 2)
		Me.cmdShortcut8.Name = "cmdShortcut8"
		Me.cmdShortcut8.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut8.TabIndex = 1
		Me.cmdShortcut8.Text = "8"
		'
		'cmdShortcut7
		'
		Me.cmdShortcut7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut7.Location = New System.Drawing.Point(135, 2)
		Me.cmdShortcut7.Name = "cmdShortcut7"
		Me.cmdShortcut7.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut7.TabIndex = 2
		Me.cmdShortcut7.Text = "7"
		'
		'cmdShortcut6
		'
		Me.cmdShortcut6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut6.Location = New System.Drawing.Point(113, 2)
		Me.cmdShortcut6.Name = "cmdShortcut6"
		Me.cmdShortcut6.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut6.TabIndex = 3
		Me.cmdShortcut6.Text = "6"
		'
		'cmdShortcut5
		'
		Me.cmdShortcut5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut5.Location = New System.Drawing.Point(91, 2)
		Me.cmdShortcut5.Name = "cmdShortcut5"
		Me.cmdShortcut5.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut5.TabIndex = 4
		Me.cmdShortcut5.Text = "5"
		'
		'cmdShortcut2
		'
		Me.cmdShortcut2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut2.Location = New System.Drawing.Point(25, 2)
		Me.cmdShortcut2.Name = "cmdShortcut2"
		Me.cmdShortcut2.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut2.TabIndex = 5
		Me.cmdShortcut2.Text = "2"
		'
		'cmdShortcut3
		'
		Me.cmdShortcut3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut3.Location = New System.Drawing.Point(47, 2)
		Me.cmdShortcut3.Name = "cmdShortcut3"
		Me.cmdShortcut3.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut3.TabIndex = 6
		Me.cmdShortcut3.Text = "3"
		'
		'cmdShortcut4
		'
		Me.cmdShortcut4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut4.Location = New System.Drawing.Point(69, 2)
		Me.cmdShortcut4.Name = "cmdShortcut4"
		Me.cmdShortcut4.Size = New System.Drawing.Size(20, 20)
		Me.cmdShortcut4.TabIndex = 7
		Me.cmdShortcut4.Text = "4"
		'
		'cmdShortcut1
		'
		Me.cmdShortcut1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.cmdShortcut1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
		Me.cmdShortcut1.ForeColor = System.Drawing.Color.Black
		Me.cmdShortcut1.Location = New System.Drawing.Point(4, 2)
		Me.cmdShortcut1.Name = "cmdShortcut1"
		Me.cmdShortcut1.Size = New System.Drawing.Size(19, 20)
		Me.cmdShortcut1.TabIndex = 8
		Me.cmdShortcut1.Text = "1"
		'
		'lblDemo2
		'
		Me.lblDemo2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
		Me.lblDemo2.Location = New System.Drawing.Point(57, 220)
		Me.lblDemo2.Name = "lblDemo2"
		Me.lblDemo2.Size = New System.Drawing.Size(115, 16)
		Me.lblDemo2.Text = "Lütfen kayıt olun."
		Me.lblDemo2.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblDemo2.Visible = False
		'
		'lblDemo
		'
		Me.lblDemo.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
		Me.lblDemo.Location = New System.Drawing.Point(57, 196)
		Me.lblDemo.Name = "lblDemo"
		Me.lblDemo.Size = New System.Drawing.Size(115, 24)
		Me.lblDemo.Text = "DEMO"
		Me.lblDemo.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblDemo.Visible = False
		'
		'Timer1
		'
		Me.Timer1.Interval = 1000
		'
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.Color.White
		Me.Panel2.Controls.Add(Me.btnUretimFisleri)
		Me.Panel2.Controls.Add(Me.btnAyarlar)
		Me.Panel2.Controls.Add(Me.btnYerelAyarlar)
		Me.Panel2.Controls.Add(Me.btnGuncelle)
		Me.Panel2.Controls.Add(Me.btnProgramHakkinda)
		Me.Panel2.Controls.Add(Me.btnIsSonu)
		Me.Panel2.Location = New System.Drawing.Point(12, 32)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(204, 141)
		'
		'btnUretimFisleri
		'
		Me.btnUretimFisleri.ActResim = CType(resources.GetObject("btnUretimFisleri.ActResim"), System.Drawing.Image)
		Me.btnUretimFisleri.Caption = "Üretim Fişleri"
		Me.btnUretimFisleri.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnUretimFisleri.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnUretimFisleri.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnUretimFisleri.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnUretimFisleri.Location = New System.Drawing.Point(134, 3)
		Me.btnUretimFisleri.Name = "btnUretimFisleri"
		Me.btnUretimFisleri.Size = New System.Drawing.Size(56, 65)
		Me.btnUretimFisleri.TabIndex = 84
		'
		'btnAyarlar
		'
		Me.btnAyarlar.ActResim = CType(resources.GetObject("btnAyarlar.ActResim"), System.Drawing.Image)
		Me.btnAyarlar.Caption = "Ayarlar"
		Me.btnAyarlar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnAyarlar.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnAyarlar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnAyarlar.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnAyarlar.Location = New System.Drawing.Point(3, 73)
		Me.btnAyarlar.Name = "btnAyarlar"
		Me.btnAyarlar.Size = New System.Drawing.Size(56, 65)
		Me.btnAyarlar.TabIndex = 83
		'
		'btnYerelAyarlar
		'
		Me.btnYerelAyarlar.ActResim = CType(resources.GetObject("btnYerelAyarlar.ActResim"), System.Drawing.Image)
		Me.btnYerelAyarlar.Caption = "Paramatre"
		Me.btnYerelAyarlar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnYerelAyarlar.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnYerelAyarlar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnYerelAyarlar.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnYerelAyarlar.Location = New System.Drawing.Point(3, 3)
		Me.btnYerelAyarlar.Name = "btnYerelAyarlar"
		Me.btnYerelAyarlar.Size = New System.Drawing.Size(56, 65)
		Me.btnYerelAyarlar.TabIndex = 82
		'
		'btnGuncelle
		'
		Me.btnGuncelle.ActResim = CType(resources.GetObject("btnGuncelle.ActResim"), System.Drawing.Image)
		Me.btnGuncelle.Caption = "Güncelle"
		Me.btnGuncelle.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnGuncelle.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnGuncelle.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnGuncelle.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnGuncelle.Location = New System.Drawing.Point(72, 0)
		Me.btnGuncelle.Name = "btnGuncelle"
		Me.btnGuncelle.Size = New System.Drawing.Size(56, 65)
		Me.btnGuncelle.TabIndex = 81
		'
		'btnProgramHakkinda
		'
		Me.btnProgramHakkinda.ActResim = CType(resources.GetObject("btnProgramHakkinda.ActResim"), System.Drawing.Image)
		Me.btnProgramHakkinda.Caption = "Hakkında"
		Me.btnProgramHakkinda.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnProgramHakkinda.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnProgramHakkinda.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnProgramHakkinda.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnProgramHakkinda.Location = New System.Drawing.Point(72, 73)
		Me.btnProgramHakkinda.Name = "btnProgramHakkinda"
		Me.btnProgramHakkinda.Size = New System.Drawing.Size(56, 65)
		Me.btnProgramHakkinda.TabIndex = 78
		'
		'btnIsSonu
		'
		Me.btnIsSonu.ActResim = CType(resources.GetObject("btnIsSonu.ActResim"), System.Drawing.Image)
		Me.btnIsSonu.Caption = "İş Sonu"
		Me.btnIsSonu.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnIsSonu.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnIsSonu.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnIsSonu.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnIsSonu.Location = New System.Drawing.Point(135, 73)
		Me.btnIsSonu.Name = "btnIsSonu"
		Me.btnIsSonu.Size = New System.Drawing.Size(56, 65)
		Me.btnIsSonu.TabIndex = 77
		'
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.Color.White
		Me.Panel3.Controls.Add(Me.btnAraclar)
		Me.Panel3.Controls.Add(Me.btnAmbarFisleri)
		Me.Panel3.Controls.Add(Me.btnMasraf)
		Me.Panel3.Controls.Add(Me.btnSayim)
		Me.Panel3.Controls.Add(Me.btnBaglantiyiTestEt)
		Me.Panel3.Controls.Add(Me.btnCariIslemler)
		Me.Panel3.Location = New System.Drawing.Point(12, 29)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(204, 141)
		'
		'btnAraclar
		'
		Me.btnAraclar.ActResim = CType(resources.GetObject("btnAraclar.ActResim"), System.Drawing.Image)
		Me.btnAraclar.Caption = "Araçlar"
		Me.btnAraclar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnAraclar.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnAraclar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnAraclar.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnAraclar.Location = New System.Drawing.Point(138, 5)
		Me.btnAraclar.Name = "btnAraclar"
		Me.btnAraclar.Size = New System.Drawing.Size(56, 65)
		Me.btnAraclar.TabIndex = 82
		'
		'btnAmbarFisleri
		'
		Me.btnAmbarFisleri.ActResim = CType(resources.GetObject("btnAmbarFisleri.ActResim"), System.Drawing.Image)
		Me.btnAmbarFisleri.Caption = "Ambar Fişleri"
		Me.btnAmbarFisleri.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnAmbarFisleri.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnAmbarFisleri.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnAmbarFisleri.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnAmbarFisleri.Location = New System.Drawing.Point(72, 3)
		Me.btnAmbarFisleri.Name = "btnAmbarFisleri"
		Me.btnAmbarFisleri.Size = New System.Drawing.Size(56, 65)
		Me.btnAmbarFisleri.TabIndex = 81
		'
		'btnMasraf
		'
		Me.btnMasraf.ActResim = CType(resources.GetObject("btnMasraf.ActResim"), System.Drawing.Image)
		Me.btnMasraf.Caption = "Masraf"
		Me.btnMasraf.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnMasraf.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnMasraf.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnMasraf.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnMasraf.Location = New System.Drawing.Point(4, 73)
		Me.btnMasraf.Name = "btnMasraf"
		Me.btnMasraf.Size = New System.Drawing.Size(56, 65)
		Me.btnMasraf.TabIndex = 53
		'
		'btnSayim
		'
		Me.btnSayim.ActResim = CType(resources.GetObject("btnSayim.ActResim"), System.Drawing.Image)
		Me.btnSayim.Caption = "Sayım"
		Me.btnSayim.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnSayim.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnSayim.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnSayim.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnSayim.Location = New System.Drawing.Point(72, 73)
		Me.btnSayim.Name = "btnSayim"
		Me.btnSayim.Size = New System.Drawing.Size(56, 65)
		Me.btnSayim.TabIndex = 51
		'
		'btnBaglantiyiTestEt
		'
		Me.btnBaglantiyiTestEt.ActResim = CType(resources.GetObject("btnBaglantiyiTestEt.ActResim"), System.Drawing.Image)
		Me.btnBaglantiyiTestEt.Caption = "Bağ.Test Et"
		Me.btnBaglantiyiTestEt.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnBaglantiyiTestEt.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnBaglantiyiTestEt.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnBaglantiyiTestEt.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnBaglantiyiTestEt.Location = New System.Drawing.Point(137, 73)
		Me.btnBaglantiyiTestEt.Name = "btnBaglantiyiTestEt"
		Me.btnBaglantiyiTestEt.Size = New System.Drawing.Size(56, 65)
		Me.btnBaglantiyiTestEt.TabIndex = 49
		'
		'btnCariIslemler
		'
		Me.btnCariIslemler.ActResim = CType(resources.GetObject("btnCariIslemler.ActResim"), System.Drawing.Image)
		Me.btnCariIslemler.Caption = "Cari İşlemler"
		Me.btnCariIslemler.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnCariIslemler.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnCariIslemler.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.btnCariIslemler.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnCariIslemler.Location = New System.Drawing.Point(4, 5)
		Me.btnCariIslemler.Name = "btnCariIslemler"
		Me.btnCariIslemler.Size = New System.Drawing.Size(56, 62)
		Me.btnCariIslemler.TabIndex = 48
		'
		'btnSayfa1
		'
		Me.btnSayfa1.ActResim = CType(resources.GetObject("btnSayfa1.ActResim"), System.Drawing.Image)
		Me.btnSayfa1.Caption = ""
		Me.btnSayfa1.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnSayfa1.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnSayfa1.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.btnSayfa1.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnSayfa1.Location = New System.Drawing.Point(12, 176)
		Me.btnSayfa1.Name = "btnSayfa1"
		Me.btnSayfa1.Size = New System.Drawing.Size(56, 65)
		Me.btnSayfa1.TabIndex = 49
		'
		'btnSayfa2
		'
		Me.btnSayfa2.ActResim = CType(resources.GetObject("btnSayfa2.ActResim"), System.Drawing.Image)
		Me.btnSayfa2.Caption = ""
		Me.btnSayfa2.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
		Me.btnSayfa2.CaptionBackColor = System.Drawing.Color.Transparent
		Me.btnSayfa2.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
		Me.btnSayfa2.CaptionForeColor = System.Drawing.Color.Navy
		Me.btnSayfa2.Location = New System.Drawing.Point(160, 176)
		Me.btnSayfa2.Name = "btnSayfa2"
		Me.btnSayfa2.Size = New System.Drawing.Size(56, 65)
		Me.btnSayfa2.TabIndex = 50
		'
		'lblDownServerTumKart
		'
		Me.lblDownServerTumKart.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
		Me.lblDownServerTumKart.ForeColor = System.Drawing.Color.Red
		Me.lblDownServerTumKart.Location = New System.Drawing.Point(70, 176)
		Me.lblDownServerTumKart.Name = "lblDownServerTumKart"
		Me.lblDownServerTumKart.Size = New System.Drawing.Size(90, 44)
		Me.lblDownServerTumKart.Text = "Tüm kartları indirme işlemi yarıda kalmış!"
		Me.lblDownServerTumKart.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblDownServerTumKart.Visible = False
		'
		'frmMainMenu
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(619, 275)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblDownServerTumKart)
		Me.Controls.Add(Me.btnSayfa2)
		Me.Controls.Add(Me.btnSayfa1)
		Me.Controls.Add(Me.Panel3)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.lblDemo2)
		Me.Controls.Add(Me.lblDemo)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.lblWait)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMainMenu"
		Me.Text = "PelleTor™ Mikro Power"
		Me.Panel1.ResumeLayout(False)
		Me.Panel2.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
