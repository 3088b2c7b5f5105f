' Copies PERSONELLER rows from the server database reached through dbConn into the local SQL
' Server CE table reached through dbConnCE. It either replaces the whole local table or fetches
' only rows stamped at or after the newest matching local row. Download_All_FromServer opens the
' server connection if needed, sizes the run with a COUNT query, then reads the rows one at a
' time, loads each into the class's same-named per_ members and calls Insert_Local or
' Update_Local. The class field sFilter is shared by the local and server queries: it is widened
' for an incremental run and restored in the Finally block. Progress and cancellation go through
' the globals glb_ProsesMaxRecord, glb_ProsesActiveRecord and glb_ProsesCanceled, and Option
' Strict Off lets the Object values read from the readers reach typed members by implicit
' conversion.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsPERSONELLER
    ''' <summary>
    ''' Returns True once the row loop ends, whether every row was read or the run was canceled. The
    ''' result stays False when the server connection cannot be opened, or when a query throws,
    ''' since there is no Catch and the exception passes on after Finally. With bOnlyModified False
    ''' the local table is emptied and every server row matching sFilter is inserted. With True,
    ''' only server rows at or after the newest matching local per_lastup_date are fetched, or all
    ''' matching rows when no local row matches, and each is inserted or updated depending on
    ''' whether its per_RECno is already local.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        ' One server command serves both the COUNT query and the row query; only its CommandText
        ' changes between them.
        Dim sqlCmd As New SqlCommand
        ' Used first for the full local delete, then recreated on each row for the existence
        ' lookup on per_RECno.
        Dim sqlCmdLock As New SqlCeCommand
        Dim sqlCmdCE As New SqlCeCommand
        ' Records whether dbConn was already open on entry, so the Finally block closes the
        ' connection only when this call opened it and leaves a caller's open connection alone.
        Dim bServerConnected As Boolean
        ' Per-row result of the local lookup: True when no local row has the incoming per_RECno,
        ' which selects Insert_Local.
        Dim bAlreadyDefined As Boolean
        ' Snapshot of the caller's filter, restored in Finally so the date condition added for an
        ' incremental run does not carry over into later uses of sFilter.
        Dim sFilterOrg As String = sFilter

        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bServerConnected = False
            ' When StartDBConn fails the function leaves before the Try, with the result still
            ' False and no connection to close.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bServerConnected = True
        End If


        ' A full download empties the local table before anything is read from the server, and the
        ' DELETE has no WHERE, so local rows outside sFilter go too. A run that then fails or is
        ' canceled leaves the local table holding only the rows copied so far.
        If bOnlyModified = False Then
            ' This method never opens or checks dbConnCE, so the local connection must already be
            ' open on entry, for this delete as well as for the MAX query and the per-row lookups.
            sqlCmdLock.Connection = dbConnCE
            sqlCmdLock.CommandText = "DELETE FROM PERSONELLER"
            sqlCmdLock.ExecuteNonQuery()
            sqlCmdLock.Dispose()
        Else
            sqlCmdCE.Connection = dbConnCE
            ' The newest change time is taken only among local rows that match the same sFilter,
            ' so the incremental start point is computed per filter rather than over the whole
            ' local table.
            sqlCmdCE.CommandText = "SELECT MAX(per_lastup_date) as MAX_EditDate FROM PERSONELLER WHERE 1=1 " & sFilter
            Dim sqlCmdCE_Tarih As SqlCeDataReader
            sqlCmdCE_Tarih = sqlCmdCE.ExecuteReader()
            ' MAX over no rows still returns one row holding NULL. So when no local row matches,
            ' sFilter stays unchanged and the run fetches every matching server row, like a full
            ' download without the delete.
            If sqlCmdCE_Tarih.Read = True Then
                If IsDBNull(sqlCmdCE_Tarih("MAX_EditDate")) = False Then
                    ' Uses ">=" rather than ">" so rows stamped with the same time as the newest
                    ' local row are fetched again, and rows saved on the server in that same
                    ' instant are not skipped. Those rows then go through the update path below.
                    ' The condition is appended to the field sFilter itself, so the count and data
                    ' queries below see it, until it is restored at the end of this call.
                    sFilter = sFilter & " AND per_lastup_date>=" & SQLDateTime(CDate(sqlCmdCE_Tarih("MAX_EditDate"))) & " "
                End If
            End If

            ' The local reader and command are released here; the local connection is used again
            ' on each row for the lookups.
            sqlCmdCE_Tarih.Close()
            sqlCmdCE_Tarih.Dispose()

            sqlCmdCE.Dispose()
        End If

        ' From here sFilter may carry the added date condition, so both server queries and the
        ' per-row choice between direct insert and lookup see the widened filter.
        sqlCmd.Connection = dbConn
        ' Running the COUNT with the same filter makes glb_ProsesMaxRecord match the number of
        ' rows the data query is expected to return, giving the progress total. If no row comes
        ' back, the total stays 0.
        sqlCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM PERSONELLER WHERE 1=1 " & sFilter
        Dim sqlDReader As SqlDataReader = sqlCmd.ExecuteReader
        ' Both progress counters are reset before the count so values from an earlier run are not
        ' carried into this one.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If sqlDReader.Read = True Then
            glb_ProsesMaxRecord = IfDBNull(sqlDReader("ToplamKayit"), 0)
        End If
        sqlDReader.Close()


        ' Every column read in the loop must appear in this list: reading a name the reader does
        ' not return throws IndexOutOfRangeException, while a listed column that is never read is
        ' ignored. The filter is appended as raw SQL after WHERE 1=1, so sFilter must be empty or
        ' begin with AND, as in "WHERE 1=1  AND per_lastup_date>=...".
        sqlCmd.CommandText = "SELECT per_RECno, per_RECid_DBCno,per_RECid_RECno,per_SpecRECno,per_iptal,per_fileid,per_hidden,per_kilitli, " & _
                             "per_degisti,per_checksum,per_create_user,per_create_date,per_lastup_user,per_lastup_date,per_special1, " & _
                             "per_special2,per_special3,per_kod,per_adi,per_soyadi,per_sicil_no,per_firma_no, " & _
                             "per_sube_no,per_caripers_kodu,per_tip,per_dept_kod,per_is_grup,per_giris_tar,per_cikis_tar, " & _
                             "per_cikis_neden,per_muh_kod,per_kim_tahsil,per_kim_meslek,per_kim_gorev,per_kim_dil,per_kim_sakat_derece, " & _
                             "per_kim_gocmen,per_kim_gorev_kod,per_kim_SGK_kod,per_kim_cocuk,per_kim_okuloncesi,per_kim_ilkokul,per_kim_ortaokul, " & _
                             "per_kim_lise,per_kim_yuksek,per_nuf_uyruk,per_nuf_cinsiyet,per_nuf_medeni_hal,per_nuf_din,per_nuf_dogum_tarih, " & _
                             "per_nuf_dogum_yer,per_nuf_kangrup,per_nuf_seri_no,per_nuf_il,per_nuf_ilce,per_nuf_mahalle,per_nuf_koy, " & _
                             "per_nuf_ciltno,per_nuf_sayfano,per_nuf_kutukno,per_nuf_ver_neden,per_nuf_ver_yer,per_nuf_ver_tarih,per_nuf_cuz_kayitno, " & _
                             "per_ucr_tip,per_ucret,per_Brut_net,per_ucr_send_durum,per_ucr_send,per_ucr_PSSK_sube,per_ucr_hesapno, " & _
                             "per_ucr_sig_yuzde_gr,per_ucr_bode_yapilma,per_ucr_vdaire,per_ucr_vkarneno,per_ucr_vkarne_tarih,per_ucr_pzortasi,per_ucr_ptastes_hesa, " & _
                             "per_ucr_konutfon,per_ucr_onceod,per_ozelavansorani,per_yard_yol,per_yard_yemek,per_yard_yakacak,per_yard_bayram, " & _
                             "per_yard_cocuk,per_yard_aile,per_yard_ozelindirim,per_adr_cadde,per_adr_sokak,per_adr_posta_kod,per_adr_ilce, " & _
                             "per_adr_il,per_adr_ulke,per_tel_ulke_kod,per_tel_bolge_kod,per_tel_no1,per_tel_no2,per_tel_faxno, " & _
                             "per_tel_cepno,per_doviz_cinsi,per_muh_grpkod,per_muh_ozelc1,per_muh_ozelc2,per_muh_ozelc3,per_muh_ozelc4, " & _
                             "per_muh_ozelc5,per_muh_ozelc6,per_muh_ozelc7,per_muh_ozelc8,per_muh_ozelc9,per_muh_ozelc10,per_muh_ozelc11, " & _
                             "per_muh_ozelc12,per_muh_ozelc13,per_muh_ozelc14,per_muh_ozelc15,per_muh_ozelc16,per_muh_ozelc17,per_muh_ozelc18, " & _
                             "per_muh_ozelc19,per_muh_ozelc20,per_muh_ozelc21,per_muh_ozelc22,per_muh_ozelc23,per_muh_ozelc24,per_old_ucret, " & _
                             "per_old_tarih,per_maas_ikramiye,per_ozel_not,per_VkfKesOd_fl,per_AlTTTutari,per_Kidem_Tarih,per_iszlksig, " & _
                             "per_Calismatipi,per_piptal1,per_piptal2,per_dil1,per_dil2,per_dil3,per_dil4, " & _
                             "per_dil5,per_dil6,per_dil7,per_dil8,per_dil9,per_mevsim,per_kapsam, per_asgari_ucretli," & _
                             "Per_PerCariCins1,Per_PerCariCins2,Per_PerCariCins3,Per_PerCariCins4,Per_PerCariCins5,Per_PerCariCins6, " & _
                             "Per_PerCariCins7,Per_PerCariCins8,Per_PerCariCins9,Per_PerCariCins10,Per_PerCariCins11,Per_PerCariCins12,Per_PerCariCins13, " & _
                             "Per_PerCariCins14,Per_PerCariCins15,Per_PerCariCins16,Per_PerCariCins17,Per_PerCariCins18,Per_PerCariCins19,Per_PerCariCins20, " & _
                             "Per_PerCariCins21,Per_PerCariCins22,Per_PerCariCins23,Per_PerCariCins24,Per_PerCariCins_grupno1,Per_PerCariCins_grupno2,Per_PerCariCins_grupno3, " & _
                             "Per_PerCariCins_grupno4,Per_PerCariCins_grupno5,Per_PerCariCins_grupno6,Per_PerCariCins_grupno7,Per_PerCariCins_grupno8,Per_PerCariCins_grupno9,Per_PerCariCins_grupno10, " & _
                             "Per_PerCariCins_grupno11,Per_PerCariCins_grupno12,Per_PerCariCins_grupno13,Per_PerCariCins_grupno14,Per_PerCariCins_grupno15,Per_PerCariCins_grupno16,Per_PerCariCins_grupno17, " & _
                             "Per_PerCariCins_grupno18,Per_PerCariCins_grupno19,Per_PerCariCins_grupno20,Per_PerCariCins_grupno21,Per_PerCariCins_grupno22,Per_PerCariCins_grupno23,Per_PerCariCins_grupno24, " & _
                             "Per_TcKimlikNo,Per_PersMailAddress,Per_Aylik_calisma_saati,Per_Muh_Grup_Kodu,per_bolge_kodu,per_okul_ad,per_IdariAmirKodu, " & _
                             "per_TeknikAmirKodu,per_CikisSebebiSecimli,per_ilksoyad,per_5084tipi,per_semada_gosterme_fl,per_Ehl_Bel_No,per_Ehl_Bel_Tar, " & _
                             "per_Ehl_Sinif,per_Ehl_Ver_Tar,per_Ehl_Ver_Il,per_Ehl_Ver_Ilce,per_Ehl_Kart_No,per_Pasaprot_No,per_Pas_Gec_Tar, " & _
                             "per_nuf_asker_cuzdan,per_Isy_KimlikNo,per_boyu,per_kilo,per_gomlek_bed,per_pant_bed,per_etek_bed, " & _
                             "per_ayak_no,per_sapka_bed,per_onluk_bed,per_diger_bed1,per_diger_bed2,per_diger_bed3,per_UserNo, " & _
                             "per_uye_dernek,per_uye_dernek_sicil_no,per_sinyority_uygulamasi_fl,per_izinparasi_uygulamasi_fl,per_YemekKarti_ID,per_srmmrkbaglanti_tip,per_srmmrkdaganah_kodu " & _
                             " FROM PERSONELLER " & _
                             " WHERE 1=1 " & sFilter
        ' Rows arrive oldest change first, with per_RECno breaking ties, so a run that stops early
        ' leaves a prefix in change order and the next incremental run resumes from the newest
        ' stored stamp. For rows stamped T1<T2<T3, a cancel after T2 makes the next MAX return T2,
        ' and that run refetches T2 and T3.
        sqlCmd.CommandText = sqlCmd.CommandText & _
                            "  ORDER BY per_lastup_date,per_RECno "

        ' Only reading and storing the rows are inside the Try. The Finally therefore restores
        ' sFilter and closes a connection this call opened even when storing a row throws.
        Try
        ' The count reader was closed above before the variable is reused. A SqlConnection allows
        ' only one open reader at a time unless multiple active result sets are enabled.
        sqlDReader = sqlCmd.ExecuteReader
        Do While sqlDReader.Read
            ' Counted as soon as the row is read, before it is stored, so after a throw while
            ' storing, this counter is one ahead of the rows stored.
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Each column goes through IfDBNull with a fallback chosen by type: 0 for numeric
            ' members, an empty string for text and DateSerial(1900, 1, 1) for dates.
            per_RECno = IfDBNull(sqlDReader("per_RECno"), 0)
            per_RECid_DBCno = IfDBNull(sqlDReader("per_RECid_DBCno"), 0)
            per_RECid_RECno = IfDBNull(sqlDReader("per_RECid_RECno"), 0)
            per_SpecRECno = IfDBNull(sqlDReader("per_SpecRECno"), 0)
            per_iptal = IfDBNull(sqlDReader("per_iptal"), 0)
            per_fileid = IfDBNull(sqlDReader("per_fileid"), 0)
            per_hidden = IfDBNull(sqlDReader("per_hidden"), 0)
            per_kilitli = IfDBNull(sqlDReader("per_kilitli"), 0)
            per_degisti = IfDBNull(sqlDReader("per_degisti"), 0)
            per_checksum = IfDBNull(sqlDReader("per_checksum"), 0)
            per_create_user = IfDBNull(sqlDReader("per_create_user"), 0)
            per_create_date = IfDBNull(sqlDReader("per_create_date"), DateSerial(1900, 1, 1))
            per_lastup_user = IfDBNull(sqlDReader("per_lastup_user"), 0)
            ' per_lastup_date is the column the incremental run takes MAX of and filters on, and
            ' the column the data query orders by first.
            per_lastup_date = IfDBNull(sqlDReader("per_lastup_date"), DateSerial(1900, 1, 1))
            per_special1 = IfDBNull(sqlDReader("per_special1"), "")
            per_special2 = IfDBNull(sqlDReader("per_special2"), "")
            per_special3 = IfDBNull(sqlDReader("per_special3"), "")
            per_kod = IfDBNull(sqlDReader("per_kod"), "")
            per_adi = IfDBNull(sqlDReader("per_adi"), "")
            per_soyadi = IfDBNull(sqlDReader("per_soyadi"), "")
            per_sicil_no = IfDBNull(sqlDReader("per_sicil_no"), "")
            per_firma_no = IfDBNull(sqlDReader("per_firma_no"), 0)
            per_sube_no = IfDBNull(sqlDReader("per_sube_no"), 0)
            per_caripers_kodu = IfDBNull(sqlDReader("per_caripers_kodu"), "")
            per_tip = IfDBNull(sqlDReader("per_tip"), 0)
            per_dept_kod = IfDBNull(sqlDReader("per_dept_kod"), "")
            per_is_grup = IfDBNull(sqlDReader("per_is_grup"), 0)
            per_giris_tar = IfDBNull(sqlDReader("per_giris_tar"), DateSerial(1900, 1, 1))
            per_cikis_tar = IfDBNull(sqlDReader("per_cikis_tar"), DateSerial(1900, 1, 1))
            per_cikis_neden = IfDBNull(sqlDReader("per_cikis_neden"), "")
            per_muh_kod = IfDBNull(sqlDReader("per_muh_kod"), "")
            per_kim_tahsil = IfDBNull(sqlDReader("per_kim_tahsil"), 0)
            per_kim_meslek = IfDBNull(sqlDReader("per_kim_meslek"), "")
            per_kim_gorev = IfDBNull(sqlDReader("per_kim_gorev"), "")
            per_kim_dil = IfDBNull(sqlDReader("per_kim_dil"), 0)
            per_kim_sakat_derece = IfDBNull(sqlDReader("per_kim_sakat_derece"), 0)
            per_kim_gocmen = IfDBNull(sqlDReader("per_kim_gocmen"), 0)
            per_kim_gorev_kod = IfDBNull(sqlDReader("per_kim_gorev_kod"), 0)
            per_kim_SGK_kod = IfDBNull(sqlDReader("per_kim_SGK_kod"), 0)
            per_kim_cocuk = IfDBNull(sqlDReader("per_kim_cocuk"), 0)
            per_kim_okuloncesi = IfDBNull(sqlDReader("per_kim_okuloncesi"), 0)
            per_kim_ilkokul = IfDBNull(sqlDReader("per_kim_ilkokul"), 0)
            per_kim_ortaokul = IfDBNull(sqlDReader("per_kim_ortaokul"), 0)
            per_kim_lise = IfDBNull(sqlDReader("per_kim_lise"), 0)
            per_kim_yuksek = IfDBNull(sqlDReader("per_kim_yuksek"), 0)
            per_nuf_uyruk = IfDBNull(sqlDReader("per_nuf_uyruk"), "")
            per_nuf_cinsiyet = IfDBNull(sqlDReader("per_nuf_cinsiyet"), 0)
            per_nuf_medeni_hal = IfDBNull(sqlDReader("per_nuf_medeni_hal"), 0)
            per_nuf_din = IfDBNull(sqlDReader("per_nuf_din"), "")
            per_nuf_dogum_tarih = IfDBNull(sqlDReader("per_nuf_dogum_tarih"), DateSerial(1900, 1, 1))
            per_nuf_dogum_yer = IfDBNull(sqlDReader("per_nuf_dogum_yer"), "")
            per_nuf_kangrup = IfDBNull(sqlDReader("per_nuf_kangrup"), 0)
            per_nuf_seri_no = IfDBNull(sqlDReader("per_nuf_seri_no"), "")
            per_nuf_il = IfDBNull(sqlDReader("per_nuf_il"), "")
            per_nuf_ilce = IfDBNull(sqlDReader("per_nuf_ilce"), "")
            per_nuf_mahalle = IfDBNull(sqlDReader("per_nuf_mahalle"), "")
            per_nuf_koy = IfDBNull(sqlDReader("per_nuf_koy"), "")
            per_nuf_ciltno = IfDBNull(sqlDReader("per_nuf_ciltno"), "")
            per_nuf_sayfano = IfDBNull(sqlDReader("per_nuf_sayfano"), "")
            per_nuf_kutukno = IfDBNull(sqlDReader("per_nuf_kutukno"), "")
            per_nuf_ver_neden = IfDBNull(sqlDReader("per_nuf_ver_neden"), "")
            per_nuf_ver_yer = IfDBNull(sqlDReader("per_nuf_ver_yer"), "")
            per_nuf_ver_tarih = IfDBNull(sqlDReader("per_nuf_ver_tarih"), DateSerial(1900, 1, 1))
            per_nuf_cuz_kayitno = IfDBNull(sqlDReader("per_nuf_cuz_kayitno"), "")
            per_ucr_tip = IfDBNull(sqlDReader("per_ucr_tip"), 0)
            per_ucret = IfDBNull(sqlDReader("per_ucret"), 0)
            per_Brut_net = IfDBNull(sqlDReader("per_Brut_net"), 0)
            per_ucr_send_durum = IfDBNull(sqlDReader("per_ucr_send_durum"), 0)
            per_ucr_send = IfDBNull(sqlDReader("per_ucr_send"), 0)
            per_ucr_PSSK_sube = IfDBNull(sqlDReader("per_ucr_PSSK_sube"), 0)
            per_ucr_hesapno = IfDBNull(sqlDReader("per_ucr_hesapno"), "")
            per_ucr_sig_yuzde_gr = IfDBNull(sqlDReader("per_ucr_sig_yuzde_gr"), 0)
            per_ucr_bode_yapilma = IfDBNull(sqlDReader("per_ucr_bode_yapilma"), 0)
            per_ucr_vdaire = IfDBNull(sqlDReader("per_ucr_vdaire"), "")
            per_ucr_vkarneno = IfDBNull(sqlDReader("per_ucr_vkarneno"), "")
            per_ucr_vkarne_tarih = IfDBNull(sqlDReader("per_ucr_vkarne_tarih"), DateSerial(1900, 1, 1))
            per_ucr_pzortasi = IfDBNull(sqlDReader("per_ucr_pzortasi"), 0)
            per_ucr_ptastes_hesa = IfDBNull(sqlDReader("per_ucr_ptastes_hesa"), "")
            per_ucr_konutfon = IfDBNull(sqlDReader("per_ucr_konutfon"), 0)
            per_ucr_onceod = IfDBNull(sqlDReader("per_ucr_onceod"), 0)
            per_ozelavansorani = IfDBNull(sqlDReader("per_ozelavansorani"), 0)
            per_yard_yol = IfDBNull(sqlDReader("per_yard_yol"), 0)
            per_yard_yemek = IfDBNull(sqlDReader("per_yard_yemek"), 0)
            per_yard_yakacak = IfDBNull(sqlDReader("per_yard_yakacak"), 0)
            per_yard_bayram = IfDBNull(sqlDReader("per_yard_bayram"), 0)
            per_yard_cocuk = IfDBNull(sqlDReader("per_yard_cocuk"), 0)
            per_yard_aile = IfDBNull(sqlDReader("per_yard_aile"), 0)
            per_yard_ozelindirim = IfDBNull(sqlDReader("per_yard_ozelindirim"), 0)
            per_adr_cadde = IfDBNull(sqlDReader("per_adr_cadde"), "")
            per_adr_sokak = IfDBNull(sqlDReader("per_adr_sokak"), "")
            per_adr_posta_kod = IfDBNull(sqlDReader("per_adr_posta_kod"), "")
            per_adr_ilce = IfDBNull(sqlDReader("per_adr_ilce"), "")
            per_adr_il = IfDBNull(sqlDReader("per_adr_il"), "")
            per_adr_ulke = IfDBNull(sqlDReader("per_adr_ulke"), "")
            per_tel_ulke_kod = IfDBNull(sqlDReader("per_tel_ulke_kod"), "")
            per_tel_bolge_kod = IfDBNull(sqlDReader("per_tel_bolge_kod"), "")
            per_tel_no1 = IfDBNull(sqlDReader("per_tel_no1"), "")
            per_tel_no2 = IfDBNull(sqlDReader("per_tel_no2"), "")
            per_tel_faxno = IfDBNull(sqlDReader("per_tel_faxno"), "")
            per_tel_cepno = IfDBNull(sqlDReader("per_tel_cepno"), "")
            per_doviz_cinsi = IfDBNull(sqlDReader("per_doviz_cinsi"), 0)
            per_muh_grpkod = IfDBNull(sqlDReader("per_muh_grpkod"), "")
            per_muh_ozelc1 = IfDBNull(sqlDReader("per_muh_ozelc1"), "")
            per_muh_ozelc2 = IfDBNull(sqlDReader("per_muh_ozelc2"), "")
            per_muh_ozelc3 = IfDBNull(sqlDReader("per_muh_ozelc3"), "")
            per_muh_ozelc4 = IfDBNull(sqlDReader("per_muh_ozelc4"), "")
            per_muh_ozelc5 = IfDBNull(sqlDReader("per_muh_ozelc5"), "")
            per_muh_ozelc6 = IfDBNull(sqlDReader("per_muh_ozelc6"), "")
            per_muh_ozelc7 = IfDBNull(sqlDReader("per_muh_ozelc7"), "")
            per_muh_ozelc8 = IfDBNull(sqlDReader("per_muh_ozelc8"), "")
            per_muh_ozelc9 = IfDBNull(sqlDReader("per_muh_ozelc9"), "")
            per_muh_ozelc10 = IfDBNull(sqlDReader("per_muh_ozelc10"), "")
            per_muh_ozelc11 = IfDBNull(sqlDReader("per_muh_ozelc11"), "")
            per_muh_ozelc12 = IfDBNull(sqlDReader("per_muh_ozelc12"), "")
            per_muh_ozelc13 = IfDBNull(sqlDReader("per_muh_ozelc13"), "")
            per_muh_ozelc14 = IfDBNull(sqlDReader("per_muh_ozelc14"), "")
            per_muh_ozelc15 = IfDBNull(sqlDReader("per_muh_ozelc15"), "")
            per_muh_ozelc16 = IfDBNull(sqlDReader("per_muh_ozelc16"), "")
            per_muh_ozelc17 = IfDBNull(sqlDReader("per_muh_ozelc17"), "")
            per_muh_ozelc18 = IfDBNull(sqlDReader("per_muh_ozelc18"), "")
            per_muh_ozelc19 = IfDBNull(sqlDReader("per_muh_ozelc19"), "")
            per_muh_ozelc20 = IfDBNull(sqlDReader("per_muh_ozelc20"), "")
            per_muh_ozelc21 = IfDBNull(sqlDReader("per_muh_ozelc21"), "")
            per_muh_ozelc22 = IfDBNull(sqlDReader("per_muh_ozelc22"), "")
            per_muh_ozelc23 = IfDBNull(sqlDReader("per_muh_ozelc23"), "")
            per_muh_ozelc24 = IfDBNull(sqlDReader("per_muh_ozelc24"), "")
            per_old_ucret = IfDBNull(sqlDReader("per_old_ucret"), 0)
            per_old_tarih = IfDBNull(sqlDReader("per_old_tarih"), DateSerial(1900, 1, 1))
            per_maas_ikramiye = IfDBNull(sqlDReader("per_maas_ikramiye"), 0)
            per_ozel_not = IfDBNull(sqlDReader("per_ozel_not"), "")
            per_VkfKesOd_fl = IfDBNull(sqlDReader("per_VkfKesOd_fl"), 0)
            per_AlTTTutari = IfDBNull(sqlDReader("per_AlTTTutari"), 0)
            per_Kidem_Tarih = IfDBNull(sqlDReader("per_Kidem_Tarih"), DateSerial(1900, 1, 1))
            per_iszlksig = IfDBNull(sqlDReader("per_iszlksig"), 0)
            per_Calismatipi = IfDBNull(sqlDReader("per_Calismatipi"), 0)
            per_piptal1 = IfDBNull(sqlDReader("per_piptal1"), 0)
            per_piptal2 = IfDBNull(sqlDReader("per_piptal2"), 0)
            per_dil1 = IfDBNull(sqlDReader("per_dil1"), 0)
            per_dil2 = IfDBNull(sqlDReader("per_dil2"), 0)
            per_dil3 = IfDBNull(sqlDReader("per_dil3"), 0)
            per_dil4 = IfDBNull(sqlDReader("per_dil4"), 0)
            per_dil5 = IfDBNull(sqlDReader("per_dil5"), 0)
            per_dil6 = IfDBNull(sqlDReader("per_dil6"), 0)
            per_dil7 = IfDBNull(sqlDReader("per_dil7"), 0)
            per_dil8 = IfDBNull(sqlDReader("per_dil8"), 0)
            per_dil9 = IfDBNull(sqlDReader("per_dil9"), 0)
            per_mevsim = IfDBNull(sqlDReader("per_mevsim"), 0)
            per_kapsam = IfDBNull(sqlDReader("per_kapsam"), 0)
            per_asgari_ucretli = IfDBNull(sqlDReader("per_asgari_ucretli"), 0)
            Per_PerCariCins1 = IfDBNull(sqlDReader("Per_PerCariCins1"), 0)
            Per_PerCariCins2 = IfDBNull(sqlDReader("Per_PerCariCins2"), 0)
            Per_PerCariCins3 = IfDBNull(sqlDReader("Per_PerCariCins3"), 0)
            Per_PerCariCins4 = IfDBNull(sqlDReader("Per_PerCariCins4"), 0)
            Per_PerCariCins5 = IfDBNull(sqlDReader("Per_PerCariCins5"), 0)
            Per_PerCariCins6 = IfDBNull(sqlDReader("Per_PerCariCins6"), 0)
            Per_PerCariCins7 = IfDBNull(sqlDReader("Per_PerCariCins7"), 0)
            Per_PerCariCins8 = IfDBNull(sqlDReader("Per_PerCariCins8"), 0)
            Per_PerCariCins9 = IfDBNull(sqlDReader("Per_PerCariCins9"), 0)
            Per_PerCariCins10 = IfDBNull(sqlDReader("Per_PerCariCins10"), 0)
            Per_PerCariCins11 = IfDBNull(sqlDReader("Per_PerCariCins11"), 0)
            Per_PerCariCins12 = IfDBNull(sqlDReader("Per_PerCariCins12"), 0)
            Per_PerCariCins13 = IfDBNull(sqlDReader("Per_PerCariCins13"), 0)
            Per_PerCariCins14 = IfDBNull(sqlDReader("Per_PerCariCins14"), 0)
            Per_PerCariCins15 = IfDBNull(sqlDReader("Per_PerCariCins15"), 0)
            Per_PerCariCins16 = IfDBNull(sqlDReader("Per_PerCariCins16"), 0)
            Per_PerCariCins17 = IfDBNull(sqlDReader("Per_PerCariCins17"), 0)
            Per_PerCariCins18 = IfDBNull(sqlDReader("Per_PerCariCins18"), 0)
            Per_PerCariCins19 = IfDBNull(sqlDReader("Per_PerCariCins19"), 0)
            Per_PerCariCins20 = IfDBNull(sqlDReader("Per_PerCariCins20"), 0)
            Per_PerCariCins21 = IfDBNull(sqlDReader("Per_PerCariCins21"), 0)
            Per_PerCariCins22 = IfDBNull(sqlDReader("Per_PerCariCins22"), 0)
            Per_PerCariCins23 = IfDBNull(sqlDReader("Per_PerCariCins23"), 0)
            Per_PerCariCins24 = IfDBNull(sqlDReader("Per_PerCariCins24"), 0)
            Per_PerCariCins_grupno1 = IfDBNull(sqlDReader("Per_PerCariCins_grupno1"), 0)
            Per_PerCariCins_grupno2 = IfDBNull(sqlDReader("Per_PerCariCins_grupno2"), 0)
            Per_PerCariCins_grupno3 = IfDBNull(sqlDReader("Per_PerCariCins_grupno3"), 0)
            Per_PerCariCins_grupno4 = IfDBNull(sqlDReader("Per_PerCariCins_grupno4"), 0)
            Per_PerCariCins_grupno5 = IfDBNull(sqlDReader("Per_PerCariCins_grupno5"), 0)
            Per_PerCariCins_grupno6 = IfDBNull(sqlDReader("Per_PerCariCins_grupno6"), 0)
            Per_PerCariCins_grupno7 = IfDBNull(sqlDReader("Per_PerCariCins_grupno7"), 0)
            Per_PerCariCins_grupno8 = IfDBNull(sqlDReader("Per_PerCariCins_grupno8"), 0)
            Per_PerCariCins_grupno9 = IfDBNull(sqlDReader("Per_PerCariCins_grupno9"), 0)
            Per_PerCariCins_grupno10 = IfDBNull(sqlDReader("Per_PerCariCins_grupno10"), 0)
            Per_PerCariCins_grupno11 = IfDBNull(sqlDReader("Per_PerCariCins_grupno11"), 0)
            Per_PerCariCins_grupno12 = IfDBNull(sqlDReader("Per_PerCariCins_grupno12"), 0)
            Per_PerCariCins_grupno13 = IfDBNull(sqlDReader("Per_PerCariCins_grupno13"), 0)
            Per_PerCariCins_grupno14 = IfDBNull(sqlDReader("Per_PerCariCins_grupno14"), 0)
            Per_PerCariCins_grupno15 = IfDBNull(sqlDReader("Per_PerCariCins_grupno15"), 0)
            Per_PerCariCins_grupno16 = IfDBNull(sqlDReader("Per_PerCariCins_grupno16"), 0)
            Per_PerCariCins_grupno17 = IfDBNull(sqlDReader("Per_PerCariCins_grupno17"), 0)
            Per_PerCariCins_grupno18 = IfDBNull(sqlDReader("Per_PerCariCins_grupno18"), 0)
            Per_PerCariCins_grupno19 = IfDBNull(sqlDReader("Per_PerCariCins_grupno19"), 0)
            Per_PerCariCins_grupno20 = IfDBNull(sqlDReader("Per_PerCariCins_grupno20"), 0)
            Per_PerCariCins_grupno21 = IfDBNull(sqlDReader("Per_PerCariCins_grupno21"), 0)
            Per_PerCariCins_grupno22 = IfDBNull(sqlDReader("Per_PerCariCins_grupno22"), 0)
            Per_PerCariCins_grupno23 = IfDBNull(sqlDReader("Per_PerCariCins_grupno23"), 0)
            Per_PerCariCins_grupno24 = IfDBNull(sqlDReader("Per_PerCariCins_grupno24"), 0)
            ' The Per_-prefixed columns keep their capital P in both the SELECT list and the
            ' reader lookups; the names are matched as written in both places.
            Per_TcKimlikNo = IfDBNull(sqlDReader("Per_TcKimlikNo"), "")
            Per_PersMailAddress = IfDBNull(sqlDReader("Per_PersMailAddress"), "")
            Per_Aylik_calisma_saati = IfDBNull(sqlDReader("Per_Aylik_calisma_saati"), 0)
            Per_Muh_Grup_Kodu = IfDBNull(sqlDReader("Per_Muh_Grup_Kodu"), "")
            per_bolge_kodu = IfDBNull(sqlDReader("per_bolge_kodu"), "")
            per_okul_ad = IfDBNull(sqlDReader("per_okul_ad"), "")
            per_IdariAmirKodu = IfDBNull(sqlDReader("per_IdariAmirKodu"), "")
            per_TeknikAmirKodu = IfDBNull(sqlDReader("per_TeknikAmirKodu"), "")
            per_CikisSebebiSecimli = IfDBNull(sqlDReader("per_CikisSebebiSecimli"), 0)
            per_ilksoyad = IfDBNull(sqlDReader("per_ilksoyad"), "")
            per_5084tipi = IfDBNull(sqlDReader("per_5084tipi"), 0)
            per_semada_gosterme_fl = IfDBNull(sqlDReader("per_semada_gosterme_fl"), 0)
            per_Ehl_Bel_No = IfDBNull(sqlDReader("per_Ehl_Bel_No"), "")
            per_Ehl_Bel_Tar = IfDBNull(sqlDReader("per_Ehl_Bel_Tar"), DateSerial(1900, 1, 1))
            per_Ehl_Sinif = IfDBNull(sqlDReader("per_Ehl_Sinif"), "")
            per_Ehl_Ver_Tar = IfDBNull(sqlDReader("per_Ehl_Ver_Tar"), DateSerial(1900, 1, 1))
            per_Ehl_Ver_Il = IfDBNull(sqlDReader("per_Ehl_Ver_Il"), "")
            per_Ehl_Ver_Ilce = IfDBNull(sqlDReader("per_Ehl_Ver_Ilce"), "")
            per_Ehl_Kart_No = IfDBNull(sqlDReader("per_Ehl_Kart_No"), "")
            per_Pasaprot_No = IfDBNull(sqlDReader("per_Pasaprot_No"), "")
            per_Pas_Gec_Tar = IfDBNull(sqlDReader("per_Pas_Gec_Tar"), DateSerial(1900, 1, 1))
            per_nuf_asker_cuzdan = IfDBNull(sqlDReader("per_nuf_asker_cuzdan"), "")
            per_Isy_KimlikNo = IfDBNull(sqlDReader("per_Isy_KimlikNo"), "")
            per_boyu = IfDBNull(sqlDReader("per_boyu"), 0)
            per_kilo = IfDBNull(sqlDReader("per_kilo"), 0)
            per_gomlek_bed = IfDBNull(sqlDReader("per_gomlek_bed"), "")
            per_pant_bed = IfDBNull(sqlDReader("per_pant_bed"), "")
            per_etek_bed = IfDBNull(sqlDReader("per_etek_bed"), "")
            per_ayak_no = IfDBNull(sqlDReader("per_ayak_no"), "")
            per_sapka_bed = IfDBNull(sqlDReader("per_sapka_bed"), "")
            per_onluk_bed = IfDBNull(sqlDReader("per_onluk_bed"), "")
            per_diger_bed1 = IfDBNull(sqlDReader("per_diger_bed1"), "")
            per_diger_bed2 = IfDBNull(sqlDReader("per_diger_bed2"), "")
            per_diger_bed3 = IfDBNull(sqlDReader("per_diger_bed3"), "")
            per_UserNo = IfDBNull(sqlDReader("per_UserNo"), 0)
            per_uye_dernek = IfDBNull(sqlDReader("per_uye_dernek"), "")
            per_uye_dernek_sicil_no = IfDBNull(sqlDReader("per_uye_dernek_sicil_no"), "")
            per_sinyority_uygulamasi_fl = IfDBNull(sqlDReader("per_sinyority_uygulamasi_fl"), 0)
            per_izinparasi_uygulamasi_fl = IfDBNull(sqlDReader("per_izinparasi_uygulamasi_fl"), 0)
            per_YemekKarti_ID = IfDBNull(sqlDReader("per_YemekKarti_ID"), "")
            per_srmmrkbaglanti_tip = IfDBNull(sqlDReader("per_srmmrkbaglanti_tip"), 0)
            ' Last column of the row; all per_ members now hold this row's values before it is
            ' stored below.
            per_srmmrkdaganah_kodu = IfDBNull(sqlDReader("per_srmmrkdaganah_kodu"), "")

            ' sFilter is empty here only when the local table held no rows at the start of the
            ' loop. That happens after a full download with no caller filter, or an incremental
            ' run whose MAX found nothing. So the lookup is skipped and each row is inserted.
            If sFilter = "" Then
                Insert_Local()
            Else
                ' Any non-empty filter takes the lookup path. This includes a full download with a
                ' caller filter, where the table was just emptied and a lookup can find only a row
                ' inserted earlier in this same run.
                bAlreadyDefined = True
                sqlCmdLock = New SqlCeCommand
                sqlCmdLock.Connection = dbConnCE
                ' per_RECno is concatenated as a number, matching the local row on the key just
                ' read from the server.
                sqlCmdLock.CommandText = "SELECT per_RECno FROM PERSONELLER WHERE per_RECno=" & per_RECno
                Dim dbreader As SqlCeDataReader
                dbreader = sqlCmdLock.ExecuteReader()
                ' Finding a row sets the flag to False. True therefore means the key is absent and
                ' leads to Insert_Local; False means it is present and leads to Update_Local.
                If dbreader.Read Then
                    bAlreadyDefined = False
                End If

                ' The local reader and command are released on every row before the row is stored.
                dbreader.Close()
                dbreader.Dispose()
                sqlCmdLock.Dispose()

                ' Worked case: an incremental run refetches the newest local row under the >=
                ' condition, the lookup finds it, and it is updated rather than added twice. A row
                ' created on the server since the last run is not found and is inserted.
                If bAlreadyDefined = True Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' DoEvents lets the user interface process pending messages between rows, for example
            ' to repaint progress from the counters or to act on a cancel request that sets
            ' glb_ProsesCanceled.
            Application.DoEvents()
            ' Cancellation is checked only after the current row is stored, so a row is never left
            ' half handled by this loop. Leaving the loop still reaches the True result below.
            If glb_ProsesCanceled = True Then
                Exit Do
            End If
        Loop

        ' Closing the reader frees the server connection for other commands before the function
        ' returns.
        sqlDReader.Close()

        ' Reached both after the last row and after a cancel, so True alone does not show that
        ' every row was copied; comparing glb_ProsesActiveRecord with glb_ProsesMaxRecord does.
        Download_All_FromServer = True

        Finally
        ' Closing an already closed SqlDataReader has no effect, so this second close changes
        ' nothing on the normal path and releases the reader when a row failed mid-loop.
        sqlDReader.Close()
        ' Restoring here rather than at the end of the Try removes the added date condition even
        ' when storing a row throws, so the next call starts from the caller's own filter.
        sFilter = sFilterOrg

        ' Only a connection this call opened with StartDBConn is stopped; one that was already
        ' open on entry stays open for the caller.
        If bServerConnected = False Then
            StopDBConn()
        End If
        End Try
    End Function

End Class
