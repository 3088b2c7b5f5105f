Partial Class frmTaksitHesap
    Inherits System.Windows.Forms.Form

    Friend WithEvents tabTaksitHesap As System.Windows.Forms.TabControl
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdOnayla As System.Windows.Forms.Button
    Friend WithEvents tabSecenek As System.Windows.Forms.TabPage
    Friend WithEvents tabOdemePlani As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbTaksitSayi As System.Windows.Forms.RadioButton
    Friend WithEvents rbTaksitMiktar As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOdeme As System.Windows.Forms.Button
    Friend WithEvents txtYekun As System.Windows.Forms.TextBox
    Friend WithEvents txtFaiz As System.Windows.Forms.TextBox
    Friend WithEvents txtPesinat As System.Windows.Forms.TextBox
    Friend WithEvents numTaksitSayi As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtpTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtTaksitMiktar As System.Windows.Forms.TextBox
    Public Sub New()
        MyBase.new()

        'Bu yordam Windows Form Tasarımcısı tarafından gereklidir.
        InitializeComponent()

        'InitializeComponent() işlemcisinden sonra eklenen ilk yordam çağırısıdır
    End Sub
    'Form modülünü bırakma işlemi, bırakma listesini temizlemek için
    'işlemcileri bırakıyor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lwOdeme As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOdemeDegistir As System.Windows.Forms.Button
    Friend WithEvents cmdOdemeSil As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdOdemeEkle As System.Windows.Forms.Button
    Friend WithEvents cmdOdemeYukariTasi As System.Windows.Forms.Button
    Friend WithEvents cmdOdemeAsagiTasi As System.Windows.Forms.Button

    'NOT: Aşağıdaki yordam Windows Form Tasarımcısı için gereklidir.
    'Windows Form Tasarımcısını kullanarak değiştirilebilir.  
    'Kod düzenleyici kullanarak değiştirmeyin.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tabTaksitHesap = New System.Windows.Forms.TabControl
        Me.tabSecenek = New System.Windows.Forms.TabPage
        Me.dtpTarih = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtTaksitMiktar = New System.Windows.Forms.TextBox
        Me.numTaksitSayi = New System.Windows.Forms.NumericUpDown
        Me.txtPesinat = New System.Windows.Forms.TextBox
        Me.txtFaiz = New System.Windows.Forms.TextBox
        Me.txtYekun = New System.Windows.Forms.TextBox
        Me.cmdOdeme = New System.Windows.Forms.Button
        Me.rbTaksitMiktar = New System.Windows.Forms.RadioButton
        Me.rbTaksitSayi = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabOdemePlani = New System.Windows.Forms.TabPage
        Me.cmdOdemeAsagiTasi = New System.Windows.Forms.Button
        Me.cmdOdemeYukariTasi = New System.Windows.Forms.Button
        Me.cmdOdemeEkle = New System.Windows.Forms.Button
        Me.cmdOdemeSil = New System.Windows.Forms.Button
        Me.cmdOdemeDegistir = New System.Windows.Forms.Button
        Me.lwOdeme = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdOnayla = New System.Windows.Forms.Button
        Me.tabTaksitHesap.SuspendLayout()
        Me.tabSecenek.SuspendLayout()
        Me.tabOdemePlani.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabTaksitHesap
        '
        Me.tabTaksitHesap.Controls.Add(Me.tabSecenek)
        Me.tabTaksitHesap.Controls.Add(Me.tabOdemePlani)
        Me.tabTaksitHesap.Location = New System.Drawing.Point(0, 0)
        Me.tabTaksitHesap.Name = "tabTaksitHesap"
        Me.tabTaksitHesap.SelectedIndex = 0
        Me.tabTaksitHesap.Size = New System.Drawing.Size(240, 204)
        Me.tabTaksitHesap.TabIndex = 2
        '
        'tabSecenek
        '
        Me.tabSecenek.Controls.Add(Me.dtpTarih)
        Me.tabSecenek.Controls.Add(Me.Label5)
        Me.tabSecenek.Controls.Add(Me.txtTaksitMiktar)
        Me.tabSecenek.Controls.Add(Me.numTaksitSayi)
        Me.tabSecenek.Controls.Add(Me.txtPesinat)
        Me.tabSecenek.Controls.Add(Me.txtFaiz)
        Me.tabSecenek.Controls.Add(Me.txtYekun)
        Me.tabSecenek.Controls.Add(Me.cmdOdeme)
        Me.tabSecenek.Controls.Add(Me.rbTaksitMiktar)
        Me.tabSecenek.Controls.Add(Me.rbTaksitSayi)
        Me.tabSecenek.Controls.Add(Me.Label3)
        Me.tabSecenek.Controls.Add(Me.Label2)
        Me.tabSecenek.Controls.Add(Me.Label1)
        Me.tabSecenek.Location = New System.Drawing.Point(4, 25)
        Me.tabSecenek.Name = "tabSecenek"
        Me.tabSecenek.Size = New System.Drawing.Size(232, 175)
        Me.tabSecenek.Text = "Seçenekler"
        '
        'dtpTarih
        '
        Me.dtpTarih.Location = New System.Drawing.Point(72, 1)
        Me.dtpTarih.Name = "dtpTarih"
        Me.dtpTarih.Size = New System.Drawing.Size(152, 24)
        Me.dtpTarih.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 17)
        Me.Label5.Text = "Vade Baş."
        '
        'txtTaksitMiktar
        '
        Me.txtTaksitMiktar.Location = New System.Drawing.Point(97, 121)
        Me.txtTaksitMiktar.Name = "txtTaksitMiktar"
        Me.txtTaksitMiktar.Size = New System.Drawing.Size(100, 23)
        Me.txtTaksitMiktar.TabIndex = 4
        Me.txtTaksitMiktar.Text = "0"
        Me.txtTaksitMiktar.Visible = False
        '
        'numTaksitSayi
        '
        Me.numTaksitSayi.Location = New System.Drawing.Point(19, 121)
        Me.numTaksitSayi.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numTaksitSayi.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numTaksitSayi.Name = "numTaksitSayi"
        Me.numTaksitSayi.Size = New System.Drawing.Size(58, 24)
        Me.numTaksitSayi.TabIndex = 5
        Me.numTaksitSayi.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtPesinat
        '
        Me.txtPesinat.Location = New System.Drawing.Point(97, 75)
        Me.txtPesinat.Name = "txtPesinat"
        Me.txtPesinat.Size = New System.Drawing.Size(100, 23)
        Me.txtPesinat.TabIndex = 6
        Me.txtPesinat.Text = "0"
        '
        'txtFaiz
        '
        Me.txtFaiz.Location = New System.Drawing.Point(97, 53)
        Me.txtFaiz.Name = "txtFaiz"
        Me.txtFaiz.Size = New System.Drawing.Size(56, 23)
        Me.txtFaiz.TabIndex = 7
        Me.txtFaiz.Text = "0"
        '
        'txtYekun
        '
        Me.txtYekun.Location = New System.Drawing.Point(97, 31)
        Me.txtYekun.Name = "txtYekun"
        Me.txtYekun.ReadOnly = True
        Me.txtYekun.Size = New System.Drawing.Size(100, 23)
        Me.txtYekun.TabIndex = 8
        '
        'cmdOdeme
        '
        Me.cmdOdeme.Location = New System.Drawing.Point(88, 150)
        Me.cmdOdeme.Name = "cmdOdeme"
        Me.cmdOdeme.Size = New System.Drawing.Size(136, 26)
        Me.cmdOdeme.TabIndex = 9
        Me.cmdOdeme.Text = "Ödeme Planı Çıkart"
        '
        'rbTaksitMiktar
        '
        Me.rbTaksitMiktar.Location = New System.Drawing.Point(99, 103)
        Me.rbTaksitMiktar.Name = "rbTaksitMiktar"
        Me.rbTaksitMiktar.Size = New System.Drawing.Size(90, 16)
        Me.rbTaksitMiktar.TabIndex = 10
        Me.rbTaksitMiktar.Text = "Taksit Miktarı"
        '
        'rbTaksitSayi
        '
        Me.rbTaksitSayi.Checked = True
        Me.rbTaksitSayi.Location = New System.Drawing.Point(5, 103)
        Me.rbTaksitSayi.Name = "rbTaksitSayi"
        Me.rbTaksitSayi.Size = New System.Drawing.Size(90, 16)
        Me.rbTaksitSayi.TabIndex = 11
        Me.rbTaksitSayi.Text = "Taksit Sayısı"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 14)
        Me.Label3.Text = "Peşinat"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 14)
        Me.Label2.Text = "Aylık Faiz (%)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 14)
        Me.Label1.Text = "Yekün"
        '
        'tabOdemePlani
        '
        Me.tabOdemePlani.Controls.Add(Me.cmdOdemeAsagiTasi)
        Me.tabOdemePlani.Controls.Add(Me.cmdOdemeYukariTasi)
        Me.tabOdemePlani.Controls.Add(Me.cmdOdemeEkle)
        Me.tabOdemePlani.Controls.Add(Me.cmdOdemeSil)
        Me.tabOdemePlani.Controls.Add(Me.cmdOdemeDegistir)
        Me.tabOdemePlani.Controls.Add(Me.lwOdeme)
        Me.tabOdemePlani.Location = New System.Drawing.Point(4, 25)
        Me.tabOdemePlani.Name = "tabOdemePlani"
        Me.tabOdemePlani.Size = New System.Drawing.Size(232, 175)
        Me.tabOdemePlani.Text = "Ödeme Planı"
        '
        'cmdOdemeAsagiTasi
        '
        Me.cmdOdemeAsagiTasi.Enabled = False
        Me.cmdOdemeAsagiTasi.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdOdemeAsagiTasi.Location = New System.Drawing.Point(194, 150)
        Me.cmdOdemeAsagiTasi.Name = "cmdOdemeAsagiTasi"
        Me.cmdOdemeAsagiTasi.Size = New System.Drawing.Size(32, 24)
        Me.cmdOdemeAsagiTasi.TabIndex = 0
        Me.cmdOdemeAsagiTasi.Text = "¯"
        '
        'cmdOdemeYukariTasi
        '
        Me.cmdOdemeYukariTasi.Enabled = False
        Me.cmdOdemeYukariTasi.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdOdemeYukariTasi.Location = New System.Drawing.Point(156, 150)
        Me.cmdOdemeYukariTasi.Name = "cmdOdemeYukariTasi"
        Me.cmdOdemeYukariTasi.Size = New System.Drawing.Size(32, 24)
        Me.cmdOdemeYukariTasi.TabIndex = 1
        Me.cmdOdemeYukariTasi.Text = ChrW(&HAD)
        '
        'cmdOdemeEkle
        '
        Me.cmdOdemeEkle.Enabled = False
        Me.cmdOdemeEkle.Location = New System.Drawing.Point(102, 150)
        Me.cmdOdemeEkle.Name = "cmdOdemeEkle"
        Me.cmdOdemeEkle.Size = New System.Drawing.Size(42, 24)
        Me.cmdOdemeEkle.TabIndex = 2
        Me.cmdOdemeEkle.Text = "Ekle"
        '
        'cmdOdemeSil
        '
        Me.cmdOdemeSil.Enabled = False
        Me.cmdOdemeSil.Location = New System.Drawing.Point(58, 150)
        Me.cmdOdemeSil.Name = "cmdOdemeSil"
        Me.cmdOdemeSil.Size = New System.Drawing.Size(40, 24)
        Me.cmdOdemeSil.TabIndex = 3
        Me.cmdOdemeSil.Text = "Sil"
        '
        'cmdOdemeDegistir
        '
        Me.cmdOdemeDegistir.Enabled = False
        Me.cmdOdemeDegistir.Location = New System.Drawing.Point(2, 150)
        Me.cmdOdemeDegistir.Name = "cmdOdemeDegistir"
        Me.cmdOdemeDegistir.Size = New System.Drawing.Size(52, 24)
        Me.cmdOdemeDegistir.TabIndex = 4
        Me.cmdOdemeDegistir.Text = "Değiştir"
        '
        'lwOdeme
        '
        Me.lwOdeme.Columns.Add(Me.ColumnHeader1)
        Me.lwOdeme.Columns.Add(Me.ColumnHeader2)
        Me.lwOdeme.Columns.Add(Me.ColumnHeader3)
        Me.lwOdeme.FullRowSelect = True
        Me.lwOdeme.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwOdeme.Location = New System.Drawing.Point(0, 0)
        Me.lwOdeme.Name = "lwOdeme"
        Me.lwOdeme.Size = New System.Drawing.Size(228, 148)
        Me.lwOdeme.TabIndex = 5
        Me.lwOdeme.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Tür"
        Me.ColumnHeader1.Width = 60
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Vade"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Tutar"
        Me.ColumnHeader3.Width = 80
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(166, 210)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(66, 24)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdOnayla
        '
        Me.cmdOnayla.Enabled = False
        Me.cmdOnayla.Location = New System.Drawing.Point(76, 210)
        Me.cmdOnayla.Name = "cmdOnayla"
        Me.cmdOnayla.Size = New System.Drawing.Size(70, 24)
        Me.cmdOnayla.TabIndex = 1
        Me.cmdOnayla.Text = "Onayla"
        '
        'frmTaksitHesap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdOnayla)
        Me.Controls.Add(Me.tabTaksitHesap)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTaksitHesap"
        Me.Text = "Taksit Hesaplama"
        Me.tabTaksitHesap.ResumeLayout(False)
        Me.tabSecenek.ResumeLayout(False)
        Me.tabOdemePlani.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
