Partial Class frmMasrafFisItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtTutar As System.Windows.Forms.TextBox
    Friend WithEvents txtIsim As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdTutar As System.Windows.Forms.Button
    Friend WithEvents txtProjeKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtSorMerkezAdi As System.Windows.Forms.TextBox
    Friend WithEvents txtSorMerkezKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtLINEEXP As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdProjeKodu As System.Windows.Forms.Button
    Friend WithEvents cmdSorMerk As System.Windows.Forms.Button
    Friend WithEvents cmdHesapSelect As System.Windows.Forms.Button
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdHesapSelect = New System.Windows.Forms.Button
        Me.txtProjeKodu = New System.Windows.Forms.TextBox
        Me.txtSorMerkezAdi = New System.Windows.Forms.TextBox
        Me.txtSorMerkezKodu = New System.Windows.Forms.TextBox
        Me.txtLINEEXP = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdProjeKodu = New System.Windows.Forms.Button
        Me.cmdSorMerk = New System.Windows.Forms.Button
        Me.cmdTutar = New System.Windows.Forms.Button
        Me.txtTutar = New System.Windows.Forms.TextBox
        Me.txtIsim = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKod = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(167, 234)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 20)
        Me.cmdVazgec.TabIndex = 3
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(7, 231)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(103, 234)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 20)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "Tamam"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(4, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(228, 228)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdHesapSelect)
        Me.TabPage1.Controls.Add(Me.txtProjeKodu)
        Me.TabPage1.Controls.Add(Me.txtSorMerkezAdi)
        Me.TabPage1.Controls.Add(Me.txtSorMerkezKodu)
        Me.TabPage1.Controls.Add(Me.txtLINEEXP)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.cmdProjeKodu)
        Me.TabPage1.Controls.Add(Me.cmdSorMerk)
        Me.TabPage1.Controls.Add(Me.cmdTutar)
        Me.TabPage1.Controls.Add(Me.txtTutar)
        Me.TabPage1.Controls.Add(Me.txtIsim)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtKod)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(220, 199)
        Me.TabPage1.Text = "Genel"
        '
        'cmdHesapSelect
        '
        Me.cmdHesapSelect.Location = New System.Drawing.Point(186, 4)
        Me.cmdHesapSelect.Name = "cmdHesapSelect"
        Me.cmdHesapSelect.Size = New System.Drawing.Size(30, 20)
        Me.cmdHesapSelect.TabIndex = 0
        Me.cmdHesapSelect.Text = "..."
        '
        'txtProjeKodu
        '
        Me.txtProjeKodu.BackColor = System.Drawing.Color.White
        Me.txtProjeKodu.Location = New System.Drawing.Point(68, 117)
        Me.txtProjeKodu.Name = "txtProjeKodu"
        Me.txtProjeKodu.ReadOnly = True
        Me.txtProjeKodu.Size = New System.Drawing.Size(148, 23)
        Me.txtProjeKodu.TabIndex = 1
        '
        'txtSorMerkezAdi
        '
        Me.txtSorMerkezAdi.BackColor = System.Drawing.Color.White
        Me.txtSorMerkezAdi.Location = New System.Drawing.Point(4, 165)
        Me.txtSorMerkezAdi.Name = "txtSorMerkezAdi"
        Me.txtSorMerkezAdi.ReadOnly = True
        Me.txtSorMerkezAdi.Size = New System.Drawing.Size(212, 23)
        Me.txtSorMerkezAdi.TabIndex = 2
        '
        'txtSorMerkezKodu
        '
        Me.txtSorMerkezKodu.BackColor = System.Drawing.Color.White
        Me.txtSorMerkezKodu.Location = New System.Drawing.Point(68, 141)
        Me.txtSorMerkezKodu.Name = "txtSorMerkezKodu"
        Me.txtSorMerkezKodu.ReadOnly = True
        Me.txtSorMerkezKodu.Size = New System.Drawing.Size(148, 23)
        Me.txtSorMerkezKodu.TabIndex = 3
        '
        'txtLINEEXP
        '
        Me.txtLINEEXP.Location = New System.Drawing.Point(68, 93)
        Me.txtLINEEXP.Name = "txtLINEEXP"
        Me.txtLINEEXP.Size = New System.Drawing.Size(148, 23)
        Me.txtLINEEXP.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(4, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 16)
        Me.Label5.Text = "Açıklama"
        '
        'cmdProjeKodu
        '
        Me.cmdProjeKodu.Location = New System.Drawing.Point(4, 117)
        Me.cmdProjeKodu.Name = "cmdProjeKodu"
        Me.cmdProjeKodu.Size = New System.Drawing.Size(60, 20)
        Me.cmdProjeKodu.TabIndex = 6
        Me.cmdProjeKodu.Text = "Prj. Kod"
        '
        'cmdSorMerk
        '
        Me.cmdSorMerk.Location = New System.Drawing.Point(4, 141)
        Me.cmdSorMerk.Name = "cmdSorMerk"
        Me.cmdSorMerk.Size = New System.Drawing.Size(60, 20)
        Me.cmdSorMerk.TabIndex = 7
        Me.cmdSorMerk.Text = "Sor. M."
        '
        'cmdTutar
        '
        Me.cmdTutar.Location = New System.Drawing.Point(4, 62)
        Me.cmdTutar.Name = "cmdTutar"
        Me.cmdTutar.Size = New System.Drawing.Size(60, 20)
        Me.cmdTutar.TabIndex = 8
        Me.cmdTutar.Text = "Tutar"
        '
        'txtTutar
        '
        Me.txtTutar.Location = New System.Drawing.Point(128, 62)
        Me.txtTutar.Name = "txtTutar"
        Me.txtTutar.Size = New System.Drawing.Size(88, 23)
        Me.txtTutar.TabIndex = 9
        Me.txtTutar.Text = "0"
        '
        'txtIsim
        '
        Me.txtIsim.Location = New System.Drawing.Point(56, 27)
        Me.txtIsim.Name = "txtIsim"
        Me.txtIsim.ReadOnly = True
        Me.txtIsim.Size = New System.Drawing.Size(160, 23)
        Me.txtIsim.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(0, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "Ismi"
        '
        'txtKod
        '
        Me.txtKod.Location = New System.Drawing.Point(56, 4)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.ReadOnly = True
        Me.txtKod.Size = New System.Drawing.Size(128, 23)
        Me.txtKod.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Kod"
        '
        'frmMasrafFisItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(242, 289)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Name = "frmMasrafFisItem"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
