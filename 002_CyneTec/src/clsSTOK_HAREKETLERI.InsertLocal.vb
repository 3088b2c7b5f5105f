' Appends one row to a local SQL Server Compact table named by pTABLENAME, built from the sth_
' fields of the current instance and sent over the shared dbConnCE connection. When sth_RECno is
' still zero, Insert_Local first reads the table's largest sth_RECno and takes the next number,
' storing it back on the instance. It then builds one INSERT statement as literal text and runs
' it, with both commands joined to the caller's transaction when one is given. Each command and
' reader is disposed in a Finally block, so any failure is passed on to the caller after cleanup.
Imports System.Data.SqlServerCe
Partial Public Class clsSTOK_HAREKETLERI
    Implements IDisposable

    ''' <summary>
    ''' Passing a transaction lets the key lookup and the insert share it with other work; it must
    ''' belong to dbConnCE, which must already be open. The function has no declared return type, so
    ''' it returns Object, and that is always Nothing; callers read the key back from sth_RECno.
    ''' </summary>
    Public Function Insert_Local(Optional ByVal trans As SqlCeTransaction = Nothing)

        ' The insert command is created up front but only set up after the key is settled, so a
        ' failed key lookup leaves it unused.
        Dim sqlInsert As New SqlCeCommand
        Dim sqlSelect As New SqlCeCommand
        ' Set to Nothing so the Finally block can tell whether ExecuteReader got far enough to
        ' return a reader.
        Dim sqlReader As SqlCeDataReader = Nothing

        ' A nonzero sth_RECno set by the caller is inserted as it is. A value produced by an
        ' earlier call on this instance also counts as nonzero, so a repeat call does not query
        ' again.
        If sth_RECno = 0 Then

            sqlSelect.Connection = dbConnCE
            ' Runs inside the caller's transaction so the MAX read sees rows that transaction has
            ' already inserted but not yet committed.
            sqlSelect.Transaction = trans
            ' MAX over all rows; the WHERE 1=1 filter has no effect on the result.
            sqlSelect.CommandText = "SELECT MAX(sth_RECno) as MAXID FROM " + pTABLENAME + " WHERE 1=1 "
            Try
                sqlReader = sqlSelect.ExecuteReader
                ' An aggregate returns one row even for an empty table, but then MAXID is DBNull,
                ' so sth_RECno stays 0.
                If sqlReader.Read() Then
                    If Not IsDBNull(sqlReader("MAXID")) Then
                        ' Example: if the largest stored key is 41, sth_RECno becomes 41 here and
                        ' 42 after the increment below.
                        sth_RECno = sqlReader("MAXID")
                    End If
                End If
            Finally
                ' The reader is closed before the insert runs on the same connection; if
                ' ExecuteReader threw, sqlReader is still Nothing and only the command is
                ' disposed.
                If sqlReader IsNot Nothing Then
                    sqlReader.Close()
                    sqlReader.Dispose()
                End If
                sqlSelect.Dispose()
            End Try

            ' Runs after the Finally block, so an exception in the lookup skips it and leaves
            ' sth_RECno at 0. An empty table gives 0 + 1 = 1.
            sth_RECno += 1

        End If

        With sqlInsert
            .Connection = dbConnCE
            ' A Nothing trans leaves the command outside any transaction, matching the optional
            ' default.
            .Transaction = trans
            ' The column list and the VALUES list are matched only by position, so a column added,
            ' removed or moved must change both in the same place; bTransfer is last in each. Text
            ' fields are trimmed and have every single quote replaced by a space before being
            ' wrapped in quotes, so the literal stays closed; "O'NEIL " is stored as "O NEIL".
            ' Date fields go through SQLDateTime, and fractional amounts, rates, weights and
            ' quantities go through CommaToPoint. Integer and flag fields are joined with VB's
            ' default string conversion.
            .CommandText = "INSERT INTO " + pTABLENAME + " (sth_RECno, sth_RECid_DBCno,sth_RECid_RECno,sth_SpecRECno,sth_iptal,sth_fileid,sth_hidden,sth_kilitli, sth_degisti,sth_checksum,sth_create_user,sth_create_date,sth_lastup_user,sth_lastup_date,sth_special1, sth_special2,sth_special3,sth_firmano,sth_subeno,sth_tarih,sth_tip,sth_cins, sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_satirno,sth_belge_no,sth_belge_tarih, " +
                            "sth_stok_kod,sth_isk_mas1,sth_isk_mas2,sth_isk_mas3,sth_isk_mas4,sth_isk_mas5,sth_isk_mas6, " +
                            "sth_isk_mas7,sth_isk_mas8,sth_isk_mas9,sth_isk_mas10,sth_sat_iskmas1,sth_sat_iskmas2,sth_sat_iskmas3, " +
                            "sth_sat_iskmas4,sth_sat_iskmas5,sth_sat_iskmas6,sth_sat_iskmas7,sth_sat_iskmas8,sth_sat_iskmas9,sth_sat_iskmas10, " +
                            "sth_pos_satis,sth_cari_cinsi,sth_cari_kodu,sth_cari_grup_no,sth_isemri_gider_kodu,sth_ismerkezi_kodu,sth_plasiyer_kodu, " +
                            "sth_kur_tarihi,sth_har_doviz_cinsi,sth_har_doviz_kuru,sth_alt_doviz_kuru,sth_stok_doviz_cinsi,sth_stok_doviz_kuru,sth_miktar, " +
                            "sth_miktar2,sth_birim_pntr,sth_tutar,sth_iskonto1,sth_iskonto2,sth_iskonto3,sth_iskonto4, " +
                            "sth_iskonto5,sth_iskonto6,sth_masraf1,sth_masraf2,sth_masraf3,sth_masraf4,sth_vergi_pntr, " +
                            "sth_vergi,sth_masraf_vergi_pntr,sth_masraf_vergi,sth_netagirlik,sth_odeme_op,sth_aciklama,sth_sip_recid_dbcno, " +
                            "sth_sip_recid_recno,sth_fat_recid_dbcno,sth_fat_recid_recno,sth_giris_depo_no,sth_cikis_depo_no,sth_malkbl_sevk_tarihi,sth_cari_srm_merkezi, " +
                            "sth_stok_srm_merkezi,sth_fis_tarihi,sth_fis_sirano,sth_vergisiz_fl,sth_maliyet_ana,sth_maliyet_alternatif,sth_maliyet_orjinal, " +
                            "sth_adres_no,sth_parti_kodu,sth_lot_no,sth_kons_recid_dbcno,sth_kons_recid_recno,sth_subesip_recid_dbcno,sth_subesip_recid_recno, " +
                            "sth_vardiya_tarihi,sth_vardiya_no,sth_satistipi,sth_proje_kodu,sth_ihracat_kredi_kodu,sth_exim_kodu,sth_otv_pntr, " +
                            "sth_otv_vergi,sth_bkm_recid_dbcno,sth_bkm_recid_recno,sth_karsikons_recid_dbcno,sth_karsikons_recid_recno,sth_iade_evrak_seri,sth_iade_evrak_sira, " +
                            "sth_diib_belge_no,sth_diib_satir_no,sth_mensey_ulke_tipi,sth_mensey_ulke_kodu,sth_brutagirlik,sth_halrehmiktari,sth_halrehfiyati, " +
                            "sth_halsandikmiktari,sth_halsandikfiyati,sth_halsandikkdvtutari,sth_disticaret_turu,sth_otvtutari,sth_otvvergisiz_fl,sth_direkt_iscilik_1, " +
                            "sth_direkt_iscilik_2,sth_direkt_iscilik_3,sth_direkt_iscilik_4,sth_direkt_iscilik_5,sth_genel_uretim_1,sth_genel_uretim_2,sth_genel_uretim_3, " +
                            "sth_genel_uretim_4,sth_genel_uretim_5,sth_yat_tes_kodu,sth_oiv_pntr,sth_oiv_vergi,sth_oivvergisiz_fl,bTransfer) " +
                            "VALUES (" &
                            sth_RECno & ", " & sth_RECid_DBCno & "," & sth_RECid_RECno & "," & sth_SpecRECno & "," & sth_iptal & "," & sth_fileid & "," & sth_hidden & "," & sth_kilitli & ", " & sth_degisti & "," & sth_checksum & "," & sth_create_user & "," & SQLDateTime(sth_create_date) & "," & sth_lastup_user & "," & SQLDateTime(sth_lastup_date) & ",'" & Replace(Trim(sth_special1), "'", " ") & "', '" & Replace(Trim(sth_special2), "'", " ") & "','" & Replace(Trim(sth_special3), "'", " ") & "'," &
                            sth_firmano & "," & sth_subeno & "," & SQLDateTime(sth_tarih) & "," & sth_tip & "," & sth_cins & ", " & sth_normal_iade & "," & sth_evraktip & ",'" & Replace(Trim(sth_evrakno_seri), "'", " ") & "'," & sth_evrakno_sira & "," & sth_satirno & ",'" & Replace(Trim(sth_belge_no), "'", " ") & "'," & SQLDateTime(sth_belge_tarih) & ", '" & Replace(Trim(sth_stok_kod), "'", " ") & "'," & sth_isk_mas1 & "," & sth_isk_mas2 & "," & sth_isk_mas3 & "," & sth_isk_mas4 & "," & sth_isk_mas5 & "," & sth_isk_mas6 & ", " &
                            sth_isk_mas7 & "," & sth_isk_mas8 & "," & sth_isk_mas9 & "," & sth_isk_mas10 & "," & sth_sat_iskmas1 & "," & sth_sat_iskmas2 & "," & sth_sat_iskmas3 & ", " &
                            sth_sat_iskmas4 & "," & sth_sat_iskmas5 & "," & sth_sat_iskmas6 & "," & sth_sat_iskmas7 & "," & sth_sat_iskmas8 & "," & sth_sat_iskmas9 & "," & sth_sat_iskmas10 & ", " &
                            sth_pos_satis & "," & sth_cari_cinsi & ",'" & Replace(Trim(sth_cari_kodu), "'", " ") & "'," & sth_cari_grup_no & ",'" & Replace(Trim(sth_isemri_gider_kodu), "'", " ") & "','" & Replace(Trim(sth_ismerkezi_kodu), "'", " ") & "','" & Replace(Trim(sth_plasiyer_kodu), "'", " ") & "', " &
                            SQLDateTime(sth_kur_tarihi) & "," & sth_har_doviz_cinsi & "," & CommaToPoint(sth_har_doviz_kuru) & "," & CommaToPoint(sth_alt_doviz_kuru) & "," & sth_stok_doviz_cinsi & "," & CommaToPoint(sth_stok_doviz_kuru) & "," & CommaToPoint(sth_miktar) & ", " &
                            CommaToPoint(sth_miktar2) & "," & sth_birim_pntr & "," & CommaToPoint(sth_tutar) & "," & CommaToPoint(sth_iskonto1) & "," & CommaToPoint(sth_iskonto2) & "," & CommaToPoint(sth_iskonto3) & "," & CommaToPoint(sth_iskonto4) & ", " &
                            CommaToPoint(sth_iskonto5) & "," & CommaToPoint(sth_iskonto6) & "," & CommaToPoint(sth_masraf1) & "," & CommaToPoint(sth_masraf2) & "," & CommaToPoint(sth_masraf3) & "," & CommaToPoint(sth_masraf4) & "," & sth_vergi_pntr & ", " &
                            CommaToPoint(sth_vergi) & "," & sth_masraf_vergi_pntr & "," & CommaToPoint(sth_masraf_vergi) & "," & CommaToPoint(sth_netagirlik) & "," & sth_odeme_op & ",'" & Replace(Trim(sth_aciklama), "'", " ") & "'," & sth_sip_recid_dbcno & ", " &
                            sth_sip_recid_recno & "," & sth_fat_recid_dbcno & "," & sth_fat_recid_recno & "," & sth_giris_depo_no & "," & sth_cikis_depo_no & "," & SQLDateTime(sth_malkbl_sevk_tarihi) & ",'" & Replace(Trim(sth_cari_srm_merkezi), "'", " ") & "', '" & Replace(Trim(sth_stok_srm_merkezi), "'", " ") & "'," &
                            SQLDateTime(sth_fis_tarihi) & "," & sth_fis_sirano & "," & sth_vergisiz_fl & "," & CommaToPoint(sth_maliyet_ana) & "," & CommaToPoint(sth_maliyet_alternatif) & "," & CommaToPoint(sth_maliyet_orjinal) & ", " &
                            sth_adres_no & ",'" & Replace(Trim(sth_parti_kodu), "'", " ") & "'," & sth_lot_no & "," & sth_kons_recid_dbcno & "," & sth_kons_recid_recno & "," & sth_subesip_recid_dbcno & "," & sth_subesip_recid_recno & ", " &
                            SQLDateTime(sth_vardiya_tarihi) & "," & sth_vardiya_no & "," & sth_satistipi & ",'" & Replace(Trim(sth_proje_kodu), "'", " ") & "','" & Replace(Trim(sth_ihracat_kredi_kodu), "'", " ") & "','" & Replace(Trim(sth_exim_kodu), "'", " ") & "'," & sth_otv_pntr & ", " &
                            CommaToPoint(sth_otv_vergi) & "," & sth_bkm_recid_dbcno & "," & sth_bkm_recid_recno & "," & sth_karsikons_recid_dbcno & "," & sth_karsikons_recid_recno & ",'" & Replace(Trim(sth_iade_evrak_seri), "'", " ") & "'," & sth_iade_evrak_sira & ", '" & Replace(Trim(sth_diib_belge_no), "'", " ") & "'," & sth_diib_satir_no & "," & sth_mensey_ulke_tipi & ",'" & Replace(Trim(sth_mensey_ulke_kodu), "'", " ") & "'," &
                            CommaToPoint(sth_brutagirlik) & "," & CommaToPoint(sth_halrehmiktari) & "," & CommaToPoint(sth_halrehfiyati) & ", " & CommaToPoint(sth_halsandikmiktari) & "," & CommaToPoint(sth_halsandikfiyati) & "," & CommaToPoint(sth_halsandikkdvtutari) & "," & sth_disticaret_turu & "," & CommaToPoint(sth_otvtutari) & "," & sth_otvvergisiz_fl & "," & CommaToPoint(sth_direkt_iscilik_1) & ", " &
                            CommaToPoint(sth_direkt_iscilik_2) & "," & CommaToPoint(sth_direkt_iscilik_3) & "," & CommaToPoint(sth_direkt_iscilik_4) & "," & CommaToPoint(sth_direkt_iscilik_5) & "," & CommaToPoint(sth_genel_uretim_1) & "," & CommaToPoint(sth_genel_uretim_2) & "," & CommaToPoint(sth_genel_uretim_3) & ", " &
                            CommaToPoint(sth_genel_uretim_4) & "," & CommaToPoint(sth_genel_uretim_5) & ",'" & Replace(Trim(sth_yat_tes_kodu), "'", " ") & "'," & sth_oiv_pntr & "," & CommaToPoint(sth_oiv_vergi) & "," & sth_oivvergisiz_fl & "," & bTransfer & ")"
            Try
                ' The insert is not checked for affected rows; a key clash or a type error
                ' surfaces only as an exception.
                .ExecuteNonQuery()
            Finally
                ' The command is disposed whether or not the insert succeeded. An exception still
                ' propagates, and sth_RECno keeps the number given to it above.
                .Dispose()
            End Try
        End With

        ' Always Nothing; success is signalled only by the absence of an exception.
        Return Nothing
    End Function

End Class
