' Loads one stock record from the local SQL Server CE database into this object's fields. The key
' is the current sto_RECno value, and the lookup runs on the shared dbConnCE connection. Every
' column of the matched STOKLAR row is copied into the same-named field. Text columns fall back to
' an empty string, date columns to 1 January 1900, and all other columns except bTransfer fall
' back to 0. The caller must open dbConnCE and set sto_RECno before calling Select_Local, and read
' the fields afterwards.
Partial Public Class clsSTOKLAR
    Implements IDisposable


#Region " Select Fonksiyonu "

    ''' <summary>
    ''' Gets its result by querying the row whose sto_RECno equals the field's current value and
    ''' overwriting the fields from it. If dbConnCE is not open, it exits at once with the
    ''' function's default return value, False, and runs no query. Otherwise it returns True once
    ''' reading finishes, even when no row matched, so True means the query ran, not that a record
    ''' was found. Exceptions from the query or from reading propagate to the caller, and the reader
    ''' is closed first.
    ''' </summary>
    Public Overloads Function Select_Local() As Boolean
        'Öeklinde Tanýmlanýr Bu Kod "SELECT"
        'Yerel Match Code Örneði

        '************************************************************************************************
        'YERELDE "SELECT" YAPAR
        '************************************************************************************************
        Dim cmdLocal As New SqlServerCe.SqlCeCommand()
        ' Declared without New because ExecuteReader creates the reader; it is closed and disposed
        ' only in the Finally block below.
        Dim lReader As SqlServerCe.SqlCeDataReader
        ' Only set to True after the read succeeds; the early exit for a closed connection returns
        ' without touching it.
        Dim bResult As Boolean = False

        'Sadece Baðlantý Varsa Çalýþsýn.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function


        ' The command borrows the shared connection and does not own it, so disposing the command
        ' below leaves dbConnCE open for later calls.
        cmdLocal.Connection = dbConnCE

        ' SELECT * is used together with reads by column name, so column order in the table does
        ' not matter, but every name read below must exist in the result.
        cmdLocal.CommandText = _
            "SELECT * FROM STOKLAR WHERE sto_RECno = @sto_RECno"
        ' The key is passed as a parameter, so its value is never spliced into the SQL text;
        ' AddWithValue infers the parameter type from the field's runtime value.
        cmdLocal.Parameters.AddWithValue("@sto_RECno", sto_RECno)
        ' The reader is opened before the Try, so the Finally block guards only the reading and
        ' cleanup that follow.
        lReader = cmdLocal.ExecuteReader
        Try

        ' Only the first row is consumed. If no row matches, Read returns False, no field is
        ' changed, and the object keeps whatever values it held before, including the key.
        If lReader.Read = True Then
            ' The key field is rewritten from the row; for a matched row it is the same value that
            ' was searched for, unless the column is null and the fallback 0 is used.
            sto_RECno = IfDBNull(lReader("sto_RECno"), 0)
            sto_RECid_DBCno = IfDBNull(lReader("sto_RECid_DBCno"), 0)
            sto_RECid_RECno = IfDBNull(lReader("sto_RECid_RECno"), 0)
            sto_SpecRECno = IfDBNull(lReader("sto_SpecRECno"), 0)
            sto_iptal = IfDBNull(lReader("sto_iptal"), 0)
            sto_fileid = IfDBNull(lReader("sto_fileid"), 0)
            sto_hidden = IfDBNull(lReader("sto_hidden"), 0)
            sto_kilitli = IfDBNull(lReader("sto_kilitli"), 0)
            sto_degisti = IfDBNull(lReader("sto_degisti"), 0)
            sto_checksum = IfDBNull(lReader("sto_checksum"), 0)
            sto_create_user = IfDBNull(lReader("sto_create_user"), 0)
            ' Dates use DateSerial(1900, 1, 1) as their fallback, so a null creation date shows up
            ' as 1 January 1900 rather than as an empty value.
            sto_create_date = IfDBNull(lReader("sto_create_date"), DateSerial(1900, 1, 1))
            sto_lastup_user = IfDBNull(lReader("sto_lastup_user"), 0)
            sto_lastup_date = IfDBNull(lReader("sto_lastup_date"), DateSerial(1900, 1, 1))
            ' Text columns use an empty string as their fallback, so callers see "" rather than
            ' DBNull for these fields.
            sto_special1 = IfDBNull(lReader("sto_special1"), "")
            sto_special2 = IfDBNull(lReader("sto_special2"), "")
            sto_special3 = IfDBNull(lReader("sto_special3"), "")
            sto_kod = IfDBNull(lReader("sto_kod"), "")
            sto_isim = IfDBNull(lReader("sto_isim"), "")
            sto_kisa_ismi = IfDBNull(lReader("sto_kisa_ismi"), "")
            sto_yabanci_isim = IfDBNull(lReader("sto_yabanci_isim"), "")
            sto_sat_cari_kod = IfDBNull(lReader("sto_sat_cari_kod"), "")
            ' Numeric and flag columns use 0 as their fallback. The value from IfDBNull is then
            ' converted to whatever type the field is declared with.
            sto_cins = IfDBNull(lReader("sto_cins"), 0)
            sto_doviz_cinsi = IfDBNull(lReader("sto_doviz_cinsi"), 0)
            sto_detay_takip = IfDBNull(lReader("sto_detay_takip"), 0)
            ' Each of the four unit blocks reads the same seven columns: name, coefficient,
            ' weight, width, length, height and tare. Unit 1 runs here and units 2 to 4 follow in
            ' the same order.
            sto_birim1_ad = IfDBNull(lReader("sto_birim1_ad"), "")
            sto_birim1_katsayi = IfDBNull(lReader("sto_birim1_katsayi"), 0)
            sto_birim1_agirlik = IfDBNull(lReader("sto_birim1_agirlik"), 0)
            sto_birim1_en = IfDBNull(lReader("sto_birim1_en"), 0)
            sto_birim1_boy = IfDBNull(lReader("sto_birim1_boy"), 0)
            sto_birim1_yukseklik = IfDBNull(lReader("sto_birim1_yukseklik"), 0)
            sto_birim1_dara = IfDBNull(lReader("sto_birim1_dara"), 0)
            sto_birim2_ad = IfDBNull(lReader("sto_birim2_ad"), "")
            sto_birim2_katsayi = IfDBNull(lReader("sto_birim2_katsayi"), 0)
            sto_birim2_agirlik = IfDBNull(lReader("sto_birim2_agirlik"), 0)
            sto_birim2_en = IfDBNull(lReader("sto_birim2_en"), 0)
            sto_birim2_boy = IfDBNull(lReader("sto_birim2_boy"), 0)
            sto_birim2_yukseklik = IfDBNull(lReader("sto_birim2_yukseklik"), 0)
            sto_birim2_dara = IfDBNull(lReader("sto_birim2_dara"), 0)
            sto_birim3_ad = IfDBNull(lReader("sto_birim3_ad"), "")
            sto_birim3_katsayi = IfDBNull(lReader("sto_birim3_katsayi"), 0)
            sto_birim3_agirlik = IfDBNull(lReader("sto_birim3_agirlik"), 0)
            sto_birim3_en = IfDBNull(lReader("sto_birim3_en"), 0)
            sto_birim3_boy = IfDBNull(lReader("sto_birim3_boy"), 0)
            sto_birim3_yukseklik = IfDBNull(lReader("sto_birim3_yukseklik"), 0)
            sto_birim3_dara = IfDBNull(lReader("sto_birim3_dara"), 0)
            sto_birim4_ad = IfDBNull(lReader("sto_birim4_ad"), "")
            sto_birim4_katsayi = IfDBNull(lReader("sto_birim4_katsayi"), 0)
            sto_birim4_agirlik = IfDBNull(lReader("sto_birim4_agirlik"), 0)
            sto_birim4_en = IfDBNull(lReader("sto_birim4_en"), 0)
            sto_birim4_boy = IfDBNull(lReader("sto_birim4_boy"), 0)
            sto_birim4_yukseklik = IfDBNull(lReader("sto_birim4_yukseklik"), 0)
            sto_birim4_dara = IfDBNull(lReader("sto_birim4_dara"), 0)
            ' The accounting-code columns are all text and fall back to an empty string, in the
            ' same way as the other string fields.
            sto_muh_kod = IfDBNull(lReader("sto_muh_kod"), "")
            sto_muh_Iade_kod = IfDBNull(lReader("sto_muh_Iade_kod"), "")
            sto_muh_sat_muh_kod = IfDBNull(lReader("sto_muh_sat_muh_kod"), "")
            sto_muh_satIadmuhkod = IfDBNull(lReader("sto_muh_satIadmuhkod"), "")
            sto_muh_sat_isk_kod = IfDBNull(lReader("sto_muh_sat_isk_kod"), "")
            sto_muh_aIiskmuhkod = IfDBNull(lReader("sto_muh_aIiskmuhkod"), "")
            sto_muh_satmalmuhkod = IfDBNull(lReader("sto_muh_satmalmuhkod"), "")
            sto_yurtdisi_satmuhk = IfDBNull(lReader("sto_yurtdisi_satmuhk"), "")
            sto_ilavemasmuhkod = IfDBNull(lReader("sto_ilavemasmuhkod"), "")
            sto_yatirimtesmuhkod = IfDBNull(lReader("sto_yatirimtesmuhkod"), "")
            sto_depsatmuhkod = IfDBNull(lReader("sto_depsatmuhkod"), "")
            sto_depsatmalmuhkod = IfDBNull(lReader("sto_depsatmalmuhkod"), "")
            sto_bagortsatmuhkod = IfDBNull(lReader("sto_bagortsatmuhkod"), "")
            sto_satfiyfarkmuhkod = IfDBNull(lReader("sto_satfiyfarkmuhkod"), "")
            sto_karorani = IfDBNull(lReader("sto_karorani"), 0)
            sto_min_stok = IfDBNull(lReader("sto_min_stok"), 0)
            sto_siparis_stok = IfDBNull(lReader("sto_siparis_stok"), 0)
            sto_max_stok = IfDBNull(lReader("sto_max_stok"), 0)
            sto_ver_sip_birim = IfDBNull(lReader("sto_ver_sip_birim"), 0)
            sto_al_sip_birim = IfDBNull(lReader("sto_al_sip_birim"), 0)
            sto_siparis_sure = IfDBNull(lReader("sto_siparis_sure"), 0)
            sto_perakende_vergi = IfDBNull(lReader("sto_perakende_vergi"), 0)
            sto_toptan_vergi = IfDBNull(lReader("sto_toptan_vergi"), 0)
            sto_yer_kod = IfDBNull(lReader("sto_yer_kod"), "")
            sto_alternatif1 = IfDBNull(lReader("sto_alternatif1"), "")
            sto_alternatif2 = IfDBNull(lReader("sto_alternatif2"), "")
            sto_alternatif3 = IfDBNull(lReader("sto_alternatif3"), "")
            sto_alternatif4 = IfDBNull(lReader("sto_alternatif4"), "")
            sto_alternatif5 = IfDBNull(lReader("sto_alternatif5"), "")
            sto_elk_etk_tipi = IfDBNull(lReader("sto_elk_etk_tipi"), 0)
            sto_raf_etiketli = IfDBNull(lReader("sto_raf_etiketli"), 0)
            sto_etiket_bas = IfDBNull(lReader("sto_etiket_bas"), 0)
            sto_satis_dursun = IfDBNull(lReader("sto_satis_dursun"), 0)
            sto_siparis_dursun = IfDBNull(lReader("sto_siparis_dursun"), 0)
            sto_malkabul_dursun = IfDBNull(lReader("sto_malkabul_dursun"), 0)
            ' One column per weekday for goods acceptance (gun1 to gun7), followed by the same
            ' seven-column pattern for orders.
            sto_malkabul_gun1 = IfDBNull(lReader("sto_malkabul_gun1"), 0)
            sto_malkabul_gun2 = IfDBNull(lReader("sto_malkabul_gun2"), 0)
            sto_malkabul_gun3 = IfDBNull(lReader("sto_malkabul_gun3"), 0)
            sto_malkabul_gun4 = IfDBNull(lReader("sto_malkabul_gun4"), 0)
            sto_malkabul_gun5 = IfDBNull(lReader("sto_malkabul_gun5"), 0)
            sto_malkabul_gun6 = IfDBNull(lReader("sto_malkabul_gun6"), 0)
            sto_malkabul_gun7 = IfDBNull(lReader("sto_malkabul_gun7"), 0)
            sto_siparis_gun1 = IfDBNull(lReader("sto_siparis_gun1"), 0)
            sto_siparis_gun2 = IfDBNull(lReader("sto_siparis_gun2"), 0)
            sto_siparis_gun3 = IfDBNull(lReader("sto_siparis_gun3"), 0)
            sto_siparis_gun4 = IfDBNull(lReader("sto_siparis_gun4"), 0)
            sto_siparis_gun5 = IfDBNull(lReader("sto_siparis_gun5"), 0)
            sto_siparis_gun6 = IfDBNull(lReader("sto_siparis_gun6"), 0)
            sto_siparis_gun7 = IfDBNull(lReader("sto_siparis_gun7"), 0)
            sto_iskon_yapilamaz = IfDBNull(lReader("sto_iskon_yapilamaz"), 0)
            sto_tasfiyede = IfDBNull(lReader("sto_tasfiyede"), 0)
            sto_alt_grup_no = IfDBNull(lReader("sto_alt_grup_no"), 0)
            ' The grouping and classification codes in this run are text columns, so a missing
            ' code becomes an empty string rather than 0.
            sto_kategori_kodu = IfDBNull(lReader("sto_kategori_kodu"), "")
            sto_urun_sorkod = IfDBNull(lReader("sto_urun_sorkod"), "")
            sto_altgrup_kod = IfDBNull(lReader("sto_altgrup_kod"), "")
            sto_anagrup_kod = IfDBNull(lReader("sto_anagrup_kod"), "")
            sto_uretici_kodu = IfDBNull(lReader("sto_uretici_kodu"), "")
            sto_sektor_kodu = IfDBNull(lReader("sto_sektor_kodu"), "")
            sto_reyon_kodu = IfDBNull(lReader("sto_reyon_kodu"), "")
            sto_muhgrup_kodu = IfDBNull(lReader("sto_muhgrup_kodu"), "")
            sto_ambalaj_kodu = IfDBNull(lReader("sto_ambalaj_kodu"), "")
            sto_marka_kodu = IfDBNull(lReader("sto_marka_kodu"), "")
            sto_beden_kodu = IfDBNull(lReader("sto_beden_kodu"), "")
            sto_renk_kodu = IfDBNull(lReader("sto_renk_kodu"), "")
            sto_model_kodu = IfDBNull(lReader("sto_model_kodu"), "")
            sto_sezon_kodu = IfDBNull(lReader("sto_sezon_kodu"), "")
            sto_hammadde_kodu = IfDBNull(lReader("sto_hammadde_kodu"), "")
            sto_kalkon_kodu = IfDBNull(lReader("sto_kalkon_kodu"), "")
            sto_paket_kodu = IfDBNull(lReader("sto_paket_kodu"), "")
            sto_mkod_artik = IfDBNull(lReader("sto_mkod_artik"), "")
            ' Flag-style columns ending in _fl and similar switches are numeric, so a null flag
            ' reads as 0.
            sto_kasa_tarti_fl = IfDBNull(lReader("sto_kasa_tarti_fl"), 0)
            sto_bedenli_takip = IfDBNull(lReader("sto_bedenli_takip"), 0)
            sto_renkDetayli = IfDBNull(lReader("sto_renkDetayli"), 0)
            sto_miktarondalikli_fl = IfDBNull(lReader("sto_miktarondalikli_fl"), 0)
            sto_pasif_fl = IfDBNull(lReader("sto_pasif_fl"), 0)
            sto_eksiyedusebilir_fl = IfDBNull(lReader("sto_eksiyedusebilir_fl"), 0)
            sto_GtipNo = IfDBNull(lReader("sto_GtipNo"), "")
            sto_puan = IfDBNull(lReader("sto_puan"), 0)
            sto_komisyon_orani = IfDBNull(lReader("sto_komisyon_orani"), 0)
            sto_otvuygulama = IfDBNull(lReader("sto_otvuygulama"), 0)
            sto_otvtutar = IfDBNull(lReader("sto_otvtutar"), 0)
            sto_otvliste = IfDBNull(lReader("sto_otvliste"), 0)
            sto_otvbirimi = IfDBNull(lReader("sto_otvbirimi"), 0)
            sto_prim_orani = IfDBNull(lReader("sto_prim_orani"), 0)
            sto_garanti_sure = IfDBNull(lReader("sto_garanti_sure"), 0)
            sto_iplik_Ne_no = IfDBNull(lReader("sto_iplik_Ne_no"), 0)
            sto_standartmaliyet = IfDBNull(lReader("sto_standartmaliyet"), 0)
            sto_kanban_kasa_miktari = IfDBNull(lReader("sto_kanban_kasa_miktari"), 0)
            sto_oivuygulama = IfDBNull(lReader("sto_oivuygulama"), 0)
            sto_zraporu_stoku_fl = IfDBNull(lReader("sto_zraporu_stoku_fl"), 0)
            ' This is the last column read through IfDBNull; the remaining assignment reads the
            ' reader value directly.
            sto_maxiskonto_orani = IfDBNull(lReader("sto_maxiskonto_orani"), 0)

            'Bu Kod Yerel Taraftan Geliyor ****************************************************************
            bTransfer = lReader("bTransfer")
            'Bu Kod Yerel Taraftan Geliyor ****************************************************************

        End If


        Finally
        ' Runs even if a column read throws, so the reader is released before the exception leaves
        ' the function; it is closed before it is disposed.
        lReader.Close()
        ' The reader is disposed before the command that created it.
        lReader.Dispose()
        ' Disposed last, after the reader that depended on it has been released.
        cmdLocal.Dispose()
        End Try

        '***********************************************************************************************************
        bResult = True

        ' For example, with sto_RECno = 5 and no row 5 in the table, the fields stay unchanged and
        ' this still returns True.
        Return bResult
    End Function

#End Region


End Class
