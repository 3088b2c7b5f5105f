''' <summary>
''' Keeps the program's shared state in module-level fields that any code in the assembly can read
''' and write without qualification, because members of a Visual Basic module act as shared members.
''' Fields with initializers take their starting values when the module is first used. The rest
''' start at their type default: 0, Nothing or Date.MinValue. Many fields come in pairs, such as a
''' ...GuncelSeriNo String beside a ...GuncelSira Long that starts at 1, or a glb_Rpt... String
''' beside a ..._LastUpdate Date. The enums at the end give fixed integer codes, and the closing
''' structure bundles a stock quantity with a code, two depot numbers and a type.
''' </summary>
Friend Module modDefinitions
#Region "Degiskenler"

#Region "Sistem Degiskenleri"
    Public GLB_URUN As typUrun
    ''' <summary>
    ''' Each ..._RECno field here is a Long that reads 0 until assigned, and each String field reads
    ''' Nothing rather than an empty string. VB's = operator treats Nothing and "" as equal, but
    ''' calling a member such as Length on Nothing throws, so callers must assign or test these
    ''' before using them.
    ''' </summary>
    Public glb_per_RECno As Long
    Public glb_per_kod As String
    Public glb_per_adi As String
    Public glb_som_RECno As Long
    Public glb_som_kod As String
    Public glb_som_isim As String
    ''' <summary>
    ''' The three depot groups (plain, Hurda and Tamir) share one layout of RECno, no and adi.
    ''' Nothing links the three fields of a group, so switching a group to another depot means
    ''' assigning all three.
    ''' </summary>
    Public glb_dep_RECno As Long
    Public glb_dep_no As Long
    Public glb_dep_adi As String
    Public glb_Hurda_dep_RECno As Long
    Public glb_Hurda_dep_no As Long
    Public glb_Hurda_dep_adi As String
    Public glb_Tamir_dep_RECno As Long
    Public glb_Tamir_dep_no As Long
    Public glb_Tamir_dep_adi As String
    ''' <summary>
    ''' The four kas groups each keep RECno, tip, kod and isim. glb_KrediKarti_kas_tip alone is
    ''' Integer rather than Long, so assigning it a Long above Integer.MaxValue throws
    ''' OverflowException.
    ''' </summary>
    Public glb_Nakit_kas_RECno As Long
    Public glb_Nakit_kas_tip As Long
    Public glb_Nakit_kas_kod As String
    Public glb_Nakit_kas_isim As String
    Public glb_Cek_kas_RECno As Long
    Public glb_Cek_kas_tip As Long
    Public glb_Cek_kas_kod As String
    Public glb_Cek_kas_isim As String
    Public glb_Senet_kas_RECno As Long
    Public glb_Senet_kas_tip As Long
    Public glb_Senet_kas_kod As String
    Public glb_Senet_kas_isim As String
    Public glb_KrediKarti_kas_RECno As Long
    Public glb_KrediKarti_kas_tip As Integer
    Public glb_KrediKarti_kas_kod As String
    Public glb_KrediKarti_kas_isim As String
    ''' <summary>
    ''' Each glb_Rpt... String here has a ..._LastUpdate Date partner. Those Dates start at
    ''' Date.MinValue, so any real timestamp compares later than them until one is stored.
    ''' </summary>
    Public glb_RptFatura As String
    Public glb_RptFatura_LastUpdate As Date
    Public glb_RptIrsaliye As String
    Public glb_RptIrsaliye_LastUpdate As Date
    Public glb_RptAmbarFisi As String
    Public glb_RptAmbarFisi_LastUpdate As Date


    Public glb_RptUretimFisi As String
    Public glb_RptUretimFisi_LastUpdate As Date
    Public glb_RptEtiket As String
    Public glb_RptEtiket_LastUpdate As Date

    ''' <summary>
    ''' glb_PrnEtiket has no ..._LastUpdate partner, unlike the report strings around it.
    ''' </summary>
    Public glb_PrnEtiket As String
    Public glb_RptDepolarArasiSiparisFisi As String
    Public glb_RptDepolarArasiSiparisFisi_LastUpdate As Date
    Public glb_RptSiparis As String
    Public glb_RptSiparis_LastUpdate As Date
    Public glb_RptMasraf As String
    Public glb_RptMasraf_LastUpdate As Date
    Public glb_RptTahsilat As String
    Public glb_RptTahsilat_LastUpdate As Date
    Public glb_RptNakitTahsilat As String
    Public glb_RptNakitTahsilat_LastUpdate As Date
    Public glb_RptCekTahsilat As String
    Public glb_RptCekTahsilat_LastUpdate As Date
    Public glb_RptCariDokum As String
    Public glb_RptCariDokum_LastUpdate As Date
    Public glb_RptStokDokum As String
    Public glb_RptStokDokum_LastUpdate As Date
    ''' <summary>
    ''' The String partners of these four Date fields are declared further down with a ""
    ''' initializer, unlike the earlier report strings, which start as Nothing.
    ''' </summary>
    Public glb_RptCariDokumTahsilat_LastUpdate As Date
    Public glb_RptGunSonu_LastUpdate As Date
    Public glb_RptGunSonuSatis_LastUpdate As Date
    Public glb_RptSatis_LastUpdate As Date
    ''' <summary>
    ''' The ...GuncelSeriNo Strings in this run start as Nothing, while their ...GuncelSira partners
    ''' further down start at 1. Joining a series and its number with &amp; gives just "1" at first,
    ''' because &amp; treats Nothing as an empty string.
    ''' </summary>
    Public glb_FatGuncelSeriNo As String
    Public glb_FatGuncelSeriNoGiris As String
    Public glb_FatAlisGuncelSeriNo As String
    Public glb_AmbarFisiGuncelSeriNo As String
    Public glb_AmbarFisiSipGuncelSeriNo As String
    Public glb_SarfCikisFisiGuncelSeriNo As String
    Public glb_FatKalemSayisi As Long
    Public glb_MasrafGuncelSeriNo As String
    Public glb_HizmetGuncelSeriNo As String
    Public glb_IrsaliyeGuncelSeriNo As String
    Public glb_IrsaliyeGuncelSeriNoGiris As String

    Public glb_IrsKalemSayisi As Long
    Public glb_SiparisGuncelSeriNo As String
    Public glb_SiparisGuncelSeriNoGiris As String
    Public glb_ProformaGuncelSeriNo As String
    Public glb_ProformaGuncelSeriNoGiris As String
    Public glb_SiparisIhracatGuncelSeriNo As String
    Public glb_KonsinyeGuncelSeriNo As String
    Public glb_SipKalemSayisi As Long
    ''' <summary>
    ''' These Online flags are Integer, while glb_bOnline below is Boolean. An If test on an Integer
    ''' is True for any nonzero value, so 2 or -1 passes exactly as 1 does.
    ''' </summary>
    Public glb_OnlineCariKart As Integer
    Public glb_OnlineStokKartlari As Integer
    Public glb_OnlineKasaHareket As Integer

    ''' <summary>
    ''' Both progress counters start at 0. Dividing them with / while both are 0 gives NaN, and
    ''' dividing with \ throws DivideByZeroException, so a ratio must check that the maximum is
    ''' nonzero first.
    ''' </summary>
    Public glb_ProsesMaxRecord As Integer
    Public glb_ProsesActiveRecord As Integer
    Public glb_User_no As Long
    Public glb_User_name As String
    ''' <summary>
    ''' The nine EvrakTuruShotrcut fields are separate variables, not an array, so code that walks
    ''' them must name each one. The spelling Shotrcut is part of the name and must be matched
    ''' exactly.
    ''' </summary>
    Public EvrakTuruShotrcut1 As typEvrakTuru
    Public EvrakTuruShotrcut2 As typEvrakTuru
    Public EvrakTuruShotrcut3 As typEvrakTuru
    Public EvrakTuruShotrcut4 As typEvrakTuru
    Public EvrakTuruShotrcut5 As typEvrakTuru
    Public EvrakTuruShotrcut6 As typEvrakTuru
    Public EvrakTuruShotrcut7 As typEvrakTuru
    Public EvrakTuruShotrcut8 As typEvrakTuru
    Public EvrakTuruShotrcut9 As typEvrakTuru
    Public glb_TumAmbarBakiyeleriIndir As Integer
    Public glb_bDepodakiStoktanFazlaSatamasin As Integer

    Public glb_bAcikFisKTahsilatSorulsun As Integer
    ''' <summary>
    ''' glb_PrinterBaudRate has no initializer and starts at 0, while glb_BaudRate further down
    ''' starts at 19200. The IP and port pairs start as Nothing and 0.
    ''' </summary>
    Public glb_PrinterBaudRate As Integer
    Public glb_PrinterIP As String
    Public glb_PrinterIPPortNo As Integer
    Public glb_PrinterIP2 As String
    Public glb_PrinterIPPortNo2 As Integer

    Public glb_bUrunListedeVarMiKontrol As Integer
    Public glb_SipFazlaGonderilmesin As Integer
    Public glb_bAlisFisindeFiyat0Gelsin As Integer
    Public glb_bFisKydndnSonraTahsilatSor As Integer
    Public glb_bSpDisiUrunEklemeyeIzinVer As Integer
    Public glb_AmbarFisiSatGuncelSeriNo As String
    Public glb_AmbarFisiStokVirmanGuncelSeriNo As String
    Public OndalikAyrac As String
    Public glb_bOnline As Boolean
    ''' <summary>
    ''' Starts at 0, which is the value of DovizCinsi.YTL, so an unassigned field already matches
    ''' that member.
    ''' </summary>
    Public glb_AlternatifDovizNo As Integer
    Public glb_EtiketGuncelSeriNo As String

#End Region


#Region "Kisitlar"
    ''' <summary>
    ''' These kisit_Diger fields are Strings that start as Nothing, unlike the Byte kisit_ fields
    ''' further down, which start at 1.
    ''' </summary>
    Public kisit_DigerStokBakiye As String
    Public kisit_DigerIskontoKullan As String
    Public kisit_DigerFisSorMerDegistir As String
    Public kisit_DigerFisProKodDegistir As String
    Public kisit_DigerFiyatDegistir As String
    Public kisit_DigerFisKDVDegistir As String
    Public kisit_DigerFisFiyatTutar As String
    Public kisit_DigerMasrafKullan As String

#End Region

#Region "FarSsales Tanimlar"
    ''' <summary>
    ''' As a Const, ".XML" is compiled into every expression that uses it. It is upper case, so a
    ''' case-sensitive or ordinal comparison with a lower-case ".xml" fails, while String.Compare
    ''' with ignoreCase set succeeds.
    ''' </summary>
    Public Const sExtensionXml As String = ".XML"
    Public sProgramFullPath As String
#End Region

    ''' <summary>
    ''' 0 : Başlıkların yazılacağı toplam değer
    ''' 1 : Sonrakı sayfalara devredilen toplam değer
    ''' (Detayda kullanılır.)
    ''' </summary>
    ''' <remarks></remarks>
    Public mPrintPageSubTotal() As Double

    Public glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin As Integer

    Public glb_bUrunBulunamazsaTanimsizUrunOlarakAra As Integer
    Public glb_sTanimsizUrunBarkodu As String
    Public glb_sDepoList As String
    Public glb_sDBServisIslemiYapilmaSikligi As String


    Public glb_sArizaSebebi As String

    ''' <summary>
    ''' The limit of 5 is a Const and is inlined at compile time, so changing it takes effect only
    ''' after the referencing code is rebuilt.
    ''' </summary>
    Public Const DEMO_ULUN_ICIN_MAXIMUM_KALEM_SAYISI As Integer = 5

    Public glb_RptCariDokumTahsilat As String = ""
    Public glb_RptGunSonu As String = ""
    Public glb_RptGunSonuSatis As String = ""
    Public glb_RptSatis As String = ""
    Public glb_Versiyon As String = ""
    ''' <summary>
    ''' Every ...GuncelSira counter from here on starts at 1, so the first value read is 1, not 0.
    ''' Being Long, they can grow past Integer.MaxValue.
    ''' </summary>
    Public glb_FatGuncelSira As Long = 1
    Public glb_FatGuncelSiraGiris As Long = 1
    Public glb_FatAlisGuncelSira As Long = 1
    Public glb_AmbarFisiGuncelSira As Long = 1
    Public glb_AmbarFisiSipGuncelSira As Long = 1
    Public glb_SarfCikisFisiGuncelSira As Long = 1
    Public glb_MasrafGuncelSira As Long = 1
    Public glb_HizmetGuncelSiraNo As Long = 1
    Public glb_IrsaliyeGuncelSira As Long = 1
    Public glb_IrsaliyeGuncelSiraGiris As Long = 1
    Public glb_SiparisGuncelSira As Long = 1
    Public glb_SiparisGuncelSiraGiris As Long = 1
    Public glb_ProformaGuncelSira As Long = 1
    Public glb_ProformaGuncelSiraGiris As Long = 1
    Public glb_SiparisIhracatGuncelSira As Long = 1
    Public glb_KonsinyeGuncelSira As Long = 1
    ''' <summary>
    ''' These two series Strings start as "" rather than Nothing, unlike the ...GuncelSeriNo fields
    ''' declared earlier.
    ''' </summary>
    Public glb_UrunGirisGuncelSeriNo As String = ""
    Public glb_UrunGirisGuncelSira As Long = 1
    Public glb_UretimeCikisGuncelSeriNo As String = ""
    Public glb_UretimeCikisGuncelSira As Long = 1
    Public glb_OnlineDepolar As Integer = 0
    Public glb_OnlinePersonel As Integer = 0
    Public glb_OnlineTemsilTuru As Integer = 0
    Public glb_OnlineRootTakibi As Integer = 0
    Public glb_OnlineIsEmri As Integer = 0
    Public glb_FiyatBlok As Integer = 0
    ''' <summary>
    ''' Nothing in this module resets this flag, so once it is set to True it stays True until some
    ''' code assigns False again.
    ''' </summary>
    Public glb_ProsesCanceled As Boolean = False
    ''' <summary>
    ''' Despite its b prefix, this is an Integer starting at 0, not a Boolean.
    ''' </summary>
    Public bInputPanelAlpha As Integer = 0
    ''' <summary>
    ''' Each portfolio string starts as a two-letter prefix, a hyphen and a six-digit zero-padded
    ''' number.
    ''' </summary>
    Public glb_CekPortfoyNo As String = "MC-000001"
    Public glb_SenetPortfoyNo As String = "MS-000001"
    Public glb_KrediKartiPortfoyNo As String = "MK-000001"
    Public glb_TahsilatMakbuzuSeri As String = ""
    Public glb_TahsilatMakbuzuSira As Long = 1
    Public glb_GruplaTumu As Integer = 0
    Public glb_GruplaIrsaliye As Integer = 0
    Public glb_GruplaFatura As Integer = 0
    Public glb_GruplaSiparis As Integer = 0
    Public glb_GruplaAmbarFisi As Integer = 0
    Public glb_GruplaDepolarArasiSiparis As Integer = 0
    Public glb_GruplaSayim As Integer = 0
    Public glb_BarAnaBirimeCevir As Integer = 0
    Public glb_YeniBarkodTanimla As Integer = 0
    Public glb_BarkodVarsaDevam As Integer = 0
    Public glb_KapaliFaturaKasaSecimi As Integer = 0
    Public glb_TahsilatMakbuzuKasaSecimi As Integer = 0
    Public glb_SiparisSecimiValue As Integer = 0

    Public glb_SiparisSecimi As Integer = 0
    Public glb_SonFisiHemenGonder As Integer = 0
    Public glb_PrnUse As String = "COM"
    ''' <summary>
    ''' Starts at 1, while most other flag fields here start at 0.
    ''' </summary>
    Public glb_bPrintPreview As Integer = 1
    Public glb_AmbarFisiSatGuncelSira As Long = 1
    Public glb_AmbarFisiStokVirmanGuncelSira As Long = 1
    Public glb_StokAnaGrupKisit As String = ""
    Public glb_CariSevkiyatTemsilciKodu As String = ""
    Public glb_nIndCariHareketSayisi As Long = 10
    Public glb_sBelgeNo As String = "PPC"
    Public glb_bOtoMiktarGelsin As Integer = 0
    Public glb_nMaxStokSayi As Integer = 500
    Public glb_nMaxCariKartSayi As Integer = 500
    Public glb_bIsEmirleriIndirilsin As Integer = 0
    Public glb_sStokSektorKodKisit As String = ""
    Public glb_sNumber2WordParaBirimiAna As String = "TL"
    Public glb_sNumber2WordParaBirimiAlt As String = "KR"
    Public glb_BaudRate As Integer = 19200
    Public glb_ShowFisDetay As Integer = 20
    Public glb_DemoBitis As Integer = 0
    ''' <summary>
    ''' The ArrayList is created at module initialization, so it is not Nothing on first use. It
    ''' stores items as Object, so each element read back must be cast, and every caller shares the
    ''' same list.
    ''' </summary>
    Public glb_VergiList As New ArrayList
    Public bHizliSiparis As Boolean = False
    ''' <summary>
    ''' -1 lies outside DovizCinsi's range of 0 to 18, so until it is assigned this value matches no
    ''' currency member.
    ''' </summary>
    Public AktifDovizTuru As Long = -1
    Public glb_RootTakibiYapilsin As Integer = 0
    Public glb_PersonelSecimiZorunlu As Integer = 0
    Public glb_SipSevkOnlineSec As Long = 1

    Public glb_NelerYeni As String = "01.00.20"
    Public glb_KDVDegistirilebilsin As Long = 0
    Public glb_CariTemsilciKodu As String = ""
    Public glb_StartKasaKod As String = ""
    Public glb_EndKasaKod As String = ""
    Public glb_StartDepoNo As Integer = 0
    Public glb_EndDepoNo As Integer = 0
    Public glb_bStkScmEkraniAcilistaGetir As Integer = 0
    Public glb_bSeriStokSecimiEtkin As Integer = 0
    Public glb_bStkScmndeSonKtgriScliGlsn As Integer = 0
    Public glb_bStkScmndeSonAnaGpScliGlsn As Integer = 0
    Public glb_bStkScmndeSonAltGpScliGlsn As Integer = 0
    Public glb_bRptFaturaSorulsun As Integer = 0
    Public glb_bRptIrsaliyeSorulsun As Integer = 0
    Public glb_bRptAmbarFisiSorulsun As Integer = 0
    Public glb_bRptUretimFisiSorulsun As Integer = 0
    Public glb_bRptCariDokumSorulsun As Integer = 0
    Public glb_bRptSiparisSorulsun As Integer = 0
    Public glb_bRptMasrafSorulsun As Integer = 0
    Public glb_bRptTahsilatSorulsun As Integer = 0
    Public glb_bRptDepArSipSorulsun As Integer = 0
    Public glb_bRptStokDokumSorulsun As Integer = 0
    Public glb_bRptCariDokumTahsilatSor As Integer = 0
    Public glb_bRptGunSonuDokumSorulsun As Integer = 0
    Public glb_bRptGunSonuSatisDokumSor As Integer = 0
    Public glb_bVergiSifirlaSorulsun As Integer = 0
    Public glb_TimerZamanlariniGoster As Integer = 0
    Public glb_AcceptLicense As Long = 0
    Public glb_ProformaFiyatCek As Integer = 0
    Public glb_CalismaYili As Integer = 2012
    Public glb_CariIslemlerdeCariSor As Integer = 1
    Public glb_MaxSatirGiris As Integer = 250
    Public glb_FisSatirAciklama As String = "BARKOD"
    Public glb_FiyatSorguFiyatNo As String = ""
    Public glb_FaturaKayitKapaliMiSor As Integer = 0
    Public glb_YanHesapKullanilsin As Integer = 0
    Public glb_YanEvrakSeri As String = ""
    Public glb_YanEvrakSira As Long = 1
    Public glb_EtiketPrinterKod As String = ""
    Public glb_RouteTakibiYapilsin As Integer = 0
    Public glb_CariAdresSorulsun As Integer = 0
    Public glb_UseDefaultCariAdres As Integer = 0
    Public glb_DefaultCariAdresRECno As Integer = 0
    Public glb_DefaultCariAdresNo As Integer = 0
    Public glb_EtiketGuncelSiraNo As Long = 1
    Public glb_bTahsilatEvrakSeriSiraGuncelle As Integer = 0
    Public Glb_TcpTimeout As Integer = 2000
    Public Glb_TcpSendDataTimeOut As Integer = 2000
    Public glb_bKrediLimitiAsilmasin As Integer = 0
    Public glb_bMiktarSifirIseSatirMiktariDegistirilemesin As Integer = 0
    Public glb_bGonderilmemisFisVarsaUyar As Integer = 0
    Public glb_bPozisyonBayraklariniDikkateAl As Integer = 0
    Public glb_bLightMod As Integer = 0
    Public hxd_glb_bHizliBirimliBarkodGrupla As Integer = 0
    Public glb_bEtiketleriMiktoTablosunaKaydet As Integer = 0
    Public glb_nEtiketTipi As Integer = 1
    Public glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl As Integer = 0
    Public glb_bStokFiyatlariListedenSecilebilsin As Integer = 0
    Public glb_bYazdirmadaRenkBedenGrupla As Integer = 0
    Public glb_bGonderimdeRenkBedenGrupla As Integer = 0
    Public glb_BarkodVarsaDevamGoster As Integer = 0
    Public glb_bSeriStokSecimiEtkinSonUrunden As Integer = 0
    Public glb_bSablonDegiskenleriniDogrudanDegistir As Integer = 0
    Public glb_bStokSatinalmaSartindaVarsaKabulet As Integer = 0
    Public glb_OnlineUrunReceteleri As Integer = 0
    Public glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek As Integer = 0
    Public glb_bHizliSiparisAcmaEtkin As Integer = 0
    Public glb_bSeriFisGirisiYapilabilsin As Integer = 0
    Public glb_bStokKodAramadaIcindeGecenlerGelsin As Integer = 0
    Public glb_bStokDurumuHerZamanOnline As Integer = 0
    Public glb_bSiparisDisiUrunlerGruplanmasin As Integer = 0
    Public glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz As Integer = 0
    Public glb_bSiparisSecimindeTumSiparislerListelensin As Integer = 0
    Public glb_bStokFiyatlariniSatisSartlarindanGetir As Integer = 0
    Public glb_sBarkodYazdirmaFiyat1OncelikSirasi As String = ""
    Public glb_sBarkodYazdirmaFiyat2OncelikSirasi As String = ""
    Public glb_bDownloadSysObjects As Integer = 0
    Public glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin As Integer = 0
    Public kisit_StokFisYazdirma As Integer = 0
    Public glb_bFisiSormadanYazdir As Integer = 0
    Public glb_bFislerSoruSorulmadanYazdirilsin As Integer = 0
    Public glb_bEtiketBasimindaOtomatikKayitYapilsin As Integer = 0
    ''' <summary>
    ''' These Byte restriction fields start at 1, whereas the Integer kisit_StokFisYazdirma above
    ''' starts at 0. A Byte holds only 0 to 255, so under VB's default overflow checking a negative
    ''' or larger value throws OverflowException.
    ''' </summary>
    Public kisit_StokFisYeni As Byte = 1
    Public kisit_StokFisDuzeltme As Byte = 1
    Public kisit_StokFisSilme As Byte = 1
    Public kisit_StokFisGiris As Byte = 1
    Public kisit_YerelAyarlarGiris As Byte = 1
    Public kisit_FaturaGiris As Byte = 1
    Public kisit_IrsaliyeGiris As Byte = 1
    Public kisit_SiparisGiris As Byte = 1
    Public kisit_TahsilatGiris As Byte = 1

    Public kisit_CariYeni As Byte = 1
    Public kisit_CariDuzeltme As Byte = 1
    Public kisit_CariDokum As Byte = 1
    Public kisit_CariBakiye As Byte = 1
    Public kisit_CariSipBakiye As Byte = 1
    Public kisit_CariRisk1 As Byte = 1
    Public kisit_CariRisk2 As Byte = 1
    Public kisit_CariDetay As Byte = 1

    ''' <summary>
    ''' The starting value lies far before any current date, so a comparison with Now treats it as
    ''' long past until it is assigned. DateSerial runs only once, at module initialization.
    ''' </summary>
    Public glb_dtLastProseedDBServisDate As Date = DateSerial(1900, 1, 1)
    Public glb_bYedekliCalismaEtkin As Integer = 0
    Public glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin As Integer = 0
    Public glb_bOzelBirimliBarkodKullanilsin As Integer = 0
    Public glb_bPersonelEpostaAdresiniSifreOlarakKullan As Integer = 0
    Public glb_bProgramAcilisindaPersonelSorulsun As Integer = 0
    ''' <summary>
    ''' This flag is a Byte, while the depot number beside it is Integer and glb_dep_no is Long.
    ''' Copying between them narrows the value and can overflow.
    ''' </summary>
    Public glb_bStokSorgudaSeciliDepoStogunuGoster As Byte = 0

    Public glb_nStokSorgudaSeciliDepo As Integer = 0
    Public glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet As Byte = 0

#End Region

    ''' <summary>
    ''' Values run from 0 to 4, one below the digit in each member name, so converting a 1-based
    ''' button number n takes n - 1; for example, 3 becomes Button3 = 2.
    ''' </summary>
    Public Enum ButtonSelect
        Button1 = 0
        Button2 = 1
        Button3 = 2
        Button4 = 3
        Button5 = 4
    End Enum
    ''' <summary>
    ''' _New is 0, so a FormType variable that was never assigned reads as _New.
    ''' </summary>
    Public Enum FormType
        _New = 0
        _Edit = 1
    End Enum
    ''' <summary>
    ''' Codes run without gaps from 0 to 18, with YTL at 0. CType does not reject stored numbers
    ''' outside that range; [Enum].IsDefined can test them first.
    ''' </summary>
    Public Enum DovizCinsi
        YTL = 0
        USD = 1
        EUR = 2
        CAD = 3
        DKK = 4
        SEK = 5
        CHF = 6
        NOK = 7
        JPY = 8
        SAR = 9
        KWD = 10
        AUD = 11
        GBP = 12
        IRR = 13
        SYP = 14
        JOD = 15
        BGL = 16
        RON = 17
        ILS = 18
    End Enum
    ''' <summary>
    ''' Monday (Pazartesi) is 1 and Sunday (Pazar) is 7 here, while .NET DayOfWeek puts Sunday at 0.
    ''' Converting keeps Monday through Saturday as is but maps Sunday 0 to 7, because 0 here means
    ''' YOK.
    ''' </summary>
    Public Enum ZiyaretGunu
        YOK = 0
        Pazartesi = 1
        Sali = 2
        Carsamba = 3
        Persembe = 4
        Cuma = 5
        Cumartesi = 6
        Pazar = 7
    End Enum
    ''' <summary>
    ''' YOK is 0, so an unassigned value means no week, and the valid weeks run from 1 to 3.
    ''' </summary>
    Public Enum ZiyaretHaftasi
        YOK = 0
        IlkHafta = 1
        IkinciHafta = 2
        UcuncuHafta = 3
    End Enum
    ''' <summary>
    ''' The numbers do not follow frequency: UcHaftadaBir (8), HaftadaIki (9) and HaftadaUc (10)
    ''' come after YildaBir (7). Comparing members with &lt; or &gt; therefore does not rank how
    ''' often a visit occurs.
    ''' </summary>
    Public Enum ZiyaretPeriodu
        ZiyaretEdilmeyecek = 0
        HerGun = 1
        HaftadaBir = 2
        OnBesGundeBir = 3
        AydaBir = 4
        UcAydaBir = 5
        AltiAydaBir = 6
        YildaBir = 7
        UcHaftadaBir = 8
        HaftadaIki = 9
        HaftadaUc = 10
    End Enum
    ''' <summary>
    ''' The members are Incoterms abbreviations numbered alphabetically from CFR = 0 to FOT = 12, so
    ''' storing the name with ToString and parsing it back gives the same member.
    ''' </summary>
    Public Enum SiparisTeslimSekli
        CFR = 0
        CIF = 1
        CIP = 2
        CPT = 3
        DAF = 4
        DDP = 5
        DDU = 6
        DES = 7
        EXW = 8
        FAS = 9
        FCA = 10
        FOB = 11
        FOT = 12
    End Enum
    ''' <summary>
    ''' As a Structure, it is copied on assignment and when passed ByVal, so changing a field of a
    ''' copy taken from an array or list leaves the stored element unchanged. In a new instance,
    ''' sto_kod is Nothing.
    ''' </summary>
    Public Structure StokMiktar
        Public sto_miktar As Double
        Public sto_kod As String
        Public dep_no_kaynak As Integer
        Public dep_no_hedef As Integer
        Public sth_tip As Integer
    End Structure
End Module
