Partial Public Class clsSTOK_HAREKETLERI
	Implements IDisposable

    '#COLIMIT 0

    '#FIELDLIST sth_RECno,sth_RECid_DBCno,sth_RECid_RECno,sth_SpecRECno,sth_iptal,sth_fileid,sth_hidden,sth_kilitli,sth_degisti,sth_checksum,sth_create_user,sth_create_date,sth_lastup_user,sth_lastup_date,sth_special1,sth_special2,sth_special3,sth_firmano,sth_subeno,sth_tarih,sth_tip,sth_cins,sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_satirno,sth_belge_no,sth_belge_tarih,sth_stok_kod,sth_isk_mas1,sth_isk_mas2,sth_isk_mas3,sth_isk_mas4,sth_isk_mas5,sth_isk_mas6,sth_isk_mas7,sth_isk_mas8,sth_isk_mas9,sth_isk_mas10,sth_sat_iskmas1,sth_sat_iskmas2,sth_sat_iskmas3,sth_sat_iskmas4,sth_sat_iskmas5,sth_sat_iskmas6,sth_sat_iskmas7,sth_sat_iskmas8,sth_sat_iskmas9,sth_sat_iskmas10,sth_pos_satis,sth_cari_cinsi,sth_cari_kodu,sth_cari_grup_no,sth_isemri_gider_kodu,sth_ismerkezi_kodu,sth_plasiyer_kodu,sth_kur_tarihi,sth_har_doviz_cinsi,sth_har_doviz_kuru,sth_alt_doviz_kuru,sth_stok_doviz_cinsi,sth_stok_doviz_kuru,sth_miktar,sth_miktar2,sth_birim_pntr,sth_tutar,sth_iskonto1,sth_iskonto2,sth_iskonto3,sth_iskonto4,sth_iskonto5,sth_iskonto6,sth_masraf1,sth_masraf2,sth_masraf3,sth_masraf4,sth_vergi_pntr,sth_vergi,sth_masraf_vergi_pntr,sth_masraf_vergi,sth_netagirlik,sth_odeme_op,sth_aciklama,sth_sip_recid_dbcno,sth_sip_recid_recno,sth_fat_recid_dbcno,sth_fat_recid_recno,sth_giris_depo_no,sth_cikis_depo_no,sth_malkbl_sevk_tarihi,sth_cari_srm_merkezi,sth_stok_srm_merkezi,sth_fis_tarihi,sth_fis_sirano,sth_vergisiz_fl,sth_maliyet_ana,sth_maliyet_alternatif,sth_maliyet_orjinal,sth_adres_no,sth_parti_kodu,sth_lot_no,sth_kons_recid_dbcno,sth_kons_recid_recno,sth_subesip_recid_dbcno,sth_subesip_recid_recno,sth_vardiya_tarihi,sth_vardiya_no,sth_satistipi,sth_proje_kodu,sth_ihracat_kredi_kodu,sth_exim_kodu,sth_otv_pntr,sth_otv_vergi,sth_bkm_recid_dbcno,sth_bkm_recid_recno,sth_karsikons_recid_dbcno,sth_karsikons_recid_recno,sth_iade_evrak_seri,sth_iade_evrak_sira,sth_diib_belge_no,sth_diib_satir_no,sth_mensey_ulke_tipi,sth_mensey_ulke_kodu,sth_brutagirlik,sth_halrehmiktari,sth_halrehfiyati,sth_halsandikmiktari,sth_halsandikfiyati,sth_halsandikkdvtutari,sth_disticaret_turu,sth_otvtutari,sth_otvvergisiz_fl,sth_direkt_iscilik_1,sth_direkt_iscilik_2,sth_direkt_iscilik_3,sth_direkt_iscilik_4,sth_direkt_iscilik_5,sth_genel_uretim_1,sth_genel_uretim_2,sth_genel_uretim_3,sth_genel_uretim_4,sth_genel_uretim_5,sth_yat_tes_kodu,sth_oiv_pntr,sth_oiv_vergi,sth_oivvergisiz_fl

    Public Function Update_Local(Optional ByVal trans As SqlServerCe.SqlCeTransaction = Nothing)
        ' Overwrites every column of the row whose sth_RECno matches, using the current field
        ' values and bTransfer. Fields the caller never set are written as their defaults, not
        ' skipped. sth_RECno is set to the same value it is matched on, so the record number
        ' itself never changes.
        Dim comm As New SqlServerCe.SqlCeCommand
        ' The SQL is built by plain concatenation, so each value appears literally in the
        ' statement. For a string field, Trim runs before Replace: an sth_aciklama of " it's ok "
        ' becomes "it's ok", then "it s ok", and is written as 'it s ok'. The stored text
        ' therefore loses its leading and trailing spaces and any apostrophes, and the row
        ' afterwards holds the changed text rather than the original.
        With comm
            ' The command never opens dbConnCE, so the connection must already be open or
            ' ExecuteNonQuery throws. Disposing the command later leaves the connection open.
            .Connection = dbConnCE
            ' trans defaults to Nothing, and then the update runs on its own and takes effect at
            ' once. When the caller passes a transaction, the change becomes permanent only when
            ' the caller commits it, and it is undone on rollback. This method never commits or
            ' rolls back itself.
            .Transaction = trans
            ' Integer and Byte fields are concatenated without quotes, since they carry no decimal
            ' separator. Strings are wrapped in single quotes, which is why any quote inside a
            ' value is replaced first.
            .CommandText = "UPDATE " & pTABLENAME & " SET " & _
            "sth_RECno = " & Me.sth_RECno & "," & _
            "sth_RECid_DBCno = " & Me.sth_RECid_DBCno & "," & _
            "sth_RECid_RECno = " & Me.sth_RECid_RECno & "," & _
            "sth_SpecRECno = " & Me.sth_SpecRECno & "," & _
            "sth_iptal = " & Me.sth_iptal & "," & _
            "sth_fileid = " & Me.sth_fileid & "," & _
            "sth_hidden = " & Me.sth_hidden & "," & _
            "sth_kilitli = " & Me.sth_kilitli & "," & _
            "sth_degisti = " & Me.sth_degisti & "," & _
            "sth_checksum = " & Me.sth_checksum & "," & _
            "sth_create_user = " & Me.sth_create_user & "," & _
            "sth_create_date = " & SQLDateTime(Me.sth_create_date) & "," & _
            "sth_lastup_user = " & Me.sth_lastup_user & "," & _
            "sth_lastup_date = " & SQLDateTime(Me.sth_lastup_date) & "," & _
            "sth_special1 = '" & Replace(Trim(Me.sth_special1), "'", " ") & "'," & _
            "sth_special2 = '" & Replace(Trim(Me.sth_special2), "'", " ") & "'," & _
            "sth_special3 = '" & Replace(Trim(Me.sth_special3), "'", " ") & "'," & _
            "sth_firmano = " & Me.sth_firmano & "," & _
            "sth_subeno = " & Me.sth_subeno & "," & _
            "sth_tarih = " & SQLDateTime(Me.sth_tarih) & "," & _
            "sth_tip = " & Me.sth_tip & "," & _
            "sth_cins = " & Me.sth_cins & "," & _
            "sth_normal_iade = " & Me.sth_normal_iade & "," & _
            "sth_evraktip = " & Me.sth_evraktip & "," & _
            "sth_evrakno_seri = '" & Replace(Trim(Me.sth_evrakno_seri), "'", " ") & "'," & _
            "sth_evrakno_sira = " & Me.sth_evrakno_sira & "," & _
            "sth_satirno = " & Me.sth_satirno & "," & _
            "sth_belge_no = '" & Replace(Trim(Me.sth_belge_no), "'", " ") & "'," & _
            "sth_belge_tarih = " & SQLDateTime(Me.sth_belge_tarih) & "," & _
            "sth_stok_kod = '" & Replace(Trim(Me.sth_stok_kod), "'", " ") & "'," & _
            "sth_isk_mas1 = " & Me.sth_isk_mas1 & "," & _
            "sth_isk_mas2 = " & Me.sth_isk_mas2 & "," & _
            "sth_isk_mas3 = " & Me.sth_isk_mas3 & "," & _
            "sth_isk_mas4 = " & Me.sth_isk_mas4 & "," & _
            "sth_isk_mas5 = " & Me.sth_isk_mas5 & "," & _
            "sth_isk_mas6 = " & Me.sth_isk_mas6 & "," & _
            "sth_isk_mas7 = " & Me.sth_isk_mas7 & "," & _
            "sth_isk_mas8 = " & Me.sth_isk_mas8 & "," & _
            "sth_isk_mas9 = " & Me.sth_isk_mas9 & "," & _
            "sth_isk_mas10 = " & Me.sth_isk_mas10 & "," & _
            "sth_sat_iskmas1 = " & Me.sth_sat_iskmas1 & "," & _
            "sth_sat_iskmas2 = " & Me.sth_sat_iskmas2 & "," & _
            "sth_sat_iskmas3 = " & Me.sth_sat_iskmas3 & "," & _
            "sth_sat_iskmas4 = " & Me.sth_sat_iskmas4 & "," & _
            "sth_sat_iskmas5 = " & Me.sth_sat_iskmas5 & "," & _
            "sth_sat_iskmas6 = " & Me.sth_sat_iskmas6 & "," & _
            "sth_sat_iskmas7 = " & Me.sth_sat_iskmas7 & "," & _
            "sth_sat_iskmas8 = " & Me.sth_sat_iskmas8 & "," & _
            "sth_sat_iskmas9 = " & Me.sth_sat_iskmas9 & "," & _
            "sth_sat_iskmas10 = " & Me.sth_sat_iskmas10 & "," & _
            "sth_pos_satis = " & Me.sth_pos_satis & "," & _
            "sth_cari_cinsi = " & Me.sth_cari_cinsi & "," & _
            "sth_cari_kodu = '" & Replace(Trim(Me.sth_cari_kodu), "'", " ") & "'," & _
            "sth_cari_grup_no = " & Me.sth_cari_grup_no & "," & _
            "sth_isemri_gider_kodu = '" & Replace(Trim(Me.sth_isemri_gider_kodu), "'", " ") & "'," & _
            "sth_ismerkezi_kodu = '" & Replace(Trim(Me.sth_ismerkezi_kodu), "'", " ") & "'," & _
            "sth_plasiyer_kodu = '" & Replace(Trim(Me.sth_plasiyer_kodu), "'", " ") & "'," & _
            "sth_kur_tarihi = " & SQLDateTime(Me.sth_kur_tarihi) & "," & _
            "sth_har_doviz_cinsi = " & Me.sth_har_doviz_cinsi & "," & _
            "sth_har_doviz_kuru = " & CommaToPoint(Me.sth_har_doviz_kuru) & "," & _
            "sth_alt_doviz_kuru = " & CommaToPoint(Me.sth_alt_doviz_kuru) & "," & _
            "sth_stok_doviz_cinsi = " & Me.sth_stok_doviz_cinsi & "," & _
            "sth_stok_doviz_kuru = " & CommaToPoint(Me.sth_stok_doviz_kuru) & "," & _
            "sth_miktar = " & CommaToPoint(Me.sth_miktar) & "," & _
            "sth_miktar2 = " & CommaToPoint(Me.sth_miktar2) & "," & _
            "sth_birim_pntr = " & Me.sth_birim_pntr & "," & _
            "sth_tutar = " & CommaToPoint(Me.sth_tutar) & "," & _
            "sth_iskonto1 = " & CommaToPoint(Me.sth_iskonto1) & "," & _
            "sth_iskonto2 = " & CommaToPoint(Me.sth_iskonto2) & "," & _
            "sth_iskonto3 = " & CommaToPoint(Me.sth_iskonto3) & "," & _
            "sth_iskonto4 = " & CommaToPoint(Me.sth_iskonto4) & "," & _
            "sth_iskonto5 = " & CommaToPoint(Me.sth_iskonto5) & "," & _
            "sth_iskonto6 = " & CommaToPoint(Me.sth_iskonto6) & "," & _
            "sth_masraf1 = " & CommaToPoint(Me.sth_masraf1) & "," & _
            "sth_masraf2 = " & CommaToPoint(Me.sth_masraf2) & "," & _
            "sth_masraf3 = " & CommaToPoint(Me.sth_masraf3) & "," & _
            "sth_masraf4 = " & CommaToPoint(Me.sth_masraf4) & "," & _
            "sth_vergi_pntr = " & Me.sth_vergi_pntr & "," & _
            "sth_vergi = " & CommaToPoint(Me.sth_vergi) & "," & _
            "sth_masraf_vergi_pntr = " & Me.sth_masraf_vergi_pntr & "," & _
            "sth_masraf_vergi = " & CommaToPoint(Me.sth_masraf_vergi) & "," & _
            "sth_netagirlik = " & CommaToPoint(Me.sth_netagirlik) & "," & _
            "sth_odeme_op = " & Me.sth_odeme_op & "," & _
            "sth_aciklama = '" & Replace(Trim(Me.sth_aciklama), "'", " ") & "'," & _
            "sth_sip_recid_dbcno = " & Me.sth_sip_recid_dbcno & "," & _
            "sth_sip_recid_recno = " & Me.sth_sip_recid_recno & "," & _
            "sth_fat_recid_dbcno = " & Me.sth_fat_recid_dbcno & "," & _
            "sth_fat_recid_recno = " & Me.sth_fat_recid_recno & "," & _
            "sth_giris_depo_no = " & Me.sth_giris_depo_no & "," & _
            "sth_cikis_depo_no = " & Me.sth_cikis_depo_no & "," & _
            "sth_malkbl_sevk_tarihi = " & SQLDateTime(Me.sth_malkbl_sevk_tarihi) & "," & _
            "sth_cari_srm_merkezi = '" & Replace(Trim(Me.sth_cari_srm_merkezi), "'", " ") & "'," & _
            "sth_stok_srm_merkezi = '" & Replace(Trim(Me.sth_stok_srm_merkezi), "'", " ") & "'," & _
            "sth_fis_tarihi = " & SQLDateTime(Me.sth_fis_tarihi) & "," & _
            "sth_fis_sirano = " & Me.sth_fis_sirano & "," & _
            "sth_vergisiz_fl = " & Me.sth_vergisiz_fl & "," & _
            "sth_maliyet_ana = " & CommaToPoint(Me.sth_maliyet_ana) & "," & _
            "sth_maliyet_alternatif = " & CommaToPoint(Me.sth_maliyet_alternatif) & "," & _
            "sth_maliyet_orjinal = " & CommaToPoint(Me.sth_maliyet_orjinal) & "," & _
            "sth_adres_no = " & Me.sth_adres_no & "," & _
            "sth_parti_kodu = '" & Replace(Trim(Me.sth_parti_kodu), "'", " ") & "'," & _
            "sth_lot_no = " & Me.sth_lot_no & "," & _
            "sth_kons_recid_dbcno = " & Me.sth_kons_recid_dbcno & "," & _
            "sth_kons_recid_recno = " & Me.sth_kons_recid_recno & "," & _
            "sth_subesip_recid_dbcno = " & Me.sth_subesip_recid_dbcno & "," & _
            "sth_subesip_recid_recno = " & Me.sth_subesip_recid_recno & "," & _
            "sth_vardiya_tarihi = " & SQLDateTime(Me.sth_vardiya_tarihi) & "," & _
            "sth_vardiya_no = " & Me.sth_vardiya_no & "," & _
            "sth_satistipi = " & Me.sth_satistipi & "," & _
            "sth_proje_kodu = '" & Replace(Trim(Me.sth_proje_kodu), "'", " ") & "'," & _
            "sth_ihracat_kredi_kodu = '" & Replace(Trim(Me.sth_ihracat_kredi_kodu), "'", " ") & "'," & _
            "sth_exim_kodu = '" & Replace(Trim(Me.sth_exim_kodu), "'", " ") & "'," & _
            "sth_otv_pntr = " & Me.sth_otv_pntr & "," & _
            "sth_otv_vergi = " & CommaToPoint(Me.sth_otv_vergi) & "," & _
            "sth_bkm_recid_dbcno = " & Me.sth_bkm_recid_dbcno & "," & _
            "sth_bkm_recid_recno = " & Me.sth_bkm_recid_recno & "," & _
            "sth_karsikons_recid_dbcno = " & Me.sth_karsikons_recid_dbcno & "," & _
            "sth_karsikons_recid_recno = " & Me.sth_karsikons_recid_recno & "," & _
            "sth_iade_evrak_seri = '" & Replace(Trim(Me.sth_iade_evrak_seri), "'", " ") & "'," & _
            "sth_iade_evrak_sira = " & Me.sth_iade_evrak_sira & "," & _
            "sth_diib_belge_no = '" & Replace(Trim(Me.sth_diib_belge_no), "'", " ") & "'," & _
            "sth_diib_satir_no = " & Me.sth_diib_satir_no & "," & _
            "sth_mensey_ulke_tipi = " & Me.sth_mensey_ulke_tipi & "," & _
            "sth_mensey_ulke_kodu = '" & Replace(Trim(Me.sth_mensey_ulke_kodu), "'", " ") & "'," & _
            "sth_brutagirlik = " & CommaToPoint(Me.sth_brutagirlik) & "," & _
            "sth_halrehmiktari = " & CommaToPoint(Me.sth_halrehmiktari) & "," & _
            "sth_halrehfiyati = " & CommaToPoint(Me.sth_halrehfiyati) & "," & _
            "sth_halsandikmiktari = " & CommaToPoint(Me.sth_halsandikmiktari) & "," & _
            "sth_halsandikfiyati = " & CommaToPoint(Me.sth_halsandikfiyati) & "," & _
            "sth_halsandikkdvtutari = " & CommaToPoint(Me.sth_halsandikkdvtutari) & "," & _
            "sth_disticaret_turu = " & Me.sth_disticaret_turu & "," & _
            "sth_otvtutari = " & CommaToPoint(Me.sth_otvtutari) & "," & _
            "sth_otvvergisiz_fl = " & Me.sth_otvvergisiz_fl & "," & _
            "sth_direkt_iscilik_1 = " & CommaToPoint(Me.sth_direkt_iscilik_1) & "," & _
            "sth_direkt_iscilik_2 = " & CommaToPoint(Me.sth_direkt_iscilik_2) & "," & _
            "sth_direkt_iscilik_3 = " & CommaToPoint(Me.sth_direkt_iscilik_3) & "," & _
            "sth_direkt_iscilik_4 = " & CommaToPoint(Me.sth_direkt_iscilik_4) & "," & _
            "sth_direkt_iscilik_5 = " & CommaToPoint(Me.sth_direkt_iscilik_5) & "," & _
            "sth_genel_uretim_1 = " & CommaToPoint(Me.sth_genel_uretim_1) & "," & _
            "sth_genel_uretim_2 = " & CommaToPoint(Me.sth_genel_uretim_2) & "," & _
            "sth_genel_uretim_3 = " & CommaToPoint(Me.sth_genel_uretim_3) & "," & _
            "sth_genel_uretim_4 = " & CommaToPoint(Me.sth_genel_uretim_4) & "," & _
            "sth_genel_uretim_5 = " & CommaToPoint(Me.sth_genel_uretim_5) & "," & _
            "sth_yat_tes_kodu = '" & Replace(Trim(Me.sth_yat_tes_kodu), "'", " ") & "'," & _
            "sth_oiv_pntr = " & Me.sth_oiv_pntr & "," & _
            "sth_oiv_vergi = " & CommaToPoint(Me.sth_oiv_vergi) & "," & _
            "sth_oivvergisiz_fl = " & Me.sth_oivvergisiz_fl & _
             " ,bTransfer = " & Me.bTransfer & " " & _
            "WHERE sth_RECno = " & Me.sth_RECno
            ' The affected-row count is discarded. If no row has this sth_RECno, nothing changes
            ' and no error is raised. If execution throws, the exception reaches the caller after
            ' the Dispose below runs.
            Try
                ' All columns of the row change in this one statement, so a failure cannot leave
                ' some columns updated and others not. Conversion or constraint errors show up
                ' here as exceptions, not as a result value.
                .ExecuteNonQuery()
            Finally
                ' Only the command is released. The shared connection stays open for the next call.
                .Dispose()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Removes the row with this sth_RECno from the local table. The in-memory field values stay as
    ''' they were, so calling Update_Local afterwards matches no row.
    ''' </summary>
    Public Sub Delete_Local()
        ' Unlike Update_Local, this method takes no transaction and never sets the command's
        ' Transaction. A caller therefore cannot place this delete inside its own transaction
        ' through this method.
        Dim comm As New SqlServerCe.SqlCeCommand
        ' As in Update_Local, dbConnCE must already be open when this runs.
        comm.Connection = dbConnCE
        ' Every row carrying this sth_RECno is deleted. If none exists, the statement succeeds and
        ' nothing is removed.
        comm.CommandText = "DELETE FROM " & pTABLENAME & " WHERE sth_RECno = " & Me.sth_RECno
        ' The row count from ExecuteNonQuery is not kept, so this method does not tell the caller
        ' whether a row was actually removed.
        Try
            ' With sth_RECno = 42, the statement is DELETE FROM, then the table name in
            ' pTABLENAME, then WHERE sth_RECno = 42. The number is inserted as unquoted text, the
            ' same way Update_Local writes it.
            comm.ExecuteNonQuery()
        Finally
            ' Runs even if ExecuteNonQuery throws. The exception then goes on to the caller.
            comm.Dispose()
        End Try
    End Sub

End Class
