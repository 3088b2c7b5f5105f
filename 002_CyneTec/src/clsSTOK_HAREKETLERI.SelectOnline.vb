' Loads one record from the table named by pTABLENAME into this object's sth_ fields, keyed by the
' current value of sth_RECno. Select_Online reuses dbConn when it is already open and otherwise
' opens it through StartDBConn. It then runs a single SELECT through a SqlDataReader and copies
' the first row's columns into the matching fields, each passed through IfDBNull with a fallback.
' It closes the connection again only if this call opened it. Callers must set sth_RECno before
' the call, and exceptions from the query or the field assignments are not caught here but reach
' the caller after cleanup.
Imports System.Data.SqlClient

Partial Public Class clsSTOK_HAREKETLERI
    Implements IDisposable


#Region "Methods"

    ''' <summary>
    ''' Returns True once the query has run and the reader has been processed, whether or not a row
    ''' matched. When no row has the requested sth_RECno, every field keeps the value it held before
    ''' the call. It returns False only when the connection had to be opened and StartDBConn
    ''' reported failure.
    ''' </summary>
    Public Function Select_Online() As Boolean
        ' No parameters are ever added to this command; the key value is written straight into the
        ' command text built below.
        Dim dbCmd As New SqlCommand

        ' Starts as Nothing so the Finally block can tell whether ExecuteReader ever produced a
        ' reader; if ExecuteReader throws, it stays Nothing and no Close is attempted.
        Dim dbReader As SqlDataReader = Nothing
        ' Stays False on every path that leaves before the end of the Try block, including the
        ' early jump taken when the connection cannot be opened.
        Dim bRes As Boolean = False
        ' Records whether dbConn was already open on entry, not whether a database transaction is
        ' active. True tells the Finally block to leave the connection open for whoever opened it.
        Dim bWasInTransaction As Boolean

        ' If connection is closed, open it.
        If dbConn.State = ConnectionState.Open Then
            ' The caller's open connection is reused as it is, so this method must not close it
            ' afterwards.
            bWasInTransaction = True
        Else
            ' Any state other than Open, for example Closed or Broken, takes this branch. The
            ' connection opened here belongs to this call and is closed in Finally.
            bWasInTransaction = False
            If Not StartDBConn() Then
                ' Shows a modal message box, which blocks the calling thread until the user
                ' dismisses it.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' Jumps past the whole Try block, so neither the reader cleanup nor StopDBConn
                ' runs and no sth_ field is touched; the method returns False.
                GoTo Method_Return
            End If
        End If

        ' Create a command.
        dbCmd.Connection = dbConn

        ' build SQL statement
        dbCmd.CommandText = "SELECT " _
        & "sth_RECno, sth_RECid_DBCno,sth_RECid_RECno,sth_SpecRECno,sth_iptal,sth_fileid,sth_hidden,sth_kilitli, " _
        & "sth_degisti,sth_checksum,sth_create_user,sth_create_date,sth_lastup_user,sth_lastup_date,sth_special1, " _
        & "sth_special2,sth_special3,sth_firmano,sth_subeno,sth_tarih,sth_tip,sth_cins, " _
        & "sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_satirno,sth_belge_no,sth_belge_tarih, " _
        & "sth_stok_kod,sth_isk_mas1,sth_isk_mas2,sth_isk_mas3,sth_isk_mas4,sth_isk_mas5,sth_isk_mas6, " _
        & "sth_isk_mas7,sth_isk_mas8,sth_isk_mas9,sth_isk_mas10,sth_sat_iskmas1,sth_sat_iskmas2,sth_sat_iskmas3, " _
        & "sth_sat_iskmas4,sth_sat_iskmas5,sth_sat_iskmas6,sth_sat_iskmas7,sth_sat_iskmas8,sth_sat_iskmas9,sth_sat_iskmas10, " _
        & "sth_pos_satis,sth_cari_cinsi,sth_cari_kodu,sth_cari_grup_no,sth_isemri_gider_kodu,sth_ismerkezi_kodu,sth_plasiyer_kodu, " _
        & "sth_kur_tarihi,sth_har_doviz_cinsi,sth_har_doviz_kuru,sth_alt_doviz_kuru,sth_stok_doviz_cinsi,sth_stok_doviz_kuru,sth_miktar, " _
        & "sth_miktar2,sth_birim_pntr,sth_tutar,sth_iskonto1,sth_iskonto2,sth_iskonto3,sth_iskonto4, " _
        & "sth_iskonto5,sth_iskonto6,sth_masraf1,sth_masraf2,sth_masraf3,sth_masraf4,sth_vergi_pntr, " _
        & "sth_vergi,sth_masraf_vergi_pntr,sth_masraf_vergi,sth_netagirlik,sth_odeme_op,sth_aciklama,sth_sip_recid_dbcno, " _
        & "sth_sip_recid_recno,sth_fat_recid_dbcno,sth_fat_recid_recno,sth_giris_depo_no,sth_cikis_depo_no,sth_malkbl_sevk_tarihi,sth_cari_srm_merkezi, " _
        & "sth_stok_srm_merkezi,sth_fis_tarihi,sth_fis_sirano,sth_vergisiz_fl,sth_maliyet_ana,sth_maliyet_alternatif,sth_maliyet_orjinal, " _
        & "sth_adres_no,sth_parti_kodu,sth_lot_no,sth_kons_recid_dbcno,sth_kons_recid_recno,sth_subesip_recid_dbcno,sth_subesip_recid_recno, " _
        & "sth_vardiya_tarihi,sth_vardiya_no,sth_satistipi,sth_proje_kodu,sth_ihracat_kredi_kodu,sth_exim_kodu,sth_otv_pntr, " _
        & "sth_otv_vergi,sth_bkm_recid_dbcno,sth_bkm_recid_recno,sth_karsikons_recid_dbcno,sth_karsikons_recid_recno,sth_iade_evrak_seri,sth_iade_evrak_sira, " _
        & "sth_diib_belge_no,sth_diib_satir_no,sth_mensey_ulke_tipi,sth_mensey_ulke_kodu,sth_brutagirlik,sth_halrehmiktari,sth_halrehfiyati, " _
        & "sth_halsandikmiktari,sth_halsandikfiyati,sth_halsandikkdvtutari,sth_disticaret_turu,sth_otvtutari,sth_otvvergisiz_fl,sth_direkt_iscilik_1, " _
        & "sth_direkt_iscilik_2,sth_direkt_iscilik_3,sth_direkt_iscilik_4,sth_direkt_iscilik_5,sth_genel_uretim_1,sth_genel_uretim_2,sth_genel_uretim_3, " _
        & "sth_genel_uretim_4,sth_genel_uretim_5,sth_yat_tes_kodu,sth_oiv_pntr,sth_oiv_vergi,sth_oivvergisiz_fl " _
        & "FROM " & pTABLENAME & " " _
        & "WHERE sth_RECno = " & sth_RECno

        ' Execute the statement.
        Try
        ' With sth_RECno = 42 and pTABLENAME holding a table name T, the text sent ends in FROM T
        ' WHERE sth_RECno = 42. Any SqlException raised here passes through the Finally block to
        ' the caller, because there is no Catch.
        dbReader = dbCmd.ExecuteReader

        ' Take the first row.
        If dbReader.Read = True Then
            ' Only the first row is consumed; if several rows share the key, the rest are ignored.
            ' sth_RECno is reassigned from the row, so it ends equal to the key it was queried
            ' with unless IfDBNull substitutes its fallback.
            sth_RECno = IfDBNull(dbReader("sth_RECno"), 0)
            ' Every column goes through IfDBNull with a fallback of 0, an empty string or
            ' DateSerial(1900, 1, 1), depending on the column. The names used with the reader
            ' indexer must match the SELECT list exactly, otherwise SqlDataReader throws
            ' IndexOutOfRangeException.
            sth_RECid_DBCno = IfDBNull(dbReader("sth_RECid_DBCno"), 0)
            sth_RECid_RECno = IfDBNull(dbReader("sth_RECid_RECno"), 0)
            sth_SpecRECno = IfDBNull(dbReader("sth_SpecRECno"), 0)
            sth_iptal = IfDBNull(dbReader("sth_iptal"), 0)
            sth_fileid = IfDBNull(dbReader("sth_fileid"), 0)
            sth_hidden = IfDBNull(dbReader("sth_hidden"), 0)
            sth_kilitli = IfDBNull(dbReader("sth_kilitli"), 0)
            sth_degisti = IfDBNull(dbReader("sth_degisti"), 0)
            sth_checksum = IfDBNull(dbReader("sth_checksum"), 0)
            sth_create_user = IfDBNull(dbReader("sth_create_user"), 0)
            ' Date columns share the DateSerial(1900, 1, 1) fallback. Code that tests these fields
            ' for an unset date has to compare against that value, not against Nothing or
            ' Date.MinValue.
            sth_create_date = IfDBNull(dbReader("sth_create_date"), DateSerial(1900, 1, 1))
            sth_lastup_user = IfDBNull(dbReader("sth_lastup_user"), 0)
            sth_lastup_date = IfDBNull(dbReader("sth_lastup_date"), DateSerial(1900, 1, 1))
            ' Text columns fall back to an empty string, so a NULL and a stored empty string look
            ' the same once loaded.
            sth_special1 = IfDBNull(dbReader("sth_special1"), "")
            sth_special2 = IfDBNull(dbReader("sth_special2"), "")
            sth_special3 = IfDBNull(dbReader("sth_special3"), "")
            sth_firmano = IfDBNull(dbReader("sth_firmano"), 0)
            sth_subeno = IfDBNull(dbReader("sth_subeno"), 0)
            sth_tarih = IfDBNull(dbReader("sth_tarih"), DateSerial(1900, 1, 1))
            sth_tip = IfDBNull(dbReader("sth_tip"), 0)
            sth_cins = IfDBNull(dbReader("sth_cins"), 0)
            sth_normal_iade = IfDBNull(dbReader("sth_normal_iade"), 0)
            sth_evraktip = IfDBNull(dbReader("sth_evraktip"), 0)
            sth_evrakno_seri = IfDBNull(dbReader("sth_evrakno_seri"), "")
            sth_evrakno_sira = IfDBNull(dbReader("sth_evrakno_sira"), 0)
            sth_satirno = IfDBNull(dbReader("sth_satirno"), 0)
            sth_belge_no = IfDBNull(dbReader("sth_belge_no"), "")
            sth_belge_tarih = IfDBNull(dbReader("sth_belge_tarih"), DateSerial(1900, 1, 1))
            sth_stok_kod = IfDBNull(dbReader("sth_stok_kod"), "")
            sth_isk_mas1 = IfDBNull(dbReader("sth_isk_mas1"), 0)
            sth_isk_mas2 = IfDBNull(dbReader("sth_isk_mas2"), 0)
            sth_isk_mas3 = IfDBNull(dbReader("sth_isk_mas3"), 0)
            sth_isk_mas4 = IfDBNull(dbReader("sth_isk_mas4"), 0)
            sth_isk_mas5 = IfDBNull(dbReader("sth_isk_mas5"), 0)
            sth_isk_mas6 = IfDBNull(dbReader("sth_isk_mas6"), 0)
            sth_isk_mas7 = IfDBNull(dbReader("sth_isk_mas7"), 0)
            sth_isk_mas8 = IfDBNull(dbReader("sth_isk_mas8"), 0)
            sth_isk_mas9 = IfDBNull(dbReader("sth_isk_mas9"), 0)
            sth_isk_mas10 = IfDBNull(dbReader("sth_isk_mas10"), 0)
            sth_sat_iskmas1 = IfDBNull(dbReader("sth_sat_iskmas1"), 0)
            sth_sat_iskmas2 = IfDBNull(dbReader("sth_sat_iskmas2"), 0)
            sth_sat_iskmas3 = IfDBNull(dbReader("sth_sat_iskmas3"), 0)
            sth_sat_iskmas4 = IfDBNull(dbReader("sth_sat_iskmas4"), 0)
            sth_sat_iskmas5 = IfDBNull(dbReader("sth_sat_iskmas5"), 0)
            sth_sat_iskmas6 = IfDBNull(dbReader("sth_sat_iskmas6"), 0)
            sth_sat_iskmas7 = IfDBNull(dbReader("sth_sat_iskmas7"), 0)
            sth_sat_iskmas8 = IfDBNull(dbReader("sth_sat_iskmas8"), 0)
            sth_sat_iskmas9 = IfDBNull(dbReader("sth_sat_iskmas9"), 0)
            sth_sat_iskmas10 = IfDBNull(dbReader("sth_sat_iskmas10"), 0)
            sth_pos_satis = IfDBNull(dbReader("sth_pos_satis"), 0)
            sth_cari_cinsi = IfDBNull(dbReader("sth_cari_cinsi"), 0)
            sth_cari_kodu = IfDBNull(dbReader("sth_cari_kodu"), "")
            sth_cari_grup_no = IfDBNull(dbReader("sth_cari_grup_no"), 0)
            sth_isemri_gider_kodu = IfDBNull(dbReader("sth_isemri_gider_kodu"), "")
            sth_ismerkezi_kodu = IfDBNull(dbReader("sth_ismerkezi_kodu"), "")
            sth_plasiyer_kodu = IfDBNull(dbReader("sth_plasiyer_kodu"), "")
            sth_kur_tarihi = IfDBNull(dbReader("sth_kur_tarihi"), DateSerial(1900, 1, 1))
            sth_har_doviz_cinsi = IfDBNull(dbReader("sth_har_doviz_cinsi"), 0)
            sth_har_doviz_kuru = IfDBNull(dbReader("sth_har_doviz_kuru"), 0)
            sth_alt_doviz_kuru = IfDBNull(dbReader("sth_alt_doviz_kuru"), 0)
            sth_stok_doviz_cinsi = IfDBNull(dbReader("sth_stok_doviz_cinsi"), 0)
            sth_stok_doviz_kuru = IfDBNull(dbReader("sth_stok_doviz_kuru"), 0)
            ' Each assignment converts the Object returned by IfDBNull to the field's declared
            ' type. If a stored value does not fit that type, an exception is raised here, and the
            ' fields assigned on earlier lines keep their new values while the later ones keep
            ' their old ones.
            sth_miktar = IfDBNull(dbReader("sth_miktar"), 0)
            sth_miktar2 = IfDBNull(dbReader("sth_miktar2"), 0)
            sth_birim_pntr = IfDBNull(dbReader("sth_birim_pntr"), 0)
            sth_tutar = IfDBNull(dbReader("sth_tutar"), 0)
            sth_iskonto1 = IfDBNull(dbReader("sth_iskonto1"), 0)
            sth_iskonto2 = IfDBNull(dbReader("sth_iskonto2"), 0)
            sth_iskonto3 = IfDBNull(dbReader("sth_iskonto3"), 0)
            sth_iskonto4 = IfDBNull(dbReader("sth_iskonto4"), 0)
            sth_iskonto5 = IfDBNull(dbReader("sth_iskonto5"), 0)
            sth_iskonto6 = IfDBNull(dbReader("sth_iskonto6"), 0)
            sth_masraf1 = IfDBNull(dbReader("sth_masraf1"), 0)
            sth_masraf2 = IfDBNull(dbReader("sth_masraf2"), 0)
            sth_masraf3 = IfDBNull(dbReader("sth_masraf3"), 0)
            sth_masraf4 = IfDBNull(dbReader("sth_masraf4"), 0)
            sth_vergi_pntr = IfDBNull(dbReader("sth_vergi_pntr"), 0)
            sth_vergi = IfDBNull(dbReader("sth_vergi"), 0)
            sth_masraf_vergi_pntr = IfDBNull(dbReader("sth_masraf_vergi_pntr"), 0)
            sth_masraf_vergi = IfDBNull(dbReader("sth_masraf_vergi"), 0)
            sth_netagirlik = IfDBNull(dbReader("sth_netagirlik"), 0)
            sth_odeme_op = IfDBNull(dbReader("sth_odeme_op"), 0)
            sth_aciklama = IfDBNull(dbReader("sth_aciklama"), "")
            sth_sip_recid_dbcno = IfDBNull(dbReader("sth_sip_recid_dbcno"), 0)
            sth_sip_recid_recno = IfDBNull(dbReader("sth_sip_recid_recno"), 0)
            sth_fat_recid_dbcno = IfDBNull(dbReader("sth_fat_recid_dbcno"), 0)
            sth_fat_recid_recno = IfDBNull(dbReader("sth_fat_recid_recno"), 0)
            sth_giris_depo_no = IfDBNull(dbReader("sth_giris_depo_no"), 0)
            sth_cikis_depo_no = IfDBNull(dbReader("sth_cikis_depo_no"), 0)
            sth_malkbl_sevk_tarihi = IfDBNull(dbReader("sth_malkbl_sevk_tarihi"), DateSerial(1900, 1, 1))
            sth_cari_srm_merkezi = IfDBNull(dbReader("sth_cari_srm_merkezi"), "")
            sth_stok_srm_merkezi = IfDBNull(dbReader("sth_stok_srm_merkezi"), "")
            sth_fis_tarihi = IfDBNull(dbReader("sth_fis_tarihi"), DateSerial(1900, 1, 1))
            sth_fis_sirano = IfDBNull(dbReader("sth_fis_sirano"), 0)
            sth_vergisiz_fl = IfDBNull(dbReader("sth_vergisiz_fl"), 0)
            sth_maliyet_ana = IfDBNull(dbReader("sth_maliyet_ana"), 0)
            sth_maliyet_alternatif = IfDBNull(dbReader("sth_maliyet_alternatif"), 0)
            sth_maliyet_orjinal = IfDBNull(dbReader("sth_maliyet_orjinal"), 0)
            sth_adres_no = IfDBNull(dbReader("sth_adres_no"), 0)
            sth_parti_kodu = IfDBNull(dbReader("sth_parti_kodu"), "")
            sth_lot_no = IfDBNull(dbReader("sth_lot_no"), 0)
            sth_kons_recid_dbcno = IfDBNull(dbReader("sth_kons_recid_dbcno"), 0)
            sth_kons_recid_recno = IfDBNull(dbReader("sth_kons_recid_recno"), 0)
            sth_subesip_recid_dbcno = IfDBNull(dbReader("sth_subesip_recid_dbcno"), 0)
            sth_subesip_recid_recno = IfDBNull(dbReader("sth_subesip_recid_recno"), 0)
            sth_vardiya_tarihi = IfDBNull(dbReader("sth_vardiya_tarihi"), DateSerial(1900, 1, 1))
            sth_vardiya_no = IfDBNull(dbReader("sth_vardiya_no"), 0)
            sth_satistipi = IfDBNull(dbReader("sth_satistipi"), 0)
            sth_proje_kodu = IfDBNull(dbReader("sth_proje_kodu"), "")
            sth_ihracat_kredi_kodu = IfDBNull(dbReader("sth_ihracat_kredi_kodu"), "")
            sth_exim_kodu = IfDBNull(dbReader("sth_exim_kodu"), "")
            sth_otv_pntr = IfDBNull(dbReader("sth_otv_pntr"), 0)
            sth_otv_vergi = IfDBNull(dbReader("sth_otv_vergi"), 0)
            sth_bkm_recid_dbcno = IfDBNull(dbReader("sth_bkm_recid_dbcno"), 0)
            sth_bkm_recid_recno = IfDBNull(dbReader("sth_bkm_recid_recno"), 0)
            sth_karsikons_recid_dbcno = IfDBNull(dbReader("sth_karsikons_recid_dbcno"), 0)
            sth_karsikons_recid_recno = IfDBNull(dbReader("sth_karsikons_recid_recno"), 0)
            sth_iade_evrak_seri = IfDBNull(dbReader("sth_iade_evrak_seri"), "")
            sth_iade_evrak_sira = IfDBNull(dbReader("sth_iade_evrak_sira"), 0)
            sth_diib_belge_no = IfDBNull(dbReader("sth_diib_belge_no"), "")
            sth_diib_satir_no = IfDBNull(dbReader("sth_diib_satir_no"), 0)
            sth_mensey_ulke_tipi = IfDBNull(dbReader("sth_mensey_ulke_tipi"), 0)
            sth_mensey_ulke_kodu = IfDBNull(dbReader("sth_mensey_ulke_kodu"), "")
            sth_brutagirlik = IfDBNull(dbReader("sth_brutagirlik"), 0)
            sth_halrehmiktari = IfDBNull(dbReader("sth_halrehmiktari"), 0)
            sth_halrehfiyati = IfDBNull(dbReader("sth_halrehfiyati"), 0)
            sth_halsandikmiktari = IfDBNull(dbReader("sth_halsandikmiktari"), 0)
            sth_halsandikfiyati = IfDBNull(dbReader("sth_halsandikfiyati"), 0)
            sth_halsandikkdvtutari = IfDBNull(dbReader("sth_halsandikkdvtutari"), 0)
            sth_disticaret_turu = IfDBNull(dbReader("sth_disticaret_turu"), 0)
            sth_otvtutari = IfDBNull(dbReader("sth_otvtutari"), 0)
            sth_otvvergisiz_fl = IfDBNull(dbReader("sth_otvvergisiz_fl"), 0)
            sth_direkt_iscilik_1 = IfDBNull(dbReader("sth_direkt_iscilik_1"), 0)
            sth_direkt_iscilik_2 = IfDBNull(dbReader("sth_direkt_iscilik_2"), 0)
            sth_direkt_iscilik_3 = IfDBNull(dbReader("sth_direkt_iscilik_3"), 0)
            sth_direkt_iscilik_4 = IfDBNull(dbReader("sth_direkt_iscilik_4"), 0)
            sth_direkt_iscilik_5 = IfDBNull(dbReader("sth_direkt_iscilik_5"), 0)
            sth_genel_uretim_1 = IfDBNull(dbReader("sth_genel_uretim_1"), 0)
            sth_genel_uretim_2 = IfDBNull(dbReader("sth_genel_uretim_2"), 0)
            sth_genel_uretim_3 = IfDBNull(dbReader("sth_genel_uretim_3"), 0)
            sth_genel_uretim_4 = IfDBNull(dbReader("sth_genel_uretim_4"), 0)
            sth_genel_uretim_5 = IfDBNull(dbReader("sth_genel_uretim_5"), 0)
            sth_yat_tes_kodu = IfDBNull(dbReader("sth_yat_tes_kodu"), "")
            sth_oiv_pntr = IfDBNull(dbReader("sth_oiv_pntr"), 0)
            sth_oiv_vergi = IfDBNull(dbReader("sth_oiv_vergi"), 0)
            ' Fields are filled in the same order as the SELECT list. Adding a column means
            ' extending both the list and these assignments: a field left out here keeps its
            ' previous value, and a name missing from the SELECT makes the indexer throw.
            sth_oivvergisiz_fl = IfDBNull(dbReader("sth_oivvergisiz_fl"), 0)

        End If

        ' close reader
        dbReader.Close()

        ' Reached only when ExecuteReader and all assignments have completed, so True confirms
        ' that the query ran but not that a row was found.
        bRes = True
        Finally
        ' Covers the path where an exception left the reader open. On the normal path the reader
        ' is already closed, and calling Close on a closed SqlDataReader has no effect.
        If dbReader IsNot Nothing Then dbReader.Close()

        ' if connection was open when this sub was started, leave it open. Otherwise close it again.
        If bWasInTransaction = False Then
            ' Closes only a connection that this call opened, so a connection the caller had open
            ' is left as it was found.
            StopDBConn()
        End If
        End Try
' Both the early jump after a failed StartDBConn and the normal path out of Finally arrive here.
Method_Return:
        Return bRes
    End Function

#End Region

End Class
