' Saves the document being edited on the form when its save button is clicked. The handler
' confirms with the user and runs SyntaxCheck. It then checks depots, the export file, open orders
' and the credit limit, and queues deletes for removed lines as it goes. It converts each line's
' quantity into the stock's base unit and writes the document-wide discount and expense settings
' onto every line. Once all checks pass, the deletes run and a save routine chosen by the document
' type writes the document; new documents then advance and persist their serial counters. A
' cancel, failed check or runtime error ends at one cleanup label.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the save button. Every exit other than success goes through HATA_, so the state set
    ''' here (bWorking, the wait panel, converted quantities) is reset there.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click

        ' Any runtime error, including a failed CLng or CType on text below, jumps to ERR_. ERR_
        ' reports it and then falls into the same cleanup as a cancel.
        On Error GoTo ERR_
        ' True only when the user chose the side account for a new document. At the end it decides
        ' whether the side-account counter or the per-type counter is advanced.
        Dim bAskedYanHesap As Boolean
        bAskedYanHesap = False

        ' Set for the whole save and cleared on both the success path and HATA_.
        bWorking = True
        'Kaydet
        If MsgBox("Kaydetmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Kaydet?") <> MsgBoxResult.Yes Then GoTo HATA_
        ' A No answer above or a failed SyntaxCheck exits before anything changes. At that point
        ' cmdDeleteQuery and orjMiktar are still Nothing, which is why HATA_ tests them before
        ' use.
        If SyntaxCheck() = False Then GoTo HATA_
        ' The wait panel is stretched over the whole form and brought to the front, so the form
        ' can't be used during the save. DoEvents lets it paint before the long work starts.
        With panelWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        lblWait2.Text = ""
        Application.DoEvents()

        ' Offered only for new documents when the side-account option is 1. A Yes puts the
        ' side-account serial and sequence into the boxes, and those are the values saved and
        ' advanced later.
        If glb_YanHesapKullanilsin = 1 And _FormType = FormType._New Then
            If MsgBox("Yan Hesap Kullanılacak mı?", MsgBoxStyle.YesNo, "Yan Hesap?") = MsgBoxResult.Yes Then
                bAskedYanHesap = True
                txtEvrakSeri.Text = glb_YanEvrakSeri
                txtEvrakSira.Text = glb_YanEvrakSira
            End If
        End If

        ' Placeholders that the loops below overwrite with items from the line and stock
        ' collections.
        Dim cStok As New clsSTOK_HAREKETLERI(True)
        Dim cSto As New clsSTOKLAR(True)
        ' Indexes 1 to 6 hold the six discount columns and 7 to 10 the four expense columns; index
        ' 0 is not used. Each becomes 1 when any line uses that column, and the result is written
        ' to every line.
        Dim IskMas_Yazildi(10) As Integer
        Dim cmdDeleteQuery As New SqlCeCommand
        ' The deletes for removed lines are gathered here and run only after the checks below.
        Dim sSilinecekler As New List(Of String)

        ' When the document comes from orders being shipped and some of them are still open, the
        ' user can cancel here; OK carries on.
        If SipSevk_SIPARISLER.Count > 0 Then
            If KapanmamisSiparisVarMi = True Then
                Select Case MsgBox("Kapanmamis siparisler var. Devam edilsin mi?", MsgBoxStyle.OKCancel)
                    Case MsgBoxResult.Cancel
                        GoTo HATA_
                End Select
            End If
        End If

        '1 proformadan çeksin, 0 cari son fiyatı çeksin
        SaveSetting("glb_ProformaFiyatCek", CStr(glb_ProformaFiyatCek))

        ' Each branch below validates the depots or export file for its document type. It also
        ' queues deletes of the removed record numbers into the table where that type stores its
        ' lines. CLng makes the queued text hold only an integer and throws on anything else.
        cmdDeleteQuery.Connection = dbConnCE
        Select Case GetAnaEvrakTuru(EvrakTuru)
            Case typAnaEvrakTuru.AmbarFisi
                ' The same source and target depot is allowed only for product entry, stock
                ' transfer and consumption exit slips. Example: a stock transfer slip with both
                ' depots 5 passes, while a shipment slip with both 5 is stopped.
                If cDEPOLAR_Giris.dep_no = cDEPOLAR_Cikis.dep_no And EvrakTuru <> typEvrakTuru.IsEmirleri_UrunGirisFisi And EvrakTuru <> typEvrakTuru.AmbarFisi_StokVirmanFisi And EvrakTuru <> typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi Then
                    MsgBox("Kaynak ve hedef depoları farklı olmak zorunda!", MsgBoxStyle.Exclamation)
                    GoTo HATA_
                ElseIf (cDEPOLAR_Giris.dep_no = 0 Or cDEPOLAR_Cikis.dep_no = 0) And EvrakTuru <> typEvrakTuru.IsEmirleri_UrunGirisFisi And EvrakTuru <> typEvrakTuru.AmbarFisi_StokVirmanFisi Then
                    MsgBox("Kaynak ve/veya hedef depo seçilmemiş!", MsgBoxStyle.Exclamation)
                    GoTo HATA_
                End If
                For i As Long = 0 To WillBeDeleted_StokHar.Count - 1
                    cmdDeleteQuery.CommandText = "DELETE FROM STOK_HAREKETLERI WHERE sth_RECno = " & CLng(WillBeDeleted_StokHar(i))
                    sSilinecekler.Add(cmdDeleteQuery.CommandText)
                Next i

            Case typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi
                ' Inter-depot order slips get no exemptions: the two depots must differ and both
                ' must be chosen.
                If cDEPOLAR_Giris.dep_no = cDEPOLAR_Cikis.dep_no Then
                    MsgBox("Kaynak ve hedef depoları farklı olmak zorunda!", MsgBoxStyle.Information)
                    GoTo HATA_
                ElseIf cDEPOLAR_Giris.dep_no = 0 Or cDEPOLAR_Cikis.dep_no = 0 Then
                    MsgBox("Kaynak ve/veya hedef depo seçilmemiş!", MsgBoxStyle.Information)
                    GoTo HATA_
                End If
                For i As Long = 0 To WillBeDeleted_StokHar.Count - 1
                    cmdDeleteQuery.CommandText = "DELETE FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_RECno = " & CLng(WillBeDeleted_StokHar(i))
                    sSilinecekler.Add(cmdDeleteQuery.CommandText)
                Next i

            Case typAnaEvrakTuru.Siparis
                ' Only these three order kinds and the proforma kind queue deletes; any other
                ' order kind queues none.
                If EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi Then
                    For i As Long = 0 To WillBeDeleted_StokHar.Count - 1
                        cmdDeleteQuery.CommandText = "DELETE FROM SIPARISLER WHERE sip_RECno = " & CLng(WillBeDeleted_StokHar(i))
                        sSilinecekler.Add(cmdDeleteQuery.CommandText)
                    Next i
                ElseIf EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi Then
                    For i As Long = 0 To WillBeDeleted_StokHar.Count - 1
                        ' Proforma lines are kept in PROFORMA_SIPARISLER, so their removed lines
                        ' are deleted there.
                        cmdDeleteQuery.CommandText = "DELETE FROM PROFORMA_SIPARISLER WHERE pro_RECno = " & CLng(WillBeDeleted_StokHar(i))
                        sSilinecekler.Add(cmdDeleteQuery.CommandText)
                    Next i
                End If
            ' Every other main type lands here, including invoices, waybills and counts.
            Case Else
                ' An open export invoice must have an export file chosen.
                If EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                    If cIHRACAT_DOSYALARI.ihr_RECno = 0 Then
                        MsgBox("Lütfen ihracat koru seçiniz!", MsgBoxStyle.Exclamation)
                        GoTo HATA_
                    End If
                End If
                ' Consignment waybills queue deletes in the consignment table here. Through the
                ' loop below, which runs for every type in this branch, the same record numbers
                ' are also queued in STOK_HAREKETLERI.
                If EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeIadeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeIadeCikis Then
                    For i As Long = 0 To WillBeDeleted_StokHar.Count - 1
                        cmdDeleteQuery.CommandText = "DELETE FROM KONSINYE_HAREKETLERI WHERE kon_RECno = " & CLng(WillBeDeleted_StokHar(i))
                        sSilinecekler.Add(cmdDeleteQuery.CommandText)
                    Next i
                End If
                If GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Or GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Irsaliye Then
                    ' Invoices and waybills stop only when both depots are zero; one chosen depot
                    ' is enough.
                    If cDEPOLAR_Giris.dep_no = 0 And cDEPOLAR_Cikis.dep_no = 0 Then
                        MsgBox("Lütfen depo seçiniz!", MsgBoxStyle.Exclamation)
                        GoTo HATA_
                    End If
                End If
                For i As Long = 0 To WillBeDeleted_StokHar.Count - 1
                    cmdDeleteQuery.CommandText = "DELETE FROM STOK_HAREKETLERI WHERE sth_RECno = " & CLng(WillBeDeleted_StokHar(i))
                    sSilinecekler.Add(cmdDeleteQuery.CommandText)
                Next i
        End Select

        ' Removed size lines are queued for every document type, but the delete matches only rows
        ' not yet transferred (bTransfer=0).
        For i As Long = 0 To WillBeDeleted_BedenHar.Count - 1
            cmdDeleteQuery.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE bTransfer=0 AND BdnHar_RECno = " & CLng(WillBeDeleted_BedenHar(i))
            sSilinecekler.Add(cmdDeleteQuery.CommandText)
        Next i

        ' A column is marked used when any line has a positive value in it and the matching
        ' bEditIndirimSatir or bEditMasrafSatir flag is not True. Example: one line with
        ' sth_iskonto2 = 5 and bEditIndirimSatir(2) False sets index 2 to 1 for the whole
        ' document.
        For i As Long = 0 To clSTOK_HAREKETLERI.Count - 1
            cStok = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
            If cStok.sth_iskonto1 > 0 Then
                If bEditIndirimSatir(1) <> True Then IskMas_Yazildi(1) = 1
            End If
            If cStok.sth_iskonto2 > 0 Then
                If bEditIndirimSatir(2) <> True Then IskMas_Yazildi(2) = 1
            End If
            If cStok.sth_iskonto3 > 0 Then
                If bEditIndirimSatir(3) <> True Then IskMas_Yazildi(3) = 1
            End If
            If cStok.sth_iskonto4 > 0 Then
                If bEditIndirimSatir(4) <> True Then IskMas_Yazildi(4) = 1
            End If
            If cStok.sth_iskonto5 > 0 Then
                If bEditIndirimSatir(5) <> True Then IskMas_Yazildi(5) = 1
            End If
            If cStok.sth_iskonto6 > 0 Then
                If bEditIndirimSatir(6) <> True Then IskMas_Yazildi(6) = 1
            End If
            If cStok.sth_masraf1 > 0 Then
                If bEditMasrafSatir(1) <> True Then IskMas_Yazildi(7) = 1
            End If
            If cStok.sth_masraf2 > 0 Then
                If bEditMasrafSatir(2) <> True Then IskMas_Yazildi(8) = 1
            End If
            If cStok.sth_masraf3 > 0 Then
                If bEditMasrafSatir(3) <> True Then IskMas_Yazildi(9) = 1
            End If
            If cStok.sth_masraf4 > 0 Then
                If bEditMasrafSatir(4) <> True Then IskMas_Yazildi(10) = 1
            End If
        Next i

        ' Set in every branch of the Select below, so no value carries over from the previous
        ' line.
        Dim birimKatsayi As Double
        ' The quantities as typed, put back when the save stops, so that saving again converts
        ' them only once.
        Dim orjMiktar(clSTOK_HAREKETLERI.Count - 1) As Object

        ' Line i is read together with stock i, so clSTOKLAR must keep the same order and length
        ' as clSTOK_HAREKETLERI.
        For i As Long = 0 To clSTOK_HAREKETLERI.Count - 1
            cStok = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
            cSto = CType(clSTOKLAR.Item(i), clsSTOKLAR)
            With cStok
                ' Lines from shipped orders keep their quantity as it is and get no saved
                ' original, so HATA_ leaves them alone.
                If SipSevk_SIPARISLER.Count > 0 Then

                Else
                    ' The line's unit pointer picks the stock's coefficient for units 1 to 4; any
                    ' other value falls back to unit 1.
                    Select Case .sth_birim_pntr
                        Case 1
                            birimKatsayi = cSto.sto_birim1_katsayi
                        Case 2
                            birimKatsayi = cSto.sto_birim2_katsayi
                        Case 3
                            birimKatsayi = cSto.sto_birim3_katsayi
                        Case 4
                            birimKatsayi = cSto.sto_birim4_katsayi
                        Case Else
                            birimKatsayi = cSto.sto_birim1_katsayi
                    End Select
                    ' Saved before conversion so that HATA_ can put the typed value back.
                    orjMiktar(i) = .sth_miktar

                    ' A positive coefficient divides, and a negative one multiplies by its
                    ' absolute value; zero leaves the quantity unchanged. Example: quantity 12
                    ' with coefficient 12 becomes 1, and with coefficient -12 becomes 144.
                    If birimKatsayi > 0 Then
                        .sth_miktar = .sth_miktar / birimKatsayi
                    ElseIf birimKatsayi < 0 Then
                        .sth_miktar = .sth_miktar * -1 * (birimKatsayi)
                    End If
                End If
            End With

            With cStok
                ' Discount and expense types come from the form-wide arrays, so every line gets
                ' the same ten values, followed by the used-column marks computed above.
                .sth_isk_mas1 = nIskontoTipi(1)
                .sth_isk_mas2 = nIskontoTipi(2)
                .sth_isk_mas3 = nIskontoTipi(3)
                .sth_isk_mas4 = nIskontoTipi(4)
                .sth_isk_mas5 = nIskontoTipi(5)
                .sth_isk_mas6 = nIskontoTipi(6)

                .sth_isk_mas7 = nMasrafTipi(1)
                .sth_isk_mas8 = nMasrafTipi(2)
                .sth_isk_mas9 = nMasrafTipi(3)
                .sth_isk_mas10 = nMasrafTipi(4)

                .sth_sat_iskmas1 = IskMas_Yazildi(1)
                .sth_sat_iskmas2 = IskMas_Yazildi(2)
                .sth_sat_iskmas3 = IskMas_Yazildi(3)
                .sth_sat_iskmas4 = IskMas_Yazildi(4)
                .sth_sat_iskmas5 = IskMas_Yazildi(5)
                .sth_sat_iskmas6 = IskMas_Yazildi(6)
                .sth_sat_iskmas7 = IskMas_Yazildi(7)
                .sth_sat_iskmas8 = IskMas_Yazildi(8)
                .sth_sat_iskmas9 = IskMas_Yazildi(9)
                .sth_sat_iskmas10 = IskMas_Yazildi(10)

                ' The changed line is stored back at its index in the collection that the save
                ' routines read.
                clSTOK_HAREKETLERI.Item(i) = cStok
            End With
        Next i

        'Kredi Limiti Kontrolu
        If GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Or GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Irsaliye _
                        Or GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Siparis Then

            ' Runs only when the option is 1. The deletes have not run yet, so stopping here
            ' leaves the database unchanged. The grand total label must parse as a number, or ERR_
            ' is taken.
            If glb_bKrediLimitiAsilmasin = 1 Then
                Dim kredi_limiti, cari_bakiyesi, eklenen_bakiye, son_bakiye As Double
                kredi_limiti = frmCariHesapSelect.CariKrediLimiti(cCARI_HESAPLAR.cari_kod)
                cari_bakiyesi = frmCariHesapSelect.CariBakiye(cCARI_HESAPLAR.cari_kod)
                eklenen_bakiye = CType(lblGenelToplam.Text, Double)
                ' The check fails only when the new balance is strictly above the limit. Example:
                ' limit 1000, balance 800 and total 250 give 1050, which stops the save; a total
                ' of 200 gives exactly 1000, which passes.
                son_bakiye = cari_bakiyesi + eklenen_bakiye
                If kredi_limiti < son_bakiye Then
                    MsgBox("Önceki bakiye: " & cari_bakiyesi & " Eklenen bakiye: " & eklenen_bakiye & " Son bakiye: " & son_bakiye & " Kredi Limiti: " & kredi_limiti & " Carinin son bakiyesi kredi limitinden fazla olamaz!", MsgBoxStyle.Information)
                    GoTo HATA_
                End If
            End If
        End If

        ' The removed lines are deleted only now that every check above has passed. The delete
        ' command is not used after this point.
        For Each sSil As String In sSilinecekler
            cmdDeleteQuery.CommandText = sSil
            ' The queued deletes run one at a time on dbConnCE. If a save routine below later
            ' returns False, HATA_ does not undo them.
            cmdDeleteQuery.ExecuteNonQuery()
        Next
        cmdDeleteQuery.Dispose()

        ' The save routine is chosen by main type and, where needed, by subtype. A False result
        ' goes to HATA_ without a further message here.
        Select Case GetAnaEvrakTuru(EvrakTuru)
            Case typAnaEvrakTuru.Fatura
                If Kaydet_StokFatura() = False Then GoTo HATA_
            Case typAnaEvrakTuru.AmbarFisi
                ' Only these five slip kinds are written by Kaydet_AmbarFisi; an inter-depot order
                ' slip under this main type writes nothing here.
                If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi Or EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Or EvrakTuru = typEvrakTuru.AmbarFisi_StokVirmanFisi Or EvrakTuru = typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi Then
                    If Kaydet_AmbarFisi() = False Then GoTo HATA_
                ElseIf EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
                End If
            Case typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi
                If Kaydet_DepolarArasiSiparisFisi = False Then GoTo HATA_
            Case typAnaEvrakTuru.Irsaliye
                If EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeIadeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeIadeCikis Then
                    If Kaydet_KonsinyeIrsaliyesi() = False Then GoTo HATA_
                Else
                    If Kaydet_StokIrsaliye() = False Then GoTo HATA_
                End If
            Case typAnaEvrakTuru.Sayim
                ' Count documents reach this save with no validation case above, only the line
                ' deletes queued in the Else branch.
                If Kaydet_Sayim() = False Then GoTo HATA_
            Case typAnaEvrakTuru.Siparis
                ' Order kinds other than these four write nothing.
                If EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi Then
                    If Kaydet_StokSiparis() = False Then GoTo HATA_
                ElseIf EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi Then
                    If Kaydet_StokProforma() = False Then GoTo HATA_
                End If
        End Select

        ' Counters advance only for new documents. They also stay put when the order-serial option
        ' is 1 and the document comes from shipped orders.
        If _FormType = FormType._New Then
            If glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz = 1 And SipSevk_SIPARISLER.Count > 0 Then
                'Bu kosulda seri ve sira siparislerin seri ve siralarina ayri ayri kaydediliyor
            Else
                ' Without the side account, this document type's counter is set to the saved
                ' sequence plus one and persisted with the serial via SaveSetting. Example:
                ' sequence 41 on a wholesale sales invoice leaves glb_FatGuncelSira at 42. Types
                ' not listed advance nothing. CLng throws on non-numeric text, which sends an
                ' already saved document to ERR_.
                If bAskedYanHesap = False Then
                    Select Case EvrakTuru
                        Case typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikToptanSatis, typEvrakTuru.Fatura_KapaliPerakendeSatis, typEvrakTuru.Fatura_KapaliToptanSatis, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis, typEvrakTuru.Fatura_AcikIhracKayitliMalSatis, typEvrakTuru.Fatura_AcikToptanSatisIade, typEvrakTuru.Fatura_AcikPerakendeSatisIade, typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade, typEvrakTuru.Fatura_KapaliToptanSatisIade, typEvrakTuru.Fatura_KapaliPerakendeSatisIade, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis, typEvrakTuru.Fatura_KapaliHizmetSatis, typEvrakTuru.Fatura_AcikHizmetSatis, typEvrakTuru.Fatura_AcikIhracat
                            glb_FatGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_FatGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_FatGuncelSira", CStr(glb_FatGuncelSira))
                            SaveSetting("glb_FatGuncelSeriNo", glb_FatGuncelSeriNo)
                        ' Purchase return invoices keep a counter of their own, apart from sales
                        ' invoices.
                        Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis, typEvrakTuru.Fatura_AcikToptanIadeAlis, typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis, typEvrakTuru.Fatura_KapaliPerakendeIadeAlis, typEvrakTuru.Fatura_KapaliToptanIadeAlis, typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis
                            glb_FatAlisGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_FatAlisGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_FatAlisGuncelSira", CStr(glb_FatAlisGuncelSira))
                            SaveSetting("glb_FatAlisGuncelSeriNo", glb_FatAlisGuncelSeriNo)
                        Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
                            glb_AmbarFisiGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_AmbarFisiGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_AmbarFisiGuncelSira", CStr(glb_AmbarFisiGuncelSira))
                            SaveSetting("glb_AmbarFisiGuncelSeriNo", glb_AmbarFisiGuncelSeriNo)
                        Case typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi
                            glb_SarfCikisFisiGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_SarfCikisFisiGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_SarfCikisFisiGuncelSira", CStr(glb_SarfCikisFisiGuncelSira))
                            SaveSetting("glb_SarfCikisFisiGuncelSeriNo", glb_SarfCikisFisiGuncelSeriNo)
                        Case typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi
                            glb_AmbarFisiSipGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_AmbarFisiSipGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_AmbarFisiSipGuncelSira", CStr(glb_AmbarFisiSipGuncelSira))
                            SaveSetting("glb_AmbarFisiSipGuncelSeriNo", glb_AmbarFisiSipGuncelSeriNo)
                        Case typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi
                            glb_AmbarFisiSatGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_AmbarFisiSatGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_AmbarFisiSatGuncelSira", CStr(glb_AmbarFisiSatGuncelSira))
                            SaveSetting("glb_AmbarFisiSatGuncelSeriNo", glb_AmbarFisiSatGuncelSeriNo)
                        Case typEvrakTuru.AmbarFisi_StokVirmanFisi
                            glb_AmbarFisiStokVirmanGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_AmbarFisiStokVirmanGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_AmbarFisiStokVirmanGuncelSira", CStr(glb_AmbarFisiStokVirmanGuncelSira))
                            SaveSetting("glb_AmbarFisiStokVirmanGuncelSeriNo", glb_AmbarFisiStokVirmanGuncelSeriNo)
                        ' Outgoing waybills use this counter and incoming waybills the one below.
                        Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis, typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_PerakendeSatis, typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_ToptanSatis
                            glb_IrsaliyeGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_IrsaliyeGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_IrsaliyeGuncelSira", CStr(glb_IrsaliyeGuncelSira))
                            SaveSetting("glb_IrsaliyeGuncelSeriNo", glb_IrsaliyeGuncelSeriNo)
                        Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_ToptanAlis
                            glb_IrsaliyeGuncelSiraGiris = CLng(txtEvrakSira.Text) + 1
                            glb_IrsaliyeGuncelSeriNoGiris = txtEvrakSeri.Text
                            SaveSetting("glb_IrsaliyeGuncelSiraGiris", CStr(glb_IrsaliyeGuncelSiraGiris))
                            SaveSetting("glb_IrsaliyeGuncelSeriNoGiris", glb_IrsaliyeGuncelSeriNoGiris)
                        Case typEvrakTuru.Siparis_NormalAlinanSiparisFisi
                            glb_SiparisGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_SiparisGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_SiparisGuncelSira", CStr(glb_SiparisGuncelSira))
                            SaveSetting("glb_SiparisGuncelSeriNo", glb_SiparisGuncelSeriNo)
                        Case typEvrakTuru.Siparis_IhracatAlinanSiparisFisi
                            glb_SiparisIhracatGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_SiparisIhracatGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_SiparisIhracatGuncelSira", CStr(glb_SiparisIhracatGuncelSira))
                            SaveSetting("glb_SiparisIhracatGuncelSeriNo", glb_SiparisIhracatGuncelSeriNo)
                        Case typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi
                            glb_SiparisGuncelSiraGiris = CLng(txtEvrakSira.Text) + 1
                            glb_SiparisGuncelSeriNoGiris = txtEvrakSeri.Text
                            SaveSetting("glb_SiparisGuncelSiraGiris", CStr(glb_SiparisGuncelSiraGiris))
                            SaveSetting("glb_SiparisGuncelSeriNoGiris", glb_SiparisGuncelSeriNoGiris)
                        Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi
                            glb_ProformaGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_ProformaGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_ProformaGuncelSira", CStr(glb_ProformaGuncelSira))
                            SaveSetting("glb_ProformaGuncelSeriNo", glb_ProformaGuncelSeriNo)
                        Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                            glb_UrunGirisGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_UrunGirisGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_UrunGirisGuncelSira", CStr(glb_UrunGirisGuncelSira))
                            SaveSetting("glb_UrunGirisGuncelSeriNo", glb_UrunGirisGuncelSeriNo)
                        Case typEvrakTuru.Irsaliye_KonsinyeAlis
                            glb_KonsinyeGuncelSira = CLng(txtEvrakSira.Text) + 1
                            glb_KonsinyeGuncelSeriNo = txtEvrakSeri.Text
                            SaveSetting("glb_KonsinyeGuncelSira", CStr(glb_KonsinyeGuncelSira))
                            SaveSetting("glb_KonsinyeGuncelSeriNo", glb_KonsinyeGuncelSeriNo)
                    End Select
                Else
                    'zaten eldeki yanevraktan baska evrak yok
                    glb_YanEvrakSira = CLng(txtEvrakSira.Text) + 1
                    ' The side-account counter advances in place of the per-type one, by the same
                    ' plus-one rule.
                    glb_YanEvrakSeri = txtEvrakSeri.Text
                    SaveSetting("glb_YanEvrakSira", CStr(glb_YanEvrakSira))
                    SaveSetting("glb_YanEvrakSeri", glb_YanEvrakSeri)
                End If
            End If
        End If

        'siparis evrak takibi yapiliyorsa
        If glb_RootTakibiYapilsin = 1 Then
            ' Called only when order root tracking is set to 1, and only after the document has
            ' been saved.
            KaydetRoot()
        End If

        bWorking = False

        ' Result and bSaved tell the caller the save succeeded. The quantities stay converted
        ' because the form is closing.
        Result = MsgBoxResult.Ok
        bSaved = True
        Me.Close()
        Application.DoEvents()

        Exit Sub
' This is the path for a user cancel or a failed check. It hides the wait panel, puts back the
' converted quantities and shows no further message.
HATA_:
        ' Also reached after the deletes, so a failure in a save routine still hides the panel and
        ' restores quantities, while the deletes already run remain in effect.
        panelWait.Visible = False
        If cmdDeleteQuery IsNot Nothing Then cmdDeleteQuery.Dispose()
        ' Only entries set at the conversion step are restored. A failure before the array was
        ' declared leaves it Nothing, and a failure before a line's turn leaves that slot Nothing.
        If orjMiktar IsNot Nothing Then
            For i As Long = 0 To orjMiktar.Length - 1
                If orjMiktar(i) IsNot Nothing Then
                    cStok = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
                    cStok.sth_miktar = orjMiktar(i)
                    clSTOK_HAREKETLERI.Item(i) = cStok
                End If
            Next i
        End If
        bWorking = False
        Exit Sub
' The error number and description are shown, prefixed with the routine name, and HATA_ then cleans up.
ERR_:
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
        GoTo HATA_
    End Sub
End Class
