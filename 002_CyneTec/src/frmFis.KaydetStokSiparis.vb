' Saves the form's stock lines as order rows in the local SQL Server CE database and adds
' delivered quantities to the orders those lines came from. Kaydet_StokSiparis walks
' clSTOK_HAREKETLERI and clBEDEN_HAREKETLERI in parallel by index, so the two collections must
' line up item for item. For each line with a positive quantity it writes one SIPARISLER row and a
' matching size row, rewrites the document's description rows once, and then offers to print.
' SipSevkTeslimMiktarlariGuncelle takes one index into the same two collections and adds that
' line's quantity to the delivered totals of the order or inter-warehouse order it points at. Both
' use the form's connection dbConnCE and show errors in a message box instead of raising them.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the quantity of stock line index to the delivered amount of its source order and of the
    ''' matching size row. It uses SQL increments, so the stored totals are never read here. Only
    ''' rows whose bTransfer is -1 or -2 are changed; for any other row the update simply affects
    ''' nothing. Example: a line with sth_miktar 3 that points at order RECno 40 raises that order's
    ''' sip_teslim_miktar from 5 to 8.
    ''' </summary>
    Private Sub SipSevkTeslimMiktarlariGuncelle(ByVal index As Long)
        'SİPARİŞ DEĞERLERİNİ GÜNCELLE
        'Önceki işlemde stok_sip ve sub_sip da 0 dan bilgileri okuduğumuz
        'için burda erişmeye gerek yoktur bunlara çünkü  "select sip_* where sip_....." arıyoruz.
        'Normalde write ederken teslim veya bekleyen miktarları 0 dan okuyup, yazıyoktuk sadece değiştirdiklerimizi güncellerdik.
        'Eğer sipariş durum kontol parmaları açık ise işlemler yapılmayacak

        On Error GoTo Err_

        ' A setting of 1 skips every update and leaves the local order totals unchanged.
        If glb_SipSevkOnlineSec = 1 Then Exit Sub

        Dim cmdCE As SqlCeCommand
        Dim cSIPARISLER As New clsSIPARISLER(True)
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, , "STOK_HAREKETLERI")
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True)

        ' The instances created above are replaced by the items at the same index, so the stock
        ' line and its size line must sit at matching positions.
        cSTOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(index)
        cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI.Item(index)

        ' A positive record number means the line is linked to a SIPARISLER row.
        If cSTOK_HAREKETLERI.sth_sip_recid_recno > 0 Then
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            ' The quantity is built into the SQL text through CommaToPoint rather than passed as a
            ' parameter, so its text form decides what number the database reads.
            cmdCE.CommandText = "UPDATE SIPARISLER " & _
                                "SET sip_teslim_miktar=sip_teslim_miktar + " & modMain.CommaToPoint(cSTOK_HAREKETLERI.sth_miktar) & _
                                " WHERE (bTransfer = -1 OR bTransfer = -2) AND sip_RECno = " & cSTOK_HAREKETLERI.sth_sip_recid_recno
            cmdCE.ExecuteNonQuery()

            ' The size total changes only when the line has a size number and its size row is
            ' already linked. The WHERE clause matches on the order record, the size number and
            ' type 'P', which is the type Kaydet_StokSiparis gives to order size rows.
            If cBEDEN_HAREKETLERI.BdnHar_BedenNo > 0 And cBEDEN_HAREKETLERI.BdnHar_DRECid_RECno > 0 Then
                cmdCE.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                "SET BdnHar_TesMik=BdnHar_TesMik + " & modMain.CommaToPoint(cSTOK_HAREKETLERI.sth_miktar) & _
                                " WHERE (bTransfer = -1 OR bTransfer = -2) AND BdnHar_DRECid_RECno = " & cSTOK_HAREKETLERI.sth_sip_recid_recno & _
                                " AND BdnHar_BedenNo = " & cBEDEN_HAREKETLERI.BdnHar_BedenNo & _
                                " AND BdnHar_Tipi='P' "
                cmdCE.ExecuteNonQuery()
            End If

            cmdCE.Dispose()
        End If

        ' Applies the same increment to a branch order in DEPOLAR_ARASI_SIPARISLER; a line that
        ' carries both links raises both orders.
        If cSTOK_HAREKETLERI.sth_subesip_recid_recno > 0 Then
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "UPDATE DEPOLAR_ARASI_SIPARISLER SET ssip_teslim_miktar=ssip_teslim_miktar + " & modMain.CommaToPoint(cSTOK_HAREKETLERI.sth_miktar) & _
                    " WHERE (bTransfer = -1 OR bTransfer = -2) AND ssip_RECno = " & cSTOK_HAREKETLERI.sth_subesip_recid_recno
            cmdCE.ExecuteNonQuery()
            If cBEDEN_HAREKETLERI.BdnHar_BedenNo > 0 And cBEDEN_HAREKETLERI.BdnHar_DRECid_RECno > 0 Then
                ' Size rows of branch orders are matched with type 'B' instead of 'P'.
                cmdCE.CommandText = "UPDATE BEDEN_HAREKETLERI " & _
                                "SET BdnHar_TesMik=BdnHar_TesMik + " & modMain.CommaToPoint(cSTOK_HAREKETLERI.sth_miktar) & _
                                " WHERE (bTransfer = -1 OR bTransfer = -2) AND BdnHar_DRECid_RECno = " & cSTOK_HAREKETLERI.sth_subesip_recid_recno & _
                                " AND BdnHar_BedenNo = " & cBEDEN_HAREKETLERI.BdnHar_BedenNo & _
                                " AND BdnHar_Tipi='B' "
                cmdCE.ExecuteNonQuery()
            End If
            cmdCE.Dispose()
        End If

        Exit Sub
' Any failure shows the error number and text and returns without rethrowing, so updates that
' already ran stay in place.
Err_:
        MsgBox("(SipSevkTeslimMiktarlariGuncelle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Saves each stock line with a positive quantity as an order line and returns True. If the
    ''' document number is a duplicate or an error occurs, it shows a message and returns Nothing,
    ''' because the implicit Object result is never set on those paths. Lines are written in
    ''' collection order, and satirno counts only the lines that are saved.
    ''' </summary>
    Private Function Kaydet_StokSiparis()
        On Error GoTo Err_

        Dim dbDovizKuruAlternatif As Double
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True)
        Dim cEVRAK_ACIKLAMALARI As clsEVRAK_ACIKLAMALARI
        Dim cmdCE As SqlCeCommand
        Dim cSIPARISLER As clsSIPARISLER
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, , "STOK_HAREKETLERI")
        Dim dbDovizKuruIslem As Double
        Dim i As Long
        Dim lngSiraNo As Long
        Dim lngOdemePlanNo As Long = 0
        Dim lngYazdirRECno As Long = 0
        Dim ID As String

        cEVRAK_ACIKLAMALARI = New clsEVRAK_ACIKLAMALARI(True)

        'İşlem dövizi kurları veritabanından ilk satır stok için okunduğu için diğer
        'stoklara da aynı oranlar yansıtılır. Bu nedenle işlem dövizi kurları
        'döngü öncesinde okunuyor. Aksi halde siparişler değişik dövizle sipariş girilmesi
        'halinde düzgün oluşmaz.

        If cboODEMEPLANI.SelectedIndex > 0 Then
            ' The plan number is the text before the first comma of the selected item. Index 0 is
            ' skipped, and a non-numeric prefix leaves the plan at 0. Example: an item "12,..."
            ' gives 12.
            ID = Split(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), ",")(0)
            If IsNumeric(ID) Then lngOdemePlanNo = CLng(ID)
        End If

        ' Both rates are taken against AktifDovizTuru; a rate read as 0 becomes 1, so a zero rate
        ' is never stored.
        dbDovizKuruAlternatif = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        If dbDovizKuruAlternatif = 0 Then dbDovizKuruAlternatif = 1
        dbDovizKuruIslem = GetDovizKuru(cCARI_HESAPLAR.cari_doviz_cinsi, AktifDovizTuru)
        If dbDovizKuruIslem = 0 Then dbDovizKuruIslem = 1

        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE

        cSIPARISLER = New clsSIPARISLER(True)
        ' Before the loop, this shaped record only supplies sip_tip and sip_cins for the duplicate
        ' check below.
        cSIPARISLER = Sekille_SIPARISLER(EvrakTuru, cSIPARISLER)
        ' The first line shows whether the document is new or has had its serial or sequence
        ' changed.
        cSTOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(0)    'İlk kayıtı al evrak kontol için

        ' The check runs only in those cases, because an unchanged saved document would match its
        ' own rows. Example: a document loaded as serial A, sequence 5 and edited to sequence 6 is
        ' checked against A/6. Non-numeric sequence text makes CLng fail and sends control to
        ' Err_.
        If cSTOK_HAREKETLERI.sth_RECno = 0 Or cSTOK_HAREKETLERI.sth_evrakno_seri <> txtEvrakSeri.Text Or cSTOK_HAREKETLERI.sth_evrakno_sira <> CLng(txtEvrakSira.Text) Then
            cmdCE.Parameters.Clear()
            cmdCE.Parameters.AddWithValue("@seri", txtEvrakSeri.Text)
            cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM SIPARISLER WHERE sip_fileid=21 AND sip_tip=" & cSIPARISLER.sip_tip & " AND sip_cins=" & cSIPARISLER.sip_cins & " AND sip_evrakno_seri=@seri AND sip_evrakno_sira = " & CLng(txtEvrakSira.Text)
            ' A NULL count is treated as 0, and any match stops the whole save before anything is
            ' written.
            If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                cmdCE.Dispose()
                Exit Function
            End If
        End If    'RECno=0 ise

        lngSiraNo = 0
        ' Each pass pairs stock line i with size line i and starts from a newly shaped order
        ' record, so no field carries over from the previous line.
        For i = 0 To (clSTOK_HAREKETLERI.Count - 1)
            cSIPARISLER = New clsSIPARISLER(True)

            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(i)
            cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI.Item(i)

            cSIPARISLER = Sekille_SIPARISLER(EvrakTuru, cSIPARISLER)
            ' On the first pass only, the document's description rows are deleted and written
            ' again, so edited or cleared text replaces the old rows instead of adding to them.
            If i = 0 Then
                'aşağıda yapılan işlemler Sipekting nedeni ile eklendi
                'Örneğin seri ve sıra değiştirildiğinde veya silindiğinde ACIKLAMALARI da sorun olmasın diye
                With cEVRAK_ACIKLAMALARI
                    cmdCE.Parameters.Clear()
                    cmdCE.Parameters.AddWithValue("@seri", txtEvrakSeri.Text)
                    cmdCE.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = 21 AND egk_hareket_tip = " & cSIPARISLER.sip_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & CLng(txtEvrakSira.Text)
                    cmdCE.ExecuteNonQuery()

                    'Açıklamaları oluştur
                    If Trim(txtAciklama1.Text) <> "" Or Trim(txtAciklama2.Text) <> "" Or Trim(txtAciklama3.Text) <> "" Or Trim(txtAciklama4.Text) <> "" Or Trim(txtAciklama5.Text) <> "" Or Trim(txtAciklama6.Text) <> "" Or Trim(txtAciklama7.Text) <> "" Or Trim(txtAciklama8.Text) <> "" Or Trim(txtAciklama9.Text) <> "" Or Trim(txtAciklama10.Text) <> "" Then
                        .egk_dosyano = 21
                        .egk_hareket_tip = cSIPARISLER.sip_tip
                        .egk_evr_seri = txtEvrakSeri.Text
                        .egk_evr_sira = CLng(txtEvrakSira.Text)
                        .egk_evracik1 = Replace(txtAciklama1.Text, "'", " ")
                        .egk_evracik2 = Replace(txtAciklama2.Text, "'", " ")
                        .egk_evracik3 = Replace(txtAciklama3.Text, "'", " ")
                        .egk_evracik4 = Replace(txtAciklama4.Text, "'", " ")
                        .egk_evracik5 = Replace(txtAciklama5.Text, "'", " ")
                        .egk_evracik6 = Replace(txtAciklama6.Text, "'", " ")
                        .egk_evracik7 = Replace(txtAciklama7.Text, "'", " ")
                        .egk_evracik8 = Replace(txtAciklama8.Text, "'", " ")
                        .egk_evracik9 = Replace(txtAciklama9.Text, "'", " ")
                        .egk_evracik10 = Replace(txtAciklama10.Text, "'", " ")
                        .Insert_Local()
                    End If
                End With
            End If
            ' Lines with zero or negative quantity are skipped: they get no order row, no size row
            ' and no satirno. Example: quantities 3, 0, 2 give satirno 0 to the first line and 1
            ' to the third.
            If cSTOK_HAREKETLERI.sth_miktar > 0 Then
                With cSIPARISLER
                    .sip_satirno = lngSiraNo
                    .sip_cagrilabilir_fl = 1
                    .sip_belgeno = txtBelgeNo.Text
                    .sip_musteri_kod = cCARI_HESAPLAR.cari_kod
                    .sip_tarih = dtTarih.Value.Date
                    .sip_belge_tarih = dtBelgeTarih.Value.Date
                    ' The timestamp is the document date plus the current hour, minute and second,
                    ' not the current date; the creation date below is built the same way.
                    .sip_lastup_date = .sip_tarih
                    .sip_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sip_lastup_date)
                    .sip_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sip_lastup_date)
                    .sip_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sip_lastup_date)

                    .sip_evrakno_seri = txtEvrakSeri.Text
                    .sip_evrakno_sira = CLng(txtEvrakSira.Text)
                    .sip_depono = cDEPOLAR_Cikis.dep_no
                    .sip_teslimturu = cTESLIM_TURLERI.tslt_kod
                    .sip_cari_sormerk = cSORUMLULUK_MERKEZLERI.som_kod
                    .sip_satici_kod = cCARI_PERSONEL_TANIMLARI.cari_per_kod
                    .sip_Exp_Imp_Kodu = cIHRACAT_DOSYALARI.ihr_kodu
                    .sip_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi
                    .sip_doviz_kuru = dbDovizKuruIslem
                    .sip_alt_doviz_kuru = dbDovizKuruAlternatif
                    .sip_adresno = cCARI_HESAPLAR.cari_fatura_adres_no
                    ' Replaces the raw value set above with the trimmed text, apostrophes turned
                    ' to spaces, or with glb_sBelgeNo when the box is blank.
                    If Trim(txtBelgeNo.Text) <> "" Then
                        .sip_belgeno = Trim(Replace(txtBelgeNo.Text, "'", " "))
                    Else
                        .sip_belgeno = glb_sBelgeNo
                    End If

                    ' The order row takes the stock line's record number, which decides below
                    ' between insert and update.
                    .sip_RECno = cSTOK_HAREKETLERI.sth_RECno
                    .sip_teslim_tarih = cSTOK_HAREKETLERI.sth_malkbl_sevk_tarihi
                    .sip_stok_sormerk = cSTOK_HAREKETLERI.sth_stok_srm_merkezi
                    .sip_stok_kod = cSTOK_HAREKETLERI.sth_stok_kod
                    .sip_birim_pntr = cSTOK_HAREKETLERI.sth_birim_pntr
                    .sip_vergi = cSTOK_HAREKETLERI.sth_vergi
                    .sip_vergi_pntr = cSTOK_HAREKETLERI.sth_vergi_pntr
                    .sip_miktar = cSTOK_HAREKETLERI.sth_miktar
                    ' The unit price is the line total divided by the quantity; the quantity is
                    ' positive here, so there is no division by zero. Example: a total of 100 for
                    ' 4 units gives 25.
                    .sip_b_fiyat = (cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar)
                    .sip_tutar = cSTOK_HAREKETLERI.sth_tutar
                    .sip_aciklama = cSTOK_HAREKETLERI.sth_aciklama
                    .sip_vergisiz_fl = cSTOK_HAREKETLERI.sth_vergisiz_fl
                    .sip_OtvVergisiz_Fl = cSTOK_HAREKETLERI.sth_otvvergisiz_fl
                    ' Fields are copied by position: sth_isk_mas1 to 6 fill sip_iskonto1 to 6 and
                    ' sth_isk_mas7 to 10 fill sip_masraf1 to 4; the two groups below are split the
                    ' same way.
                    .sip_iskonto1 = cSTOK_HAREKETLERI.sth_isk_mas1
                    .sip_iskonto2 = cSTOK_HAREKETLERI.sth_isk_mas2
                    .sip_iskonto3 = cSTOK_HAREKETLERI.sth_isk_mas3
                    .sip_iskonto4 = cSTOK_HAREKETLERI.sth_isk_mas4
                    .sip_iskonto5 = cSTOK_HAREKETLERI.sth_isk_mas5
                    .sip_iskonto6 = cSTOK_HAREKETLERI.sth_isk_mas6
                    .sip_masraf1 = cSTOK_HAREKETLERI.sth_isk_mas7
                    .sip_masraf2 = cSTOK_HAREKETLERI.sth_isk_mas8
                    .sip_masraf3 = cSTOK_HAREKETLERI.sth_isk_mas9
                    .sip_masraf4 = cSTOK_HAREKETLERI.sth_isk_mas10
                    .sip_iskonto_1 = cSTOK_HAREKETLERI.sth_iskonto1
                    .sip_iskonto_2 = cSTOK_HAREKETLERI.sth_iskonto2
                    .sip_iskonto_3 = cSTOK_HAREKETLERI.sth_iskonto3
                    .sip_iskonto_4 = cSTOK_HAREKETLERI.sth_iskonto4
                    .sip_iskonto_5 = cSTOK_HAREKETLERI.sth_iskonto5
                    .sip_iskonto_6 = cSTOK_HAREKETLERI.sth_iskonto6
                    .sip_masraf_1 = cSTOK_HAREKETLERI.sth_masraf1
                    .sip_masraf_2 = cSTOK_HAREKETLERI.sth_masraf2
                    .sip_masraf_3 = cSTOK_HAREKETLERI.sth_masraf3
                    .sip_masraf_4 = cSTOK_HAREKETLERI.sth_masraf4
                    .sip_isk1 = cSTOK_HAREKETLERI.sth_sat_iskmas1
                    .sip_isk2 = cSTOK_HAREKETLERI.sth_sat_iskmas2
                    .sip_isk3 = cSTOK_HAREKETLERI.sth_sat_iskmas3
                    .sip_isk4 = cSTOK_HAREKETLERI.sth_sat_iskmas4
                    .sip_isk5 = cSTOK_HAREKETLERI.sth_sat_iskmas5
                    .sip_isk6 = cSTOK_HAREKETLERI.sth_sat_iskmas6
                    .sip_mas1 = cSTOK_HAREKETLERI.sth_sat_iskmas7
                    .sip_mas2 = cSTOK_HAREKETLERI.sth_sat_iskmas8
                    .sip_mas3 = cSTOK_HAREKETLERI.sth_sat_iskmas9
                    .sip_mas4 = cSTOK_HAREKETLERI.sth_sat_iskmas10
                    .sip_parti_kodu = cSTOK_HAREKETLERI.sth_parti_kodu
                    .sip_lot_no = cSTOK_HAREKETLERI.sth_lot_no
                    .sip_fileid = 21    'Siparişlerin dosya_no su
                    ' The line's own payment plan wins; a value of 0 falls back to the plan chosen
                    ' in the header combo box.
                    If cSTOK_HAREKETLERI.sth_odeme_op = 0 Then
                        .sip_opno = lngOdemePlanNo
                    Else
                        .sip_opno = cSTOK_HAREKETLERI.sth_odeme_op
                    End If
                    ' Only new rows set sip_create_date here.
                    If .sip_RECno = 0 Then
                        .sip_create_date = .sip_tarih
                        .sip_create_date = DateAdd(DateInterval.Hour, Now.Hour, .sip_create_date)
                        .sip_create_date = DateAdd(DateInterval.Minute, Now.Minute, .sip_create_date)
                        .sip_create_date = DateAdd(DateInterval.Second, Now.Second, .sip_create_date)
                        .Insert_Local()
                    Else
                        .Update_Local()
                    End If
                End With
                ' This is overwritten on every saved line, so only the last saved line's record
                ' number reaches Siparis_Yazdir; it stays 0 if no line was saved.
                lngYazdirRECno = cSIPARISLER.sip_RECno

                ' The size row is tied to the order row through its record number, with file id
                ' 113 and type 'P'. SipSevkTeslimMiktarlariGuncelle matches on that type for
                ' orders.
                With cBEDEN_HAREKETLERI
                    .BdnHar_DRECid_DBCno = 0
                    .BdnHar_DRECid_RECno = cSIPARISLER.sip_RECno
                    .BdnHar_fileid = 113
                    .BdnHar_Tipi = "P"
                    .BdnHar_HarGor = cSTOK_HAREKETLERI.sth_miktar
                    If .BdnHar_HarGor > 0 Then
                        ' Insert or update follows the size row's own record number, separately
                        ' from the order row.
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If
                End With
                lngSiraNo = lngSiraNo + 1
            End If
        Next i
        cmdCE.Dispose()

        ' This is set only after all lines are written; the print prompt below does not change the
        ' result.
        Kaydet_StokSiparis = True

        ' Printing is offered unless the restriction setting is exactly "0"; with the default of
        ' "" it is offered.
        If GetSetting("kisit_SiparisYazdirma", "") <> "0" Then
            If MsgBox("Fişi yazdırmak ister misiniz?", MsgBoxStyle.YesNo, "Yazdır?") = MsgBoxResult.Yes Then
                Dim f As frmPrintDesigners
                ' When this is enabled, the report designer lets the user pick a report. Only an
                ' OK result replaces glb_RptSiparis; otherwise the report chosen earlier is
                ' printed.
                If glb_bRptSiparisSorulsun = 1 Then
                    f = New frmPrintDesigners
                    With f
                        .FormShow(typAnaEvrakTuru.Siparis)
                        If .Result = MsgBoxResult.Ok Then
                            glb_RptSiparis = .ReportName
                        End If
                        .Dispose()
                    End With
                End If
                Call Siparis_Yazdir(lngYazdirRECno)
            End If
        End If

        ' Lets pending window messages run before the function returns.
        System.Windows.Forms.Application.DoEvents()
        Exit Function
Err_:
        ' The command is disposed here as well, because an error can occur between its creation
        ' and the normal Dispose; the return value stays unset.
        If Not cmdCE Is Nothing Then cmdCE.Dispose()
        MsgBox("(Kaydet_StokSiparis) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
