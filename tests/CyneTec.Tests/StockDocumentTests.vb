' Warehouse slips, Otofiş, production slips with the bill of materials, stock count, expense voucher, the line
' helpers, label print job and collection receipt, from the list forms the menu opens, through the entry
' forms and their lookups. Master data goes into the local db as the download leaves it (the table classes).
Imports System.Linq
Imports System.Data.SqlServerCe

''' <summary>
''' Each test starts with Hazirla and then drives the forms through TestEnv.Drive with a list of
''' steps built from the helpers below. It checks the message boxes shown in that run and the rows
''' read back with Satirlar.
''' </summary>
Public Class StockDocumentTests

    ''' <summary>
    ''' This is the barcode of S001 that Hazirla defines. Okut scans it in most tests, and it
    ''' reappears in the expected slip file and label rows.
    ''' </summary>
    Private Const BARKOD As String = "8690000000011"

    ' A fresh program behind the licence with the tables the download makes (frmGuncelle), warehouses 1 and 2,
    ' stock S001 (barcode BARKOD, 12.50 on price list 1), the working year this year and stock balances on.
    Private Shared Sub Hazirla()
        ' The order matters: the program and the licence come first, then CreateSystemTables and
        ' DownloadTables create the tables that every Insert_Local below writes into.
        TestEnv.FreshProgram()
        TestEnv.BehindLicence(typUrun.FULL)
        CreateSystemTables()
        TestEnv.DownloadTables()
        For i As Integer = 1 To 2
            ' The warehouse names DEPO1 and DEPO2 show up in the read-back strings as "1-DEPO1"
            ' and "2-DEPO2".
            Dim d As New clsDEPOLAR(True) With {.dep_no = i, .dep_adi = "DEPO" & i}
            d.Insert_Local()
        Next
        Stok("S001", "VIDA", BARKOD)
        ' The 12.5 price on list 1 is the price expected later in the light-mode amount, the label
        ' price and the price taken from the list.
        Dim l As New clsSTOK_SATIS_FIYAT_LISTELERI(True) With {.sfiyat_RECno = 1, .sfiyat_RECid_RECno = 1, .sfiyat_stokkod = "S001", .sfiyat_listesirano = 1, .sfiyat_fiyati = 12.5}
        l.Insert_Local()
        Dim t As New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(True) With {.sfl_RECno = 1, .sfl_sirano = 1, .sfl_aciklama = "PERAKENDE"}
        t.Insert_Local()
        ' Because the working year is this year, a slip dated last year is refused in
        ' AmbarFisiKontrolleri.
        glb_CalismaYili = Today.Year
        ' The STOKBAKIYE assertions in the warehouse and production tests depend on this setting
        ' being "1".
        SaveSetting("frmGuncelle.StokBakiye", "1")
    End Sub

    ''' <summary>
    ''' Each stock gets a single unit ADET with factor 1; nDetayTakip 2 is used for the lot-tracked
    ''' L001.
    ''' </summary>
    Private Shared Sub Stok(ByVal sKod As String, ByVal sIsim As String, Optional ByVal sBarkod As String = "", Optional ByVal nDetayTakip As Byte = 0)
        Dim s As New clsSTOKLAR(True) With {.sto_kod = sKod, .sto_isim = sIsim, .sto_birim1_ad = "ADET", .sto_birim1_katsayi = 1, .sto_detay_takip = nDetayTakip}
        s.Insert_Local()
        ' An empty barcode leaves the stock with no barcode row, so it can only be reached through
        ' the stock picker.
        If sBarkod = "" Then Exit Sub
        ' The barcode points to unit 1, the only unit the stock has.
        Dim b As New clsBARKOD_TANIMLARI(True) With {.bar_kodu = sBarkod, .bar_stokkodu = sKod, .bar_birimpntr = 1}
        b.Insert_Local()
    End Sub

    ' The rows sql reads from the local db, columns joined: "a|b;a|b".
    Private Shared Function Satirlar(ByVal sql As String) As String
        ' For example, two rows of two columns give "a|b;c|d", and no rows give "", which is how
        ' AmbarFisiKontrolleri checks that nothing was saved.
        Dim oSatir As New List(Of String)
        Using cmd As New SqlCeCommand With {.CommandText = sql, .Connection = dbConnCE}
            Dim r As SqlCeDataReader = cmd.ExecuteReader()
            While r.Read()
                ' CStr formats numbers in the current culture, which is why some tests replace the
                ' culture's decimal separator with "." before comparing.
                oSatir.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) CStr(r(i)))))
            End While
            ' The reader is closed before the command is disposed, because the shared dbConnCE
            ' stays open for the program under test.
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
        ' PerformClick raises no click on a button that cannot be selected, so a hidden or
        ' disabled button fails here with its name instead of silently doing nothing.
        Assert.True(b.CanSelect, b.Name & " is not on screen")
        b.PerformClick()
    End Sub

    Private Shared Sub Sec(ByVal lw As ListView, ByVal sText As String, Optional ByVal nKolon As Integer = 0)
        ' The first item whose column nKolon matches is taken; if none matches, First throws and
        ' the step fails.
        Dim x As ListViewItem = lw.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(nKolon).Text = sText)
        ' Both Selected and Focused are set, the way a tap on the item would leave it.
        x.Selected = True : x.Focused = True
    End Sub

    Private Shared Function Tip(ByVal eTip As typEvrakTuru) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFisTipSelect)(Sub(f)
                                                      ' Only second-level nodes are searched, and each
                                                      ' node's Tag holds the document type as an integer.
                                                      f.twList.SelectedNode = f.twList.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CInt(n.Tag) = eTip)
                                                      Bas(f.btnNext)
                                                  End Sub)
    End Function

    ' Warehouse nDepo picked on frmDepoSelect.
    Private Shared Function DepoSec(ByVal nDepo As Integer) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmDepoSelect)(Sub(d)
                                                    ' The warehouse number is matched in column 1 of the
                                                    ' list.
                                                    Sec(d.lwList, CStr(nDepo), 1)
                                                    Bas(d.cmdSec)
                                                End Sub)
    End Function

    ' The out (or in) warehouse of the slip on frmFis.
    Private Shared Function Depo(ByVal bGiris As Boolean, ByVal nDepo As Integer) As TestEnv.DriveStep()
        ' Two steps are returned: press the out or in warehouse button on frmFis, then pick the
        ' warehouse on frmDepoSelect.
        Return {TestEnv.OnForm(Of frmFis)(Sub(f) Bas(If(bGiris, f.cmdGirisDepoSelect, f.cmdCikisDepoSelect))), DepoSec(nDepo)}
    End Function

    Private Shared Function Okut(ByVal sBarkod As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFis)(Sub(f)
                                             ' An empty barcode sends Bul to the stock picker
                                             ' instead, as HafifModFiyatTutar relies on.
                                             f.txtBarcode.Text = sBarkod
                                             Bas(f.cmdBul)
                                         End Sub)
    End Function

    Private Shared Function Miktar(ByVal sMiktar As String) As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFisItem)(Sub(i)
                                                 i.txtMiktar.Text = sMiktar
                                                 ' The quantity is typed as text, so non-numeric
                                                 ' input reaches the form's own check.
                                                 Bas(i.cmdKaydet)
                                             End Sub)
    End Function

    Private Shared Function Kaydet() As TestEnv.DriveStep()
        ' The confirmation is asked before the slip's checks run, which is why each refused save
        ' below is preceded by that question in the expected messages.
        Return {TestEnv.OnForm(Of frmFis)(Sub(f) Bas(f.cmdKaydet)), TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes")}
    End Function

    ' One warehouse slip of type eTip from Yeni on frmAmbarFisleri: out and in warehouse (0: none), 3 x S001.
    Private Shared Function AmbarFisi(ByVal eTip As typEvrakTuru, ByVal nCikis As Integer, ByVal nGiris As Integer) As IEnumerable(Of TestEnv.DriveStep)
        ' For example, a transfer slip from 1 to 2 becomes: Yeni, the type, out warehouse 1, in
        ' warehouse 2, a scan of BARKOD, quantity 3, save and Yes.
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(eTip)}
        ' A 0 skips the warehouse choice for that side.
        If nCikis > 0 Then s.AddRange(Depo(False, nCikis))
        If nGiris > 0 Then s.AddRange(Depo(True, nGiris))
        s.Add(Okut(BARKOD)) : s.Add(Miktar("3"))
        s.AddRange(Kaydet())
        Return s
    End Function

    ' Transfer, inter-warehouse order and inter-warehouse sale slips saved from frmAmbarFisleri and read
    ' back by Düzelt; the edition offers no transfer (virman), consumption or product entry slip.
    <Fact>
    Public Sub AmbarFisleri()
        Hazirla()
        ' Only slips that use this series get "AF", and the list is later searched for it in
        ' column 4.
        glb_AmbarFisiGuncelSeriNo = "AF"
        Dim sOkunan As String = ""
        Dim s As New List(Of TestEnv.DriveStep)
        ' This makes a transfer from 1 to 2, an order from 1 to 2 and a sale from 2 to 1, each of
        ' 3 x S001.
        s.AddRange(AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi, 1, 2))
        s.AddRange(AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi, 1, 2))
        s.AddRange(AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi, 2, 1))
        For Each eTip As typEvrakTuru In {typEvrakTuru.AmbarFisi_StokVirmanFisi, typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi, typEvrakTuru.IsEmirleri_UrunGirisFisi}
            ' For each refused type, Next leaves the chooser open with a message, so Cancel is
            ' pressed on it; this produces three identical refusals.
            s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)))
            s.Add(Tip(eTip))
            s.Add(TestEnv.OnForm(Of frmFisTipSelect)(Sub(f) Bas(f.btnCancel)))
        Next
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f)
                                                     ' Only the transfer slip carries the AF series, so
                                                     ' this opens that slip.
                                                     Sec(f.lwList, "AF", 4)
                                                     Bas(f.cmdDuzelt)
                                                 End Sub))
        s.Add(TestEnv.OnForm(Of frmFis)(Sub(f)
                                            sOkunan = f.txtEvrakSeri.Text & f.txtEvrakSira.Text & " " & f.txtCikisDepo.Text & ">" & f.txtGirisDepo.Text & " " & f.lwList.Items.Count
                                            Bas(f.cmdVazgec)
                                        End Sub))
        ' The leave-without-saving question is matched by part of its text.
        s.Add(TestEnv.OnMessage("iptal edilecektir", "Yes"))
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          ' The list form is disposed once FormShow returns, after the close step.
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        ' Only the three refusals are compared here, as the other messages are the save
        ' confirmations.
        Assert.Equal(Enumerable.Repeat("Kullandığınız versiyon bu modülü desteklememektedir!", 3), TestEnv.Messages.Where(Function(m) m.StartsWith("Kullandığınız")))
        ' There are two rows: the transfer (type 2, series AF, number 1, in 2, out 1) and the sale
        ' (type 15, no series, in 1, out 2); the order is not in STOK_HAREKETLERI.
        Assert.Equal("2|2|AF|1|S001|3|2|1;15|2||1|S001|3|1|2", Satirlar("SELECT sth_evraktip,sth_tip,sth_evrakno_seri,sth_evrakno_sira,sth_stok_kod,sth_miktar,sth_giris_depo_no,sth_cikis_depo_no FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        ' The order is stored in DEPOLAR_ARASI_SIPARISLER with no series, going from warehouse 1
        ' into 2.
        Assert.Equal("|1|S001|3|2|1", Satirlar("SELECT ssip_evrakno_seri,ssip_evrakno_sira,ssip_stok_kod,ssip_miktar,ssip_girdepo,ssip_cikdepo FROM DEPOLAR_ARASI_SIPARISLER"))
        ' The transfer moves 3 from warehouse 1 to 2, the sale 3 back; the order moves nothing.
        Assert.Equal("1|0;2|0", Satirlar("SELECT sto_dep_no,sto_miktar FROM STOKBAKIYE WHERE sto_kod = 'S001' ORDER BY sto_dep_no"))
        ' The read-back gives series and number "AF1", out "1-DEPO1", in "2-DEPO2" and one line.
        Assert.Equal("AF1 1-DEPO1>2-DEPO2 1", sOkunan)
        ' The current number stands at 2 after the single AF slip was numbered 1.
        Assert.Equal(2, glb_AmbarFisiGuncelSira)
    End Sub

    ' The checks of a transfer slip: two equal warehouses refuse the scan and the save, an empty slip and a
    ' date outside the working year are refused, the demo takes five lines; nothing is saved.
    <Fact>
    Public Sub AmbarFisiKontrolleri()
        Hazirla()
        ' The DEMO edition sets the five-line limit that the sixth scan below runs into.
        TestEnv.BehindLicence(typUrun.DEMO, True)
        ' With this set, a scan adds its line without opening the quantity form, which is why the
        ' scans below have no Miktar step.
        glb_BarkodVarsaDevam = 1
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi)}
        s.AddRange(Depo(False, 1))
        ' With out and in warehouse both 1, the scan is refused first, and the save that follows
        ' is refused as an empty slip.
        s.AddRange(Depo(True, 1))
        s.Add(Okut(BARKOD))
        s.AddRange(Kaydet())
        s.AddRange(Depo(True, 2))
        ' Six scans after in is changed to 2 give five lines, and the sixth brings the DEMO
        ' message.
        s.AddRange(Enumerable.Range(1, 6).Select(Function(i) Okut(BARKOD)))
        ' Setting in back to 1 lets the next save reach the same-warehouse check.
        s.AddRange(Depo(True, 1))
        s.AddRange(Kaydet())
        s.AddRange(Depo(True, 2))
        ' With the date set a year back, the year message compares this year with last year, as
        ' the expected text built from Today.Year shows.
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
        ' An empty result means that none of the refused saves wrote a stock movement.
        Assert.Equal("", Satirlar("SELECT sth_RECno FROM STOK_HAREKETLERI"))
    End Sub

    ' Araçlar > Otofiş turns a transfer slip into an inter-warehouse order from the slip's entry warehouse
    ' to the one chosen; cancelling the choice creates nothing, nor does a size row of the slip without a size
    ' number (its error undoes the order line already written). The order is read back by Düzelt.
    <Fact>
    Public Sub Otofis()
        Hazirla()
        ' The first run saves one transfer slip of 3 x S001 from warehouse 1 to 2 and closes the
        ' list.
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, AmbarFisi(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi, 1, 2).Concat({TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat))}).ToArray())
        ' The order takes series DS and number 7, and the number moves on to 8.
        glb_AmbarFisiSipGuncelSeriNo = "DS" : glb_AmbarFisiSipGuncelSira = 7
        Dim fOlustur As Action(Of frmSevkedilecekAmbarFisleri) = Sub(f)
                                                                      ' This picks the slip whose first column is 1 and
                                                                      ' asks for an order; the same action is repeated
                                                                      ' three times below.
                                                                      Sec(f.lwList, "1")
                                                                      Bas(f.cmdSiparisFisiOlustur)
                                                                  End Sub
        TestEnv.Drive(Sub()
                          Using f As New frmSevkedilecekAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(fOlustur), TestEnv.OnForm(Of frmDepoSelect)(Sub(d) Bas(d.cmdVazgec)),
                      TestEnv.OnForm(fOlustur), DepoSec(1),
                      TestEnv.OnForm(Of frmSevkedilecekAmbarFisleri)(Sub(f)
                                                                         ' The size row for the newest movement has a NULL
                                                                         ' size number, so the third order fails on it with
                                                                         ' the DBNull conversion message.
                                                                         TestEnv.Local("INSERT INTO BEDEN_HAREKETLERI (BdnHar_Tipi,BdnHar_DRECid_RECno,BdnHar_BedenNo) SELECT 'S',MAX(sth_RECno),NULL FROM STOK_HAREKETLERI")
                                                                         fOlustur(f)
                                                                     End Sub), DepoSec(1),
                      TestEnv.OnForm(Of frmSevkedilecekAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        Assert.Equal({"Depolar arası sevk fişi oluşturulamadı!", "Yeni bir depolar arası sipariş fişi oluşturuldu!",
                      "(Kaydet_DepolarArasiSiparisFisi) Hata:13-Conversion from type 'DBNull' to type 'Integer' is not valid."}, TestEnv.Messages)
        ' The single remaining order has girdepo 1 (the chosen warehouse) and cikdepo 2 (the
        ' slip's in warehouse).
        Assert.Equal("DS|7|0|S001|3|1|2|86", Satirlar("SELECT ssip_evrakno_seri,ssip_evrakno_sira,ssip_satirno,ssip_stok_kod,ssip_miktar,ssip_girdepo,ssip_cikdepo,ssip_fileid FROM DEPOLAR_ARASI_SIPARISLER"))
        ' Only the successful order advanced the number from 7 to 8.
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
        ' The read-back shows DS7 going from 2-DEPO2 into 1-DEPO1 with one line.
        Assert.Equal("DS7 2-DEPO2>1-DEPO1 1", sOkunan)
    End Sub

    ' The edition's type chooser refuses production slips (resUrunYetkilendirme has no 1200 key), so they are
    ' entered through frmFisUretim.FormNew as Yeni opens it for an accepted type: an issue to production that pulls
    ' the bill of materials of P1 for 3 pieces (K1 x1, K2 x4 each) and a product entry of 3 x P1 under work order
    ' IE1. The checks: no warehouse, quantity not numeric, no work order. Read back by Düzelt.
    <Fact>
    Public Sub UretimFisleri()
        Hazirla()
        ' These stocks have no barcodes, so P1 is reached through the picker or by code.
        Stok("P1", "MASA") : Stok("K1", "TABLA") : Stok("K2", "AYAK")
        For Each r As Object() In {New Object() {0, "K1", 1.0}, New Object() {1, "K2", 4.0}}
            ' r(0) is the line number (0 or 1), and the record number is one more. K1 is consumed
            ' 1 per P1 and K2 4 per P1, both from warehouse 1.
            Dim c As New clsURUN_RECETELERI(True) With {.rec_RECno = r(0) + 1, .rec_anakod = "P1", .rec_satirno = r(0), .rec_tuketim_kod = r(1), .rec_tuketim_miktar = r(2), .rec_tuketim_birim = 1, .rec_depono = 1}
            c.Insert_Local()
        Next
        Dim ie As New clsISEMIRLERI With {.is_Kod = "IE1", .is_Ismi = "MASA URETIMI"}
        ie.Insert_Local()
        ' The series UC and UG appear in the saved movements and let Düzelt find the issue slip.
        glb_UretimeCikisGuncelSeriNo = "UC" : glb_UrunGirisGuncelSeriNo = "UG"
        TestEnv.Drive(Sub()
                          Using f As New frmUretimFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmUretimFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.IsEmirleri_UretimeCikisFisi),
                      TestEnv.OnForm(Of frmFisTipSelect)(Sub(f) Bas(f.btnCancel)), TestEnv.OnForm(Of frmUretimFisleri)(Sub(f) Bas(f.cmdKapat)))
        ' This run only shows that the list form's chooser refuses the production type.
        Assert.Equal({"Kullandığınız versiyon bu modülü desteklememektedir!"}, TestEnv.Messages)
        Dim fKaydet As Action(Of frmFisUretim) = Sub(f) Bas(f.cmdKaydet)
        TestEnv.Drive(Sub()
                          Using f As New frmFisUretim
                              ' Each new slip first offers a work order; the picker is cancelled
                              ' here because the issue slip is saved without one.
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
                      TestEnv.OnForm(Of frmFisItemUretim)(Sub(f) Bas(f.cmdDepoSelect)), DepoSec(2),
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
        ' Messages holds only this run's boxes, as the issue slip's confirmation and print
        ' questions from the previous run are not in the list.
        Assert.Equal({"Depo seçilmemiş!", "Miktar sayısal bir ifade olmak zorundadır!", "Kaydetmek istediğinizden emin misiniz?",
                      "Lütfen İŞ EMRİ seçiniz!", "Kaydetmek istediğinizden emin misiniz?", "Kaydedildikten sonra yazdırılsın mı?"}, TestEnv.Messages)
        Assert.Equal("0|1|7|UC|0|K1|3|1|;0|1|7|UC|1|K2|12|1|;12|0|7|UG|0|P1|3|2|IE1",
                     Satirlar("SELECT sth_evraktip,sth_tip,sth_cins,sth_evrakno_seri,sth_satirno,sth_stok_kod,sth_miktar,sth_cikis_depo_no,sth_isemri_gider_kodu FROM STOK_HAREKETLERI ORDER BY sth_RECno"))
        ' K1 and K2 drop by 3 and 12 in warehouse 1, and P1 rises by 3 in warehouse 2.
        Assert.Equal("1|K1|-3;1|K2|-12;2|P1|3", Satirlar("SELECT sto_dep_no,sto_kod,sto_miktar FROM STOKBAKIYE ORDER BY sto_kod"))
        Dim sOkunan As String = ""
        TestEnv.Drive(Sub()
                          Using f As New frmUretimFisleri
                              f.FormShow()
                          End Using
                      End Sub,
                      TestEnv.OnForm(Of frmUretimFisleri)(Sub(f)
                                                              ' The issue slip is found by its series UC in column
                                                              ' 3.
                                                              Sec(f.lwList, "UC", 3)
                                                              Bas(f.cmdDuzelt)
                                                          End Sub),
                      TestEnv.OnForm(Of frmFisUretim)(Sub(f)
                                                          sOkunan = String.Join(",", f.lwList.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                                                          Bas(f.cmdVazgec)
                                                      End Sub),
                      TestEnv.OnForm(Of frmUretimFisleri)(Sub(f) Bas(f.cmdKapat)))
        Assert.Equal("K2,K1", sOkunan) ' the newest line on top
    End Sub

    ' A count of shelf R-07 in warehouse 2 (5 + 2 x S001) from frmSayimlar, with its checks (no line,
    ' quantity not numeric, a third line past a line limit of 2, no warehouse), saved to SAYIM_SONUCLARI and read
    ' back by Düzelt.
    <Fact>
    Public Sub Sayim()
        Hazirla()
        ' With this limit, the third counted line is refused.
        glb_MaxSatirGiris = 2
        Dim sOkunan As String = ""
        Dim fMiktar As Func(Of String, TestEnv.DriveStep) = Function(m) TestEnv.OnForm(Of frmFisItemSayim)(Sub(i)
                                                                                                               i.txtMiktar.Text = m
                                                                                                               Bas(i.cmdKaydet)
                                                                                                           End Sub)
        ' The first save, with no lines, gets the confirmation and then "Hiç kayıt girilmemiş!".
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmSayimlar)(Sub(f) Bas(f.cmdYeni))}
        s.AddRange(Kaydet())
        s.Add(TestEnv.OnForm(Of frmFis)(Sub(f) f.txtRafKodu.Text = "R-07"))
        ' "beş" is refused as non-numeric and the same form takes 5; the second scan takes 2; the
        ' third line, 1, hits the limit.
        s.AddRange({Okut(BARKOD), fMiktar("beş"), fMiktar("5"), Okut(BARKOD), fMiktar("2"), Okut(BARKOD), fMiktar("1")})
        ' This save is refused because no warehouse is set; picking warehouse 2 lets the next save
        ' through.
        s.AddRange(Kaydet())
        s.AddRange(Depo(False, 2))
        s.AddRange(Kaydet())
        s.Add(TestEnv.OnForm(Of frmSayimlar)(Sub(f)
                                                 ' The count is found by its number 1 in the first
                                                 ' column.
                                                 Sec(f.lwList, "1")
                                                 Bas(f.cmdDuzelt)
                                             End Sub))
        s.Add(TestEnv.OnForm(Of frmFis)(Sub(f)
                                            sOkunan = f.txtEvrakSira.Text & " " & f.txtRafKodu.Text & " " & f.txtCikisDepo.Text & " " & f.lwList.Items.Count
                                            Bas(f.cmdVazgec)
                                        End Sub))
        s.Add(TestEnv.OnMessage("iptal edilecektir", "Yes"))
        s.Add(TestEnv.OnForm(Of frmSayimlar)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmSayimlar
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal({"Kaydetmek istediğinizden emin misiniz?", "Hiç kayıt girilmemiş!", "Miktar sayısal bir ifade olmak zorundadır!", "Okutulan satır sayısı 2 den fazla olamaz.", "Kaydetmek istediğinizden emin misiniz?",
                      "Lütfen depo seçiniz!", "Kaydetmek istediğinizden emin misiniz?", "Yaptığınız işlemler iptal edilecektir. Fişten çıkmak istediğinizden emin misiniz?"}, TestEnv.Messages)
        ' Both lines have count number 1, warehouse 2, shelf R-07 and unit 1, with quantities 5
        ' and 2 at line numbers 0 and 1.
        Assert.Equal("1|0|2|S001|R-07|5|1;1|1|2|S001|R-07|2|1", Satirlar("SELECT sym_evrakno,sym_satirno,sym_depono,sym_Stokkodu,sym_rafkodu,sym_miktar1,sym_birim_pntr FROM SAYIM_SONUCLARI ORDER BY sym_satirno"))
        ' The read-back gives number 1, shelf R-07, warehouse 2-DEPO2 and two lines.
        Assert.Equal("1 R-07 2-DEPO2 2", sOkunan)
    End Sub

    ' Light mode enters a transfer slip's lines in frmFisItemSayim: S001 picked in the stock picker (no barcode)
    ' and saved at quantity 1 carries its list price 12.50; a scanned S001 given the price 20 from the number pad
    ' carries 20.
    <Fact>
    Public Sub HafifModFiyatTutar()
        Hazirla()
        ' In light mode the line form is frmFisItemSayim, not frmFisItem.
        glb_bLightMod = 1
        glb_AmbarFisiGuncelSeriNo = "HM"
        ' The current culture's decimal separator is used to compare amounts as "12.5".
        Dim sAyrac As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi)}
        s.AddRange(Depo(False, 1))
        s.AddRange(Depo(True, 2))
        ' The empty scan opens the stock picker, and saving S001 at the default quantity 1 gives 1
        ' x 12.50 = 12.5.
        s.AddRange({Okut(""), TestEnv.OnForm(Of frmStokSelect2)(Sub(f)
                                                                     f.txtKodIsim.Text = "S001"
                                                                     Bas(f.cmdListele)
                                                                     Bas(f.cmdSec)
                                                                 End Sub), TestEnv.OnForm(Of frmFisItemSayim)(Sub(f) Bas(f.cmdKaydet)),
                    Okut(BARKOD), TestEnv.OnForm(Of frmFisItemSayim)(Sub(f) Bas(f.cmdFiyat)),
                    TestEnv.OnForm(Of frmInputPanel)(Sub(f)
                                                         f.txtValue.Text = "20"
                                                         Bas(f.btnTamam)
                                                     End Sub), TestEnv.OnForm(Of frmFisItemSayim)(Sub(f) Bas(f.cmdKaydet))})
        s.AddRange(Kaydet())
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        ' The only message box in the whole run is the save confirmation.
        Assert.Equal({"Kaydetmek istediğinizden emin misiniz?"}, TestEnv.Messages)
        Assert.Equal("S001|1|12.5;S001|1|20", Satirlar("SELECT sth_stok_kod,sth_miktar,sth_tutar FROM STOK_HAREKETLERI ORDER BY sth_satirno").Replace(sAyrac, "."))
    End Sub

    ' An expense voucher from frmMasraf on cash box K01 with two expense accounts (12.50 and 30), the amount
    ' checks of frmMasrafFisItem, saved as CARI_HESAP_HAREKETLERI type 37 and read back by Düzelt. Saved again
    ' from Düzelt, a database error on its second line (a trigger stands in for it) leaves the voucher as it was.
    <Fact>
    Public Sub Masraf()
        Hazirla()
        ' This is the cash box the voucher is booked to, and it appears as cha_kod K01.
        Dim k As New clsKASALAR(True) With {.kas_kod = "K01", .kas_isim = "NAKIT", .kas_tip = 0}
        k.Insert_Local()
        For Each h As String() In {New String() {"770.01", "KIRTASIYE"}, New String() {"770.02", "YAKIT"}}
            Dim m As New clsMASRAF_HESAPLARI(True) With {.his_kod = h(0), .his_isim = h(1)}
            m.Insert_Local()
        Next
        ' Series M is what Düzelt looks for in column 2.
        glb_MasrafGuncelSeriNo = "M"
        Dim sAyrac As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim sOkunan As String = ""
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmMasraf)(Sub(f) Bas(f.cmdYeni))}
        ' The amount is built with the culture's separator so that 12.50 parses wherever the test
        ' runs.
        For Each h As String() In {New String() {"770.01", "12" & sAyrac & "50"}, New String() {"770.02", "30"}}
            s.Add(TestEnv.OnForm(Of frmMasrafFis)(Sub(f) Bas(f.cmdEkle)))
            s.Add(TestEnv.OnForm(Of frmHesapSelect)(Sub(f)
                                                        f.txtKodIsim.Text = h(0)
                                                        Bas(f.cmdListele)
                                                        Sec(f.lwList, h(0), 1)
                                                        Bas(f.cmdSec)
                                                    End Sub))
            ' Each line tries "on" (refused as non-numeric) and "0" (refused as not above zero)
            ' before the real amount, so each refusal is counted twice.
            For Each sTutar As String In {"on", "0", h(1)}
                s.Add(TestEnv.OnForm(Of frmMasrafFisItem)(Sub(f)
                                                              f.txtTutar.Text = sTutar
                                                              Bas(f.cmdKaydet)
                                                          End Sub))
            Next
        Next
        ' The voucher is saved here with both lines: 12.50 on 770.01 and 30 on 770.02.
        s.Add(TestEnv.OnForm(Of frmMasrafFis)(Sub(f) Bas(f.cmdKaydet)))
        s.Add(TestEnv.OnForm(Of frmMasraf)(Sub(f)
                                               Sec(f.lwList, "M", 2)
                                               Bas(f.cmdDuzelt)
                                           End Sub))
        s.Add(TestEnv.OnForm(Of frmMasrafFis)(Sub(f)
                                                  ' The read-back is series and number, line count and
                                                  ' total; for example, "M1 2 42.50" in a culture
                                                  ' using "." (12.50 + 30).
                                                  sOkunan = f.txtEvrakSeri.Text & f.txtEvrakSira.Text & " " & f.lwList.Items.Count & " " & f.lblToplamTutar.Text
                                                  Bas(f.cmdVazgec)
                                              End Sub))
        s.Add(TestEnv.OnForm(Of frmMasraf)(Sub(f)
                                               ' The trigger aborts any insert with cha_satir_no 1,
                                               ' the second line. It is created before Düzelt, so
                                               ' only the second save meets it.
                                               TestEnv.Local("CREATE TRIGGER tHata BEFORE INSERT ON CARI_HESAP_HAREKETLERI WHEN NEW.cha_satir_no = 1 BEGIN SELECT RAISE(ABORT, 'disk full'); END")
                                               Sec(f.lwList, "M", 2)
                                               Bas(f.cmdDuzelt)
                                           End Sub))
        ' This save ends with the error message, and the rows checked below still hold the first
        ' save's two lines.
        s.Add(TestEnv.OnForm(Of frmMasrafFis)(Sub(f) Bas(f.cmdKaydet)))
        ' Vazgeç leaves the entry form after the failed save.
        s.Add(TestEnv.OnForm(Of frmMasrafFis)(Sub(f) Bas(f.cmdVazgec)))
        s.Add(TestEnv.OnForm(Of frmMasraf)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmMasraf
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal(2, TestEnv.Messages.Where(Function(m) m = "Tutar sayısal olmak zorunda!").Count)
        Assert.Equal(2, TestEnv.Messages.Where(Function(m) m = "Tutar sıfırdan büyük bir değer olmak zorundadır!").Count)
        ' The database error is the last message of the run.
        Assert.Equal("Hata: 5 Abort due to constraint violation" & vbCrLf & "disk full", TestEnv.Messages.Last())
        ' Both lines are of type 37 under M/1, with line numbers 0 and 1 and amounts 12.5 and 30.
        Assert.Equal("37|1|4|5|K01|770.01|M|1|0|12.5;37|1|4|5|K01|770.02|M|1|1|30",
                     Satirlar("SELECT cha_evrak_tip,cha_tip,cha_cari_cins,cha_kasa_hizmet,cha_kod,cha_kasa_hizkod,cha_evrakno_seri,cha_evrakno_sira,cha_satir_no,cha_meblag FROM CARI_HESAP_HAREKETLERI ORDER BY cha_satir_no").Replace(sAyrac, "."))
        Assert.Equal("M1 2 " & Format(42.5, "#,##0.00"), sOkunan)
        ' Only the first save used a new number, so the current number is 2.
        Assert.Equal(2, glb_MasrafGuncelSira)
    End Sub

    ' New barcode and lot inside a transfer slip: an unknown EAN-8 is defined on S001 by frmBarkodTanimla
    ' (checks: EAN-13 length, no stock, a barcode already defined) and the scan goes on; L001 is lot tracked, its
    ' lot P24/7 is made in frmPartiLotItem (checks: no lot code, lot and quality values numeric, the same lot twice)
    ' and chosen in frmPartiLotSelect, after a filter finding none where Seç does nothing. Both wait as new (bTransfer 2)
    ' for sending.
    <Fact>
    Public Sub YeniBarkodVePartiLot()
        Hazirla()
        ' L001 has its own barcode and nDetayTakip 2, so scanning it opens the lot chooser.
        Stok("L001", "BOYA", "8690000000035", 2)
        ' With this on, an unknown barcode asks whether to define a new one.
        glb_YeniBarkodTanimla = 1
        glb_AmbarFisiGuncelSeriNo = "AF"
        Dim fBarkod As Func(Of Integer, String, TestEnv.DriveStep) = Function(nTip, sBarkod) TestEnv.OnForm(Of frmBarkodTanimla)(Sub(f)
                                                                                                                                   ' Index 0 is the type checked as EAN-13, and index 1
                                                                                                                                   ' the type stored as bar_barkodtipi 1.
                                                                                                                                   f.cboBarcodeType.SelectedIndex = nTip
                                                                                                                                   f.txtBarcode.Text = sBarkod
                                                                                                                                   Bas(f.cmdKaydet)
                                                                                                                               End Sub)
        Dim fStokS001 As TestEnv.DriveStep() = {TestEnv.OnForm(Of frmBarkodTanimla)(Sub(f) Bas(f.cmdStokSelect)),
                                                TestEnv.OnForm(Of frmStokSelect2)(Sub(f)
                                                                                      f.txtKodIsim.Text = "S001"
                                                                                      Bas(f.cmdListele)
                                                                                      Bas(f.cmdSec)
                                                                                  End Sub)}
        Dim fLot As Func(Of String, String, String, TestEnv.DriveStep) = Function(sParti, sLot, sKalite) TestEnv.OnForm(Of frmPartiLotItem)(Sub(f)
                                                                                                                                               f.txtPartiKodu.Text = sParti
                                                                                                                                               f.txtLotNo.Text = sLot
                                                                                                                                               f.txtKaliteKontrolDegeri3.Text = sKalite
                                                                                                                                               Bas(f.cmdKaydet)
                                                                                                                                           End Sub)
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi)}
        s.AddRange(Depo(False, 1))
        s.AddRange(Depo(True, 2))
        ' The 8-character code fails the EAN-13 length check at index 0. At index 1 it is refused
        ' until a stock is chosen.
        s.AddRange({Okut("12345670"), TestEnv.OnMessage("Yeni barkod tanımlamak ister misiniz?", "Yes"), fBarkod(0, "12345670"), fBarkod(1, "12345670")})
        s.AddRange(fStokS001)
        ' Once S001 is chosen, the code is saved and the scan goes on to a line of 2 x S001.
        s.AddRange({fBarkod(1, "12345670"), Miktar("2")})
        s.AddRange({Okut("12345671"), TestEnv.OnMessage("Yeni barkod tanımlamak ister misiniz?", "Yes")})
        s.AddRange(fStokS001)
        ' BARKOD is already defined, so the second unknown scan ends with Vazgeç and adds neither
        ' a barcode nor a line.
        s.AddRange({fBarkod(0, BARKOD), TestEnv.OnForm(Of frmBarkodTanimla)(Sub(f) Bas(f.cmdVazgec))})
        ' The lot tries fail in turn on the empty parti code, lot "x" and quality "a"; P24/7 with
        ' quality 0 is then saved.
        s.AddRange({Okut("8690000000035"), TestEnv.OnForm(Of frmPartiLotSelect)(Sub(f) Bas(f.btnYeni)), fLot("", "0", "0"), fLot("P24", "x", "0"), fLot("P24", "7", "a"), fLot("P24", "7", "0"),
                    TestEnv.OnForm(Of frmPartiLotSelect)(Sub(f) Bas(f.btnYeni)), fLot("P24", "7", "0"), TestEnv.OnForm(Of frmPartiLotItem)(Sub(f) Bas(f.cmdVazgec)),
                    TestEnv.OnForm(Of frmPartiLotSelect)(Sub(f)
                                                             ' The filter "Z" finds no lot, so Seç does nothing;
                                                             ' after the filter is cleared, Bul lists P24/7 and
                                                             ' Seç takes it.
                                                             f.txtPartiKod.Text = "Z" : Bas(f.btnBul) : Bas(f.cmdSec)
                                                             f.txtPartiKod.Text = ""
                                                             Bas(f.btnBul)
                                                             Bas(f.cmdSec)
                                                         End Sub), Miktar("1")})
        s.AddRange(Kaydet())
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal({"Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", "EAN-13 te Barkod uzunluğu 13 karakter olmalı!", "Lütfen bir stok seçiniz!",
                      "Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", "Aynı barkod tanımından başka bir kayıt var!", "Lütfen Parti kodu giriniz!",
                      "Lot No sayısal olmak zorunda!", "Kalite kontrol değeri 3 sayısal olmak zorunda!", "Aynı Parti-lot'tan var. Lütfen farklı Parti-lot giriniz!",
                      "Kaydetmek istediğinizden emin misiniz?"}, TestEnv.Messages)
        ' Only the barcode defined in the slip waits for sending with bTransfer 2.
        Assert.Equal("12345670|S001|1|1|2", Satirlar("SELECT bar_kodu,bar_stokkodu,bar_barkodtipi,bar_birimpntr,bTransfer FROM BARKOD_TANIMLARI WHERE bTransfer = 2"))
        Assert.Equal("P24|7|L001|2", Satirlar("SELECT pl_partikodu,pl_lotno,pl_stokkodu,bTransfer FROM PARTILOT"))
        ' The S001 line has no parti code and lot 0, while the L001 line carries P24/7.
        Assert.Equal("S001|2||0;L001|1|P24|7", Satirlar("SELECT sth_stok_kod,sth_miktar,sth_parti_kodu,sth_lot_no FROM STOK_HAREKETLERI ORDER BY sth_satirno"))
    End Sub

    ' Online (glb_OnlineStokKartlari 1) frmPartiLotItem stays open while the server has not taken the lot: first
    ' the upload fails (no column list of PARTILOT is downloaded), then the lot check fails (no PARTILOT on the server).
    <Fact>
    Public Sub PartiLotSunucuyaYazilamadi()
        Hazirla()
        ' Online stock cards make the lot form write the lot to the server database.
        glb_OnlineStokKartlari = 1
        Using erp As New SqlStandIn()
            ' The server database connection is opened before the form starts.
            erp.Connect()
            TestEnv.Drive(Sub()
                              Using f As New frmPartiLotItem
                                  f.FormNew("S001")
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmPartiLotItem)(Sub(f)
                                                                 f.txtPartiKodu.Text = "P24" : f.txtLotNo.Text = "7"
                                                                 ' The first save fails with "Hata:0-", and the form
                                                                 ' stays open.
                                                                 Bas(f.cmdKaydet)
                                                             End Sub),
                          TestEnv.OnForm(Of frmPartiLotItem)(Sub(f)
                                                                 ' The server still has no PARTILOT row after the
                                                                 ' failed upload.
                                                                 Assert.Equal(0, erp.Query("SELECT pl_RECno FROM PARTILOT").Rows.Count)
                                                                 ' With the server table dropped, the second save
                                                                 ' fails on the lot check with "Invalid object name".
                                                                 erp.Exec("DROP TABLE PARTILOT")
                                                                 Bas(f.cmdKaydet)
                                                             End Sub),
                          TestEnv.OnForm(Of frmPartiLotItem)(Sub(f) Bas(f.cmdVazgec)))
            ' There are exactly two messages, one per failed save.
            Assert.Equal(2, TestEnv.Messages.Count)
            Assert.Equal("Hata:0-", TestEnv.Messages(0))
            Assert.StartsWith("HATA(Kaydet): 5 Invalid object name 'PARTILOT'.", TestEnv.Messages(1))
        End Using
    End Sub

    ' The other line helpers: exchange rates entered in frmDovizKurlari (USD not numeric, then 30.5 from
    ' the number pad) go to tbDOVIZ_KURLARI; the price of S001 is taken from the local price list, the online price
    ' list is refused offline; "Stokları dosyaya yaz" writes the stock list and the slip follows each scan to its file.
    <Fact>
    Public Sub KurFiyatListesiVeDosya()
        Hazirla()
        glb_AmbarFisiGuncelSeriNo = "KF"
        ' This setting lets frmFisItem offer the local price lists through cmdStokFiyatlari.
        glb_bStokFiyatlariListedenSecilebilsin = 1
        ' With this on, each scanned line is also written to the slip's file, KF-1.txt for series
        ' KF and number 1.
        glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet = 1
        Dim sAyrac As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim sFiyat As String = ""
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdYeni)), Tip(typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi),
            TestEnv.OnForm(Of frmFis)(Sub(f) Bas(f.cmdDovizKurlari)),
            TestEnv.OnForm(Of frmDovizKurlari)(Sub(f)
                                                   ' "otuz" for USD refuses the whole save, and USD is
                                                   ' then entered through the number pad.
                                                   f.txtUSD.Text = "otuz" : f.txtEUR.Text = "33" : f.txtGBP.Text = "38" : f.txtJPY.Text = "1"
                                                   Bas(f.cmdKaydet)
                                               End Sub),
            TestEnv.OnForm(Of frmDovizKurlari)(Sub(f) Bas(f.cmdUSD)),
            TestEnv.OnForm(Of frmInputPanel)(Sub(f)
                                                 f.txtValue.Text = "30" & sAyrac & "5"
                                                 Bas(f.btnTamam)
                                             End Sub),
            TestEnv.OnForm(Of frmDovizKurlari)(Sub(f) Bas(f.cmdKaydet))}
        s.AddRange(Depo(False, 1))
        s.AddRange(Depo(True, 2))
        s.AddRange({Okut(BARKOD), TestEnv.OnForm(Of frmFisItem)(Sub(f) Bas(f.cmdStokFiyatlari)),
                    TestEnv.OnForm(Of frmStokSatisFiyatListeleri)(Sub(f)
                                                                      Sec(f.lwList, "1")
                                                                      Bas(f.btnTamam)
                                                                  End Sub),
                    TestEnv.OnForm(Of frmFisItem)(Sub(f)
                                                      ' The price is read after list 1 was chosen, and
                                                      ' must be 12.5.
                                                      sFiyat = f.txtFiyat.Text
                                                      ' The online price list is refused while there is no
                                                      ' online use, with a message.
                                                      Bas(f.btnFiyatListesi)
                                                  End Sub), Miktar("2"), TestEnv.OnForm(Of frmFis)(Sub(f) Bas(f.btnStoklariDosyayaYaz))})
        s.AddRange(Kaydet())
        s.Add(TestEnv.OnForm(Of frmAmbarFisleri)(Sub(f) Bas(f.cmdKapat)))
        TestEnv.Drive(Sub()
                          Using f As New frmAmbarFisleri
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal({"USD Kur sayısal değil!", "Stok fiyat listesi sadece online kullanımda gelir!", "1 stok \My Documents\Stoklar.txt dosyasına yazıldı.",
                      "Kaydetmek istediğinizden emin misiniz?"}, TestEnv.Messages)
        ' The rates are stored by dov_no: 30.5 under 1, 33 under 2, 1 under 8 and 38 under 12.
        Assert.Equal("1|30.5;2|33;8|1;12|38", Satirlar("SELECT dov_no,dov_fiyat2 FROM tbDOVIZ_KURLARI ORDER BY dov_no").Replace(sAyrac, "."))
        Assert.Equal(30.5, GetDovizKuru(1, modDatabase.CalismaDovizTuru.Satis))
        Assert.Equal(12.5, CDbl(sFiyat))
        ' The amount is 2 x 12.50 = 25.
        Assert.Equal("S001|2|25", Satirlar("SELECT sth_stok_kod,sth_miktar,sth_tutar FROM STOK_HAREKETLERI"))
        Assert.Equal("S001;VIDA;ADET", IO.File.ReadAllText("/My Documents/Stoklar.txt").Trim())
        ' The slip file holds code, name, quantity and barcode for each scanned line.
        Assert.Equal("S001;VIDA;2; " & BARKOD, IO.File.ReadAllText("/My Documents/KF-1.txt").Trim())
    End Sub

    ' A label job from Araçlar > Etiket: S001 looked up by barcode, its price from list 1, 3 copies, saved to
    ' the local tbEtiketPrint (an empty one is refused). Yazdır, hidden in the designer (its handler is called),
    ' writes the job straight into the server's tbEtiketPrint.
    <Fact>
    Public Sub EtiketBaskisi()
        Hazirla()
        Using erp As New SqlStandIn()
            erp.Connect()
            StopDBConn()
            ' cmdPrint cannot be pressed through Bas while hidden, so its private handler is
            ' invoked with the button as sender.
            Dim fYazdir As Action(Of frmEtiketPrint) = Sub(f) GetType(frmEtiketPrint).GetMethod("cmdPrint_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.cmdPrint, EventArgs.Empty})
            TestEnv.Drive(Sub()
                              Using f As New frmEtiketler
                                  f.FormShow()
                              End Using
                          End Sub,
                          TestEnv.OnForm(Of frmEtiketler)(Sub(f) Bas(f.cmdYeni)),
                          TestEnv.OnForm(Of frmEtiketPrint)(Sub(f) Bas(f.cmdKaydet)),
                          TestEnv.OnForm(Of frmEtiketPrint)(Sub(f)
                                                                f.txtBarkod.Text = BARKOD
                                                                Bas(f.cmdBul)
                                                                f.NumericUpDown1.Value = 3
                                                                f.txtAciklama1.Text = "RAF 4"
                                                                ' The print comes before the save, so the server row
                                                                ' is written from the same field values as the local
                                                                ' one.
                                                                fYazdir(f)
                                                                Bas(f.cmdKaydet)
                                                            End Sub),
                          TestEnv.OnForm(Of frmEtiketPrint)(Sub(f) Bas(f.cmdKapat), Function(f) f.txtStokKodu.Text = ""),
                          TestEnv.OnForm(Of frmEtiketler)(Sub(f) Bas(f.cmdKapat)))
            Assert.Equal({"Lütfen stok seçiniz!"}, TestEnv.Messages)
            Dim sAyrac As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' The local row carries the list 1 price 12.5, 3 copies and bTransfer 0.
            Assert.Equal("S001|VIDA|12.5|" & BARKOD & "|RAF 4|3|0", Satirlar("SELECT sKod,sIsim,mFiyat1,sBarkod,sAciklama1,nPrintCount,bTransfer FROM tbEtiketPrint").Replace(sAyrac, "."))
            Dim r As DataRow = erp.Query("SELECT sKod,mFiyat,sBarkod,nPrintCount,sAciklama1,bYazdirildi FROM tbEtiketPrint").Rows.Cast(Of DataRow).Single()
            ' The server values are compared as invariant-culture strings, so 12.5 reads the same
            ' in any culture.
            Assert.Equal({"S001", "12.5", BARKOD, "3", "RAF 4", "0"}, r.ItemArray.Select(Function(x) Convert.ToString(x, Globalization.CultureInfo.InvariantCulture)))
        End Using
    End Sub

    ' A collection receipt from frmTahsilatMakbuzlari for C001: cash 100 (once refused while no cash box is
    ' set), a cheque of 250 and a note of 300 with due dates and a card payment of 50; the checks before a customer
    ' and a line are chosen. Saved as CARI_HESAP_HAREKETLERI type 1 with ODEME_EMIRLERI, the balance down by 700;
    ' read back by Düzelt; the same number again and a number that is not numeric are refused.
    <Fact>
    Public Sub TahsilatMakbuzu()
        Hazirla()
        Dim c As New clsCARI_HESAPLAR(True) With {.cari_kod = "C001", .cari_unvan1 = "ALICI AS"}
        c.Insert_Local()
        ' The balance row starts mIslemBakiye at 0, and the receipt must take it to -700.
        Using cmd As New SqlCeCommand With {.CommandText = "INSERT INTO CARI_HESAPLAR_BAKIYE (cari_kod,E,F,mIslemBakiye) VALUES('C001',1000,0,0)", .Connection = dbConnCE}
            cmd.ExecuteNonQuery()
        End Using
        ' The box types are 0 for cash K01, 1 for cheque CK01 and 3 for note SN01.
        For Each k As Object() In {New Object() {"K01", 0}, New Object() {"CK01", 1}, New Object() {"SN01", 3}}
            Dim x As New clsKASALAR(True) With {.kas_kod = k(0), .kas_isim = "KASA " & k(0), .kas_tip = k(1)}
            x.Insert_Local()
        Next
        Dim b As New clsBANKALAR(True) With {.ban_kod = "B01", .ban_ismi = "BANKA"}
        b.Insert_Local()
        ' No cash box is set at first, so the first cash line is refused; the step below sets K01
        ' while the receipt is open.
        glb_Nakit_kas_kod = "" : glb_Cek_kas_kod = "CK01" : glb_Senet_kas_kod = "SN01" : glb_KrediKarti_kas_kod = "B01"
        ' These portfolio numbers come back as cha_trefno and sck_refno on the cheque, note and
        ' card lines.
        SaveSetting("glb_CekPortfoyNo", "MC-000001") : SaveSetting("glb_SenetPortfoyNo", "MS-000001") : SaveSetting("glb_KrediKartiPortfoyNo", "KK-000001")
        glb_TahsilatMakbuzuSeri = "T"
        Dim fSatir As Func(Of Integer, String, Integer, TestEnv.DriveStep()) = Function(nCins, sMeblag, nGun) {
            TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f)
                                                      ' The index picks the payment kind: 0 cash, 1
                                                      ' cheque, 2 note and 3 card, stored as cha_cinsi 0,
                                                      ' 1, 2 and 19.
                                                      f.cboCinsi.SelectedIndex = nCins
                                                      Bas(f.cmdEkle)
                                                  End Sub),
            TestEnv.OnForm(Of frmTahsilatMakbuzuItem)(Sub(f)
                                                          f.txtMeblag.Text = sMeblag
                                                          ' The date is today plus nGun; 30 and 60 give the
                                                          ' cheque and note due dates checked later.
                                                          f.dtpTarih.Value = Today.AddDays(nGun)
                                                          ' Only a cheque gets a number and a bank name.
                                                          If nCins = 1 Then f.txtCekNo.Text = "C-77" : f.txtBankaAdi.Text = "ZIRAAT"
                                                          Bas(f.cmdTamam)
                                                      End Sub)}
        Dim fCari As TestEnv.DriveStep() = {TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdCariSelect)),
                                            TestEnv.OnForm(Of frmCariHesapSelect)(Sub(f)
                                                                                      f.txtCariKod.Text = "C001"
                                                                                      Bas(f.cmdBul)
                                                                                      Bas(f.cmdSec)
                                                                                  End Sub)}
        Dim sOkunan As String = ""
        Dim s As New List(Of TestEnv.DriveStep) From {TestEnv.OnForm(Of frmTahsilatMakbuzlari)(Sub(f) Bas(f.cmdYeni)),
                                                      TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdEkle)), TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdKaydet))}
        s.AddRange(fCari)
        ' Without a cash box, this Ekle is refused.
        s.Add(TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdEkle)))
        s.Add(TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) glb_Nakit_kas_kod = "K01"))
        ' "yüz" is refused as non-numeric, and the same item form then takes 100.
        s.AddRange(fSatir(0, "yüz", 0))
        s.Add(TestEnv.OnForm(Of frmTahsilatMakbuzuItem)(Sub(f)
                                                            f.txtMeblag.Text = "100"
                                                            Bas(f.cmdTamam)
                                                        End Sub))
        ' The four lines total 100 + 250 + 300 + 50 = 700.
        s.AddRange(fSatir(1, "250", 30)) : s.AddRange(fSatir(2, "300", 60)) : s.AddRange(fSatir(3, "50", 0))
        s.AddRange({TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdKaydet)), TestEnv.OnMessage("Tahsilat fişini yazdırmak ister misiniz?", "No"),
                    TestEnv.OnForm(Of frmTahsilatMakbuzlari)(Sub(f)
                                                                 Sec(f.lwList, "T", 2)
                                                                 Bas(f.cmdDuzelt)
                                                             End Sub),
                    TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f)
                                                              sOkunan = f.txtEvrakSeri.Text & f.txtEvrakSira.Text & " " & f.lblCariKod.Text & " " & f.lwList.Items.Count & " " & f.lblToplamTutar.Text
                                                              Bas(f.cmdVazgec)
                                                          End Sub),
                    TestEnv.OnForm(Of frmTahsilatMakbuzlari)(Sub(f) Bas(f.cmdYeni))})
        s.AddRange(fCari)
        s.AddRange(fSatir(0, "10", 0))
        s.AddRange({TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f)
                                                              ' The reused number 1 is refused as a duplicate, and
                                                              ' "bir" is refused as non-numeric, so no second
                                                              ' receipt is written.
                                                              f.txtEvrakSira.Text = "1"
                                                              Bas(f.cmdKaydet)
                                                          End Sub),
                    TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f)
                                                              f.txtEvrakSira.Text = "bir"
                                                              Bas(f.cmdKaydet)
                                                          End Sub),
                    TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdVazgec)), TestEnv.OnForm(Of frmTahsilatMakbuzlari)(Sub(f) Bas(f.cmdKapat))})
        TestEnv.Drive(Sub()
                          Using f As New frmTahsilatMakbuzlari
                              f.FormShow()
                          End Using
                      End Sub, s.ToArray())
        Assert.Equal({"Lütfen bir cari hesap seçiniz!", "Hiç satır girilmemiş!", "Nakit kasası tanımlı değil. Tahsilat yapamazsınız. Yerel ayarlar bölümünden tanımlayabilirsiniz.",
                      "Meblağ sayısal bir ifade olmak zorundadır!", "Tahsilat fişini yazdırmak ister misiniz?",
                      "Aynı evrak seri numarasından başka kayıt var. Lütfen başka evrak seri veya sıra numarası kullanınız.", "Evrak sira sayısal bir ifade olmak zorundadır!"}, TestEnv.Messages)
        Dim sVade As Func(Of Integer, String) = Function(n) Today.AddDays(n).ToString("yyyyMMdd")
        ' All four lines share T/1 with line numbers 0 to 3; the cash line has no reference
        ' number.
        Assert.Equal("1|1|0|C001|T|1|0|100|4|K01|;1|1|1|C001|T|1|1|250|4|CK01|MC-000001;1|1|2|C001|T|1|2|300|4|SN01|MS-000001;1|1|19|C001|T|1|3|50|2|B01|KK-000001",
                     Satirlar("SELECT cha_evrak_tip,cha_tip,cha_cinsi,cha_kod,cha_evrakno_seri,cha_evrakno_sira,cha_satir_no,cha_meblag,cha_kasa_hizmet,cha_kasa_hizkod,cha_trefno FROM CARI_HESAP_HAREKETLERI ORDER BY cha_satir_no"))
        ' Cheque, note and card rows are tip 0, 1 and 6; only the cheque has a number and bank,
        ' and only the card has sonpoz 2.
        Assert.Equal("0|MC-000001|C-77|ZIRAAT|250|CK01|0;1|MS-000001|||300|SN01|0;6|KK-000001|||50|B01|2",
                     Satirlar("SELECT sck_tip,sck_refno,sck_no,sck_banka_adres1,sck_tutar,sck_nerede_cari_kodu,sck_sonpoz FROM ODEME_EMIRLERI ORDER BY sck_ilk_evrak_satir_no"))
        ' The due dates are stored as yyyyMMdd text of today plus 30 and plus 60.
        Assert.Equal(sVade(30) & ";" & sVade(60), Satirlar("SELECT cha_vade FROM CARI_HESAP_HAREKETLERI WHERE cha_cinsi IN (1,2) ORDER BY cha_satir_no"))
        ' The balance falls by the full 700.
        Assert.Equal("-700", Satirlar("SELECT mIslemBakiye FROM CARI_HESAPLAR_BAKIYE WHERE cari_kod = 'C001'"))
        ' The note is also kept in tbSENETLER with its remaining amount equal to its 300.
        Assert.Equal("MS-000001|300|300", Satirlar("SELECT sck_refno,sck_tutar,sck_kalan FROM tbSENETLER"))
        ' The read-back is "T1", C001, four lines and the total 700 in the culture's format.
        Assert.Equal("T1 C001 4 " & Format(700, "#,##0.00"), sOkunan)
        ' Only the first receipt took a number, so the current number is 2.
        Assert.Equal(2, glb_TahsilatMakbuzuSira)
        ' The cheque as saved from a box at rate 2 (250 / 2 = 125): Düzelt and Kaydet again keep 125.
        TestEnv.Local("UPDATE CARI_HESAP_HAREKETLERI SET cha_karsid_kur = 2 WHERE cha_cinsi = 1")
        TestEnv.Local("UPDATE ODEME_EMIRLERI SET sck_tutar = 125, sck_doviz_kur = 2 WHERE sck_tip = 0")
        TestEnv.Drive(Sub()
                          Using f As New frmTahsilatMakbuzlari
                              f.FormShow()
                          End Using
                      End Sub, TestEnv.OnForm(Of frmTahsilatMakbuzlari)(Sub(f)
                                                                             Sec(f.lwList, "T", 2)
                                                                             Bas(f.cmdDuzelt)
                                                                         End Sub),
                      TestEnv.OnForm(Of frmTahsilatMakbuzu)(Sub(f) Bas(f.cmdKaydet)), TestEnv.OnMessage("Tahsilat fişini yazdırmak ister misiniz?", "No"),
                      TestEnv.OnForm(Of frmTahsilatMakbuzlari)(Sub(f) Bas(f.cmdKapat)))
        ' The resave must keep the cheque at 125 in the box's terms while the line stays at 250.
        Assert.Equal("125|250", Satirlar("SELECT sck_tutar,cha_meblag FROM ODEME_EMIRLERI, CARI_HESAP_HAREKETLERI WHERE sck_tip = 0 AND cha_cinsi = 1"))
    End Sub

End Class
