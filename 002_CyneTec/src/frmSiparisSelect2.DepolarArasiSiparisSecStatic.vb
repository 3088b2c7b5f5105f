' Loads the depot-transfer order picked in the grSiparis grid into the form-level lists
' clDEPOLAR_ARASI_SIPARISLER, clSIPARISLER, clBEDEN_HAREKETLERI and clSTOKLAR, then closes the
' form with Result set to Ok. The order's series and number come from the selected DataTable row,
' and only lines that still have quantity left to deliver are read. When glb_SipSevkOnlineSec and
' glb_OnlineStokKartlari are both 1, one SQL Server query on dbConn returns the lines, stock cards
' and size movement ids. When both are 0, a SQL Server CE query on dbConnCE returns record
' numbers, and Select_Local fills each object. The lists run in parallel: index i in each list
' belongs to the same reader row, and each transfer line is copied into a clsSIPARISLER entry at
' that same index. Any load failure shows a message and returns without closing the form.
Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result is signalled through the form's Result field and the closing of the form, not
    ''' through a return value. Callers should check Result after the form closes, not the value
    ''' this function returns.
    ''' </summary>
    Private Function DepolarArasiSiparisSecStatic()
        ' Any runtime error from this line onward jumps to hata. That includes a bad cast of a
        ' grid value, a failed query and a failed property assignment. The handler releases
        ' whatever readers and connection this call opened.
        On Error GoTo hata

        Dim clBEDEN_HAREKETLERI1 As clsBEDEN_HAREKETLERI
        Dim clDEPOLAR_ARASI_SIPARISLER1 As clsDEPOLAR_ARASI_SIPARISLER
        Dim cmd As SqlClient.SqlCommand
        Dim clSIPARISLER1 As clsSIPARISLER
        Dim clSTOKLAR1 As clsSTOKLAR
        Dim drwSelectedRow As DataRow
        Dim dtComboTable As DataTable = New DataTable
        Dim i, siprow As Long
        Dim bDBConOpenedHere As Boolean
        ' Each branch assigns only one of the two readers per call. The other stays Nothing, which
        ' is why the handler tests each one before closing it.
        Dim mydatareader As SqlServerCe.SqlCeDataReader
        ' This is the SqlClient reader for the online branch. It must be closed before the
        ' per-line Select_Online calls run on dbConn, because a SqlClient connection normally
        ' allows only one open reader at a time.
        Dim strdatareader As SqlClient.SqlDataReader

        With grSiparis
            ' An empty grid ends the method silently, with no message. Result is left as it was
            ' and the form stays open.
            If .VisibleRowCount <= 0 Then
                Exit Function
            End If
            Dim myCurrCell As DataGridCell
            myCurrCell = .CurrentCell
            ' The grid's current row number is used directly as an index into the DataTable behind
            ' the grid. This only picks the right order while the grid rows are in the same order
            ' as the table rows.
            siprow = myCurrCell.RowNumber
            dtComboTable = DirectCast(.DataSource, DataTable)
            drwSelectedRow = dtComboTable.Rows(siprow)
        End With

        ' Evrak_Sira is read first so that a row without a real order number can be rejected. For
        ' example, a row holding 0 gives Sip_EvrakSira = 0, the check fails, and the user is asked
        ' to choose an order.
        Sip_EvrakSira = drwSelectedRow.Item("Evrak_Sira")

        If Sip_EvrakSira <= 0 Then
            MsgBox("Lütfen sipariş seçiniz!")
            Exit Function
        End If

        ' Sip_EvrakSeri and Sip_EvrakSira are form-level fields, so the chosen order's series and
        ' number stay available after this method returns. Both queries below filter on them.
        Sip_EvrakSeri = drwSelectedRow.Item("Evrak_Seri")
        Sip_EvrakSira = drwSelectedRow.Item("Evrak_Sira")
        ' These single instances are replaced on every pass of the loops below. The objects that
        ' matter are the ones appended to the lists.
        clDEPOLAR_ARASI_SIPARISLER1 = New clsDEPOLAR_ARASI_SIPARISLER(True)
        clSIPARISLER1 = New clsSIPARISLER(True, False)
        cmd = New SqlClient.SqlCommand()
        bDBConOpenedHere = False
        clBEDEN_HAREKETLERI1 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        clSTOKLAR1 = New clsSTOKLAR(True, False)
        ' New ArrayLists replace any lists from an earlier call, so every call starts from empty
        ' lists. If loading aborts partway, the lists keep only the rows added before the failure.
        clSTOKLAR = New System.Collections.ArrayList
        clDEPOLAR_ARASI_SIPARISLER = New System.Collections.ArrayList
        clSIPARISLER = New System.Collections.ArrayList
        clBEDEN_HAREKETLERI = New System.Collections.ArrayList

        ' Both flags must agree. With 1 and 1 the online branch runs, and with 0 and 0 the offline
        ' branch runs. Any mixed pair, such as glb_SipSevkOnlineSec = 1 with
        ' glb_OnlineStokKartlari = 0, reaches the final Else and stops with a message.
        If (glb_SipSevkOnlineSec = 1 And glb_OnlineStokKartlari = 1) Then
            ' bDBConOpenedHere records whether this call opened dbConn, so only a connection it
            ' opened is closed again, after the loop, on a failed size-record load, or in the
            ' error handler. A connection that was already open stays open.
            If dbConn.State <> ConnectionState.Open Then
                ' If the connection cannot be opened, the method exits after the message. The
                ' freshly reset lists stay empty and the form stays open.
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
                    Exit Function
                Else
                    bDBConOpenedHere = True
                End If
            End If
            ' The command reuses the shared dbConn, whether it was already open or was opened just
            ' above.
            cmd.Connection = dbConn
            With cmd
                ' Both joins are LEFT OUTER joins. A line whose stock code has no STOKLAR row, or
                ' no size movement, still comes back with NULL columns from that table.
                ' BdnHar_Tipi = 'B' sits in the join condition rather than in WHERE, so lines
                ' without such movements are kept. Each matching size movement adds its own row,
                ' so a line with two type 'B' movements appears twice. WITH (NOLOCK) reads without
                ' taking shared locks. Only lines with quantity still to deliver are returned:
                ' ssip_miktar 10 with ssip_teslim_miktar 4 leaves 6 and is returned, while 10 with
                ' 10 leaves 0 and is skipped.
                .CommandText = "SELECT     DEPOLAR_ARASI_SIPARISLER.ssip_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_miktar, DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar, BEDEN_HAREKETLERI.BdnHar_HarGor,BEDEN_HAREKETLERI.BdnHar_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod, " & _
                "                       STOKLAR.sto_RECno, STOKLAR.sto_RECid_DBCno,STOKLAR.sto_RECid_RECno,STOKLAR.sto_SpecRECno,STOKLAR.sto_iptal,STOKLAR.sto_fileid,STOKLAR.sto_hidden,STOKLAR.sto_kilitli, " & _
                "STOKLAR.sto_degisti,STOKLAR.sto_checksum,STOKLAR.sto_create_user,STOKLAR.sto_create_date,STOKLAR.sto_lastup_user,STOKLAR.sto_lastup_date,STOKLAR.sto_special1, " & _
                "STOKLAR.sto_special2,STOKLAR.sto_special3,STOKLAR.sto_kod,STOKLAR.sto_isim,STOKLAR.sto_kisa_ismi,STOKLAR.sto_yabanci_isim,STOKLAR.sto_sat_cari_kod, " & _
                "STOKLAR.sto_cins,STOKLAR.sto_doviz_cinsi,STOKLAR.sto_detay_takip,STOKLAR.sto_birim1_ad,STOKLAR.sto_birim1_katsayi,STOKLAR.sto_birim1_agirlik,STOKLAR.sto_birim1_en, " & _
                "STOKLAR.sto_birim1_boy,STOKLAR.sto_birim1_yukseklik,STOKLAR.sto_birim1_dara,STOKLAR.sto_birim2_ad,STOKLAR.sto_birim2_katsayi,STOKLAR.sto_birim2_agirlik,STOKLAR.sto_birim2_en, " & _
                "STOKLAR.sto_birim2_boy,STOKLAR.sto_birim2_yukseklik,STOKLAR.sto_birim2_dara,STOKLAR.sto_birim3_ad,STOKLAR.sto_birim3_katsayi,STOKLAR.sto_birim3_agirlik,STOKLAR.sto_birim3_en, " & _
                "STOKLAR.sto_birim3_boy,STOKLAR.sto_birim3_yukseklik,STOKLAR.sto_birim3_dara,sto_birim4_ad,STOKLAR.sto_birim4_katsayi,STOKLAR.sto_birim4_agirlik,STOKLAR.sto_birim4_en, " & _
                "STOKLAR.sto_birim4_boy,STOKLAR.sto_birim4_yukseklik,STOKLAR.sto_birim4_dara,STOKLAR.sto_muh_kod,STOKLAR.sto_muh_Iade_kod,STOKLAR.sto_muh_sat_muh_kod,STOKLAR.sto_muh_satIadmuhkod, " & _
                "STOKLAR.sto_muh_sat_isk_kod,STOKLAR.sto_muh_aIiskmuhkod,STOKLAR.sto_muh_satmalmuhkod,STOKLAR.sto_yurtdisi_satmuhk,STOKLAR.sto_ilavemasmuhkod,STOKLAR.sto_yatirimtesmuhkod,STOKLAR.sto_depsatmuhkod, " & _
                "STOKLAR.sto_depsatmalmuhkod,STOKLAR.sto_bagortsatmuhkod,STOKLAR.sto_satfiyfarkmuhkod,STOKLAR.sto_karorani,STOKLAR.sto_min_stok,STOKLAR.sto_siparis_stok,STOKLAR.sto_max_stok, " & _
                "STOKLAR.sto_ver_sip_birim,STOKLAR.sto_al_sip_birim,STOKLAR.sto_siparis_sure,STOKLAR.sto_perakende_vergi,STOKLAR.sto_toptan_vergi,STOKLAR.sto_yer_kod,STOKLAR.sto_alternatif1, " & _
                "STOKLAR.sto_alternatif2,STOKLAR.sto_alternatif3,STOKLAR.sto_alternatif4,STOKLAR.sto_alternatif5,STOKLAR.sto_elk_etk_tipi,STOKLAR.sto_raf_etiketli,STOKLAR.sto_etiket_bas, " & _
                "STOKLAR.sto_satis_dursun,STOKLAR.sto_siparis_dursun,STOKLAR.sto_malkabul_dursun,STOKLAR.sto_malkabul_gun1,STOKLAR.sto_malkabul_gun2,STOKLAR.sto_malkabul_gun3,STOKLAR.sto_malkabul_gun4, " & _
                "STOKLAR.sto_malkabul_gun5,STOKLAR.sto_malkabul_gun6,STOKLAR.sto_malkabul_gun7,STOKLAR.sto_siparis_gun1,STOKLAR.sto_siparis_gun2,STOKLAR.sto_siparis_gun3,STOKLAR.sto_siparis_gun4, " & _
                "STOKLAR.sto_siparis_gun5,STOKLAR.sto_siparis_gun6,STOKLAR.sto_siparis_gun7,STOKLAR.sto_iskon_yapilamaz,STOKLAR.sto_tasfiyede,STOKLAR.sto_alt_grup_no,STOKLAR.sto_kategori_kodu, " & _
                "STOKLAR.sto_urun_sorkod,STOKLAR.sto_altgrup_kod,STOKLAR.sto_anagrup_kod,STOKLAR.sto_uretici_kodu,STOKLAR.sto_sektor_kodu,STOKLAR.sto_reyon_kodu,STOKLAR.sto_muhgrup_kodu, " & _
                "STOKLAR.sto_ambalaj_kodu,STOKLAR.sto_marka_kodu,STOKLAR.sto_beden_kodu,STOKLAR.sto_renk_kodu,STOKLAR.sto_model_kodu,STOKLAR.sto_sezon_kodu,STOKLAR.sto_hammadde_kodu, " & _
                "STOKLAR.sto_kalkon_kodu,STOKLAR.sto_paket_kodu,STOKLAR.sto_mkod_artik,STOKLAR.sto_kasa_tarti_fl,STOKLAR.sto_bedenli_takip,STOKLAR.sto_renkDetayli,STOKLAR.sto_miktarondalikli_fl, " & _
                "STOKLAR.sto_pasif_fl,STOKLAR.sto_eksiyedusebilir_fl,STOKLAR.sto_GtipNo,STOKLAR.sto_puan,STOKLAR.sto_komisyon_orani,STOKLAR.sto_otvuygulama,STOKLAR.sto_otvtutar, " & _
                "STOKLAR.sto_otvliste,STOKLAR.sto_otvbirimi,STOKLAR.sto_prim_orani,STOKLAR.sto_garanti_sure,STOKLAR.sto_iplik_Ne_no,STOKLAR.sto_standartmaliyet,STOKLAR.sto_kanban_kasa_miktari," & _
                " STOKLAR.sto_oivuygulama,STOKLAR.sto_zraporu_stoku_fl,STOKLAR.sto_maxiskonto_orani," & _
                " DEPOLAR_ARASI_SIPARISLER.ssip_RECid_RECno,DEPOLAR_ARASI_SIPARISLER.ssip_special1,DEPOLAR_ARASI_SIPARISLER.ssip_special2,DEPOLAR_ARASI_SIPARISLER.ssip_special3,DEPOLAR_ARASI_SIPARISLER.ssip_iptal,DEPOLAR_ARASI_SIPARISLER.ssip_hidden,DEPOLAR_ARASI_SIPARISLER.ssip_kilitli," & _
                " DEPOLAR_ARASI_SIPARISLER.ssip_degisti,DEPOLAR_ARASI_SIPARISLER.ssip_checksum,DEPOLAR_ARASI_SIPARISLER.ssip_create_user,DEPOLAR_ARASI_SIPARISLER.ssip_create_date," & _
                " DEPOLAR_ARASI_SIPARISLER.ssip_lastup_user, DEPOLAR_ARASI_SIPARISLER.ssip_lastup_date, DEPOLAR_ARASI_SIPARISLER.ssip_tarih, DEPOLAR_ARASI_SIPARISLER.ssip_teslim_tarih, DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri, DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira," & _
                " DEPOLAR_ARASI_SIPARISLER.ssip_satirno, DEPOLAR_ARASI_SIPARISLER.ssip_belgeno, DEPOLAR_ARASI_SIPARISLER.ssip_belge_tarih, DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod, DEPOLAR_ARASI_SIPARISLER.ssip_miktar, DEPOLAR_ARASI_SIPARISLER.ssip_b_fiyat," & _
                " DEPOLAR_ARASI_SIPARISLER.ssip_tutar, DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar, DEPOLAR_ARASI_SIPARISLER.ssip_aciklama, DEPOLAR_ARASI_SIPARISLER.ssip_cikdepo, DEPOLAR_ARASI_SIPARISLER.ssip_birim_pntr,DEPOLAR_ARASI_SIPARISLER.ssip_kapat_fl" & _
                " FROM         DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK) LEFT OUTER JOIN" & _
                "                       STOKLAR WITH (NOLOCK) ON DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod = STOKLAR.sto_kod LEFT OUTER JOIN" & _
                "                       BEDEN_HAREKETLERI WITH (NOLOCK) ON DEPOLAR_ARASI_SIPARISLER.ssip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND BEDEN_HAREKETLERI.BdnHar_Tipi = 'B'" & _
                " WHERE     (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri = @seri) AND (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira = " & Sip_EvrakSira & ")  AND (DEPOLAR_ARASI_SIPARISLER.ssip_miktar - DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar > 0)" & _
                " ORDER BY DEPOLAR_ARASI_SIPARISLER.ssip_satirno "
                ' The series is passed as the @seri parameter. The number is written into the
                ' command text as the value of Sip_EvrakSira.
                .Parameters.AddWithValue("@seri", Sip_EvrakSeri)

            End With
            ' Rows arrive ordered by ssip_satirno, and the lists are filled in that order, so list
            ' index i follows line order.
            strdatareader = cmd.ExecuteReader

            While strdatareader.Read()
                ' Each reader row gets a fresh object. Reusing one instance would make every list
                ' entry point to the same object.
                clDEPOLAR_ARASI_SIPARISLER1 = New clsDEPOLAR_ARASI_SIPARISLER(True)
                ' Numeric, flag and date columns fall back to 0 through IfDBNull, and text columns
                ' fall back to "". All the assignments in this loop follow that pattern.
                clDEPOLAR_ARASI_SIPARISLER1.ssip_RECno = IfDBNull(strdatareader("ssip_RECno"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_RECid_RECno = IfDBNull(strdatareader("ssip_RECid_RECno"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_special1 = IfDBNull(strdatareader("ssip_special1"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_special2 = IfDBNull(strdatareader("ssip_special2"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_special3 = IfDBNull(strdatareader("ssip_special3"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_iptal = IfDBNull(strdatareader("ssip_iptal"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_hidden = IfDBNull(strdatareader("ssip_hidden"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_kilitli = IfDBNull(strdatareader("ssip_kilitli"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_degisti = IfDBNull(strdatareader("ssip_degisti"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_checksum = IfDBNull(strdatareader("ssip_checksum"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_create_user = IfDBNull(strdatareader("ssip_create_user"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_create_date = IfDBNull(strdatareader("ssip_create_date"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_lastup_user = IfDBNull(strdatareader("ssip_lastup_user"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_lastup_date = IfDBNull(strdatareader("ssip_lastup_date"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_tarih = IfDBNull(strdatareader("ssip_tarih"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_teslim_tarih = IfDBNull(strdatareader("ssip_teslim_tarih"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_evrakno_seri = IfDBNull(strdatareader("ssip_evrakno_seri"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_evrakno_sira = IfDBNull(strdatareader("ssip_evrakno_sira"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_satirno = IfDBNull(strdatareader("ssip_satirno"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_belgeno = IfDBNull(strdatareader("ssip_belgeno"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_belge_tarih = IfDBNull(strdatareader("ssip_belge_tarih"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_stok_kod = IfDBNull(strdatareader("ssip_stok_kod"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_miktar = IfDBNull(strdatareader("ssip_miktar"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_b_fiyat = IfDBNull(strdatareader("ssip_b_fiyat"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_tutar = IfDBNull(strdatareader("ssip_tutar"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_teslim_miktar = IfDBNull(strdatareader("ssip_teslim_miktar"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_aciklama = IfDBNull(strdatareader("ssip_aciklama"), "")
                clDEPOLAR_ARASI_SIPARISLER1.ssip_cikdepo = IfDBNull(strdatareader("ssip_cikdepo"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_birim_pntr = IfDBNull(strdatareader("ssip_birim_pntr"), 0)
                clDEPOLAR_ARASI_SIPARISLER1.ssip_kapat_fl = IfDBNull(strdatareader("ssip_kapat_fl"), 0)
                ' The transfer-line object is added first. The size and stock objects are then
                ' added from the same row, which keeps the three lists at equal length.
                clDEPOLAR_ARASI_SIPARISLER.Add(clDEPOLAR_ARASI_SIPARISLER1)

                ' A size object is appended for every row, even when the row has no size movement.
                ' This keeps index i in clBEDEN_HAREKETLERI in step with the other lists.
                clBEDEN_HAREKETLERI1 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                ' BdnHar_RECno is only assigned when the joined value is positive. A row with no
                ' size movement leaves it at the constructor's value, and the > 0 test in the next
                ' loop then skips the load for it.
                If IfDBNull(strdatareader("BdnHar_RECno"), 0) > 0 Then
                    clBEDEN_HAREKETLERI1.BdnHar_RECno = IfDBNull(strdatareader("BdnHar_RECno"), 0)
                End If
                clBEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI1)

                ' The stock card is built entirely from the joined STOKLAR columns, so the online
                ' branch needs no further query per stock card.
                clSTOKLAR1 = New clsSTOKLAR(True, False)
                clSTOKLAR1.sto_RECno = IfDBNull(strdatareader("sto_RECno"), 0)
                clSTOKLAR1.sto_RECid_DBCno = IfDBNull(strdatareader("sto_RECid_DBCno"), 0)
                clSTOKLAR1.sto_RECid_RECno = IfDBNull(strdatareader("sto_RECid_RECno"), 0)
                clSTOKLAR1.sto_SpecRECno = IfDBNull(strdatareader("sto_SpecRECno"), 0)
                clSTOKLAR1.sto_iptal = IfDBNull(strdatareader("sto_iptal"), 0)
                clSTOKLAR1.sto_fileid = IfDBNull(strdatareader("sto_fileid"), 0)
                clSTOKLAR1.sto_hidden = IfDBNull(strdatareader("sto_hidden"), 0)
                clSTOKLAR1.sto_kilitli = IfDBNull(strdatareader("sto_kilitli"), 0)
                clSTOKLAR1.sto_degisti = IfDBNull(strdatareader("sto_degisti"), 0)
                clSTOKLAR1.sto_checksum = IfDBNull(strdatareader("sto_checksum"), 0)
                clSTOKLAR1.sto_create_user = IfDBNull(strdatareader("sto_create_user"), 0)
                clSTOKLAR1.sto_create_date = IfDBNull(strdatareader("sto_create_date"), 0)
                clSTOKLAR1.sto_lastup_user = IfDBNull(strdatareader("sto_lastup_user"), 0)
                clSTOKLAR1.sto_lastup_date = IfDBNull(strdatareader("sto_lastup_date"), 0)
                clSTOKLAR1.sto_special1 = IfDBNull(strdatareader("sto_special1"), "")
                clSTOKLAR1.sto_special2 = IfDBNull(strdatareader("sto_special2"), "")
                clSTOKLAR1.sto_special3 = IfDBNull(strdatareader("sto_special3"), "")
                clSTOKLAR1.sto_kod = IfDBNull(strdatareader("sto_kod"), "")
                clSTOKLAR1.sto_isim = IfDBNull(strdatareader("sto_isim"), "")
                clSTOKLAR1.sto_kisa_ismi = IfDBNull(strdatareader("sto_kisa_ismi"), "")
                clSTOKLAR1.sto_yabanci_isim = IfDBNull(strdatareader("sto_yabanci_isim"), "")
                clSTOKLAR1.sto_sat_cari_kod = IfDBNull(strdatareader("sto_sat_cari_kod"), "")
                clSTOKLAR1.sto_cins = IfDBNull(strdatareader("sto_cins"), 0)
                clSTOKLAR1.sto_doviz_cinsi = IfDBNull(strdatareader("sto_doviz_cinsi"), 0)
                clSTOKLAR1.sto_detay_takip = IfDBNull(strdatareader("sto_detay_takip"), 0)
                clSTOKLAR1.sto_birim1_ad = IfDBNull(strdatareader("sto_birim1_ad"), "")
                clSTOKLAR1.sto_birim1_katsayi = IfDBNull(strdatareader("sto_birim1_katsayi"), 0)
                clSTOKLAR1.sto_birim1_agirlik = IfDBNull(strdatareader("sto_birim1_agirlik"), 0)
                clSTOKLAR1.sto_birim1_en = IfDBNull(strdatareader("sto_birim1_en"), 0)
                clSTOKLAR1.sto_birim1_boy = IfDBNull(strdatareader("sto_birim1_boy"), 0)
                clSTOKLAR1.sto_birim1_yukseklik = IfDBNull(strdatareader("sto_birim1_yukseklik"), 0)
                clSTOKLAR1.sto_birim1_dara = IfDBNull(strdatareader("sto_birim1_dara"), 0)
                clSTOKLAR1.sto_birim2_ad = IfDBNull(strdatareader("sto_birim2_ad"), "")
                clSTOKLAR1.sto_birim2_katsayi = IfDBNull(strdatareader("sto_birim2_katsayi"), 0)
                clSTOKLAR1.sto_birim2_agirlik = IfDBNull(strdatareader("sto_birim2_agirlik"), 0)
                clSTOKLAR1.sto_birim2_en = IfDBNull(strdatareader("sto_birim2_en"), 0)
                clSTOKLAR1.sto_birim2_boy = IfDBNull(strdatareader("sto_birim2_boy"), 0)
                clSTOKLAR1.sto_birim2_yukseklik = IfDBNull(strdatareader("sto_birim2_yukseklik"), 0)
                clSTOKLAR1.sto_birim2_dara = IfDBNull(strdatareader("sto_birim2_dara"), 0)
                clSTOKLAR1.sto_birim3_ad = IfDBNull(strdatareader("sto_birim3_ad"), "")
                clSTOKLAR1.sto_birim3_katsayi = IfDBNull(strdatareader("sto_birim3_katsayi"), 0)
                clSTOKLAR1.sto_birim3_agirlik = IfDBNull(strdatareader("sto_birim3_agirlik"), 0)
                clSTOKLAR1.sto_birim3_en = IfDBNull(strdatareader("sto_birim3_en"), 0)
                clSTOKLAR1.sto_birim3_boy = IfDBNull(strdatareader("sto_birim3_boy"), 0)
                clSTOKLAR1.sto_birim3_yukseklik = IfDBNull(strdatareader("sto_birim3_yukseklik"), 0)
                clSTOKLAR1.sto_birim3_dara = IfDBNull(strdatareader("sto_birim3_dara"), 0)
                clSTOKLAR1.sto_birim4_ad = IfDBNull(strdatareader("sto_birim4_ad"), "")
                clSTOKLAR1.sto_birim4_katsayi = IfDBNull(strdatareader("sto_birim4_katsayi"), 0)
                clSTOKLAR1.sto_birim4_agirlik = IfDBNull(strdatareader("sto_birim4_agirlik"), 0)
                clSTOKLAR1.sto_birim4_en = IfDBNull(strdatareader("sto_birim4_en"), 0)
                clSTOKLAR1.sto_birim4_boy = IfDBNull(strdatareader("sto_birim4_boy"), 0)
                clSTOKLAR1.sto_birim4_yukseklik = IfDBNull(strdatareader("sto_birim4_yukseklik"), 0)
                clSTOKLAR1.sto_birim4_dara = IfDBNull(strdatareader("sto_birim4_dara"), 0)
                clSTOKLAR1.sto_muh_kod = IfDBNull(strdatareader("sto_muh_kod"), "")
                clSTOKLAR1.sto_muh_Iade_kod = IfDBNull(strdatareader("sto_muh_Iade_kod"), "")
                clSTOKLAR1.sto_muh_sat_muh_kod = IfDBNull(strdatareader("sto_muh_sat_muh_kod"), "")
                clSTOKLAR1.sto_muh_satIadmuhkod = IfDBNull(strdatareader("sto_muh_satIadmuhkod"), "")
                clSTOKLAR1.sto_muh_sat_isk_kod = IfDBNull(strdatareader("sto_muh_sat_isk_kod"), "")
                clSTOKLAR1.sto_muh_aIiskmuhkod = IfDBNull(strdatareader("sto_muh_aIiskmuhkod"), "")
                clSTOKLAR1.sto_muh_satmalmuhkod = IfDBNull(strdatareader("sto_muh_satmalmuhkod"), "")
                clSTOKLAR1.sto_yurtdisi_satmuhk = IfDBNull(strdatareader("sto_yurtdisi_satmuhk"), 0)
                clSTOKLAR1.sto_ilavemasmuhkod = IfDBNull(strdatareader("sto_ilavemasmuhkod"), "")
                clSTOKLAR1.sto_yatirimtesmuhkod = IfDBNull(strdatareader("sto_yatirimtesmuhkod"), "")
                clSTOKLAR1.sto_depsatmuhkod = IfDBNull(strdatareader("sto_depsatmuhkod"), "")
                clSTOKLAR1.sto_depsatmalmuhkod = IfDBNull(strdatareader("sto_depsatmalmuhkod"), "")
                clSTOKLAR1.sto_bagortsatmuhkod = IfDBNull(strdatareader("sto_bagortsatmuhkod"), "")
                clSTOKLAR1.sto_satfiyfarkmuhkod = IfDBNull(strdatareader("sto_satfiyfarkmuhkod"), "")
                clSTOKLAR1.sto_karorani = IfDBNull(strdatareader("sto_karorani"), 0)
                clSTOKLAR1.sto_min_stok = IfDBNull(strdatareader("sto_min_stok"), 0)
                clSTOKLAR1.sto_siparis_stok = IfDBNull(strdatareader("sto_siparis_stok"), 0)
                clSTOKLAR1.sto_max_stok = IfDBNull(strdatareader("sto_max_stok"), 0)
                clSTOKLAR1.sto_ver_sip_birim = IfDBNull(strdatareader("sto_ver_sip_birim"), 0)
                clSTOKLAR1.sto_al_sip_birim = IfDBNull(strdatareader("sto_al_sip_birim"), 0)
                clSTOKLAR1.sto_siparis_sure = IfDBNull(strdatareader("sto_siparis_sure"), 0)
                clSTOKLAR1.sto_perakende_vergi = IfDBNull(strdatareader("sto_perakende_vergi"), 0)
                clSTOKLAR1.sto_toptan_vergi = IfDBNull(strdatareader("sto_toptan_vergi"), 0)
                clSTOKLAR1.sto_yer_kod = IfDBNull(strdatareader("sto_yer_kod"), "")
                clSTOKLAR1.sto_alternatif1 = IfDBNull(strdatareader("sto_alternatif1"), "")
                clSTOKLAR1.sto_alternatif2 = IfDBNull(strdatareader("sto_alternatif2"), "")
                clSTOKLAR1.sto_alternatif3 = IfDBNull(strdatareader("sto_alternatif3"), "")
                clSTOKLAR1.sto_alternatif4 = IfDBNull(strdatareader("sto_alternatif4"), "")
                clSTOKLAR1.sto_alternatif5 = IfDBNull(strdatareader("sto_alternatif5"), "")
                clSTOKLAR1.sto_elk_etk_tipi = IfDBNull(strdatareader("sto_elk_etk_tipi"), 0)
                clSTOKLAR1.sto_raf_etiketli = IfDBNull(strdatareader("sto_raf_etiketli"), 0)
                clSTOKLAR1.sto_etiket_bas = IfDBNull(strdatareader("sto_etiket_bas"), 0)
                clSTOKLAR1.sto_satis_dursun = IfDBNull(strdatareader("sto_satis_dursun"), 0)
                clSTOKLAR1.sto_siparis_dursun = IfDBNull(strdatareader("sto_siparis_dursun"), 0)
                clSTOKLAR1.sto_malkabul_dursun = IfDBNull(strdatareader("sto_malkabul_dursun"), 0)
                clSTOKLAR1.sto_malkabul_gun1 = IfDBNull(strdatareader("sto_malkabul_gun1"), 0)
                clSTOKLAR1.sto_malkabul_gun2 = IfDBNull(strdatareader("sto_malkabul_gun2"), 0)
                clSTOKLAR1.sto_malkabul_gun3 = IfDBNull(strdatareader("sto_malkabul_gun3"), 0)
                clSTOKLAR1.sto_malkabul_gun4 = IfDBNull(strdatareader("sto_malkabul_gun4"), 0)
                clSTOKLAR1.sto_malkabul_gun5 = IfDBNull(strdatareader("sto_malkabul_gun5"), 0)
                clSTOKLAR1.sto_malkabul_gun6 = IfDBNull(strdatareader("sto_malkabul_gun6"), 0)
                clSTOKLAR1.sto_malkabul_gun7 = IfDBNull(strdatareader("sto_malkabul_gun7"), 0)
                clSTOKLAR1.sto_siparis_gun1 = IfDBNull(strdatareader("sto_siparis_gun1"), 0)
                clSTOKLAR1.sto_siparis_gun2 = IfDBNull(strdatareader("sto_siparis_gun2"), 0)
                clSTOKLAR1.sto_siparis_gun3 = IfDBNull(strdatareader("sto_siparis_gun3"), 0)
                clSTOKLAR1.sto_siparis_gun4 = IfDBNull(strdatareader("sto_siparis_gun4"), 0)
                clSTOKLAR1.sto_siparis_gun5 = IfDBNull(strdatareader("sto_siparis_gun5"), 0)
                clSTOKLAR1.sto_siparis_gun6 = IfDBNull(strdatareader("sto_siparis_gun6"), 0)
                clSTOKLAR1.sto_siparis_gun7 = IfDBNull(strdatareader("sto_siparis_gun7"), 0)
                clSTOKLAR1.sto_iskon_yapilamaz = IfDBNull(strdatareader("sto_iskon_yapilamaz"), 0)
                clSTOKLAR1.sto_tasfiyede = IfDBNull(strdatareader("sto_tasfiyede"), 0)
                clSTOKLAR1.sto_alt_grup_no = IfDBNull(strdatareader("sto_alt_grup_no"), 0)
                clSTOKLAR1.sto_kategori_kodu = IfDBNull(strdatareader("sto_kategori_kodu"), "")
                clSTOKLAR1.sto_urun_sorkod = IfDBNull(strdatareader("sto_urun_sorkod"), "")
                clSTOKLAR1.sto_altgrup_kod = IfDBNull(strdatareader("sto_altgrup_kod"), "")
                clSTOKLAR1.sto_anagrup_kod = IfDBNull(strdatareader("sto_anagrup_kod"), "")
                clSTOKLAR1.sto_uretici_kodu = IfDBNull(strdatareader("sto_uretici_kodu"), "")
                clSTOKLAR1.sto_sektor_kodu = IfDBNull(strdatareader("sto_sektor_kodu"), "")
                clSTOKLAR1.sto_reyon_kodu = IfDBNull(strdatareader("sto_reyon_kodu"), "")
                clSTOKLAR1.sto_muhgrup_kodu = IfDBNull(strdatareader("sto_muhgrup_kodu"), "")
                clSTOKLAR1.sto_ambalaj_kodu = IfDBNull(strdatareader("sto_ambalaj_kodu"), "")
                clSTOKLAR1.sto_marka_kodu = IfDBNull(strdatareader("sto_marka_kodu"), "")
                clSTOKLAR1.sto_beden_kodu = IfDBNull(strdatareader("sto_beden_kodu"), "")
                clSTOKLAR1.sto_renk_kodu = IfDBNull(strdatareader("sto_renk_kodu"), "")
                clSTOKLAR1.sto_model_kodu = IfDBNull(strdatareader("sto_model_kodu"), "")
                clSTOKLAR1.sto_sezon_kodu = IfDBNull(strdatareader("sto_sezon_kodu"), "")
                clSTOKLAR1.sto_hammadde_kodu = IfDBNull(strdatareader("sto_hammadde_kodu"), "")
                clSTOKLAR1.sto_kalkon_kodu = IfDBNull(strdatareader("sto_kalkon_kodu"), "")
                clSTOKLAR1.sto_paket_kodu = IfDBNull(strdatareader("sto_paket_kodu"), "")
                clSTOKLAR1.sto_mkod_artik = IfDBNull(strdatareader("sto_mkod_artik"), "")
                clSTOKLAR1.sto_kasa_tarti_fl = IfDBNull(strdatareader("sto_kasa_tarti_fl"), 0)
                clSTOKLAR1.sto_bedenli_takip = IfDBNull(strdatareader("sto_bedenli_takip"), 0)
                clSTOKLAR1.sto_renkDetayli = IfDBNull(strdatareader("sto_renkDetayli"), 0)
                clSTOKLAR1.sto_miktarondalikli_fl = IfDBNull(strdatareader("sto_miktarondalikli_fl"), 0)
                clSTOKLAR1.sto_pasif_fl = IfDBNull(strdatareader("sto_pasif_fl"), 0)
                clSTOKLAR1.sto_eksiyedusebilir_fl = IfDBNull(strdatareader("sto_eksiyedusebilir_fl"), 0)
                clSTOKLAR1.sto_GtipNo = IfDBNull(strdatareader("sto_GtipNo"), "")
                clSTOKLAR1.sto_puan = IfDBNull(strdatareader("sto_puan"), 0)
                clSTOKLAR1.sto_komisyon_orani = IfDBNull(strdatareader("sto_komisyon_orani"), 0)
                clSTOKLAR1.sto_otvuygulama = IfDBNull(strdatareader("sto_otvuygulama"), 0)
                clSTOKLAR1.sto_otvtutar = IfDBNull(strdatareader("sto_otvtutar"), 0)
                clSTOKLAR1.sto_otvliste = IfDBNull(strdatareader("sto_otvliste"), 0)
                clSTOKLAR1.sto_otvbirimi = IfDBNull(strdatareader("sto_otvbirimi"), 0)
                clSTOKLAR1.sto_prim_orani = IfDBNull(strdatareader("sto_prim_orani"), 0)
                clSTOKLAR1.sto_garanti_sure = IfDBNull(strdatareader("sto_garanti_sure"), 0)
                clSTOKLAR1.sto_iplik_Ne_no = IfDBNull(strdatareader("sto_iplik_Ne_no"), 0)
                clSTOKLAR1.sto_standartmaliyet = IfDBNull(strdatareader("sto_standartmaliyet"), 0)
                clSTOKLAR1.sto_kanban_kasa_miktari = IfDBNull(strdatareader("sto_kanban_kasa_miktari"), 0)
                clSTOKLAR1.sto_oivuygulama = IfDBNull(strdatareader("sto_oivuygulama"), 0)
                clSTOKLAR1.sto_zraporu_stoku_fl = IfDBNull(strdatareader("sto_zraporu_stoku_fl"), 0)
                clSTOKLAR1.sto_maxiskonto_orani = IfDBNull(strdatareader("sto_maxiskonto_orani"), 0)
                ' After this line, all three lists have grown by one entry for the current reader
                ' row.
                clSTOKLAR.Add(clSTOKLAR1)
            End While
            ' The reader is closed before the per-line loop, so this method leaves no reader open
            ' on dbConn while the Select_Online calls run.
            strdatareader.Close()

            ' This loop walks the transfer lines in list order. Each iteration builds one order
            ' entry and loads the paired size movement.
            For i = 0 To clDEPOLAR_ARASI_SIPARISLER.Count - 1
                clDEPOLAR_ARASI_SIPARISLER1 = CType(clDEPOLAR_ARASI_SIPARISLER.Item(i), clsDEPOLAR_ARASI_SIPARISLER)

                ' Each transfer line becomes a separate clsSIPARISLER entry. Code that works with
                ' clSIPARISLER can then treat the depot-transfer order like a regular order.
                clSIPARISLER1 = New clsSIPARISLER(True, False)

                With clSIPARISLER1
                    .sip_RECno = clDEPOLAR_ARASI_SIPARISLER1.ssip_RECno
                    .sip_RECid_RECno = clDEPOLAR_ARASI_SIPARISLER1.ssip_RECid_RECno
                    .sip_special1 = clDEPOLAR_ARASI_SIPARISLER1.ssip_special1
                    .sip_special2 = clDEPOLAR_ARASI_SIPARISLER1.ssip_special2
                    .sip_special3 = clDEPOLAR_ARASI_SIPARISLER1.ssip_special3
                    .sip_iptal = clDEPOLAR_ARASI_SIPARISLER1.ssip_iptal
                    .sip_hidden = clDEPOLAR_ARASI_SIPARISLER1.ssip_hidden
                    .sip_kilitli = clDEPOLAR_ARASI_SIPARISLER1.ssip_kilitli
                    .sip_degisti = clDEPOLAR_ARASI_SIPARISLER1.ssip_degisti
                    .sip_checksum = clDEPOLAR_ARASI_SIPARISLER1.ssip_checksum
                    .sip_create_user = clDEPOLAR_ARASI_SIPARISLER1.ssip_create_user
                    .sip_create_date = clDEPOLAR_ARASI_SIPARISLER1.ssip_create_date
                    .sip_lastup_user = clDEPOLAR_ARASI_SIPARISLER1.ssip_lastup_user
                    .sip_lastup_date = clDEPOLAR_ARASI_SIPARISLER1.ssip_lastup_date
                    .sip_tarih = clDEPOLAR_ARASI_SIPARISLER1.ssip_tarih
                    .sip_teslim_tarih = clDEPOLAR_ARASI_SIPARISLER1.ssip_teslim_tarih
                    .sip_evrakno_seri = clDEPOLAR_ARASI_SIPARISLER1.ssip_evrakno_seri
                    .sip_evrakno_sira = clDEPOLAR_ARASI_SIPARISLER1.ssip_evrakno_sira
                    .sip_satirno = clDEPOLAR_ARASI_SIPARISLER1.ssip_satirno
                    .sip_belgeno = clDEPOLAR_ARASI_SIPARISLER1.ssip_belgeno
                    .sip_belge_tarih = clDEPOLAR_ARASI_SIPARISLER1.ssip_belge_tarih
                    .sip_stok_kod = clDEPOLAR_ARASI_SIPARISLER1.ssip_stok_kod
                    .sip_miktar = clDEPOLAR_ARASI_SIPARISLER1.ssip_miktar
                    .sip_b_fiyat = clDEPOLAR_ARASI_SIPARISLER1.ssip_b_fiyat
                    .sip_tutar = clDEPOLAR_ARASI_SIPARISLER1.ssip_tutar
                    .sip_teslim_miktar = clDEPOLAR_ARASI_SIPARISLER1.ssip_teslim_miktar
                    .sip_aciklama = clDEPOLAR_ARASI_SIPARISLER1.ssip_aciklama
                    ' The transfer line's ssip_cikdepo value becomes the order's depot number. No
                    ' other depot field is mapped.
                    .sip_depono = clDEPOLAR_ARASI_SIPARISLER1.ssip_cikdepo
                    .sip_birim_pntr = clDEPOLAR_ARASI_SIPARISLER1.ssip_birim_pntr
                    .sip_kapat_fl = clDEPOLAR_ARASI_SIPARISLER1.ssip_kapat_fl

                End With
                ' The clSIPARISLER entry is added before the size load. If that load fails, this
                ' entry has already been added for the current line.
                clSIPARISLER.Add(clSIPARISLER1)

                ' The size movement is taken at the same index i, which only works because the
                ' reading loop appended to both lists once per row.
                clBEDEN_HAREKETLERI1 = CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI)

                If clBEDEN_HAREKETLERI1.BdnHar_RECno > 0 Then
                    ' A failed online load of the size movement stops the whole selection. The
                    ' connection is closed only if this call opened it, and the form stays open.
                    If clBEDEN_HAREKETLERI1.Select_Online = False Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", 64)
                        If bDBConOpenedHere = True Then
                            StopDBConn()
                        End If
                        Exit Function
                    End If
                End If
                ' Setting the variable to Nothing only drops this local reference. The list still
                ' holds the loaded object.
                clBEDEN_HAREKETLERI1 = Nothing

            Next
            ' After a complete pass, the connection is closed again only when this call opened it.
            ' A connection that was open before the call stays open.
            If bDBConOpenedHere = True Then
                StopDBConn()
            End If

        ElseIf (glb_SipSevkOnlineSec = 0 And glb_OnlineStokKartlari = 0) Then
            ' The offline branch uses dbConnCE as it stands. This method neither opens nor closes
            ' that connection.
            Dim myCommandCE As New SqlServerCe.SqlCeCommand
            myCommandCE.Connection = dbConnCE
            With myCommandCE
                ' Unlike the online query, STOKLAR is joined with INNER JOIN, so a line without a
                ' matching stock card is left out here. A line without a size movement gets a NULL
                ' BEDEN_HAREKETLERI.bTransfer from the left join, and the IS NULL test keeps it. A
                ' line whose size movement has bTransfer outside -1 and -2 is dropped. Transfer
                ' lines must themselves have bTransfer -1 or -2 and quantity still to deliver.
                .CommandText = "SELECT     DEPOLAR_ARASI_SIPARISLER.ssip_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_miktar, DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar, BEDEN_HAREKETLERI.BdnHar_HarGor,BEDEN_HAREKETLERI.BdnHar_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod, " & _
                "                       STOKLAR.sto_RECno " & _
                "FROM         DEPOLAR_ARASI_SIPARISLER INNER JOIN " & _
                "                      STOKLAR ON DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod = STOKLAR.sto_kod LEFT OUTER JOIN " & _
                "                      BEDEN_HAREKETLERI ON DEPOLAR_ARASI_SIPARISLER.ssip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND BEDEN_HAREKETLERI.BdnHar_Tipi = 'B' " & _
                "WHERE ((BEDEN_HAREKETLERI.bTransfer = -1 OR BEDEN_HAREKETLERI.bTransfer = -2) " & _
                "OR BEDEN_HAREKETLERI.bTransfer IS NULL )" & _
                " AND (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri = @seri) AND (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira = " & Sip_EvrakSira & ") " & _
                " AND (DEPOLAR_ARASI_SIPARISLER.bTransfer = -1 OR DEPOLAR_ARASI_SIPARISLER.bTransfer = -2) " & _
                " AND (DEPOLAR_ARASI_SIPARISLER.ssip_miktar - DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar > 0)" & _
                " ORDER BY DEPOLAR_ARASI_SIPARISLER.ssip_satirno "
                ' As in the online branch, the series goes in as @seri and the number is written
                ' into the command text.
                .Parameters.AddWithValue("@seri", Sip_EvrakSeri)

            End With
            mydatareader = myCommandCE.ExecuteReader
            While mydatareader.Read()
                clDEPOLAR_ARASI_SIPARISLER1 = New clsDEPOLAR_ARASI_SIPARISLER(True)
                ' Only record numbers are read from this query. The remaining transfer-line fields
                ' copied below are set on this object by the Select_Local call in the next loop.
                clDEPOLAR_ARASI_SIPARISLER1.ssip_RECno = IfDBNull(mydatareader("ssip_RECno"), 0)

                clBEDEN_HAREKETLERI1 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

                If IfDBNull(mydatareader("BdnHar_RECno"), 0) > 0 Then
                    clBEDEN_HAREKETLERI1.BdnHar_RECno = IfDBNull(mydatareader("BdnHar_RECno"), 0)
                End If

                ' The transfer-line and size objects are appended together for every row, keeping
                ' both lists at the same index as the stock list.
                clDEPOLAR_ARASI_SIPARISLER.Add(clDEPOLAR_ARASI_SIPARISLER1)
                clBEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI1)

                clSTOKLAR1 = New clsSTOKLAR(True, False)
                ' Only sto_RECno is set here. The full stock card is loaded later, in the loop,
                ' through the object at the same index.
                clSTOKLAR1.sto_RECno = IfDBNull(mydatareader("sto_RECno"), 0)

                clSTOKLAR.Add(clSTOKLAR1)
            End While
            ' The reader and command are released before the per-line loads, so none of them is
            ' left open on dbConnCE during those calls.
            mydatareader.Close()
            mydatareader.Dispose()
            myCommandCE.Dispose()

            For i = 0 To clDEPOLAR_ARASI_SIPARISLER.Count - 1
                clDEPOLAR_ARASI_SIPARISLER1 = CType(clDEPOLAR_ARASI_SIPARISLER.Item(i), clsDEPOLAR_ARASI_SIPARISLER)
                ' Select_Local runs on each transfer-line object before its fields are copied. A
                ' failure stops the selection with the retry message, and the form stays open.
                If clDEPOLAR_ARASI_SIPARISLER1.Select_Local = False Then
                    MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", 64)
                    Exit Function
                End If

                clDEPOLAR_ARASI_SIPARISLER1 = Nothing

                ' The same list item is fetched again after the local reference was cleared. The
                ' list still holds the object that Select_Local just filled.
                clDEPOLAR_ARASI_SIPARISLER1 = CType(clDEPOLAR_ARASI_SIPARISLER.Item(i), clsDEPOLAR_ARASI_SIPARISLER)

                clSIPARISLER1 = New clsSIPARISLER(True, False)
                ' This mapping matches the online one, except that the three special fields are
                ' not copied in this branch.
                With clSIPARISLER1
                    .sip_RECno = clDEPOLAR_ARASI_SIPARISLER1.ssip_RECno
                    .sip_RECid_RECno = clDEPOLAR_ARASI_SIPARISLER1.ssip_RECid_RECno
                    .sip_iptal = clDEPOLAR_ARASI_SIPARISLER1.ssip_iptal
                    .sip_hidden = clDEPOLAR_ARASI_SIPARISLER1.ssip_hidden
                    .sip_kilitli = clDEPOLAR_ARASI_SIPARISLER1.ssip_kilitli
                    .sip_degisti = clDEPOLAR_ARASI_SIPARISLER1.ssip_degisti
                    .sip_checksum = clDEPOLAR_ARASI_SIPARISLER1.ssip_checksum
                    .sip_create_user = clDEPOLAR_ARASI_SIPARISLER1.ssip_create_user
                    .sip_create_date = clDEPOLAR_ARASI_SIPARISLER1.ssip_create_date
                    .sip_lastup_user = clDEPOLAR_ARASI_SIPARISLER1.ssip_lastup_user
                    .sip_lastup_date = clDEPOLAR_ARASI_SIPARISLER1.ssip_lastup_date
                    .sip_tarih = clDEPOLAR_ARASI_SIPARISLER1.ssip_tarih
                    .sip_teslim_tarih = clDEPOLAR_ARASI_SIPARISLER1.ssip_teslim_tarih
                    .sip_evrakno_seri = clDEPOLAR_ARASI_SIPARISLER1.ssip_evrakno_seri
                    .sip_evrakno_sira = clDEPOLAR_ARASI_SIPARISLER1.ssip_evrakno_sira
                    .sip_satirno = clDEPOLAR_ARASI_SIPARISLER1.ssip_satirno
                    .sip_belgeno = clDEPOLAR_ARASI_SIPARISLER1.ssip_belgeno
                    .sip_belge_tarih = clDEPOLAR_ARASI_SIPARISLER1.ssip_belge_tarih
                    .sip_stok_kod = clDEPOLAR_ARASI_SIPARISLER1.ssip_stok_kod
                    .sip_miktar = clDEPOLAR_ARASI_SIPARISLER1.ssip_miktar
                    .sip_b_fiyat = clDEPOLAR_ARASI_SIPARISLER1.ssip_b_fiyat
                    ' sip_teslim_miktar keeps the quantity already delivered, so sip_miktar minus
                    ' this value is the amount still open. The query guarantees that amount is
                    ' above zero.
                    .sip_tutar = clDEPOLAR_ARASI_SIPARISLER1.ssip_tutar
                    .sip_teslim_miktar = clDEPOLAR_ARASI_SIPARISLER1.ssip_teslim_miktar
                    .sip_aciklama = clDEPOLAR_ARASI_SIPARISLER1.ssip_aciklama
                    .sip_depono = clDEPOLAR_ARASI_SIPARISLER1.ssip_cikdepo
                    .sip_birim_pntr = clDEPOLAR_ARASI_SIPARISLER1.ssip_birim_pntr
                    .sip_kapat_fl = clDEPOLAR_ARASI_SIPARISLER1.ssip_kapat_fl

                End With

                clSIPARISLER.Add(clSIPARISLER1)

                ' The size movement at index i belongs to the same transfer line. It is only
                ' loaded when the query returned a positive BdnHar_RECno for it.
                clBEDEN_HAREKETLERI1 = CType(clBEDEN_HAREKETLERI.Item(i), clsBEDEN_HAREKETLERI)

                If clBEDEN_HAREKETLERI1.BdnHar_RECno > 0 Then
                    If clBEDEN_HAREKETLERI1.Select_Local(False) = False Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", 64)
                        Exit Function
                    End If
                End If
                clBEDEN_HAREKETLERI1 = Nothing

                ' The stock card is taken from the same index as the transfer line and filled by
                ' one of the two select methods below. A failed load aborts with the retry
                ' message.
                clSTOKLAR1 = CType(clSTOKLAR.Item(i), clsSTOKLAR)
                If glb_OnlineStokKartlari = 1 Then
                    If clSTOKLAR1.Select_Online = False Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", 64)
                        Exit Function
                    End If
                Else
                    If clSTOKLAR1.Select_Local = False Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", 64)
                        Exit Function
                    End If
                End If
                clSTOKLAR1 = Nothing
            Next
        Else
            ' With mixed flags nothing is loaded, the lists stay empty after the reset above, and
            ' the form stays open.
            MsgBox("Sip.Sevk ve Stok kartları her ikisi de ya online yada offline olmak zorunda!", 64)
            Exit Function
        End If


        ' Result becomes Ok only on this success path. Every earlier Exit Function leaves Result
        ' as it was and keeps the form open.
        Result = MsgBoxResult.Ok
        Me.Close()

        ' This exit keeps the success path from falling through into the error handler.
        Exit Function
hata:
        ' A reader that was never created is skipped. Only the reader of the branch that ran gets
        ' closed.
        If Not (mydatareader Is Nothing) Then
            mydatareader.Close()
        End If
        If Not (strdatareader Is Nothing) Then
            strdatareader.Close()
        End If
        ' The connection is closed here only if this call opened it. This matches how the online
        ' branch closes dbConn on its normal exits.
        If bDBConOpenedHere = True Then
            StopDBConn()
        End If
        ' The method name in the message lets the error be traced to this routine. Err.Number and
        ' Err.Description describe the failure that caused the jump to hata.
        MsgBox("(DepolarArasiSiparisSecStatic) Hata :" & Err.Number & "-" & Err.Description)

    End Function

End Class
