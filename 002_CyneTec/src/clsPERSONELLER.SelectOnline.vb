' Loads one employee record from the PERSONELLER table into this class's own fields, with the
' record chosen by the current value of per_RECno. Select_Online makes sure the shared connection
' dbConn is open, runs a single SELECT that names every column it copies, and maps each column
' onto the matching field. Each database null is replaced by a fallback that fits the column's
' type. The method closes the connection afterwards only if it had to open it, so a connection the
' caller already holds stays open.
Partial Public Class clsPERSONELLER

    ''' <summary>
    ''' Returns False, with no query run, when dbConn is closed and StartDBConn fails. Returns True
    ''' once the query has run and the reader has closed, whether or not a row matched. When no row
    ''' has the key, every field keeps the value it had before the call, so the return value alone
    ''' does not tell a caller that the record exists. There is no Catch, so a query or conversion
    ''' error reaches the caller after the Finally block has cleaned up.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader = Nothing
        ' Stays False unless execution reaches the end of the Try block; an exception skips both
        ' this flag and the Return below.
        Dim SelectOnline As Boolean = False
        ' Records whether dbConn was already open on entry. The Finally block reads it so that
        ' only a connection opened by this call gets closed, and a caller's open connection
        ' survives.
        Dim BaglantiVar As Boolean

        If dbConn.State <> ConnectionState.Open Then

            BaglantiVar = False
            ' When StartDBConn reports failure, the method tells the user and leaves before any
            ' command is built.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' Exit Function returns the Boolean default, False, because the function's own
                ' return value was never set. The Try/Finally has not started yet, so nothing is
                ' cleaned up here, and nothing needs to be.
                Exit Function
            End If
        Else
            ' The connection belongs to the caller, so the Finally block will leave it open.
            BaglantiVar = True
        End If

        ' The command runs on the same shared connection that the state check above tested and may
        ' have opened.
        cmd.Connection = dbConn
        ' Every column read below must appear in this list, because looking up rs("name") for a
        ' column not in the result set throws at run time. Add or remove columns here and in the
        ' assignments together. The key is joined into the text from per_RECno's current value, so
        ' per_RECno must be set before the call; for example, per_RECno = 42 gives "... FROM
        ' PERSONELLER WHERE per_RECno = 42".
        cmd.CommandText = "SELECT per_RECno, per_RECid_DBCno,per_RECid_RECno,per_SpecRECno,per_iptal,per_fileid,per_hidden,per_kilitli, " & _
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
                          "per_dil5,per_dil6,per_dil7,per_dil8,per_dil9,per_mevsim,per_kapsam, " & _
                          "per_asgari_ucretli,Per_PerCariCins1,Per_PerCariCins2,Per_PerCariCins3,Per_PerCariCins4,Per_PerCariCins5,Per_PerCariCins6, " & _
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
                          " FROM PERSONELLER WHERE per_RECno = " & per_RECno

        ' Try/Finally without Catch: errors from the reader or from the field assignments
        ' propagate, but the reader and any connection opened here are still released.
        Try
        ' With the default command behaviour, the reader is closed explicitly below and the
        ' connection is left to the BaglantiVar check.
        rs = cmd.ExecuteReader
        ' Only the first row is read. per_RECno is expected to pick out one record, and any
        ' further rows are ignored.
        If rs.Read Then
            ' per_RECno is overwritten with the stored key, which equals the value used in the
            ' WHERE clause. Later calls therefore still target the same record.
            per_RECno = IfDBNull(rs("per_RECno"), 0)
            ' Each IfDBNull call pairs a column with a fallback that fits its type: 0 for
            ' counters, codes and flags, an empty string for text, 0.0# for decimal amounts, and
            ' DateSerial(1900, 1, 1) for dates. A null column therefore never leaves a field
            ' unset.
            per_RECid_DBCno = IfDBNull(rs("per_RECid_DBCno"), 0)
            per_RECid_RECno = IfDBNull(rs("per_RECid_RECno"), 0)
            per_SpecRECno = IfDBNull(rs("per_SpecRECno"), 0)
            per_iptal = IfDBNull(rs("per_iptal"), 0)
            per_fileid = IfDBNull(rs("per_fileid"), 0)
            per_hidden = IfDBNull(rs("per_hidden"), 0)
            per_kilitli = IfDBNull(rs("per_kilitli"), 0)
            per_degisti = IfDBNull(rs("per_degisti"), 0)
            per_checksum = IfDBNull(rs("per_checksum"), 0)
            per_create_user = IfDBNull(rs("per_create_user"), 0)
            ' A null date comes back as DateSerial(1900, 1, 1), not as Date.MinValue. Code that
            ' tests for an empty date must compare against that value, and it cannot tell a stored
            ' value equal to it from a null.
            per_create_date = IfDBNull(rs("per_create_date"), DateSerial(1900, 1, 1))
            per_lastup_user = IfDBNull(rs("per_lastup_user"), 0)
            per_lastup_date = IfDBNull(rs("per_lastup_date"), DateSerial(1900, 1, 1))
            ' Null text columns become empty strings, so later string calls on these fields do not
            ' meet Nothing.
            per_special1 = IfDBNull(rs("per_special1"), "")
            per_special2 = IfDBNull(rs("per_special2"), "")
            per_special3 = IfDBNull(rs("per_special3"), "")
            per_kod = IfDBNull(rs("per_kod"), "")
            per_adi = IfDBNull(rs("per_adi"), "")
            per_soyadi = IfDBNull(rs("per_soyadi"), "")
            per_sicil_no = IfDBNull(rs("per_sicil_no"), "")
            per_firma_no = IfDBNull(rs("per_firma_no"), 0)
            per_sube_no = IfDBNull(rs("per_sube_no"), 0)
            per_caripers_kodu = IfDBNull(rs("per_caripers_kodu"), "")
            per_tip = IfDBNull(rs("per_tip"), 0)
            per_dept_kod = IfDBNull(rs("per_dept_kod"), "")
            per_is_grup = IfDBNull(rs("per_is_grup"), 0)
            ' The start date and the leaving date both use the same date fallback. A record with
            ' no leaving date reads back with DateSerial(1900, 1, 1) in per_cikis_tar.
            per_giris_tar = IfDBNull(rs("per_giris_tar"), DateSerial(1900, 1, 1))
            per_cikis_tar = IfDBNull(rs("per_cikis_tar"), DateSerial(1900, 1, 1))
            per_cikis_neden = IfDBNull(rs("per_cikis_neden"), "")
            per_muh_kod = IfDBNull(rs("per_muh_kod"), "")
            per_kim_tahsil = IfDBNull(rs("per_kim_tahsil"), 0)
            per_kim_meslek = IfDBNull(rs("per_kim_meslek"), "")
            per_kim_gorev = IfDBNull(rs("per_kim_gorev"), "")
            per_kim_dil = IfDBNull(rs("per_kim_dil"), 0)
            per_kim_sakat_derece = IfDBNull(rs("per_kim_sakat_derece"), 0)
            per_kim_gocmen = IfDBNull(rs("per_kim_gocmen"), 0)
            per_kim_gorev_kod = IfDBNull(rs("per_kim_gorev_kod"), 0)
            per_kim_SGK_kod = IfDBNull(rs("per_kim_SGK_kod"), 0)
            per_kim_cocuk = IfDBNull(rs("per_kim_cocuk"), 0)
            per_kim_okuloncesi = IfDBNull(rs("per_kim_okuloncesi"), 0)
            per_kim_ilkokul = IfDBNull(rs("per_kim_ilkokul"), 0)
            per_kim_ortaokul = IfDBNull(rs("per_kim_ortaokul"), 0)
            per_kim_lise = IfDBNull(rs("per_kim_lise"), 0)
            per_kim_yuksek = IfDBNull(rs("per_kim_yuksek"), 0)
            ' Nationality and religion are read as text, while gender, marital status and blood
            ' group just below fall back to numeric 0, following the column types used in the
            ' query.
            per_nuf_uyruk = IfDBNull(rs("per_nuf_uyruk"), "")
            per_nuf_cinsiyet = IfDBNull(rs("per_nuf_cinsiyet"), 0)
            per_nuf_medeni_hal = IfDBNull(rs("per_nuf_medeni_hal"), 0)
            per_nuf_din = IfDBNull(rs("per_nuf_din"), "")
            per_nuf_dogum_tarih = IfDBNull(rs("per_nuf_dogum_tarih"), DateSerial(1900, 1, 1))
            per_nuf_dogum_yer = IfDBNull(rs("per_nuf_dogum_yer"), "")
            per_nuf_kangrup = IfDBNull(rs("per_nuf_kangrup"), 0)
            per_nuf_seri_no = IfDBNull(rs("per_nuf_seri_no"), "")
            per_nuf_il = IfDBNull(rs("per_nuf_il"), "")
            per_nuf_ilce = IfDBNull(rs("per_nuf_ilce"), "")
            per_nuf_mahalle = IfDBNull(rs("per_nuf_mahalle"), "")
            per_nuf_koy = IfDBNull(rs("per_nuf_koy"), "")
            per_nuf_ciltno = IfDBNull(rs("per_nuf_ciltno"), "")
            per_nuf_sayfano = IfDBNull(rs("per_nuf_sayfano"), "")
            per_nuf_kutukno = IfDBNull(rs("per_nuf_kutukno"), "")
            per_nuf_ver_neden = IfDBNull(rs("per_nuf_ver_neden"), "")
            per_nuf_ver_yer = IfDBNull(rs("per_nuf_ver_yer"), "")
            per_nuf_ver_tarih = IfDBNull(rs("per_nuf_ver_tarih"), DateSerial(1900, 1, 1))
            per_nuf_cuz_kayitno = IfDBNull(rs("per_nuf_cuz_kayitno"), "")
            per_ucr_tip = IfDBNull(rs("per_ucr_tip"), 0)
            ' The 0.0# literal is a Double, so the fallback for amount columns is a floating-point
            ' value and not the Integer 0 used for code columns.
            per_ucret = IfDBNull(rs("per_ucret"), 0.0#)
            per_Brut_net = IfDBNull(rs("per_Brut_net"), 0)
            per_ucr_send_durum = IfDBNull(rs("per_ucr_send_durum"), 0)
            per_ucr_send = IfDBNull(rs("per_ucr_send"), 0)
            per_ucr_PSSK_sube = IfDBNull(rs("per_ucr_PSSK_sube"), 0)
            per_ucr_hesapno = IfDBNull(rs("per_ucr_hesapno"), "")
            per_ucr_sig_yuzde_gr = IfDBNull(rs("per_ucr_sig_yuzde_gr"), 0)
            per_ucr_bode_yapilma = IfDBNull(rs("per_ucr_bode_yapilma"), 0)
            per_ucr_vdaire = IfDBNull(rs("per_ucr_vdaire"), "")
            per_ucr_vkarneno = IfDBNull(rs("per_ucr_vkarneno"), "")
            per_ucr_vkarne_tarih = IfDBNull(rs("per_ucr_vkarne_tarih"), DateSerial(1900, 1, 1))
            per_ucr_pzortasi = IfDBNull(rs("per_ucr_pzortasi"), 0)
            per_ucr_ptastes_hesa = IfDBNull(rs("per_ucr_ptastes_hesa"), "")
            per_ucr_konutfon = IfDBNull(rs("per_ucr_konutfon"), 0)
            per_ucr_onceod = IfDBNull(rs("per_ucr_onceod"), 0)
            ' Another Double column, given the same 0.0# fallback as the wage amount above.
            per_ozelavansorani = IfDBNull(rs("per_ozelavansorani"), 0.0#)
            per_yard_yol = IfDBNull(rs("per_yard_yol"), 0)
            per_yard_yemek = IfDBNull(rs("per_yard_yemek"), 0)
            per_yard_yakacak = IfDBNull(rs("per_yard_yakacak"), 0)
            per_yard_bayram = IfDBNull(rs("per_yard_bayram"), 0)
            per_yard_cocuk = IfDBNull(rs("per_yard_cocuk"), 0)
            per_yard_aile = IfDBNull(rs("per_yard_aile"), 0)
            per_yard_ozelindirim = IfDBNull(rs("per_yard_ozelindirim"), 0)
            ' The address and phone columns are all text, so even numeric-looking values such as
            ' postal and phone codes fall back to an empty string.
            per_adr_cadde = IfDBNull(rs("per_adr_cadde"), "")
            per_adr_sokak = IfDBNull(rs("per_adr_sokak"), "")
            per_adr_posta_kod = IfDBNull(rs("per_adr_posta_kod"), "")
            per_adr_ilce = IfDBNull(rs("per_adr_ilce"), "")
            per_adr_il = IfDBNull(rs("per_adr_il"), "")
            per_adr_ulke = IfDBNull(rs("per_adr_ulke"), "")
            per_tel_ulke_kod = IfDBNull(rs("per_tel_ulke_kod"), "")
            per_tel_bolge_kod = IfDBNull(rs("per_tel_bolge_kod"), "")
            per_tel_no1 = IfDBNull(rs("per_tel_no1"), "")
            per_tel_no2 = IfDBNull(rs("per_tel_no2"), "")
            per_tel_faxno = IfDBNull(rs("per_tel_faxno"), "")
            per_tel_cepno = IfDBNull(rs("per_tel_cepno"), "")
            per_doviz_cinsi = IfDBNull(rs("per_doviz_cinsi"), 0)
            per_muh_grpkod = IfDBNull(rs("per_muh_grpkod"), "")
            ' Twenty-four numbered text columns are read one by one in index order. Changing their
            ' count means editing the SELECT list and this block together.
            per_muh_ozelc1 = IfDBNull(rs("per_muh_ozelc1"), "")
            per_muh_ozelc2 = IfDBNull(rs("per_muh_ozelc2"), "")
            per_muh_ozelc3 = IfDBNull(rs("per_muh_ozelc3"), "")
            per_muh_ozelc4 = IfDBNull(rs("per_muh_ozelc4"), "")
            per_muh_ozelc5 = IfDBNull(rs("per_muh_ozelc5"), "")
            per_muh_ozelc6 = IfDBNull(rs("per_muh_ozelc6"), "")
            per_muh_ozelc7 = IfDBNull(rs("per_muh_ozelc7"), "")
            per_muh_ozelc8 = IfDBNull(rs("per_muh_ozelc8"), "")
            per_muh_ozelc9 = IfDBNull(rs("per_muh_ozelc9"), "")
            per_muh_ozelc10 = IfDBNull(rs("per_muh_ozelc10"), "")
            per_muh_ozelc11 = IfDBNull(rs("per_muh_ozelc11"), "")
            per_muh_ozelc12 = IfDBNull(rs("per_muh_ozelc12"), "")
            per_muh_ozelc13 = IfDBNull(rs("per_muh_ozelc13"), "")
            per_muh_ozelc14 = IfDBNull(rs("per_muh_ozelc14"), "")
            per_muh_ozelc15 = IfDBNull(rs("per_muh_ozelc15"), "")
            per_muh_ozelc16 = IfDBNull(rs("per_muh_ozelc16"), "")
            per_muh_ozelc17 = IfDBNull(rs("per_muh_ozelc17"), "")
            per_muh_ozelc18 = IfDBNull(rs("per_muh_ozelc18"), "")
            per_muh_ozelc19 = IfDBNull(rs("per_muh_ozelc19"), "")
            per_muh_ozelc20 = IfDBNull(rs("per_muh_ozelc20"), "")
            per_muh_ozelc21 = IfDBNull(rs("per_muh_ozelc21"), "")
            per_muh_ozelc22 = IfDBNull(rs("per_muh_ozelc22"), "")
            per_muh_ozelc23 = IfDBNull(rs("per_muh_ozelc23"), "")
            per_muh_ozelc24 = IfDBNull(rs("per_muh_ozelc24"), "")
            ' The previous wage keeps the Double fallback, and its matching date, one line below,
            ' keeps the date fallback.
            per_old_ucret = IfDBNull(rs("per_old_ucret"), 0.0#)
            per_old_tarih = IfDBNull(rs("per_old_tarih"), DateSerial(1900, 1, 1))
            per_maas_ikramiye = IfDBNull(rs("per_maas_ikramiye"), 0)
            per_ozel_not = IfDBNull(rs("per_ozel_not"), "")
            per_VkfKesOd_fl = IfDBNull(rs("per_VkfKesOd_fl"), 0)
            per_AlTTTutari = IfDBNull(rs("per_AlTTTutari"), 0.0#)
            ' Uses the same date fallback as the other date columns.
            per_Kidem_Tarih = IfDBNull(rs("per_Kidem_Tarih"), DateSerial(1900, 1, 1))
            per_iszlksig = IfDBNull(rs("per_iszlksig"), 0)
            per_Calismatipi = IfDBNull(rs("per_Calismatipi"), 0)
            per_piptal1 = IfDBNull(rs("per_piptal1"), 0)
            per_piptal2 = IfDBNull(rs("per_piptal2"), 0)
            ' Nine numbered language columns fall back to 0 each, so a null reads the same as a
            ' stored zero.
            per_dil1 = IfDBNull(rs("per_dil1"), 0)
            per_dil2 = IfDBNull(rs("per_dil2"), 0)
            per_dil3 = IfDBNull(rs("per_dil3"), 0)
            per_dil4 = IfDBNull(rs("per_dil4"), 0)
            per_dil5 = IfDBNull(rs("per_dil5"), 0)
            per_dil6 = IfDBNull(rs("per_dil6"), 0)
            per_dil7 = IfDBNull(rs("per_dil7"), 0)
            per_dil8 = IfDBNull(rs("per_dil8"), 0)
            per_dil9 = IfDBNull(rs("per_dil9"), 0)
            per_mevsim = IfDBNull(rs("per_mevsim"), 0)
            per_kapsam = IfDBNull(rs("per_kapsam"), 0)
            per_asgari_ucretli = IfDBNull(rs("per_asgari_ucretli"), 0)
            ' Twenty-four numbered columns follow, each with a 0 fallback, and then twenty-four
            ' matching grupno columns. The SELECT list names them with a capital "Per_" prefix,
            ' the same spelling used in each rs("...") lookup here.
            Per_PerCariCins1 = IfDBNull(rs("Per_PerCariCins1"), 0)
            Per_PerCariCins2 = IfDBNull(rs("Per_PerCariCins2"), 0)
            Per_PerCariCins3 = IfDBNull(rs("Per_PerCariCins3"), 0)
            Per_PerCariCins4 = IfDBNull(rs("Per_PerCariCins4"), 0)
            Per_PerCariCins5 = IfDBNull(rs("Per_PerCariCins5"), 0)
            Per_PerCariCins6 = IfDBNull(rs("Per_PerCariCins6"), 0)
            Per_PerCariCins7 = IfDBNull(rs("Per_PerCariCins7"), 0)
            Per_PerCariCins8 = IfDBNull(rs("Per_PerCariCins8"), 0)
            Per_PerCariCins9 = IfDBNull(rs("Per_PerCariCins9"), 0)
            Per_PerCariCins10 = IfDBNull(rs("Per_PerCariCins10"), 0)
            Per_PerCariCins11 = IfDBNull(rs("Per_PerCariCins11"), 0)
            Per_PerCariCins12 = IfDBNull(rs("Per_PerCariCins12"), 0)
            Per_PerCariCins13 = IfDBNull(rs("Per_PerCariCins13"), 0)
            Per_PerCariCins14 = IfDBNull(rs("Per_PerCariCins14"), 0)
            Per_PerCariCins15 = IfDBNull(rs("Per_PerCariCins15"), 0)
            Per_PerCariCins16 = IfDBNull(rs("Per_PerCariCins16"), 0)
            Per_PerCariCins17 = IfDBNull(rs("Per_PerCariCins17"), 0)
            Per_PerCariCins18 = IfDBNull(rs("Per_PerCariCins18"), 0)
            Per_PerCariCins19 = IfDBNull(rs("Per_PerCariCins19"), 0)
            Per_PerCariCins20 = IfDBNull(rs("Per_PerCariCins20"), 0)
            Per_PerCariCins21 = IfDBNull(rs("Per_PerCariCins21"), 0)
            Per_PerCariCins22 = IfDBNull(rs("Per_PerCariCins22"), 0)
            Per_PerCariCins23 = IfDBNull(rs("Per_PerCariCins23"), 0)
            Per_PerCariCins24 = IfDBNull(rs("Per_PerCariCins24"), 0)
            ' The grupno series runs from 1 to 24 like the series above. Each index is read
            ' separately, with no loop.
            Per_PerCariCins_grupno1 = IfDBNull(rs("Per_PerCariCins_grupno1"), 0)
            Per_PerCariCins_grupno2 = IfDBNull(rs("Per_PerCariCins_grupno2"), 0)
            Per_PerCariCins_grupno3 = IfDBNull(rs("Per_PerCariCins_grupno3"), 0)
            Per_PerCariCins_grupno4 = IfDBNull(rs("Per_PerCariCins_grupno4"), 0)
            Per_PerCariCins_grupno5 = IfDBNull(rs("Per_PerCariCins_grupno5"), 0)
            Per_PerCariCins_grupno6 = IfDBNull(rs("Per_PerCariCins_grupno6"), 0)
            Per_PerCariCins_grupno7 = IfDBNull(rs("Per_PerCariCins_grupno7"), 0)
            Per_PerCariCins_grupno8 = IfDBNull(rs("Per_PerCariCins_grupno8"), 0)
            Per_PerCariCins_grupno9 = IfDBNull(rs("Per_PerCariCins_grupno9"), 0)
            Per_PerCariCins_grupno10 = IfDBNull(rs("Per_PerCariCins_grupno10"), 0)
            Per_PerCariCins_grupno11 = IfDBNull(rs("Per_PerCariCins_grupno11"), 0)
            Per_PerCariCins_grupno12 = IfDBNull(rs("Per_PerCariCins_grupno12"), 0)
            Per_PerCariCins_grupno13 = IfDBNull(rs("Per_PerCariCins_grupno13"), 0)
            Per_PerCariCins_grupno14 = IfDBNull(rs("Per_PerCariCins_grupno14"), 0)
            Per_PerCariCins_grupno15 = IfDBNull(rs("Per_PerCariCins_grupno15"), 0)
            Per_PerCariCins_grupno16 = IfDBNull(rs("Per_PerCariCins_grupno16"), 0)
            Per_PerCariCins_grupno17 = IfDBNull(rs("Per_PerCariCins_grupno17"), 0)
            Per_PerCariCins_grupno18 = IfDBNull(rs("Per_PerCariCins_grupno18"), 0)
            Per_PerCariCins_grupno19 = IfDBNull(rs("Per_PerCariCins_grupno19"), 0)
            Per_PerCariCins_grupno20 = IfDBNull(rs("Per_PerCariCins_grupno20"), 0)
            Per_PerCariCins_grupno21 = IfDBNull(rs("Per_PerCariCins_grupno21"), 0)
            Per_PerCariCins_grupno22 = IfDBNull(rs("Per_PerCariCins_grupno22"), 0)
            Per_PerCariCins_grupno23 = IfDBNull(rs("Per_PerCariCins_grupno23"), 0)
            Per_PerCariCins_grupno24 = IfDBNull(rs("Per_PerCariCins_grupno24"), 0)
            ' The identity number is kept as text, so leading zeros survive and a null becomes an
            ' empty string instead of 0.
            Per_TcKimlikNo = IfDBNull(rs("Per_TcKimlikNo"), "")
            Per_PersMailAddress = IfDBNull(rs("Per_PersMailAddress"), "")
            ' Monthly working hours are a Double with the 0.0# fallback, so fractional hour values
            ' can be held.
            Per_Aylik_calisma_saati = IfDBNull(rs("Per_Aylik_calisma_saati"), 0.0#)
            Per_Muh_Grup_Kodu = IfDBNull(rs("Per_Muh_Grup_Kodu"), "")
            per_bolge_kodu = IfDBNull(rs("per_bolge_kodu"), "")
            per_okul_ad = IfDBNull(rs("per_okul_ad"), "")
            per_IdariAmirKodu = IfDBNull(rs("per_IdariAmirKodu"), "")
            per_TeknikAmirKodu = IfDBNull(rs("per_TeknikAmirKodu"), "")
            per_CikisSebebiSecimli = IfDBNull(rs("per_CikisSebebiSecimli"), 0)
            per_ilksoyad = IfDBNull(rs("per_ilksoyad"), "")
            per_5084tipi = IfDBNull(rs("per_5084tipi"), 0)
            per_semada_gosterme_fl = IfDBNull(rs("per_semada_gosterme_fl"), 0)
            per_Ehl_Bel_No = IfDBNull(rs("per_Ehl_Bel_No"), "")
            ' The licence dates and the passport date below use the same date fallback as the
            ' other date columns.
            per_Ehl_Bel_Tar = IfDBNull(rs("per_Ehl_Bel_Tar"), DateSerial(1900, 1, 1))
            per_Ehl_Sinif = IfDBNull(rs("per_Ehl_Sinif"), "")
            per_Ehl_Ver_Tar = IfDBNull(rs("per_Ehl_Ver_Tar"), DateSerial(1900, 1, 1))
            per_Ehl_Ver_Il = IfDBNull(rs("per_Ehl_Ver_Il"), "")
            per_Ehl_Ver_Ilce = IfDBNull(rs("per_Ehl_Ver_Ilce"), "")
            per_Ehl_Kart_No = IfDBNull(rs("per_Ehl_Kart_No"), "")
            per_Pasaprot_No = IfDBNull(rs("per_Pasaprot_No"), "")
            per_Pas_Gec_Tar = IfDBNull(rs("per_Pas_Gec_Tar"), DateSerial(1900, 1, 1))
            per_nuf_asker_cuzdan = IfDBNull(rs("per_nuf_asker_cuzdan"), "")
            per_Isy_KimlikNo = IfDBNull(rs("per_Isy_KimlikNo"), "")
            ' Height and weight take Double fallbacks, while the clothing sizes that follow are
            ' text.
            per_boyu = IfDBNull(rs("per_boyu"), 0.0#)
            per_kilo = IfDBNull(rs("per_kilo"), 0.0#)
            per_gomlek_bed = IfDBNull(rs("per_gomlek_bed"), "")
            per_pant_bed = IfDBNull(rs("per_pant_bed"), "")
            per_etek_bed = IfDBNull(rs("per_etek_bed"), "")
            per_ayak_no = IfDBNull(rs("per_ayak_no"), "")
            per_sapka_bed = IfDBNull(rs("per_sapka_bed"), "")
            per_onluk_bed = IfDBNull(rs("per_onluk_bed"), "")
            per_diger_bed1 = IfDBNull(rs("per_diger_bed1"), "")
            per_diger_bed2 = IfDBNull(rs("per_diger_bed2"), "")
            per_diger_bed3 = IfDBNull(rs("per_diger_bed3"), "")
            ' A numeric user link, falling back to 0 when the column is null.
            per_UserNo = IfDBNull(rs("per_UserNo"), 0)
            per_uye_dernek = IfDBNull(rs("per_uye_dernek"), "")
            per_uye_dernek_sicil_no = IfDBNull(rs("per_uye_dernek_sicil_no"), "")
            per_sinyority_uygulamasi_fl = IfDBNull(rs("per_sinyority_uygulamasi_fl"), 0)
            per_izinparasi_uygulamasi_fl = IfDBNull(rs("per_izinparasi_uygulamasi_fl"), 0)
            per_YemekKarti_ID = IfDBNull(rs("per_YemekKarti_ID"), "")
            ' The last column mapped. It must stay in step with the final entry of the SELECT list
            ' above.
            per_srmmrkbaglanti_tip = IfDBNull(rs("per_srmmrkbaglanti_tip"), 0)
            per_srmmrkdaganah_kodu = IfDBNull(rs("per_srmmrkdaganah_kodu"), "")
        End If
        ' Closing the reader here lets the Finally check see IsClosed as True, so it does not try
        ' to close the reader again.
        rs.Close()
        ' Set only after the reader has closed, so True means the query and every assignment ran
        ' without an exception.
        SelectOnline = True
        Finally
            ' rs stays Nothing when ExecuteReader throws, so it is checked before the IsClosed
            ' test. It is closed here only when an exception interrupted the Try block before the
            ' explicit Close.
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
            ' The connection is closed only when this call opened it (BaglantiVar False). This
            ' runs after the reader is closed, the order needed before the connection shuts down.
            If Not BaglantiVar Then StopDBConn()
        End Try
        ' Reached only when no exception escaped. It returns True after a query that completed,
        ' whether or not a row was found.
        Return SelectOnline
    End Function

End Class
