' Jobs 33-40 (warehouse slips, Otofiş, production slips with the bill of materials, stock count, expense voucher,
' the line helpers, label print job, collection receipt) from the list forms the menu opens, through the entry
' forms and their lookups. Master data goes into the local db as the download leaves it (the table classes).
Imports System.Linq
Imports System.Data.SqlServerCe

Public Class StockDocumentTests

    Private Const BARKOD As String = "8690000000011"

    ' A fresh program behind the licence with the tables the download makes (frmGuncelle), warehouses 1 and 2,
    ' stock S001 (barcode BARKOD, 12.50 on price list 1), the working year this year and stock balances on.
    Private Shared Sub Hazirla()
        TestEnv.FreshProgram()
        TestEnv.BehindLicence(typUrun.FULL)
        CreateSystemTables()
        Dim o As Object
        o = New clsCARI_HESAPLAR(, False) : o = New clsCARI_HESAP_ADRESLERI(False) : o = New clsCARI_PERSONEL_TANIMLARI(False) : o = New clsDEPOLAR(False)
        o = New clsSIPARISLER(False) : o = New clsURUN_RECETELERI(, False) : o = New clsSTOKLAR(False) : o = New clsSTOK_KATEGORILERI(False)
        o = New clsSTOK_ANA_GRUPLARI(False) : o = New clsSTOK_ALT_GRUPLARI(False) : o = New clsSTOK_BEDEN_TANIMLARI(False) : o = New clsSTOK_RENK_TANIMLARI(False)
        o = New clsBARKOD_TANIMLARI(False) : o = New clsPROJELER(False) : o = New clsSORUMLULUK_MERKEZLERI(False) : o = New clsKASALAR(False)
        o = New clsBANKALAR(False) : o = New clsPARTILOT(False) : o = New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(False) : o = New clsSATIS_SARTLARI(False)
        o = New clsSTOK_SATIS_FIYAT_LISTELERI : o = New clsPROMOSYON_TANIMLARI : o = New clsSTOK_CARI_ISKONTO_TANIMLARI : o = New clsDOVIZ_KURLARI
        o = New clsODEME_PLANLARI : o = New clsMASRAF_HESAPLARI : o = New clsISEMIRLERI : o = New clsSAYIM_SONUCLARI : o = New clsDEPOLAR_ARASI_SIPARISLER
        o = New clsEVRAK_ACIKLAMALARI : o = New clsODEME_EMIRLERI : o = New clsEtiketPrint : o = New clsTESLIM_TURLERI : o = New clsHIZMET_HESAPLARI
        o = New clsCARI_HESAP_HAREKETLERI(, , "CARI_HESAP_HAREKETLERI") : o = New clsSTOK_HAREKETLERI(, , "STOK_HAREKETLERI") : o = New clsBEDEN_HAREKETLERI(, , "BEDEN_HAREKETLERI")
        For i As Integer = 1 To 2
            Dim d As New clsDEPOLAR(True) With {.dep_no = i, .dep_adi = "DEPO" & i}
            d.Insert_Local()
        Next
        Stok("S001", "VIDA", BARKOD)
        Dim l As New clsSTOK_SATIS_FIYAT_LISTELERI(True) With {.sfiyat_RECno = 1, .sfiyat_RECid_RECno = 1, .sfiyat_stokkod = "S001", .sfiyat_listesirano = 1, .sfiyat_fiyati = 12.5}
        l.Insert_Local()
        Dim t As New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(True) With {.sfl_RECno = 1, .sfl_sirano = 1, .sfl_aciklama = "PERAKENDE"}
        t.Insert_Local()
        glb_CalismaYili = Today.Year
        SaveSetting("frmGuncelle.StokBakiye", "1")
    End Sub

    Private Shared Sub Stok(ByVal sKod As String, ByVal sIsim As String, Optional ByVal sBarkod As String = "", Optional ByVal nDetayTakip As Byte = 0)
        Dim s As New clsSTOKLAR(True) With {.sto_kod = sKod, .sto_isim = sIsim, .sto_birim1_ad = "ADET", .sto_birim1_katsayi = 1, .sto_detay_takip = nDetayTakip}
        s.Insert_Local()
        If sBarkod = "" Then Exit Sub
        Dim b As New clsBARKOD_TANIMLARI(True) With {.bar_kodu = sBarkod, .bar_stokkodu = sKod, .bar_birimpntr = 1}
        b.Insert_Local()
    End Sub

    ' The rows sql reads from the local db, columns joined: "a|b;a|b".
    Private Shared Function Satirlar(ByVal sql As String) As String
        Dim oSatir As New List(Of String)
        Using cmd As New SqlCeCommand With {.CommandText = sql, .Connection = dbConnCE}
            Dim r As SqlCeDataReader = cmd.ExecuteReader()
            While r.Read()
                oSatir.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) CStr(r(i)))))
            End While
            r.Close()
        End Using
        Return String.Join(";", oSatir)
    End Function

    ' Presses a button as the user does: its tab page first.
    Private Shared Sub Bas(ByVal b As Button)
        Dim c As Control = b
        Do While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        Assert.True(b.CanSelect, b.Name & " is not on screen")
        b.PerformClick()
    End Sub

    Private Shared Sub Sec(ByVal lw As ListView, ByVal sText As String, Optional ByVal nKolon As Integer = 0)
        Dim x As ListViewItem = lw.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(nKolon).Text = sText)
        x.Selected = True : x.Focused = True
    End Sub

    Private Shared Function Tip(ByVal eTip As typEvrakTuru) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFisTipSelect)(Sub(f)
                                                      f.twList.SelectedNode = f.twList.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CInt(n.Tag) = eTip)
                                                      Bas(f.btnNext)
                                                  End Sub)
    End Function

    ' A warehouse by number on frmDepoSelect, opened by the button on top form T.
    Private Shared Function Depo(Of T As Form)(ByVal dugme As Func(Of T, Button), ByVal nDepo As Integer) As TestEnv.DriveStep()
        Return {TestEnv.OnForm(Of T)(Sub(f) Bas(dugme(f))),
                TestEnv.OnForm(Of frmDepoSelect)(Sub(d)
                                                     Sec(d.lwList, CStr(nDepo), 1)
                                                     Bas(d.cmdSec)
                                                 End Sub)}
    End Function

    Private Shared Function Okut(ByVal sBarkod As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFis)(Sub(f)
                                             f.txtBarcode.Text = sBarkod
                                             Bas(f.cmdBul)
                                         End Sub)
    End Function

    Private Shared Function Miktar(ByVal sMiktar As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                                 i.txtMiktar.Text = sMiktar
                                                 Bas(i.cmdKaydet)
                                             End Sub)
    End Function

    Private Shared Function Kaydet() As TestEnv.DriveStep()
        Return {TestEnv.OnForm(Of frmFis)(Sub(f) Bas(f.cmdKaydet)), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes")}
    End Function

    ' One warehouse slip of type eTip from Yeni on frmAmbarFisleri: out and in warehouse (0: none), 3 x S001.
    Private Shared Function AmbarFisi(ByVal eTip As typEvrakTuru, ByVal nCikis As Integer, ByVal nGiris As Integer) As IEnumerable(Of TestEnv.DriveStep)
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(eTip)}
        If nCikis > 0 Then s.AddRange(Depo(Of frmFis)(Function(f) f.cmdCikisDepoSelect, nCikis))
        If nGiris > 0 Then s.AddRange(Depo(Of frmFis)(Function(f) f.cmdGirisDepoSelect, nGiris))
        s.Add(Okut(BARKOD)) : s.Add(Miktar("3"))
        s.AddRange(Kaydet())
        Return s
    End Function

    ' Job 33: transfer, inter-warehouse order and inter-warehouse sale slips saved from frmAmbarFisleri and read
    ' back by Düzelt; the edition offers no transfer (virman), consumption or product entry slip.
    <Fact>
    Public Sub AmbarFisleri()
        Hazirla()
        glb_AmbarFisiGuncelSeriNo = "AF"
        Dim sOkunan As String = ""
        Dim s As New List(Of TestEnv.DriveStep)
        s.AddRange(AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi, 1, 2))
        s.AddRange(AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi, 1, 2))
        s.AddRange(AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi, 2, 1))
        For Each eTip As typEvrakTuru In {typEvrakTuru.AmbarFisi_StokVirmanFisi, typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi, typEvrakTuru.IsEmirleri_UrunGirisFisi}
            s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)))
            s.Add(Tip(eTip))
            s.Add(TestEnv.OnForm(Of frmFisTipSelect)(Sub(f) Bas(f.btnCancel)))
        Next
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f)
                                                     Sec(f.lwList, "AF", 4)
                                                     Bas(f.cmdDuzelt)
                                                 End Sub))
        s.Add(TestEnv.OnForm(Of frmFis)(Sub(f)
                                            sOkunan = f.txtEvrakSeri.Text & f.txtEvrakSira.Text & " " & f.txtCikisDepo.Text & ">" & f.txtGirisDepo.Text & " " & f.lwList.Items.Count
                                            Bas(f.cmdVazgec)
                                        End Sub))
        s.Add(TestEnv.OnMessage("iptal edilecektir", "Yes"))
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal(Enumerable.Repeat("Kullandığınız versiyon bu modülü desteklememektedir!", 3), TestEnv.Messages.Where(Function(m) m.StartsWith("Kullandığınız")))
        Assert.Equal("2|2|AF|1|S001|3|2|1;15|2||1|S001|3|1|2", Satirlar("SELECT sth_evraktip,sth_tip,sth_evrakno_seri,sth_evrakno_sira,sth_stok_kod,sth_miktar,sth_giris_depo_no,sth_cikis_depo_no FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        Assert.Equal("|1|S001|3|2|1", Satirlar("SELECT ssip_evrakno_seri,ssip_evrakno_sira,ssip_stok_kod,ssip_miktar,ssip_girdepo,ssip_cikdepo FROM DEPOLAR_ARASI_SIPARISLER"))
        ' The transfer moves 3 from warehouse 1 to 2, the sale 3 back; the order moves nothing.
        Assert.Equal("1|0;2|0", Satirlar("SELECT sto_dep_no,sto_miktar FROM STOKBAKIYE WHERE sto_kod = 'S001' ORDER BY sto_dep_no"))
        Assert.Equal("AF1 1-DEPO1>2-DEPO2 1", sOkunan)
        Assert.Equal(2, glb_AmbarFisiGuncelSira)
    End Sub

    ' Job 33, the checks of a transfer slip: two equal warehouses refuse the scan and the save, an empty slip and a
    ' date outside the working year are refused, the demo takes five lines; nothing is saved.
    <Fact>
    Public Sub AmbarFisiKontrolleri()
        Hazirla()
        TestEnv.BehindLicence(typUrun.DEMO, True)
        glb_BarkodVarsaDevam = 1
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi)}
        s.AddRange(Depo(Of frmFis)(Function(f) f.cmdCikisDepoSelect, 1))
        s.AddRange(Depo(Of frmFis)(Function(f) f.cmdGirisDepoSelect, 1))
        s.Add(Okut(BARKOD))
        s.AddRange(Kaydet())
        s.AddRange(Depo(Of frmFis)(Function(f) f.cmdGirisDepoSelect, 2))
        s.AddRange(Enumerable.Range(1, 6).Select(Function(i) Okut(BARKOD)))
        s.AddRange(Depo(Of frmFis)(Function(f) f.cmdGirisDepoSelect, 1))
        s.AddRange(Kaydet())
        s.AddRange(Depo(Of frmFis)(Function(f) f.cmdGirisDepoSelect, 2))
        s.Add(TestEnv.OnForm(Of frmFis)(Sub(f) f.dtTarih.Value = Today.AddYears(-1)))
        s.AddRange(Kaydet())
        s.Add(TestEnv.OnForm(Of frmFis)(Sub(f) Bas(f.cmdVazgec)))
        s.Add(TestEnv.OnMessage("iptal edilecektir", "Yes"))
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal({"Lürfen depo seçinz. İki depo farklı olmak zorunda!", "Kaydetmek istediğinizden emin misiniz?", "Hiç kayıt girilmemiş!",
                      "Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", "Kaydetmek istediğinizden emin misiniz?", "Kaynak ve Hedef depo aynı olamaz!",
                      "Kaydetmek istediğinizden emin misiniz?", "Çalışma yılınız:" & Today.Year & vbCrLf & "İşlem yılınız:" & Today.Year - 1 & vbCrLf & "Yıl çalışma yılı ile aynı olmak zorundadır!",
                      "Yaptığınız işlemler iptal edilecektir. Fişten çıkmak istediğinizden emin misiniz?"}, TestEnv.Messages)
        Assert.Equal("", Satirlar("SELECT sth_RECno FROM STOK_HAREKETLERI"))
    End Sub

    ' Job 34: Araçlar > Otofiş turns a transfer slip into an inter-warehouse order from the slip's entry warehouse
    ' to the one chosen; cancelling the choice creates nothing. The order is read back by Düzelt.
    <Fact>
    Public Sub Otofis()
        Hazirla()
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi, 1, 2).Concat({TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat))}).ToArray())
        glb_AmbarFisiSipGuncelSeriNo = "DS" : glb_AmbarFisiSipGuncelSira = 7
        Dim fOlustur As Action(Of frmSevkedilecekAmbarFisleri) = Sub(f)
                                                                      Sec(f.lwList, "1")
                                                                      Bas(f.cmdSiparisFisiOlustur)
                                                                  End Sub
        TestEnv.Drive(Sub()
                          Using f As New frmSevkedilecekAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(fOlustur), TestEnv.OnForm(Of frmDepoSelect)(Sub(d) Bas(d.cmdVazgec)),
                      TestEnv.OnForm(fOlustur), TestEnv.OnForm(Of frmDepoSelect)(Sub(d)
                                                                                    Sec(d.lwList, "1", 1)
                                                                                    Bas(d.cmdSec)
                                                                                End Sub),
                      TestEnv.OnForm(Of frmSevkedilecekAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        Assert.Equal({"Depolar arası sevk fişi oluşturulamadı!", "Yeni bir depolar arası sipariş fişi oluşturuldu!"}, TestEnv.Messages)
        Assert.Equal("DS|7|0|S001|3|1|2|86", Satirlar("SELECT ssip_evrakno_seri,ssip_evrakno_sira,ssip_satirno,ssip_stok_kod,ssip_miktar,ssip_girdepo,ssip_cikdepo,ssip_fileid FROM DEPOLAR_ARASI_SIPARISLER"))
        Assert.Equal(8, glb_AmbarFisiSipGuncelSira)
        Dim sOkunan As String = ""
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f)
                                                             Sec(f.lwList, "DS", 4)
                                                             Bas(f.cmdDuzelt)
                                                         End Sub),
                      TestEnv.OnForm(Of frmFis)(Sub(f)
                                                    sOkunan = f.txtEvrakSeri.Text & f.txtEvrakSira.Text & " " & f.txtCikisDepo.Text & ">" & f.txtGirisDepo.Text & " " & f.lwList.Items.Count
                                                    Bas(f.cmdVazgec)
                                                End Sub),
                      TestEnv.OnMessage("iptal edilecektir", "Yes"),
                      TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        Assert.Equal("DS7 2-DEPO2>1-DEPO1 1", sOkunan)
    End Sub

    ' Job 35: the edition's type chooser refuses production slips (resUrunYetkilendirme has no 1200 key), so they are
    ' entered through frmFisUretim.FormNew as Yeni opens it for an accepted type: an issue to production that pulls
    ' the bill of materials of P1 for 3 pieces (K1 x1, K2 x4 each) and a product entry of 3 x P1 under work order
    ' IE1. The checks: no warehouse, quantity not numeric, no work order. Read back by Düzelt.
    <Fact>
    Public Sub UretimFisleri()
        Hazirla()
        Stok("P1", "MASA") : Stok("K1", "TABLA") : Stok("K2", "AYAK")
        For Each r As Object() In {New Object() {0, "K1", 1.0}, New Object() {1, "K2", 4.0}}
            Dim c As New clsURUN_RECETELERI(True) With {.rec_RECno = r(0) + 1, .rec_anakod = "P1", .rec_satirno = r(0), .rec_tuketim_kod = r(1), .rec_tuketim_miktar = r(2), .rec_tuketim_birim = 1, .rec_depono = 1}
            c.Insert_Local()
        Next
        Dim ie As New clsISEMIRLERI With {.is_Kod = "IE1", .is_Ismi = "MASA URETIMI"}
        ie.Insert_Local()
        glb_UretimeCikisGuncelSeriNo = "UC" : glb_UrunGirisGuncelSeriNo = "UG"
        TestEnv.Drive(Sub()
                          Using f As New frmUretimFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmUretimFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.IsEmirleri_UretimeCikisFisi),
                      TestEnv.OnForm(Of frmFisTipSelect)(Sub(f) Bas(f.btnCancel)), TestEnv.OnForm(Of frmUretimFisleri)(Sub(f) Bas(f.cmdKapat)))
        Assert.Equal({"Kullandığınız versiyon bu modülü desteklememektedir!"}, TestEnv.Messages)
        Dim fKaydet As Action(Of frmFisUretim) = Sub(f) Bas(f.cmdKaydet)
        TestEnv.Drive(Sub()
                          Using f As New frmFisUretim
                              f.FormNew(typEvrakTuru.IsEmirleri_UretimeCikisFisi)
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmIsEmirleriSelect)(Sub(f) Bas(f.cmdVazgec)),
                      TestEnv.OnForm(Of frmFisUretim)(Sub(f) Bas(f.cmdBul)),
                      TestEnv.OnForm(Of frmChoise)(Sub(f) Bas(f.btn2)),
                      TestEnv.OnForm(Of frmStokSelect2)(Sub(f)
                                                            f.txtKodIsim.Text = "P1"
                                                            Bas(f.cmdListele)
                                                            Bas(f.cmdSec)
                                                        End Sub),
                      TestEnv.OnForm(Of frmInputPanel)(Sub(f)
                                                           f.txtValue.Text = "3"
                                                           Bas(f.btnTamam)
                                                       End Sub),
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f) Bas(f.cmdKaydet)),
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f) Bas(f.cmdKaydet)),
                      TestEnv.OnForm(fKaydet), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"), TestEnv.OnMessage("yazdırılsın mı?", "No"))
        TestEnv.Drive(Sub()
                          Using f As New frmFisUretim
                              f.FormNew(typEvrakTuru.IsEmirleri_UrunGirisFisi)
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmIsEmirleriSelect)(Sub(f) Bas(f.cmdVazgec)),
                      TestEnv.OnForm(Of frmFisUretim)(Sub(f)
                                                          f.txtBarcode.Text = "P1"
                                                          Bas(f.cmdBul)
                                                      End Sub),
                      TestEnv.OnForm(Of frmChoise)(Sub(f) Bas(f.btn1)),
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f) Bas(f.cmdKaydet)),
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f) Bas(f.cmdDepoSelect)),
                      TestEnv.OnForm(Of frmDepoSelect)(Sub(d)
                                                           Sec(d.lwList, "2", 1)
                                                           Bas(d.cmdSec)
                                                       End Sub),
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f)
                                                              f.txtMiktar.Text = "üç"
                                                              Bas(f.cmdKaydet)
                                                          End Sub),
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f)
                                                              f.txtMiktar.Text = "3"
                                                              Bas(f.cmdKaydet)
                                                          End Sub),
                      TestEnv.OnForm(fKaydet), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"),
                      TestEnv.OnForm(Of frmFisUretim)(Sub(f) Bas(f.cmdIsEmri)),
                      TestEnv.OnForm(Of frmIsEmirleriSelect)(Sub(f)
                                                                 Bas(f.cmdBul)
                                                                 Sec(f.lwList, "IE1", 1)
                                                                 Bas(f.cmdSec)
                                                             End Sub),
                      TestEnv.OnForm(fKaydet), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"), TestEnv.OnMessage("yazdırılsın mı?", "No"))
        Assert.Equal({"Depo seçilmemiş!", "Miktar sayısal bir ifade olmak zorundadır!", "Kaydetmek istediğinizden emin misiniz?",
                      "Lütfen İŞ EMRİ seçiniz!", "Kaydetmek istediğinizden emin misiniz?", "Kaydedildikten sonra yazdırılsın mı?"}, TestEnv.Messages)
        Assert.Equal("0|1|7|UC|0|K1|3|1|;0|1|7|UC|1|K2|12|1|;12|0|7|UG|0|P1|3|2|IE1",
                     Satirlar("SELECT sth_evraktip,sth_tip,sth_cins,sth_evrakno_seri,sth_satirno,sth_stok_kod,sth_miktar,sth_cikis_depo_no,sth_isemri_gider_kodu FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        Assert.Equal("1|K1|-3;1|K2|-12;2|P1|3", Satirlar("SELECT sto_dep_no,sto_kod,sto_miktar FROM STOKBAKIYE ORDER BY sto_kod"))
        Dim sOkunan As String = ""
        TestEnv.Drive(Sub()
                          Using f As New frmUretimFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmUretimFisleri)(Sub(f)
                                                              Sec(f.lwList, "UC", 3)
                                                              Bas(f.cmdDuzelt)
                                                          End Sub),
                      TestEnv.OnForm(Of frmFisUretim)(Sub(f)
                                                          sOkunan = String.Join(",", f.lwList.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                                                          Bas(f.cmdVazgec)
                                                      End Sub),
                      TestEnv.OnForm(Of frmUretimFisleri)(Sub(f) Bas(f.cmdKapat)))
        Assert.Equal("K1,K2", sOkunan)
    End Sub

End Class
