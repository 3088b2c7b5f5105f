' Describes one stock movement row as a set of sth_ fields and keeps a local SQL Server Compact
' table shaped to hold such rows. Dispose clears every field back to an empty value and leaves the
' instance blank. CreateTable_Local sends a CREATE TABLE statement over the shared dbConnCE
' connection. The statement has one column per sth_ field that Dispose clears, plus an identity
' key MID and a bTransfer column. The table must exist before rows can be written to it, and the
' connection must already be open when the table is created.
Imports System.xml
Imports System.Data.SqlServerCe

Partial Public Class clsSTOK_HAREKETLERI
  Implements IDisposable

  ''' <summary>
  ''' Supplies the table name spliced directly into the CREATE TABLE text, so it must hold a valid
  ''' SQL Server Compact identifier before CreateTable_Local is called.
  ''' </summary>
  Private pTABLENAME As String
  ''' <summary>
  ''' Cleared by Dispose like the sth_ fields, and mirrored by the bTransfer column of the local
  ''' table. That column is declared INT while this field is a Long, so only values within the
  ''' 32-bit range fit in it.
  ''' </summary>
  Public bTransfer As Long

#Region "IDisposable Members"

  ''' <summary>
  ''' Releases no connection or command. It only resets state: numeric fields go to 0, string fields
  ''' to vbNullString, and date fields to Nothing, which is the type's default value. The sequence
  ''' follows the column order of CreateTable_Local, so a field added to the table should be cleared
  ''' here too.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Me.sth_RECno = 0
    Me.sth_RECid_DBCno = 0
    Me.sth_RECid_RECno = 0
    Me.sth_SpecRECno = 0
    Me.sth_iptal = 0
    Me.sth_fileid = 0
    Me.sth_hidden = 0
    Me.sth_kilitli = 0
    Me.sth_degisti = 0
    Me.sth_checksum = 0
    Me.sth_create_user = 0
    ' Date fields are cleared with Nothing rather than a fixed date, which gives whatever default
    ' the field's declared type has.
    Me.sth_create_date = Nothing
    Me.sth_lastup_user = 0
    Me.sth_lastup_date = Nothing
    ' vbNullString is a null string reference, not a zero-length one, so code that reads these
    ' fields after Dispose must allow for Nothing.
    Me.sth_special1 = vbNullString
    Me.sth_special2 = vbNullString
    Me.sth_special3 = vbNullString
    Me.sth_firmano = 0
    Me.sth_subeno = 0
    Me.sth_tarih = Nothing
    Me.sth_tip = 0
    Me.sth_cins = 0
    Me.sth_normal_iade = 0
    Me.sth_evraktip = 0
    Me.sth_evrakno_seri = vbNullString
    Me.sth_evrakno_sira = 0
    Me.sth_satirno = 0
    Me.sth_belge_no = vbNullString
    Me.sth_belge_tarih = Nothing
    Me.sth_stok_kod = vbNullString
    Me.sth_isk_mas1 = 0
    Me.sth_isk_mas2 = 0
    Me.sth_isk_mas3 = 0
    Me.sth_isk_mas4 = 0
    Me.sth_isk_mas5 = 0
    Me.sth_isk_mas6 = 0
    Me.sth_isk_mas7 = 0
    Me.sth_isk_mas8 = 0
    Me.sth_isk_mas9 = 0
    Me.sth_isk_mas10 = 0
    Me.sth_sat_iskmas1 = 0
    Me.sth_sat_iskmas2 = 0
    Me.sth_sat_iskmas3 = 0
    Me.sth_sat_iskmas4 = 0
    Me.sth_sat_iskmas5 = 0
    Me.sth_sat_iskmas6 = 0
    Me.sth_sat_iskmas7 = 0
    Me.sth_sat_iskmas8 = 0
    Me.sth_sat_iskmas9 = 0
    Me.sth_sat_iskmas10 = 0
    Me.sth_pos_satis = 0
    Me.sth_cari_cinsi = 0
    Me.sth_cari_kodu = vbNullString
    Me.sth_cari_grup_no = 0
    Me.sth_isemri_gider_kodu = vbNullString
    Me.sth_ismerkezi_kodu = vbNullString
    Me.sth_plasiyer_kodu = vbNullString
    Me.sth_kur_tarihi = Nothing
    Me.sth_har_doviz_cinsi = 0
    Me.sth_har_doviz_kuru = 0
    Me.sth_alt_doviz_kuru = 0
    Me.sth_stok_doviz_cinsi = 0
    Me.sth_stok_doviz_kuru = 0
    Me.sth_miktar = 0
    Me.sth_miktar2 = 0
    Me.sth_birim_pntr = 0
    Me.sth_tutar = 0
    Me.sth_iskonto1 = 0
    Me.sth_iskonto2 = 0
    Me.sth_iskonto3 = 0
    Me.sth_iskonto4 = 0
    Me.sth_iskonto5 = 0
    Me.sth_iskonto6 = 0
    Me.sth_masraf1 = 0
    Me.sth_masraf2 = 0
    Me.sth_masraf3 = 0
    Me.sth_masraf4 = 0
    Me.sth_vergi_pntr = 0
    Me.sth_vergi = 0
    Me.sth_masraf_vergi_pntr = 0
    Me.sth_masraf_vergi = 0
    Me.sth_netagirlik = 0
    Me.sth_odeme_op = 0
    Me.sth_aciklama = vbNullString
    Me.sth_sip_recid_dbcno = 0
    Me.sth_sip_recid_recno = 0
    Me.sth_fat_recid_dbcno = 0
    Me.sth_fat_recid_recno = 0
    Me.sth_giris_depo_no = 0
    Me.sth_cikis_depo_no = 0
    Me.sth_malkbl_sevk_tarihi = Nothing
    Me.sth_cari_srm_merkezi = vbNullString
    Me.sth_stok_srm_merkezi = vbNullString
    Me.sth_fis_tarihi = Nothing
    Me.sth_fis_sirano = 0
    Me.sth_vergisiz_fl = 0
    Me.sth_maliyet_ana = 0
    Me.sth_maliyet_alternatif = 0
    Me.sth_maliyet_orjinal = 0
    Me.sth_adres_no = 0
    Me.sth_parti_kodu = vbNullString
    Me.sth_lot_no = 0
    Me.sth_kons_recid_dbcno = 0
    Me.sth_kons_recid_recno = 0
    Me.sth_subesip_recid_dbcno = 0
    Me.sth_subesip_recid_recno = 0
    Me.sth_vardiya_tarihi = Nothing
    Me.sth_vardiya_no = 0
    Me.sth_satistipi = 0
    Me.sth_proje_kodu = vbNullString
    Me.sth_ihracat_kredi_kodu = vbNullString
    Me.sth_exim_kodu = vbNullString
    Me.sth_otv_pntr = 0
    Me.sth_otv_vergi = 0
    Me.sth_bkm_recid_dbcno = 0
    Me.sth_bkm_recid_recno = 0
    Me.sth_karsikons_recid_dbcno = 0
    Me.sth_karsikons_recid_recno = 0
    Me.sth_iade_evrak_seri = vbNullString
    Me.sth_iade_evrak_sira = 0
    Me.sth_diib_belge_no = vbNullString
    Me.sth_diib_satir_no = 0
    Me.sth_mensey_ulke_tipi = 0
    Me.sth_mensey_ulke_kodu = vbNullString
    Me.sth_brutagirlik = 0
    Me.sth_halrehmiktari = 0
    Me.sth_halrehfiyati = 0
    Me.sth_halsandikmiktari = 0
    Me.sth_halsandikfiyati = 0
    Me.sth_halsandikkdvtutari = 0
    Me.sth_disticaret_turu = 0
    Me.sth_otvtutari = 0
    Me.sth_otvvergisiz_fl = 0
    Me.sth_direkt_iscilik_1 = 0
    Me.sth_direkt_iscilik_2 = 0
    Me.sth_direkt_iscilik_3 = 0
    Me.sth_direkt_iscilik_4 = 0
    Me.sth_direkt_iscilik_5 = 0
    Me.sth_genel_uretim_1 = 0
    Me.sth_genel_uretim_2 = 0
    Me.sth_genel_uretim_3 = 0
    Me.sth_genel_uretim_4 = 0
    Me.sth_genel_uretim_5 = 0
    Me.sth_yat_tes_kodu = vbNullString
    Me.sth_oiv_pntr = 0
    Me.sth_oiv_vergi = 0
    Me.sth_oivvergisiz_fl = 0

    ' bTransfer is not one of the sth_ row fields but is still cleared, so a disposed instance
    ' carries no leftover transfer value.
    Me.bTransfer = 0
    ' sFilter is cleared alongside the row fields, although it has no matching column in the local
    ' table.
    Me.sFilter = vbNullString
  End Sub

#End Region

  ''' <summary>
  ''' Builds and runs a single CREATE TABLE statement. It has no Return, so callers always receive
  ''' Nothing, and it reports failure only by letting the exception escape. Running it when
  ''' pTABLENAME already names an existing table makes the statement fail, because nothing here
  ''' checks for the table first.
  ''' </summary>
  Public Function CreateTable_Local()
    ' A fresh command is created on each call and disposed in the Finally block below. The shared
    ' connection itself is left as it is.
    Dim oSqlCommand As New SqlCeCommand
    With oSqlCommand
      ' ExecuteNonQuery needs this connection to be open already. Nothing in this method opens it.
      .Connection = dbConnCE
      ' local table
      .CommandText = "CREATE TABLE " & pTABLENAME & "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
      ",sth_RECno INT DEFAULT 0 " & _
      " ,sth_RECid_DBCno INT DEFAULT 0 " & _
      ",sth_RECid_RECno INT DEFAULT 0 " & _
      ",sth_SpecRECno INT DEFAULT 0 " & _
      ",sth_iptal INT DEFAULT 0 " & _
      ",sth_fileid INT DEFAULT 0 " & _
      ",sth_hidden INT DEFAULT 0 " & _
      ",sth_kilitli INT DEFAULT 0 " & _
      " ,sth_degisti INT DEFAULT 0 " & _
      ",sth_checksum INT DEFAULT 0 " & _
      ",sth_create_user INT DEFAULT 0 " & _
      ",sth_create_date DATETIME DEFAULT 0 " & _
      ",sth_lastup_user INT DEFAULT 0 " & _
      ",sth_lastup_date DATETIME DEFAULT 0 " & _
      ",sth_special1 nVARCHAR(4)  DEFAULT '' " & _
      ",sth_special2 nVARCHAR(4)  DEFAULT ''" & _
      ",sth_special3 nVARCHAR(4)  DEFAULT ''" & _
      ",sth_firmano INT DEFAULT 0 " & _
      ",sth_subeno INT DEFAULT 0 " & _
      ",sth_tarih DATETIME DEFAULT 0 " & _
      ",sth_tip INT DEFAULT 0 " & _
      ",sth_cins INT DEFAULT 0 " & _
      " ,sth_normal_iade INT DEFAULT 0 " & _
      ",sth_evraktip INT DEFAULT 0 " & _
      ",sth_evrakno_seri nVARCHAR(4)  DEFAULT ''" & _
      ",sth_evrakno_sira INT DEFAULT 0 " & _
      ",sth_satirno INT DEFAULT 0 " & _
      ",sth_belge_no nVARCHAR(15)  DEFAULT ''" & _
      ",sth_belge_tarih DATETIME DEFAULT 0 " & _
      " ,sth_stok_kod nVARCHAR(25)  DEFAULT ''" & _
      ",sth_isk_mas1 INT DEFAULT 0 " & _
      ",sth_isk_mas2 INT DEFAULT 0 " & _
      ",sth_isk_mas3 INT DEFAULT 0 " & _
      ",sth_isk_mas4 INT DEFAULT 0 " & _
      ",sth_isk_mas5 INT DEFAULT 0 " & _
      ",sth_isk_mas6 INT DEFAULT 0 " & _
      " ,sth_isk_mas7 INT DEFAULT 0 " & _
      ",sth_isk_mas8 INT DEFAULT 0 " & _
      ",sth_isk_mas9 INT DEFAULT 0 " & _
      ",sth_isk_mas10 INT DEFAULT 0 " & _
      ",sth_sat_iskmas1 INT DEFAULT 0 " & _
      ",sth_sat_iskmas2 INT DEFAULT 0 " & _
      ",sth_sat_iskmas3 INT DEFAULT 0 " & _
      " ,sth_sat_iskmas4 INT DEFAULT 0 " & _
      ",sth_sat_iskmas5 INT DEFAULT 0 " & _
      ",sth_sat_iskmas6 INT DEFAULT 0 " & _
      ",sth_sat_iskmas7 INT DEFAULT 0 " & _
      ",sth_sat_iskmas8 INT DEFAULT 0 " & _
      ",sth_sat_iskmas9 INT DEFAULT 0 " & _
      ",sth_sat_iskmas10 INT DEFAULT 0 " & _
      " ,sth_pos_satis INT DEFAULT 0 " & _
      ",sth_cari_cinsi INT DEFAULT 0 " & _
      ",sth_cari_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_cari_grup_no INT DEFAULT 0 " & _
      ",sth_isemri_gider_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_ismerkezi_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_plasiyer_kodu nVARCHAR(25)  DEFAULT '' " & _
      ",sth_kur_tarihi DATETIME DEFAULT 0 " & _
      ",sth_har_doviz_cinsi INT DEFAULT 0 " & _
      ",sth_har_doviz_kuru FLOAT DEFAULT 0 " & _
      ",sth_alt_doviz_kuru FLOAT DEFAULT 0 " & _
      ",sth_stok_doviz_cinsi INT DEFAULT 0 " & _
      ",sth_stok_doviz_kuru FLOAT DEFAULT 0 " & _
      ",sth_miktar FLOAT DEFAULT 0 " & _
      " ,sth_miktar2 FLOAT DEFAULT 0 " & _
      ",sth_birim_pntr INT DEFAULT 0 " & _
      ",sth_tutar FLOAT DEFAULT 0 " & _
      ",sth_iskonto1 FLOAT DEFAULT 0 " & _
      ",sth_iskonto2 FLOAT DEFAULT 0 " & _
      ",sth_iskonto3 FLOAT DEFAULT 0 " & _
      ",sth_iskonto4 FLOAT DEFAULT 0 " & _
      " ,sth_iskonto5 FLOAT DEFAULT 0 " & _
      ",sth_iskonto6 FLOAT DEFAULT 0 " & _
      ",sth_masraf1 FLOAT DEFAULT 0 " & _
      ",sth_masraf2 FLOAT DEFAULT 0 " & _
      ",sth_masraf3 FLOAT DEFAULT 0 " & _
      ",sth_masraf4 FLOAT DEFAULT 0 " & _
      ",sth_vergi_pntr INT DEFAULT 0 " & _
      " ,sth_vergi FLOAT DEFAULT 0 " & _
      ",sth_masraf_vergi_pntr INT DEFAULT 0 " & _
      ",sth_masraf_vergi FLOAT DEFAULT 0 " & _
      ",sth_netagirlik FLOAT DEFAULT 0 " & _
      ",sth_odeme_op INT DEFAULT 0 " & _
      ",sth_aciklama nVARCHAR(50)  DEFAULT ''" & _
      ",sth_sip_recid_dbcno INT DEFAULT 0 " & _
      " ,sth_sip_recid_recno INT DEFAULT 0 " & _
      ",sth_fat_recid_dbcno INT DEFAULT 0 " & _
      ",sth_fat_recid_recno INT DEFAULT 0 " & _
      ",sth_giris_depo_no INT DEFAULT 0 " & _
      ",sth_cikis_depo_no INT DEFAULT 0 " & _
      ",sth_malkbl_sevk_tarihi DATETIME DEFAULT 0 " & _
      ",sth_cari_srm_merkezi nVARCHAR(25)  DEFAULT '' " & _
      ",sth_stok_srm_merkezi nVARCHAR(25)  DEFAULT ''" & _
      ",sth_fis_tarihi DATETIME DEFAULT 0 " & _
      ",sth_fis_sirano INT DEFAULT 0 " & _
      ",sth_vergisiz_fl INT DEFAULT 0 " & _
      ",sth_maliyet_ana FLOAT DEFAULT 0 " & _
      ",sth_maliyet_alternatif FLOAT DEFAULT 0 " & _
      ",sth_maliyet_orjinal FLOAT DEFAULT 0 " & _
      " ,sth_adres_no INT DEFAULT 0 " & _
      ",sth_parti_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_lot_no INT DEFAULT 0 " & _
      ",sth_kons_recid_dbcno INT DEFAULT 0 " & _
      ",sth_kons_recid_recno INT DEFAULT 0 " & _
      ",sth_subesip_recid_dbcno INT DEFAULT 0 " & _
      ",sth_subesip_recid_recno INT DEFAULT 0 " & _
      " ,sth_vardiya_tarihi DATETIME DEFAULT 0 " & _
      ",sth_vardiya_no INT DEFAULT 0 " & _
      ",sth_satistipi INT DEFAULT 0 " & _
      ",sth_proje_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_ihracat_kredi_kodu nVARCHAR(4)  DEFAULT ''" & _
      ",sth_exim_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_otv_pntr INT DEFAULT 0 " & _
      " ,sth_otv_vergi FLOAT DEFAULT 0 " & _
      ",sth_bkm_recid_dbcno INT DEFAULT 0 " & _
      ",sth_bkm_recid_recno INT DEFAULT 0 " & _
      ",sth_karsikons_recid_dbcno INT DEFAULT 0 " & _
      ",sth_karsikons_recid_recno INT DEFAULT 0 " & _
      ",sth_iade_evrak_seri nVARCHAR(4)  DEFAULT ''" & _
      ",sth_iade_evrak_sira INT DEFAULT 0 " & _
      " ,sth_diib_belge_no nVARCHAR(25)  DEFAULT ''" & _
      ",sth_diib_satir_no INT DEFAULT 0 " & _
      ",sth_mensey_ulke_tipi INT DEFAULT 0 " & _
      ",sth_mensey_ulke_kodu nVARCHAR(4)  DEFAULT ''" & _
      ",sth_brutagirlik FLOAT DEFAULT 0 " & _
      ",sth_halrehmiktari FLOAT DEFAULT 0 " & _
      ",sth_halrehfiyati FLOAT DEFAULT 0 " & _
      " ,sth_halsandikmiktari FLOAT DEFAULT 0 " & _
      ",sth_halsandikfiyati FLOAT DEFAULT 0 " & _
      ",sth_halsandikkdvtutari FLOAT DEFAULT 0 " & _
      ",sth_disticaret_turu INT DEFAULT 0 " & _
      ",sth_otvtutari FLOAT DEFAULT 0 " & _
      ",sth_otvvergisiz_fl INT DEFAULT 0 " & _
      ",sth_direkt_iscilik_1 FLOAT DEFAULT 0 " & _
      " ,sth_direkt_iscilik_2 FLOAT DEFAULT 0 " & _
      ",sth_direkt_iscilik_3 FLOAT DEFAULT 0 " & _
      ",sth_direkt_iscilik_4 FLOAT DEFAULT 0 " & _
      ",sth_direkt_iscilik_5 FLOAT DEFAULT 0 " & _
      ",sth_genel_uretim_1 FLOAT DEFAULT 0 " & _
      ",sth_genel_uretim_2 FLOAT DEFAULT 0 " & _
      ",sth_genel_uretim_3 FLOAT DEFAULT 0 " & _
      " ,sth_genel_uretim_4 FLOAT DEFAULT 0 " & _
      ",sth_genel_uretim_5 FLOAT DEFAULT 0 " & _
      ",sth_yat_tes_kodu nVARCHAR(25)  DEFAULT ''" & _
      ",sth_oiv_pntr INT DEFAULT 0 " & _
      ",sth_oiv_vergi FLOAT DEFAULT 0 " & _
      ",sth_oivvergisiz_fl INT DEFAULT 0 " & _
      ",bTransfer INT DEFAULT 0" & _
      ")"
      ' The Try has no Catch, so a failing CREATE TABLE still disposes the command in Finally and
      ' then rethrows to the caller. An example is a duplicate table name or a bad pTABLENAME.
      Try
        ' MID is IDENTITY(1,1), so once the table exists the first inserted row gets MID 1, the
        ' next 2, and so on. MID has no counterpart field in this class. Column widths cap stored
        ' text, for example 25 characters for sth_stok_kod and 4 for the serial and special
        ' fields.
        .ExecuteNonQuery()
      Finally
        ' Disposing the command here runs whether or not the statement succeeded, so repeated
        ' calls do not leave commands undisposed.
        .Dispose()
      End Try
    End With

  End Function

End Class
