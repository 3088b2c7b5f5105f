' Appends one row to CARI_HESAP_HAREKETLERI per call and returns the identity value of that row.
' There are three variants that share the same column list but fill it differently. Each builds
' one INSERT by joining fixed literals, numbers turned into text with CStr or the modMain helpers,
' and named parameters for the code and description strings, so the VALUES list must stay in step
' with the column list position by position. After the INSERT, the same SqlCommand on the same
' connection reads @@IDENTITY and runs an UPDATE that copies cha_RECno into cha_RECid_RECno for
' that row; both steps depend on running in the session that did the INSERT. glb_som_kod, and in
' the first variant glb_per_kod, are read from module-level state at the moment of the call.
Imports System.Data.SqlClient
Partial Module modDatabase

    Public Function insertCariHaraket(ByVal conn As SqlConnection, ByVal sCari_kod As String, ByVal dtTarih As DateTime, ByVal sEvrakSeri As String, ByVal nEvrakSiraNo As Long, ByVal cha_satir_no As Long, ByVal cha_tip As Long, ByVal cha_cinsi As Long, ByVal cha_normal_Iade As Long, ByVal cha_evrak_tip As Long, ByVal mTutar As Double, ByVal mIskonto As Double, ByVal sAciklama As String, ByVal mIskonto1 As Double, ByVal mIskonto2 As Double, ByVal mIskonto3 As Double, ByVal mIskonto4 As Double, ByVal mIskonto5 As Double, ByVal mIskonto6 As Double, Optional ByVal VadeOlsun As Boolean = False, Optional ByVal sKasaKod As String = "") As Long

        ' CariHarID keeps its default of 0 unless the identity SELECT returns a row.
        Dim cmd As New SqlCommand(), CariHarID As Long
        Dim reader As SqlDataReader
        ' The caller's connection must already be open. Reusing this one command for the INSERT,
        ' the SELECT and the UPDATE keeps all three on one session, which the @@IDENTITY lookups
        ' rely on.
        cmd.Connection = conn

        ' First part of the column list. The values appended below must follow this exact order.
        ' Adding or removing a column here means adding or removing the matching value at the same
        ' position further down; otherwise the counts no longer agree and SQL Server rejects the
        ' statement, or values land in the wrong columns.
        Dim sSQL As String = "INSERT INTO CARI_HESAP_HAREKETLERI ( " & _
                             "cha_RECid_DBCno, cha_RECid_RECno, cha_SpecRecNo, cha_iptal, cha_fileid, " & _
                             "cha_hidden, cha_kilitli, cha_degisti, cha_CheckSum, cha_create_user, " & _
                             "cha_create_date, cha_lastup_user, cha_lastup_date, cha_special1, cha_special2, " & _
                             "cha_special3, cha_firmano, cha_subeno, cha_tarihi, cha_tip, " & _
                             "cha_cinsi, cha_normal_Iade, cha_evrak_tip, cha_satir_no, cha_evrakno_seri, " & _
                             "cha_evrakno_sira, cha_belge_no, cha_belge_tarih, cha_cari_cins, cha_kod, " & _
                             "cha_kasa_hizmet, cha_kasa_hizkod, cha_d_kurtar, cha_d_cins, cha_d_kur, " & _
                             "cha_altd_kur, cha_grupno, cha_meblag, cha_vade, cha_fis_tarih, " & _
                             "cha_fis_sirano, cha_ft_iskonto1, cha_ft_iskonto2, cha_ft_iskonto3, cha_ft_iskonto4, " & _
                             "cha_ft_iskonto5, cha_ft_iskonto6, cha_ft_masraf1, "

        ' Continues the column list; the trailing comma and space on each fragment keep the joined
        ' names separated.
        sSQL = sSQL + "cha_ft_masraf2, cha_ft_masraf3, cha_ft_masraf4, cha_vergi1, cha_vergi2, " & _
                      "cha_vergi3, cha_vergi4, cha_vergi5, cha_vergi6, cha_vergi7, " & _
                      "cha_vergi8, cha_vergi9, cha_vergi10, cha_yuvarlama, cha_tpoz, " & _
                      "cha_aciklama, cha_trefno, cha_sntck_poz, cha_karsidcinsi, cha_karsid_kur, " & _
                      "cha_karsidgrupno, cha_srmrkkodu, cha_reftarihi, cha_odeme_arr1, cha_odeme_arr2, " & _
                      "cha_odeme_arr3, cha_odeme_arr4, cha_odeme_arr5, cha_odeme_arr6, cha_odeme_arr7, " & _
                      "cha_odeme_arr8, cha_miktari, cha_aratoplam, cha_vergipntr, cha_istisnakodu, " & _
                      "cha_ver_tev_carpani, cha_stopaj, cha_savsandesfonu, cha_vergisiz_fl, cha_satici_kodu, " & _
                      "cha_mustahsil_borsa, cha_mustahsil_bagkur, cha_mustahsil_diger, cha_HalMSDF, cha_HalHamaliye, " & _
                      "cha_HalStopaj, cha_HalKomisyonu, cha_StFonPntr, cha_pos_hareketi, cha_vardiya_tarihi, "

        ' Last part of the column list, closed by "VALUES (" so the value fragments can follow
        ' directly.
        sSQL = sSQL + "cha_vardiya_no, cha_vardiya_evrak_ti, cha_HalRusum, cha_HalNavlunTut, cha_HalRehinFuture, " & _
                      "cha_HalKomisyon, cha_Vade_Farki_Yuz, cha_karsisrmrkkodu, cha_EXIMkodu, cha_HalRehinSandikmiktari, " & _
                      "cha_HalSandikVrMiktar, cha_HalSandikTutari, cha_HalSandikKDVTutari, cha_HalrehinSandikTutari, cha_Tevkifat_turu, " & _
                      "cha_ticaret_turu, cha_otvtutari, cha_otvvergisiz_fl, cha_projekodu, cha_sozlesme_DBCno, " & _
                      "cha_sozlesme_RECno, cha_yat_tes_kodu, cha_ciro_cari_kodu, cha_oivergisiz_fl, cha_meblag_ana_doviz_icin_gecersiz_fl, " & _
                      "cha_meblag_alt_doviz_icin_gecersiz_fl, cha_meblag_orj_doviz_icin_gecersiz_fl, cha_ciroprim_DBCno, cha_ciroprim_RECno) VALUES ( "

        ' Fixed values for the first eighteen columns, cha_RECid_DBCno through cha_subeno.
        ' cha_RECid_RECno starts as 0 and is corrected by the UPDATE after the INSERT.
        ' cha_create_date and cha_lastup_date take GETDATE() on the server, and cha_special1 is
        ' set to 'PPC'.
        sSQL = sSQL + "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "GETDATE() , " & _
                      "0 , " & _
                      "GETDATE() , " & _
                      "'PPC' , " & _
                      "'' , " & _
                      "'' , " & _
                      "0 , " & _
                      "0 , "

        ' cha_tarihi takes whatever text modMain.sStartDate returns for dtTarih, spliced in as is,
        ' so that helper's output must already be a valid SQL expression. cha_belge_tarih and
        ' cha_fis_tarih below use modMain.SQLDateTime instead.
        sSQL = sSQL + modMain.sStartDate(dtTarih) + ", "

        '//cha_tip
        sSQL = sSQL + CStr(cha_tip) + " , "
        '//cha_cinsi
        sSQL = sSQL + CStr(cha_cinsi) + " , "
        '//cha_normal_Iade
        sSQL = sSQL + CStr(cha_normal_Iade) + " , "
        '//cha_evrak_tip
        sSQL = sSQL + CStr(cha_evrak_tip) + " , "
        '//cha_satir_no
        sSQL = sSQL + CStr(cha_satir_no) + ", "
        '//cha_evrakno_seri
        sSQL = sSQL + "@evrakno_seri , "
        ' Codes are bound as parameters rather than spliced in. If(x, "") turns a Nothing argument
        ' into an empty string, because a parameter added with a Nothing value counts as not
        ' supplied and the command would fail.
        cmd.Parameters.AddWithValue("@evrakno_seri", If(sEvrakSeri, ""))
        '//cha_evrakno_sira
        sSQL = sSQL + CStr(nEvrakSiraNo) + " , "
        '//cha_belge_no
        sSQL = sSQL + "'PPC' , "
        '//cha_belge_tarih
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + " , "
        '//cha_cari_cins

        sSQL = sSQL + "0 , "
        '//cha_kod
        sSQL = sSQL + "@cari_kod , "
        ' cha_kod is the sCari_kod argument, defaulted to an empty string when it is Nothing.
        cmd.Parameters.AddWithValue("@cari_kod", If(sCari_kod, ""))

        ' In VB, comparing Nothing with "" using = yields True, so a missing sKasaKod also takes
        ' this branch and writes cha_kasa_hizmet 0 with an empty cha_kasa_hizkod. Any other value
        ' writes 4 and binds the code as @kasa_hizkod.
        If sKasaKod = "" Then
            '//cha_kasa_hizmet
            sSQL = sSQL + "0 , "
            '//cha_kasa_hizkod
            sSQL = sSQL + "'' , "
        Else
            '//cha_kasa_hizmet
            sSQL = sSQL + "4 , "
            '//cha_kasa_hizkod
            sSQL = sSQL + "@kasa_hizkod , "
            ' This parameter is added only in the Else branch, which is the only place
            ' @kasa_hizkod appears in the SQL; the literal '' branch needs no parameter.
            cmd.Parameters.AddWithValue("@kasa_hizkod", sKasaKod)
        End If
        '//cha_d_kurtar
        sSQL = sSQL + "0 , "
        '//cha_d_cins
        sSQL = sSQL + "1 , "
        '//cha_d_kur
        sSQL = sSQL + "1 , "
        '//cha_altd_kur
        sSQL = sSQL + "1 , "
        '//cha_grupno
        sSQL = sSQL + "0 , "
        '//cha_meblag
        sSQL = sSQL + modMain.CommaToPoint(mTutar) + " , "
        '//cha_vade
        If VadeOlsun = True Then
            ' cha_vade is stored as a yyyymmdd number: the year padded to four digits and the
            ' month and day to two each, so month 3 day 5 ends the number in 0305. It is spliced
            ' in unquoted, so the statement carries a numeric literal rather than a date.
            sSQL = sSQL + Format(dtTarih.Year, "0000") + Format(dtTarih.Month, "00") + Format(dtTarih.Day, "00") + " , "
        Else
            ' Without VadeOlsun the vade column gets 0 instead of a date-derived number.
            sSQL = sSQL + "0 , "
        End If
        '//cha_fis_tarih
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + ", "
        '//cha_fis_sirano
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto1
        sSQL = sSQL + modMain.CommaToPoint(mIskonto1) + ", "
        '//cha_ft_iskonto2
        sSQL = sSQL + modMain.CommaToPoint(mIskonto2) + ", "
        '//cha_ft_iskonto3
        sSQL = sSQL + modMain.CommaToPoint(mIskonto3) + ", "
        '//cha_ft_iskonto4
        sSQL = sSQL + modMain.CommaToPoint(mIskonto4) + ", "
        '//cha_ft_iskonto5
        sSQL = sSQL + modMain.CommaToPoint(mIskonto5) + ", "
        '//cha_ft_iskonto6
        sSQL = sSQL + modMain.CommaToPoint(mIskonto6) + ", "
        '//cha_ft_masraf1
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf2
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf3
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf4
        sSQL = sSQL + "0 , "
        '//cha_vergi1
        sSQL = sSQL + "0 , "
        '//cha_vergi2
        sSQL = sSQL + "0 , "
        '//cha_vergi3
        sSQL = sSQL + "0 , "
        '//cha_vergi4
        sSQL = sSQL + "0 , "
        '//cha_vergi5
        sSQL = sSQL + "0 , "
        '//cha_vergi6
        sSQL = sSQL + "0 , "
        '//cha_vergi7
        sSQL = sSQL + "0 , "
        '//cha_vergi8
        sSQL = sSQL + "0 , "
        '//cha_vergi9
        sSQL = sSQL + "0 , "
        '//cha_vergi10
        sSQL = sSQL + "0 , "
        '//cha_yuvarlama
        sSQL = sSQL + "0 , "
        '//cha_tpoz
        sSQL = sSQL + "0 , "
        '//cha_aciklama
        sSQL = sSQL + "@aciklama , "
        ' Single quotes in the description are replaced with spaces before binding. VB's Replace
        ' returns Nothing for a Nothing or empty input, so the If(..., "") wrapper is what makes
        ' the parameter an empty string in those cases.
        cmd.Parameters.AddWithValue("@aciklama", If(Replace(sAciklama, "'", " "), ""))
        '//cha_trefno
        sSQL = sSQL + "'' , "
        '//cha_sntck_poz
        sSQL = sSQL + "0 , "
        '//cha_karsidcinsi
        sSQL = sSQL + "1 , "
        '//cha_karsid_kur
        sSQL = sSQL + "1 , "
        '//cha_karsidgrupno
        sSQL = sSQL + "0 , "
        '//cha_srmrkkodu
        sSQL = sSQL + "@srmrkkodu , "
        ' cha_srmrkkodu comes from the module-level glb_som_kod at call time rather than from an
        ' argument. Whatever it holds at that moment is stored, or an empty string when it is
        ' Nothing.
        cmd.Parameters.AddWithValue("@srmrkkodu", If(glb_som_kod, ""))
        '//cha_reftarihi
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr1
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr2
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr3
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr4
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr5
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr6
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr7
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr8
        sSQL = sSQL + "0 , "
        '//cha_miktari
        sSQL = sSQL + "0 , "
        '//cha_aratoplam
        sSQL = sSQL + modMain.CommaToPoint(mTutar + mIskonto) + " , "
        '//cha_vergipntr
        sSQL = sSQL + "0 , "
        '//cha_istisnakodu
        sSQL = sSQL + "0 , "
        '//cha_ver_tev_carpani
        sSQL = sSQL + "0 , "
        '//cha_stopaj
        sSQL = sSQL + "0 , "
        '//cha_savsandesfonu
        sSQL = sSQL + "0 , "
        '//cha_vergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_satici_kodu
        sSQL = sSQL + "@satici_kodu , "
        ' cha_satici_kodu is filled from the module-level glb_per_kod, or an empty string if that
        ' is Nothing; the other two variants write '' here.
        cmd.Parameters.AddWithValue("@satici_kodu", If(glb_per_kod, ""))
        '//cha_mustahsil_borsa
        sSQL = sSQL + "0 , "
        '//cha_mustahsil_bagkur
        sSQL = sSQL + "0 , "
        '//cha_mustahsil_diger
        sSQL = sSQL + "0 , "
        '//cha_HalMSDF
        sSQL = sSQL + "0 , "
        '//cha_HalHamaliye
        sSQL = sSQL + "0 , "
        '//cha_HalStopaj
        sSQL = sSQL + "0 , "
        '//cha_HalKomisyonu
        sSQL = sSQL + "0 , "
        '//cha_StFonPntr
        sSQL = sSQL + "0 , "
        '//cha_pos_hareketi
        sSQL = sSQL + "0 , "
        '//cha_vardiya_tarihi
        sSQL = sSQL + "0 , "
        '//cha_vardiya_no
        sSQL = sSQL + "0 , "
        '//cha_vardiya_evrak_ti
        sSQL = sSQL + "0 , "
        '//cha_HalRusum
        sSQL = sSQL + "0 , "
        '//cha_HalNavlunTut
        sSQL = sSQL + "0 , "
        '//cha_HalRehinFuture
        sSQL = sSQL + "0 , "
        '//cha_HalKomisyon
        sSQL = sSQL + "0 , "
        '//cha_Vade_Farki_Yuz
        sSQL = sSQL + "0 , "
        '//cha_karsisrmrkkodu
        sSQL = sSQL + "'' , "
        '//cha_EXIMkodu
        sSQL = sSQL + "'' , "
        '//cha_HalRehinSandikmiktari
        sSQL = sSQL + "0 , "
        '//cha_HalSandikVrMiktar
        sSQL = sSQL + "0 , "
        '//cha_HalSandikTutari
        sSQL = sSQL + "0 , "
        '//cha_HalSandikKDVTutari
        sSQL = sSQL + "0 , "
        '//cha_HalrehinSandikTutari
        sSQL = sSQL + "0 , "
        '//cha_Tevkifat_turu
        sSQL = sSQL + "0 , "
        '//cha_ticaret_turu
        sSQL = sSQL + "0 , "
        '//cha_otvtutari
        sSQL = sSQL + "0 , "
        '//cha_otvvergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_projekodu
        sSQL = sSQL + "'' , "
        '//cha_sozlesme_DBCno
        sSQL = sSQL + "0 , "
        '//cha_sozlesme_RECno
        sSQL = sSQL + "0 , "
        '//cha_yat_tes_kodu
        sSQL = sSQL + "'' , "
        '//cha_ciro_cari_kodu
        sSQL = sSQL + "'' , "
        '//cha_oivergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_ana_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_alt_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_orj_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_ciroprim_DBCno
        sSQL = sSQL + "0 , "
        '//cha_ciroprim_RECno
        sSQL = sSQL + "0)"

        ' At this point the only placeholders left in the text are the string parameters; every
        ' other value is already literal text in sSQL.
        cmd.CommandText = sSQL
        ' Runs the INSERT. A failure here throws before any identity is read or any UPDATE runs.
        cmd.ExecuteNonQuery()
        ' @@IDENTITY is the last identity value generated in this connection's session. That is
        ' why this SELECT runs on the same command and connection straight after the INSERT. The
        ' parameters still attached to cmd are sent along but are not referenced by this text.
        cmd.CommandText = "select @@IDENTITY as CariHarID"
        ' The open reader keeps the connection busy until it is closed.
        reader = cmd.ExecuteReader()

        'Get the autoincrement value
        If reader.Read() Then
            ' @@IDENTITY comes back as a numeric value; CLng converts it to the Long handed back
            ' to the caller.
            CariHarID = CLng(reader("CariHarID"))
        End If
        ' The reader must be closed before the UPDATE below can run on the same connection. An
        ' open SqlDataReader blocks other commands on its connection unless multiple active result
        ' sets are enabled.
        reader.Close()

        ' Copies the row's own cha_RECno into cha_RECid_RECno, which the INSERT left at 0. The
        ' SELECT above inserted nothing, so @@IDENTITY here still identifies the row just added.
        sSQL = "UPDATE CARI_HESAP_HAREKETLERI SET cha_RECid_RECno=cha_RECno WHERE cha_RECno=@@IDENTITY"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' Returns the identity read above; 0 means the SELECT returned no row.
        Return CariHarID
    End Function


    ''' <summary>
    ''' Same INSERT shape as insertCariHaraket, with different fixed values. cha_create_date and
    ''' cha_lastup_date are 0, cha_special1 is empty, cha_kasa_hizmet is always 4 and cha_d_cins is
    ''' 0. All six discount columns are 0, cha_aratoplam equals mTutar, cha_satici_kodu is empty,
    ''' and cha_trefno takes sRefNo. cha_vade is always filled, from dtVadeTarih rather than
    ''' dtTarih, in the same yyyymmdd form, so a due date of month 12 day 31 ends in 1231. Here the
    ''' UPDATE runs before the identity SELECT.
    ''' </summary>
    Public Function insertCariHaraket_2(ByVal conn As SqlConnection, ByVal sCari_kod As String, ByVal dtTarih As DateTime, ByVal dtVadeTarih As DateTime, ByVal sEvrakSeri As String, ByVal nEvrakSiraNo As Long, ByVal cha_satir_no As Long, ByVal cha_tip As Long, ByVal cha_cinsi As Long, ByVal cha_normal_Iade As Long, ByVal cha_evrak_tip As Long, ByVal mTutar As Double, ByVal sAciklama As String, ByVal cha_kasa_hizkod As String, ByVal sRefNo As String) As Long

        ' Defaults to 0 and keeps that value if the identity SELECT returns no row.
        Dim cmd As New SqlCommand, CariHarID As Long
        Dim reader As SqlDataReader
        cmd.Connection = conn

        ' Identical column list to insertCariHaraket; the value fragments below must follow it in
        ' the same order.
        Dim sSQL As String = "INSERT INTO CARI_HESAP_HAREKETLERI ( " & _
                             "cha_RECid_DBCno, cha_RECid_RECno, cha_SpecRecNo, cha_iptal, cha_fileid, " & _
                             "cha_hidden, cha_kilitli, cha_degisti, cha_CheckSum, cha_create_user, " & _
                             "cha_create_date, cha_lastup_user, cha_lastup_date, cha_special1, cha_special2, " & _
                             "cha_special3, cha_firmano, cha_subeno, cha_tarihi, cha_tip, " & _
                             "cha_cinsi, cha_normal_Iade, cha_evrak_tip, cha_satir_no, cha_evrakno_seri, " & _
                             "cha_evrakno_sira, cha_belge_no, cha_belge_tarih, cha_cari_cins, cha_kod, " & _
                             "cha_kasa_hizmet, cha_kasa_hizkod, cha_d_kurtar, cha_d_cins, cha_d_kur, " & _
                             "cha_altd_kur, cha_grupno, cha_meblag, cha_vade, cha_fis_tarih, " & _
                             "cha_fis_sirano, cha_ft_iskonto1, cha_ft_iskonto2, cha_ft_iskonto3, cha_ft_iskonto4, " & _
                             "cha_ft_iskonto5, cha_ft_iskonto6, cha_ft_masraf1, "

        sSQL = sSQL + "cha_ft_masraf2, cha_ft_masraf3, cha_ft_masraf4, cha_vergi1, cha_vergi2, " & _
                      "cha_vergi3, cha_vergi4, cha_vergi5, cha_vergi6, cha_vergi7, " & _
                      "cha_vergi8, cha_vergi9, cha_vergi10, cha_yuvarlama, cha_tpoz, " & _
                      "cha_aciklama, cha_trefno, cha_sntck_poz, cha_karsidcinsi, cha_karsid_kur, " & _
                      "cha_karsidgrupno, cha_srmrkkodu, cha_reftarihi, cha_odeme_arr1, cha_odeme_arr2, " & _
                      "cha_odeme_arr3, cha_odeme_arr4, cha_odeme_arr5, cha_odeme_arr6, cha_odeme_arr7, " & _
                      "cha_odeme_arr8, cha_miktari, cha_aratoplam, cha_vergipntr, cha_istisnakodu, " & _
                      "cha_ver_tev_carpani, cha_stopaj, cha_savsandesfonu, cha_vergisiz_fl, cha_satici_kodu, " & _
                      "cha_mustahsil_borsa, cha_mustahsil_bagkur, cha_mustahsil_diger, cha_HalMSDF, cha_HalHamaliye, " & _
                      "cha_HalStopaj, cha_HalKomisyonu, cha_StFonPntr, cha_pos_hareketi, cha_vardiya_tarihi, "

        sSQL = sSQL + "cha_vardiya_no, cha_vardiya_evrak_ti, cha_HalRusum, cha_HalNavlunTut, cha_HalRehinFuture, " & _
                      "cha_HalKomisyon, cha_Vade_Farki_Yuz, cha_karsisrmrkkodu, cha_EXIMkodu, cha_HalRehinSandikmiktari, " & _
                      "cha_HalSandikVrMiktar, cha_HalSandikTutari, cha_HalSandikKDVTutari, cha_HalrehinSandikTutari, cha_Tevkifat_turu, " & _
                      "cha_ticaret_turu, cha_otvtutari, cha_otvvergisiz_fl, cha_projekodu, cha_sozlesme_DBCno, " & _
                      "cha_sozlesme_RECno, cha_yat_tes_kodu, cha_ciro_cari_kodu, cha_oivergisiz_fl, cha_meblag_ana_doviz_icin_gecersiz_fl, " & _
                      "cha_meblag_alt_doviz_icin_gecersiz_fl, cha_meblag_orj_doviz_icin_gecersiz_fl, cha_ciroprim_DBCno, cha_ciroprim_RECno) VALUES ( "

        ' Eighteen fixed values for cha_RECid_DBCno through cha_subeno. Unlike insertCariHaraket,
        ' both date columns here get 0 and cha_special1 gets an empty string.
        sSQL = sSQL + "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "'' , " & _
                      "'' , " & _
                      "'' , " & _
                      "0 , " & _
                      "0 , "

        ' Here cha_tarihi uses modMain.SQLDateTime and cha_belge_tarih below uses
        ' modMain.sStartDate, the reverse of insertCariHaraket.
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + ", "

        '//cha_tip
        sSQL = sSQL + CStr(cha_tip) + " , "
        '//cha_cinsi
        sSQL = sSQL + CStr(cha_cinsi) + " , "
        '//cha_normal_Iade
        sSQL = sSQL + CStr(cha_normal_Iade) + " , "
        '//cha_evrak_tip
        sSQL = sSQL + CStr(cha_evrak_tip) + " , "
        '//cha_satir_no
        sSQL = sSQL + CStr(cha_satir_no) + ", "
        '//cha_evrakno_seri
        sSQL = sSQL + "@evrakno_seri , "
        ' Nothing is mapped to an empty string so that AddWithValue always receives a value.
        cmd.Parameters.AddWithValue("@evrakno_seri", If(sEvrakSeri, ""))
        '//cha_evrakno_sira
        sSQL = sSQL + CStr(nEvrakSiraNo) + " , "
        '//cha_belge_no
        sSQL = sSQL + "'PPC' , "
        '//cha_belge_tarih
        sSQL = sSQL + modMain.sStartDate(dtTarih) + " , "
        '//cha_cari_cins

        sSQL = sSQL + "0 , "
        '//cha_kod
        sSQL = sSQL + "@cari_kod , "
        ' cha_kod comes from sCari_kod, or an empty string when it is Nothing.
        cmd.Parameters.AddWithValue("@cari_kod", If(sCari_kod, ""))

        '//cha_kasa_hizmet
        sSQL = sSQL + "4 , "
        '//cha_kasa_hizkod
        sSQL = sSQL + "@kasa_hizkod , "
        ' cha_kasa_hizmet is fixed at 4 in this variant, so this code is always bound, as an empty
        ' string when cha_kasa_hizkod is Nothing.
        cmd.Parameters.AddWithValue("@kasa_hizkod", If(cha_kasa_hizkod, ""))



        '//cha_d_kurtar
        sSQL = sSQL + "0 , "
        '//cha_d_cins
        sSQL = sSQL + "0 , "
        '//cha_d_kur
        sSQL = sSQL + "1 , "
        '//cha_altd_kur
        sSQL = sSQL + "1 , "
        '//cha_grupno
        sSQL = sSQL + "0 , "
        '//cha_meblag
        sSQL = sSQL + modMain.CommaToPoint(mTutar) + " , "
        '//cha_vade
        sSQL = sSQL + Format(dtVadeTarih.Year, "0000") + Format(dtVadeTarih.Month, "00") + Format(dtVadeTarih.Day, "00") + " , "

        '//cha_fis_tarih
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + ", "
        '//cha_fis_sirano
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto1
        sSQL = sSQL + "0,  "
        '//cha_ft_iskonto2
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto3
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto4
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto5
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto6
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf1
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf2
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf3
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf4
        sSQL = sSQL + "0 , "
        '//cha_vergi1
        sSQL = sSQL + "0 , "
        '//cha_vergi2
        sSQL = sSQL + "0 , "
        '//cha_vergi3
        sSQL = sSQL + "0 , "
        '//cha_vergi4
        sSQL = sSQL + "0 , "
        '//cha_vergi5
        sSQL = sSQL + "0 , "
        '//cha_vergi6
        sSQL = sSQL + "0 , "
        '//cha_vergi7
        sSQL = sSQL + "0 , "
        '//cha_vergi8
        sSQL = sSQL + "0 , "
        '//cha_vergi9
        sSQL = sSQL + "0 , "
        '//cha_vergi10
        sSQL = sSQL + "0 , "
        '//cha_yuvarlama
        sSQL = sSQL + "0 , "
        '//cha_tpoz
        sSQL = sSQL + "0 , "
        '//cha_aciklama
        sSQL = sSQL + "@aciklama , "
        cmd.Parameters.AddWithValue("@aciklama", If(Replace(sAciklama, "'", " "), ""))
        '//cha_trefno
        sSQL = sSQL + "@trefno , "
        ' cha_trefno is bound from sRefNo, or an empty string when it is Nothing; the other two
        ' variants write an empty literal here.
        cmd.Parameters.AddWithValue("@trefno", If(sRefNo, ""))
        '//cha_sntck_poz
        sSQL = sSQL + "0 , "
        '//cha_karsidcinsi
        sSQL = sSQL + "1 , "
        '//cha_karsid_kur
        sSQL = sSQL + "1 , "
        '//cha_karsidgrupno
        sSQL = sSQL + "0 , "
        '//cha_srmrkkodu
        sSQL = sSQL + "@srmrkkodu , "
        ' Reads the module-level glb_som_kod at call time, as the first variant does.
        cmd.Parameters.AddWithValue("@srmrkkodu", If(glb_som_kod, ""))
        '//cha_reftarihi
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr1
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr2
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr3
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr4
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr5
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr6
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr7
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr8
        sSQL = sSQL + "0 , "
        '//cha_miktari
        sSQL = sSQL + "0 , "
        '//cha_aratoplam
        sSQL = sSQL + modMain.CommaToPoint(mTutar) + " , "
        '//cha_vergipntr
        sSQL = sSQL + "0 , "
        '//cha_istisnakodu
        sSQL = sSQL + "0 , "
        '//cha_ver_tev_carpani
        sSQL = sSQL + "0 , "
        '//cha_stopaj
        sSQL = sSQL + "0 , "
        '//cha_savsandesfonu
        sSQL = sSQL + "0 , "
        '//cha_vergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_satici_kodu
        sSQL = sSQL + "'' , "
        '//cha_mustahsil_borsa
        sSQL = sSQL + "0 , "
        '//cha_mustahsil_bagkur
        sSQL = sSQL + "0 , "
        '//cha_mustahsil_diger
        sSQL = sSQL + "0 , "
        '//cha_HalMSDF
        sSQL = sSQL + "0 , "
        '//cha_HalHamaliye
        sSQL = sSQL + "0 , "
        '//cha_HalStopaj
        sSQL = sSQL + "0 , "
        '//cha_HalKomisyonu
        sSQL = sSQL + "0 , "
        '//cha_StFonPntr
        sSQL = sSQL + "0 , "
        '//cha_pos_hareketi
        sSQL = sSQL + "0 , "
        '//cha_vardiya_tarihi
        sSQL = sSQL + "0 , "
        '//cha_vardiya_no
        sSQL = sSQL + "0 , "
        '//cha_vardiya_evrak_ti
        sSQL = sSQL + "0 , "
        '//cha_HalRusum
        sSQL = sSQL + "0 , "
        '//cha_HalNavlunTut
        sSQL = sSQL + "0 , "
        '//cha_HalRehinFuture
        sSQL = sSQL + "0 , "
        '//cha_HalKomisyon
        sSQL = sSQL + "0 , "
        '//cha_Vade_Farki_Yuz
        sSQL = sSQL + "0 , "
        '//cha_karsisrmrkkodu
        sSQL = sSQL + "'' , "
        '//cha_EXIMkodu
        sSQL = sSQL + "'' , "
        '//cha_HalRehinSandikmiktari
        sSQL = sSQL + "0 , "
        '//cha_HalSandikVrMiktar
        sSQL = sSQL + "0 , "
        '//cha_HalSandikTutari
        sSQL = sSQL + "0 , "
        '//cha_HalSandikKDVTutari
        sSQL = sSQL + "0 , "
        '//cha_HalrehinSandikTutari
        sSQL = sSQL + "0 , "
        '//cha_Tevkifat_turu
        sSQL = sSQL + "0 , "
        '//cha_ticaret_turu
        sSQL = sSQL + "0 , "
        '//cha_otvtutari
        sSQL = sSQL + "0 , "
        '//cha_otvvergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_projekodu
        sSQL = sSQL + "'' , "
        '//cha_sozlesme_DBCno
        sSQL = sSQL + "0 , "
        '//cha_sozlesme_RECno
        sSQL = sSQL + "0 , "
        '//cha_yat_tes_kodu
        sSQL = sSQL + "'' , "
        '//cha_ciro_cari_kodu
        sSQL = sSQL + "'' , "
        '//cha_oivergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_ana_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_alt_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_orj_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_ciroprim_DBCno
        sSQL = sSQL + "0 , "
        '//cha_ciroprim_RECno
        sSQL = sSQL + "0)"

        ' Sends the completed INSERT. An exception here stops the method before the UPDATE and the
        ' SELECT.
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' The UPDATE finds the new row through @@IDENTITY before the value is read. The UPDATE
        ' adds no rows, so the SELECT below still sees the identity generated by the INSERT.
        sSQL = "UPDATE CARI_HESAP_HAREKETLERI SET cha_RECid_RECno=cha_RECno WHERE cha_RECno=@@IDENTITY"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' Same session-bound identity read as in insertCariHaraket, run here after the UPDATE on
        ' the same command.
        cmd.CommandText = "select @@IDENTITY as CariHarID"
        reader = cmd.ExecuteReader()

        'Get the autoincrement value
        If reader.Read() Then
            ' CLng converts the numeric @@IDENTITY result to the Long return value.
            CariHarID = CLng(reader("CariHarID"))
        End If
        reader.Close()

        ' Returns 0 when the identity SELECT produced no row.
        Return CariHarID
    End Function

    Public Function insertCariHareket_3(ByVal conn As SqlConnection, ByVal sCari_kod_kasa As String, ByVal dtTarih As DateTime, ByVal sEvrakSeri As String, ByVal nEvrakSiraNo As Long, ByVal cha_satir_no As Long, ByVal cha_tip As Long, ByVal cha_cinsi As Long, ByVal cha_normal_Iade As Long, ByVal cha_evrak_tip As Long, ByVal mTutar As Double, ByVal sAciklama As String, ByVal cha_kasa_hizkod_masraf As String) As Long

        Dim cmd As New SqlCommand, CariHarID As Long
        Dim reader As SqlDataReader
        cmd.Connection = conn

        ' Same column list as the other two inserts; keep the value fragments in the same order.
        Dim sSQL As String = "INSERT INTO CARI_HESAP_HAREKETLERI ( " & _
                             "cha_RECid_DBCno, cha_RECid_RECno, cha_SpecRecNo, cha_iptal, cha_fileid, " & _
                             "cha_hidden, cha_kilitli, cha_degisti, cha_CheckSum, cha_create_user, " & _
                             "cha_create_date, cha_lastup_user, cha_lastup_date, cha_special1, cha_special2, " & _
                             "cha_special3, cha_firmano, cha_subeno, cha_tarihi, cha_tip, " & _
                             "cha_cinsi, cha_normal_Iade, cha_evrak_tip, cha_satir_no, cha_evrakno_seri, " & _
                             "cha_evrakno_sira, cha_belge_no, cha_belge_tarih, cha_cari_cins, cha_kod, " & _
                             "cha_kasa_hizmet, cha_kasa_hizkod, cha_d_kurtar, cha_d_cins, cha_d_kur, " & _
                             "cha_altd_kur, cha_grupno, cha_meblag, cha_vade, cha_fis_tarih, " & _
                             "cha_fis_sirano, cha_ft_iskonto1, cha_ft_iskonto2, cha_ft_iskonto3, cha_ft_iskonto4, " & _
                             "cha_ft_iskonto5, cha_ft_iskonto6, cha_ft_masraf1, "

        sSQL = sSQL + "cha_ft_masraf2, cha_ft_masraf3, cha_ft_masraf4, cha_vergi1, cha_vergi2, " & _
                      "cha_vergi3, cha_vergi4, cha_vergi5, cha_vergi6, cha_vergi7, " & _
                      "cha_vergi8, cha_vergi9, cha_vergi10, cha_yuvarlama, cha_tpoz, " & _
                      "cha_aciklama, cha_trefno, cha_sntck_poz, cha_karsidcinsi, cha_karsid_kur, " & _
                      "cha_karsidgrupno, cha_srmrkkodu, cha_reftarihi, cha_odeme_arr1, cha_odeme_arr2, " & _
                      "cha_odeme_arr3, cha_odeme_arr4, cha_odeme_arr5, cha_odeme_arr6, cha_odeme_arr7, " & _
                      "cha_odeme_arr8, cha_miktari, cha_aratoplam, cha_vergipntr, cha_istisnakodu, " & _
                      "cha_ver_tev_carpani, cha_stopaj, cha_savsandesfonu, cha_vergisiz_fl, cha_satici_kodu, " & _
                      "cha_mustahsil_borsa, cha_mustahsil_bagkur, cha_mustahsil_diger, cha_HalMSDF, cha_HalHamaliye, " & _
                      "cha_HalStopaj, cha_HalKomisyonu, cha_StFonPntr, cha_pos_hareketi, cha_vardiya_tarihi, "

        sSQL = sSQL + "cha_vardiya_no, cha_vardiya_evrak_ti, cha_HalRusum, cha_HalNavlunTut, cha_HalRehinFuture, " & _
                      "cha_HalKomisyon, cha_Vade_Farki_Yuz, cha_karsisrmrkkodu, cha_EXIMkodu, cha_HalRehinSandikmiktari, " & _
                      "cha_HalSandikVrMiktar, cha_HalSandikTutari, cha_HalSandikKDVTutari, cha_HalrehinSandikTutari, cha_Tevkifat_turu, " & _
                      "cha_ticaret_turu, cha_otvtutari, cha_otvvergisiz_fl, cha_projekodu, cha_sozlesme_DBCno, " & _
                      "cha_sozlesme_RECno, cha_yat_tes_kodu, cha_ciro_cari_kodu, cha_oivergisiz_fl, cha_meblag_ana_doviz_icin_gecersiz_fl, " & _
                      "cha_meblag_alt_doviz_icin_gecersiz_fl, cha_meblag_orj_doviz_icin_gecersiz_fl, cha_ciroprim_DBCno, cha_ciroprim_RECno) VALUES ( "

        ' Same eighteen leading fixed values as insertCariHaraket_2: zeros for both date columns
        ' and empty special columns, with no GETDATE().
        sSQL = sSQL + "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "0 , " & _
                      "'' , " & _
                      "'' , " & _
                      "'' , " & _
                      "0 , " & _
                      "0 , "

        ' cha_tarihi comes from modMain.SQLDateTime, and cha_belge_tarih below uses the same
        ' helper in this variant.
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + ", "

        '//cha_tip
        sSQL = sSQL + CStr(cha_tip) + " , "
        '//cha_cinsi
        sSQL = sSQL + CStr(cha_cinsi) + " , "
        '//cha_normal_Iade
        sSQL = sSQL + CStr(cha_normal_Iade) + " , "
        '//cha_evrak_tip
        sSQL = sSQL + CStr(cha_evrak_tip) + " , "
        '//cha_satir_no
        sSQL = sSQL + CStr(cha_satir_no) + ", "
        '//cha_evrakno_seri
        sSQL = sSQL + "@evrakno_seri , "
        cmd.Parameters.AddWithValue("@evrakno_seri", If(sEvrakSeri, ""))
        '//cha_evrakno_sira
        sSQL = sSQL + CStr(nEvrakSiraNo) + " , "
        '//cha_belge_no
        sSQL = sSQL + "'PPC' , "
        '//cha_belge_tarih
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + " , "

        '//cha_cari_cins
        sSQL = sSQL + "4 , "
        '//cha_kod
        sSQL = sSQL + "@cari_kod , "
        ' Unlike the other two variants, cha_cari_cins is 4 here. The code bound to cha_kod is the
        ' sCari_kod_kasa argument, or an empty string when it is Nothing.
        cmd.Parameters.AddWithValue("@cari_kod", If(sCari_kod_kasa, ""))

        '//cha_kasa_hizmet
        sSQL = sSQL + "5 , "

        '//cha_kasa_hizkod
        sSQL = sSQL + "@kasa_hizkod , "
        ' cha_kasa_hizmet is fixed at 5, and this code fills cha_kasa_hizkod, as an empty string
        ' when it is Nothing.
        cmd.Parameters.AddWithValue("@kasa_hizkod", If(cha_kasa_hizkod_masraf, ""))

        '//cha_d_kurtar
        sSQL = sSQL + "0 , "
        '//cha_d_cins
        sSQL = sSQL + "0 , "
        '//cha_d_kur
        sSQL = sSQL + "1 , "
        '//cha_altd_kur
        sSQL = sSQL + "1 , "
        '//cha_grupno
        sSQL = sSQL + "0 , "
        '//cha_meblag
        sSQL = sSQL + modMain.CommaToPoint(mTutar) + " , "
        '//cha_vade
        sSQL = sSQL + Format(dtTarih.Year, "0000") + Format(dtTarih.Month, "00") + Format(dtTarih.Day, "00") + " , "

        '//cha_fis_tarih
        sSQL = sSQL + modMain.SQLDateTime(dtTarih) + ", "
        '//cha_fis_sirano
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto1
        sSQL = sSQL + "0,  "
        '//cha_ft_iskonto2
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto3
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto4
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto5
        sSQL = sSQL + "0 , "
        '//cha_ft_iskonto6
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf1
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf2
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf3
        sSQL = sSQL + "0 , "
        '//cha_ft_masraf4
        sSQL = sSQL + "0 , "
        '//cha_vergi1
        sSQL = sSQL + "0 , "
        '//cha_vergi2
        sSQL = sSQL + "0 , "
        '//cha_vergi3
        sSQL = sSQL + "0 , "
        '//cha_vergi4
        sSQL = sSQL + "0 , "
        '//cha_vergi5
        sSQL = sSQL + "0 , "
        '//cha_vergi6
        sSQL = sSQL + "0 , "
        '//cha_vergi7
        sSQL = sSQL + "0 , "
        '//cha_vergi8
        sSQL = sSQL + "0 , "
        '//cha_vergi9
        sSQL = sSQL + "0 , "
        '//cha_vergi10
        sSQL = sSQL + "0 , "
        '//cha_yuvarlama
        sSQL = sSQL + "0 , "
        '//cha_tpoz
        sSQL = sSQL + "0 , "
        '//cha_aciklama
        sSQL = sSQL + "@aciklama , "
        ' Quotes are replaced by spaces. The If wrapper covers Replace returning Nothing for a
        ' Nothing or empty description.
        cmd.Parameters.AddWithValue("@aciklama", If(Replace(sAciklama, "'", " "), ""))
        '//cha_trefno
        sSQL = sSQL + "'' , "
        '//cha_sntck_poz
        sSQL = sSQL + "0 , "
        '//cha_karsidcinsi
        sSQL = sSQL + "1 , "
        '//cha_karsid_kur
        sSQL = sSQL + "1 , "
        '//cha_karsidgrupno
        sSQL = sSQL + "0 , "
        '//cha_srmrkkodu
        sSQL = sSQL + "@srmrkkodu , "
        ' This one parameter also fills cha_karsisrmrkkodu further down, where @srmrkkodu appears
        ' a second time in the SQL. Both references receive the same glb_som_kod value, so no
        ' second AddWithValue is made.
        cmd.Parameters.AddWithValue("@srmrkkodu", If(glb_som_kod, ""))
        '//cha_reftarihi
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr1
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr2
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr3
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr4
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr5
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr6
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr7
        sSQL = sSQL + "0 , "
        '//cha_odeme_arr8
        sSQL = sSQL + "0 , "
        '//cha_miktari
        sSQL = sSQL + "0 , "
        '//cha_aratoplam
        sSQL = sSQL + modMain.CommaToPoint(mTutar) + " , "
        '//cha_vergipntr
        sSQL = sSQL + "0 , "
        '//cha_istisnakodu
        sSQL = sSQL + "0 , "
        '//cha_ver_tev_carpani
        sSQL = sSQL + "0 , "
        '//cha_stopaj
        sSQL = sSQL + "0 , "
        '//cha_savsandesfonu
        sSQL = sSQL + "0 , "
        '//cha_vergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_satici_kodu
        sSQL = sSQL + "'' , "
        '//cha_mustahsil_borsa
        sSQL = sSQL + "0 , "
        '//cha_mustahsil_bagkur
        sSQL = sSQL + "0 , "
        '//cha_mustahsil_diger
        sSQL = sSQL + "0 , "
        '//cha_HalMSDF
        sSQL = sSQL + "0 , "
        '//cha_HalHamaliye
        sSQL = sSQL + "0 , "
        '//cha_HalStopaj
        sSQL = sSQL + "0 , "
        '//cha_HalKomisyonu
        sSQL = sSQL + "0 , "
        '//cha_StFonPntr
        sSQL = sSQL + "0 , "
        '//cha_pos_hareketi
        sSQL = sSQL + "0 , "
        '//cha_vardiya_tarihi
        sSQL = sSQL + "0 , "
        '//cha_vardiya_no
        sSQL = sSQL + "0 , "
        '//cha_vardiya_evrak_ti
        sSQL = sSQL + "0 , "
        '//cha_HalRusum
        sSQL = sSQL + "0 , "
        '//cha_HalNavlunTut
        sSQL = sSQL + "0 , "
        '//cha_HalRehinFuture
        sSQL = sSQL + "0 , "
        '//cha_HalKomisyon
        sSQL = sSQL + "0 , "
        '//cha_Vade_Farki_Yuz
        sSQL = sSQL + "0 , "
        '//cha_karsisrmrkkodu
        sSQL = sSQL + "@srmrkkodu , "
        '//cha_EXIMkodu
        sSQL = sSQL + "'' , "
        '//cha_HalRehinSandikmiktari
        sSQL = sSQL + "0 , "
        '//cha_HalSandikVrMiktar
        sSQL = sSQL + "0 , "
        '//cha_HalSandikTutari
        sSQL = sSQL + "0 , "
        '//cha_HalSandikKDVTutari
        sSQL = sSQL + "0 , "
        '//cha_HalrehinSandikTutari
        sSQL = sSQL + "0 , "
        '//cha_Tevkifat_turu
        sSQL = sSQL + "0 , "
        '//cha_ticaret_turu
        sSQL = sSQL + "0 , "
        '//cha_otvtutari
        sSQL = sSQL + "0 , "
        '//cha_otvvergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_projekodu
        sSQL = sSQL + "'' , "
        '//cha_sozlesme_DBCno
        sSQL = sSQL + "0 , "
        '//cha_sozlesme_RECno
        sSQL = sSQL + "0 , "
        '//cha_yat_tes_kodu
        sSQL = sSQL + "'' , "
        '//cha_ciro_cari_kodu
        sSQL = sSQL + "'' , "
        '//cha_oivergisiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_ana_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_alt_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_meblag_orj_doviz_icin_gecersiz_fl
        sSQL = sSQL + "0 , "
        '//cha_ciroprim_DBCno
        sSQL = sSQL + "0 , "
        '//cha_ciroprim_RECno
        sSQL = sSQL + "0)"

        ' Runs the INSERT with all parameters bound.
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' Sets cha_RECid_RECno from cha_RECno for the row just inserted, located through this
        ' session's @@IDENTITY.
        sSQL = "UPDATE CARI_HESAP_HAREKETLERI SET cha_RECid_RECno=cha_RECno WHERE cha_RECno=@@IDENTITY"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' Reads back the same identity; the UPDATE above inserted nothing, so the value is
        ' unchanged.
        cmd.CommandText = "select @@IDENTITY as CariHarID"
        reader = cmd.ExecuteReader()

        'Get the autoincrement value
        If reader.Read() Then
            ' CLng converts the numeric @@IDENTITY result to the Long this method returns.
            CariHarID = CLng(reader("CariHarID"))
        End If
        reader.Close()

        ' 0 here means the identity SELECT produced no row.
        Return CariHarID
    End Function
End Module
