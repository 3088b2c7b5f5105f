Partial Class frmStokSorgu

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents tpDepo As System.Windows.Forms.TabPage
    Friend WithEvents tpAyarlar As System.Windows.Forms.TabPage
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader29 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkStokSorgudaSeciliDepoStogunuGoster As System.Windows.Forms.CheckBox
    Friend WithEvents txtStokSorgudaSeciliDepo As System.Windows.Forms.TextBox
    Friend WithEvents btnStokSorgudaSeciliDepo As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader30 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpTekUrun As System.Windows.Forms.TabPage
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdDepoListele As System.Windows.Forms.Button
    Friend WithEvents lblCikisDepo As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStokKodu As System.Windows.Forms.Label
    Friend WithEvents lblStokIsmi As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tpSDetay As System.Windows.Forms.TabPage
    Friend WithEvents lblTekUrunToplam As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStokBirim As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lwStokFiyat As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtDepo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkRenkBeden As System.Windows.Forms.CheckBox
    Friend WithEvents lwDepo As System.Windows.Forms.ListView
    Friend WithEvents lblStokIsmi2 As System.Windows.Forms.Label
    Friend WithEvents lblStokKodu2 As System.Windows.Forms.Label
    Friend WithEvents cmdDepoSelect As System.Windows.Forms.Button
    Friend WithEvents chkSifirBakiyleriGizle As System.Windows.Forms.CheckBox
    Friend WithEvents lblDepoToplam As System.Windows.Forms.Label
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpTekUrun = New System.Windows.Forms.TabPage
        Me.lblStokBirim = New System.Windows.Forms.Label
        Me.lblTekUrunToplam = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblStokIsmi = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblStokKodu = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdBul = New System.Windows.Forms.Button
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.cmdEkle = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader30 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.tpDepo = New System.Windows.Forms.TabPage
        Me.cmdYazdir = New System.Windows.Forms.Button
        Me.lblDepoToplam = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lwDepo = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.cmdDepoListele = New System.Windows.Forms.Button
        Me.txtDepo = New System.Windows.Forms.TextBox
        Me.cmdDepoSelect = New System.Windows.Forms.Button
        Me.lblCikisDepo = New System.Windows.Forms.Label
        Me.tpSDetay = New System.Windows.Forms.TabPage
        Me.lwStokFiyat = New System.Windows.Forms.ListView
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.lblStokIsmi2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblStokKodu2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tpAyarlar = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkStokSorgudaSeciliDepoStogunuGoster = New System.Windows.Forms.CheckBox
        Me.txtStokSorgudaSeciliDepo = New System.Windows.Forms.TextBox
        Me.btnStokSorgudaSeciliDepo = New System.Windows.Forms.Button
        Me.chkSifirBakiyleriGizle = New System.Windows.Forms.CheckBox
        Me.chkRenkBeden = New System.Windows.Forms.CheckBox
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.tpTekUrun.SuspendLayout()
        Me.tpDepo.SuspendLayout()
        Me.tpSDetay.SuspendLayout()
        Me.tpAyarlar.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpTekUrun)
        Me.TabControl1.Controls.Add(Me.tpDepo)
        Me.TabControl1.Controls.Add(Me.tpSDetay)
        Me.TabControl1.Controls.Add(Me.tpAyarlar)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(234, 228)
        Me.TabControl1.TabIndex = 1
        '
        'tpTekUrun
        '
        Me.tpTekUrun.Controls.Add(Me.lblStokBirim)
        Me.tpTekUrun.Controls.Add(Me.lblTekUrunToplam)
        Me.tpTekUrun.Controls.Add(Me.Label3)
        Me.tpTekUrun.Controls.Add(Me.lblStokIsmi)
        Me.tpTekUrun.Controls.Add(Me.Label4)
        Me.tpTekUrun.Controls.Add(Me.lblStokKodu)
        Me.tpTekUrun.Controls.Add(Me.Label1)
        Me.tpTekUrun.Controls.Add(Me.cmdBul)
        Me.tpTekUrun.Controls.Add(Me.txtBarcode)
        Me.tpTekUrun.Controls.Add(Me.cmdEkle)
        Me.tpTekUrun.Controls.Add(Me.lwList)
        Me.tpTekUrun.Location = New System.Drawing.Point(4, 25)
        Me.tpTekUrun.Name = "tpTekUrun"
        Me.tpTekUrun.Size = New System.Drawing.Size(226, 199)
        Me.tpTekUrun.Text = "Tek Ürün"
        '
        'lblStokBirim
        '
        Me.lblStokBirim.Location = New System.Drawing.Point(156, 184)
        Me.lblStokBirim.Name = "lblStokBirim"
        Me.lblStokBirim.Size = New System.Drawing.Size(64, 16)
        '
        'lblTekUrunToplam
        '
        Me.lblTekUrunToplam.Location = New System.Drawing.Point(88, 184)
        Me.lblTekUrunToplam.Name = "lblTekUrunToplam"
        Me.lblTekUrunToplam.Size = New System.Drawing.Size(64, 16)
        Me.lblTekUrunToplam.Text = "0"
        Me.lblTekUrunToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(24, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.Text = "Toplam :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStokIsmi
        '
        Me.lblStokIsmi.Location = New System.Drawing.Point(34, 44)
        Me.lblStokIsmi.Name = "lblStokIsmi"
        Me.lblStokIsmi.Size = New System.Drawing.Size(186, 14)
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(6, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 14)
        Me.Label4.Text = "İsmi"
        '
        'lblStokKodu
        '
        Me.lblStokKodu.Location = New System.Drawing.Point(34, 28)
        Me.lblStokKodu.Name = "lblStokKodu"
        Me.lblStokKodu.Size = New System.Drawing.Size(186, 14)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 14)
        Me.Label1.Text = "Kod"
        '
        'cmdBul
        '
        Me.cmdBul.Location = New System.Drawing.Point(140, 4)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(36, 20)
        Me.cmdBul.TabIndex = 7
        Me.cmdBul.Text = "Bul"
        '
        'txtBarcode
        '
        Me.txtBarcode.BackColor = System.Drawing.Color.Gray
        Me.txtBarcode.Location = New System.Drawing.Point(4, 4)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(128, 23)
        Me.txtBarcode.TabIndex = 8
        '
        'cmdEkle
        '
        Me.cmdEkle.Location = New System.Drawing.Point(180, 4)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(36, 20)
        Me.cmdEkle.TabIndex = 9
        Me.cmdEkle.Text = "(+)"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader29)
        Me.lwList.Columns.Add(Me.ColumnHeader30)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(0, 60)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(226, 122)
        Me.lwList.TabIndex = 10
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Depo"
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "Beden"
        Me.ColumnHeader29.Width = 0
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "Renk"
        Me.ColumnHeader30.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Miktar"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 80
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Birim"
        Me.ColumnHeader7.Width = 60
        '
        'tpDepo
        '
        Me.tpDepo.Controls.Add(Me.cmdYazdir)
        Me.tpDepo.Controls.Add(Me.lblDepoToplam)
        Me.tpDepo.Controls.Add(Me.Label10)
        Me.tpDepo.Controls.Add(Me.lwDepo)
        Me.tpDepo.Controls.Add(Me.cmdDepoListele)
        Me.tpDepo.Controls.Add(Me.txtDepo)
        Me.tpDepo.Controls.Add(Me.cmdDepoSelect)
        Me.tpDepo.Controls.Add(Me.lblCikisDepo)
        Me.tpDepo.Location = New System.Drawing.Point(4, 25)
        Me.tpDepo.Name = "tpDepo"
        Me.tpDepo.Size = New System.Drawing.Size(226, 199)
        Me.tpDepo.Text = "DEPO"
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Location = New System.Drawing.Point(18, 178)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(58, 22)
        Me.cmdYazdir.TabIndex = 0
        Me.cmdYazdir.Text = "Yazdır"
        '
        'lblDepoToplam
        '
        Me.lblDepoToplam.Location = New System.Drawing.Point(150, 184)
        Me.lblDepoToplam.Name = "lblDepoToplam"
        Me.lblDepoToplam.Size = New System.Drawing.Size(70, 16)
        Me.lblDepoToplam.Text = "0"
        Me.lblDepoToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(92, 184)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 16)
        Me.Label10.Text = "Toplam :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lwDepo
        '
        Me.lwDepo.Columns.Add(Me.ColumnHeader5)
        Me.lwDepo.Columns.Add(Me.ColumnHeader2)
        Me.lwDepo.Columns.Add(Me.ColumnHeader3)
        Me.lwDepo.Columns.Add(Me.ColumnHeader4)
        Me.lwDepo.Columns.Add(Me.ColumnHeader8)
        Me.lwDepo.Columns.Add(Me.ColumnHeader9)
        Me.lwDepo.FullRowSelect = True
        Me.lwDepo.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwDepo.Location = New System.Drawing.Point(0, 38)
        Me.lwDepo.Name = "lwDepo"
        Me.lwDepo.Size = New System.Drawing.Size(226, 138)
        Me.lwDepo.TabIndex = 3
        Me.lwDepo.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Kodu"
        Me.ColumnHeader5.Width = 60
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "İsmi"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Beden"
        Me.ColumnHeader3.Width = 0
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Renk"
        Me.ColumnHeader4.Width = 0
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Miktar"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Birim"
        Me.ColumnHeader9.Width = 60
        '
        'cmdDepoListele
        '
        Me.cmdDepoListele.Location = New System.Drawing.Point(172, 14)
        Me.cmdDepoListele.Name = "cmdDepoListele"
        Me.cmdDepoListele.Size = New System.Drawing.Size(50, 20)
        Me.cmdDepoListele.TabIndex = 4
        Me.cmdDepoListele.Text = "Listele"
        '
        'txtDepo
        '
        Me.txtDepo.Location = New System.Drawing.Point(4, 14)
        Me.txtDepo.Name = "txtDepo"
        Me.txtDepo.ReadOnly = True
        Me.txtDepo.Size = New System.Drawing.Size(132, 23)
        Me.txtDepo.TabIndex = 5
        '
        'cmdDepoSelect
        '
        Me.cmdDepoSelect.Location = New System.Drawing.Point(140, 14)
        Me.cmdDepoSelect.Name = "cmdDepoSelect"
        Me.cmdDepoSelect.Size = New System.Drawing.Size(22, 20)
        Me.cmdDepoSelect.TabIndex = 6
        Me.cmdDepoSelect.Text = "..."
        '
        'lblCikisDepo
        '
        Me.lblCikisDepo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCikisDepo.Location = New System.Drawing.Point(4, 0)
        Me.lblCikisDepo.Name = "lblCikisDepo"
        Me.lblCikisDepo.Size = New System.Drawing.Size(56, 16)
        Me.lblCikisDepo.Text = "Depo:"
        '
        'tpSDetay
        '
        Me.tpSDetay.Controls.Add(Me.lwStokFiyat)
        Me.tpSDetay.Controls.Add(Me.lblStokIsmi2)
        Me.tpSDetay.Controls.Add(Me.Label5)
        Me.tpSDetay.Controls.Add(Me.lblStokKodu2)
        Me.tpSDetay.Controls.Add(Me.Label7)
        Me.tpSDetay.Location = New System.Drawing.Point(4, 25)
        Me.tpSDetay.Name = "tpSDetay"
        Me.tpSDetay.Size = New System.Drawing.Size(226, 199)
        Me.tpSDetay.Text = "S.Detay"
        '
        'lwStokFiyat
        '
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader10)
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader11)
        Me.lwStokFiyat.FullRowSelect = True
        Me.lwStokFiyat.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwStokFiyat.Location = New System.Drawing.Point(2, 38)
        Me.lwStokFiyat.Name = "lwStokFiyat"
        Me.lwStokFiyat.Size = New System.Drawing.Size(220, 158)
        Me.lwStokFiyat.TabIndex = 0
        Me.lwStokFiyat.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Fiyat tipi"
        Me.ColumnHeader10.Width = 130
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Fiyat"
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader11.Width = 70
        '
        'lblStokIsmi2
        '
        Me.lblStokIsmi2.Location = New System.Drawing.Point(32, 22)
        Me.lblStokIsmi2.Name = "lblStokIsmi2"
        Me.lblStokIsmi2.Size = New System.Drawing.Size(186, 14)
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(4, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 14)
        Me.Label5.Text = "İsmi"
        '
        'lblStokKodu2
        '
        Me.lblStokKodu2.Location = New System.Drawing.Point(32, 6)
        Me.lblStokKodu2.Name = "lblStokKodu2"
        Me.lblStokKodu2.Size = New System.Drawing.Size(186, 14)
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(4, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 14)
        Me.Label7.Text = "Kod"
        '
        'tpAyarlar
        '
        Me.tpAyarlar.Controls.Add(Me.Panel1)
        Me.tpAyarlar.Controls.Add(Me.chkSifirBakiyleriGizle)
        Me.tpAyarlar.Controls.Add(Me.chkRenkBeden)
        Me.tpAyarlar.Location = New System.Drawing.Point(4, 25)
        Me.tpAyarlar.Name = "tpAyarlar"
        Me.tpAyarlar.Size = New System.Drawing.Size(226, 199)
        Me.tpAyarlar.Text = "Ayarlar"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkStokSorgudaSeciliDepoStogunuGoster)
        Me.Panel1.Controls.Add(Me.txtStokSorgudaSeciliDepo)
        Me.Panel1.Controls.Add(Me.btnStokSorgudaSeciliDepo)
        Me.Panel1.Location = New System.Drawing.Point(3, 46)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(215, 66)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 14)
        Me.Label2.Text = "Depo:"
        '
        'chkStokSorgudaSeciliDepoStogunuGoster
        '
        Me.chkStokSorgudaSeciliDepoStogunuGoster.Location = New System.Drawing.Point(3, 3)
        Me.chkStokSorgudaSeciliDepoStogunuGoster.Name = "chkStokSorgudaSeciliDepoStogunuGoster"
        Me.chkStokSorgudaSeciliDepoStogunuGoster.Size = New System.Drawing.Size(208, 15)
        Me.chkStokSorgudaSeciliDepoStogunuGoster.TabIndex = 2
        Me.chkStokSorgudaSeciliDepoStogunuGoster.Text = "Seçili depo stoğunu göster"
        '
        'txtStokSorgudaSeciliDepo
        '
        Me.txtStokSorgudaSeciliDepo.Location = New System.Drawing.Point(3, 40)
        Me.txtStokSorgudaSeciliDepo.Name = "txtStokSorgudaSeciliDepo"
        Me.txtStokSorgudaSeciliDepo.ReadOnly = True
        Me.txtStokSorgudaSeciliDepo.Size = New System.Drawing.Size(164, 23)
        Me.txtStokSorgudaSeciliDepo.TabIndex = 8
        '
        'btnStokSorgudaSeciliDepo
        '
        Me.btnStokSorgudaSeciliDepo.Location = New System.Drawing.Point(176, 40)
        Me.btnStokSorgudaSeciliDepo.Name = "btnStokSorgudaSeciliDepo"
        Me.btnStokSorgudaSeciliDepo.Size = New System.Drawing.Size(22, 20)
        Me.btnStokSorgudaSeciliDepo.TabIndex = 9
        Me.btnStokSorgudaSeciliDepo.Text = "..."
        '
        'chkSifirBakiyleriGizle
        '
        Me.chkSifirBakiyleriGizle.Checked = True
        Me.chkSifirBakiyleriGizle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSifirBakiyleriGizle.Location = New System.Drawing.Point(8, 26)
        Me.chkSifirBakiyleriGizle.Name = "chkSifirBakiyleriGizle"
        Me.chkSifirBakiyleriGizle.Size = New System.Drawing.Size(162, 14)
        Me.chkSifirBakiyleriGizle.TabIndex = 0
        Me.chkSifirBakiyleriGizle.Text = "Sıfır Bakiyeleri Gizle"
        '
        'chkRenkBeden
        '
        Me.chkRenkBeden.Enabled = False
        Me.chkRenkBeden.Location = New System.Drawing.Point(8, 4)
        Me.chkRenkBeden.Name = "chkRenkBeden"
        Me.chkRenkBeden.Size = New System.Drawing.Size(162, 14)
        Me.chkRenkBeden.TabIndex = 1
        Me.chkRenkBeden.Text = "Renk/Beden Göster"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(170, 231)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "Kapat"
        '
        'frmStokSorgu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokSorgu"
        Me.Text = "Stok Sorgu"
        Me.TabControl1.ResumeLayout(False)
        Me.tpTekUrun.ResumeLayout(False)
        Me.tpDepo.ResumeLayout(False)
        Me.tpSDetay.ResumeLayout(False)
        Me.tpAyarlar.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
