Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        '
        'chkEtiketleriMikroTablosunaYaz
        '
        Me.chkEtiketleriMikroTablosunaYaz.Size = New System.Drawing.Size(24, 20)
        Me.chkEtiketleriMikroTablosunaYaz.TabIndex = 355
        '
        'cmdParam_HizliBirimliBarkodGrupla
        '
        Me.cmdParam_HizliBirimliBarkodGrupla.Location = New System.Drawing.Point(168, 1066)
        Me.cmdParam_HizliBirimliBarkodGrupla.Name = "cmdParam_HizliBirimliBarkodGrupla"
        Me.cmdParam_HizliBirimliBarkodGrupla.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_HizliBirimliBarkodGrupla.TabIndex = 314
        Me.cmdParam_HizliBirimliBarkodGrupla.Text = "?"
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label77.Location = New System.Drawing.Point(25, 1068)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(141, 18)
        Me.Label77.Text = "Hızlı birimli barkod grupla"
        '
        'chkHizliBirimliBarkodGrupla
        '
        Me.chkHizliBirimliBarkodGrupla.Location = New System.Drawing.Point(1, 1066)
        Me.chkHizliBirimliBarkodGrupla.Name = "chkHizliBirimliBarkodGrupla"
        Me.chkHizliBirimliBarkodGrupla.Size = New System.Drawing.Size(24, 20)
        Me.chkHizliBirimliBarkodGrupla.TabIndex = 315
        '
        'cmdParam_LightMod
        '
        Me.cmdParam_LightMod.Location = New System.Drawing.Point(168, 1037)
        Me.cmdParam_LightMod.Name = "cmdParam_LightMod"
        Me.cmdParam_LightMod.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_LightMod.TabIndex = 275
        Me.cmdParam_LightMod.Text = "?"
        '
        'Label76
        '
        Me.Label76.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label76.Location = New System.Drawing.Point(25, 1039)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(141, 28)
        Me.Label76.Text = "Stok seçini için light modu kullan"
        '
        'chkLightMod
        '
        Me.chkLightMod.Location = New System.Drawing.Point(1, 1037)
        Me.chkLightMod.Name = "chkLightMod"
        Me.chkLightMod.Size = New System.Drawing.Size(24, 20)
        Me.chkLightMod.TabIndex = 276
        '
        'cmdParam_PozisyonBayraklariniDikkateAl
        '
        Me.cmdParam_PozisyonBayraklariniDikkateAl.Location = New System.Drawing.Point(168, 1016)
        Me.cmdParam_PozisyonBayraklariniDikkateAl.Name = "cmdParam_PozisyonBayraklariniDikkateAl"
        Me.cmdParam_PozisyonBayraklariniDikkateAl.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_PozisyonBayraklariniDikkateAl.TabIndex = 237
        Me.cmdParam_PozisyonBayraklariniDikkateAl.Text = "?"
        '
        'Label75
        '
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label75.Location = New System.Drawing.Point(25, 1016)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(141, 16)
        Me.Label75.Text = "Pozis. bayraklarını dikkate al"
        '
        'chkPozisyonBayraklariniDikkateAl
        '
        Me.chkPozisyonBayraklariniDikkateAl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkPozisyonBayraklariniDikkateAl.Location = New System.Drawing.Point(1, 1014)
        Me.chkPozisyonBayraklariniDikkateAl.Name = "chkPozisyonBayraklariniDikkateAl"
        Me.chkPozisyonBayraklariniDikkateAl.Size = New System.Drawing.Size(24, 20)
        Me.chkPozisyonBayraklariniDikkateAl.TabIndex = 236
        '
        'cmdParam_GonderilmemisFisVarsaUyar
        '
        Me.cmdParam_GonderilmemisFisVarsaUyar.Location = New System.Drawing.Point(168, 990)
        Me.cmdParam_GonderilmemisFisVarsaUyar.Name = "cmdParam_GonderilmemisFisVarsaUyar"
        Me.cmdParam_GonderilmemisFisVarsaUyar.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_GonderilmemisFisVarsaUyar.TabIndex = 199
        Me.cmdParam_GonderilmemisFisVarsaUyar.Text = "?"
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label74.Location = New System.Drawing.Point(25, 990)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(141, 33)
        Me.Label74.Text = "Gönderilmemiş fiş varsa uyar"
        '
        'chkGonderilmemisFisVarsaUyar
        '
        Me.chkGonderilmemisFisVarsaUyar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGonderilmemisFisVarsaUyar.Location = New System.Drawing.Point(1, 988)
        Me.chkGonderilmemisFisVarsaUyar.Name = "chkGonderilmemisFisVarsaUyar"
        Me.chkGonderilmemisFisVarsaUyar.Size = New System.Drawing.Size(24, 20)
        Me.chkGonderilmemisFisVarsaUyar.TabIndex = 198
        '
        'cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin
        '
        Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin.Location = New System.Drawing.Point(168, 958)
        Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin.Name = "cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin"
        Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin.TabIndex = 195
        Me.cmdParam_MiktarSifirIseSatirMiktariDegistirilemesin.Text = "?"
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label73.Location = New System.Drawing.Point(25, 958)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(141, 33)
        Me.Label73.Text = "Miktar sıfır ise fişte satır miktarı değiştirilemesin"
        '
        'chkMiktarSifirIseSatirMiktariDegistirilemesin
        '
        Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.Location = New System.Drawing.Point(3, 956)
        Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.Name = "chkMiktarSifirIseSatirMiktariDegistirilemesin"
        Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.Size = New System.Drawing.Size(17, 20)
        Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.TabIndex = 194
        '
        'cmdParam_KrediLimitiAsilmasin
        '
        Me.cmdParam_KrediLimitiAsilmasin.Location = New System.Drawing.Point(168, 937)
        Me.cmdParam_KrediLimitiAsilmasin.Name = "cmdParam_KrediLimitiAsilmasin"
        Me.cmdParam_KrediLimitiAsilmasin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_KrediLimitiAsilmasin.TabIndex = 159
        Me.cmdParam_KrediLimitiAsilmasin.Text = "?"
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label72.Location = New System.Drawing.Point(25, 937)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(141, 16)
        Me.Label72.Text = "Kredi limiti aşılmasın"
        '
        'chkKrediLimitiAsilmasin
        '
        Me.chkKrediLimitiAsilmasin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKrediLimitiAsilmasin.Location = New System.Drawing.Point(3, 935)
        Me.chkKrediLimitiAsilmasin.Name = "chkKrediLimitiAsilmasin"
        Me.chkKrediLimitiAsilmasin.Size = New System.Drawing.Size(17, 20)
        Me.chkKrediLimitiAsilmasin.TabIndex = 158
        '
        'cmdParam_IsEmirleriIndirilsin
        '
        Me.cmdParam_IsEmirleriIndirilsin.Location = New System.Drawing.Point(168, 915)
        Me.cmdParam_IsEmirleriIndirilsin.Name = "cmdParam_IsEmirleriIndirilsin"
        Me.cmdParam_IsEmirleriIndirilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_IsEmirleriIndirilsin.TabIndex = 124
        Me.cmdParam_IsEmirleriIndirilsin.Text = "?"
        '
        'Label67
        '
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label67.Location = New System.Drawing.Point(25, 915)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(141, 16)
        Me.Label67.Text = "İş emirleri indirilsin"
        '
        'chkIsEmirleriIndirilsin
        '
        Me.chkIsEmirleriIndirilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkIsEmirleriIndirilsin.Location = New System.Drawing.Point(3, 913)
        Me.chkIsEmirleriIndirilsin.Name = "chkIsEmirleriIndirilsin"
        Me.chkIsEmirleriIndirilsin.Size = New System.Drawing.Size(17, 20)
        Me.chkIsEmirleriIndirilsin.TabIndex = 123
        '
        'cmdParam_OtoMiktarGelsin
        '
        Me.cmdParam_OtoMiktarGelsin.Location = New System.Drawing.Point(168, 892)
        Me.cmdParam_OtoMiktarGelsin.Name = "cmdParam_OtoMiktarGelsin"
        Me.cmdParam_OtoMiktarGelsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_OtoMiktarGelsin.TabIndex = 90
        Me.cmdParam_OtoMiktarGelsin.Text = "?"
        '
        'Label64
        '
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label64.Location = New System.Drawing.Point(25, 892)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(141, 16)
        Me.Label64.Text = "Oto.miktar gelsin"
        '
        'chkOtoMiktarGelsin
        '
        Me.chkOtoMiktarGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOtoMiktarGelsin.Location = New System.Drawing.Point(3, 890)
        Me.chkOtoMiktarGelsin.Name = "chkOtoMiktarGelsin"
        Me.chkOtoMiktarGelsin.Size = New System.Drawing.Size(17, 20)
        Me.chkOtoMiktarGelsin.TabIndex = 88
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label63.Location = New System.Drawing.Point(3, 866)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(86, 20)
        Me.Label63.Text = "Belge No"
        '
        'cmdParam_BelgeNo
        '
        Me.cmdParam_BelgeNo.Location = New System.Drawing.Point(168, 864)
        Me.cmdParam_BelgeNo.Name = "cmdParam_BelgeNo"
        Me.cmdParam_BelgeNo.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_BelgeNo.TabIndex = 1
        Me.cmdParam_BelgeNo.Text = "?"
        '
        'txtBelgeNo
        '
        Me.txtBelgeNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBelgeNo.Location = New System.Drawing.Point(90, 864)
        Me.txtBelgeNo.Name = "txtBelgeNo"
        Me.txtBelgeNo.Size = New System.Drawing.Size(75, 19)
        Me.txtBelgeNo.TabIndex = 2
        '
        'cmdParam_glb_bStkScmndeSonAnaGpScliGlsn
        '
        Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn.Location = New System.Drawing.Point(166, 356)
        Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn.Name = "cmdParam_glb_bStkScmndeSonAnaGpScliGlsn"
        Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn.TabIndex = 3
        Me.cmdParam_glb_bStkScmndeSonAnaGpScliGlsn.Text = "?"
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label60.Location = New System.Drawing.Point(22, 350)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(141, 29)
        Me.Label60.Text = "Stok Ana Grup son kategori seçili gelsin"
        '
        'chkStokSecimindeSonAnaGrupSeciliGelsin
        '
        Me.chkStokSecimindeSonAnaGrupSeciliGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokSecimindeSonAnaGrupSeciliGelsin.Location = New System.Drawing.Point(2, 354)
        Me.chkStokSecimindeSonAnaGrupSeciliGelsin.Name = "chkStokSecimindeSonAnaGrupSeciliGelsin"
        Me.chkStokSecimindeSonAnaGrupSeciliGelsin.Size = New System.Drawing.Size(17, 20)
        Me.chkStokSecimindeSonAnaGrupSeciliGelsin.TabIndex = 5
        '
        'cmdParam_glb_bStkScmndeSonAltGpScliGlsn
        '
        Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn.Location = New System.Drawing.Point(166, 388)
        Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn.Name = "cmdParam_glb_bStkScmndeSonAltGpScliGlsn"
        Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn.TabIndex = 6
        Me.cmdParam_glb_bStkScmndeSonAltGpScliGlsn.Text = "?"
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label59.Location = New System.Drawing.Point(22, 382)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(141, 29)
        Me.Label59.Text = "Stok seçiminde son Alt Grup seçili gelsin"
        '
        'chkStokSecimindeSonAltGrupSeciliGelsin
        '
        Me.chkStokSecimindeSonAltGrupSeciliGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokSecimindeSonAltGrupSeciliGelsin.Location = New System.Drawing.Point(2, 386)
        Me.chkStokSecimindeSonAltGrupSeciliGelsin.Name = "chkStokSecimindeSonAltGrupSeciliGelsin"
        Me.chkStokSecimindeSonAltGrupSeciliGelsin.Size = New System.Drawing.Size(17, 20)
        Me.chkStokSecimindeSonAltGrupSeciliGelsin.TabIndex = 8
        '
        'cmdParam_CariAdresSorulsun
        '
        Me.cmdParam_CariAdresSorulsun.Location = New System.Drawing.Point(168, 842)
        Me.cmdParam_CariAdresSorulsun.Name = "cmdParam_CariAdresSorulsun"
        Me.cmdParam_CariAdresSorulsun.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_CariAdresSorulsun.TabIndex = 9
        Me.cmdParam_CariAdresSorulsun.Text = "?"
        Me.cmdParam_CariAdresSorulsun.Visible = False
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label56.Location = New System.Drawing.Point(25, 844)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(141, 16)
        Me.Label56.Text = "Cari adres sorulsun"
        Me.Label56.Visible = False
        '
        'chkCariAdresSorulsun
        '
        Me.chkCariAdresSorulsun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariAdresSorulsun.Location = New System.Drawing.Point(3, 842)
        Me.chkCariAdresSorulsun.Name = "chkCariAdresSorulsun"
        Me.chkCariAdresSorulsun.Size = New System.Drawing.Size(17, 20)
        Me.chkCariAdresSorulsun.TabIndex = 11
        Me.chkCariAdresSorulsun.Visible = False
        '
        'cmdParam_RouteTakibiYapilsin
        '
        Me.cmdParam_RouteTakibiYapilsin.Location = New System.Drawing.Point(168, 820)
        Me.cmdParam_RouteTakibiYapilsin.Name = "cmdParam_RouteTakibiYapilsin"
        Me.cmdParam_RouteTakibiYapilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_RouteTakibiYapilsin.TabIndex = 12
        Me.cmdParam_RouteTakibiYapilsin.Text = "?"
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label55.Location = New System.Drawing.Point(25, 822)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(141, 16)
        Me.Label55.Text = "Route takibi yapılsın"
        '
        'chkRouteTakibiYapilsin
        '
        Me.chkRouteTakibiYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkRouteTakibiYapilsin.Location = New System.Drawing.Point(3, 820)
        Me.chkRouteTakibiYapilsin.Name = "chkRouteTakibiYapilsin"
        Me.chkRouteTakibiYapilsin.Size = New System.Drawing.Size(17, 20)
        Me.chkRouteTakibiYapilsin.TabIndex = 14
        '
        'cmdParam_FaturaKayitKapaliMiSor
        '
        Me.cmdParam_FaturaKayitKapaliMiSor.Location = New System.Drawing.Point(168, 794)
        Me.cmdParam_FaturaKayitKapaliMiSor.Name = "cmdParam_FaturaKayitKapaliMiSor"
        Me.cmdParam_FaturaKayitKapaliMiSor.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_FaturaKayitKapaliMiSor.TabIndex = 15
        Me.cmdParam_FaturaKayitKapaliMiSor.Text = "?"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label52.Location = New System.Drawing.Point(25, 784)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(141, 32)
        Me.Label52.Text = "Fatura Kaydederken Kapalı Mı Sor"
        '
        'chkFaturaKayitKapaliMiSor
        '
        Me.chkFaturaKayitKapaliMiSor.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFaturaKayitKapaliMiSor.Location = New System.Drawing.Point(3, 792)
        Me.chkFaturaKayitKapaliMiSor.Name = "chkFaturaKayitKapaliMiSor"
        Me.chkFaturaKayitKapaliMiSor.Size = New System.Drawing.Size(17, 20)
        Me.chkFaturaKayitKapaliMiSor.TabIndex = 17
        '
        'cboFisSatirAciklama
        '
        Me.cboFisSatirAciklama.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        cboFisSatirAciklama.Items.Add("BARKOD")
        cboFisSatirAciklama.Items.Add("OKUMA_SAYISI")
        cboFisSatirAciklama.Items.Add("BOS")
        Me.cboFisSatirAciklama.Location = New System.Drawing.Point(7, 756)
        Me.cboFisSatirAciklama.Name = "cboFisSatirAciklama"
        Me.cboFisSatirAciklama.Size = New System.Drawing.Size(174, 19)
        Me.cboFisSatirAciklama.TabIndex = 18
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label50.Location = New System.Drawing.Point(8, 734)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(167, 15)
        Me.Label50.Text = "Fiş Satır Açıklama Göster"
        '
        'cmdParam_CariIslemlerdeCariSor
        '
        Me.cmdParam_CariIslemlerdeCariSor.Location = New System.Drawing.Point(168, 710)
        Me.cmdParam_CariIslemlerdeCariSor.Name = "cmdParam_CariIslemlerdeCariSor"
        Me.cmdParam_CariIslemlerdeCariSor.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_CariIslemlerdeCariSor.TabIndex = 20
        Me.cmdParam_CariIslemlerdeCariSor.Text = "?"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(25, 710)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(141, 19)
        Me.Label23.Text = "Cari İşlemlerde Cari Sor"
        '
        'chkCariIslemlerdeCariSor
        '
        Me.chkCariIslemlerdeCariSor.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariIslemlerdeCariSor.Location = New System.Drawing.Point(4, 708)
        Me.chkCariIslemlerdeCariSor.Name = "chkCariIslemlerdeCariSor"
        Me.chkCariIslemlerdeCariSor.Size = New System.Drawing.Size(17, 20)
        Me.chkCariIslemlerdeCariSor.TabIndex = 22
        '
        'cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin
        '
        Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin.Location = New System.Drawing.Point(168, 676)
        Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin.Name = "cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin"
        Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin.TabIndex = 23
        Me.cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin.Text = "?"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label43.Location = New System.Drawing.Point(25, 670)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(141, 29)
        Me.Label43.Text = "Sipariş dışı ürün eklemeye izin verilsin"
        '
        'chkSiparisDisiUrunEklemeyeIzinVerilsin
        '
        Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.Location = New System.Drawing.Point(4, 674)
        Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.Name = "chkSiparisDisiUrunEklemeyeIzinVerilsin"
        Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.Size = New System.Drawing.Size(17, 20)
        Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.TabIndex = 25
        '
        'cmdParam_glb_bFisKydndnSonraTahsilatSor
        '
        Me.cmdParam_glb_bFisKydndnSonraTahsilatSor.Location = New System.Drawing.Point(166, 642)
        Me.cmdParam_glb_bFisKydndnSonraTahsilatSor.Name = "cmdParam_glb_bFisKydndnSonraTahsilatSor"
        Me.cmdParam_glb_bFisKydndnSonraTahsilatSor.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bFisKydndnSonraTahsilatSor.TabIndex = 26
        Me.cmdParam_glb_bFisKydndnSonraTahsilatSor.Text = "?"
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label48.Location = New System.Drawing.Point(23, 636)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(141, 29)
        Me.Label48.Text = "Fiş kaydından sonra tahsilat sorulsun"
        '
        'cmdParam_glb_ProformaFiyatCek
        '
        Me.cmdParam_glb_ProformaFiyatCek.Location = New System.Drawing.Point(166, 590)
        Me.cmdParam_glb_ProformaFiyatCek.Name = "cmdParam_glb_ProformaFiyatCek"
        Me.cmdParam_glb_ProformaFiyatCek.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_ProformaFiyatCek.TabIndex = 28
        Me.cmdParam_glb_ProformaFiyatCek.Text = "?"
        '
        'cmdParam_glb_bAlisFisindeFiyat0Gelsin
        '
        Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin.Location = New System.Drawing.Point(166, 544)
        Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin.Name = "cmdParam_glb_bAlisFisindeFiyat0Gelsin"
        Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin.TabIndex = 29
        Me.cmdParam_glb_bAlisFisindeFiyat0Gelsin.Text = "?"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label47.Location = New System.Drawing.Point(23, 544)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(141, 16)
        Me.Label47.Text = "Alış fişlerinde fiyat 0 gelsin"
        '
        'cmdParam_glb_SipFazlaGonderilmesin
        '
        Me.cmdParam_glb_SipFazlaGonderilmesin.Location = New System.Drawing.Point(166, 514)
        Me.cmdParam_glb_SipFazlaGonderilmesin.Name = "cmdParam_glb_SipFazlaGonderilmesin"
        Me.cmdParam_glb_SipFazlaGonderilmesin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_SipFazlaGonderilmesin.TabIndex = 31
        Me.cmdParam_glb_SipFazlaGonderilmesin.Text = "?"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label46.Location = New System.Drawing.Point(23, 510)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(141, 29)
        Me.Label46.Text = "Siparişten fazla gönderilmesin"
        '
        'cmdParam_glb_bUrunListedeVarMiKontrol
        '
        Me.cmdParam_glb_bUrunListedeVarMiKontrol.Location = New System.Drawing.Point(166, 486)
        Me.cmdParam_glb_bUrunListedeVarMiKontrol.Name = "cmdParam_glb_bUrunListedeVarMiKontrol"
        Me.cmdParam_glb_bUrunListedeVarMiKontrol.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bUrunListedeVarMiKontrol.TabIndex = 33
        Me.cmdParam_glb_bUrunListedeVarMiKontrol.Text = "?"
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label45.Location = New System.Drawing.Point(23, 480)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(141, 28)
        Me.Label45.Text = "Ürun listede varmi kontrolü aktif"
        '
        'cmdParam_glb_bDepodakiStoktanFazlaSatamasin
        '
        Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin.Location = New System.Drawing.Point(166, 452)
        Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin.Name = "cmdParam_glb_bDepodakiStoktanFazlaSatamasin"
        Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin.TabIndex = 35
        Me.cmdParam_glb_bDepodakiStoktanFazlaSatamasin.Text = "?"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label44.Location = New System.Drawing.Point(23, 448)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(141, 28)
        Me.Label44.Text = "Depodaki stoktan fazla satamasın"
        '
        'cmdParam_glb_bStkScmndeSonKtgriScliGlsn
        '
        Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn.Location = New System.Drawing.Point(166, 420)
        Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn.Name = "cmdParam_glb_bStkScmndeSonKtgriScliGlsn"
        Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn.TabIndex = 37
        Me.cmdParam_glb_bStkScmndeSonKtgriScliGlsn.Text = "?"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label42.Location = New System.Drawing.Point(23, 414)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(141, 29)
        Me.Label42.Text = "Stok seçiminde son kategori seçili gelsin"
        '
        'cmdParam_glb_bSeriStokSecimiEtkin
        '
        Me.cmdParam_glb_bSeriStokSecimiEtkin.Location = New System.Drawing.Point(166, 329)
        Me.cmdParam_glb_bSeriStokSecimiEtkin.Name = "cmdParam_glb_bSeriStokSecimiEtkin"
        Me.cmdParam_glb_bSeriStokSecimiEtkin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSeriStokSecimiEtkin.TabIndex = 39
        Me.cmdParam_glb_bSeriStokSecimiEtkin.Text = "?"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label41.Location = New System.Drawing.Point(22, 331)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(141, 16)
        Me.Label41.Text = "Seri stok seçimi etkin"
        '
        'cmdParam_glb_KDVDegistirilebilsin
        '
        Me.cmdParam_glb_KDVDegistirilebilsin.Location = New System.Drawing.Point(166, 305)
        Me.cmdParam_glb_KDVDegistirilebilsin.Name = "cmdParam_glb_KDVDegistirilebilsin"
        Me.cmdParam_glb_KDVDegistirilebilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_KDVDegistirilebilsin.TabIndex = 41
        Me.cmdParam_glb_KDVDegistirilebilsin.Text = "?"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label40.Location = New System.Drawing.Point(23, 306)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(141, 16)
        Me.Label40.Text = "KDV Değiştirilebilsin"
        '
        'cmdParam_glb_bAcikFisKTahsilatSorulsun
        '
        Me.cmdParam_glb_bAcikFisKTahsilatSorulsun.Location = New System.Drawing.Point(166, 259)
        Me.cmdParam_glb_bAcikFisKTahsilatSorulsun.Name = "cmdParam_glb_bAcikFisKTahsilatSorulsun"
        Me.cmdParam_glb_bAcikFisKTahsilatSorulsun.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bAcikFisKTahsilatSorulsun.TabIndex = 45
        Me.cmdParam_glb_bAcikFisKTahsilatSorulsun.Text = "?"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label38.Location = New System.Drawing.Point(23, 254)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(141, 28)
        Me.Label38.Text = "Açık fiş kaydederken tahsilat sorulsun"
        '
        'cmdParam_glb_bStkScmEkraniAcilistaGetir
        '
        Me.cmdParam_glb_bStkScmEkraniAcilistaGetir.Location = New System.Drawing.Point(166, 227)
        Me.cmdParam_glb_bStkScmEkraniAcilistaGetir.Name = "cmdParam_glb_bStkScmEkraniAcilistaGetir"
        Me.cmdParam_glb_bStkScmEkraniAcilistaGetir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bStkScmEkraniAcilistaGetir.TabIndex = 47
        Me.cmdParam_glb_bStkScmEkraniAcilistaGetir.Text = "?"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label37.Location = New System.Drawing.Point(23, 222)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(141, 28)
        Me.Label37.Text = "Stok seçim ekranını fiş acılışında getir"
        '
        'cmdParam_glb_SiparisSecimi
        '
        Me.cmdParam_glb_SiparisSecimi.Location = New System.Drawing.Point(166, 188)
        Me.cmdParam_glb_SiparisSecimi.Name = "cmdParam_glb_SiparisSecimi"
        Me.cmdParam_glb_SiparisSecimi.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_SiparisSecimi.TabIndex = 49
        Me.cmdParam_glb_SiparisSecimi.Text = "?"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(23, 179)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(141, 28)
        Me.Label36.Text = "Siparişten Sevk + MalKabul + DepoSevk  Kullanılabilsin"
        '
        'cmdParam_glb_RootTakibiYapilsin
        '
        Me.cmdParam_glb_RootTakibiYapilsin.Location = New System.Drawing.Point(166, 160)
        Me.cmdParam_glb_RootTakibiYapilsin.Name = "cmdParam_glb_RootTakibiYapilsin"
        Me.cmdParam_glb_RootTakibiYapilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_RootTakibiYapilsin.TabIndex = 51
        Me.cmdParam_glb_RootTakibiYapilsin.Text = "?"
        Me.cmdParam_glb_RootTakibiYapilsin.Visible = False
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(23, 161)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(141, 16)
        Me.Label35.Text = "Root Takibi Yapılsın"
        Me.Label35.Visible = False
        '
        'cmdParam_AktifDovizTuru
        '
        Me.cmdParam_AktifDovizTuru.Location = New System.Drawing.Point(166, 134)
        Me.cmdParam_AktifDovizTuru.Name = "cmdParam_AktifDovizTuru"
        Me.cmdParam_AktifDovizTuru.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_AktifDovizTuru.TabIndex = 53
        Me.cmdParam_AktifDovizTuru.Text = "?"
        '
        'cmdParam_glb_SonFisiHemenGonder
        '
        Me.cmdParam_glb_SonFisiHemenGonder.Location = New System.Drawing.Point(166, 104)
        Me.cmdParam_glb_SonFisiHemenGonder.Name = "cmdParam_glb_SonFisiHemenGonder"
        Me.cmdParam_glb_SonFisiHemenGonder.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_SonFisiHemenGonder.TabIndex = 54
        Me.cmdParam_glb_SonFisiHemenGonder.Text = "?"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(21, 106)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(141, 16)
        Me.Label34.Text = "Son fişi hemen gönder"
        '
        'cmdParam_glb_BarkodVarsaDevamGoster
        '
        Me.cmdParam_glb_BarkodVarsaDevamGoster.Location = New System.Drawing.Point(166, 80)
        Me.cmdParam_glb_BarkodVarsaDevamGoster.Name = "cmdParam_glb_BarkodVarsaDevamGoster"
        Me.cmdParam_glb_BarkodVarsaDevamGoster.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_BarkodVarsaDevamGoster.TabIndex = 56
        Me.cmdParam_glb_BarkodVarsaDevamGoster.Text = "?"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(23, 75)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(141, 28)
        Me.Label33.Text = "Barkod bulunursa direk listeye ekle göster"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(23, 45)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(141, 30)
        Me.Label32.Text = "Yeni Barkod Tanımlamaya izin ver"
        '
        'cmdParam_glb_YeniBarkodTanimla
        '
        Me.cmdParam_glb_YeniBarkodTanimla.Location = New System.Drawing.Point(166, 50)
        Me.cmdParam_glb_YeniBarkodTanimla.Name = "cmdParam_glb_YeniBarkodTanimla"
        Me.cmdParam_glb_YeniBarkodTanimla.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_YeniBarkodTanimla.TabIndex = 59
        Me.cmdParam_glb_YeniBarkodTanimla.Text = "?"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(23, 5)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(141, 15)
        Me.Label25.Text = "Fiyat Değiştirmeyi Engelle"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(23, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(141, 16)
        Me.Label13.Text = "Barkodları ana birime çevir"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(23, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 28)
        Me.Label5.Text = "Yeni Barkod Tanımlamaya izin ver"
        '
        'cmdParam_glb_BarAnaBirimeCevir
        '
        Me.cmdParam_glb_BarAnaBirimeCevir.Location = New System.Drawing.Point(166, 25)
        Me.cmdParam_glb_BarAnaBirimeCevir.Name = "cmdParam_glb_BarAnaBirimeCevir"
        Me.cmdParam_glb_BarAnaBirimeCevir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_BarAnaBirimeCevir.TabIndex = 63
        Me.cmdParam_glb_BarAnaBirimeCevir.Text = "?"
        '
        'cmdParam_glb_FiyatBlok
        '
        Me.cmdParam_glb_FiyatBlok.Location = New System.Drawing.Point(166, 3)
        Me.cmdParam_glb_FiyatBlok.Name = "cmdParam_glb_FiyatBlok"
        Me.cmdParam_glb_FiyatBlok.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_FiyatBlok.TabIndex = 64
        Me.cmdParam_glb_FiyatBlok.Text = "?"
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.chkGruplaSayim)
        Me.TabPage16.Controls.Add(Me.Label16)
        Me.TabPage16.Controls.Add(Me.chkGruplaAmbarFisi)
        Me.TabPage16.Controls.Add(Me.chkGruplaSiparis)
        Me.TabPage16.Controls.Add(Me.chkGruplaFatura)
        Me.TabPage16.Controls.Add(Me.chkGruplaIrsaliye)
        Me.TabPage16.Controls.Add(Me.chkGruplaTumu)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(210, 164)
        Me.TabPage16.Text = "Gruplama"
        '
        'chkGruplaSayim
        '
        Me.chkGruplaSayim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGruplaSayim.Location = New System.Drawing.Point(4, 107)
        Me.chkGruplaSayim.Name = "chkGruplaSayim"
        Me.chkGruplaSayim.Size = New System.Drawing.Size(170, 19)
        Me.chkGruplaSayim.TabIndex = 6
        Me.chkGruplaSayim.Text = "Sayımları Grupla"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Panel1)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(210, 164)
        Me.TabPage7.Text = "DB Servis"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbDBServisHicbirzaman)
        Me.Panel1.Controls.Add(Me.rbDBServisGundeBirYapilsin)
        Me.Panel1.Controls.Add(Me.rbDBServisAydaBirYapilsin)
        Me.Panel1.Controls.Add(Me.rbDBServis15GundeBirYapilsin)
        Me.Panel1.Controls.Add(Me.rbDBServisHaftadaBirYapilsin)
    End Sub

#End Region

End Class
