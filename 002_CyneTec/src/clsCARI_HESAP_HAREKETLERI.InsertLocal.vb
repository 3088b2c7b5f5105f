Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class clsCARI_HESAP_HAREKETLERI


    ''' <summary>
    ''' Builds one INSERT from the object's current field values and writes it to the local table.
    ''' The optional trans is given to both the key lookup and the insert, so the caller can group
    ''' several writes. Download_All_FromServer calls it without a transaction after filling the
    ''' fields from one server row.
    ''' </summary>
    Function Insert_Local(Optional ByVal trans As SqlCeTransaction = Nothing)
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim MyCmd As New SqlServerCe.SqlCeCommand
        Dim drMaxID As SqlCeDataReader
        ' A cha_RECno of 0 means the row has no key yet, so the next key is taken as the largest
        ' stored key plus one. A downloaded row with a nonzero cha_RECno keeps the server's key. A
        ' server row whose cha_RECno was NULL arrives here as 0 and is given a new local key.
        If cha_RECno = 0 Then
            MyCmd.Connection = dbConnCE
            ' The lookup runs in the same transaction as the insert, so it also sees rows added
            ' earlier in that transaction.
            MyCmd.Transaction = trans
            MyCmd.CommandText = "SELECT MAX(cha_RECno) as MAXID FROM " & pTABLENAME & " WHERE 1=1 "
            Try
                drMaxID = MyCmd.ExecuteReader()
                ' The inner Finally closes the reader even if Read or the cast fails, so no reader
                ' is left open on the local connection. The outer Finally disposes MyCmd even when
                ' ExecuteReader itself throws.
                Try
                    If drMaxID.Read Then
                        If Not IsDBNull(drMaxID("MAXID")) Then cha_RECno = CLng(drMaxID("MAXID"))
                    End If
                Finally
                    drMaxID.Close()
                    drMaxID.Dispose()
                End Try
            Finally
                MyCmd.Dispose()
            End Try
            ' MAX is NULL on an empty table, which leaves cha_RECno at 0, so the first key becomes
            ' 1. With a stored maximum of 41, the new key is 42.
            cha_RECno = cha_RECno + 1
        End If
        With cmd
            .Connection = dbConnCE
            .Transaction = trans
            ' The column list and the value list are matched only by position, so a column added
            ' to one must be added to the other at the same place. Text fields are trimmed, and
            ' their apostrophes are replaced with spaces again here, so values set outside the
            ' download cannot end the quoted literal early. Double fields pass through
            ' CommaToPoint and dates through SQLDateTime. Whole-number fields are concatenated as
            ' they are. bTransfer is written last and is not among the columns fetched from the
            ' server.
            .CommandText = "INSERT INTO  " & pTABLENAME & "  (cha_RECno, cha_RECid_DBCno,cha_RECid_RECno,cha_SpecRecNo,cha_iptal,cha_fileid,cha_hidden,cha_kilitli, " & _
                            "cha_degisti,cha_CheckSum,cha_create_user,cha_create_date,cha_lastup_user,cha_lastup_date,cha_special1, " & _
                            "cha_special2,cha_special3,cha_firmano,cha_subeno,cha_tarihi,cha_tip,cha_cinsi, " & _
                            "cha_normal_Iade,cha_evrak_tip,cha_satir_no,cha_evrakno_seri,cha_evrakno_sira,cha_belge_no,cha_belge_tarih, " & _
                            "cha_cari_cins,cha_kod,cha_kasa_hizmet,cha_kasa_hizkod,cha_d_kurtar,cha_d_cins,cha_d_kur, " & _
                            "cha_altd_kur,cha_grupno,cha_meblag,cha_vade,cha_fis_tarih,cha_fis_sirano,cha_ft_iskonto1, " & _
                            "cha_ft_iskonto2,cha_ft_iskonto3,cha_ft_iskonto4,cha_ft_iskonto5,cha_ft_iskonto6,cha_ft_masraf1,cha_ft_masraf2, " & _
                            "cha_ft_masraf3,cha_ft_masraf4,cha_vergi1,cha_vergi2,cha_vergi3,cha_vergi4,cha_vergi5, " & _
                            "cha_vergi6,cha_vergi7,cha_vergi8,cha_vergi9,cha_vergi10,cha_yuvarlama,cha_tpoz, " & _
                            "cha_aciklama,cha_trefno,cha_sntck_poz,cha_karsidcinsi,cha_karsid_kur,cha_karsidgrupno,cha_srmrkkodu, " & _
                            "cha_reftarihi,cha_odeme_arr1,cha_odeme_arr2,cha_odeme_arr3,cha_odeme_arr4,cha_odeme_arr5,cha_odeme_arr6, " & _
                            "cha_odeme_arr7,cha_odeme_arr8,cha_miktari,cha_aratoplam,cha_vergipntr,cha_istisnakodu,cha_ver_tev_carpani, " & _
                            "cha_stopaj,cha_savsandesfonu,cha_vergisiz_fl,cha_satici_kodu,cha_mustahsil_borsa,cha_mustahsil_bagkur,cha_mustahsil_diger, " & _
                            "cha_HalMSDF,cha_HalHamaliye,cha_HalStopaj,cha_HalKomisyonu,cha_StFonPntr,cha_pos_hareketi,cha_vardiya_tarihi, " & _
                            "cha_vardiya_no,cha_vardiya_evrak_ti,cha_HalRusum,cha_HalNavlunTut,cha_HalRehinFuture,cha_HalKomisyon,cha_Vade_Farki_Yuz, " & _
                            "cha_karsisrmrkkodu,cha_EXIMkodu,cha_HalRehinSandikmiktari,cha_HalSandikVrMiktar,cha_HalSandikTutari,cha_HalSandikKDVTutari,cha_HalrehinSandikTutari, " & _
                            "cha_Tevkifat_turu,cha_ticaret_turu,cha_otvtutari,cha_otvvergisiz_fl,cha_projekodu,cha_sozlesme_DBCno,cha_sozlesme_RECno, " & _
                            "cha_yat_tes_kodu,cha_ciro_cari_kodu,cha_oivergisiz_fl,cha_meblag_ana_doviz_icin_gecersiz_fl,cha_meblag_alt_doviz_icin_gecersiz_fl,cha_meblag_orj_doviz_icin_gecersiz_fl,cha_ciroprim_DBCno, " & _
                            "cha_ciroprim_RECno,bTransfer) VALUES (" & _
                                "" & cha_RECno & ", " & cha_RECid_DBCno & "," & cha_RECid_RECno & "," & cha_SpecRecNo & "," & cha_iptal & "," & cha_fileid & "," & cha_hidden & "," & cha_kilitli & ", " & _
                                "" & cha_degisti & "," & cha_CheckSum & "," & cha_create_user & "," & SQLDateTime(cha_create_date) & "," & cha_lastup_user & "," & SQLDateTime(cha_lastup_date) & ",'" & Replace(Trim(cha_special1), "'", " ") & "', " & _
                                "'" & Replace(Trim(cha_special2), "'", " ") & "','" & Replace(Trim(cha_special3), "'", " ") & "'," & cha_firmano & "," & cha_subeno & "," & SQLDateTime(cha_tarihi) & "," & cha_tip & "," & cha_cinsi & ", " & _
                                "" & cha_normal_Iade & "," & cha_evrak_tip & "," & cha_satir_no & ",'" & Replace(Trim(cha_evrakno_seri), "'", " ") & "'," & cha_evrakno_sira & ",'" & Replace(Trim(cha_belge_no), "'", " ") & "'," & SQLDateTime(cha_belge_tarih) & ", " & _
                                "" & cha_cari_cins & ",'" & Replace(Trim(cha_kod), "'", " ") & "'," & cha_kasa_hizmet & ",'" & Replace(Trim(cha_kasa_hizkod), "'", " ") & "'," & SQLDateTime(cha_d_kurtar) & "," & cha_d_cins & "," & CommaToPoint(cha_d_kur) & ", " & _
                                "" & CommaToPoint(cha_altd_kur) & "," & cha_grupno & "," & CommaToPoint(cha_meblag) & "," & cha_vade & "," & SQLDateTime(cha_fis_tarih) & "," & cha_fis_sirano & "," & CommaToPoint(cha_ft_iskonto1) & ", " & _
                                "" & CommaToPoint(cha_ft_iskonto2) & "," & CommaToPoint(cha_ft_iskonto3) & "," & CommaToPoint(cha_ft_iskonto4) & "," & CommaToPoint(cha_ft_iskonto5) & "," & CommaToPoint(cha_ft_iskonto6) & "," & CommaToPoint(cha_ft_masraf1) & "," & CommaToPoint(cha_ft_masraf2) & ", " & _
                                "" & CommaToPoint(cha_ft_masraf3) & "," & CommaToPoint(cha_ft_masraf4) & "," & CommaToPoint(cha_vergi1) & "," & CommaToPoint(cha_vergi2) & "," & CommaToPoint(cha_vergi3) & "," & CommaToPoint(cha_vergi4) & "," & CommaToPoint(cha_vergi5) & ", " & _
                                "" & CommaToPoint(cha_vergi6) & "," & CommaToPoint(cha_vergi7) & "," & CommaToPoint(cha_vergi8) & "," & CommaToPoint(cha_vergi9) & "," & CommaToPoint(cha_vergi10) & "," & CommaToPoint(cha_yuvarlama) & "," & cha_tpoz & ", '" & Replace(Trim(cha_aciklama), "'", " ") & "','" & Replace(Trim(cha_trefno), "'", " ") & "'," & cha_sntck_poz & "," & cha_karsidcinsi & "," & CommaToPoint(cha_karsid_kur) & "," & cha_karsidgrupno & ",'" & Replace(Trim(cha_srmrkkodu), "'", " ") & "', " & _
                                "" & SQLDateTime(cha_reftarihi) & "," & CommaToPoint(cha_odeme_arr1) & "," & CommaToPoint(cha_odeme_arr2) & "," & CommaToPoint(cha_odeme_arr3) & "," & CommaToPoint(cha_odeme_arr4) & "," & CommaToPoint(cha_odeme_arr5) & "," & CommaToPoint(cha_odeme_arr6) & ", " & _
                                "" & CommaToPoint(cha_odeme_arr7) & "," & CommaToPoint(cha_odeme_arr8) & "," & CommaToPoint(cha_miktari) & "," & CommaToPoint(cha_aratoplam) & "," & cha_vergipntr & "," & cha_istisnakodu & "," & CommaToPoint(cha_ver_tev_carpani) & ", " & _
                                "" & CommaToPoint(cha_stopaj) & "," & CommaToPoint(cha_savsandesfonu) & "," & cha_vergisiz_fl & ",'" & Replace(Trim(cha_satici_kodu), "'", " ") & "'," & CommaToPoint(cha_mustahsil_borsa) & "," & CommaToPoint(cha_mustahsil_bagkur) & "," & CommaToPoint(cha_mustahsil_diger) & ", " & _
                                "" & CommaToPoint(cha_HalMSDF) & "," & CommaToPoint(cha_HalHamaliye) & "," & CommaToPoint(cha_HalStopaj) & "," & CommaToPoint(cha_HalKomisyonu) & "," & cha_StFonPntr & "," & cha_pos_hareketi & "," & SQLDateTime(cha_vardiya_tarihi) & ", " & _
                                "" & cha_vardiya_no & "," & cha_vardiya_evrak_ti & "," & CommaToPoint(cha_HalRusum) & "," & CommaToPoint(cha_HalNavlunTut) & "," & CommaToPoint(cha_HalRehinFuture) & "," & CommaToPoint(cha_HalKomisyon) & "," & CommaToPoint(cha_Vade_Farki_Yuz) & ", '" & Replace(Trim(cha_karsisrmrkkodu), "'", " ") & "','" & Replace(Trim(cha_EXIMkodu), "'", " ") & "'," & CommaToPoint(cha_HalRehinSandikmiktari) & "," & CommaToPoint(cha_HalSandikVrMiktar) & "," & CommaToPoint(cha_HalSandikTutari) & "," & CommaToPoint(cha_HalSandikKDVTutari) & "," & CommaToPoint(cha_HalrehinSandikTutari) & ", " & _
                                "" & cha_Tevkifat_turu & "," & cha_ticaret_turu & "," & CommaToPoint(cha_otvtutari) & "," & cha_otvvergisiz_fl & ",'" & Replace(Trim(cha_projekodu), "'", " ") & "'," & cha_sozlesme_DBCno & "," & cha_sozlesme_RECno & ", " & _
                                "'" & Replace(Trim(cha_yat_tes_kodu), "'", " ") & "','" & Replace(Trim(cha_ciro_cari_kodu), "'", " ") & "'," & cha_oivergisiz_fl & "," & cha_meblag_ana_doviz_icin_gecersiz_fl & "," & cha_meblag_alt_doviz_icin_gecersiz_fl & "," & cha_meblag_orj_doviz_icin_gecersiz_fl & "," & cha_ciroprim_DBCno & ", " & _
                                "" & cha_ciroprim_RECno & "," & bTransfer & ")"
            ' The Finally disposes the command even if the insert fails, for example on a key that
            ' already exists. The exception still reaches the caller, and in
            ' Download_All_FromServer it ends the download at that row.
            Try
                .ExecuteNonQuery()
            Finally
                .Dispose()
            End Try
        End With
        ' The function declares no return type, so it returns Object, and the value here is always
        ' Nothing. Callers learn of success only by the absence of an exception.
        Return Nothing
    End Function


End Class
