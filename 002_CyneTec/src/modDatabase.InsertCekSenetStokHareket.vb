' Writes rows into SQL Server tables through a SqlConnection the caller passes in, and returns the
' identity of the main row each time. Each function uses one SqlCommand for a fixed chain of
' steps. It runs an INSERT, copies the new identity into the row's RECid_RECno column with an
' UPDATE keyed on @@IDENTITY, and then reads @@IDENTITY back. Numbers and dates are pasted into
' the SQL text, while the string codes go in as named parameters. The chain depends on @@IDENTITY
' still holding the INSERT's value, so no identity-producing statement may go between the steps.
' InsertStokHareket can add one BEDEN_HAREKETLERI row that points at the stock row it just wrote.
Option Explicit On

Imports System.Data.SqlClient

Partial Module modDatabase

    Function InsertCekSenet(ByVal conn As SqlConnection, ByVal dtTarih As Date, ByVal dtVadeTarih As Date, _
                            ByVal sEvrakSeri As String, ByVal nEvrakSiraNo As Long, ByVal nSatirNo As Long, _
                            ByVal sck_tip As Long, ByVal sck_poz1_tevrak_tip As Long, ByVal sCari_Kodu As String, _
                            ByVal sck_tutar As Double, ByVal sBorclu As String, ByVal sKasa_Kodu As String, _
                            ByVal sRefNo As String, ByVal sck_srmmrk As String) As Long

        ' This one command carries the INSERT, the UPDATE and the SELECT. The parameters added for
        ' the INSERT stay attached for the later two statements, which don't reference them.
        Dim cmd As New SqlCommand
        cmd.Connection = conn

        Dim mCekSenetID As Long
        Dim rs As SqlDataReader
        Dim sSQL As String

        ''''Çek & Senet hareket insert
        sSQL = "INSERT INTO ODEME_EMIRLERI ( sck_RECid_DBCno, sck_RECid_RECno, sck_SpecRECno, sck_iptal, "
        ' The column names here and the values below are matched by position only. A column added,
        ' removed or moved in this list needs the same change at the same place in VALUES, or the
        ' insert fails or puts values into the wrong columns.
        sSQL += "sck_fileid, sck_hidden, sck_kilitli, sck_degisti, sck_checksum, sck_create_user, "
        sSQL += "sck_create_date, sck_lastup_user, sck_lastup_date, sck_special1, sck_special2, "
        sSQL += "sck_special3, sck_firmano, sck_subeno, sck_tip, sck_refno, sck_bankano, "
        sSQL += "sck_borclu, sck_vdaire_no, sck_vade, sck_tutar, sck_doviz, sck_odenen, "
        sSQL += "sck_degerleme_islendi, sck_banka_adres1, sck_sube_adres2, sck_borclu_tel, sck_hesapno_sehir, "
        sSQL += "sck_no, sck_duzen_tarih, sck_sahip_cari_cins, sck_sahip_cari_kodu, sck_sahip_cari_grupno, "
        sSQL += "sck_nerede_cari_cins, sck_nerede_cari_kodu, sck_nerede_cari_grupno, sck_ilk_hareket_tarihi, sck_ilk_evrak_seri, "
        sSQL += "sck_ilk_evrak_sira_no, sck_ilk_evrak_satir_no, sck_son_hareket_tarihi, sck_doviz_kur, sck_sonpoz, "
        sSQL += "sck_imza, "
        sSQL += "sck_srmmrk, "
        sSQL += "sck_kesideyeri, Sck_TCMB_Banka_kodu, Sck_TCMB_Sube_kodu, Sck_TCMB_il_kodu, SckTasra_fl, "
        sSQL += "sck_projekodu, sck_masraf1, sck_masraf1_isleme, sck_masraf2, sck_masraf2_isleme, "
        sSQL += "sck_odul_katkisi_tutari, sck_servis_komisyon_tutari, sck_erken_odeme_faiz_tutari, "
        sSQL += "sck_odul_katkisi_tutari_islendi_fl, sck_servis_komisyon_tutari_islendi_fl, sck_erken_odeme_faiz_tutari_islendi_fl, "
        sSQL += "sck_kredi_karti_tipi, sck_taksit_sayisi, sck_kacinci_taksit, sck_uye_isyeri_no, sck_kredi_karti_no) "
        sSQL += "VALUES ( "
        sSQL += "0 , "  'sck_RECid_DBCno,
        sSQL += "0 , "  'sck_RECid_RECno,
        sSQL += "0 , "  'sck_SpecRECno,
        sSQL += "0 , "  'sck_iptal,
        sSQL += "0 , "  'sck_fileid,
        sSQL += "0 , "  'sck_hidden,
        sSQL += "0 , "  'sck_kilitli,
        sSQL += "0 , "  'sck_degisti,
        sSQL += "0 , "  'sck_checksum,
        sSQL += "0 , "  'sck_create_user,
        sSQL += "GETDATE() , "  'sck_create_date,
        sSQL += "0 , "  'sck_lastup_user,
        sSQL += "GETDATE() , "  'sck_lastup_date,
        sSQL += "'PPC' , "  'sck_special1,
        sSQL += "'' , "  'sck_special2,
        sSQL += "'' , "  'sck_special3,
        sSQL += "0 , "  'sck_firmano,
        sSQL += "0 , "  'sck_subeno,
        ' sck_tip is a Long, so concatenation yields plain digits without quotes; for example 3
        ' becomes "3 , ".
        sSQL += sck_tip & " , "  'sck_tip,
        sSQL += "@RefNo , "  'sck_refno,
        sSQL += "'' , "  'sck_bankano,
        sSQL += "@Borclu , "  'sck_borclu,
        sSQL += "'' , "  'sck_vdaire_no,
        ' The due date comes from dtVadeTarih, while the first and last movement dates below both
        ' use dtTarih. A new row therefore starts with the same first and last movement date.
        sSQL += SQLDateTime(dtVadeTarih) & " , "  'sck_vade,
        ' The amount is not a parameter: whatever text CommaToPoint returns for sck_tutar becomes
        ' part of the SQL. sck_doviz and sck_doviz_kur are fixed at 1.
        sSQL += CommaToPoint(sck_tutar) & " , "  'sck_tutar,
        sSQL += "1 , "  'sck_doviz,
        sSQL += "0 , "  'sck_odenen,
        sSQL += "0 , "  'sck_degerleme_islendi,
        sSQL += "'' , "  'sck_banka_adres1,
        sSQL += "'' , "  'sck_sube_adres2,
        sSQL += "'' , "  'sck_borclu_tel,
        sSQL += "'' , "  'sck_hesapno_sehir,
        sSQL += "'' , "  'sck_no,
        sSQL += "0 , "  'sck_duzen_tarih,
        sSQL += "0 , "  'sck_sahip_cari_cins,
        ' The owner code is sCari_Kodu, while the location code three lines down is sKasa_Kodu
        ' with a fixed kind value. They are independent arguments, so either can end up as an
        ' empty string.
        sSQL += "@CariKodu , "  'sck_sahip_cari_kodu,
        sSQL += "0 , "  'sck_sahip_cari_grupno,
        sSQL += "4 , "  'sck_nerede_cari_cins,
        sSQL += "@KasaKodu , "  'sck_nerede_cari_kodu,
        sSQL += "0 , "  'sck_nerede_cari_grupno,
        ' The "ilk" fields record sEvrakSeri, nEvrakSiraNo and nSatirNo, with the two Long values
        ' concatenated as digits.
        sSQL += SQLDateTime(dtTarih) & " , "  'sck_ilk_hareket_tarihi,
        sSQL += "@EvrakSeri , "  'sck_ilk_evrak_seri,
        sSQL += nEvrakSiraNo & " , "  'sck_ilk_evrak_sira_no,
        sSQL += nSatirNo & ", "  'sck_ilk_evrak_satir_no,
        sSQL += SQLDateTime(dtTarih) & " , "  'sck_son_hareket_tarihi,
        sSQL += "1 , "  'sck_doviz_kur,
        sSQL += "0 , "  'sck_sonpoz,
        sSQL += "0 , "  'sck_imza
        sSQL += "@Srmmrk , " 'sck_srmmrk
        sSQL += "'' , " 'sck_kesideyeri
        sSQL += "'' , " 'Sck_TCMB_Banka_kodu
        sSQL += "'' , " 'Sck_TCMB_Sube_kodu
        sSQL += "'' , " 'Sck_TCMB_il_kodu
        sSQL += "0 , "  'SckTasra_fl
        sSQL += "'' , " 'sck_projekodu
        sSQL += "0 , " 'sck_masraf1
        sSQL += "0 , " 'sck_masraf1_isleme
        sSQL += "0 , " 'sck_masraf2
        sSQL += "0 , " 'sck_masraf2_isleme
        sSQL += "0 , " 'sck_odul_katkisi_tutari
        sSQL += "0 , " 'sck_servis_komisyon_tutari
        sSQL += "0 , " 'sck_erken_odeme_faiz_tutari
        sSQL += "0 , " 'sck_odul_katkisi_tutari_islendi_fl
        sSQL += "0 , " 'sck_servis_komisyon_tutari_islendi_fl
        sSQL += "0 , " 'sck_erken_odeme_faiz_tutari_islendi_fl
        sSQL += "0 , " 'sck_kredi_karti_tipi
        sSQL += "0 , " 'sck_taksit_sayisi
        sSQL += "0 , " 'sck_kacinci_taksit
        sSQL += "'' , " 'sck_uye_isyeri_no
        sSQL += "'')" 'sck_kredi_karti_no
        ' If(x, "") turns Nothing into an empty string. A SqlParameter whose value is Nothing is
        ' not sent, and the statement would then fail for a missing placeholder. Each name must
        ' match its @-placeholder in sSQL exactly.
        cmd.Parameters.Add(New SqlParameter("@RefNo", If(sRefNo, "")))
        cmd.Parameters.Add(New SqlParameter("@Borclu", If(sBorclu, "")))
        cmd.Parameters.Add(New SqlParameter("@CariKodu", If(sCari_Kodu, "")))
        cmd.Parameters.Add(New SqlParameter("@KasaKodu", If(sKasa_Kodu, "")))
        cmd.Parameters.Add(New SqlParameter("@EvrakSeri", If(sEvrakSeri, "")))
        cmd.Parameters.Add(New SqlParameter("@Srmmrk", If(sck_srmmrk, "")))
        cmd.CommandText = sSQL
        ' A SQL error raises SqlException here, and the method leaves before the UPDATE and the
        ' identity read.
        cmd.ExecuteNonQuery()

        ' @@IDENTITY is the last identity value created in this connection's session. This UPDATE
        ' therefore targets the row just inserted and copies its sck_RECno into sck_RECid_RECno,
        ' which the INSERT set to 0. An UPDATE creates no identity, so @@IDENTITY keeps its value
        ' for the next statement.
        sSQL = "UPDATE ODEME_EMIRLERI SET sck_RECid_RECno=sck_RECno WHERE sck_RECno=@@IDENTITY"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' This reads the same number the UPDATE used. For example, if the insert got 1500, the row
        ' ends with sck_RECno = sck_RECid_RECno = 1500 and the method returns 1500.
        cmd.CommandText = "select @@IDENTITY as CekSenetID"
        rs = cmd.ExecuteReader
        ' mCekSenetID starts at 0 and is set only when a row comes back, so 0 is returned if the
        ' reader yields nothing.
        If rs.Read Then
            mCekSenetID = CLng(rs("CekSenetID"))
        End If
        ' On a connection without multiple active result sets, an open reader blocks any further
        ' command on conn, so it is closed before returning.
        rs.Close()

        Return mCekSenetID

    End Function

    ''' <summary>
    ''' Inserts one STOK_HAREKETLERI row, adds one BEDEN_HAREKETLERI row only when Sayi is positive,
    ''' and returns the stock row's identity. If the optional arguments are omitted, the tax pointer
    ''' is 1 and the tax amount is 0. The connection must be open and have no reader pending.
    ''' </summary>
    Function InsertStokHareket(ByVal conn As SqlConnection, ByVal dtTarih As Date, _
                               ByVal sEvrakSeri As String, ByVal nEvrakSiraNo As Long, ByVal nSatirNo As Long, _
                               ByVal sth_tip As Long, ByVal sth_cins As Long, ByVal sth_normal_iade As Long, ByVal sth_evraktip As Long, _
                               ByVal sth_stok_kod As String, ByVal sth_miktar As Double, ByVal sth_birim_pntr As Long, _
                               ByVal sth_cari_kodu As String, ByVal sth_plasiyer_kodu As String, ByVal CariHarID As Long, _
                               ByVal sth_tutar As Double, ByVal mSatirIskonto As Double, _
                               ByVal sth_giris_depo_no As Long, ByVal sth_cikis_depo_no As Long, ByVal Sayi As Long, _
                               ByVal sth_proje_kodu As String, ByVal mIskonto1 As Double, ByVal mIskonto2 As Double, _
                               ByVal mIskonto3 As Double, ByVal mIskonto4 As Double, ByVal mIskonto5 As Double, _
                               ByVal mIskonto6 As Double, Optional ByVal nVergiNo As Long = 1, Optional ByVal mVergiTutar As Double = 0) As Long

        ' As in InsertCekSenet, one command runs every statement here. Its five parameters stay
        ' attached throughout, including for the beden statements, which use none of them.
        Dim cmd As New SqlCommand
        cmd.Connection = conn

        Dim mStokHarID As Long
        Dim rs As SqlDataReader
        Dim sSQL As String

        ''''Stok hareket insert
        sSQL = "INSERT INTO STOK_HAREKETLERI ( sth_RECid_DBCno, sth_RECid_RECno, sth_SpecRECno, sth_iptal, "
        ' This column list and the VALUES part below are paired by position. Any edit must keep
        ' both lists in the same order and the same length.
        sSQL += "sth_fileid, sth_hidden, sth_kilitli, sth_degisti, sth_checksum, sth_create_user, "
        sSQL += "sth_create_date, sth_lastup_user, sth_lastup_date, sth_special1, sth_special2, "
        sSQL += "sth_special3, sth_firmano, sth_subeno, sth_tarih, sth_tip, sth_cins, "
        sSQL += "sth_normal_iade, sth_evraktip, sth_evrakno_seri, sth_evrakno_sira, sth_satirno, "
        sSQL += "sth_belge_no, sth_belge_tarih, sth_stok_kod, sth_isk_mas1, sth_isk_mas2, "
        sSQL += "sth_isk_mas3, sth_isk_mas4, sth_isk_mas5, sth_isk_mas6, sth_isk_mas7, "
        sSQL += "sth_isk_mas8, sth_isk_mas9, sth_isk_mas10, sth_sat_iskmas1, sth_sat_iskmas2, "
        sSQL += "sth_sat_iskmas3, sth_sat_iskmas4, sth_sat_iskmas5, sth_sat_iskmas6, sth_sat_iskmas7, "
        sSQL += "sth_sat_iskmas8, sth_sat_iskmas9, "
        sSQL += "sth_sat_iskmas10, sth_pos_satis, sth_cari_cinsi, sth_cari_kodu, sth_cari_grup_no, "
        sSQL += "sth_isemri_gider_kodu, sth_ismerkezi_kodu, sth_plasiyer_kodu, sth_kur_tarihi, sth_har_doviz_cinsi, "
        sSQL += "sth_har_doviz_kuru, sth_alt_doviz_kuru, sth_stok_doviz_cinsi, sth_stok_doviz_kuru, sth_miktar, "
        sSQL += "sth_miktar2, sth_birim_pntr, sth_tutar, sth_iskonto1, sth_iskonto2, "
        sSQL += "sth_iskonto3, sth_iskonto4, sth_iskonto5, sth_iskonto6, sth_masraf1, sth_masraf2, "
        sSQL += "sth_masraf3, sth_masraf4, sth_vergi_pntr, sth_vergi, sth_masraf_vergi_pntr, sth_masraf_vergi, "
        sSQL += "sth_netagirlik, sth_odeme_op, sth_aciklama, sth_sip_recid_dbcno, sth_sip_recid_recno, "
        sSQL += "sth_fat_recid_dbcno, sth_fat_recid_recno, sth_giris_depo_no, "
        sSQL += "sth_cikis_depo_no, sth_malkbl_sevk_tarihi, sth_cari_srm_merkezi, sth_stok_srm_merkezi, sth_fis_tarihi, "
        sSQL += "sth_fis_sirano, sth_vergisiz_fl, sth_maliyet_ana, sth_maliyet_alternatif, sth_maliyet_orjinal, "
        sSQL += "sth_adres_no, sth_parti_kodu, sth_lot_no, sth_kons_recid_dbcno, sth_kons_recid_recno, sth_subesip_recid_dbcno, "
        sSQL += "sth_subesip_recid_recno, sth_vardiya_tarihi, sth_vardiya_no, sth_satistipi, sth_proje_kodu, "
        sSQL += "sth_ihracat_kredi_kodu, sth_exim_kodu, sth_otv_pntr, sth_otv_vergi, sth_bkm_recid_dbcno, "
        sSQL += "sth_bkm_recid_recno, sth_karsikons_recid_dbcno, sth_karsikons_recid_recno, sth_iade_evrak_seri, sth_iade_evrak_sira, "
        sSQL += "sth_diib_belge_no, sth_diib_satir_no, sth_mensey_ulke_tipi, sth_mensey_ulke_kodu, sth_brutagirlik, "
        sSQL += "sth_halrehmiktari, sth_halrehfiyati, sth_halsandikmiktari, sth_halsandikfiyati, sth_halsandikkdvtutari, "
        sSQL += "sth_disticaret_turu, "
        sSQL += "sth_otvtutari, sth_otvvergisiz_fl, sth_direkt_iscilik_1, sth_direkt_iscilik_2, sth_direkt_iscilik_3, "
        sSQL += "sth_direkt_iscilik_4, sth_direkt_iscilik_5, sth_genel_uretim_1, sth_genel_uretim_2, sth_genel_uretim_3, "
        sSQL += "sth_genel_uretim_4, sth_genel_uretim_5, sth_yat_tes_kodu, sth_oiv_pntr, sth_oiv_vergi, "
        sSQL += "sth_oivvergisiz_fl) "

        sSQL += "VALUES ( "
        sSQL += "0 , "  'sth_RECid_DBCno,
        sSQL += "0 , "  'sth_RECid_RECno,
        sSQL += "0 , "  'sth_SpecRECno,
        sSQL += "0 , "  'sth_iptal,
        sSQL += "0 , "  'sth_fileid,
        sSQL += "0 , "  'sth_hidden,
        sSQL += "0 , "  'sth_kilitli,
        sSQL += "0 , "  'sth_degisti,
        sSQL += "0 , "  'sth_checksum,
        sSQL += "0 , "  'sth_create_user,
        sSQL += "GETDATE() , "  'sth_create_date,
        sSQL += "0 , "  'sth_lastup_user,
        sSQL += "GETDATE() , "  'sth_lastup_date,
        sSQL += "'' , "  'sth_special1,
        sSQL += "'' , "  'sth_special2,
        sSQL += "'' , "  'sth_special3,
        sSQL += "0 , "  'sth_firmano,
        sSQL += "0 , "  'sth_subeno,
        ' dtTarih fills sth_tarih, sth_belge_tarih and sth_malkbl_sevk_tarihi alike, each as
        ' SQLDateTime text spliced into the statement.
        sSQL += SQLDateTime(dtTarih) & " , "  'sth_tarih,
        sSQL += sth_tip & " , "  'sth_tip,
        sSQL += sth_cins & " , "  'sth_cins,
        sSQL += sth_normal_iade & " , "  'sth_normal_iade, 
        sSQL += sth_evraktip & " , "  'sth_evraktip,
        sSQL += "@EvrakSeri , "  'sth_evrakno_seri,
        sSQL += nEvrakSiraNo & ", "  'sth_evrakno_sira,
        sSQL += nSatirNo & " , "  'sth_satirno,
        sSQL += "'' , "  'sth_belge_no,
        sSQL += SQLDateTime(dtTarih) & " , "  'sth_belge_tarih,
        sSQL += "@StokKod , "  'sth_stok_kod,
        ' The ten sth_isk_mas columns are fixed at 1 and the ten sth_sat_iskmas columns at 0. None
        ' of them depends on the arguments.
        sSQL += "1 , "  'sth_isk_mas1,
        sSQL += "1 , "  'sth_isk_mas2,
        sSQL += "1 , "  'sth_isk_mas3,
        sSQL += "1 , "  'sth_isk_mas4,
        sSQL += "1 , "  'sth_isk_mas5,
        sSQL += "1 , "  'sth_isk_mas6,
        sSQL += "1 , "  'sth_isk_mas7,
        sSQL += "1 , "  'sth_isk_mas8,
        sSQL += "1 , "  'sth_isk_mas9,
        sSQL += "1 , "  'sth_isk_mas10,
        sSQL += "0 , "  'sth_sat_iskmas1,
        sSQL += "0 , "  'sth_sat_iskmas2,
        sSQL += "0 , "  'sth_sat_iskmas3,
        sSQL += "0 , "  'sth_sat_iskmas4,
        sSQL += "0 , "  'sth_sat_iskmas5,
        sSQL += "0 , "  'sth_sat_iskmas6,
        sSQL += "0 , "  'sth_sat_iskmas7,
        sSQL += "0 , "  'sth_sat_iskmas8,
        sSQL += "0 , "  'sth_sat_iskmas9,
        sSQL += "0 , "  'sth_sat_iskmas10,
        sSQL += "0 , "  'sth_pos_satis,
        sSQL += "0 , "  'sth_cari_cinsi,
        sSQL += "@CariKodu , "  'sth_cari_kodu,
        sSQL += "0 , "  'sth_cari_grup_no,
        sSQL += "'' , "  'sth_isemri_gider_kodu,
        sSQL += "'' , "  'sth_ismerkezi_kodu,
        ' @SomKod is filled from the module-level glb_som_kod rather than from an argument. It is
        ' used again for sth_cari_srm_merkezi, since one parameter may appear more than once in
        ' the SQL.
        sSQL += "@SomKod , "  'sth_plasiyer_kodu,
        ' For a datetime column, SQL Server reads the time-only string '00:00:00' as midnight of
        ' its base date, 1900-01-01. sth_fis_tarihi and sth_vardiya_tarihi get the same literal.
        sSQL += "'00:00:00' , "  'sth_kur_tarihi,
        sSQL += "0 , "  'sth_har_doviz_cinsi,
        sSQL += "1 , "  'sth_har_doviz_kuru,
        sSQL += "1 , "  'sth_alt_doviz_kuru,
        sSQL += "0 , "  'sth_stok_doviz_cinsi,
        sSQL += "1 , "  'sth_stok_doviz_kuru,
        ' sth_miktar fills sth_miktar, sth_miktar2 and later BdnHar_HarGor. A quantity of 12.5
        ' therefore lands in all three as the same CommaToPoint text.
        sSQL += CommaToPoint(sth_miktar) & " , "  'sth_miktar,
        sSQL += CommaToPoint(sth_miktar) & " , "  'sth_miktar2,
        sSQL += sth_birim_pntr & " , "  'sth_birim_pntr,
        sSQL += CommaToPoint(sth_tutar) & " , "  'sth_tutar,
        ' The six mIskonto values go in order into sth_iskonto1 through sth_iskonto6, each as
        ' CommaToPoint text.
        sSQL += CommaToPoint(mIskonto1) & ", "  'sth_iskonto1,
        sSQL += CommaToPoint(mIskonto2) & ", "  'sth_iskonto2,
        sSQL += CommaToPoint(mIskonto3) & ", "  'sth_iskonto3,
        sSQL += CommaToPoint(mIskonto4) & ", "  'sth_iskonto4,
        sSQL += CommaToPoint(mIskonto5) & ", "  'sth_iskonto5,
        sSQL += CommaToPoint(mIskonto6) & ", "  'sth_iskonto6,
        sSQL += "0 , "  'sth_masraf1,
        sSQL += "0 , "  'sth_masraf2,
        sSQL += "0 , "  'sth_masraf3,
        sSQL += "0 , "  'sth_masraf4,

        ' With the default arguments, nVergiNo = 1 and mVergiTutar = 0 yield "1, 0, " for
        ' sth_vergi_pntr and sth_vergi.
        sSQL += nVergiNo & ", "  'sth_vergi_pntr,
        sSQL += CommaToPoint(mVergiTutar) & ", "  'sth_vergi,

        sSQL += "0 , "  'sth_masraf_vergi_pntr,
        sSQL += "0 , "  'sth_masraf_vergi,
        sSQL += "0 , "  'sth_netagirlik,
        sSQL += "0 , "  'sth_odeme_op,
        sSQL += "'' , "  'sth_aciklama,
        sSQL += "0 , "  'sth_sip_recid_dbcno,
        sSQL += "0 , "  'sth_sip_recid_recno,
        sSQL += "0 , "  'sth_fat_recid_dbcno,
        ' CariHarID goes into sth_fat_recid_recno while sth_fat_recid_dbcno stays 0, so the caller
        ' decides which record number this row refers to.
        sSQL += CariHarID & " , "  'sth_fat_recid_recno,
        sSQL += sth_giris_depo_no & " , "  'sth_giris_depo_no,
        sSQL += sth_cikis_depo_no & " , "  'sth_cikis_depo_no,
        sSQL += SQLDateTime(dtTarih) & " , "  'sth_malkbl_sevk_tarihi,
        sSQL += "@SomKod , "  'sth_cari_srm_merkezi,
        sSQL += "'' , "  'sth_stok_srm_merkezi
        sSQL += "'00:00:00' , "  'sth_fis_tarihi,
        sSQL += "0 , "  'sth_fis_sirano,
        sSQL += "0 , "  'sth_vergisiz_fl,
        sSQL += "0 , "  'sth_maliyet_ana,
        sSQL += "0 , "  'sth_maliyet_alternatif,
        sSQL += "0 , "  'sth_maliyet_orjinal,
        sSQL += "1 , "  'sth_adres_no,
        sSQL += "'' , "  'sth_parti_kodu,
        sSQL += "0 , "  'sth_lot_no,
        sSQL += "0 , "  'sth_kons_recid_dbcno,
        sSQL += "0 , "  'sth_kons_recid_recno,
        sSQL += "0 , "  'sth_subesip_recid_dbcno,
        sSQL += "0 , "  'sth_subesip_recid_recno,
        sSQL += "'00:00:00' , "  'sth_vardiya_tarihi,
        sSQL += "0 , "  'sth_vardiya_no,
        sSQL += "0 , "  'sth_satistipi,
        sSQL += "@ProjeKodu , "  'sth_proje_kodu,
        sSQL += "'' , "  'sth_ihracat_kredi_kodu
        sSQL += "'' , "  'sth_exim_kodu,
        sSQL += "0 , "  'sth_otv_pntr,
        sSQL += "0 , "  'sth_otv_vergi,
        sSQL += "0 , "  'sth_bkm_recid_dbcno,
        sSQL += "0 , "  'sth_bkm_recid_recno,
        sSQL += "0 , "  'sth_karsikons_recid_dbcno,
        sSQL += "0 , "  'sth_karsikons_recid_recno,
        sSQL += "'' , "  'sth_iade_evrak_seri,
        sSQL += "0 , "  'sth_iade_evrak_sira,
        sSQL += "'' , "  'sth_diib_belge_no,
        sSQL += "0 , "  'sth_diib_satir_no,
        sSQL += "0 , "  'sth_mensey_ulke_tipi,
        sSQL += "'' , "  'sth_mensey_ulke_kodu,
        sSQL += "0 , "  'sth_brutagirlik,
        sSQL += "0 , "  'sth_halrehmiktari,
        sSQL += "0 , "  'sth_halrehfiyati,
        sSQL += "0 , "  'sth_halsandikmiktari,
        sSQL += "0 , "  'sth_halsandikfiyati,
        sSQL += "0 , "  'sth_halsandikkdvtutari,
        sSQL += "0 , "  'sth_disticaret_turu,
        sSQL += "0 , "  'sth_otvtutari,
        sSQL += "0 , "  'sth_otvvergisiz_fl,
        sSQL += "0 , "  'sth_direkt_iscilik_1,
        sSQL += "0 , "  'sth_direkt_iscilik_2,
        sSQL += "0 , "  'sth_direkt_iscilik_3,
        sSQL += "0 , "  'sth_direkt_iscilik_4,
        sSQL += "0 , "  'sth_direkt_iscilik_5,
        sSQL += "0 , "  'sth_genel_uretim_1,
        sSQL += "0 , "  'sth_genel_uretim_2,
        sSQL += "0 , "  'sth_genel_uretim_3,
        sSQL += "0 , "  'sth_genel_uretim_4,
        sSQL += "0 , "  'sth_genel_uretim_5,
        sSQL += "'' , "  'sth_yat_tes_kodu
        sSQL += "0 , "  'sth_oiv_pntr
        sSQL += "0 , "  'sth_oiv_vergi,
        sSQL += "0)" 'sth_oivvergisiz_fl,
        cmd.Parameters.Add(New SqlParameter("@EvrakSeri", If(sEvrakSeri, "")))
        cmd.Parameters.Add(New SqlParameter("@StokKod", If(sth_stok_kod, "")))
        cmd.Parameters.Add(New SqlParameter("@CariKodu", If(sth_cari_kodu, "")))
        cmd.Parameters.Add(New SqlParameter("@SomKod", If(glb_som_kod, "")))
        ' Unlike the other parameters, the project code goes through Trim. Trim returns an empty
        ' string for Nothing and drops leading and trailing spaces, so " P1 " is stored as "P1".
        cmd.Parameters.Add(New SqlParameter("@ProjeKodu", Trim(sth_proje_kodu)))
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' This is the same identity step as in InsertCekSenet: it copies sth_RECno into
        ' sth_RECid_RECno for the row just inserted and leaves @@IDENTITY unchanged.
        sSQL = "UPDATE STOK_HAREKETLERI SET sth_RECid_RECno=sth_RECno WHERE sth_RECno=@@IDENTITY"
        cmd.CommandText = sSQL
        cmd.ExecuteNonQuery()

        ' mStokHarID is read now, before the beden insert changes @@IDENTITY, so the return value
        ' is the stock row's identity.
        cmd.CommandText = "select @@IDENTITY as StokHarID"
        rs = cmd.ExecuteReader
        If rs.Read Then
            mStokHarID = CLng(rs("StokHarID"))
        End If
        ' The reader must be closed here, or the beden statements could not run on the same
        ' connection.
        rs.Close()
       
        ''''Beden hareket insert
        If Sayi > 0 Then
            ' This runs only for Sayi > 0. With zero or a negative Sayi, nothing more is written
            ' and the stock row's identity is returned at once.
            sSQL = "INSERT INTO BEDEN_HAREKETLERI ( BdnHar_RECid_DBCno, BdnHar_RECid_RECno, "
            sSQL += "BdnHar_Spec_Rec_no, BdnHar_iptal, BdnHar_fileid, BdnHar_hidden, BdnHar_kilitli, "
            sSQL += "BdnHar_degisti, BdnHar_checksum, BdnHar_create_user, BdnHar_create_date, "
            sSQL += "BdnHar_lastup_user, BdnHar_lastup_date, BdnHar_special1, BdnHar_special2, "
            sSQL += "BdnHar_special3, BdnHar_Tipi, BdnHar_DRECid_DBCno, BdnHar_DRECid_RECno, "
            sSQL += "BdnHar_BedenNo, BdnHar_HarGor, BdnHar_KnsIsGor, "
            sSQL += "BdnHar_KnsFat, BdnHar_TesMik) "
            sSQL += "VALUES ( "
            sSQL += "0 , "  'BdnHar_RECid_DBCno,
            sSQL += "0 , "  'BdnHar_RECid_RECno,
            sSQL += "0 , "  'BdnHar_Spec_Rec_no,
            sSQL += "0 , "  'BdnHar_iptal,
            sSQL += "0 , "  'BdnHar_fileid,
            sSQL += "0 , "  'BdnHar_hidden,
            sSQL += "0 , "  'BdnHar_kilitli,
            sSQL += "0 , "  'BdnHar_degisti,
            sSQL += "0 , "  'BdnHar_checksum,
            sSQL += "0 , "  'BdnHar_create_user,
            ' Unlike the other two tables, the create and update dates here are the literal 0
            ' rather than GETDATE(). A datetime column reads 0 as 1900-01-01.
            sSQL += "0 , "  'BdnHar_create_date,
            sSQL += "0 , "  'BdnHar_lastup_user,
            sSQL += "0 , "  'BdnHar_lastup_date,
            sSQL += "'' , "  'BdnHar_special1,
            sSQL += "'' , "  'BdnHar_special2,
            sSQL += "'' , "  'BdnHar_special3,
            sSQL += "'S' , "  'BdnHar_Tipi,
            sSQL += "0 , "  'BdnHar_DRECid_DBCno,
            ' @@IDENTITY still holds the stock row's identity here, because only an UPDATE and a
            ' SELECT have run since that INSERT. BdnHar_DRECid_RECno therefore links this row to
            ' the stock row.
            sSQL += "@@IDENTITY , "  'BdnHar_DRECid_RECno,
            ' Sayi itself is stored as BdnHar_BedenNo; for example, Sayi = 3 writes 3.
            sSQL += Sayi & ", "  'BdnHar_BedenNo,  
            sSQL += CommaToPoint(sth_miktar) & " , "  'BdnHar_HarGor,
            sSQL += "0 , "  'BdnHar_KnsIsGor, 
            sSQL += "0 , "  'BdnHar_KnsFat
            sSQL += "0)"  'BdnHar_TesMik,  
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()

            ' After the beden INSERT, @@IDENTITY refers to the new beden row. This UPDATE
            ' therefore copies that row's own BdnHar_RECno into its BdnHar_RECid_RECno, not the
            ' stock row's number.
            sSQL = "UPDATE BEDEN_HAREKETLERI SET BdnHar_RECid_RECno=BdnHar_RECno WHERE BdnHar_RECno=@@IDENTITY"
            cmd.CommandText = sSQL
            cmd.ExecuteNonQuery()
        End If

        ' The returned value is the stock row's identity captured before the beden insert, or 0 if
        ' no row was read.
        Return mStokHarID

    End Function

End Module
