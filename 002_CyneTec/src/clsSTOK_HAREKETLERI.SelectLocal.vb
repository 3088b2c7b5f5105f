' Loads one row from a local SQL Server Compact table into this object's fields, using the
' object's own sth_RECno as the key. Before calling Select_Local, the caller must set sth_RECno
' and open the shared connection dbConnCE, because the query is built from that field and the
' method stops when the connection is not open. The table name comes from pTABLENAME, so the same
' code reads whichever table that member names. One reader is opened and read at most once, then
' closed and disposed along with its command in a Finally block.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe

Partial Public Class clsSTOK_HAREKETLERI


#Region "Select Metodları"

    ''' <summary>
    ''' Returns True once the query has run and the reader has been released, whether or not a row
    ''' matched, and False only when the connection is not open. For example, if sth_RECno is 500
    ''' and no row has that key, Read yields False, every field keeps its previous value, and the
    ''' result is still True. If any step throws, the exception leaves the method instead of a False
    ''' result.
    ''' </summary>
    Public Function Select_Local() As Boolean
        ' The command is created before any check so that the Finally block can dispose it; the
        ' reader is declared here but only gets a value when ExecuteReader returns.
        Dim dbComm As New SqlCeCommand
        Dim dbRead As SqlCeDataReader
        ' The result starts as False so that the early exit below reports failure without doing
        ' any database work.
        Select_Local = False
        ' A connection that is not open ends the method here, before any command is built; the
        ' method never tries to open it.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        ' dbConnCE is shared state held outside this method; the method uses it but never closes
        ' it.
        dbComm.Connection = dbConnCE
        ' The key is joined into the SQL text in the string form of sth_RECno, and SELECT *
        ' returns every column. Each column name read below must therefore exist in the table
        ' named by pTABLENAME, or the reader's indexer throws.
        dbComm.CommandText = "SELECT * FROM " & pTABLENAME & " WHERE sth_RECno = " & sth_RECno
        ' ExecuteReader runs before the Try, so an exception from it leaves the method before the
        ' Finally block is entered.
        dbRead = dbComm.ExecuteReader
        Try

        ' Only the first row is read; if more than one row shared this sth_RECno, the others would
        ' be ignored.
        If dbRead.Read Then
            ' Each column is passed to IfDBNull together with a fallback suited to its kind: 0 for
            ' numbers and flags, an empty string for text, and the date literal for dates. Option
            ' Strict Off lets each returned value convert implicitly to the declared type of its
            ' field. The key field is overwritten from the row as well, which leaves it at the
            ' number that was searched for.
            sth_RECno = IfDBNull(dbRead("sth_RECno"), 0)
            sth_RECid_DBCno = IfDBNull(dbRead("sth_RECid_DBCno"), 0)
            sth_RECid_RECno = IfDBNull(dbRead("sth_RECid_RECno"), 0)
            sth_SpecRECno = IfDBNull(dbRead("sth_SpecRECno"), 0)
            sth_iptal = IfDBNull(dbRead("sth_iptal"), 0)
            sth_fileid = IfDBNull(dbRead("sth_fileid"), 0)
            sth_hidden = IfDBNull(dbRead("sth_hidden"), 0)
            sth_kilitli = IfDBNull(dbRead("sth_kilitli"), 0)
            sth_degisti = IfDBNull(dbRead("sth_degisti"), 0)
            sth_checksum = IfDBNull(dbRead("sth_checksum"), 0)
            sth_create_user = IfDBNull(dbRead("sth_create_user"), 0)
            ' Every date column here uses the same date literal as its fallback, so a field
            ' holding that value may stand for a missing date in the row.
            sth_create_date = IfDBNull(dbRead("sth_create_date"), #01/01/1900#)
            sth_lastup_user = IfDBNull(dbRead("sth_lastup_user"), 0)
            sth_lastup_date = IfDBNull(dbRead("sth_lastup_date"), #01/01/1900#)
            sth_special1 = IfDBNull(dbRead("sth_special1"), "")
            sth_special2 = IfDBNull(dbRead("sth_special2"), "")
            sth_special3 = IfDBNull(dbRead("sth_special3"), "")
            sth_firmano = IfDBNull(dbRead("sth_firmano"), 0)
            sth_subeno = IfDBNull(dbRead("sth_subeno"), 0)
            sth_tarih = IfDBNull(dbRead("sth_tarih"), #01/01/1900#)
            sth_tip = IfDBNull(dbRead("sth_tip"), 0)
            sth_cins = IfDBNull(dbRead("sth_cins"), 0)
            sth_normal_iade = IfDBNull(dbRead("sth_normal_iade"), 0)
            sth_evraktip = IfDBNull(dbRead("sth_evraktip"), 0)
            sth_evrakno_seri = IfDBNull(dbRead("sth_evrakno_seri"), "")
            sth_evrakno_sira = IfDBNull(dbRead("sth_evrakno_sira"), 0)
            sth_satirno = IfDBNull(dbRead("sth_satirno"), 0)
            sth_belge_no = IfDBNull(dbRead("sth_belge_no"), "")
            sth_belge_tarih = IfDBNull(dbRead("sth_belge_tarih"), #01/01/1900#)
            sth_stok_kod = IfDBNull(dbRead("sth_stok_kod"), "")
            sth_isk_mas1 = IfDBNull(dbRead("sth_isk_mas1"), 0)
            sth_isk_mas2 = IfDBNull(dbRead("sth_isk_mas2"), 0)
            sth_isk_mas3 = IfDBNull(dbRead("sth_isk_mas3"), 0)
            sth_isk_mas4 = IfDBNull(dbRead("sth_isk_mas4"), 0)
            sth_isk_mas5 = IfDBNull(dbRead("sth_isk_mas5"), 0)
            sth_isk_mas6 = IfDBNull(dbRead("sth_isk_mas6"), 0)
            sth_isk_mas7 = IfDBNull(dbRead("sth_isk_mas7"), 0)
            sth_isk_mas8 = IfDBNull(dbRead("sth_isk_mas8"), 0)
            sth_isk_mas9 = IfDBNull(dbRead("sth_isk_mas9"), 0)
            sth_isk_mas10 = IfDBNull(dbRead("sth_isk_mas10"), 0)
            sth_sat_iskmas1 = IfDBNull(dbRead("sth_sat_iskmas1"), 0)
            sth_sat_iskmas2 = IfDBNull(dbRead("sth_sat_iskmas2"), 0)
            sth_sat_iskmas3 = IfDBNull(dbRead("sth_sat_iskmas3"), 0)
            sth_sat_iskmas4 = IfDBNull(dbRead("sth_sat_iskmas4"), 0)
            sth_sat_iskmas5 = IfDBNull(dbRead("sth_sat_iskmas5"), 0)
            sth_sat_iskmas6 = IfDBNull(dbRead("sth_sat_iskmas6"), 0)
            sth_sat_iskmas7 = IfDBNull(dbRead("sth_sat_iskmas7"), 0)
            sth_sat_iskmas8 = IfDBNull(dbRead("sth_sat_iskmas8"), 0)
            sth_sat_iskmas9 = IfDBNull(dbRead("sth_sat_iskmas9"), 0)
            sth_sat_iskmas10 = IfDBNull(dbRead("sth_sat_iskmas10"), 0)
            sth_pos_satis = IfDBNull(dbRead("sth_pos_satis"), 0)
            sth_cari_cinsi = IfDBNull(dbRead("sth_cari_cinsi"), 0)
            sth_cari_kodu = IfDBNull(dbRead("sth_cari_kodu"), "")
            sth_cari_grup_no = IfDBNull(dbRead("sth_cari_grup_no"), 0)
            sth_isemri_gider_kodu = IfDBNull(dbRead("sth_isemri_gider_kodu"), "")
            sth_ismerkezi_kodu = IfDBNull(dbRead("sth_ismerkezi_kodu"), "")
            sth_plasiyer_kodu = IfDBNull(dbRead("sth_plasiyer_kodu"), "")
            sth_kur_tarihi = IfDBNull(dbRead("sth_kur_tarihi"), #01/01/1900#)
            sth_har_doviz_cinsi = IfDBNull(dbRead("sth_har_doviz_cinsi"), 0)
            sth_har_doviz_kuru = IfDBNull(dbRead("sth_har_doviz_kuru"), 0)
            sth_alt_doviz_kuru = IfDBNull(dbRead("sth_alt_doviz_kuru"), 0)
            sth_stok_doviz_cinsi = IfDBNull(dbRead("sth_stok_doviz_cinsi"), 0)
            sth_stok_doviz_kuru = IfDBNull(dbRead("sth_stok_doviz_kuru"), 0)
            sth_miktar = IfDBNull(dbRead("sth_miktar"), 0)
            sth_miktar2 = IfDBNull(dbRead("sth_miktar2"), 0)
            sth_birim_pntr = IfDBNull(dbRead("sth_birim_pntr"), 0)
            sth_tutar = IfDBNull(dbRead("sth_tutar"), 0)
            sth_iskonto1 = IfDBNull(dbRead("sth_iskonto1"), 0)
            sth_iskonto2 = IfDBNull(dbRead("sth_iskonto2"), 0)
            sth_iskonto3 = IfDBNull(dbRead("sth_iskonto3"), 0)
            sth_iskonto4 = IfDBNull(dbRead("sth_iskonto4"), 0)
            sth_iskonto5 = IfDBNull(dbRead("sth_iskonto5"), 0)
            sth_iskonto6 = IfDBNull(dbRead("sth_iskonto6"), 0)
            sth_masraf1 = IfDBNull(dbRead("sth_masraf1"), 0)
            sth_masraf2 = IfDBNull(dbRead("sth_masraf2"), 0)
            sth_masraf3 = IfDBNull(dbRead("sth_masraf3"), 0)
            sth_masraf4 = IfDBNull(dbRead("sth_masraf4"), 0)
            sth_vergi_pntr = IfDBNull(dbRead("sth_vergi_pntr"), 0)
            sth_vergi = IfDBNull(dbRead("sth_vergi"), 0)
            sth_masraf_vergi_pntr = IfDBNull(dbRead("sth_masraf_vergi_pntr"), 0)
            sth_masraf_vergi = IfDBNull(dbRead("sth_masraf_vergi"), 0)
            sth_netagirlik = IfDBNull(dbRead("sth_netagirlik"), 0)
            sth_odeme_op = IfDBNull(dbRead("sth_odeme_op"), 0)
            sth_aciklama = IfDBNull(dbRead("sth_aciklama"), "")
            ' Linked records are referenced by a pair of numbers, a dbcno and a recno, which are
            ' read next to each other and both fall back to 0.
            sth_sip_recid_dbcno = IfDBNull(dbRead("sth_sip_recid_dbcno"), 0)
            sth_sip_recid_recno = IfDBNull(dbRead("sth_sip_recid_recno"), 0)
            sth_fat_recid_dbcno = IfDBNull(dbRead("sth_fat_recid_dbcno"), 0)
            sth_fat_recid_recno = IfDBNull(dbRead("sth_fat_recid_recno"), 0)
            sth_giris_depo_no = IfDBNull(dbRead("sth_giris_depo_no"), 0)
            sth_cikis_depo_no = IfDBNull(dbRead("sth_cikis_depo_no"), 0)
            sth_malkbl_sevk_tarihi = IfDBNull(dbRead("sth_malkbl_sevk_tarihi"), #01/01/1900#)
            sth_cari_srm_merkezi = IfDBNull(dbRead("sth_cari_srm_merkezi"), "")
            sth_stok_srm_merkezi = IfDBNull(dbRead("sth_stok_srm_merkezi"), "")
            sth_fis_tarihi = IfDBNull(dbRead("sth_fis_tarihi"), #01/01/1900#)
            sth_fis_sirano = IfDBNull(dbRead("sth_fis_sirano"), 0)
            sth_vergisiz_fl = IfDBNull(dbRead("sth_vergisiz_fl"), 0)
            sth_maliyet_ana = IfDBNull(dbRead("sth_maliyet_ana"), 0)
            sth_maliyet_alternatif = IfDBNull(dbRead("sth_maliyet_alternatif"), 0)
            sth_maliyet_orjinal = IfDBNull(dbRead("sth_maliyet_orjinal"), 0)
            sth_adres_no = IfDBNull(dbRead("sth_adres_no"), 0)
            sth_parti_kodu = IfDBNull(dbRead("sth_parti_kodu"), "")
            sth_lot_no = IfDBNull(dbRead("sth_lot_no"), 0)
            sth_kons_recid_dbcno = IfDBNull(dbRead("sth_kons_recid_dbcno"), 0)
            sth_kons_recid_recno = IfDBNull(dbRead("sth_kons_recid_recno"), 0)
            sth_subesip_recid_dbcno = IfDBNull(dbRead("sth_subesip_recid_dbcno"), 0)
            sth_subesip_recid_recno = IfDBNull(dbRead("sth_subesip_recid_recno"), 0)
            sth_vardiya_tarihi = IfDBNull(dbRead("sth_vardiya_tarihi"), #01/01/1900#)
            sth_vardiya_no = IfDBNull(dbRead("sth_vardiya_no"), 0)
            sth_satistipi = IfDBNull(dbRead("sth_satistipi"), 0)
            sth_proje_kodu = IfDBNull(dbRead("sth_proje_kodu"), "")
            sth_ihracat_kredi_kodu = IfDBNull(dbRead("sth_ihracat_kredi_kodu"), "")
            sth_exim_kodu = IfDBNull(dbRead("sth_exim_kodu"), "")
            sth_otv_pntr = IfDBNull(dbRead("sth_otv_pntr"), 0)
            sth_otv_vergi = IfDBNull(dbRead("sth_otv_vergi"), 0)
            sth_bkm_recid_dbcno = IfDBNull(dbRead("sth_bkm_recid_dbcno"), 0)
            sth_bkm_recid_recno = IfDBNull(dbRead("sth_bkm_recid_recno"), 0)
            sth_karsikons_recid_dbcno = IfDBNull(dbRead("sth_karsikons_recid_dbcno"), 0)
            sth_karsikons_recid_recno = IfDBNull(dbRead("sth_karsikons_recid_recno"), 0)
            sth_iade_evrak_seri = IfDBNull(dbRead("sth_iade_evrak_seri"), "")
            sth_iade_evrak_sira = IfDBNull(dbRead("sth_iade_evrak_sira"), 0)
            sth_diib_belge_no = IfDBNull(dbRead("sth_diib_belge_no"), "")
            sth_diib_satir_no = IfDBNull(dbRead("sth_diib_satir_no"), 0)
            sth_mensey_ulke_tipi = IfDBNull(dbRead("sth_mensey_ulke_tipi"), 0)
            sth_mensey_ulke_kodu = IfDBNull(dbRead("sth_mensey_ulke_kodu"), "")
            sth_brutagirlik = IfDBNull(dbRead("sth_brutagirlik"), 0)
            sth_halrehmiktari = IfDBNull(dbRead("sth_halrehmiktari"), 0)
            sth_halrehfiyati = IfDBNull(dbRead("sth_halrehfiyati"), 0)
            sth_halsandikmiktari = IfDBNull(dbRead("sth_halsandikmiktari"), 0)
            sth_halsandikfiyati = IfDBNull(dbRead("sth_halsandikfiyati"), 0)
            sth_halsandikkdvtutari = IfDBNull(dbRead("sth_halsandikkdvtutari"), 0)
            sth_disticaret_turu = IfDBNull(dbRead("sth_disticaret_turu"), 0)
            sth_otvtutari = IfDBNull(dbRead("sth_otvtutari"), 0)
            sth_otvvergisiz_fl = IfDBNull(dbRead("sth_otvvergisiz_fl"), 0)
            sth_direkt_iscilik_1 = IfDBNull(dbRead("sth_direkt_iscilik_1"), 0)
            sth_direkt_iscilik_2 = IfDBNull(dbRead("sth_direkt_iscilik_2"), 0)
            sth_direkt_iscilik_3 = IfDBNull(dbRead("sth_direkt_iscilik_3"), 0)
            sth_direkt_iscilik_4 = IfDBNull(dbRead("sth_direkt_iscilik_4"), 0)
            sth_direkt_iscilik_5 = IfDBNull(dbRead("sth_direkt_iscilik_5"), 0)
            sth_genel_uretim_1 = IfDBNull(dbRead("sth_genel_uretim_1"), 0)
            sth_genel_uretim_2 = IfDBNull(dbRead("sth_genel_uretim_2"), 0)
            sth_genel_uretim_3 = IfDBNull(dbRead("sth_genel_uretim_3"), 0)
            sth_genel_uretim_4 = IfDBNull(dbRead("sth_genel_uretim_4"), 0)
            sth_genel_uretim_5 = IfDBNull(dbRead("sth_genel_uretim_5"), 0)
            sth_yat_tes_kodu = IfDBNull(dbRead("sth_yat_tes_kodu"), "")
            sth_oiv_pntr = IfDBNull(dbRead("sth_oiv_pntr"), 0)
            sth_oiv_vergi = IfDBNull(dbRead("sth_oiv_vergi"), 0)
            sth_oivvergisiz_fl = IfDBNull(dbRead("sth_oivvergisiz_fl"), 0)
            ' bTransfer is assigned straight from the reader, without the fallback used for the
            ' other columns, and its name has no sth_ prefix; the table must still have a column
            ' with exactly this name.
            bTransfer = dbRead("bTransfer")
        End If

        Finally
        ' The reader is closed before the command is disposed. These lines run even when an
        ' exception occurs above.
        dbRead.Close()
        ' Disposing the reader after closing it releases its resources, and the command is
        ' disposed last, while dbConnCE stays open for later calls.
        dbRead.Dispose()
        dbComm.Dispose()
        End Try
        ' This line is reached only when the Finally block finished without an exception. True
        ' therefore means the lookup ran, not that a row was found.
        Select_Local = True
    End Function


#End Region

End Class
