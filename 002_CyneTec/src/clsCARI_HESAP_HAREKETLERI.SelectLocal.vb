' Loads one record from the local SQL Server CE table named by pTABLENAME into this object's
' fields, using the shared dbConnCE connection and the cha_RECno value the caller has already set
' as the lookup key. The caller must open the connection first and assign cha_RECno before
' calling. The method builds the query, reads at most one row, and copies every column into the
' matching field through IfDBNull, with a fallback value that fits the field's type. The return
' value shows only whether the connection was open, not whether a row was found.
Imports System.Data.SqlServerCe

Partial Public Class clsCARI_HESAP_HAREKETLERI


#Region "Local Transactions"
    ''' <summary>
    ''' Returns False only when dbConnCE is not open. In every other case it returns True, whether
    ''' or not a row matched.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmd As SqlCeCommand = New SqlCeCommand()
        Dim dr As SqlCeDataReader
        ' Assigning the function name sets the default result, so the early Exit Function below
        ' hands False back to the caller.
        Select_Local = False

        ' The command object has already been created by this point, but no query is sent when the
        ' connection is closed.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        cmd.Connection = dbConnCE

        ' The table name and the current numeric key are joined into the SQL text. For example,
        ' with cha_RECno = 42 the filter reads "WHERE cha_RECno = 42". SELECT * is used because
        ' the fields below are looked up by column name, not by position.
        cmd.CommandText = "SELECT * FROM  " & pTABLENAME & "  WHERE cha_RECno = " & cha_RECno

        dr = cmd.ExecuteReader()

        ' Only the first returned row is read. If nothing matched, the block is skipped and every
        ' field keeps the value it held before the call, including values left over from an
        ' earlier load.
        If dr.Read() Then
            ' cha_RECno is reassigned from the row. This gives back the same value that was used
            ' as the filter.
            cha_RECno = IfDBNull(dr("cha_RECno"), 0)
            cha_RECid_DBCno = IfDBNull(dr("cha_RECid_DBCno"), 0)
            cha_RECid_RECno = IfDBNull(dr("cha_RECid_RECno"), 0)
            cha_SpecRecNo = IfDBNull(dr("cha_SpecRecNo"), 0)
            cha_iptal = IfDBNull(dr("cha_iptal"), 0)
            cha_fileid = IfDBNull(dr("cha_fileid"), 0)
            cha_hidden = IfDBNull(dr("cha_hidden"), 0)
            cha_kilitli = IfDBNull(dr("cha_kilitli"), 0)
            cha_degisti = IfDBNull(dr("cha_degisti"), 0)
            cha_CheckSum = IfDBNull(dr("cha_CheckSum"), 0)
            cha_create_user = IfDBNull(dr("cha_create_user"), 0)
            ' Date columns use DateSerial(1900, 1, 1) as their fallback. Code that reads these
            ' fields should treat 1 January 1900 as the value substituted through IfDBNull.
            cha_create_date = IfDBNull(dr("cha_create_date"), DateSerial(1900, 1, 1))
            cha_lastup_user = IfDBNull(dr("cha_lastup_user"), 0)
            cha_lastup_date = IfDBNull(dr("cha_lastup_date"), DateSerial(1900, 1, 1))
            ' Text columns fall back to an empty string, and numeric and flag columns fall back to
            ' 0. Each fallback keeps the assigned value compatible with the field it fills.
            cha_special1 = IfDBNull(dr("cha_special1"), "")
            cha_special2 = IfDBNull(dr("cha_special2"), "")
            cha_special3 = IfDBNull(dr("cha_special3"), "")
            cha_firmano = IfDBNull(dr("cha_firmano"), 0)
            cha_subeno = IfDBNull(dr("cha_subeno"), 0)
            cha_tarihi = IfDBNull(dr("cha_tarihi"), DateSerial(1900, 1, 1))
            cha_tip = IfDBNull(dr("cha_tip"), 0)
            cha_cinsi = IfDBNull(dr("cha_cinsi"), 0)
            cha_normal_Iade = IfDBNull(dr("cha_normal_Iade"), 0)
            cha_evrak_tip = IfDBNull(dr("cha_evrak_tip"), 0)
            cha_satir_no = IfDBNull(dr("cha_satir_no"), 0)
            cha_evrakno_seri = IfDBNull(dr("cha_evrakno_seri"), "")
            cha_evrakno_sira = IfDBNull(dr("cha_evrakno_sira"), 0)
            cha_belge_no = IfDBNull(dr("cha_belge_no"), "")
            cha_belge_tarih = IfDBNull(dr("cha_belge_tarih"), DateSerial(1900, 1, 1))
            cha_cari_cins = IfDBNull(dr("cha_cari_cins"), 0)
            cha_kod = IfDBNull(dr("cha_kod"), "")
            cha_kasa_hizmet = IfDBNull(dr("cha_kasa_hizmet"), 0)
            cha_kasa_hizkod = IfDBNull(dr("cha_kasa_hizkod"), "")
            cha_d_kurtar = IfDBNull(dr("cha_d_kurtar"), DateSerial(1900, 1, 1))
            cha_d_cins = IfDBNull(dr("cha_d_cins"), 0)
            cha_d_kur = IfDBNull(dr("cha_d_kur"), 0)
            cha_altd_kur = IfDBNull(dr("cha_altd_kur"), 0)
            cha_grupno = IfDBNull(dr("cha_grupno"), 0)
            ' The amount, rate, discount, expense and tax columns that follow all use the same 0
            ' fallback. A stored value and a substituted default therefore look the same once
            ' loaded.
            cha_meblag = IfDBNull(dr("cha_meblag"), 0)
            cha_vade = IfDBNull(dr("cha_vade"), 0)
            cha_fis_tarih = IfDBNull(dr("cha_fis_tarih"), DateSerial(1900, 1, 1))
            cha_fis_sirano = IfDBNull(dr("cha_fis_sirano"), 0)
            cha_ft_iskonto1 = IfDBNull(dr("cha_ft_iskonto1"), 0)
            cha_ft_iskonto2 = IfDBNull(dr("cha_ft_iskonto2"), 0)
            cha_ft_iskonto3 = IfDBNull(dr("cha_ft_iskonto3"), 0)
            cha_ft_iskonto4 = IfDBNull(dr("cha_ft_iskonto4"), 0)
            cha_ft_iskonto5 = IfDBNull(dr("cha_ft_iskonto5"), 0)
            cha_ft_iskonto6 = IfDBNull(dr("cha_ft_iskonto6"), 0)
            cha_ft_masraf1 = IfDBNull(dr("cha_ft_masraf1"), 0)
            cha_ft_masraf2 = IfDBNull(dr("cha_ft_masraf2"), 0)
            cha_ft_masraf3 = IfDBNull(dr("cha_ft_masraf3"), 0)
            cha_ft_masraf4 = IfDBNull(dr("cha_ft_masraf4"), 0)
            cha_vergi1 = IfDBNull(dr("cha_vergi1"), 0)
            cha_vergi2 = IfDBNull(dr("cha_vergi2"), 0)
            cha_vergi3 = IfDBNull(dr("cha_vergi3"), 0)
            cha_vergi4 = IfDBNull(dr("cha_vergi4"), 0)
            cha_vergi5 = IfDBNull(dr("cha_vergi5"), 0)
            cha_vergi6 = IfDBNull(dr("cha_vergi6"), 0)
            cha_vergi7 = IfDBNull(dr("cha_vergi7"), 0)
            cha_vergi8 = IfDBNull(dr("cha_vergi8"), 0)
            cha_vergi9 = IfDBNull(dr("cha_vergi9"), 0)
            cha_vergi10 = IfDBNull(dr("cha_vergi10"), 0)
            cha_yuvarlama = IfDBNull(dr("cha_yuvarlama"), 0)
            cha_tpoz = IfDBNull(dr("cha_tpoz"), 0)
            cha_aciklama = IfDBNull(dr("cha_aciklama"), "")
            cha_trefno = IfDBNull(dr("cha_trefno"), "")
            cha_sntck_poz = IfDBNull(dr("cha_sntck_poz"), 0)
            cha_karsidcinsi = IfDBNull(dr("cha_karsidcinsi"), 0)
            cha_karsid_kur = IfDBNull(dr("cha_karsid_kur"), 0)
            cha_karsidgrupno = IfDBNull(dr("cha_karsidgrupno"), 0)
            cha_srmrkkodu = IfDBNull(dr("cha_srmrkkodu"), "")
            cha_reftarihi = IfDBNull(dr("cha_reftarihi"), DateSerial(1900, 1, 1))
            cha_odeme_arr1 = IfDBNull(dr("cha_odeme_arr1"), 0)
            cha_odeme_arr2 = IfDBNull(dr("cha_odeme_arr2"), 0)
            cha_odeme_arr3 = IfDBNull(dr("cha_odeme_arr3"), 0)
            cha_odeme_arr4 = IfDBNull(dr("cha_odeme_arr4"), 0)
            cha_odeme_arr5 = IfDBNull(dr("cha_odeme_arr5"), 0)
            cha_odeme_arr6 = IfDBNull(dr("cha_odeme_arr6"), 0)
            cha_odeme_arr7 = IfDBNull(dr("cha_odeme_arr7"), 0)
            cha_odeme_arr8 = IfDBNull(dr("cha_odeme_arr8"), 0)
            cha_miktari = IfDBNull(dr("cha_miktari"), 0)
            cha_aratoplam = IfDBNull(dr("cha_aratoplam"), 0)
            cha_vergipntr = IfDBNull(dr("cha_vergipntr"), 0)
            cha_istisnakodu = IfDBNull(dr("cha_istisnakodu"), 0)
            cha_ver_tev_carpani = IfDBNull(dr("cha_ver_tev_carpani"), 0)
            cha_stopaj = IfDBNull(dr("cha_stopaj"), 0)
            cha_savsandesfonu = IfDBNull(dr("cha_savsandesfonu"), 0)
            cha_vergisiz_fl = IfDBNull(dr("cha_vergisiz_fl"), 0)
            cha_satici_kodu = IfDBNull(dr("cha_satici_kodu"), "")
            cha_mustahsil_borsa = IfDBNull(dr("cha_mustahsil_borsa"), 0)
            cha_mustahsil_bagkur = IfDBNull(dr("cha_mustahsil_bagkur"), 0)
            cha_mustahsil_diger = IfDBNull(dr("cha_mustahsil_diger"), 0)
            cha_HalMSDF = IfDBNull(dr("cha_HalMSDF"), 0)
            cha_HalHamaliye = IfDBNull(dr("cha_HalHamaliye"), 0)
            cha_HalStopaj = IfDBNull(dr("cha_HalStopaj"), 0)
            cha_HalKomisyonu = IfDBNull(dr("cha_HalKomisyonu"), 0)
            cha_StFonPntr = IfDBNull(dr("cha_StFonPntr"), 0)
            cha_pos_hareketi = IfDBNull(dr("cha_pos_hareketi"), 0)
            cha_vardiya_tarihi = IfDBNull(dr("cha_vardiya_tarihi"), DateSerial(1900, 1, 1))
            cha_vardiya_no = IfDBNull(dr("cha_vardiya_no"), 0)
            cha_vardiya_evrak_ti = IfDBNull(dr("cha_vardiya_evrak_ti"), 0)
            cha_HalRusum = IfDBNull(dr("cha_HalRusum"), 0)
            cha_HalNavlunTut = IfDBNull(dr("cha_HalNavlunTut"), 0)
            cha_HalRehinFuture = IfDBNull(dr("cha_HalRehinFuture"), 0)
            cha_HalKomisyon = IfDBNull(dr("cha_HalKomisyon"), 0)
            cha_Vade_Farki_Yuz = IfDBNull(dr("cha_Vade_Farki_Yuz"), 0)
            cha_karsisrmrkkodu = IfDBNull(dr("cha_karsisrmrkkodu"), "")
            cha_EXIMkodu = IfDBNull(dr("cha_EXIMkodu"), "")
            cha_HalRehinSandikmiktari = IfDBNull(dr("cha_HalRehinSandikmiktari"), 0)
            cha_HalSandikVrMiktar = IfDBNull(dr("cha_HalSandikVrMiktar"), 0)
            cha_HalSandikTutari = IfDBNull(dr("cha_HalSandikTutari"), 0)
            cha_HalSandikKDVTutari = IfDBNull(dr("cha_HalSandikKDVTutari"), 0)
            cha_HalrehinSandikTutari = IfDBNull(dr("cha_HalrehinSandikTutari"), 0)
            cha_Tevkifat_turu = IfDBNull(dr("cha_Tevkifat_turu"), 0)
            cha_ticaret_turu = IfDBNull(dr("cha_ticaret_turu"), 0)
            cha_otvtutari = IfDBNull(dr("cha_otvtutari"), 0)
            cha_otvvergisiz_fl = IfDBNull(dr("cha_otvvergisiz_fl"), 0)
            cha_projekodu = IfDBNull(dr("cha_projekodu"), "")
            cha_sozlesme_DBCno = IfDBNull(dr("cha_sozlesme_DBCno"), 0)
            cha_sozlesme_RECno = IfDBNull(dr("cha_sozlesme_RECno"), 0)
            cha_yat_tes_kodu = IfDBNull(dr("cha_yat_tes_kodu"), "")
            cha_ciro_cari_kodu = IfDBNull(dr("cha_ciro_cari_kodu"), "")
            cha_oivergisiz_fl = IfDBNull(dr("cha_oivergisiz_fl"), 0)
            ' These three flag columns are copied one-for-one into fields of the same name, using
            ' the same 0 fallback as the other flags.
            cha_meblag_ana_doviz_icin_gecersiz_fl = IfDBNull(dr("cha_meblag_ana_doviz_icin_gecersiz_fl"), 0)
            cha_meblag_alt_doviz_icin_gecersiz_fl = IfDBNull(dr("cha_meblag_alt_doviz_icin_gecersiz_fl"), 0)
            cha_meblag_orj_doviz_icin_gecersiz_fl = IfDBNull(dr("cha_meblag_orj_doviz_icin_gecersiz_fl"), 0)
            cha_ciroprim_DBCno = IfDBNull(dr("cha_ciroprim_DBCno"), 0)
            cha_ciroprim_RECno = IfDBNull(dr("cha_ciroprim_RECno"), 0)
            ' bTransfer is read directly from the reader without going through IfDBNull, unlike
            ' every column above it. Its value is whatever the reader returns for that column.
            bTransfer = dr("bTransfer")

        End If

        ' The reader is closed before it and the command are disposed. This releases the
        ' connection for the next command, because a SQL Server CE connection is shared across
        ' calls here.
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        ' True is returned even when no row was read. A caller that needs to detect a missing
        ' record must check the fields themselves, for example whether cha_kod is still empty.
        Return True

    End Function

#End Region 'Local Transactions

End Class
