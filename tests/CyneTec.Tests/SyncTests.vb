Imports System.IO
Imports System.Data.SqlServerCe

' Güncelle, the full download and its resume, deleting the downloaded orders, compacting, Araçlar Gönder /
' Temizle / İnt. Aç and the route upload, against the SQL Server stand-in.
Public Class SyncTests

    ' ERP cards: a customer of rep T1 with its address, a stock card with barcode, price and warehouse
    ' movements, two warehouses, a cash box, a lot, an exchange rate and the print template "Fatura" (@p0).
    Private Const ErpKartlar As String =
        "INSERT INTO CARI_HESAPLAR (cari_kod, cari_unvan1, cari_fatura_adres_no, cari_temsilci_kodu) VALUES ('C001', 'Müşteri Bir', 1, 'T1') " &
        "INSERT INTO CARI_HESAP_ADRESLERI (adr_cari_kod, adr_adres_no, adr_cadde, adr_il) VALUES ('C001', 1, 'Cadde 1', 'Ankara') " &
        "INSERT INTO STOKLAR (sto_kod, sto_isim, sto_birim1_ad) VALUES ('S001', 'Stok Bir', 'ADET') " &
        "INSERT INTO BARKOD_TANIMLARI (bar_kodu, bar_stokkodu, bar_birimpntr) VALUES ('8690001', 'S001', 1) " &
        "INSERT INTO STOK_SATIS_FIYAT_LISTE_TANIMLARI (sfl_sirano, sfl_aciklama) VALUES (1, 'Liste 1') " &
        "INSERT INTO STOK_SATIS_FIYAT_LISTELERI (sfiyat_stokkod, sfiyat_listesirano, sfiyat_fiyati) VALUES ('S001', 1, 12.5) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S001', 0, 10, 1, 1, GETDATE(), 'E', 1) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S001', 1, 3, 1, 1, GETDATE(), 'E', 2) " &
        "INSERT INTO DEPOLAR (dep_no, dep_adi) VALUES (1, 'Merkez') " &
        "INSERT INTO DEPOLAR (dep_no, dep_adi) VALUES (2, 'Şube') " &
        "INSERT INTO KASALAR (kas_kod, kas_isim) VALUES ('K01', 'Kasa 1') " &
        "INSERT INTO PARTILOT (pl_partikodu, pl_lotno, pl_stokkodu) VALUES ('P1', 1, 'S001') " &
        "INSERT INTO DOVIZ_KURLARI (dov_tarih, dov_no, dov_fiyat1) VALUES (GETDATE(), 1, 30.5) " &
        "INSERT INTO tbPrb_MobileReport (sName, sData, dteEditDate) VALUES ('Fatura', @p0, GETDATE())"

    ' ERP movements for the Güncelle steps: the customer's new title and a new stock card, its invoice and collection, an open cheque, a route plan
    ' task for today (@p0) and rep T1, open sales, purchase and inter-warehouse orders for warehouse 1, a visit
    ' running today, the stock's warehouse card and a sales condition.
    Private Const ErpHareketler As String =
        "UPDATE CARI_HESAPLAR SET cari_unvan1 = 'Müşteri Bir A.Ş.', cari_lastup_date = GETDATE() WHERE cari_kod = 'C001' " &
        "INSERT INTO STOKLAR (sto_kod, sto_isim) VALUES ('S002', 'Stok İki') " &
        "INSERT INTO CARI_HESAP_HAREKETLERI (cha_kod, cha_tip, cha_meblag, cha_evrak_tip, cha_tarihi, cha_evrakno_seri, cha_evrakno_sira) VALUES ('C001', 0, 100, 63, GETDATE(), 'X', 1) " &
        "INSERT INTO CARI_HESAP_HAREKETLERI (cha_kod, cha_tip, cha_meblag, cha_evrak_tip, cha_tarihi, cha_evrakno_seri, cha_evrakno_sira) VALUES ('C001', 1, 30, 1, GETDATE(), 'X', 2) " &
        "INSERT INTO ODEME_EMIRLERI (sck_tip, sck_sahip_cari_cins, sck_sahip_cari_kodu, sck_tutar, sck_odenen, sck_vade, sck_refno) VALUES (0, 0, 'C001', 40, 0, CONVERT(DATETIME, '2099-1-1', 102), 'CK1') " &
        "INSERT INTO tbRoot (sPersonelKod, sCariKod, dtTarih, bGorevTamam, nSiraNo) VALUES ('T1', 'C001', @p0, 0, 1) " &
        "INSERT INTO SIPARISLER (sip_tip, sip_cins, sip_depono, sip_miktar, sip_teslim_miktar, sip_kapat_fl, sip_stok_kod, sip_musteri_kod, sip_evrakno_seri, sip_evrakno_sira, sip_tarih) VALUES (0, 0, 1, 5, 0, 0, 'S001', 'C001', 'SS', 1, GETDATE()) " &
        "INSERT INTO SIPARISLER (sip_tip, sip_cins, sip_depono, sip_miktar, sip_teslim_miktar, sip_kapat_fl, sip_stok_kod, sip_musteri_kod, sip_evrakno_seri, sip_evrakno_sira, sip_tarih) VALUES (1, 0, 1, 6, 0, 0, 'S001', 'C001', 'SV', 1, GETDATE()) " &
        "INSERT INTO DEPOLAR_ARASI_SIPARISLER (ssip_girdepo, ssip_cikdepo, ssip_miktar, ssip_teslim_miktar, ssip_kapat_fl, ssip_stok_kod, ssip_evrakno_seri, ssip_evrakno_sira, ssip_tarih) VALUES (1, 2, 4, 0, 0, 'S001', 'DA', 1, GETDATE()) " &
        "INSERT INTO ZIYARET_HAREKETLERI (zyrt_CariKodu, zyrt_PersonelKodu, zyrt_AdresNo, zyrt_tamamlandi_fl, zyrt_bas_zamani, zyrt_bit_zamani) VALUES ('C001', 'T1', 1, 0, CONVERT(DATETIME, '2020-1-1', 102), CONVERT(DATETIME, '2099-1-1', 102)) " &
        "INSERT INTO STOK_DEPO_DETAYLARI (sdp_depo_kod, sdp_depo_no, sdp_min_stok) VALUES ('S001', 1, 2) " &
        "INSERT INTO SATIS_SARTLARI (sat_cari_kod, sat_stok_kod, sat_brut_fiyat, sat_basla_tarih, sat_bitis_tarih) VALUES ('C001', 'S001', 11, CONVERT(DATETIME, '2020-1-1', 102), CONVERT(DATETIME, '2099-1-1', 102))"

    Private Shared ReadOnly Sablon As Byte() = Text.Encoding.UTF8.GetBytes("<Rapor/>")


    ' A fresh program behind the licence check, pointed at erp holding the ERP cards; the template "Fatura" is
    ' chosen for invoices as frmPrintDesigners leaves it.
    Private Shared Sub Hazirla(ByVal erp As SqlStandIn)
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        erp.Exec(ErpKartlar, Sablon)
        Assert.True(erp.Connect())
        TestEnv.Local("INSERT INTO tbPrintDesigns (prn_RECno, prn_lastup_date, prn_ana_evrak_turu, prn_dizayn_adi) VALUES (0, @p0, 1, 'Fatura')", New Date(2000, 1, 1))
    End Sub

    ' Tüm Kart Bilgilerini İndir on frmGuncelle (as frmRegister opens it), answered Yes; more answers in extra.
    Private Shared Sub TumKartlar(ByVal ParamArray extra() As TestEnv.DriveStep)
        Dim oSteps As New List(Of TestEnv.DriveStep) From {
            TestEnv.OnForm(Of frmGuncelle)(Sub(f)
                                               f.cmdTumKartBilgileriniIndir.PerformClick()
                                               f.cmdKapat.PerformClick()
                                           End Sub),
            TestEnv.OnMessage("Tüm veriler indirilsinmi?", "Yes")}
        oSteps.AddRange(extra)
        TestEnv.Drive(Sub()
                          Using f As New frmGuncelle
                              f.FormShow(True)
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' The full download and DUR: DUR stops the full download in step 8 (300 more stock cards) and closing
    ' meanwhile is refused; the next run resumes step 8 after the cards it has and ends with every card once,
    ' the template file and the step cleared.
    <Fact>
    Public Sub TumKartlarStoppedByDurResumesAtItsStep()
        Using erp As New SqlStandIn
            Hazirla(erp)
            Dim sStoklar As New Text.StringBuilder
            For i As Integer = 2 To 301
                sStoklar.Append("INSERT INTO STOKLAR (sto_kod) VALUES ('S" & i.ToString("000") & "') ")
            Next
            erp.Exec(sStoklar.ToString())
            TumKartlar(TestEnv.OnForm(Of frmGuncelle)(Sub(f)
                                                          f.cmdKapat.PerformClick()
                                                          f.cmdDURDUR.PerformClick()
                                                      End Sub, Function(f) f.txtState.Text.Contains("STOKLAR indiriliyor")))
            Assert.Contains("İşlem devam ediyor çıkamazsınız!", TestEnv.Messages)
            Assert.Equal("8", GetSetting("DownServerTumKart", ""))
            Assert.InRange(CInt(TestEnv.Local("SELECT COUNT(*) FROM STOKLAR")), 1, 300)
            Assert.Equal(0, CInt(TestEnv.Local("SELECT COUNT(*) FROM PARTILOT")))

            TumKartlar(TestEnv.OnMessage("Bir önceki güncelleme işlemi yarıda kesilmiş. Adım No: 8.", "Yes"))
            Assert.Equal({"Tüm veriler indirilsinmi?", "Bir önceki güncelleme işlemi yarıda kesilmiş. Adım No: 8." & vbCrLf & "Kaldığı yerden devam etmek ister misiniz?"}, TestEnv.Messages)
            Assert.Equal("", GetSetting("DownServerTumKart", "x"))
            Assert.Equal("301 301", TestEnv.Local("SELECT COUNT(*) FROM STOKLAR") & " " & TestEnv.Local("SELECT COUNT(DISTINCT sto_kod) FROM STOKLAR"))
            Assert.Equal("Müşteri Bir", TestEnv.Local("SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = 'C001'"))
            Assert.Equal("Ankara", TestEnv.Local("SELECT adr_il FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod = 'C001'"))
            Assert.Equal("S001", TestEnv.Local("SELECT bar_stokkodu FROM BARKOD_TANIMLARI WHERE bar_kodu = '8690001'"))
            Assert.Equal(12.5, CDbl(TestEnv.Local("SELECT sfiyat_fiyati FROM STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = 'S001'")))
            Assert.Equal(2, CInt(TestEnv.Local("SELECT COUNT(*) FROM DEPOLAR")))
            Assert.Equal("Kasa 1", TestEnv.Local("SELECT kas_isim FROM KASALAR WHERE kas_kod = 'K01'"))
            Assert.Equal(1, CInt(TestEnv.Local("SELECT COUNT(*) FROM PARTILOT")))
            Assert.Equal("<Rapor/>", File.ReadAllText(sProgramPath & "Fatura.xml"))
            Assert.Equal(Today, CDate(TestEnv.Local("SELECT prn_lastup_date FROM tbPrintDesigns WHERE prn_dizayn_adi = 'Fatura'")).Date)
            Assert.Equal(Today, CDate(GetSetting("glb_dtLastProseedDBServisDate", ""))) ' step 37 compacted (no compaction day yet)
        End Using
    End Sub

    ' Güncelle as page 2 opens it, for warehouse 1 and rep T1 (route plan and visits).
    Private Shared Sub Guncelle(ByVal action As Action(Of frmGuncelle), ByVal ParamArray answers() As TestEnv.DriveStep)
        glb_dep_no = 1
        glb_CariTemsilciKodu = "T1" : glb_CariSevkiyatTemsilciKodu = "T1"
        Dim oSteps As New List(Of TestEnv.DriveStep) From {
            TestEnv.OnForm(Of frmGuncelle)(Sub(f)
                                               action(f)
                                               f.cmdKapat.PerformClick()
                                           End Sub)}
        oSteps.AddRange(answers)
        TestEnv.Drive(Sub()
                          Using f As New frmGuncelle
                              f.FormShow(False)
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' Seçili Olanları İndir runs every ticked step (Kartlar: the changed cards) into its local table; the
    ' choices are saved on closing.
    <Fact>
    Public Sub SeciliOlanlariIndirFillsEachStepsTable()
        Using erp As New SqlStandIn
            Hazirla(erp)
            TumKartlar()
            erp.Exec(ErpHareketler, Today)
            glb_SiparisSecimi = 1
            Dim sDurum As String = ""
            Guncelle(Sub(f)
                         For Each c As CheckBox In {f.chkKartlar, f.chkCariBakiyeler, f.chkCariRiskBakiyeleri, f.chkCariHesapHareketleri, f.chkStokBakiye, f.chkDovizKur,
                                                    f.chkRootIndir, f.chkSiparisSevk, f.chkVerilenSiparis, f.chkDepolarArasiSiparis, f.chkRoute, f.chkStokDepoTanitimKartlari}
                             c.Checked = True
                         Next
                         f.cmdSeciliOlanlariIndir.PerformClick()
                         f.btnSatisSartlariIndir.PerformClick() ' the batch leaves this step out
                         f.cmdStokBakiyeleriIndir.PerformClick()
                         sDurum = f.txtState.Text
                     End Sub,
                     TestEnv.OnMessage("Indirilecek toplam kayıt:1", "Yes"), TestEnv.OnMessage("Indirilecek toplam kayıt:1", "Yes"),
                     TestEnv.OnMessage("Indirilecek toplam kayıt:1", "Yes"))
            Assert.Equal(3, TestEnv.Messages.Count)
            Assert.Equal("Müşteri Bir A.Ş.", TestEnv.Local("SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = 'C001'"))
            Assert.Equal("Stok İki", TestEnv.Local("SELECT sto_isim FROM STOKLAR WHERE sto_kod = 'S002'"))
            Assert.Equal(70, CDbl(TestEnv.Local("SELECT A FROM CARI_HESAPLAR_BAKIYE WHERE cari_kod = 'C001'")))
            Assert.Equal(40, CDbl(TestEnv.Local("SELECT risk_bakiye2 FROM CARI_HESAPLAR_RISK_BAKIYE WHERE cari_kod = 'C001'")))
            Assert.Equal(70, CDbl(TestEnv.Local("SELECT SUM(car_tutar) FROM CARI_HAREKETLER WHERE car_kod = 'C001'")))
            Assert.Equal(7, CDbl(TestEnv.Local("SELECT sto_miktar FROM STOKBAKIYE WHERE sto_kod = 'S001' AND sto_dep_no = 1")))
            Assert.Equal(1, sDurum.Split({"Bağlantı kuruldu."}, StringSplitOptions.None).Length - 1) ' each status line once
            Assert.Equal(30.5, CDbl(TestEnv.Local("SELECT MAX(dov_fiyat1) FROM tbDOVIZ_KURLARI")))
            Assert.Equal("C001", TestEnv.Local("SELECT sCariKod FROM tbRoot WHERE sPersonelKod = 'T1'"))
            Assert.Equal(2, CInt(TestEnv.Local("SELECT COUNT(*) FROM SIPARISLER WHERE bTransfer = -1")))
            Assert.Equal(4, CDbl(TestEnv.Local("SELECT ssip_miktar FROM DEPOLAR_ARASI_SIPARISLER WHERE bTransfer = -1")))
            Assert.Equal(-1, CInt(TestEnv.Local("SELECT bTransfer FROM ZIYARET_HAREKETLERI WHERE zyrt_CariKodu = 'C001'")))
            Assert.Equal(2, CDbl(TestEnv.Local("SELECT sdp_min_stok FROM STOK_DEPO_DETAYLARI WHERE sdp_depo_kod = 'S001'")))
            Assert.Equal(11, CDbl(TestEnv.Local("SELECT sat_brut_fiyat FROM SATIS_SARTLARI WHERE sat_cari_kod = 'C001'")))
            Assert.Equal("1", GetSetting("frmGuncelle.RouteIndir", ""))
        End Using
    End Sub

    ' Seçili Olanları İndir's rules: the order steps need glb_SiparisSecimi 1 and a kisit_ setting of "0" locks its step; unsent
    ' movements refuse the balances and ask before the stock balances, unsent visits refuse the route; after a
    ' failed step Devam? No skips the steps after it.
    <Fact>
    Public Sub GuncelleRefusesStepsOverUnsentDataAndAsksToGoOn()
        Using erp As New SqlStandIn
            Hazirla(erp)
            TumKartlar()
            erp.Exec(ErpHareketler, Today)
            SaveSetting("kisit_GuncellemeCariRiskBakiye", "0")
            SaveSetting("frmGuncelle.CariRiskBakiyeleri", "1") ' a saved tick does not survive the lock
            Dim cha As New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
            cha.cha_evrak_tip = 63 : cha.cha_evrakno_seri = "F" : cha.cha_evrakno_sira = 1 : cha.cha_kod = "C001"
            cha.Insert_Local()
            Dim zyrt As New clsZIYARET_HAREKETLERI(False)
            zyrt.zyrt_CariKodu = "C001"
            zyrt.Insert_Local()
            Dim bKilitli As Boolean
            Guncelle(Sub(f)
                         bKilitli = Not (f.chkSiparisSevk.Enabled Or f.cmdVerilenSiparisIndir.Enabled Or f.chkCariRiskBakiyeleri.Enabled Or f.cmdCariRiskBakiyeIndir.Enabled Or f.chkCariRiskBakiyeleri.Checked)
                         If Not bKilitli Then Exit Sub ' a locked step still ticked would stop the batch on its Devam? box
                         For Each c As CheckBox In {f.chkCariBakiyeler, f.chkStokBakiye, f.chkRoute, f.chkStokDepoTanitimKartlari}
                             c.Checked = True
                         Next
                         f.cmdSeciliOlanlariIndir.PerformClick()
                     End Sub,
                     TestEnv.OnMessage("Cari bakiyeler indirilemedi!", "Yes"),
                     TestEnv.OnMessage("Sisteme gönderilmemiş veriler var. Stoklar indirilminmi?", "No"),
                     TestEnv.OnMessage("Stok bakiyeleri indirilemedi!", "Yes"),
                     TestEnv.OnMessage("Route indirilemedi!", "No"))
            Assert.True(bKilitli)
            Assert.Equal({"Cari Bakiyelerini indirebilmeniniz için önce gönderilmemiş verileri göndermelisiniz !",
                          "Cari bakiyeler indirilemedi! Diğer adımlara devam etmek istiyor musunuz?",
                          "Sisteme gönderilmemiş veriler var. Stoklar indirilminmi?",
                          "Stok bakiyeleri indirilemedi! Diğer adımlara devam etmek istiyor musunuz?",
                          "Günderilmemiş Route bilgileri var. Önce gönderim yapmalısınız!",
                          "Route indirilemedi! Diğer adımlara devam etmek istiyor musunuz?"}, TestEnv.Messages)
            Assert.Equal(0, CInt(TestEnv.Local("SELECT COUNT(*) FROM CARI_HESAPLAR_BAKIYE")))
            Assert.Equal(0, CInt(TestEnv.Local("SELECT COUNT(*) FROM STOKBAKIYE")))
            Assert.Equal(0, CInt(TestEnv.Local("SELECT COUNT(*) FROM STOK_DEPO_DETAYLARI")))
        End Using
    End Sub

    ' Sil of each downloaded order kind is refused while invoices, waybills or warehouse slips are unsent;
    ' once they are sent it deletes the downloaded (bTransfer -1/-2) orders only.
    <Fact>
    Public Sub SilDeletesDownloadedOrdersOnlyAfterInvoicesAndWaybillsAreSent()
        Using erp As New SqlStandIn
            Hazirla(erp)
            TumKartlar()
        End Using
        For Each n As Integer In {-1, -2, 0}
            Dim sip As New clsSIPARISLER(False)
            sip.sip_tip = If(n = -2, 1, 0) : sip.sip_fileid = 21 : sip.sip_evrakno_sira = 10 - n : sip.bTransfer = n
            sip.Insert_Local()
        Next
        Dim ssip As New clsDEPOLAR_ARASI_SIPARISLER(False)
        ssip.bTransfer = -1
        ssip.Insert_Local()
        Cari(0, 63, "F", 1, 0)
        Stok(1, "I", 0, 0) : Stok(2, "A", 0, 0)
        Guncelle(Sub(f)
                     f.btnSipSevkSil.PerformClick() : f.btnVerilenSiparisSil.PerformClick() : f.btnDepolarArasiSiparisSil.PerformClick()
                     TestEnv.Local("UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1")
                     f.btnSipSevkSil.PerformClick()
                     TestEnv.Local("UPDATE STOK_HAREKETLERI SET bTransfer = 1")
                     f.btnSipSevkSil.PerformClick() : f.btnVerilenSiparisSil.PerformClick() : f.btnDepolarArasiSiparisSil.PerformClick()
                 End Sub)
        Assert.Equal({"Siparişten sevk fişlerini silebilmeniz için öncelikte FATURALARI göndermeniz gerekiyor!",
                      "Mal kabul fişlerini silebilmeniz için öncelikte FATURALARI göndermeniz gerekiyor!",
                      "Depolar arası sipariş fişlerini silebilmeniz için öncelikte AMBAR FİŞLERİNİ göndermeniz gerekiyor!",
                      "Siparişten sevk fişlerini silebilmeniz için öncelikte İRSALİYELERİ göndermeniz gerekiyor!",
                      "Sipariş sevk silme işlemi tamamlandı!", "Mal kabul verilen sipariş silme işlemi tamamlandı!",
                      "Depolar arası sipariş silme işlemi tamamlandı!"}, TestEnv.Messages)
        Assert.Equal("1 0", TestEnv.Local("SELECT COUNT(*) FROM SIPARISLER") & " " & TestEnv.Local("SELECT bTransfer FROM SIPARISLER"))
        Assert.Equal(0, CInt(TestEnv.Local("SELECT COUNT(*) FROM DEPOLAR_ARASI_SIPARISLER")))
    End Sub

    ' Database Optimize - Başla compacts the local database in place and records the day; the tick is
    ' preset from the DB Servis schedule: due daily after three days, not due on the day of the compaction.
    <Fact>
    Public Sub DatabaseOptimizeCompactsInPlaceAndRecordsTheDay()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        SaveSetting("glb_dtLastProseedDBServisDate", Today.AddDays(-3))
        glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin"
        Dim bOnce, bSonra As Boolean, sDurum As String = ""
        Guncelle(Sub(f)
                     bOnce = f.chkDBCompact.Checked
                     f.cmdDBCompact.PerformClick()
                     sDurum = f.txtState.Text
                 End Sub)
        Guncelle(Sub(f) bSonra = f.chkDBCompact.Checked)
        Assert.True(bOnce)
        Assert.False(bSonra)
        Assert.StartsWith("Database başarı ile optimize edildi", sDurum)
        Assert.Equal(Today, CDate(GetSetting("glb_dtLastProseedDBServisDate", "")))
        Assert.Equal("1433", GetSetting("DBPort", ""))
        Assert.True(File.Exists(sLocalDB))
        Assert.False(File.Exists(sProgramPath & "db_yedek.sdf"))
    End Sub

    ' A customer movement (an invoice header, collection or expense of customer C001) as its entry form saves it.
    Private Shared Function Cari(ByVal nTip As Byte, ByVal nEvrakTip As Integer, ByVal sSeri As String, ByVal nSira As Long, ByVal nTransfer As Integer) As Long
        Dim cha As New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
        cha.cha_tip = nTip : cha.cha_evrak_tip = nEvrakTip : cha.cha_evrakno_seri = sSeri : cha.cha_evrakno_sira = nSira
        cha.cha_kod = "C001" : cha.cha_meblag = 25 : cha.cha_tarihi = Today : cha.bTransfer = nTransfer
        cha.Insert_Local()
        Return cha.cha_RECno
    End Function

    ' A stock line of 2 x S001 from warehouse 2 to 1 (an invoice's line when nFatura is its header).
    Private Shared Sub Stok(ByVal nEvrakTip As Integer, ByVal sSeri As String, ByVal nFatura As Long, ByVal nTransfer As Integer)
        Dim sth As New clsSTOK_HAREKETLERI(False, False, "STOK_HAREKETLERI")
        sth.sth_evraktip = nEvrakTip : sth.sth_evrakno_seri = sSeri : sth.sth_evrakno_sira = 1 : sth.sth_fat_recid_recno = nFatura
        sth.sth_stok_kod = "S001" : sth.sth_cari_kodu = "C001" : sth.sth_miktar = 2 : sth.sth_tutar = 25 : sth.sth_tarih = Today
        sth.sth_giris_depo_no = 1 : sth.sth_cikis_depo_no = 2 : sth.bTransfer = nTransfer
        sth.Insert_Local()
    End Sub

    ' One document of each kind Gönder sends, as the entry forms leave them: an invoice (with its line and a
    ' linked cash collection T/1), a cheque collection T/2, an expense, a waybill, a warehouse slip, an order,
    ' a proforma order, an inter-warehouse order and a count.
    Private Shared Sub Belgeler(ByVal nTransfer As Integer)
        Dim nFatura As Long = Cari(0, 63, "F", 1, nTransfer)
        Stok(4, "F", nFatura, nTransfer)
        TestEnv.Local("INSERT INTO tbFATURA_TAHSILAT_BAGLANTISI (Fatura_RecNo, Tahsilat_RecNo, Tahsilat_EvrakSeri, Tahsilat_EvrakSira) VALUES (@p0, @p1, 'T', 1)", nFatura, Cari(1, 1, "T", 1, nTransfer))
        Cari(1, 1, "T", 2, nTransfer)
        Dim sck As New clsODEME_EMIRLERI(False)
        sck.sck_tip = 0 : sck.sck_refno = "CK9" : sck.sck_tutar = 25 : sck.sck_vade = Today : sck.sck_sahip_cari_kodu = "C001"
        sck.sck_ilk_evrak_seri = "T" : sck.sck_ilk_evrak_sira_no = 2 : sck.bTransfer = nTransfer
        sck.Insert_Local()
        Cari(1, 37, "M", 1, nTransfer)
        Stok(1, "I", 0, nTransfer)
        Stok(2, "A", 0, nTransfer)
        Dim sip As New clsSIPARISLER(False)
        sip.sip_fileid = 21 : sip.sip_evrakno_seri = "S" : sip.sip_evrakno_sira = 1 : sip.sip_stok_kod = "S001" : sip.sip_musteri_kod = "C001"
        sip.sip_miktar = 3 : sip.sip_tarih = Today : sip.bTransfer = nTransfer
        sip.Insert_Local()
        Dim pro As New clsPROFORMA_SIPARISLER(False)
        pro.pro_fileid = 22 : pro.pro_evrakno_seri = "P" : pro.pro_evrakno_sira = 1 : pro.pro_stokkodu = "S001" : pro.pro_mustkodu = "C001"
        pro.pro_miktar = 3 : pro.pro_tarihi = Today : pro.bTransfer = nTransfer
        pro.Insert_Local()
        Dim ssip As New clsDEPOLAR_ARASI_SIPARISLER(False)
        ssip.ssip_evrakno_seri = "D" : ssip.ssip_evrakno_sira = 1 : ssip.ssip_stok_kod = "S001" : ssip.ssip_miktar = 4
        ssip.ssip_girdepo = 1 : ssip.ssip_cikdepo = 2 : ssip.ssip_tarih = Today : ssip.bTransfer = nTransfer
        ssip.Insert_Local()
        Dim sym As New clsSAYIM_SONUCLARI(False)
        sym.sym_evrakno = 1 : sym.sym_depono = 1 : sym.sym_tarihi = Today : sym.sym_Stokkodu = "S001" : sym.sym_miktar1 = 7 : sym.bTransfer = nTransfer
        sym.Insert_Local()
    End Sub

    ' Araçlar as page 1 opens it; action presses its buttons.
    Private Shared Sub Araclar(ByVal action As Action(Of frmAraclar), ByVal ParamArray answers() As TestEnv.DriveStep)
        Dim oSteps As New List(Of TestEnv.DriveStep) From {
            TestEnv.OnForm(Of frmAraclar)(Sub(f)
                                              action(f)
                                              TestEnv.Press(f.btnAnaMenu)
                                          End Sub)}
        oSteps.AddRange(answers)
        TestEnv.Drive(Sub()
                          Using f As New frmAraclar
                              f.FormShow()
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' Gönder sends a new customer (renumbered past the server's code, with its address), a new lot and
    ' barcode, a closed visit and every document kind, each as its batch, and marks each sent; an invoice whose series and
    ' number the server holds is refused with the program's message and stays unsent.
    <Fact>
    Public Sub GonderSendsEveryPendingDocumentAndRefusesADuplicateNumber()
        Using erp As New SqlStandIn
            Hazirla(erp)
            TumKartlar()
            Belgeler(0)
            TestEnv.Local("UPDATE SIPARISLER SET sip_parti_kodu = 'P1', sip_lot_no = 1") ' the order's line takes the new lot P1/1
            ' Since the download another terminal has sent customer C002 and invoice F/2; visit 1 of the
            ' server's route was downloaded and is now closed (route tracking on).
            erp.Exec("INSERT INTO CARI_HESAPLAR (cari_kod) VALUES ('C002') INSERT INTO CARI_HESAP_HAREKETLERI (cha_evrak_tip, cha_evrakno_seri, cha_evrakno_sira, cha_kod) VALUES (63, 'F', 2, 'C001') " &
                     "INSERT INTO ZIYARET_HAREKETLERI (zyrt_CariKodu) VALUES ('C001')")
            Dim zyrt As New clsZIYARET_HAREKETLERI(False)
            zyrt.zyrt_RECno = 1 : zyrt.zyrt_CariKodu = "C001" : zyrt.zyrt_tamamlandi_fl = 1
            zyrt.Insert_Local()
            glb_RouteTakibiYapilsin = 1
            Dim oCari As New clsCARI_HESAPLAR(False)
            oCari.cari_kod = "C002" : oCari.cari_unvan1 = "Yeni Müşteri" : oCari.cari_fatura_adres_no = 1 : oCari.bTransfer = 2
            oCari.Insert_Local()
            TestEnv.Local("INSERT INTO CARI_HESAP_ADRESLERI (adr_RECno, adr_cari_kod, adr_adres_no, adr_il, bTransfer) VALUES (99, 'C002', 1, 'İzmir', 2)")
            Dim lot As New clsPARTILOT(False)
            lot.pl_partikodu = "P1" : lot.pl_lotno = 1 : lot.pl_stokkodu = "S001" : lot.bTransfer = 2
            lot.Insert_Local()
            Dim bar As New clsBARKOD_TANIMLARI(False)
            bar.bar_kodu = "8690002" : bar.bar_stokkodu = "S001" : bar.bTransfer = 2
            bar.Insert_Local()
            Cari(0, 63, "F", 2, 0)
            Araclar(Sub(f) TestEnv.Press(f.btnTumunuGonder), TestEnv.OnMessage("sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", "Yes"))
            Assert.Equal({"Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & "Evrak Seri:F  Sıra No:2" & vbCrLf & "Son ervak Sıra No:2",
                          "'cha_RECno:" & TestEnv.Local("SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_sira = 2 AND cha_evrakno_seri = 'F'") & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?"}, TestEnv.Messages)
            Assert.Equal("İzmir", erp.Query("SELECT adr_il FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod = 'C003'").Rows(0)(0))
            Assert.Equal("Yeni Müşteri", erp.Query("SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = 'C003'").Rows(0)(0))
            Assert.Equal(2, CInt(erp.Query("SELECT pl_lotno FROM PARTILOT WHERE pl_RECno = 2").Rows(0)(0)))
            Assert.Equal(2, CInt(TestEnv.Local("SELECT sip_lot_no FROM SIPARISLER WHERE sip_evrakno_seri = 'S'")))
            Assert.Equal(1, erp.Query("SELECT * FROM BARKOD_TANIMLARI WHERE bar_kodu = '8690002'").Rows.Count)
            For Each sSorgu As String In {"CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 63 AND cha_evrakno_seri = 'F' AND cha_evrakno_sira = 1",
                                          "STOK_HAREKETLERI WHERE sth_evraktip = 4 AND sth_evrakno_seri = 'F'",
                                          "CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 1 AND cha_evrakno_seri = 'T'", "ODEME_EMIRLERI WHERE sck_refno = 'CK9'",
                                          "CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 37", "STOK_HAREKETLERI WHERE sth_evraktip = 1",
                                          "STOK_HAREKETLERI WHERE sth_evraktip = 2", "SIPARISLER WHERE sip_evrakno_seri = 'S'",
                                          "PROFORMA_SIPARISLER WHERE pro_evrakno_seri = 'P'", "DEPOLAR_ARASI_SIPARISLER WHERE ssip_evrakno_seri = 'D'",
                                          "SAYIM_SONUCLARI WHERE sym_Stokkodu = 'S001'", "ZIYARET_HAREKETLERI WHERE zyrt_tamamlandi_fl = 1"}
                Assert.True(erp.Query("SELECT COUNT(*) FROM " & sSorgu).Rows(0)(0) = If(sSorgu.Contains("'T'"), 2, 1), sSorgu)
            Next
            Assert.Equal("C003", TestEnv.Local("SELECT cari_kod FROM CARI_HESAPLAR WHERE cari_unvan1 = 'Yeni Müşteri' AND bTransfer = 0"))
            Assert.Equal(1, CInt(TestEnv.Local("SELECT bTransfer FROM BARKOD_TANIMLARI WHERE bar_kodu = '8690002'")))
            Assert.Equal(1, CInt(TestEnv.Local("SELECT COUNT(*) FROM CARI_HESAP_HAREKETLERI WHERE bTransfer = 0")))
            For Each sTablo As String In {"STOK_HAREKETLERI WHERE sth_evraktip <> 4", "SIPARISLER", "PROFORMA_SIPARISLER", "DEPOLAR_ARASI_SIPARISLER", "SAYIM_SONUCLARI", "ZIYARET_HAREKETLERI"}
                Assert.True(CInt(TestEnv.Local("SELECT COUNT(*) FROM " & sTablo & If(sTablo.Contains("WHERE"), " AND", " WHERE") & " bTransfer <> 1")) = 0, sTablo)
            Next
            ' F/2 set aside, the server gone (a dead port): the next Gönder finds no connection left open and says so.
            TestEnv.Local("UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1")
            nDBPortNo = TestEnv.FreePort()
            Araclar(Sub(f) TestEnv.Press(f.btnTumunuGonder))
            Assert.Equal({"Uzak sunucu bağlantısı yapılamadı!"}, TestEnv.Messages)
        End Using
    End Sub

    ' Temizle deletes the sent documents of every kind with their lines and keeps the unsent ones.
    <Fact>
    Public Sub TemizleDeletesOnlySentDocuments()
        Using erp As New SqlStandIn
            Hazirla(erp)
            TumKartlar()
        End Using
        Belgeler(1)
        Dim nFatura As Long = Cari(0, 63, "G", 1, 0)
        Stok(4, "G", nFatura, 0)
        Araclar(Sub(f) TestEnv.Press(f.btnTumunuTemizle))
        Assert.Empty(TestEnv.Messages)
        Assert.Equal("1 G", TestEnv.Local("SELECT COUNT(*) FROM CARI_HESAP_HAREKETLERI") & " " & TestEnv.Local("SELECT cha_evrakno_seri FROM CARI_HESAP_HAREKETLERI"))
        Assert.Equal("1 G", TestEnv.Local("SELECT COUNT(*) FROM STOK_HAREKETLERI") & " " & TestEnv.Local("SELECT sth_evrakno_seri FROM STOK_HAREKETLERI"))
        For Each sTablo As String In {"ODEME_EMIRLERI", "SIPARISLER", "PROFORMA_SIPARISLER", "DEPOLAR_ARASI_SIPARISLER", "SAYIM_SONUCLARI"}
            Assert.True(CInt(TestEnv.Local("SELECT COUNT(*) FROM " & sTablo)) = 0, sTablo)
        Next
    End Sub

    ' Route upload: the route and route-plan steps bring today's visit and task of rep T1; the visit closed on the
    ' terminal (frmZiyaretTakip) and the task done (frmFis.KaydetRoot) go back to the server and are marked sent.
    <Fact>
    Public Sub ClosedVisitAndDoneTaskGoBackToTheServer()
        Using erp As New SqlStandIn
            Hazirla(erp)
            TumKartlar()
            erp.Exec(ErpHareketler, Today)
            ' The Root planı step is hidden on the form; its saved choice ticks it.
            SaveSetting("frmGuncelle.RootIndir", "1") : SaveSetting("frmGuncelle.RouteIndir", "1")
            Guncelle(Sub(f) f.cmdSeciliOlanlariIndir.PerformClick())
            Dim zyrt As New clsZIYARET_HAREKETLERI(True)
            zyrt.zyrt_RECno = CLng(TestEnv.Local("SELECT zyrt_RECno FROM ZIYARET_HAREKETLERI WHERE zyrt_CariKodu = 'C001'"))
            Assert.True(zyrt.Select_Local())
            zyrt.zyrt_tamamlandi_fl = 1 : zyrt.zyrt_Aciklama = "Görüşüldü" : zyrt.bTransfer = 0
            zyrt.Update_Local()
            TestEnv.Local("UPDATE tbRoot SET dtIslemZamani = GETDATE(), bGorevTamam = 1 WHERE sPersonelKod = 'T1'")
            TestEnv.Drive(Sub()
                              Assert.True(SendToServer_Route())
                              Assert.True(SendToServer_Root())
                          End Sub)
            Assert.Empty(TestEnv.Messages)
            Dim dt As DataTable = erp.Query("SELECT zyrt_tamamlandi_fl, zyrt_Aciklama FROM ZIYARET_HAREKETLERI")
            Assert.Equal("1 Görüşüldü", dt.Rows(0)(0) & " " & dt.Rows(0)(1))
            Assert.Equal(1, CInt(erp.Query("SELECT bGorevTamam FROM tbRoot WHERE sPersonelKod = 'T1'").Rows(0)(0)))
            Assert.Equal(1, CInt(TestEnv.Local("SELECT bTransfer FROM ZIYARET_HAREKETLERI")))
            Assert.Equal(1, CInt(TestEnv.Local("SELECT bTransfer FROM tbRoot")))
        End Using
    End Sub

    ' A full download after an incremental one on the same object fetches every server movement again, not only
    ' those at or after the newest local change date, and leaves sFilter as the caller set it.
    <Fact>
    Public Sub CariHareketFullDownloadAfterIncrementalFetchesEveryRow()
        Using erp As New SqlStandIn
            Hazirla(erp)
            erp.Exec("INSERT INTO CARI_HESAP_HAREKETLERI (cha_kod, cha_evrakno_seri, cha_evrakno_sira, cha_lastup_date) VALUES ('C001', 'X', 1, CONVERT(DATETIME, '2020-1-1', 102)) " &
                     "INSERT INTO CARI_HESAP_HAREKETLERI (cha_kod, cha_evrakno_seri, cha_evrakno_sira, cha_lastup_date) VALUES ('C001', 'X', 2, CONVERT(DATETIME, '2020-2-1', 102))")
            Dim cha As New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
            Assert.True(cha.Download_All_FromServer(False))
            Assert.True(cha.Download_All_FromServer(True))
            Assert.True(cha.Download_All_FromServer(False))
            Assert.Equal(2, CInt(TestEnv.Local("SELECT COUNT(*) FROM CARI_HESAP_HAREKETLERI")))
            Assert.Equal("", cha.sFilter)
        End Using
    End Sub

    ' Update_StokRenk stopped by a colour it can't write (after the server handed a newer colour first) takes the colours
    ' dated before the newest copied one on its next run too, and a colour without a name or kirilim is copied with them;
    ' Update_StokBeden copies such a size.
    <Fact>
    Public Sub StokRenkCopyStoppedPartwayLeavesNoOlderColourBehind()
        Using erp As New SqlStandIn
            Hazirla(erp)
            Dim sKirilim As String = ""
            For i As Integer = 1 To 60
                sKirilim &= ", rnk_kirilim_" & i & " nVARCHAR(40)"
            Next
            TestEnv.Local("CREATE TABLE tbStokRenk (rnk_RECno INT, rnk_lastup_date DATETIME, rnk_kodu nVARCHAR(25), rnk_ismi nVARCHAR(40)" & sKirilim & ")")
            erp.Exec("INSERT INTO STOK_RENK_TANIMLARI (rnk_kodu, rnk_ismi, rnk_lastup_date) VALUES ('K1', 'Kırmızı', CONVERT(DATETIME, '2020-3-1', 102)) " &
                     "INSERT INTO STOK_RENK_TANIMLARI (rnk_kodu, rnk_ismi, rnk_lastup_date) VALUES ('K2', 'Mor', CONVERT(DATETIME, '2020-2-1', 102)) " &
                     "INSERT INTO STOK_RENK_TANIMLARI (rnk_kodu, rnk_ismi, rnk_lastup_date) VALUES ('K3', 'Sarı', CONVERT(DATETIME, '2020-1-1', 102))")
            TestEnv.Local("CREATE TRIGGER tHata BEFORE INSERT ON tbStokRenk WHEN NEW.rnk_kodu = 'K2' BEGIN SELECT RAISE(ABORT, 'disk full'); END")
            TestEnv.Drive(Sub() Assert.False(Update_StokRenk()))
            Assert.StartsWith("Update_StokRenk: StokRenk Tablosu yüklenemedi!", TestEnv.Messages.Single())
            TestEnv.Local("DROP TRIGGER tHata")
            erp.Exec("UPDATE STOK_RENK_TANIMLARI SET rnk_ismi = NULL, rnk_kirilim_1 = NULL, rnk_kirilim_60 = NULL, rnk_lastup_date = CONVERT(DATETIME, '2020-4-1', 102) WHERE rnk_kodu = 'K2'")
            TestEnv.Drive(Sub() Assert.True(Update_StokRenk()))
            Assert.Equal("3 Sarı", TestEnv.Local("SELECT COUNT(*) FROM tbStokRenk") & " " & TestEnv.Local("SELECT rnk_ismi FROM tbStokRenk WHERE rnk_kodu = 'K3'"))
            TestEnv.Local("CREATE TABLE tbStokBeden (bdn_RECno INT, bdn_lastup_date DATETIME, bdn_kodu nVARCHAR(25), bdn_ismi nVARCHAR(40)" & sKirilim.Replace("rnk", "bdn") & ")")
            erp.Exec("INSERT INTO STOK_BEDEN_TANIMLARI (bdn_kodu, bdn_ismi, bdn_kirilim_1, bdn_kirilim_40) VALUES ('B1', NULL, NULL, NULL)")
            TestEnv.Drive(Sub() Assert.True(Update_StokBeden()))
            Assert.Equal("B1", TestEnv.Local("SELECT bdn_kodu FROM tbStokBeden"))
        End Using
    End Sub

    ' İnt. Aç sends a GET for the register address (here the licence stand-in) and shows nothing.
    <Fact>
    Public Sub IntAcRequestsTheRegisterAddress()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        Using lisans As New LicenceStandIn
            lisans.Use()
            Araclar(Sub(f) TestEnv.Press(f.btnInternetAc))
            Assert.Empty(TestEnv.Messages)
            Assert.Contains("GET " & New Uri(sRegisterInformation).AbsolutePath, lisans.Log.ToString())
        End Using
    End Sub

End Class
