Imports CF = System.Windows.Forms
Imports System.Data.SqlClient

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.panelParametreler.Controls.Add(Me.Label50)
        Me.panelParametreler.Controls.Add(Me.cmdParam_CariIslemlerdeCariSor)
        Me.panelParametreler.Controls.Add(Me.Label23)
        Me.panelParametreler.Controls.Add(Me.chkCariIslemlerdeCariSor)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin)
        Me.panelParametreler.Controls.Add(Me.Label43)
        Me.panelParametreler.Controls.Add(Me.chkSiparisDisiUrunEklemeyeIzinVerilsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFisKydndnSonraTahsilatSor)
        Me.panelParametreler.Controls.Add(Me.Label48)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_ProformaFiyatCek)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin)
        Me.panelParametreler.Controls.Add(Me.Label47)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_SipFazlaGonderilmesin)
        Me.panelParametreler.Controls.Add(Me.Label46)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bUrunListedeVarMiKontrol)
        Me.panelParametreler.Controls.Add(Me.Label45)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin)
        Me.panelParametreler.Controls.Add(Me.Label44)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn)
        Me.panelParametreler.Controls.Add(Me.Label42)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSeriStokSecimiEtkin)
        Me.panelParametreler.Controls.Add(Me.Label41)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_KDVDegistirilebilsin)
        Me.panelParametreler.Controls.Add(Me.Label40)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bAcikFisKTahsilatSorulsun)
        Me.panelParametreler.Controls.Add(Me.Label38)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bStkScmEkraniAcilistaGetir)
        Me.panelParametreler.Controls.Add(Me.Label37)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_SiparisSecimi)
        Me.panelParametreler.Controls.Add(Me.Label36)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_RootTakibiYapilsin)
        Me.panelParametreler.Controls.Add(Me.Label35)
        Me.panelParametreler.Controls.Add(Me.cmdParam_AktifDovizTuru)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_SonFisiHemenGonder)
        Me.panelParametreler.Controls.Add(Me.Label34)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_BarkodVarsaDevamGoster)
        Me.panelParametreler.Controls.Add(Me.Label33)
        Me.panelParametreler.Controls.Add(Me.Label32)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_YeniBarkodTanimla)
        Me.panelParametreler.Controls.Add(Me.Label25)
        Me.panelParametreler.Controls.Add(Me.Label13)
        Me.panelParametreler.Controls.Add(Me.Label5)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_BarAnaBirimeCevir)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_FiyatBlok)
        Me.panelParametreler.Controls.Add(Me.chkAcikFisKaydederkenTahsilatSorulsun)
        Me.panelParametreler.Controls.Add(Me.chkStokSecimEkraniAcilistaGetir)
        Me.panelParametreler.Controls.Add(Me.chkRootTakibi)
        Me.panelParametreler.Controls.Add(Me.cboDovizTuru)
        Me.panelParametreler.Controls.Add(Me.Label18)
        Me.panelParametreler.Controls.Add(Me.chkSonFisiHemenGonder)
        Me.panelParametreler.Controls.Add(Me.chkSiparisSecimi)
        Me.panelParametreler.Controls.Add(Me.chkBarkodVarsaDevamGoster)
        Me.panelParametreler.Controls.Add(Me.chkYeniBarkodTanimla)
        Me.panelParametreler.Controls.Add(Me.chkBarAnaBirimeCevir)
        Me.panelParametreler.Controls.Add(Me.chkFiyatBlok)
        Me.panelParametreler.Controls.Add(Me.chkDepodakiStoktanFazlaSatamasin)
        Me.panelParametreler.Controls.Add(Me.chkStokSecimindeSonKategoriSeciliGelsin)
        Me.panelParametreler.Controls.Add(Me.chkSeriStokSecimiEtkin)
        Me.panelParametreler.Controls.Add(Me.chkKDVDegistirilebilsin)
        Me.panelParametreler.Controls.Add(Me.chkFisKaydindanSonraTahsilatSorulsun)
        Me.panelParametreler.Controls.Add(Me.Label6)
        Me.panelParametreler.Controls.Add(Me.chkProformaFiyatCek)
        Me.panelParametreler.Controls.Add(Me.chkAlisFisindeFiyat0Gelsin)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenFazlaGonderilmesin)
        Me.panelParametreler.Controls.Add(Me.chkUrunListedeVarMiKontrol)
        Me.panelParametreler.Location = New System.Drawing.Point(0, 2)
        Me.panelParametreler.Name = "panelParametreler"
        Me.panelParametreler.Size = New System.Drawing.Size(192, 1903)
        '
        'btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet
        '
        Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet.Location = New System.Drawing.Point(167, 1836)
        Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet.Name = "btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet"
        Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet.TabIndex = 1872
        Me.btnParam_UrunOkuturkenFisBilgisiniDosyayaKaydet.Text = "?"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label39.Location = New System.Drawing.Point(23, 1836)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(141, 26)
        Me.Label39.Text = "Ürun okuturken fiş bilgisini dosyaya kaydet"
        '
        'chkUrunOkuturkenFisBilgisiniDosyayaKaydet
        '
        Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet.Location = New System.Drawing.Point(1, 1836)
        Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet.Name = "chkUrunOkuturkenFisBilgisiniDosyayaKaydet"
        Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet.Size = New System.Drawing.Size(24, 20)
        Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet.TabIndex = 1873
        '
        'btnParam_ProgramAcilisindaPersonelSorulsun
        '
        Me.btnParam_ProgramAcilisindaPersonelSorulsun.Location = New System.Drawing.Point(167, 1806)
        Me.btnParam_ProgramAcilisindaPersonelSorulsun.Name = "btnParam_ProgramAcilisindaPersonelSorulsun"
        Me.btnParam_ProgramAcilisindaPersonelSorulsun.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_ProgramAcilisindaPersonelSorulsun.TabIndex = 1808
        Me.btnParam_ProgramAcilisindaPersonelSorulsun.Text = "?"
        '
        'Label110
        '
        Me.Label110.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label110.Location = New System.Drawing.Point(23, 1806)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(141, 26)
        Me.Label110.Text = "Program açılışında personel sorulsun"
        '
        'chkProgramAcilisindaPersonelSorulsun
        '
        Me.chkProgramAcilisindaPersonelSorulsun.Location = New System.Drawing.Point(1, 1806)
        Me.chkProgramAcilisindaPersonelSorulsun.Name = "chkProgramAcilisindaPersonelSorulsun"
        Me.chkProgramAcilisindaPersonelSorulsun.Size = New System.Drawing.Size(24, 20)
        Me.chkProgramAcilisindaPersonelSorulsun.TabIndex = 1809
        '
        'btnParam_PersonelEpostaAdresiniSifreOlarakKullan
        '
        Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan.Location = New System.Drawing.Point(167, 1774)
        Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan.Name = "btnParam_PersonelEpostaAdresiniSifreOlarakKullan"
        Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan.TabIndex = 1744
        Me.btnParam_PersonelEpostaAdresiniSifreOlarakKullan.Text = "?"
        '
        'Label109
        '
        Me.Label109.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label109.Location = New System.Drawing.Point(23, 1774)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(141, 26)
        Me.Label109.Text = "Personel e-posta adresini şifre olarak kullan"
        '
        'chkPersonelEpostaAdresiniSifreOlarakKullan
        '
        Me.chkPersonelEpostaAdresiniSifreOlarakKullan.Location = New System.Drawing.Point(1, 1774)
        Me.chkPersonelEpostaAdresiniSifreOlarakKullan.Name = "chkPersonelEpostaAdresiniSifreOlarakKullan"
        Me.chkPersonelEpostaAdresiniSifreOlarakKullan.Size = New System.Drawing.Size(24, 20)
        Me.chkPersonelEpostaAdresiniSifreOlarakKullan.TabIndex = 1745
        '
        'btnParam_OzelBirimliBarkodKullanilsin
        '
        Me.btnParam_OzelBirimliBarkodKullanilsin.Location = New System.Drawing.Point(167, 1744)
        Me.btnParam_OzelBirimliBarkodKullanilsin.Name = "btnParam_OzelBirimliBarkodKullanilsin"
        Me.btnParam_OzelBirimliBarkodKullanilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_OzelBirimliBarkodKullanilsin.TabIndex = 1681
        Me.btnParam_OzelBirimliBarkodKullanilsin.Text = "?"
        '
        'Label108
        '
        Me.Label108.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label108.Location = New System.Drawing.Point(23, 1744)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(141, 26)
        Me.Label108.Text = "Özel birimli barkod kullanılsın"
        '
        'chkOzelBirimliBarkodKullanilsin
        '
        Me.chkOzelBirimliBarkodKullanilsin.Location = New System.Drawing.Point(1, 1744)
        Me.chkOzelBirimliBarkodKullanilsin.Name = "chkOzelBirimliBarkodKullanilsin"
        Me.chkOzelBirimliBarkodKullanilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkOzelBirimliBarkodKullanilsin.TabIndex = 1682
        '
        'btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin
        '
        Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Location = New System.Drawing.Point(168, 1702)
        Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Name = "btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin"
        Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.TabIndex = 1432
        Me.btnParam_DepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Text = "?"
        '
        'Label107
        '
        Me.Label107.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label107.Location = New System.Drawing.Point(23, 1702)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(141, 40)
        Me.Label107.Text = "Depolar arası sipariş fişi detayında açıklama yerine arıza sebepleri kullanılsın"
        '
        'chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin
        '
        Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Location = New System.Drawing.Point(2, 1702)
        Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Name = "chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin"
        Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.TabIndex = 1433
        '
        'btnParam_YedekliCalismaEtkin
        '
        Me.btnParam_YedekliCalismaEtkin.Location = New System.Drawing.Point(168, 1679)
        Me.btnParam_YedekliCalismaEtkin.Name = "btnParam_YedekliCalismaEtkin"
        Me.btnParam_YedekliCalismaEtkin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_YedekliCalismaEtkin.TabIndex = 1371
        Me.btnParam_YedekliCalismaEtkin.Text = "?"
        '
        'Label106
        '
        Me.Label106.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label106.Location = New System.Drawing.Point(23, 1679)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(141, 29)
        Me.Label106.Text = "Yedekli çalışma etkin"
        '
        'chkYedekliCalismaEtkin
        '
        Me.chkYedekliCalismaEtkin.Location = New System.Drawing.Point(2, 1679)
        Me.chkYedekliCalismaEtkin.Name = "chkYedekliCalismaEtkin"
        Me.chkYedekliCalismaEtkin.Size = New System.Drawing.Size(24, 20)
        Me.chkYedekliCalismaEtkin.TabIndex = 1372
        '
        'btnParam_EtiketBasimindaOtomatikKayitYapilsin
        '
        Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin.Location = New System.Drawing.Point(168, 1649)
        Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin.Name = "btnParam_EtiketBasimindaOtomatikKayitYapilsin"
        Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin.TabIndex = 1311
        Me.btnParam_EtiketBasimindaOtomatikKayitYapilsin.Text = "?"
        '
        'Label104
        '
        Me.Label104.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label104.Location = New System.Drawing.Point(23, 1649)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(141, 29)
        Me.Label104.Text = "Etiket basımında otomatik kayıt yapılsın"
        '
        'chkEtiketBasimindaOtomatikKayitYapilsin
        '
        Me.chkEtiketBasimindaOtomatikKayitYapilsin.Location = New System.Drawing.Point(2, 1649)
        Me.chkEtiketBasimindaOtomatikKayitYapilsin.Name = "chkEtiketBasimindaOtomatikKayitYapilsin"
        Me.chkEtiketBasimindaOtomatikKayitYapilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkEtiketBasimindaOtomatikKayitYapilsin.TabIndex = 1312
        '
        'btnParam_FislerSoruSorulmadanYazdirilsin
        '
        Me.btnParam_FislerSoruSorulmadanYazdirilsin.Location = New System.Drawing.Point(167, 1626)
        Me.btnParam_FislerSoruSorulmadanYazdirilsin.Name = "btnParam_FislerSoruSorulmadanYazdirilsin"
        Me.btnParam_FislerSoruSorulmadanYazdirilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FislerSoruSorulmadanYazdirilsin.TabIndex = 1252
        Me.btnParam_FislerSoruSorulmadanYazdirilsin.Text = "?"
        '
        'Label103
        '
        Me.Label103.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label103.Location = New System.Drawing.Point(22, 1626)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(141, 14)
        Me.Label103.Text = "Fişler soru sorulmadan yazdırılsın"
        '
        'chkFislerSoruSorulmadanYazdirilsin
        '
        Me.chkFislerSoruSorulmadanYazdirilsin.Location = New System.Drawing.Point(1, 1626)
        Me.chkFislerSoruSorulmadanYazdirilsin.Name = "chkFislerSoruSorulmadanYazdirilsin"
        Me.chkFislerSoruSorulmadanYazdirilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkFislerSoruSorulmadanYazdirilsin.TabIndex = 1253
        '
        'btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin
        '
        Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin.Location = New System.Drawing.Point(167, 1595)
        Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin.Name = "btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin"
        Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin.TabIndex = 1194
        Me.btnParam_SatinAlmaSarlariDetayliOlarakFiseYansisin.Text = "?"
        '
        'Label102
        '
        Me.Label102.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label102.Location = New System.Drawing.Point(23, 1595)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(141, 27)
        Me.Label102.Text = "Satın alma şarları detaylı olarak fişe yansısın"
        '
        'chkSatinAlmaSarlariDetayliOlarakFiseYansisin
        '
        Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin.Location = New System.Drawing.Point(1, 1595)
        Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin.Name = "chkSatinAlmaSarlariDetayliOlarakFiseYansisin"
        Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin.Size = New System.Drawing.Size(24, 20)
        Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin.TabIndex = 1195
        '
        'btnParam_StokFiyatlariniSatisSartlarindanGetir
        '
        Me.btnParam_StokFiyatlariniSatisSartlarindanGetir.Location = New System.Drawing.Point(169, 1563)
        Me.btnParam_StokFiyatlariniSatisSartlarindanGetir.Name = "btnParam_StokFiyatlariniSatisSartlarindanGetir"
        Me.btnParam_StokFiyatlariniSatisSartlarindanGetir.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_StokFiyatlariniSatisSartlarindanGetir.TabIndex = 1137
        Me.btnParam_StokFiyatlariniSatisSartlarindanGetir.Text = "?"
        '
        'Label99
        '
        Me.Label99.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label99.Location = New System.Drawing.Point(25, 1563)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(141, 27)
        Me.Label99.Text = "Stok fiyatlarını satış şartlarından getir"
        '
        'chkStokFiyatlariniSatisSartlarindanGetir
        '
        Me.chkStokFiyatlariniSatisSartlarindanGetir.Location = New System.Drawing.Point(3, 1563)
        Me.chkStokFiyatlariniSatisSartlarindanGetir.Name = "chkStokFiyatlariniSatisSartlarindanGetir"
        Me.chkStokFiyatlariniSatisSartlarindanGetir.Size = New System.Drawing.Size(24, 20)
        Me.chkStokFiyatlariniSatisSartlarindanGetir.TabIndex = 1138
        '
        'btnParam_SiparisSecimindeTumSiparislerListelensin
        '
        Me.btnParam_SiparisSecimindeTumSiparislerListelensin.Location = New System.Drawing.Point(167, 1528)
        Me.btnParam_SiparisSecimindeTumSiparislerListelensin.Name = "btnParam_SiparisSecimindeTumSiparislerListelensin"
        Me.btnParam_SiparisSecimindeTumSiparislerListelensin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SiparisSecimindeTumSiparislerListelensin.TabIndex = 1081
        Me.btnParam_SiparisSecimindeTumSiparislerListelensin.Text = "?"
        '
        'Label98
        '
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label98.Location = New System.Drawing.Point(23, 1528)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(141, 27)
        Me.Label98.Text = "Sipariş seçiminde tüm siparişler listelensin"
        '
        'chkSiparisSecimindeTumSiparislerListelensin
        '
        Me.chkSiparisSecimindeTumSiparislerListelensin.Location = New System.Drawing.Point(1, 1528)
        Me.chkSiparisSecimindeTumSiparislerListelensin.Name = "chkSiparisSecimindeTumSiparislerListelensin"
        Me.chkSiparisSecimindeTumSiparislerListelensin.Size = New System.Drawing.Size(24, 20)
        Me.chkSiparisSecimindeTumSiparislerListelensin.TabIndex = 1082
        '
        'btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz
        '
        Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz.Location = New System.Drawing.Point(167, 1497)
        Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz.Name = "btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz"
        Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz.TabIndex = 1026
        Me.btnParam_SiparisEvrakSeriSirayiEvrakSeriyeYaz.Text = "?"
        '
        'Label97
        '
        Me.Label97.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label97.Location = New System.Drawing.Point(23, 1497)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(141, 27)
        Me.Label97.Text = "Sipariş Evrak seri sıra'yı Evrak seri'ye yaz"
        '
        'chkSiparisEvrakSeriSirayiEvrakSeriyeYaz
        '
        Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.Location = New System.Drawing.Point(1, 1497)
        Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.Name = "chkSiparisEvrakSeriSirayiEvrakSeriyeYaz"
        Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.Size = New System.Drawing.Size(24, 20)
        Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.TabIndex = 1027
        '
        'btnParam_SiparisDisiUrunlerGruplanmasin
        '
        Me.btnParam_SiparisDisiUrunlerGruplanmasin.Location = New System.Drawing.Point(167, 1469)
        Me.btnParam_SiparisDisiUrunlerGruplanmasin.Name = "btnParam_SiparisDisiUrunlerGruplanmasin"
        Me.btnParam_SiparisDisiUrunlerGruplanmasin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SiparisDisiUrunlerGruplanmasin.TabIndex = 972
        Me.btnParam_SiparisDisiUrunlerGruplanmasin.Text = "?"
        '
        'Label95
        '
        Me.Label95.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label95.Location = New System.Drawing.Point(23, 1469)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(141, 27)
        Me.Label95.Text = "Sipariş dışı ürünler gruplanmasın"
        '
        'chkSiparisDisiUrunlerGruplanmasin
        '
        Me.chkSiparisDisiUrunlerGruplanmasin.Location = New System.Drawing.Point(1, 1469)
        Me.chkSiparisDisiUrunlerGruplanmasin.Name = "chkSiparisDisiUrunlerGruplanmasin"
        Me.chkSiparisDisiUrunlerGruplanmasin.Size = New System.Drawing.Size(24, 20)
        Me.chkSiparisDisiUrunlerGruplanmasin.TabIndex = 973
        '
        'btnParam_StokKodAramadaIcindeGecenlerGelsin
        '
        Me.btnParam_StokKodAramadaIcindeGecenlerGelsin.Location = New System.Drawing.Point(167, 1442)
        Me.btnParam_StokKodAramadaIcindeGecenlerGelsin.Name = "btnParam_StokKodAramadaIcindeGecenlerGelsin"
        Me.btnParam_StokKodAramadaIcindeGecenlerGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_StokKodAramadaIcindeGecenlerGelsin.TabIndex = 919
        Me.btnParam_StokKodAramadaIcindeGecenlerGelsin.Text = "?"
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label94.Location = New System.Drawing.Point(23, 1442)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(141, 27)
        Me.Label94.Text = "Stok kod aramada içinde gecenler gelsin"
        '
        'chkStokKodAramadaIcindeGecenlerGelsin
        '
        Me.chkStokKodAramadaIcindeGecenlerGelsin.Location = New System.Drawing.Point(1, 1442)
        Me.chkStokKodAramadaIcindeGecenlerGelsin.Name = "chkStokKodAramadaIcindeGecenlerGelsin"
        Me.chkStokKodAramadaIcindeGecenlerGelsin.Size = New System.Drawing.Size(24, 20)
        Me.chkStokKodAramadaIcindeGecenlerGelsin.TabIndex = 920
        '
        'btnParam_SeriFisGirisiYapilabilsin
        '
        Me.btnParam_SeriFisGirisiYapilabilsin.Location = New System.Drawing.Point(167, 1419)
        Me.btnParam_SeriFisGirisiYapilabilsin.Name = "btnParam_SeriFisGirisiYapilabilsin"
        Me.btnParam_SeriFisGirisiYapilabilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SeriFisGirisiYapilabilsin.TabIndex = 867
        Me.btnParam_SeriFisGirisiYapilabilsin.Text = "?"
        '
        'Label88
        '
        Me.Label88.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label88.Location = New System.Drawing.Point(23, 1419)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(141, 18)
        Me.Label88.Text = "Seri fiş girişi yapılabilsin"
        '
        'chkSeriFisGirisiYapilabilsin
        '
        Me.chkSeriFisGirisiYapilabilsin.Location = New System.Drawing.Point(1, 1419)
        Me.chkSeriFisGirisiYapilabilsin.Name = "chkSeriFisGirisiYapilabilsin"
        Me.chkSeriFisGirisiYapilabilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkSeriFisGirisiYapilabilsin.TabIndex = 868
        '
        'btnParam_HizliAcmaSecimiEtkin
        '
        Me.btnParam_HizliAcmaSecimiEtkin.Location = New System.Drawing.Point(167, 1396)
        Me.btnParam_HizliAcmaSecimiEtkin.Name = "btnParam_HizliAcmaSecimiEtkin"
        Me.btnParam_HizliAcmaSecimiEtkin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_HizliAcmaSecimiEtkin.TabIndex = 815
        Me.btnParam_HizliAcmaSecimiEtkin.Text = "?"
        '
        'Label93
        '
        Me.Label93.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label93.Location = New System.Drawing.Point(23, 1396)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(141, 18)
        Me.Label93.Text = "Hızlı siparis açma etkin"
        '
        'chkHizliSiparisAcmaEtkin
        '
        Me.chkHizliSiparisAcmaEtkin.Location = New System.Drawing.Point(1, 1396)
        Me.chkHizliSiparisAcmaEtkin.Name = "chkHizliSiparisAcmaEtkin"
        Me.chkHizliSiparisAcmaEtkin.Size = New System.Drawing.Size(24, 21)
        Me.chkHizliSiparisAcmaEtkin.TabIndex = 816
        '
        'btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek
        '
        Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek.Location = New System.Drawing.Point(167, 1366)
        Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek.Name = "btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek"
        Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek.TabIndex = 764
        Me.btnParam_SiparistenSevkteOkutulanUrunuEnUsteCek.Text = "?"
        '
        'Label92
        '
        Me.Label92.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label92.Location = New System.Drawing.Point(23, 1366)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(141, 29)
        Me.Label92.Text = "Siparişten sevkte okutulan ürünü en üste çek"
        '
        'chkSiparistenSevkteOkutulanUrunuEnUsteCek
        '
        Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek.Location = New System.Drawing.Point(1, 1366)
        Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek.Name = "chkSiparistenSevkteOkutulanUrunuEnUsteCek"
        Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek.Size = New System.Drawing.Size(24, 20)
        Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek.TabIndex = 765
        '
        'btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin
        '
        Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin.Location = New System.Drawing.Point(167, 1338)
        Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin.Name = "btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin"
        Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin.TabIndex = 714
        Me.btnParam_SiparisFazlasiStoklarIcinIadeFisiKesilsin.Text = "?"
        '
        'Label89
        '
        Me.Label89.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label89.Location = New System.Drawing.Point(23, 1338)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(141, 29)
        Me.Label89.Text = "Sipariş dışı stoklar için iade fişi kesilsin"
        '
        'chkSiparisFazlasiStoklarIcinIadeFisiKesilsin
        '
        Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.Location = New System.Drawing.Point(1, 1338)
        Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.Name = "chkSiparisFazlasiStoklarIcinIadeFisiKesilsin"
        Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.TabIndex = 715
        '
        'btnParam_StokSatinalmaSartindaVarsaKabulet
        '
        Me.btnParam_StokSatinalmaSartindaVarsaKabulet.Location = New System.Drawing.Point(167, 1306)
        Me.btnParam_StokSatinalmaSartindaVarsaKabulet.Name = "btnParam_StokSatinalmaSartindaVarsaKabulet"
        Me.btnParam_StokSatinalmaSartindaVarsaKabulet.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_StokSatinalmaSartindaVarsaKabulet.TabIndex = 662
        Me.btnParam_StokSatinalmaSartindaVarsaKabulet.Text = "?"
        '
        'Label86
        '
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label86.Location = New System.Drawing.Point(23, 1306)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(141, 35)
        Me.Label86.Text = "Stok satınalma şartında varsa kabul et (Online)"
        '
        'chkStokSatinalmaSartindaVarsaKabulet
        '
        Me.chkStokSatinalmaSartindaVarsaKabulet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokSatinalmaSartindaVarsaKabulet.Location = New System.Drawing.Point(1, 1304)
        Me.chkStokSatinalmaSartindaVarsaKabulet.Name = "chkStokSatinalmaSartindaVarsaKabulet"
        Me.chkStokSatinalmaSartindaVarsaKabulet.Size = New System.Drawing.Size(24, 20)
        Me.chkStokSatinalmaSartindaVarsaKabulet.TabIndex = 663
        Me.chkStokSatinalmaSartindaVarsaKabulet.Text = "Şablon değiskenlerini dogrudan değistir"
        '
        'cmdParam_SablonDegiskenleriniDogrudanDegistir
        '
        Me.cmdParam_SablonDegiskenleriniDogrudanDegistir.Location = New System.Drawing.Point(167, 1277)
        Me.cmdParam_SablonDegiskenleriniDogrudanDegistir.Name = "cmdParam_SablonDegiskenleriniDogrudanDegistir"
        Me.cmdParam_SablonDegiskenleriniDogrudanDegistir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_SablonDegiskenleriniDogrudanDegistir.TabIndex = 615
        Me.cmdParam_SablonDegiskenleriniDogrudanDegistir.Text = "?"
        '
        'Label85
        '
        Me.Label85.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label85.Location = New System.Drawing.Point(23, 1277)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(141, 35)
        Me.Label85.Text = "Şablon değiskenlerini dogrudan değistir"
        '
        'chkSablonDegiskenleriniDogrudanDegistir
        '
        Me.chkSablonDegiskenleriniDogrudanDegistir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSablonDegiskenleriniDogrudanDegistir.Location = New System.Drawing.Point(1, 1275)
        Me.chkSablonDegiskenleriniDogrudanDegistir.Name = "chkSablonDegiskenleriniDogrudanDegistir"
        Me.chkSablonDegiskenleriniDogrudanDegistir.Size = New System.Drawing.Size(24, 20)
        Me.chkSablonDegiskenleriniDogrudanDegistir.TabIndex = 616
        Me.chkSablonDegiskenleriniDogrudanDegistir.Text = "Şablon değiskenlerini dogrudan değistir"
        '
        'cmdParam_SeriStokSecimiEtkinSonUrunden
        '
        Me.cmdParam_SeriStokSecimiEtkinSonUrunden.Location = New System.Drawing.Point(167, 1248)
        Me.cmdParam_SeriStokSecimiEtkinSonUrunden.Name = "cmdParam_SeriStokSecimiEtkinSonUrunden"
        Me.cmdParam_SeriStokSecimiEtkinSonUrunden.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_SeriStokSecimiEtkinSonUrunden.TabIndex = 569
        Me.cmdParam_SeriStokSecimiEtkinSonUrunden.Text = "?"
        '
        'Label84
        '
        Me.Label84.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label84.Location = New System.Drawing.Point(23, 1248)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(141, 35)
        Me.Label84.Text = "Seri stok seçimi etkin (son üründen)"
        '
        'chkSeriStokSecimiEtkinSonUrunden
        '
        Me.chkSeriStokSecimiEtkinSonUrunden.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSeriStokSecimiEtkinSonUrunden.Location = New System.Drawing.Point(1, 1246)
        Me.chkSeriStokSecimiEtkinSonUrunden.Name = "chkSeriStokSecimiEtkinSonUrunden"
        Me.chkSeriStokSecimiEtkinSonUrunden.Size = New System.Drawing.Size(24, 20)
        Me.chkSeriStokSecimiEtkinSonUrunden.TabIndex = 570
        '
        'cmdParam_GonderimdeRenkBedenGrupla
        '
        Me.cmdParam_GonderimdeRenkBedenGrupla.Location = New System.Drawing.Point(168, 1213)
        Me.cmdParam_GonderimdeRenkBedenGrupla.Name = "cmdParam_GonderimdeRenkBedenGrupla"
        Me.cmdParam_GonderimdeRenkBedenGrupla.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_GonderimdeRenkBedenGrupla.TabIndex = 524
        Me.cmdParam_GonderimdeRenkBedenGrupla.Text = "?"
        '
        'Label83
        '
        Me.Label83.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label83.Location = New System.Drawing.Point(25, 1213)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(141, 29)
        Me.Label83.Text = "Gönderimde renk beden grupla"
        '
        'chkGonderimdeRenkBedenGrupla
        '
        Me.chkGonderimdeRenkBedenGrupla.Location = New System.Drawing.Point(1, 1213)
        Me.chkGonderimdeRenkBedenGrupla.Name = "chkGonderimdeRenkBedenGrupla"
        Me.chkGonderimdeRenkBedenGrupla.Size = New System.Drawing.Size(24, 20)
        Me.chkGonderimdeRenkBedenGrupla.TabIndex = 525
        '
        'cmdParam_YazdirmadaRenkBedenGrupla
        '
        Me.cmdParam_YazdirmadaRenkBedenGrupla.Location = New System.Drawing.Point(168, 1182)
        Me.cmdParam_YazdirmadaRenkBedenGrupla.Name = "cmdParam_YazdirmadaRenkBedenGrupla"
        Me.cmdParam_YazdirmadaRenkBedenGrupla.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_YazdirmadaRenkBedenGrupla.TabIndex = 480
        Me.cmdParam_YazdirmadaRenkBedenGrupla.Text = "?"
        '
        'Label82
        '
        Me.Label82.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label82.Location = New System.Drawing.Point(25, 1182)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(141, 29)
        Me.Label82.Text = "Yazdırmada renk beden grupla"
        '
        'chkYazdirmadaRenkBedenGrupla
        '
        Me.chkYazdirmadaRenkBedenGrupla.Location = New System.Drawing.Point(1, 1182)
        Me.chkYazdirmadaRenkBedenGrupla.Name = "chkYazdirmadaRenkBedenGrupla"
        Me.chkYazdirmadaRenkBedenGrupla.Size = New System.Drawing.Size(24, 20)
        Me.chkYazdirmadaRenkBedenGrupla.TabIndex = 481
        '
        'cmdParam_StokFiyatlariListedenSecilebilsin
        '
        Me.cmdParam_StokFiyatlariListedenSecilebilsin.Location = New System.Drawing.Point(168, 1154)
        Me.cmdParam_StokFiyatlariListedenSecilebilsin.Name = "cmdParam_StokFiyatlariListedenSecilebilsin"
        Me.cmdParam_StokFiyatlariListedenSecilebilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_StokFiyatlariListedenSecilebilsin.TabIndex = 437
        Me.cmdParam_StokFiyatlariListedenSecilebilsin.Text = "?"
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label81.Location = New System.Drawing.Point(25, 1154)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(141, 29)
        Me.Label81.Text = "Stok fiyatları listeden seçilebilsin"
        '
        'chkStokFiyatlariListedenSecilebilsin
        '
        Me.chkStokFiyatlariListedenSecilebilsin.Location = New System.Drawing.Point(1, 1154)
        Me.chkStokFiyatlariListedenSecilebilsin.Name = "chkStokFiyatlariListedenSecilebilsin"
        Me.chkStokFiyatlariListedenSecilebilsin.Size = New System.Drawing.Size(24, 20)
        Me.chkStokFiyatlariListedenSecilebilsin.TabIndex = 438
        '
        'cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl
        '
        Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl.Location = New System.Drawing.Point(168, 1120)
        Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl.Name = "cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl"
        Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl.TabIndex = 395
        Me.cmdParam_DepolarArasiSiparisteKaynakDepoyuDikkateAl.Text = "?"
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label80.Location = New System.Drawing.Point(25, 1120)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(141, 29)
        Me.Label80.Text = "Depolar arası siparişte kaynak depoyu dikkate al"
        '
        'chkDepolarArasiSiparisteKaynakDepoyuDikkateAl
        '
        Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.Location = New System.Drawing.Point(1, 1120)
        Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.Name = "chkDepolarArasiSiparisteKaynakDepoyuDikkateAl"
        Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.Size = New System.Drawing.Size(24, 20)
        Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.TabIndex = 396
        '
        'cmdParam_EtiketleriMikroTablosunaYaz
        '
        Me.cmdParam_EtiketleriMikroTablosunaYaz.Location = New System.Drawing.Point(168, 1090)
        Me.cmdParam_EtiketleriMikroTablosunaYaz.Name = "cmdParam_EtiketleriMikroTablosunaYaz"
        Me.cmdParam_EtiketleriMikroTablosunaYaz.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_EtiketleriMikroTablosunaYaz.TabIndex = 354
        Me.cmdParam_EtiketleriMikroTablosunaYaz.Text = "?"
        '
        'Label78
        '
        Me.Label78.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label78.Location = New System.Drawing.Point(25, 1092)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(141, 29)
        Me.Label78.Text = "Etiketleri mikro tablosuna kaydet"
        '
        'chkEtiketleriMikroTablosunaYaz
        '
        Me.chkEtiketleriMikroTablosunaYaz.Location = New System.Drawing.Point(1, 1090)
        Me.chkEtiketleriMikroTablosunaYaz.Name = "chkEtiketleriMikroTablosunaYaz"
    End Sub

#End Region

End Class
