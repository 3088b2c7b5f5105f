' Writes the current field values of one record of this class back to a local SQL Server Compact
' table, or deletes that record, through the shared connection dbConnCE. Both methods build a
' single SQL statement from the class's fields. Both target the table named in pTABLENAME and pick
' rows by cha_RECno, so that field must hold the key of the stored row before either is called.
' Each call creates its own command, runs it once and disposes it, while the connection stays open
' for later use. Errors from execution are not caught here and reach the caller.
Partial Public Class clsCARI_HESAP_HAREKETLERI
    '--------------------------------------------------------------------
    'HAL HAREKET
    '--------------------------------------------------------------------
    '--------------------------------------------------------------------
    '--------------------------------------------------------------------
    'HAL HAREKET
    '--------------------------------------------------------------------
    '--------------------------------------------------------------------
    '--------------------------------------------------------------------
    '--------------------------------------------------------------------
    Public Function Update_Local()


        ' A new command is created on every call, so nothing from an earlier update or delete is
        ' carried over.
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            ' The command borrows the shared connection, and this method neither opens nor closes
            ' it. The connection must already be open, since ExecuteNonQuery throws on a closed
            ' connection.
            .Connection = dbConnCE
            ' Every listed column is overwritten with the in-memory value, whether it changed or
            ' not, so all fields must be loaded before calling. Text fields are trimmed and each
            ' apostrophe becomes a space, e.g. "  AB'C " is stored as 'AB C'. The stored text can
            ' therefore differ from what the object held. Values from CommaToPoint and SQLDateTime
            ' are inserted without quotes, so those helpers must return text that is already a
            ' valid SQL literal. The remaining fields are inserted through Visual Basic's default
            ' string conversion. cha_RECno is set to its own value and then used in WHERE, so the
            ' key never changes here.
            .CommandText = "UPDATE  " & pTABLENAME & "  SET " & _
            "cha_RECno = " & cha_RECno & "" & _
            ",cha_RECid_DBCno = " & cha_RECid_DBCno & "" & _
            ",cha_RECid_RECno = " & cha_RECid_RECno & "" & _
            ",cha_SpecRecNo = " & cha_SpecRecNo & "" & _
            ",cha_iptal = " & cha_iptal & "" & _
            ",cha_fileid = " & cha_fileid & "" & _
            ",cha_hidden = " & cha_hidden & "" & _
            ",cha_kilitli = " & cha_kilitli & "" & _
            ",cha_degisti = " & cha_degisti & "" & _
            ",cha_CheckSum = " & cha_CheckSum & "" & _
            ",cha_create_user = " & cha_create_user & "" & _
            ",cha_create_date = " & SQLDateTime(cha_create_date) & "" & _
            ",cha_lastup_user = " & cha_lastup_user & "" & _
            ",cha_lastup_date = " & SQLDateTime(cha_lastup_date) & "" & _
            ",cha_special1 = '" & Replace(Trim(cha_special1), "'", " ") & "'" & _
            ",cha_special2 = '" & Replace(Trim(cha_special2), "'", " ") & "'" & _
            ",cha_special3 = '" & Replace(Trim(cha_special3), "'", " ") & "'" & _
            ",cha_firmano = " & cha_firmano & "" & _
            ",cha_subeno = " & cha_subeno & "" & _
            ",cha_tarihi = " & SQLDateTime(cha_tarihi) & "" & _
            ",cha_tip = " & cha_tip & "" & _
            ",cha_cinsi = " & cha_cinsi & "" & _
            ",cha_normal_Iade = " & cha_normal_Iade & "" & _
            ",cha_evrak_tip = " & cha_evrak_tip & "" & _
            ",cha_satir_no = " & cha_satir_no & "" & _
            ",cha_evrakno_seri = '" & Replace(Trim(cha_evrakno_seri), "'", " ") & "'" & _
            ",cha_evrakno_sira = " & cha_evrakno_sira & "" & _
            ",cha_belge_no = '" & Replace(Trim(cha_belge_no), "'", " ") & "'" & _
            ",cha_belge_tarih = " & SQLDateTime(cha_belge_tarih) & "" & _
            ",cha_cari_cins = " & cha_cari_cins & "" & _
            ",cha_kod = '" & Replace(Trim(cha_kod), "'", " ") & "'" & _
            ",cha_kasa_hizmet = " & cha_kasa_hizmet & "" & _
            ",cha_kasa_hizkod = '" & Replace(Trim(cha_kasa_hizkod), "'", " ") & "'" & _
            ",cha_d_kurtar = " & SQLDateTime(cha_d_kurtar) & "" & _
            ",cha_d_cins = " & cha_d_cins & "" & _
            ",cha_d_kur = " & CommaToPoint(cha_d_kur) & "" & _
            ",cha_altd_kur = " & CommaToPoint(cha_altd_kur) & "" & _
            ",cha_grupno = " & cha_grupno & "" & _
            ",cha_meblag = " & CommaToPoint(cha_meblag) & "" & _
            ",cha_vade = " & cha_vade & "" & _
            ",cha_fis_tarih = " & SQLDateTime(cha_fis_tarih) & "" & _
            ",cha_fis_sirano = " & cha_fis_sirano & "" & _
            ",cha_ft_iskonto1 = " & CommaToPoint(cha_ft_iskonto1) & "" & _
            ",cha_ft_iskonto2 = " & CommaToPoint(cha_ft_iskonto2) & "" & _
            ",cha_ft_iskonto3 = " & CommaToPoint(cha_ft_iskonto3) & "" & _
            ",cha_ft_iskonto4 = " & CommaToPoint(cha_ft_iskonto4) & "" & _
            ",cha_ft_iskonto5 = " & CommaToPoint(cha_ft_iskonto5) & "" & _
            ",cha_ft_iskonto6 = " & CommaToPoint(cha_ft_iskonto6) & "" & _
            ",cha_ft_masraf1 = " & CommaToPoint(cha_ft_masraf1) & "" & _
            ",cha_ft_masraf2 = " & CommaToPoint(cha_ft_masraf2) & "" & _
            ",cha_ft_masraf3 = " & CommaToPoint(cha_ft_masraf3) & "" & _
            ",cha_ft_masraf4 = " & CommaToPoint(cha_ft_masraf4) & "" & _
            ",cha_vergi1 = " & CommaToPoint(cha_vergi1) & "" & _
            ",cha_vergi2 = " & CommaToPoint(cha_vergi2) & "" & _
            ",cha_vergi3 = " & CommaToPoint(cha_vergi3) & "" & _
            ",cha_vergi4 = " & CommaToPoint(cha_vergi4) & "" & _
            ",cha_vergi5 = " & CommaToPoint(cha_vergi5) & "" & _
            ",cha_vergi6 = " & CommaToPoint(cha_vergi6) & "" & _
            ",cha_vergi7 = " & CommaToPoint(cha_vergi7) & "" & _
            ",cha_vergi8 = " & CommaToPoint(cha_vergi8) & "" & _
            ",cha_vergi9 = " & CommaToPoint(cha_vergi9) & "" & _
            ",cha_vergi10 = " & CommaToPoint(cha_vergi10) & "" & _
            ",cha_yuvarlama = " & CommaToPoint(cha_yuvarlama) & "" & _
            ",cha_tpoz = " & cha_tpoz & "" & _
            ",cha_aciklama = '" & Replace(Trim(cha_aciklama), "'", " ") & "'" & _
            ",cha_trefno = '" & Replace(Trim(cha_trefno), "'", " ") & "'" & _
            ",cha_sntck_poz = " & cha_sntck_poz & "" & _
            ",cha_karsidcinsi = " & cha_karsidcinsi & "" & _
            ",cha_karsid_kur = " & CommaToPoint(cha_karsid_kur) & "" & _
            ",cha_karsidgrupno = " & cha_karsidgrupno & "" & _
            ",cha_srmrkkodu = '" & Replace(Trim(cha_srmrkkodu), "'", " ") & "'" & _
            ",cha_reftarihi = " & SQLDateTime(cha_reftarihi) & "" & _
            ",cha_odeme_arr1 = " & CommaToPoint(cha_odeme_arr1) & "" & _
            ",cha_odeme_arr2 = " & CommaToPoint(cha_odeme_arr2) & "" & _
            ",cha_odeme_arr3 = " & CommaToPoint(cha_odeme_arr3) & "" & _
            ",cha_odeme_arr4 = " & CommaToPoint(cha_odeme_arr4) & "" & _
            ",cha_odeme_arr5 = " & CommaToPoint(cha_odeme_arr5) & "" & _
            ",cha_odeme_arr6 = " & CommaToPoint(cha_odeme_arr6) & "" & _
            ",cha_odeme_arr7 = " & CommaToPoint(cha_odeme_arr7) & "" & _
            ",cha_odeme_arr8 = " & CommaToPoint(cha_odeme_arr8) & "" & _
            ",cha_miktari = " & CommaToPoint(cha_miktari) & "" & _
            ",cha_aratoplam = " & CommaToPoint(cha_aratoplam) & "" & _
            ",cha_vergipntr = " & cha_vergipntr & "" & _
            ",cha_istisnakodu = " & cha_istisnakodu & "" & _
            ",cha_ver_tev_carpani = " & CommaToPoint(cha_ver_tev_carpani) & "" & _
            ",cha_stopaj = " & CommaToPoint(cha_stopaj) & "" & _
            ",cha_savsandesfonu = " & CommaToPoint(cha_savsandesfonu) & "" & _
            ",cha_vergisiz_fl = " & cha_vergisiz_fl & "" & _
            ",cha_satici_kodu = '" & Replace(Trim(cha_satici_kodu), "'", " ") & "'" & _
            ",cha_mustahsil_borsa = " & CommaToPoint(cha_mustahsil_borsa) & "" & _
            ",cha_mustahsil_bagkur = " & CommaToPoint(cha_mustahsil_bagkur) & "" & _
            ",cha_mustahsil_diger = " & CommaToPoint(cha_mustahsil_diger) & "" & _
            ",cha_HalMSDF = " & CommaToPoint(cha_HalMSDF) & "" & _
            ",cha_HalHamaliye = " & CommaToPoint(cha_HalHamaliye) & "" & _
            ",cha_HalStopaj = " & CommaToPoint(cha_HalStopaj) & "" & _
            ",cha_HalKomisyonu = " & CommaToPoint(cha_HalKomisyonu) & "" & _
            ",cha_StFonPntr = " & cha_StFonPntr & "" & _
            ",cha_pos_hareketi = " & cha_pos_hareketi & "" & _
            ",cha_vardiya_tarihi = " & SQLDateTime(cha_vardiya_tarihi) & "" & _
            ",cha_vardiya_no = " & cha_vardiya_no & "" & _
            ",cha_vardiya_evrak_ti = " & cha_vardiya_evrak_ti & "" & _
            ",cha_HalRusum = " & CommaToPoint(cha_HalRusum) & "" & _
            ",cha_HalNavlunTut = " & CommaToPoint(cha_HalNavlunTut) & "" & _
            ",cha_HalRehinFuture = " & CommaToPoint(cha_HalRehinFuture) & "" & _
            ",cha_HalKomisyon = " & CommaToPoint(cha_HalKomisyon) & "" & _
            ",cha_Vade_Farki_Yuz = " & CommaToPoint(cha_Vade_Farki_Yuz) & "" & _
            ",cha_karsisrmrkkodu = '" & Replace(Trim(cha_karsisrmrkkodu), "'", " ") & "'" & _
            ",cha_EXIMkodu = '" & Replace(Trim(cha_EXIMkodu), "'", " ") & "'" & _
            ",cha_HalRehinSandikmiktari = " & CommaToPoint(cha_HalRehinSandikmiktari) & "" & _
            ",cha_HalSandikVrMiktar = " & CommaToPoint(cha_HalSandikVrMiktar) & "" & _
            ",cha_HalSandikTutari = " & CommaToPoint(cha_HalSandikTutari) & "" & _
            ",cha_HalSandikKDVTutari = " & CommaToPoint(cha_HalSandikKDVTutari) & "" & _
            ",cha_HalrehinSandikTutari = " & CommaToPoint(cha_HalrehinSandikTutari) & "" & _
            ",cha_Tevkifat_turu = " & cha_Tevkifat_turu & "" & _
            ",cha_ticaret_turu = " & cha_ticaret_turu & "" & _
            ",cha_otvtutari = " & CommaToPoint(cha_otvtutari) & "" & _
            ",cha_otvvergisiz_fl = " & cha_otvvergisiz_fl & "" & _
            ",cha_projekodu = '" & Replace(Trim(cha_projekodu), "'", " ") & "'" & _
            ",cha_sozlesme_DBCno = " & cha_sozlesme_DBCno & "" & _
            ",cha_sozlesme_RECno = " & cha_sozlesme_RECno & "" & _
            ",cha_yat_tes_kodu = '" & Replace(Trim(cha_yat_tes_kodu), "'", " ") & "'" & _
            ",cha_ciro_cari_kodu = '" & Replace(Trim(cha_ciro_cari_kodu), "'", " ") & "'" & _
            ",cha_oivergisiz_fl = " & cha_oivergisiz_fl & "" & _
            ",cha_meblag_ana_doviz_icin_gecersiz_fl = " & cha_meblag_ana_doviz_icin_gecersiz_fl & "" & _
            ",cha_meblag_alt_doviz_icin_gecersiz_fl = " & cha_meblag_alt_doviz_icin_gecersiz_fl & "" & _
            ",cha_meblag_orj_doviz_icin_gecersiz_fl = " & cha_meblag_orj_doviz_icin_gecersiz_fl & "" & _
            ",cha_ciroprim_DBCno = " & cha_ciroprim_DBCno & "" & _
            ",cha_ciroprim_RECno = " & cha_ciroprim_RECno & "" & _
            " ,bTransfer = " & bTransfer & _
            " WHERE cha_RECno = " & cha_RECno

            ' If no row has this cha_RECno, the statement simply affects nothing and no error is
            ' raised.
            Try
                ' The returned count of affected rows is discarded, so a caller cannot tell a
                ' successful update from one that matched no row.
                .ExecuteNonQuery()
            Finally
                ' Finally disposes the command whether or not execution threw. Any exception still
                ' propagates to the caller after disposal.
                .Dispose()
            End Try
        End With

    End Function
    ''' <summary>
    ''' Removes the stored record whose key equals the current cha_RECno. The other fields of the
    ''' object play no part and are left unchanged in memory.
    ''' </summary>
    Public Sub Delete_Local()

        ' As in Update_Local, a separate command is created for this call only.
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            ' The same shared connection is used, and it must be open already.
            .Connection = dbConnCE
            ' Every row whose cha_RECno equals the current value is deleted. If the value matches
            ' nothing, the table is left as it was.
            .CommandText = "DELETE FROM  " & pTABLENAME & "  WHERE cha_RECno = " & cha_RECno
            Try
                ' The number of deleted rows is not checked, so deleting a record that is already
                ' gone is silent.
                .ExecuteNonQuery()
            Finally
                ' The command is released even when the delete fails, and the connection itself
                ' stays open for the rest of the program.
                .Dispose()
            End Try
        End With
    End Sub

End Class
