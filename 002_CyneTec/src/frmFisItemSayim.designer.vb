Partial Class frmFisItemSayim
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cboBeden = New System.Windows.Forms.ComboBox
        Me.cboRenk = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdStokSelect = New System.Windows.Forms.Button
        Me.cboBirim = New System.Windows.Forms.ComboBox
        Me.txtMiktar = New System.Windows.Forms.TextBox
        Me.cmdMiktar = New System.Windows.Forms.Button
        Me.txtIsim = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtKod = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.txtVergi = New System.Windows.Forms.Label
        Me.cboVergi = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtTutar = New System.Windows.Forms.Label
        Me.cmdFiyat = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFiyat = New System.Windows.Forms.TextBox
        Me.txtLotNo = New System.Windows.Forms.TextBox
        Me.btnPartiLotSelect = New System.Windows.Forms.Button
        Me.txtPartiKodu = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(12, 232)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 2
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(172, 234)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 20)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cboBeden
        '
        Me.cboBeden.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBeden.Location = New System.Drawing.Point(62, 70)
        Me.cboBeden.Name = "cboBeden"
        Me.cboBeden.Size = New System.Drawing.Size(160, 19)
        Me.cboBeden.TabIndex = 14
        '
        'cboRenk
        '
        Me.cboRenk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboRenk.Location = New System.Drawing.Point(62, 92)
        Me.cboRenk.Name = "cboRenk"
        Me.cboRenk.Size = New System.Drawing.Size(160, 19)
        Me.cboRenk.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(8, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 21)
        Me.Label6.Text = "Beden"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(8, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 21)
        Me.Label3.Text = "Renk"
        '
        'cmdStokSelect
        '
        Me.cmdStokSelect.Location = New System.Drawing.Point(196, 3)
        Me.cmdStokSelect.Name = "cmdStokSelect"
        Me.cmdStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.cmdStokSelect.TabIndex = 11
        Me.cmdStokSelect.Text = "..."
        '
        'cboBirim
        '
        Me.cboBirim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBirim.Location = New System.Drawing.Point(121, 112)
        Me.cboBirim.Name = "cboBirim"
        Me.cboBirim.Size = New System.Drawing.Size(101, 19)
        Me.cboBirim.TabIndex = 6
        '
        'txtMiktar
        '
        Me.txtMiktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMiktar.Location = New System.Drawing.Point(62, 113)
        Me.txtMiktar.Name = "txtMiktar"
        Me.txtMiktar.Size = New System.Drawing.Size(56, 19)
        Me.txtMiktar.TabIndex = 7
        Me.txtMiktar.Text = "0"
        '
        'cmdMiktar
        '
        Me.cmdMiktar.Location = New System.Drawing.Point(8, 113)
        Me.cmdMiktar.Name = "cmdMiktar"
        Me.cmdMiktar.Size = New System.Drawing.Size(48, 20)
        Me.cmdMiktar.TabIndex = 8
        Me.cmdMiktar.Text = "Miktar"
        '
        'txtIsim
        '
        Me.txtIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsim.Location = New System.Drawing.Point(62, 24)
        Me.txtIsim.Name = "txtIsim"
        Me.txtIsim.ReadOnly = True
        Me.txtIsim.Size = New System.Drawing.Size(160, 19)
        Me.txtIsim.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 20)
        Me.Label2.Text = "Ismi"
        '
        'txtKod
        '
        Me.txtKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod.Location = New System.Drawing.Point(62, 3)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.ReadOnly = True
        Me.txtKod.Size = New System.Drawing.Size(132, 19)
        Me.txtKod.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Kod"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(108, 234)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 20)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "Tamam"
        '
        'txtVergi
        '
        Me.txtVergi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtVergi.Location = New System.Drawing.Point(164, 175)
        Me.txtVergi.Name = "txtVergi"
        Me.txtVergi.Size = New System.Drawing.Size(58, 16)
        Me.txtVergi.Text = "0"
        Me.txtVergi.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboVergi
        '
        Me.cboVergi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboVergi.Location = New System.Drawing.Point(62, 173)
        Me.cboVergi.Name = "cboVergi"
        Me.cboVergi.Size = New System.Drawing.Size(96, 19)
        Me.cboVergi.TabIndex = 19
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(12, 177)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.Text = "KDV"
        '
        'txtTutar
        '
        Me.txtTutar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtTutar.Location = New System.Drawing.Point(130, 154)
        Me.txtTutar.Name = "txtTutar"
        Me.txtTutar.Size = New System.Drawing.Size(92, 16)
        Me.txtTutar.Text = "0"
        Me.txtTutar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdFiyat
        '
        Me.cmdFiyat.Location = New System.Drawing.Point(8, 150)
        Me.cmdFiyat.Name = "cmdFiyat"
        Me.cmdFiyat.Size = New System.Drawing.Size(48, 20)
        Me.cmdFiyat.TabIndex = 20
        Me.cmdFiyat.Text = "Fiyat"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(130, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 16)
        Me.Label4.Text = "Tutar"
        '
        'txtFiyat
        '
        Me.txtFiyat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtFiyat.Location = New System.Drawing.Point(62, 150)
        Me.txtFiyat.Name = "txtFiyat"
        Me.txtFiyat.Size = New System.Drawing.Size(64, 19)
        Me.txtFiyat.TabIndex = 21
        Me.txtFiyat.Text = "0"
        '
        'txtLotNo
        '
        Me.txtLotNo.Enabled = False
        Me.txtLotNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtLotNo.Location = New System.Drawing.Point(167, 45)
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.ReadOnly = True
        Me.txtLotNo.Size = New System.Drawing.Size(27, 19)
        Me.txtLotNo.TabIndex = 71
        '
        'btnPartiLotSelect
        '
        Me.btnPartiLotSelect.Location = New System.Drawing.Point(198, 45)
        Me.btnPartiLotSelect.Name = "btnPartiLotSelect"
        Me.btnPartiLotSelect.Size = New System.Drawing.Size(28, 20)
        Me.btnPartiLotSelect.TabIndex = 70
        Me.btnPartiLotSelect.Text = "..."
        '
        'txtPartiKodu
        '
        Me.txtPartiKodu.Enabled = False
        Me.txtPartiKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPartiKodu.Location = New System.Drawing.Point(62, 45)
        Me.txtPartiKodu.Name = "txtPartiKodu"
        Me.txtPartiKodu.ReadOnly = True
        Me.txtPartiKodu.Size = New System.Drawing.Size(102, 19)
        Me.txtPartiKodu.TabIndex = 69
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(8, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 16)
        Me.Label17.Text = "Parti lot"
        '
        'frmFisItemSayim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtLotNo)
        Me.Controls.Add(Me.btnPartiLotSelect)
        Me.Controls.Add(Me.txtPartiKodu)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtVergi)
        Me.Controls.Add(Me.cboVergi)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtTutar)
        Me.Controls.Add(Me.cmdFiyat)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFiyat)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cboRenk)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboBirim)
        Me.Controls.Add(Me.txtMiktar)
        Me.Controls.Add(Me.cmdMiktar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtIsim)
        Me.Controls.Add(Me.cmdStokSelect)
        Me.Controls.Add(Me.txtKod)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboBeden)
        Me.Name = "frmFisItemSayim"
        Me.Text = "Satır"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cboBeden As System.Windows.Forms.ComboBox
    Friend WithEvents cboRenk As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdStokSelect As System.Windows.Forms.Button
    Friend WithEvents cboBirim As System.Windows.Forms.ComboBox
    Friend WithEvents txtMiktar As System.Windows.Forms.TextBox
    Friend WithEvents cmdMiktar As System.Windows.Forms.Button
    Friend WithEvents txtIsim As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtVergi As System.Windows.Forms.Label
    Friend WithEvents cboVergi As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTutar As System.Windows.Forms.Label
    Friend WithEvents cmdFiyat As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFiyat As System.Windows.Forms.TextBox
    Friend WithEvents txtLotNo As System.Windows.Forms.TextBox
    Friend WithEvents btnPartiLotSelect As System.Windows.Forms.Button
    Friend WithEvents txtPartiKodu As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button

End Class
