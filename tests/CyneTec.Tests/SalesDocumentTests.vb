' Jobs 27-32 (invoices, waybills, bulk return waybill, orders) through frmFisTipSelect, frmFis and frmFisItem,
' and issue 7's quantity typed on frmInputPanel. Master data goes into the local db by the table classes.
Imports System.Linq
Imports System.Data.SqlServerCe

Public Class SalesDocumentTests

    Private Const BARKOD1 As String = "8690000000011", BARKOD2 As String = "8690000000028"

    ' A fresh program behind the licence, with what a download leaves: two warehouses, a customer (TL), two
    ' suppliers, two stock cards (wholesale tax 4 = %18) with barcodes, a USD price for S001 and a TL price for
    ' S002 on list 1, a USD rate of 30, a cash box, balances; and the balance updates switched on.
    Private Shared Sub Hazirla()
        TestEnv.FreshProgram()
        TestEnv.DriveTimeoutSeconds = 20
        TestEnv.BehindLicence()
        TestEnv.Drive(AddressOf AnaVeri)
        Assert.Empty(TestEnv.Messages)
    End Sub

    Shared Sub T(s As String)
        IO.File.AppendAllText("/tmp/h27.log", Now.ToString("HH:mm:ss ") & s & vbLf)
    End Sub
    Private Shared Sub AnaVeri()
        ' The tables the download (frmGuncelle) creates through its table objects.
        CreateSystemTables()
        Dim oTablolar As Object() = {New clsCARI_HESAPLAR(, False), New clsCARI_HESAP_ADRESLERI(False, False), New clsCARI_HESAP_YETKILILERI(False, False),
            New clsCARI_HESAP_BOLGELERI(False, False), New clsCARI_HESAP_GRUPLARI(False, False), New clsDEPOLAR(False, False), New clsETIKETBAS(False, False),
            New clsCARI_PERSONEL_TANIMLARI(False, False), New clsSIPARISLER(False, False), New clsURUN_RECETELERI(, False), New clsSTOKLAR(False, False),
            New clsSTOK_KATEGORILERI(False, False), New clsSTOK_ANA_GRUPLARI(False, False), New clsSTOK_ALT_GRUPLARI(False, False),
            New clsSTOK_BEDEN_TANIMLARI(False, False), New clsSTOK_RENK_TANIMLARI(False, False), New clsBARKOD_TANIMLARI(False, False), New clsPROJELER(False, False),
            New clsSORUMLULUK_MERKEZLERI(False, False), New clsKASALAR(False, False), New clsBANKALAR(False, False), New clsPARTILOT(False, False),
            New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(False, False), New clsSATIS_SARTLARI(False, False), New clsKONSINYE_HAREKETLERI(False, False),
            New clsZIYARET_HAREKETLERI, New clsSTOK_SATIS_FIYAT_LISTELERI, New clsPROMOSYON_TANIMLARI, New clsSTOK_CARI_ISKONTO_TANIMLARI, New clsHIZMET_HESAPLARI,
            New clsTESLIM_TURLERI, New clsDOVIZ_KURLARI, New clsODEME_PLANLARI, New clsMASRAF_HESAPLARI, New clsVERI_TABANLARI, New clsISEMIRLERI,
            New clsCARI_HESAP_HAREKETLERI(, , "CARI_HESAP_HAREKETLERI"), New clsSTOK_HAREKETLERI(, , "STOK_HAREKETLERI"), New clsBEDEN_HAREKETLERI(, , "BEDEN_HAREKETLERI"),
            New clsSAYIM_SONUCLARI, New clsDEPOLAR_ARASI_SIPARISLER, New clsEVRAK_ACIKLAMALARI, New clsPROFORMA_SIPARISLER, New clsODEME_EMIRLERI,
            New clsIHRACAT_DOSYALARI, New clsEtiketPrint}
        For i As Integer = 1 To 2
            Dim d As New clsDEPOLAR(False) With {.dep_no = i, .dep_adi = "DEPO" & i}
            d.Insert_Local()
        Next
        For Each s As String() In {New String() {"C001", "ALICI AS"}, New String() {"T001", "TEDARIKCI 1"}, New String() {"T002", "TEDARIKCI 2"}}
            Dim c As New clsCARI_HESAPLAR(False) With {.cari_kod = s(0), .cari_unvan1 = s(1), .cari_satis_fk = 1}
            c.Insert_Local()
        Next
        For Each s As String() In {New String() {"S001", "URUN 1", "T001", BARKOD1, "10", "1"}, New String() {"S002", "URUN 2", "T002", BARKOD2, "50", "0"}}
            Dim st As New clsSTOKLAR(False) With {.sto_kod = s(0), .sto_isim = s(1), .sto_sat_cari_kod = s(2), .sto_birim1_ad = "ADET",
                                                  .sto_birim1_katsayi = 1, .sto_toptan_vergi = 4, .sto_perakende_vergi = 4}
            st.Insert_Local()
            Dim b As New clsBARKOD_TANIMLARI(False) With {.bar_kodu = s(3), .bar_stokkodu = s(0), .bar_birimpntr = 1}
            b.Insert_Local()
            Dim f As New clsSTOK_SATIS_FIYAT_LISTELERI(False) With {.sfiyat_stokkod = s(0), .sfiyat_listesirano = 1, .sfiyat_fiyati = CDbl(s(4)), .sfiyat_doviz = CByte(s(5))}
            f.Insert_Local()
        Next
        T("stok")
        Dim k As New clsKASALAR(False) With {.kas_kod = "K01", .kas_isim = "NAKIT", .kas_tip = 0}
        k.Insert_Local()
        T("kasa")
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
        glb_dep_RECno = 1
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
        glb_VergiList.Clear()
    End Sub

    Private Shared Function Yerel(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Using cmd As New SqlCeCommand With {.CommandText = sql, .Connection = dbConnCE}
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Yerel = New DataTable
            If sql.StartsWith("SELECT") Then Yerel.Load(cmd.ExecuteReader()) Else cmd.ExecuteNonQuery()
        End Using
    End Function

    ' The rows of a local query as "a|b|c" lines.
    Private Shared Function Satirlar(ByVal sql As String, ByVal ParamArray values() As Object) As String
        Return String.Join(vbLf, Yerel(sql, values).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(x) Convert.ToString(x, Globalization.CultureInfo.InvariantCulture)))))
    End Function

    ' The type chooser (family by name: NewFatura, NewIrsaliye, NewSiparis, SelectShortcut) picks eTip by its tree node.
    Private Shared Function TipSec(ByVal sAile As String, ByVal eTip As typEvrakTuru) As typEvrakTuru
        TestEnv.Drive(Sub()
                          Dim f As New frmFisTipSelect
                          CallByName(f, sAile, CallType.Method)
                          Assert.Equal(MsgBoxResult.Ok, f.Result)
                          TipSec = f.EvrakTuru
                          f.Dispose()
                      End Sub,
                      TestEnv.OnForm(Of frmFisTipSelect)(Sub(f)
                                                             f.twList.SelectedNode = f.twList.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).First(Function(n) CInt(n.Tag) = eTip)
                                                             f.btnNext.PerformClick()
                                                         End Sub))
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

    Private Shared Function Kaydet() As TestEnv.DriveStep
        Return TestEnv.OnForm(Of frmFis)(Sub(f) f.cmdKaydet.PerformClick())
    End Function

    ' Job 27: an open wholesale invoice for C001 (2 x S001 at 10 USD = 300 TL each, 18% tax), saved and read back.
    <Fact>
    Public Sub AcikSatisFaturasi()
        T("start") : Hazirla()
        T("hazir")
        Dim eTip As typEvrakTuru = TipSec("NewFatura", typEvrakTuru.Fatura_AcikToptanSatis)
        T("tip")
        Dim fFis As frmFis = Nothing
        TestEnv.Drive(Sub()
                          fFis = New frmFis
                          T("fis")
                          fFis.FormNew(eTip)
                      End Sub, Cari("C001"), Okut(BARKOD1), Miktar("2"), Kaydet(),
                      TestEnv.OnMessage("Kaydetmek istediğinizden emin misiniz?", "Yes"),
                      TestEnv.OnMessage("Fişi yazdırmak ister misiniz?", "No"))
        Assert.Equal(MsgBoxResult.Ok, fFis.Result)
        Assert.Equal("C001|A|1|63|0|600|108|708", Satirlar("SELECT cha_kod,cha_evrakno_seri,cha_evrakno_sira,cha_evrak_tip,cha_tpoz,cha_aratoplam,cha_vergi4,cha_meblag FROM CARI_HESAP_HAREKETLERI"))
    End Sub

End Class
