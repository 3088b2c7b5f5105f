' Writes new records into a SQL Server database through a caller-supplied connection or the shared
' dbConn, and reads exchange rates and balances from the local SQL Server CE connection dbConnCE.
' insertCariKart adds three linked rows under one cari code: the CARI_HESAPLAR row, address number
' 1 in CARI_HESAP_ADRESLERI, and a contact in CARI_HESAP_YETKILILERI pointing at that address.
' insertSiparis adds one SIPARISLER line. After each insert, the matching RECid_RECno column is
' copied from the new identity, and @@IDENTITY is read back for the return value. GetEvrakSiraNo
' computes the next document sequence number for a series, which callers can pass on to
' insertSiparis as nEvrakSiraNo.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Module modDatabase 'SQL

    ''' <summary>
    ''' Returns the identity of the new CARI_HESAPLAR row, or 0 if none can be read back. conn must
    ''' already be open. In every text value, apostrophes are replaced with spaces before being
    ''' spliced into the SQL, so "O'Neil" is stored as "O Neil".
    ''' </summary>
    Function insertCariKart(ByVal conn As SqlConnection, _
                                ByVal sCari_kod As String, _
                                ByVal sUnvan1 As String, _
                                ByVal sUnvan2 As String, _
                                ByVal sVergiDairesi As String, _
                                ByVal sVergiNo As String, _
                                ByVal nSatisFiyati As Long, _
                                ByVal sCadde As String, _
                                ByVal sSokak As String, _
                                ByVal sIlce As String, _
                                ByVal sIl As String, _
                                ByVal sTelBolgeKodu As String, _
                                ByVal sTel1 As String, _
                                ByVal sTel2 As String, _
                                ByVal sFaks As String, _
                                ByVal sOzelNot As String, _
                                ByVal sYetkiliIsim As String, _
                                ByVal sYetkiliSoyIsim As String, _
                                ByVal sCepTel As String) As Long

        ' One command object is reused for all nine statements, so each @@IDENTITY read sees the
        ' most recent insert on this connection.
        Dim oCommand As SqlCommand = New SqlCommand
        oCommand.Connection = conn

        Dim sSQL As String
        Dim Cari_ID As Long = 0
        Dim dteDate As Date

        dteDate = Date.Today


        ' Values are matched to columns purely by position. Any column added here needs a value at
        ' the same position in the VALUES list below, or every later field shifts.
        sSQL = "INSERT INTO CARI_HESAPLAR ( cari_RECid_DBCno, cari_RECid_RECno, cari_SpecRECno, cari_iptal, cari_fileid, " & _
            "cari_hidden, cari_kilitli, cari_degisti, cari_checksum, cari_create_user, cari_create_date, cari_lastup_user, " & _
            "cari_lastup_date, cari_special1, cari_special2, cari_special3, cari_kod, cari_unvan1, cari_unvan2, cari_hareket_tipi, " & _
            "cari_tipi, cari_muh_kod, cari_muh_kod1, cari_muh_kod2, cari_doviz_cinsi, cari_doviz_cinsi1, cari_doviz_cinsi2, " & _
            "cari_vade_fark_yuz, cari_vade_fark_yuz1, cari_vade_fark_yuz2, cari_KurHesapSekli, cari_vdaire_adi, cari_vdaire_no, " & _
            "cari_sicil_no, cari_VergiKimlikNo, cari_satis_fk, cari_odeme_cinsi, cari_odeme_gunu, cari_odemeplan_no, cari_opsiyon_gun, " & _
            "cari_cariodemetercihi, cari_fatura_adres_no, cari_sevk_adres_no, cari_banka_tcmb_kod1, cari_banka_tcmb_subekod1, " & _
            "cari_banka_tcmb_ilkod1, cari_banka_hesapno1, cari_banka_tcmb_kod2, "
        sSQL += "cari_banka_tcmb_subekod2, cari_banka_tcmb_ilkod2, cari_banka_hesapno2, cari_banka_tcmb_kod3, cari_banka_tcmb_subekod3, " & _
            "cari_banka_tcmb_ilkod3, cari_banka_hesapno3, cari_EftHesapNum, cari_Ana_cari_kodu, cari_satis_isk_kod, cari_sektor_kodu, " & _
            "cari_bolge_kodu, cari_grup_kodu, cari_temsilci_kodu, cari_muhartikeli, cari_firma_acik_kapal, cari_BUV_tabi_fl, " & _
            "cari_cari_kilitli_flg, cari_etiket_bas_fl, cari_Detay_incele_flg, cari_POS_ongpesyuzde, cari_POS_ongtaksayi, " & _
            "cari_POS_ongIskOran, cari_kaydagiristarihi, cari_KabEdFCekTutar, cari_hal_caritip, cari_HalKomYuzdesi, cari_TeslimSuresi, " & _
            "cari_UserNo, cari_wwwadresi, cari_EMail, cari_CepTel, cari_MustahsilBagkurlu, cari_MustahsilBagkurBasTar, " & _
            "cari_MustahsilBagkurBitTar, cari_MustahsilBabaAdi, cari_MustahsilDogumYer, cari_MustahsilDogumTar, cari_MustahsilSosGuvDurumu, " & _
            "cari_MustahsilDonum, cari_VarsayilanGirisDepo, cari_VarsayilanCikisDepo, cari_Portal_Enabled, cari_Portal_PW, " & _
            "cari_BagliOrtaklisa_Firma, cari_MustahsilCuzdanNo, cari_MustahsilFabrikaKodu, cari_MustahsilFabrikaAdi, cari_MustahsilRuhsatNo, " & _
            "cari_MustahsilBelgeNo, "
        ' The twelve zeros fill the columns from cari_RECid_DBCno through cari_lastup_user,
        ' including cari_create_date.
        sSQL += "cari_MustahsilGecerlilikTarihi, cari_MustahsilZiraatOdasi) " & _
            "VALUES ( " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "
        ' Today's date lands in cari_lastup_date, followed by empty strings for the three special
        ' columns.
        sSQL += "" & _
            SQLDateTime(dteDate) & " , " & _
            "'' , " & _
            "'' , " & _
            "'' , "
        sSQL += "'" & Replace(sCari_kod, "'", " ") & "' , " & _
            "'" & Replace(sUnvan1, "'", " ") & "' , " & _
            "'" & Replace(sUnvan2, "'", " ") & "' , " & _
            "0 , " & _
            "0 , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "0 , " & _
            "255 , " & _
            "255 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "
        ' Positionally, the tax office and tax number go to cari_vdaire_adi and cari_vdaire_no,
        ' and nSatisFiyati goes to cari_satis_fk after two empty strings for cari_sicil_no and
        ' cari_VergiKimlikNo.
        sSQL += "'" & Replace(sVergiDairesi, "'", " ") & "' , " & _
            "'" & Replace(sVergiNo, "'", " ") & "' , " & _
            "'' , " & _
            "'' , " & _
            "" & nSatisFiyati & " , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "1 , " & _
            "1 , "
        sSQL += "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "0 , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "
        sSQL += "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "'T' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "'' , " & _
            "'' , "
        sSQL += "'' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "'' , " & _
            "'' , " & _
            "0 , " & _
            "'' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "'' , "
        sSQL += "0 , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "0 , " & _
            "'')"

        ' ExecuteNonQuery raises an exception on any SQL error; nothing here catches it, so a
        ' failure propagates to the caller.
        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()

        ' Copies the identity-generated cari_RECno of the row just inserted into cari_RECid_RECno.
        ' This must run before any other insert on this connection, or it would target a different
        ' row.
        sSQL = "UPDATE CARI_HESAPLAR SET cari_RECid_RECno=cari_RECno WHERE cari_RECno=@@IDENTITY"

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()

        'Cari_ID Bul
        oCommand.CommandText = "select @@IDENTITY as CariKartID"
        ' The identity is read here, before the address and contact inserts, because those inserts
        ' replace @@IDENTITY. The read relies on the UPDATE in between leaving the value
        ' unchanged.
        Dim reader As SqlDataReader = oCommand.ExecuteReader

        If reader.Read Then
            Cari_ID = reader.Item("CariKartID")
        End If
        reader.Close()


        ' The address row repeats the same header layout: twelve zeros, then the date in
        ' adr_lastup_date and three empty special columns.
        sSQL = "INSERT INTO CARI_HESAP_ADRESLERI ( adr_RECid_DBCno, adr_RECid_RECno, adr_SpecRECno, adr_iptal, adr_fileid, adr_hidden, " & _
            "adr_kilitli, adr_degisti, adr_checksum, adr_create_user, adr_create_date, adr_lastup_user, adr_lastup_date, adr_special1, " & _
            "adr_special2, adr_special3, adr_cari_kod, adr_adres_no, adr_aprint_fl, adr_cadde, adr_sokak, adr_posta_kodu, adr_ilce, adr_il, " & _
            "adr_ulke, adr_tel_ulke_kodu, adr_tel_bolge_kodu, adr_tel_no1, adr_tel_no2, adr_tel_faxno, adr_tel_modem, adr_yon_kodu, " & _
            "adr_uzaklik_kodu, adr_temsilci_kodu, adr_ozel_not, adr_ziyaretperyodu, adr_ziyaretgunu, adr_gps_enlem, adr_gps_boylam, " & _
            "adr_ziyarethaftasi) " & _
            "VALUES ( " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "

        sSQL += "" & _
            SQLDateTime(dteDate) & " , " & _
            "'' , " & _
            "'' , " & _
            "'' , "
        ' adr_adres_no is fixed at 1, which the contact row's mye_adres_no also uses. sCadde
        ' through sFaks map in order to street, lane, district, province, area code, two phone
        ' numbers and fax, with empty postal code, country and country code in between.
        sSQL += "'" & Replace(sCari_kod, "'", " ") & "' , " & _
            "1 , " & _
            "0 , " & _
            "'" & Replace(sCadde, "'", " ") & "' , " & _
            "'" & Replace(sSokak, "'", " ") & "' , " & _
            "'' , " & _
            "'" & Replace(sIlce, "'", " ") & "' , " & _
            "'" & Replace(sIl, "'", " ") & "' , " & _
            "'' , " & _
            "'' , " & _
            "'" & Replace(sTelBolgeKodu, "'", " ") & "' , " & _
            "'" & Replace(sTel1, "'", " ") & "' , " & _
            "'" & Replace(sTel2, "'", " ") & "' , " & _
            "'" & Replace(sFaks, "'", " ") & "' , " & _
            "'' , "
        ' sOzelNot lands in adr_ozel_not. The trailing zeros fill the visit schedule and GPS
        ' columns.
        sSQL += "'' , " & _
            "0 , " & _
            "'' , " & _
            "'" & Replace(sOzelNot, "'", " ") & "' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0)"

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()


        ' Same RECid copy as for the cari row, here keyed on the address insert's identity.
        sSQL = "UPDATE CARI_HESAP_ADRESLERI SET adr_RECid_RECno=adr_RECno WHERE adr_RECno=@@IDENTITY"

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()

        ' The contact row is linked to the cari by mye_cari_kod and to address number 1 by
        ' mye_adres_no.
        sSQL = "INSERT INTO CARI_HESAP_YETKILILERI ( mye_RECid_DBCno, mye_RECid_RECno, mye_SpecRECno, mye_iptal, mye_fileid, mye_hidden, " & _
            "mye_kilitli, mye_degisti, mye_checksum, mye_create_user, mye_create_date, mye_lastup_user, mye_lastup_date, mye_special1, " & _
            "mye_special2, mye_special3, mye_cari_kod, mye_adres_no, mye_isim, mye_soyisim, mye_dogum_tarihi, mye_evlilik_tarihi, " & _
            "mye_es_isim, mye_es_dogum_tarihi, mye_unvan, mye_hitap, mye_hisse, mye_tahsil, mye_dahili_telno, mye_email_adres, " & _
            "mye_cep_telno, mye_tc_kimlikno, mye_vergi_kimlikno, mye_dogum_yeri, mye_ev_cadde, mye_ev_sokak, mye_ev_posta_kodu, " & _
            "mye_ev_ilce, mye_ev_il, mye_ev_ulke, mye_is_telno, mye_ev_telno) " & _
            "VALUES ( " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "

        sSQL += "" & _
            SQLDateTime(dteDate) & " , " & _
            "'' , " & _
            "'' , " & _
            "'' , "
        ' The name and surname go to mye_isim and mye_soyisim. Date, title, share and education
        ' columns get 0, and the spouse name gets an empty string.
        sSQL += "'" & Replace(sCari_kod, "'", " ") & "' , " & _
            "1 , " & _
            "'" & Replace(sYetkiliIsim, "'", " ") & "' , " & _
            "'" & Replace(sYetkiliSoyIsim, "'", " ") & "' , " & _
            "0 , " & _
            "0 , " & _
            "'' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "
        ' sCepTel is stored only in the contact's mye_cep_telno; the cari row's cari_CepTel stays
        ' empty.
        sSQL += "'' , " & _
            "'' , " & _
            "'" & Replace(sCepTel, "'", " ") & "' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "'')"

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()

        sSQL = "UPDATE CARI_HESAP_YETKILILERI SET mye_RECid_RECno=mye_RECno WHERE mye_RECno=@@IDENTITY"

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()

        ' Cari_ID still holds the CARI_HESAPLAR identity read earlier, not the address or contact
        ' identity.
        Return Cari_ID
    End Function

    ''' <summary>
    ''' Inserts one order line and returns its SIPARISLER identity, or 0 if none is read back.
    ''' Free-text fields go in as SQL parameters. Numbers and dates are spliced into the SQL text:
    ''' dates through sStartDate and SQLDateTime, and decimals through CommaToPoint.
    ''' </summary>
    Function insertSiparis(ByVal conn As SqlConnection, _
                        ByVal sCariKod As String, _
                        ByVal dtTarih As Date, _
                        ByVal sEvrakSeri As String, _
                        ByVal nEvrakSiraNo As Long, _
                        ByVal nSatirNo As Long, _
                        ByVal nTip As Long, _
                        ByVal nCinsi As Long, _
                        ByVal nEvrakTip As Long, _
                        ByVal sAciklama As String, _
                        ByVal sStokKod As String, _
                        ByVal mMiktar As Double, _
                        ByVal mFiyat As Double, _
                        ByVal mSatirIndirim As Double, _
                        ByVal nVergiNo As Long, _
                        ByVal mVergiTutar As Double, _
                        ByVal nDepoNo As String, _
                        ByVal sCariSorMerkezi As String, _
                        ByVal sStokSorMerkezi As String) As Long

        Dim oCommand As New SqlClient.SqlCommand
        oCommand.Connection = conn

        Dim sSQL As String
        Dim lSip_No As Long
        Dim reader As SqlDataReader

        ' As in insertCariKart, values align with columns by position only.
        sSQL = "INSERT INTO SIPARISLER ( sip_RECid_DBCno, sip_RECid_RECno, sip_SpecRECno, sip_iptal, sip_fileid, sip_hidden, " & _
            "sip_kilitli, sip_degisti, sip_checksum, sip_create_user, sip_create_date, sip_lastup_user, sip_lastup_date, " & _
            "sip_special1, sip_special2, sip_special3, sip_firmano, sip_subeno, sip_tarih, sip_teslim_tarih, sip_tip, " & _
            "sip_cins, sip_evrakno_seri, sip_evrakno_sira, sip_satirno, sip_belgeno, sip_belge_tarih, sip_satici_kod, " & _
            "sip_musteri_kod, sip_stok_kod, sip_b_fiyat, sip_miktar, sip_birim_pntr, sip_teslim_miktar, sip_tutar, " & _
            "sip_iskonto_1, sip_iskonto_2, sip_iskonto_3, sip_iskonto_4, sip_iskonto_5, sip_iskonto_6, sip_masraf_1, " & _
            "sip_masraf_2, sip_masraf_3, sip_masraf_4, sip_vergi_pntr, sip_vergi, sip_masvergi_pntr, "
        sSQL += "sip_masvergi, sip_opno, sip_aciklama, sip_depono, sip_OnaylayanKulNo, sip_vergisiz_fl, sip_kapat_fl, " & _
            "sip_cari_sormerk, sip_stok_sormerk, sip_doviz_cinsi, sip_doviz_kuru, sip_alt_doviz_kuru, sip_adresno, " & _
            "sip_teslimturu, sip_cagrilabilir_fl, sip_prosiprecDbId, sip_prosiprecrecI, sip_iskonto1, sip_iskonto2, " & _
            "sip_iskonto3, sip_iskonto4, sip_iskonto5, sip_iskonto6, sip_masraf1, sip_masraf2, sip_masraf3, " & _
            "sip_masraf4, sip_isk1, sip_isk2, sip_isk3, sip_isk4, sip_isk5, sip_isk6, sip_mas1, "
        sSQL += "sip_mas2, sip_mas3, sip_mas4, sip_aciklama2, sip_Exp_Imp_Kodu, sip_kar_orani, sip_durumu, sip_stalRecId_DBCno, " & _
            "sip_stalRecId_RECno, sip_planlananmiktar, sip_teklifRecId_DBCno, sip_teklifRecId_RECno, sip_parti_kodu, " & _
            "sip_lot_no, sip_projekodu) " & _
            "VALUES ( " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "GETDATE() , "

        ' sip_create_date and sip_lastup_date both take the server clock via GETDATE();
        ' sip_firmano and sip_subeno are 0.
        sSQL += "" & _
            "0 , " & _
            "GETDATE(), " & _
            "'' , " & _
            "'' , " & _
            "'' , " & _
            "0 , " & _
            "0 , "
        ' dtTarih fills sip_tarih and sip_teslim_tarih through sStartDate, and sip_belge_tarih
        ' through SQLDateTime. The document number 'PPC' goes to sip_belgeno.
        sSQL += sStartDate(dtTarih) & ", " & _
            sStartDate(dtTarih) & ", " & _
            nTip & ", " & _
            nCinsi & ", " & _
            "@EvrakSeri , " & _
            nEvrakSiraNo & ", " & _
            nSatirNo & ", " & _
            "'PPC' , "

        ' The seller code comes from the global glb_per_kod rather than a parameter.
        sSQL += SQLDateTime(dtTarih) & ", " & _
            "@PerKod , " & _
            "@CariKod , " & _
            "@StokKod , "
        ' The price goes to sip_b_fiyat and the quantity to sip_miktar, with unit pointer 1 and
        ' delivered quantity 0.
        sSQL += CommaToPoint(mFiyat) & ", " & _
            CommaToPoint(mMiktar) & ", " & _
            "1 , "
        sSQL += "0, "

        ' sip_tutar is the gross line amount rounded to two decimals; for example, 4 × 2.3333 =
        ' 9.3332 is stored as 9.33. The discount is kept separately in sip_iskonto_1 and is not
        ' subtracted from the amount.
        sSQL += CommaToPoint(Math.Round(mMiktar * mFiyat, 2)) & ", " & _
            CommaToPoint(mSatirIndirim) & ", "

        sSQL += "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "

        sSQL += "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "
        ' nVergiNo is the tax pointer and mVergiTutar the tax amount. The two zeros after them are
        ' the expense-tax pointer and amount.
        sSQL += nVergiNo & ", " & _
            CommaToPoint(mVergiTutar) & ", " & _
            "0 , " & _
            "0 , "

        sSQL += "0 , " & _
            "@Aciklama , " & _
            "@DepoNo, "

        sSQL += "0 , " & _
            "0 , "
        sSQL += "0 , " & _
            "@CariSorMerkezi , " & _
            "@StokSorMerkezi , "

        ' The currency type is 0 with both exchange rates at 1, and the address number is 1.
        sSQL += "0 , " & _
            "1 , " & _
            "1 , " & _
            "1 , "
        sSQL += "'' , " & _
            "1 , " & _
            "0 , " & _
            "0 , "

        sSQL += "1 , " & _
            "1 , " & _
            "1 , " & _
            "1 , " & _
            "1 , "
        sSQL += "1 , " & _
            "1 , " & _
            "1 , " & _
            "1 , " & _
            "1 , "

        sSQL += "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , "
        sSQL += "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "'' , "

        sSQL += "'' , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "0 , " & _
            "'' , " & _
            "0 , " & _
            "'')"

        ' Each value is coalesced to an empty string, so no parameter carries Nothing, which
        ' SqlClient would reject as an unsupplied parameter.
        oCommand.Parameters.AddWithValue("@EvrakSeri", If(sEvrakSeri, ""))
        oCommand.Parameters.AddWithValue("@PerKod", If(glb_per_kod, ""))
        oCommand.Parameters.AddWithValue("@CariKod", If(sCariKod, ""))
        oCommand.Parameters.AddWithValue("@StokKod", If(sStokKod, ""))
        oCommand.Parameters.AddWithValue("@Aciklama", If(sAciklama, ""))
        oCommand.Parameters.AddWithValue("@DepoNo", If(nDepoNo, ""))
        oCommand.Parameters.AddWithValue("@CariSorMerkezi", If(sCariSorMerkezi, ""))
        oCommand.Parameters.AddWithValue("@StokSorMerkezi", If(sStokSorMerkezi, ""))

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()

        ' The parameters above stay on oCommand for this UPDATE and the SELECT below, which do not
        ' refer to them.
        sSQL = "UPDATE SIPARISLER SET sip_RECid_RECno=sip_RECno WHERE sip_RECno=@@IDENTITY"

        oCommand.CommandText = sSQL
        oCommand.ExecuteNonQuery()


        ' Same identity read-back as in insertCariKart, taken after the RECid UPDATE.
        oCommand.CommandText = "select @@IDENTITY as SipID"
        reader = oCommand.ExecuteReader
        If reader.Read Then
            lSip_No = reader.Item("SipID")
        End If
        reader.Close()

        Return lSip_No
    End Function

    ''' <summary>
    ''' Reads the newest stored rate for currency dov_no, skipping rows where all four prices are 0
    ''' or less. The rate type chooses the column: Alis uses dov_fiyat1, Satis dov_fiyat2,
    ''' EfektifAlis dov_fiyat3, and EfektifSatis dov_fiyat4. It returns 0 when no row matches, when
    ''' the type is none of these, or when the chosen column is null.
    ''' </summary>
    Function GetDovizKuru(ByVal dov_no As Integer, ByVal glb_CalismaDovizTuru As CalismaDovizTuru) As Double
        Dim cmmQuery As New SqlCeCommand
        Dim readerDoviz As SqlCeDataReader
        Dim dblDovKuru As Double

        cmmQuery.Connection = dbConnCE

        ' Rows are sorted newest first by dov_tarih, and only the first row is read below.
        cmmQuery.CommandText = "SELECT dov_fiyat1,dov_fiyat2,dov_fiyat3,dov_fiyat4 FROM tbDOVIZ_KURLARI WHERE (dov_no = " & dov_no & ")" & _
                               " AND (dov_fiyat1 > 0 OR dov_fiyat2 >0 or dov_fiyat3>0 or dov_fiyat4>0) ORDER BY dov_tarih DESC"

        ' If the query fails, a message is shown and dblDovKuru is returned still at its default
        ' of 0.
        Try
            readerDoviz = cmmQuery.ExecuteReader
        Catch ex As Exception
            MsgBox("Döviz kuru 1 olarak alındı...!" & vbCrLf & _
                   "Lütfen Döviz İndirme işlemini yapınız!")
            Return dblDovKuru
        End Try

        If readerDoviz.Read Then
            If glb_CalismaDovizTuru = modDatabase.CalismaDovizTuru.Alis Then
                dblDovKuru = modUtility.IfDBNull(readerDoviz.Item("dov_fiyat1"), 0)
            ElseIf glb_CalismaDovizTuru = modDatabase.CalismaDovizTuru.Satis Then
                dblDovKuru = modUtility.IfDBNull(readerDoviz.Item("dov_fiyat2"), 0)
            ElseIf glb_CalismaDovizTuru = modDatabase.CalismaDovizTuru.EfektifAlis Then
                dblDovKuru = modUtility.IfDBNull(readerDoviz.Item("dov_fiyat3"), 0)
            ElseIf glb_CalismaDovizTuru = modDatabase.CalismaDovizTuru.EfektifSatis Then
                dblDovKuru = modUtility.IfDBNull(readerDoviz.Item("dov_fiyat4"), 0)
            End If
        End If
        readerDoviz.Close()
        readerDoviz.Dispose()
        Return dblDovKuru

    End Function

    ''' <summary>
    ''' Returns max(&lt;prefix&gt;_evrakno_sira) + 1 for the given series, or 1 when no row matches.
    ''' For example, a stored maximum of 41 yields 42. sKisaltma selects both the table and the
    ''' column prefix. It returns 0 without any message when dbConn is not open.
    ''' </summary>
    Function GetEvrakSiraNo(ByVal sEvrakSeri As String, ByVal nEvrakTip As Long, ByVal sKisaltma As String) As Long
        On Error GoTo Hata
        Dim sTableName As String

        'sth, cha, sip, sym,onr
        Select Case sKisaltma
            Case "cha"
                sTableName = "CARI_HESAP_HAREKETLERI"

            Case "sth"
                sTableName = "STOK_HAREKETLERI"

            Case "sip"
                sTableName = "SIPARISLER"

            Case "sym"
                sTableName = "SAYIM_SONUCLARI"

            ' "onr" reads ONERSIPARISODEMEPLANI but with the sip_ column prefix, so the evrak-type
            ' filter below is skipped for it too.
            Case "onr"
                sTableName = "ONERSIPARISODEMEPLANI"
                sKisaltma = "sip"

            ' An unknown prefix jumps to the handler, shows the message and returns 0. Any runtime
            ' error later in the function ends up there as well.
            Case Else
                GoTo Hata
        End Select
        Dim oCommand As New SqlCommand
        Dim reader As SqlDataReader

        If dbConn.State = ConnectionState.Open Then
            oCommand.Connection = dbConn
            oCommand.CommandText = "SELECT sirano=(case when max(" & sKisaltma & "_evrakno_sira) is null then 1 else max(" & sKisaltma & "_evrakno_sira)+1 end) " & _
                    " FROM " & sTableName & " Where 1=1"
            ' Only the cha and sth prefixes also filter by evrak type.
            If sKisaltma <> "sip" And sKisaltma <> "sym" Then
                oCommand.CommandText = oCommand.CommandText & " AND " & sKisaltma & "_evrak_tip = " & nEvrakTip
            End If
            ' The series is trimmed before comparison, so " A " matches rows stored as "A".
            oCommand.CommandText = oCommand.CommandText & " AND " & sKisaltma & "_evrakno_seri = @EvrakSeri"
            oCommand.Parameters.AddWithValue("@EvrakSeri", Trim(sEvrakSeri))
            ' For sym, the whole query is replaced by the maximum of sym_evrakno over the entire
            ' table, with no series or type filter. The @EvrakSeri parameter stays attached but
            ' unused.
            If sKisaltma = "sym" Then
                oCommand.CommandText = "SELECT sirano=(case when max(" & sKisaltma & "_evrakno) is null then 1 else max(" & sKisaltma & "_evrakno)+1 end) " & _
                    " FROM " & sTableName
            End If

            reader = oCommand.ExecuteReader
            If reader.Read Then
                GetEvrakSiraNo = reader.Item("sirano")
            End If
            reader.Close()
            Exit Function
        End If
        Exit Function

' The function value is never set on this path, so callers receive 0.
Hata:
        MsgBox("GetEvrakSiraNo: Evrak sıra no su bulunamadı!")
        Exit Function
    End Function

    ''' <summary>
    ''' STOK_HAREKETLERI-only overload. The query filters on sth_evraktip and the trimmed series
    ''' only, and returns the next number (maximum + 1, or 1 for a new series). On error it shows
    ''' the error number and description and returns 0.
    ''' </summary>
    Function GetEvrakSiraNo(ByVal sEvrakSeri As String, ByVal sth_tip As Long, ByVal sth_cins As Long, ByVal sth_normal_iade As Long, ByVal sth_evraktip As Long) As Long
        On Error GoTo Hata
        Dim oCommand As New SqlCommand
        Dim reader As SqlDataReader

        If dbConn.State = ConnectionState.Open Then
            oCommand.Connection = dbConn
            oCommand.CommandText = "SELECT sirano=(case when max(sth_evrakno_sira) is null then 1 else max(sth_evrakno_sira)+1 end) " & _
                                   " FROM  STOK_HAREKETLERI Where sth_evraktip = " & sth_evraktip & " AND sth_evrakno_seri = @EvrakSeri"
            oCommand.Parameters.AddWithValue("@EvrakSeri", Trim(sEvrakSeri))
            reader = oCommand.ExecuteReader
            If reader.Read Then
                GetEvrakSiraNo = reader.Item("sirano")
            End If
            reader.Close()
            Exit Function
        End If
        Exit Function

Hata:
        MsgBox("GetEvrakSiraNo: Evrak sıra no su bulunamadı!" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Reads cari_bakiye + islem_bakiye for the code from the local tbCari table. It returns 0 when
    ''' no row exists. If either column is null, the sum is null, converting it raises an error, and
    ''' the handler path runs.
    ''' </summary>
    Function Get_Cari_Bakiye(ByVal Cari_Kod As String) As Double
        On Error GoTo Hata
        Dim cmmCari As New SqlCeCommand
        Dim readerCari As SqlCeDataReader
        Get_Cari_Bakiye = 0

        With cmmCari
            .Connection = dbConnCE
            .CommandText = "SELECT (tbCari.cari_bakiye + tbCari.islem_bakiye) as CariBakiye" & _
                " FROM tbCari WHERE cari_kod=@CariKod"
            .Parameters.AddWithValue("@CariKod", If(Cari_Kod, ""))
            readerCari = .ExecuteReader
        End With

        ' The loop keeps only the last row's sum if several rows share the code.
        While readerCari.Read
            Get_Cari_Bakiye = readerCari.Item("CariBakiye")
        End While

        If Not readerCari.IsClosed Then
            readerCari.Close()
        End If
        readerCari.Dispose()
        cmmCari.Dispose()
        Exit Function

' The reader may never have been assigned if the command failed, hence the Nothing check. The
' function returns whatever value was set before the error.
Hata:
        If readerCari IsNot Nothing Then readerCari.Dispose()
        cmmCari.Dispose()
        MsgBox("Get_Cari_Bakiye! Hata oluştu!" & vbCrLf & Err.Number & ":" & Err.Description)
    End Function

End Module
