' Builds, from one record object's field values, a T-SQL script that writes that record to the
' server's STOKLAR table, and returns it as text without running it. The record number sto_RECno
' picks the path. Zero yields an INSERT followed by a statement that copies the new identity into
' sto_RECid_RECno. Any other value yields an UPDATE of the row with that number. Either script
' ends by assigning the row's number to the SQL variable @sto_RECno, so the batch that executes it
' must declare that variable, and it can read the number back the same way on both paths.
Partial Public Class clsSTOKLAR
    Implements IDisposable

#Region "Upload To Server"

    ''' <summary>
    ''' Returns the script as one string whose statements are separated by vbCrLf: three for a new
    ''' record, two for an existing one. Nothing is executed here. Both branches format values the
    ''' same way. Text is trimmed, and every ' becomes a space so it cannot end the quoted literal
    ''' early ("O'Neil " is written as 'O Neil'); a Nothing string ends up as ''. Numbers go in
    ''' unquoted. Because CStr follows the current culture, fractional columns go through
    ''' CommaToPoint instead, since 1,5 would be read as two list items and shift every later value.
    ''' </summary>
    Public Function UploadToServerQuery() As String


        ' Any runtime error while the string is being built jumps to HATA. There it is reported in
        ' a message box, and whatever bResult held at that moment is returned instead of the error
        ' being raised to the caller.
        On Error GoTo HATA

        ' Starts empty so the insert branch, which appends to it, begins from nothing, and so the
        ' error path has a defined value to return. Each branch builds its main statement in a
        ' single assignment. An error raised anywhere inside that expression therefore leaves
        ' bResult as "", and the caller receives an empty script.
        Dim bResult As String = ""

        ' A record number of zero marks an object with no row on the server yet, so it is
        ' inserted. A non-zero number is taken as the existing row's key and that row is updated.
        ' For example, sto_RECno = 57 produces "UPDATE STOKLAR SET ... WHERE sto_RECno = 57"
        ' followed by "SELECT @sto_RECno=57". sto_RECno itself is never written by either
        ' statement: on insert the server assigns it, and on update it is only the key in the
        ' WHERE clause.
        If sto_RECno = 0 Then
            ' The column list and the VALUES list are matched by position, so each value below
            ' must sit at the same index as its column here. Adding or removing a column means
            ' editing both lists together, and the SET list of the update branch too; otherwise
            ' values land in the wrong columns or the counts stop matching. sto_create_user and
            ' sto_lastup_user both receive glb_User_no rather than the object's own fields.
            ' sto_lastup_date comes from the server's GETDATE(), while sto_create_date is taken
            ' from the object through SQLDateTime.
            bResult = bResult & _
            "INSERT INTO STOKLAR " & _
            "(sto_RECid_DBCno,sto_RECid_RECno,sto_SpecRECno,sto_iptal,sto_fileid," & _
            "sto_hidden,sto_kilitli, sto_degisti,sto_checksum,sto_create_user," & _
            "sto_create_date,sto_lastup_user,sto_lastup_date,sto_special1, sto_special2," & _
            "sto_special3,sto_kod,sto_isim,sto_kisa_ismi,sto_yabanci_isim,sto_sat_cari_kod, " & _
            "sto_cins,sto_doviz_cinsi,sto_detay_takip,sto_birim1_ad,sto_birim1_katsayi," & _
            "sto_birim1_agirlik,sto_birim1_en, sto_birim1_boy,sto_birim1_yukseklik,sto_birim1_dara," & _
            "sto_birim2_ad,sto_birim2_katsayi,sto_birim2_agirlik,sto_birim2_en, sto_birim2_boy," & _
            "sto_birim2_yukseklik,sto_birim2_dara,sto_birim3_ad,sto_birim3_katsayi,sto_birim3_agirlik," & _
            "sto_birim3_en, sto_birim3_boy,sto_birim3_yukseklik,sto_birim3_dara,sto_birim4_ad," & _
            "sto_birim4_katsayi,sto_birim4_agirlik,sto_birim4_en, sto_birim4_boy,sto_birim4_yukseklik," & _
            "sto_birim4_dara,sto_muh_kod,sto_muh_Iade_kod,sto_muh_sat_muh_kod,sto_muh_satIadmuhkod, " & _
            "sto_muh_sat_isk_kod,sto_muh_aIiskmuhkod,sto_muh_satmalmuhkod,sto_yurtdisi_satmuhk,sto_ilavemasmuhkod," & _
            "sto_yatirimtesmuhkod,sto_depsatmuhkod, sto_depsatmalmuhkod,sto_bagortsatmuhkod,sto_satfiyfarkmuhkod," & _
            "sto_karorani,sto_min_stok,sto_siparis_stok,sto_max_stok, sto_ver_sip_birim," & _
            "sto_al_sip_birim,sto_siparis_sure,sto_perakende_vergi,sto_toptan_vergi,sto_yer_kod," & _
            "sto_alternatif1, sto_alternatif2,sto_alternatif3,sto_alternatif4,sto_alternatif5," & _
            "sto_elk_etk_tipi,sto_raf_etiketli,sto_etiket_bas, sto_satis_dursun,sto_siparis_dursun," & _
            "sto_malkabul_dursun,sto_malkabul_gun1,sto_malkabul_gun2,sto_malkabul_gun3,sto_malkabul_gun4, " & _
            "sto_malkabul_gun5,sto_malkabul_gun6,sto_malkabul_gun7,sto_siparis_gun1,sto_siparis_gun2," & _
            "sto_siparis_gun3,sto_siparis_gun4, sto_siparis_gun5,sto_siparis_gun6,sto_siparis_gun7," & _
            "sto_iskon_yapilamaz,sto_tasfiyede,sto_alt_grup_no,sto_kategori_kodu, sto_urun_sorkod," & _
            "sto_altgrup_kod,sto_anagrup_kod,sto_uretici_kodu,sto_sektor_kodu,sto_reyon_kodu," & _
            "sto_muhgrup_kodu, sto_ambalaj_kodu,sto_marka_kodu,sto_beden_kodu,sto_renk_kodu," & _
            "sto_model_kodu,sto_sezon_kodu,sto_hammadde_kodu, sto_kalkon_kodu,sto_paket_kodu," & _
            "sto_mkod_artik,sto_kasa_tarti_fl,sto_bedenli_takip,sto_renkDetayli,sto_miktarondalikli_fl, " & _
            "sto_pasif_fl,sto_eksiyedusebilir_fl,sto_GtipNo,sto_puan,sto_komisyon_orani," & _
            "sto_otvuygulama,sto_otvtutar, sto_otvliste,sto_otvbirimi,sto_prim_orani," & _
            "sto_garanti_sure,sto_iplik_Ne_no,sto_standartmaliyet,sto_kanban_kasa_miktari, sto_oivuygulama," & _
            "sto_zraporu_stoku_fl,sto_maxiskonto_orani) " & _
            "VALUES (" & _
            CStr(sto_RECid_DBCno) & "," & _
            CStr(sto_RECid_RECno) & "," & _
            CStr(sto_SpecRECno) & "," & _
            CStr(sto_iptal) & "," & _
            CStr(sto_fileid) & "," & _
            CStr(sto_hidden) & "," & _
            CStr(sto_kilitli) & "," & _
            CStr(sto_degisti) & "," & _
            CStr(sto_checksum) & "," & _
            CStr(glb_User_no) & ", " & _
            SQLDateTime(sto_create_date) & "," & _
            CStr(glb_User_no) & ",GETDATE(),'" & _
            Replace(Trim(sto_special1), "'", " ") & "','" & _
            Replace(Trim(sto_special2), "'", " ") & "','" & _
            Replace(Trim(sto_special3), "'", " ") & "','" & _
            Replace(Trim(sto_kod), "'", " ") & "','" & _
            Replace(Trim(sto_isim), "'", " ") & "','" & _
            Replace(Trim(sto_kisa_ismi), "'", " ") & "','" & _
            Replace(Trim(sto_yabanci_isim), "'", " ") & "', '" & _
            Replace(Trim(sto_sat_cari_kod), "'", " ") & "'," & _
            CStr(sto_cins) & "," & _
            CStr(sto_doviz_cinsi) & "," & _
            CStr(sto_detay_takip) & ",'" & _
            Replace(Trim(sto_birim1_ad), "'", " ") & "'," & _
            CommaToPoint(sto_birim1_katsayi) & "," & _
            CommaToPoint(sto_birim1_agirlik) & "," & _
            CStr(sto_birim1_en) & "," & _
            CStr(sto_birim1_boy) & "," & _
            CStr(sto_birim1_yukseklik) & ", " & _
            CommaToPoint(sto_birim1_dara) & ",'" & _
            Replace(Trim(sto_birim2_ad), "'", " ") & "'," & _
            CommaToPoint(sto_birim2_katsayi) & "," & _
            CommaToPoint(sto_birim2_agirlik) & "," & _
            CStr(sto_birim2_en) & "," & _
            CStr(sto_birim2_boy) & "," & _
            CStr(sto_birim2_yukseklik) & "," & _
            CommaToPoint(sto_birim2_dara) & ",'" & _
            Replace(Trim(sto_birim3_ad), "'", " ") & "'," & _
            CommaToPoint(sto_birim3_katsayi) & ", " & _
            CommaToPoint(sto_birim3_agirlik) & "," & _
            CStr(sto_birim3_en) & "," & _
            CStr(sto_birim3_boy) & "," & _
            CStr(sto_birim3_yukseklik) & "," & _
            CommaToPoint(sto_birim3_dara) & ",'" & _
            Replace(Trim(sto_birim4_ad), "'", " ") & "'," & _
            CommaToPoint(sto_birim4_katsayi) & "," & _
            CommaToPoint(sto_birim4_agirlik) & "," & _
            CStr(sto_birim4_en) & "," & _
            CStr(sto_birim4_boy) & ", " & _
            CStr(sto_birim4_yukseklik) & "," & _
            CommaToPoint(sto_birim4_dara) & ",'" & _
            Replace(Trim(sto_muh_kod), "'", " ") & "','" & _
            Replace(Trim(sto_muh_Iade_kod), "'", " ") & "','" & _
            Replace(Trim(sto_muh_sat_muh_kod), "'", " ") & "','" & _
            Replace(Trim(sto_muh_satIadmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_muh_sat_isk_kod), "'", " ") & "','" & _
            Replace(Trim(sto_muh_aIiskmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_muh_satmalmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_yurtdisi_satmuhk), "'", " ") & "', '" & _
            Replace(Trim(sto_ilavemasmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_yatirimtesmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_depsatmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_depsatmalmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_bagortsatmuhkod), "'", " ") & "','" & _
            Replace(Trim(sto_satfiyfarkmuhkod), "'", " ") & "'," & _
            CommaToPoint(sto_karorani) & "," & _
            CommaToPoint(sto_min_stok) & "," & _
            CommaToPoint(sto_siparis_stok) & "," & _
            CommaToPoint(sto_max_stok) & ", " & _
            CStr(sto_ver_sip_birim) & "," & _
            CStr(sto_al_sip_birim) & "," & _
            CStr(sto_siparis_sure) & "," & _
            CStr(sto_perakende_vergi) & "," & _
            CStr(sto_toptan_vergi) & ",'" & _
            Replace(Trim(sto_yer_kod), "'", " ") & "','" & _
            Replace(Trim(sto_alternatif1), "'", " ") & "','" & _
            Replace(Trim(sto_alternatif2), "'", " ") & "','" & _
            Replace(Trim(sto_alternatif3), "'", " ") & "','" & _
            Replace(Trim(sto_alternatif4), "'", " ") & "', '" & _
            Replace(Trim(sto_alternatif5), "'", " ") & "'," & _
            CStr(sto_elk_etk_tipi) & "," & _
            CStr(sto_raf_etiketli) & "," & _
            CStr(sto_etiket_bas) & "," & _
            CStr(sto_satis_dursun) & "," & _
            CStr(sto_siparis_dursun) & "," & _
            CStr(sto_malkabul_dursun) & "," & _
            CStr(sto_malkabul_gun1) & "," & _
            CStr(sto_malkabul_gun2) & "," & _
            CStr(sto_malkabul_gun3) & ", " & _
            CStr(sto_malkabul_gun4) & "," & _
            CStr(sto_malkabul_gun5) & "," & _
            CStr(sto_malkabul_gun6) & "," & _
            CStr(sto_malkabul_gun7) & "," & _
            CStr(sto_siparis_gun1) & "," & _
            CStr(sto_siparis_gun2) & "," & _
            CStr(sto_siparis_gun3) & "," & _
            CStr(sto_siparis_gun4) & "," & _
            CStr(sto_siparis_gun5) & "," & _
            CStr(sto_siparis_gun6) & ", " & _
            CStr(sto_siparis_gun7) & "," & _
            CStr(sto_iskon_yapilamaz) & "," & _
            CStr(sto_tasfiyede) & "," & _
            CStr(sto_alt_grup_no) & ",'" & _
            Replace(Trim(sto_kategori_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_urun_sorkod), "'", " ") & "','" & _
            Replace(Trim(sto_altgrup_kod), "'", " ") & "','" & _
            Replace(Trim(sto_anagrup_kod), "'", " ") & "','" & _
            Replace(Trim(sto_uretici_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_sektor_kodu), "'", " ") & "', '" & _
            Replace(Trim(sto_reyon_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_muhgrup_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_ambalaj_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_marka_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_beden_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_renk_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_model_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_sezon_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_hammadde_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_kalkon_kodu), "'", " ") & "', '" & _
            Replace(Trim(sto_paket_kodu), "'", " ") & "','" & _
            Replace(Trim(sto_mkod_artik), "'", " ") & "'," & _
            CStr(sto_kasa_tarti_fl) & "," & _
            CStr(sto_bedenli_takip) & "," & _
            CStr(sto_renkDetayli) & "," & _
            CStr(sto_miktarondalikli_fl) & "," & _
            CStr(sto_pasif_fl) & "," & _
            CStr(sto_eksiyedusebilir_fl) & ",'" & _
            Replace(Trim(sto_GtipNo), "'", " ") & "'," & _
            CommaToPoint(sto_puan) & ", " & _
            CommaToPoint(sto_komisyon_orani) & "," & _
            CStr(sto_otvuygulama) & "," & _
            CommaToPoint(sto_otvtutar) & "," & _
            CStr(sto_otvliste) & "," & _
            CStr(sto_otvbirimi) & "," & _
            CommaToPoint(sto_prim_orani) & "," & _
            CStr(sto_garanti_sure) & "," & _
            CommaToPoint(sto_iplik_Ne_no) & "," & _
            CommaToPoint(sto_standartmaliyet) & "," & _
            CommaToPoint(sto_kanban_kasa_miktari) & ", " & _
            CStr(sto_oivuygulama) & "," & _
            CStr(sto_zraporu_stoku_fl) & "," & _
            CommaToPoint(sto_maxiskonto_orani) & " )" & vbCrLf

            'Inserting Query
            bResult &= "UPDATE STOKLAR SET sto_RECid_RECno=sto_RECno WHERE sto_RECno=@@IDENTITY" & vbCrLf
            ' The UPDATE just above copies the identity generated by the INSERT into the new row's
            ' sto_RECid_RECno, so a fresh record carries its own number there whatever the object
            ' held. An UPDATE does not reset @@IDENTITY, so this SELECT still reads the INSERT's
            ' value and stores it in @sto_RECno. @@IDENTITY returns the last identity produced in
            ' the session, so these lines depend on running right after the INSERT on the same
            ' connection.
            bResult &= "SELECT @sto_RECno=@@IDENTITY" & vbCrLf
        Else
            ' The update branch rewrites all its listed columns, nearly all of them from the
            ' object's fields, including sto_RECid_DBCno and sto_RECid_RECno. An object holding
            ' only some loaded values would therefore overwrite the stored ones with whatever it
            ' holds. Unlike the insert, sto_create_user and sto_lastup_user come from the object
            ' rather than glb_User_no, and sto_create_date is absent, so the stored creation date
            ' is kept. After the WHERE clause the script sets @sto_RECno to the object's own
            ' number, the same output variable the insert path fills.
            bResult = _
            "UPDATE STOKLAR SET sto_RECid_DBCno = " & CStr(sto_RECid_DBCno) & _
            ",sto_RECid_RECno = " & CStr(sto_RECid_RECno) & _
            ",sto_SpecRECno = " & CStr(sto_SpecRECno) & _
            ",sto_iptal = " & CStr(sto_iptal) & _
            ",sto_fileid = " & CStr(sto_fileid) & _
            ",sto_hidden = " & CStr(sto_hidden) & _
            ",sto_kilitli = " & CStr(sto_kilitli) & _
            ",sto_degisti = " & CStr(sto_degisti) & _
            ",sto_checksum = " & CStr(sto_checksum) & _
            ",sto_create_user = " & CStr(sto_create_user) & _
            ",sto_lastup_user = " & CStr(sto_lastup_user) & _
            ",sto_lastup_date = GETDATE()" & _
            ",sto_special1 = '" & Replace(Trim(sto_special1), "'", " ") & _
            "',sto_special2 = '" & Replace(Trim(sto_special2), "'", " ") & _
            "',sto_special3 = '" & Replace(Trim(sto_special3), "'", " ") & _
            "',sto_kod = '" & Replace(Trim(sto_kod), "'", " ") & _
            "',sto_isim = '" & Replace(Trim(sto_isim), "'", " ") & _
            "',sto_kisa_ismi = '" & Replace(Trim(sto_kisa_ismi), "'", " ") & _
            "',sto_yabanci_isim = '" & Replace(Trim(sto_yabanci_isim), "'", " ") & _
            "',sto_sat_cari_kod = '" & Replace(Trim(sto_sat_cari_kod), "'", " ") & _
            "',sto_cins = " & CStr(sto_cins) & _
            ",sto_doviz_cinsi = " & CStr(sto_doviz_cinsi) & _
            ",sto_detay_takip = " & CStr(sto_detay_takip) & _
            ",sto_birim1_ad = '" & Replace(Trim(sto_birim1_ad), "'", " ") & _
            "',sto_birim1_katsayi = " & CommaToPoint(sto_birim1_katsayi) & _
            ",sto_birim1_agirlik = " & CommaToPoint(sto_birim1_agirlik) & _
            ",sto_birim1_en = " & CStr(sto_birim1_en) & _
            ",sto_birim1_boy = " & CStr(sto_birim1_boy) & _
            ",sto_birim1_yukseklik = " & CStr(sto_birim1_yukseklik) & _
            ",sto_birim1_dara = " & CommaToPoint(sto_birim1_dara) & _
            ",sto_birim2_ad = '" & Replace(Trim(sto_birim2_ad), "'", " ") & _
            "',sto_birim2_katsayi = " & CommaToPoint(sto_birim2_katsayi) & _
            ",sto_birim2_agirlik = " & CommaToPoint(sto_birim2_agirlik) & _
            ",sto_birim2_en = " & CStr(sto_birim2_en) & _
            ",sto_birim2_boy = " & CStr(sto_birim2_boy) & _
            ",sto_birim2_yukseklik = " & CStr(sto_birim2_yukseklik) & _
            ",sto_birim2_dara = " & CommaToPoint(sto_birim2_dara) & _
            ",sto_birim3_ad = '" & Replace(Trim(sto_birim3_ad), "'", " ") & _
            "',sto_birim3_katsayi = " & CommaToPoint(sto_birim3_katsayi) & _
            ",sto_birim3_agirlik = " & CommaToPoint(sto_birim3_agirlik) & _
            ",sto_birim3_en = " & CStr(sto_birim3_en) & _
            ",sto_birim3_boy = " & CStr(sto_birim3_boy) & _
            ",sto_birim3_yukseklik = " & CStr(sto_birim3_yukseklik) & _
            ",sto_birim3_dara = " & CommaToPoint(sto_birim3_dara) & _
            ",sto_birim4_ad = '" & Replace(Trim(sto_birim4_ad), "'", " ") & _
            "',sto_birim4_katsayi = " & CommaToPoint(sto_birim4_katsayi) & _
            ",sto_birim4_agirlik = " & CommaToPoint(sto_birim4_agirlik) & _
            ",sto_birim4_en = " & CStr(sto_birim4_en) & _
            ",sto_birim4_boy = " & CStr(sto_birim4_boy) & _
            ",sto_birim4_yukseklik = " & CStr(sto_birim4_yukseklik) & _
            ",sto_birim4_dara = " & CommaToPoint(sto_birim4_dara) & _
            ",sto_muh_kod = '" & Replace(Trim(sto_muh_kod), "'", " ") & _
            "',sto_muh_Iade_kod = '" & Replace(Trim(sto_muh_Iade_kod), "'", " ") & _
            "',sto_muh_sat_muh_kod = '" & Replace(Trim(sto_muh_sat_muh_kod), "'", " ") & _
            "',sto_muh_satIadmuhkod = '" & Replace(Trim(sto_muh_satIadmuhkod), "'", " ") & _
            "',sto_muh_sat_isk_kod = '" & Replace(Trim(sto_muh_sat_isk_kod), "'", " ") & _
            "',sto_muh_aIiskmuhkod = '" & Replace(Trim(sto_muh_aIiskmuhkod), "'", " ") & _
            "',sto_muh_satmalmuhkod = '" & Replace(Trim(sto_muh_satmalmuhkod), "'", " ") & _
            "',sto_yurtdisi_satmuhk = '" & Replace(Trim(sto_yurtdisi_satmuhk), "'", " ") & _
            "',sto_ilavemasmuhkod = '" & Replace(Trim(sto_ilavemasmuhkod), "'", " ") & _
            "',sto_yatirimtesmuhkod = '" & Replace(Trim(sto_yatirimtesmuhkod), "'", " ") & _
            "',sto_depsatmuhkod = '" & Replace(Trim(sto_depsatmuhkod), "'", " ") & _
            "',sto_depsatmalmuhkod = '" & Replace(Trim(sto_depsatmalmuhkod), "'", " ") & _
            "',sto_bagortsatmuhkod = '" & Replace(Trim(sto_bagortsatmuhkod), "'", " ") & _
            "',sto_satfiyfarkmuhkod = '" & Replace(Trim(sto_satfiyfarkmuhkod), "'", " ") & _
            "',sto_karorani = " & CommaToPoint(sto_karorani) & _
            ",sto_min_stok = " & CommaToPoint(sto_min_stok) & _
            ",sto_siparis_stok = " & CommaToPoint(sto_siparis_stok) & _
            ",sto_max_stok = " & CommaToPoint(sto_max_stok) & _
            ",sto_ver_sip_birim = " & CStr(sto_ver_sip_birim) & _
            ",sto_al_sip_birim = " & CStr(sto_al_sip_birim) & _
            ",sto_siparis_sure = " & CStr(sto_siparis_sure) & _
            ",sto_perakende_vergi = " & CStr(sto_perakende_vergi) & _
            ",sto_toptan_vergi = " & CStr(sto_toptan_vergi) & _
            ",sto_yer_kod = '" & Replace(Trim(sto_yer_kod), "'", " ") & _
            "',sto_alternatif1 = '" & Replace(Trim(sto_alternatif1), "'", " ") & _
            "',sto_alternatif2 = '" & Replace(Trim(sto_alternatif2), "'", " ") & _
            "',sto_alternatif3 = '" & Replace(Trim(sto_alternatif3), "'", " ") & _
            "',sto_alternatif4 = '" & Replace(Trim(sto_alternatif4), "'", " ") & _
            "',sto_alternatif5 = '" & Replace(Trim(sto_alternatif5), "'", " ") & _
            "',sto_elk_etk_tipi = " & CStr(sto_elk_etk_tipi) & _
            ",sto_raf_etiketli = " & CStr(sto_raf_etiketli) & _
            ",sto_etiket_bas = " & CStr(sto_etiket_bas) & _
            ",sto_satis_dursun = " & CStr(sto_satis_dursun) & _
            ",sto_siparis_dursun = " & CStr(sto_siparis_dursun) & _
            ",sto_malkabul_dursun = " & CStr(sto_malkabul_dursun) & _
            ",sto_malkabul_gun1 = " & CStr(sto_malkabul_gun1) & _
            ",sto_malkabul_gun2 = " & CStr(sto_malkabul_gun2) & _
            ",sto_malkabul_gun3 = " & CStr(sto_malkabul_gun3) & _
            ",sto_malkabul_gun4 = " & CStr(sto_malkabul_gun4) & _
            ",sto_malkabul_gun5 = " & CStr(sto_malkabul_gun5) & _
            ",sto_malkabul_gun6 = " & CStr(sto_malkabul_gun6) & _
            ",sto_malkabul_gun7 = " & CStr(sto_malkabul_gun7) & _
            ",sto_siparis_gun1 = " & CStr(sto_siparis_gun1) & _
            ",sto_siparis_gun2 = " & CStr(sto_siparis_gun2) & _
            ",sto_siparis_gun3 = " & CStr(sto_siparis_gun3) & _
            ",sto_siparis_gun4 = " & CStr(sto_siparis_gun4) & _
            ",sto_siparis_gun5 = " & CStr(sto_siparis_gun5) & _
            ",sto_siparis_gun6 = " & CStr(sto_siparis_gun6) & _
            ",sto_siparis_gun7 = " & CStr(sto_siparis_gun7) & _
            ",sto_iskon_yapilamaz = " & CStr(sto_iskon_yapilamaz) & _
            ",sto_tasfiyede = " & CStr(sto_tasfiyede) & _
            ",sto_alt_grup_no = " & CStr(sto_alt_grup_no) & _
            ",sto_kategori_kodu = '" & Replace(Trim(sto_kategori_kodu), "'", " ") & _
            "',sto_urun_sorkod = '" & Replace(Trim(sto_urun_sorkod), "'", " ") & _
            "',sto_altgrup_kod = '" & Replace(Trim(sto_altgrup_kod), "'", " ") & _
            "',sto_anagrup_kod = '" & Replace(Trim(sto_anagrup_kod), "'", " ") & _
            "',sto_uretici_kodu = '" & Replace(Trim(sto_uretici_kodu), "'", " ") & _
            "',sto_sektor_kodu = '" & Replace(Trim(sto_sektor_kodu), "'", " ") & _
            "',sto_reyon_kodu = '" & Replace(Trim(sto_reyon_kodu), "'", " ") & _
            "',sto_muhgrup_kodu = '" & Replace(Trim(sto_muhgrup_kodu), "'", " ") & _
            "',sto_ambalaj_kodu = '" & Replace(Trim(sto_ambalaj_kodu), "'", " ") & _
            "',sto_marka_kodu = '" & Replace(Trim(sto_marka_kodu), "'", " ") & _
            "',sto_beden_kodu = '" & Replace(Trim(sto_beden_kodu), "'", " ") & _
            "',sto_renk_kodu = '" & Replace(Trim(sto_renk_kodu), "'", " ") & _
            "',sto_model_kodu = '" & Replace(Trim(sto_model_kodu), "'", " ") & _
            "',sto_sezon_kodu = '" & Replace(Trim(sto_sezon_kodu), "'", " ") & _
            "',sto_hammadde_kodu = '" & Replace(Trim(sto_hammadde_kodu), "'", " ") & _
            "',sto_kalkon_kodu = '" & Replace(Trim(sto_kalkon_kodu), "'", " ") & _
            "',sto_paket_kodu = '" & Replace(Trim(sto_paket_kodu), "'", " ") & _
            "',sto_mkod_artik = '" & Replace(Trim(sto_mkod_artik), "'", " ") & _
            "',sto_kasa_tarti_fl = " & CStr(sto_kasa_tarti_fl) & _
            ",sto_bedenli_takip = " & CStr(sto_bedenli_takip) & _
            ",sto_renkDetayli = " & CStr(sto_renkDetayli) & _
            ",sto_miktarondalikli_fl = " & CStr(sto_miktarondalikli_fl) & _
            ",sto_pasif_fl = " & CStr(sto_pasif_fl) & _
            ",sto_eksiyedusebilir_fl = " & CStr(sto_eksiyedusebilir_fl) & _
            ",sto_GtipNo = '" & Replace(Trim(sto_GtipNo), "'", " ") & _
            "',sto_puan = " & CommaToPoint(sto_puan) & _
            ",sto_komisyon_orani = " & CommaToPoint(sto_komisyon_orani) & _
            ",sto_otvuygulama = " & CStr(sto_otvuygulama) & _
            ",sto_otvtutar = " & CommaToPoint(sto_otvtutar) & _
            ",sto_otvliste = " & CStr(sto_otvliste) & _
            ",sto_otvbirimi = " & CStr(sto_otvbirimi) & _
            ",sto_prim_orani = " & CommaToPoint(sto_prim_orani) & _
            ",sto_garanti_sure = " & CStr(sto_garanti_sure) & _
            ",sto_iplik_Ne_no = " & CommaToPoint(sto_iplik_Ne_no) & _
            ",sto_standartmaliyet = " & CommaToPoint(sto_standartmaliyet) & _
            ",sto_kanban_kasa_miktari = " & CommaToPoint(sto_kanban_kasa_miktari) & _
            ",sto_oivuygulama = " & CStr(sto_oivuygulama) & _
            ",sto_zraporu_stoku_fl = " & CStr(sto_zraporu_stoku_fl) & _
            ",sto_maxiskonto_orani = " & CommaToPoint(sto_maxiskonto_orani) & _
            " WHERE sto_RECno = " & CStr(sto_RECno)
            'Updating Query
            bResult &= vbCrLf & "SELECT @sto_RECno=" & CStr(sto_RECno) & vbCrLf
        End If
        ' Assigning to the function name sets the return value. On success this is the complete
        ' script from whichever branch ran, ending with a trailing vbCrLf.
        UploadToServerQuery = bResult
        ' Required because the HATA label follows directly. Without it, a successful call would
        ' fall through into the handler, show a message box with error number 0, and still return
        ' bResult.
        Exit Function
' Target of the On Error GoTo at the top of the method; reached only when building the string
' raised a runtime error, never on the normal path.
HATA:
        ' Shows the error number and description joined by a dash. MsgBox is modal, so the method
        ' does not return until the user closes the box.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' Returns the text in bResult rather than raising the error. If the error came from inside
        ' a branch's main statement expression, bResult is still "" because that assignment never
        ' completed. Callers should therefore treat an empty result as a failed build, not as an
        ' empty script to run.
        Return bResult


    End Function

#End Region

End Class
