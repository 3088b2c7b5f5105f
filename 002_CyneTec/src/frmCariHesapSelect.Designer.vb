Partial Class frmCariHesapSelect
    Inherits System.Windows.Forms.Form

    'Form kendi temizliđini yapmak için Dispose'u geçersiz kýlar.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    'NOT: Aţađýdaki prosedür Windows Form Tasarýmcýsý için gereklidir
    'Bu prosedür Windows Form Tasarýmcýsý kullanýlarak deđiţtirilebilir.  
    'Kod düzenleyici kullanarak bunu deđiţtirmeyin.
    Friend WithEvents cmdRapor As System.Windows.Forms.Button
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtCariKod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdYeni As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents miYeni As System.Windows.Forms.MenuItem
    Friend WithEvents miDuzelt As System.Windows.Forms.MenuItem
    Friend WithEvents miSec As System.Windows.Forms.MenuItem
    Friend WithEvents miRapor As System.Windows.Forms.MenuItem
    Friend WithEvents miIncele As System.Windows.Forms.MenuItem
    Friend WithEvents miKapat As System.Windows.Forms.MenuItem
    Friend WithEvents lblKrediLimiti As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkCariHesaplariKodaGoreSirala As System.Windows.Forms.CheckBox
    Friend WithEvents btnSiparisler As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBakiye As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRisk1 As System.Windows.Forms.Label
    Friend WithEvents lblRisk2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnlDetay As System.Windows.Forms.Panel
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblIl As System.Windows.Forms.Label
    Friend WithEvents lblIlce As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblKodu As System.Windows.Forms.Label
    Friend WithEvents lblAdi As System.Windows.Forms.Label
    Friend WithEvents chkAcilistaListele As System.Windows.Forms.CheckBox
    Friend WithEvents lblSiparisBakiye As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents optIsim As System.Windows.Forms.RadioButton
    Friend WithEvents optKod As System.Windows.Forms.RadioButton
    Friend WithEvents cmdIncele As System.Windows.Forms.Button
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents miCariDetay As System.Windows.Forms.MenuItem
    'Bu prosedür Windows Form Tasarýmcýsý kullanýlarak deđiţtirilebilir.  
    'Kod düzenleyici kullanarak bunu deđiţtirmeyin.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdRapor = New System.Windows.Forms.Button
        Me.cmdBul = New System.Windows.Forms.Button
        Me.txtCariKod = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdYeni = New System.Windows.Forms.Button
        Me.cmdDuzelt = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlDetay = New System.Windows.Forms.Panel
        Me.lblKrediLimiti = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblSiparisBakiye = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblAdi = New System.Windows.Forms.Label
        Me.lblKodu = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblIlce = New System.Windows.Forms.Label
        Me.lblIl = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblRisk2 = New System.Windows.Forms.Label
        Me.lblRisk1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblBakiye = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkAcilistaListele = New System.Windows.Forms.CheckBox
        Me.optIsim = New System.Windows.Forms.RadioButton
        Me.optKod = New System.Windows.Forms.RadioButton
        Me.cmdIncele = New System.Windows.Forms.Button
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.miYeni = New System.Windows.Forms.MenuItem
        Me.miDuzelt = New System.Windows.Forms.MenuItem
        Me.miSec = New System.Windows.Forms.MenuItem
        Me.miRapor = New System.Windows.Forms.MenuItem
        Me.miIncele = New System.Windows.Forms.MenuItem
        Me.miKapat = New System.Windows.Forms.MenuItem
        Me.miCariDetay = New System.Windows.Forms.MenuItem
        Me.chkCariHesaplariKodaGoreSirala = New System.Windows.Forms.CheckBox
        Me.btnSiparisler = New System.Windows.Forms.Button
        Me.pnlDetay.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdRapor
        '
        Me.cmdRapor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdRapor.Location = New System.Drawing.Point(4, 227)
        Me.cmdRapor.Name = "cmdRapor"
        Me.cmdRapor.Size = New System.Drawing.Size(54, 22)
        Me.cmdRapor.TabIndex = 6
        Me.cmdRapor.Text = "Rapor"
        '
        'cmdBul
        '
        Me.cmdBul.Location = New System.Drawing.Point(187, 23)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(42, 19)
        Me.cmdBul.TabIndex = 7
        Me.cmdBul.Text = "BUL"
        '
        'txtCariKod
        '
        Me.txtCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariKod.Location = New System.Drawing.Point(69, 22)
        Me.txtCariKod.Name = "txtCariKod"
        Me.txtCariKod.Size = New System.Drawing.Size(113, 19)
        Me.txtCariKod.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(69, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.Text = "Cr.Kod /Ünvan 1"
        '
        'cmdYeni
        '
        Me.cmdYeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYeni.Location = New System.Drawing.Point(4, 202)
        Me.cmdYeni.Name = "cmdYeni"
        Me.cmdYeni.Size = New System.Drawing.Size(54, 22)
        Me.cmdYeni.TabIndex = 10
        Me.cmdYeni.Text = "Yeni"
        '
        'cmdDuzelt
        '
        Me.cmdDuzelt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDuzelt.Location = New System.Drawing.Point(60, 202)
        Me.cmdDuzelt.Name = "cmdDuzelt"
        Me.cmdDuzelt.Size = New System.Drawing.Size(56, 22)
        Me.cmdDuzelt.TabIndex = 11
        Me.cmdDuzelt.Text = "Düzelt"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(176, 202)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(59, 22)
        Me.cmdVazgec.TabIndex = 12
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSec.Location = New System.Drawing.Point(115, 202)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(59, 22)
        Me.cmdSec.TabIndex = 13
        Me.cmdSec.Text = "Seç"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 18)
        Me.Label2.Text = "Liste yükleniyor..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(173, 227)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 5
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'pnlDetay
        '
        Me.pnlDetay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlDetay.Controls.Add(Me.lblKrediLimiti)
        Me.pnlDetay.Controls.Add(Me.Label14)
        Me.pnlDetay.Controls.Add(Me.Label10)
        Me.pnlDetay.Controls.Add(Me.Label12)
        Me.pnlDetay.Controls.Add(Me.lblSiparisBakiye)
        Me.pnlDetay.Controls.Add(Me.Label11)
        Me.pnlDetay.Controls.Add(Me.lblAdi)
        Me.pnlDetay.Controls.Add(Me.lblKodu)
        Me.pnlDetay.Controls.Add(Me.Label8)
        Me.pnlDetay.Controls.Add(Me.Label7)
        Me.pnlDetay.Controls.Add(Me.lblIlce)
        Me.pnlDetay.Controls.Add(Me.lblIl)
        Me.pnlDetay.Controls.Add(Me.Label5)
        Me.pnlDetay.Controls.Add(Me.Label4)
        Me.pnlDetay.Controls.Add(Me.cmdKapat)
        Me.pnlDetay.Controls.Add(Me.Label9)
        Me.pnlDetay.Controls.Add(Me.lblRisk2)
        Me.pnlDetay.Controls.Add(Me.lblRisk1)
        Me.pnlDetay.Controls.Add(Me.Label6)
        Me.pnlDetay.Controls.Add(Me.lblBakiye)
        Me.pnlDetay.Controls.Add(Me.Label3)
        Me.pnlDetay.Location = New System.Drawing.Point(82, 3)
        Me.pnlDetay.Name = "pnlDetay"
        Me.pnlDetay.Size = New System.Drawing.Size(148, 205)
        Me.pnlDetay.Visible = False
        '
        'lblKrediLimiti
        '
        Me.lblKrediLimiti.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKrediLimiti.ForeColor = System.Drawing.Color.Red
        Me.lblKrediLimiti.Location = New System.Drawing.Point(70, 165)
        Me.lblKrediLimiti.Name = "lblKrediLimiti"
        Me.lblKrediLimiti.Size = New System.Drawing.Size(76, 14)
        Me.lblKrediLimiti.Text = "[Bakiye]"
        Me.lblKrediLimiti.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(3, 165)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 14)
        Me.Label14.Text = "Kredi Limiti:"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(40, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 14)
        Me.Label10.Text = "[Ünvan2]"
        Me.Label10.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(4, 2)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(35, 14)
        Me.Label12.Text = "Unv2:"
        Me.Label12.Visible = False
        '
        'lblSiparisBakiye
        '
        Me.lblSiparisBakiye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSiparisBakiye.ForeColor = System.Drawing.Color.Red
        Me.lblSiparisBakiye.Location = New System.Drawing.Point(58, 151)
        Me.lblSiparisBakiye.Name = "lblSiparisBakiye"
        Me.lblSiparisBakiye.Size = New System.Drawing.Size(88, 14)
        Me.lblSiparisBakiye.Text = "[Bakiye]"
        Me.lblSiparisBakiye.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(3, 151)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 14)
        Me.Label11.Text = "Sip.bakiye:"
        '
        'lblAdi
        '
        Me.lblAdi.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAdi.Location = New System.Drawing.Point(29, 34)
        Me.lblAdi.Name = "lblAdi"
        Me.lblAdi.Size = New System.Drawing.Size(117, 34)
        Me.lblAdi.Text = "[Adı]"
        '
        'lblKodu
        '
        Me.lblKodu.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKodu.Location = New System.Drawing.Point(40, 18)
        Me.lblKodu.Name = "lblKodu"
        Me.lblKodu.Size = New System.Drawing.Size(106, 14)
        Me.lblKodu.Text = "[Kodu]"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(3, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 14)
        Me.Label8.Text = "Adı:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 14)
        Me.Label7.Text = "Kodu:"
        '
        'lblIlce
        '
        Me.lblIlce.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIlce.Location = New System.Drawing.Point(30, 85)
        Me.lblIlce.Name = "lblIlce"
        Me.lblIlce.Size = New System.Drawing.Size(116, 15)
        '
        'lblIl
        '
        Me.lblIl.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIl.Location = New System.Drawing.Point(30, 70)
        Me.lblIl.Name = "lblIl"
        Me.lblIl.Size = New System.Drawing.Size(116, 14)
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(3, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 14)
        Me.Label5.Text = "İlçe:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 14)
        Me.Label4.Text = "İl:"
        '
        'cmdKapat
        '
        Me.cmdKapat.Location = New System.Drawing.Point(73, 185)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(72, 17)
        Me.cmdKapat.TabIndex = 12
        Me.cmdKapat.Text = "Kapat"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(3, 119)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 14)
        Me.Label9.Text = "Risk 2:"
        '
        'lblRisk2
        '
        Me.lblRisk2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblRisk2.Location = New System.Drawing.Point(48, 119)
        Me.lblRisk2.Name = "lblRisk2"
        Me.lblRisk2.Size = New System.Drawing.Size(98, 14)
        Me.lblRisk2.Text = "[Risk 2]"
        Me.lblRisk2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRisk1
        '
        Me.lblRisk1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblRisk1.Location = New System.Drawing.Point(48, 103)
        Me.lblRisk1.Name = "lblRisk1"
        Me.lblRisk1.Size = New System.Drawing.Size(98, 14)
        Me.lblRisk1.Text = "[Risk 1]"
        Me.lblRisk1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(3, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 14)
        Me.Label6.Text = "Risk 1:"
        '
        'lblBakiye
        '
        Me.lblBakiye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBakiye.ForeColor = System.Drawing.Color.Red
        Me.lblBakiye.Location = New System.Drawing.Point(48, 135)
        Me.lblBakiye.Name = "lblBakiye"
        Me.lblBakiye.Size = New System.Drawing.Size(98, 14)
        Me.lblBakiye.Text = "[Bakiye]"
        Me.lblBakiye.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 14)
        Me.Label3.Text = "Bakiye:"
        '
        'chkAcilistaListele
        '
        Me.chkAcilistaListele.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkAcilistaListele.Location = New System.Drawing.Point(6, 251)
        Me.chkAcilistaListele.Name = "chkAcilistaListele"
        Me.chkAcilistaListele.Size = New System.Drawing.Size(92, 16)
        Me.chkAcilistaListele.TabIndex = 4
        Me.chkAcilistaListele.Text = "Açılışta listele"
        '
        'optIsim
        '
        Me.optIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optIsim.Location = New System.Drawing.Point(4, 26)
        Me.optIsim.Name = "optIsim"
        Me.optIsim.Size = New System.Drawing.Size(64, 16)
        Me.optIsim.TabIndex = 2
        Me.optIsim.Text = "Ünvan 1"
        '
        'optKod
        '
        Me.optKod.Checked = True
        Me.optKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optKod.Location = New System.Drawing.Point(4, 4)
        Me.optKod.Name = "optKod"
        Me.optKod.Size = New System.Drawing.Size(62, 16)
        Me.optKod.TabIndex = 3
        Me.optKod.Text = "Kod"
        '
        'cmdIncele
        '
        Me.cmdIncele.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIncele.Location = New System.Drawing.Point(60, 227)
        Me.cmdIncele.Name = "cmdIncele"
        Me.cmdIncele.Size = New System.Drawing.Size(55, 22)
        Me.cmdIncele.TabIndex = 1
        Me.cmdIncele.Text = "İncele"
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.ContextMenu = Me.ContextMenu1
        Me.dgList.Location = New System.Drawing.Point(2, 48)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 150)
        Me.dgList.TabIndex = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.Add(Me.miYeni)
        Me.ContextMenu1.MenuItems.Add(Me.miDuzelt)
        Me.ContextMenu1.MenuItems.Add(Me.miSec)
        Me.ContextMenu1.MenuItems.Add(Me.miRapor)
        Me.ContextMenu1.MenuItems.Add(Me.miIncele)
        Me.ContextMenu1.MenuItems.Add(Me.miKapat)
        Me.ContextMenu1.MenuItems.Add(Me.miCariDetay)
        '
        'miYeni
        '
        Me.miYeni.Text = "Yeni"
        '
        'miDuzelt
        '
        Me.miDuzelt.Text = "Düzelt"
        '
        'miSec
        '
        Me.miSec.Text = "Seç"
        '
        'miRapor
        '
        Me.miRapor.Text = "Rapor"
        '
        'miIncele
        '
        Me.miIncele.Text = "İncele"
        '
        'miKapat
        '
        Me.miKapat.Text = "Kapat"
        '
        'miCariDetay
        '
        Me.miCariDetay.Text = "Cari detay"
        '
        'chkCariHesaplariKodaGoreSirala
        '
        Me.chkCariHesaplariKodaGoreSirala.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariHesaplariKodaGoreSirala.Location = New System.Drawing.Point(112, 251)
        Me.chkCariHesaplariKodaGoreSirala.Name = "chkCariHesaplariKodaGoreSirala"
        Me.chkCariHesaplariKodaGoreSirala.Size = New System.Drawing.Size(119, 16)
        Me.chkCariHesaplariKodaGoreSirala.TabIndex = 15
        Me.chkCariHesaplariKodaGoreSirala.Text = "Koda göre sırala"
        '
        'btnSiparisler
        '
        Me.btnSiparisler.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSiparisler.Location = New System.Drawing.Point(115, 227)
        Me.btnSiparisler.Name = "btnSiparisler"
        Me.btnSiparisler.Size = New System.Drawing.Size(59, 22)
        Me.btnSiparisler.TabIndex = 19
        Me.btnSiparisler.Text = "Siparisler"
        '
        'frmCariHesapSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 321)
        Me.Controls.Add(Me.btnSiparisler)
        Me.Controls.Add(Me.chkCariHesaplariKodaGoreSirala)
        Me.Controls.Add(Me.pnlDetay)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.cmdIncele)
        Me.Controls.Add(Me.optIsim)
        Me.Controls.Add(Me.optKod)
        Me.Controls.Add(Me.chkAcilistaListele)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdRapor)
        Me.Controls.Add(Me.cmdBul)
        Me.Controls.Add(Me.txtCariKod)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdYeni)
        Me.Controls.Add(Me.cmdDuzelt)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.Label2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariHesapSelect"
        Me.Text = "Cari Hesap Seç"
        Me.pnlDetay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
