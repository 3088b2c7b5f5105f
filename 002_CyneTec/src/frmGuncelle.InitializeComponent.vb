Imports System.Data.SqlClient
Imports CyneTec.Param
Imports CommDev.Vodafone
Imports CommDev.Utility
Imports System.Windows.Forms.MessageBox
Imports System.Windows.Forms
Imports System.Data.SqlServerCe

Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtState = New System.Windows.Forms.TextBox
        Me.cmdDURDUR = New System.Windows.Forms.Button
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.lblPercent = New System.Windows.Forms.Label
        Me.cmdSeciliOlanlariIndir = New System.Windows.Forms.Button
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkSatisSartlari = New System.Windows.Forms.CheckBox
        Me.btnSatisSartlariIndir = New System.Windows.Forms.Button
        Me.btnDepolarArasiSiparisSil = New System.Windows.Forms.Button
        Me.btnVerilenSiparisSil = New System.Windows.Forms.Button
        Me.btnSipSevkSil = New System.Windows.Forms.Button
        Me.lblStokDepoTanitimKartlari = New System.Windows.Forms.Label
        Me.chkStokDepoTanitimKartlari = New System.Windows.Forms.CheckBox
        Me.cmdStokDepoTanitimKartlariIndir = New System.Windows.Forms.Button
        Me.cmdCariHesapHareketleriIndir = New System.Windows.Forms.Button
        Me.chkCariHesapHareketleri = New System.Windows.Forms.CheckBox
        Me.chkRoute = New System.Windows.Forms.CheckBox
        Me.cmdRouteIndir = New System.Windows.Forms.Button
        Me.chkDBCompact = New System.Windows.Forms.CheckBox
        Me.cmdDBCompact = New System.Windows.Forms.Button
        Me.chkDepolarArasiSiparis = New System.Windows.Forms.CheckBox
        Me.cmdDepolarArasiSiparisIndir = New System.Windows.Forms.Button
        Me.chkVerilenSiparis = New System.Windows.Forms.CheckBox
        Me.cmdVerilenSiparisIndir = New System.Windows.Forms.Button
        Me.chkSiparisSevk = New System.Windows.Forms.CheckBox
        Me.chkRootIndir = New System.Windows.Forms.CheckBox
        Me.chkStokBakiye = New System.Windows.Forms.CheckBox
        Me.cmdCariRiskBakiyeIndir = New System.Windows.Forms.Button
        Me.chkDovizKur = New System.Windows.Forms.CheckBox
        Me.chkCariRiskBakiyeleri = New System.Windows.Forms.CheckBox
        Me.chkKartlar = New System.Windows.Forms.CheckBox
        Me.optDegisenKartlar = New System.Windows.Forms.RadioButton
        Me.chkCariBakiyeler = New System.Windows.Forms.CheckBox
        Me.cmdRootIndir = New System.Windows.Forms.Button
        Me.cmdSipSevkIndir = New System.Windows.Forms.Button
        Me.cmdDovizKuru = New System.Windows.Forms.Button
        Me.cmdStokBakiyeleriIndir = New System.Windows.Forms.Button
        Me.cmdCariBakiyeleriIndir = New System.Windows.Forms.Button
        Me.cmdKartlariIndir = New System.Windows.Forms.Button
        Me.cmdTumKartBilgileriniIndir = New System.Windows.Forms.Button
        Me.lblKalan = New System.Windows.Forms.Label
        Me.chkDownloadSysObjects = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(3, 18)
        Me.txtState.Multiline = True
        Me.txtState.Name = "txtState"
        Me.txtState.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtState.Size = New System.Drawing.Size(229, 48)
        Me.txtState.TabIndex = 7
        '
        'cmdDURDUR
        '
        Me.cmdDURDUR.Enabled = False
        Me.cmdDURDUR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdDURDUR.Location = New System.Drawing.Point(62, 240)
        Me.cmdDURDUR.Name = "cmdDURDUR"
        Me.cmdDURDUR.Size = New System.Drawing.Size(50, 20)
        Me.cmdDURDUR.TabIndex = 6
        Me.cmdDURDUR.Text = "DUR"
        '
        'cmdKapat
        '
        Me.cmdKapat.Location = New System.Drawing.Point(4, 240)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(54, 20)
        Me.cmdKapat.TabIndex = 5
        Me.cmdKapat.Text = "KAPAT"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(73, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(104, 12)
        '
        'lblPercent
        '
        Me.lblPercent.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblPercent.Location = New System.Drawing.Point(180, 3)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(50, 14)
        Me.lblPercent.Text = "%"
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSeciliOlanlariIndir
        '
        Me.cmdSeciliOlanlariIndir.Location = New System.Drawing.Point(118, 240)
        Me.cmdSeciliOlanlariIndir.Name = "cmdSeciliOlanlariIndir"
        Me.cmdSeciliOlanlariIndir.Size = New System.Drawing.Size(112, 20)
        Me.cmdSeciliOlanlariIndir.TabIndex = 2
        Me.cmdSeciliOlanlariIndir.Text = "Seçili Olanları Indir"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(214, 72)
        Me.VScrollBar1.Maximum = 30
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(18, 158)
        Me.VScrollBar1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(4, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 147)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkSatisSartlari)
        Me.Panel2.Controls.Add(Me.btnSatisSartlariIndir)
        Me.Panel2.Controls.Add(Me.btnDepolarArasiSiparisSil)
        Me.Panel2.Controls.Add(Me.btnVerilenSiparisSil)
        Me.Panel2.Controls.Add(Me.btnSipSevkSil)
        Me.Panel2.Controls.Add(Me.lblStokDepoTanitimKartlari)
        Me.Panel2.Controls.Add(Me.chkStokDepoTanitimKartlari)
        Me.Panel2.Controls.Add(Me.cmdStokDepoTanitimKartlariIndir)
        Me.Panel2.Controls.Add(Me.cmdCariHesapHareketleriIndir)
        Me.Panel2.Controls.Add(Me.chkCariHesapHareketleri)
        Me.Panel2.Controls.Add(Me.chkRoute)
        Me.Panel2.Controls.Add(Me.cmdRouteIndir)
        Me.Panel2.Controls.Add(Me.chkDBCompact)
        Me.Panel2.Controls.Add(Me.cmdDBCompact)
        Me.Panel2.Controls.Add(Me.chkDepolarArasiSiparis)
        Me.Panel2.Controls.Add(Me.cmdDepolarArasiSiparisIndir)
        Me.Panel2.Controls.Add(Me.chkVerilenSiparis)
        Me.Panel2.Controls.Add(Me.cmdVerilenSiparisIndir)
        Me.Panel2.Controls.Add(Me.chkSiparisSevk)
        Me.Panel2.Controls.Add(Me.chkRootIndir)
        Me.Panel2.Controls.Add(Me.chkStokBakiye)
        Me.Panel2.Controls.Add(Me.cmdCariRiskBakiyeIndir)
        Me.Panel2.Controls.Add(Me.chkDovizKur)
        Me.Panel2.Controls.Add(Me.chkCariRiskBakiyeleri)
        Me.Panel2.Controls.Add(Me.chkKartlar)
        Me.Panel2.Controls.Add(Me.optDegisenKartlar)
        Me.Panel2.Controls.Add(Me.chkCariBakiyeler)
        Me.Panel2.Controls.Add(Me.cmdRootIndir)
        Me.Panel2.Controls.Add(Me.cmdSipSevkIndir)
        Me.Panel2.Controls.Add(Me.cmdDovizKuru)
        Me.Panel2.Controls.Add(Me.cmdStokBakiyeleriIndir)
        Me.Panel2.Controls.Add(Me.cmdCariBakiyeleriIndir)
        Me.Panel2.Controls.Add(Me.cmdKartlariIndir)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(208, 354)
        '
        'chkSatisSartlari
        '
        Me.chkSatisSartlari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSatisSartlari.Location = New System.Drawing.Point(4, 288)
        Me.chkSatisSartlari.Name = "chkSatisSartlari"
        Me.chkSatisSartlari.Size = New System.Drawing.Size(152, 16)
        Me.chkSatisSartlari.TabIndex = 31
        Me.chkSatisSartlari.Text = "Satış şartları"
        '
        'btnSatisSartlariIndir
        '
        Me.btnSatisSartlariIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnSatisSartlariIndir.Location = New System.Drawing.Point(162, 284)
        Me.btnSatisSartlariIndir.Name = "btnSatisSartlariIndir"
        Me.btnSatisSartlariIndir.Size = New System.Drawing.Size(40, 20)
        Me.btnSatisSartlariIndir.TabIndex = 32
        Me.btnSatisSartlariIndir.Text = "> indir"
        '
        'btnDepolarArasiSiparisSil
        '
        Me.btnDepolarArasiSiparisSil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDepolarArasiSiparisSil.Location = New System.Drawing.Point(130, 235)
        Me.btnDepolarArasiSiparisSil.Name = "btnDepolarArasiSiparisSil"
        Me.btnDepolarArasiSiparisSil.Size = New System.Drawing.Size(26, 20)
        Me.btnDepolarArasiSiparisSil.TabIndex = 29
        Me.btnDepolarArasiSiparisSil.Text = "Sil"
        '
        'btnVerilenSiparisSil
        '
        Me.btnVerilenSiparisSil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnVerilenSiparisSil.Location = New System.Drawing.Point(130, 212)
        Me.btnVerilenSiparisSil.Name = "btnVerilenSiparisSil"
        Me.btnVerilenSiparisSil.Size = New System.Drawing.Size(26, 20)
        Me.btnVerilenSiparisSil.TabIndex = 28
        Me.btnVerilenSiparisSil.Text = "Sil"
        '
        'btnSipSevkSil
        '
        Me.btnSipSevkSil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnSipSevkSil.Location = New System.Drawing.Point(130, 190)
        Me.btnSipSevkSil.Name = "btnSipSevkSil"
        Me.btnSipSevkSil.Size = New System.Drawing.Size(26, 20)
        Me.btnSipSevkSil.TabIndex = 27
        Me.btnSipSevkSil.Text = "Sil"
        '
        'lblStokDepoTanitimKartlari
        '
        Me.lblStokDepoTanitimKartlari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStokDepoTanitimKartlari.Location = New System.Drawing.Point(28, 258)
        Me.lblStokDepoTanitimKartlari.Name = "lblStokDepoTanitimKartlari"
        Me.lblStokDepoTanitimKartlari.Size = New System.Drawing.Size(126, 30)
        Me.lblStokDepoTanitimKartlari.Text = "Stok depo tanıtım kartları"
        '
        'chkStokDepoTanitimKartlari
        '
        Me.chkStokDepoTanitimKartlari.Location = New System.Drawing.Point(4, 258)
        Me.chkStokDepoTanitimKartlari.Name = "chkStokDepoTanitimKartlari"
        Me.chkStokDepoTanitimKartlari.Size = New System.Drawing.Size(20, 16)
        Me.chkStokDepoTanitimKartlari.TabIndex = 25
        '
        'cmdStokDepoTanitimKartlariIndir
        '
        Me.cmdStokDepoTanitimKartlariIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdStokDepoTanitimKartlariIndir.Location = New System.Drawing.Point(162, 258)
        Me.cmdStokDepoTanitimKartlariIndir.Name = "cmdStokDepoTanitimKartlariIndir"
        Me.cmdStokDepoTanitimKartlariIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdStokDepoTanitimKartlariIndir.TabIndex = 26
        Me.cmdStokDepoTanitimKartlariIndir.Text = "> indir"
        '
        'cmdCariHesapHareketleriIndir
        '
        Me.cmdCariHesapHareketleriIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdCariHesapHareketleriIndir.Location = New System.Drawing.Point(162, 82)
        Me.cmdCariHesapHareketleriIndir.Name = "cmdCariHesapHareketleriIndir"
        Me.cmdCariHesapHareketleriIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdCariHesapHareketleriIndir.TabIndex = 0
        Me.cmdCariHesapHareketleriIndir.Text = "> indir"
        '
        'chkCariHesapHareketleri
        '
        Me.chkCariHesapHareketleri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariHesapHareketleri.Location = New System.Drawing.Point(4, 84)
        Me.chkCariHesapHareketleri.Name = "chkCariHesapHareketleri"
        Me.chkCariHesapHareketleri.Size = New System.Drawing.Size(152, 16)
        Me.chkCariHesapHareketleri.TabIndex = 1
        Me.chkCariHesapHareketleri.Text = "Cari Hesap Hareketleri"
        '
        'chkRoute
        '
        Me.chkRoute.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkRoute.Location = New System.Drawing.Point(4, 126)
        Me.chkRoute.Name = "chkRoute"
        Me.chkRoute.Size = New System.Drawing.Size(152, 16)
        Me.chkRoute.TabIndex = 2
        Me.chkRoute.Text = "Route"
        '
        'cmdRouteIndir
        '
        Me.cmdRouteIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdRouteIndir.Location = New System.Drawing.Point(162, 124)
        Me.cmdRouteIndir.Name = "cmdRouteIndir"
        Me.cmdRouteIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdRouteIndir.TabIndex = 3
        Me.cmdRouteIndir.Text = "> indir"
        '
        'chkDBCompact
        '
        Me.chkDBCompact.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDBCompact.Location = New System.Drawing.Point(3, 313)
        Me.chkDBCompact.Name = "chkDBCompact"
        Me.chkDBCompact.Size = New System.Drawing.Size(152, 16)
        Me.chkDBCompact.TabIndex = 4
        Me.chkDBCompact.Text = "Database Optimize"
        '
        'cmdDBCompact
        '
        Me.cmdDBCompact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdDBCompact.Location = New System.Drawing.Point(161, 311)
        Me.cmdDBCompact.Name = "cmdDBCompact"
        Me.cmdDBCompact.Size = New System.Drawing.Size(40, 20)
        Me.cmdDBCompact.TabIndex = 5
        Me.cmdDBCompact.Text = "Başla"
        '
        'chkDepolarArasiSiparis
        '
        Me.chkDepolarArasiSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDepolarArasiSiparis.Location = New System.Drawing.Point(4, 235)
        Me.chkDepolarArasiSiparis.Name = "chkDepolarArasiSiparis"
        Me.chkDepolarArasiSiparis.Size = New System.Drawing.Size(127, 16)
        Me.chkDepolarArasiSiparis.TabIndex = 6
        Me.chkDepolarArasiSiparis.Text = "Depolar Arası Sipariş"
        '
        'cmdDepolarArasiSiparisIndir
        '
        Me.cmdDepolarArasiSiparisIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdDepolarArasiSiparisIndir.Location = New System.Drawing.Point(162, 235)
        Me.cmdDepolarArasiSiparisIndir.Name = "cmdDepolarArasiSiparisIndir"
        Me.cmdDepolarArasiSiparisIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdDepolarArasiSiparisIndir.TabIndex = 7
        Me.cmdDepolarArasiSiparisIndir.Text = "> indir"
        '
        'chkVerilenSiparis
        '
        Me.chkVerilenSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkVerilenSiparis.Location = New System.Drawing.Point(4, 214)
        Me.chkVerilenSiparis.Name = "chkVerilenSiparis"
        Me.chkVerilenSiparis.Size = New System.Drawing.Size(131, 16)
        Me.chkVerilenSiparis.TabIndex = 8
        Me.chkVerilenSiparis.Text = "Mal Kabul Verilen Sip."
        '
        'cmdVerilenSiparisIndir
        '
        Me.cmdVerilenSiparisIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdVerilenSiparisIndir.Location = New System.Drawing.Point(162, 212)
        Me.cmdVerilenSiparisIndir.Name = "cmdVerilenSiparisIndir"
        Me.cmdVerilenSiparisIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdVerilenSiparisIndir.TabIndex = 9
        Me.cmdVerilenSiparisIndir.Text = "> indir"
        '
        'chkSiparisSevk
        '
        Me.chkSiparisSevk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisSevk.Location = New System.Drawing.Point(4, 192)
        Me.chkSiparisSevk.Name = "chkSiparisSevk"
        Me.chkSiparisSevk.Size = New System.Drawing.Size(107, 16)
        Me.chkSiparisSevk.TabIndex = 10
        Me.chkSiparisSevk.Text = "Sipariş Sevk"
        '
        'chkRootIndir
        '
        Me.chkRootIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkRootIndir.Location = New System.Drawing.Point(4, 170)
        Me.chkRootIndir.Name = "chkRootIndir"
        Me.chkRootIndir.Size = New System.Drawing.Size(152, 16)
        Me.chkRootIndir.TabIndex = 11
        Me.chkRootIndir.Text = "Root planı"
        Me.chkRootIndir.Visible = False
        '
        'chkStokBakiye
        '
        Me.chkStokBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokBakiye.Location = New System.Drawing.Point(4, 103)
        Me.chkStokBakiye.Name = "chkStokBakiye"
        Me.chkStokBakiye.Size = New System.Drawing.Size(152, 16)
        Me.chkStokBakiye.TabIndex = 12
        Me.chkStokBakiye.Text = "Stok Bakiye"
        '
        'cmdCariRiskBakiyeIndir
        '
        Me.cmdCariRiskBakiyeIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdCariRiskBakiyeIndir.Location = New System.Drawing.Point(162, 60)
        Me.cmdCariRiskBakiyeIndir.Name = "cmdCariRiskBakiyeIndir"
        Me.cmdCariRiskBakiyeIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdCariRiskBakiyeIndir.TabIndex = 13
        Me.cmdCariRiskBakiyeIndir.Text = "> indir"
        '
        'chkDovizKur
        '
        Me.chkDovizKur.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDovizKur.Location = New System.Drawing.Point(4, 148)
        Me.chkDovizKur.Name = "chkDovizKur"
        Me.chkDovizKur.Size = New System.Drawing.Size(152, 16)
        Me.chkDovizKur.TabIndex = 14
        Me.chkDovizKur.Text = "Döviz Kuru"
        '
        'chkCariRiskBakiyeleri
        '
        Me.chkCariRiskBakiyeleri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariRiskBakiyeleri.Location = New System.Drawing.Point(4, 62)
        Me.chkCariRiskBakiyeleri.Name = "chkCariRiskBakiyeleri"
        Me.chkCariRiskBakiyeleri.Size = New System.Drawing.Size(152, 16)
        Me.chkCariRiskBakiyeleri.TabIndex = 15
        Me.chkCariRiskBakiyeleri.Text = "Cari Risk Bakiyeleri"
        '
        'chkKartlar
        '
        Me.chkKartlar.Location = New System.Drawing.Point(4, 14)
        Me.chkKartlar.Name = "chkKartlar"
        Me.chkKartlar.Size = New System.Drawing.Size(20, 18)
        Me.chkKartlar.TabIndex = 16
        '
        'optDegisenKartlar
        '
        Me.optDegisenKartlar.Checked = True
        Me.optDegisenKartlar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optDegisenKartlar.Location = New System.Drawing.Point(28, 14)
        Me.optDegisenKartlar.Name = "optDegisenKartlar"
        Me.optDegisenKartlar.Size = New System.Drawing.Size(126, 16)
        Me.optDegisenKartlar.TabIndex = 17
        Me.optDegisenKartlar.Text = "Değişen Kart Bilgileri"
        '
        'chkCariBakiyeler
        '
        Me.chkCariBakiyeler.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariBakiyeler.Location = New System.Drawing.Point(4, 40)
        Me.chkCariBakiyeler.Name = "chkCariBakiyeler"
        Me.chkCariBakiyeler.Size = New System.Drawing.Size(152, 16)
        Me.chkCariBakiyeler.TabIndex = 18
        Me.chkCariBakiyeler.Text = "Cari Bakiyeler"
        '
        'cmdRootIndir
        '
        Me.cmdRootIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdRootIndir.Location = New System.Drawing.Point(162, 168)
        Me.cmdRootIndir.Name = "cmdRootIndir"
        Me.cmdRootIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdRootIndir.TabIndex = 19
        Me.cmdRootIndir.Text = "> indir"
        Me.cmdRootIndir.Visible = False
        '
        'cmdSipSevkIndir
        '
        Me.cmdSipSevkIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdSipSevkIndir.Location = New System.Drawing.Point(162, 190)
        Me.cmdSipSevkIndir.Name = "cmdSipSevkIndir"
        Me.cmdSipSevkIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdSipSevkIndir.TabIndex = 20
        Me.cmdSipSevkIndir.Text = "> indir"
        '
        'cmdDovizKuru
        '
        Me.cmdDovizKuru.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdDovizKuru.Location = New System.Drawing.Point(162, 146)
        Me.cmdDovizKuru.Name = "cmdDovizKuru"
        Me.cmdDovizKuru.Size = New System.Drawing.Size(40, 20)
        Me.cmdDovizKuru.TabIndex = 21
        Me.cmdDovizKuru.Text = "> indir"
        '
        'cmdStokBakiyeleriIndir
        '
        Me.cmdStokBakiyeleriIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdStokBakiyeleriIndir.Location = New System.Drawing.Point(162, 103)
        Me.cmdStokBakiyeleriIndir.Name = "cmdStokBakiyeleriIndir"
        Me.cmdStokBakiyeleriIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdStokBakiyeleriIndir.TabIndex = 22
        Me.cmdStokBakiyeleriIndir.Text = "> indir"
        '
        'cmdCariBakiyeleriIndir
        '
        Me.cmdCariBakiyeleriIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdCariBakiyeleriIndir.Location = New System.Drawing.Point(162, 38)
        Me.cmdCariBakiyeleriIndir.Name = "cmdCariBakiyeleriIndir"
        Me.cmdCariBakiyeleriIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdCariBakiyeleriIndir.TabIndex = 23
        Me.cmdCariBakiyeleriIndir.Text = "> indir"
        '
        'cmdKartlariIndir
        '
        Me.cmdKartlariIndir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKartlariIndir.Location = New System.Drawing.Point(162, 10)
        Me.cmdKartlariIndir.Name = "cmdKartlariIndir"
        Me.cmdKartlariIndir.Size = New System.Drawing.Size(40, 20)
        Me.cmdKartlariIndir.TabIndex = 24
        Me.cmdKartlariIndir.Text = "> indir"
        '
        'cmdTumKartBilgileriniIndir
        '
        Me.cmdTumKartBilgileriniIndir.Location = New System.Drawing.Point(6, 124)
        Me.cmdTumKartBilgileriniIndir.Name = "cmdTumKartBilgileriniIndir"
        Me.cmdTumKartBilgileriniIndir.Size = New System.Drawing.Size(224, 24)
        Me.cmdTumKartBilgileriniIndir.TabIndex = 8
        Me.cmdTumKartBilgileriniIndir.Text = "Tum Kart Bilgilerini Indir"
        '
        'lblKalan
        '
        Me.lblKalan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKalan.Location = New System.Drawing.Point(3, 3)
        Me.lblKalan.Name = "lblKalan"
        Me.lblKalan.Size = New System.Drawing.Size(68, 14)
        Me.lblKalan.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkDownloadSysObjects
        '
        Me.chkDownloadSysObjects.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDownloadSysObjects.Location = New System.Drawing.Point(10, 221)
        Me.chkDownloadSysObjects.Name = "chkDownloadSysObjects"
        Me.chkDownloadSysObjects.Size = New System.Drawing.Size(141, 18)
        Me.chkDownloadSysObjects.TabIndex = 18
        Me.chkDownloadSysObjects.Text = "Tablo bilgilerini indir"
        '
        'frmGuncelle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(564, 429)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkDownloadSysObjects)
        Me.Controls.Add(Me.lblKalan)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.cmdSeciliOlanlariIndir)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdDURDUR)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.cmdTumKartBilgileriniIndir)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGuncelle"
        Me.Text = "GÜNCELLE"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
