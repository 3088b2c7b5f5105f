<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmAraclar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAraclar))
        Me.btnTumunuGonder = New solviza.prbbutton
        Me.btnTumunuTemizle = New solviza.prbbutton
        Me.btnEtiket = New solviza.prbbutton
        Me.btnRaporlar = New solviza.prbbutton
        Me.btnAnaMenu = New solviza.prbbutton
        Me.btnStokFiyatSorgu = New solviza.prbbutton
        Me.lblWait = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.btnOtofis = New solviza.prbbutton
        Me.btnFisOlustur = New solviza.prbbutton
        Me.Button1 = New System.Windows.Forms.Button
        Me.btnInternetAc = New solviza.prbbutton
        Me.SuspendLayout()
        '
        'btnTumunuGonder
        '
        Me.btnTumunuGonder.ActResim = CType(resources.GetObject("btnTumunuGonder.ActResim"), System.Drawing.Image)
        Me.btnTumunuGonder.Caption = "Gönder"
        Me.btnTumunuGonder.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTumunuGonder.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnTumunuGonder.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnTumunuGonder.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnTumunuGonder.Location = New System.Drawing.Point(22, 28)
        Me.btnTumunuGonder.Name = "btnTumunuGonder"
        Me.btnTumunuGonder.Size = New System.Drawing.Size(56, 65)
        Me.btnTumunuGonder.TabIndex = 41
        '
        'btnTumunuTemizle
        '
        Me.btnTumunuTemizle.ActResim = CType(resources.GetObject("btnTumunuTemizle.ActResim"), System.Drawing.Image)
        Me.btnTumunuTemizle.Caption = "Temizle"
        Me.btnTumunuTemizle.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTumunuTemizle.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnTumunuTemizle.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnTumunuTemizle.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnTumunuTemizle.Location = New System.Drawing.Point(93, 28)
        Me.btnTumunuTemizle.Name = "btnTumunuTemizle"
        Me.btnTumunuTemizle.Size = New System.Drawing.Size(56, 65)
        Me.btnTumunuTemizle.TabIndex = 42
        '
        'btnEtiket
        '
        Me.btnEtiket.ActResim = CType(resources.GetObject("btnEtiket.ActResim"), System.Drawing.Image)
        Me.btnEtiket.Caption = "Etiket"
        Me.btnEtiket.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEtiket.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnEtiket.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnEtiket.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnEtiket.Location = New System.Drawing.Point(22, 102)
        Me.btnEtiket.Name = "btnEtiket"
        Me.btnEtiket.Size = New System.Drawing.Size(56, 65)
        Me.btnEtiket.TabIndex = 43
        '
        'btnRaporlar
        '
        Me.btnRaporlar.ActResim = CType(resources.GetObject("btnRaporlar.ActResim"), System.Drawing.Image)
        Me.btnRaporlar.Caption = "Raporlar"
        Me.btnRaporlar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRaporlar.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnRaporlar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnRaporlar.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnRaporlar.Location = New System.Drawing.Point(164, 28)
        Me.btnRaporlar.Name = "btnRaporlar"
        Me.btnRaporlar.Size = New System.Drawing.Size(56, 65)
        Me.btnRaporlar.TabIndex = 44
        '
        'btnAnaMenu
        '
        Me.btnAnaMenu.ActResim = CType(resources.GetObject("btnAnaMenu.ActResim"), System.Drawing.Image)
        Me.btnAnaMenu.Caption = "Ana Menü"
        Me.btnAnaMenu.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAnaMenu.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnAnaMenu.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnAnaMenu.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnAnaMenu.Location = New System.Drawing.Point(164, 102)
        Me.btnAnaMenu.Name = "btnAnaMenu"
        Me.btnAnaMenu.Size = New System.Drawing.Size(56, 65)
        Me.btnAnaMenu.TabIndex = 45
        '
        'btnStokFiyatSorgu
        '
        Me.btnStokFiyatSorgu.ActResim = CType(resources.GetObject("btnStokFiyatSorgu.ActResim"), System.Drawing.Image)
        Me.btnStokFiyatSorgu.Caption = "Stok Fiyat Sorgu"
        Me.btnStokFiyatSorgu.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStokFiyatSorgu.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnStokFiyatSorgu.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnStokFiyatSorgu.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnStokFiyatSorgu.Location = New System.Drawing.Point(93, 102)
        Me.btnStokFiyatSorgu.Name = "btnStokFiyatSorgu"
        Me.btnStokFiyatSorgu.Size = New System.Drawing.Size(56, 65)
        Me.btnStokFiyatSorgu.TabIndex = 46
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(70, 155)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(102, 34)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'btnOtofis
        '
        Me.btnOtofis.ActResim = CType(resources.GetObject("btnOtofis.ActResim"), System.Drawing.Image)
        Me.btnOtofis.Caption = "Otofiş"
        Me.btnOtofis.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOtofis.CaptionBackColor = System.Drawing.Color.Empty
        Me.btnOtofis.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnOtofis.CaptionForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnOtofis.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnOtofis.Location = New System.Drawing.Point(23, 173)
        Me.btnOtofis.Name = "btnOtofis"
        Me.btnOtofis.Size = New System.Drawing.Size(55, 65)
        Me.btnOtofis.TabIndex = 49
        '
        'btnFisOlustur
        '
        Me.btnFisOlustur.ActResim = CType(resources.GetObject("btnFisOlustur.ActResim"), System.Drawing.Image)
        Me.btnFisOlustur.Caption = "Otofiş"
        Me.btnFisOlustur.CaptionBackColor = System.Drawing.Color.Empty
        Me.btnFisOlustur.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnFisOlustur.CaptionForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnFisOlustur.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnFisOlustur.Location = New System.Drawing.Point(23, 173)
        Me.btnFisOlustur.Name = "btnFisOlustur"
        Me.btnFisOlustur.Size = New System.Drawing.Size(55, 65)
        Me.btnFisOlustur.TabIndex = 49
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(164, 192)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 31)
        Me.Button1.TabIndex = 51
        Me.Button1.Text = "Güncelle"
        Me.Button1.Visible = False
        '
        'btnInternetAc
        '
        Me.btnInternetAc.ActResim = CType(resources.GetObject("btnInternetAc.ActResim"), System.Drawing.Image)
        Me.btnInternetAc.Caption = "İnt. Aç"
        Me.btnInternetAc.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnInternetAc.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnInternetAc.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnInternetAc.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnInternetAc.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnInternetAc.Location = New System.Drawing.Point(93, 173)
        Me.btnInternetAc.Name = "btnInternetAc"
        Me.btnInternetAc.Size = New System.Drawing.Size(56, 65)
        Me.btnInternetAc.TabIndex = 53
        '
        'frmAraclar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(253, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnInternetAc)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnOtofis)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.btnStokFiyatSorgu)
        Me.Controls.Add(Me.btnAnaMenu)
        Me.Controls.Add(Me.btnRaporlar)
        Me.Controls.Add(Me.btnEtiket)
        Me.Controls.Add(Me.btnTumunuTemizle)
        Me.Controls.Add(Me.btnTumunuGonder)
        Me.Name = "frmAraclar"
        Me.Text = "Araçlar"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTumunuGonder As solviza.prbbutton
    Friend WithEvents btnTumunuTemizle As solviza.prbbutton
    Friend WithEvents btnEtiket As solviza.prbbutton
    Friend WithEvents btnRaporlar As solviza.prbbutton
    Friend WithEvents btnAnaMenu As solviza.prbbutton
    Friend WithEvents btnStokFiyatSorgu As solviza.prbbutton
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnOtofis As solviza.prbbutton
    Friend WithEvents btnFisOlustur As solviza.prbbutton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnInternetAc As solviza.prbbutton
End Class
