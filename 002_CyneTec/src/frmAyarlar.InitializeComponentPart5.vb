Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbDBServisHerGuncellemedeYapilsin)
        Me.Panel1.Controls.Add(Me.Label105)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(209, 155)
        '
        'rbDBServisHicbirzaman
        '
        Me.rbDBServisHicbirzaman.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDBServisHicbirzaman.Location = New System.Drawing.Point(3, 134)
        Me.rbDBServisHicbirzaman.Name = "rbDBServisHicbirzaman"
        Me.rbDBServisHicbirzaman.Size = New System.Drawing.Size(202, 18)
        Me.rbDBServisHicbirzaman.TabIndex = 7
        Me.rbDBServisHicbirzaman.TabStop = False
        Me.rbDBServisHicbirzaman.Tag = ""
        Me.rbDBServisHicbirzaman.Text = "Hiçbir zaman"
        '
        'rbDBServisGundeBirYapilsin
        '
        Me.rbDBServisGundeBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDBServisGundeBirYapilsin.Location = New System.Drawing.Point(4, 46)
        Me.rbDBServisGundeBirYapilsin.Name = "rbDBServisGundeBirYapilsin"
        Me.rbDBServisGundeBirYapilsin.Size = New System.Drawing.Size(202, 18)
        Me.rbDBServisGundeBirYapilsin.TabIndex = 5
        Me.rbDBServisGundeBirYapilsin.TabStop = False
        Me.rbDBServisGundeBirYapilsin.Tag = "rbDBServisGundeBirYapilsin"
        Me.rbDBServisGundeBirYapilsin.Text = "Günde bir"
        '
        'rbDBServisAydaBirYapilsin
        '
        Me.rbDBServisAydaBirYapilsin.Checked = True
        Me.rbDBServisAydaBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDBServisAydaBirYapilsin.Location = New System.Drawing.Point(3, 112)
        Me.rbDBServisAydaBirYapilsin.Name = "rbDBServisAydaBirYapilsin"
        Me.rbDBServisAydaBirYapilsin.Size = New System.Drawing.Size(202, 18)
        Me.rbDBServisAydaBirYapilsin.TabIndex = 4
        Me.rbDBServisAydaBirYapilsin.Tag = "rbDBServisAydaBirYapilsin"
        Me.rbDBServisAydaBirYapilsin.Text = "Ayda bir"
        '
        'rbDBServis15GundeBirYapilsin
        '
        Me.rbDBServis15GundeBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDBServis15GundeBirYapilsin.Location = New System.Drawing.Point(4, 90)
        Me.rbDBServis15GundeBirYapilsin.Name = "rbDBServis15GundeBirYapilsin"
        Me.rbDBServis15GundeBirYapilsin.Size = New System.Drawing.Size(202, 18)
        Me.rbDBServis15GundeBirYapilsin.TabIndex = 3
        Me.rbDBServis15GundeBirYapilsin.TabStop = False
        Me.rbDBServis15GundeBirYapilsin.Tag = "rbDBServis15GundeBirYapilsin"
        Me.rbDBServis15GundeBirYapilsin.Text = "15 günde bir"
        '
        'rbDBServisHaftadaBirYapilsin
        '
        Me.rbDBServisHaftadaBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDBServisHaftadaBirYapilsin.Location = New System.Drawing.Point(4, 68)
        Me.rbDBServisHaftadaBirYapilsin.Name = "rbDBServisHaftadaBirYapilsin"
        Me.rbDBServisHaftadaBirYapilsin.Size = New System.Drawing.Size(202, 18)
        Me.rbDBServisHaftadaBirYapilsin.TabIndex = 2
        Me.rbDBServisHaftadaBirYapilsin.TabStop = False
        Me.rbDBServisHaftadaBirYapilsin.Tag = "rbDBServisHaftadaBirYapilsin"
        Me.rbDBServisHaftadaBirYapilsin.Text = "Haftada bir"
        '
        'rbDBServisHerGuncellemedeYapilsin
        '
        Me.rbDBServisHerGuncellemedeYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDBServisHerGuncellemedeYapilsin.Location = New System.Drawing.Point(3, 24)
        Me.rbDBServisHerGuncellemedeYapilsin.Name = "rbDBServisHerGuncellemedeYapilsin"
        Me.rbDBServisHerGuncellemedeYapilsin.Size = New System.Drawing.Size(202, 18)
        Me.rbDBServisHerGuncellemedeYapilsin.TabIndex = 1
        Me.rbDBServisHerGuncellemedeYapilsin.TabStop = False
        Me.rbDBServisHerGuncellemedeYapilsin.Tag = "rbDBServisHerGuncellemedeYapilsin"
        Me.rbDBServisHerGuncellemedeYapilsin.Text = "Her güncellemede"
        '
        'Label105
        '
        Me.Label105.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label105.Location = New System.Drawing.Point(3, 5)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(195, 16)
        Me.Label105.Text = "DB servis yapılma sıklıgı"
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.TabControl1)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(217, 189)
        Me.TabPage15.Text = "Yetki/Kısıt"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(218, 190)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.vsBar_KodKisit)
        Me.TabPage3.Controls.Add(Me.panelKodKisit)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(210, 164)
        Me.TabPage3.Text = "Kod Kısıtları"
        '
        'vsBar_KodKisit
        '
        Me.vsBar_KodKisit.LargeChange = 20
        Me.vsBar_KodKisit.Location = New System.Drawing.Point(194, 1)
        Me.vsBar_KodKisit.Maximum = 270
        Me.vsBar_KodKisit.Name = "vsBar_KodKisit"
        Me.vsBar_KodKisit.Size = New System.Drawing.Size(16, 162)
        Me.vsBar_KodKisit.SmallChange = 10
        Me.vsBar_KodKisit.TabIndex = 0
        '
        'panelKodKisit
        '
        Me.panelKodKisit.Controls.Add(Me.txtBarkodYazdirmaFiyat2OncelikSirasi)
        Me.panelKodKisit.Controls.Add(Me.Label100)
        Me.panelKodKisit.Controls.Add(Me.txtBarkodYazdirmaFiyat1OncelikSirasi)
        Me.panelKodKisit.Controls.Add(Me.Label101)
        Me.panelKodKisit.Controls.Add(Me.btnKlavyeDepoList)
        Me.panelKodKisit.Controls.Add(Me.txtDepoList)
        Me.panelKodKisit.Controls.Add(Me.Label96)
        Me.panelKodKisit.Controls.Add(Me.btnKlavyeAdresTemsilciKodu)
        Me.panelKodKisit.Controls.Add(Me.btnKlavyeCariTemsilciKodu)
        Me.panelKodKisit.Controls.Add(Me.btnKlavyeCariKodBitis)
        Me.panelKodKisit.Controls.Add(Me.btnKlavyeCariKodBaslangic)
        Me.panelKodKisit.Controls.Add(Me.Label91)
        Me.panelKodKisit.Controls.Add(Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra)
        Me.panelKodKisit.Controls.Add(Me.chkUrunBulunamazsaTanimsizUrunOlarakAra)
        Me.panelKodKisit.Controls.Add(Me.txtTanimsizUrunBarkodu)
        Me.panelKodKisit.Controls.Add(Me.Label90)
        Me.panelKodKisit.Controls.Add(Me.cmdParam_StokSektorKodKisit)
        Me.panelKodKisit.Controls.Add(Me.Label70)
        Me.panelKodKisit.Controls.Add(Me.txtStokSektorKodKisit)
        Me.panelKodKisit.Controls.Add(Me.cmdParam_IndirilecekCariHareketSayisi)
        Me.panelKodKisit.Controls.Add(Me.Label61)
        Me.panelKodKisit.Controls.Add(Me.txtIndirilecekCariHareketSayisi)
        Me.panelKodKisit.Controls.Add(Me.txtCariSevkiyatTemsilciKodu)
        Me.panelKodKisit.Controls.Add(Me.Label58)
        Me.panelKodKisit.Controls.Add(Me.txtFiyatSorguFiyatNo)
        Me.panelKodKisit.Controls.Add(Me.Label51)
        Me.panelKodKisit.Controls.Add(Me.Label9)
        Me.panelKodKisit.Controls.Add(Me.txtMaxSatirGiris)
        Me.panelKodKisit.Controls.Add(Me.Label49)
        Me.panelKodKisit.Controls.Add(Me.txtStartDepoNo)
        Me.panelKodKisit.Controls.Add(Me.txtEndDepoNo)
        Me.panelKodKisit.Controls.Add(Me.Label7)
        Me.panelKodKisit.Controls.Add(Me.Label24)
        Me.panelKodKisit.Controls.Add(Me.txtEndKasaKod)
        Me.panelKodKisit.Controls.Add(Me.txtStartKasaKod)
        Me.panelKodKisit.Controls.Add(Me.Label22)
        Me.panelKodKisit.Controls.Add(Me.Label31)
        Me.panelKodKisit.Controls.Add(Me.txtCariTemsilciKodu)
        Me.panelKodKisit.Controls.Add(Me.Label19)
        Me.panelKodKisit.Controls.Add(Me.txtCalisYili)
        Me.panelKodKisit.Controls.Add(Me.txtEndCariKod)
        Me.panelKodKisit.Controls.Add(Me.txtStartCariKod)
        Me.panelKodKisit.Controls.Add(Me.cmdParam_StokAnaGrupKisit)
        Me.panelKodKisit.Controls.Add(Me.Label57)
        Me.panelKodKisit.Controls.Add(Me.txtStokAnaGrupKisit)
        Me.panelKodKisit.Location = New System.Drawing.Point(0, 3)
        Me.panelKodKisit.Name = "panelKodKisit"
        Me.panelKodKisit.Size = New System.Drawing.Size(191, 477)
        '
        'txtBarkodYazdirmaFiyat2OncelikSirasi
        '
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi.Location = New System.Drawing.Point(142, 423)
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi.Name = "txtBarkodYazdirmaFiyat2OncelikSirasi"
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi.Size = New System.Drawing.Size(45, 19)
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi.TabIndex = 131
        '
        'Label100
        '
        Me.Label100.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label100.Location = New System.Drawing.Point(2, 417)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(134, 32)
        Me.Label100.Text = "Barkod yazdırma F2 öncelik sırası (Örn: 1,5,3)"
        '
        'txtBarkodYazdirmaFiyat1OncelikSirasi
        '
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi.Location = New System.Drawing.Point(142, 391)
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi.Name = "txtBarkodYazdirmaFiyat1OncelikSirasi"
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi.Size = New System.Drawing.Size(46, 19)
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi.TabIndex = 130
        '
        'Label101
        '
        Me.Label101.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label101.Location = New System.Drawing.Point(3, 385)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(133, 32)
        Me.Label101.Text = "Barkod yazdırma F1 öncelik sırası (Örn: 1,5,3)"
        '
        'btnKlavyeDepoList
        '
        Me.btnKlavyeDepoList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavyeDepoList.Location = New System.Drawing.Point(163, 363)
        Me.btnKlavyeDepoList.Name = "btnKlavyeDepoList"
        Me.btnKlavyeDepoList.Size = New System.Drawing.Size(28, 20)
        Me.btnKlavyeDepoList.TabIndex = 112
        Me.btnKlavyeDepoList.Text = "<K>"
        '
        'txtDepoList
        '
        Me.txtDepoList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepoList.Location = New System.Drawing.Point(125, 363)
        Me.txtDepoList.Name = "txtDepoList"
        Me.txtDepoList.Size = New System.Drawing.Size(40, 19)
        Me.txtDepoList.TabIndex = 111
        '
        'Label96
        '
        Me.Label96.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label96.Location = New System.Drawing.Point(3, 363)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(123, 14)
        Me.Label96.Text = "Depo listesi(örn:1,3...)"
        '
        'btnKlavyeAdresTemsilciKodu
        '
        Me.btnKlavyeAdresTemsilciKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavyeAdresTemsilciKodu.Location = New System.Drawing.Point(163, 78)
        Me.btnKlavyeAdresTemsilciKodu.Name = "btnKlavyeAdresTemsilciKodu"
        Me.btnKlavyeAdresTemsilciKodu.Size = New System.Drawing.Size(28, 20)
        Me.btnKlavyeAdresTemsilciKodu.TabIndex = 95
        Me.btnKlavyeAdresTemsilciKodu.Text = "<K>"
        '
        'btnKlavyeCariTemsilciKodu
        '
        Me.btnKlavyeCariTemsilciKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavyeCariTemsilciKodu.Location = New System.Drawing.Point(163, 56)
        Me.btnKlavyeCariTemsilciKodu.Name = "btnKlavyeCariTemsilciKodu"
        Me.btnKlavyeCariTemsilciKodu.Size = New System.Drawing.Size(28, 20)
        Me.btnKlavyeCariTemsilciKodu.TabIndex = 94
        Me.btnKlavyeCariTemsilciKodu.Text = "<K>"
        '
        'btnKlavyeCariKodBitis
        '
        Me.btnKlavyeCariKodBitis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavyeCariKodBitis.Location = New System.Drawing.Point(163, 33)
        Me.btnKlavyeCariKodBitis.Name = "btnKlavyeCariKodBitis"
        Me.btnKlavyeCariKodBitis.Size = New System.Drawing.Size(28, 20)
        Me.btnKlavyeCariKodBitis.TabIndex = 93
        Me.btnKlavyeCariKodBitis.Text = "<K>"
        '
        'btnKlavyeCariKodBaslangic
        '
        Me.btnKlavyeCariKodBaslangic.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavyeCariKodBaslangic.Location = New System.Drawing.Point(163, 9)
        Me.btnKlavyeCariKodBaslangic.Name = "btnKlavyeCariKodBaslangic"
        Me.btnKlavyeCariKodBaslangic.Size = New System.Drawing.Size(28, 20)
        Me.btnKlavyeCariKodBaslangic.TabIndex = 92
        Me.btnKlavyeCariKodBaslangic.Text = "<K>"
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label91.Location = New System.Drawing.Point(24, 304)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(141, 30)
        Me.Label91.Text = "Ürün bulunamazsa tanımsız ürün olarak ara"
        '
        'btnParam_UrunBulunamazsaTanimsizUrunOlarakAra
        '
        Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra.Location = New System.Drawing.Point(167, 302)
        Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra.Name = "btnParam_UrunBulunamazsaTanimsizUrunOlarakAra"
        Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra.TabIndex = 77
        Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra.Text = "?"
        '
        'chkUrunBulunamazsaTanimsizUrunOlarakAra
        '
        Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.Location = New System.Drawing.Point(3, 301)
        Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.Name = "chkUrunBulunamazsaTanimsizUrunOlarakAra"
        Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.Size = New System.Drawing.Size(17, 20)
        Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.TabIndex = 78
        '
        'txtTanimsizUrunBarkodu
        '
        Me.txtTanimsizUrunBarkodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTanimsizUrunBarkodu.Location = New System.Drawing.Point(77, 334)
        Me.txtTanimsizUrunBarkodu.Name = "txtTanimsizUrunBarkodu"
        Me.txtTanimsizUrunBarkodu.Size = New System.Drawing.Size(111, 19)
        Me.txtTanimsizUrunBarkodu.TabIndex = 41
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label90.Location = New System.Drawing.Point(3, 334)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(82, 29)
        Me.Label90.Text = "Tanımsız ürün barkodu"
        '
        'cmdParam_StokSektorKodKisit
        '
        Me.cmdParam_StokSektorKodKisit.Location = New System.Drawing.Point(168, 277)
        Me.cmdParam_StokSektorKodKisit.Name = "cmdParam_StokSektorKodKisit"
        Me.cmdParam_StokSektorKodKisit.Size = New System.Drawing.Size(20, 18)
        Me.cmdParam_StokSektorKodKisit.TabIndex = 27
        Me.cmdParam_StokSektorKodKisit.Text = "?"
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label70.Location = New System.Drawing.Point(3, 275)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(86, 32)
        Me.Label70.Text = "Stok sektör kod kısıt"
        '
        'txtStokSektorKodKisit
        '
        Me.txtStokSektorKodKisit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokSektorKodKisit.Location = New System.Drawing.Point(94, 275)
        Me.txtStokSektorKodKisit.Name = "txtStokSektorKodKisit"
        Me.txtStokSektorKodKisit.Size = New System.Drawing.Size(71, 19)
        Me.txtStokSektorKodKisit.TabIndex = 28
        '
        'cmdParam_IndirilecekCariHareketSayisi
        '
        Me.cmdParam_IndirilecekCariHareketSayisi.Location = New System.Drawing.Point(168, 252)
        Me.cmdParam_IndirilecekCariHareketSayisi.Name = "cmdParam_IndirilecekCariHareketSayisi"
        Me.cmdParam_IndirilecekCariHareketSayisi.Size = New System.Drawing.Size(20, 18)
        Me.cmdParam_IndirilecekCariHareketSayisi.TabIndex = 0
        Me.cmdParam_IndirilecekCariHareketSayisi.Text = "?"
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label61.Location = New System.Drawing.Point(3, 250)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(90, 34)
        Me.Label61.Text = "İndirilecek Cari Hareket Sayısı"
        '
        'txtIndirilecekCariHareketSayisi
        '
        Me.txtIndirilecekCariHareketSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirilecekCariHareketSayisi.Location = New System.Drawing.Point(94, 250)
        Me.txtIndirilecekCariHareketSayisi.Name = "txtIndirilecekCariHareketSayisi"
        Me.txtIndirilecekCariHareketSayisi.Size = New System.Drawing.Size(71, 19)
        Me.txtIndirilecekCariHareketSayisi.TabIndex = 2
        '
        'txtCariSevkiyatTemsilciKodu
        '
        Me.txtCariSevkiyatTemsilciKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariSevkiyatTemsilciKodu.Location = New System.Drawing.Point(107, 79)
        Me.txtCariSevkiyatTemsilciKodu.Name = "txtCariSevkiyatTemsilciKodu"
        Me.txtCariSevkiyatTemsilciKodu.Size = New System.Drawing.Size(58, 19)
        Me.txtCariSevkiyatTemsilciKodu.TabIndex = 3
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label58.Location = New System.Drawing.Point(3, 79)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(102, 14)
        Me.Label58.Text = "Adres Temsilci Kodu"
        '
        'txtFiyatSorguFiyatNo
        '
        Me.txtFiyatSorguFiyatNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiyatSorguFiyatNo.Location = New System.Drawing.Point(107, 200)
        Me.txtFiyatSorguFiyatNo.Name = "txtFiyatSorguFiyatNo"
        Me.txtFiyatSorguFiyatNo.Size = New System.Drawing.Size(81, 19)
        Me.txtFiyatSorguFiyatNo.TabIndex = 5
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label51.Location = New System.Drawing.Point(3, 194)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(102, 32)
        Me.Label51.Text = "Fiy.Sorgu Fiy. Liste No (Örn: 1,5,3)"
        '
        'txtMaxSatirGiris
        '
        Me.txtMaxSatirGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMaxSatirGiris.Location = New System.Drawing.Point(107, 171)
        Me.txtMaxSatirGiris.Name = "txtMaxSatirGiris"
        Me.txtMaxSatirGiris.Size = New System.Drawing.Size(81, 19)
        Me.txtMaxSatirGiris.TabIndex = 8
        Me.txtMaxSatirGiris.Text = "250"
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label49.Location = New System.Drawing.Point(3, 171)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(109, 18)
        Me.Label49.Text = "Fişlerdeki Max Satır"
        '
        'cmdParam_StokAnaGrupKisit
        '
        Me.cmdParam_StokAnaGrupKisit.Location = New System.Drawing.Point(168, 227)
        Me.cmdParam_StokAnaGrupKisit.Name = "cmdParam_StokAnaGrupKisit"
        Me.cmdParam_StokAnaGrupKisit.Size = New System.Drawing.Size(20, 18)
        Me.cmdParam_StokAnaGrupKisit.TabIndex = 23
        Me.cmdParam_StokAnaGrupKisit.Text = "?"
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label57.Location = New System.Drawing.Point(3, 225)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(86, 32)
        Me.Label57.Text = "Stok ana grup kısıt"
        '
        'txtStokAnaGrupKisit
        '
        Me.txtStokAnaGrupKisit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokAnaGrupKisit.Location = New System.Drawing.Point(94, 225)
        Me.txtStokAnaGrupKisit.Name = "txtStokAnaGrupKisit"
        Me.txtStokAnaGrupKisit.Size = New System.Drawing.Size(71, 19)
        Me.txtStokAnaGrupKisit.TabIndex = 25
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cmdKisit_Hayir)
        Me.TabPage4.Controls.Add(Me.cmdKisit_Evet)
        Me.TabPage4.Controls.Add(Me.TreeView1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(210, 164)
        Me.TabPage4.Text = "Modül Yetkileri"
        '
        'cmdKisit_Hayir
        '
        Me.cmdKisit_Hayir.Location = New System.Drawing.Point(44, 134)
        Me.cmdKisit_Hayir.Name = "cmdKisit_Hayir"
        Me.cmdKisit_Hayir.Size = New System.Drawing.Size(28, 20)
        Me.cmdKisit_Hayir.TabIndex = 0
        Me.cmdKisit_Hayir.Text = "H"
        '
        'cmdKisit_Evet
        '
        Me.cmdKisit_Evet.Location = New System.Drawing.Point(6, 134)
        Me.cmdKisit_Evet.Name = "cmdKisit_Evet"
        Me.cmdKisit_Evet.Size = New System.Drawing.Size(28, 20)
        Me.cmdKisit_Evet.TabIndex = 1
        Me.cmdKisit_Evet.Text = "E"
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(2, 4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(204, 126)
        Me.TreeView1.TabIndex = 2
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtAyarlarGirisParolasi)
        Me.TabPage5.Controls.Add(Me.Label21)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(210, 164)
        Me.TabPage5.Text = "Giriş Parolası"
        '
        'txtAyarlarGirisParolasi
        '
        Me.txtAyarlarGirisParolasi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAyarlarGirisParolasi.Location = New System.Drawing.Point(4, 26)
        Me.txtAyarlarGirisParolasi.Name = "txtAyarlarGirisParolasi"
        Me.txtAyarlarGirisParolasi.Size = New System.Drawing.Size(178, 19)
        Me.txtAyarlarGirisParolasi.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(4, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(192, 14)
        Me.Label21.Text = "Ayarlar Menüsüne Giriş Parolası"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.TabControl4)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(217, 189)
        Me.TabPage13.Text = "Yazıcı"
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage17)
        Me.TabControl4.Controls.Add(Me.TabPage18)
        Me.TabControl4.Controls.Add(Me.TabPage6)
        Me.TabControl4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(218, 190)
        Me.TabControl4.TabIndex = 0
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.chkPrintPrewiev)
        Me.TabPage17.Controls.Add(Me.optPrnUseFile)
        Me.TabPage17.Controls.Add(Me.optPrnUseIPPrinter)
        Me.TabPage17.Controls.Add(Me.optPrnUseComPort)
        Me.TabPage17.Controls.Add(Me.cmdPRNTest2)
        Me.TabPage17.Controls.Add(Me.panelYaziciSeri)
        Me.TabPage17.Controls.Add(Me.panelYaziciIP)
        Me.TabPage17.Controls.Add(Me.panelYazici_Dosya)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(210, 164)
        Me.TabPage17.Text = "Yazıcı Bağlantısı"
        '
        'chkPrintPrewiev
        '
        Me.chkPrintPrewiev.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkPrintPrewiev.Location = New System.Drawing.Point(4, 142)
        Me.chkPrintPrewiev.Name = "chkPrintPrewiev"
        Me.chkPrintPrewiev.Size = New System.Drawing.Size(92, 16)
        Me.chkPrintPrewiev.TabIndex = 0
        Me.chkPrintPrewiev.Text = "Print Preview"
        '
        'optPrnUseFile
        '
        Me.optPrnUseFile.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optPrnUseFile.Location = New System.Drawing.Point(6, 47)
        Me.optPrnUseFile.Name = "optPrnUseFile"
        Me.optPrnUseFile.Size = New System.Drawing.Size(120, 20)
        Me.optPrnUseFile.TabIndex = 1
        Me.optPrnUseFile.Text = "Dosyaya Yazdır"
        '
        'panelYaziciSeri
        '
        Me.panelYaziciSeri.Controls.Add(Me.Label26)
        Me.panelYaziciSeri.Controls.Add(Me.cboBaudRate)
        Me.panelYaziciSeri.Controls.Add(Me.cboCOMPORT)
        Me.panelYaziciSeri.Controls.Add(Me.Label27)
        Me.panelYaziciSeri.Location = New System.Drawing.Point(1, 71)
        Me.panelYaziciSeri.Name = "panelYaziciSeri"
        Me.panelYaziciSeri.Size = New System.Drawing.Size(206, 63)
        '
        'panelYaziciIP
        '
        Me.panelYaziciIP.Controls.Add(Me.txtPrinterIPPort2)
        Me.panelYaziciIP.Controls.Add(Me.txtPrinterIP2)
        Me.panelYaziciIP.Controls.Add(Me.txtPrinterIPPort)
        Me.panelYaziciIP.Controls.Add(Me.Label28)
        Me.panelYaziciIP.Controls.Add(Me.txtPrinterIP)
        Me.panelYaziciIP.Controls.Add(Me.Label29)
        Me.panelYaziciIP.Location = New System.Drawing.Point(2, 73)
        Me.panelYaziciIP.Name = "panelYaziciIP"
        Me.panelYaziciIP.Size = New System.Drawing.Size(206, 65)
        '
        'txtPrinterIPPort2
        '
        Me.txtPrinterIPPort2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPrinterIPPort2.Location = New System.Drawing.Point(120, 41)
        Me.txtPrinterIPPort2.Name = "txtPrinterIPPort2"
        Me.txtPrinterIPPort2.Size = New System.Drawing.Size(56, 19)
        Me.txtPrinterIPPort2.TabIndex = 5
        Me.txtPrinterIPPort2.Text = "9100"
        '
        'txtPrinterIP2
        '
        Me.txtPrinterIP2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPrinterIP2.Location = New System.Drawing.Point(2, 41)
        Me.txtPrinterIP2.Name = "txtPrinterIP2"
        Me.txtPrinterIP2.Size = New System.Drawing.Size(112, 19)
        Me.txtPrinterIP2.TabIndex = 4
        '
        'panelYazici_Dosya
        '
        Me.panelYazici_Dosya.Location = New System.Drawing.Point(2, 74)
        Me.panelYazici_Dosya.Name = "panelYazici_Dosya"
        Me.panelYazici_Dosya.Size = New System.Drawing.Size(206, 48)
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.vsBar_YaziciSablonlari)
        Me.TabPage18.Controls.Add(Me.panelYaziciSablonlari)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(210, 164)
        Me.TabPage18.Text = "Yazıcı Şablonları"
        '
        'vsBar_YaziciSablonlari
        '
        Me.vsBar_YaziciSablonlari.Location = New System.Drawing.Point(194, 2)
        Me.vsBar_YaziciSablonlari.Maximum = 420
        Me.vsBar_YaziciSablonlari.Name = "vsBar_YaziciSablonlari"
        Me.vsBar_YaziciSablonlari.Size = New System.Drawing.Size(16, 162)
        Me.vsBar_YaziciSablonlari.SmallChange = 10
        Me.vsBar_YaziciSablonlari.TabIndex = 0
        '
        'panelYaziciSablonlari
        '
        Me.panelYaziciSablonlari.Controls.Add(Me.Label87)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptUretimFisiSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptUretimFisi)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptUretimFisi)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtPrnEtiket)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label69)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptEtiket)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label68)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptEtiket)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptGunSonuSatis)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label66)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptGunSonuSatisSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptGunSonuSatis)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptGunSonu)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label65)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptGunSonuSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptGunSonu)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptCariDokumTahsilat)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label62)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptCariDokumTahsilatSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptCariDokumTahsilat)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptStokDokum)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label53)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptStokDokumSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptStokDokum)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label15)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptCariDokum)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label14)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label12)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptIrsaliye)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label11)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptFatura)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label10)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptMasrafSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptTahsilatSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptSiparisSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptAmbarFisiSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptCariDokumSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptIrsaliyeSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptFaturaSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptMasraf)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptTahsilat)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptSiparis)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptAmbarFisi)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptCariDokum)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptIrsaliye)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptFatura)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptTahsilat)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptMasraf)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label20)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptSiparis)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label17)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptAmbarFisi)
        Me.panelYaziciSablonlari.Controls.Add(Me.chkRptDepArSipSorulsun)
        Me.panelYaziciSablonlari.Controls.Add(Me.cmdRptDepolarArasiSiparis)
        Me.panelYaziciSablonlari.Controls.Add(Me.txtRptDepolarArasiSiparis)
        Me.panelYaziciSablonlari.Controls.Add(Me.Label30)
        Me.panelYaziciSablonlari.Location = New System.Drawing.Point(0, 3)
        Me.panelYaziciSablonlari.Name = "panelYaziciSablonlari"
        Me.panelYaziciSablonlari.Size = New System.Drawing.Size(195, 426)
        '
        'Label87
        '
        Me.Label87.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label87.Location = New System.Drawing.Point(2, 373)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(68, 16)
        Me.Label87.Text = "Üretim fişi"
        '
        'chkRptUretimFisiSorulsun
        '
        Me.chkRptUretimFisiSorulsun.Location = New System.Drawing.Point(170, 373)
        Me.chkRptUretimFisiSorulsun.Name = "chkRptUretimFisiSorulsun"
        Me.chkRptUretimFisiSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptUretimFisiSorulsun.TabIndex = 82
        '
        'cmdRptUretimFisi
        '
        Me.cmdRptUretimFisi.Location = New System.Drawing.Point(146, 373)
        Me.cmdRptUretimFisi.Name = "cmdRptUretimFisi"
        Me.cmdRptUretimFisi.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptUretimFisi.TabIndex = 83
        Me.cmdRptUretimFisi.Text = "..."
        '
        'txtRptUretimFisi
        '
        Me.txtRptUretimFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptUretimFisi.Location = New System.Drawing.Point(76, 373)
        Me.txtRptUretimFisi.Name = "txtRptUretimFisi"
        Me.txtRptUretimFisi.ReadOnly = True
    End Sub
End Class
