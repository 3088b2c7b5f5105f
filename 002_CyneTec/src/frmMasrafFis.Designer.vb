Partial Class frmMasrafFis
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cboKasa As System.Windows.Forms.ComboBox
    Friend WithEvents lblKasa As System.Windows.Forms.Label
    Friend WithEvents cmdSorMerkezSelect As System.Windows.Forms.Button
    Friend WithEvents txtSorMerkez As System.Windows.Forms.TextBox
    Friend WithEvents lblSorMerkez As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakSira As System.Windows.Forms.TextBox
    Friend WithEvents txtEvrakSeri As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents cmdSatirDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdSatirSil As System.Windows.Forms.Button
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblToplamTutar As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.dtpTarih = New System.Windows.Forms.DateTimePicker
        Me.lblToplamTutar = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboKasa = New System.Windows.Forms.ComboBox
        Me.lblKasa = New System.Windows.Forms.Label
        Me.cmdSorMerkezSelect = New System.Windows.Forms.Button
        Me.txtSorMerkez = New System.Windows.Forms.TextBox
        Me.lblSorMerkez = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEvrakSira = New System.Windows.Forms.TextBox
        Me.txtEvrakSeri = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdBul = New System.Windows.Forms.Button
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.cmdSatirDuzelt = New System.Windows.Forms.Button
        Me.cmdSatirSil = New System.Windows.Forms.Button
        Me.cmdEkle = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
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
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Tutarı"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 80
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Proje Kodu"
        Me.ColumnHeader16.Width = 120
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "Sorm.Kod"
        Me.ColumnHeader28.Width = 120
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Açıklama"
        Me.ColumnHeader14.Width = 80
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Meblağ"
        Me.ColumnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader13.Width = 80
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(234, 220)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dtpTarih)
        Me.TabPage1.Controls.Add(Me.lblToplamTutar)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cboKasa)
        Me.TabPage1.Controls.Add(Me.lblKasa)
        Me.TabPage1.Controls.Add(Me.cmdSorMerkezSelect)
        Me.TabPage1.Controls.Add(Me.txtSorMerkez)
        Me.TabPage1.Controls.Add(Me.lblSorMerkez)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtEvrakSira)
        Me.TabPage1.Controls.Add(Me.txtEvrakSeri)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(226, 191)
        Me.TabPage1.Text = "Belge Bilgileri"
        '
        'dtpTarih
        '
        Me.dtpTarih.Location = New System.Drawing.Point(62, 30)
        Me.dtpTarih.Name = "dtpTarih"
        Me.dtpTarih.Size = New System.Drawing.Size(158, 24)
        Me.dtpTarih.TabIndex = 14
        '
        'lblToplamTutar
        '
        Me.lblToplamTutar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblToplamTutar.Location = New System.Drawing.Point(120, 167)
        Me.lblToplamTutar.Name = "lblToplamTutar"
        Me.lblToplamTutar.Size = New System.Drawing.Size(96, 16)
        Me.lblToplamTutar.Text = "0"
        Me.lblToplamTutar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(10, 167)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.Text = "Toplam Tutar"
        '
        'cboKasa
        '
        Me.cboKasa.Location = New System.Drawing.Point(60, 60)
        Me.cboKasa.Name = "cboKasa"
        Me.cboKasa.Size = New System.Drawing.Size(160, 23)
        Me.cboKasa.TabIndex = 2
        '
        'lblKasa
        '
        Me.lblKasa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType(System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.FontStyle))
        Me.lblKasa.Location = New System.Drawing.Point(3, 60)
        Me.lblKasa.Name = "lblKasa"
        Me.lblKasa.Size = New System.Drawing.Size(52, 16)
        Me.lblKasa.Text = "Kasa :"
        '
        'cmdSorMerkezSelect
        '
        Me.cmdSorMerkezSelect.Location = New System.Drawing.Point(200, 98)
        Me.cmdSorMerkezSelect.Name = "cmdSorMerkezSelect"
        Me.cmdSorMerkezSelect.Size = New System.Drawing.Size(22, 20)
        Me.cmdSorMerkezSelect.TabIndex = 4
        Me.cmdSorMerkezSelect.Text = "..."
        '
        'txtSorMerkez
        '
        Me.txtSorMerkez.Location = New System.Drawing.Point(3, 98)
        Me.txtSorMerkez.Name = "txtSorMerkez"
        Me.txtSorMerkez.ReadOnly = True
        Me.txtSorMerkez.Size = New System.Drawing.Size(192, 23)
        Me.txtSorMerkez.TabIndex = 5
        '
        'lblSorMerkez
        '
        Me.lblSorMerkez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType(System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.FontStyle))
        Me.lblSorMerkez.Location = New System.Drawing.Point(3, 83)
        Me.lblSorMerkez.Name = "lblSorMerkez"
        Me.lblSorMerkez.Size = New System.Drawing.Size(112, 16)
        Me.lblSorMerkez.Text = "Sorumluluk Merk. :"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(3, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 16)
        Me.Label5.Text = "Tarih"
        '
        'txtEvrakSira
        '
        Me.txtEvrakSira.Location = New System.Drawing.Point(144, 4)
        Me.txtEvrakSira.Name = "txtEvrakSira"
        Me.txtEvrakSira.Size = New System.Drawing.Size(76, 23)
        Me.txtEvrakSira.TabIndex = 11
        '
        'txtEvrakSeri
        '
        Me.txtEvrakSeri.Location = New System.Drawing.Point(64, 4)
        Me.txtEvrakSeri.MaxLength = 4
        Me.txtEvrakSeri.Name = "txtEvrakSeri"
        Me.txtEvrakSeri.Size = New System.Drawing.Size(52, 23)
        Me.txtEvrakSeri.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.Text = "Evrak No"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdBul)
        Me.TabPage2.Controls.Add(Me.txtBarcode)
        Me.TabPage2.Controls.Add(Me.cmdSatirDuzelt)
        Me.TabPage2.Controls.Add(Me.cmdSatirSil)
        Me.TabPage2.Controls.Add(Me.cmdEkle)
        Me.TabPage2.Controls.Add(Me.lwList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(226, 191)
        Me.TabPage2.Text = "Satırlar"
        '
        'cmdBul
        '
        Me.cmdBul.Location = New System.Drawing.Point(140, 4)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(36, 20)
        Me.cmdBul.TabIndex = 0
        Me.cmdBul.Text = "Bul"
        Me.cmdBul.Visible = False
        '
        'txtBarcode
        '
        Me.txtBarcode.BackColor = System.Drawing.Color.Gray
        Me.txtBarcode.Location = New System.Drawing.Point(4, 4)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(128, 23)
        Me.txtBarcode.TabIndex = 1
        Me.txtBarcode.Visible = False
        '
        'cmdSatirDuzelt
        '
        Me.cmdSatirDuzelt.Location = New System.Drawing.Point(66, 167)
        Me.cmdSatirDuzelt.Name = "cmdSatirDuzelt"
        Me.cmdSatirDuzelt.Size = New System.Drawing.Size(56, 21)
        Me.cmdSatirDuzelt.TabIndex = 2
        Me.cmdSatirDuzelt.Text = "Düzelt"
        '
        'cmdSatirSil
        '
        Me.cmdSatirSil.Location = New System.Drawing.Point(4, 167)
        Me.cmdSatirSil.Name = "cmdSatirSil"
        Me.cmdSatirSil.Size = New System.Drawing.Size(56, 21)
        Me.cmdSatirSil.TabIndex = 3
        Me.cmdSatirSil.Text = "Satır Sil"
        '
        'cmdEkle
        '
        Me.cmdEkle.Location = New System.Drawing.Point(180, 4)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(44, 20)
        Me.cmdEkle.TabIndex = 4
        Me.cmdEkle.Text = "(+)"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader16)
        Me.lwList.Columns.Add(Me.ColumnHeader28)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(0, 28)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(226, 136)
        Me.lwList.TabIndex = 5
        Me.lwList.View = System.Windows.Forms.View.Details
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
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Referans"
        Me.ColumnHeader21.Width = 100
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
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Açıklama"
        Me.ColumnHeader25.Width = 80
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(115, 233)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 22)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(175, 233)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
        Me.cmdVazgec.TabIndex = 2
        Me.cmdVazgec.Text = "Vazgeç"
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
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Proje Kodu"
        Me.ColumnHeader17.Width = 80
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Referans"
        Me.ColumnHeader10.Width = 100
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
        'frmMasrafFis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(236, 271)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Name = "frmMasrafFis"
        Me.Text = "Masraf Fiş"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
