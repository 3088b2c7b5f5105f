Partial Class frmTahsilatMakbuzu
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtEvrakSeri As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCariKod As System.Windows.Forms.Label
    Friend WithEvents cmdCariSelect As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblSorMerkez As System.Windows.Forms.Label
    Friend WithEvents lblSorumlu As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblToplamAdet As System.Windows.Forms.Label
    Friend WithEvents lblOrtVadeGun As System.Windows.Forms.Label
    Friend WithEvents lblOrtVade As System.Windows.Forms.Label
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents cboCinsi As System.Windows.Forms.ComboBox
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents lblCariUnvan As System.Windows.Forms.Label
    Friend WithEvents txtEvrakSira As System.Windows.Forms.TextBox
    Friend WithEvents cmdSatirDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdSatirSil As System.Windows.Forms.Button
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button
    Friend WithEvents lblToplamTutar As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblTutar As System.Windows.Forms.Label
    Friend WithEvents pnlFisTahsilat As System.Windows.Forms.Panel
    Friend WithEvents lblDovizKodu As System.Windows.Forms.Label
    Friend WithEvents cmdDovizKurlari As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBelgeNo As System.Windows.Forms.TextBox
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.dtTarih = New System.Windows.Forms.DateTimePicker
        Me.txtBelgeNo = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblSorumlu = New System.Windows.Forms.Label
        Me.lblSorMerkez = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdCariSelect = New System.Windows.Forms.Button
        Me.lblCariUnvan = New System.Windows.Forms.Label
        Me.lblCariKod = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEvrakSira = New System.Windows.Forms.TextBox
        Me.txtEvrakSeri = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlFisTahsilat = New System.Windows.Forms.Panel
        Me.lblDovizKodu = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblTutar = New System.Windows.Forms.Label
        Me.cmdSatirDuzelt = New System.Windows.Forms.Button
        Me.cmdSatirSil = New System.Windows.Forms.Button
        Me.cmdEkle = New System.Windows.Forms.Button
        Me.cboCinsi = New System.Windows.Forms.ComboBox
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.cmdDovizKurlari = New System.Windows.Forms.Button
        Me.lblOrtVade = New System.Windows.Forms.Label
        Me.lblOrtVadeGun = New System.Windows.Forms.Label
        Me.lblToplamTutar = New System.Windows.Forms.Label
        Me.lblToplamAdet = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdYazdir = New System.Windows.Forms.Button
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlFisTahsilat.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(232, 220)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dtTarih)
        Me.TabPage1.Controls.Add(Me.txtBelgeNo)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.lblSorumlu)
        Me.TabPage1.Controls.Add(Me.lblSorMerkez)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cmdCariSelect)
        Me.TabPage1.Controls.Add(Me.lblCariUnvan)
        Me.TabPage1.Controls.Add(Me.lblCariKod)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtEvrakSira)
        Me.TabPage1.Controls.Add(Me.txtEvrakSeri)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(224, 194)
        Me.TabPage1.Text = "Belge Bilgileri"
        '
        'dtTarih
        '
        Me.dtTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtTarih.Location = New System.Drawing.Point(81, 48)
        Me.dtTarih.Name = "dtTarih"
        Me.dtTarih.Size = New System.Drawing.Size(132, 20)
        Me.dtTarih.TabIndex = 28
        '
        'txtBelgeNo
        '
        Me.txtBelgeNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBelgeNo.Location = New System.Drawing.Point(81, 24)
        Me.txtBelgeNo.MaxLength = 15
        Me.txtBelgeNo.Name = "txtBelgeNo"
        Me.txtBelgeNo.Size = New System.Drawing.Size(132, 19)
        Me.txtBelgeNo.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(4, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 16)
        Me.Label3.Text = "Belge No"
        '
        'lblSorumlu
        '
        Me.lblSorumlu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSorumlu.Location = New System.Drawing.Point(4, 173)
        Me.lblSorumlu.Name = "lblSorumlu"
        Me.lblSorumlu.Size = New System.Drawing.Size(206, 16)
        '
        'lblSorMerkez
        '
        Me.lblSorMerkez.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSorMerkez.Location = New System.Drawing.Point(4, 137)
        Me.lblSorMerkez.Name = "lblSorMerkez"
        Me.lblSorMerkez.Size = New System.Drawing.Size(204, 16)
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Label6.Location = New System.Drawing.Point(4, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 16)
        Me.Label6.Text = "Sorumlu :"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Label4.Location = New System.Drawing.Point(4, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.Text = "Sorumluluk Merk. :"
        '
        'cmdCariSelect
        '
        Me.cmdCariSelect.Location = New System.Drawing.Point(188, 83)
        Me.cmdCariSelect.Name = "cmdCariSelect"
        Me.cmdCariSelect.Size = New System.Drawing.Size(22, 18)
        Me.cmdCariSelect.TabIndex = 6
        Me.cmdCariSelect.Text = "..."
        '
        'lblCariUnvan
        '
        Me.lblCariUnvan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCariUnvan.Location = New System.Drawing.Point(3, 103)
        Me.lblCariUnvan.Name = "lblCariUnvan"
        Me.lblCariUnvan.Size = New System.Drawing.Size(204, 14)
        '
        'lblCariKod
        '
        Me.lblCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCariKod.Location = New System.Drawing.Point(3, 87)
        Me.lblCariKod.Name = "lblCariKod"
        Me.lblCariKod.Size = New System.Drawing.Size(182, 14)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Label2.Location = New System.Drawing.Point(3, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 16)
        Me.Label2.Text = "Cari Hesap :"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(3, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 16)
        Me.Label5.Text = "Tarih"
        '
        'txtEvrakSira
        '
        Me.txtEvrakSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakSira.Location = New System.Drawing.Point(137, 2)
        Me.txtEvrakSira.Name = "txtEvrakSira"
        Me.txtEvrakSira.Size = New System.Drawing.Size(76, 19)
        Me.txtEvrakSira.TabIndex = 14
        '
        'txtEvrakSeri
        '
        Me.txtEvrakSeri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakSeri.Location = New System.Drawing.Point(81, 2)
        Me.txtEvrakSeri.MaxLength = 4
        Me.txtEvrakSeri.Name = "txtEvrakSeri"
        Me.txtEvrakSeri.Size = New System.Drawing.Size(52, 19)
        Me.txtEvrakSeri.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.Text = "Evrak No"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlFisTahsilat)
        Me.TabPage2.Controls.Add(Me.cmdSatirDuzelt)
        Me.TabPage2.Controls.Add(Me.cmdSatirSil)
        Me.TabPage2.Controls.Add(Me.cmdEkle)
        Me.TabPage2.Controls.Add(Me.cboCinsi)
        Me.TabPage2.Controls.Add(Me.lwList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(224, 194)
        Me.TabPage2.Text = "Satırlar"
        '
        'pnlFisTahsilat
        '
        Me.pnlFisTahsilat.Controls.Add(Me.lblDovizKodu)
        Me.pnlFisTahsilat.Controls.Add(Me.Label11)
        Me.pnlFisTahsilat.Controls.Add(Me.lblTutar)
        Me.pnlFisTahsilat.Location = New System.Drawing.Point(62, 151)
        Me.pnlFisTahsilat.Name = "pnlFisTahsilat"
        Me.pnlFisTahsilat.Size = New System.Drawing.Size(162, 34)
        Me.pnlFisTahsilat.Visible = False
        '
        'lblDovizKodu
        '
        Me.lblDovizKodu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDovizKodu.Location = New System.Drawing.Point(119, 3)
        Me.lblDovizKodu.Name = "lblDovizKodu"
        Me.lblDovizKodu.Size = New System.Drawing.Size(38, 26)
        Me.lblDovizKodu.Text = "[DC]"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(3, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 26)
        Me.Label11.Text = "Kalan"
        '
        'lblTutar
        '
        Me.lblTutar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTutar.Location = New System.Drawing.Point(43, 3)
        Me.lblTutar.Name = "lblTutar"
        Me.lblTutar.Size = New System.Drawing.Size(75, 26)
        Me.lblTutar.Text = "[Tutar]"
        '
        'cmdSatirDuzelt
        '
        Me.cmdSatirDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSatirDuzelt.Location = New System.Drawing.Point(4, 150)
        Me.cmdSatirDuzelt.Name = "cmdSatirDuzelt"
        Me.cmdSatirDuzelt.Size = New System.Drawing.Size(56, 18)
        Me.cmdSatirDuzelt.TabIndex = 1
        Me.cmdSatirDuzelt.Text = "Düzelt"
        '
        'cmdSatirSil
        '
        Me.cmdSatirSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSatirSil.Location = New System.Drawing.Point(4, 171)
        Me.cmdSatirSil.Name = "cmdSatirSil"
        Me.cmdSatirSil.Size = New System.Drawing.Size(56, 18)
        Me.cmdSatirSil.TabIndex = 2
        Me.cmdSatirSil.Text = "Satır Sil"
        '
        'cmdEkle
        '
        Me.cmdEkle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdEkle.Location = New System.Drawing.Point(166, 6)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(36, 20)
        Me.cmdEkle.TabIndex = 3
        Me.cmdEkle.Text = "(+)"
        '
        'cboCinsi
        '
        Me.cboCinsi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCinsi.Items.Add("Nakit")
        Me.cboCinsi.Items.Add("Müş. Çeki")
        Me.cboCinsi.Items.Add("Müş. Senedi")
        Me.cboCinsi.Items.Add("Müş. Kredi Kartı")
        Me.cboCinsi.Location = New System.Drawing.Point(2, 6)
        Me.cboCinsi.Name = "cboCinsi"
        Me.cboCinsi.Size = New System.Drawing.Size(156, 19)
        Me.cboCinsi.TabIndex = 4
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader15)
        Me.lwList.Columns.Add(Me.ColumnHeader16)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 30)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(220, 120)
        Me.lwList.TabIndex = 5
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "#S/N"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Cinsi"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Referans"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Vade"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Kasa Banka Kodu"
        Me.ColumnHeader5.Width = 100
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Meblağ"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 80
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Açıklama"
        Me.ColumnHeader7.Width = 80
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Proje Kodu"
        Me.ColumnHeader15.Width = 80
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Sor Mer."
        Me.ColumnHeader16.Width = 80
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmdDovizKurlari)
        Me.TabPage3.Controls.Add(Me.lblOrtVade)
        Me.TabPage3.Controls.Add(Me.lblOrtVadeGun)
        Me.TabPage3.Controls.Add(Me.lblToplamTutar)
        Me.TabPage3.Controls.Add(Me.lblToplamAdet)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(224, 194)
        Me.TabPage3.Text = "Dip Toplam"
        '
        'cmdDovizKurlari
        '
        Me.cmdDovizKurlari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDovizKurlari.Location = New System.Drawing.Point(6, 116)
        Me.cmdDovizKurlari.Name = "cmdDovizKurlari"
        Me.cmdDovizKurlari.Size = New System.Drawing.Size(84, 20)
        Me.cmdDovizKurlari.TabIndex = 0
        Me.cmdDovizKurlari.Text = "Döviz Kurları"
        '
        'lblOrtVade
        '
        Me.lblOrtVade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblOrtVade.Location = New System.Drawing.Point(94, 44)
        Me.lblOrtVade.Name = "lblOrtVade"
        Me.lblOrtVade.Size = New System.Drawing.Size(90, 16)
        '
        'lblOrtVadeGun
        '
        Me.lblOrtVadeGun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblOrtVadeGun.Location = New System.Drawing.Point(94, 24)
        Me.lblOrtVadeGun.Name = "lblOrtVadeGun"
        Me.lblOrtVadeGun.Size = New System.Drawing.Size(90, 16)
        '
        'lblToplamTutar
        '
        Me.lblToplamTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamTutar.Location = New System.Drawing.Point(94, 78)
        Me.lblToplamTutar.Name = "lblToplamTutar"
        Me.lblToplamTutar.Size = New System.Drawing.Size(90, 16)
        Me.lblToplamTutar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblToplamAdet
        '
        Me.lblToplamAdet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamAdet.Location = New System.Drawing.Point(94, 4)
        Me.lblToplamAdet.Name = "lblToplamAdet"
        Me.lblToplamAdet.Size = New System.Drawing.Size(90, 16)
        Me.lblToplamAdet.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(4, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 16)
        Me.Label10.Text = "Toplam"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(4, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.Text = "Ort. Vade"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(4, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.Text = "Ort. Vade Gün"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(4, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 16)
        Me.Label8.Text = "Adet"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(104, 222)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 22)
        Me.cmdKaydet.TabIndex = 3
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(166, 222)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
        Me.cmdVazgec.TabIndex = 2
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYazdir.Location = New System.Drawing.Point(42, 222)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(58, 22)
        Me.cmdYazdir.TabIndex = 1
        Me.cmdYazdir.Text = "Yazdır"
        Me.cmdYazdir.Visible = False
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(8, 246)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'frmTahsilatMakbuzu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 279)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdYazdir)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTahsilatMakbuzu"
        Me.Text = "Tahsilat Makbuzu"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.pnlFisTahsilat.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
