' Loads one row of the table named by pTABLENAME into this object's cha_ fields, finding it by the
' record number already held in cha_RECno. Select_Online uses the shared dbConn as it is if it is
' already open. Otherwise it opens dbConn through StartDBConn and closes it again through
' StopDBConn, so a caller that keeps the connection open across several calls stays connected. A
' single SqlDataReader reads the row, and each selected column is copied into the field of the
' same name through IfDBNull, with a fallback chosen by column kind. The caller must set cha_RECno
' before calling.
Imports System.Data.SqlClient

Partial Public Class clsCARI_HESAP_HAREKETLERI

    ''' <summary>
    ''' Returns False when the connection cannot be opened, and True once the query has run, whether
    ''' or not a row matched. An exception from the reader propagates to the caller after the
    ''' Finally cleanup.
    ''' </summary>
    Public Function Select_Online() As Boolean
        ' True means dbConn was already open on entry and belongs to the caller. False means this
        ' call opened it and must close it in the Finally block. No transaction is started or
        ' checked here, whatever the name suggests.
        Dim TransactionOwner As Boolean
        Dim cmd As New SqlCommand
        ' Starts as Nothing so the Finally block can tell whether ExecuteReader got far enough to
        ' produce a reader that needs closing.
        Dim dr As SqlDataReader = Nothing
        ' Set to False first, so the early exit on a failed connection, and any exception thrown
        ' inside Try, leave the function without a True result.
        Select_Online = False

        ' Any state other than Open, such as Closed or Broken, sends the call through StartDBConn
        ' to get a working connection.
        If dbConn.State <> ConnectionState.Open Then
            TransactionOwner = False
            ' If StartDBConn reports failure, the user sees a message box and the function exits
            ' with False before the Try block. No reader exists yet, so nothing needs closing.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            ' An already open dbConn is left exactly as found, because the Finally block skips
            ' StopDBConn in this case.
            TransactionOwner = True
        End If

        cmd.Connection = dbConn
        ' Each name selected here is read back by name through dr.Item below. Dropping a column
        ' from this list while keeping its assignment makes that dr.Item call throw, and the
        ' exception leaves the function. Only the table name is spliced into the text; the filter
        ' value goes in as a parameter.
        cmd.CommandText = "SELECT cha_RECno, " & _
        "cha_RECid_DBCno," & _
        "cha_RECid_RECno," & _
        "cha_SpecRecNo," & _
        "cha_iptal," & _
        "cha_fileid," & _
        "cha_hidden," & _
        "cha_kilitli," & _
        "cha_degisti," & _
        "cha_CheckSum," & _
        "cha_create_user," & _
        "cha_create_date," & _
        "cha_lastup_user," & _
        "cha_lastup_date," & _
        "cha_special1," & _
        "cha_special2," & _
        "cha_special3," & _
        "cha_firmano," & _
        "cha_subeno," & _
        "cha_tarihi," & _
        "cha_tip," & _
        "cha_cinsi," & _
        "cha_normal_Iade," & _
        "cha_evrak_tip," & _
        "cha_satir_no," & _
        "cha_evrakno_seri," & _
        "cha_evrakno_sira," & _
        "cha_belge_no," & _
        "cha_belge_tarih," & _
        "cha_cari_cins," & _
        "cha_kod," & _
        "cha_kasa_hizmet," & _
        "cha_kasa_hizkod," & _
        "cha_d_kurtar," & _
        "cha_d_cins," & _
        "cha_d_kur," & _
        "cha_altd_kur," & _
        "cha_grupno," & _
        "cha_meblag," & _
        "cha_vade," & _
        "cha_fis_tarih," & _
        "cha_fis_sirano," & _
        "cha_ft_iskonto1," & _
        "cha_ft_iskonto2," & _
        "cha_ft_iskonto3," & _
        "cha_ft_iskonto4," & _
        "cha_ft_iskonto5," & _
        "cha_ft_iskonto6," & _
        "cha_ft_masraf1," & _
        "cha_ft_masraf2," & _
        "cha_ft_masraf3," & _
        "cha_ft_masraf4," & _
        "cha_vergi1," & _
        "cha_vergi2," & _
        "cha_vergi3," & _
        "cha_vergi4," & _
        "cha_vergi5," & _
        "cha_vergi6," & _
        "cha_vergi7," & _
        "cha_vergi8," & _
        "cha_vergi9," & _
        "cha_vergi10," & _
        "cha_yuvarlama," & _
        "cha_tpoz," & _
        "cha_aciklama," & _
        "cha_trefno," & _
        "cha_sntck_poz," & _
        "cha_karsidcinsi," & _
        "cha_karsid_kur," & _
        "cha_karsidgrupno," & _
        "cha_srmrkkodu," & _
        "cha_reftarihi," & _
        "cha_odeme_arr1," & _
        "cha_odeme_arr2," & _
        "cha_odeme_arr3," & _
        "cha_odeme_arr4," & _
        "cha_odeme_arr5," & _
        "cha_odeme_arr6," & _
        "cha_odeme_arr7," & _
        "cha_odeme_arr8," & _
        "cha_miktari," & _
        "cha_aratoplam," & _
        "cha_vergipntr," & _
        "cha_istisnakodu," & _
        "cha_ver_tev_carpani," & _
        "cha_stopaj," & _
        "cha_savsandesfonu," & _
        "cha_vergisiz_fl," & _
        "cha_satici_kodu," & _
        "cha_mustahsil_borsa," & _
        "cha_mustahsil_bagkur," & _
        "cha_mustahsil_diger," & _
        "cha_HalMSDF," & _
        "cha_HalHamaliye," & _
        "cha_HalStopaj," & _
        "cha_HalKomisyonu," & _
        "cha_StFonPntr," & _
        "cha_pos_hareketi," & _
        "cha_vardiya_tarihi," & _
        "cha_vardiya_no," & _
        "cha_vardiya_evrak_ti," & _
        "cha_HalRusum," & _
        "cha_HalNavlunTut," & _
        "cha_HalRehinFuture," & _
        "cha_HalKomisyon," & _
        "cha_Vade_Farki_Yuz," & _
        "cha_karsisrmrkkodu," & _
        "cha_EXIMkodu," & _
        "cha_HalRehinSandikmiktari," & _
        "cha_HalSandikVrMiktar," & _
        "cha_HalSandikTutari," & _
        "cha_HalSandikKDVTutari," & _
        "cha_HalrehinSandikTutari," & _
        "cha_Tevkifat_turu," & _
        "cha_ticaret_turu," & _
        "cha_otvtutari," & _
        "cha_otvvergisiz_fl," & _
        "cha_projekodu," & _
        "cha_sozlesme_DBCno," & _
        "cha_sozlesme_RECno," & _
        "cha_yat_tes_kodu," & _
        "cha_ciro_cari_kodu," & _
        "cha_oivergisiz_fl," & _
        "cha_meblag_ana_doviz_icin_gecersiz_fl," & _
        "cha_meblag_alt_doviz_icin_gecersiz_fl," & _
        "cha_meblag_orj_doviz_icin_gecersiz_fl," & _
        "cha_ciroprim_DBCno," & _
        "cha_ciroprim_RECno " & _
        "FROM  " & pTABLENAME & "  " & _
        "WHERE cha_RECno = @cha_RECno"
        ' The key is sent as BigInt from the object's current cha_RECno. For example, with
        ' cha_RECno = 1500 the query matches rows whose cha_RECno is 1500, and only the first of
        ' them is read.
        cmd.Parameters.Add("@cha_RECno", SqlDbType.BigInt).Value = cha_RECno

        ' Only execution and reading sit inside Try, and there is no Catch. A SQL error therefore
        ' reaches the caller, but only after the reader is closed and, when this call opened it,
        ' the connection is released.
        Try
        dr = cmd.ExecuteReader()

        ' A single Read takes the first matching row only. When no row matches, none of the fields
        ' below change, so the object keeps the values it held before the call while the function
        ' still returns True.
        If dr.Read Then
            ' Writing cha_RECno back from the row gives it the same value already used as the key.
            ' Every assignment passes IfDBNull a fallback matched to the column kind: 0 for
            ' numeric and flag columns, an empty string for text, and DateSerial(1900, 1, 1) for
            ' dates.
            cha_RECno = IfDBNull(dr.Item("cha_RECno"), 0)
            cha_RECid_DBCno = IfDBNull(dr.Item("cha_RECid_DBCno"), 0)
            cha_RECid_RECno = IfDBNull(dr.Item("cha_RECid_RECno"), 0)
            cha_SpecRecNo = IfDBNull(dr.Item("cha_SpecRecNo"), 0)
            cha_iptal = IfDBNull(dr.Item("cha_iptal"), 0)
            cha_fileid = IfDBNull(dr.Item("cha_fileid"), 0)
            cha_hidden = IfDBNull(dr.Item("cha_hidden"), 0)
            cha_kilitli = IfDBNull(dr.Item("cha_kilitli"), 0)
            cha_degisti = IfDBNull(dr.Item("cha_degisti"), 0)
            cha_CheckSum = IfDBNull(dr.Item("cha_CheckSum"), 0)
            cha_create_user = IfDBNull(dr.Item("cha_create_user"), 0)
            ' DateSerial(1900, 1, 1) gives midnight on 1 January 1900. The same fallback is
            ' repeated for every date column below, such as cha_tarihi, cha_belge_tarih and
            ' cha_vardiya_tarihi.
            cha_create_date = IfDBNull(dr.Item("cha_create_date"), DateSerial(1900, 1, 1))
            cha_lastup_user = IfDBNull(dr.Item("cha_lastup_user"), 0)
            cha_lastup_date = IfDBNull(dr.Item("cha_lastup_date"), DateSerial(1900, 1, 1))
            cha_special1 = IfDBNull(dr.Item("cha_special1"), "")
            cha_special2 = IfDBNull(dr.Item("cha_special2"), "")
            cha_special3 = IfDBNull(dr.Item("cha_special3"), "")
            cha_firmano = IfDBNull(dr.Item("cha_firmano"), 0)
            cha_subeno = IfDBNull(dr.Item("cha_subeno"), 0)
            cha_tarihi = IfDBNull(dr.Item("cha_tarihi"), DateSerial(1900, 1, 1))
            cha_tip = IfDBNull(dr.Item("cha_tip"), 0)
            cha_cinsi = IfDBNull(dr.Item("cha_cinsi"), 0)
            cha_normal_Iade = IfDBNull(dr.Item("cha_normal_Iade"), 0)
            cha_evrak_tip = IfDBNull(dr.Item("cha_evrak_tip"), 0)
            cha_satir_no = IfDBNull(dr.Item("cha_satir_no"), 0)
            ' cha_evrakno_seri gets a text fallback, while cha_evrakno_sira on the next line gets
            ' 0. The fallback follows the column kind, not the shared name prefix.
            cha_evrakno_seri = IfDBNull(dr.Item("cha_evrakno_seri"), "")
            cha_evrakno_sira = IfDBNull(dr.Item("cha_evrakno_sira"), 0)
            cha_belge_no = IfDBNull(dr.Item("cha_belge_no"), "")
            cha_belge_tarih = IfDBNull(dr.Item("cha_belge_tarih"), DateSerial(1900, 1, 1))
            cha_cari_cins = IfDBNull(dr.Item("cha_cari_cins"), 0)
            cha_kod = IfDBNull(dr.Item("cha_kod"), "")
            cha_kasa_hizmet = IfDBNull(dr.Item("cha_kasa_hizmet"), 0)
            cha_kasa_hizkod = IfDBNull(dr.Item("cha_kasa_hizkod"), "")
            ' cha_d_kurtar falls back to a date, unlike its neighbours cha_d_cins and cha_d_kur,
            ' which fall back to 0. A new column needs its fallback chosen the same way, by its
            ' kind.
            cha_d_kurtar = IfDBNull(dr.Item("cha_d_kurtar"), DateSerial(1900, 1, 1))
            cha_d_cins = IfDBNull(dr.Item("cha_d_cins"), 0)
            cha_d_kur = IfDBNull(dr.Item("cha_d_kur"), 0)
            cha_altd_kur = IfDBNull(dr.Item("cha_altd_kur"), 0)
            cha_grupno = IfDBNull(dr.Item("cha_grupno"), 0)
            cha_meblag = IfDBNull(dr.Item("cha_meblag"), 0)
            cha_vade = IfDBNull(dr.Item("cha_vade"), 0)
            cha_fis_tarih = IfDBNull(dr.Item("cha_fis_tarih"), DateSerial(1900, 1, 1))
            cha_fis_sirano = IfDBNull(dr.Item("cha_fis_sirano"), 0)
            cha_ft_iskonto1 = IfDBNull(dr.Item("cha_ft_iskonto1"), 0)
            cha_ft_iskonto2 = IfDBNull(dr.Item("cha_ft_iskonto2"), 0)
            cha_ft_iskonto3 = IfDBNull(dr.Item("cha_ft_iskonto3"), 0)
            cha_ft_iskonto4 = IfDBNull(dr.Item("cha_ft_iskonto4"), 0)
            cha_ft_iskonto5 = IfDBNull(dr.Item("cha_ft_iskonto5"), 0)
            cha_ft_iskonto6 = IfDBNull(dr.Item("cha_ft_iskonto6"), 0)
            cha_ft_masraf1 = IfDBNull(dr.Item("cha_ft_masraf1"), 0)
            cha_ft_masraf2 = IfDBNull(dr.Item("cha_ft_masraf2"), 0)
            cha_ft_masraf3 = IfDBNull(dr.Item("cha_ft_masraf3"), 0)
            cha_ft_masraf4 = IfDBNull(dr.Item("cha_ft_masraf4"), 0)
            cha_vergi1 = IfDBNull(dr.Item("cha_vergi1"), 0)
            cha_vergi2 = IfDBNull(dr.Item("cha_vergi2"), 0)
            cha_vergi3 = IfDBNull(dr.Item("cha_vergi3"), 0)
            cha_vergi4 = IfDBNull(dr.Item("cha_vergi4"), 0)
            cha_vergi5 = IfDBNull(dr.Item("cha_vergi5"), 0)
            cha_vergi6 = IfDBNull(dr.Item("cha_vergi6"), 0)
            cha_vergi7 = IfDBNull(dr.Item("cha_vergi7"), 0)
            cha_vergi8 = IfDBNull(dr.Item("cha_vergi8"), 0)
            cha_vergi9 = IfDBNull(dr.Item("cha_vergi9"), 0)
            cha_vergi10 = IfDBNull(dr.Item("cha_vergi10"), 0)
            cha_yuvarlama = IfDBNull(dr.Item("cha_yuvarlama"), 0)
            cha_tpoz = IfDBNull(dr.Item("cha_tpoz"), 0)
            cha_aciklama = IfDBNull(dr.Item("cha_aciklama"), "")
            cha_trefno = IfDBNull(dr.Item("cha_trefno"), "")
            cha_sntck_poz = IfDBNull(dr.Item("cha_sntck_poz"), 0)
            cha_karsidcinsi = IfDBNull(dr.Item("cha_karsidcinsi"), 0)
            cha_karsid_kur = IfDBNull(dr.Item("cha_karsid_kur"), 0)
            cha_karsidgrupno = IfDBNull(dr.Item("cha_karsidgrupno"), 0)
            cha_srmrkkodu = IfDBNull(dr.Item("cha_srmrkkodu"), "")
            cha_reftarihi = IfDBNull(dr.Item("cha_reftarihi"), DateSerial(1900, 1, 1))
            cha_odeme_arr1 = IfDBNull(dr.Item("cha_odeme_arr1"), 0)
            cha_odeme_arr2 = IfDBNull(dr.Item("cha_odeme_arr2"), 0)
            cha_odeme_arr3 = IfDBNull(dr.Item("cha_odeme_arr3"), 0)
            cha_odeme_arr4 = IfDBNull(dr.Item("cha_odeme_arr4"), 0)
            cha_odeme_arr5 = IfDBNull(dr.Item("cha_odeme_arr5"), 0)
            cha_odeme_arr6 = IfDBNull(dr.Item("cha_odeme_arr6"), 0)
            cha_odeme_arr7 = IfDBNull(dr.Item("cha_odeme_arr7"), 0)
            cha_odeme_arr8 = IfDBNull(dr.Item("cha_odeme_arr8"), 0)
            cha_miktari = IfDBNull(dr.Item("cha_miktari"), 0)
            cha_aratoplam = IfDBNull(dr.Item("cha_aratoplam"), 0)
            cha_vergipntr = IfDBNull(dr.Item("cha_vergipntr"), 0)
            cha_istisnakodu = IfDBNull(dr.Item("cha_istisnakodu"), 0)
            cha_ver_tev_carpani = IfDBNull(dr.Item("cha_ver_tev_carpani"), 0)
            cha_stopaj = IfDBNull(dr.Item("cha_stopaj"), 0)
            cha_savsandesfonu = IfDBNull(dr.Item("cha_savsandesfonu"), 0)
            cha_vergisiz_fl = IfDBNull(dr.Item("cha_vergisiz_fl"), 0)
            cha_satici_kodu = IfDBNull(dr.Item("cha_satici_kodu"), "")
            cha_mustahsil_borsa = IfDBNull(dr.Item("cha_mustahsil_borsa"), 0)
            cha_mustahsil_bagkur = IfDBNull(dr.Item("cha_mustahsil_bagkur"), 0)
            cha_mustahsil_diger = IfDBNull(dr.Item("cha_mustahsil_diger"), 0)
            cha_HalMSDF = IfDBNull(dr.Item("cha_HalMSDF"), 0)
            cha_HalHamaliye = IfDBNull(dr.Item("cha_HalHamaliye"), 0)
            cha_HalStopaj = IfDBNull(dr.Item("cha_HalStopaj"), 0)
            cha_HalKomisyonu = IfDBNull(dr.Item("cha_HalKomisyonu"), 0)
            cha_StFonPntr = IfDBNull(dr.Item("cha_StFonPntr"), 0)
            cha_pos_hareketi = IfDBNull(dr.Item("cha_pos_hareketi"), 0)
            cha_vardiya_tarihi = IfDBNull(dr.Item("cha_vardiya_tarihi"), DateSerial(1900, 1, 1))
            cha_vardiya_no = IfDBNull(dr.Item("cha_vardiya_no"), 0)
            cha_vardiya_evrak_ti = IfDBNull(dr.Item("cha_vardiya_evrak_ti"), 0)
            cha_HalRusum = IfDBNull(dr.Item("cha_HalRusum"), 0)
            cha_HalNavlunTut = IfDBNull(dr.Item("cha_HalNavlunTut"), 0)
            cha_HalRehinFuture = IfDBNull(dr.Item("cha_HalRehinFuture"), 0)
            cha_HalKomisyon = IfDBNull(dr.Item("cha_HalKomisyon"), 0)
            cha_Vade_Farki_Yuz = IfDBNull(dr.Item("cha_Vade_Farki_Yuz"), 0)
            cha_karsisrmrkkodu = IfDBNull(dr.Item("cha_karsisrmrkkodu"), "")
            cha_EXIMkodu = IfDBNull(dr.Item("cha_EXIMkodu"), "")
            cha_HalRehinSandikmiktari = IfDBNull(dr.Item("cha_HalRehinSandikmiktari"), 0)
            cha_HalSandikVrMiktar = IfDBNull(dr.Item("cha_HalSandikVrMiktar"), 0)
            cha_HalSandikTutari = IfDBNull(dr.Item("cha_HalSandikTutari"), 0)
            cha_HalSandikKDVTutari = IfDBNull(dr.Item("cha_HalSandikKDVTutari"), 0)
            cha_HalrehinSandikTutari = IfDBNull(dr.Item("cha_HalrehinSandikTutari"), 0)
            cha_Tevkifat_turu = IfDBNull(dr.Item("cha_Tevkifat_turu"), 0)
            cha_ticaret_turu = IfDBNull(dr.Item("cha_ticaret_turu"), 0)
            cha_otvtutari = IfDBNull(dr.Item("cha_otvtutari"), 0)
            cha_otvvergisiz_fl = IfDBNull(dr.Item("cha_otvvergisiz_fl"), 0)
            cha_projekodu = IfDBNull(dr.Item("cha_projekodu"), "")
            cha_sozlesme_DBCno = IfDBNull(dr.Item("cha_sozlesme_DBCno"), 0)
            cha_sozlesme_RECno = IfDBNull(dr.Item("cha_sozlesme_RECno"), 0)
            cha_yat_tes_kodu = IfDBNull(dr.Item("cha_yat_tes_kodu"), "")
            cha_ciro_cari_kodu = IfDBNull(dr.Item("cha_ciro_cari_kodu"), "")
            cha_oivergisiz_fl = IfDBNull(dr.Item("cha_oivergisiz_fl"), 0)
            cha_meblag_ana_doviz_icin_gecersiz_fl = IfDBNull(dr.Item("cha_meblag_ana_doviz_icin_gecersiz_fl"), 0)
            cha_meblag_alt_doviz_icin_gecersiz_fl = IfDBNull(dr.Item("cha_meblag_alt_doviz_icin_gecersiz_fl"), 0)
            cha_meblag_orj_doviz_icin_gecersiz_fl = IfDBNull(dr.Item("cha_meblag_orj_doviz_icin_gecersiz_fl"), 0)
            cha_ciroprim_DBCno = IfDBNull(dr.Item("cha_ciroprim_DBCno"), 0)
            ' This last assignment matches the last column in the SELECT list. A column appended
            ' to the query but given no assignment here is read from the database and then
            ' ignored, so its field keeps its old value.
            cha_ciroprim_RECno = IfDBNull(dr.Item("cha_ciroprim_RECno"), 0)

        End If

        ' This line is reached after any read attempt that did not throw, so True means the query
        ' ran, not that the record exists. A caller that needs to know whether the row was found
        ' cannot learn it from this result alone.
        Select_Online = True

        Finally
        ' The reader is closed before any StopDBConn call, since a SqlDataReader keeps its
        ' connection busy until it is closed. When ExecuteReader threw, dr is still Nothing and
        ' this step is skipped.
        If dr IsNot Nothing Then dr.Close()

        ' Closes the connection only when this call opened it, so a caller that had dbConn open on
        ' entry still finds it open afterwards, even if the query failed.
        If Not TransactionOwner Then StopDBConn()
        End Try

    End Function

End Class
