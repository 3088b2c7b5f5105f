Imports System.Data.SqlClient

Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.IO.Ports


Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.chkAcikFisKaydederkenTahsilatSorulsun = New System.Windows.Forms.CheckBox
        Me.chkStokSecimEkraniAcilistaGetir = New System.Windows.Forms.CheckBox
        Me.chkRootTakibi = New System.Windows.Forms.CheckBox
        Me.cboDovizTuru = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.chkSonFisiHemenGonder = New System.Windows.Forms.CheckBox
        Me.chkSiparisSecimi = New System.Windows.Forms.CheckBox
        Me.chkBarkodVarsaDevamGoster = New System.Windows.Forms.CheckBox
        Me.chkYeniBarkodTanimla = New System.Windows.Forms.CheckBox
        Me.chkBarAnaBirimeCevir = New System.Windows.Forms.CheckBox
        Me.chkFiyatBlok = New System.Windows.Forms.CheckBox
        Me.chkRptDepArSipSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptDepolarArasiSiparis = New System.Windows.Forms.Button
        Me.txtRptDepolarArasiSiparis = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.chkDepodakiStoktanFazlaSatamasin = New System.Windows.Forms.CheckBox
        Me.chkStokSecimindeSonKategoriSeciliGelsin = New System.Windows.Forms.CheckBox
        Me.chkSeriStokSecimiEtkin = New System.Windows.Forms.CheckBox
        Me.chkKDVDegistirilebilsin = New System.Windows.Forms.CheckBox
        Me.cmdPRNTest2 = New System.Windows.Forms.Button
        Me.optPrnUseIPPrinter = New System.Windows.Forms.RadioButton
        Me.optPrnUseComPort = New System.Windows.Forms.RadioButton
        Me.Label26 = New System.Windows.Forms.Label
        Me.cboBaudRate = New System.Windows.Forms.ComboBox
        Me.cboCOMPORT = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtPrinterIPPort = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtPrinterIP = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.cmdConnTest = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDBPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDBUserName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDatabase = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkGruplaAmbarFisi = New System.Windows.Forms.CheckBox
        Me.chkGruplaSiparis = New System.Windows.Forms.CheckBox
        Me.chkGruplaFatura = New System.Windows.Forms.CheckBox
        Me.chkGruplaIrsaliye = New System.Windows.Forms.CheckBox
        Me.chkGruplaTumu = New System.Windows.Forms.CheckBox
        Me.chkOnlineRootTakibi = New System.Windows.Forms.CheckBox
        Me.chkSipSevkOnlineSec = New System.Windows.Forms.CheckBox
        Me.chkOnlineKasaHareket = New System.Windows.Forms.CheckBox
        Me.chkOnlineStokKarti = New System.Windows.Forms.CheckBox
        Me.chkOnlineCariKart = New System.Windows.Forms.CheckBox
        Me.chkRptMasrafSorulsun = New System.Windows.Forms.CheckBox
        Me.chkRptTahsilatSorulsun = New System.Windows.Forms.CheckBox
        Me.chkRptSiparisSorulsun = New System.Windows.Forms.CheckBox
        Me.chkRptAmbarFisiSorulsun = New System.Windows.Forms.CheckBox
        Me.chkRptCariDokumSorulsun = New System.Windows.Forms.CheckBox
        Me.chkRptIrsaliyeSorulsun = New System.Windows.Forms.CheckBox
        Me.chkRptFaturaSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptMasraf = New System.Windows.Forms.Button
        Me.cmdRptTahsilat = New System.Windows.Forms.Button
        Me.cmdRptSiparis = New System.Windows.Forms.Button
        Me.cmdRptAmbarFisi = New System.Windows.Forms.Button
        Me.cmdRptCariDokum = New System.Windows.Forms.Button
        Me.cmdRptIrsaliye = New System.Windows.Forms.Button
        Me.cmdRptFatura = New System.Windows.Forms.Button
        Me.txtRptTahsilat = New System.Windows.Forms.TextBox
        Me.txtRptMasraf = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtRptSiparis = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtRptAmbarFisi = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtRptCariDokum = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtRptIrsaliye = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtRptFatura = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtCalisYili = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.chkFisKaydindanSonraTahsilatSorulsun = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkProformaFiyatCek = New System.Windows.Forms.CheckBox
        Me.chkAlisFisindeFiyat0Gelsin = New System.Windows.Forms.CheckBox
        Me.chkSiparistenFazlaGonderilmesin = New System.Windows.Forms.CheckBox
        Me.chkUrunListedeVarMiKontrol = New System.Windows.Forms.CheckBox
        Me.txtEndDepoNo = New System.Windows.Forms.TextBox
        Me.txtStartDepoNo = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtEndKasaKod = New System.Windows.Forms.TextBox
        Me.txtStartKasaKod = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtCariTemsilciKodu = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtEndCariKod = New System.Windows.Forms.TextBox
        Me.txtStartCariKod = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.cmdYerelVeriTabani = New System.Windows.Forms.Button
        Me.TabPage14 = New System.Windows.Forms.TabPage
        Me.TabControl3 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chkStokDurumuHerZamanOnline = New System.Windows.Forms.CheckBox
        Me.chkOnlineIsEmri = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.vsBar_Parametreler = New System.Windows.Forms.VScrollBar
        Me.panelParametreler = New System.Windows.Forms.Panel
        Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet = New System.Windows.Forms.Button
        Me.Label39 = New System.Windows.Forms.Label
        Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet = New System.Windows.Forms.CheckBox
        Me.btnParam_ProgramAcilisindaPersonelSorulsun = New System.Windows.Forms.Button
        Me.Label110 = New System.Windows.Forms.Label
        Me.chkProgramAcilisindaPersonelSorulsun = New System.Windows.Forms.CheckBox
        Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan = New System.Windows.Forms.Button
        Me.Label109 = New System.Windows.Forms.Label
        Me.chkPersonelEpostaAdresiniSifreOlarakKullan = New System.Windows.Forms.CheckBox
        Me.btnParam_OzelBirimliBarkodKullanilsin = New System.Windows.Forms.Button
        Me.Label108 = New System.Windows.Forms.Label
        Me.chkOzelBirimliBarkodKullanilsin = New System.Windows.Forms.CheckBox
        Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = New System.Windows.Forms.Button
        Me.Label107 = New System.Windows.Forms.Label
        Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = New System.Windows.Forms.CheckBox
        Me.btnParam_YedekliCalismaEtkin = New System.Windows.Forms.Button
        Me.Label106 = New System.Windows.Forms.Label
        Me.chkYedekliCalismaEtkin = New System.Windows.Forms.CheckBox
        Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin = New System.Windows.Forms.Button
        Me.Label104 = New System.Windows.Forms.Label
        Me.chkEtiketBasimindaOtomatikKayitYapilsin = New System.Windows.Forms.CheckBox
        Me.btnParam_FislerSoruSorulmadanYazdirilsin = New System.Windows.Forms.Button
        Me.Label103 = New System.Windows.Forms.Label
        Me.chkFislerSoruSorulmadanYazdirilsin = New System.Windows.Forms.CheckBox
        Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin = New System.Windows.Forms.Button
        Me.Label102 = New System.Windows.Forms.Label
        Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin = New System.Windows.Forms.CheckBox
        Me.btnParam_StokFiyatlariniSatisSartlarindanGetir = New System.Windows.Forms.Button
        Me.Label99 = New System.Windows.Forms.Label
        Me.chkStokFiyatlariniSatisSartlarindanGetir = New System.Windows.Forms.CheckBox
        Me.btnParam_SiparisSecimindeTumSiparislerListelensin = New System.Windows.Forms.Button
        Me.Label98 = New System.Windows.Forms.Label
        Me.chkSiparisSecimindeTumSiparislerListelensin = New System.Windows.Forms.CheckBox
        Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz = New System.Windows.Forms.Button
        Me.Label97 = New System.Windows.Forms.Label
        Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz = New System.Windows.Forms.CheckBox
        Me.btnParam_SiparisDisiUrunlerGruplanmasin = New System.Windows.Forms.Button
        Me.Label95 = New System.Windows.Forms.Label
        Me.chkSiparisDisiUrunlerGruplanmasin = New System.Windows.Forms.CheckBox
        Me.btnParam_StokKodAramadaIcindeGecenlerGelsin = New System.Windows.Forms.Button
        Me.Label94 = New System.Windows.Forms.Label
        Me.chkStokKodAramadaIcindeGecenlerGelsin = New System.Windows.Forms.CheckBox
        Me.btnParam_SeriFisGirisiYapilabilsin = New System.Windows.Forms.Button
        Me.Label88 = New System.Windows.Forms.Label
        Me.chkSeriFisGirisiYapilabilsin = New System.Windows.Forms.CheckBox
        Me.btnParam_HizliAcmaSecimiEtkin = New System.Windows.Forms.Button
        Me.Label93 = New System.Windows.Forms.Label
        Me.chkHizliSiparisAcmaEtkin = New System.Windows.Forms.CheckBox
        Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek = New System.Windows.Forms.Button
        Me.Label92 = New System.Windows.Forms.Label
        Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek = New System.Windows.Forms.CheckBox
        Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin = New System.Windows.Forms.Button
        Me.Label89 = New System.Windows.Forms.Label
        Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin = New System.Windows.Forms.CheckBox
        Me.btnParam_StokSatinalmaSartindaVarsaKabulet = New System.Windows.Forms.Button
        Me.Label86 = New System.Windows.Forms.Label
        Me.chkStokSatinalmaSartindaVarsaKabulet = New System.Windows.Forms.CheckBox
        Me.cmdParam_SablonDegiskenleriniDogrudanDegistir = New System.Windows.Forms.Button
        Me.Label85 = New System.Windows.Forms.Label
        Me.chkSablonDegiskenleriniDogrudanDegistir = New System.Windows.Forms.CheckBox
        Me.cmdParam_SeriStokSecimiEtkinSonUrunden = New System.Windows.Forms.Button
        Me.Label84 = New System.Windows.Forms.Label
        Me.chkSeriStokSecimiEtkinSonUrunden = New System.Windows.Forms.CheckBox
        Me.cmdParam_GonderimdeRenkBedenGrupla = New System.Windows.Forms.Button
        Me.Label83 = New System.Windows.Forms.Label
        Me.chkGonderimdeRenkBedenGrupla = New System.Windows.Forms.CheckBox
        Me.cmdParam_YazdirmadaRenkBedenGrupla = New System.Windows.Forms.Button
        Me.Label82 = New System.Windows.Forms.Label
        Me.chkYazdirmadaRenkBedenGrupla = New System.Windows.Forms.CheckBox
        Me.cmdParam_StokFiyatlariListedenSecilebilsin = New System.Windows.Forms.Button
        Me.Label81 = New System.Windows.Forms.Label
        Me.chkStokFiyatlariListedenSecilebilsin = New System.Windows.Forms.CheckBox
        Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl = New System.Windows.Forms.Button
        Me.Label80 = New System.Windows.Forms.Label
        Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl = New System.Windows.Forms.CheckBox
        Me.cmdParam_EtiketleriMikroTablosunaYaz = New System.Windows.Forms.Button
        Me.Label78 = New System.Windows.Forms.Label
        Me.chkEtiketleriMikroTablosunaYaz = New System.Windows.Forms.CheckBox
        Me.cmdParam_HizliBirimliBarkodGrupla = New System.Windows.Forms.Button
        Me.Label77 = New System.Windows.Forms.Label
        Me.chkHizliBirimliBarkodGrupla = New System.Windows.Forms.CheckBox
        Me.cmdParam_LightMod = New System.Windows.Forms.Button
        Me.Label76 = New System.Windows.Forms.Label
        Me.chkLightMod = New System.Windows.Forms.CheckBox
        Me.cmdParam_PozisyonBayraklariniDikkateAl = New System.Windows.Forms.Button
        Me.Label75 = New System.Windows.Forms.Label
        Me.chkPozisyonBayraklariniDikkateAl = New System.Windows.Forms.CheckBox
        Me.cmdParam_GonderilmemisFisVarsaUyar = New System.Windows.Forms.Button
        Me.Label74 = New System.Windows.Forms.Label
        Me.chkGonderilmemisFisVarsaUyar = New System.Windows.Forms.CheckBox
        Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin = New System.Windows.Forms.Button
        Me.Label73 = New System.Windows.Forms.Label
        Me.chkMiktarSifirIseSatirMiktariDegistirilemesin = New System.Windows.Forms.CheckBox
        Me.cmdParam_KrediLimitiAsilmasin = New System.Windows.Forms.Button
        Me.Label72 = New System.Windows.Forms.Label
        Me.chkKrediLimitiAsilmasin = New System.Windows.Forms.CheckBox
        Me.cmdParam_IsEmirleriIndirilsin = New System.Windows.Forms.Button
        Me.Label67 = New System.Windows.Forms.Label
        Me.chkIsEmirleriIndirilsin = New System.Windows.Forms.CheckBox
        Me.cmdParam_OtoMiktarGelsin = New System.Windows.Forms.Button
        Me.Label64 = New System.Windows.Forms.Label
        Me.chkOtoMiktarGelsin = New System.Windows.Forms.CheckBox
        Me.Label63 = New System.Windows.Forms.Label
        Me.cmdParam_BelgeNo = New System.Windows.Forms.Button
        Me.txtBelgeNo = New System.Windows.Forms.TextBox
        Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn = New System.Windows.Forms.Button
        Me.Label60 = New System.Windows.Forms.Label
        Me.chkStokSecimindeSonAnaGrupSeciliGelsin = New System.Windows.Forms.CheckBox
        Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn = New System.Windows.Forms.Button
        Me.Label59 = New System.Windows.Forms.Label
        Me.chkStokSecimindeSonAltGrupSeciliGelsin = New System.Windows.Forms.CheckBox
        Me.cmdParam_CariAdresSorulsun = New System.Windows.Forms.Button
        Me.Label56 = New System.Windows.Forms.Label
        Me.chkCariAdresSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdParam_RouteTakibiYapilsin = New System.Windows.Forms.Button
        Me.Label55 = New System.Windows.Forms.Label
        Me.chkRouteTakibiYapilsin = New System.Windows.Forms.CheckBox
        Me.cmdParam_FaturaKayitKapaliMiSor = New System.Windows.Forms.Button
        Me.Label52 = New System.Windows.Forms.Label
        Me.chkFaturaKayitKapaliMiSor = New System.Windows.Forms.CheckBox
        Me.cboFisSatirAciklama = New System.Windows.Forms.ComboBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.cmdParam_CariIslemlerdeCariSor = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.chkCariIslemlerdeCariSor = New System.Windows.Forms.CheckBox
        Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin = New System.Windows.Forms.Button
        Me.Label43 = New System.Windows.Forms.Label
        Me.chkSiparisDisiUrunEklemeyeIzinVerilsin = New System.Windows.Forms.CheckBox
        Me.cmdParam_glb_bFisKydndnSonraTahsilatSor = New System.Windows.Forms.Button
        Me.Label48 = New System.Windows.Forms.Label
        Me.cmdParam_glb_ProformaFiyatCek = New System.Windows.Forms.Button
        Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin = New System.Windows.Forms.Button
        Me.Label47 = New System.Windows.Forms.Label
        Me.cmdParam_glb_SipFazlaGonderilmesin = New System.Windows.Forms.Button
        Me.Label46 = New System.Windows.Forms.Label
        Me.cmdParam_glb_bUrunListedeVarMiKontrol = New System.Windows.Forms.Button
        Me.Label45 = New System.Windows.Forms.Label
        Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin = New System.Windows.Forms.Button
        Me.Label44 = New System.Windows.Forms.Label
        Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn = New System.Windows.Forms.Button
        Me.Label42 = New System.Windows.Forms.Label
        Me.cmdParam_glb_bSeriStokSecimiEtkin = New System.Windows.Forms.Button
        Me.Label41 = New System.Windows.Forms.Label
        Me.cmdParam_glb_KDVDegistirilebilsin = New System.Windows.Forms.Button
        Me.Label40 = New System.Windows.Forms.Label
        Me.cmdParam_glb_bAcikFisKTahsilatSorulsun = New System.Windows.Forms.Button
        Me.Label38 = New System.Windows.Forms.Label
        Me.cmdParam_glb_bStkScmEkraniAcilistaGetir = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.cmdParam_glb_SiparisSecimi = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.cmdParam_glb_RootTakibiYapilsin = New System.Windows.Forms.Button
        Me.Label35 = New System.Windows.Forms.Label
        Me.cmdParam_AktifDovizTuru = New System.Windows.Forms.Button
        Me.cmdParam_glb_SonFisiHemenGonder = New System.Windows.Forms.Button
        Me.Label34 = New System.Windows.Forms.Label
        Me.cmdParam_glb_BarkodVarsaDevamGoster = New System.Windows.Forms.Button
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.cmdParam_glb_YeniBarkodTanimla = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdParam_glb_BarAnaBirimeCevir = New System.Windows.Forms.Button
        Me.cmdParam_glb_FiyatBlok = New System.Windows.Forms.Button
        Me.TabPage16 = New System.Windows.Forms.TabPage
        Me.chkGruplaSayim = New System.Windows.Forms.CheckBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbDBServisHicbirzaman = New System.Windows.Forms.RadioButton
        Me.rbDBServisGundeBirYapilsin = New System.Windows.Forms.RadioButton
        Me.rbDBServisAydaBirYapilsin = New System.Windows.Forms.RadioButton
        Me.rbDBServis15GundeBirYapilsin = New System.Windows.Forms.RadioButton
        Me.rbDBServisHaftadaBirYapilsin = New System.Windows.Forms.RadioButton
        Me.rbDBServisHerGuncellemedeYapilsin = New System.Windows.Forms.RadioButton
        Me.Label105 = New System.Windows.Forms.Label
        Me.TabPage15 = New System.Windows.Forms.TabPage
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.vsBar_KodKisit = New System.Windows.Forms.VScrollBar
        Me.panelKodKisit = New System.Windows.Forms.Panel
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi = New System.Windows.Forms.TextBox
        Me.Label100 = New System.Windows.Forms.Label
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi = New System.Windows.Forms.TextBox
        Me.Label101 = New System.Windows.Forms.Label
        Me.btnKlavyeDepoList = New System.Windows.Forms.Button
        Me.txtDepoList = New System.Windows.Forms.TextBox
        Me.Label96 = New System.Windows.Forms.Label
        Me.btnKlavyeAdresTemsilciKodu = New System.Windows.Forms.Button
        Me.btnKlavyeCariTemsilciKodu = New System.Windows.Forms.Button
        Me.btnKlavyeCariKodBitis = New System.Windows.Forms.Button
        Me.btnKlavyeCariKodBaslangic = New System.Windows.Forms.Button
        Me.Label91 = New System.Windows.Forms.Label
        Me.btnParam_UrunBulunamazsaTanimsizUrunOlarakAra = New System.Windows.Forms.Button
        Me.chkUrunBulunamazsaTanimsizUrunOlarakAra = New System.Windows.Forms.CheckBox
        Me.txtTanimsizUrunBarkodu = New System.Windows.Forms.TextBox
        Me.Label90 = New System.Windows.Forms.Label
        Me.cmdParam_StokSektorKodKisit = New System.Windows.Forms.Button
        Me.Label70 = New System.Windows.Forms.Label
        Me.txtStokSektorKodKisit = New System.Windows.Forms.TextBox
        Me.cmdParam_IndirilecekCariHareketSayisi = New System.Windows.Forms.Button
        Me.Label61 = New System.Windows.Forms.Label
        Me.txtIndirilecekCariHareketSayisi = New System.Windows.Forms.TextBox
        Me.txtCariSevkiyatTemsilciKodu = New System.Windows.Forms.TextBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.txtFiyatSorguFiyatNo = New System.Windows.Forms.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.txtMaxSatirGiris = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.cmdParam_StokAnaGrupKisit = New System.Windows.Forms.Button
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtStokAnaGrupKisit = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.cmdKisit_Hayir = New System.Windows.Forms.Button
        Me.cmdKisit_Evet = New System.Windows.Forms.Button
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtAyarlarGirisParolasi = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.TabPage13 = New System.Windows.Forms.TabPage
        Me.TabControl4 = New System.Windows.Forms.TabControl
        Me.TabPage17 = New System.Windows.Forms.TabPage
        Me.chkPrintPrewiev = New System.Windows.Forms.CheckBox
        Me.optPrnUseFile = New System.Windows.Forms.RadioButton
        Me.panelYaziciSeri = New System.Windows.Forms.Panel
        Me.panelYaziciIP = New System.Windows.Forms.Panel
        Me.txtPrinterIPPort2 = New System.Windows.Forms.TextBox
        Me.txtPrinterIP2 = New System.Windows.Forms.TextBox
        Me.panelYazici_Dosya = New System.Windows.Forms.Panel
        Me.TabPage18 = New System.Windows.Forms.TabPage
        Me.vsBar_YaziciSablonlari = New System.Windows.Forms.VScrollBar
        Me.panelYaziciSablonlari = New System.Windows.Forms.Panel
        Me.Label87 = New System.Windows.Forms.Label
        Me.chkRptUretimFisiSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptUretimFisi = New System.Windows.Forms.Button
        Me.txtRptUretimFisi = New System.Windows.Forms.TextBox
        Me.txtPrnEtiket = New System.Windows.Forms.TextBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.txtRptEtiket = New System.Windows.Forms.TextBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.cmdRptEtiket = New System.Windows.Forms.Button
        Me.txtRptGunSonuSatis = New System.Windows.Forms.TextBox
        Me.Label66 = New System.Windows.Forms.Label
        Me.chkRptGunSonuSatisSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptGunSonuSatis = New System.Windows.Forms.Button
        Me.txtRptGunSonu = New System.Windows.Forms.TextBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.chkRptGunSonuSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptGunSonu = New System.Windows.Forms.Button
        Me.txtRptCariDokumTahsilat = New System.Windows.Forms.TextBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.chkRptCariDokumTahsilatSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptCariDokumTahsilat = New System.Windows.Forms.Button
        Me.txtRptStokDokum = New System.Windows.Forms.TextBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.chkRptStokDokumSorulsun = New System.Windows.Forms.CheckBox
        Me.cmdRptStokDokum = New System.Windows.Forms.Button
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Label79 = New System.Windows.Forms.Label
        Me.txtEtiketTipi = New System.Windows.Forms.TextBox
        Me.txtNumber2WordParaBirimiAlt = New System.Windows.Forms.TextBox
        Me.Label71 = New System.Windows.Forms.Label
        Me.txtNumber2WordParaBirimiAna = New System.Windows.Forms.TextBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.txtEtiketPrinterKod = New System.Windows.Forms.TextBox
        Me.TabControl2.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.panelParametreler.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.panelKodKisit.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.panelYaziciSeri.SuspendLayout()
        Me.panelYaziciIP.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.panelYaziciSablonlari.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(6, 226)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 1
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(171, 226)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(56, 23)
        Me.cmdVazgec.TabIndex = 3
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(103, 226)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(64, 23)
        Me.cmdKaydet.TabIndex = 2
        Me.cmdKaydet.Text = "Kaydet"
        '
        'chkAcikFisKaydederkenTahsilatSorulsun
        '
        Me.chkAcikFisKaydederkenTahsilatSorulsun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkAcikFisKaydederkenTahsilatSorulsun.Location = New System.Drawing.Point(2, 258)
        Me.chkAcikFisKaydederkenTahsilatSorulsun.Name = "chkAcikFisKaydederkenTahsilatSorulsun"
        Me.chkAcikFisKaydederkenTahsilatSorulsun.Size = New System.Drawing.Size(17, 20)
        Me.chkAcikFisKaydederkenTahsilatSorulsun.TabIndex = 65
        '
        'chkStokSecimEkraniAcilistaGetir
        '
        Me.chkStokSecimEkraniAcilistaGetir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokSecimEkraniAcilistaGetir.Location = New System.Drawing.Point(2, 226)
        Me.chkStokSecimEkraniAcilistaGetir.Name = "chkStokSecimEkraniAcilistaGetir"
        Me.chkStokSecimEkraniAcilistaGetir.Size = New System.Drawing.Size(17, 20)
        Me.chkStokSecimEkraniAcilistaGetir.TabIndex = 66
        '
        'chkRootTakibi
        '
        Me.chkRootTakibi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkRootTakibi.Location = New System.Drawing.Point(2, 159)
        Me.chkRootTakibi.Name = "chkRootTakibi"
        Me.chkRootTakibi.Size = New System.Drawing.Size(17, 20)
        Me.chkRootTakibi.TabIndex = 67
        Me.chkRootTakibi.Visible = False
        '
        'cboDovizTuru
        '
        Me.cboDovizTuru.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboDovizTuru.Items.Add("Alış")
        Me.cboDovizTuru.Items.Add("Satış")
        Me.cboDovizTuru.Items.Add("Ef.Alış")
        Me.cboDovizTuru.Items.Add("Ef.Satış")
        Me.cboDovizTuru.Location = New System.Drawing.Point(69, 132)
        Me.cboDovizTuru.Name = "cboDovizTuru"
        Me.cboDovizTuru.Size = New System.Drawing.Size(95, 19)
        Me.cboDovizTuru.TabIndex = 68
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(3, 128)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 28)
        Me.Label18.Text = "Çalışma Döviz türü"
        '
        'chkSonFisiHemenGonder
        '
        Me.chkSonFisiHemenGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSonFisiHemenGonder.Location = New System.Drawing.Point(2, 104)
        Me.chkSonFisiHemenGonder.Name = "chkSonFisiHemenGonder"
        Me.chkSonFisiHemenGonder.Size = New System.Drawing.Size(17, 20)
        Me.chkSonFisiHemenGonder.TabIndex = 70
        '
        'chkSiparisSecimi
        '
        Me.chkSiparisSecimi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisSecimi.Location = New System.Drawing.Point(2, 187)
        Me.chkSiparisSecimi.Name = "chkSiparisSecimi"
        Me.chkSiparisSecimi.Size = New System.Drawing.Size(17, 20)
        Me.chkSiparisSecimi.TabIndex = 71
        '
        'chkBarkodVarsaDevamGoster
        '
        Me.chkBarkodVarsaDevamGoster.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBarkodVarsaDevamGoster.Location = New System.Drawing.Point(2, 79)
        Me.chkBarkodVarsaDevamGoster.Name = "chkBarkodVarsaDevamGoster"
        Me.chkBarkodVarsaDevamGoster.Size = New System.Drawing.Size(17, 20)
        Me.chkBarkodVarsaDevamGoster.TabIndex = 72
        '
        'chkYeniBarkodTanimla
        '
        Me.chkYeniBarkodTanimla.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkYeniBarkodTanimla.Location = New System.Drawing.Point(2, 49)
        Me.chkYeniBarkodTanimla.Name = "chkYeniBarkodTanimla"
        Me.chkYeniBarkodTanimla.Size = New System.Drawing.Size(17, 20)
        Me.chkYeniBarkodTanimla.TabIndex = 73
        '
        'chkBarAnaBirimeCevir
        '
        Me.chkBarAnaBirimeCevir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBarAnaBirimeCevir.Location = New System.Drawing.Point(2, 24)
        Me.chkBarAnaBirimeCevir.Name = "chkBarAnaBirimeCevir"
        Me.chkBarAnaBirimeCevir.Size = New System.Drawing.Size(17, 20)
        Me.chkBarAnaBirimeCevir.TabIndex = 74
        '
        'chkFiyatBlok
        '
        Me.chkFiyatBlok.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFiyatBlok.Location = New System.Drawing.Point(2, 2)
        Me.chkFiyatBlok.Name = "chkFiyatBlok"
        Me.chkFiyatBlok.Size = New System.Drawing.Size(17, 20)
        Me.chkFiyatBlok.TabIndex = 75
        '
        'chkRptDepArSipSorulsun
        '
        Me.chkRptDepArSipSorulsun.Location = New System.Drawing.Point(170, 157)
        Me.chkRptDepArSipSorulsun.Name = "chkRptDepArSipSorulsun"
        Me.chkRptDepArSipSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptDepArSipSorulsun.TabIndex = 36
        '
        'cmdRptDepolarArasiSiparis
        '
        Me.cmdRptDepolarArasiSiparis.Location = New System.Drawing.Point(146, 157)
        Me.cmdRptDepolarArasiSiparis.Name = "cmdRptDepolarArasiSiparis"
        Me.cmdRptDepolarArasiSiparis.Size = New System.Drawing.Size(20, 20)
        Me.cmdRptDepolarArasiSiparis.TabIndex = 37
        Me.cmdRptDepolarArasiSiparis.Text = "..."
        '
        'txtRptDepolarArasiSiparis
        '
        Me.txtRptDepolarArasiSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptDepolarArasiSiparis.Location = New System.Drawing.Point(76, 157)
        Me.txtRptDepolarArasiSiparis.Name = "txtRptDepolarArasiSiparis"
        Me.txtRptDepolarArasiSiparis.ReadOnly = True
        Me.txtRptDepolarArasiSiparis.Size = New System.Drawing.Size(65, 19)
        Me.txtRptDepolarArasiSiparis.TabIndex = 38
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(2, 157)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(71, 25)
        Me.Label30.Text = "Dep. Arası Sipariş Fişi"
        '
        'chkDepodakiStoktanFazlaSatamasin
        '
        Me.chkDepodakiStoktanFazlaSatamasin.Location = New System.Drawing.Point(2, 452)
        Me.chkDepodakiStoktanFazlaSatamasin.Name = "chkDepodakiStoktanFazlaSatamasin"
        Me.chkDepodakiStoktanFazlaSatamasin.Size = New System.Drawing.Size(17, 20)
        Me.chkDepodakiStoktanFazlaSatamasin.TabIndex = 76
        '
        'chkStokSecimindeSonKategoriSeciliGelsin
        '
        Me.chkStokSecimindeSonKategoriSeciliGelsin.Location = New System.Drawing.Point(2, 418)
        Me.chkStokSecimindeSonKategoriSeciliGelsin.Name = "chkStokSecimindeSonKategoriSeciliGelsin"
        Me.chkStokSecimindeSonKategoriSeciliGelsin.Size = New System.Drawing.Size(17, 20)
        Me.chkStokSecimindeSonKategoriSeciliGelsin.TabIndex = 77
        '
        'chkSeriStokSecimiEtkin
        '
        Me.chkSeriStokSecimiEtkin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSeriStokSecimiEtkin.Location = New System.Drawing.Point(2, 328)
        Me.chkSeriStokSecimiEtkin.Name = "chkSeriStokSecimiEtkin"
        Me.chkSeriStokSecimiEtkin.Size = New System.Drawing.Size(17, 20)
        Me.chkSeriStokSecimiEtkin.TabIndex = 78
        '
        'chkKDVDegistirilebilsin
        '
        Me.chkKDVDegistirilebilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKDVDegistirilebilsin.Location = New System.Drawing.Point(2, 304)
        Me.chkKDVDegistirilebilsin.Name = "chkKDVDegistirilebilsin"
        Me.chkKDVDegistirilebilsin.Size = New System.Drawing.Size(17, 20)
        Me.chkKDVDegistirilebilsin.TabIndex = 79
        '
        'cmdPRNTest2
        '
        Me.cmdPRNTest2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPRNTest2.Location = New System.Drawing.Point(102, 140)
        Me.cmdPRNTest2.Name = "cmdPRNTest2"
        Me.cmdPRNTest2.Size = New System.Drawing.Size(104, 20)
        Me.cmdPRNTest2.TabIndex = 4
        Me.cmdPRNTest2.Text = "PRINTER TEST"
        '
        'optPrnUseIPPrinter
        '
        Me.optPrnUseIPPrinter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optPrnUseIPPrinter.Location = New System.Drawing.Point(6, 26)
        Me.optPrnUseIPPrinter.Name = "optPrnUseIPPrinter"
        Me.optPrnUseIPPrinter.Size = New System.Drawing.Size(120, 20)
        Me.optPrnUseIPPrinter.TabIndex = 2
        Me.optPrnUseIPPrinter.Text = "IP Printer"
        '
        'optPrnUseComPort
        '
        Me.optPrnUseComPort.Checked = True
        Me.optPrnUseComPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optPrnUseComPort.Location = New System.Drawing.Point(6, 4)
        Me.optPrnUseComPort.Name = "optPrnUseComPort"
        Me.optPrnUseComPort.Size = New System.Drawing.Size(120, 20)
        Me.optPrnUseComPort.TabIndex = 3
        Me.optPrnUseComPort.Text = "Seri/Bluetooth"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(126, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 16)
        Me.Label26.Text = "Baud Rate"
        '
        'cboBaudRate
        '
        Me.cboBaudRate.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBaudRate.Items.Add("9600")
        Me.cboBaudRate.Items.Add("19200")
        Me.cboBaudRate.Location = New System.Drawing.Point(126, 22)
        Me.cboBaudRate.Name = "cboBaudRate"
        Me.cboBaudRate.Size = New System.Drawing.Size(77, 19)
        Me.cboBaudRate.TabIndex = 1
        '
        'cboCOMPORT
        '
        Me.cboCOMPORT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCOMPORT.Items.Add("COM0")
        Me.cboCOMPORT.Items.Add("COM1")
        Me.cboCOMPORT.Items.Add("COM2")
        Me.cboCOMPORT.Items.Add("COM3")
        Me.cboCOMPORT.Items.Add("COM4")
        Me.cboCOMPORT.Items.Add("COM5")
        Me.cboCOMPORT.Items.Add("COM6")
        Me.cboCOMPORT.Items.Add("COM7")
        Me.cboCOMPORT.Items.Add("COM8")
        Me.cboCOMPORT.Items.Add("COM9")
        Me.cboCOMPORT.Items.Add("COM10")
        Me.cboCOMPORT.Items.Add("COM11")
        Me.cboCOMPORT.Items.Add("COM12")
        Me.cboCOMPORT.Location = New System.Drawing.Point(4, 22)
        Me.cboCOMPORT.Name = "cboCOMPORT"
        Me.cboCOMPORT.Size = New System.Drawing.Size(116, 19)
        Me.cboCOMPORT.TabIndex = 2
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(4, 6)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 16)
        Me.Label27.Text = "Yazıcı Portu"
        '
        'txtPrinterIPPort
        '
        Me.txtPrinterIPPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPrinterIPPort.Location = New System.Drawing.Point(120, 16)
        Me.txtPrinterIPPort.Name = "txtPrinterIPPort"
        Me.txtPrinterIPPort.Size = New System.Drawing.Size(56, 19)
        Me.txtPrinterIPPort.TabIndex = 0
        Me.txtPrinterIPPort.Text = "9100"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(120, 1)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 16)
        Me.Label28.Text = "IP Prn Port"
        '
        'txtPrinterIP
        '
        Me.txtPrinterIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPrinterIP.Location = New System.Drawing.Point(2, 16)
        Me.txtPrinterIP.Name = "txtPrinterIP"
        Me.txtPrinterIP.Size = New System.Drawing.Size(112, 19)
        Me.txtPrinterIP.TabIndex = 2
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(4, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(64, 16)
        Me.Label29.Text = "IP Printer"
        '
        'cmdConnTest
        '
        Me.cmdConnTest.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdConnTest.Location = New System.Drawing.Point(4, 128)
        Me.cmdConnTest.Name = "cmdConnTest"
        Me.cmdConnTest.Size = New System.Drawing.Size(130, 22)
        Me.cmdConnTest.TabIndex = 1
        Me.cmdConnTest.Text = "Bağlantıyı Test Et"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(162, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 16)
        Me.Label8.Text = "DBPort"
        '
        'txtPort
        '
        Me.txtPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPort.Location = New System.Drawing.Point(164, 62)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(50, 19)
        Me.txtPort.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(114, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.Text = "DB Password"
        '
        'txtDBPassword
        '
        Me.txtDBPassword.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDBPassword.Location = New System.Drawing.Point(116, 102)
        Me.txtDBPassword.Name = "txtDBPassword"
        Me.txtDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDBPassword.Size = New System.Drawing.Size(96, 19)
        Me.txtDBPassword.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(2, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.Text = "DBUser"
        '
        'txtDBUserName
        '
        Me.txtDBUserName.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDBUserName.Location = New System.Drawing.Point(4, 102)
        Me.txtDBUserName.Name = "txtDBUserName"
        Me.txtDBUserName.Size = New System.Drawing.Size(96, 19)
        Me.txtDBUserName.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(2, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.Text = "Database"
        '
        'txtDatabase
        '
        Me.txtDatabase.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDatabase.Location = New System.Drawing.Point(4, 62)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(150, 19)
        Me.txtDatabase.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(2, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.Text = "Server"
        '
        'txtServer
        '
        Me.txtServer.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtServer.Location = New System.Drawing.Point(4, 22)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(208, 19)
        Me.txtServer.TabIndex = 11
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(4, 129)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(198, 32)
        Me.Label16.Text = "* Fiş Girişi yapılırken detayların gruplanması için kullanılır"
        '
        'chkGruplaAmbarFisi
        '
        Me.chkGruplaAmbarFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGruplaAmbarFisi.Location = New System.Drawing.Point(4, 86)
        Me.chkGruplaAmbarFisi.Name = "chkGruplaAmbarFisi"
        Me.chkGruplaAmbarFisi.Size = New System.Drawing.Size(170, 19)
        Me.chkGruplaAmbarFisi.TabIndex = 1
        Me.chkGruplaAmbarFisi.Text = "Ambar Fişlerini Grupla"
        '
        'chkGruplaSiparis
        '
        Me.chkGruplaSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGruplaSiparis.Location = New System.Drawing.Point(4, 65)
        Me.chkGruplaSiparis.Name = "chkGruplaSiparis"
        Me.chkGruplaSiparis.Size = New System.Drawing.Size(170, 19)
        Me.chkGruplaSiparis.TabIndex = 2
        Me.chkGruplaSiparis.Text = "Siparişleri Grupla"
        '
        'chkGruplaFatura
        '
        Me.chkGruplaFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGruplaFatura.Location = New System.Drawing.Point(4, 44)
        Me.chkGruplaFatura.Name = "chkGruplaFatura"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
    End Sub
End Class
