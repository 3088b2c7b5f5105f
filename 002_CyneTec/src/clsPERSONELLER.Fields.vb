' Holds one in-memory set of values as public fields with fixed starting values, and keeps a local
' table named PERSONELLER in step with them through the shared connection dbConnCE. When an
' instance is built, it checks whether that table exists and calls CreateTable_Local only when it
' does not, so creating the object also serves as a schema check. DropTable runs the same
' existence query and drops the table only when it is found. Neither path does anything unless
' dbConnCE is already open, so the connection must be opened before an instance is created or
' DropTable is called.
Partial Public Class clsPERSONELLER
    ''' <summary>
    ''' The Int64 and Integer fields from here on start at zero. The Int64 ones can hold values
    ''' beyond Integer range, so copying one into an Integer variable can raise an overflow.
    ''' </summary>
    Public per_RECno As Int64 = 0
    Public per_RECid_DBCno As Integer = 0
    Public per_RECid_RECno As Int64 = 0
    Public per_SpecRECno As Int64 = 0
    Public per_iptal As Int64 = 0
    Public per_fileid As Integer = 0
    Public per_hidden As Int64 = 0
    Public per_kilitli As Int64 = 0
    Public per_degisti As Int64 = 0
    Public per_checksum As Int64 = 0
    Public per_create_user As Integer = 0
    ''' <summary>
    ''' Date fields start at DateSerial(1900, 1, 1) instead of DateTime's own default value. An
    ''' unset date is therefore that fixed value, and any test for "no date" must compare against
    ''' the same DateSerial result, not DateTime.MinValue.
    ''' </summary>
    Public per_create_date As DateTime = DateSerial(1900, 1, 1)
    Public per_lastup_user As Integer = 0
    Public per_lastup_date As DateTime = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' String fields start as empty strings, not Nothing, so calls such as Length or Trim on a
    ''' field that was never assigned return empty results instead of throwing.
    ''' </summary>
    Public per_special1 As String = ""
    Public per_special2 As String = ""
    Public per_special3 As String = ""
    Public per_kod As String = ""
    Public per_adi As String = ""
    Public per_soyadi As String = ""
    Public per_sicil_no As String = ""
    Public per_firma_no As Int64 = 0
    Public per_sube_no As Int64 = 0
    Public per_caripers_kodu As String = ""
    ''' <summary>
    ''' Byte fields accept only 0 to 255. With VB's default checked conversions, assigning a
    ''' negative or larger number raises an overflow.
    ''' </summary>
    Public per_tip As Byte = 0
    Public per_dept_kod As String = ""
    Public per_is_grup As Byte = 0
    Public per_giris_tar As DateTime = DateSerial(1900, 1, 1)
    Public per_cikis_tar As DateTime = DateSerial(1900, 1, 1)
    Public per_cikis_neden As String = ""
    Public per_muh_kod As String = ""
    Public per_kim_tahsil As Byte = 0
    Public per_kim_meslek As String = ""
    Public per_kim_gorev As String = ""
    Public per_kim_dil As Byte = 0
    Public per_kim_sakat_derece As Byte = 0
    Public per_kim_gocmen As Byte = 0
    Public per_kim_gorev_kod As Byte = 0
    Public per_kim_SGK_kod As Byte = 0
    Public per_kim_cocuk As Byte = 0
    Public per_kim_okuloncesi As Byte = 0
    Public per_kim_ilkokul As Byte = 0
    Public per_kim_ortaokul As Byte = 0
    Public per_kim_lise As Byte = 0
    Public per_kim_yuksek As Byte = 0
    Public per_nuf_uyruk As String = ""
    Public per_nuf_cinsiyet As Byte = 0
    Public per_nuf_medeni_hal As Byte = 0
    Public per_nuf_din As String = ""
    Public per_nuf_dogum_tarih As DateTime = DateSerial(1900, 1, 1)
    Public per_nuf_dogum_yer As String = ""
    Public per_nuf_kangrup As Byte = 0
    Public per_nuf_seri_no As String = ""
    Public per_nuf_il As String = ""
    Public per_nuf_ilce As String = ""
    Public per_nuf_mahalle As String = ""
    Public per_nuf_koy As String = ""
    Public per_nuf_ciltno As String = ""
    Public per_nuf_sayfano As String = ""
    Public per_nuf_kutukno As String = ""
    Public per_nuf_ver_neden As String = ""
    Public per_nuf_ver_yer As String = ""
    Public per_nuf_ver_tarih As DateTime = DateSerial(1900, 1, 1)
    Public per_nuf_cuz_kayitno As String = ""
    Public per_ucr_tip As Byte = 0
    ''' <summary>
    ''' Double fields start at 0 and use binary floating point, so decimal fractions such as 0.1 are
    ''' stored approximately and repeated sums can drift in the last digits.
    ''' </summary>
    Public per_ucret As Double = 0
    Public per_Brut_net As Byte = 0
    Public per_ucr_send_durum As Byte = 0
    Public per_ucr_send As Byte = 0
    Public per_ucr_PSSK_sube As Int64 = 0
    Public per_ucr_hesapno As String = ""
    Public per_ucr_sig_yuzde_gr As Byte = 0
    Public per_ucr_bode_yapilma As Byte = 0
    Public per_ucr_vdaire As String = ""
    Public per_ucr_vkarneno As String = ""
    Public per_ucr_vkarne_tarih As DateTime = DateSerial(1900, 1, 1)
    Public per_ucr_pzortasi As Byte = 0
    Public per_ucr_ptastes_hesa As String = ""
    Public per_ucr_konutfon As Byte = 0
    Public per_ucr_onceod As Integer = 0
    Public per_ozelavansorani As Double = 0
    Public per_yard_yol As Byte = 0
    Public per_yard_yemek As Byte = 0
    Public per_yard_yakacak As Byte = 0
    Public per_yard_bayram As Byte = 0
    Public per_yard_cocuk As Byte = 0
    Public per_yard_aile As Byte = 0
    Public per_yard_ozelindirim As Byte = 0
    Public per_adr_cadde As String = ""
    Public per_adr_sokak As String = ""
    Public per_adr_posta_kod As String = ""
    Public per_adr_ilce As String = ""
    Public per_adr_il As String = ""
    Public per_adr_ulke As String = ""
    Public per_tel_ulke_kod As String = ""
    Public per_tel_bolge_kod As String = ""
    Public per_tel_no1 As String = ""
    Public per_tel_no2 As String = ""
    Public per_tel_faxno As String = ""
    Public per_tel_cepno As String = ""
    Public per_doviz_cinsi As Byte = 0
    Public per_muh_grpkod As String = ""
    ''' <summary>
    ''' per_muh_ozelc1 through per_muh_ozelc24 are a numbered run of 24 separate string fields with
    ''' no array behind them, so code that walks them must name each one or use reflection.
    ''' </summary>
    Public per_muh_ozelc1 As String = ""
    Public per_muh_ozelc2 As String = ""
    Public per_muh_ozelc3 As String = ""
    Public per_muh_ozelc4 As String = ""
    Public per_muh_ozelc5 As String = ""
    Public per_muh_ozelc6 As String = ""
    Public per_muh_ozelc7 As String = ""
    Public per_muh_ozelc8 As String = ""
    Public per_muh_ozelc9 As String = ""
    Public per_muh_ozelc10 As String = ""
    Public per_muh_ozelc11 As String = ""
    Public per_muh_ozelc12 As String = ""
    Public per_muh_ozelc13 As String = ""
    Public per_muh_ozelc14 As String = ""
    Public per_muh_ozelc15 As String = ""
    Public per_muh_ozelc16 As String = ""
    Public per_muh_ozelc17 As String = ""
    Public per_muh_ozelc18 As String = ""
    Public per_muh_ozelc19 As String = ""
    Public per_muh_ozelc20 As String = ""
    Public per_muh_ozelc21 As String = ""
    Public per_muh_ozelc22 As String = ""
    Public per_muh_ozelc23 As String = ""
    Public per_muh_ozelc24 As String = ""
    Public per_old_ucret As Double = 0
    Public per_old_tarih As DateTime = DateSerial(1900, 1, 1)
    Public per_maas_ikramiye As Byte = 0
    Public per_ozel_not As String = ""
    Public per_VkfKesOd_fl As Int64 = 0
    Public per_AlTTTutari As Double = 0
    Public per_Kidem_Tarih As DateTime = DateSerial(1900, 1, 1)
    Public per_iszlksig As Byte = 0
    Public per_Calismatipi As Byte = 0
    Public per_piptal1 As Int64 = 0
    Public per_piptal2 As Int64 = 0
    Public per_dil1 As Int64 = 0
    Public per_dil2 As Int64 = 0
    Public per_dil3 As Int64 = 0
    Public per_dil4 As Int64 = 0
    Public per_dil5 As Int64 = 0
    Public per_dil6 As Int64 = 0
    Public per_dil7 As Int64 = 0
    Public per_dil8 As Int64 = 0
    Public per_dil9 As Int64 = 0
    Public per_mevsim As Byte = 0
    Public per_kapsam As Byte = 0
    Public per_asgari_ucretli As Int64 = 0
    ''' <summary>
    ''' Per_PerCariCins1 to 24 and Per_PerCariCins_grupno1 to 24 are two parallel runs of 24 Byte
    ''' fields with matching suffixes. Because VB identifiers are case-insensitive, the capital P
    ''' does not make these names distinct from per_ names, so adding per_PerCariCins1 would clash.
    ''' </summary>
    Public Per_PerCariCins1 As Byte = 0
    Public Per_PerCariCins2 As Byte = 0
    Public Per_PerCariCins3 As Byte = 0
    Public Per_PerCariCins4 As Byte = 0
    Public Per_PerCariCins5 As Byte = 0
    Public Per_PerCariCins6 As Byte = 0
    Public Per_PerCariCins7 As Byte = 0
    Public Per_PerCariCins8 As Byte = 0
    Public Per_PerCariCins9 As Byte = 0
    Public Per_PerCariCins10 As Byte = 0
    Public Per_PerCariCins11 As Byte = 0
    Public Per_PerCariCins12 As Byte = 0
    Public Per_PerCariCins13 As Byte = 0
    Public Per_PerCariCins14 As Byte = 0
    Public Per_PerCariCins15 As Byte = 0
    Public Per_PerCariCins16 As Byte = 0
    Public Per_PerCariCins17 As Byte = 0
    Public Per_PerCariCins18 As Byte = 0
    Public Per_PerCariCins19 As Byte = 0
    Public Per_PerCariCins20 As Byte = 0
    Public Per_PerCariCins21 As Byte = 0
    Public Per_PerCariCins22 As Byte = 0
    Public Per_PerCariCins23 As Byte = 0
    Public Per_PerCariCins24 As Byte = 0
    Public Per_PerCariCins_grupno1 As Byte = 0
    Public Per_PerCariCins_grupno2 As Byte = 0
    Public Per_PerCariCins_grupno3 As Byte = 0
    Public Per_PerCariCins_grupno4 As Byte = 0
    Public Per_PerCariCins_grupno5 As Byte = 0
    Public Per_PerCariCins_grupno6 As Byte = 0
    Public Per_PerCariCins_grupno7 As Byte = 0
    Public Per_PerCariCins_grupno8 As Byte = 0
    Public Per_PerCariCins_grupno9 As Byte = 0
    Public Per_PerCariCins_grupno10 As Byte = 0
    Public Per_PerCariCins_grupno11 As Byte = 0
    Public Per_PerCariCins_grupno12 As Byte = 0
    Public Per_PerCariCins_grupno13 As Byte = 0
    Public Per_PerCariCins_grupno14 As Byte = 0
    Public Per_PerCariCins_grupno15 As Byte = 0
    Public Per_PerCariCins_grupno16 As Byte = 0
    Public Per_PerCariCins_grupno17 As Byte = 0
    Public Per_PerCariCins_grupno18 As Byte = 0
    Public Per_PerCariCins_grupno19 As Byte = 0
    Public Per_PerCariCins_grupno20 As Byte = 0
    Public Per_PerCariCins_grupno21 As Byte = 0
    Public Per_PerCariCins_grupno22 As Byte = 0
    Public Per_PerCariCins_grupno23 As Byte = 0
    Public Per_PerCariCins_grupno24 As Byte = 0
    ''' <summary>
    ''' The same case rule applies to every Per_ field: Per_TcKimlikNo and the others share one name
    ''' space with the per_ fields.
    ''' </summary>
    Public Per_TcKimlikNo As String = ""
    Public Per_PersMailAddress As String = ""
    Public Per_Aylik_calisma_saati As Double = 0
    Public Per_Muh_Grup_Kodu As String = ""
    Public per_bolge_kodu As String = ""
    Public per_okul_ad As String = ""
    Public per_IdariAmirKodu As String = ""
    Public per_TeknikAmirKodu As String = ""
    Public per_CikisSebebiSecimli As Byte = 0
    Public per_ilksoyad As String = ""
    Public per_5084tipi As Byte = 0
    Public per_semada_gosterme_fl As Int64 = 0
    Public per_Ehl_Bel_No As String = ""
    Public per_Ehl_Bel_Tar As DateTime = DateSerial(1900, 1, 1)
    Public per_Ehl_Sinif As String = ""
    Public per_Ehl_Ver_Tar As DateTime = DateSerial(1900, 1, 1)
    Public per_Ehl_Ver_Il As String = ""
    Public per_Ehl_Ver_Ilce As String = ""
    Public per_Ehl_Kart_No As String = ""
    Public per_Pasaprot_No As String = ""
    Public per_Pas_Gec_Tar As DateTime = DateSerial(1900, 1, 1)
    Public per_nuf_asker_cuzdan As String = ""
    Public per_Isy_KimlikNo As String = ""
    Public per_boyu As Double = 0
    Public per_kilo As Double = 0
    Public per_gomlek_bed As String = ""
    Public per_pant_bed As String = ""
    Public per_etek_bed As String = ""
    Public per_ayak_no As String = ""
    Public per_sapka_bed As String = ""
    Public per_onluk_bed As String = ""
    Public per_diger_bed1 As String = ""
    Public per_diger_bed2 As String = ""
    Public per_diger_bed3 As String = ""
    Public per_UserNo As Int64 = 0
    Public per_uye_dernek As String = ""
    Public per_uye_dernek_sicil_no As String = ""
    Public per_sinyority_uygulamasi_fl As Int64 = 0
    Public per_izinparasi_uygulamasi_fl As Int64 = 0
    Public per_YemekKarti_ID As String = ""
    Public per_srmmrkbaglanti_tip As Byte = 0
    Public per_srmmrkdaganah_kodu As String = ""
    ''' <summary>
    ''' sFilter is the only field without the per_ or Per_ prefix, and it starts as an empty string.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Removes the PERSONELLER table if it is present. Checking first means that calling this when
    ''' the table is absent does nothing, where a bare DROP TABLE would raise an SqlCeException.
    ''' </summary>
    Sub DropTable()
        ' With a connection that is not open, the method returns silently, so the caller gets no
        ' sign that nothing was dropped.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim TableExists As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        TableExists = False
        cmd.Connection = dbConnCE
        ' INFORMATION_SCHEMA.TABLES yields one row per table, so any matching row means the table
        ' exists. The name is matched against the literal exactly as written here.
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PERSONELLER'"
        Dim rdr As SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
        ' Only the first Read is used, and its result alone sets TableExists. Any further rows are
        ' ignored.
        If rdr.Read Then
            TableExists = True
        End If
        ' The reader and its command are released before a second command is built on the same
        ' connection. cmd is then given a fresh SqlCeCommand, because the first one has already
        ' been disposed.
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()
        If TableExists = True Then
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DROP TABLE PERSONELLER"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' By the time this body runs, the field initializers above have already set every field to its
    ''' default. The fields therefore hold those defaults even when the method exits early below.
    ''' </summary>
    Sub New()
        ' If dbConnCE is not open, the object is still created with its default field values, but
        ' no table check takes place.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim TableExists As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        TableExists = False
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='PERSONELLER'"
        Dim rdr As SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
        If rdr.Read Then
            TableExists = True
        End If
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()
        ' CreateTable_Local runs only when the query found no matching row, so constructing an
        ' instance leaves an existing PERSONELLER table untouched.
        If TableExists = False Then
            CreateTable_Local()
        End If

    End Sub


End Class
