' Saves a warehouse stock dispatch note from the form's line collections into the local SQL Server
' CE database, optionally splitting off a return note for quantities that exceed the linked
' orders. Kaydet_StokIrsaliye first rejects a duplicate series and sequence. If the stock-balance
' setting is on, it reverses previously recorded balances. It then checks each line against its
' order and, if the user agrees, writes the excess as a separate return document under the global
' dispatch numbering. Finally it rewrites every original line, its size movements and the document
' descriptions, refreshes the orders' delivered quantities and offers to print.
Imports CyneTec.modMikro
Imports CyneTec.modEDefteri
Imports CyneTec.modDatabase
Imports CyneTec.modDefinitions
Imports CyneTec.modUtility
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "DEPO STOK İRSALİYE İÇİN YAZILANLAR"

    ''' <summary>
    ''' Returns True once all lines are saved and order quantities are updated; returns False on a
    ''' duplicate document number or on any error caught by HATA.
    ''' </summary>
    Private Function Kaydet_StokIrsaliye() As Boolean

        On Error GoTo HATA

        Dim Dvz As Double
        Dim CariDvz As Double
        ' StokBakiyesindenDus comes from a setting, BedenliIsle is set if any line's stock uses
        ' size or colour tracking, and IadeIslemYapildi is set only when the user accepts the
        ' return note.
        Dim StokBakiyesindenDus, BedenliIsle, IadeIslemYapildi As Boolean
        Dim IadeMiktari As Double
        Dim BEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim EVRAK_ACIKLAMALARI As clsEVRAK_ACIKLAMALARI
        Dim beden_har2 As clsBEDEN_HAREKETLERI
        Dim STOK_HAREKETLERI, STOK_HAREKETLERI2 As clsSTOK_HAREKETLERI
        ' These two lists are filled in parallel, one excess stock line and one size movement per
        ' index, and the second run reads them back by the same index.
        Dim arSTOK_HAREKETLERI, arBEDEN_HAREKETLERI As ArrayList
        Dim cmd As SqlCeCommand
        Dim i, j As Long
        Dim varsayilan_odeme_op As Long
        Dim Fark As Double
        Dim IadeFisiIle_TeslimEdildi As MsgBoxResult
        Dim rdr As SqlCeDataReader
        Dim Siparis_odeme_op As String
        ' Every line description written in the second and third runs is cut to this many
        ' characters.
        Dim aciklama_max_karakter As Integer = 50
        STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        EVRAK_ACIKLAMALARI = New clsEVRAK_ACIKLAMALARI(True)
        varsayilan_odeme_op = 0
        cmd = New SqlCeCommand()
        cmd.Connection = dbConnCE

        StokBakiyesindenDus = False
        BedenliIsle = False
        IadeIslemYapildi = False
        arSTOK_HAREKETLERI = New ArrayList
        arBEDEN_HAREKETLERI = New ArrayList

        'ek
        STOK_HAREKETLERI2 = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        beden_har2 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        'end ek

        IadeFisiIle_TeslimEdildi = MsgBoxResult.No

        ' Index 0 is skipped, so the first combo entry never supplies a default payment option.
        ' Otherwise the text before the first comma is used only if it is numeric, for example
        ' "3,Cash" gives 3.
        If cboODEMEPLANI.SelectedIndex > 0 Then
            Siparis_odeme_op = Split(cboODEMEPLANI.Items.Item(cboODEMEPLANI.SelectedIndex), ",")(0)
            If IsNumeric(Siparis_odeme_op) = True Then varsayilan_odeme_op = Siparis_odeme_op
        End If

        ' A missing rate comes back as 0 and is forced to 1, so the later division of cost by Dvz
        ' never divides by zero.
        Dvz = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        If Dvz = 0 Then Dvz = 1
        'cari doviz kuru
        CariDvz = GetDovizKuru(cCARI_HESAPLAR.cari_doviz_cinsi, AktifDovizTuru)
        If CariDvz = 0 Then CariDvz = 1
        'end cari doviz kuru

        'stok miktar stoklardan mı düşülsün?
        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            StokBakiyesindenDus = True
        Else
            StokBakiyesindenDus = False
        End If
        'end stok miktar 

        'first run
        STOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(0)
        STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)

        ' The duplicate check runs only for a new document (RECno 0) or when the user changed the
        ' series or sequence. Re-saving an existing document under its own number would otherwise
        ' find itself and be refused.
        If (STOK_HAREKETLERI.sth_RECno = 0) Or STOK_HAREKETLERI.sth_evrakno_seri <> txtEvrakSeri.Text Or STOK_HAREKETLERI.sth_evrakno_sira <> CLng(txtEvrakSira.Text) Then
            cmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WHERE sth_evraktip=" & STOK_HAREKETLERI.sth_evraktip & "  AND  sth_evrakno_seri=@evrakno_seri AND sth_evrakno_sira = " & CLng(txtEvrakSira.Text) & ""
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@evrakno_seri", txtEvrakSeri.Text)
            rdr = cmd.ExecuteReader

            If rdr.Read = True Then
                ' Any existing row with the same type, series and sequence stops the save before
                ' anything is written.
                If IfDBNull(rdr("ToplamKayit"), 0) > 0 Then
                    MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                    rdr.Close()
                    cmd.Parameters.Clear()
                    Return False
                End If
            End If
            rdr.Close()
            cmd.Parameters.Clear()
        End If
        'firstrun

        For i = 0 To CLng(clSTOK_HAREKETLERI.Count - 1)

            STOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(i)
            STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)
            ' clSTOKLAR is read at the same index as clSTOK_HAREKETLERI, so the two collections
            ' must hold the same lines in the same order.
            If (CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_bedenli_takip <> 0) Or (CType(clSTOKLAR.Item(i), clsSTOKLAR).sto_renkDetayli <> 0) Then BedenliIsle = True

        Next

        ' When editing an existing document, each quantity recorded in arStokMiktar is passed with
        ' the flag False. This is the counterpart of the True calls made for every line written
        ' below, so old balances are handled before new ones are applied.
        If StokBakiyesindenDus = True Then

            STOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(0)
            If STOK_HAREKETLERI.sth_RECno <> 0 Then

                For i = 0 To CInt((arStokMiktar.Count - 1))
                    StokMiktar1 = CType(arStokMiktar.Item(i), StokMiktar)
                    StokBakiyeGuncelle(CLng(StokMiktar1.dep_no_kaynak), StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)

                Next

            End If

        End If

        ' When editing, if no line is size or colour tracked, the 'S' size movements tied to the
        ' old document's lines are deleted. The query locates those lines by the old series and
        ' sequence, not by the text boxes.
        If (oldEvrakSiraNo > 0) And (BedenliIsle = False) Then
            cmd.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno IN (SELECT sth_RecNo FROM STOK_HAREKETLERI WHERE sth_evraktip= " & STOK_HAREKETLERI.sth_evraktip & " AND  sth_evrakno_seri=@evrakno_seri AND sth_evrakno_sira = " & oldEvrakSiraNo & ")"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@evrakno_seri", If(oldEvrakSeri, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        End If

        'iade işlemi
        If (glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin = 1) And (SipSevk_SIPARISLER.Count > 0) Then

            For i = 0 To CLng(clSTOK_HAREKETLERI.Count - 1)

                STOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(i)
                BEDEN_HAREKETLERI = clBEDEN_HAREKETLERI.Item(i)
                Fark = 0

                'ek
                If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_stok_kod = STOK_HAREKETLERI.sth_stok_kod Then
                    Fark = STOK_HAREKETLERI.sth_miktar - (CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar)
                Else
                    Fark = STOK_HAREKETLERI.sth_miktar
                End If

                'end ek

                If Fark > 0 Then
                    ' IadeMiktari totals the excess of all lines and is only used in the
                    ' confirmation message.
                    IadeMiktari = IadeMiktari + Fark
                    'ek
                    STOK_HAREKETLERI2 = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
                    beden_har2 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

                    ' Only the listed fields are copied into the new return line. Every other
                    ' field keeps the value set by the constructor and by Sekille_STOK_HAREKETLERI
                    ' later.
                    With STOK_HAREKETLERI
                        STOK_HAREKETLERI2.sth_vergisiz_fl = .sth_vergisiz_fl
                        STOK_HAREKETLERI2.sth_otvvergisiz_fl = .sth_otvvergisiz_fl
                        STOK_HAREKETLERI2.sth_isemri_gider_kodu = .sth_isemri_gider_kodu
                        STOK_HAREKETLERI2.sth_stok_kod = .sth_stok_kod
                        STOK_HAREKETLERI2.sth_vergi_pntr = .sth_vergi_pntr
                        STOK_HAREKETLERI2.sth_birim_pntr = .sth_birim_pntr
                        STOK_HAREKETLERI2.sth_proje_kodu = .sth_proje_kodu
                        STOK_HAREKETLERI2.sth_stok_srm_merkezi = .sth_stok_srm_merkezi
                        STOK_HAREKETLERI2.sth_malkbl_sevk_tarihi = .sth_malkbl_sevk_tarihi
                        STOK_HAREKETLERI2.sth_odeme_op = .sth_odeme_op
                        STOK_HAREKETLERI2.sth_aciklama = .sth_aciklama
                        STOK_HAREKETLERI2.sth_tip = .sth_tip

                        ' The description is tagged " s.yok" when the order quantity is zero and "
                        ' s.fazlası" otherwise.
                        If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar = 0 Then
                            STOK_HAREKETLERI2.sth_aciklama = STOK_HAREKETLERI2.sth_aciklama & " s.yok"
                        Else
                            STOK_HAREKETLERI2.sth_aciklama = STOK_HAREKETLERI2.sth_aciklama & " s.fazlası"
                        End If
                    End With

                    With BEDEN_HAREKETLERI
                        beden_har2.BdnHar_BedenNo = .BdnHar_BedenNo
                        beden_har2.BdnHar_HarGor = .BdnHar_HarGor
                        beden_har2.BdnHar_Tipi = .BdnHar_Tipi
                    End With

                    STOK_HAREKETLERI2.sth_miktar = Fark
                    STOK_HAREKETLERI2.sth_miktar2 = Fark

                    ' A zero line quantity skips the proration, which avoids dividing by zero and
                    ' leaves amounts, tax and discounts at their defaults.
                    If (STOK_HAREKETLERI.sth_miktar = 0) Then

                    Else
                        ' Amounts are prorated by the excess share. For example, line quantity 10,
                        ' amount 500 and Fark 4 give 500 × 4 / 10 = 200. Tax and the six discounts
                        ' scale the same way.
                        STOK_HAREKETLERI2.sth_tutar = STOK_HAREKETLERI.sth_tutar * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_vergi = STOK_HAREKETLERI.sth_vergi * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_iskonto1 = STOK_HAREKETLERI.sth_iskonto1 * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_iskonto2 = STOK_HAREKETLERI.sth_iskonto2 * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_iskonto3 = STOK_HAREKETLERI.sth_iskonto3 * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_iskonto4 = STOK_HAREKETLERI.sth_iskonto4 * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_iskonto5 = STOK_HAREKETLERI.sth_iskonto5 * Fark / STOK_HAREKETLERI.sth_miktar
                        STOK_HAREKETLERI2.sth_iskonto6 = STOK_HAREKETLERI.sth_iskonto6 * Fark / STOK_HAREKETLERI.sth_miktar
                    End If
                    ' The size movement carries only the excess quantity, replacing the value
                    ' copied from the original line.
                    beden_har2.BdnHar_HarGor = Fark

                    arSTOK_HAREKETLERI.Add(STOK_HAREKETLERI2)
                    arBEDEN_HAREKETLERI.Add(beden_har2)
                    'end ek
                End If
            Next

            If IadeMiktari > 0 Then
                ' The return note is created only when the user answers Yes. If the answer is No,
                ' the lines are saved unchanged and the collected excess copies are discarded.
                IadeFisiIle_TeslimEdildi = MsgBox("Sipariş dışı ürün sayısı " & CStr(IadeMiktari) & " . Bu ürünleri iade etmek istermisiniz?", MsgBoxStyle.ApplicationModal + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1)
                If IadeFisiIle_TeslimEdildi = MsgBoxResult.Yes Then IadeIslemYapildi = True

            End If
        End If
        'end iade islemi

        If IadeIslemYapildi = True Then

            Dim IadeEvraktur As typEvrakTuru

            ' Fark is recomputed with the same rule as above. The original lines are tagged:
            ' excess gets " s.yok" or " s.fazlası", and a shortfall gets " s.eksiği". The tagged
            ' object is stored back into the collection.
            For i = 0 To CLng(clSTOK_HAREKETLERI.Count - 1)
                STOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(i)

                Fark = 0

                If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_stok_kod = STOK_HAREKETLERI.sth_stok_kod Then
                    Fark = STOK_HAREKETLERI.sth_miktar - (CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_teslim_miktar)
                Else
                    Fark = STOK_HAREKETLERI.sth_miktar
                End If


                If Fark > 0 Then
                    If CType(SipSevk_SIPARISLER.Item(i), clsSIPARISLER).sip_miktar = 0 Then
                        STOK_HAREKETLERI.sth_aciklama = STOK_HAREKETLERI.sth_aciklama & " s.yok"
                    Else
                        STOK_HAREKETLERI.sth_aciklama = STOK_HAREKETLERI.sth_aciklama & " s.fazlası"
                    End If
                    clSTOK_HAREKETLERI.Item(i) = STOK_HAREKETLERI
                ElseIf Fark < 0 Then
                    STOK_HAREKETLERI.sth_aciklama = STOK_HAREKETLERI.sth_aciklama & " s.eksiği"
                    clSTOK_HAREKETLERI.Item(i) = STOK_HAREKETLERI
                End If

            Next

            ' Each of the four purchase dispatch types maps to its matching return-out type. For
            ' any other type, IadeEvraktur keeps its default value.
            If EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis Then
                IadeEvraktur = typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
            ElseIf EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis Then
                IadeEvraktur = typEvrakTuru.Irsaliye_KonsinyeIadeCikis
            ElseIf EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Then
                IadeEvraktur = typEvrakTuru.Irsaliye_PerakendeIadeCikis
            ElseIf EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Then
                IadeEvraktur = typEvrakTuru.Irsaliye_ToptanIadeCikis
            End If

            'second run
            For i = 0 To CLng(arSTOK_HAREKETLERI.Count - 1)
                STOK_HAREKETLERI2 = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
                STOK_HAREKETLERI2 = arSTOK_HAREKETLERI.Item(i)
                beden_har2 = arBEDEN_HAREKETLERI.Item(i)

                STOK_HAREKETLERI2 = Sekille_STOK_HAREKETLERI(IadeEvraktur, STOK_HAREKETLERI2)

                ' Only on the first row, the code counts rows already using the current return
                ' number. If any exist, it moves glb_IrsaliyeGuncelSira to one past the highest
                ' used sequence for that type and series, for example 41 becomes 42. The count is
                ' briefly held in sth_evrakno_sira until it is overwritten with the final number
                ' below.
                If i = 0 Then

                    cmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WITH (NOLOCK) WHERE sth_evraktip=" & STOK_HAREKETLERI2.sth_evraktip & "  AND  sth_evrakno_seri=@evrakno_seri AND sth_evrakno_sira = " & glb_IrsaliyeGuncelSira & ""
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@evrakno_seri", If(glb_IrsaliyeGuncelSeriNo, ""))
                    STOK_HAREKETLERI2.sth_evrakno_sira = cmd.ExecuteScalar
                    If STOK_HAREKETLERI2.sth_evrakno_sira > 0 Then
                        cmd.CommandText = "SELECT MAX(sth_evrakno_sira) as sth_evrakno_sira FROM STOK_HAREKETLERI WITH (NOLOCK) WHERE sth_evraktip=" & STOK_HAREKETLERI2.sth_evraktip & "  AND  sth_evrakno_seri=@evrakno_seri"
                        glb_IrsaliyeGuncelSira = CType((cmd.ExecuteScalar + 1), Long)
                    End If
                    cmd.Parameters.Clear()

                End If

                With STOK_HAREKETLERI2
                    ' Rows of the return document are numbered from 0 in the order of the excess
                    ' list.
                    .sth_satirno = i

                    .sth_fat_recid_dbcno = 0
                    .sth_fat_recid_recno = 0
                    .sth_cari_kodu = cCARI_HESAPLAR.cari_kod
                    .sth_tarih = dtTarih.Value.Date

                    .sth_belge_tarih = dtBelgeTarih.Value.Date
                    .sth_malkbl_sevk_tarihi = .sth_tarih
                    .sth_fis_tarihi = .sth_tarih

                    .sth_lastup_date = .sth_tarih
                    ' Builds the last-update stamp from the chosen document day at midnight plus
                    ' the current hour, minute and second. For example, adding 14 hours, 5 minutes
                    ' and 9 seconds gives that day at 14:05:09.
                    .sth_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_lastup_date)
                    .sth_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_lastup_date)
                    .sth_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sth_lastup_date)

                    .sth_evrakno_seri = glb_IrsaliyeGuncelSeriNo
                    .sth_evrakno_sira = glb_IrsaliyeGuncelSira
                    ' Both the entry and exit warehouse are set to the exit warehouse selected on
                    ' the form.
                    .sth_giris_depo_no = cDEPOLAR_Cikis.dep_no
                    .sth_cikis_depo_no = cDEPOLAR_Cikis.dep_no
                    .sth_stok_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                    .sth_cari_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                    .sth_plasiyer_kodu = cCARI_PERSONEL_TANIMLARI.cari_per_kod

                    .sth_kur_tarihi = DateSerial(1899, 12, 30)
                    .sth_har_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi
                    .sth_stok_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi

                    ' The movement rate is the customer currency's rate and the alternative rate
                    ' is Dvz. The stock rate is fixed at 1.
                    .sth_har_doviz_kuru = CariDvz
                    .sth_alt_doviz_kuru = Dvz  'alternatif
                    .sth_stok_doviz_kuru = 1

                    .sth_fis_tarihi = DateSerial(1899, 12, 30)
                    .sth_adres_no = cCARI_HESAPLAR.cari_sevk_adres_no

                    .sth_vardiya_tarihi = DateSerial(1899, 12, 30)
                    .sth_belge_no = txtBelgeNo.Text

                    ' Cost is filled only for rows matching this type, tip and normal/return
                    ' combination. The base cost is the amount less all six discounts, for example
                    ' 500 - 50 = 450. The alternative cost divides that by Dvz, for example 450 /
                    ' 30 = 15.
                    If (.sth_evraktip = 13) And (.sth_tip = 0) And (.sth_normal_iade = 0) Then
                        'maliyet aktar
                        .sth_maliyet_ana = .sth_tutar - .sth_iskonto1 - .sth_iskonto2 - .sth_iskonto3 - .sth_iskonto4 - .sth_iskonto5 - .sth_iskonto6
                        .sth_maliyet_alternatif = .sth_maliyet_ana / Dvz
                        .sth_maliyet_orjinal = .sth_maliyet_ana
                    End If

                    .sth_fileid = 16

                    ' A line without its own payment option takes the default read from the
                    ' payment plan combo.
                    If STOK_HAREKETLERI2.sth_odeme_op = 0 Then
                        .sth_odeme_op = varsayilan_odeme_op
                    Else
                        .sth_odeme_op = STOK_HAREKETLERI2.sth_odeme_op
                    End If

                    If StokBakiyesindenDus = True Then
                        'stok miktar stoklardan düşülecekse
                        StokBakiyeGuncelle(cDEPOLAR_Cikis.dep_no, .sth_stok_kod, .sth_tip, .sth_miktar, True)
                        'end stok miktar
                    End If

                    ' Resume Next covers a description that is Nothing: reading Length would raise
                    ' an error, which is skipped so the line is saved with its description
                    ' unchanged.
                    On Error Resume Next
                    If .sth_aciklama.Length > aciklama_max_karakter Then
                        .sth_aciklama = .sth_aciklama.Substring(0, aciklama_max_karakter)
                    End If
                    On Error GoTo HATA

                    ' Rows with RECno 0 are inserted with a creation stamp built like the update
                    ' stamp. Existing rows are updated in place.
                    If .sth_RECno = 0 Then
                        .sth_create_date = .sth_tarih
                        .sth_create_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_create_date)
                        .sth_create_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_create_date)
                        .sth_create_date = DateAdd(DateInterval.Second, Now.Second, .sth_create_date)

                        .Insert_Local()
                    Else
                        .Update_Local()
                    End If

                End With

                ' The size movement is written after the stock row so that sth_RECno, filled by
                ' the insert, links it to the line. Only positive quantities are saved.
                If BedenliIsle = True Then

                    With beden_har2
                        .BdnHar_DRECid_DBCno = 0
                        .BdnHar_DRECid_RECno = STOK_HAREKETLERI2.sth_RECno
                        .BdnHar_HarGor = STOK_HAREKETLERI2.sth_miktar
                        .BdnHar_fileid = 113
                        .BdnHar_Tipi = "S"

                        If .BdnHar_HarGor > 0 Then
                            If .BdnHar_RECno = 0 Then
                                .Insert_Local()
                            Else
                                .Update_Local()
                            End If
                        End If

                    End With

                End If

            Next
            ' The sequence is advanced past the return note just written and stored with
            ' SaveSetting, so the next return note starts from the new value.
            glb_IrsaliyeGuncelSira = glb_IrsaliyeGuncelSira + 1
            SaveSetting("glb_IrsaliyeGuncelSira", CStr(glb_IrsaliyeGuncelSira))
            'second run end
        End If

        ' Order delivered quantities are restored before the lines are rewritten and updated again
        ' after the third run. The pair must stay in this order so that the document's quantities
        ' are not counted twice.
        Call SipSevkTesMiktarlariniEskiHalineGetir(GetAnaEvrakTuru(EvrakTuru), EvrakTuru, STOK_HAREKETLERI.sth_evrakno_seri, STOK_HAREKETLERI.sth_evrakno_sira)

        j = 0
        'third run
        For i = 0 To CLng(clSTOK_HAREKETLERI.Count - 1)

            STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            STOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(i)
            BEDEN_HAREKETLERI = clBEDEN_HAREKETLERI.Item(i)

            STOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, STOK_HAREKETLERI)

            With STOK_HAREKETLERI
                .sth_satirno = j


                .sth_fat_recid_dbcno = 0
                .sth_fat_recid_recno = 0
                .sth_cari_kodu = cCARI_HESAPLAR.cari_kod
                .sth_tarih = dtTarih.Value.Date

                .sth_belge_tarih = dtBelgeTarih.Value.Date
                .sth_malkbl_sevk_tarihi = .sth_tarih
                .sth_fis_tarihi = .sth_tarih

                .sth_lastup_date = .sth_tarih
                .sth_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_lastup_date)
                .sth_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_lastup_date)
                .sth_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sth_lastup_date)

                .sth_evrakno_seri = txtEvrakSeri.Text

                ' A non-numeric sequence text raises a conversion error here, which jumps to HATA
                ' and ends the save with some lines possibly already written.
                .sth_evrakno_sira = CType(txtEvrakSira.Text, Long)

                .sth_giris_depo_no = cDEPOLAR_Cikis.dep_no
                .sth_cikis_depo_no = cDEPOLAR_Cikis.dep_no
                .sth_stok_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                .sth_cari_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
                .sth_plasiyer_kodu = cCARI_PERSONEL_TANIMLARI.cari_per_kod

                .sth_kur_tarihi = DateSerial(1899, 12, 30)
                .sth_har_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi
                .sth_stok_doviz_cinsi = cCARI_HESAPLAR.cari_doviz_cinsi

                .sth_har_doviz_kuru = CariDvz
                .sth_alt_doviz_kuru = Dvz
                .sth_stok_doviz_kuru = 1

                .sth_fis_tarihi = DateSerial(1899, 12, 30)
                .sth_adres_no = cCARI_HESAPLAR.cari_sevk_adres_no

                .sth_vardiya_tarihi = DateSerial(1899, 12, 30)
                .sth_belge_no = txtBelgeNo.Text

                If (.sth_evraktip = 13) And (.sth_tip = 0) And (.sth_normal_iade = 0) Then
                    'maliyet aktar
                    .sth_maliyet_ana = .sth_tutar - .sth_iskonto1 - .sth_iskonto2 - .sth_iskonto3 - .sth_iskonto4 - .sth_iskonto5 - .sth_iskonto6
                    .sth_maliyet_alternatif = .sth_maliyet_ana / Dvz
                    .sth_maliyet_orjinal = .sth_maliyet_ana
                End If

                .sth_fileid = 16

                If STOK_HAREKETLERI.sth_odeme_op = 0 Then
                    .sth_odeme_op = varsayilan_odeme_op
                Else
                    .sth_odeme_op = STOK_HAREKETLERI.sth_odeme_op
                End If


                ' With balance tracking on, each saved line's quantity is applied to the exit
                ' warehouse with the flag True.
                If StokBakiyesindenDus = True Then
                    StokBakiyeGuncelle(cDEPOLAR_Cikis.dep_no, .sth_stok_kod, .sth_tip, .sth_miktar, True)
                End If

                On Error Resume Next
                ' The shortened description is written through STOK_HAREKETLERI, which is the same
                ' object the With block refers to.
                If .sth_aciklama.Length > aciklama_max_karakter Then
                    STOK_HAREKETLERI.sth_aciklama = .sth_aciklama.Substring(0, aciklama_max_karakter)
                End If
                On Error GoTo HATA

                If .sth_RECno = 0 Then
                    .sth_create_date = .sth_tarih
                    .sth_create_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_create_date)
                    .sth_create_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_create_date)
                    .sth_create_date = DateAdd(DateInterval.Second, Now.Second, .sth_create_date)

                    .Insert_Local()
                Else
                    .Update_Local()
                End If
            End With

            ' Document descriptions are handled once per document, on the first line. Existing
            ' rows for this file id, type, movement tip, series and sequence are deleted. A new
            ' row is inserted only if at least one of the ten boxes has non-blank text, with
            ' apostrophes replaced by spaces.
            If i = 0 Then

                With EVRAK_ACIKLAMALARI
                    cmd.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & CStr(STOK_HAREKETLERI.sth_fileid) & " AND egk_evr_tip = " & CStr(STOK_HAREKETLERI.sth_evraktip) & " AND egk_hareket_tip = " & CStr(STOK_HAREKETLERI.sth_tip) & " AND egk_evr_seri = @evr_seri AND egk_evr_sira = " & CLng(txtEvrakSira.Text)
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@evr_seri", txtEvrakSeri.Text)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    If Trim(txtAciklama1.Text) <> "" Or Trim(txtAciklama2.Text) <> "" Or Trim(txtAciklama3.Text) <> "" Or Trim(txtAciklama4.Text) <> "" Or Trim(txtAciklama5.Text) <> "" Or Trim(txtAciklama6.Text) <> "" Or Trim(txtAciklama7.Text) <> "" Or Trim(txtAciklama8.Text) <> "" Or Trim(txtAciklama9.Text) <> "" Or Trim(txtAciklama10.Text) <> "" Then
                        .egk_dosyano = STOK_HAREKETLERI.sth_fileid
                        .egk_evr_tip = STOK_HAREKETLERI.sth_evraktip
                        .egk_hareket_tip = STOK_HAREKETLERI.sth_tip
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

            If BedenliIsle = True Then

                With BEDEN_HAREKETLERI
                    .BdnHar_DRECid_DBCno = 0
                    .BdnHar_DRECid_RECno = STOK_HAREKETLERI.sth_RECno
                    ' The size quantity is taken from the collection's line at the same index.
                    .BdnHar_HarGor = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar
                    .BdnHar_fileid = 113
                    .BdnHar_Tipi = "S"

                    ' Size movements with zero or negative quantity are neither inserted nor
                    ' updated.
                    If .BdnHar_HarGor > 0 Then
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If

                End With

            End If


            j = j + 1
        Next

        ' This call reads the series and sequence of the last line written, which now match the
        ' form's text boxes.
        Call SipSevkTesMiktarlariniGuncelle(AnaEvrakTuru, EvrakTuru, STOK_HAREKETLERI.sth_evrakno_seri, STOK_HAREKETLERI.sth_evrakno_sira)

        ' The result is set before printing, so an error raised while printing still reports the
        ' save as successful.
        Kaydet_StokIrsaliye = True

        ' Printing is offered unless the setting is exactly "0". A missing setting returns an
        ' empty string, so the prompt is still shown.
        If GetSetting("kisit_IrsaliyeYazdirma", "") <> "0" Then

            If MsgBox("Fişi yazdırmak ister misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton1, "Yazdır?") = MsgBoxResult.Yes Then

                ' When enabled, the user picks a report layout first. A layout chosen with OK
                ' replaces glb_RptIrsaliye before Irsaliye_Yazdir runs.
                If glb_bRptIrsaliyeSorulsun = 1 Then

                    Dim frmPrintDesigners1 As New frmPrintDesigners
                    With frmPrintDesigners1
                        .FormShow(typAnaEvrakTuru.Irsaliye)
                        If .Result = MsgBoxResult.Ok Then glb_RptIrsaliye = .ReportName
                    End With
                    frmPrintDesigners1.Dispose()

                End If

                Irsaliye_Yazdir()

            End If
        End If

        System.Windows.Forms.Application.DoEvents()
        Exit Function
' Any error raised under GoTo HATA ends up here. The message shows the error number and
' description, and the function returns whatever result was set before the error.
HATA:
        MsgBox("(Kaydet_StokIrsaliye) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

#End Region


End Class
