Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsPERSONELLER

    ''' <summary>
    ''' bTransfer is the only stored column without the per_ prefix. It is Long here but INT in the
    ''' table, and new rows get 0 unless a value is given.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Creates the local PERSONELLER table on dbConnCE, which must already be open for
    ''' ExecuteNonQuery to run. Every column has a DEFAULT (0 or ''), so an INSERT that leaves a
    ''' column out stores zero or an empty string. No column is NOT NULL, though, so an explicit
    ''' NULL is still accepted.
    ''' </summary>
    Public Function CreateTable_Local()

        ' The command starts with no connection and no text and gets both inside the With block
        ' below; it lives only for this call. CreateTable_Local is declared as a Function with no
        ' return type and never assigns a result, so a caller receives Nothing and learns of
        ' failure only through an exception, for example when the table already exists or dbConnCE
        ' is not open. The SQL is fixed concatenated text with no parameters, so the statement
        ' sent is the same on every run and depends on no caller data.
        Dim cmdCrtTable_PERSONELLER As New SqlCeCommand

        ' MID is an IDENTITY(1,1) key, so an INSERT must leave it out and let the engine number
        ' rows: on a new table the first row gets MID 1 and the next gets 2. The nVARCHAR lengths
        ' are hard limits; per_TcKimlikNo holds at most 11 characters, so a longer value cannot be
        ' stored in full. FLOAT columns such as per_ucret read back as Double. INT columns hold
        ' 32-bit values, so bTransfer, a Long in the class, can hold 3,000,000,000 while the
        ' column tops out at 2,147,483,647.
        With cmdCrtTable_PERSONELLER
            ' dbConnCE is shared state held outside this method, and the command only borrows it.
            ' It must be an open connection to the local database before ExecuteNonQuery runs.
            ' Disposing the command at the end does not close the connection, so it is still open
            ' for the caller afterwards. No transaction is attached here, so the table exists as
            ' soon as ExecuteNonQuery returns, and later commands on the same connection can use
            ' it at once. The column groups numbered 1 to 24 (Per_PerCariCins,
            ' Per_PerCariCins_grupno, per_muh_ozelc) and per_dil1 to per_dil9 are separate
            ' columns, not arrays, so each needs its own class field and its own place in any
            ' INSERT or SELECT list.
            .Connection = dbConnCE
            ' This only creates the table and never alters it. Running it when PERSONELLER already
            ' exists makes ExecuteNonQuery throw, so call it only where the table is known to be
            ' absent. A field added to the class later needs its own column here, and devices that
            ' already have the table will not get that column from this code. Each column fragment
            ' starts with its own comma, so a fragment may end without a trailing space; keep that
            ' pattern when inserting a column, or two definitions will run together.
            .CommandText = _
            "CREATE TABLE PERSONELLER(" & _
            "MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",per_RECno INT DEFAULT 0 " & _
            " ,per_RECid_DBCno INT DEFAULT 0 " & _
            ",per_RECid_RECno INT DEFAULT 0 " & _
            ",per_SpecRECno INT DEFAULT 0 " & _
            ",per_iptal INT DEFAULT 0 " & _
            ",per_fileid INT DEFAULT 0 " & _
            ",per_hidden INT DEFAULT 0 " & _
            ",per_kilitli INT DEFAULT 0 " & _
            " ,per_degisti INT DEFAULT 0 " & _
            ",per_checksum INT DEFAULT 0 " & _
            ",per_create_user INT DEFAULT 0 " & _
            ",per_create_date DATETIME DEFAULT 0 " & _
            ",per_lastup_user INT DEFAULT 0 " & _
            ",per_lastup_date DATETIME DEFAULT 0 " & _
            ",per_special1 nVARCHAR(4)  DEFAULT '' " & _
            ",per_special2 nVARCHAR(4)  DEFAULT ''" & _
            ",per_special3 nVARCHAR(4)  DEFAULT ''" & _
            ",per_kod nVARCHAR(25)  DEFAULT ''" & _
            ",per_adi nVARCHAR(50)  DEFAULT ''" & _
            ",per_soyadi nVARCHAR(50)  DEFAULT ''" & _
            ",per_sicil_no nVARCHAR(25)  DEFAULT ''" & _
            ",per_firma_no INT DEFAULT 0 " & _
            " ,per_sube_no INT DEFAULT 0 " & _
            ",per_caripers_kodu nVARCHAR(25)  DEFAULT ''" & _
            ",per_tip INT DEFAULT 0 " & _
            ",per_dept_kod nVARCHAR(25)  DEFAULT ''" & _
            ",per_is_grup INT DEFAULT 0 " & _
            ",per_giris_tar DATETIME DEFAULT 0 " & _
            ",per_cikis_tar DATETIME DEFAULT 0 " & _
            " ,per_cikis_neden nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_kod nVARCHAR(40)  DEFAULT ''" & _
            ",per_kim_tahsil INT DEFAULT 0 " & _
            ",per_kim_meslek nVARCHAR(20)  DEFAULT ''" & _
            ",per_kim_gorev nVARCHAR(20)  DEFAULT ''" & _
            ",per_kim_dil INT DEFAULT 0 " & _
            ",per_kim_sakat_derece INT DEFAULT 0 " & _
            " ,per_kim_gocmen INT DEFAULT 0 " & _
            ",per_kim_gorev_kod INT DEFAULT 0 " & _
            ",per_kim_SGK_kod INT DEFAULT 0 " & _
            ",per_kim_cocuk INT DEFAULT 0 " & _
            ",per_kim_okuloncesi INT DEFAULT 0 " & _
            ",per_kim_ilkokul INT DEFAULT 0 " & _
            ",per_kim_ortaokul INT DEFAULT 0 " & _
            " ,per_kim_lise INT DEFAULT 0 " & _
            ",per_kim_yuksek INT DEFAULT 0 " & _
            ",per_nuf_uyruk nVARCHAR(15)  DEFAULT ''" & _
            ",per_nuf_cinsiyet INT DEFAULT 0 " & _
            ",per_nuf_medeni_hal INT DEFAULT 0 " & _
            ",per_nuf_din nVARCHAR(15)  DEFAULT ''" & _
            ",per_nuf_dogum_tarih DATETIME DEFAULT 0 " & _
            " ,per_nuf_dogum_yer nVARCHAR(20)  DEFAULT ''" & _
            ",per_nuf_kangrup INT DEFAULT 0 " & _
            ",per_nuf_seri_no nVARCHAR(15)  DEFAULT ''" & _
            ",per_nuf_il nVARCHAR(20)  DEFAULT ''" & _
            ",per_nuf_ilce nVARCHAR(20)  DEFAULT ''" & _
            ",per_nuf_mahalle nVARCHAR(20)  DEFAULT ''" & _
            ",per_nuf_koy nVARCHAR(20)  DEFAULT ''" & _
            " ,per_nuf_ciltno nVARCHAR(10)  DEFAULT ''" & _
            ",per_nuf_sayfano nVARCHAR(10)  DEFAULT ''" & _
            ",per_nuf_kutukno nVARCHAR(10)  DEFAULT ''" & _
            ",per_nuf_ver_neden nVARCHAR(20)  DEFAULT ''" & _
            ",per_nuf_ver_yer nVARCHAR(20)  DEFAULT ''" & _
            ",per_nuf_ver_tarih DATETIME DEFAULT 0 " & _
            ",per_nuf_cuz_kayitno nVARCHAR(15)  DEFAULT ''" & _
            " ,per_ucr_tip INT DEFAULT 0 " & _
            ",per_ucret FLOAT DEFAULT 0 " & _
            ",per_Brut_net INT DEFAULT 0 " & _
            ",per_ucr_send_durum INT DEFAULT 0 " & _
            ",per_ucr_send INT DEFAULT 0 " & _
            ",per_ucr_PSSK_sube INT DEFAULT 0 " & _
            ",per_ucr_hesapno nVARCHAR(25)  DEFAULT '' " & _
            ",per_ucr_sig_yuzde_gr INT DEFAULT 0 " & _
            ",per_ucr_bode_yapilma INT DEFAULT 0 " & _
            ",per_ucr_vdaire nVARCHAR(14)  DEFAULT ''" & _
            ",per_ucr_vkarneno nVARCHAR(12)  DEFAULT ''" & _
            ",per_ucr_vkarne_tarih DATETIME DEFAULT 0 " & _
            ",per_ucr_pzortasi INT DEFAULT 0 " & _
            ",per_ucr_ptastes_hesa nVARCHAR(20)  DEFAULT '' " & _
            ",per_ucr_konutfon INT DEFAULT 0 " & _
            ",per_ucr_onceod INT DEFAULT 0 " & _
            ",per_ozelavansorani FLOAT DEFAULT 0 " & _
            ",per_yard_yol INT DEFAULT 0 " & _
            ",per_yard_yemek INT DEFAULT 0 " & _
            ",per_yard_yakacak INT DEFAULT 0 " & _
            ",per_yard_bayram INT DEFAULT 0 " & _
            " ,per_yard_cocuk INT DEFAULT 0 " & _
            ",per_yard_aile INT DEFAULT 0 " & _
            ",per_yard_ozelindirim INT DEFAULT 0 " & _
            ",per_adr_cadde nVARCHAR(50)  DEFAULT ''" & _
            ",per_adr_sokak nVARCHAR(50)  DEFAULT ''" & _
            ",per_adr_posta_kod nVARCHAR(8)  DEFAULT ''" & _
            ",per_adr_ilce nVARCHAR(15)  DEFAULT ''" & _
            " ,per_adr_il nVARCHAR(15)  DEFAULT ''" & _
            ",per_adr_ulke nVARCHAR(15)  DEFAULT ''" & _
            ",per_tel_ulke_kod nVARCHAR(5)  DEFAULT ''" & _
            ",per_tel_bolge_kod nVARCHAR(5)  DEFAULT ''" & _
            ",per_tel_no1 nVARCHAR(10)  DEFAULT ''" & _
            ",per_tel_no2 nVARCHAR(10)  DEFAULT ''" & _
            ",per_tel_faxno nVARCHAR(10)  DEFAULT ''" & _
            " ,per_tel_cepno nVARCHAR(10)  DEFAULT ''" & _
            ",per_doviz_cinsi INT DEFAULT 0 " & _
            ",per_muh_grpkod nVARCHAR(25)  DEFAULT ''" & _
            ",per_muh_ozelc1 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc2 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc3 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc4 nVARCHAR(40)  DEFAULT ''" & _
            " ,per_muh_ozelc5 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc6 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc7 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc8 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc9 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc10 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc11 nVARCHAR(40)  DEFAULT ''" & _
            " ,per_muh_ozelc12 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc13 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc14 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc15 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc16 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc17 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc18 nVARCHAR(40)  DEFAULT ''" & _
            " ,per_muh_ozelc19 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc20 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc21 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc22 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc23 nVARCHAR(40)  DEFAULT ''" & _
            ",per_muh_ozelc24 nVARCHAR(40)  DEFAULT ''" & _
            ",per_old_ucret FLOAT DEFAULT 0 " & _
            " ,per_old_tarih DATETIME DEFAULT 0 " & _
            ",per_maas_ikramiye INT DEFAULT 0 " & _
            ",per_ozel_not nVARCHAR(12)  DEFAULT ''" & _
            ",per_VkfKesOd_fl INT DEFAULT 0 " & _
            ",per_AlTTTutari FLOAT DEFAULT 0 " & _
            ",per_Kidem_Tarih DATETIME DEFAULT 0 " & _
            ",per_iszlksig INT DEFAULT 0 " & _
            " ,per_Calismatipi INT DEFAULT 0 " & _
            ",per_piptal1 INT DEFAULT 0 " & _
            ",per_piptal2 INT DEFAULT 0 " & _
            ",per_dil1 INT DEFAULT 0 " & _
            ",per_dil2 INT DEFAULT 0 " & _
            ",per_dil3 INT DEFAULT 0 " & _
            ",per_dil4 INT DEFAULT 0 " & _
            " ,per_dil5 INT DEFAULT 0 " & _
            ",per_dil6 INT DEFAULT 0 " & _
            ",per_dil7 INT DEFAULT 0 " & _
            ",per_dil8 INT DEFAULT 0 " & _
            ",per_dil9 INT DEFAULT 0 " & _
            ",per_mevsim INT DEFAULT 0 " & _
            ",per_kapsam INT DEFAULT 0 " & _
            " ,per_asgari_ucretli INT DEFAULT 0 " & _
            ",Per_PerCariCins1 INT DEFAULT 0 " & _
            ",Per_PerCariCins2 INT DEFAULT 0 " & _
            ",Per_PerCariCins3 INT DEFAULT 0 " & _
            ",Per_PerCariCins4 INT DEFAULT 0 " & _
            ",Per_PerCariCins5 INT DEFAULT 0 " & _
            ",Per_PerCariCins6 INT DEFAULT 0 " & _
            " ,Per_PerCariCins7 INT DEFAULT 0 " & _
            ",Per_PerCariCins8 INT DEFAULT 0 " & _
            ",Per_PerCariCins9 INT DEFAULT 0 " & _
            ",Per_PerCariCins10 INT DEFAULT 0 " & _
            ",Per_PerCariCins11 INT DEFAULT 0 " & _
            ",Per_PerCariCins12 INT DEFAULT 0 " & _
            ",Per_PerCariCins13 INT DEFAULT 0 " & _
            " ,Per_PerCariCins14 INT DEFAULT 0 " & _
            ",Per_PerCariCins15 INT DEFAULT 0 " & _
            ",Per_PerCariCins16 INT DEFAULT 0 " & _
            ",Per_PerCariCins17 INT DEFAULT 0 " & _
            ",Per_PerCariCins18 INT DEFAULT 0 " & _
            ",Per_PerCariCins19 INT DEFAULT 0 " & _
            ",Per_PerCariCins20 INT DEFAULT 0 " & _
            " ,Per_PerCariCins21 INT DEFAULT 0 " & _
            ",Per_PerCariCins22 INT DEFAULT 0 " & _
            ",Per_PerCariCins23 INT DEFAULT 0 " & _
            ",Per_PerCariCins24 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno1 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno2 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno3 INT DEFAULT 0 " & _
            " ,Per_PerCariCins_grupno4 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno5 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno6 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno7 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno8 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno9 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno10 INT DEFAULT 0 " & _
            " ,Per_PerCariCins_grupno11 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno12 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno13 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno14 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno15 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno16 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno17 INT DEFAULT 0 " & _
            " ,Per_PerCariCins_grupno18 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno19 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno20 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno21 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno22 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno23 INT DEFAULT 0 " & _
            ",Per_PerCariCins_grupno24 INT DEFAULT 0 " & _
            " ,Per_TcKimlikNo nVARCHAR(11)  DEFAULT ''" & _
            ",Per_PersMailAddress nVARCHAR(50)  DEFAULT ''" & _
            ",Per_Aylik_calisma_saati FLOAT DEFAULT 0 " & _
            ",Per_Muh_Grup_Kodu nVARCHAR(25)  DEFAULT ''" & _
            ",per_bolge_kodu nVARCHAR(25)  DEFAULT ''" & _
            ",per_okul_ad nVARCHAR(40)  DEFAULT ''" & _
            ",per_IdariAmirKodu nVARCHAR(25)  DEFAULT '' " & _
            ",per_TeknikAmirKodu nVARCHAR(25)  DEFAULT ''" & _
            ",per_CikisSebebiSecimli INT DEFAULT 0 " & _
            ",per_ilksoyad nVARCHAR(25)  DEFAULT ''" & _
            ",per_5084tipi INT DEFAULT 0 " & _
            ",per_semada_gosterme_fl INT DEFAULT 0 " & _
            ",per_Ehl_Bel_No nVARCHAR(20)  DEFAULT ''" & _
            ",per_Ehl_Bel_Tar DATETIME DEFAULT 0 " & _
            " ,per_Ehl_Sinif nVARCHAR(10)  DEFAULT ''" & _
            ",per_Ehl_Ver_Tar DATETIME DEFAULT 0 " & _
            ",per_Ehl_Ver_Il nVARCHAR(25)  DEFAULT ''" & _
            ",per_Ehl_Ver_Ilce nVARCHAR(25)  DEFAULT ''" & _
            ",per_Ehl_Kart_No nVARCHAR(20)  DEFAULT ''" & _
            ",per_Pasaprot_No nVARCHAR(20)  DEFAULT ''" & _
            ",per_Pas_Gec_Tar DATETIME DEFAULT 0 " & _
            " ,per_nuf_asker_cuzdan nVARCHAR(20)  DEFAULT ''" & _
            ",per_Isy_KimlikNo nVARCHAR(20)  DEFAULT ''" & _
            ",per_boyu FLOAT DEFAULT 0 " & _
            ",per_kilo FLOAT DEFAULT 0 " & _
            ",per_gomlek_bed nVARCHAR(10)  DEFAULT ''" & _
            ",per_pant_bed nVARCHAR(10)  DEFAULT ''" & _
            ",per_etek_bed nVARCHAR(10)  DEFAULT '' " & _
            ",per_ayak_no nVARCHAR(10)  DEFAULT ''" & _
            ",per_sapka_bed nVARCHAR(10)  DEFAULT ''" & _
            ",per_onluk_bed nVARCHAR(10)  DEFAULT ''" & _
            ",per_diger_bed1 nVARCHAR(10)  DEFAULT ''" & _
            ",per_diger_bed2 nVARCHAR(10)  DEFAULT ''" & _
            ",per_diger_bed3 nVARCHAR(10)  DEFAULT ''" & _
            ",per_UserNo INT DEFAULT 0 " & _
            " ,per_uye_dernek nVARCHAR(50)  DEFAULT ''" & _
            ",per_uye_dernek_sicil_no nVARCHAR(25)  DEFAULT ''" & _
            ",per_sinyority_uygulamasi_fl INT DEFAULT 0 " & _
            ",per_izinparasi_uygulamasi_fl INT DEFAULT 0 " & _
            ",per_YemekKarti_ID nVARCHAR(30)  DEFAULT ''" & _
            ",per_srmmrkbaglanti_tip INT DEFAULT 0 " & _
            ",per_srmmrkdaganah_kodu nVARCHAR(25)  DEFAULT '' " & _
            ",bTransfer INT DEFAULT 0" & _
            ")"

            ' The row count a CREATE TABLE returns carries no information, so it isn't kept.
            .ExecuteNonQuery()
            ' Dispose is reached only when ExecuteNonQuery returns normally; if the CREATE throws,
            ' the exception leaves the With block before this line and the command is not disposed
            ' here. Disposing frees only the command, not dbConnCE, so later commands can keep
            ' working on the same open connection. No member of the command is used after this
            ' line, and End With touches none of them.
            .Dispose()
        End With

    End Function

End Class
