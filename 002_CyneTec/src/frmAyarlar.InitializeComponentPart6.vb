Option Strict Off
Option Explicit On
Partial Public Class frmAyarlar
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
       
        Me.txtRptUretimFisi.Size = New System.Drawing.Size(65, 19)
        Me.txtRptUretimFisi.TabIndex = 84
        Me.txtPrnEtiket.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtPrnEtiket.Location = New System.Drawing.Point(76, 348)
        Me.txtPrnEtiket.Name = "txtPrnEtiket"
        Me.txtPrnEtiket.Size = New System.Drawing.Size(65, 19)
        Me.txtPrnEtiket.TabIndex = 66
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label69.Location = New System.Drawing.Point(2, 348)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(75, 23)
        Me.Label69.Text = "Etiket prn isim"
        Me.txtRptEtiket.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtRptEtiket.Location = New System.Drawing.Point(76, 319)
        Me.txtRptEtiket.Name = "txtRptEtiket"
        Me.txtRptEtiket.ReadOnly = True
        Me.txtRptEtiket.Size = New System.Drawing.Size(65, 19)
        Me.txtRptEtiket.TabIndex = 61
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label68.Location = New System.Drawing.Point(2, 322)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(71, 20)
        Me.Label68.Text = "Etiket"
        Me.cmdRptEtiket.Location = New System.Drawing.Point(147, 319)
        Me.cmdRptEtiket.Name = "cmdRptEtiket"
        Me.cmdRptEtiket.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptEtiket.TabIndex = 63
        Me.cmdRptEtiket.Text = "..."
        Me.txtRptGunSonuSatis.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtRptGunSonuSatis.Location = New System.Drawing.Point(76, 290)
        Me.txtRptGunSonuSatis.Name = "txtRptGunSonuSatis"
        Me.txtRptGunSonuSatis.ReadOnly = True
        Me.txtRptGunSonuSatis.Size = New System.Drawing.Size(65, 19)
        Me.txtRptGunSonuSatis.TabIndex = 46
        Me.Label66.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label66.Location = New System.Drawing.Point(2, 290)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(71, 32)
        Me.Label66.Text = "Gün sonu satış"
        Me.chkRptGunSonuSatisSorulsun.Location = New System.Drawing.Point(170, 290)
        Me.chkRptGunSonuSatisSorulsun.Name = "chkRptGunSonuSatisSorulsun"
        Me.chkRptGunSonuSatisSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptGunSonuSatisSorulsun.TabIndex = 47
        Me.cmdRptGunSonuSatis.Location = New System.Drawing.Point(147, 290)
        Me.cmdRptGunSonuSatis.Name = "cmdRptGunSonuSatis"
        Me.cmdRptGunSonuSatis.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptGunSonuSatis.TabIndex = 48
        Me.cmdRptGunSonuSatis.Text = "..."
        Me.txtRptGunSonu.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtRptGunSonu.Location = New System.Drawing.Point(76, 261)
        Me.txtRptGunSonu.Name = "txtRptGunSonu"
        Me.txtRptGunSonu.ReadOnly = True
        Me.txtRptGunSonu.Size = New System.Drawing.Size(65, 19)
        Me.txtRptGunSonu.TabIndex = 41
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label65.Location = New System.Drawing.Point(2, 261)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(71, 23)
        Me.Label65.Text = "Gün sonu"
        Me.chkRptGunSonuSorulsun.Location = New System.Drawing.Point(170, 261)
        Me.chkRptGunSonuSorulsun.Name = "chkRptGunSonuSorulsun"
        Me.chkRptGunSonuSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptGunSonuSorulsun.TabIndex = 42
        Me.cmdRptGunSonu.Location = New System.Drawing.Point(146, 261)
        Me.cmdRptGunSonu.Name = "cmdRptGunSonu"
        Me.cmdRptGunSonu.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptGunSonu.TabIndex = 43
        Me.cmdRptGunSonu.Text = "..."
        Me.txtRptCariDokumTahsilat.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtRptCariDokumTahsilat.Location = New System.Drawing.Point(76, 232)
        Me.txtRptCariDokumTahsilat.Name = "txtRptCariDokumTahsilat"
        Me.txtRptCariDokumTahsilat.ReadOnly = True
        Me.txtRptCariDokumTahsilat.Size = New System.Drawing.Size(65, 19)
        Me.txtRptCariDokumTahsilat.TabIndex = 0
        Me.Label62.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label62.Location = New System.Drawing.Point(2, 232)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(71, 33)
        Me.Label62.Text = "Cari döküm Tahsilat"
        Me.chkRptCariDokumTahsilatSorulsun.Location = New System.Drawing.Point(170, 232)
        Me.chkRptCariDokumTahsilatSorulsun.Name = "chkRptCariDokumTahsilatSorulsun"
        Me.chkRptCariDokumTahsilatSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptCariDokumTahsilatSorulsun.TabIndex = 2
        Me.cmdRptCariDokumTahsilat.Location = New System.Drawing.Point(146, 232)
        Me.cmdRptCariDokumTahsilat.Name = "cmdRptCariDokumTahsilat"
        Me.cmdRptCariDokumTahsilat.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptCariDokumTahsilat.TabIndex = 3
        Me.cmdRptCariDokumTahsilat.Text = "..."
        Me.txtRptStokDokum.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtRptStokDokum.Location = New System.Drawing.Point(76, 182)
        Me.txtRptStokDokum.Name = "txtRptStokDokum"
        Me.txtRptStokDokum.ReadOnly = True
        Me.txtRptStokDokum.Size = New System.Drawing.Size(65, 19)
        Me.txtRptStokDokum.TabIndex = 4
        Me.Label53.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label53.Location = New System.Drawing.Point(2, 182)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(71, 16)
        Me.Label53.Text = "Stok döküm"
        Me.chkRptStokDokumSorulsun.Location = New System.Drawing.Point(170, 182)
        Me.chkRptStokDokumSorulsun.Name = "chkRptStokDokumSorulsun"
        Me.chkRptStokDokumSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptStokDokumSorulsun.TabIndex = 6
        Me.cmdRptStokDokum.Location = New System.Drawing.Point(146, 182)
        Me.cmdRptStokDokum.Name = "cmdRptStokDokum"
        Me.cmdRptStokDokum.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptStokDokum.TabIndex = 7
        Me.cmdRptStokDokum.Text = "..."
        Me.TabPage6.Controls.Add(Me.Label79)
        Me.TabPage6.Controls.Add(Me.txtEtiketTipi)
        Me.TabPage6.Controls.Add(Me.txtNumber2WordParaBirimiAlt)
        Me.TabPage6.Controls.Add(Me.Label71)
        Me.TabPage6.Controls.Add(Me.txtNumber2WordParaBirimiAna)
        Me.TabPage6.Controls.Add(Me.Label54)
        Me.TabPage6.Controls.Add(Me.txtEtiketPrinterKod)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(210, 164)
        Me.TabPage6.Text = "Diğer"
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label79.Location = New System.Drawing.Point(6, 35)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(106, 16)
        Me.Label79.Text = "Etiket Tipi"
        Me.txtEtiketTipi.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtEtiketTipi.Location = New System.Drawing.Point(114, 35)
        Me.txtEtiketTipi.MaxLength = 5
        Me.txtEtiketTipi.Name = "txtEtiketTipi"
        Me.txtEtiketTipi.Size = New System.Drawing.Size(90, 19)
        Me.txtEtiketTipi.TabIndex = 166
        Me.txtNumber2WordParaBirimiAlt.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtNumber2WordParaBirimiAlt.Location = New System.Drawing.Point(163, 60)
        Me.txtNumber2WordParaBirimiAlt.Name = "txtNumber2WordParaBirimiAlt"
        Me.txtNumber2WordParaBirimiAlt.Size = New System.Drawing.Size(41, 19)
        Me.txtNumber2WordParaBirimiAlt.TabIndex = 162
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label71.Location = New System.Drawing.Point(6, 59)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(86, 20)
        Me.Label71.Text = "Para Birimi"
        Me.txtNumber2WordParaBirimiAna.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtNumber2WordParaBirimiAna.Location = New System.Drawing.Point(114, 60)
        Me.txtNumber2WordParaBirimiAna.Name = "txtNumber2WordParaBirimiAna"
        Me.txtNumber2WordParaBirimiAna.Size = New System.Drawing.Size(41, 19)
        Me.txtNumber2WordParaBirimiAna.TabIndex = 161
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.Label54.Location = New System.Drawing.Point(6, 10)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(106, 16)
        Me.Label54.Text = "Etiket Printer Kod"
        Me.txtEtiketPrinterKod.Font = New System.Drawing.Font("Tahoma", 8!, System.Drawing.FontStyle.Regular)
        Me.txtEtiketPrinterKod.Location = New System.Drawing.Point(114, 10)
        Me.txtEtiketPrinterKod.MaxLength = 5
        Me.txtEtiketPrinterKod.Name = "txtEtiketPrinterKod"
        Me.txtEtiketPrinterKod.Size = New System.Drawing.Size(90, 19)
        Me.txtEtiketPrinterKod.TabIndex = 1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(655, 551)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAyarlar"
        Me.Text = "AYARLAR"
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.panelParametreler.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.panelKodKisit.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.panelYaziciSeri.ResumeLayout(False)
        Me.panelYaziciIP.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        Me.panelYaziciSablonlari.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	
#End Region 
End Class
