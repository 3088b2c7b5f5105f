Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe


Partial Public Class clsSTOK_HAREKETLERI
    Implements IDisposable

    Public Function UploadToServerQuery() As String

        ' On any error the user sees a message and the function still returns normally. It returns
        ' Nothing if the INSERT text failed to build, or a partial batch if a later append failed.
        On Error GoTo HATA
        Dim KodSifirtext As String

        KodSifirtext = ""

        ' The column list and the value list match only by position. A column added, removed or
        ' moved must change in both lists at the same place.
        UploadToServerQuery = "INSERT INTO " & pTABLENAME & " (sth_RECid_DBCno," & _
"sth_RECid_RECno,sth_SpecRECno,sth_iptal,sth_fileid,sth_hidden,sth_kilitli," & _
" sth_degisti,sth_checksum,sth_create_user,sth_create_date,sth_lastup_user,sth_lastup_date,sth_special1," & _
" sth_special2,sth_special3,sth_firmano,sth_subeno,sth_tarih,sth_tip,sth_cins," & _
" sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_satirno,sth_belge_no,sth_belge_tarih," & _
" sth_stok_kod,sth_isk_mas1,sth_isk_mas2,sth_isk_mas3,sth_isk_mas4,sth_isk_mas5,sth_isk_mas6," & _
" sth_isk_mas7,sth_isk_mas8,sth_isk_mas9,sth_isk_mas10,sth_sat_iskmas1,sth_sat_iskmas2,sth_sat_iskmas3," & _
" sth_sat_iskmas4,sth_sat_iskmas5,sth_sat_iskmas6,sth_sat_iskmas7,sth_sat_iskmas8,sth_sat_iskmas9,sth_sat_iskmas10," & _
" sth_pos_satis,sth_cari_cinsi,sth_cari_kodu,sth_cari_grup_no,sth_isemri_gider_kodu,sth_ismerkezi_kodu,sth_plasiyer_kodu," & _
" sth_kur_tarihi,sth_har_doviz_cinsi,sth_har_doviz_kuru,sth_alt_doviz_kuru,sth_stok_doviz_cinsi,sth_stok_doviz_kuru,sth_miktar," & _
" sth_miktar2,sth_birim_pntr,sth_tutar,sth_iskonto1,sth_iskonto2,sth_iskonto3,sth_iskonto4," & _
" sth_iskonto5,sth_iskonto6,sth_masraf1,sth_masraf2,sth_masraf3,sth_masraf4,sth_vergi_pntr," & _
" sth_vergi,sth_masraf_vergi_pntr,sth_masraf_vergi,sth_netagirlik,sth_odeme_op,sth_aciklama,sth_sip_recid_dbcno," & _
" sth_sip_recid_recno,sth_fat_recid_dbcno,sth_fat_recid_recno,sth_giris_depo_no,sth_cikis_depo_no,sth_malkbl_sevk_tarihi,sth_cari_srm_merkezi," & _
" sth_stok_srm_merkezi,sth_fis_tarihi,sth_fis_sirano,sth_vergisiz_fl,sth_maliyet_ana,sth_maliyet_alternatif,sth_maliyet_orjinal," & _
" sth_adres_no,sth_parti_kodu,sth_lot_no,sth_kons_recid_dbcno,sth_kons_recid_recno,sth_subesip_recid_dbcno,sth_subesip_recid_recno," & _
" sth_vardiya_tarihi,sth_vardiya_no,sth_satistipi,sth_proje_kodu,sth_ihracat_kredi_kodu,sth_exim_kodu,sth_otv_pntr," & _
" sth_otv_vergi,sth_bkm_recid_dbcno,sth_bkm_recid_recno,sth_karsikons_recid_dbcno,sth_karsikons_recid_recno,sth_iade_evrak_seri,sth_iade_evrak_sira," & _
" sth_diib_belge_no,sth_diib_satir_no,sth_mensey_ulke_tipi,sth_mensey_ulke_kodu,sth_brutagirlik,sth_halrehmiktari,sth_halrehfiyati," & _
" sth_halsandikmiktari,sth_halsandikfiyati,sth_halsandikkdvtutari,sth_disticaret_turu,sth_otvtutari,sth_otvvergisiz_fl,sth_direkt_iscilik_1," & _
" sth_direkt_iscilik_2,sth_direkt_iscilik_3,sth_direkt_iscilik_4,sth_direkt_iscilik_5,sth_genel_uretim_1,sth_genel_uretim_2,sth_genel_uretim_3," & _
" sth_genel_uretim_4,sth_genel_uretim_5,sth_yat_tes_kodu,sth_oiv_pntr,sth_oiv_vergi,sth_oivvergisiz_fl) VALUES (" & _
sth_RECid_DBCno & "," & _
sth_RECid_RECno & "," & _
sth_SpecRECno & "," & _
sth_iptal & "," & _
sth_fileid & "," & _
sth_hidden & "," & _
sth_kilitli & "," & _
sth_degisti & "," & _
sth_checksum & "," & _
glb_User_no & ", " & _
SQLDateTime(sth_create_date) & "," & _
glb_User_no & "," & _
"GETDATE(),'" & _
Replace(Trim(sth_special1), "'", " ") & "','" & _
Replace(Trim(sth_special2), "'", " ") & "','" & _
Replace(Trim(sth_special3), "'", " ") & "'," & _
sth_firmano & "," & _
sth_subeno & "," & _
SQLDateTime(sth_tarih) & "," & _
sth_tip & ", " & _
sth_cins & "," & _
sth_normal_iade & "," & _
sth_evraktip & ",'" & _
Replace(Trim(sth_evrakno_seri), "'", " ") & "'," & _
sth_evrakno_sira & "," & _
sth_satirno & ",'" & _
Replace(Trim(sth_belge_no), "'", " ") & "'," & _
SQLDateTime(sth_belge_tarih) & ",'" & _
Replace(Trim(sth_stok_kod), "'", " ") & "'," & _
sth_isk_mas1 & ", " & _
sth_isk_mas2 & "," & _
sth_isk_mas3 & "," & _
sth_isk_mas4 & "," & _
sth_isk_mas5 & "," & _
sth_isk_mas6 & "," & _
sth_isk_mas7 & "," & _
sth_isk_mas8 & "," & _
sth_isk_mas9 & "," & _
sth_isk_mas10 & "," & _
sth_sat_iskmas1 & ", " & _
sth_sat_iskmas2 & "," & _
sth_sat_iskmas3 & "," & _
sth_sat_iskmas4 & "," & _
sth_sat_iskmas5 & "," & _
sth_sat_iskmas6 & "," & _
sth_sat_iskmas7 & "," & _
sth_sat_iskmas8 & "," & _
sth_sat_iskmas9 & "," & _
sth_sat_iskmas10 & "," & _
sth_pos_satis & ", " & _
sth_cari_cinsi & ",'" & _
Replace(Trim(sth_cari_kodu), "'", " ") & "'," & _
sth_cari_grup_no & ",'" & _
Replace(Trim(sth_isemri_gider_kodu), "'", " ") & "','" & _
Replace(Trim(sth_ismerkezi_kodu), "'", " ") & "','" & _
Replace(Trim(sth_plasiyer_kodu), "'", " ") & "'," & _
SQLDateTime(sth_kur_tarihi) & "," & _
sth_har_doviz_cinsi & "," & _
CommaToPoint(sth_har_doviz_kuru) & "," & _
CommaToPoint(sth_alt_doviz_kuru) & ", " & _
sth_stok_doviz_cinsi & "," & _
CommaToPoint(sth_stok_doviz_kuru) & "," & _
CommaToPoint(sth_miktar) & "," & _
CommaToPoint(sth_miktar2) & "," & _
sth_birim_pntr & "," & _
CommaToPoint(sth_tutar) & "," & _
CommaToPoint(sth_iskonto1) & "," & _
CommaToPoint(sth_iskonto2) & "," & _
CommaToPoint(sth_iskonto3) & "," & _
CommaToPoint(sth_iskonto4) & ", " & _
CommaToPoint(sth_iskonto5) & "," & _
CommaToPoint(sth_iskonto6) & "," & _
CommaToPoint(sth_masraf1) & "," & _
CommaToPoint(sth_masraf2) & "," & _
CommaToPoint(sth_masraf3) & "," & _
CommaToPoint(sth_masraf4) & "," & _
sth_vergi_pntr & "," & _
CommaToPoint(sth_vergi) & "," & _
sth_masraf_vergi_pntr & "," & _
CommaToPoint(sth_masraf_vergi) & ", " & _
CommaToPoint(sth_netagirlik) & "," & _
sth_odeme_op & ",'" & _
Replace(Trim(sth_aciklama), "'", " ") & "'," & _
sth_sip_recid_dbcno & "," & _
sth_sip_recid_recno & "," & _
sth_fat_recid_dbcno & ",@sth_fat_recid_recno ," & _
sth_giris_depo_no & "," & _
sth_cikis_depo_no & "," & _
SQLDateTime(sth_malkbl_sevk_tarihi) & ", '" & _
Replace(Trim(sth_cari_srm_merkezi), "'", " ") & "','" & _
Replace(Trim(sth_stok_srm_merkezi), "'", " ") & "'," & _
SQLDateTime(sth_fis_tarihi) & "," & _
sth_fis_sirano & "," & _
sth_vergisiz_fl & "," & _
CommaToPoint(sth_maliyet_ana) & "," & _
CommaToPoint(sth_maliyet_alternatif) & "," & _
CommaToPoint(sth_maliyet_orjinal) & "," & _
sth_adres_no & ",'" & _
Replace(Trim(sth_parti_kodu), "'", " ") & "', " & _
sth_lot_no & "," & _
sth_kons_recid_dbcno & "," & _
sth_kons_recid_recno & "," & _
sth_subesip_recid_dbcno & "," & _
sth_subesip_recid_recno & "," & _
SQLDateTime(sth_vardiya_tarihi) & "," & _
sth_vardiya_no & "," & _
sth_satistipi & ",'" & _
Replace(Trim(sth_proje_kodu), "'", " ") & "','" & _
Replace(Trim(sth_ihracat_kredi_kodu), "'", " ") & "', '" & _
Replace(Trim(sth_exim_kodu), "'", " ") & "'," & _
sth_otv_pntr & "," & _
CommaToPoint(sth_otv_vergi) & "," & _
sth_bkm_recid_dbcno & "," & _
sth_bkm_recid_recno & "," & _
sth_karsikons_recid_dbcno & "," & _
sth_karsikons_recid_recno & ",'" & _
Replace(Trim(sth_iade_evrak_seri), "'", " ") & "'," & _
sth_iade_evrak_sira & ",'" & _
Replace(Trim(sth_diib_belge_no), "'", " ") & "', " & _
sth_diib_satir_no & "," & _
sth_mensey_ulke_tipi & ",'" & _
Replace(Trim(sth_mensey_ulke_kodu), "'", " ") & "'," & _
CommaToPoint(sth_brutagirlik) & "," & _
CommaToPoint(sth_halrehmiktari) & "," & _
CommaToPoint(sth_halrehfiyati) & "," & _
CommaToPoint(sth_halsandikmiktari) & "," & _
CommaToPoint(sth_halsandikfiyati) & "," & _
CommaToPoint(sth_halsandikkdvtutari) & "," & _
sth_disticaret_turu & ", " & _
CommaToPoint(sth_otvtutari) & "," & _
sth_otvvergisiz_fl & "," & _
CommaToPoint(sth_direkt_iscilik_1) & "," & _
CommaToPoint(sth_direkt_iscilik_2) & "," & _
CommaToPoint(sth_direkt_iscilik_3) & "," & _
CommaToPoint(sth_direkt_iscilik_4) & "," & _
CommaToPoint(sth_direkt_iscilik_5) & "," & _
CommaToPoint(sth_genel_uretim_1) & "," & _
CommaToPoint(sth_genel_uretim_2) & "," & _
CommaToPoint(sth_genel_uretim_3) & ", " & _
CommaToPoint(sth_genel_uretim_4) & "," & _
CommaToPoint(sth_genel_uretim_5) & ",'" & _
Replace(Trim(sth_yat_tes_kodu), "'", " ") & "'," & _
sth_oiv_pntr & "," & _
CommaToPoint(sth_oiv_vergi) & "," & _
sth_oivvergisiz_fl & " )" & vbNewLine


        ' @@IDENTITY is the last identity created in the session, including one created by a
        ' trigger. This must therefore follow the INSERT with no other insert between them. The
        ' value the INSERT wrote to sth_RECid_RECno is replaced here.
        UploadToServerQuery = UploadToServerQuery & "UPDATE " & pTABLENAME & " SET sth_RECid_RECno=sth_RECno WHERE sth_RECno=@@IDENTITY" & vbNewLine
        ' UPDATE leaves @@IDENTITY unchanged, so this still reads the inserted row's number.
        UploadToServerQuery = UploadToServerQuery & "SELECT @sth_RECno=@@IDENTITY" & vbNewLine

        ' Without this exit, a successful build would run on into HATA and show an error message
        ' with Err.Number 0 even though the batch text is complete.
        Exit Function
HATA:
        ' After this message the caller gets no exception, only the return value described above.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' Leaving with Exit Function rather than Resume Next means nothing after the failing
        ' append is added. A broken INSERT is therefore never followed by the UPDATE or SELECT
        ' that depend on its identity value.
        Exit Function

    End Function

End Class
