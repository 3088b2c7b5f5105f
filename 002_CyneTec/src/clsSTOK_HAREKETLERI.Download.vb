' Download_All_FromServer copies rows of the table named by pTABLENAME from the SQL Server
' connection dbConn into the same table on the local SQL Server CE connection dbConnCE. It has
' three modes: a full reload that empties the local table first, a resume that fetches only rows
' above the highest local sth_RECno, and a modified-only pass that fetches rows changed since the
' newest local sth_lastup_date. Each mode works by appending a clause to the shared sFilter field,
' and the original filter is put back before the method returns. Each row read is loaded into the
' class's sth_ fields and then written through Insert_Local or Update_Local. The globals
' glb_ProsesMaxRecord, glb_ProsesActiveRecord and glb_ProsesCanceled carry progress and
' cancellation between this loop and the rest of the program.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class clsSTOK_HAREKETLERI 
    Implements IDisposable
#Region " InterFace Implementations : Download_All_FromServer "

    ''' <summary>
    ''' Returns True once the read loop ends, whether it ran to the end or was cancelled, and False
    ''' on any error or a failed connection. bOnlyModified takes precedence: when it is True,
    ''' bKaldigiYerdenDevanEt is ignored for both the filter and the insert-or-update choice.
    ''' </summary>
    Public Function Download_All_FromServer( _
        Optional ByVal bOnlyModified As Boolean = False, _
        Optional ByVal bKaldigiYerdenDevanEt As Boolean = False _
    ) As Boolean
        ' Any error jumps to Catch_Err with bFonReturnValue still False. The error path closes the
        ' readers and calls StopDBConn when this call opened the connection.
        On Error GoTo Catch_Err

        ' Despite its name, this flag is False when this call had to start the connection. Both
        ' exit paths call StopDBConn only in that case, so a connection the caller already had
        ' open stays open.
        Dim bNewConnectionOpenedHere As Boolean
        Dim rsServer_Cmd As New SqlClient.SqlCommand
        Dim rsSource_Cmd As New SqlServerCe.SqlCeCommand
        Dim rsTarget_Cmd As New SqlServerCe.SqlCeCommand
        Dim rsTarget_DR As SqlCeDataReader
        Dim rsSource_DR As SqlCeDataReader
        Dim bInsert As Boolean
        Dim rsServer_DR As System.Data.SqlClient.SqlDataReader
        Dim bFonReturnValue As Boolean = False
        ' sFilter is a class field that the branches below extend. Saving it here lets both exits
        ' restore it, so repeated calls do not pile up clauses.
        Dim sFilterOrj As String = sFilter

#If UseMsgBox Then
        If bShowDebug Then MsgBox(Me.pTABLENAME & ".Download_All_FromServer Start!")
#Else
        Debug.WriteLine(Me.pTABLENAME & ".Download_All_FromServer Start!")
#End If

        ' If StartDBConn fails, a message box is shown and the method returns False before
        ' touching either database.
        If dbConn.State <> ConnectionState.Open Then
            bNewConnectionOpenedHere = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bFonReturnValue
            End If
        Else
            bNewConnectionOpenedHere = True
        End If


        ' The local table is prepared here, and the server filter is widened, before anything is
        ' read from the server, because the server queries below depend on the adjusted sFilter.
        If bOnlyModified = False Then
            rsTarget_Cmd.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = False Then
                'tüm tablo komple silinip ineceğinden kendi tablosunu temizliyor.
                rsTarget_Cmd.CommandText = "DELETE FROM " & pTABLENAME & ""
                ' The delete ignores sFilter and removes every local row, even when the caller's
                ' filter will bring back only part of the server table.
                rsTarget_Cmd.ExecuteNonQuery()
            Else
                'Kaldığı yerden devan edecek 
                rsTarget_Cmd.CommandText = "SELECT MAX(sth_RECno) as MAX_RECno FROM " & pTABLENAME & " WHERE 1=1 "
                ' Reads the highest sth_RECno already stored locally. This works as a resume point
                ' because the full download orders server rows by sth_RECno, so an interrupted run
                ' leaves a contiguous prefix.
                rsTarget_DR = rsTarget_Cmd.ExecuteReader
                If rsTarget_DR.Read Then
                    ' If the local max is 500, the server query gains "AND sth_RECno > 500", so
                    ' the fetch restarts at 501. An empty local table gives NULL, which becomes 0
                    ' and fetches every row. The clause has no leading space and relies on the
                    ' preceding text ending in a space.
                    sFilter = sFilter & "AND sth_RECno > " & IfDBNull(rsTarget_DR("MAX_RECno"), 0)
                End If
                rsTarget_DR.Close()
                rsTarget_DR.Dispose()
            End If
            rsTarget_Cmd.Dispose()
        Else
            rsSource_Cmd.Connection = dbConnCE
            ' The caller's sFilter is applied to the local table too, so the newest change date is
            ' taken only from the rows this filter covers.
            rsSource_Cmd.CommandText = "SELECT MAX(sth_lastup_date) as MAX_EditDate FROM " & pTABLENAME & " WHERE 1=1 " & sFilter
            rsSource_DR = rsSource_Cmd.ExecuteReader
            If rsSource_DR.Read Then
                If Not IsDBNull(rsSource_DR("MAX_EditDate")) Then
                    ' Using >= rather than > fetches again the rows stamped with the newest local
                    ' date. They pass the per-row existence check and are updated rather than
                    ' duplicated. When the local table is empty, no clause is added and every
                    ' filtered server row is fetched.
                    sFilter = sFilter & " AND sth_lastup_date>=" & SQLDateTime(rsSource_DR("MAX_EditDate")) & " "
                End If
            End If
            rsSource_DR.Close()
            rsSource_DR.Dispose()
            rsSource_Cmd.Dispose()
        End If

        rsServer_Cmd.Connection = dbConn
        ' The count uses the same filter as the data query, so glb_ProsesMaxRecord matches the
        ' number of rows the loop will read, apart from changes made on the server in between.
        rsServer_Cmd.CommandText = _
            "SELECT COUNT(*) ToplamKayit FROM " & pTABLENAME & " WITH (NOLOCK) WHERE 1=1 " & sFilter

        rsServer_DR = rsServer_Cmd.ExecuteReader
        ' Both progress counters are reset before the count is read. A failed count therefore
        ' leaves the maximum at 0 rather than at a value from an earlier run.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rsServer_DR.Read Then
            glb_ProsesMaxRecord = IfDBNull(rsServer_DR("ToplamKayit"), 0)
        End If
        rsServer_DR.Close()


        ' The column list must name every column the loop reads by name. A column missing from it
        ' makes the reader lookup throw, which sends control to Catch_Err.
        rsServer_Cmd.CommandText = _
            "SELECT sth_RECno, sth_RECid_DBCno,sth_RECid_RECno,sth_SpecRECno,sth_iptal,sth_fileid,sth_hidden,sth_kilitli, " & _
            "sth_degisti,sth_checksum,sth_create_user,sth_create_date,sth_lastup_user,sth_lastup_date,sth_special1, " & _
            "sth_special2,sth_special3,sth_firmano,sth_subeno,sth_tarih,sth_tip,sth_cins, " & _
            "sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_satirno,sth_belge_no,sth_belge_tarih, " & _
            "sth_stok_kod,sth_isk_mas1,sth_isk_mas2,sth_isk_mas3,sth_isk_mas4,sth_isk_mas5,sth_isk_mas6, " & _
            "sth_isk_mas7,sth_isk_mas8,sth_isk_mas9,sth_isk_mas10,sth_sat_iskmas1,sth_sat_iskmas2,sth_sat_iskmas3, " & _
            "sth_sat_iskmas4,sth_sat_iskmas5,sth_sat_iskmas6,sth_sat_iskmas7,sth_sat_iskmas8,sth_sat_iskmas9,sth_sat_iskmas10, " & _
            "sth_pos_satis,sth_cari_cinsi,sth_cari_kodu,sth_cari_grup_no,sth_isemri_gider_kodu,sth_ismerkezi_kodu,sth_plasiyer_kodu, " & _
            "sth_kur_tarihi,sth_har_doviz_cinsi,sth_har_doviz_kuru,sth_alt_doviz_kuru,sth_stok_doviz_cinsi,sth_stok_doviz_kuru,sth_miktar, " & _
            "sth_miktar2,sth_birim_pntr,sth_tutar,sth_iskonto1,sth_iskonto2,sth_iskonto3,sth_iskonto4, " & _
            "sth_iskonto5,sth_iskonto6,sth_masraf1,sth_masraf2,sth_masraf3,sth_masraf4,sth_vergi_pntr, " & _
            "sth_vergi,sth_masraf_vergi_pntr,sth_masraf_vergi,sth_netagirlik,sth_odeme_op,sth_aciklama,sth_sip_recid_dbcno, " & _
            "sth_sip_recid_recno,sth_fat_recid_dbcno,sth_fat_recid_recno,sth_giris_depo_no,sth_cikis_depo_no,sth_malkbl_sevk_tarihi,sth_cari_srm_merkezi, " & _
            "sth_stok_srm_merkezi,sth_fis_tarihi,sth_fis_sirano,sth_vergisiz_fl,sth_maliyet_ana,sth_maliyet_alternatif,sth_maliyet_orjinal, " & _
            "sth_adres_no,sth_parti_kodu,sth_lot_no,sth_kons_recid_dbcno,sth_kons_recid_recno,sth_subesip_recid_dbcno,sth_subesip_recid_recno, " & _
            "sth_vardiya_tarihi,sth_vardiya_no,sth_satistipi,sth_proje_kodu,sth_ihracat_kredi_kodu,sth_exim_kodu,sth_otv_pntr, " & _
            "sth_otv_vergi,sth_bkm_recid_dbcno,sth_bkm_recid_recno,sth_karsikons_recid_dbcno,sth_karsikons_recid_recno,sth_iade_evrak_seri,sth_iade_evrak_sira, " & _
            "sth_diib_belge_no,sth_diib_satir_no,sth_mensey_ulke_tipi,sth_mensey_ulke_kodu,sth_brutagirlik,sth_halrehmiktari,sth_halrehfiyati, " & _
            "sth_halsandikmiktari,sth_halsandikfiyati,sth_halsandikkdvtutari,sth_disticaret_turu,sth_otvtutari,sth_otvvergisiz_fl,sth_direkt_iscilik_1, " & _
            "sth_direkt_iscilik_2,sth_direkt_iscilik_3,sth_direkt_iscilik_4,sth_direkt_iscilik_5,sth_genel_uretim_1,sth_genel_uretim_2,sth_genel_uretim_3, " & _
            "sth_genel_uretim_4,sth_genel_uretim_5,sth_yat_tes_kodu,sth_oiv_pntr,sth_oiv_vergi,sth_oivvergisiz_fl " & _
            "FROM " & _
            pTABLENAME & " WITH (NOLOCK) WHERE 1=1 " & sFilter

        ' In modified mode, rows come oldest change first, with sth_RECno breaking ties. In full
        ' and resume modes, ascending sth_RECno keeps the local maximum a valid resume point if
        ' the loop is cancelled.
        If bOnlyModified Then
            rsServer_Cmd.CommandText = rsServer_Cmd.CommandText & " " & _
            " ORDER BY sth_lastup_date,sth_RECno "
        Else
            rsServer_Cmd.CommandText = rsServer_Cmd.CommandText & _
            " ORDER BY sth_RECno "
        End If

        rsServer_DR = rsServer_Cmd.ExecuteReader
        While rsServer_DR.Read()
            ' Counts rows as they are read so the progress display can compare this value with
            ' glb_ProsesMaxRecord.
            glb_ProsesActiveRecord += 1

            ' NULL server values are replaced with 0, an empty string or 1900-01-01, depending on
            ' the column type. A local row therefore cannot tell a server NULL from a real zero or
            ' empty value.
            sth_RECno = IfDBNull(rsServer_DR("sth_RECno"), 0)
            sth_RECid_DBCno = IfDBNull(rsServer_DR("sth_RECid_DBCno"), 0)
            sth_RECid_RECno = IfDBNull(rsServer_DR("sth_RECid_RECno"), 0)
            sth_SpecRECno = IfDBNull(rsServer_DR("sth_SpecRECno"), 0)
            sth_iptal = IfDBNull(rsServer_DR("sth_iptal"), 0)
            sth_fileid = IfDBNull(rsServer_DR("sth_fileid"), 0)
            sth_hidden = IfDBNull(rsServer_DR("sth_hidden"), 0)
            sth_kilitli = IfDBNull(rsServer_DR("sth_kilitli"), 0)
            sth_degisti = IfDBNull(rsServer_DR("sth_degisti"), 0)
            sth_checksum = IfDBNull(rsServer_DR("sth_checksum"), 0)
            sth_create_user = IfDBNull(rsServer_DR("sth_create_user"), 0)
            sth_create_date = IfDBNull(rsServer_DR("sth_create_date"), DateSerial(1900, 1, 1))
            sth_lastup_user = IfDBNull(rsServer_DR("sth_lastup_user"), 0)
            sth_lastup_date = IfDBNull(rsServer_DR("sth_lastup_date"), DateSerial(1900, 1, 1))
            ' Single quotes in text columns are turned into spaces. Stored text can therefore
            ' differ from the server copy in that character.
            sth_special1 = Replace(IfDBNull(rsServer_DR("sth_special1"), ""), "'", " ")
            sth_special2 = Replace(IfDBNull(rsServer_DR("sth_special2"), ""), "'", " ")
            sth_special3 = Replace(IfDBNull(rsServer_DR("sth_special3"), ""), "'", " ")
            sth_firmano = IfDBNull(rsServer_DR("sth_firmano"), 0)
            sth_subeno = IfDBNull(rsServer_DR("sth_subeno"), 0)
            sth_tarih = IfDBNull(rsServer_DR("sth_tarih"), DateSerial(1900, 1, 1))
            sth_tip = IfDBNull(rsServer_DR("sth_tip"), 0)
            sth_cins = IfDBNull(rsServer_DR("sth_cins"), 0)
            sth_normal_iade = IfDBNull(rsServer_DR("sth_normal_iade"), 0)
            sth_evraktip = IfDBNull(rsServer_DR("sth_evraktip"), 0)
            sth_evrakno_seri = Replace(IfDBNull(rsServer_DR("sth_evrakno_seri"), ""), "'", " ")
            sth_evrakno_sira = IfDBNull(rsServer_DR("sth_evrakno_sira"), 0)
            sth_satirno = IfDBNull(rsServer_DR("sth_satirno"), 0)
            sth_belge_no = Replace(IfDBNull(rsServer_DR("sth_belge_no"), ""), "'", " ")
            sth_belge_tarih = IfDBNull(rsServer_DR("sth_belge_tarih"), DateSerial(1900, 1, 1))
            sth_stok_kod = Replace(IfDBNull(rsServer_DR("sth_stok_kod"), ""), "'", " ")
            sth_isk_mas1 = IfDBNull(rsServer_DR("sth_isk_mas1"), 0)
            sth_isk_mas2 = IfDBNull(rsServer_DR("sth_isk_mas2"), 0)
            sth_isk_mas3 = IfDBNull(rsServer_DR("sth_isk_mas3"), 0)
            sth_isk_mas4 = IfDBNull(rsServer_DR("sth_isk_mas4"), 0)
            sth_isk_mas5 = IfDBNull(rsServer_DR("sth_isk_mas5"), 0)
            sth_isk_mas6 = IfDBNull(rsServer_DR("sth_isk_mas6"), 0)
            sth_isk_mas7 = IfDBNull(rsServer_DR("sth_isk_mas7"), 0)
            sth_isk_mas8 = IfDBNull(rsServer_DR("sth_isk_mas8"), 0)
            sth_isk_mas9 = IfDBNull(rsServer_DR("sth_isk_mas9"), 0)
            sth_isk_mas10 = IfDBNull(rsServer_DR("sth_isk_mas10"), 0)
            sth_sat_iskmas1 = IfDBNull(rsServer_DR("sth_sat_iskmas1"), 0)
            sth_sat_iskmas2 = IfDBNull(rsServer_DR("sth_sat_iskmas2"), 0)
            sth_sat_iskmas3 = IfDBNull(rsServer_DR("sth_sat_iskmas3"), 0)
            sth_sat_iskmas4 = IfDBNull(rsServer_DR("sth_sat_iskmas4"), 0)
            sth_sat_iskmas5 = IfDBNull(rsServer_DR("sth_sat_iskmas5"), 0)
            sth_sat_iskmas6 = IfDBNull(rsServer_DR("sth_sat_iskmas6"), 0)
            sth_sat_iskmas7 = IfDBNull(rsServer_DR("sth_sat_iskmas7"), 0)
            sth_sat_iskmas8 = IfDBNull(rsServer_DR("sth_sat_iskmas8"), 0)
            sth_sat_iskmas9 = IfDBNull(rsServer_DR("sth_sat_iskmas9"), 0)
            sth_sat_iskmas10 = IfDBNull(rsServer_DR("sth_sat_iskmas10"), 0)
            sth_pos_satis = IfDBNull(rsServer_DR("sth_pos_satis"), 0)
            sth_cari_cinsi = IfDBNull(rsServer_DR("sth_cari_cinsi"), 0)
            sth_cari_kodu = Replace(IfDBNull(rsServer_DR("sth_cari_kodu"), ""), "'", " ")
            sth_cari_grup_no = IfDBNull(rsServer_DR("sth_cari_grup_no"), 0)
            sth_isemri_gider_kodu = Replace(IfDBNull(rsServer_DR("sth_isemri_gider_kodu"), ""), "'", " ")
            sth_ismerkezi_kodu = Replace(IfDBNull(rsServer_DR("sth_ismerkezi_kodu"), ""), "'", " ")
            sth_plasiyer_kodu = Replace(IfDBNull(rsServer_DR("sth_plasiyer_kodu"), ""), "'", " ")
            sth_kur_tarihi = IfDBNull(rsServer_DR("sth_kur_tarihi"), DateSerial(1900, 1, 1))
            sth_har_doviz_cinsi = IfDBNull(rsServer_DR("sth_har_doviz_cinsi"), 0)
            sth_har_doviz_kuru = IfDBNull(rsServer_DR("sth_har_doviz_kuru"), 0)
            sth_alt_doviz_kuru = IfDBNull(rsServer_DR("sth_alt_doviz_kuru"), 0)
            sth_stok_doviz_cinsi = IfDBNull(rsServer_DR("sth_stok_doviz_cinsi"), 0)
            sth_stok_doviz_kuru = IfDBNull(rsServer_DR("sth_stok_doviz_kuru"), 0)
            sth_miktar = IfDBNull(rsServer_DR("sth_miktar"), 0)
            sth_miktar2 = IfDBNull(rsServer_DR("sth_miktar2"), 0)
            sth_birim_pntr = IfDBNull(rsServer_DR("sth_birim_pntr"), 0)
            sth_tutar = IfDBNull(rsServer_DR("sth_tutar"), 0)
            sth_iskonto1 = IfDBNull(rsServer_DR("sth_iskonto1"), 0)
            sth_iskonto2 = IfDBNull(rsServer_DR("sth_iskonto2"), 0)
            sth_iskonto3 = IfDBNull(rsServer_DR("sth_iskonto3"), 0)
            sth_iskonto4 = IfDBNull(rsServer_DR("sth_iskonto4"), 0)
            sth_iskonto5 = IfDBNull(rsServer_DR("sth_iskonto5"), 0)
            sth_iskonto6 = IfDBNull(rsServer_DR("sth_iskonto6"), 0)
            sth_masraf1 = IfDBNull(rsServer_DR("sth_masraf1"), 0)
            sth_masraf2 = IfDBNull(rsServer_DR("sth_masraf2"), 0)
            sth_masraf3 = IfDBNull(rsServer_DR("sth_masraf3"), 0)
            sth_masraf4 = IfDBNull(rsServer_DR("sth_masraf4"), 0)
            sth_vergi_pntr = IfDBNull(rsServer_DR("sth_vergi_pntr"), 0)
            sth_vergi = IfDBNull(rsServer_DR("sth_vergi"), 0)
            sth_masraf_vergi_pntr = IfDBNull(rsServer_DR("sth_masraf_vergi_pntr"), 0)
            sth_masraf_vergi = IfDBNull(rsServer_DR("sth_masraf_vergi"), 0)
            sth_netagirlik = IfDBNull(rsServer_DR("sth_netagirlik"), 0)
            sth_odeme_op = IfDBNull(rsServer_DR("sth_odeme_op"), 0)
            sth_aciklama = Replace(IfDBNull(rsServer_DR("sth_aciklama"), ""), "'", " ")
            sth_sip_recid_dbcno = IfDBNull(rsServer_DR("sth_sip_recid_dbcno"), 0)
            sth_sip_recid_recno = IfDBNull(rsServer_DR("sth_sip_recid_recno"), 0)
            sth_fat_recid_dbcno = IfDBNull(rsServer_DR("sth_fat_recid_dbcno"), 0)
            sth_fat_recid_recno = IfDBNull(rsServer_DR("sth_fat_recid_recno"), 0)
            sth_giris_depo_no = IfDBNull(rsServer_DR("sth_giris_depo_no"), 0)
            sth_cikis_depo_no = IfDBNull(rsServer_DR("sth_cikis_depo_no"), 0)
            sth_malkbl_sevk_tarihi = IfDBNull(rsServer_DR("sth_malkbl_sevk_tarihi"), DateSerial(1900, 1, 1))
            sth_cari_srm_merkezi = Replace(IfDBNull(rsServer_DR("sth_cari_srm_merkezi"), ""), "'", " ")
            sth_stok_srm_merkezi = Replace(IfDBNull(rsServer_DR("sth_stok_srm_merkezi"), ""), "'", " ")
            sth_fis_tarihi = IfDBNull(rsServer_DR("sth_fis_tarihi"), DateSerial(1900, 1, 1))
            sth_fis_sirano = IfDBNull(rsServer_DR("sth_fis_sirano"), 0)
            sth_vergisiz_fl = IfDBNull(rsServer_DR("sth_vergisiz_fl"), 0)
            sth_maliyet_ana = IfDBNull(rsServer_DR("sth_maliyet_ana"), 0)
            sth_maliyet_alternatif = IfDBNull(rsServer_DR("sth_maliyet_alternatif"), 0)
            sth_maliyet_orjinal = IfDBNull(rsServer_DR("sth_maliyet_orjinal"), 0)
            sth_adres_no = IfDBNull(rsServer_DR("sth_adres_no"), 0)
            sth_parti_kodu = Replace(IfDBNull(rsServer_DR("sth_parti_kodu"), ""), "'", " ")
            sth_lot_no = IfDBNull(rsServer_DR("sth_lot_no"), 0)
            sth_kons_recid_dbcno = IfDBNull(rsServer_DR("sth_kons_recid_dbcno"), 0)
            sth_kons_recid_recno = IfDBNull(rsServer_DR("sth_kons_recid_recno"), 0)
            sth_subesip_recid_dbcno = IfDBNull(rsServer_DR("sth_subesip_recid_dbcno"), 0)
            sth_subesip_recid_recno = IfDBNull(rsServer_DR("sth_subesip_recid_recno"), 0)
            sth_vardiya_tarihi = IfDBNull(rsServer_DR("sth_vardiya_tarihi"), DateSerial(1900, 1, 1))
            sth_vardiya_no = IfDBNull(rsServer_DR("sth_vardiya_no"), 0)
            sth_satistipi = IfDBNull(rsServer_DR("sth_satistipi"), 0)
            sth_proje_kodu = Replace(IfDBNull(rsServer_DR("sth_proje_kodu"), ""), "'", " ")
            sth_ihracat_kredi_kodu = Replace(IfDBNull(rsServer_DR("sth_ihracat_kredi_kodu"), ""), "'", " ")
            sth_exim_kodu = Replace(IfDBNull(rsServer_DR("sth_exim_kodu"), ""), "'", " ")
            sth_otv_pntr = IfDBNull(rsServer_DR("sth_otv_pntr"), 0)
            sth_otv_vergi = IfDBNull(rsServer_DR("sth_otv_vergi"), 0)
            sth_bkm_recid_dbcno = IfDBNull(rsServer_DR("sth_bkm_recid_dbcno"), 0)
            sth_bkm_recid_recno = IfDBNull(rsServer_DR("sth_bkm_recid_recno"), 0)
            sth_karsikons_recid_dbcno = IfDBNull(rsServer_DR("sth_karsikons_recid_dbcno"), 0)
            sth_karsikons_recid_recno = IfDBNull(rsServer_DR("sth_karsikons_recid_recno"), 0)
            sth_iade_evrak_seri = Replace(IfDBNull(rsServer_DR("sth_iade_evrak_seri"), ""), "'", " ")
            sth_iade_evrak_sira = IfDBNull(rsServer_DR("sth_iade_evrak_sira"), 0)
            sth_diib_belge_no = Replace(IfDBNull(rsServer_DR("sth_diib_belge_no"), ""), "'", " ")
            sth_diib_satir_no = IfDBNull(rsServer_DR("sth_diib_satir_no"), 0)
            sth_mensey_ulke_tipi = IfDBNull(rsServer_DR("sth_mensey_ulke_tipi"), 0)
            sth_mensey_ulke_kodu = Replace(IfDBNull(rsServer_DR("sth_mensey_ulke_kodu"), ""), "'", " ")
            sth_brutagirlik = IfDBNull(rsServer_DR("sth_brutagirlik"), 0)
            sth_halrehmiktari = IfDBNull(rsServer_DR("sth_halrehmiktari"), 0)
            sth_halrehfiyati = IfDBNull(rsServer_DR("sth_halrehfiyati"), 0)
            sth_halsandikmiktari = IfDBNull(rsServer_DR("sth_halsandikmiktari"), 0)
            sth_halsandikfiyati = IfDBNull(rsServer_DR("sth_halsandikfiyati"), 0)
            sth_halsandikkdvtutari = IfDBNull(rsServer_DR("sth_halsandikkdvtutari"), 0)
            sth_disticaret_turu = IfDBNull(rsServer_DR("sth_disticaret_turu"), 0)
            sth_otvtutari = IfDBNull(rsServer_DR("sth_otvtutari"), 0)
            sth_otvvergisiz_fl = IfDBNull(rsServer_DR("sth_otvvergisiz_fl"), 0)
            sth_direkt_iscilik_1 = IfDBNull(rsServer_DR("sth_direkt_iscilik_1"), 0)
            sth_direkt_iscilik_2 = IfDBNull(rsServer_DR("sth_direkt_iscilik_2"), 0)
            sth_direkt_iscilik_3 = IfDBNull(rsServer_DR("sth_direkt_iscilik_3"), 0)
            sth_direkt_iscilik_4 = IfDBNull(rsServer_DR("sth_direkt_iscilik_4"), 0)
            sth_direkt_iscilik_5 = IfDBNull(rsServer_DR("sth_direkt_iscilik_5"), 0)
            sth_genel_uretim_1 = IfDBNull(rsServer_DR("sth_genel_uretim_1"), 0)
            sth_genel_uretim_2 = IfDBNull(rsServer_DR("sth_genel_uretim_2"), 0)
            sth_genel_uretim_3 = IfDBNull(rsServer_DR("sth_genel_uretim_3"), 0)
            sth_genel_uretim_4 = IfDBNull(rsServer_DR("sth_genel_uretim_4"), 0)
            sth_genel_uretim_5 = IfDBNull(rsServer_DR("sth_genel_uretim_5"), 0)
            sth_yat_tes_kodu = Replace(IfDBNull(rsServer_DR("sth_yat_tes_kodu"), ""), "'", " ")
            sth_oiv_pntr = IfDBNull(rsServer_DR("sth_oiv_pntr"), 0)
            sth_oiv_vergi = IfDBNull(rsServer_DR("sth_oiv_vergi"), 0)
            sth_oivvergisiz_fl = IfDBNull(rsServer_DR("sth_oivvergisiz_fl"), 0)


            ' Rows are inserted without a lookup when no filter is active, which covers a full
            ' reload and a first modified pass on an empty table. They are also inserted directly
            ' when resuming, since only rows above the local maximum arrive. Otherwise each row is
            ' looked up by sth_RECno first.
            If sFilter = "" Or (bKaldigiYerdenDevanEt = True And bOnlyModified = False) Then
                'Hiç Data Yok, komple alınacak
                Me.Insert_Local()
            Else
                'Daha önceden var mı diye Bak
                bInsert = True
                ' A new command is built for each row because rsTarget_Cmd was disposed during
                ' setup and again after each lookup.
                rsTarget_Cmd = New SqlCeCommand
                rsTarget_Cmd.Connection = dbConnCE
                ' sth_RECno is the only key used to match a server row with a local row, so two
                ' rows sharing it would be treated as one.
                rsTarget_Cmd.CommandText = _
                    "SELECT sth_RECno FROM " & _
                    pTABLENAME & " WHERE sth_RECno=" & sth_RECno
                rsTarget_DR = rsTarget_Cmd.ExecuteReader
                If rsTarget_DR.Read Then
                    bInsert = False
                End If
                rsTarget_DR.Close()
                rsTarget_DR.Dispose()
                rsTarget_Cmd.Dispose()

                ' Insert_Local and Update_Local are assumed to write from the sth_ fields just
                ' filled from the current server row.
                If bInsert Then
                    'Daha kaydedilmediyse bu kayıt ekleniyor.
                    Me.Insert_Local()
                Else
                    'Daha önce inmiş bu kayıt, Şimdi update edilecek.
                    Me.Update_Local()
                End If

            End If

            ' DoEvents lets the UI run between rows; it is the only point where glb_ProsesCanceled
            ' can be set while the loop runs. A cancel leaves the rows written so far in the local
            ' table.
            System.Windows.Forms.Application.DoEvents()
            If glb_ProsesCanceled = True Then Exit While
        End While
        ' The reader must be closed before StopDBConn or any later command on dbConn, since the
        ' connection holds this open reader.
        rsServer_DR.Close()

        bFonReturnValue = True
        ' Restoring sFilter here and in Catch_Err means the resume and date clauses appended above
        ' never outlive this call.
        sFilter = sFilterOrj

        If bNewConnectionOpenedHere = False Then
            StopDBConn()
        End If

        Return bFonReturnValue
Catch_Err:
        ' A reader left open here would keep its connection busy for the next command. The
        ' IsNothing checks skip any reader this run never got to open.
        If IsNothing(rsServer_DR) = False Then rsServer_DR.Close()
        If IsNothing(rsTarget_DR) = False Then rsTarget_DR.Close()
        If IsNothing(rsSource_DR) = False Then rsSource_DR.Close()
        sFilter = sFilterOrj
        ' On error the connection is stopped under the same rule as the normal exit, and
        ' bFonReturnValue is still False, because it is set True only after the loop has finished.
        If bNewConnectionOpenedHere = False Then StopDBConn()
        Return bFonReturnValue
    End Function

#End Region

End Class
