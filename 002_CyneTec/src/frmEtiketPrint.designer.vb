Partial Class frmEtiketPrint

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtBarkod = New System.Windows.Forms.TextBox
        Me.cmdBul = New System.Windows.Forms.Button
        Me.cmdStokSec = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtStokKodu = New System.Windows.Forms.TextBox
        Me.txtStokIsmi = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboFiyat1 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtAciklama1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtAciklama2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboBarkod = New System.Windows.Forms.ComboBox
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.cboRenk = New System.Windows.Forms.ComboBox
        Me.cboBeden = New System.Windows.Forms.ComboBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.lblWait = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.txtPrinterKod = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtFiyat2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtStokKisaIsmi = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDovizKod = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtBarkod
        '
        Me.txtBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarkod.Location = New System.Drawing.Point(4, 2)
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(148, 19)
        Me.txtBarkod.TabIndex = 27
        '
        'cmdBul
        '
        Me.cmdBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdBul.Location = New System.Drawing.Point(156, 3)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(36, 20)
        Me.cmdBul.TabIndex = 26
        Me.cmdBul.Text = "BUL"
        '
        'cmdStokSec
        '
        Me.cmdStokSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdStokSec.Location = New System.Drawing.Point(196, 3)
        Me.cmdStokSec.Name = "cmdStokSec"
        Me.cmdStokSec.Size = New System.Drawing.Size(36, 20)
        Me.cmdStokSec.TabIndex = 25
        Me.cmdStokSec.Text = "..."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Stok Kodu"
        '
        'txtStokKodu
        '
        Me.txtStokKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokKodu.Location = New System.Drawing.Point(70, 26)
        Me.txtStokKodu.Name = "txtStokKodu"
        Me.txtStokKodu.Size = New System.Drawing.Size(162, 19)
        Me.txtStokKodu.TabIndex = 23
        '
        'txtStokIsmi
        '
        Me.txtStokIsmi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokIsmi.Location = New System.Drawing.Point(70, 43)
        Me.txtStokIsmi.Name = "txtStokIsmi"
        Me.txtStokIsmi.Size = New System.Drawing.Size(162, 19)
        Me.txtStokIsmi.TabIndex = 21
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "İsmi"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.Text = "Fiyat"
        '
        'cboFiyat1
        '
        Me.cboFiyat1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFiyat1.Location = New System.Drawing.Point(70, 89)
        Me.cboFiyat1.Name = "cboFiyat1"
        Me.cboFiyat1.Size = New System.Drawing.Size(92, 19)
        Me.cboFiyat1.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 16)
        Me.Label4.Text = "Renk"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 16)
        Me.Label5.Text = "Beden"
        '
        'txtAciklama1
        '
        Me.txtAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAciklama1.Location = New System.Drawing.Point(70, 148)
        Me.txtAciklama1.Name = "txtAciklama1"
        Me.txtAciklama1.Size = New System.Drawing.Size(80, 19)
        Me.txtAciklama1.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 148)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.Text = "Açıklama 1/2"
        '
        'txtAciklama2
        '
        Me.txtAciklama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAciklama2.Location = New System.Drawing.Point(156, 148)
        Me.txtAciklama2.Name = "txtAciklama2"
        Me.txtAciklama2.Size = New System.Drawing.Size(75, 19)
        Me.txtAciklama2.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(4, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 16)
        Me.Label8.Text = "Barkod"
        '
        'cboBarkod
        '
        Me.cboBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBarkod.Location = New System.Drawing.Point(70, 173)
        Me.cboBarkod.Name = "cboBarkod"
        Me.cboBarkod.Size = New System.Drawing.Size(162, 19)
        Me.cboBarkod.TabIndex = 11
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NumericUpDown1.Location = New System.Drawing.Point(56, 220)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown1.TabIndex = 10
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPrint.Location = New System.Drawing.Point(116, 248)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(48, 20)
        Me.cmdPrint.TabIndex = 9
        Me.cmdPrint.Text = "Yazdır"
        Me.cmdPrint.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(56, 206)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 12)
        Me.Label9.Text = "Adet"
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKapat.Location = New System.Drawing.Point(168, 220)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(60, 20)
        Me.cmdKapat.TabIndex = 7
        Me.cmdKapat.Text = "Kapat"
        '
        'cboRenk
        '
        Me.cboRenk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboRenk.Location = New System.Drawing.Point(70, 109)
        Me.cboRenk.Name = "cboRenk"
        Me.cboRenk.Size = New System.Drawing.Size(92, 19)
        Me.cboRenk.TabIndex = 6
        '
        'cboBeden
        '
        Me.cboBeden.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBeden.Location = New System.Drawing.Point(70, 128)
        Me.cboBeden.Name = "cboBeden"
        Me.cboBeden.Size = New System.Drawing.Size(92, 19)
        Me.cboBeden.TabIndex = 5
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(4, 220)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(48, 20)
        Me.cmdKlavye.TabIndex = 4
        Me.cmdKlavye.Text = "Klavye"
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(48, 182)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(102, 32)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 800
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(116, 220)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(48, 20)
        Me.cmdKaydet.TabIndex = 2
        Me.cmdKaydet.Text = "Kaydet"
        '
        'txtPrinterKod
        '
        Me.txtPrinterKod.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.txtPrinterKod.Enabled = False
        Me.txtPrinterKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPrinterKod.Location = New System.Drawing.Point(193, 124)
        Me.txtPrinterKod.Name = "txtPrinterKod"
        Me.txtPrinterKod.Size = New System.Drawing.Size(38, 19)
        Me.txtPrinterKod.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(164, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 13)
        Me.Label10.Text = "PRN"
        '
        'txtFiyat2
        '
        Me.txtFiyat2.Enabled = False
        Me.txtFiyat2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiyat2.Location = New System.Drawing.Point(70, 195)
        Me.txtFiyat2.Name = "txtFiyat2"
        Me.txtFiyat2.Size = New System.Drawing.Size(162, 19)
        Me.txtFiyat2.TabIndex = 29
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(4, 195)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Label11.Text = "Fiyat 2"
        '
        'txtStokKisaIsmi
        '
        Me.txtStokKisaIsmi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokKisaIsmi.Location = New System.Drawing.Point(70, 64)
        Me.txtStokKisaIsmi.Name = "txtStokKisaIsmi"
        Me.txtStokKisaIsmi.Size = New System.Drawing.Size(162, 19)
        Me.txtStokKisaIsmi.TabIndex = 42
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(4, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 16)
        Me.Label7.Text = "Kısa ismi"
        '
        'txtDovizKod
        '
        Me.txtDovizKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDovizKod.Location = New System.Drawing.Point(168, 89)
        Me.txtDovizKod.Name = "txtDovizKod"
        Me.txtDovizKod.ReadOnly = True
        Me.txtDovizKod.Size = New System.Drawing.Size(64, 19)
        Me.txtDovizKod.TabIndex = 54
        '
        'frmEtiketPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 274)
        Me.Controls.Add(Me.txtDovizKod)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtStokKisaIsmi)
        Me.Controls.Add(Me.txtFiyat2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtPrinterKod)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cboBeden)
        Me.Controls.Add(Me.cboRenk)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.cboBarkod)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtAciklama2)
        Me.Controls.Add(Me.txtAciklama1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboFiyat1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtStokIsmi)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtStokKodu)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdStokSec)
        Me.Controls.Add(Me.cmdBul)
        Me.Controls.Add(Me.txtBarkod)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEtiketPrint"
        Me.Text = "Etiket Basımı"
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtFiyat2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtStokKisaIsmi As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDovizKod As System.Windows.Forms.TextBox
    Friend WithEvents cmdStokSec As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStokKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtStokIsmi As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFiyat1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboBarkod As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents cboRenk As System.Windows.Forms.ComboBox
    Friend WithEvents cboBeden As System.Windows.Forms.ComboBox
    Friend WithEvents txtAciklama1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAciklama2 As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents txtPrinterKod As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
