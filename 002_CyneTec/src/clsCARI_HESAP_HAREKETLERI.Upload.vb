Imports System.Data.SqlClient
Partial Public Class clsCARI_HESAP_HAREKETLERI

    ''' <summary>
    ''' Server'a transfer kaydı yapar
    ''' </summary>
    Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean

        Dim SQLcmd As System.Data.SqlClient.SqlCommand
        Dim SQLReader As System.Data.SqlClient.SqlDataReader

        ' blnStartedConn stays True when dbConn was already open on entry, and becomes False only
        ' when this call opens it itself. The clean-up at the end and the error handler both close
        ' the server connection only when it is False, so a caller that opened dbConn keeps it
        ' open.
        Dim blnStartedConn As Boolean = True
        ' bInsert picks between the two SQL statements below. A new row is sent with INSERT, and a
        ' row that already has a server number is sent with UPDATE.
        Dim bInsert As Boolean
        ' Any run-time error from here on jumps to err_. That includes a failed ExecuteNonQuery or
        ' ExecuteReader, or a conversion failure while the SQL text is being built. The function
        ' then shows the error number and description and returns False instead of throwing to the
        ' caller.
        On Error GoTo err_

        ' Set first so that each early Exit Function below returns False without setting it again.
        UploadToServer = False

        SQLcmd = New System.Data.SqlClient.SqlCommand

        '---- open the required connections, if there are one or both closed. ------------

        '-- check the local DB before to avoid
        '-- unexpected runtime  error
        If (dbConnCE.State <> ConnectionState.Open) Then
            ' The local connection is checked before the server connection is touched. If it is
            ' not open, the function returns False and nothing is opened or sent.
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        '--- start the connection to the server using the command object
        If dbConn.State <> ConnectionState.Open Then
            blnStartedConn = False
            ' StartDBConn is expected to return True only when dbConn is usable. When it returns
            ' False, the function leaves with False, and there is no connection to close.
            If Not (StartDBConn()) Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            blnStartedConn = True
        End If

        '--- initialize the command object
        SQLcmd.Connection = dbConn
        ' The caller's transaction is attached to the command, so the INSERT, the follow-up UPDATE
        ' and the identity read all commit or roll back with it. A SqlCommand needs its
        ' transaction to belong to the same connection as the command. If trans is Nothing, each
        ' statement runs on its own.
        SQLcmd.Transaction = trans

        '--- assing the record state, either new or update
        bInsert = True
        ' cha_RECno is the server row number. Zero means the record has never been uploaded, so it
        ' gets an INSERT. Any other value, negative ones included, is treated as an existing
        ' server row and gets an UPDATE keyed on that number.
        If Me.cha_RECno = 0 Then
            bInsert = True
        Else
            bInsert = False
        End If

        If bInsert Then

            '--- Remote kayıt eklenecek
            With SQLcmd
                .CommandText = "INSERT INTO  " & Me.pTABLENAME & _
                                     "  (cha_RECid_DBCno,cha_RECid_RECno,cha_SpecRecNo,cha_iptal,cha_fileid,cha_hidden,cha_kilitli, " & _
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
                                     "cha_ciroprim_RECno) VALUES (" & _
                                     Me.cha_RECid_DBCno & "," & Me.cha_RECid_RECno & "," & Me.cha_SpecRecNo & "," & Me.cha_iptal & "," & _
                                     Me.cha_fileid & "," & Me.cha_hidden & "," & Me.cha_kilitli & "," & Me.cha_degisti & "," & Me.cha_CheckSum & "," & _
                                     glb_User_no & ", " & "GETDATE()," & glb_User_no & "," & "GETDATE()," & "'" & Replace(Trim(Me.cha_special1), "'", " ") & "','" & Replace(Trim(Me.cha_special2), "'", " ") & "','" & Replace(Trim(Me.cha_special3), "'", " ") & "'," & Me.cha_firmano & "," & Me.cha_subeno & "," & _
                                     SQLDateTime(Me.cha_tarihi) & "," & Me.cha_tip & ", " & Me.cha_cinsi & "," & Me.cha_normal_Iade & "," & Me.cha_evrak_tip & "," & Me.cha_satir_no & ",'" & Replace(Trim(Me.cha_evrakno_seri), "'", " ") & "'," & Me.cha_evrakno_sira & ",'" & Replace(Trim(Me.cha_belge_no), "'", " ") & "'," & SQLDateTime(Me.cha_belge_tarih) & "," & Me.cha_cari_cins & ",'" & Replace(Trim(Me.cha_kod), "'", " ") & "', " & Me.cha_kasa_hizmet & ",'" & _
                                     Replace(Trim(Me.cha_kasa_hizkod), "'", " ") & "'," & SQLDateTime(Me.cha_d_kurtar) & "," & Me.cha_d_cins & "," & CommaToPoint(Me.cha_d_kur) & "," & CommaToPoint(Me.cha_altd_kur) & "," & Me.cha_grupno & "," & CommaToPoint(Me.cha_meblag) & "," & Me.cha_vade & "," & SQLDateTime(Me.cha_fis_tarih) & ", " & Me.cha_fis_sirano & "," & CommaToPoint(Me.cha_ft_iskonto1) & "," & CommaToPoint(Me.cha_ft_iskonto2) & "," & _
                                     CommaToPoint(Me.cha_ft_iskonto3) & "," & CommaToPoint(Me.cha_ft_iskonto4) & "," & CommaToPoint(Me.cha_ft_iskonto5) & "," & CommaToPoint(Me.cha_ft_iskonto6) & "," & CommaToPoint(Me.cha_ft_masraf1) & "," & CommaToPoint(Me.cha_ft_masraf2) & "," & CommaToPoint(Me.cha_ft_masraf3) & ", " & CommaToPoint(Me.cha_ft_masraf4) & "," & CommaToPoint(Me.cha_vergi1) & "," & CommaToPoint(Me.cha_vergi2) & "," & CommaToPoint(Me.cha_vergi3) & "," & CommaToPoint(Me.cha_vergi4) & "," & CommaToPoint(Me.cha_vergi5) & "," & _
                                     CommaToPoint(Me.cha_vergi6) & "," & CommaToPoint(Me.cha_vergi7) & "," & CommaToPoint(Me.cha_vergi8) & "," & CommaToPoint(Me.cha_vergi9) & ", " & CommaToPoint(Me.cha_vergi10) & "," & CommaToPoint(Me.cha_yuvarlama) & "," & Me.cha_tpoz & ",'" & Replace(Trim(Me.cha_aciklama), "'", " ") & "','" & Replace(Trim(Me.cha_trefno), "'", " ") & "'," & Me.cha_sntck_poz & "," & Me.cha_karsidcinsi & "," & CommaToPoint(Me.cha_karsid_kur) & "," & Me.cha_karsidgrupno & ",'" & Replace(Trim(Me.cha_srmrkkodu), "'", " ") & "', " & SQLDateTime(Me.cha_reftarihi) & "," & _
                                     CommaToPoint(Me.cha_odeme_arr1) & "," & CommaToPoint(Me.cha_odeme_arr2) & "," & CommaToPoint(Me.cha_odeme_arr3) & "," & _
                                     CommaToPoint(Me.cha_odeme_arr4) & "," & CommaToPoint(Me.cha_odeme_arr5) & "," & CommaToPoint(Me.cha_odeme_arr6) & "," & _
                                     CommaToPoint(Me.cha_odeme_arr7) & "," & CommaToPoint(Me.cha_odeme_arr8) & "," & CommaToPoint(Me.cha_miktari) & ", " & _
                                     CommaToPoint(Me.cha_aratoplam) & "," & Me.cha_vergipntr & "," & Me.cha_istisnakodu & "," & CommaToPoint(Me.cha_ver_tev_carpani) & "," & _
                                     CommaToPoint(Me.cha_stopaj) & "," & CommaToPoint(Me.cha_savsandesfonu) & "," & Me.cha_vergisiz_fl & ",'" & Replace(Trim(Me.cha_satici_kodu), "'", " ") & "'," & _
                                     CommaToPoint(Me.cha_mustahsil_borsa) & "," & CommaToPoint(Me.cha_mustahsil_bagkur) & ", " & CommaToPoint(Me.cha_mustahsil_diger) & "," & _
                                     CommaToPoint(Me.cha_HalMSDF) & "," & CommaToPoint(Me.cha_HalHamaliye) & "," & CommaToPoint(Me.cha_HalStopaj) & "," & CommaToPoint(Me.cha_HalKomisyonu) & "," & _
                                     Me.cha_StFonPntr & "," & Me.cha_pos_hareketi & "," & SQLDateTime(Me.cha_vardiya_tarihi) & "," & Me.cha_vardiya_no & "," & Me.cha_vardiya_evrak_ti & ", " & _
                                     CommaToPoint(Me.cha_HalRusum) & "," & CommaToPoint(Me.cha_HalNavlunTut) & "," & CommaToPoint(Me.cha_HalRehinFuture) & "," & CommaToPoint(Me.cha_HalKomisyon) & "," & CommaToPoint(Me.cha_Vade_Farki_Yuz) & ",'" & Replace(Trim(Me.cha_karsisrmrkkodu), "'", " ") & "','" & _
                                     Replace(Trim(Me.cha_EXIMkodu), "'", " ") & "'," & CommaToPoint(Me.cha_HalRehinSandikmiktari) & "," & CommaToPoint(Me.cha_HalSandikVrMiktar) & "," & CommaToPoint(Me.cha_HalSandikTutari) & ", " & CommaToPoint(Me.cha_HalSandikKDVTutari) & "," & CommaToPoint(Me.cha_HalrehinSandikTutari) & "," & Me.cha_Tevkifat_turu & "," & Me.cha_ticaret_turu & "," & CommaToPoint(Me.cha_otvtutari) & "," & Me.cha_otvvergisiz_fl & ",'" & _
                                     Replace(Trim(Me.cha_projekodu), "'", " ") & "'," & Me.cha_sozlesme_DBCno & "," & Me.cha_sozlesme_RECno & ",'" & Replace(Trim(Me.cha_yat_tes_kodu), "'", " ") & "', '" & Replace(Trim(Me.cha_ciro_cari_kodu), "'", " ") & "'," & Me.cha_oivergisiz_fl & "," & Me.cha_meblag_ana_doviz_icin_gecersiz_fl & "," & Me.cha_meblag_alt_doviz_icin_gecersiz_fl & "," & Me.cha_meblag_orj_doviz_icin_gecersiz_fl & "," & _
                                     Me.cha_ciroprim_DBCno & "," & Me.cha_ciroprim_RECno & " )"

                '--- remote kaydı gerçekleştir
                .ExecuteNonQuery()
            End With

            '--- who is your daddy
            SQLcmd.CommandText = "UPDATE  " & Me.pTABLENAME & "  " & "SET cha_RECid_RECno=cha_RECno WHERE cha_RECno=@@IDENTITY"
            ' @@IDENTITY is the last identity value generated in this session, here the row just
            ' inserted. The UPDATE makes that row point at itself. For example, if the server gave
            ' the row cha_RECno 57, then cha_RECid_RECno on the server becomes 57 too. The value
            ' that was sent in the INSERT for that column is overwritten.
            SQLcmd.ExecuteNonQuery()

            '--- get the new record number and assign back
            SQLcmd.CommandText = "select @@IDENTITY as RECid"

            ' An UPDATE generates no identity value, so @@IDENTITY still names the inserted row
            ' when it is read here. The read runs on the same command, and so on the same
            ' connection and transaction.
            SQLReader = SQLcmd.ExecuteReader()

            ' If no row comes back, cha_RECno stays 0, and a later call on this object would try
            ' another INSERT.
            If SQLReader.Read Then
                ' After this, the object carries its server number, so calling UploadToServer
                ' again on the same object takes the UPDATE path. Only cha_RECno is refreshed in
                ' memory. Me.cha_RECid_RECno keeps the value it had before the insert.
                Me.cha_RECno = SQLReader("RECid")
            End If

            ' A SqlClient connection cannot run another command while a reader is open on it,
            ' unless multiple active result sets are enabled. The reader is closed before the
            ' caller can use dbConn or the transaction again.
            SQLReader.Close()

        Else
            '--- Remote kayıt yapılacak
            '--- ya yanında veya transactiona bağlı
            With SQLcmd
                ' All columns except cha_RECno and cha_create_date are overwritten from the
                ' object's fields, so the server row takes whatever the object holds, including
                ' zeros and empty strings. Unlike the INSERT, the user columns come from
                ' Me.cha_create_user and Me.cha_lastup_user, not from glb_User_no. Only
                ' cha_lastup_date is stamped with GETDATE(). Text values get the same trim and
                ' quote-to-space treatment as in the INSERT.
                .CommandText = "UPDATE  " & Me.pTABLENAME & "  " & _
                                   "SET cha_RECid_DBCno = " & Me.cha_RECid_DBCno & _
                                   ",cha_RECid_RECno = " & Me.cha_RECid_RECno & ",cha_SpecRecNo = " & Me.cha_SpecRecNo & _
                                   ",cha_iptal = " & Me.cha_iptal & ",cha_fileid = " & Me.cha_fileid & ",cha_hidden = " & Me.cha_hidden & _
                                   ",cha_kilitli = " & Me.cha_kilitli & ",cha_degisti = " & Me.cha_degisti & ",cha_CheckSum = " & Me.cha_CheckSum & _
                                   ",cha_create_user = " & Me.cha_create_user & ",cha_lastup_user = " & Me.cha_lastup_user & _
                                   ",cha_lastup_date = " & "GETDATE(),cha_special1 = '" & Replace(Trim(Me.cha_special1), "'", " ") & "',cha_special2 = '" & Replace(Trim(Me.cha_special2), "'", " ") & _
                                   "',cha_special3 = '" & Replace(Trim(Me.cha_special3), "'", " ") & "',cha_firmano = " & Me.cha_firmano & _
                                   ",cha_subeno = " & Me.cha_subeno & ",cha_tarihi = " & SQLDateTime(Me.cha_tarihi) & _
                                   ",cha_tip = " & Me.cha_tip & ",cha_cinsi = " & Me.cha_cinsi & ",cha_normal_Iade = " & _
                                   Me.cha_normal_Iade & ",cha_evrak_tip = " & Me.cha_evrak_tip & ",cha_satir_no = " & Me.cha_satir_no & _
                                   ",cha_evrakno_seri = '" & Replace(Trim(Me.cha_evrakno_seri), "'", " ") & "',cha_evrakno_sira = " & _
                                   Me.cha_evrakno_sira & ",cha_belge_no = '" & Replace(Trim(Me.cha_belge_no), "'", " ") & "',cha_belge_tarih = " & SQLDateTime(Me.cha_belge_tarih) & ",cha_cari_cins = " & Me.cha_cari_cins & ",cha_kod = '" & Replace(Trim(Me.cha_kod), "'", " ") & _
                                   "',cha_kasa_hizmet = " & Me.cha_kasa_hizmet & ",cha_kasa_hizkod = '" & Replace(Trim(Me.cha_kasa_hizkod), "'", " ") & "',cha_d_kurtar = " & SQLDateTime(Me.cha_d_kurtar) & ",cha_d_cins = " & _
                                   Me.cha_d_cins & ",cha_d_kur = " & CommaToPoint(Me.cha_d_kur) & ",cha_altd_kur = " & CommaToPoint(Me.cha_altd_kur) & ",cha_grupno = " & _
                                   Me.cha_grupno & ",cha_meblag = " & CommaToPoint(Me.cha_meblag) & ",cha_vade = " & Me.cha_vade & ",cha_fis_tarih = " & SQLDateTime(Me.cha_fis_tarih) & ",cha_fis_sirano = " & _
                                   Me.cha_fis_sirano & ",cha_ft_iskonto1 = " & CommaToPoint(Me.cha_ft_iskonto1) & ",cha_ft_iskonto2 = " & CommaToPoint(Me.cha_ft_iskonto2) & ",cha_ft_iskonto3 = " & CommaToPoint(Me.cha_ft_iskonto3) & ",cha_ft_iskonto4 = " & CommaToPoint(Me.cha_ft_iskonto4) & _
                                   ",cha_ft_iskonto5 = " & CommaToPoint(Me.cha_ft_iskonto5) & ",cha_ft_iskonto6 = " & CommaToPoint(Me.cha_ft_iskonto6) & ",cha_ft_masraf1 = " & CommaToPoint(Me.cha_ft_masraf1) & ",cha_ft_masraf2 = " & CommaToPoint(Me.cha_ft_masraf2) & ",cha_ft_masraf3 = " & CommaToPoint(Me.cha_ft_masraf3) & ",cha_ft_masraf4 = " & CommaToPoint(Me.cha_ft_masraf4) & ",cha_vergi1 = " & CommaToPoint(Me.cha_vergi1) & ",cha_vergi2 = " & CommaToPoint(Me.cha_vergi2) & _
                                   ",cha_vergi3 = " & CommaToPoint(Me.cha_vergi3) & ",cha_vergi4 = " & CommaToPoint(Me.cha_vergi4) & ",cha_vergi5 = " & CommaToPoint(Me.cha_vergi5) & ",cha_vergi6 = " & CommaToPoint(Me.cha_vergi6) & ",cha_vergi7 = " & CommaToPoint(Me.cha_vergi7) & ",cha_vergi8 = " & CommaToPoint(Me.cha_vergi8) & ",cha_vergi9 = " & CommaToPoint(Me.cha_vergi9) & ",cha_vergi10 = " & CommaToPoint(Me.cha_vergi10) & ",cha_yuvarlama = " & CommaToPoint(Me.cha_yuvarlama) & ",cha_tpoz = " & Me.cha_tpoz & ",cha_aciklama = '" & Replace(Trim(Me.cha_aciklama), "'", " ") & "',cha_trefno = '" & _
                                   Replace(Trim(Me.cha_trefno), "'", " ") & "',cha_sntck_poz = " & Me.cha_sntck_poz & ",cha_karsidcinsi = " & Me.cha_karsidcinsi & ",cha_karsid_kur = " & CommaToPoint(Me.cha_karsid_kur) & ",cha_karsidgrupno = " & Me.cha_karsidgrupno & ",cha_srmrkkodu = '" & Replace(Trim(Me.cha_srmrkkodu), "'", " ") & "',cha_reftarihi = " & SQLDateTime(Me.cha_reftarihi) & _
                                   ",cha_odeme_arr1 = " & CommaToPoint(Me.cha_odeme_arr1) & ",cha_odeme_arr2 = " & CommaToPoint(Me.cha_odeme_arr2) & ",cha_odeme_arr3 = " & CommaToPoint(Me.cha_odeme_arr3) & ",cha_odeme_arr4 = " & CommaToPoint(Me.cha_odeme_arr4) & ",cha_odeme_arr5 = " & CommaToPoint(Me.cha_odeme_arr5) & ",cha_odeme_arr6 = " & CommaToPoint(Me.cha_odeme_arr6) & ",cha_odeme_arr7 = " & CommaToPoint(Me.cha_odeme_arr7) & ",cha_odeme_arr8 = " & CommaToPoint(Me.cha_odeme_arr8) & ",cha_miktari = " & CommaToPoint(Me.cha_miktari) & ",cha_aratoplam = " & CommaToPoint(Me.cha_aratoplam) & ",cha_vergipntr = " & Me.cha_vergipntr & ",cha_istisnakodu = " & Me.cha_istisnakodu & ",cha_ver_tev_carpani = " & CommaToPoint(Me.cha_ver_tev_carpani) & ",cha_stopaj = " & CommaToPoint(Me.cha_stopaj) & ",cha_savsandesfonu = " & CommaToPoint(Me.cha_savsandesfonu) & ",cha_vergisiz_fl = " & Me.cha_vergisiz_fl & ",cha_satici_kodu = '" & Replace(Trim(Me.cha_satici_kodu), "'", " ") & "',cha_mustahsil_borsa = " & CommaToPoint(Me.cha_mustahsil_borsa) & ",cha_mustahsil_bagkur = " & CommaToPoint(Me.cha_mustahsil_bagkur) & ",cha_mustahsil_diger = " & CommaToPoint(Me.cha_mustahsil_diger) & ",cha_HalMSDF = " & CommaToPoint(Me.cha_HalMSDF) & ",cha_HalHamaliye = " & CommaToPoint(Me.cha_HalHamaliye) & ",cha_HalStopaj = " & CommaToPoint(Me.cha_HalStopaj) & ",cha_HalKomisyonu = " & CommaToPoint(Me.cha_HalKomisyonu) & ",cha_StFonPntr = " & Me.cha_StFonPntr & ",cha_pos_hareketi = " & Me.cha_pos_hareketi & ",cha_vardiya_tarihi = " & SQLDateTime(Me.cha_vardiya_tarihi) & ",cha_vardiya_no = " & Me.cha_vardiya_no & _
                                   ",cha_vardiya_evrak_ti = " & Me.cha_vardiya_evrak_ti & ",cha_HalRusum = " & CommaToPoint(Me.cha_HalRusum) & ",cha_HalNavlunTut = " & CommaToPoint(Me.cha_HalNavlunTut) & ",cha_HalRehinFuture = " & CommaToPoint(Me.cha_HalRehinFuture) & ",cha_HalKomisyon = " & CommaToPoint(Me.cha_HalKomisyon) & ",cha_Vade_Farki_Yuz = " & CommaToPoint(Me.cha_Vade_Farki_Yuz) & ",cha_karsisrmrkkodu = '" & Replace(Trim(Me.cha_karsisrmrkkodu), "'", " ") & "',cha_EXIMkodu = '" & Replace(Trim(Me.cha_EXIMkodu), "'", " ") & "',cha_HalRehinSandikmiktari = " & CommaToPoint(Me.cha_HalRehinSandikmiktari) & ",cha_HalSandikVrMiktar = " & CommaToPoint(Me.cha_HalSandikVrMiktar) & ",cha_HalSandikTutari = " & CommaToPoint(Me.cha_HalSandikTutari) & ",cha_HalSandikKDVTutari = " & CommaToPoint(Me.cha_HalSandikKDVTutari) & ",cha_HalrehinSandikTutari = " & CommaToPoint(Me.cha_HalrehinSandikTutari) & ",cha_Tevkifat_turu = " & Me.cha_Tevkifat_turu & ",cha_ticaret_turu = " & Me.cha_ticaret_turu & ",cha_otvtutari = " & CommaToPoint(Me.cha_otvtutari) & ",cha_otvvergisiz_fl = " & Me.cha_otvvergisiz_fl & ",cha_projekodu = '" & Replace(Trim(Me.cha_projekodu), "'", " ") & "',cha_sozlesme_DBCno = " & Me.cha_sozlesme_DBCno & ",cha_sozlesme_RECno = " & Me.cha_sozlesme_RECno & ",cha_yat_tes_kodu = '" & Replace(Trim(Me.cha_yat_tes_kodu), "'", " ") & "',cha_ciro_cari_kodu = '" & Replace(Trim(Me.cha_ciro_cari_kodu), "'", " ") & "',cha_oivergisiz_fl = " & Me.cha_oivergisiz_fl & ",cha_meblag_ana_doviz_icin_gecersiz_fl = " & Me.cha_meblag_ana_doviz_icin_gecersiz_fl & ",cha_meblag_alt_doviz_icin_gecersiz_fl = " & Me.cha_meblag_alt_doviz_icin_gecersiz_fl & ",cha_meblag_orj_doviz_icin_gecersiz_fl = " & Me.cha_meblag_orj_doviz_icin_gecersiz_fl & ",cha_ciroprim_DBCno = " & Me.cha_ciroprim_DBCno & ",cha_ciroprim_RECno = " & Me.cha_ciroprim_RECno & " WHERE cha_RECno = " & Me.cha_RECno

                ' The affected-row count is not checked. If no server row has this cha_RECno,
                ' nothing changes and the function still returns True.
                .ExecuteNonQuery()
            End With

        End If

        '--- close the connections that we opened at the begining
        If blnStartedConn = False Then
            StopDBConn()
        End If

        ' The explicit Return sends back True and keeps the success path from falling through into
        ' the err_ block below it.
        Return True

' Reached only through On Error. The return value is forced back to False even though the
' statements that ran before the error may already have executed.
err_: UploadToServer = False
        ' Err.Number and Err.Description come from the error that triggered the jump.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' Same rule as the success path: a connection opened by this call is closed again, and one
        ' the caller opened is left as it was.
        If blnStartedConn = False Then
            StopDBConn()
        End If

    End Function

End Class
