Imports CommDev, System.Data.SqlClient, System.Data.SqlServerCe
Imports solviza
Partial Public Class frmTopluIadeIrsaliyesi
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle

    Friend WithEvents dtTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents DataGridTableStyle3 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdStokSec As System.Windows.Forms.Button
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakSira As System.Windows.Forms.TextBox
    Friend WithEvents txtEvrakSeri As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCikar As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdHazirla As System.Windows.Forms.Button
    Friend WithEvents txtOzet As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTableStyle3 = New System.Windows.Forms.DataGridTableStyle()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmdCikar = New System.Windows.Forms.Button()
        Me.cmdStokSec = New System.Windows.Forms.Button()
        Me.cmdBul = New System.Windows.Forms.Button()
        Me.txtBarkod = New System.Windows.Forms.TextBox()
        Me.lwList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dtTarih = New System.Windows.Forms.DateTimePicker()
        Me.txtOzet = New System.Windows.Forms.TextBox()
        Me.cmdHazirla = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtEvrakSira = New System.Windows.Forms.TextBox()
        Me.txtEvrakSeri = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdKaydet = New System.Windows.Forms.Button()
        Me.cmdVazgec = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(232, 220)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdCikar)
        Me.TabPage1.Controls.Add(Me.cmdStokSec)
        Me.TabPage1.Controls.Add(Me.cmdBul)
        Me.TabPage1.Controls.Add(Me.txtBarkod)
        Me.TabPage1.Controls.Add(Me.lwList)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(224, 191)
        Me.TabPage1.Text = "Hareket"
        '
        'cmdCikar
        '
        Me.cmdCikar.Location = New System.Drawing.Point(8, 172)
        Me.cmdCikar.Name = "cmdCikar"
        Me.cmdCikar.Size = New System.Drawing.Size(64, 20)
        Me.cmdCikar.TabIndex = 0
        Me.cmdCikar.Text = "Çıkar"
        '
        'cmdStokSec
        '
        Me.cmdStokSec.Location = New System.Drawing.Point(190, 5)
        Me.cmdStokSec.Name = "cmdStokSec"
        Me.cmdStokSec.Size = New System.Drawing.Size(32, 21)
        Me.cmdStokSec.TabIndex = 1
        Me.cmdStokSec.Text = "..."
        '
        'cmdBul
        '
        Me.cmdBul.Location = New System.Drawing.Point(150, 6)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(32, 21)
        Me.cmdBul.TabIndex = 2
        Me.cmdBul.Text = "Bul"
        '
        'txtBarkod
        '
        Me.txtBarkod.Location = New System.Drawing.Point(2, 5)
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(144, 23)
        Me.txtBarkod.TabIndex = 3
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.FullRowSelect = True
        Me.lwList.Location = New System.Drawing.Point(3, 29)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(217, 139)
        Me.lwList.TabIndex = 4
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "SN"
        Me.ColumnHeader1.Width = 28
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Stok Kod"
        Me.ColumnHeader2.Width = 83
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Stok Açıklama"
        Me.ColumnHeader3.Width = 127
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Tedarikçi"
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Miktar"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 80
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Renk"
        Me.ColumnHeader6.Width = 60
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Beden"
        Me.ColumnHeader7.Width = 60
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dtTarih)
        Me.TabPage2.Controls.Add(Me.txtOzet)
        Me.TabPage2.Controls.Add(Me.cmdHazirla)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtEvrakSira)
        Me.TabPage2.Controls.Add(Me.txtEvrakSeri)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(224, 191)
        Me.TabPage2.Text = "Fiş bilgileri"
        '
        'dtTarih
        '
        Me.dtTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtTarih.Location = New System.Drawing.Point(43, 52)
        Me.dtTarih.Name = "dtTarih"
        Me.dtTarih.Size = New System.Drawing.Size(121, 20)
        Me.dtTarih.TabIndex = 28
        '
        'txtOzet
        '
        Me.txtOzet.Location = New System.Drawing.Point(4, 104)
        Me.txtOzet.Multiline = True
        Me.txtOzet.Name = "txtOzet"
        Me.txtOzet.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtOzet.Size = New System.Drawing.Size(216, 84)
        Me.txtOzet.TabIndex = 0
        '
        'cmdHazirla
        '
        Me.cmdHazirla.Location = New System.Drawing.Point(8, 82)
        Me.cmdHazirla.Name = "cmdHazirla"
        Me.cmdHazirla.Size = New System.Drawing.Size(168, 20)
        Me.cmdHazirla.TabIndex = 1
        Me.cmdHazirla.Text = "Kesilecek Fişleri Göster"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(0, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 16)
        Me.Label5.Text = "Tarih"
        '
        'txtEvrakSira
        '
        Me.txtEvrakSira.Location = New System.Drawing.Point(76, 24)
        Me.txtEvrakSira.Name = "txtEvrakSira"
        Me.txtEvrakSira.Size = New System.Drawing.Size(88, 23)
        Me.txtEvrakSira.TabIndex = 6
        '
        'txtEvrakSeri
        '
        Me.txtEvrakSeri.Location = New System.Drawing.Point(8, 24)
        Me.txtEvrakSeri.MaxLength = 4
        Me.txtEvrakSeri.Name = "txtEvrakSeri"
        Me.txtEvrakSeri.Size = New System.Drawing.Size(52, 23)
        Me.txtEvrakSeri.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 16)
        Me.Label1.Text = "İlk İrsaliye Seri/Sıra"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(84, 228)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(68, 24)
        Me.cmdKaydet.TabIndex = 1
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(160, 228)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(68, 24)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "&Vazgeç"
        '
        'frmTopluIadeIrsaliyesi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 274)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTopluIadeIrsaliyesi"
        Me.Text = "Toplu İade Çıkış İrsaliyesi"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
