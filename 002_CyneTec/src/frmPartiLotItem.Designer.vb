<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPartiLotItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtSafiAgirlik = New System.Windows.Forms.TextBox
        Me.txtDaraliAgirlik = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.dtTarih = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtAciklama = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtLotNo = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnPartiLotSelect = New System.Windows.Forms.Button
        Me.txtPartiKodu = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmdStokSelect = New System.Windows.Forms.Button
        Me.txtStokIsim = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtStokKod = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txtKod2 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtKod6 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtKod10 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtKod9 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtKod5 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtKod8 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtKod4 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtKod3 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtKod7 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtKod1 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtYukseklik = New System.Windows.Forms.TextBox
        Me.txtOzgulAgirlik = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEn = New System.Windows.Forms.TextBox
        Me.txtBoy = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtKaliteKontrolDegeri6 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri7 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri8 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri9 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri10 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri5 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri4 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri3 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri2 = New System.Windows.Forms.TextBox
        Me.txtKaliteKontrolDegeri1 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(156, 212)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
        Me.cmdVazgec.TabIndex = 6
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(96, 212)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 22)
        Me.cmdKaydet.TabIndex = 7
        Me.cmdKaydet.Text = "Kaydet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(3, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(218, 206)
        Me.TabControl1.TabIndex = 100
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtSafiAgirlik)
        Me.TabPage1.Controls.Add(Me.txtDaraliAgirlik)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.dtTarih)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtAciklama)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtLotNo)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.btnPartiLotSelect)
        Me.TabPage1.Controls.Add(Me.txtPartiKodu)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.cmdStokSelect)
        Me.TabPage1.Controls.Add(Me.txtStokIsim)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtStokKod)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(210, 180)
        Me.TabPage1.Text = "Parti-lot 1"
        '
        'txtSafiAgirlik
        '
        Me.txtSafiAgirlik.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSafiAgirlik.Location = New System.Drawing.Point(79, 150)
        Me.txtSafiAgirlik.Name = "txtSafiAgirlik"
        Me.txtSafiAgirlik.Size = New System.Drawing.Size(127, 19)
        Me.txtSafiAgirlik.TabIndex = 119
        Me.txtSafiAgirlik.Text = "0"
        '
        'txtDaraliAgirlik
        '
        Me.txtDaraliAgirlik.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDaraliAgirlik.Location = New System.Drawing.Point(79, 128)
        Me.txtDaraliAgirlik.Name = "txtDaraliAgirlik"
        Me.txtDaraliAgirlik.Size = New System.Drawing.Size(127, 19)
        Me.txtDaraliAgirlik.TabIndex = 118
        Me.txtDaraliAgirlik.Text = "0"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(1, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.Text = "Safi agırlık"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(1, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 16)
        Me.Label6.Text = "Daralı agırlık"
        '
        'dtTarih
        '
        Me.dtTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtTarih.Location = New System.Drawing.Point(69, 105)
        Me.dtTarih.Name = "dtTarih"
        Me.dtTarih.Size = New System.Drawing.Size(137, 20)
        Me.dtTarih.TabIndex = 117
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(1, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 20)
        Me.Label5.Text = "Son kul.tarihi"
        '
        'txtAciklama
        '
        Me.txtAciklama.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAciklama.Location = New System.Drawing.Point(67, 83)
        Me.txtAciklama.Name = "txtAciklama"
        Me.txtAciklama.ReadOnly = True
        Me.txtAciklama.Size = New System.Drawing.Size(139, 19)
        Me.txtAciklama.TabIndex = 116
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(1, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.Text = "Açıklama"
        '
        'txtLotNo
        '
        Me.txtLotNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtLotNo.Location = New System.Drawing.Point(67, 22)
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.Size = New System.Drawing.Size(111, 19)
        Me.txtLotNo.TabIndex = 115
        Me.txtLotNo.Text = "0"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(1, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.Text = "Lot No"
        '
        'btnPartiLotSelect
        '
        Me.btnPartiLotSelect.Location = New System.Drawing.Point(182, 0)
        Me.btnPartiLotSelect.Name = "btnPartiLotSelect"
        Me.btnPartiLotSelect.Size = New System.Drawing.Size(28, 20)
        Me.btnPartiLotSelect.TabIndex = 114
        Me.btnPartiLotSelect.Text = "..."
        Me.btnPartiLotSelect.Visible = False
        '
        'txtPartiKodu
        '
        Me.txtPartiKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPartiKodu.Location = New System.Drawing.Point(67, 0)
        Me.txtPartiKodu.Name = "txtPartiKodu"
        Me.txtPartiKodu.Size = New System.Drawing.Size(111, 19)
        Me.txtPartiKodu.TabIndex = 113
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(1, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 16)
        Me.Label17.Text = "Parti"
        '
        'cmdStokSelect
        '
        Me.cmdStokSelect.Location = New System.Drawing.Point(182, 43)
        Me.cmdStokSelect.Name = "cmdStokSelect"
        Me.cmdStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.cmdStokSelect.TabIndex = 110
        Me.cmdStokSelect.Text = "..."
        '
        'txtStokIsim
        '
        Me.txtStokIsim.Enabled = False
        Me.txtStokIsim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokIsim.Location = New System.Drawing.Point(67, 63)
        Me.txtStokIsim.Name = "txtStokIsim"
        Me.txtStokIsim.ReadOnly = True
        Me.txtStokIsim.Size = New System.Drawing.Size(139, 19)
        Me.txtStokIsim.TabIndex = 111
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(1, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "Stok Ismi"
        '
        'txtStokKod
        '
        Me.txtStokKod.Enabled = False
        Me.txtStokKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokKod.Location = New System.Drawing.Point(67, 43)
        Me.txtStokKod.Name = "txtStokKod"
        Me.txtStokKod.ReadOnly = True
        Me.txtStokKod.Size = New System.Drawing.Size(111, 19)
        Me.txtStokKod.TabIndex = 112
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(1, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Stok kod"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtKod2)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.txtKod6)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.txtKod10)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.txtKod9)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.txtKod5)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.txtKod8)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.txtKod4)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.txtKod3)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.txtKod7)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.txtKod1)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.txtYukseklik)
        Me.TabPage2.Controls.Add(Me.txtOzgulAgirlik)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txtEn)
        Me.TabPage2.Controls.Add(Me.txtBoy)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(210, 180)
        Me.TabPage2.Text = "Parti-lot 2"
        '
        'txtKod2
        '
        Me.txtKod2.Enabled = False
        Me.txtKod2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod2.Location = New System.Drawing.Point(56, 66)
        Me.txtKod2.Name = "txtKod2"
        Me.txtKod2.ReadOnly = True
        Me.txtKod2.Size = New System.Drawing.Size(40, 19)
        Me.txtKod2.TabIndex = 164
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label22.Location = New System.Drawing.Point(1, 68)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 16)
        Me.Label22.Text = "Kod 2"
        '
        'txtKod6
        '
        Me.txtKod6.Enabled = False
        Me.txtKod6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod6.Location = New System.Drawing.Point(167, 46)
        Me.txtKod6.Name = "txtKod6"
        Me.txtKod6.ReadOnly = True
        Me.txtKod6.Size = New System.Drawing.Size(40, 19)
        Me.txtKod6.TabIndex = 161
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Location = New System.Drawing.Point(112, 47)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 16)
        Me.Label21.Text = "Kod 6"
        '
        'txtKod10
        '
        Me.txtKod10.Enabled = False
        Me.txtKod10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod10.Location = New System.Drawing.Point(167, 126)
        Me.txtKod10.Name = "txtKod10"
        Me.txtKod10.ReadOnly = True
        Me.txtKod10.Size = New System.Drawing.Size(40, 19)
        Me.txtKod10.TabIndex = 158
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label20.Location = New System.Drawing.Point(112, 129)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(49, 16)
        Me.Label20.Text = "Kod 10"
        '
        'txtKod9
        '
        Me.txtKod9.Enabled = False
        Me.txtKod9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod9.Location = New System.Drawing.Point(167, 106)
        Me.txtKod9.Name = "txtKod9"
        Me.txtKod9.ReadOnly = True
        Me.txtKod9.Size = New System.Drawing.Size(40, 19)
        Me.txtKod9.TabIndex = 155
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label19.Location = New System.Drawing.Point(112, 109)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 16)
        Me.Label19.Text = "Kod 9"
        '
        'txtKod5
        '
        Me.txtKod5.Enabled = False
        Me.txtKod5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod5.Location = New System.Drawing.Point(56, 126)
        Me.txtKod5.Name = "txtKod5"
        Me.txtKod5.ReadOnly = True
        Me.txtKod5.Size = New System.Drawing.Size(40, 19)
        Me.txtKod5.TabIndex = 152
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(1, 128)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 16)
        Me.Label18.Text = "Kod 5"
        '
        'txtKod8
        '
        Me.txtKod8.Enabled = False
        Me.txtKod8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod8.Location = New System.Drawing.Point(167, 86)
        Me.txtKod8.Name = "txtKod8"
        Me.txtKod8.ReadOnly = True
        Me.txtKod8.Size = New System.Drawing.Size(40, 19)
        Me.txtKod8.TabIndex = 149
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(112, 89)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 16)
        Me.Label16.Text = "Kod 8"
        '
        'txtKod4
        '
        Me.txtKod4.Enabled = False
        Me.txtKod4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod4.Location = New System.Drawing.Point(56, 106)
        Me.txtKod4.Name = "txtKod4"
        Me.txtKod4.ReadOnly = True
        Me.txtKod4.Size = New System.Drawing.Size(40, 19)
        Me.txtKod4.TabIndex = 146
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(1, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 16)
        Me.Label15.Text = "Kod 4"
        '
        'txtKod3
        '
        Me.txtKod3.Enabled = False
        Me.txtKod3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod3.Location = New System.Drawing.Point(56, 86)
        Me.txtKod3.Name = "txtKod3"
        Me.txtKod3.ReadOnly = True
        Me.txtKod3.Size = New System.Drawing.Size(40, 19)
        Me.txtKod3.TabIndex = 143
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label14.Location = New System.Drawing.Point(1, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 16)
        Me.Label14.Text = "Kod 3"
        '
        'txtKod7
        '
        Me.txtKod7.Enabled = False
        Me.txtKod7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod7.Location = New System.Drawing.Point(167, 66)
        Me.txtKod7.Name = "txtKod7"
        Me.txtKod7.ReadOnly = True
        Me.txtKod7.Size = New System.Drawing.Size(40, 19)
        Me.txtKod7.TabIndex = 140
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label13.Location = New System.Drawing.Point(112, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 16)
        Me.Label13.Text = "Kod 7"
        '
        'txtKod1
        '
        Me.txtKod1.Enabled = False
        Me.txtKod1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod1.Location = New System.Drawing.Point(56, 46)
        Me.txtKod1.Name = "txtKod1"
        Me.txtKod1.ReadOnly = True
        Me.txtKod1.Size = New System.Drawing.Size(40, 19)
        Me.txtKod1.TabIndex = 137
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label12.Location = New System.Drawing.Point(1, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 16)
        Me.Label12.Text = "Kod 1"
        '
        'txtYukseklik
        '
        Me.txtYukseklik.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYukseklik.Location = New System.Drawing.Point(169, 0)
        Me.txtYukseklik.Name = "txtYukseklik"
        Me.txtYukseklik.Size = New System.Drawing.Size(40, 19)
        Me.txtYukseklik.TabIndex = 131
        Me.txtYukseklik.Text = "0"
        '
        'txtOzgulAgirlik
        '
        Me.txtOzgulAgirlik.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtOzgulAgirlik.Location = New System.Drawing.Point(169, 21)
        Me.txtOzgulAgirlik.Name = "txtOzgulAgirlik"
        Me.txtOzgulAgirlik.Size = New System.Drawing.Size(40, 19)
        Me.txtOzgulAgirlik.TabIndex = 130
        Me.txtOzgulAgirlik.Text = "0"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(102, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 16)
        Me.Label10.Text = "Özgül agırlık"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(102, 2)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 16)
        Me.Label11.Text = "Yükseklik"
        '
        'txtEn
        '
        Me.txtEn.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEn.Location = New System.Drawing.Point(56, 0)
        Me.txtEn.Name = "txtEn"
        Me.txtEn.Size = New System.Drawing.Size(40, 19)
        Me.txtEn.TabIndex = 129
        Me.txtEn.Text = "0"
        '
        'txtBoy
        '
        Me.txtBoy.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBoy.Location = New System.Drawing.Point(56, 21)
        Me.txtBoy.Name = "txtBoy"
        Me.txtBoy.Size = New System.Drawing.Size(40, 19)
        Me.txtBoy.TabIndex = 128
        Me.txtBoy.Text = "0"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(1, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(49, 16)
        Me.Label9.Text = "Boy"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(1, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 16)
        Me.Label8.Text = "En"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri6)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri7)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri8)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri9)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri10)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri5)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri4)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri3)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri2)
        Me.TabPage3.Controls.Add(Me.txtKaliteKontrolDegeri1)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label31)
        Me.TabPage3.Controls.Add(Me.Label30)
        Me.TabPage3.Controls.Add(Me.Label29)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.Label25)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(210, 180)
        Me.TabPage3.Text = "Parti-lot 3"
        '
        'txtKaliteKontrolDegeri6
        '
        Me.txtKaliteKontrolDegeri6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri6.Location = New System.Drawing.Point(136, 25)
        Me.txtKaliteKontrolDegeri6.Name = "txtKaliteKontrolDegeri6"
        Me.txtKaliteKontrolDegeri6.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri6.TabIndex = 139
        Me.txtKaliteKontrolDegeri6.Text = "0"
        '
        'txtKaliteKontrolDegeri7
        '
        Me.txtKaliteKontrolDegeri7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri7.Location = New System.Drawing.Point(136, 45)
        Me.txtKaliteKontrolDegeri7.Name = "txtKaliteKontrolDegeri7"
        Me.txtKaliteKontrolDegeri7.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri7.TabIndex = 138
        Me.txtKaliteKontrolDegeri7.Text = "0"
        '
        'txtKaliteKontrolDegeri8
        '
        Me.txtKaliteKontrolDegeri8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri8.Location = New System.Drawing.Point(136, 65)
        Me.txtKaliteKontrolDegeri8.Name = "txtKaliteKontrolDegeri8"
        Me.txtKaliteKontrolDegeri8.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri8.TabIndex = 137
        Me.txtKaliteKontrolDegeri8.Text = "0"
        '
        'txtKaliteKontrolDegeri9
        '
        Me.txtKaliteKontrolDegeri9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri9.Location = New System.Drawing.Point(136, 85)
        Me.txtKaliteKontrolDegeri9.Name = "txtKaliteKontrolDegeri9"
        Me.txtKaliteKontrolDegeri9.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri9.TabIndex = 136
        Me.txtKaliteKontrolDegeri9.Text = "0"
        '
        'txtKaliteKontrolDegeri10
        '
        Me.txtKaliteKontrolDegeri10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri10.Location = New System.Drawing.Point(136, 105)
        Me.txtKaliteKontrolDegeri10.Name = "txtKaliteKontrolDegeri10"
        Me.txtKaliteKontrolDegeri10.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri10.TabIndex = 135
        Me.txtKaliteKontrolDegeri10.Text = "0"
        '
        'txtKaliteKontrolDegeri5
        '
        Me.txtKaliteKontrolDegeri5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri5.Location = New System.Drawing.Point(30, 108)
        Me.txtKaliteKontrolDegeri5.Name = "txtKaliteKontrolDegeri5"
        Me.txtKaliteKontrolDegeri5.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri5.TabIndex = 134
        Me.txtKaliteKontrolDegeri5.Text = "0"
        '
        'txtKaliteKontrolDegeri4
        '
        Me.txtKaliteKontrolDegeri4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri4.Location = New System.Drawing.Point(30, 88)
        Me.txtKaliteKontrolDegeri4.Name = "txtKaliteKontrolDegeri4"
        Me.txtKaliteKontrolDegeri4.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri4.TabIndex = 133
        Me.txtKaliteKontrolDegeri4.Text = "0"
        '
        'txtKaliteKontrolDegeri3
        '
        Me.txtKaliteKontrolDegeri3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri3.Location = New System.Drawing.Point(30, 68)
        Me.txtKaliteKontrolDegeri3.Name = "txtKaliteKontrolDegeri3"
        Me.txtKaliteKontrolDegeri3.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri3.TabIndex = 132
        Me.txtKaliteKontrolDegeri3.Text = "0"
        '
        'txtKaliteKontrolDegeri2
        '
        Me.txtKaliteKontrolDegeri2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri2.Location = New System.Drawing.Point(30, 48)
        Me.txtKaliteKontrolDegeri2.Name = "txtKaliteKontrolDegeri2"
        Me.txtKaliteKontrolDegeri2.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri2.TabIndex = 131
        Me.txtKaliteKontrolDegeri2.Text = "0"
        '
        'txtKaliteKontrolDegeri1
        '
        Me.txtKaliteKontrolDegeri1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKaliteKontrolDegeri1.Location = New System.Drawing.Point(30, 28)
        Me.txtKaliteKontrolDegeri1.Name = "txtKaliteKontrolDegeri1"
        Me.txtKaliteKontrolDegeri1.Size = New System.Drawing.Size(40, 19)
        Me.txtKaliteKontrolDegeri1.TabIndex = 130
        Me.txtKaliteKontrolDegeri1.Text = "0"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.Location = New System.Drawing.Point(109, 85)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(21, 16)
        Me.Label33.Text = "9"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label32.Location = New System.Drawing.Point(109, 45)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(21, 16)
        Me.Label32.Text = "7"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label31.Location = New System.Drawing.Point(109, 65)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(21, 16)
        Me.Label31.Text = "8"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label30.Location = New System.Drawing.Point(109, 25)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(21, 16)
        Me.Label30.Text = "6"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label29.Location = New System.Drawing.Point(109, 105)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(21, 16)
        Me.Label29.Text = "10"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label28.Location = New System.Drawing.Point(3, 88)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(21, 16)
        Me.Label28.Text = "4"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label27.Location = New System.Drawing.Point(3, 111)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(21, 16)
        Me.Label27.Text = "5"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label26.Location = New System.Drawing.Point(3, 68)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(21, 16)
        Me.Label26.Text = "3"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label25.Location = New System.Drawing.Point(3, 48)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(21, 16)
        Me.Label25.Text = "2"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.Location = New System.Drawing.Point(3, 25)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 16)
        Me.Label24.Text = "1"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(3, 9)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(144, 16)
        Me.Label23.Text = "Kalite kontrol değerleri :"
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(8, 212)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 22)
        Me.btnKlavye.TabIndex = 101
        Me.btnKlavye.Text = "<Klavye>"
        '
        'frmPartiLotItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(228, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Name = "frmPartiLotItem"
        Me.Text = "Parti - lot kartı"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtSafiAgirlik As System.Windows.Forms.TextBox
    Friend WithEvents txtDaraliAgirlik As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnPartiLotSelect As System.Windows.Forms.Button
    Friend WithEvents txtPartiKodu As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdStokSelect As System.Windows.Forms.Button
    Friend WithEvents txtStokIsim As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStokKod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtKod2 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtKod6 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtKod10 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtKod9 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtKod5 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtKod8 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtKod4 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtKod3 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtKod7 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtKod1 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtYukseklik As System.Windows.Forms.TextBox
    Friend WithEvents txtOzgulAgirlik As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEn As System.Windows.Forms.TextBox
    Friend WithEvents txtBoy As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtKaliteKontrolDegeri6 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri7 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri8 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri9 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri10 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri5 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri4 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri3 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri2 As System.Windows.Forms.TextBox
    Friend WithEvents txtKaliteKontrolDegeri1 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
End Class
