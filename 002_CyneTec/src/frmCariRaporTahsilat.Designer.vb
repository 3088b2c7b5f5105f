<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCariRaporTahsilat
    Inherits System.Windows.Forms.Form

'Form overrides dispose to clean up the component list.
<System.Diagnostics.DebuggerNonUserCode()> _
Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)
End Sub
Friend WithEvents cmdKapat As System.Windows.Forms.Button
Friend WithEvents cmdYazdir As System.Windows.Forms.Button
Friend WithEvents lblToplam As System.Windows.Forms.Label
Friend WithEvents grList As System.Windows.Forms.DataGrid
Friend WithEvents Label1 As System.Windows.Forms.Label
Friend WithEvents lblTarih1 As System.Windows.Forms.Label
Friend WithEvents lblTarih2 As System.Windows.Forms.Label
Friend WithEvents Label3 As System.Windows.Forms.Label

'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.  
'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
    Me.cmdKapat = New System.Windows.Forms.Button
    Me.cmdYazdir = New System.Windows.Forms.Button
    Me.lblToplam = New System.Windows.Forms.Label
    Me.grList = New System.Windows.Forms.DataGrid
    Me.Label1 = New System.Windows.Forms.Label
    Me.lblTarih1 = New System.Windows.Forms.Label
    Me.lblTarih2 = New System.Windows.Forms.Label
    Me.Label3 = New System.Windows.Forms.Label
    Me.SuspendLayout()
    '
    'cmdKapat
    '
    Me.cmdKapat.Location = New System.Drawing.Point(52, 240)
    Me.cmdKapat.Name = "cmdKapat"
    Me.cmdKapat.Size = New System.Drawing.Size(46, 24)
    Me.cmdKapat.TabIndex = 4
    Me.cmdKapat.Text = "Kapat"
    '
    'cmdYazdir
    '
    Me.cmdYazdir.Location = New System.Drawing.Point(2, 240)
    Me.cmdYazdir.Name = "cmdYazdir"
    Me.cmdYazdir.Size = New System.Drawing.Size(46, 24)
    Me.cmdYazdir.TabIndex = 5
    Me.cmdYazdir.Text = "Yazdır"
    '
    'lblToplam
    '
    Me.lblToplam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
    Me.lblToplam.Location = New System.Drawing.Point(102, 244)
    Me.lblToplam.Name = "lblToplam"
    Me.lblToplam.Size = New System.Drawing.Size(126, 15)
    Me.lblToplam.Text = "Toplam: 0"
    '
    'grList
    '
    Me.grList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.grList.Location = New System.Drawing.Point(6, 38)
    Me.grList.Name = "grList"
    Me.grList.Size = New System.Drawing.Size(224, 198)
    Me.grList.TabIndex = 7
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(8, 2)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(100, 16)
    Me.Label1.Text = "Başlama Tarihi:"
    Me.Label1.Visible = False
    '
    'lblTarih1
    '
    Me.lblTarih1.Location = New System.Drawing.Point(118, 2)
    Me.lblTarih1.Name = "lblTarih1"
    Me.lblTarih1.Size = New System.Drawing.Size(112, 16)
    Me.lblTarih1.Text = "[TARİH]"
    Me.lblTarih1.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.lblTarih1.Visible = False
    '
    'lblTarih2
    '
    Me.lblTarih2.Location = New System.Drawing.Point(118, 20)
    Me.lblTarih2.Name = "lblTarih2"
    Me.lblTarih2.Size = New System.Drawing.Size(112, 16)
    Me.lblTarih2.Text = "[TARİH]"
    Me.lblTarih2.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.lblTarih2.Visible = False
    '
    'Label3
    '
    Me.Label3.Location = New System.Drawing.Point(8, 20)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(100, 16)
    Me.Label3.Text = "Bitiş Tarihi:"
    Me.Label3.Visible = False
    '
    'frmCariRaporTahsilat
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.ClientSize = New System.Drawing.Size(638, 455)
    Me.Controls.Add(Me.lblTarih2)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.lblTarih1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.cmdKapat)
    Me.Controls.Add(Me.cmdYazdir)
    Me.Controls.Add(Me.lblToplam)
    Me.Controls.Add(Me.grList)
    Me.Name = "frmCariRaporTahsilat"
    Me.Text = "Cari Tahsilat Raporu"
    Me.ResumeLayout(False)

End Sub

End Class
