<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFisUretim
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
        Me.btnKlavye1 = New System.Windows.Forms.Button
        Me.Label42 = New System.Windows.Forms.Label
        Me.txtBelgeNo = New System.Windows.Forms.TextBox
        Me.dtTarih = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEvrakSira = New System.Windows.Forms.TextBox
        Me.txtEvrakSeri = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlIsEmri = New System.Windows.Forms.Panel
        Me.txtIsEmri = New System.Windows.Forms.TextBox
        Me.cmdIsEmri = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdSatirDuzelt = New System.Windows.Forms.Button
        Me.cmdSatirSil = New System.Windows.Forms.Button
        Me.cmdBul = New System.Windows.Forms.Button
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.cmdEkle = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.panelWait = New System.Windows.Forms.Panel
        Me.lblWait2 = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblWait = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlIsEmri.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.panelWait.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(164, 226)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(58, 22)
        Me.cmdVazgec.TabIndex = 59
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(104, 226)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(58, 22)
        Me.cmdKaydet.TabIndex = 60
        Me.cmdKaydet.Text = "Kaydet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(232, 217)
        Me.TabControl1.TabIndex = 65
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnKlavye1)
        Me.TabPage1.Controls.Add(Me.Label42)
        Me.TabPage1.Controls.Add(Me.txtBelgeNo)
        Me.TabPage1.Controls.Add(Me.dtTarih)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtEvrakSira)
        Me.TabPage1.Controls.Add(Me.txtEvrakSeri)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.pnlIsEmri)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(224, 191)
        Me.TabPage1.Text = "Belge Bilgileri"
        '
        'btnKlavye1
        '
        Me.btnKlavye1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye1.Location = New System.Drawing.Point(165, 29)
        Me.btnKlavye1.Name = "btnKlavye1"
        Me.btnKlavye1.Size = New System.Drawing.Size(56, 20)
        Me.btnKlavye1.TabIndex = 64
        Me.btnKlavye1.Text = "<Klavye>"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label42.Location = New System.Drawing.Point(3, 30)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(56, 16)
        Me.Label42.Text = "Belge No"
        '
        'txtBelgeNo
        '
        Me.txtBelgeNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBelgeNo.Location = New System.Drawing.Point(67, 29)
        Me.txtBelgeNo.MaxLength = 15
        Me.txtBelgeNo.Name = "txtBelgeNo"
        Me.txtBelgeNo.Size = New System.Drawing.Size(89, 19)
        Me.txtBelgeNo.TabIndex = 63
        '
        'dtTarih
        '
        Me.dtTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtTarih.Location = New System.Drawing.Point(66, 49)
        Me.dtTarih.Name = "dtTarih"
        Me.dtTarih.Size = New System.Drawing.Size(155, 20)
        Me.dtTarih.TabIndex = 62
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(3, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 16)
        Me.Label5.Text = "Tarih"
        '
        'txtEvrakSira
        '
        Me.txtEvrakSira.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakSira.Location = New System.Drawing.Point(145, 8)
        Me.txtEvrakSira.Name = "txtEvrakSira"
        Me.txtEvrakSira.Size = New System.Drawing.Size(76, 19)
        Me.txtEvrakSira.TabIndex = 60
        '
        'txtEvrakSeri
        '
        Me.txtEvrakSeri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakSeri.Location = New System.Drawing.Point(67, 8)
        Me.txtEvrakSeri.MaxLength = 4
        Me.txtEvrakSeri.Name = "txtEvrakSeri"
        Me.txtEvrakSeri.Size = New System.Drawing.Size(52, 19)
        Me.txtEvrakSeri.TabIndex = 61
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.Text = "Evrak No"
        '
        'pnlIsEmri
        '
        Me.pnlIsEmri.Controls.Add(Me.txtIsEmri)
        Me.pnlIsEmri.Controls.Add(Me.cmdIsEmri)
        Me.pnlIsEmri.Controls.Add(Me.Label6)
        Me.pnlIsEmri.Location = New System.Drawing.Point(3, 75)
        Me.pnlIsEmri.Name = "pnlIsEmri"
        Me.pnlIsEmri.Size = New System.Drawing.Size(216, 36)
        '
        'txtIsEmri
        '
        Me.txtIsEmri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIsEmri.Location = New System.Drawing.Point(4, 12)
        Me.txtIsEmri.Name = "txtIsEmri"
        Me.txtIsEmri.ReadOnly = True
        Me.txtIsEmri.Size = New System.Drawing.Size(180, 19)
        Me.txtIsEmri.TabIndex = 0
        '
        'cmdIsEmri
        '
        Me.cmdIsEmri.Location = New System.Drawing.Point(188, 12)
        Me.cmdIsEmri.Name = "cmdIsEmri"
        Me.cmdIsEmri.Size = New System.Drawing.Size(24, 20)
        Me.cmdIsEmri.TabIndex = 1
        Me.cmdIsEmri.Text = "..."
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(4, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 16)
        Me.Label6.Text = "İş Emri :"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdSatirDuzelt)
        Me.TabPage2.Controls.Add(Me.cmdSatirSil)
        Me.TabPage2.Controls.Add(Me.cmdBul)
        Me.TabPage2.Controls.Add(Me.txtBarcode)
        Me.TabPage2.Controls.Add(Me.cmdEkle)
        Me.TabPage2.Controls.Add(Me.lwList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(224, 191)
        Me.TabPage2.Text = "Satırlar"
        '
        'cmdSatirDuzelt
        '
        Me.cmdSatirDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSatirDuzelt.Location = New System.Drawing.Point(75, 173)
        Me.cmdSatirDuzelt.Name = "cmdSatirDuzelt"
        Me.cmdSatirDuzelt.Size = New System.Drawing.Size(56, 17)
        Me.cmdSatirDuzelt.TabIndex = 13
        Me.cmdSatirDuzelt.Text = "Düzelt"
        '
        'cmdSatirSil
        '
        Me.cmdSatirSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSatirSil.Location = New System.Drawing.Point(3, 173)
        Me.cmdSatirSil.Name = "cmdSatirSil"
        Me.cmdSatirSil.Size = New System.Drawing.Size(56, 17)
        Me.cmdSatirSil.TabIndex = 14
        Me.cmdSatirSil.Text = "Satır Sil"
        '
        'cmdBul
        '
        Me.cmdBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdBul.Location = New System.Drawing.Point(139, 3)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(36, 20)
        Me.cmdBul.TabIndex = 11
        Me.cmdBul.Text = "Bul"
        '
        'txtBarcode
        '
        Me.txtBarcode.BackColor = System.Drawing.Color.Gray
        Me.txtBarcode.Location = New System.Drawing.Point(3, 3)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(128, 23)
        Me.txtBarcode.TabIndex = 10
        '
        'cmdEkle
        '
        Me.cmdEkle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdEkle.Location = New System.Drawing.Point(179, 3)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(36, 20)
        Me.cmdEkle.TabIndex = 12
        Me.cmdEkle.Text = "(+)"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader15)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(3, 32)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(217, 135)
        Me.lwList.TabIndex = 9
        Me.lwList.View = System.Windows.Forms.View.Details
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
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Miktar"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Açıklama"
        Me.ColumnHeader6.Width = 120
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Renk"
        Me.ColumnHeader7.Width = 60
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Beden"
        Me.ColumnHeader15.Width = 60
        '
        'panelWait
        '
        Me.panelWait.Controls.Add(Me.lblWait2)
        Me.panelWait.Controls.Add(Me.ProgressBar2)
        Me.panelWait.Controls.Add(Me.ProgressBar1)
        Me.panelWait.Controls.Add(Me.lblWait)
        Me.panelWait.Location = New System.Drawing.Point(241, 3)
        Me.panelWait.Name = "panelWait"
        Me.panelWait.Size = New System.Drawing.Size(227, 240)
        Me.panelWait.Visible = False
        '
        'lblWait2
        '
        Me.lblWait2.Location = New System.Drawing.Point(10, 68)
        Me.lblWait2.Name = "lblWait2"
        Me.lblWait2.Size = New System.Drawing.Size(140, 28)
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(8, 132)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(198, 16)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 108)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(198, 16)
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblWait.Location = New System.Drawing.Point(37, 22)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(140, 36)
        Me.lblWait.Text = "Lütfen bekleyin fiş kaydediliyor..."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmFisUretim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(671, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.panelWait)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFisUretim"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlIsEmri.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.panelWait.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnKlavye1 As System.Windows.Forms.Button
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtBelgeNo As System.Windows.Forms.TextBox
    Friend WithEvents dtTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakSira As System.Windows.Forms.TextBox
    Friend WithEvents txtEvrakSeri As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlIsEmri As System.Windows.Forms.Panel
    Friend WithEvents txtIsEmri As System.Windows.Forms.TextBox
    Friend WithEvents cmdIsEmri As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents cmdSatirDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdSatirSil As System.Windows.Forms.Button
    Friend WithEvents panelWait As System.Windows.Forms.Panel
    Friend WithEvents lblWait2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblWait As System.Windows.Forms.Label
End Class
