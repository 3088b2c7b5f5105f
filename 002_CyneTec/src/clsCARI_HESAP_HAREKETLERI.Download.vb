' Copies the rows of the table named by pTABLENAME from the remote SQL Server connection (dbConn)
' into the local SQL Server CE database (dbConnCE), one row at a time. Download_All_FromServer
' either empties the local table first or, in modified-only mode, fetches only rows edited at or
' after the newest local edit date. Each remote row is read into the class's cha_ members, and
' then Insert_Local or Update_Local is called with no arguments. Afterwards those members hold the
' last row downloaded. Progress and cancellation pass through the globals glb_ProsesMaxRecord,
' glb_ProsesActiveRecord and glb_ProsesCanceled.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Partial Public Class clsCARI_HESAP_HAREKETLERI
 ''' <summary>
 ''' Returns True once the row loop ends, whether every row was read or the user cancelled. It
 ''' returns False, the Boolean default, only when the remote connection could not be opened.
 ''' sFilter is appended after every WHERE 1=1, so it must be empty or begin with AND.
 ''' </summary>
 Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
  ' True when dbConn was already open on entry; in that case the connection is left open at the
  ' end, and it is closed only if this call opened it.
  Dim bConnOpen As Boolean
  Dim cmdLocal2 As New SqlCeCommand, drLocal2 As SqlCeDataReader
  Dim cmdLocal As New SqlCeCommand, drLocal As SqlCeDataReader
  Dim cmdRemote As New SqlCommand, drRemote As SqlDataReader
  Dim bSUCCESS As Boolean = False
  Dim Ins As Boolean
  ' Extra WHERE text for modified-only mode. It stays empty for a full download, and also when no
  ' matching local row has a non-NULL cha_lastup_date.
  Dim sModFilter As String = ""

  If dbConn.State <> ConnectionState.Open Then
   bConnOpen = False
   ' If StartDBConn fails, the user sees a message and the function exits before it touches the
   ' local table, so nothing is deleted.
   If StartDBConn() = False Then
    MsgBox("Uzak sunucu bağlantısı yapılamadı!")
    Exit Function
   End If
  Else
   bConnOpen = True
  End If

  If bOnlyModified = False Then
   cmdLocal2.Connection = dbConnCE
   ' The DELETE has no WHERE clause, so every local row is removed, not only the rows that match
   ' sFilter.
   cmdLocal2.CommandText = "DELETE FROM  " & pTABLENAME & " "
   cmdLocal2.ExecuteNonQuery()
   ' The command is disposed here, so the row loop creates a new SqlCeCommand for each lookup
   ' rather than reusing this one.
   cmdLocal2.Dispose()
  Else
   cmdLocal.Connection = dbConnCE
   ' Only local rows that match sFilter count toward the newest date, so the incremental window
   ' follows the same filter as the remote queries. MAX over no rows, or over only NULL dates,
   ' yields NULL, which leaves sModFilter empty.
   cmdLocal.CommandText = "SELECT MAX(cha_lastup_date) as MAX_EditDate FROM  " & pTABLENAME & "  WHERE 1=1 " & sFilter
   drLocal = cmdLocal.ExecuteReader()
   If drLocal.Read Then
    ' The date condition is kept in sModFilter, beside sFilter, so it applies to the count and
    ' the row query below but not to a later call on this object. The comparison is >=, so rows
    ' sharing the newest stored date are fetched again; the existence check below then updates
    ' them instead of adding duplicates.
    If IsDBNull(drLocal("MAX_EditDate")) = False Then sModFilter = " AND cha_lastup_date>=" & SQLDateTime(CDate(drLocal("MAX_EditDate"))) & " "
   End If
   drLocal.Close()
   drLocal.Dispose()
   cmdLocal.Dispose()
  End If

  cmdRemote.Connection = dbConn
  ' The count uses the same filter text as the row query, so glb_ProsesMaxRecord equals the number
  ' of rows the loop will visit. For example, a count of 250 lets progress run from 1 of 250 to
  ' 250 of 250.
  cmdRemote.CommandText = "SELECT COUNT(*) ToplamKayit FROM  " & pTABLENAME & "  WHERE 1=1 " & sFilter & sModFilter
  drRemote = cmdRemote.ExecuteReader
  ' Both counters are reset before the count, so if Read finds nothing the maximum is 0 rather
  ' than the previous run's value.
  glb_ProsesMaxRecord = 0
  glb_ProsesActiveRecord = 0
  If drRemote.Read Then
   glb_ProsesMaxRecord = CInt(IfDBNull(drRemote("ToplamKayit"), 0))
  End If
  ' The count reader must be closed before the same command runs its next query, because a
  ' SqlConnection without multiple active result sets allows only one open reader at a time.
  drRemote.Close()
  cmdRemote.CommandText = "SELECT " & _
"cha_RECno, " & _
"cha_RECid_DBCno, " & _
"cha_RECid_RECno, " & _
"cha_SpecRecNo, " & _
"cha_iptal, " & _
"cha_fileid, " & _
"cha_hidden, " & _
"cha_kilitli, " & _
"cha_degisti, " & _
"cha_CheckSum, " & _
"cha_create_user, " & _
"cha_create_date, " & _
"cha_lastup_user, " & _
"cha_lastup_date, " & _
"cha_special1, " & _
"cha_special2, " & _
"cha_special3, " & _
"cha_firmano, " & _
"cha_subeno, " & _
"cha_tarihi, " & _
"cha_tip, " & _
"cha_cinsi, " & _
"cha_normal_Iade, " & _
"cha_evrak_tip, " & _
"cha_satir_no, " & _
"cha_evrakno_seri, " & _
"cha_evrakno_sira, " & _
"cha_belge_no, " & _
"cha_belge_tarih, " & _
"cha_cari_cins, " & _
"cha_kod, " & _
"cha_kasa_hizmet, " & _
"cha_kasa_hizkod, " & _
"cha_d_kurtar, " & _
"cha_d_cins, " & _
"cha_d_kur, " & _
"cha_altd_kur, " & _
"cha_grupno, " & _
"cha_meblag, " & _
"cha_vade, " & _
"cha_fis_tarih, " & _
"cha_fis_sirano, " & _
"cha_ft_iskonto1, " & _
"cha_ft_iskonto2, " & _
"cha_ft_iskonto3, " & _
"cha_ft_iskonto4, " & _
"cha_ft_iskonto5, " & _
"cha_ft_iskonto6, " & _
"cha_ft_masraf1, " & _
"cha_ft_masraf2, " & _
"cha_ft_masraf3, " & _
"cha_ft_masraf4, " & _
"cha_vergi1, " & _
"cha_vergi2, " & _
"cha_vergi3, " & _
"cha_vergi4, " & _
"cha_vergi5, " & _
"cha_vergi6, " & _
"cha_vergi7, " & _
"cha_vergi8, " & _
"cha_vergi9, " & _
"cha_vergi10, " & _
"cha_yuvarlama, " & _
"cha_tpoz, " & _
"cha_aciklama, " & _
"cha_trefno, " & _
"cha_sntck_poz, " & _
"cha_karsidcinsi, " & _
"cha_karsid_kur, " & _
"cha_karsidgrupno, " & _
"cha_srmrkkodu, " & _
"cha_reftarihi, " & _
"cha_odeme_arr1, " & _
"cha_odeme_arr2, " & _
"cha_odeme_arr3, " & _
"cha_odeme_arr4, " & _
"cha_odeme_arr5, " & _
"cha_odeme_arr6, " & _
"cha_odeme_arr7, " & _
"cha_odeme_arr8, " & _
"cha_miktari, " & _
"cha_aratoplam, " & _
"cha_vergipntr, " & _
"cha_istisnakodu, " & _
"cha_ver_tev_carpani, " & _
"cha_stopaj, " & _
"cha_savsandesfonu, " & _
"cha_vergisiz_fl, " & _
"cha_satici_kodu, " & _
"cha_mustahsil_borsa, " & _
"cha_mustahsil_bagkur, " & _
"cha_mustahsil_diger, " & _
"cha_HalMSDF, " & _
"cha_HalHamaliye, " & _
"cha_HalStopaj, " & _
"cha_HalKomisyonu, " & _
"cha_StFonPntr, " & _
"cha_pos_hareketi, " & _
"cha_vardiya_tarihi, " & _
"cha_vardiya_no, " & _
"cha_vardiya_evrak_ti, " & _
"cha_HalRusum, " & _
"cha_HalNavlunTut, " & _
"cha_HalRehinFuture, " & _
"cha_HalKomisyon, " & _
"cha_Vade_Farki_Yuz, " & _
"cha_karsisrmrkkodu, " & _
"cha_EXIMkodu, " & _
"cha_HalRehinSandikmiktari, " & _
"cha_HalSandikVrMiktar, " & _
"cha_HalSandikTutari, " & _
"cha_HalSandikKDVTutari, " & _
"cha_HalrehinSandikTutari, " & _
"cha_Tevkifat_turu, " & _
"cha_ticaret_turu, " & _
"cha_otvtutari, " & _
"cha_otvvergisiz_fl, " & _
"cha_projekodu, " & _
"cha_sozlesme_DBCno, " & _
"cha_sozlesme_RECno, " & _
"cha_yat_tes_kodu, " & _
"cha_ciro_cari_kodu, " & _
"cha_oivergisiz_fl, " & _
"cha_meblag_ana_doviz_icin_gecersiz_fl, " & _
"cha_meblag_alt_doviz_icin_gecersiz_fl, " & _
"cha_meblag_orj_doviz_icin_gecersiz_fl, " & _
"cha_ciroprim_DBCno, " & _
"cha_ciroprim_RECno" & _
 " FROM  " & pTABLENAME & "   WHERE 1=1 " & sFilter & sModFilter
  ' Rows are handled oldest edit first, with cha_RECno fixing the order among rows that share a
  ' date. If a run is cancelled, the stored rows are therefore the oldest ones, and the next
  ' modified-only run's MAX date still covers everything that was not reached.
  cmdRemote.CommandText = cmdRemote.CommandText & "  ORDER BY cha_lastup_date,cha_RECno "
  drRemote = cmdRemote.ExecuteReader
  Do While drRemote.Read
   ' Counts the rows handled so far, starting at 1 for the first row, for the progress display.
   glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
   ' Every column is assigned to its matching member. A NULL number becomes 0, a NULL date becomes
   ' DateSerial(1900, 1, 1) and NULL text becomes an empty string, so no member carries a value
   ' over from the previous row.
   cha_RECno = CLng(IfDBNull(drRemote("cha_RECno"), 0))
   cha_RECid_DBCno = CInt(IfDBNull(drRemote("cha_RECid_DBCno"), 0))
   cha_RECid_RECno = CLng(IfDBNull(drRemote("cha_RECid_RECno"), 0))
   cha_SpecRecNo = CLng(IfDBNull(drRemote("cha_SpecRecNo"), 0))
   cha_iptal = CLng(IfDBNull(drRemote("cha_iptal"), 0))
   cha_fileid = CInt(IfDBNull(drRemote("cha_fileid"), 0))
   cha_hidden = CLng(IfDBNull(drRemote("cha_hidden"), 0))
   cha_kilitli = CLng(IfDBNull(drRemote("cha_kilitli"), 0))
   cha_degisti = CLng(IfDBNull(drRemote("cha_degisti"), 0))
   cha_CheckSum = CLng(IfDBNull(drRemote("cha_CheckSum"), 0))
   cha_create_user = CInt(IfDBNull(drRemote("cha_create_user"), 0))
   cha_create_date = CDate(IfDBNull(drRemote("cha_create_date"), DateSerial(1900, 1, 1)))
   cha_lastup_user = CInt(IfDBNull(drRemote("cha_lastup_user"), 0))
   cha_lastup_date = CDate(IfDBNull(drRemote("cha_lastup_date"), DateSerial(1900, 1, 1)))
   ' Single quotes in text are replaced with spaces. A value such as A'B is stored locally as A B
   ' and no longer matches the server text exactly.
   cha_special1 = Replace(IfDBNull(drRemote("cha_special1"), ""), "'", " ")
   cha_special2 = Replace(IfDBNull(drRemote("cha_special2"), ""), "'", " ")
   cha_special3 = Replace(IfDBNull(drRemote("cha_special3"), ""), "'", " ")
   cha_firmano = CLng(IfDBNull(drRemote("cha_firmano"), 0))
   cha_subeno = CLng(IfDBNull(drRemote("cha_subeno"), 0))
   cha_tarihi = CDate(IfDBNull(drRemote("cha_tarihi"), DateSerial(1900, 1, 1)))
   ' CByte accepts only 0 to 255. A server value outside the target type's range, such as 300 in a
   ' column read with CByte, makes the conversion throw and ends the download with that exception.
   cha_tip = CByte(IfDBNull(drRemote("cha_tip"), 0))
   cha_cinsi = CByte(IfDBNull(drRemote("cha_cinsi"), 0))
   cha_normal_Iade = CByte(IfDBNull(drRemote("cha_normal_Iade"), 0))
   cha_evrak_tip = CByte(IfDBNull(drRemote("cha_evrak_tip"), 0))
   cha_satir_no = CLng(IfDBNull(drRemote("cha_satir_no"), 0))
   cha_evrakno_seri = Replace(IfDBNull(drRemote("cha_evrakno_seri"), ""), "'", " ")
   cha_evrakno_sira = CLng(IfDBNull(drRemote("cha_evrakno_sira"), 0))
   cha_belge_no = Replace(IfDBNull(drRemote("cha_belge_no"), ""), "'", " ")
   cha_belge_tarih = CDate(IfDBNull(drRemote("cha_belge_tarih"), DateSerial(1900, 1, 1)))
   cha_cari_cins = CByte(IfDBNull(drRemote("cha_cari_cins"), 0))
   cha_kod = Replace(IfDBNull(drRemote("cha_kod"), ""), "'", " ")
   cha_kasa_hizmet = CByte(IfDBNull(drRemote("cha_kasa_hizmet"), 0))
   cha_kasa_hizkod = Replace(IfDBNull(drRemote("cha_kasa_hizkod"), ""), "'", " ")
   cha_d_kurtar = CDate(IfDBNull(drRemote("cha_d_kurtar"), DateSerial(1900, 1, 1)))
   cha_d_cins = CByte(IfDBNull(drRemote("cha_d_cins"), 0))
   cha_d_kur = CDbl(IfDBNull(drRemote("cha_d_kur"), 0))
   cha_altd_kur = CDbl(IfDBNull(drRemote("cha_altd_kur"), 0))
   cha_grupno = CByte(IfDBNull(drRemote("cha_grupno"), 0))
   cha_meblag = CDbl(IfDBNull(drRemote("cha_meblag"), 0))
   cha_vade = CLng(IfDBNull(drRemote("cha_vade"), 0))
   cha_fis_tarih = CDate(IfDBNull(drRemote("cha_fis_tarih"), DateSerial(1900, 1, 1)))
   cha_fis_sirano = CLng(IfDBNull(drRemote("cha_fis_sirano"), 0))
   cha_ft_iskonto1 = CDbl(IfDBNull(drRemote("cha_ft_iskonto1"), 0))
   cha_ft_iskonto2 = CDbl(IfDBNull(drRemote("cha_ft_iskonto2"), 0))
   cha_ft_iskonto3 = CDbl(IfDBNull(drRemote("cha_ft_iskonto3"), 0))
   cha_ft_iskonto4 = CDbl(IfDBNull(drRemote("cha_ft_iskonto4"), 0))
   cha_ft_iskonto5 = CDbl(IfDBNull(drRemote("cha_ft_iskonto5"), 0))
   cha_ft_iskonto6 = CDbl(IfDBNull(drRemote("cha_ft_iskonto6"), 0))
   cha_ft_masraf1 = CDbl(IfDBNull(drRemote("cha_ft_masraf1"), 0))
   cha_ft_masraf2 = CDbl(IfDBNull(drRemote("cha_ft_masraf2"), 0))
   cha_ft_masraf3 = CDbl(IfDBNull(drRemote("cha_ft_masraf3"), 0))
   cha_ft_masraf4 = CDbl(IfDBNull(drRemote("cha_ft_masraf4"), 0))
   cha_vergi1 = CDbl(IfDBNull(drRemote("cha_vergi1"), 0))
   cha_vergi2 = CDbl(IfDBNull(drRemote("cha_vergi2"), 0))
   cha_vergi3 = CDbl(IfDBNull(drRemote("cha_vergi3"), 0))
   cha_vergi4 = CDbl(IfDBNull(drRemote("cha_vergi4"), 0))
   cha_vergi5 = CDbl(IfDBNull(drRemote("cha_vergi5"), 0))
   cha_vergi6 = CDbl(IfDBNull(drRemote("cha_vergi6"), 0))
   cha_vergi7 = CDbl(IfDBNull(drRemote("cha_vergi7"), 0))
   cha_vergi8 = CDbl(IfDBNull(drRemote("cha_vergi8"), 0))
   cha_vergi9 = CDbl(IfDBNull(drRemote("cha_vergi9"), 0))
   cha_vergi10 = CDbl(IfDBNull(drRemote("cha_vergi10"), 0))
   cha_yuvarlama = CDbl(IfDBNull(drRemote("cha_yuvarlama"), 0))
   cha_tpoz = CByte(IfDBNull(drRemote("cha_tpoz"), 0))
   cha_aciklama = Replace(IfDBNull(drRemote("cha_aciklama"), ""), "'", " ")
   cha_trefno = Replace(IfDBNull(drRemote("cha_trefno"), ""), "'", " ")
   cha_sntck_poz = CByte(IfDBNull(drRemote("cha_sntck_poz"), 0))
   cha_karsidcinsi = CByte(IfDBNull(drRemote("cha_karsidcinsi"), 0))
   cha_karsid_kur = CDbl(IfDBNull(drRemote("cha_karsid_kur"), 0))
   cha_karsidgrupno = CByte(IfDBNull(drRemote("cha_karsidgrupno"), 0))
   cha_srmrkkodu = Replace(IfDBNull(drRemote("cha_srmrkkodu"), ""), "'", " ")
   cha_reftarihi = CDate(IfDBNull(drRemote("cha_reftarihi"), DateSerial(1900, 1, 1)))
   cha_odeme_arr1 = CDbl(IfDBNull(drRemote("cha_odeme_arr1"), 0))
   cha_odeme_arr2 = CDbl(IfDBNull(drRemote("cha_odeme_arr2"), 0))
   cha_odeme_arr3 = CDbl(IfDBNull(drRemote("cha_odeme_arr3"), 0))
   cha_odeme_arr4 = CDbl(IfDBNull(drRemote("cha_odeme_arr4"), 0))
   cha_odeme_arr5 = CDbl(IfDBNull(drRemote("cha_odeme_arr5"), 0))
   cha_odeme_arr6 = CDbl(IfDBNull(drRemote("cha_odeme_arr6"), 0))
   cha_odeme_arr7 = CDbl(IfDBNull(drRemote("cha_odeme_arr7"), 0))
   cha_odeme_arr8 = CDbl(IfDBNull(drRemote("cha_odeme_arr8"), 0))
   cha_miktari = CDbl(IfDBNull(drRemote("cha_miktari"), 0))
   cha_aratoplam = CDbl(IfDBNull(drRemote("cha_aratoplam"), 0))
   cha_vergipntr = CByte(IfDBNull(drRemote("cha_vergipntr"), 0))
   cha_istisnakodu = CByte(IfDBNull(drRemote("cha_istisnakodu"), 0))
   cha_ver_tev_carpani = CDbl(IfDBNull(drRemote("cha_ver_tev_carpani"), 0))
   cha_stopaj = CDbl(IfDBNull(drRemote("cha_stopaj"), 0))
   cha_savsandesfonu = CDbl(IfDBNull(drRemote("cha_savsandesfonu"), 0))
   cha_vergisiz_fl = CLng(IfDBNull(drRemote("cha_vergisiz_fl"), 0))
   cha_satici_kodu = Replace(IfDBNull(drRemote("cha_satici_kodu"), ""), "'", " ")
   cha_mustahsil_borsa = CDbl(IfDBNull(drRemote("cha_mustahsil_borsa"), 0))
   cha_mustahsil_bagkur = CDbl(IfDBNull(drRemote("cha_mustahsil_bagkur"), 0))
   cha_mustahsil_diger = CDbl(IfDBNull(drRemote("cha_mustahsil_diger"), 0))
   cha_HalMSDF = CDbl(IfDBNull(drRemote("cha_HalMSDF"), 0))
   cha_HalHamaliye = CDbl(IfDBNull(drRemote("cha_HalHamaliye"), 0))
   cha_HalStopaj = CDbl(IfDBNull(drRemote("cha_HalStopaj"), 0))
   cha_HalKomisyonu = CDbl(IfDBNull(drRemote("cha_HalKomisyonu"), 0))
   cha_StFonPntr = CByte(IfDBNull(drRemote("cha_StFonPntr"), 0))
   cha_pos_hareketi = CLng(IfDBNull(drRemote("cha_pos_hareketi"), 0))
   cha_vardiya_tarihi = CDate(IfDBNull(drRemote("cha_vardiya_tarihi"), DateSerial(1900, 1, 1)))
   cha_vardiya_no = CByte(IfDBNull(drRemote("cha_vardiya_no"), 0))
   cha_vardiya_evrak_ti = CByte(IfDBNull(drRemote("cha_vardiya_evrak_ti"), 0))
   cha_HalRusum = CDbl(IfDBNull(drRemote("cha_HalRusum"), 0))
   cha_HalNavlunTut = CDbl(IfDBNull(drRemote("cha_HalNavlunTut"), 0))
   cha_HalRehinFuture = CDbl(IfDBNull(drRemote("cha_HalRehinFuture"), 0))
   cha_HalKomisyon = CDbl(IfDBNull(drRemote("cha_HalKomisyon"), 0))
   cha_Vade_Farki_Yuz = CDbl(IfDBNull(drRemote("cha_Vade_Farki_Yuz"), 0))
   cha_karsisrmrkkodu = Replace(IfDBNull(drRemote("cha_karsisrmrkkodu"), ""), "'", " ")
   cha_EXIMkodu = Replace(IfDBNull(drRemote("cha_EXIMkodu"), ""), "'", " ")
   cha_HalRehinSandikmiktari = CDbl(IfDBNull(drRemote("cha_HalRehinSandikmiktari"), 0))
   cha_HalSandikVrMiktar = CDbl(IfDBNull(drRemote("cha_HalSandikVrMiktar"), 0))
   cha_HalSandikTutari = CDbl(IfDBNull(drRemote("cha_HalSandikTutari"), 0))
   cha_HalSandikKDVTutari = CDbl(IfDBNull(drRemote("cha_HalSandikKDVTutari"), 0))
   cha_HalrehinSandikTutari = CDbl(IfDBNull(drRemote("cha_HalrehinSandikTutari"), 0))
   cha_Tevkifat_turu = CByte(IfDBNull(drRemote("cha_Tevkifat_turu"), 0))
   cha_ticaret_turu = CByte(IfDBNull(drRemote("cha_ticaret_turu"), 0))
   cha_otvtutari = CDbl(IfDBNull(drRemote("cha_otvtutari"), 0))
   cha_otvvergisiz_fl = CLng(IfDBNull(drRemote("cha_otvvergisiz_fl"), 0))
   cha_projekodu = Replace(IfDBNull(drRemote("cha_projekodu"), ""), "'", " ")
   cha_sozlesme_DBCno = CInt(IfDBNull(drRemote("cha_sozlesme_DBCno"), 0))
   cha_sozlesme_RECno = CLng(IfDBNull(drRemote("cha_sozlesme_RECno"), 0))
   cha_yat_tes_kodu = Replace(IfDBNull(drRemote("cha_yat_tes_kodu"), ""), "'", " ")
   cha_ciro_cari_kodu = Replace(IfDBNull(drRemote("cha_ciro_cari_kodu"), ""), "'", " ")
   cha_oivergisiz_fl = CLng(IfDBNull(drRemote("cha_oivergisiz_fl"), 0))
   cha_meblag_ana_doviz_icin_gecersiz_fl = CByte(IfDBNull(drRemote("cha_meblag_ana_doviz_icin_gecersiz_fl"), 0))
   cha_meblag_alt_doviz_icin_gecersiz_fl = CByte(IfDBNull(drRemote("cha_meblag_alt_doviz_icin_gecersiz_fl"), 0))
   cha_meblag_orj_doviz_icin_gecersiz_fl = CByte(IfDBNull(drRemote("cha_meblag_orj_doviz_icin_gecersiz_fl"), 0))
   cha_ciroprim_DBCno = CInt(IfDBNull(drRemote("cha_ciroprim_DBCno"), 0))
   cha_ciroprim_RECno = CLng(IfDBNull(drRemote("cha_ciroprim_RECno"), 0))
   ' & binds tighter than =, so this tests whether both filters together are empty. That happens
   ' in a full download with no sFilter, or in a modified-only run where no local date was found;
   ' rows are then inserted without a lookup.
   If sFilter & sModFilter = "" Then
    Insert_Local()
   Else
    Ins = True
    ' A new command is created for each row, because the previous one was disposed after the
    ' previous lookup.
    cmdLocal2 = New SqlCeCommand
    cmdLocal2.Connection = dbConnCE
    ' cha_RECno serves as the row key. If a local row with the same number exists, that row is
    ' updated; otherwise a new row is inserted.
    cmdLocal2.CommandText = "SELECT cha_RECno FROM  " & pTABLENAME & "  WHERE cha_RECno=" & cha_RECno
    drLocal2 = cmdLocal2.ExecuteReader()
    If drLocal2.Read Then
     Ins = False
    End If
    drLocal2.Close()
    drLocal2.Dispose()
    cmdLocal2.Dispose()
    If Ins = True Then
     Insert_Local()
    Else
     Update_Local()
    End If
   End If
   ' Lets the form process pending events between rows, such as a click that sets
   ' glb_ProsesCanceled, and keeps the progress display repainting.
   System.Windows.Forms.Application.DoEvents()
   ' Cancelling stops after the current row has been written. Rows already stored stay in the
   ' local table, and the remaining remote rows are left unread.
   If glb_ProsesCanceled = True Then
    Exit Do
   End If
  Loop
  ' Closing the reader frees dbConn for other commands, which matters when the connection stays
  ' open because the caller had already opened it.
  drRemote.Close()

  ' True is returned after a cancelled loop as well, so callers must check glb_ProsesCanceled to
  ' tell a partial download from a complete one.
  bSUCCESS = True
  ' Closes the remote connection only when this call opened it, restoring the state the caller had
  ' on entry.
  If bConnOpen = False Then StopDBConn()
  Return bSUCCESS

 End Function
End Class
