' Writes the record held in this object's sto_ fields back to the local SQL Server CE STOKLAR
' table, or removes it, matching the row by sto_RECno. Both methods build a literal SQL string
' from the current field values. Each runs that string once through a new SqlCeCommand on the
' shared dbConnCE connection and disposes the command in a Finally block, whether or not execution
' succeeds. The fields must already hold the intended values before either call, since nothing
' here reads or checks them against the database, and the connection is not closed here.
Partial Public Class clsSTOKLAR
    Implements IDisposable

#Region "Update_Local"
    ''' <summary>
    ''' Overwrites every listed column of the matching STOKLAR row, plus bTransfer, with the
    ''' object's current values. A failure inside ExecuteNonQuery reaches the caller as an exception
    ''' rather than as False. A key that matches no row updates nothing, yet the function still
    ''' returns True.
    ''' </summary>
    Public Function Update_Local() As Boolean

        Dim SQL_Command As SqlServerCe.SqlCeCommand
        ' RetVal is only returned after being set to True below, so this initial False is never
        ' what the caller sees.
        Dim RetVal As Boolean = False

        SQL_Command = New SqlServerCe.SqlCeCommand

        With SQL_Command
            .Connection = dbConnCE
            ' The statement is built by plain concatenation, with no parameters. Each text field
            ' is trimmed and every single quote in it is replaced by a space before it is wrapped
            ' in quotes, so a value of "Ali'nin  " is stored as "Ali nin". The katsayi, agirlik
            ' and dara fields, the min, siparis and max stock amounts and the rate and amount
            ' fields go through CommaToPoint, and the two date fields go through SQLDateTime. The
            ' remaining numeric and flag fields are concatenated as they stand. sto_RECno appears
            ' in both SET and WHERE with the same value, so the key itself never changes. A column
            ' added to the table must be added to this string by hand.
            .CommandText = "UPDATE STOKLAR " & _
                        "SET sto_RECno = " & sto_RECno & ",sto_RECid_DBCno = " & sto_RECid_DBCno & ",sto_RECid_RECno = " & sto_RECid_RECno & ",sto_SpecRECno = " & sto_SpecRECno & ",sto_iptal = " & sto_iptal & ",sto_fileid = " & sto_fileid & ",sto_hidden = " & sto_hidden & ",sto_kilitli = " & _
            sto_kilitli & ",sto_degisti = " & sto_degisti & ",sto_checksum = " & sto_checksum & ",sto_create_user = " & sto_create_user & ",sto_create_date = " & SQLDateTime(sto_create_date) & ",sto_lastup_user = " & sto_lastup_user & ",sto_lastup_date = " & SQLDateTime(sto_lastup_date) & ",sto_special1 = '" & Replace(Trim(sto_special1), "'", " ") & "',sto_special2 = '" & Replace(Trim(sto_special2), "'", " ") & "',sto_special3 = '" & Replace(Trim(sto_special3), "'", " ") & "',sto_kod = '" & Replace(Trim(sto_kod), "'", " ") & "',sto_isim = '" & Replace(Trim(sto_isim), "'", " ") & "',sto_kisa_ismi = '" & Replace(Trim(sto_kisa_ismi), "'", " ") & _
            "',sto_yabanci_isim = '" & Replace(Trim(sto_yabanci_isim), "'", " ") & "',sto_sat_cari_kod = '" & Replace(Trim(sto_sat_cari_kod), "'", " ") & "',sto_cins = " & sto_cins & ",sto_doviz_cinsi = " & sto_doviz_cinsi & ",sto_detay_takip = " & sto_detay_takip & ",sto_birim1_ad = '" & Replace(Trim(sto_birim1_ad), "'", " ") & "',sto_birim1_katsayi = " & CommaToPoint(sto_birim1_katsayi) & ",sto_birim1_agirlik = " & CommaToPoint(sto_birim1_agirlik) & ",sto_birim1_en = " & sto_birim1_en & ",sto_birim1_boy = " & sto_birim1_boy & _
            "" & ",sto_birim1_yukseklik = " & sto_birim1_yukseklik & ",sto_birim1_dara = " & CommaToPoint(sto_birim1_dara) & ",sto_birim2_ad = '" & Replace(Trim(sto_birim2_ad), "'", " ") & "',sto_birim2_katsayi = " & CommaToPoint(sto_birim2_katsayi) & ",sto_birim2_agirlik = " & CommaToPoint(sto_birim2_agirlik) & ",sto_birim2_en = " & sto_birim2_en & ",sto_birim2_boy = " & sto_birim2_boy & ",sto_birim2_yukseklik = " & sto_birim2_yukseklik & ",sto_birim2_dara = " & CommaToPoint(sto_birim2_dara) & ",sto_birim3_ad = '" & Replace(Trim(sto_birim3_ad), "'", " ") & _
            "" & "',sto_birim3_katsayi = " & CommaToPoint(sto_birim3_katsayi) & ",sto_birim3_agirlik = " & CommaToPoint(sto_birim3_agirlik) & ",sto_birim3_en = " & sto_birim3_en & ",sto_birim3_boy = " & sto_birim3_boy & ",sto_birim3_yukseklik = " & sto_birim3_yukseklik & ",sto_birim3_dara = " & CommaToPoint(sto_birim3_dara) & ",sto_birim4_ad = '" & Replace(Trim(sto_birim4_ad), "'", " ") & "',sto_birim4_katsayi = " & CommaToPoint(sto_birim4_katsayi) & ",sto_birim4_agirlik = " & CommaToPoint(sto_birim4_agirlik) & ",sto_birim4_en = " & sto_birim4_en & ",sto_birim4_boy = " & sto_birim4_boy & _
            "" & ",sto_birim4_yukseklik = " & sto_birim4_yukseklik & ",sto_birim4_dara = " & CommaToPoint(sto_birim4_dara) & ",sto_muh_kod = '" & Replace(Trim(sto_muh_kod), "'", " ") & "',sto_muh_Iade_kod = '" & Replace(Trim(sto_muh_Iade_kod), "'", " ") & "',sto_muh_sat_muh_kod = '" & Replace(Trim(sto_muh_sat_muh_kod), "'", " ") & "',sto_muh_satIadmuhkod = '" & Replace(Trim(sto_muh_satIadmuhkod), "'", " ") & "',sto_muh_sat_isk_kod = '" & Replace(Trim(sto_muh_sat_isk_kod), "'", " ") & _
            "" & "',sto_muh_aIiskmuhkod = '" & Replace(Trim(sto_muh_aIiskmuhkod), "'", " ") & "',sto_muh_satmalmuhkod = '" & Replace(Trim(sto_muh_satmalmuhkod), "'", " ") & "',sto_yurtdisi_satmuhk = '" & Replace(Trim(sto_yurtdisi_satmuhk), "'", " ") & "',sto_ilavemasmuhkod = '" & Replace(Trim(sto_ilavemasmuhkod), "'", " ") & "',sto_yatirimtesmuhkod = '" & Replace(Trim(sto_yatirimtesmuhkod), "'", " ") & "',sto_depsatmuhkod = '" & Replace(Trim(sto_depsatmuhkod), "'", " ") & "',sto_depsatmalmuhkod = '" & Replace(Trim(sto_depsatmalmuhkod), "'", " ") & "',sto_bagortsatmuhkod = '" & Replace(Trim(sto_bagortsatmuhkod), "'", " ") & _
            "" & "',sto_satfiyfarkmuhkod = '" & Replace(Trim(sto_satfiyfarkmuhkod), "'", " ") & "',sto_karorani = " & CommaToPoint(sto_karorani) & ",sto_min_stok = " & CommaToPoint(sto_min_stok) & ",sto_siparis_stok = " & CommaToPoint(sto_siparis_stok) & ",sto_max_stok = " & CommaToPoint(sto_max_stok) & ",sto_ver_sip_birim = " & sto_ver_sip_birim & ",sto_al_sip_birim = " & sto_al_sip_birim & ",sto_siparis_sure = " & sto_siparis_sure & ",sto_perakende_vergi = " & sto_perakende_vergi & _
            "" & ",sto_toptan_vergi = " & sto_toptan_vergi & ",sto_yer_kod = '" & Replace(Trim(sto_yer_kod), "'", " ") & "',sto_alternatif1 = '" & Replace(Trim(sto_alternatif1), "'", " ") & "',sto_alternatif2 = '" & Replace(Trim(sto_alternatif2), "'", " ") & "',sto_alternatif3 = '" & Replace(Trim(sto_alternatif3), "'", " ") & "',sto_alternatif4 = '" & Replace(Trim(sto_alternatif4), "'", " ") & "',sto_alternatif5 = '" & Replace(Trim(sto_alternatif5), "'", " ") & "',sto_elk_etk_tipi = " & sto_elk_etk_tipi & ",sto_raf_etiketli = " & sto_raf_etiketli & _
            "" & ",sto_etiket_bas = " & sto_etiket_bas & ",sto_satis_dursun = " & sto_satis_dursun & ",sto_siparis_dursun = " & sto_siparis_dursun & ",sto_malkabul_dursun = " & sto_malkabul_dursun & ",sto_malkabul_gun1 = " & sto_malkabul_gun1 & ",sto_malkabul_gun2 = " & sto_malkabul_gun2 & ",sto_malkabul_gun3 = " & sto_malkabul_gun3 & ",sto_malkabul_gun4 = " & sto_malkabul_gun4 & ",sto_malkabul_gun5 = " & sto_malkabul_gun5 & ",sto_malkabul_gun6 = " & sto_malkabul_gun6 & _
            "" & ",sto_malkabul_gun7 = " & sto_malkabul_gun7 & ",sto_siparis_gun1 = " & sto_siparis_gun1 & ",sto_siparis_gun2 = " & sto_siparis_gun2 & ",sto_siparis_gun3 = " & sto_siparis_gun3 & ",sto_siparis_gun4 = " & sto_siparis_gun4 & ",sto_siparis_gun5 = " & sto_siparis_gun5 & ",sto_siparis_gun6 = " & sto_siparis_gun6 & ",sto_siparis_gun7 = " & sto_siparis_gun7 & ",sto_iskon_yapilamaz = " & sto_iskon_yapilamaz & _
            "" & ",sto_tasfiyede = " & sto_tasfiyede & ",sto_alt_grup_no = " & sto_alt_grup_no & ",sto_kategori_kodu = '" & Replace(Trim(sto_kategori_kodu), "'", " ") & "',sto_urun_sorkod = '" & Replace(Trim(sto_urun_sorkod), "'", " ") & "',sto_altgrup_kod = '" & Replace(Trim(sto_altgrup_kod), "'", " ") & "',sto_anagrup_kod = '" & Replace(Trim(sto_anagrup_kod), "'", " ") & _
            "" & "',sto_uretici_kodu = '" & Replace(Trim(sto_uretici_kodu), "'", " ") & "',sto_sektor_kodu = '" & Replace(Trim(sto_sektor_kodu), "'", " ") & "',sto_reyon_kodu = '" & Replace(Trim(sto_reyon_kodu), "'", " ") & "',sto_muhgrup_kodu = '" & Replace(Trim(sto_muhgrup_kodu), "'", " ") & "',sto_ambalaj_kodu = '" & Replace(Trim(sto_ambalaj_kodu), "'", " ") & "',sto_marka_kodu = '" & Replace(Trim(sto_marka_kodu), "'", " ") & _
            "" & "',sto_beden_kodu = '" & Replace(Trim(sto_beden_kodu), "'", " ") & "',sto_renk_kodu = '" & Replace(Trim(sto_renk_kodu), "'", " ") & "',sto_model_kodu = '" & Replace(Trim(sto_model_kodu), "'", " ") & "',sto_sezon_kodu = '" & Replace(Trim(sto_sezon_kodu), "'", " ") & "',sto_hammadde_kodu = '" & Replace(Trim(sto_hammadde_kodu), "'", " ") & "',sto_kalkon_kodu = '" & Replace(Trim(sto_kalkon_kodu), "'", " ") & _
            "" & "',sto_paket_kodu = '" & Replace(Trim(sto_paket_kodu), "'", " ") & "',sto_mkod_artik = '" & Replace(Trim(sto_mkod_artik), "'", " ") & "',sto_kasa_tarti_fl = " & sto_kasa_tarti_fl & ",sto_bedenli_takip = " & sto_bedenli_takip & ",sto_renkDetayli = " & sto_renkDetayli & ",sto_miktarondalikli_fl = " & sto_miktarondalikli_fl & ",sto_pasif_fl = " & sto_pasif_fl & _
            "" & ",sto_eksiyedusebilir_fl = " & sto_eksiyedusebilir_fl & ",sto_GtipNo = '" & Replace(Trim(sto_GtipNo), "'", " ") & "',sto_puan = " & CommaToPoint(sto_puan) & ",sto_komisyon_orani = " & CommaToPoint(sto_komisyon_orani) & ",sto_otvuygulama = " & sto_otvuygulama & ",sto_otvtutar = " & CommaToPoint(sto_otvtutar) & ",sto_otvliste = " & sto_otvliste & ",sto_otvbirimi = " & sto_otvbirimi & ",sto_prim_orani = " & CommaToPoint(sto_prim_orani) & ",sto_garanti_sure = " & sto_garanti_sure & _
            "" & ",sto_iplik_Ne_no = " & CommaToPoint(sto_iplik_Ne_no) & ",sto_standartmaliyet = " & CommaToPoint(sto_standartmaliyet) & ",sto_kanban_kasa_miktari = " & CommaToPoint(sto_kanban_kasa_miktari) & ",sto_oivuygulama = " & sto_oivuygulama & ",sto_zraporu_stoku_fl = " & sto_zraporu_stoku_fl & ",sto_maxiskonto_orani = " & CommaToPoint(sto_maxiskonto_orani) & " ,bTransfer = " & bTransfer & " " & _
            "WHERE sto_RECno = " & sto_RECno

            ' There is a Finally but no Catch, so the command is always disposed while any
            ' exception still propagates. As a result, the line that sets RetVal is reached only
            ' when the statement ran without error.
            Try
                .ExecuteNonQuery()
            Finally
                ' Disposing the command releases only the command; dbConnCE stays as it was for
                ' the next Update_Local or Delete_Local call.
                .Dispose()
            End Try
        End With

        ' Reaching here means ExecuteNonQuery returned, but its affected-row count is discarded,
        ' so True does not show that a row was actually changed.
        RetVal = True

        Return RetVal

    End Function
#End Region

#Region "Delete_Local"
    ''' <summary>
    ''' Bu sub yerel SQL serverdeki STOKLAR tablosundan 
    ''' bu class üzerine yüklenmiş olan kaydı siler. 
    ''' </summary>
    ''' <remarks>sto_RECno anahtar kelimeye göre siler.</remarks>
    Public Sub Delete_Local()

        ' A fresh command is created for each call and released in the Finally below, the same
        ' pattern Update_Local follows.
        Dim SQL_Command As New SqlServerCe.SqlCeCommand
        With SQL_Command
            .Connection = dbConnCE
            ' Only the key takes part in the delete. If sto_RECno matches no row, nothing is
            ' removed and no error is raised. The object's fields are left unchanged either way,
            ' so a later Update_Local with the same key would match no row and still return True.
            .CommandText = "DELETE FROM STOKLAR WHERE sto_RECno = " & sto_RECno
            ' The Sub has no return value and no Catch, so an error from the delete can only
            ' surface as an exception propagating out of this call after the command is disposed.
            Try
                .ExecuteNonQuery()
            Finally
                .Dispose()
            End Try
        End With

    End Sub
#End Region

End Class
