' Loads one PERSONELLER record from the local SQL Server Compact database into the fields of
' clsPERSONELLER, using the object's current per_RECno as the key. Select_Local depends on the
' shared dbConnCE connection already being open, runs a parameterised SELECT, and copies the
' columns of the first matching row into fields of the same name. All but one of those reads go
' through IfDBNull, each paired with a fallback of its own. The caller sets per_RECno before the
' call and reads the loaded values from the object afterwards. The Boolean result only reports
' whether the query ran to the end.
Imports System.Data.SqlServerCe
Partial Public Class clsPERSONELLER
    ''' <summary>
    ''' Returns False without querying when dbConnCE is not open, and True once the reader has been
    ''' processed and released, whether or not a row matched. For example, with per_RECno = 5 and no
    ''' such row in the table, the result is True and every field keeps the value it had before the
    ''' call. Any exception from the query or a column read leaves the method without a result,
    ''' after the Finally block has cleaned up.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim command As New SqlCeCommand
        ' Starts as Nothing so the Finally block can tell whether ExecuteReader ever returned a
        ' reader, since it may throw before the assignment.
        Dim data As SqlCeDataReader = Nothing
        ' Stays False until the Try block has completed. The early exit below never changes it.
        Dim retval As Boolean = False
        ' The method never opens the connection itself, so the caller must open dbConnCE first.
        ' Exit Function returns the Boolean default, False, without reaching Return retval.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        ' dbConnCE is shared and only borrowed here. Nothing in this method closes it, so it stays
        ' open for the caller's later work.
        command.Connection = dbConnCE

        ' SELECT * returns every column, and the reads below pick them out by name. Each name used
        ' below must exist as a column of PERSONELLER, or the indexer throws when that line is
        ' reached.
        command.CommandText = "SELECT * FROM PERSONELLER WHERE per_RECno = @per_RECno"
        ' The key comes from the per_RECno field as it stands at this moment. AddWithValue infers
        ' the parameter type from that value.
        command.Parameters.AddWithValue("@per_RECno", per_RECno)

        ' Try has a Finally but no Catch. An exception raised here passes on to the caller once
        ' the reader and command are disposed, and the assignment retval = True is skipped.
        Try
        data = command.ExecuteReader()

        ' Read is called only once, so at most the first matching row is loaded. The query has no
        ' ORDER BY, so if several rows share the same per_RECno, it does not decide which one
        ' comes first. With no match the block is skipped and the object is left unchanged.
        If data.Read Then
            ' The row matched the WHERE clause, so this assignment gives per_RECno the same key
            ' that was sent as the parameter.
            per_RECno = IfDBNull(data("per_RECno"), 0)
            ' Each column is paired with the fallback IfDBNull receives: 0 for numeric and flag
            ' fields, an empty string for text, and DateSerial(1900, 1, 1) for dates. The
            ' assignments run one after another. If a column lookup fails partway down, the fields
            ' above it already hold the new row's values and the fields below keep their old ones.
            per_RECid_DBCno = IfDBNull(data("per_RECid_DBCno"), 0)
            per_RECid_RECno = IfDBNull(data("per_RECid_RECno"), 0)
            per_SpecRECno = IfDBNull(data("per_SpecRECno"), 0)
            per_iptal = IfDBNull(data("per_iptal"), 0)
            per_fileid = IfDBNull(data("per_fileid"), 0)
            per_hidden = IfDBNull(data("per_hidden"), 0)
            per_kilitli = IfDBNull(data("per_kilitli"), 0)
            per_degisti = IfDBNull(data("per_degisti"), 0)
            per_checksum = IfDBNull(data("per_checksum"), 0)
            per_create_user = IfDBNull(data("per_create_user"), 0)
            ' Every date column in this method uses the same fallback, DateSerial(1900, 1, 1),
            ' which is 1 January 1900. Code that reads these fields can compare them against that
            ' single value.
            per_create_date = IfDBNull(data("per_create_date"), DateSerial(1900, 1, 1))
            per_lastup_user = IfDBNull(data("per_lastup_user"), 0)
            per_lastup_date = IfDBNull(data("per_lastup_date"), DateSerial(1900, 1, 1))
            ' Text columns use an empty string as their fallback, so these fields are given ""
            ' rather than Nothing by this method.
            per_special1 = IfDBNull(data("per_special1"), "")
            per_special2 = IfDBNull(data("per_special2"), "")
            per_special3 = IfDBNull(data("per_special3"), "")
            per_kod = IfDBNull(data("per_kod"), "")
            per_adi = IfDBNull(data("per_adi"), "")
            per_soyadi = IfDBNull(data("per_soyadi"), "")
            per_sicil_no = IfDBNull(data("per_sicil_no"), "")
            ' Firm and branch numbers use the numeric fallback 0, as do the other integer-style
            ' fields in this block.
            per_firma_no = IfDBNull(data("per_firma_no"), 0)
            per_sube_no = IfDBNull(data("per_sube_no"), 0)
            per_caripers_kodu = IfDBNull(data("per_caripers_kodu"), "")
            per_tip = IfDBNull(data("per_tip"), 0)
            per_dept_kod = IfDBNull(data("per_dept_kod"), "")
            per_is_grup = IfDBNull(data("per_is_grup"), 0)
            per_giris_tar = IfDBNull(data("per_giris_tar"), DateSerial(1900, 1, 1))
            per_cikis_tar = IfDBNull(data("per_cikis_tar"), DateSerial(1900, 1, 1))
            per_cikis_neden = IfDBNull(data("per_cikis_neden"), "")
            per_muh_kod = IfDBNull(data("per_muh_kod"), "")
            per_kim_tahsil = IfDBNull(data("per_kim_tahsil"), 0)
            per_kim_meslek = IfDBNull(data("per_kim_meslek"), "")
            per_kim_gorev = IfDBNull(data("per_kim_gorev"), "")
            per_kim_dil = IfDBNull(data("per_kim_dil"), 0)
            per_kim_sakat_derece = IfDBNull(data("per_kim_sakat_derece"), 0)
            per_kim_gocmen = IfDBNull(data("per_kim_gocmen"), 0)
            per_kim_gorev_kod = IfDBNull(data("per_kim_gorev_kod"), 0)
            per_kim_SGK_kod = IfDBNull(data("per_kim_SGK_kod"), 0)
            per_kim_cocuk = IfDBNull(data("per_kim_cocuk"), 0)
            per_kim_okuloncesi = IfDBNull(data("per_kim_okuloncesi"), 0)
            per_kim_ilkokul = IfDBNull(data("per_kim_ilkokul"), 0)
            per_kim_ortaokul = IfDBNull(data("per_kim_ortaokul"), 0)
            per_kim_lise = IfDBNull(data("per_kim_lise"), 0)
            per_kim_yuksek = IfDBNull(data("per_kim_yuksek"), 0)
            per_nuf_uyruk = IfDBNull(data("per_nuf_uyruk"), "")
            per_nuf_cinsiyet = IfDBNull(data("per_nuf_cinsiyet"), 0)
            per_nuf_medeni_hal = IfDBNull(data("per_nuf_medeni_hal"), 0)
            per_nuf_din = IfDBNull(data("per_nuf_din"), "")
            per_nuf_dogum_tarih = IfDBNull(data("per_nuf_dogum_tarih"), DateSerial(1900, 1, 1))
            per_nuf_dogum_yer = IfDBNull(data("per_nuf_dogum_yer"), "")
            per_nuf_kangrup = IfDBNull(data("per_nuf_kangrup"), 0)
            per_nuf_seri_no = IfDBNull(data("per_nuf_seri_no"), "")
            per_nuf_il = IfDBNull(data("per_nuf_il"), "")
            per_nuf_ilce = IfDBNull(data("per_nuf_ilce"), "")
            per_nuf_mahalle = IfDBNull(data("per_nuf_mahalle"), "")
            per_nuf_koy = IfDBNull(data("per_nuf_koy"), "")
            per_nuf_ciltno = IfDBNull(data("per_nuf_ciltno"), "")
            per_nuf_sayfano = IfDBNull(data("per_nuf_sayfano"), "")
            per_nuf_kutukno = IfDBNull(data("per_nuf_kutukno"), "")
            per_nuf_ver_neden = IfDBNull(data("per_nuf_ver_neden"), "")
            per_nuf_ver_yer = IfDBNull(data("per_nuf_ver_yer"), "")
            per_nuf_ver_tarih = IfDBNull(data("per_nuf_ver_tarih"), DateSerial(1900, 1, 1))
            per_nuf_cuz_kayitno = IfDBNull(data("per_nuf_cuz_kayitno"), "")
            per_ucr_tip = IfDBNull(data("per_ucr_tip"), 0)
            ' The wage amount uses the numeric fallback 0 like the flag fields around it. Where
            ' its value comes from IfDBNull, the field's declared type decides how it is converted
            ' on assignment.
            per_ucret = IfDBNull(data("per_ucret"), 0)
            per_Brut_net = IfDBNull(data("per_Brut_net"), 0)
            per_ucr_send_durum = IfDBNull(data("per_ucr_send_durum"), 0)
            per_ucr_send = IfDBNull(data("per_ucr_send"), 0)
            per_ucr_PSSK_sube = IfDBNull(data("per_ucr_PSSK_sube"), 0)
            per_ucr_hesapno = IfDBNull(data("per_ucr_hesapno"), "")
            per_ucr_sig_yuzde_gr = IfDBNull(data("per_ucr_sig_yuzde_gr"), 0)
            per_ucr_bode_yapilma = IfDBNull(data("per_ucr_bode_yapilma"), 0)
            per_ucr_vdaire = IfDBNull(data("per_ucr_vdaire"), "")
            per_ucr_vkarneno = IfDBNull(data("per_ucr_vkarneno"), "")
            per_ucr_vkarne_tarih = IfDBNull(data("per_ucr_vkarne_tarih"), DateSerial(1900, 1, 1))
            per_ucr_pzortasi = IfDBNull(data("per_ucr_pzortasi"), 0)
            per_ucr_ptastes_hesa = IfDBNull(data("per_ucr_ptastes_hesa"), "")
            per_ucr_konutfon = IfDBNull(data("per_ucr_konutfon"), 0)
            per_ucr_onceod = IfDBNull(data("per_ucr_onceod"), 0)
            per_ozelavansorani = IfDBNull(data("per_ozelavansorani"), 0)
            per_yard_yol = IfDBNull(data("per_yard_yol"), 0)
            per_yard_yemek = IfDBNull(data("per_yard_yemek"), 0)
            per_yard_yakacak = IfDBNull(data("per_yard_yakacak"), 0)
            per_yard_bayram = IfDBNull(data("per_yard_bayram"), 0)
            per_yard_cocuk = IfDBNull(data("per_yard_cocuk"), 0)
            per_yard_aile = IfDBNull(data("per_yard_aile"), 0)
            per_yard_ozelindirim = IfDBNull(data("per_yard_ozelindirim"), 0)
            per_adr_cadde = IfDBNull(data("per_adr_cadde"), "")
            per_adr_sokak = IfDBNull(data("per_adr_sokak"), "")
            per_adr_posta_kod = IfDBNull(data("per_adr_posta_kod"), "")
            per_adr_ilce = IfDBNull(data("per_adr_ilce"), "")
            per_adr_il = IfDBNull(data("per_adr_il"), "")
            per_adr_ulke = IfDBNull(data("per_adr_ulke"), "")
            per_tel_ulke_kod = IfDBNull(data("per_tel_ulke_kod"), "")
            per_tel_bolge_kod = IfDBNull(data("per_tel_bolge_kod"), "")
            per_tel_no1 = IfDBNull(data("per_tel_no1"), "")
            per_tel_no2 = IfDBNull(data("per_tel_no2"), "")
            per_tel_faxno = IfDBNull(data("per_tel_faxno"), "")
            per_tel_cepno = IfDBNull(data("per_tel_cepno"), "")
            ' Currency type is read as a number with fallback 0. The text columns for the
            ' accounting group code and the 24 numbered per_muh_ozelc fields come after it.
            per_doviz_cinsi = IfDBNull(data("per_doviz_cinsi"), 0)
            per_muh_grpkod = IfDBNull(data("per_muh_grpkod"), "")
            per_muh_ozelc1 = IfDBNull(data("per_muh_ozelc1"), "")
            per_muh_ozelc2 = IfDBNull(data("per_muh_ozelc2"), "")
            per_muh_ozelc3 = IfDBNull(data("per_muh_ozelc3"), "")
            per_muh_ozelc4 = IfDBNull(data("per_muh_ozelc4"), "")
            per_muh_ozelc5 = IfDBNull(data("per_muh_ozelc5"), "")
            per_muh_ozelc6 = IfDBNull(data("per_muh_ozelc6"), "")
            per_muh_ozelc7 = IfDBNull(data("per_muh_ozelc7"), "")
            per_muh_ozelc8 = IfDBNull(data("per_muh_ozelc8"), "")
            per_muh_ozelc9 = IfDBNull(data("per_muh_ozelc9"), "")
            per_muh_ozelc10 = IfDBNull(data("per_muh_ozelc10"), "")
            per_muh_ozelc11 = IfDBNull(data("per_muh_ozelc11"), "")
            per_muh_ozelc12 = IfDBNull(data("per_muh_ozelc12"), "")
            per_muh_ozelc13 = IfDBNull(data("per_muh_ozelc13"), "")
            per_muh_ozelc14 = IfDBNull(data("per_muh_ozelc14"), "")
            per_muh_ozelc15 = IfDBNull(data("per_muh_ozelc15"), "")
            per_muh_ozelc16 = IfDBNull(data("per_muh_ozelc16"), "")
            per_muh_ozelc17 = IfDBNull(data("per_muh_ozelc17"), "")
            per_muh_ozelc18 = IfDBNull(data("per_muh_ozelc18"), "")
            per_muh_ozelc19 = IfDBNull(data("per_muh_ozelc19"), "")
            per_muh_ozelc20 = IfDBNull(data("per_muh_ozelc20"), "")
            per_muh_ozelc21 = IfDBNull(data("per_muh_ozelc21"), "")
            per_muh_ozelc22 = IfDBNull(data("per_muh_ozelc22"), "")
            per_muh_ozelc23 = IfDBNull(data("per_muh_ozelc23"), "")
            per_muh_ozelc24 = IfDBNull(data("per_muh_ozelc24"), "")
            ' The previous wage and its date are loaded as a pair, with the numeric and date
            ' fallbacks respectively.
            per_old_ucret = IfDBNull(data("per_old_ucret"), 0)
            per_old_tarih = IfDBNull(data("per_old_tarih"), DateSerial(1900, 1, 1))
            per_maas_ikramiye = IfDBNull(data("per_maas_ikramiye"), 0)
            per_ozel_not = IfDBNull(data("per_ozel_not"), "")
            per_VkfKesOd_fl = IfDBNull(data("per_VkfKesOd_fl"), 0)
            per_AlTTTutari = IfDBNull(data("per_AlTTTutari"), 0)
            per_Kidem_Tarih = IfDBNull(data("per_Kidem_Tarih"), DateSerial(1900, 1, 1))
            per_iszlksig = IfDBNull(data("per_iszlksig"), 0)
            per_Calismatipi = IfDBNull(data("per_Calismatipi"), 0)
            per_piptal1 = IfDBNull(data("per_piptal1"), 0)
            per_piptal2 = IfDBNull(data("per_piptal2"), 0)
            per_dil1 = IfDBNull(data("per_dil1"), 0)
            per_dil2 = IfDBNull(data("per_dil2"), 0)
            per_dil3 = IfDBNull(data("per_dil3"), 0)
            per_dil4 = IfDBNull(data("per_dil4"), 0)
            per_dil5 = IfDBNull(data("per_dil5"), 0)
            per_dil6 = IfDBNull(data("per_dil6"), 0)
            per_dil7 = IfDBNull(data("per_dil7"), 0)
            per_dil8 = IfDBNull(data("per_dil8"), 0)
            per_dil9 = IfDBNull(data("per_dil9"), 0)
            per_mevsim = IfDBNull(data("per_mevsim"), 0)
            per_kapsam = IfDBNull(data("per_kapsam"), 0)
            per_asgari_ucretli = IfDBNull(data("per_asgari_ucretli"), 0)
            ' The numbered Per_PerCariCins fields, 1 through 24, are read with the same 0
            ' fallback. Each number needs a matching column in the table, and a new number has to
            ' be added both here and as a field.
            Per_PerCariCins1 = IfDBNull(data("Per_PerCariCins1"), 0)
            Per_PerCariCins2 = IfDBNull(data("Per_PerCariCins2"), 0)
            Per_PerCariCins3 = IfDBNull(data("Per_PerCariCins3"), 0)
            Per_PerCariCins4 = IfDBNull(data("Per_PerCariCins4"), 0)
            Per_PerCariCins5 = IfDBNull(data("Per_PerCariCins5"), 0)
            Per_PerCariCins6 = IfDBNull(data("Per_PerCariCins6"), 0)
            Per_PerCariCins7 = IfDBNull(data("Per_PerCariCins7"), 0)
            Per_PerCariCins8 = IfDBNull(data("Per_PerCariCins8"), 0)
            Per_PerCariCins9 = IfDBNull(data("Per_PerCariCins9"), 0)
            Per_PerCariCins10 = IfDBNull(data("Per_PerCariCins10"), 0)
            Per_PerCariCins11 = IfDBNull(data("Per_PerCariCins11"), 0)
            Per_PerCariCins12 = IfDBNull(data("Per_PerCariCins12"), 0)
            Per_PerCariCins13 = IfDBNull(data("Per_PerCariCins13"), 0)
            Per_PerCariCins14 = IfDBNull(data("Per_PerCariCins14"), 0)
            Per_PerCariCins15 = IfDBNull(data("Per_PerCariCins15"), 0)
            Per_PerCariCins16 = IfDBNull(data("Per_PerCariCins16"), 0)
            Per_PerCariCins17 = IfDBNull(data("Per_PerCariCins17"), 0)
            Per_PerCariCins18 = IfDBNull(data("Per_PerCariCins18"), 0)
            Per_PerCariCins19 = IfDBNull(data("Per_PerCariCins19"), 0)
            Per_PerCariCins20 = IfDBNull(data("Per_PerCariCins20"), 0)
            Per_PerCariCins21 = IfDBNull(data("Per_PerCariCins21"), 0)
            Per_PerCariCins22 = IfDBNull(data("Per_PerCariCins22"), 0)
            Per_PerCariCins23 = IfDBNull(data("Per_PerCariCins23"), 0)
            Per_PerCariCins24 = IfDBNull(data("Per_PerCariCins24"), 0)
            ' The Per_PerCariCins_grupno fields mirror the previous block with the same numbering,
            ' 1 through 24, and the same 0 fallback.
            Per_PerCariCins_grupno1 = IfDBNull(data("Per_PerCariCins_grupno1"), 0)
            Per_PerCariCins_grupno2 = IfDBNull(data("Per_PerCariCins_grupno2"), 0)
            Per_PerCariCins_grupno3 = IfDBNull(data("Per_PerCariCins_grupno3"), 0)
            Per_PerCariCins_grupno4 = IfDBNull(data("Per_PerCariCins_grupno4"), 0)
            Per_PerCariCins_grupno5 = IfDBNull(data("Per_PerCariCins_grupno5"), 0)
            Per_PerCariCins_grupno6 = IfDBNull(data("Per_PerCariCins_grupno6"), 0)
            Per_PerCariCins_grupno7 = IfDBNull(data("Per_PerCariCins_grupno7"), 0)
            Per_PerCariCins_grupno8 = IfDBNull(data("Per_PerCariCins_grupno8"), 0)
            Per_PerCariCins_grupno9 = IfDBNull(data("Per_PerCariCins_grupno9"), 0)
            Per_PerCariCins_grupno10 = IfDBNull(data("Per_PerCariCins_grupno10"), 0)
            Per_PerCariCins_grupno11 = IfDBNull(data("Per_PerCariCins_grupno11"), 0)
            Per_PerCariCins_grupno12 = IfDBNull(data("Per_PerCariCins_grupno12"), 0)
            Per_PerCariCins_grupno13 = IfDBNull(data("Per_PerCariCins_grupno13"), 0)
            Per_PerCariCins_grupno14 = IfDBNull(data("Per_PerCariCins_grupno14"), 0)
            Per_PerCariCins_grupno15 = IfDBNull(data("Per_PerCariCins_grupno15"), 0)
            Per_PerCariCins_grupno16 = IfDBNull(data("Per_PerCariCins_grupno16"), 0)
            Per_PerCariCins_grupno17 = IfDBNull(data("Per_PerCariCins_grupno17"), 0)
            Per_PerCariCins_grupno18 = IfDBNull(data("Per_PerCariCins_grupno18"), 0)
            Per_PerCariCins_grupno19 = IfDBNull(data("Per_PerCariCins_grupno19"), 0)
            Per_PerCariCins_grupno20 = IfDBNull(data("Per_PerCariCins_grupno20"), 0)
            Per_PerCariCins_grupno21 = IfDBNull(data("Per_PerCariCins_grupno21"), 0)
            Per_PerCariCins_grupno22 = IfDBNull(data("Per_PerCariCins_grupno22"), 0)
            Per_PerCariCins_grupno23 = IfDBNull(data("Per_PerCariCins_grupno23"), 0)
            Per_PerCariCins_grupno24 = IfDBNull(data("Per_PerCariCins_grupno24"), 0)
            ' Identity number and mail address are read as text with an empty-string fallback,
            ' like the other code and identifier columns in this part of the list.
            Per_TcKimlikNo = IfDBNull(data("Per_TcKimlikNo"), "")
            Per_PersMailAddress = IfDBNull(data("Per_PersMailAddress"), "")
            Per_Aylik_calisma_saati = IfDBNull(data("Per_Aylik_calisma_saati"), 0)
            Per_Muh_Grup_Kodu = IfDBNull(data("Per_Muh_Grup_Kodu"), "")
            per_bolge_kodu = IfDBNull(data("per_bolge_kodu"), "")
            per_okul_ad = IfDBNull(data("per_okul_ad"), "")
            per_IdariAmirKodu = IfDBNull(data("per_IdariAmirKodu"), "")
            per_TeknikAmirKodu = IfDBNull(data("per_TeknikAmirKodu"), "")
            per_CikisSebebiSecimli = IfDBNull(data("per_CikisSebebiSecimli"), 0)
            per_ilksoyad = IfDBNull(data("per_ilksoyad"), "")
            per_5084tipi = IfDBNull(data("per_5084tipi"), 0)
            per_semada_gosterme_fl = IfDBNull(data("per_semada_gosterme_fl"), 0)
            per_Ehl_Bel_No = IfDBNull(data("per_Ehl_Bel_No"), "")
            ' The date columns for the licence block use the shared DateSerial(1900, 1, 1)
            ' fallback. The text fields around them use "".
            per_Ehl_Bel_Tar = IfDBNull(data("per_Ehl_Bel_Tar"), DateSerial(1900, 1, 1))
            per_Ehl_Sinif = IfDBNull(data("per_Ehl_Sinif"), "")
            per_Ehl_Ver_Tar = IfDBNull(data("per_Ehl_Ver_Tar"), DateSerial(1900, 1, 1))
            per_Ehl_Ver_Il = IfDBNull(data("per_Ehl_Ver_Il"), "")
            per_Ehl_Ver_Ilce = IfDBNull(data("per_Ehl_Ver_Ilce"), "")
            per_Ehl_Kart_No = IfDBNull(data("per_Ehl_Kart_No"), "")
            per_Pasaprot_No = IfDBNull(data("per_Pasaprot_No"), "")
            per_Pas_Gec_Tar = IfDBNull(data("per_Pas_Gec_Tar"), DateSerial(1900, 1, 1))
            per_nuf_asker_cuzdan = IfDBNull(data("per_nuf_asker_cuzdan"), "")
            per_Isy_KimlikNo = IfDBNull(data("per_Isy_KimlikNo"), "")
            per_boyu = IfDBNull(data("per_boyu"), 0)
            per_kilo = IfDBNull(data("per_kilo"), 0)
            per_gomlek_bed = IfDBNull(data("per_gomlek_bed"), "")
            per_pant_bed = IfDBNull(data("per_pant_bed"), "")
            per_etek_bed = IfDBNull(data("per_etek_bed"), "")
            per_ayak_no = IfDBNull(data("per_ayak_no"), "")
            per_sapka_bed = IfDBNull(data("per_sapka_bed"), "")
            per_onluk_bed = IfDBNull(data("per_onluk_bed"), "")
            per_diger_bed1 = IfDBNull(data("per_diger_bed1"), "")
            per_diger_bed2 = IfDBNull(data("per_diger_bed2"), "")
            per_diger_bed3 = IfDBNull(data("per_diger_bed3"), "")
            ' The user number uses the numeric fallback 0, like the flag fields that follow it.
            per_UserNo = IfDBNull(data("per_UserNo"), 0)
            per_uye_dernek = IfDBNull(data("per_uye_dernek"), "")
            per_uye_dernek_sicil_no = IfDBNull(data("per_uye_dernek_sicil_no"), "")
            per_sinyority_uygulamasi_fl = IfDBNull(data("per_sinyority_uygulamasi_fl"), 0)
            per_izinparasi_uygulamasi_fl = IfDBNull(data("per_izinparasi_uygulamasi_fl"), 0)
            per_YemekKarti_ID = IfDBNull(data("per_YemekKarti_ID"), "")
            per_srmmrkbaglanti_tip = IfDBNull(data("per_srmmrkbaglanti_tip"), 0)
            per_srmmrkdaganah_kodu = IfDBNull(data("per_srmmrkdaganah_kodu"), "")
            ' Unlike every other column, bTransfer is assigned straight from the reader without
            ' IfDBNull. It receives the column value exactly as the reader returns it, with no
            ' fallback applied.
            bTransfer = data("bTransfer")

        End If

        Finally
            ' data is still Nothing when ExecuteReader threw, so this check keeps Close from
            ' running on a reader that was never created.
            If data IsNot Nothing Then
                ' The reader is closed and disposed before the command that produced it. This
                ' happens on the success path and on any exception raised inside the Try block.
                data.Close()
                data.Dispose()
            End If
            ' The command is released here on every path through the Try block. The connection it
            ' used is left open.
            command.Dispose()
        End Try

        ' Reached only when the Try block finished without an exception, so True means the query
        ' and all column reads completed. It does not mean a row was found.
        retval = True


        Return retval
    End Function

End Class
