Partial Class frmCariIslemler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdShortcut9 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut8 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut7 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut6 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut5 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut2 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut3 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut4 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut1 As System.Windows.Forms.Button
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnAnaMenu As solviza.prbbutton
    Friend WithEvents btnCariKartlar As solviza.prbbutton
    Friend WithEvents btnTahsilatMakbuzlari As solviza.prbbutton
    Friend WithEvents btnFaturalar As solviza.prbbutton
    Friend WithEvents btnSiparisler As solviza.prbbutton
    Friend WithEvents cmdRoute As System.Windows.Forms.Button
    Friend WithEvents lblZiyaretBilgi As System.Windows.Forms.Label
    Friend WithEvents btnIrsaliyeler As solviza.prbbutton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCariIslemler))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdShortcut9 = New System.Windows.Forms.Button
        Me.cmdShortcut8 = New System.Windows.Forms.Button
        Me.cmdShortcut7 = New System.Windows.Forms.Button
        Me.cmdShortcut6 = New System.Windows.Forms.Button
        Me.cmdShortcut5 = New System.Windows.Forms.Button
        Me.cmdShortcut2 = New System.Windows.Forms.Button
        Me.cmdShortcut3 = New System.Windows.Forms.Button
        Me.cmdShortcut4 = New System.Windows.Forms.Button
        Me.cmdShortcut1 = New System.Windows.Forms.Button
        Me.ImageList2 = New System.Windows.Forms.ImageList
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdRoute = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdBul = New System.Windows.Forms.Button
        Me.lblCariUnvan = New System.Windows.Forms.Label
        Me.lblCariKod = New System.Windows.Forms.Label
        Me.btnAnaMenu = New solviza.prbbutton
        Me.btnCariKartlar = New solviza.prbbutton
        Me.btnTahsilatMakbuzlari = New solviza.prbbutton
        Me.btnFaturalar = New solviza.prbbutton
        Me.btnSiparisler = New solviza.prbbutton
        Me.btnIrsaliyeler = New solviza.prbbutton
        Me.lblZiyaretBilgi = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.cmdShortcut9)
        Me.Panel1.Controls.Add(Me.cmdShortcut8)
        Me.Panel1.Controls.Add(Me.cmdShortcut7)
        Me.Panel1.Controls.Add(Me.cmdShortcut6)
        Me.Panel1.Controls.Add(Me.cmdShortcut5)
        Me.Panel1.Controls.Add(Me.cmdShortcut2)
        Me.Panel1.Controls.Add(Me.cmdShortcut3)
        Me.Panel1.Controls.Add(Me.cmdShortcut4)
        Me.Panel1.Controls.Add(Me.cmdShortcut1)
        Me.Panel1.Location = New System.Drawing.Point(11, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(204, 24)
        '
        'cmdShortcut9
        '
        Me.cmdShortcut9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut9.Location = New System.Drawing.Point(179, 2)
        Me.cmdShortcut9.Name = "cmdShortcut9"
        Me.cmdShortcut9.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut9.TabIndex = 0
        Me.cmdShortcut9.Text = "9"
        '
        'cmdShortcut8
        '
        Me.cmdShortcut8.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut8.Location = New System.Drawing.Point(157, 2)
        Me.cmdShortcut8.Name = "cmdShortcut8"
        Me.cmdShortcut8.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut8.TabIndex = 1
        Me.cmdShortcut8.Text = "8"
        '
        'cmdShortcut7
        '
        Me.cmdShortcut7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut7.Location = New System.Drawing.Point(135, 2)
        Me.cmdShortcut7.Name = "cmdShortcut7"
        Me.cmdShortcut7.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut7.TabIndex = 2
        Me.cmdShortcut7.Text = "7"
        '
        'cmdShortcut6
        '
        Me.cmdShortcut6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut6.Location = New System.Drawing.Point(113, 2)
        Me.cmdShortcut6.Name = "cmdShortcut6"
        Me.cmdShortcut6.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut6.TabIndex = 3
        Me.cmdShortcut6.Text = "6"
        '
        'cmdShortcut5
        '
        Me.cmdShortcut5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut5.Location = New System.Drawing.Point(91, 2)
        Me.cmdShortcut5.Name = "cmdShortcut5"
        Me.cmdShortcut5.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut5.TabIndex = 4
        Me.cmdShortcut5.Text = "5"
        '
        'cmdShortcut2
        '
        Me.cmdShortcut2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut2.Location = New System.Drawing.Point(25, 2)
        Me.cmdShortcut2.Name = "cmdShortcut2"
        Me.cmdShortcut2.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut2.TabIndex = 5
        Me.cmdShortcut2.Text = "2"
        '
        'cmdShortcut3
        '
        Me.cmdShortcut3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut3.Location = New System.Drawing.Point(47, 2)
        Me.cmdShortcut3.Name = "cmdShortcut3"
        Me.cmdShortcut3.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut3.TabIndex = 6
        Me.cmdShortcut3.Text = "3"
        '
        'cmdShortcut4
        '
        Me.cmdShortcut4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut4.Location = New System.Drawing.Point(69, 2)
        Me.cmdShortcut4.Name = "cmdShortcut4"
        Me.cmdShortcut4.Size = New System.Drawing.Size(20, 20)
        Me.cmdShortcut4.TabIndex = 7
        Me.cmdShortcut4.Text = "4"
        '
        'cmdShortcut1
        '
        Me.cmdShortcut1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdShortcut1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdShortcut1.Location = New System.Drawing.Point(4, 2)
        Me.cmdShortcut1.Name = "cmdShortcut1"
        Me.cmdShortcut1.Size = New System.Drawing.Size(19, 20)
        Me.cmdShortcut1.TabIndex = 8
        Me.cmdShortcut1.Text = "1"
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImageList2.Images.Clear()
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource11"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource12"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource13"), System.Drawing.Image))
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource14"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource15"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource16"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource17"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource18"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource19"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource20"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource21"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource22"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource23"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource24"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource25"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource26"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource27"), System.Drawing.Image))
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.cmdRoute)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.cmdBul)
        Me.Panel2.Controls.Add(Me.lblCariUnvan)
        Me.Panel2.Controls.Add(Me.lblCariKod)
        Me.Panel2.Location = New System.Drawing.Point(10, 26)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(204, 58)
        '
        'cmdRoute
        '
        Me.cmdRoute.BackColor = System.Drawing.Color.Red
        Me.cmdRoute.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmdRoute.Location = New System.Drawing.Point(170, 30)
        Me.cmdRoute.Name = "cmdRoute"
        Me.cmdRoute.Size = New System.Drawing.Size(32, 25)
        Me.cmdRoute.TabIndex = 5
        Me.cmdRoute.Text = "..."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(2, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 16)
        Me.Label2.Text = "Ünvanı :"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 16)
        Me.Label1.Text = "C.Kodu :"
        '
        'cmdBul
        '
        Me.cmdBul.BackColor = System.Drawing.Color.White
        Me.cmdBul.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmdBul.Location = New System.Drawing.Point(170, 4)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(32, 25)
        Me.cmdBul.TabIndex = 2
        Me.cmdBul.Text = "..."
        '
        'lblCariUnvan
        '
        Me.lblCariUnvan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCariUnvan.ForeColor = System.Drawing.Color.Red
        Me.lblCariUnvan.Location = New System.Drawing.Point(53, 20)
        Me.lblCariUnvan.Name = "lblCariUnvan"
        Me.lblCariUnvan.Size = New System.Drawing.Size(110, 37)
        Me.lblCariUnvan.Text = "[Cari Ünvan]"
        '
        'lblCariKod
        '
        Me.lblCariKod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCariKod.ForeColor = System.Drawing.Color.Red
        Me.lblCariKod.Location = New System.Drawing.Point(53, 2)
        Me.lblCariKod.Name = "lblCariKod"
        Me.lblCariKod.Size = New System.Drawing.Size(110, 16)
        Me.lblCariKod.Text = "[Cari Kod]"
        '
        'btnAnaMenu
        '
        Me.btnAnaMenu.ActResim = CType(resources.GetObject("btnAnaMenu.ActResim"), System.Drawing.Image)
        Me.btnAnaMenu.Caption = "Ana Menü"
        Me.btnAnaMenu.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAnaMenu.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnAnaMenu.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnAnaMenu.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnAnaMenu.Location = New System.Drawing.Point(159, 160)
        Me.btnAnaMenu.Name = "btnAnaMenu"
        Me.btnAnaMenu.Size = New System.Drawing.Size(56, 65)
        Me.btnAnaMenu.TabIndex = 49
        '
        'btnCariKartlar
        '
        Me.btnCariKartlar.ActResim = CType(resources.GetObject("btnCariKartlar.ActResim"), System.Drawing.Image)
        Me.btnCariKartlar.Caption = "Cari Kartlar"
        Me.btnCariKartlar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCariKartlar.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnCariKartlar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCariKartlar.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnCariKartlar.Location = New System.Drawing.Point(88, 160)
        Me.btnCariKartlar.Name = "btnCariKartlar"
        Me.btnCariKartlar.Size = New System.Drawing.Size(56, 65)
        Me.btnCariKartlar.TabIndex = 50
        '
        'btnTahsilatMakbuzlari
        '
        Me.btnTahsilatMakbuzlari.ActResim = CType(resources.GetObject("btnTahsilatMakbuzlari.ActResim"), System.Drawing.Image)
        Me.btnTahsilatMakbuzlari.Caption = "Tahsilat"
        Me.btnTahsilatMakbuzlari.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTahsilatMakbuzlari.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnTahsilatMakbuzlari.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnTahsilatMakbuzlari.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnTahsilatMakbuzlari.Location = New System.Drawing.Point(8, 160)
        Me.btnTahsilatMakbuzlari.Name = "btnTahsilatMakbuzlari"
        Me.btnTahsilatMakbuzlari.Size = New System.Drawing.Size(56, 65)
        Me.btnTahsilatMakbuzlari.TabIndex = 51
        '
        'btnFaturalar
        '
        Me.btnFaturalar.ActResim = CType(resources.GetObject("btnFaturalar.ActResim"), System.Drawing.Image)
        Me.btnFaturalar.Caption = "Faturalar"
        Me.btnFaturalar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFaturalar.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnFaturalar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFaturalar.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnFaturalar.Location = New System.Drawing.Point(8, 89)
        Me.btnFaturalar.Name = "btnFaturalar"
        Me.btnFaturalar.Size = New System.Drawing.Size(56, 65)
        Me.btnFaturalar.TabIndex = 52
        '
        'btnSiparisler
        '
        Me.btnSiparisler.ActResim = CType(resources.GetObject("btnSiparisler.ActResim"), System.Drawing.Image)
        Me.btnSiparisler.Caption = "Siparişler"
        Me.btnSiparisler.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSiparisler.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnSiparisler.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSiparisler.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnSiparisler.Location = New System.Drawing.Point(88, 89)
        Me.btnSiparisler.Name = "btnSiparisler"
        Me.btnSiparisler.Size = New System.Drawing.Size(56, 65)
        Me.btnSiparisler.TabIndex = 53
        '
        'btnIrsaliyeler
        '
        Me.btnIrsaliyeler.ActResim = CType(resources.GetObject("btnIrsaliyeler.ActResim"), System.Drawing.Image)
        Me.btnIrsaliyeler.Caption = "İrsaliyeler"
        Me.btnIrsaliyeler.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIrsaliyeler.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnIrsaliyeler.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIrsaliyeler.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnIrsaliyeler.Location = New System.Drawing.Point(159, 89)
        Me.btnIrsaliyeler.Name = "btnIrsaliyeler"
        Me.btnIrsaliyeler.Size = New System.Drawing.Size(56, 65)
        Me.btnIrsaliyeler.TabIndex = 54
        '
        'lblZiyaretBilgi
        '
        Me.lblZiyaretBilgi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblZiyaretBilgi.ForeColor = System.Drawing.Color.Red
        Me.lblZiyaretBilgi.Location = New System.Drawing.Point(8, 228)
        Me.lblZiyaretBilgi.Name = "lblZiyaretBilgi"
        Me.lblZiyaretBilgi.Size = New System.Drawing.Size(202, 16)
        Me.lblZiyaretBilgi.Text = "ZİYARET DEVAM EDİYOR"
        Me.lblZiyaretBilgi.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblZiyaretBilgi.Visible = False
        '
        'frmCariIslemler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(552, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblZiyaretBilgi)
        Me.Controls.Add(Me.btnIrsaliyeler)
        Me.Controls.Add(Me.btnSiparisler)
        Me.Controls.Add(Me.btnFaturalar)
        Me.Controls.Add(Me.btnTahsilatMakbuzlari)
        Me.Controls.Add(Me.btnCariKartlar)
        Me.Controls.Add(Me.btnAnaMenu)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmCariIslemler"
        Me.Text = "Cari İşlemler"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents lblCariKod As System.Windows.Forms.Label
    Friend WithEvents lblCariUnvan As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
