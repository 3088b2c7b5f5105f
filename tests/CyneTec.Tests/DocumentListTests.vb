Imports System.IO
Imports System.Linq
Imports System.Data.SqlServerCe

' The document lists - new, edit, delete, print, send one, send all, clear - against the SQL Server
' stand-in; and the invoice print query (a saved invoice printed to a file).
Public Class DocumentListTests
    Implements IClassFixture(Of SqlStandIn), IDisposable

    Private ReadOnly oSql As SqlStandIn

    Public Sub New(ByVal sql As SqlStandIn)
        oSql = sql
    End Sub

    ' Hazirla shortens the modal driver's wait (a list answers in seconds); the other test classes get it back.
    Public Sub Dispose() Implements IDisposable.Dispose
        TestEnv.DriveTimeoutSeconds = 90
    End Sub


    ' INSERT INTO sTable (sCols) VALUES (@p0, @p1, ...).
    Private Shared Sub Ekle(ByVal sTable As String, ByVal sCols As String, ByVal ParamArray values() As Object)
        TestEnv.Local("INSERT INTO " & sTable & " (" & sCols & ") VALUES (" & String.Join(",", values.Select(Function(v, i) "@p" & i)) & ")", values)
    End Sub

    Private Function Sunucu(ByVal sql As String) As Integer
        Return oSql.Query(sql).Rows.Count
    End Function

    ' A fresh program behind the licence check, pointed at the ERP stand-in, with the local tables a full
    ' download with table information leaves (frmGuncelle makes them through the table classes); a customer, a
    ' stock card, two warehouses, a cash box and an expense account; printing to a file without preview, each
    ' document print with its template; warehouse slip printing allowed (kisit_StokFisYazdirma defaults to 0).
    Private Sub Hazirla()
        TestEnv.FreshProgram()
        TestEnv.DriveTimeoutSeconds = 10
        TestEnv.BehindLicence()
        Assert.True(oSql.Connect())
        TestEnv.Drive(Sub()
                          Assert.True(DownloadTableInformations(True))
                          TestEnv.DownloadTables(True)
                      End Sub)
        Assert.Equal("", String.Join(" | ", TestEnv.Messages))
        StopDBConn()
        With New clsCARI_HESAPLAR(False) : .cari_kod = "C001" : .cari_unvan1 = "Müşteri Bir" : .Insert_Local() : End With
        Ekle("CARI_HESAPLAR_BAKIYE", "cari_kod,mIslemBakiye", "C001", 0)
        With New clsSTOKLAR(False) : .sto_kod = "S001" : .sto_isim = "Stok Bir" : .sto_birim1_ad = "ADET" : .Insert_Local() : End With
        For i As Integer = 1 To 2
            With New clsDEPOLAR(False) : .dep_no = i : .dep_adi = {"Merkez", "Şube"}(i - 1) : .Insert_Local() : End With
        Next
        With New clsKASALAR(False) : .kas_kod = "K01" : .kas_isim = "Kasa Bir" : .Insert_Local() : End With
        With New clsMASRAF_HESAPLARI : .his_kod = "M01" : .his_isim = "Yakıt" : .Insert_Local() : End With
        glb_PrnUse = "FILE" : sPrinterPort = "FILE" : glb_bPrintPreview = 0 : kisit_StokFisYazdirma = 1
        For Each sAd As String In {"Fatura", "Irsaliye", "Siparis", "AmbarFisi", "UretimFisi", "Masraf", "Tahsilat"}
            Sablon(sAd, "NO:[F1   ]-[F2     ]", "[F3      ] [F4      ] [F5      ]", "NET:[F6        ]", "EvrakSeri", "EvrakSira", "StokKodu", "Miktar", "Tutar", "NetToplam")
        Next
        Sablon("Etiket", "", "", "", "sKod", "sBarkod")
        File.WriteAllText(sProgramPath & "Etiket.prn", "[F1      ] [F2        ]")
        glb_RptFatura = "Fatura" : glb_RptIrsaliye = "Irsaliye" : glb_RptSiparis = "Siparis" : glb_RptAmbarFisi = "AmbarFisi"
        glb_RptUretimFisi = "UretimFisi" : glb_RptMasraf = "Masraf" : glb_RptTahsilat = "Tahsilat" : glb_RptEtiket = "Etiket" : glb_PrnEtiket = "Etiket"
    End Sub

    ' A band template (frmPrintPreview's XML): header, detail (one line a row) and footer bands with the
    ' fields F1, F2, ... named in order.
    Private Shared Sub Sablon(ByVal sAd As String, ByVal sHeader As String, ByVal sDetail As String, ByVal sFooter As String, ByVal ParamArray sFields() As String)
        Dim ds As New DataSet("Rapor")
        Dim d As DataTable = ds.Tables.Add("Design"), f As DataTable = ds.Tables.Add("Fields")
        For Each s As String In {"ReportHeader", "Detail", "ReportFooter", "GroupHeader", "GroupFooter", "ReportHeaderVisible", "ReportFooterVisible",
                                 "GroupHeaderVisible", "GroupFooterVisible", "DetailVisible", "GroupFieldNo", "DetailCount", "PageFeed", "PageHeight", "PageWidth"}
            d.Columns.Add(s)
        Next
        d.Rows.Add(sHeader, sDetail, sFooter, "", "", "1", "1", "0", "0", "1", "0", "0", "0", "60", "40")
        For Each s As String In {"FieldName", "FieldNo", "Alingment", "OutputFormat", "FieldFunction"}
            f.Columns.Add(s)
        Next
        For i As Integer = 0 To sFields.Length - 1
            f.Rows.Add(sFields(i), CStr(i + 1), If(i = 3 Or i = 4 Or i = 5, "Right", "Left"), If(i = 3 Or i = 4 Or i = 5, "0.00", ""), "")
        Next
        ds.WriteXml(sProgramPath & sAd & ".xml")
    End Sub

    ' The text of the newest print file in the print folder (taken away), or "" when none.
    Private Shared Function SonBaski() As String
        Dim d As New DirectoryInfo("/My Documents/PelleTor Print")
        If Not d.Exists Then Return ""
        Dim oDosya As FileInfo = d.GetFiles("*.txt").OrderBy(Function(x) x.LastWriteTimeUtc).LastOrDefault()
        If oDosya Is Nothing Then Return ""
        SonBaski = File.ReadAllText(oDosya.FullName)
        oDosya.Delete()
    End Function

#Region "Documents as the entry forms save them (through the table classes' Insert_Local)"

    ' An open wholesale sale invoice (frmFis): header, its stock line, its customer movement row and the
    ' customer balance raised by the net 118.
    Private Shared Sub Fatura(ByVal nRECno As Long, ByVal sSeri As String, ByVal nSira As Long, Optional ByVal bTransfer As Integer = 0)
        With New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            .cha_RECno = nRECno : .cha_fileid = 51 : .cha_tarihi = Today : .cha_tip = 0 : .cha_cinsi = 6 : .cha_evrak_tip = 63 : .cha_evrakno_seri = sSeri
            .cha_evrakno_sira = nSira : .cha_kod = "C001" : .cha_ciro_cari_kodu = "C001" : .cha_meblag = 118 : .cha_aratoplam = 100 : .cha_vergi1 = 18
            .cha_d_kur = 1 : .cha_altd_kur = 1 : .bTransfer = bTransfer
            .Insert_Local()
        End With
        StokSatiri(nRECno * 10, 4, 1, 0, sSeri, nSira, bTransfer, nRECno)
        Ekle("CARI_HAREKETLER", "car_kod,car_tutar,car_serino,car_sirano,car_carhar_refid", "C001", 118, sSeri, nSira, nRECno)
        TestEnv.Local("UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye = mIslemBakiye + 118 WHERE cari_kod = 'C001'")
    End Sub

    ' A stock line (2 x S001 for 100 + 18 tax, warehouse 1 -> 2) with the stock balance moved as the entry
    ' forms move it (StokBakiyeGuncelle; a transfer takes from 1 and adds to 2).
    Private Shared Sub StokSatiri(ByVal nRECno As Long, ByVal nEvrakTip As Integer, ByVal nTip As Integer, ByVal nCins As Integer, ByVal sSeri As String, ByVal nSira As Long,
                                  Optional ByVal bTransfer As Integer = 0, Optional ByVal nFatura As Long = 0, Optional ByVal nSiparis As Long = 0)
        With New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            .sth_RECno = nRECno : .sth_fileid = 16 : .sth_tarih = Today : .sth_tip = nTip : .sth_cins = nCins : .sth_evraktip = nEvrakTip : .sth_evrakno_seri = sSeri
            .sth_evrakno_sira = nSira : .sth_cari_kodu = "C001" : .sth_stok_kod = "S001" : .sth_miktar = 2 : .sth_tutar = 100 : .sth_vergi = 18 : .sth_vergi_pntr = 1
            .sth_cikis_depo_no = 1 : .sth_giris_depo_no = 2 : .sth_fat_recid_recno = nFatura : .sth_sip_recid_recno = nSiparis : .sth_har_doviz_kuru = 1
            .sth_alt_doviz_kuru = 1 : .bTransfer = bTransfer
            .Insert_Local()
        End With
        StokBakiyeGuncelle(1, "S001", nTip, 2, True)
        If nTip = 2 Then StokBakiyeGuncelle(2, "S001", 0, 2, True)
    End Sub

    Private Shared Sub Konsinye(ByVal nRECno As Long, ByVal sSeri As String, ByVal nSira As Long)
        With New clsKONSINYE_HAREKETLERI(True, False)
            .kon_RECno = nRECno : .kon_fileid = 46 : .kon_tip = 0 : .kon_evrakno_seri = sSeri : .kon_evrakno_sira = nSira : .kon_tarih = Today
            .kon_cari_kod = "C001" : .kon_stok_kod = "S001" : .kon_miktar = 3 : .kon_depono = 1
            .Insert_Local()
        End With
    End Sub

    Private Shared Sub Siparis(ByVal nRECno As Long, ByVal sSeri As String, ByVal nSira As Long, Optional ByVal bTransfer As Integer = 0)
        With New clsSIPARISLER(True, False)
            .sip_RECno = nRECno : .sip_fileid = 21 : .sip_tip = 0 : .sip_cins = 0 : .sip_evrakno_seri = sSeri : .sip_evrakno_sira = nSira : .sip_tarih = Today
            .sip_teslim_tarih = Today : .sip_musteri_kod = "C001" : .sip_stok_kod = "S001" : .sip_miktar = 4 : .sip_teslim_miktar = If(bTransfer < 0, 2, 0)
            .sip_b_fiyat = 25 : .sip_tutar = 100 : .sip_vergi = 18 : .sip_vergi_pntr = 1 : .sip_depono = 1 : .sip_doviz_kuru = 1 : .sip_alt_doviz_kuru = 1
            .bTransfer = bTransfer
            .Insert_Local()
        End With
    End Sub

    Private Shared Sub DepolarArasiSiparis(ByVal nRECno As Long, ByVal sSeri As String, ByVal nSira As Long)
        With New clsDEPOLAR_ARASI_SIPARISLER(True)
            .ssip_RECno = nRECno : .ssip_fileid = 86 : .ssip_evrakno_seri = sSeri : .ssip_evrakno_sira = nSira : .ssip_tarih = Today : .ssip_teslim_tarih = Today
            .ssip_stok_kod = "S001" : .ssip_miktar = 5 : .ssip_girdepo = 2 : .ssip_cikdepo = 1 : .ssip_create_date = Now
            .Insert_Local()
        End With
    End Sub

    Private Shared Sub Sayim(ByVal nRECno As Long, ByVal nEvrakNo As Long)
        With New clsSAYIM_SONUCLARI(True)
            .sym_RECno = nRECno : .sym_evrakno = nEvrakNo : .sym_depono = 1 : .sym_tarihi = Today : .sym_Stokkodu = "S001" : .sym_miktar1 = 7
            .Insert_Local()
        End With
    End Sub

    ' An expense voucher (frmMasrafFis): two rows of the cash box K01 for the expense account M01.
    Private Shared Sub Masraf(ByVal nRECno As Long, ByVal sSeri As String, ByVal nSira As Long)
        For i As Integer = 0 To 1
            With New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
                .cha_RECno = nRECno + i : .cha_fileid = 51 : .cha_tarihi = Today : .cha_belge_tarih = Today : .cha_tip = 1 : .cha_evrak_tip = 37 : .cha_satir_no = i
                .cha_evrakno_seri = sSeri : .cha_evrakno_sira = nSira : .cha_cari_cins = 4 : .cha_kasa_hizmet = 5 : .cha_kod = "K01" : .cha_kasa_hizkod = "M01"
                .cha_meblag = 30 - 10 * i : .cha_belge_no = "PPC" : .cha_d_kur = 1 : .cha_altd_kur = 1
                .Insert_Local()
            End With
        Next
    End Sub

    ' A cash collection receipt (frmTahsilatMakbuzu) of 50 from C001, the customer balance lowered by it.
    Private Shared Sub Tahsilat(ByVal nRECno As Long, ByVal sSeri As String, ByVal nSira As Long)
        With New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            .cha_RECno = nRECno : .cha_fileid = 51 : .cha_tarihi = Today : .cha_belge_tarih = Today : .cha_tip = 1 : .cha_cinsi = 0 : .cha_evrak_tip = 1
            .cha_evrakno_seri = sSeri : .cha_evrakno_sira = nSira : .cha_kod = "C001" : .cha_meblag = 50 : .cha_d_kur = 1 : .cha_altd_kur = 1
            .Insert_Local()
        End With
        Ekle("CARI_HAREKETLER", "car_kod,car_tutar,car_serino,car_sirano,car_carhar_refid", "C001", -50, sSeri, nSira, nRECno)
        TestEnv.Local("UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye = mIslemBakiye - 50 WHERE cari_kod = 'C001'")
    End Sub

    Private Shared Sub Etiket(ByVal nID As Long, ByVal sBarkod As String, Optional ByVal sRenkBeden As String = "")
        With New clsEtiketPrint(True)
            .nEtiketPrintID = nID : .sKod = "S001" : .sIsim = "Stok Bir" : .sBarkod = sBarkod : .nPrintCount = 3 : .dtTarih = Today
            .sRenk = sRenkBeden : .sBeden = sRenkBeden
            .Insert_Local()
        End With
    End Sub

#End Region

    ' Shows the list form of type T (FormShow, as its menu does), runs action on it, then closes it; more
    ' answers (message boxes, forms opened meanwhile) in answers.
    Private Shared Sub Liste(Of T As Form)(ByVal action As Action(Of T), ByVal ParamArray answers() As TestEnv.DriveStep)
        Dim oSteps As New List(Of TestEnv.DriveStep) From {
            TestEnv.OnForm(Of T)(Sub(f)
                                     action(f)
                                     f.Close()
                                 End Sub)}
        oSteps.AddRange(answers)
        TestEnv.Drive(Sub()
                          Using f As Form = Activator.CreateInstance(Of T)()
                              CallByName(f, "FormShow", CallType.Method)
                          End Using
                      End Sub, oSteps.ToArray())
    End Sub

    ' The list's rows as "ID|G" texts.
    Private Shared Function Satirlar(ByVal lw As ListView) As String()
        Return lw.Items.Cast(Of ListViewItem)().Select(Function(x) x.Text & "|" & x.SubItems(1).Text).ToArray()
    End Function

    ' Presses F.Gönder on the row sID, then Temizle, then Gönder; the list's rows after each, "ID|G" joined by ","
    ' and the three lists by " / ".
    Private Shared Function GonderTemizleGonder(ByVal f As Form, ByVal sID As String) As String
        Dim lw As ListView = CType(f.Controls.Find("lwList", True)(0), ListView)
        Dim oListeler As New List(Of String)
        Sec(lw, sID)
        For Each sDugme As String In {"cmdFisSisGonder", "cmdTemizle", "cmdSisGonder"}
            Dugme(f, sDugme).PerformClick()
            oListeler.Add(String.Join(",", Satirlar(lw)))
        Next
        Return String.Join(" / ", oListeler)
    End Function

    Private Shared Sub Sec(ByVal lw As ListView, ByVal sID As String)
        lw.FocusedItem = lw.Items.Cast(Of ListViewItem)().First(Function(x) x.Text = sID)
    End Sub

    ' Focuses the row sID and presses b.
    Private Shared Sub Bas(ByVal lw As ListView, ByVal sID As String, ByVal b As Button)
        Sec(lw, sID)
        b.PerformClick()
    End Sub

    Private Shared Function Dugme(ByVal f As Form, ByVal sName As String) As Button
        Return CType(f.GetType().GetField("_" & sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), Button)
    End Function

    Private Shared ReadOnly Temizle As TestEnv.DriveStep = TestEnv.OnMessage("Sisteme gönderilmiş kayıtlar silinecektir", "Yes")
    Private Shared ReadOnly TumFisler As TestEnv.DriveStep = TestEnv.OnMessage("Tüm fişler gönderilecek", "Yes")

    ' The messages of the last Drive other than the confirmations the test answered.
    Private Shared Function Hatalar() As String
        Return String.Join(" | ", TestEnv.Messages.Where(Function(m) Not (m.StartsWith("Sisteme gönderilmiş") Or m.StartsWith("Tüm fişler") Or m.Contains("silmek istediğinizden") Or
                                                         m.Contains("gonderilsin mi") Or m.Contains("Fişten çıkmak"))))
    End Function


    ' The header, detail and footer lines of the templates, the values in their widths.
    Private Shared Function Baslik(ByVal sSeri As String, ByVal nSira As Long) As String
        Return "NO:" & sSeri.PadRight(7) & "-" & nSira
    End Function

    Private Shared Function Net(ByVal dNet As Double) As String
        Return "NET:" & dNet.ToString("0.00").PadLeft(12)
    End Function

    Private Shared Function Satir(ByVal sKod As String, ByVal dMiktar As Double, ByVal dTutar As Double) As String
        Return sKod.PadRight(10) & " " & dMiktar.ToString("0.00").PadLeft(10) & " " & dTutar.ToString("0.00").PadLeft(10)
    End Function

    ' Records the entry form of type F that opens (its name and whether Kaydet is enabled), then closes it.
    Private Shared Function Giris(Of F As Form)(ByVal oKayit As List(Of String)) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of F)(Sub(x)
                                       oKayit.Add(x.GetType().Name & "|" & Dugme(x, "cmdKaydet").Enabled)
                                       x.Close()
                                   End Sub)
    End Function

    Private Shared Function Cik() As TestEnv.DriveStep
        Return TestEnv.OnMessage("Fişten çıkmak istediğinizden emin misiniz?", "Yes")
    End Function

    Private Shared Function Onizleme() As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmPrintPreview)(Sub(p) p.cmdPrint.PerformClick())
    End Function

    ' The invoice list shows a saved invoice with its customer and net; F.Gönder sends the chosen one
    ' with its line, Temizle takes away only the sent one, Gönder sends the rest.
    <Fact>
    Public Sub FaturalarSendOneClearSendAll()
        Hazirla()
        Fatura(1, "FA", 1) : Fatura(2, "FA", 2)
        Dim sSatir As String() = Nothing, sGonder As String = ""
        Liste(Of frmFaturalar)(Sub(f)
                                   sSatir = {f.lwList.Items(0).SubItems(6).Text, f.lwList.Items(0).SubItems(7).Text}
                                   sGonder = GonderTemizleGonder(f, "1")
                               End Sub, Temizle)
        Assert.Equal("", Hatalar())
        Assert.Equal({"C001-Müşteri Bir", "118.00"}, sSatir)
        Assert.Equal("1|1,2|0 / 2|0 / 2|1", sGonder)
        Assert.Equal(2, Sunucu("SELECT * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = 'FA' AND cha_evrak_tip = 63 AND cha_meblag = 118"))
        Assert.Equal(2, Sunucu("SELECT * FROM STOK_HAREKETLERI WHERE sth_evrakno_seri = 'FA' AND sth_stok_kod = 'S001' AND sth_miktar = 2"))
    End Sub

    ' A saved invoice of two lines (one with a discount) printed from the invoice list to a file holds
    ' its number, both lines and the net total the print query works out (140 - 10 + 23.40).
    <Fact>
    Public Sub FaturaPrintedToAFileHoldsItsLinesAndTotals()
        Hazirla()
        Fatura(1, "FP", 7)
        StokSatiri(11, 4, 1, 0, "FP", 7, 0, 1)
        TestEnv.Local("UPDATE STOK_HAREKETLERI SET sth_satirno = 1, sth_miktar = 1, sth_tutar = 40, sth_iskonto1 = 10, sth_vergi = 5.4 WHERE sth_RECno = 11")
        Dim sBaski As String = ""
        Liste(Of frmFaturalar)(Sub(f)
                                   Sec(f.lwList, "1")
                                   f.cmdYazdir.PerformClick()
                                   sBaski = SonBaski()
                               End Sub)
        Assert.Equal("", Hatalar())
        Assert.Equal({Baslik("FP", 7), Satir("S001", 2, 100), Satir("S001", 1, 40), Net(153.4)},
                     sBaski.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.TrimEnd()).ToArray())
    End Sub

    ' Waybills and consignment waybills in one list; Yazdır prints a waybill and a consignment waybill,
    ' F.Gönder sends the waybill, Temizle takes it away, Gönder sends the consignment.
    <Fact>
    Public Sub IrsaliyelerPrintSendOneClearSendAll()
        Hazirla()
        StokSatiri(5, 1, 1, 0, "IR", 1) : Konsinye(6, "KN", 1)
        Dim sBaski As String = "", sKonsinye As String = "", sGonder As String = ""
        Liste(Of frmIrsaliyeler)(Sub(f)
                                     Bas(f.lwList, "6", f.cmdYazdir)
                                     sKonsinye = SonBaski()
                                     Sec(f.lwList, "5")
                                     f.cmdYazdir.PerformClick()
                                     sBaski = SonBaski()
                                     sGonder = GonderTemizleGonder(f, "5")
                                 End Sub, Temizle, TumFisler)
        Assert.Equal("", Hatalar())
        Assert.Contains(Satir("S001", 2, 100), sBaski)
        Assert.Contains(Satir("S001", 3, 0), sKonsinye)
        Assert.Equal("5|1,6|0 / 6|0 / 6|1", sGonder)
        Assert.Equal(1, Sunucu("SELECT * FROM STOK_HAREKETLERI WHERE sth_evrakno_seri = 'IR' AND sth_evraktip = 1"))
        Assert.Equal(1, Sunucu("SELECT * FROM KONSINYE_HAREKETLERI WHERE kon_evrakno_seri = 'KN' AND kon_miktar = 3"))
    End Sub

    ' The order list; Yazdır prints an order, F.Gönder sends it, Temizle takes it away, Gönder (asking
    ' first) sends the other.
    <Fact>
    Public Sub SiparislerPrintSendOneClearSendAll()
        Hazirla()
        Siparis(3, "SP", 1) : Siparis(4, "SP", 2)
        Dim sBaski As String = "", sGonder As String = ""
        Liste(Of frmSiparisler)(Sub(f)
                                    Sec(f.lwList, "3")
                                    f.cmdYazdir.PerformClick()
                                    sBaski = SonBaski()
                                    sGonder = GonderTemizleGonder(f, "3")
                                End Sub, Temizle, TumFisler)
        Assert.Equal("", Hatalar())
        Assert.StartsWith(Baslik("SP", 1), sBaski)
        Assert.Contains(Satir("S001", 4, 100), sBaski)
        Assert.Equal("3|1,4|0 / 4|0 / 4|1", sGonder)
        Assert.Equal(2, Sunucu("SELECT * FROM SIPARISLER WHERE sip_evrakno_seri = 'SP' AND sip_miktar = 4"))
    End Sub

    ' A warehouse transfer slip and an inter-warehouse order; Yazdır prints the slip, and the order
    ' through the preview; F.Gönder sends the slip, Temizle takes it away, Gönder sends the order.
    <Fact>
    Public Sub AmbarFisleriPrintSendOneClearSendAll()
        Hazirla()
        StokSatiri(7, 2, 2, 6, "AF", 1) : DepolarArasiSiparis(8, "DS", 1)
        ' An order whose line shares the slip's record number, with its size row ('P'): Temizle must leave it.
        Siparis(7, "SP", 1) : With New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI") : .BdnHar_Tipi = "P" : .BdnHar_DRECid_RECno = 7 : .BdnHar_HarGor = 4 : .Insert_Local() : End With
        Dim sDepo As String() = Nothing, sBaski As String = "", sSiparis As String = "", sGonder As String = ""
        Liste(Of frmAmbarFisleri)(Sub(f)
                                      sDepo = {f.lwList.Items(0).SubItems(7).Text, f.lwList.Items(0).SubItems(8).Text}
                                      Bas(f.lwList, "8", f.cmdYazdir)
                                      sSiparis = SonBaski()
                                      Sec(f.lwList, "7")
                                      f.cmdYazdir.PerformClick()
                                      sBaski = SonBaski()
                                      sGonder = GonderTemizleGonder(f, "7")
                                  End Sub, Onizleme(), Temizle)
        Assert.Equal("", Hatalar())
        Assert.Equal({"Merkez", "Şube"}, sDepo)
        Assert.Contains(Satir("S001", 2, 100), sBaski)
        Assert.Contains(Satir("S001", 5, 0), sSiparis)
        Assert.Equal("7|1,8|0 / 8|0 / 8|1", sGonder)
        Assert.Equal(1, Sunucu("SELECT * FROM STOK_HAREKETLERI WHERE sth_evrakno_seri = 'AF' AND sth_evraktip = 2 AND sth_giris_depo_no = 2"))
        Assert.Equal(1, Sunucu("SELECT * FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_evrakno_seri = 'DS' AND ssip_miktar = 5"))
        Assert.Equal(1, CInt(TestEnv.Local("SELECT COUNT(*) FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = 7")))
        ' A stock transfer slip (type 6) sent alone with F.Gönder reaches the server and is marked sent.
        StokSatiri(9, 6, 2, 3, "AV", 1)
        Liste(Of frmAmbarFisleri)(Sub(f)
                                      Bas(f.lwList, "9", f.cmdFisSisGonder)
                                      sGonder = String.Join(",", Satirlar(f.lwList))
                                  End Sub)
        Assert.Equal("9|1,8|1", sGonder)
        Assert.Equal(1, Sunucu("SELECT * FROM STOK_HAREKETLERI WHERE sth_evrakno_seri = 'AV' AND sth_evraktip = 6"))
    End Sub

    ' A production slip (consumption for a work order); Yazdır prints it, Gönder sends it, Temizle
    ' clears it.
    <Fact>
    Public Sub UretimFisleriPrintSendAndClear()
        Hazirla()
        StokSatiri(9, 0, 1, 7, "UR", 1)
        Dim sBaski As String = "", sGonderildi As String() = Nothing, sSon As String() = Nothing
        Liste(Of frmUretimFisleri)(Sub(f)
                                       Sec(f.lwList, "9")
                                       f.cmdYazdir.PerformClick()
                                       sBaski = SonBaski()
                                       f.cmdSisGonder.PerformClick()
                                       sGonderildi = Satirlar(f.lwList)
                                       f.cmdTemizle.PerformClick()
                                       sSon = Satirlar(f.lwList)
                                   End Sub)
        Assert.Equal("", Hatalar())
        Assert.Contains(Satir("S001", 2, 100), sBaski)
        Assert.Equal({"9|1"}, sGonderildi)
        Assert.Empty(sSon)
        Assert.Equal(1, Sunucu("SELECT * FROM STOK_HAREKETLERI WHERE sth_evrakno_seri = 'UR' AND sth_cins = 7"))
    End Sub

    ' Counts listed by number with their warehouse and total; F.Gönder sends one to SAYIM_SONUCLARI,
    ' Temizle takes it away, Gönder sends the other.
    <Fact>
    Public Sub SayimlarSendOneClearSendAll()
        Hazirla()
        Sayim(1, 501) : Sayim(2, 502)
        Dim sSatir As String() = Nothing, sGonder As String = ""
        Liste(Of frmSayimlar)(Sub(f)
                                  sSatir = {f.lwList.Items(0).SubItems(4).Text, f.lwList.Items(0).SubItems(5).Text}
                                  sGonder = GonderTemizleGonder(f, "501")
                              End Sub, Temizle, TumFisler)
        Assert.Equal("", Hatalar())
        Assert.Equal({"1-Merkez", "7.00"}, sSatir)
        Assert.Equal("501|1,502|0 / 502|0 / 502|1", sGonder)
        Assert.Equal(2, Sunucu("SELECT * FROM SAYIM_SONUCLARI WHERE sym_Stokkodu = 'S001' AND sym_miktar1 = 7"))
    End Sub

    ' Expense vouchers of two rows listed with their total; Yazdır prints one through the preview,
    ' F.Gönder sends it, Temizle takes it away, Gönder sends the other.
    <Fact>
    Public Sub MasrafPrintSendOneClearSendAll()
        Hazirla()
        Masraf(1, "MS", 1) : Masraf(3, "MS", 2)
        Dim sToplam As String = "", sBaski As String = "", sGonder As String = ""
        Liste(Of frmMasraf)(Sub(f)
                                sToplam = f.lwList.Items(0).SubItems(6).Text
                                Sec(f.lwList, "1")
                                f.cmdYazdir.PerformClick()
                                sBaski = SonBaski()
                                sGonder = GonderTemizleGonder(f, "1")
                            End Sub, Onizleme(), Temizle, TumFisler)
        Assert.Equal("", Hatalar())
        Assert.Equal("50.00", sToplam)
        Assert.Contains(Satir("M01", 0, 30), sBaski)
        Assert.Contains(Net(50), sBaski)
        Assert.Equal("1|1,3|0 / 3|0 / 3|1", sGonder)
        Assert.Equal(4, Sunucu("SELECT * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = 'MS' AND cha_evrak_tip = 37 AND cha_kasa_hizkod = 'M01'"))
    End Sub

    ' A collection receipt; Yazdır prints it through the preview; Gönder refuses a number the server
    ' already has ("Evrak numaraları sistemde mevcut"), so Temizle keeps it; once the number is free Gönder
    ' sends it.
    <Fact>
    Public Sub TahsilatMakbuzlariPrintCheckSendAndClear()
        Hazirla()
        Tahsilat(1, "TH", 1)
        oSql.Exec("INSERT INTO CARI_HESAP_HAREKETLERI (cha_evrak_tip, cha_evrakno_seri, cha_evrakno_sira) VALUES (1, 'TH', 1)")
        Dim sSatir As String() = Nothing, sBaski As String = "", sRed As String() = Nothing, sSon As String() = Nothing
        Liste(Of frmTahsilatMakbuzlari)(Sub(f)
                                            sSatir = {f.lwList.Items(0).SubItems(5).Text, f.lwList.Items(0).SubItems(6).Text}
                                            Sec(f.lwList, "1")
                                            f.cmdYazdir.PerformClick()
                                            sBaski = SonBaski()
                                            f.cmdSisGonder.PerformClick()
                                            f.cmdTemizle.PerformClick()
                                            sRed = Satirlar(f.lwList)
                                            oSql.Exec("DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = 'TH'")
                                            f.cmdSisGonder.PerformClick()
                                            sSon = Satirlar(f.lwList)
                                        End Sub, Onizleme(), TumFisler, Temizle, TumFisler)
        Assert.Equal("Evrak Seri :'TH' Evrak Sıra:1" & vbNewLine & vbNewLine & "Evrak numaraları sistemde mevcut. Lütfen evrak seri ve sıra numaralarını değiştirip tekrar deneyiniz!", Hatalar())
        Assert.Equal({"C001-Müşteri Bir", "50.00"}, sSatir)
        Assert.Contains(Net(50), sBaski)
        Assert.Equal({"1|0"}, sRed)
        Assert.Equal({"1|1"}, sSon)
        Assert.Equal(1, Sunucu("SELECT * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = 'TH' AND cha_meblag = 50"))
    End Sub

    ' Labels; Yazdır prints the chosen label through its template, F.Gönder sends it, as the set user, to the server's
    ' tbEtiketPrint, Temizle takes it away, B.Gönder with glb_bEtiketleriMiktoTablosunaKaydet = 1 puts the
    ' rest into ETIKETBAS under the label series and moves the number on.
    <Fact>
    Public Sub EtiketlerPrintSendOneClearSendAll()
        Hazirla()
        Etiket(1, "8690001") : Etiket(2, "8690002")
        glb_EtiketGuncelSeriNo = "ET" : glb_EtiketGuncelSiraNo = 4
        glb_User_no = 7
        Dim sBaski As String = "", sTek As String() = Nothing, sTemiz As String() = Nothing, sSon As String() = Nothing
        Liste(Of frmEtiketler)(Sub(f)
                                   Sec(f.lwList, "1")
                                   f.cmdYazdir.PerformClick()
                                   sBaski = SonBaski()
                                   f.cmdFisSisGonder.PerformClick()
                                   sTek = Satirlar(f.lwList)
                                   f.cmdTemizle.PerformClick()
                                   sTemiz = Satirlar(f.lwList)
                                   glb_bEtiketleriMiktoTablosunaKaydet = 1
                                   f.cmdSisGonder.PerformClick()
                                   sSon = Satirlar(f.lwList)
                               End Sub, TestEnv.OnMessage("Barkod sisteme gonderilsin mi?", "Yes"), TestEnv.OnMessage("Barkodlar sisteme gonderilsin mi?", "Yes"))
        Assert.Equal("", Hatalar())
        Assert.Equal("S001       8690001", sBaski.TrimEnd())
        Assert.Equal({"1|1", "2|0"}, sTek)
        Assert.Equal({"2|0"}, sTemiz)
        Assert.Equal({"2|1"}, sSon)
        Assert.Equal(1, Sunucu("SELECT * FROM tbEtiketPrint WHERE sBarkod = '8690001' AND nCreateUser = 7 AND nEditUser = 7"))
        Assert.Equal(1, Sunucu("SELECT * FROM ETIKETBAS WHERE Etkb_Barkodu = '8690002' AND Etkb_evrakno_seri = 'ET' AND Etkb_evrakno_sira = 4"))
        Assert.Equal(5, glb_EtiketGuncelSiraNo)
        ' A label with colour and size 3, then one without: the second goes up with colour and size 0.
        Etiket(3, "8690003", "3,X") : Etiket(4, "8690004")
        Liste(Of frmEtiketler)(Sub(f) f.cmdSisGonder.PerformClick(), TestEnv.OnMessage("Barkodlar sisteme gonderilsin mi?", "Yes"))
        Assert.Equal(1, Sunucu("SELECT * FROM ETIKETBAS WHERE Etkb_Barkodu = '8690003' AND Etkb_RenkNo = 3 AND Etkb_BedenNo = 3"))
        Assert.Equal(1, Sunucu("SELECT * FROM ETIKETBAS WHERE Etkb_Barkodu = '8690004' AND Etkb_RenkNo = 0 AND Etkb_BedenNo = 0"))
    End Sub

    ' Sil (answered Yes) puts back what an unsent document moved: the invoice its stock, customer balance and
    ' movement row, the delivered quantity of the downloaded order it served (every size) and its linked
    ' receipt; the waybill and the transfer slip their stock (both warehouses); the receipt the customer
    ' balance. A sent invoice gives back its stock but keeps its balance and movement row.
    <Fact>
    Public Sub SilPutsBackWhatTheDocumentMoved()
        Hazirla()
        Siparis(900, "SS", 1, -1)
        Fatura(1, "FS", 1)
        TestEnv.Local("UPDATE STOK_HAREKETLERI SET sth_sip_recid_recno = 900 WHERE sth_RECno = 10")
        ' The line was delivered in two sizes (1 each) against the order's two size rows.
        For i As Integer = 1 To 2
            Ekle("BEDEN_HAREKETLERI", "BdnHar_Tipi,BdnHar_DRECid_RECno,BdnHar_BedenNo,BdnHar_HarGor,BdnHar_TesMik", "S", 10, i, 1, 0)
            Ekle("BEDEN_HAREKETLERI", "BdnHar_Tipi,BdnHar_DRECid_RECno,BdnHar_BedenNo,BdnHar_HarGor,BdnHar_TesMik", "P", 900, i, 2, 1)
        Next
        Tahsilat(2, "TF", 1)
        Ekle("tbFATURA_TAHSILAT_BAGLANTISI", "Fatura_RecNo,Tahsilat_RecNo,Tahsilat_EvrakSeri,Tahsilat_EvrakSira", 1, 2, "TF", 1)
        Fatura(3, "FS", 2, 1)
        StokSatiri(5, 1, 1, 0, "IS", 1) : StokSatiri(7, 2, 2, 6, "AS", 1) : Tahsilat(8, "TS", 1)
        Dim Evet As Func(Of TestEnv.DriveStep) = Function() TestEnv.OnMessage("Fişi silmek istediğinizden emin misiniz?", "Yes")
        Liste(Of frmFaturalar)(Sub(f)
                                   Bas(f.lwList, "1", f.cmdSil)
                                   Bas(f.lwList, "3", f.cmdSil)
                               End Sub, Evet(), Evet())
        Liste(Of frmIrsaliyeler)(Sub(f) Bas(f.lwList, "5", f.cmdSil), Evet())
        Liste(Of frmAmbarFisleri)(Sub(f) Bas(f.lwList, "7", f.cmdSil), Evet())
        Liste(Of frmTahsilatMakbuzlari)(Sub(f) Bas(f.lwList, "1", f.cmdSil), TestEnv.OnMessage("evrağı silmek istediğinizden emin misiniz?", "Yes"))
        Assert.Equal("", Hatalar())
        Assert.Equal(118, CDbl(TestEnv.Local("SELECT mIslemBakiye FROM CARI_HESAPLAR_BAKIYE WHERE cari_kod = 'C001'")))
        Assert.Equal(3, CInt(TestEnv.Local("SELECT car_carhar_refid FROM CARI_HAREKETLER")))
        Assert.Equal({0.0, 0.0}, {CDbl(TestEnv.Local("SELECT sto_miktar FROM STOKBAKIYE WHERE sto_dep_no = 1")), CDbl(TestEnv.Local("SELECT sto_miktar FROM STOKBAKIYE WHERE sto_dep_no = 2"))})
        Assert.Equal(0, CDbl(TestEnv.Local("SELECT sip_teslim_miktar FROM SIPARISLER WHERE sip_RECno = 900")))
        Assert.Equal(0, CDbl(TestEnv.Local("SELECT SUM(BdnHar_TesMik) FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'P'")))
        Assert.Equal({0, 0}, {CInt(TestEnv.Local("SELECT COUNT(*) FROM CARI_HESAP_HAREKETLERI")), CInt(TestEnv.Local("SELECT COUNT(*) FROM STOK_HAREKETLERI"))})
    End Sub

    ' Düzelt opens the entry form of the focused document; a sent one opens with Kaydet disabled.
    <Fact>
    Public Sub DuzeltOfASentDocumentCannotBeSaved()
        Hazirla()
        Fatura(1, "FD", 1) : Fatura(2, "FD", 2, 1)
        StokSatiri(5, 1, 1, 0, "ID", 1, 1) : StokSatiri(7, 2, 2, 6, "AD", 1, 1) : Siparis(3, "SD", 1, 1)
        Masraf(11, "MD", 1) : Tahsilat(21, "TD", 1) : Sayim(31, 601)
        TestEnv.Local("UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1 WHERE cha_RECno > 10")
        TestEnv.Local("UPDATE SAYIM_SONUCLARI SET bTransfer = 1")
        Dim o As New List(Of String)
        Liste(Of frmFaturalar)(Sub(f)
                                   Bas(f.lwList, "1", f.cmdDuzelt)
                                   Bas(f.lwList, "2", f.cmdDuzelt)
                               End Sub, Giris(Of frmFis)(o), Giris(Of frmFis)(o), Cik(), Cik())
        Liste(Of frmIrsaliyeler)(Sub(f) Bas(f.lwList, "5", f.cmdDuzelt), Giris(Of frmFis)(o), Cik())
        Liste(Of frmAmbarFisleri)(Sub(f) Bas(f.lwList, "7", f.cmdDuzelt), Giris(Of frmFis)(o), Cik())
        Liste(Of frmSiparisler)(Sub(f) Bas(f.lwList, "3", f.cmdDuzelt), Giris(Of frmFis)(o), Cik())
        Liste(Of frmSayimlar)(Sub(f) Bas(f.lwList, "601", f.cmdDuzelt), Giris(Of frmFis)(o), Cik())
        Liste(Of frmMasraf)(Sub(f) Bas(f.lwList, "11", f.cmdDuzelt), Giris(Of frmMasrafFis)(o))
        Liste(Of frmTahsilatMakbuzlari)(Sub(f) Bas(f.lwList, "1", f.cmdDuzelt), Giris(Of frmTahsilatMakbuzu)(o))
        Assert.Equal({"frmFis|True", "frmFis|False", "frmFis|False", "frmFis|False", "frmFis|False", "frmFis|False", "frmMasrafFis|False", "frmTahsilatMakbuzu|False"}, o)
    End Sub

    ' Yeni on each list opens its entry form, through the type choice where the list has several types (the
    ' customer is not asked first: glb_CariIslemlerdeCariSor = 0); no edition has the production slip types, so
    ' the type choice refuses them.
    <Fact>
    Public Sub YeniOpensTheEntryFormOfEachList()
        Hazirla()
        glb_CariIslemlerdeCariSor = 0
        Dim o As New List(Of String)
        Dim Tip As Func(Of TestEnv.DriveStep) = Function() TestEnv.OnForm(Of frmFisTipSelect)(Sub(t)
                                                                                                  t.twList.SelectedNode = t.twList.Nodes(0).Nodes(0)
                                                                                                  t.btnNext.PerformClick()
                                                                                              End Sub)
        Liste(Of frmFaturalar)(Sub(f) f.cmdYeni.PerformClick(), Tip(), Giris(Of frmFis)(o), Cik())
        Liste(Of frmIrsaliyeler)(Sub(f) f.cmdYeni.PerformClick(), Tip(), Giris(Of frmFis)(o), Cik())
        Liste(Of frmSiparisler)(Sub(f) f.cmdYeni.PerformClick(), Tip(), Giris(Of frmFis)(o), Cik())
        Liste(Of frmAmbarFisleri)(Sub(f) f.cmdYeni.PerformClick(), Tip(), Giris(Of frmFis)(o), Cik())
        Liste(Of frmUretimFisleri)(Sub(f) f.cmdYeni.PerformClick(), Tip(), TestEnv.OnForm(Of frmFisTipSelect)(Sub(t) t.btnCancel.PerformClick()))
        Dim sUretim As String = String.Join(" | ", TestEnv.Messages)
        Liste(Of frmSayimlar)(Sub(f) f.cmdYeni.PerformClick(), Giris(Of frmFis)(o), Cik())
        Liste(Of frmMasraf)(Sub(f) f.cmdYeni.PerformClick(), Giris(Of frmMasrafFis)(o))
        Liste(Of frmTahsilatMakbuzlari)(Sub(f) f.cmdYeni.PerformClick(), Giris(Of frmTahsilatMakbuzu)(o))
        Liste(Of frmEtiketler)(Sub(f) f.cmdYeni.PerformClick(), Giris(Of frmEtiketPrint)(o))
        Assert.Equal("Kullandığınız versiyon bu modülü desteklememektedir!", sUretim)
        Assert.Equal({"frmFis", "frmFis", "frmFis", "frmFis", "frmFis", "frmMasrafFis", "frmTahsilatMakbuzu", "frmEtiketPrint"},
                     o.Select(Function(s) s.Split("|"c)(0)))
    End Sub

    ' kisit_<Module>Yeni/Duzeltme/Silme/Yazdirma = "0" in the settings disables the list's button (Silme left
    ' at "1" here); the warehouse slip ones reach the list through LoadSettings.
    <Fact>
    Public Sub KisitSettingsDisableTheListButtons()
        Hazirla()
        For Each sModul As String In {"Fatura", "Irsaliye", "Siparis", "StokFis", "Sayim", "MasrafFisi", "Tahsilat"}
            For Each sIs As String In {"Yeni", "Duzeltme", "Silme", If(sModul = "Tahsilat", "Yazdir", "Yazdirma")}
                SaveSetting("kisit_" & sModul & sIs, If(sIs = "Silme", "1", "0"))
            Next
        Next
        TestEnv.Drive(Sub()
                          ProBAR_SoldaVel.LoadSettings()
                          For Each f As Form In {New frmFaturalar, New frmIrsaliyeler, New frmSiparisler, New frmAmbarFisleri, New frmSayimlar, New frmMasraf, New frmTahsilatMakbuzlari}
                              Assert.Equal({False, False, True, False}, {"cmdYeni", "cmdDuzelt", "cmdSil", "cmdYazdir"}.Select(Function(s) Dugme(f, s).Enabled).ToArray())
                              f.Dispose()
                          Next
                      End Sub)
    End Sub

End Class
