' Invoices, waybills, bulk return waybill and orders through frmFisTipSelect, frmFis and frmFisItem, and the
' quantity typed on frmInputPanel. Master data goes into the local db by the table classes.
Imports System.Linq
Imports System.Data.SqlServerCe

Public Class SalesDocumentTests

    Private Const BARKOD1 As String = "8690000000011", BARKOD2 As String = "8690000000028", BARKOD3 As String = "8690000000035"

    ' A fresh program behind the licence, with what a download leaves: two warehouses, a customer (TL), two
    ' suppliers, three stock cards (wholesale tax 4 = %18; S003 without a supplier) with barcodes, a USD price for
    ' S001 and TL prices on list 1, a USD rate of 30, a cash box, balances; the balance updates switched on, the
    ' print questions off, a series per document type.
    Private Shared Sub Hazirla()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence()
        TestEnv.Drive(AddressOf AnaVeri)
        Assert.Empty(TestEnv.Messages)
    End Sub

    Private Shared Sub AnaVeri()
        ' The tables the download (frmGuncelle) creates through its table objects.
        CreateSystemTables()
        TestEnv.DownloadTables()
        For i As Integer = 1 To 2
            Dim d As New clsDEPOLAR(False) With {.dep_no = i, .dep_adi = "DEPO" & i}
            d.Insert_Local()
        Next
        For Each s As String() In {New String() {"C001", "ALICI AS"}, New String() {"T001", "TEDARIKCI 1"}, New String() {"T002", "TEDARIKCI 2"}}
            Dim c As New clsCARI_HESAPLAR(False) With {.cari_kod = s(0), .cari_unvan1 = s(1), .cari_satis_fk = 1}
            c.Insert_Local()
        Next
        For Each s As String() In {New String() {"S001", "URUN 1", "T001", BARKOD1, "10", "1"}, New String() {"S002", "URUN 2", "T002", BARKOD2, "50", "0"},
                                  New String() {"S003", "URUN 3", "", BARKOD3, "5", "0"}}
            Dim st As New clsSTOKLAR(False) With {.sto_kod = s(0), .sto_isim = s(1), .sto_sat_cari_kod = s(2), .sto_birim1_ad = "ADET",
                                                  .sto_birim1_katsayi = 1, .sto_toptan_vergi = 4, .sto_perakende_vergi = 4}
            st.Insert_Local()
            Dim b As New clsBARKOD_TANIMLARI(False) With {.bar_kodu = s(3), .bar_stokkodu = s(0), .bar_birimpntr = 1}
            b.Insert_Local()
            Dim f As New clsSTOK_SATIS_FIYAT_LISTELERI(False) With {.sfiyat_stokkod = s(0), .sfiyat_listesirano = 1, .sfiyat_fiyati = CDbl(s(4)), .sfiyat_doviz = CByte(s(5))}
            f.Insert_Local()
        Next
        Dim k As New clsKASALAR(False) With {.kas_kod = "K01", .kas_isim = "NAKIT", .kas_tip = 0}
        k.Insert_Local()
        Yerel("DELETE FROM tbVergi")
        For i As Integer = 1 To 4
            Yerel("INSERT INTO tbVergi (vergino,yuzde,aciklama) VALUES(@p0,@p1,@p2)", i, {0, 1, 8, 18}(i - 1), "KDV %" & {0, 1, 8, 18}(i - 1))
        Next
        Yerel("INSERT INTO tbDOVIZ_KURLARI (dov_no,dov_tarih,dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4) VALUES(1,@p0,29,30,29,30)", Today)
        Yerel("INSERT INTO CARI_HESAPLAR_BAKIYE (cari_kod,E,F,mIslemBakiye) VALUES('C001',1000,0,0)")
        Yerel("INSERT INTO STOKBAKIYE (sto_kod,sto_dep_no,sto_miktar) VALUES('S001',1,50)")
        For Each s As String In {"frmGuncelle.StokBakiye", "frmGuncelle.CariBakiyeler", "frmGuncelle.CariHesapHar"}
            SaveSetting(s, "1")
        Next
        AktifDovizTuru = modDatabase.CalismaDovizTuru.Satis
        glb_dep_RECno = 1 : glb_dep_no = 1 : glb_Nakit_kas_kod = "K01"
        For Each s As String In {"kisit_FaturaYazdirma", "kisit_IrsaliyeYazdirma", "kisit_SiparisYazdirma"}
            SaveSetting(s, "0")
        Next
        glb_CariIslemlerdeCariSor = 1
        glb_CalismaYili = Today.Year
        glb_FatGuncelSeriNo = "A" : glb_FatGuncelSira = 1
        glb_FatAlisGuncelSeriNo = "AI" : glb_FatAlisGuncelSira = 1
        glb_IrsaliyeGuncelSeriNo = "I" : glb_IrsaliyeGuncelSira = 1
        glb_IrsaliyeGuncelSeriNoGiris = "IG" : glb_IrsaliyeGuncelSiraGiris = 1
        glb_KonsinyeGuncelSeriNo = "K" : glb_KonsinyeGuncelSira = 1
        glb_SiparisGuncelSeriNo = "S" : glb_SiparisGuncelSira = 1
        glb_SiparisGuncelSeriNoGiris = "SV" : glb_SiparisGuncelSiraGiris = 1
        glb_SiparisIhracatGuncelSeriNo = "SX" : glb_SiparisIhracatGuncelSira = 1
        glb_ProformaGuncelSeriNo = "P" : glb_ProformaGuncelSira = 1
    End Sub

    Private Shared Function Yerel(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim da As New SqlCeDataAdapter(sql, dbConnCE)
        For i As Integer = 0 To values.Length - 1
            da.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Yerel = New DataTable
        If sql.StartsWith("SELECT") Then da.Fill(Yerel) Else da.SelectCommand.ExecuteNonQuery()
    End Function

    ' The rows of a local query as "a|b|c" lines.
    Private Shared Function Satirlar(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Return String.Join(vbLf, Yerel(sql, values).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(x) Convert.ToString(x, Globalization.CultureInfo.InvariantCulture)))))
    End Function

    ' Selects eTip's node in the type chooser and presses İleri.
    Private Shared Sub Dugum(ByVal f As frmFisTipSelect, ByVal eTip As typEvrakTuru)
        f.twList.SelectedNode = f.twList.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CInt(n.Tag) = eTip)
        f.btnNext.PerformClick()
    End Sub

    ' The type chooser (family by name: NewFatura, NewIrsaliye, NewSiparis, SelectShortcut) picks eTip.
    Private Shared Function TipSec(ByVal sAile As String, ByVal eTip As typEvrakTuru) As typEvrakTuru
        TestEnv.Drive(Sub()
                          Dim f As New frmFisTipSelect
                          CallByName(f, sAile, CallType.Method)
                          Assert.True(f.Result = MsgBoxResult.Ok, eTip.ToString() & ": " & String.Join(" | ", TestEnv.Messages))
                          TipSec = f.EvrakTuru
                          f.Dispose()
                      End Sub,
                      TestEnv.OnForm(Of frmFisTipSelect)(Sub(f) Dugum(f, eTip)))
    End Function

    Private Shared Function Cari(ByVal sKod As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmCariHesapSelect)(Sub(c)
                                                         c.txtCariKod.Text = sKod
                                                         c.cmdBul.PerformClick()
                                                         c.cmdSec.PerformClick()
                                                     End Sub)
    End Function

    ' Scans a barcode on frmFis; the line window that opens takes the quantity and Kaydet.
    Private Shared Function Okut(ByVal sBarkod As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFis)(Sub(f)
                                             f.TabControl1.SelectedTab = f.TabPage2
                                             f.txtBarcode.Text = sBarkod
                                             f.cmdBul.PerformClick()
                                         End Sub)
    End Function

    Private Shared Function Miktar(ByVal sMiktar As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                                 i.txtMiktar.Text = sMiktar
                                                 i.cmdKaydet.PerformClick()
                                             End Sub)
    End Function

    ' Types keys (btn0..btn9, btnVirgul, btnSil) on the frmInputPanel number pad and presses Tamam.
    Private Shared Function Tus(ByVal ParamArray sTuslar() As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmInputPanel)(Sub(p)
                                                    For Each sTus As String In sTuslar.Concat({"btnTamam"})
                                                        CType(p.Controls.Find(sTus, True)(0), Button).PerformClick()
                                                    Next
                                                End Sub)
    End Function

    Private Shared Function Kaydet() As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFis)(Sub(f) f.cmdKaydet.PerformClick())
    End Function

    ' Enters a document of type eTip on a new frmFis: the customer (if given), barcode and quantity pairs, further
    ' steps, Kaydet and Yes. Returns the form's Result.
    Private Shared Function Gir(ByVal eTip As typEvrakTuru, ByVal sCari As String, ByVal sSatirlar() As String, ByVal ParamArray oEk() As TestEnv.DriveStep) As MsgBoxResult
        Dim oAdimlar As New List(Of TestEnv.DriveStep)
        If sCari <> "" Then oAdimlar.Add(Cari(sCari))
        For i As Integer = 0 To sSatirlar.Length - 1 Step 2
            oAdimlar.Add(Okut(sSatirlar(i)))
            oAdimlar.Add(Miktar(sSatirlar(i + 1)))
        Next
        oAdimlar.AddRange(oEk)
        oAdimlar.Add(Kaydet())
        oAdimlar.Add(TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"))
        TestEnv.Drive(Sub()
                          Dim f As New frmFis
                          f.FormNew(eTip)
                          Gir = f.Result
                          f.Dispose()
                      End Sub, oAdimlar.ToArray())
        Assert.True(Gir = MsgBoxResult.Ok, String.Join(" | ", TestEnv.Messages))
    End Function

    ' Opens a saved document with a FormEdit_* call and reads its lines (code|quantity) and grand total, then leaves.
    Private Shared Function Oku(ByVal oYukle As Action(Of frmFis)) As String
        TestEnv.Drive(Sub()
                          Dim f As New frmFis
                          oYukle(f)
                          f.Dispose()
                      End Sub,
                      TestEnv.OnForm(Of frmFis)(Sub(f)
                                                    Oku = String.Join(vbLf, f.lwList.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(1).Text & "|" & x.SubItems(3).Text)) & vbLf & f.lblGenelToplam.Text
                                                    f.cmdVazgec.PerformClick()
                                                End Sub),
                      TestEnv.OnMessage("Yaptığınız işlemler iptal edilecektir", "Yes"))
        Oku &= String.Concat(TestEnv.Messages.Where(Function(m) Not m.StartsWith("Yaptığınız")).Select(Function(m) vbLf & m))
    End Function

    Private Shared Function Bakiyeler() As String
        Return Satirlar("SELECT sto_kod,sto_dep_no,sto_miktar FROM STOKBAKIYE ORDER BY sto_kod,sto_dep_no") & vbLf & Satirlar("SELECT cari_kod,mIslemBakiye FROM CARI_HESAPLAR_BAKIYE")
    End Function

    Private Shared Function F2(ByVal d As Double) As String
        Return Format(d, "#,##0.00")
    End Function

    ' An open and a closed wholesale invoice for C001; S001 costs 10 USD = 300 TL at the rate 30, tax 4 is %18.
    ' The open one has a 10% line discount (frmFisItem) and a 5% general discount 2 (frmFis), both typed on the number
    ' pad, and debits the customer's balance and movements; the closed one is booked on the cash box K01 (account kind
    ' 4, so its subtotal is the net total). A third, in a second unit, converts its quantity once though saved twice.
    <Fact>
    Public Sub SatisFaturasiAcikVeKapali()
        Hazirla()
        Dim eTip As typEvrakTuru = TipSec("NewFatura", typEvrakTuru.Fatura_AcikToptanSatis)
        Gir(eTip, "C001", {}, Okut(BARKOD1),
            TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                              i.txtMiktar.Text = "2"
                                              i.TabControl1.SelectedTab = i.TabPage2
                                              i.btnIskonto1.PerformClick()
                                              i.cmdKaydet.PerformClick()
                                          End Sub), Tus("btn1", "btn0"),
            TestEnv.OnForm(Of frmFis)(Sub(f)
                                          f.TabControl1.SelectedTab = f.TabPage4
                                          f.btnIskonto2.PerformClick()
                                      End Sub), Tus("btn5"))
        Assert.Equal(MsgBoxResult.Ok, Gir(TipSec("NewFatura", typEvrakTuru.Fatura_KapaliToptanSatis), "C001", {BARKOD1, "1"}))
        Assert.Equal("1|C001|A|1|63|0|0|600|60|27|92.34|605.34" & vbLf & "2|K01|A|2|63|0|1|354|0|0|54|354",
                     Satirlar("SELECT cha_RECno,cha_kod,cha_evrakno_seri,cha_evrakno_sira,cha_evrak_tip,cha_normal_Iade,cha_tpoz,cha_aratoplam,cha_ft_iskonto1,cha_ft_iskonto2,cha_vergi4,cha_meblag FROM CARI_HESAP_HAREKETLERI ORDER BY cha_RECno"))
        Assert.Equal("S001|C001|2|600|60|27|92.34|1|4|1" & vbLf & "S001|C001|1|300|0|0|54|1|4|2",
                     Satirlar("SELECT sth_stok_kod,sth_cari_kodu,sth_miktar,sth_tutar,sth_iskonto1,sth_iskonto2,sth_vergi,sth_tip,sth_evraktip,sth_fat_recid_recno FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        Assert.Equal("S001|1|47" & vbLf & "C001|605.34", Bakiyeler())
        Assert.Equal("C001|605.34|1", Satirlar("SELECT car_kod,car_tutar,car_carhar_refid FROM CARI_HAREKETLER"))
        Assert.Equal(3L, glb_FatGuncelSira)
        Assert.Equal("S001|" & F2(2) & vbLf & F2(605.34), Oku(Sub(f) f.FormEdit_Fatura(1)))

        ' 2 KOLI (factor -12): the save refused for the taken number 1, then saved as 3, stores 24 once converted.
        Yerel("UPDATE STOKLAR SET sto_birim2_ad=@p0,sto_birim2_katsayi=@p1 WHERE sto_kod=@p2", "KOLI", -12, "S002")
        Gir(eTip, "C001", {}, Okut(BARKOD2),
            TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                              i.cboBirim.SelectedIndex = 1
                                              i.txtMiktar.Text = "2"
                                              i.cmdKaydet.PerformClick()
                                          End Sub),
            TestEnv.OnForm(Of frmFis)(Sub(f)
                                          f.txtEvrakSira.Text = "1"
                                          f.cmdKaydet.PerformClick()
                                          f.txtEvrakSira.Text = "3"
                                      End Sub), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"))
        Assert.Contains(TestEnv.Messages, Function(m) m.StartsWith("Aynı evrak seri ve sıra numarasından"))
        Assert.Equal("S002|2|24", Satirlar("SELECT sth_stok_kod,sth_birim_pntr,sth_miktar FROM STOK_HAREKETLERI WHERE sth_evrakno_sira = 3"))
    End Sub

    ' The invoice's order option (order selection on, offline): a downloaded open order (bTransfer -1, 3 x S001 at 250) is
    ' picked with "Sipariş Seç" (frmSiparisSelect2); the scanned 2 go onto the order line at the order's price; Kaydet
    ' warns that the order stays open, and the save marks 2 as delivered.
    <Fact>
    Public Sub SiparistenFatura()
        Hazirla()
        Dim oSip As New clsSIPARISLER(True) With {.sip_RECno = 100, .sip_evrakno_seri = "WEB", .sip_evrakno_sira = 7, .sip_musteri_kod = "C001", .sip_stok_kod = "S001",
            .sip_miktar = 3, .sip_b_fiyat = 250, .sip_tutar = 750, .sip_vergi_pntr = 4, .sip_vergi = 135, .sip_birim_pntr = 1, .sip_depono = 1, .sip_fileid = 21,
            .sip_tarih = Today, .sip_teslim_tarih = Today, .sip_belge_tarih = Today, .bTransfer = -1}
        Assert.True(oSip.Insert_Local())
        glb_SiparisSecimi = 1 : glb_SipSevkOnlineSec = 0
        Dim eTip As typEvrakTuru = TipSec("NewFatura", typEvrakTuru.Fatura_AcikToptanSatis)
        Gir(eTip, "C001", {},
            TestEnv.OnForm(Of frmFis)(Sub(f)
                                          f.TabControl1.SelectedTab = f.TabPage2
                                          f.cmdSiparisSelect.PerformClick()
                                      End Sub),
            TestEnv.OnForm(Of frmSiparisSelect2)(Sub(s) s.cmdSec.PerformClick()), Okut(BARKOD1), Miktar("2"),
            TestEnv.OnMessage("Kapanmamis siparisler var", "OK"))
        Assert.Equal("S001|2|500|90|100", Satirlar("SELECT sth_stok_kod,sth_miktar,sth_tutar,sth_vergi,sth_sip_recid_recno FROM STOK_HAREKETLERI"))
        Assert.Equal("C001|500|90|590", Satirlar("SELECT cha_kod,cha_aratoplam,cha_vergi4,cha_meblag FROM CARI_HESAP_HAREKETLERI"))
        Assert.Equal("100|3|2|-2", Satirlar("SELECT sip_RECno,sip_miktar,sip_teslim_miktar,bTransfer FROM SIPARISLER"))
    End Sub

    ' "Fatura Açık İade Alış" takes goods back in (cha_evrak_tip 0, return, credit): 3.5 x S002 at 50 TL, the
    ' quantity typed on frmInputPanel's number pad; the stock rises, the customer's balance falls.
    <Fact>
    Public Sub IadeAlisFaturasi()
        Hazirla()
        Dim eTip As typEvrakTuru = TipSec("NewFatura", typEvrakTuru.Fatura_AcikToptanIadeAlis)
        Gir(eTip, "C001", {}, Okut(BARKOD2),
            TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                              i.cmdMiktar.PerformClick()
                                              i.cmdKaydet.PerformClick()
                                          End Sub),
            Tus("btn3", "btnVirgul", "btn5"))
        Assert.Equal("C001|AI|1|0|1|1|175|31.5|206.5", Satirlar("SELECT cha_kod,cha_evrakno_seri,cha_evrakno_sira,cha_evrak_tip,cha_tip,cha_normal_Iade,cha_aratoplam,cha_vergi4,cha_meblag FROM CARI_HESAP_HAREKETLERI"))
        Assert.Equal("S002|3.5|0|1|3", Satirlar("SELECT sth_stok_kod,sth_miktar,sth_tip,sth_normal_iade,sth_evraktip FROM STOK_HAREKETLERI"))
        Assert.Equal("S001|1|50" & vbLf & "S002|1|3.5" & vbLf & "C001|-206.5", Bakiyeler())
        Assert.Equal(2L, glb_FatAlisGuncelSira)
    End Sub

    ' The sales-return invoice is offered only by the shortcut list; Fatura_AcikToptanSatisIade books a return
    ' on the sales side (cha_evrak_tip 63, return, debit) and takes the goods out of the warehouse.
    <Fact>
    Public Sub SatisIadeFaturasiKisayoldan()
        Hazirla()
        Assert.Equal(MsgBoxResult.Ok, Gir(TipSec("SelectShortcut", typEvrakTuru.Fatura_AcikToptanSatisIade), "C001", {BARKOD1, "1"}))
        Assert.Equal("C001|A|1|63|0|1|300|54|354", Satirlar("SELECT cha_kod,cha_evrakno_seri,cha_evrakno_sira,cha_evrak_tip,cha_tip,cha_normal_Iade,cha_aratoplam,cha_vergi4,cha_meblag FROM CARI_HESAP_HAREKETLERI"))
        Assert.Equal("S001|1|1|1|4", Satirlar("SELECT sth_stok_kod,sth_miktar,sth_tip,sth_normal_iade,sth_evraktip FROM STOK_HAREKETLERI"))
        Assert.Equal("S001|1|49" & vbLf & "C001|354", Bakiyeler())
        ' A closed export-registered sales return is booked on the cash box as closed (account kind 4), like the
        ' other closed invoices.
        Gir(typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade, "C001", {BARKOD1, "1"})
        Assert.Equal("K01|4|1", Satirlar("SELECT cha_kod,cha_cari_cins,cha_tpoz FROM CARI_HESAP_HAREKETLERI WHERE cha_cinsi = 13"))
    End Sub

    ' Sales, sales-return, purchase (into DEPO2, picked with frmDepoSelect), consignment purchase and
    ' purchase-return waybills from "İrsaliyeler → Yeni". Each numbers from its own series; consignment goes to
    ' KONSINYE_HAREKETLERI and leaves the stock balance alone.
    <Fact>
    Public Sub Irsaliyeler()
        Hazirla()
        Dim oDepo2 As TestEnv.DriveStep() = {TestEnv.OnForm(Of frmFis)(Sub(f)
                                                                          f.TabControl1.SelectedTab = f.TabPage3
                                                                          f.cmdCikisDepoSelect.PerformClick()
                                                                      End Sub),
                                            TestEnv.OnForm(Of frmDepoSelect)(Sub(d)
                                                                                 d.lwList.Items(1).Focused = True
                                                                                 d.cmdSec.PerformClick()
                                                                             End Sub)}
        For Each x As Object() In {New Object() {typEvrakTuru.Irsaliye_ToptanSatis, "C001", "2"}, New Object() {typEvrakTuru.Irsaliye_ToptanIadeAlis, "C001", "1"},
                                   New Object() {typEvrakTuru.Irsaliye_ToptanAlis, "T001", "5"}, New Object() {typEvrakTuru.Irsaliye_KonsinyeAlis, "T001", "4"},
                                   New Object() {typEvrakTuru.Irsaliye_ToptanIadeCikis, "T001", "1"}}
            Dim eTip As typEvrakTuru = CType(x(0), typEvrakTuru)
            Assert.Equal(MsgBoxResult.Ok, Gir(TipSec("NewIrsaliye", eTip), CStr(x(1)), {BARKOD1, CStr(x(2))}, If(eTip = typEvrakTuru.Irsaliye_ToptanAlis, oDepo2, {})))
        Next
        Assert.Equal("I|1|C001|1|2|600|108|1|1|0" & vbLf & "IG|1|C001|1|1|300|54|13|0|1" & vbLf & "IG|2|T001|2|5|1500|270|13|0|0" & vbLf & "I|2|T001|1|1|300|54|1|1|1",
                     Satirlar("SELECT sth_evrakno_seri,sth_evrakno_sira,sth_cari_kodu,sth_cikis_depo_no,sth_miktar,sth_tutar,sth_vergi,sth_evraktip,sth_tip,sth_normal_iade FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        Assert.Equal("K|1|T001|S001|4|0", Satirlar("SELECT kon_evrakno_seri,kon_evrakno_sira,kon_cari_kod,kon_stok_kod,kon_miktar,kon_tip FROM KONSINYE_HAREKETLERI"))
        ' The consignment line is stamped at its creation as at its last update: the document day at the save's time.
        Dim oKon As DataRow = Yerel("SELECT kon_lastup_date,kon_create_date FROM KONSINYE_HAREKETLERI").Rows(0)
        Assert.InRange(CDate(oKon(1)).Subtract(CDate(oKon(0))).TotalSeconds, -1.0, 1.0)
        Assert.Equal("S001|1|48" & vbLf & "S001|2|5" & vbLf & "C001|0", Bakiyeler())
        Assert.Equal({3L, 3L, 2L}, {glb_IrsaliyeGuncelSira, glb_IrsaliyeGuncelSiraGiris, glb_KonsinyeGuncelSira})
        Assert.Equal("S001|" & F2(2) & vbLf & F2(708), Oku(Sub(f) f.FormEdit_Irsaliye(1)))
    End Sub

    ' A purchase waybill of two lines opened again (the list shows the last line first). S002, re-edited with "giriş
    ' mi" ticked and then unticked, opens unticked. S001, removed before a save that the credit limit refuses (T001
    ' has none), is still stored after leaving without saving.
    <Fact>
    Public Sub IrsaliyeSatirDuzeltVeSil()
        Hazirla()
        Gir(typEvrakTuru.Irsaliye_ToptanAlis, "T001", {BARKOD1, "1", BARKOD2, "1"})
        glb_bKrediLimitiAsilmasin = 1
        Dim oGiris As New List(Of Boolean)
        Dim oSatir = Function(bGiris As Boolean) TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                                                                  oGiris.Add(i.chkGirisMi.Checked)
                                                                                  i.chkGirisMi.Checked = bGiris
                                                                                  i.cmdKaydet.PerformClick()
                                                                              End Sub)
        Dim oDuzelt = Function() TestEnv.OnForm(Of frmFis)(Sub(f)
                                                              f.TabControl1.SelectedTab = f.TabPage2
                                                              f.lwList.Items(0).Focused = True
                                                              f.cmdSatirDuzelt.PerformClick()
                                                          End Sub)
        TestEnv.Drive(Sub()
                          Dim f As New frmFis
                          f.FormEdit_Irsaliye(1)
                          f.Dispose()
                      End Sub, oDuzelt(), oSatir(True), oDuzelt(), oSatir(False), oDuzelt(), oSatir(False),
                      TestEnv.OnForm(Of frmFis)(Sub(f)
                                                    f.lwList.Items(1).Focused = True
                                                    f.cmdSatirSil.PerformClick()
                                                    f.cmdKaydet.PerformClick()
                                                    f.cmdVazgec.PerformClick()
                                                End Sub),
                      TestEnv.OnMessage("Satır silinecektir", "Yes"), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"),
                      TestEnv.OnMessage("Yaptığınız işlemler iptal edilecektir", "Yes"))
        Assert.Equal({False, True, False}, oGiris)
        Assert.Contains(TestEnv.Messages, Function(m) m.EndsWith("Carinin son bakiyesi kredi limitinden fazla olamaz!"))
        Assert.Equal("S001|1" & vbLf & "S002|1", Satirlar("SELECT sth_stok_kod,sth_miktar FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
    End Sub

    ' Bulk return waybill. Scanned items are grouped per supplier (sto_sat_cari_kod); an item without a supplier
    ' is refused; Kaydet writes one purchase-return waybill per supplier, numbered on from the waybill series. A second
    ' form shows the checks: row delete asks, the number must be numeric and must not be taken. On a third, a database
    ' error on the second supplier's waybill (a trigger stands in for it) leaves no waybill and no balance change.
    <Fact>
    Public Sub TopluIadeIrsaliyesi()
        Hazirla()
        Assert.Equal(typEvrakTuru.Irsaliye_TopluIadeCikis, TipSec("NewIrsaliye", typEvrakTuru.Irsaliye_TopluIadeCikis))
        Dim sOzet As String = Nothing
        Dim oIade = Function(sBarkod As String) TestEnv.OnForm(Of frmTopluIadeIrsaliyesi)(Sub(f)
                                                                                          f.txtBarkod.Text = sBarkod
                                                                                          f.cmdBul.PerformClick()
                                                                                      End Sub)
        Dim oAc = Sub(eSonuc As DialogResult)
                      Dim f As New frmTopluIadeIrsaliyesi
                      f.FormNew()
                      Assert.Equal(eSonuc, f.DialogResult)
                      f.Dispose()
                  End Sub
        TestEnv.Drive(Sub() oAc(DialogResult.OK), oIade(BARKOD1), Miktar("2"), oIade(BARKOD2), Miktar("3"), oIade(BARKOD1), Miktar("1"), oIade(BARKOD3), Miktar("1"),
                      TestEnv.OnForm(Of frmTopluIadeIrsaliyesi)(Sub(f)
                                                                    f.TabControl1.SelectedTab = f.TabPage2
                                                                    f.cmdHazirla.PerformClick()
                                                                    sOzet = f.txtOzet.Text
                                                                    f.cmdKaydet.PerformClick()
                                                                End Sub),
                      TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"))
        Assert.Equal({"'S003-URUN 3' stoğa ait tedarikçi tanımı bulunamadı!", "Kaydetmek istediğinizden emin misiniz?"}, TestEnv.Messages)
        Assert.Equal("T001-TEDARIKCI 1   Miktar:3" & vbCrLf & "T002-TEDARIKCI 2   Miktar:3" & vbCrLf, sOzet)
        Assert.Equal("I|1|T001|S001|3|1|1|1" & vbLf & "I|2|T002|S002|3|1|1|1",
                     Satirlar("SELECT sth_evrakno_seri,sth_evrakno_sira,sth_cari_kodu,sth_stok_kod,sth_miktar,sth_evraktip,sth_tip,sth_normal_iade FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        Assert.Equal("S001|1|47" & vbLf & "S002|1|-3" & vbLf & "C001|0", Bakiyeler())
        Assert.Equal(3L, glb_IrsaliyeGuncelSira)

        TestEnv.Drive(Sub() oAc(DialogResult.Cancel), oIade(BARKOD2), Miktar("1"), oIade(BARKOD1), Miktar("1"),
                      TestEnv.OnForm(Of frmTopluIadeIrsaliyesi)(Sub(f)
                                                                    f.lwList.Items(0).Focused = True
                                                                    f.cmdCikar.PerformClick()
                                                                    f.TabControl1.SelectedTab = f.TabPage2
                                                                    Assert.Equal(1, f.lwList.Items.Count)
                                                                    For Each sSira As String In {"x", "2"}
                                                                        f.txtEvrakSira.Text = sSira
                                                                        f.cmdKaydet.PerformClick()
                                                                    Next
                                                                    f.cmdVazgec.PerformClick()
                                                                End Sub),
                      TestEnv.OnMessage("Satırı silmek istediğinizden emin misiniz?", "Yes"),
                      TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"))
        Assert.Equal({"Satırı silmek istediğinizden emin misiniz?", "Kaydetmek istediğinizden emin misiniz?", "Evrak Seri numararı sayısal bir ifade olmak zorunda!",
                      "Kaydetmek istediğinizden emin misiniz?", "Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & "Evrak Seri:I  Sıra No:2"}, TestEnv.Messages)

        Yerel("CREATE TRIGGER tHata BEFORE INSERT ON STOK_HAREKETLERI WHEN NEW.sth_evrakno_sira = 4 BEGIN SELECT RAISE(ABORT, 'disk full'); END")
        TestEnv.Drive(Sub() oAc(DialogResult.Cancel), oIade(BARKOD1), Miktar("1"), oIade(BARKOD2), Miktar("1"),
                      TestEnv.OnForm(Of frmTopluIadeIrsaliyesi)(Sub(f)
                                                                    f.TabControl1.SelectedTab = f.TabPage2
                                                                    f.cmdKaydet.PerformClick()
                                                                    f.cmdVazgec.PerformClick()
                                                                End Sub),
                      TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"))
        Assert.Equal("cmdKaydet) Hata:5-Abort due to constraint violation" & vbCrLf & "disk full", TestEnv.Messages.Last())
        Assert.Equal(2, Yerel("SELECT sth_RECno FROM STOK_HAREKETLERI").Rows.Count)
        Assert.Equal("S001|1|47" & vbLf & "S002|1|-3" & vbLf & "C001|0", Bakiyeler())
    End Sub

    ' Orders from "Siparişler → Yeni". The received order goes to SIPARISLER (fileid 21), the proforma given
    ' order to PROFORMA_SIPARISLER (fileid 22); neither moves stock or customer balances. The edition resource grants
    ' no key for the normal given order (403) or the export order (404), so the chooser refuses both.
    <Fact>
    Public Sub Siparisler()
        Hazirla()
        Assert.Equal(MsgBoxResult.Ok, Gir(TipSec("NewSiparis", typEvrakTuru.Siparis_NormalAlinanSiparisFisi), "C001", {BARKOD1, "2"}))
        Assert.Equal(MsgBoxResult.Ok, Gir(TipSec("NewSiparis", typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi), "T001", {BARKOD2, "2"}))
        For Each eTip As typEvrakTuru In {typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi, typEvrakTuru.Siparis_IhracatAlinanSiparisFisi}
            Dim eSonuc As MsgBoxResult
            TestEnv.Drive(Sub()
                              Dim f As New frmFisTipSelect
                              f.NewSiparis()
                              eSonuc = f.Result
                          End Sub,
                          TestEnv.OnForm(Of frmFisTipSelect)(Sub(f)
                                                                 Dugum(f, eTip)
                                                                 f.btnCancel.PerformClick()
                                                             End Sub))
            Assert.Equal(MsgBoxResult.Cancel, eSonuc)
            Assert.Equal({"Kullandığınız versiyon bu modülü desteklememektedir!"}, TestEnv.Messages)
        Next
        Assert.Equal("S|1|C001|S001|0|0|2|600|108|21", Satirlar("SELECT sip_evrakno_seri,sip_evrakno_sira,sip_musteri_kod,sip_stok_kod,sip_tip,sip_cins,sip_miktar,sip_tutar,sip_vergi,sip_fileid FROM SIPARISLER"))
        Assert.Equal("P|1|T001|S002|1|2|2|100|18|22", Satirlar("SELECT pro_evrakno_seri,pro_evrakno_sira,pro_mustkodu,pro_stokkodu,pro_tipi,pro_cinsi,pro_miktar,pro_tutari,pro_vergi,pro_fileid FROM PROFORMA_SIPARISLER"))
        Assert.Equal("S001|1|50" & vbLf & "C001|0", Bakiyeler())
        Assert.Equal({2L, 2L}, {glb_SiparisGuncelSira, glb_ProformaGuncelSira})
        Assert.Equal("S001|" & F2(2) & vbLf & F2(708), Oku(Sub(f) f.FormEdit_Siparis(1)))
        Assert.Equal("S002|" & F2(2) & vbLf & F2(118), Oku(Sub(f) f.FormEdit_Proforma(1)))
        ' A line carrying expense 1 (20, line-level): the order opens with it and its VAT in the total, and saving
        ' it again keeps both.
        Yerel("UPDATE SIPARISLER SET sip_masraf_1 = 20, sip_mas1 = 1")
        Assert.Equal("S001|" & F2(2) & vbLf & F2(731.6), Oku(Sub(f) f.FormEdit_Siparis(1)))
        TestEnv.Drive(Sub()
                          Dim f As New frmFis
                          f.FormEdit_Siparis(1)
                          f.Dispose()
                      End Sub, Kaydet(), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"))
        Assert.Equal("20|1", Satirlar("SELECT sip_masraf_1,sip_mas1 FROM SIPARISLER"))
    End Sub

    ' The customer picker, the document's "Liste" tab and the stock picker of "(+)" open with an empty grid; a
    ' tap on it and then on the search box (the focus leaves the grid), and Seç before Listele, raise no error; the
    ' searches and the line still work. The grids show no append line: a search that finds nothing, then a tap,
    ' a double tap or Seç, picks nothing and raises nothing; the next search lists its rows. After the empty
    ' search, Enter on a code that lists two customers, a tap on the second and Seç pick the second.
    <Fact>
    Public Sub SecicilerBosListedenAyrilir()
        Hazirla()
        Dim sHata As String = ""
        Dim oOlay = Sub(c As Control, sOlay As String, e As EventArgs) GetType(Control).GetMethod(sOlay, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        Dim oAyril = Sub(f As Form, oListe As Control, oKutu As Control)
                         Try
                             f.ActiveControl = oListe
                             oOlay(oListe, "OnClick", EventArgs.Empty)
                             f.ActiveControl = oKutu
                         Catch ex As Exception
                             sHata &= f.Name & ": " & ex.ToString() & vbLf
                         End Try
                     End Sub
        Gir(typEvrakTuru.Fatura_AcikToptanSatis, "", {},
            TestEnv.OnForm(Of frmCariHesapSelect)(Sub(c)
                                                      oAyril(c, c.dgList, c.txtCariKod)
                                                      For Each sKod As String In {"zzz", "T0"}
                                                          c.txtCariKod.Text = sKod
                                                          oOlay(c.txtCariKod, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                          oAyril(c, c.dgList, c.txtCariKod)
                                                      Next
                                                      c.dgList.CurrentRowIndex = 1
                                                      c.cmdSec.PerformClick()
                                                  End Sub),
            TestEnv.OnForm(Of frmFis)(Sub(f)
                                          f.TabControl1.SelectedTab = f.TabPage7
                                          oAyril(f, f.dgList, f.txtKodIsim)
                                          f.txtKodIsim.Text = "YOK" : f.cmdListele.PerformClick()
                                          oAyril(f, f.dgList, f.txtKodIsim)
                                          oOlay(f.dgList, "OnDoubleClick", EventArgs.Empty)
                                          f.txtKodIsim.Text = "URUN 2" : f.cmdListele.PerformClick()
                                          If f.dgList.VisibleRowCount <> 1 Then sHata &= "Liste: URUN 2 " & f.dgList.VisibleRowCount & vbLf
                                          f.TabControl1.SelectedTab = f.TabPage2
                                          f.cmdEkle.PerformClick()
                                      End Sub),
            TestEnv.OnForm(Of frmStokSelect2)(Sub(s)
                                                  oAyril(s, s.dgList, s.txtKodIsim)
                                                  s.cmdSec.PerformClick()
                                                  s.txtKodIsim.Text = "zzz"
                                                  s.cmdListele.PerformClick()
                                                  oAyril(s, s.dgList, s.txtKodIsim)
                                                  s.cmdSec.PerformClick()
                                                  s.txtKodIsim.Text = "S002"
                                                  s.cmdListele.PerformClick()
                                                  s.cmdSec.PerformClick()
                                              End Sub), Miktar("2"))
        Assert.True(sHata = "", sHata)
        Assert.Equal({"Kaydetmek istediğinizden emin misiniz?"}, TestEnv.Messages)
        Assert.Equal("T002|S002|2", Satirlar("SELECT sth_cari_kodu,sth_stok_kod,sth_miktar FROM STOK_HAREKETLERI"))
    End Sub

    ' The input checks of document entry, on one sales invoice of the demo: saving with no line, a line before the
    ' customer, a quantity that is not a number, a sixth line, a date outside the working year; then the save.
    <Fact>
    Public Sub GirisKontrolleri()
        Hazirla()
        glb_CariIslemlerdeCariSor = 0
        glb_Demo = True
        Dim oEvet = Function() TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes")
        Dim oAdimlar As New List(Of TestEnv.DriveStep) From {Kaydet(), oEvet(), Okut(BARKOD1), TestEnv.OnForm(Of frmFis)(Sub(f)
                                                                                                                                       f.TabControl1.SelectedTab = f.TabPage1
                                                                                                                                       f.cmdCariSelect.PerformClick()
                                                                                                                                   End Sub), Cari("C001"),
            Okut(BARKOD1), TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                                             i.txtMiktar.Text = "iki"
                                                             i.cmdKaydet.PerformClick()
                                                             i.txtMiktar.Text = "2"
                                                             i.cmdKaydet.PerformClick()
                                                         End Sub)}
        For i As Integer = 2 To 5
            oAdimlar.AddRange({Okut(BARKOD1), Miktar("1")})
        Next
        oAdimlar.AddRange({Okut(BARKOD1), TestEnv.OnForm(Of frmFis)(Sub(f)
                                                                         f.dtTarih.Value = Today.AddYears(-1)
                                                                         f.cmdKaydet.PerformClick()
                                                                         f.dtTarih.Value = Today
                                                                         f.cmdKaydet.PerformClick()
                                                                     End Sub), oEvet(), oEvet()})
        Dim eSonuc As MsgBoxResult
        TestEnv.Drive(Sub()
                          Dim f As New frmFis
                          f.FormNew(typEvrakTuru.Fatura_AcikToptanSatis)
                          eSonuc = f.Result
                      End Sub, oAdimlar.ToArray())
        Assert.Equal({"Kaydetmek istediğinizden emin misiniz?", "Hiç kayıt girilmemiş!", "İlk Önce bir cari seçmelisiniz!", "Miktar sayısal bir ifade olmak zorundadır!",
                      "Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", "Kaydetmek istediğinizden emin misiniz?",
                      "Çalışma yılınız:" & Today.Year & vbCrLf & "İşlem yılınız:" & (Today.Year - 1) & vbCrLf & "Yıl çalışma yılı ile aynı olmak zorundadır!",
                      "Kaydetmek istediğinizden emin misiniz?"}, TestEnv.Messages)
        Assert.Equal(MsgBoxResult.Ok, eSonuc)
        Assert.Equal("5|6|1800", Satirlar("SELECT COUNT(*),SUM(sth_miktar),SUM(sth_tutar) FROM STOK_HAREKETLERI"))
        Assert.Equal("S001|1|44" & vbLf & "C001|2124", Bakiyeler())
    End Sub

End Class
