Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports CyneTec.CSEnumarations

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region "Vs Generated Code"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'chkGruplaFatura
        '
        Me.chkGruplaFatura.Size = New System.Drawing.Size(170, 19)
        Me.chkGruplaFatura.TabIndex = 3
        Me.chkGruplaFatura.Text = "Faturaları Grupla"
        '
        'chkGruplaIrsaliye
        '
        Me.chkGruplaIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGruplaIrsaliye.Location = New System.Drawing.Point(4, 23)
        Me.chkGruplaIrsaliye.Name = "chkGruplaIrsaliye"
        Me.chkGruplaIrsaliye.Size = New System.Drawing.Size(170, 19)
        Me.chkGruplaIrsaliye.TabIndex = 4
        Me.chkGruplaIrsaliye.Text = "İrsaliyeleri Grupla"
        '
        'chkGruplaTumu
        '
        Me.chkGruplaTumu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGruplaTumu.Location = New System.Drawing.Point(4, 2)
        Me.chkGruplaTumu.Name = "chkGruplaTumu"
        Me.chkGruplaTumu.Size = New System.Drawing.Size(170, 19)
        Me.chkGruplaTumu.TabIndex = 5
        Me.chkGruplaTumu.Text = "Tümünü Grupla"
        '
        'chkOnlineRootTakibi
        '
        Me.chkOnlineRootTakibi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineRootTakibi.Location = New System.Drawing.Point(4, 104)
        Me.chkOnlineRootTakibi.Name = "chkOnlineRootTakibi"
        Me.chkOnlineRootTakibi.Size = New System.Drawing.Size(156, 17)
        Me.chkOnlineRootTakibi.TabIndex = 1
        Me.chkOnlineRootTakibi.Text = "Online Root Takibi"
        Me.chkOnlineRootTakibi.Visible = False
        '
        'chkSipSevkOnlineSec
        '
        Me.chkSipSevkOnlineSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSipSevkOnlineSec.Location = New System.Drawing.Point(4, 62)
        Me.chkSipSevkOnlineSec.Name = "chkSipSevkOnlineSec"
        Me.chkSipSevkOnlineSec.Size = New System.Drawing.Size(206, 17)
        Me.chkSipSevkOnlineSec.TabIndex = 2
        Me.chkSipSevkOnlineSec.Text = "Sevk Edilecek Siparişleri Online Çek"
        '
        'chkOnlineKasaHareket
        '
        Me.chkOnlineKasaHareket.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineKasaHareket.Location = New System.Drawing.Point(4, 44)
        Me.chkOnlineKasaHareket.Name = "chkOnlineKasaHareket"
        Me.chkOnlineKasaHareket.Size = New System.Drawing.Size(156, 14)
        Me.chkOnlineKasaHareket.TabIndex = 3
        Me.chkOnlineKasaHareket.Text = "Online Kasa Hareket"
        Me.chkOnlineKasaHareket.Visible = False
        '
        'chkOnlineStokKarti
        '
        Me.chkOnlineStokKarti.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineStokKarti.Location = New System.Drawing.Point(4, 25)
        Me.chkOnlineStokKarti.Name = "chkOnlineStokKarti"
        Me.chkOnlineStokKarti.Size = New System.Drawing.Size(156, 15)
        Me.chkOnlineStokKarti.TabIndex = 4
        Me.chkOnlineStokKarti.Text = "Online Stok Kartları"
        '
        'chkOnlineCariKart
        '
        Me.chkOnlineCariKart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineCariKart.Location = New System.Drawing.Point(4, 4)
        Me.chkOnlineCariKart.Name = "chkOnlineCariKart"
        Me.chkOnlineCariKart.Size = New System.Drawing.Size(156, 17)
        Me.chkOnlineCariKart.TabIndex = 5
        Me.chkOnlineCariKart.Text = "Online Cari Kartlar"
        '
        'chkRptMasrafSorulsun
        '
        Me.chkRptMasrafSorulsun.Location = New System.Drawing.Point(170, 132)
        Me.chkRptMasrafSorulsun.Name = "chkRptMasrafSorulsun"
        Me.chkRptMasrafSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptMasrafSorulsun.TabIndex = 16
        '
        'chkRptTahsilatSorulsun
        '
        Me.chkRptTahsilatSorulsun.Location = New System.Drawing.Point(170, 107)
        Me.chkRptTahsilatSorulsun.Name = "chkRptTahsilatSorulsun"
        Me.chkRptTahsilatSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptTahsilatSorulsun.TabIndex = 17
        '
        'chkRptSiparisSorulsun
        '
        Me.chkRptSiparisSorulsun.Location = New System.Drawing.Point(170, 82)
        Me.chkRptSiparisSorulsun.Name = "chkRptSiparisSorulsun"
        Me.chkRptSiparisSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptSiparisSorulsun.TabIndex = 18
        '
        'chkRptAmbarFisiSorulsun
        '
        Me.chkRptAmbarFisiSorulsun.Location = New System.Drawing.Point(170, 57)
        Me.chkRptAmbarFisiSorulsun.Name = "chkRptAmbarFisiSorulsun"
        Me.chkRptAmbarFisiSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptAmbarFisiSorulsun.TabIndex = 19
        '
        'chkRptCariDokumSorulsun
        '
        Me.chkRptCariDokumSorulsun.Location = New System.Drawing.Point(170, 207)
        Me.chkRptCariDokumSorulsun.Name = "chkRptCariDokumSorulsun"
        Me.chkRptCariDokumSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptCariDokumSorulsun.TabIndex = 20
        '
        'chkRptIrsaliyeSorulsun
        '
        Me.chkRptIrsaliyeSorulsun.Location = New System.Drawing.Point(170, 32)
        Me.chkRptIrsaliyeSorulsun.Name = "chkRptIrsaliyeSorulsun"
        Me.chkRptIrsaliyeSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptIrsaliyeSorulsun.TabIndex = 21
        '
        'chkRptFaturaSorulsun
        '
        Me.chkRptFaturaSorulsun.Location = New System.Drawing.Point(170, 7)
        Me.chkRptFaturaSorulsun.Name = "chkRptFaturaSorulsun"
        Me.chkRptFaturaSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptFaturaSorulsun.TabIndex = 22
        '
        'cmdRptMasraf
        '
        Me.cmdRptMasraf.Location = New System.Drawing.Point(146, 132)
        Me.cmdRptMasraf.Name = "cmdRptMasraf"
        Me.cmdRptMasraf.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptMasraf.TabIndex = 23
        Me.cmdRptMasraf.Text = "..."
        '
        'cmdRptTahsilat
        '
        Me.cmdRptTahsilat.Location = New System.Drawing.Point(146, 107)
        Me.cmdRptTahsilat.Name = "cmdRptTahsilat"
        Me.cmdRptTahsilat.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptTahsilat.TabIndex = 24
        Me.cmdRptTahsilat.Text = "..."
        '
        'cmdRptSiparis
        '
        Me.cmdRptSiparis.Location = New System.Drawing.Point(146, 82)
        Me.cmdRptSiparis.Name = "cmdRptSiparis"
        Me.cmdRptSiparis.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptSiparis.TabIndex = 25
        Me.cmdRptSiparis.Text = "..."
        '
        'cmdRptAmbarFisi
        '
        Me.cmdRptAmbarFisi.Location = New System.Drawing.Point(146, 57)
        Me.cmdRptAmbarFisi.Name = "cmdRptAmbarFisi"
        Me.cmdRptAmbarFisi.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptAmbarFisi.TabIndex = 26
        Me.cmdRptAmbarFisi.Text = "..."
        '
        'cmdRptCariDokum
        '
        Me.cmdRptCariDokum.Location = New System.Drawing.Point(146, 207)
        Me.cmdRptCariDokum.Name = "cmdRptCariDokum"
        Me.cmdRptCariDokum.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptCariDokum.TabIndex = 27
        Me.cmdRptCariDokum.Text = "..."
        '
        'cmdRptIrsaliye
        '
        Me.cmdRptIrsaliye.Location = New System.Drawing.Point(146, 32)
        Me.cmdRptIrsaliye.Name = "cmdRptIrsaliye"
        Me.cmdRptIrsaliye.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptIrsaliye.TabIndex = 28
        Me.cmdRptIrsaliye.Text = "..."
        '
        'cmdRptFatura
        '
        Me.cmdRptFatura.Location = New System.Drawing.Point(146, 7)
        Me.cmdRptFatura.Name = "cmdRptFatura"
        Me.cmdRptFatura.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptFatura.TabIndex = 29
        Me.cmdRptFatura.Text = "..."
        '
        'txtRptTahsilat
        '
        Me.txtRptTahsilat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptTahsilat.Location = New System.Drawing.Point(76, 107)
        Me.txtRptTahsilat.Name = "txtRptTahsilat"
        Me.txtRptTahsilat.ReadOnly = True
        Me.txtRptTahsilat.Size = New System.Drawing.Size(65, 19)
        Me.txtRptTahsilat.TabIndex = 30
        '
        'txtRptMasraf
        '
        Me.txtRptMasraf.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptMasraf.Location = New System.Drawing.Point(76, 132)
        Me.txtRptMasraf.Name = "txtRptMasraf"
        Me.txtRptMasraf.ReadOnly = True
        Me.txtRptMasraf.Size = New System.Drawing.Size(65, 19)
        Me.txtRptMasraf.TabIndex = 31
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(2, 132)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(71, 16)
        Me.Label20.Text = "Masraf Fişi"
        '
        'txtRptSiparis
        '
        Me.txtRptSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptSiparis.Location = New System.Drawing.Point(76, 82)
        Me.txtRptSiparis.Name = "txtRptSiparis"
        Me.txtRptSiparis.ReadOnly = True
        Me.txtRptSiparis.Size = New System.Drawing.Size(65, 19)
        Me.txtRptSiparis.TabIndex = 33
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(2, 82)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(71, 16)
        Me.Label17.Text = "Sipariş"
        '
        'txtRptAmbarFisi
        '
        Me.txtRptAmbarFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptAmbarFisi.Location = New System.Drawing.Point(76, 57)
        Me.txtRptAmbarFisi.Name = "txtRptAmbarFisi"
        Me.txtRptAmbarFisi.ReadOnly = True
        Me.txtRptAmbarFisi.Size = New System.Drawing.Size(65, 19)
        Me.txtRptAmbarFisi.TabIndex = 35
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(2, 57)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(71, 16)
        Me.Label15.Text = "Ambar fişi"
        '
        'txtRptCariDokum
        '
        Me.txtRptCariDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptCariDokum.Location = New System.Drawing.Point(76, 207)
        Me.txtRptCariDokum.Name = "txtRptCariDokum"
        Me.txtRptCariDokum.ReadOnly = True
        Me.txtRptCariDokum.Size = New System.Drawing.Size(65, 19)
        Me.txtRptCariDokum.TabIndex = 9
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(2, 207)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 16)
        Me.Label14.Text = "Cari döküm"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(2, 107)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 28)
        Me.Label12.Text = "Tahsilat Makbuzu"
        '
        'txtRptIrsaliye
        '
        Me.txtRptIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptIrsaliye.Location = New System.Drawing.Point(76, 32)
        Me.txtRptIrsaliye.Name = "txtRptIrsaliye"
        Me.txtRptIrsaliye.ReadOnly = True
        Me.txtRptIrsaliye.Size = New System.Drawing.Size(65, 19)
        Me.txtRptIrsaliye.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(2, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(71, 16)
        Me.Label11.Text = "İrsaliye"
        '
        'txtRptFatura
        '
        Me.txtRptFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptFatura.Location = New System.Drawing.Point(76, 7)
        Me.txtRptFatura.Name = "txtRptFatura"
        Me.txtRptFatura.ReadOnly = True
        Me.txtRptFatura.Size = New System.Drawing.Size(65, 19)
        Me.txtRptFatura.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(2, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 16)
        Me.Label10.Text = "Fatura"
        '
        'txtCalisYili
        '
        Me.txtCalisYili.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCalisYili.Location = New System.Drawing.Point(107, 148)
        Me.txtCalisYili.Name = "txtCalisYili"
        Me.txtCalisYili.Size = New System.Drawing.Size(81, 19)
        Me.txtCalisYili.TabIndex = 20
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(3, 148)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(82, 18)
        Me.Label31.Text = "Çalışma Yılı"
        '
        'chkFisKaydindanSonraTahsilatSorulsun
        '
        Me.chkFisKaydindanSonraTahsilatSorulsun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisKaydindanSonraTahsilatSorulsun.Location = New System.Drawing.Point(2, 640)
        Me.chkFisKaydindanSonraTahsilatSorulsun.Name = "chkFisKaydindanSonraTahsilatSorulsun"
        Me.chkFisKaydindanSonraTahsilatSorulsun.Size = New System.Drawing.Size(17, 20)
        Me.chkFisKaydindanSonraTahsilatSorulsun.TabIndex = 81
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(23, 566)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(141, 66)
        Me.Label6.Text = "Proforma Alış Siparişlerinde,irsaliye alış 1-Sözleşme (Online) 2-Son Alış (Online" & _
            ") 3-Fiyat Listesine bak"
        '
        'chkProformaFiyatCek
        '
        Me.chkProformaFiyatCek.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkProformaFiyatCek.Location = New System.Drawing.Point(2, 588)
        Me.chkProformaFiyatCek.Name = "chkProformaFiyatCek"
        Me.chkProformaFiyatCek.Size = New System.Drawing.Size(17, 20)
        Me.chkProformaFiyatCek.TabIndex = 83
        '
        'chkAlisFisindeFiyat0Gelsin
        '
        Me.chkAlisFisindeFiyat0Gelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkAlisFisindeFiyat0Gelsin.Location = New System.Drawing.Point(2, 542)
        Me.chkAlisFisindeFiyat0Gelsin.Name = "chkAlisFisindeFiyat0Gelsin"
        Me.chkAlisFisindeFiyat0Gelsin.Size = New System.Drawing.Size(17, 20)
        Me.chkAlisFisindeFiyat0Gelsin.TabIndex = 84
        '
        'chkSiparistenFazlaGonderilmesin
        '
        Me.chkSiparistenFazlaGonderilmesin.Location = New System.Drawing.Point(2, 514)
        Me.chkSiparistenFazlaGonderilmesin.Name = "chkSiparistenFazlaGonderilmesin"
        Me.chkSiparistenFazlaGonderilmesin.Size = New System.Drawing.Size(17, 20)
        Me.chkSiparistenFazlaGonderilmesin.TabIndex = 85
        '
        'chkUrunListedeVarMiKontrol
        '
        Me.chkUrunListedeVarMiKontrol.Location = New System.Drawing.Point(2, 484)
        Me.chkUrunListedeVarMiKontrol.Name = "chkUrunListedeVarMiKontrol"
        Me.chkUrunListedeVarMiKontrol.Size = New System.Drawing.Size(17, 20)
        Me.chkUrunListedeVarMiKontrol.TabIndex = 86
        '
        'txtEndDepoNo
        '
        Me.txtEndDepoNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEndDepoNo.Location = New System.Drawing.Point(146, 125)
        Me.txtEndDepoNo.Name = "txtEndDepoNo"
        Me.txtEndDepoNo.Size = New System.Drawing.Size(42, 19)
        Me.txtEndDepoNo.TabIndex = 11
        '
        'txtStartDepoNo
        '
        Me.txtStartDepoNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartDepoNo.Location = New System.Drawing.Point(106, 125)
        Me.txtStartDepoNo.Name = "txtStartDepoNo"
        Me.txtStartDepoNo.Size = New System.Drawing.Size(37, 19)
        Me.txtStartDepoNo.TabIndex = 10
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.Location = New System.Drawing.Point(3, 125)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(112, 16)
        Me.Label24.Text = "Depo No Baş./Bitiş"
        '
        'txtEndKasaKod
        '
        Me.txtEndKasaKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEndKasaKod.Location = New System.Drawing.Point(146, 102)
        Me.txtEndKasaKod.Name = "txtEndKasaKod"
        Me.txtEndKasaKod.Size = New System.Drawing.Size(42, 19)
        Me.txtEndKasaKod.TabIndex = 14
        '
        'txtStartKasaKod
        '
        Me.txtStartKasaKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartKasaKod.Location = New System.Drawing.Point(106, 102)
        Me.txtStartKasaKod.Name = "txtStartKasaKod"
        Me.txtStartKasaKod.Size = New System.Drawing.Size(37, 19)
        Me.txtStartKasaKod.TabIndex = 15
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(3, 102)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(111, 16)
        Me.Label22.Text = "Kasa Kod Baş./Bitiş"
        '
        'txtCariTemsilciKodu
        '
        Me.txtCariTemsilciKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariTemsilciKodu.Location = New System.Drawing.Point(107, 56)
        Me.txtCariTemsilciKodu.Name = "txtCariTemsilciKodu"
        Me.txtCariTemsilciKodu.Size = New System.Drawing.Size(58, 19)
        Me.txtCariTemsilciKodu.TabIndex = 18
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(3, 56)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(102, 14)
        Me.Label19.Text = "Cari Temsilci Kodu"
        '
        'txtEndCariKod
        '
        Me.txtEndCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEndCariKod.Location = New System.Drawing.Point(107, 33)
        Me.txtEndCariKod.Name = "txtEndCariKod"
        Me.txtEndCariKod.Size = New System.Drawing.Size(58, 19)
        Me.txtEndCariKod.TabIndex = 21
        '
        'txtStartCariKod
        '
        Me.txtStartCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartCariKod.Location = New System.Drawing.Point(107, 10)
        Me.txtStartCariKod.Name = "txtStartCariKod"
        Me.txtStartCariKod.Size = New System.Drawing.Size(58, 19)
        Me.txtStartCariKod.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(3, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 16)
        Me.Label9.Text = "Cari Kod Bitiş"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 16)
        Me.Label7.Text = "Cari Kod Başlangıç"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Controls.Add(Me.TabPage14)
        Me.TabControl2.Controls.Add(Me.TabPage15)
        Me.TabControl2.Controls.Add(Me.TabPage13)
        Me.TabControl2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl2.Location = New System.Drawing.Point(4, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(225, 215)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.cmdYerelVeriTabani)
        Me.TabPage12.Controls.Add(Me.cmdConnTest)
        Me.TabPage12.Controls.Add(Me.Label8)
        Me.TabPage12.Controls.Add(Me.txtPort)
        Me.TabPage12.Controls.Add(Me.Label4)
        Me.TabPage12.Controls.Add(Me.txtDBPassword)
        Me.TabPage12.Controls.Add(Me.Label3)
        Me.TabPage12.Controls.Add(Me.txtDBUserName)
        Me.TabPage12.Controls.Add(Me.Label2)
        Me.TabPage12.Controls.Add(Me.txtDatabase)
        Me.TabPage12.Controls.Add(Me.Label1)
        Me.TabPage12.Controls.Add(Me.txtServer)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(217, 189)
        Me.TabPage12.Text = "Server"
        '
        'cmdYerelVeriTabani
        '
        Me.cmdYerelVeriTabani.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYerelVeriTabani.Location = New System.Drawing.Point(4, 164)
        Me.cmdYerelVeriTabani.Name = "cmdYerelVeriTabani"
        Me.cmdYerelVeriTabani.Size = New System.Drawing.Size(130, 20)
        Me.cmdYerelVeriTabani.TabIndex = 0
        Me.cmdYerelVeriTabani.Text = "Yerel Veri Tabanı"
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.TabControl3)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(217, 189)
        Me.TabPage14.Text = "Parametre"
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage1)
        Me.TabControl3.Controls.Add(Me.TabPage2)
        Me.TabControl3.Controls.Add(Me.TabPage16)
        Me.TabControl3.Controls.Add(Me.TabPage7)
        Me.TabControl3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(218, 190)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkStokDurumuHerZamanOnline)
        Me.TabPage1.Controls.Add(Me.chkOnlineIsEmri)
        Me.TabPage1.Controls.Add(Me.chkOnlineRootTakibi)
        Me.TabPage1.Controls.Add(Me.chkSipSevkOnlineSec)
        Me.TabPage1.Controls.Add(Me.chkOnlineKasaHareket)
        Me.TabPage1.Controls.Add(Me.chkOnlineStokKarti)
        Me.TabPage1.Controls.Add(Me.chkOnlineCariKart)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(210, 164)
        Me.TabPage1.Text = "On/Off line"
        '
        'chkStokDurumuHerZamanOnline
        '
        Me.chkStokDurumuHerZamanOnline.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokDurumuHerZamanOnline.Location = New System.Drawing.Point(4, 127)
        Me.chkStokDurumuHerZamanOnline.Name = "chkStokDurumuHerZamanOnline"
        Me.chkStokDurumuHerZamanOnline.Size = New System.Drawing.Size(203, 15)
        Me.chkStokDurumuHerZamanOnline.TabIndex = 6
        Me.chkStokDurumuHerZamanOnline.Text = "Stok durumu her zaman online"
        '
        'chkOnlineIsEmri
        '
        Me.chkOnlineIsEmri.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineIsEmri.Location = New System.Drawing.Point(4, 83)
        Me.chkOnlineIsEmri.Name = "chkOnlineIsEmri"
        Me.chkOnlineIsEmri.Size = New System.Drawing.Size(156, 17)
        Me.chkOnlineIsEmri.TabIndex = 0
        Me.chkOnlineIsEmri.Text = "Online İş Emirleri"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.vsBar_Parametreler)
        Me.TabPage2.Controls.Add(Me.panelParametreler)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(210, 164)
        Me.TabPage2.Text = "Parametreler"
        '
        'vsBar_Parametreler
        '
        Me.vsBar_Parametreler.LargeChange = 20
        Me.vsBar_Parametreler.Location = New System.Drawing.Point(194, 2)
        Me.vsBar_Parametreler.Maximum = 1750
        Me.vsBar_Parametreler.Name = "vsBar_Parametreler"
        Me.vsBar_Parametreler.Size = New System.Drawing.Size(16, 162)
        Me.vsBar_Parametreler.SmallChange = 10
        Me.vsBar_Parametreler.TabIndex = 0
        '
        'panelParametreler
        '
        Me.panelParametreler.Controls.Add(Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet)
        Me.panelParametreler.Controls.Add(Me.Label39)
        Me.panelParametreler.Controls.Add(Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet)
        Me.panelParametreler.Controls.Add(Me.btnParam_ProgramAcilisindaPersonelSorulsun)
        Me.panelParametreler.Controls.Add(Me.Label110)
        Me.panelParametreler.Controls.Add(Me.chkProgramAcilisindaPersonelSorulsun)
        Me.panelParametreler.Controls.Add(Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan)
        Me.panelParametreler.Controls.Add(Me.Label109)
        Me.panelParametreler.Controls.Add(Me.chkPersonelEpostaAdresiniSifreOlarakKullan)
        Me.panelParametreler.Controls.Add(Me.btnParam_OzelBirimliBarkodKullanilsin)
        Me.panelParametreler.Controls.Add(Me.Label108)
        Me.panelParametreler.Controls.Add(Me.chkOzelBirimliBarkodKullanilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin)
        Me.panelParametreler.Controls.Add(Me.Label107)
        Me.panelParametreler.Controls.Add(Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_YedekliCalismaEtkin)
        Me.panelParametreler.Controls.Add(Me.Label106)
        Me.panelParametreler.Controls.Add(Me.chkYedekliCalismaEtkin)
        Me.panelParametreler.Controls.Add(Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin)
        Me.panelParametreler.Controls.Add(Me.Label104)
        Me.panelParametreler.Controls.Add(Me.chkEtiketBasimindaOtomatikKayitYapilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_FislerSoruSorulmadanYazdirilsin)
        Me.panelParametreler.Controls.Add(Me.Label103)
        Me.panelParametreler.Controls.Add(Me.chkFislerSoruSorulmadanYazdirilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin)
        Me.panelParametreler.Controls.Add(Me.Label102)
        Me.panelParametreler.Controls.Add(Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin)
        Me.panelParametreler.Controls.Add(Me.btnParam_StokFiyatlariniSatisSartlarindanGetir)
        Me.panelParametreler.Controls.Add(Me.Label99)
        Me.panelParametreler.Controls.Add(Me.chkStokFiyatlariniSatisSartlarindanGetir)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisSecimindeTumSiparislerListelensin)
        Me.panelParametreler.Controls.Add(Me.Label98)
        Me.panelParametreler.Controls.Add(Me.chkSiparisSecimindeTumSiparislerListelensin)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz)
        Me.panelParametreler.Controls.Add(Me.Label97)
        Me.panelParametreler.Controls.Add(Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisDisiUrunlerGruplanmasin)
        Me.panelParametreler.Controls.Add(Me.Label95)
        Me.panelParametreler.Controls.Add(Me.chkSiparisDisiUrunlerGruplanmasin)
        Me.panelParametreler.Controls.Add(Me.btnParam_StokKodAramadaIcindeGecenlerGelsin)
        Me.panelParametreler.Controls.Add(Me.Label94)
        Me.panelParametreler.Controls.Add(Me.chkStokKodAramadaIcindeGecenlerGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_SeriFisGirisiYapilabilsin)
        Me.panelParametreler.Controls.Add(Me.Label88)
        Me.panelParametreler.Controls.Add(Me.chkSeriFisGirisiYapilabilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_HizliAcmaSecimiEtkin)
        Me.panelParametreler.Controls.Add(Me.Label93)
        Me.panelParametreler.Controls.Add(Me.chkHizliSiparisAcmaEtkin)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek)
        Me.panelParametreler.Controls.Add(Me.Label92)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin)
        Me.panelParametreler.Controls.Add(Me.Label89)
        Me.panelParametreler.Controls.Add(Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_StokSatinalmaSartindaVarsaKabulet)
        Me.panelParametreler.Controls.Add(Me.Label86)
        Me.panelParametreler.Controls.Add(Me.chkStokSatinalmaSartindaVarsaKabulet)
        Me.panelParametreler.Controls.Add(Me.cmdParam_SablonDegiskenleriniDogrudanDegistir)
        Me.panelParametreler.Controls.Add(Me.Label85)
        Me.panelParametreler.Controls.Add(Me.chkSablonDegiskenleriniDogrudanDegistir)
        Me.panelParametreler.Controls.Add(Me.cmdParam_SeriStokSecimiEtkinSonUrunden)
        Me.panelParametreler.Controls.Add(Me.Label84)
        Me.panelParametreler.Controls.Add(Me.chkSeriStokSecimiEtkinSonUrunden)
        Me.panelParametreler.Controls.Add(Me.cmdParam_GonderimdeRenkBedenGrupla)
        Me.panelParametreler.Controls.Add(Me.Label83)
        Me.panelParametreler.Controls.Add(Me.chkGonderimdeRenkBedenGrupla)
        Me.panelParametreler.Controls.Add(Me.cmdParam_YazdirmadaRenkBedenGrupla)
        Me.panelParametreler.Controls.Add(Me.Label82)
        Me.panelParametreler.Controls.Add(Me.chkYazdirmadaRenkBedenGrupla)
        Me.panelParametreler.Controls.Add(Me.cmdParam_StokFiyatlariListedenSecilebilsin)
        Me.panelParametreler.Controls.Add(Me.Label81)
        Me.panelParametreler.Controls.Add(Me.chkStokFiyatlariListedenSecilebilsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl)
        Me.panelParametreler.Controls.Add(Me.Label80)
        Me.panelParametreler.Controls.Add(Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl)
        Me.panelParametreler.Controls.Add(Me.cmdParam_EtiketleriMikroTablosunaYaz)
        Me.panelParametreler.Controls.Add(Me.Label78)
        Me.panelParametreler.Controls.Add(Me.chkEtiketleriMikroTablosunaYaz)
        Me.panelParametreler.Controls.Add(Me.cmdParam_HizliBirimliBarkodGrupla)
        Me.panelParametreler.Controls.Add(Me.Label77)
        Me.panelParametreler.Controls.Add(Me.chkHizliBirimliBarkodGrupla)
        Me.panelParametreler.Controls.Add(Me.cmdParam_LightMod)
        Me.panelParametreler.Controls.Add(Me.Label76)
        Me.panelParametreler.Controls.Add(Me.chkLightMod)
        Me.panelParametreler.Controls.Add(Me.cmdParam_PozisyonBayraklariniDikkateAl)
        Me.panelParametreler.Controls.Add(Me.Label75)
        Me.panelParametreler.Controls.Add(Me.chkPozisyonBayraklariniDikkateAl)
        Me.panelParametreler.Controls.Add(Me.cmdParam_GonderilmemisFisVarsaUyar)
        Me.panelParametreler.Controls.Add(Me.Label74)
        Me.panelParametreler.Controls.Add(Me.chkGonderilmemisFisVarsaUyar)
        Me.panelParametreler.Controls.Add(Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin)
        Me.panelParametreler.Controls.Add(Me.Label73)
        Me.panelParametreler.Controls.Add(Me.chkMiktarSifirIseSatirMiktariDegistirilemesin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_KrediLimitiAsilmasin)
        Me.panelParametreler.Controls.Add(Me.Label72)
        Me.panelParametreler.Controls.Add(Me.chkKrediLimitiAsilmasin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_IsEmirleriIndirilsin)
        Me.panelParametreler.Controls.Add(Me.Label67)
        Me.panelParametreler.Controls.Add(Me.chkIsEmirleriIndirilsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_OtoMiktarGelsin)
        Me.panelParametreler.Controls.Add(Me.Label64)
        Me.panelParametreler.Controls.Add(Me.chkOtoMiktarGelsin)
        Me.panelParametreler.Controls.Add(Me.Label63)
        Me.panelParametreler.Controls.Add(Me.cmdParam_BelgeNo)
        Me.panelParametreler.Controls.Add(Me.txtBelgeNo)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn)
        Me.panelParametreler.Controls.Add(Me.Label60)
        Me.panelParametreler.Controls.Add(Me.chkStokSecimindeSonAnaGrupSeciliGelsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn)
        Me.panelParametreler.Controls.Add(Me.Label59)
        Me.panelParametreler.Controls.Add(Me.chkStokSecimindeSonAltGrupSeciliGelsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_CariAdresSorulsun)
        Me.panelParametreler.Controls.Add(Me.Label56)
        Me.panelParametreler.Controls.Add(Me.chkCariAdresSorulsun)
        Me.panelParametreler.Controls.Add(Me.cmdParam_RouteTakibiYapilsin)
        Me.panelParametreler.Controls.Add(Me.Label55)
        Me.panelParametreler.Controls.Add(Me.chkRouteTakibiYapilsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_FaturaKayitKapaliMiSor)
        Me.panelParametreler.Controls.Add(Me.Label52)
        Me.panelParametreler.Controls.Add(Me.chkFaturaKayitKapaliMiSor)
        Me.panelParametreler.Controls.Add(Me.cboFisSatirAciklama)

    End Sub

#End Region


End Class
