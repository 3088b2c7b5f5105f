Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class clsPERSONELLER    

#Region "Insert_Local"

    ''' <summary>
    ''' Writes the current object's fields as one new PERSONELLER row through the dbConnCE
    ''' connection. It can first pick the next per_RECno from the table. The function never assigns
    ''' a result after the opening line, so it always returns Nothing. With Try/Finally and no
    ''' Catch, any database or conversion error reaches the caller after the command objects are
    ''' disposed. The method neither opens nor closes dbConnCE, so the caller must have it ready.
    ''' </summary>
    Public Function Insert_Local()

        ' This command becomes the INSERT command through the insertCommand alias below, and it is
        ' disposed through that alias.
        Dim sCECmd As SqlCeCommand = New SqlCeCommand
        ' This command is used only when a record number has to be computed, and it is disposed
        ' only inside that branch.
        Dim sCECmdMaxId As SqlCeCommand = New SqlCeCommand
        ' insertCommand points at the same object as sCECmd rather than a new one, so disposing
        ' either name releases the one command.
        Dim insertCommand As SqlCeCommand

        ' Sets the Object return value to Nothing; no later line changes it, so callers learn of
        ' success only by the absence of an exception.
        Insert_Local = Nothing

        ' A per_RECno of zero means no record number was supplied, so one is derived as the
        ' highest existing number plus one. Any nonzero value is inserted exactly as given, with
        ' no check that the number is still free.
        If Me.per_RECno = 0 Then

            ' The lookup runs on the same shared connection as the insert, so both see the same
            ' database file.
            sCECmdMaxId.Connection = dbConnCE
            ' The WHERE 1=1 filter is always true, so MAX covers every row of PERSONELLER. On an
            ' empty table MAX yields a single row holding NULL rather than no row at all.
            sCECmdMaxId.CommandText = "SELECT MAX(per_RECno) as MAXID FROM PERSONELLER WHERE 1=1 "
            ' The reader is declared outside the Try with Nothing so the Finally block can tell
            ' whether ExecuteReader got far enough to create it.
            Dim readerMaxId As SqlCeDataReader = Nothing
            ' Try/Finally with no Catch means a failed lookup aborts the whole method before any
            ' INSERT is attempted, while the reader and command are still released.
            Try
                ' ExecuteReader throws if dbConnCE is not open, because nothing in this method
                ' opens it.
                readerMaxId = sCECmdMaxId.ExecuteReader()
                ' An aggregate query returns one row, so Read is expected to succeed once. The If
                ' simply leaves per_RECno at zero if no row comes back.
                If readerMaxId.Read Then
                    ' An empty table gives NULL here; skipping the assignment leaves per_RECno at
                    ' 0, and the increment below turns it into 1.
                    If Not IsDBNull(readerMaxId.Item("MAXID")) Then
                        ' CLng converts the aggregate to Long. For example, a highest existing
                        ' number of 41 is stored here and becomes 42 after the increment.
                        Me.per_RECno = CLng(readerMaxId.Item("MAXID"))
                    End If
                End If
            Finally
                ' The Nothing check covers the case where ExecuteReader itself threw before a
                ' reader existed; calling Close on Nothing would raise a second exception that
                ' hides the first.
                If readerMaxId IsNot Nothing Then
                    ' The reader is closed before the INSERT runs, so it no longer holds the
                    ' connection or the table when the next command executes.
                    readerMaxId.Close()
                    readerMaxId.Dispose()
                End If
                ' The lookup command is disposed whether or not the query succeeded.
                sCECmdMaxId.Dispose()
            End Try

            ' The increment sits outside the Try, so it runs only after a successful lookup. Both
            ' cases land here: a MAX of 41 gives 42, and a NULL MAX leaves 0, which gives 1.
            Me.per_RECno = Me.per_RECno + 1
        End If

        ' From here on the method works through insertCommand; sCECmd is not used again by name.
        insertCommand = sCECmd
        ' The INSERT uses the same connection as the MAX lookup, so a number computed above is
        ' written to the same table it was read from.
        insertCommand.Connection = dbConnCE
        ' The SQL text is built in one expression. Each value in the VALUES part must keep the
        ' same position as its column in the list, so adding or removing a column means changing
        ' both lists at the same place. Text fields are trimmed, have every single quote turned
        ' into a space, and are wrapped in quotes, so O'Neil is stored as "O Neil". Other fields
        ' are concatenated bare. This means their string form, and the output of
        ' modMain.SQLDateTime and modMain.CommaToPoint, must already be complete SQL value tokens.
        ' A value that formats into an invalid token makes ExecuteNonQuery throw.
        insertCommand.CommandText = "INSERT INTO PERSONELLER (per_RECno, per_RECid_DBCno,per_RECid_RECno,per_SpecRECno,per_iptal,per_fileid,per_hidden,per_kilitli, " & _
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
        ",bTransfer) VALUES (" & _
        Me.per_RECno & ", " & _
        Me.per_RECid_DBCno & "," & _
        Me.per_RECid_RECno & "," & _
        Me.per_SpecRECno & "," & _
        Me.per_iptal & "," & _
        Me.per_fileid & "," & _
        Me.per_hidden & "," & _
        Me.per_kilitli & ", " & _
        Me.per_degisti & "," & _
        Me.per_checksum & "," & _
        Me.per_create_user & "," & _
        modMain.SQLDateTime(Me.per_create_date) & "," & _
        Me.per_lastup_user & "," & _
        modMain.SQLDateTime(Me.per_lastup_date) & ",'" & _
        Replace(Trim(Me.per_special1), "'", " ") & "', '" & _
        Replace(Trim(Me.per_special2), "'", " ") & "','" & _
        Replace(Trim(Me.per_special3), "'", " ") & "','" & _
        Replace(Trim(Me.per_kod), "'", " ") & "','" & _
        Replace(Trim(Me.per_adi), "'", " ") & "','" & _
        Replace(Trim(Me.per_soyadi), "'", " ") & "','" & _
        Replace(Trim(Me.per_sicil_no), "'", " ") & "'," & _
        Me.per_firma_no & ", " & _
        Me.per_sube_no & ",'" & _
        Replace(Trim(Me.per_caripers_kodu), "'", " ") & "'," & _
        Me.per_tip & ",'" & _
        Replace(Trim(Me.per_dept_kod), "'", " ") & "'," & _
        Me.per_is_grup & "," & _
        modMain.SQLDateTime(Me.per_giris_tar) & "," & _
        modMain.SQLDateTime(Me.per_cikis_tar) & ", '" & _
        Replace(Trim(Me.per_cikis_neden), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_kod), "'", " ") & "'," & _
        Me.per_kim_tahsil & ",'" & _
        Replace(Trim(Me.per_kim_meslek), "'", " ") & "','" & _
        Replace(Trim(Me.per_kim_gorev), "'", " ") & "'," & _
        Me.per_kim_dil & "," & _
        Me.per_kim_sakat_derece & ", " & _
        Me.per_kim_gocmen & "," & _
        Me.per_kim_gorev_kod & "," & _
        Me.per_kim_SGK_kod & "," & _
        Me.per_kim_cocuk & "," & _
        Me.per_kim_okuloncesi & "," & _
        Me.per_kim_ilkokul & "," & _
        Me.per_kim_ortaokul & ", " & _
        Me.per_kim_lise & "," & _
        Me.per_kim_yuksek & ",'" & _
        Replace(Trim(Me.per_nuf_uyruk), "'", " ") & "'," & _
        Me.per_nuf_cinsiyet & "," & _
        Me.per_nuf_medeni_hal & ",'" & _
        Replace(Trim(Me.per_nuf_din), "'", " ") & "'," & _
        modMain.SQLDateTime(Me.per_nuf_dogum_tarih) & ", '" & _
        Replace(Trim(Me.per_nuf_dogum_yer), "'", " ") & "'," & _
        Me.per_nuf_kangrup & ",'" & _
        Replace(Trim(Me.per_nuf_seri_no), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_il), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_ilce), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_mahalle), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_koy), "'", " ") & "', '" & _
        Replace(Trim(Me.per_nuf_ciltno), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_sayfano), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_kutukno), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_ver_neden), "'", " ") & "','" & _
        Replace(Trim(Me.per_nuf_ver_yer), "'", " ") & "'," & _
        modMain.SQLDateTime(Me.per_nuf_ver_tarih) & ",'" & _
        Replace(Trim(Me.per_nuf_cuz_kayitno), "'", " ") & "', " & _
        Me.per_ucr_tip & "," & _
        modMain.CommaToPoint(Me.per_ucret) & "," & _
        Me.per_Brut_net & "," & _
        Me.per_ucr_send_durum & "," & _
        Me.per_ucr_send & "," & _
        Me.per_ucr_PSSK_sube & ",'" & _
        Replace(Trim(Me.per_ucr_hesapno), "'", " ") & "', " & _
        Me.per_ucr_sig_yuzde_gr & "," & _
        Me.per_ucr_bode_yapilma & ",'" & _
        Replace(Trim(Me.per_ucr_vdaire), "'", " ") & "','" & _
        Replace(Trim(Me.per_ucr_vkarneno), "'", " ") & "'," & _
        modMain.SQLDateTime(Me.per_ucr_vkarne_tarih) & "," & _
        Me.per_ucr_pzortasi & ",'" & _
        Replace(Trim(Me.per_ucr_ptastes_hesa), "'", " ") & "', " & _
        Me.per_ucr_konutfon & "," & _
        Me.per_ucr_onceod & "," & _
        modMain.CommaToPoint(Me.per_ozelavansorani) & "," & _
        Me.per_yard_yol & "," & _
        Me.per_yard_yemek & "," & _
        Me.per_yard_yakacak & "," & _
        Me.per_yard_bayram & ", " & _
        Me.per_yard_cocuk & "," & _
        Me.per_yard_aile & "," & _
        Me.per_yard_ozelindirim & ",'" & _
        Replace(Trim(Me.per_adr_cadde), "'", " ") & "','" & _
        Replace(Trim(Me.per_adr_sokak), "'", " ") & "','" & _
        Replace(Trim(Me.per_adr_posta_kod), "'", " ") & "','" & _
        Replace(Trim(Me.per_adr_ilce), "'", " ") & "', '" & _
        Replace(Trim(Me.per_adr_il), "'", " ") & "','" & _
        Replace(Trim(Me.per_adr_ulke), "'", " ") & "','" & _
        Replace(Trim(Me.per_tel_ulke_kod), "'", " ") & "','" & _
        Replace(Trim(Me.per_tel_bolge_kod), "'", " ") & "','" & _
        Replace(Trim(Me.per_tel_no1), "'", " ") & "','" & _
        Replace(Trim(Me.per_tel_no2), "'", " ") & "','" & _
        Replace(Trim(Me.per_tel_faxno), "'", " ") & "', '" & _
        Replace(Trim(Me.per_tel_cepno), "'", " ") & "'," & _
        Me.per_doviz_cinsi & ",'" & _
        Replace(Trim(Me.per_muh_grpkod), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc1), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc2), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc3), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc4), "'", " ") & "', '" & _
        Replace(Trim(Me.per_muh_ozelc5), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc6), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc7), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc8), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc9), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc10), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc11), "'", " ") & "', '" & _
        Replace(Trim(Me.per_muh_ozelc12), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc13), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc14), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc15), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc16), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc17), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc18), "'", " ") & "', '" & _
        Replace(Trim(Me.per_muh_ozelc19), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc20), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc21), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc22), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc23), "'", " ") & "','" & _
        Replace(Trim(Me.per_muh_ozelc24), "'", " ") & "'," & _
        modMain.CommaToPoint(Me.per_old_ucret) & ", " & _
        modMain.SQLDateTime(Me.per_old_tarih) & "," & _
        Me.per_maas_ikramiye & ",'" & _
        Replace(Trim(Me.per_ozel_not), "'", " ") & "'," & _
        Me.per_VkfKesOd_fl & "," & _
        modMain.CommaToPoint(Me.per_AlTTTutari) & "," & _
        modMain.SQLDateTime(Me.per_Kidem_Tarih) & "," & _
        Me.per_iszlksig & ", " & _
        Me.per_Calismatipi & "," & _
        Me.per_piptal1 & "," & _
        Me.per_piptal2 & "," & _
        Me.per_dil1 & "," & _
        Me.per_dil2 & "," & _
        Me.per_dil3 & "," & _
        Me.per_dil4 & ", " & _
        Me.per_dil5 & "," & _
        Me.per_dil6 & "," & _
        Me.per_dil7 & "," & _
        Me.per_dil8 & "," & _
        Me.per_dil9 & "," & _
        Me.per_mevsim & "," & _
        Me.per_kapsam & ", " & _
        Me.per_asgari_ucretli & "," & _
        Me.Per_PerCariCins1 & "," & _
        Me.Per_PerCariCins2 & "," & _
        Me.Per_PerCariCins3 & "," & _
        Me.Per_PerCariCins4 & "," & _
        Me.Per_PerCariCins5 & "," & _
        Me.Per_PerCariCins6 & ", " & _
        Me.Per_PerCariCins7 & "," & _
        Me.Per_PerCariCins8 & "," & _
        Me.Per_PerCariCins9 & "," & _
        Me.Per_PerCariCins10 & "," & _
        Me.Per_PerCariCins11 & "," & _
        Me.Per_PerCariCins12 & "," & _
        Me.Per_PerCariCins13 & ", " & _
        Me.Per_PerCariCins14 & "," & _
        Me.Per_PerCariCins15 & "," & _
        Me.Per_PerCariCins16 & "," & _
        Me.Per_PerCariCins17 & "," & _
        Me.Per_PerCariCins18 & "," & _
        Me.Per_PerCariCins19 & "," & _
        Me.Per_PerCariCins20 & ", " & _
        Me.Per_PerCariCins21 & "," & _
        Me.Per_PerCariCins22 & "," & _
        Me.Per_PerCariCins23 & "," & _
        Me.Per_PerCariCins24 & "," & _
        Me.Per_PerCariCins_grupno1 & "," & _
        Me.Per_PerCariCins_grupno2 & "," & _
        Me.Per_PerCariCins_grupno3 & ", " & _
        Me.Per_PerCariCins_grupno4 & "," & _
        Me.Per_PerCariCins_grupno5 & "," & _
        Me.Per_PerCariCins_grupno6 & "," & _
        Me.Per_PerCariCins_grupno7 & "," & _
        Me.Per_PerCariCins_grupno8 & "," & _
        Me.Per_PerCariCins_grupno9 & "," & _
        Me.Per_PerCariCins_grupno10 & ", " & _
        Me.Per_PerCariCins_grupno11 & "," & _
        Me.Per_PerCariCins_grupno12 & "," & _
        Me.Per_PerCariCins_grupno13 & "," & _
        Me.Per_PerCariCins_grupno14 & "," & _
        Me.Per_PerCariCins_grupno15 & "," & _
        Me.Per_PerCariCins_grupno16 & "," & _
        Me.Per_PerCariCins_grupno17 & ", " & _
        Me.Per_PerCariCins_grupno18 & "," & _
        Me.Per_PerCariCins_grupno19 & "," & _
        Me.Per_PerCariCins_grupno20 & "," & _
        Me.Per_PerCariCins_grupno21 & "," & _
        Me.Per_PerCariCins_grupno22 & "," & _
        Me.Per_PerCariCins_grupno23 & "," & _
        Me.Per_PerCariCins_grupno24 & ", '" & _
        Replace(Trim(Me.Per_TcKimlikNo), "'", " ") & "','" & _
        Replace(Trim(Me.Per_PersMailAddress), "'", " ") & "'," & _
        modMain.CommaToPoint(Me.Per_Aylik_calisma_saati) & ",'" & _
        Replace(Trim(Me.Per_Muh_Grup_Kodu), "'", " ") & "','" & _
        Replace(Trim(Me.per_bolge_kodu), "'", " ") & "','" & _
        Replace(Trim(Me.per_okul_ad), "'", " ") & "','" & _
        Replace(Trim(Me.per_IdariAmirKodu), "'", " ") & "', '" & _
        Replace(Trim(Me.per_TeknikAmirKodu), "'", " ") & "'," & _
        Me.per_CikisSebebiSecimli & ",'" & _
        Replace(Trim(Me.per_ilksoyad), "'", " ") & "'," & _
        Me.per_5084tipi & "," & _
        Me.per_semada_gosterme_fl & ",'" & _
        Replace(Trim(Me.per_Ehl_Bel_No), "'", " ") & "'," & _
        modMain.SQLDateTime(Me.per_Ehl_Bel_Tar) & ", '" & _
        Replace(Trim(Me.per_Ehl_Sinif), "'", " ") & "'," & _
        modMain.SQLDateTime(Me.per_Ehl_Ver_Tar) & ",'" & _
        Replace(Trim(Me.per_Ehl_Ver_Il), "'", " ") & "','" & _
        Replace(Trim(Me.per_Ehl_Ver_Ilce), "'", " ") & "','" & _
        Replace(Trim(Me.per_Ehl_Kart_No), "'", " ") & "','" & _
        Replace(Trim(Me.per_Pasaprot_No), "'", " ") & "'," & _
        modMain.SQLDateTime(Me.per_Pas_Gec_Tar) & ", '" & _
        Replace(Trim(Me.per_nuf_asker_cuzdan), "'", " ") & "','" & _
        Replace(Trim(Me.per_Isy_KimlikNo), "'", " ") & "'," & _
        modMain.CommaToPoint(Me.per_boyu) & "," & _
        modMain.CommaToPoint(Me.per_kilo) & ",'" & _
        Replace(Trim(Me.per_gomlek_bed), "'", " ") & "','" & _
        Replace(Trim(Me.per_pant_bed), "'", " ") & "','" & _
        Replace(Trim(Me.per_etek_bed), "'", " ") & "', '" & _
        Replace(Trim(Me.per_ayak_no), "'", " ") & "','" & _
        Replace(Trim(Me.per_sapka_bed), "'", " ") & "','" & _
        Replace(Trim(Me.per_onluk_bed), "'", " ") & "','" & _
        Replace(Trim(Me.per_diger_bed1), "'", " ") & "','" & _
        Replace(Trim(Me.per_diger_bed2), "'", " ") & "','" & _
        Replace(Trim(Me.per_diger_bed3), "'", " ") & "'," & _
        Me.per_UserNo & ", '" & _
        Replace(Trim(Me.per_uye_dernek), "'", " ") & "','" & _
        Replace(Trim(Me.per_uye_dernek_sicil_no), "'", " ") & "'," & _
        Me.per_sinyority_uygulamasi_fl & "," & _
        Me.per_izinparasi_uygulamasi_fl & ",'" & _
        Replace(Trim(Me.per_YemekKarti_ID), "'", " ") & "'," & _
        Me.per_srmmrkbaglanti_tip & ",'" & _
        Replace(Trim(Me.per_srmmrkdaganah_kodu), "'", " ") & "' ," & _
        Me.bTransfer & ")"
        ' The Finally block guarantees the command is released even when the INSERT fails.
        ' Failures include a duplicate per_RECno, a malformed value token, or a closed connection,
        ' and the exception still goes to the caller.
        Try
            ' The affected-row count returned by ExecuteNonQuery is discarded, so the caller has
            ' no way to read it from this method.
            insertCommand.ExecuteNonQuery()
        Finally
            ' Disposing insertCommand also disposes sCECmd, because both names refer to the same
            ' command object.
            insertCommand.Dispose()
        End Try
        ' Clears only the local reference after disposal; sCECmd still points at the disposed
        ' command until the method returns, and neither is used again.
        insertCommand = Nothing

    End Function

#End Region

End Class
