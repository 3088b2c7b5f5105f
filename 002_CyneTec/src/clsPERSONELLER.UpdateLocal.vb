Partial Public Class clsPERSONELLER
    ''' <summary>
    ''' Writes every field of this object back to the local PERSONELLER row with the same per_RECno,
    ''' including bTransfer. No return value is assigned, so the result is always Nothing. Callers
    ''' can learn of failure only through exceptions.
    ''' </summary>
    Public Function Update_Local()
        ' The command is created fresh on each call and carries no parameters, so every value
        ' lives in its SQL text. All columns are written, so this object must hold the row's
        ' complete current values first: a property left at its default replaces whatever the row
        ' held. per_RECno appears both in SET and in WHERE with the same value, so the key itself
        ' never changes, and this method cannot move a record to another number.
        Dim SqlCom As New SqlServerCe.SqlCeCommand
        ' Text properties are trimmed and any single quote becomes a space before splicing. For
        ' example, per_adi " O'Neil " trims to "O'Neil", becomes "O Neil", and yields the fragment
        ' ",per_adi = 'O Neil'", so the stored text can differ from the object's value. Date
        ' properties go through SQLDateTime and several decimal ones through CommaToPoint before
        ' being spliced in. The remaining properties are concatenated with VB's default string
        ' conversion and no quotes. Any new column must follow the same pattern as its neighbours
        ' of the same kind.
        With SqlCom
            ' dbConnCE is shared and is not opened or closed here. The caller must have it open
            ' before this runs, otherwise ExecuteNonQuery throws.
            .Connection = dbConnCE
            ' Every value is spliced into the SQL text, so each fragment must produce a complete
            ' literal by itself. A text column opens its quote at the end of one fragment and
            ' closes it at the start of the next ("',"). When adding, removing or reordering
            ' columns, move that closing quote with its column, or the statement will not parse.
            .CommandText = "UPDATE PERSONELLER SET per_RECno = " & per_RECno & _
            ",per_RECid_DBCno = " & per_RECid_DBCno & _
            ",per_RECid_RECno = " & per_RECid_RECno & _
            ",per_SpecRECno = " & per_SpecRECno & _
            ",per_iptal = " & per_iptal & _
            ",per_fileid = " & per_fileid & _
            ",per_hidden = " & per_hidden & _
            ",per_kilitli = " & per_kilitli & _
            ",per_degisti = " & per_degisti & _
            ",per_checksum = " & per_checksum & _
            ",per_create_user = " & per_create_user & _
            ",per_create_date = " & SQLDateTime(per_create_date) & _
            ",per_lastup_user = " & per_lastup_user & _
            ",per_lastup_date = " & SQLDateTime(per_lastup_date) & _
            ",per_special1 = '" & Replace(Trim(per_special1), "'", " ") & _
            "',per_special2 = '" & Replace(Trim(per_special2), "'", " ") & _
            "',per_special3 = '" & Replace(Trim(per_special3), "'", " ") & _
            "',per_kod = '" & Replace(Trim(per_kod), "'", " ") & _
            "',per_adi = '" & Replace(Trim(per_adi), "'", " ") & _
            "',per_soyadi = '" & Replace(Trim(per_soyadi), "'", " ") & _
            "',per_sicil_no = '" & Replace(Trim(per_sicil_no), "'", " ") & _
            "',per_firma_no = " & per_firma_no & _
            ",per_sube_no = " & per_sube_no & _
            ",per_caripers_kodu = '" & Replace(Trim(per_caripers_kodu), "'", " ") & _
            "',per_tip = " & per_tip & _
            ",per_dept_kod = '" & Replace(Trim(per_dept_kod), "'", " ") & _
            "',per_is_grup = " & per_is_grup & _
            ",per_giris_tar = " & SQLDateTime(per_giris_tar) & _
            ",per_cikis_tar = " & SQLDateTime(per_cikis_tar) & _
            ",per_cikis_neden = '" & Replace(Trim(per_cikis_neden), "'", " ") & _
            "',per_muh_kod = '" & Replace(Trim(per_muh_kod), "'", " ") & _
            "',per_kim_tahsil = " & per_kim_tahsil & _
            ",per_kim_meslek = '" & Replace(Trim(per_kim_meslek), "'", " ") & _
            "',per_kim_gorev = '" & Replace(Trim(per_kim_gorev), "'", " ") & _
            "',per_kim_dil = " & per_kim_dil & _
            ",per_kim_sakat_derece = " & per_kim_sakat_derece & _
            ",per_kim_gocmen = " & per_kim_gocmen & _
            ",per_kim_gorev_kod = " & per_kim_gorev_kod & _
            ",per_kim_SGK_kod = " & per_kim_SGK_kod & _
            ",per_kim_cocuk = " & per_kim_cocuk & _
            ",per_kim_okuloncesi = " & per_kim_okuloncesi & _
            ",per_kim_ilkokul = " & per_kim_ilkokul & _
            ",per_kim_ortaokul = " & per_kim_ortaokul & _
            ",per_kim_lise = " & per_kim_lise & _
            ",per_kim_yuksek = " & per_kim_yuksek & _
            ",per_nuf_uyruk = '" & Replace(Trim(per_nuf_uyruk), "'", " ") & _
            "',per_nuf_cinsiyet = " & per_nuf_cinsiyet & _
            ",per_nuf_medeni_hal = " & per_nuf_medeni_hal & _
            ",per_nuf_din = '" & Replace(Trim(per_nuf_din), "'", " ") & _
            "',per_nuf_dogum_tarih = " & SQLDateTime(per_nuf_dogum_tarih) & _
            ",per_nuf_dogum_yer = '" & Replace(Trim(per_nuf_dogum_yer), "'", " ") & _
            "',per_nuf_kangrup = " & per_nuf_kangrup & _
            ",per_nuf_seri_no = '" & Replace(Trim(per_nuf_seri_no), "'", " ") & _
            "',per_nuf_il = '" & Replace(Trim(per_nuf_il), "'", " ") & _
            "',per_nuf_ilce = '" & Replace(Trim(per_nuf_ilce), "'", " ") & _
            "',per_nuf_mahalle = '" & Replace(Trim(per_nuf_mahalle), "'", " ") & _
            "',per_nuf_koy = '" & Replace(Trim(per_nuf_koy), "'", " ") & _
            "',per_nuf_ciltno = '" & Replace(Trim(per_nuf_ciltno), "'", " ") & _
            "',per_nuf_sayfano = '" & Replace(Trim(per_nuf_sayfano), "'", " ") & _
            "',per_nuf_kutukno = '" & Replace(Trim(per_nuf_kutukno), "'", " ") & _
            "',per_nuf_ver_neden = '" & Replace(Trim(per_nuf_ver_neden), "'", " ") & _
            "',per_nuf_ver_yer = '" & Replace(Trim(per_nuf_ver_yer), "'", " ") & _
            "',per_nuf_ver_tarih = " & SQLDateTime(per_nuf_ver_tarih) & _
            ",per_nuf_cuz_kayitno = '" & Replace(Trim(per_nuf_cuz_kayitno), "'", " ") & _
            "',per_ucr_tip = " & per_ucr_tip & _
            ",per_ucret = " & CommaToPoint(per_ucret) & _
            ",per_Brut_net = " & per_Brut_net & _
            ",per_ucr_send_durum = " & per_ucr_send_durum & _
            ",per_ucr_send = " & per_ucr_send & _
            ",per_ucr_PSSK_sube = " & per_ucr_PSSK_sube & _
            ",per_ucr_hesapno = '" & Replace(Trim(per_ucr_hesapno), "'", " ") & _
            "',per_ucr_sig_yuzde_gr = " & per_ucr_sig_yuzde_gr & _
            ",per_ucr_bode_yapilma = " & per_ucr_bode_yapilma & _
            ",per_ucr_vdaire = '" & Replace(Trim(per_ucr_vdaire), "'", " ") & _
            "',per_ucr_vkarneno = '" & Replace(Trim(per_ucr_vkarneno), "'", " ") & _
            "',per_ucr_vkarne_tarih = " & SQLDateTime(per_ucr_vkarne_tarih) & _
            ",per_ucr_pzortasi = " & per_ucr_pzortasi & _
            ",per_ucr_ptastes_hesa = '" & Replace(Trim(per_ucr_ptastes_hesa), "'", " ") & _
            "',per_ucr_konutfon = " & per_ucr_konutfon & _
            ",per_ucr_onceod = " & per_ucr_onceod & _
            ",per_ozelavansorani = " & CommaToPoint(per_ozelavansorani) & _
            ",per_yard_yol = " & per_yard_yol & _
            ",per_yard_yemek = " & per_yard_yemek & _
            ",per_yard_yakacak = " & per_yard_yakacak & _
            ",per_yard_bayram = " & per_yard_bayram & _
            ",per_yard_cocuk = " & per_yard_cocuk & _
            ",per_yard_aile = " & per_yard_aile & _
            ",per_yard_ozelindirim = " & per_yard_ozelindirim & _
            ",per_adr_cadde = '" & Replace(Trim(per_adr_cadde), "'", " ") & _
            "',per_adr_sokak = '" & Replace(Trim(per_adr_sokak), "'", " ") & _
            "',per_adr_posta_kod = '" & Replace(Trim(per_adr_posta_kod), "'", " ") & _
            "',per_adr_ilce = '" & Replace(Trim(per_adr_ilce), "'", " ") & _
            "',per_adr_il = '" & Replace(Trim(per_adr_il), "'", " ") & _
            "',per_adr_ulke = '" & Replace(Trim(per_adr_ulke), "'", " ") & _
            "',per_tel_ulke_kod = '" & Replace(Trim(per_tel_ulke_kod), "'", " ") & _
            "',per_tel_bolge_kod = '" & Replace(Trim(per_tel_bolge_kod), "'", " ") & _
            "',per_tel_no1 = '" & Replace(Trim(per_tel_no1), "'", " ") & _
            "',per_tel_no2 = '" & Replace(Trim(per_tel_no2), "'", " ") & _
            "',per_tel_faxno = '" & Replace(Trim(per_tel_faxno), "'", " ") & _
            "',per_tel_cepno = '" & Replace(Trim(per_tel_cepno), "'", " ") & _
            "',per_doviz_cinsi = " & per_doviz_cinsi & _
            ",per_muh_grpkod = '" & Replace(Trim(per_muh_grpkod), "'", " ") & _
            "',per_muh_ozelc1 = '" & Replace(Trim(per_muh_ozelc1), "'", " ") & _
            "',per_muh_ozelc2 = '" & Replace(Trim(per_muh_ozelc2), "'", " ") & _
            "',per_muh_ozelc3 = '" & Replace(Trim(per_muh_ozelc3), "'", " ") & _
            "',per_muh_ozelc4 = '" & Replace(Trim(per_muh_ozelc4), "'", " ") & _
            "',per_muh_ozelc5 = '" & Replace(Trim(per_muh_ozelc5), "'", " ") & _
            "',per_muh_ozelc6 = '" & Replace(Trim(per_muh_ozelc6), "'", " ") & _
            "',per_muh_ozelc7 = '" & Replace(Trim(per_muh_ozelc7), "'", " ") & _
            "',per_muh_ozelc8 = '" & Replace(Trim(per_muh_ozelc8), "'", " ") & _
            "',per_muh_ozelc9 = '" & Replace(Trim(per_muh_ozelc9), "'", " ") & _
            "',per_muh_ozelc10 = '" & Replace(Trim(per_muh_ozelc10), "'", " ") & _
            "',per_muh_ozelc11 = '" & Replace(Trim(per_muh_ozelc11), "'", " ") & _
            "',per_muh_ozelc12 = '" & Replace(Trim(per_muh_ozelc12), "'", " ") & _
            "',per_muh_ozelc13 = '" & Replace(Trim(per_muh_ozelc13), "'", " ") & _
            "',per_muh_ozelc14 = '" & Replace(Trim(per_muh_ozelc14), "'", " ") & _
            "',per_muh_ozelc15 = '" & Replace(Trim(per_muh_ozelc15), "'", " ") & _
            "',per_muh_ozelc16 = '" & Replace(Trim(per_muh_ozelc16), "'", " ") & _
            "',per_muh_ozelc17 = '" & Replace(Trim(per_muh_ozelc17), "'", " ") & _
            "',per_muh_ozelc18 = '" & Replace(Trim(per_muh_ozelc18), "'", " ") & _
            "',per_muh_ozelc19 = '" & Replace(Trim(per_muh_ozelc19), "'", " ") & _
            "',per_muh_ozelc20 = '" & Replace(Trim(per_muh_ozelc20), "'", " ") & _
            "',per_muh_ozelc21 = '" & Replace(Trim(per_muh_ozelc21), "'", " ") & _
            "',per_muh_ozelc22 = '" & Replace(Trim(per_muh_ozelc22), "'", " ") & _
            "',per_muh_ozelc23 = '" & Replace(Trim(per_muh_ozelc23), "'", " ") & _
            "',per_muh_ozelc24 = '" & Replace(Trim(per_muh_ozelc24), "'", " ") & _
            "',per_old_ucret = " & CommaToPoint(per_old_ucret) & _
            ",per_old_tarih = " & SQLDateTime(per_old_tarih) & _
            ",per_maas_ikramiye = " & per_maas_ikramiye & _
            ",per_ozel_not = '" & Replace(Trim(per_ozel_not), "'", " ") & _
            "',per_VkfKesOd_fl = " & per_VkfKesOd_fl & _
            ",per_AlTTTutari = " & CommaToPoint(per_AlTTTutari) & _
            ",per_Kidem_Tarih = " & SQLDateTime(per_Kidem_Tarih) & _
            ",per_iszlksig = " & per_iszlksig & _
            ",per_Calismatipi = " & per_Calismatipi & _
            ",per_piptal1 = " & per_piptal1 & _
            ",per_piptal2 = " & per_piptal2 & _
            ",per_dil1 = " & per_dil1 & _
            ",per_dil2 = " & per_dil2 & _
            ",per_dil3 = " & per_dil3 & _
            ",per_dil4 = " & per_dil4 & _
            ",per_dil5 = " & per_dil5 & _
            ",per_dil6 = " & per_dil6 & _
            ",per_dil7 = " & per_dil7 & _
            ",per_dil8 = " & per_dil8 & _
            ",per_dil9 = " & per_dil9 & _
            ",per_mevsim = " & per_mevsim & _
            ",per_kapsam = " & per_kapsam & _
            ",per_asgari_ucretli = " & per_asgari_ucretli & _
            ",Per_PerCariCins1 = " & Per_PerCariCins1 & _
            ",Per_PerCariCins2 = " & Per_PerCariCins2 & _
            ",Per_PerCariCins3 = " & Per_PerCariCins3 & _
            ",Per_PerCariCins4 = " & Per_PerCariCins4 & _
            ",Per_PerCariCins5 = " & Per_PerCariCins5 & _
            ",Per_PerCariCins6 = " & Per_PerCariCins6 & _
            ",Per_PerCariCins7 = " & Per_PerCariCins7 & _
            ",Per_PerCariCins8 = " & Per_PerCariCins8 & _
            ",Per_PerCariCins9 = " & Per_PerCariCins9 & _
            ",Per_PerCariCins10 = " & Per_PerCariCins10 & _
            ",Per_PerCariCins11 = " & Per_PerCariCins11 & _
            ",Per_PerCariCins12 = " & Per_PerCariCins12 & _
            ",Per_PerCariCins13 = " & Per_PerCariCins13 & _
            ",Per_PerCariCins14 = " & Per_PerCariCins14 & _
            ",Per_PerCariCins15 = " & Per_PerCariCins15 & _
            ",Per_PerCariCins16 = " & Per_PerCariCins16 & _
            ",Per_PerCariCins17 = " & Per_PerCariCins17 & _
            ",Per_PerCariCins18 = " & Per_PerCariCins18 & _
            ",Per_PerCariCins19 = " & Per_PerCariCins19 & _
            ",Per_PerCariCins20 = " & Per_PerCariCins20 & _
            ",Per_PerCariCins21 = " & Per_PerCariCins21 & _
            ",Per_PerCariCins22 = " & Per_PerCariCins22 & _
            ",Per_PerCariCins23 = " & Per_PerCariCins23 & _
            ",Per_PerCariCins24 = " & Per_PerCariCins24 & _
            ",Per_PerCariCins_grupno1 = " & Per_PerCariCins_grupno1 & _
            ",Per_PerCariCins_grupno2 = " & Per_PerCariCins_grupno2 & _
            ",Per_PerCariCins_grupno3 = " & Per_PerCariCins_grupno3 & _
            ",Per_PerCariCins_grupno4 = " & Per_PerCariCins_grupno4 & _
            ",Per_PerCariCins_grupno5 = " & Per_PerCariCins_grupno5 & _
            ",Per_PerCariCins_grupno6 = " & Per_PerCariCins_grupno6 & _
            ",Per_PerCariCins_grupno7 = " & Per_PerCariCins_grupno7 & _
            ",Per_PerCariCins_grupno8 = " & Per_PerCariCins_grupno8 & _
            ",Per_PerCariCins_grupno9 = " & Per_PerCariCins_grupno9 & _
            ",Per_PerCariCins_grupno10 = " & Per_PerCariCins_grupno10 & _
            ",Per_PerCariCins_grupno11 = " & Per_PerCariCins_grupno11 & _
            ",Per_PerCariCins_grupno12 = " & Per_PerCariCins_grupno12 & _
            ",Per_PerCariCins_grupno13 = " & Per_PerCariCins_grupno13 & _
            ",Per_PerCariCins_grupno14 = " & Per_PerCariCins_grupno14 & _
            ",Per_PerCariCins_grupno15 = " & Per_PerCariCins_grupno15 & _
            ",Per_PerCariCins_grupno16 = " & Per_PerCariCins_grupno16 & _
            ",Per_PerCariCins_grupno17 = " & Per_PerCariCins_grupno17 & _
            ",Per_PerCariCins_grupno18 = " & Per_PerCariCins_grupno18 & _
            ",Per_PerCariCins_grupno19 = " & Per_PerCariCins_grupno19 & _
            ",Per_PerCariCins_grupno20 = " & Per_PerCariCins_grupno20 & _
            ",Per_PerCariCins_grupno21 = " & Per_PerCariCins_grupno21 & _
            ",Per_PerCariCins_grupno22 = " & Per_PerCariCins_grupno22 & _
            ",Per_PerCariCins_grupno23 = " & Per_PerCariCins_grupno23 & _
            ",Per_PerCariCins_grupno24 = " & Per_PerCariCins_grupno24 & _
            ",Per_TcKimlikNo = '" & Replace(Trim(Per_TcKimlikNo), "'", " ") & _
            "',Per_PersMailAddress = '" & Replace(Trim(Per_PersMailAddress), "'", " ") & _
            "',Per_Aylik_calisma_saati = " & CommaToPoint(Per_Aylik_calisma_saati) & _
            ",Per_Muh_Grup_Kodu = '" & Replace(Trim(Per_Muh_Grup_Kodu), "'", " ") & _
            "',per_bolge_kodu = '" & Replace(Trim(per_bolge_kodu), "'", " ") & _
            "',per_okul_ad = '" & Replace(Trim(per_okul_ad), "'", " ") & _
            "',per_IdariAmirKodu = '" & Replace(Trim(per_IdariAmirKodu), "'", " ") & _
            "',per_TeknikAmirKodu = '" & Replace(Trim(per_TeknikAmirKodu), "'", " ") & _
            "',per_CikisSebebiSecimli = " & per_CikisSebebiSecimli & _
            ",per_ilksoyad = '" & Replace(Trim(per_ilksoyad), "'", " ") & _
            "',per_5084tipi = " & per_5084tipi & _
            ",per_semada_gosterme_fl = " & per_semada_gosterme_fl & _
            ",per_Ehl_Bel_No = '" & Replace(Trim(per_Ehl_Bel_No), "'", " ") & _
            "',per_Ehl_Bel_Tar = " & SQLDateTime(per_Ehl_Bel_Tar) & _
            ",per_Ehl_Sinif = '" & Replace(Trim(per_Ehl_Sinif), "'", " ") & _
            "',per_Ehl_Ver_Tar = " & SQLDateTime(per_Ehl_Ver_Tar) & _
            ",per_Ehl_Ver_Il = '" & Replace(Trim(per_Ehl_Ver_Il), "'", " ") & _
            "',per_Ehl_Ver_Ilce = '" & Replace(Trim(per_Ehl_Ver_Ilce), "'", " ") & _
            "',per_Ehl_Kart_No = '" & Replace(Trim(per_Ehl_Kart_No), "'", " ") & _
            "',per_Pasaprot_No = '" & Replace(Trim(per_Pasaprot_No), "'", " ") & _
            "',per_Pas_Gec_Tar = " & SQLDateTime(per_Pas_Gec_Tar) & _
            ",per_nuf_asker_cuzdan = '" & Replace(Trim(per_nuf_asker_cuzdan), "'", " ") & _
            "',per_Isy_KimlikNo = '" & Replace(Trim(per_Isy_KimlikNo), "'", " ") & _
            "',per_boyu = " & CommaToPoint(per_boyu) & _
            ",per_kilo = " & CommaToPoint(per_kilo) & _
            ",per_gomlek_bed = '" & Replace(Trim(per_gomlek_bed), "'", " ") & _
            "',per_pant_bed = '" & Replace(Trim(per_pant_bed), "'", " ") & _
            "',per_etek_bed = '" & Replace(Trim(per_etek_bed), "'", " ") & _
            "',per_ayak_no = '" & Replace(Trim(per_ayak_no), "'", " ") & _
            "',per_sapka_bed = '" & Replace(Trim(per_sapka_bed), "'", " ") & _
            "',per_onluk_bed = '" & Replace(Trim(per_onluk_bed), "'", " ") & _
            "',per_diger_bed1 = '" & Replace(Trim(per_diger_bed1), "'", " ") & _
            "',per_diger_bed2 = '" & Replace(Trim(per_diger_bed2), "'", " ") & _
            "',per_diger_bed3 = '" & Replace(Trim(per_diger_bed3), "'", " ") & _
            "',per_UserNo = " & per_UserNo & _
            ",per_uye_dernek = '" & Replace(Trim(per_uye_dernek), "'", " ") & _
            "',per_uye_dernek_sicil_no = '" & Replace(Trim(per_uye_dernek_sicil_no), "'", " ") & _
            "',per_sinyority_uygulamasi_fl = " & per_sinyority_uygulamasi_fl & _
            ",per_izinparasi_uygulamasi_fl = " & per_izinparasi_uygulamasi_fl & _
            ",per_YemekKarti_ID = '" & Replace(Trim(per_YemekKarti_ID), "'", " ") & _
            "',per_srmmrkbaglanti_tip = " & per_srmmrkbaglanti_tip & _
            ",per_srmmrkdaganah_kodu = '" & Replace(Trim(per_srmmrkdaganah_kodu), "'", " ") & _
            "' ,bTransfer = " & bTransfer & _
            " WHERE per_RECno = " & per_RECno
            ' The row is found only by per_RECno. If no local row has that number, nothing is
            ' written and no error is raised, because the affected-row count returned here is
            ' discarded. This method never inserts a row.
            Try
                ' This single statement runs synchronously on the caller's thread with no
                ' transaction opened here. Any engine error passes through the Finally, so the
                ' command is still disposed, and then reaches the caller unhandled. Such errors
                ' include a malformed literal, an unknown column or a closed dbConnCE.
                .ExecuteNonQuery()
            Finally
                ' Only the command is released; the shared connection is left as it was for other
                ' callers.
                .Dispose()
            End Try
        End With
    End Function

End Class
