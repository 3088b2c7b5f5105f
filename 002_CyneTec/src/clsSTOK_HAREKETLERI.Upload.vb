Imports System.Data.SqlClient
Imports System.Data.SqlServerCe


Partial Public Class clsSTOK_HAREKETLERI
    Implements IDisposable


    ''' <summary>
    ''' Sends this stock-movement record to the server table named by pTABLENAME and returns True
    ''' when every statement ran. A record whose sth_RECno is 0 is inserted and gets its new server
    ''' number back; any other record is overwritten in place by sth_RECno. All statements run on
    ''' dbConn inside the caller's trans, so committing or rolling back is left to the caller.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        ' Any runtime error from here on jumps to cmd_err, which closes the reader, releases a
        ' connection opened here, shows the error number and text, and leaves the result False.
        On Error GoTo cmd_err
        ' True when dbConn was already open on entry. Only when it is False does this method close
        ' dbConn again, so a caller that opened the connection (and began trans on it) keeps it
        ' open.
        Dim bTemp As Boolean
        Dim InsertMode As Boolean
        ' One command object carries every statement, so the Connection and Transaction set once
        ' apply to each of them.
        Dim dbCmd As SqlClient.SqlCommand
        ' Stays Nothing unless the insert path reaches ExecuteReader; the error handler checks
        ' this before closing it.
        Dim dr As SqlClient.SqlDataReader

        ' Every early exit below returns this False.
        UploadToServer = False

        dbCmd = New SqlClient.SqlCommand

        ' The local SQL Server Compact connection must be open before any upload; otherwise the
        ' user is told and nothing is sent.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bTemp = False
            ' StartDBConn opens dbConn; when it fails the method stops here with False, before any
            ' statement has run.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bTemp = True
        End If

        dbCmd.Connection = dbConn
        ' The transaction has to have been begun on dbConn; with Nothing, each statement commits
        ' on its own.
        dbCmd.Transaction = trans

        InsertMode = True


        ' sth_RECno is the server's row number. A value of 0 means the row has never reached the
        ' server, so it must be inserted; any other value names the row the UPDATE targets.
        If sth_RECno = 0 Then
            InsertMode = True
        Else
            InsertMode = False
        End If



        If InsertMode = True Then
            ' The statement is built as literal text, so the column list and the VALUES list must
            ' stay in the same order, and a new column goes into both. Text fields are trimmed and
            ' their single quotes turned into spaces, so AB'12 is stored as AB 12 and cannot end
            ' the literal. Decimal fields go through CommaToPoint and dates through SQLDateTime.
            ' sth_RECno is not listed, so the server assigns it; both user columns take
            ' glb_User_no and both date columns take GETDATE().
            dbCmd.CommandText = "INSERT INTO " & pTABLENAME & _
            " (sth_RECid_DBCno,sth_RECid_RECno,sth_SpecRECno,sth_iptal,sth_fileid,sth_hidden,sth_kilitli, sth_degisti,sth_checksum,sth_create_user,sth_create_date,sth_lastup_user,sth_lastup_date,sth_special1, sth_special2,sth_special3,sth_firmano,sth_subeno,sth_tarih,sth_tip,sth_cins, sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_satirno,sth_belge_no,sth_belge_tarih, sth_stok_kod,sth_isk_mas1,sth_isk_mas2,sth_isk_mas3,sth_isk_mas4,sth_isk_mas5,sth_isk_mas6, sth_isk_mas7,sth_isk_mas8,sth_isk_mas9,sth_isk_mas10,sth_sat_iskmas1,sth_sat_iskmas2,sth_sat_iskmas3, sth_sat_iskmas4,sth_sat_iskmas5,sth_sat_iskmas6,sth_sat_iskmas7,sth_sat_iskmas8,sth_sat_iskmas9,sth_sat_iskmas10, sth_pos_satis,sth_cari_cinsi,sth_cari_kodu,sth_cari_grup_no,sth_isemri_gider_kodu,sth_ismerkezi_kodu,sth_plasiyer_kodu, sth_kur_tarihi,sth_har_doviz_cinsi,sth_har_doviz_kuru,sth_alt_doviz_kuru,sth_stok_doviz_cinsi,sth_stok_doviz_kuru,sth_miktar, sth_miktar2,sth_birim_pntr,sth_tutar,sth_iskonto1,sth_iskonto2,sth_iskonto3,sth_iskonto4, sth_iskonto5,sth_iskonto6,sth_masraf1,sth_masraf2,sth_masraf3,sth_masraf4,sth_vergi_pntr, sth_vergi,sth_masraf_vergi_pntr,sth_masraf_vergi,sth_netagirlik,sth_odeme_op,sth_aciklama,sth_sip_recid_dbcno, sth_sip_recid_recno,sth_fat_recid_dbcno,sth_fat_recid_recno,sth_giris_depo_no,sth_cikis_depo_no,sth_malkbl_sevk_tarihi,sth_cari_srm_merkezi, sth_stok_srm_merkezi,sth_fis_tarihi,sth_fis_sirano,sth_vergisiz_fl,sth_maliyet_ana,sth_maliyet_alternatif,sth_maliyet_orjinal, sth_adres_no,sth_parti_kodu,sth_lot_no,sth_kons_recid_dbcno,sth_kons_recid_recno,sth_subesip_recid_dbcno,sth_subesip_recid_recno, sth_vardiya_tarihi,sth_vardiya_no,sth_satistipi,sth_proje_kodu,sth_ihracat_kredi_kodu,sth_exim_kodu,sth_otv_pntr, sth_otv_vergi,sth_bkm_recid_dbcno,sth_bkm_recid_recno,sth_karsikons_recid_dbcno,sth_karsikons_recid_recno,sth_iade_evrak_seri,sth_iade_evrak_sira, sth_diib_belge_no,sth_diib_satir_no,sth_mensey_ulke_tipi,sth_mensey_ulke_kodu,sth_brutagirlik,sth_halrehmiktari,sth_halrehfiyati, sth_halsandikmiktari,sth_halsandikfiyati,sth_halsandikkdvtutari,sth_disticaret_turu,sth_otvtutari,sth_otvvergisiz_fl,sth_direkt_iscilik_1, sth_direkt_iscilik_2,sth_direkt_iscilik_3,sth_direkt_iscilik_4,sth_direkt_iscilik_5,sth_genel_uretim_1,sth_genel_uretim_2,sth_genel_uretim_3, sth_genel_uretim_4,sth_genel_uretim_5,sth_yat_tes_kodu,sth_oiv_pntr,sth_oiv_vergi,sth_oivvergisiz_fl) VALUES (" & _
            sth_RECid_DBCno & "," & sth_RECid_RECno & "," & sth_SpecRECno & "," & sth_iptal & "," & sth_fileid & _
            "," & sth_hidden & "," & sth_kilitli & "," & sth_degisti & "," & sth_checksum & "," & modDefinitions.glb_User_no & ", GETDATE()," & modDefinitions.glb_User_no & ",GETDATE()" & _
            ",'" & Replace(Trim(sth_special1), "'", " ") & "','" & Replace(Trim(sth_special2), "'", " ") & "','" & Replace(Trim(sth_special3), "'", " ") & "'," & sth_firmano & "," & sth_subeno & _
            "," & SQLDateTime(sth_tarih) & "," & sth_tip & ", " & sth_cins & "," & sth_normal_iade & "," & sth_evraktip & _
            ",'" & Replace(Trim(sth_evrakno_seri), "'", " ") & "'," & sth_evrakno_sira & "," & sth_satirno & ",'" & Replace(Trim(sth_belge_no), "'", " ") & "'," & SQLDateTime(sth_belge_tarih) & _
            ",'" & Replace(Trim(sth_stok_kod), "'", " ") & "'," & sth_isk_mas1 & ", " & sth_isk_mas2 & "," & sth_isk_mas3 & "," & sth_isk_mas4 & "," & sth_isk_mas5 & "," & sth_isk_mas6 & _
            "," & sth_isk_mas7 & "," & sth_isk_mas8 & "," & sth_isk_mas9 & "," & sth_isk_mas10 & "," & sth_sat_iskmas1 & ", " & sth_sat_iskmas2 & "," & sth_sat_iskmas3 & _
            "," & sth_sat_iskmas4 & "," & sth_sat_iskmas5 & "," & sth_sat_iskmas6 & "," & sth_sat_iskmas7 & "," & sth_sat_iskmas8 & "," & sth_sat_iskmas9 & "," & sth_sat_iskmas10 & _
            "," & sth_pos_satis & ", " & sth_cari_cinsi & ",'" & Replace(Trim(sth_cari_kodu), "'", " ") & "'," & sth_cari_grup_no & ",'" & Replace(Trim(sth_isemri_gider_kodu), "'", " ") & "','" & Replace(Trim(sth_ismerkezi_kodu), "'", " ") & "','" & Replace(Trim(sth_plasiyer_kodu), "'", " ") & "'," & _
            SQLDateTime(sth_kur_tarihi) & "," & sth_har_doviz_cinsi & "," & CommaToPoint(sth_har_doviz_kuru) & "," & CommaToPoint(sth_alt_doviz_kuru) & ", " & sth_stok_doviz_cinsi & "," & CommaToPoint(sth_stok_doviz_kuru) & "," & CommaToPoint(sth_miktar) & _
            "," & CommaToPoint(sth_miktar2) & "," & sth_birim_pntr & "," & CommaToPoint(sth_tutar) & "," & CommaToPoint(sth_iskonto1) & "," & CommaToPoint(sth_iskonto2) & "," & CommaToPoint(sth_iskonto3) & "," & CommaToPoint(sth_iskonto4) & _
            ", " & CommaToPoint(sth_iskonto5) & "," & CommaToPoint(sth_iskonto6) & "," & CommaToPoint(sth_masraf1) & "," & CommaToPoint(sth_masraf2) & "," & CommaToPoint(sth_masraf3) & "," & CommaToPoint(sth_masraf4) & "," & sth_vergi_pntr & _
            "," & CommaToPoint(sth_vergi) & "," & sth_masraf_vergi_pntr & "," & CommaToPoint(sth_masraf_vergi) & ", " & CommaToPoint(sth_netagirlik) & "," & sth_odeme_op & ",'" & Replace(Trim(sth_aciklama), "'", " ") & "'," & sth_sip_recid_dbcno & _
            "," & sth_sip_recid_recno & "," & sth_fat_recid_dbcno & "," & sth_fat_recid_recno & "," & sth_giris_depo_no & "," & sth_cikis_depo_no & "," & _
            SQLDateTime(sth_malkbl_sevk_tarihi) & ", '" & Replace(Trim(sth_cari_srm_merkezi), "'", " ") & "','" & Replace(Trim(sth_stok_srm_merkezi), "'", " ") & "'," & SQLDateTime(sth_fis_tarihi) & "," & sth_fis_sirano & "," & sth_vergisiz_fl & _
            "," & CommaToPoint(sth_maliyet_ana) & "," & CommaToPoint(sth_maliyet_alternatif) & "," & CommaToPoint(sth_maliyet_orjinal) & "," & sth_adres_no & ",'" & Replace(Trim(sth_parti_kodu), "'", " ") & "', " & sth_lot_no & _
            "," & sth_kons_recid_dbcno & "," & sth_kons_recid_recno & "," & sth_subesip_recid_dbcno & "," & sth_subesip_recid_recno & "," & SQLDateTime(sth_vardiya_tarihi) & "," & sth_vardiya_no & "," & sth_satistipi & _
            ",'" & Replace(Trim(sth_proje_kodu), "'", " ") & "','" & Replace(Trim(sth_ihracat_kredi_kodu), "'", " ") & "', '" & Replace(Trim(sth_exim_kodu), "'", " ") & "'," & sth_otv_pntr & "," & CommaToPoint(sth_otv_vergi) & _
            "," & sth_bkm_recid_dbcno & "," & sth_bkm_recid_recno & "," & sth_karsikons_recid_dbcno & "," & sth_karsikons_recid_recno & ",'" & Replace(Trim(sth_iade_evrak_seri), "'", " ") & "'," & sth_iade_evrak_sira & _
            ",'" & Replace(Trim(sth_diib_belge_no), "'", " ") & "', " & sth_diib_satir_no & "," & sth_mensey_ulke_tipi & ",'" & Replace(Trim(sth_mensey_ulke_kodu), "'", " ") & "'," & CommaToPoint(sth_brutagirlik) & "," & CommaToPoint(sth_halrehmiktari) & "," & CommaToPoint(sth_halrehfiyati) & _
            "," & CommaToPoint(sth_halsandikmiktari) & "," & CommaToPoint(sth_halsandikfiyati) & "," & CommaToPoint(sth_halsandikkdvtutari) & "," & sth_disticaret_turu & ", " & CommaToPoint(sth_otvtutari) & "," & sth_otvvergisiz_fl & "," & CommaToPoint(sth_direkt_iscilik_1) & _
            "," & CommaToPoint(sth_direkt_iscilik_2) & "," & CommaToPoint(sth_direkt_iscilik_3) & "," & CommaToPoint(sth_direkt_iscilik_4) & "," & CommaToPoint(sth_direkt_iscilik_5) & "," & CommaToPoint(sth_genel_uretim_1) & "," & CommaToPoint(sth_genel_uretim_2) & "," & CommaToPoint(sth_genel_uretim_3) & _
            ", " & CommaToPoint(sth_genel_uretim_4) & "," & CommaToPoint(sth_genel_uretim_5) & ",'" & Replace(Trim(sth_yat_tes_kodu), "'", " ") & "'," & sth_oiv_pntr & "," & CommaToPoint(sth_oiv_vergi) & "," & sth_oivvergisiz_fl & " )"

            ' A failure here, such as a value the column type rejects, goes to cmd_err before any
            ' identity is read, so sth_RECno stays 0.
            dbCmd.ExecuteNonQuery()

            ' @@IDENTITY holds the number the INSERT just generated on this connection, so the new
            ' row's sth_RECid_RECno becomes equal to its own sth_RECno, whatever value was sent
            ' for it. This must run before any other insert on the connection changes @@IDENTITY.
            dbCmd.CommandText = "UPDATE " & pTABLENAME & " SET sth_RECid_RECno=sth_RECno WHERE sth_RECno=@@IDENTITY"
            dbCmd.ExecuteNonQuery()

            ' Reads the same identity back into sth_RECno, so a second UploadToServer call on this
            ' object takes the UPDATE path instead of inserting the row again. For example, if the
            ' server numbers the row 1057, sth_RECno becomes 1057 and the next call writes WHERE
            ' sth_RECno = 1057.
            dbCmd.CommandText = "select @@IDENTITY as RECid"
            dr = dbCmd.ExecuteReader()
            If dr.Read = True Then
                sth_RECno = dr.Item("RECid")
            End If
            ' An open reader keeps the connection busy, so it is closed before anything else runs
            ' on dbConn.
            dr.Close()

        Else

            ' Overwrites every column of the row whose sth_RECno matches, with the same quote and
            ' number handling as the INSERT. Unlike the INSERT, sth_create_user and
            ' sth_lastup_user come from this object's fields rather than glb_User_no,
            ' sth_create_date is not touched, and sth_lastup_date is set to GETDATE().
            dbCmd.CommandText = "UPDATE " & pTABLENAME & " SET sth_RECid_DBCno = " & sth_RECid_DBCno & ",sth_RECid_RECno = " & sth_RECid_RECno & ",sth_SpecRECno = " & sth_SpecRECno & ",sth_iptal = " & sth_iptal & ",sth_fileid = " & sth_fileid & ",sth_hidden = " & sth_hidden & ",sth_kilitli = " & sth_kilitli & ",sth_degisti = " & sth_degisti & ",sth_checksum = " & sth_checksum & ",sth_create_user = " & sth_create_user & ",sth_lastup_user = " & sth_lastup_user & ",sth_lastup_date = GETDATE()," & _
                                                           "sth_special1 = '" & Replace(Trim(sth_special1), "'", " ") & "',sth_special2 = '" & Replace(Trim(sth_special2), "'", " ") & "',sth_special3 = '" & Replace(Trim(sth_special3), "'", " ") & "',sth_firmano = " & sth_firmano & ",sth_subeno = " & sth_subeno & ",sth_tarih = " & SQLDateTime(sth_tarih) & ",sth_tip = " & sth_tip & _
                                                           ",sth_cins = " & sth_cins & ",sth_normal_iade = " & sth_normal_iade & ",sth_evraktip = " & sth_evraktip & ",sth_evrakno_seri = '" & Replace(Trim(sth_evrakno_seri), "'", " ") & "',sth_evrakno_sira = " & sth_evrakno_sira & ",sth_satirno = " & _
                                                           sth_satirno & ",sth_belge_no = '" & Replace(Trim(sth_belge_no), "'", " ") & "',sth_belge_tarih = " & SQLDateTime(sth_belge_tarih) & ",sth_stok_kod = '" & Replace(Trim(sth_stok_kod), "'", " ") & "',sth_isk_mas1 = " & sth_isk_mas1 & ",sth_isk_mas2 = " & sth_isk_mas2 & ",sth_isk_mas3 = " & sth_isk_mas3 & ",sth_isk_mas4 = " & sth_isk_mas4 & ",sth_isk_mas5 = " & sth_isk_mas5 & ",sth_isk_mas6 = " & _
                                                           sth_isk_mas6 & ",sth_isk_mas7 = " & sth_isk_mas7 & ",sth_isk_mas8 = " & sth_isk_mas8 & ",sth_isk_mas9 = " & sth_isk_mas9 & ",sth_isk_mas10 = " & sth_isk_mas10 & ",sth_sat_iskmas1 = " & sth_sat_iskmas1 & ",sth_sat_iskmas2 = " & sth_sat_iskmas2 & ",sth_sat_iskmas3 = " & sth_sat_iskmas3 & ",sth_sat_iskmas4 = " & sth_sat_iskmas4 & ",sth_sat_iskmas5 = " & sth_sat_iskmas5 & ",sth_sat_iskmas6 = " & sth_sat_iskmas6 & _
                                                           ",sth_sat_iskmas7 = " & sth_sat_iskmas7 & ",sth_sat_iskmas8 = " & sth_sat_iskmas8 & ",sth_sat_iskmas9 = " & sth_sat_iskmas9 & ",sth_sat_iskmas10 = " & sth_sat_iskmas10 & ",sth_pos_satis = " & sth_pos_satis & ",sth_cari_cinsi = " & sth_cari_cinsi & ",sth_cari_kodu = '" & Replace(Trim(sth_cari_kodu), "'", " ") & "',sth_cari_grup_no = " & sth_cari_grup_no & _
                                                           ",sth_isemri_gider_kodu = '" & Replace(Trim(sth_isemri_gider_kodu), "'", " ") & "',sth_ismerkezi_kodu = '" & Replace(Trim(sth_ismerkezi_kodu), "'", " ") & "',sth_plasiyer_kodu = '" & Replace(Trim(sth_plasiyer_kodu), "'", " ") & "',sth_kur_tarihi = " & SQLDateTime(sth_kur_tarihi) & ",sth_har_doviz_cinsi = " & sth_har_doviz_cinsi & _
                                                           ",sth_har_doviz_kuru = " & CommaToPoint(sth_har_doviz_kuru) & ",sth_alt_doviz_kuru = " & CommaToPoint(sth_alt_doviz_kuru) & ",sth_stok_doviz_cinsi = " & sth_stok_doviz_cinsi & ",sth_stok_doviz_kuru = " & CommaToPoint(sth_stok_doviz_kuru) & ",sth_miktar = " & CommaToPoint(sth_miktar) & ",sth_miktar2 = " & CommaToPoint(sth_miktar2) & _
                                                           ",sth_birim_pntr = " & sth_birim_pntr & ",sth_tutar = " & CommaToPoint(sth_tutar) & ",sth_iskonto1 = " & CommaToPoint(sth_iskonto1) & ",sth_iskonto2 = " & CommaToPoint(sth_iskonto2) & ",sth_iskonto3 = " & CommaToPoint(sth_iskonto3) & ",sth_iskonto4 = " & CommaToPoint(sth_iskonto4) & ",sth_iskonto5 = " & CommaToPoint(sth_iskonto5) & _
                                                           ",sth_iskonto6 = " & CommaToPoint(sth_iskonto6) & ",sth_masraf1 = " & CommaToPoint(sth_masraf1) & ",sth_masraf2 = " & CommaToPoint(sth_masraf2) & ",sth_masraf3 = " & CommaToPoint(sth_masraf3) & ",sth_masraf4 = " & CommaToPoint(sth_masraf4) & ",sth_vergi_pntr = " & sth_vergi_pntr & ",sth_vergi = " & CommaToPoint(sth_vergi) & _
                                                           ",sth_masraf_vergi_pntr = " & sth_masraf_vergi_pntr & ",sth_masraf_vergi = " & CommaToPoint(sth_masraf_vergi) & ",sth_netagirlik = " & CommaToPoint(sth_netagirlik) & ",sth_odeme_op = " & sth_odeme_op & ",sth_aciklama = '" & Replace(Trim(sth_aciklama), "'", " ") & "',sth_sip_recid_dbcno = " & sth_sip_recid_dbcno & _
                                                           ",sth_sip_recid_recno = " & sth_sip_recid_recno & ",sth_fat_recid_dbcno = " & sth_fat_recid_dbcno & ",sth_fat_recid_recno = " & sth_fat_recid_recno & ",sth_giris_depo_no = " & sth_giris_depo_no & ",sth_cikis_depo_no = " & sth_cikis_depo_no & ",sth_malkbl_sevk_tarihi = " & SQLDateTime(sth_malkbl_sevk_tarihi) & _
                                                           ",sth_cari_srm_merkezi = '" & Replace(Trim(sth_cari_srm_merkezi), "'", " ") & "',sth_stok_srm_merkezi = '" & Replace(Trim(sth_stok_srm_merkezi), "'", " ") & "',sth_fis_tarihi = " & SQLDateTime(sth_fis_tarihi) & ",sth_fis_sirano = " & sth_fis_sirano & ",sth_vergisiz_fl = " & sth_vergisiz_fl & ",sth_maliyet_ana = " & CommaToPoint(sth_maliyet_ana) & _
                                                           ",sth_maliyet_alternatif = " & CommaToPoint(sth_maliyet_alternatif) & ",sth_maliyet_orjinal = " & CommaToPoint(sth_maliyet_orjinal) & ",sth_adres_no = " & sth_adres_no & ",sth_parti_kodu = '" & Replace(Trim(sth_parti_kodu), "'", " ") & "',sth_lot_no = " & sth_lot_no & ",sth_kons_recid_dbcno = " & sth_kons_recid_dbcno & _
                                                           ",sth_kons_recid_recno = " & sth_kons_recid_recno & ",sth_subesip_recid_dbcno = " & sth_subesip_recid_dbcno & ",sth_subesip_recid_recno = " & sth_subesip_recid_recno & ",sth_vardiya_tarihi = " & SQLDateTime(sth_vardiya_tarihi) & ",sth_vardiya_no = " & sth_vardiya_no & ",sth_satistipi = " & sth_satistipi & _
                                                           ",sth_proje_kodu = '" & Replace(Trim(sth_proje_kodu), "'", " ") & "',sth_ihracat_kredi_kodu = '" & Replace(Trim(sth_ihracat_kredi_kodu), "'", " ") & "',sth_exim_kodu = '" & Replace(Trim(sth_exim_kodu), "'", " ") & "',sth_otv_pntr = " & sth_otv_pntr & ",sth_otv_vergi = " & CommaToPoint(sth_otv_vergi) & _
                                                           ",sth_bkm_recid_dbcno = " & sth_bkm_recid_dbcno & ",sth_bkm_recid_recno = " & sth_bkm_recid_recno & ",sth_karsikons_recid_dbcno = " & sth_karsikons_recid_dbcno & ",sth_karsikons_recid_recno = " & sth_karsikons_recid_recno & ",sth_iade_evrak_seri = '" & Replace(Trim(sth_iade_evrak_seri), "'", " ") & "',sth_iade_evrak_sira = " & sth_iade_evrak_sira & _
                                                           ",sth_diib_belge_no = '" & Replace(Trim(sth_diib_belge_no), "'", " ") & "',sth_diib_satir_no = " & sth_diib_satir_no & ",sth_mensey_ulke_tipi = " & sth_mensey_ulke_tipi & ",sth_mensey_ulke_kodu = '" & Replace(Trim(sth_mensey_ulke_kodu), "'", " ") & "',sth_brutagirlik = " & CommaToPoint(sth_brutagirlik) & _
                                                           ",sth_halrehmiktari = " & CommaToPoint(sth_halrehmiktari) & ",sth_halrehfiyati = " & CommaToPoint(sth_halrehfiyati) & ",sth_halsandikmiktari = " & CommaToPoint(sth_halsandikmiktari) & ",sth_halsandikfiyati = " & CommaToPoint(sth_halsandikfiyati) & ",sth_halsandikkdvtutari = " & CommaToPoint(sth_halsandikkdvtutari) & _
                                                           ",sth_disticaret_turu = " & sth_disticaret_turu & ",sth_otvtutari = " & CommaToPoint(sth_otvtutari) & ",sth_otvvergisiz_fl = " & sth_otvvergisiz_fl & ",sth_direkt_iscilik_1 = " & CommaToPoint(sth_direkt_iscilik_1) & ",sth_direkt_iscilik_2 = " & CommaToPoint(sth_direkt_iscilik_2) & _
                                                           ",sth_direkt_iscilik_3 = " & CommaToPoint(sth_direkt_iscilik_3) & ",sth_direkt_iscilik_4 = " & CommaToPoint(sth_direkt_iscilik_4) & ",sth_direkt_iscilik_5 = " & CommaToPoint(sth_direkt_iscilik_5) & ",sth_genel_uretim_1 = " & CommaToPoint(sth_genel_uretim_1) & ",sth_genel_uretim_2 = " & CommaToPoint(sth_genel_uretim_2) & _
                                                           ",sth_genel_uretim_3 = " & CommaToPoint(sth_genel_uretim_3) & ",sth_genel_uretim_4 = " & CommaToPoint(sth_genel_uretim_4) & ",sth_genel_uretim_5 = " & CommaToPoint(sth_genel_uretim_5) & ",sth_yat_tes_kodu = '" & Replace(Trim(sth_yat_tes_kodu), "'", " ") & "',sth_oiv_pntr = " & sth_oiv_pntr & ",sth_oiv_vergi = " & CommaToPoint(sth_oiv_vergi) & _
                                                           ",sth_oivvergisiz_fl = " & sth_oivvergisiz_fl & _
                                                           " WHERE sth_RECno = " & sth_RECno

            ' The affected row count is not checked: if no row has this sth_RECno, nothing changes
            ' and the method still returns True.
            dbCmd.ExecuteNonQuery()

        End If

        ' Closes dbConn only when this call opened it.
        If bTemp = False Then
            StopDBConn()
        End If


        ' Returning here keeps the normal path out of the error block below.
        Return True
' Reached only through On Error, so the result stays False.
cmd_err:
        UploadToServer = False
        ' dr is set only on the insert path and may already be closed if the error came later.
        If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        ' Same ownership rule as the normal exit: a connection that was open on entry stays open
        ' for the caller's transaction.
        If bTemp = False AndAlso dbCmd IsNot Nothing AndAlso dbCmd.Connection IsNot Nothing Then
            StopDBConn()
        End If
        ' The message box is the only report of the failure; trans is neither committed nor rolled
        ' back here.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function


End Class
