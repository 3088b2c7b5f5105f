Imports System.IO
Imports System.Linq
Imports System.Data.SqlServerCe

' Set-up shared by CustomerStockReportTests and PrintTests: the ERP rows as an ERP holds
' them, print templates stored on the server, and the downloads of frmGuncelle that bring them to the terminal.
Friend NotInheritable Class Kurulum

    ' Customers C001 (address 1 in Ankara, price list 1) and C002 (locked); C001's movements (debit 1000, credit
    ' 400), its cheques and notes (a 300 cheque overdue with 100 paid, 150 and 50 due later, one paid off), its
    ' credit limit and an open order line (10 ordered, 4 delivered, 125 + 22.5 tax); stocks S001-S004 (S001 with
    ' barcode 869000100001 and two prices) in warehouses 1 and 2 (S001: 10 in, 3 out, 2 moved to 2; S003: 4;
    ' S004: 1); a visit of C001 planned from yesterday to tomorrow; a USD rate. Dates: @p0 today-10, @p1 today-5,
    ' @p2 today-3, @p3 today+30, @p4 today+10, @p5 yesterday, @p6 tomorrow, @p7 today.
    Private Const ErpSatirlari As String =
        "INSERT INTO CARI_HESAPLAR (cari_kod, cari_unvan1, cari_fatura_adres_no, cari_satis_fk) VALUES ('C001', 'Müşteri Bir', 1, 1) " &
        "INSERT INTO CARI_HESAPLAR (cari_kod, cari_unvan1, cari_fatura_adres_no, cari_cari_kilitli_flg) VALUES ('C002', 'Kilitli Müşteri', 1, 1) " &
        "INSERT INTO CARI_HESAP_ADRESLERI (adr_cari_kod, adr_adres_no, adr_cadde, adr_ilce, adr_il, adr_uzaklik_kodu) VALUES ('C001', 1, 'Cadde 1', 'Çankaya', 'Ankara', '1') " &
        "INSERT INTO CARI_HESAP_ADRESLERI (adr_cari_kod, adr_adres_no, adr_il) VALUES ('C002', 1, 'İzmir') " &
        "INSERT INTO CARI_HESAP_HAREKETLERI (cha_evrak_tip, cha_evrakno_seri, cha_evrakno_sira, cha_tip, cha_cari_cins, cha_kod, cha_meblag, cha_tarihi, cha_aciklama) VALUES (63, 'FA', 1, 0, 0, 'C001', 1000, @p0, 'Fatura') " &
        "INSERT INTO CARI_HESAP_HAREKETLERI (cha_evrak_tip, cha_evrakno_seri, cha_evrakno_sira, cha_tip, cha_cari_cins, cha_kod, cha_meblag, cha_tarihi, cha_aciklama) VALUES (1, 'TA', 1, 1, 0, 'C001', 400, @p1, 'Tahsilat') " &
        "INSERT INTO ODEME_EMIRLERI (sck_tip, sck_vade, sck_tutar, sck_odenen, sck_sahip_cari_cins, sck_sahip_cari_kodu) VALUES (0, @p2, 300, 100, 0, 'C001') " &
        "INSERT INTO ODEME_EMIRLERI (sck_tip, sck_vade, sck_tutar, sck_odenen, sck_sahip_cari_cins, sck_sahip_cari_kodu) VALUES (1, @p3, 150, 0, 0, 'C001') " &
        "INSERT INTO ODEME_EMIRLERI (sck_tip, sck_vade, sck_tutar, sck_odenen, sck_sahip_cari_cins, sck_sahip_cari_kodu) VALUES (6, @p4, 50, 0, 0, 'C001') " &
        "INSERT INTO ODEME_EMIRLERI (sck_tip, sck_vade, sck_tutar, sck_odenen, sck_sahip_cari_cins, sck_sahip_cari_kodu) VALUES (0, @p4, 80, 80, 0, 'C001') " &
        "INSERT INTO CARI_HESAP_KREDI_LIMITLERI (krl_cari_kod, krl_limit) VALUES ('C001', 5000) " &
        "INSERT INTO SIPARISLER (sip_tip, sip_cins, sip_evrakno_seri, sip_evrakno_sira, sip_satirno, sip_tarih, sip_musteri_kod, sip_stok_kod, sip_miktar, sip_teslim_miktar, sip_tutar, sip_vergi, sip_kapat_fl) VALUES (0, 0, 'SA', 1, 0, @p7, 'C001', 'S001', 10, 4, 125, 22.5, 0) " &
        "INSERT INTO STOKLAR (sto_kod, sto_isim, sto_birim1_ad) VALUES ('S001', 'Stok Bir', 'ADET') " &
        "INSERT INTO STOKLAR (sto_kod, sto_isim, sto_birim1_ad) VALUES ('S002', 'Stok İki', 'ADET') " &
        "INSERT INTO STOKLAR (sto_kod, sto_isim, sto_birim1_ad) VALUES ('S003', 'Stok Üç', 'KG') " &
        "INSERT INTO STOKLAR (sto_kod, sto_isim, sto_birim1_ad) VALUES ('S004', 'Stok Dört', 'KG') " &
        "INSERT INTO BARKOD_TANIMLARI (bar_kodu, bar_stokkodu, bar_birimpntr) VALUES ('869000100001', 'S001', 1) " &
        "INSERT INTO STOK_SATIS_FIYAT_LISTE_TANIMLARI (sfl_sirano, sfl_aciklama) VALUES (1, 'Liste 1') " &
        "INSERT INTO STOK_SATIS_FIYAT_LISTE_TANIMLARI (sfl_sirano, sfl_aciklama) VALUES (2, 'Liste 2') " &
        "INSERT INTO STOK_SATIS_FIYAT_LISTELERI (sfiyat_stokkod, sfiyat_listesirano, sfiyat_fiyati) VALUES ('S001', 1, 12.5) " &
        "INSERT INTO STOK_SATIS_FIYAT_LISTELERI (sfiyat_stokkod, sfiyat_listesirano, sfiyat_fiyati) VALUES ('S001', 2, 14) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S001', 0, 10, 1, 1, @p0, 3, 'E', 1) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S001', 1, 3, 1, 1, @p1, 1, 'E', 2) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S001', 2, 2, 2, 1, @p1, 2, 'E', 3) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S003', 0, 4, 1, 1, @p1, 3, 'E', 4) " &
        "INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S004', 0, 1, 1, 1, @p1, 3, 'E', 5) " &
        "INSERT INTO DEPOLAR (dep_no, dep_adi) VALUES (1, 'Merkez') " &
        "INSERT INTO DEPOLAR (dep_no, dep_adi) VALUES (2, 'Şube') " &
        "INSERT INTO ZIYARET_HAREKETLERI (zyrt_CariKodu, zyrt_AdresNo, zyrt_bas_zamani, zyrt_bit_zamani, zyrt_tamamlandi_fl) VALUES ('C001', 1, @p5, @p6, 0) " &
        "INSERT INTO DOVIZ_KURLARI (dov_no, dov_tarih, dov_fiyat1, dov_fiyat2, dov_fiyat3, dov_fiyat4) VALUES (1, @p7, 30.5, 30.5, 30.5, 30.5)"

    ''' <summary>A fresh program behind the licence check, pointed at erp holding the ERP rows.</summary>
    Friend Shared Sub Yeni(ByVal erp As SqlStandIn)
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        erp.Exec(ErpSatirlari, Today.AddDays(-10), Today.AddDays(-5), Today.AddDays(-3), Today.AddDays(30), Today.AddDays(10), Today.AddDays(-1), Today.AddDays(1), Today)
        Assert.True(erp.Connect())
        StopDBConn()
        glb_PrnUse = "FILE" : sPrinterPort = "FILE"
    End Sub

    ''' <summary>
    ''' The print template sAd on the server (tbPrb_MobileReport) and chosen on the terminal for a document kind
    ''' (a tbPrintDesigns row as frmPrintDesigners leaves it), so that the download writes it as sAd.xml.
    ''' </summary>
    Friend Shared Sub Sablon(ByVal erp As SqlStandIn, ByVal sAd As String, ByVal bSablon As Byte())
        erp.Exec("INSERT INTO tbPrb_MobileReport (sName, sData, dteEditDate) VALUES (@p0, @p1, GETDATE())", sAd, bSablon)
        TestEnv.Local("INSERT INTO tbPrintDesigns (prn_RECno, prn_lastup_date, prn_ana_evrak_turu, prn_dizayn_adi) VALUES (0, @p0, 0, @p1)", New Date(2000, 1, 1), sAd)
    End Sub

    ''' <summary>
    ''' A band template as the designer writes it (DataSet.WriteXml): one Design row (defaults below, each
    ''' "Column=value" of design overrides one) and one Fields row per "FieldName|FieldNo|Alingment|OutputFormat"
    ''' of fields (separated by ";").
    ''' </summary>
    Friend Shared Function BantSablonu(ByVal fields As String, ByVal ParamArray design() As String) As Byte()
        Dim ds As New DataSet("Rapor")
        Dim d As DataTable = ds.Tables.Add("Design"), f As DataTable = ds.Tables.Add("Fields")
        Dim oDeger As New Dictionary(Of String, String)
        For Each s As String In ("ReportHeader= Detail= ReportFooter= GroupHeader= GroupFooter= PageHeader= PageFooter= ReportHeaderVisible=1 " &
                "ReportFooterVisible=1 PageHeaderVisible=1 PageFooterVisible=1 GroupHeaderVisible=0 GroupFooterVisible=0 DetailVisible=1 " &
                "GroupFieldNo=0 DetailCount=0 PageFeed=0 InsertPageStartChr= InsertPageEndChr= PageHeight=0 PageWidth=40").Split(" "c).Concat(design)
            oDeger(s.Substring(0, s.IndexOf("="c))) = s.Substring(s.IndexOf("="c) + 1)
        Next
        For Each s As String In oDeger.Keys : d.Columns.Add(s) : Next
        d.Rows.Add(oDeger.Values.Cast(Of Object)().ToArray())
        For Each s As String In {"FieldName", "FieldNo", "Alingment", "OutputFormat", "FieldFunction"} : f.Columns.Add(s) : Next
        For Each s As String In fields.Split(";"c)
            Dim a As String() = (s & "|").Split("|"c)
            f.Rows.Add(a(0), a(1), a(2), a(3), "")
        Next
        Using m As New MemoryStream
            ds.WriteXml(m)
            Return m.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Güncelle as the user runs it on the handheld: Tüm Kart Bilgilerini İndir (which brings the templates too), then
    ''' from the main menu's Güncelle the customer balances, risk balances, stock balances (warehouses 1 and 2), the
    ''' route and the exchange rates.
    ''' </summary>
    Friend Shared Sub Indir()
        glb_sDepoList = "1,2"
        For Each bTumKart As Boolean In {True, False}
            Dim oSteps As New List(Of TestEnv.DriveStep) From {
                TestEnv.OnForm(Of frmGuncelle)(Sub(f)
                                                   f.Panel1.Visible = Not bTumKart ' FormShow(False) shows it on the handheld, not on a desktop
                                                   For Each b As Button In If(bTumKart, {f.cmdTumKartBilgileriniIndir}, {f.cmdCariBakiyeleriIndir, f.cmdCariRiskBakiyeIndir, f.cmdStokBakiyeleriIndir, f.cmdRouteIndir, f.cmdDovizKuru})
                                                       b.PerformClick()
                                                   Next
                                                   f.cmdKapat.PerformClick()
                                               End Sub)}
            If bTumKart Then oSteps.Add(TestEnv.OnMessage("Tüm veriler indirilsinmi?", "Yes"))
            TestEnv.Drive(Sub()
                              Using f As New frmGuncelle
                                  f.FormShow(bTumKart)
                              End Using
                          End Sub, oSteps.ToArray())
            Assert.Empty(TestEnv.Messages.Where(Function(m) m <> "Tüm veriler indirilsinmi?"))
        Next
    End Sub


    ''' <summary>The text of the last print of template sAd to a file (PrnUse FILE), which is then removed.</summary>
    Friend Shared Function DosyaBaskisi(ByVal sAd As String) As String
        Dim oDosya As FileInfo = New DirectoryInfo("/My Documents/PelleTor Print").GetFiles(sAd & "-*.txt").OrderBy(Function(x) x.LastWriteTimeUtc).LastOrDefault()
        If oDosya Is Nothing Then Return ""
        DosyaBaskisi = File.ReadAllText(oDosya.FullName)
        oDosya.Delete()
    End Function

    ''' <summary>The rows of a grid's table, each as the values of the given columns joined by "|".</summary>
    Friend Shared Function Satirlar(ByVal oKaynak As Object, ByVal ParamArray sutunlar() As String) As String()
        Return CType(oKaynak, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", sutunlar.Select(Function(c) CStr(r(c))))).ToArray()
    End Function

    ''' <summary>Types sKod into the customer picker's search box and presses BUL.</summary>
    Friend Shared Sub Bul(ByVal f As frmCariHesapSelect, ByVal sKod As String)
        f.txtCariKod.Text = sKod
        f.cmdBul.PerformClick()
    End Sub

    ''' <summary>Opens the customer picker as Cari İşlemler does (FormSelect), finds C001 and runs action on it; then steps.</summary>
    Friend Shared Sub C001Secicide(ByVal action As Action(Of frmCariHesapSelect), ByVal ParamArray steps() As TestEnv.DriveStep)
        TestEnv.Drive(Sub()
                          Using f As New frmCariHesapSelect
                              f.FormSelect()
                          End Using
                      End Sub, {TestEnv.OnForm(Of frmCariHesapSelect)(Sub(s)
                                                                          Bul(s, "C001")
                                                                          action(s)
                                                                      End Sub)}.Concat(steps).ToArray())
    End Sub

End Class

' Cari İşlemler, customer cards, the statement, visits, the stock query, the day-end reports
' and exchange rates, against the SQL Server stand-in; and the rules they rest on.
Public Class CustomerStockReportTests

    ' With "ask the customer" on, Cari İşlemler opens the picker first; the picked customer shows on the
    ' hub and is the working default while a module (Faturalar) runs; Ana Menü drops it.
    <Fact>
    Public Sub CariIslemlerKeepsThePickedCustomerUntilAnaMenu()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Indir()
            glb_CariIslemlerdeCariSor = 1
            Dim sCari As String = "", sVarsayilan As String = "", bDugmeler As Boolean() = Nothing
            TestEnv.Drive(Sub()
                              Using f As New frmCariIslemler
                                  f.FormShow()
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmCariHesapSelect)(Sub(s)
                                                                    Kurulum.Bul(s, "C001")
                                                                    s.cmdSec.PerformClick()
                                                                End Sub),
                          TestEnv.OnForm(Of frmCariIslemler)(Sub(f)
                                                                 sCari = f.lblCariKod.Text & "|" & f.lblCariUnvan.Text
                                                                 bDugmeler = {f.btnFaturalar.Enabled, f.btnSiparisler.Enabled, f.btnIrsaliyeler.Enabled, f.btnTahsilatMakbuzlari.Enabled, f.btnCariKartlar.Enabled, f.cmdRoute.Enabled}
                                                                 TestEnv.Press(f.btnFaturalar)
                                                                 TestEnv.Press(f.btnAnaMenu)
                                                             End Sub),
                          TestEnv.OnForm(Of frmFaturalar)(Sub(l)
                                                              sVarsayilan = glb_DefaultCariKod
                                                              l.Close()
                                                          End Sub))
            Assert.Empty(TestEnv.Messages)
            Assert.Equal({"frmCariHesapSelect", "frmCariIslemler", "frmFaturalar"}, TestEnv.FormsSeen)
            Assert.Equal("C001|Müşteri Bir", sCari)
            Assert.Equal({True, True, True, True, True, False}, bDugmeler)
            Assert.Equal("C001", sVarsayilan)
            Assert.Equal("", glb_DefaultCariKod)
        End Using
    End Sub

    ' Cari Kartlar lists the cards; Yeni stores a new card (next code, bT 2) with its address and contact,
    ' Düzelt marks a downloaded card changed (bT 3), and the next send uploads both. Online, the detail panel
    ' shows the server's figures and Siparişler the customer's open orders from the server.
    <Fact>
    Public Sub CariKartlarNewEditSendAndOnlineDetail()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Indir()
            glb_CariIslemlerdeCariSor = 0
            Dim sListe As String() = Nothing
            TestEnv.Drive(Sub()
                              Using f As New frmCariIslemler
                                  f.FormShow()
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmCariIslemler)(Sub(f)
                                                                 TestEnv.Press(f.btnCariKartlar)
                                                                 f.Close()
                                                             End Sub),
                          TestEnv.OnForm(Of frmCariHesapSelect)(Sub(s)
                                                                    s.cmdYeni.PerformClick()
                                                                    Kurulum.Bul(s, "C001")
                                                                    s.cmdDuzelt.PerformClick()
                                                                    Kurulum.Bul(s, "C0")
                                                                    sListe = Kurulum.Satirlar(s.dgList.DataSource, "cari_kod", "cari_unvan1")
                                                                    s.cmdVazgec.PerformClick()
                                                                End Sub, Function(s) Not s.cmdSec.Enabled),
                          TestEnv.OnForm(Of frmCariHesapItem)(Sub(i)
                                                                  i.txtUnvan1.Text = "Yeni Müşteri"
                                                                  i.cboSatisFiyatlari.SelectedIndex = 1
                                                                  i.txtIl.Text = "Bursa"
                                                                  i.txtYetkili_Isim.Text = "Ali"
                                                                  i.cmdKaydet.PerformClick()
                                                              End Sub, Function(i) i.txtKod.Text = "C003"),
                          TestEnv.OnForm(Of frmCariHesapItem)(Sub(i)
                                                                  i.txtUnvan2.Text = "Şube"
                                                                  i.cmdKaydet.PerformClick()
                                                              End Sub, Function(i) i.txtKod.Text = "C001" AndAlso i.txtKod.ReadOnly AndAlso i.cboSatisFiyatlari.Text = "Liste 1"))
            Assert.Empty(TestEnv.Messages)
            Assert.Equal({"C002|Kilitli Müşteri", "C001|Müşteri Bir", "C003|Yeni Müşteri"}, sListe)
            Assert.Equal(2L, CLng(TestEnv.Local("SELECT bTransfer FROM CARI_HESAPLAR WHERE cari_kod = 'C003'")))
            Assert.Equal(2L, CLng(TestEnv.Local("SELECT cari_satis_fk FROM CARI_HESAPLAR WHERE cari_kod = 'C003'")))
            Assert.Equal("Bursa", TestEnv.Local("SELECT adr_il FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod = 'C003' AND adr_adres_no = 1"))
            Assert.Equal("Ali", TestEnv.Local("SELECT mye_isim FROM CARI_HESAP_YETKILILERI WHERE mye_cari_kod = 'C003'"))
            Assert.Equal(3L, CLng(TestEnv.Local("SELECT bTransfer FROM CARI_HESAPLAR WHERE cari_kod = 'C001'")))

            Dim bGonderildi As Boolean
            TestEnv.Drive(Sub() bGonderildi = SendCariToServer())
            Assert.Empty(TestEnv.Messages)
            Assert.True(bGonderildi)
            Assert.Equal("Yeni Müşteri", erp.Query("SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = 'C003'").Rows(0)(0))
            Assert.Equal("Şube", erp.Query("SELECT cari_unvan2 FROM CARI_HESAPLAR WHERE cari_kod = 'C001'").Rows(0)(0))

            glb_OnlineCariKart = 1 : glb_SipSevkOnlineSec = 1
            Dim sDetay As String() = Nothing, sSiparis As String() = Nothing
            Kurulum.C001Secicide(Sub(s)
                                     s.miCariDetay.PerformClick()
                                     sDetay = {s.lblIl.Text, s.lblIlce.Text, s.lblBakiye.Text, s.lblRisk1.Text, s.lblRisk2.Text, s.lblKrediLimiti.Text, s.lblSiparisBakiye.Text}
                                     s.btnSiparisler.PerformClick()
                                     s.cmdVazgec.PerformClick()
                                 End Sub,
                                 TestEnv.OnForm(Of frmCariSiparisList)(Sub(l)
                                                                           sSiparis = Kurulum.Satirlar(l.grSiparis.DataSource, "Stok_Kod", "Stok_Isim", "Miktar")
                                                                           l.cmdVazgec.PerformClick()
                                                                       End Sub, Function(l) l.txtCariKodu.Text = "C001"))
            Assert.Empty(TestEnv.Messages)
            Assert.Equal({"Ankara", "Çankaya", "600.00", "200.00", "200.00", "5,000.00", "147.50"}, sDetay)
            Assert.Equal({"S001|Stok Bir|6"}, sSiparis)

            ' The office has meanwhile entered its own C004 with address 1: a new local C004 goes up as C005 and
            ' leaves the office's address alone.
            erp.Exec("INSERT INTO CARI_HESAPLAR (cari_kod, cari_unvan1, cari_fatura_adres_no) VALUES ('C004', 'Ofis', 1) " &
                     "INSERT INTO CARI_HESAP_ADRESLERI (adr_cari_kod, adr_adres_no, adr_il) VALUES ('C004', 1, 'İzmir')")
            TestEnv.Local("INSERT INTO CARI_HESAPLAR (cari_RECno, cari_kod, cari_unvan1, cari_fatura_adres_no, bTransfer) VALUES (90, 'C004', 'Dördüncü', 1, 2)")
            TestEnv.Local("INSERT INTO CARI_HESAP_ADRESLERI (adr_RECno, adr_cari_kod, adr_adres_no, adr_il, bTransfer) VALUES (90, 'C004', 1, 'Bursa', 2)")
            TestEnv.Drive(Sub() bGonderildi = SendCariToServer())
            Assert.True(bGonderildi)
            Assert.Equal({"C004|İzmir", "C005|Bursa"}, Kurulum.Satirlar(erp.Query("SELECT adr_cari_kod, adr_il FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod IN ('C004', 'C005') ORDER BY adr_cari_kod"), "adr_cari_kod", "adr_il"))
        End Using
    End Sub

    ' Cari Kartlar's checks: an empty search asks first; Kaydet refuses an empty code or title, no price list and a code
    ' already in use; a locked customer cannot be picked except for a collection receipt.
    <Fact>
    Public Sub CariKartChecks()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Indir()
            Dim bListelendi As Boolean, oSecilen As New List(Of String)
            For Each eEvrak As typEvrakTuru In {typEvrakTuru.Fatura_AcikToptanSatis, typEvrakTuru.Tahsilat_Tahsilat}
                Dim bTahsilat As Boolean = eEvrak = typEvrakTuru.Tahsilat_Tahsilat
                Dim oSteps As New List(Of TestEnv.DriveStep) From {
                    TestEnv.OnForm(Of frmCariHesapSelect)(Sub(s)
                                                              s.cmdBul.PerformClick()
                                                              If Not bTahsilat Then bListelendi = TypeOf s.dgList.DataSource Is DataTable
                                                              Kurulum.Bul(s, "C002")
                                                              s.cmdSec.PerformClick()
                                                              If Not bTahsilat Then s.cmdYeni.PerformClick() : s.cmdVazgec.PerformClick()
                                                          End Sub),
                    TestEnv.OnMessage("Filtre boş. Devam edilsin mi?", "Cancel")}
                If Not bTahsilat Then oSteps.Add(TestEnv.OnForm(Of frmCariHesapItem)(Sub(i)
                                                                                         i.cmdKaydet.PerformClick()
                                                                                         i.txtUnvan1.Text = "Yeni"
                                                                                         i.cmdKaydet.PerformClick()
                                                                                         i.cboSatisFiyatlari.SelectedIndex = 0
                                                                                         i.txtKod.Text = "C002"
                                                                                         i.cmdKaydet.PerformClick()
                                                                                         i.txtKod.Text = ""
                                                                                         i.cmdKaydet.PerformClick()
                                                                                         i.cmdVazgec.PerformClick()
                                                                                     End Sub))
                TestEnv.Drive(Sub()
                                  Using f As New frmCariHesapSelect
                                      f.EvrakTuru = eEvrak
                                      f.FormSelect()
                                      oSecilen.Add(f.Result & "|" & f.cCARI_HESAPLAR.cari_kod)
                                  End Using
                              End Sub, oSteps.ToArray())
                If Not bTahsilat Then
                    Assert.Equal({"Filtre boş. Devam edilsin mi?", "Cari kilitli olduğundan seçtiğiniz cariyi kullanamazsınız! Kilitleme sebepleri:" & vbCrLf & "1.Ödeme yapılmaması" & vbCrLf & "2.Diğer" & vbCrLf & "olabilir",
                                  "Lütfen Unvan 1 i giriniz!", "Lütfen Satış Fiyat Tanımını seçiniz!", "Aynı cari kodundan başka bir kayıt daha var!", "Lütfen cari kod giriniz!"}, TestEnv.Messages)
                End If
            Next
            Assert.False(bListelendi)
            Assert.Equal({"2|C002", "1|C002"}, oSecilen)
            Assert.Equal(2, CInt(TestEnv.Local("SELECT COUNT(*) FROM CARI_HESAPLAR")))
        End Using
    End Sub

    ' The customer figures: online, balance = debit - credit from fn_CariHesapDurum, risk 1 / risk 2 = the open
    ' amounts of cheques, notes and card slips overdue / not yet due, credit limit and the net of open orders from
    ' fn_CariRiskFoyu and SIPARISLER; offline, the same figures as the balance and risk downloads stored them,
    ' with the amount of an invoice saved on the terminal since (as frmFis adds it) added to the balance.
    <Fact>
    Public Sub BalanceAndRiskFiguresOnlineAndDownloaded()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Indir()
            TestEnv.Local("UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye = mIslemBakiye + 118 WHERE cari_kod = 'C001'")
            Dim oSonuc As New List(Of String)
            For Each nOnline As Integer In {1, 0}
                glb_OnlineCariKart = nOnline
                Kurulum.C001Secicide(Sub(s)
                                         s.miCariDetay.PerformClick()
                                         oSonuc.Add(String.Join(" ", s.lblBakiye.Text, s.lblRisk1.Text, s.lblRisk2.Text, s.lblKrediLimiti.Text, s.lblSiparisBakiye.Text))
                                         s.cmdVazgec.PerformClick()
                                     End Sub)
            Next
            Assert.Empty(TestEnv.Messages)
            Assert.Equal({"600.00 200.00 200.00 5,000.00 147.50", "718.00 200.00 200.00 5,000.00 0.00"}, oSonuc)
        End Using
    End Sub

    ' Rapor on a customer asks the date range, shows the movements in it with the balance (offline, from the
    ' movements downloaded, none here), and Yazdır previews the server's statement of the range (template CariDokum,
    ' brought by the download) and prints it, online or not.
    <Fact>
    Public Sub CariRaporShowsTheRangeAndPrintsTheStatement()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Sablon(erp, "CariDokum", Kurulum.BantSablonu("CariKod|1|Left;CariUnvan1|2|Left;Islem|3|Left;Tutar|4|Right|#,##0.00;Bakiye|5|Right|#,##0.00",
                                                                  "ReportHeader=[F1  ] [F2          ]", "Detail=[F3          ][F4      ]", "ReportFooter=BAKIYE[F5      ]"))
            Kurulum.Indir()
            glb_RptCariDokum = "CariDokum"
            Dim oSonuc As New List(Of String)
            For Each nOnline As Integer In {1, 0}
                glb_OnlineCariKart = nOnline
                Kurulum.C001Secicide(Sub(s)
                                         s.cmdRapor.PerformClick()
                                         s.cmdVazgec.PerformClick()
                                     End Sub,
                                     TestEnv.OnForm(Of frmFilter)(Sub(f)
                                                                      f.chkBaslama.Checked = True
                                                                      f.dtTarihBaslama.Value = Today.AddDays(-7)
                                                                      f.chkBitis.Checked = True
                                                                      f.dtTarihBitis.Value = Today
                                                                      f.cmdTamam.PerformClick()
                                                                  End Sub),
                                     TestEnv.OnForm(Of frmCariRapor)(Sub(r)
                                                                         oSonuc.Add(String.Join(",", Kurulum.Satirlar(r.grCariRapor.DataSource, "Islem", "Tutar")) & " " & r.lblCariBakiye.Text)
                                                                         r.cmdYazdir.PerformClick()
                                                                         r.cmdKapat.PerformClick()
                                                                     End Sub),
                                     TestEnv.OnForm(Of frmPrintPreview)(Sub(p) p.cmdPrint.PerformClick()))
                Assert.Empty(TestEnv.Messages)
                Assert.Equal("C001   MUSTERI BIR   " & vbCrLf & "NAKIT TAHSILAT   -400.00" & vbCrLf & "BAKIYE    600.00" & vbCrLf, Kurulum.DosyaBaskisi("CariDokum"))
            Next
            Assert.Equal({"Nakit Tahsilat|-400 Bakiye:600.00", " Bakiye:0.00"}, oSonuc)
        End Using
    End Sub

    ' With route tracking on, Cari İşlemler opens the visits of the route; starting the visit of C001 makes
    ' it the working customer with the "visit going on" banner, and finishing it (closed) from the route button
    ' drops the banner; the visit is stored on the terminal and reaches the server with the next send.
    <Fact>
    Public Sub ZiyaretStartedAndFinishedFromCariIslemler()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Indir()
            glb_RouteTakibiYapilsin = 1
            Dim oRenk As Color, sCari As String = "", bBanner As New List(Of Boolean)
            Dim Sec As Action(Of frmZiyaretTakip) = Sub(z)
                                                        z.lwList.FocusedItem = z.lwList.Items(0)
                                                        z.lwList.Items(0).Selected = True
                                                    End Sub
            TestEnv.Drive(Sub()
                              Using f As New frmCariIslemler
                                  f.FormShow()
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmZiyaretTakip)(Sub(z)
                                                                 oRenk = z.lwList.Items(0).BackColor
                                                                 Sec(z)
                                                                 z.cmdZiyaretBaslat.PerformClick()
                                                             End Sub, Function(z) z.lwList.Items.Count = 1),
                          TestEnv.OnForm(Of frmCariIslemler)(Sub(f)
                                                                 sCari = f.lblCariKod.Text
                                                                 bBanner.Add(f.lblZiyaretBilgi.Visible)
                                                                 f.cmdRoute.PerformClick()
                                                                 bBanner.Add(f.lblZiyaretBilgi.Visible)
                                                                 TestEnv.Press(f.btnAnaMenu)
                                                             End Sub),
                          TestEnv.OnForm(Of frmZiyaretTakip)(Sub(z)
                                                                 Sec(z)
                                                                 z.txtAciklama.Text = "Sipariş alındı"
                                                                 z.cmdZiyaretBitir.PerformClick()
                                                             End Sub, Function(z) z.lwList.Items.Count = 1 AndAlso z.lwList.Items(0).BackColor = Color.Yellow),
                          TestEnv.OnMessage("Ziyaret kapatısın mı?", "Yes"))
            Assert.Equal({"Ziyaret kapatısın mı?"}, TestEnv.Messages)
            Assert.Equal(Color.Blue, oRenk)
            Assert.Equal("C001", sCari)
            Assert.Equal({True, False}, bBanner)
            Assert.Equal(1L, CLng(TestEnv.Local("SELECT zyrt_tamamlandi_fl FROM ZIYARET_HAREKETLERI WHERE bTransfer = 0")))
            Assert.True(SendToServer_Route())
            Dim t As DataTable = erp.Query("SELECT zyrt_tamamlandi_fl, zyrt_Aciklama, zyrt_bas_zamani, zyrt_bit_zamani FROM ZIYARET_HAREKETLERI")
            Assert.Equal({"1", "Sipariş alındı", CStr(Today), CStr(Today)}, {CStr(t.Rows(0)(0)), CStr(t.Rows(0)(1)), CStr(CDate(t.Rows(0)(2)).Date), CStr(CDate(t.Rows(0)(3)).Date)})
            ' A visit finished without being started gets its start time then too.
            Dim oZiyaret As New clsZIYARET_HAREKETLERI(True) With {.zyrt_CariKodu = "C001", .zyrt_AdresNo = 1, .zyrt_bas_zamani = Today, .zyrt_bit_zamani = Today, .zyrt_create_date = Today, .zyrt_lastup_date = Today}
            oZiyaret.Insert_Local()
            TestEnv.Drive(Sub()
                              Using f As New frmZiyaretTakip
                                  f.FormShow()
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmZiyaretTakip)(Sub(f)
                                                                 Sec(f)
                                                                 f.cmdZiyaretBitir.PerformClick()
                                                             End Sub, Function(f) f.lwList.Items.Count = 1),
                          TestEnv.OnMessage("Ziyaret kapatısın mı?", "Yes"))
            Assert.NotEqual(Today, CDate(TestEnv.Local("SELECT zyrt_bas_zamani FROM ZIYARET_HAREKETLERI WHERE zyrt_RECno = @p0", oZiyaret.zyrt_RECno)))
        End Using
    End Sub

    ' Stok Fiyat Sorgu finds a scanned EAN-13 whose barcode is stored without its check digit and lists its
    ' quantity per warehouse and its prices, from the downloaded balances and then online (fn_DepodakiMiktar, a
    ' movement made on the server since counted); an unknown code is refused; the DEPO tab lists warehouse 1 and
    ' Yazdır prints it, from either side (template StokDokum, brought by the download).
    <Fact>
    Public Sub StokSorguLocalAndOnlineWithTheWarehousePrint()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Sablon(erp, "StokDokum", Kurulum.BantSablonu("StokKodu|1|Left;StokIsmi|2|Left;Miktar|3|Right|0.00;DepoAdi|4|Left",
                                                                  "ReportHeader=DEPO [F4      ]", "Detail=[F1 ] [F2        ][F3   ]"))
            Kurulum.Indir()
            erp.Exec("INSERT INTO STOK_HAREKETLERI (sth_stok_kod, sth_tip, sth_miktar, sth_giris_depo_no, sth_cikis_depo_no, sth_tarih, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira) VALUES ('S001', 0, 4, 2, 2, GETDATE(), 3, 'E', 6)")
            glb_RptStokDokum = "StokDokum" : glb_dep_no = 1 : glb_dep_adi = "Merkez"
            Dim oSonuc As New List(Of String)
            For Each nOnline As Integer In {0, 1}
                glb_OnlineStokKartlari = nOnline
                TestEnv.Drive(Sub()
                                  Using f As New frmStokSorgu
                                      f.FormShow()
                                  End Using
                              End Sub,
                              TestEnv.OnForm(Of frmStokSorgu)(Sub(f)
                                                                  f.txtBarcode.Text = "8690001000017"
                                                                  f.cmdBul.PerformClick()
                                                                  oSonuc.Add(f.lblStokKodu.Text & " " & f.lblTekUrunToplam.Text & " " & f.lblStokBirim.Text)
                                                                  oSonuc.Add(String.Join(" ", f.lwList.Items.Cast(Of ListViewItem)().Select(Function(x) x.Text & "=" & x.SubItems(3).Text)))
                                                                  oSonuc.Add(String.Join(" ", f.lwStokFiyat.Items.Cast(Of ListViewItem)().Select(Function(x) x.Text & "=" & x.SubItems(1).Text)))
                                                                  f.txtBarcode.Text = "YOK"
                                                                  f.cmdBul.PerformClick()
                                                                  f.TabControl1.SelectedTab = f.tpDepo
                                                                  f.cmdDepoListele.PerformClick()
                                                                  oSonuc.Add(String.Join(" ", f.lwDepo.Items.Cast(Of ListViewItem)().Select(Function(x) x.Text & "=" & x.SubItems(4).Text)) & " " & f.lblDepoToplam.Text)
                                                                  f.cmdYazdir.PerformClick()
                                                                  f.cmdVazgec.PerformClick()
                                                              End Sub),
                              TestEnv.OnForm(Of frmPrintPreview)(Sub(p) p.cmdPrint.PerformClick()))
                Assert.Equal({"Ürün bulunamadı!"}, TestEnv.Messages)
                Assert.Equal("DEPO MERKEZ    " & vbCrLf & "S001  STOK BIR       5.00" & vbCrLf & "S002  STOK IKI       0.00" & vbCrLf &
                             "S003  STOK UC        4.00" & vbCrLf & "S004  STOK DORT      1.00" & vbCrLf, Kurulum.DosyaBaskisi("StokDokum"))
            Next
            Assert.Equal({"S001 7.00 ADET", "1-Merkez=5.00 2-Şube=2.00", "1,Liste 1=12.50 2,Liste 2=14.00", "S001=5.00 S002=0.00 S003=4.00 S004=1.00 10.00",
                          "S001 11.00 ADET", "1-Merkez=5.00 2-Şube=6.00", "1,Liste 1=12.50 2,Liste 2=14.00", "S001=5.00 S002=0.00 S003=4.00 S004=1.00 10.00"}, oSonuc)
        End Using
    End Sub

    ' Raporlar prints today's day-end report (totals per document kind), sales report (per stock) and
    ' collection report (with the day's balance) of the documents saved on the terminal, without preview.
    <Fact>
    Public Sub GunSonuRaporlariPrintTodaysDocuments()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            For Each s As String() In {New String() {"GunSonu", "EvrakTuru|1|Left;Meblag|2|Right|0.00", "Detail=[F1                                  ][F2     ]"},
                                       New String() {"GunSonuSatis", "StokIsim|1|Left;Meblag|2|Right|0.00;AraToplamSatir|3|Right|0.00;AraToplamFis|4|Right|0.00", "Detail=[F1      ][F2  ][F3     ]", "ReportFooter=TOPLAM[F4     ]"},
                                       New String() {"GunSonuTahsilat", "CariKod|1|Left;Islem|2|Left;Tutar|3|Right|0.00;Bakiye|4|Right|0.00", "Detail=[F1  ] [F2          ][F3    ]", "ReportFooter=BAKIYE[F4    ]"}}
                Kurulum.Sablon(erp, s(0), Kurulum.BantSablonu(s(1), s.Skip(2).ToArray()))
            Next
            Kurulum.Indir()
            glb_RptGunSonu = "GunSonu" : glb_RptGunSonuSatis = "GunSonuSatis" : glb_RptCariDokumTahsilat = "GunSonuTahsilat" : glb_bPrintPreview = 0
            ' An open wholesale invoice (2 x S001, 100 + 18 tax) and a cash collection of 50, as the entry forms save them.
            TestEnv.Local("INSERT INTO CARI_HESAP_HAREKETLERI (cha_RECno, cha_tarihi, cha_tip, cha_cinsi, cha_normal_Iade, cha_evrak_tip, cha_satir_no, cha_evrakno_seri, cha_evrakno_sira, " &
                          "cha_cari_cins, cha_kod, cha_ciro_cari_kodu, cha_meblag, cha_tpoz, bTransfer) VALUES (1, @p0, 0, 6, 0, 63, 0, 'FA', 1, 0, 'C001', 'C001', 118, 0, 0)", Now)
            TestEnv.Local("INSERT INTO STOK_HAREKETLERI (sth_RECno, sth_tarih, sth_tip, sth_cins, sth_normal_iade, sth_evraktip, sth_satirno, sth_evrakno_seri, sth_evrakno_sira, sth_cari_kodu, " &
                          "sth_stok_kod, sth_miktar, sth_tutar, sth_vergi, sth_cikis_depo_no, sth_giris_depo_no, sth_fat_recid_recno, bTransfer) VALUES (1, @p0, 1, 0, 0, 4, 0, 'FA', 1, 'C001', 'S001', 2, 100, 18, 1, 1, 1, 0)", Now)
            TestEnv.Local("INSERT INTO CARI_HESAP_HAREKETLERI (cha_RECno, cha_tarihi, cha_tip, cha_cinsi, cha_normal_Iade, cha_evrak_tip, cha_satir_no, cha_evrakno_seri, cha_evrakno_sira, " &
                          "cha_cari_cins, cha_kod, cha_meblag, bTransfer) VALUES (2, @p0, 1, 0, 0, 1, 0, 'TA', 1, 0, 'C001', 50, 0)", Now)
            TestEnv.Drive(Sub()
                              Using f As New frmRaporlar
                                  f.FormShow()
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmRaporlar)(Sub(f)
                                                             f.cmdgunSonuRaporu.PerformClick()
                                                             f.cmdGunSonuSatisRaporu.PerformClick()
                                                             f.cmdGunSonuTahsilatRaporu.PerformClick()
                                                             f.cmdVazgec.PerformClick()
                                                         End Sub))
            Assert.Empty(TestEnv.Messages)
            Dim sBaski As String() = {Kurulum.DosyaBaskisi("GunSonu"), Kurulum.DosyaBaskisi("GunSonuSatis"), Kurulum.DosyaBaskisi("GunSonuTahsilat")}
            Assert.Equal({"ACIK TOPTAN SATIS FATURASI (061110)      118.00" & vbCrLf & "TAHSILAT MAKBUZU (042110)                 50.00" & vbCrLf,
                          "STOK BIR    2.00   100.00" & vbCrLf & "TOPLAM   100.00" & vbCrLf,
                          "C001   NAKIT TAHSILAT   50.00" & vbCrLf & "BAKIYE   50.00" & vbCrLf}, sBaski)
        End Using
    End Sub

    ' Exchange rates (opened from documents and receipts): the downloaded rate of the working rate kind (Ayarlar: selling)
    ' shows; a rate that is not a number is
    ' refused; Kaydet stores the four rates, which the documents then use and the form shows next time.
    <Fact>
    Public Sub DovizKurlariShowTheDownloadedRateAndSaveNewOnes()
        Using erp As New SqlStandIn
            Kurulum.Yeni(erp)
            Kurulum.Indir()
            AktifDovizTuru = CalismaDovizTuru.Satis
            Dim oGoster As New List(Of String)
            For Each bKaydet As Boolean In {True, False}
                TestEnv.Drive(Sub()
                                  Using f As New frmDovizKurlari
                                      f.FormShow()
                                  End Using
                              End Sub,
                              TestEnv.OnForm(Of frmDovizKurlari)(Sub(f)
                                                                     oGoster.Add(String.Join(" ", f.txtUSD.Text, f.txtEUR.Text, f.txtGBP.Text, f.txtJPY.Text))
                                                                     If Not bKaydet Then f.cmdVazgec.PerformClick() : Exit Sub
                                                                     f.txtUSD.Text = "32.5" : f.txtEUR.Text = "x" : f.txtGBP.Text = "41" : f.txtJPY.Text = "0.25"
                                                                     f.cmdKaydet.PerformClick()
                                                                     f.txtEUR.Text = "35.75"
                                                                     f.cmdKaydet.PerformClick()
                                                                 End Sub))
                Assert.Equal(If(bKaydet, New String() {"EUR Kur sayısal değil!"}, New String() {}), TestEnv.Messages)
            Next
            Assert.Equal({"30.5 0 0 0", "32.5 35.75 41 0.25"}, oGoster)
            Assert.Equal({32.5, 35.75, 41, 0.25}, {GetDovizKuru(1, CalismaDovizTuru.Satis), GetDovizKuru(2, CalismaDovizTuru.Alis), GetDovizKuru(12, CalismaDovizTuru.EfektifAlis), GetDovizKuru(8, CalismaDovizTuru.EfektifSatis)})
        End Using
    End Sub

End Class
