Imports System.Data.SqlClient

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every control on this screen into its global and saves it under a settings key, so
    ''' other screens see the new values at once and on the next start. On/off switches are stored
    ''' as "1" or "0". Some keys differ from their variable names (RptGunSonuDokum,
    ''' glb_bDepStoktanFazlaSatamasin), so read them back by the key string, not the variable name.
    ''' </summary>
    Private Sub AyarlariKaydet()
        ' Each setting follows the same pattern: assign the global first, then save that same
        ' global. The in-memory value and the stored value therefore agree after each pair. A
        ' screen that reads the global later in this session sees exactly what was written.
        sServer = txtServer.Text
        SaveSetting("DBServerName", sServer)
        sDatabase = txtDatabase.Text
        SaveSetting("DBDatabase", sDatabase)
        sDBUserName = txtDBUserName.Text
        SaveSetting("DBUserName", sDBUserName)
        sDBPassword = txtDBPassword.Text
        SaveSetting("DBPassword", sDBPassword)
        ' If the port text is not numeric, nDBPortNo is left as it was, so the next SaveSetting
        ' writes the old port again. For example, typing "14x3" keeps whatever port was loaded
        ' before, instead of resetting it.
        If IsNumeric(txtPort.Text) Then
            nDBPortNo = CLng(txtPort.Text)
        End If
        ' CStr turns the Long into plain digits, so a port of 1433 is stored as "1433".
        SaveSetting("DBPort", CStr(nDBPortNo))
        ' Text is saved as shown in the box, so a port typed by hand is kept even if it is not one
        ' of the list items.
        sPrinterPort = cboCOMPORT.Text
        ' The printer port is saved as a string with no check that it names a real port. Any text,
        ' including an empty box, is written as it stands.
        SaveSetting("PrinterPort", sPrinterPort)
        ' The start and end account codes are saved independently. No check ensures the start
        ' comes before the end, so a range typed backwards is stored backwards.
        sStartCariKod = txtStartCariKod.Text
        SaveSetting("StartCariKod", sStartCariKod)
        sEndCariKod = txtEndCariKod.Text
        SaveSetting("EndCariKod", sEndCariKod)
        ' Every report path in this run is copied from its text box and saved under a key equal to
        ' its name without the glb_ prefix. The existing notes below mark the keys that break this
        ' rule. None of these paths is checked for existence here.
        glb_RptFatura = txtRptFatura.Text
        SaveSetting("RptFatura", glb_RptFatura)
        glb_RptAmbarFisi = txtRptAmbarFisi.Text
        SaveSetting("RptAmbarFisi", glb_RptAmbarFisi)
        glb_RptUretimFisi = txtRptUretimFisi.Text
        SaveSetting("RptUretimFisi", glb_RptUretimFisi)
        glb_RptIrsaliye = txtRptIrsaliye.Text
        SaveSetting("RptIrsaliye", glb_RptIrsaliye)
        glb_RptSiparis = txtRptSiparis.Text
        SaveSetting("RptSiparis", glb_RptSiparis)
        glb_RptCariDokum = txtRptCariDokum.Text
        SaveSetting("RptCariDokum", glb_RptCariDokum)
        glb_RptCariDokumTahsilat = txtRptCariDokumTahsilat.Text
        SaveSetting("RptCariDokumTahsilat", glb_RptCariDokumTahsilat)
        glb_RptMasraf = txtRptMasraf.Text
        SaveSetting("RptMasraf", glb_RptMasraf)
        glb_RptTahsilat = txtRptTahsilat.Text
        SaveSetting("RptTahsilat", glb_RptTahsilat)

        ' The text box name ends in "Siparis", but the global and the key end in "SiparisFisi".
        ' The key string, not the control name, is what must match when the value is read back.
        glb_RptDepolarArasiSiparisFisi = txtRptDepolarArasiSiparis.Text
        SaveSetting("RptDepolarArasiSiparisFisi", glb_RptDepolarArasiSiparisFisi)
        glb_RptStokDokum = txtRptStokDokum.Text
        SaveSetting("RptStokDokum", glb_RptStokDokum)
        glb_RptGunSonu = txtRptGunSonu.Text
        ' The key is "RptGunSonuDokum", not the variable name.
        SaveSetting("RptGunSonuDokum", glb_RptGunSonu)
        glb_RptGunSonuSatis = txtRptGunSonuSatis.Text
        ' The key is "RptGunSonuSatisDokum", not the variable name.
        SaveSetting("RptGunSonuSatisDokum", glb_RptGunSonuSatis)
        ' The label report path and the label printer name are two separate settings. The first is
        ' a report file, the second is taken straight from its own box.
        glb_RptEtiket = txtRptEtiket.Text
        SaveSetting("RptEtiket", glb_RptEtiket)
        glb_PrnEtiket = txtPrnEtiket.Text
        SaveSetting("PrnEtiket", glb_PrnEtiket)

        ' This switch is saved straight away. The grouping and barcode switches below are only
        ' worked out here and saved together further down.
        If chkFiyatBlok.Checked Then
            glb_FiyatBlok = 1
        Else
            glb_FiyatBlok = 0
        End If
        SaveSetting("glb_FiyatBlok", CStr(glb_FiyatBlok))

        ' Each grouping switch maps the checkbox to 1 or 0 in its global. Nothing is written to
        ' storage until the group of SaveSetting calls further down.
        If chkGruplaTumu.Checked Then
            glb_GruplaTumu = 1
        Else
            glb_GruplaTumu = 0
        End If

        If chkGruplaIrsaliye.Checked Then
            glb_GruplaIrsaliye = 1
        Else
            glb_GruplaIrsaliye = 0
        End If

        If chkGruplaFatura.Checked Then
            glb_GruplaFatura = 1
        Else
            glb_GruplaFatura = 0
        End If

        If chkGruplaSiparis.Checked Then
            glb_GruplaSiparis = 1
        Else
            glb_GruplaSiparis = 0
        End If

        If chkGruplaAmbarFisi.Checked Then
            glb_GruplaAmbarFisi = 1
        Else
            glb_GruplaAmbarFisi = 0
        End If

        If chkGruplaSayim.Checked Then
            glb_GruplaSayim = 1
        Else
            glb_GruplaSayim = 0
        End If

        ' The three barcode switches are computed here and written in the same batch as the
        ' grouping switches. Their globals hold 1 or 0 even before that batch runs.
        If chkBarAnaBirimeCevir.Checked Then
            glb_BarAnaBirimeCevir = 1
        Else
            glb_BarAnaBirimeCevir = 0
        End If

        If chkYeniBarkodTanimla.Checked Then
            glb_YeniBarkodTanimla = 1
        Else
            glb_YeniBarkodTanimla = 0
        End If

        If chkBarkodVarsaDevamGoster.Checked Then
            glb_BarkodVarsaDevamGoster = 1
        Else
            glb_BarkodVarsaDevamGoster = 0
        End If

        ' Each of these nine keys must match the name the load side reads. Their order among
        ' themselves does not matter.
        SaveSetting("glb_GruplaTumu", CStr(glb_GruplaTumu))
        SaveSetting("glb_GruplaIrsaliye", CStr(glb_GruplaIrsaliye))
        SaveSetting("glb_GruplaFatura", CStr(glb_GruplaFatura))
        SaveSetting("glb_GruplaAmbarFisi", CStr(glb_GruplaAmbarFisi))
        SaveSetting("glb_GruplaSiparis", CStr(glb_GruplaSiparis))
        SaveSetting("glb_GruplaSayim", CStr(glb_GruplaSayim))
        SaveSetting("glb_BarAnaBirimeCevir", CStr(glb_BarAnaBirimeCevir))
        SaveSetting("glb_YeniBarkodTanimla", CStr(glb_YeniBarkodTanimla))
        SaveSetting("glb_BarkodVarsaDevamGoster", CStr(glb_BarkodVarsaDevamGoster))

        ' The two online-card switches are computed first and then saved together right after, in
        ' the same way as the grouping batch.
        If chkOnlineCariKart.Checked Then
            glb_OnlineCariKart = 1
        Else
            glb_OnlineCariKart = 0
        End If

        If chkOnlineStokKarti.Checked Then
            glb_OnlineStokKartlari = 1
        Else
            glb_OnlineStokKartlari = 0
        End If

        SaveSetting("glb_OnlineCariKart", CStr(glb_OnlineCariKart))
        SaveSetting("glb_OnlineStokKartlari", CStr(glb_OnlineStokKartlari))

        ' From here on, each switch is computed and saved immediately, one at a time.
        If chkSiparisSecimi.Checked Then
            glb_SiparisSecimi = 1
        Else
            glb_SiparisSecimi = 0
        End If

        SaveSetting("glb_SiparisSecimi", CStr(glb_SiparisSecimi))

        If chkSonFisiHemenGonder.Checked Then
            glb_SonFisiHemenGonder = 1
        Else
            glb_SonFisiHemenGonder = 0
        End If
        SaveSetting("glb_SonFisiHemenGonder", CStr(glb_SonFisiHemenGonder))

        ' This stores the list position, not the currency text. It is -1 when nothing is selected.
        ' Reordering the items in cboDovizTuru changes what saved values mean.
        AktifDovizTuru = cboDovizTuru.SelectedIndex
        ' CStr of the index gives its digits. The first item saves "0", the third saves "2", and
        ' no selection saves "-1".
        SaveSetting("AktifDovizTuru", CStr(AktifDovizTuru))

        ' This switch uses chkRootTakibi and the key glb_RootTakibiYapilsin. It is a different
        ' setting from glb_RouteTakibiYapilsin, which is saved later from chkRouteTakibiYapilsin.
        If chkRootTakibi.Checked Then
            glb_RootTakibiYapilsin = 1
        Else
            glb_RootTakibiYapilsin = 0
        End If
        SaveSetting("glb_RootTakibiYapilsin", CStr(glb_RootTakibiYapilsin))

        If chkSipSevkOnlineSec.Checked Then
            glb_SipSevkOnlineSec = 1
        Else
            glb_SipSevkOnlineSec = 0
        End If
        SaveSetting("glb_SipSevkOnlineSec", CStr(glb_SipSevkOnlineSec))

        If chkKDVDegistirilebilsin.Checked Then
            glb_KDVDegistirilebilsin = 1
        Else
            glb_KDVDegistirilebilsin = 0
        End If
        SaveSetting("glb_KDVDegistirilebilsin", CStr(glb_KDVDegistirilebilsin))

        ' Every single quote becomes a space, so a code typed as A'B is stored and used as "A B".
        ' The two cash-box codes below get the same treatment.
        glb_CariTemsilciKodu = Replace(txtCariTemsilciKodu.Text, "'", " ")
        SaveSetting("glb_CariTemsilciKodu", glb_CariTemsilciKodu)

        ' Both cash-box range ends go through the same quote-to-space replacement as the
        ' representative code. No ordering check is made between start and end.
        glb_StartKasaKod = Replace(txtStartKasaKod.Text, "'", " ")
        SaveSetting("glb_StartKasaKod", glb_StartKasaKod)

        glb_EndKasaKod = Replace(txtEndKasaKod.Text, "'", " ")
        SaveSetting("glb_EndKasaKod", glb_EndKasaKod)
        ' Unlike the database port, non-numeric depot numbers reset to 0 instead of keeping the
        ' previous value.
        If IsNumeric(txtStartDepoNo.Text) Then
            ' CLng accepts any text that IsNumeric approves. A value beyond the Long range would
            ' make CLng raise an overflow error, and saving would stop at this point.
            glb_StartDepoNo = CLng(txtStartDepoNo.Text)
        Else
            glb_StartDepoNo = 0
        End If
        SaveSetting("glb_StartDepoNo", CStr(glb_StartDepoNo))
        ' The end depot uses the same rule as the start depot. Non-numeric text gives 0, and no
        ' check ensures the start is not above the end.
        If IsNumeric(txtEndDepoNo.Text) Then
            glb_EndDepoNo = CLng(txtEndDepoNo.Text)
        Else
            glb_EndDepoNo = 0
        End If
        SaveSetting("glb_EndDepoNo", CStr(glb_EndDepoNo))

        ' These three stock-selection switches are independent. Each is stored as "1" or "0" under
        ' a key equal to its variable name.
        If chkStokSecimEkraniAcilistaGetir.Checked Then
            glb_bStkScmEkraniAcilistaGetir = 1
        Else
            glb_bStkScmEkraniAcilistaGetir = 0
        End If
        SaveSetting("glb_bStkScmEkraniAcilistaGetir", CStr(glb_bStkScmEkraniAcilistaGetir))

        If chkSeriStokSecimiEtkin.Checked Then
            glb_bSeriStokSecimiEtkin = 1
        Else
            glb_bSeriStokSecimiEtkin = 0
        End If
        SaveSetting("glb_bSeriStokSecimiEtkin", CStr(glb_bSeriStokSecimiEtkin))

        If chkStokSecimindeSonKategoriSeciliGelsin.Checked Then
            glb_bStkScmndeSonKtgriScliGlsn = 1
        Else
            glb_bStkScmndeSonKtgriScliGlsn = 0
        End If
        SaveSetting("glb_bStkScmndeSonKtgriScliGlsn", CStr(glb_bStkScmndeSonKtgriScliGlsn))

        ' Each report has its own ask-before-printing switch, paired with the report path saved
        ' above. Each switch is saved separately as "1" or "0".
        If chkRptFaturaSorulsun.Checked Then
            glb_bRptFaturaSorulsun = 1
        Else
            glb_bRptFaturaSorulsun = 0
        End If
        SaveSetting("glb_bRptFaturaSorulsun", CStr(glb_bRptFaturaSorulsun))

        If chkRptIrsaliyeSorulsun.Checked Then
            glb_bRptIrsaliyeSorulsun = 1
        Else
            glb_bRptIrsaliyeSorulsun = 0
        End If
        SaveSetting("glb_bRptIrsaliyeSorulsun", CStr(glb_bRptIrsaliyeSorulsun))

        If chkRptAmbarFisiSorulsun.Checked Then
            glb_bRptAmbarFisiSorulsun = 1
        Else
            glb_bRptAmbarFisiSorulsun = 0
        End If
        SaveSetting("glb_bRptAmbarFisiSorulsun", CStr(glb_bRptAmbarFisiSorulsun))

        If chkRptUretimFisiSorulsun.Checked Then
            glb_bRptUretimFisiSorulsun = 1
        Else
            glb_bRptUretimFisiSorulsun = 0
        End If
        SaveSetting("glb_bRptUretimFisiSorulsun", CStr(glb_bRptUretimFisiSorulsun))

        If chkRptCariDokumSorulsun.Checked Then
            glb_bRptCariDokumSorulsun = 1
        Else
            glb_bRptCariDokumSorulsun = 0
        End If
        SaveSetting("glb_bRptCariDokumSorulsun", CStr(glb_bRptCariDokumSorulsun))

        If chkRptSiparisSorulsun.Checked Then
            glb_bRptSiparisSorulsun = 1
        Else
            glb_bRptSiparisSorulsun = 0
        End If
        SaveSetting("glb_bRptSiparisSorulsun", CStr(glb_bRptSiparisSorulsun))

        If chkRptMasrafSorulsun.Checked Then
            glb_bRptMasrafSorulsun = 1
        Else
            glb_bRptMasrafSorulsun = 0
        End If
        SaveSetting("glb_bRptMasrafSorulsun", CStr(glb_bRptMasrafSorulsun))

        If chkRptTahsilatSorulsun.Checked Then
            glb_bRptTahsilatSorulsun = 1
        Else
            glb_bRptTahsilatSorulsun = 0
        End If
        SaveSetting("glb_bRptTahsilatSorulsun", CStr(glb_bRptTahsilatSorulsun))

        ' The checkbox and the global use shortened names here, but the key matches the global
        ' exactly. Read it back by that key.
        If chkRptDepArSipSorulsun.Checked Then
            glb_bRptDepArSipSorulsun = 1
        Else
            glb_bRptDepArSipSorulsun = 0
        End If
        SaveSetting("glb_bRptDepArSipSorulsun", CStr(glb_bRptDepArSipSorulsun))

        If chkRptStokDokumSorulsun.Checked Then
            glb_bRptStokDokumSorulsun = 1
        Else
            glb_bRptStokDokumSorulsun = 0
        End If
        SaveSetting("glb_bRptStokDokumSorulsun", CStr(glb_bRptStokDokumSorulsun))

        ' This online tracking switch is saved under a key separate from both the plain root
        ' tracking switch and the route tracking switch.
        If chkOnlineRootTakibi.Checked Then
            glb_OnlineRootTakibi = 1
        Else
            glb_OnlineRootTakibi = 0
        End If
        SaveSetting("glb_OnlineRootTakibi", CStr(glb_OnlineRootTakibi))

        If chkDepodakiStoktanFazlaSatamasin.Checked Then
            glb_bDepodakiStoktanFazlaSatamasin = 1
        Else
            glb_bDepodakiStoktanFazlaSatamasin = 0
        End If
        ' The key is "glb_bDepStoktanFazlaSatamasin", which is shorter than the variable name.
        SaveSetting("glb_bDepStoktanFazlaSatamasin", CStr(glb_bDepodakiStoktanFazlaSatamasin))

        ' The checkbox name is longer than the global and the key, and the key matches the global.
        ' The same pattern repeats for several switches below.
        If chkAcikFisKaydederkenTahsilatSorulsun.Checked Then
            glb_bAcikFisKTahsilatSorulsun = 1
        Else
            glb_bAcikFisKTahsilatSorulsun = 0
        End If
        SaveSetting("glb_bAcikFisKTahsilatSorulsun", CStr(glb_bAcikFisKTahsilatSorulsun))

        ' The address is saved as typed. No format check is made here.
        glb_PrinterIP = txtPrinterIP.Text
        SaveSetting("PrinterIP", glb_PrinterIP)

        ' Non-numeric text falls back to 9100. Numeric text is kept without a port-range check, so
        ' "70000" is saved as 70000.
        If IsNumeric(txtPrinterIPPort.Text) Then
            ' CInt raises an overflow error for numeric text outside the Integer range, such as
            ' "3000000000". In that case nothing after this point is saved.
            glb_PrinterIPPortNo = CInt(txtPrinterIPPort.Text)
        Else
            glb_PrinterIPPortNo = 9100
        End If

        SaveSetting("PrinterIPPortNo", CStr(glb_PrinterIPPortNo))

        ' For the second printer address, no global is assigned in this method. Only the stored
        ' setting changes, and the text is saved exactly as typed.
        SaveSetting("PrinterIP2", txtPrinterIP2.Text)
        ' The second printer follows the same rule: non-numeric port text becomes 9100.
        If IsNumeric(txtPrinterIPPort2.Text) Then
            ' As with the first printer, CInt can overflow on very large numeric text. A value
            ' such as "9101" is stored as 9101.
            glb_PrinterIPPortNo2 = CInt(txtPrinterIPPort2.Text)
        Else
            glb_PrinterIPPortNo2 = 9100
        End If

        SaveSetting("PrinterIPPortNo2", CStr(glb_PrinterIPPortNo2))

        ' The checks run in order: COM wins over IP, and anything else, including no radio button
        ' checked, saves "FILE".
        If optPrnUseComPort.Checked Then
            glb_PrnUse = "COM"
        ElseIf optPrnUseIPPrinter.Checked Then
            glb_PrnUse = "IP"
        Else
            glb_PrnUse = "FILE"
        End If
        SaveSetting("PrnUse", glb_PrnUse)
        ' The baud rate comes from the combo text. Non-numeric or empty text becomes 9600, and any
        ' numeric value is kept unchecked.
        If IsNumeric(cboBaudRate.Text) Then
            ' Reading the combo's Text instead of its selected item means a rate typed by hand,
            ' such as "57600", is accepted even if it is not in the list.
            glb_PrinterBaudRate = CInt(cboBaudRate.Text)
        Else
            glb_PrinterBaudRate = 9600
        End If

        SaveSetting("PrinterBaudRate", CStr(glb_PrinterBaudRate))

        ' The remaining switches in this stretch are each turned into 1 or 0 and saved right away
        ' under a key equal to the variable name.
        If chkUrunListedeVarMiKontrol.Checked Then
            glb_bUrunListedeVarMiKontrol = 1
        Else
            glb_bUrunListedeVarMiKontrol = 0
        End If
        SaveSetting("glb_bUrunListedeVarMiKontrol", CStr(glb_bUrunListedeVarMiKontrol))

        If chkSiparistenFazlaGonderilmesin.Checked Then
            glb_SipFazlaGonderilmesin = 1
        Else
            glb_SipFazlaGonderilmesin = 0
        End If
        SaveSetting("glb_SipFazlaGonderilmesin", CStr(glb_SipFazlaGonderilmesin))

        ' The proforma value set here is provisional. The purchase-price switch checked next can
        ' force it back to 0, so the proforma key is saved only after that check.
        If chkProformaFiyatCek.Checked Then
            glb_ProformaFiyatCek = 1
        Else
            glb_ProformaFiyatCek = 0
        End If
        ' When purchase prices are set to come in as 0, proforma price fetching is turned off.
        ' With both boxes checked, the saved values are "1" for the purchase key and "0" for the
        ' proforma key. This check must stay after the proforma block, or the override would be
        ' lost.
        If chkAlisFisindeFiyat0Gelsin.Checked Then
            glb_bAlisFisindeFiyat0Gelsin = 1
            glb_ProformaFiyatCek = 0
        Else
            glb_bAlisFisindeFiyat0Gelsin = 0
        End If
        SaveSetting("glb_bAlisFisindeFiyat0Gelsin", CStr(glb_bAlisFisindeFiyat0Gelsin))
        SaveSetting("glb_ProformaFiyatCek", CStr(glb_ProformaFiyatCek))

        ' This after-save payment question is separate from the open-slip payment switch saved
        ' earlier. Each has its own key.
        If chkFisKaydindanSonraTahsilatSorulsun.Checked Then
            glb_bFisKydndnSonraTahsilatSor = 1
        Else
            glb_bFisKydndnSonraTahsilatSor = 0
        End If
        SaveSetting("glb_bFisKydndnSonraTahsilatSor", CStr(glb_bFisKydndnSonraTahsilatSor))
        ' As with the database port, non-numeric year text keeps the previous glb_CalismaYili, and
        ' that old value is saved again.
        If IsNumeric(txtCalisYili.Text) Then
            glb_CalismaYili = CLng(txtCalisYili.Text)
        End If
        SaveSetting("glb_CalismaYili", CStr(glb_CalismaYili))

        If chkSiparisDisiUrunEklemeyeIzinVerilsin.Checked Then
            glb_bSpDisiUrunEklemeyeIzinVer = 1
        Else
            glb_bSpDisiUrunEklemeyeIzinVer = 0
        End If
        SaveSetting("glb_bSpDisiUrunEklemeyeIzinVer", CStr(glb_bSpDisiUrunEklemeyeIzinVer))

        If chkCariIslemlerdeCariSor.Checked Then
            glb_CariIslemlerdeCariSor = 1
        Else
            glb_CariIslemlerdeCariSor = 0
        End If
        SaveSetting("glb_CariIslemlerdeCariSor", CStr(glb_CariIslemlerdeCariSor))

        If chkPrintPrewiev.Checked Then
            glb_bPrintPreview = 1
        Else
            glb_bPrintPreview = 0
        End If
        SaveSetting("glb_bPrintPreview", CStr(glb_bPrintPreview))

        ' Kaydet_YetkiKisit is called in the middle of the sequence. Settings written before this
        ' call are already stored when it runs, and those after it are not yet saved.
        Kaydet_YetkiKisit()

        ' The entry password for this screen is saved straight from its box. No global is assigned
        ' here, and no change is made to the text.
        SaveSetting("AyarlarGirisParolasi", txtAyarlarGirisParolasi.Text)

        ' Zero, negative or non-numeric input becomes 250. Examples: "0" gives 250, "-5" gives
        ' 250, "abc" gives 250, "300" gives 300.
        If IsNumeric(txtMaxSatirGiris.Text) Then
            ' CLng of very large numeric text overflows before the range check below runs. Only
            ' values that fit in a Long reach the "<= 0" test.
            glb_MaxSatirGiris = CLng(txtMaxSatirGiris.Text)
            If glb_MaxSatirGiris <= 0 Then
                glb_MaxSatirGiris = 250
            End If
        Else
            glb_MaxSatirGiris = 250
        End If
        SaveSetting("glb_MaxSatirGiris", CStr(glb_MaxSatirGiris))

        ' The combo's text is stored, not its index, so reordering its items does not change the
        ' meaning of saved values.
        glb_FisSatirAciklama = cboFisSatirAciklama.Text
        SaveSetting("glb_FisSatirAciklama", glb_FisSatirAciklama)

        ' This price number is saved as text with no numeric check, unlike the other numbers on
        ' this screen. For example, "A2" is stored as "A2".
        glb_FiyatSorguFiyatNo = txtFiyatSorguFiyatNo.Text
        SaveSetting("glb_FiyatSorguFiyatNo", glb_FiyatSorguFiyatNo)

        If chkOnlineIsEmri.Checked Then
            glb_OnlineIsEmri = 1
        Else
            glb_OnlineIsEmri = 0
        End If
        SaveSetting("glb_OnlineIsEmri", CStr(glb_OnlineIsEmri))

        If chkFaturaKayitKapaliMiSor.Checked Then
            glb_FaturaKayitKapaliMiSor = 1
        Else
            glb_FaturaKayitKapaliMiSor = 0
        End If
        SaveSetting("glb_FaturaKayitKapaliMiSor", CStr(glb_FaturaKayitKapaliMiSor))

        ' The label printer code is saved as typed. The label printer name saved earlier is a
        ' separate setting.
        glb_EtiketPrinterKod = txtEtiketPrinterKod.Text
        SaveSetting("glb_EtiketPrinterKod", glb_EtiketPrinterKod)

        If chkRouteTakibiYapilsin.Checked Then
            glb_RouteTakibiYapilsin = 1
        Else
            glb_RouteTakibiYapilsin = 0
        End If
        SaveSetting("glb_RouteTakibiYapilsin", CStr(glb_RouteTakibiYapilsin))

        If chkCariAdresSorulsun.Checked Then
            glb_CariAdresSorulsun = 1
        Else
            glb_CariAdresSorulsun = 0
        End If
        SaveSetting("glb_CariAdresSorulsun", CStr(glb_CariAdresSorulsun))

        ' Only one trailing comma is removed: "10,20," becomes "10,20", but "10,," becomes "10,".
        ' A trailing space after the comma stops the trim. An empty box passes through unchanged,
        ' because Right returns no comma.
        If Microsoft.VisualBasic.Right(txtStokAnaGrupKisit.Text, 1) = "," Then
            ' Len minus 1 keeps everything except the last character. For example, "12," has
            ' length 3, so Left keeps 2 characters and gives "12". A box holding only "," becomes
            ' an empty string.
            glb_StokAnaGrupKisit = Microsoft.VisualBasic.Left(txtStokAnaGrupKisit.Text, Microsoft.VisualBasic.Len(txtStokAnaGrupKisit.Text) - 1)
        Else
            glb_StokAnaGrupKisit = txtStokAnaGrupKisit.Text
        End If
        SaveSetting("glb_StokAnaGrupKisit", glb_StokAnaGrupKisit)

        ' The shipping representative code is saved as typed. Unlike the representative and
        ' cash-box codes above, quotes are not replaced with spaces.
        glb_CariSevkiyatTemsilciKodu = txtCariSevkiyatTemsilciKodu.Text
        SaveSetting("glb_CariSevkiyatTemsilciKodu", glb_CariSevkiyatTemsilciKodu)

        If chkStokSecimindeSonKategoriSeciliGelsin.Checked Then
            glb_bStkScmndeSonKtgriScliGlsn = 1
        Else
            glb_bStkScmndeSonKtgriScliGlsn = 0
        End If
        SaveSetting("glb_bStkScmndeSonKtgriScliGlsn", CStr(glb_bStkScmndeSonKtgriScliGlsn))

        ' The sub-group and main-group switches that follow are independent of each other and of
        ' the last-category switch. Each gets its own key.
        If chkStokSecimindeSonAltGrupSeciliGelsin.Checked Then
            glb_bStkScmndeSonAltGpScliGlsn = 1
        Else
            glb_bStkScmndeSonAltGpScliGlsn = 0
        End If
        SaveSetting("glb_bStkScmndeSonAltGpScliGlsn", CStr(glb_bStkScmndeSonAltGpScliGlsn))

        If chkStokSecimindeSonAnaGrupSeciliGelsin.Checked Then
            glb_bStkScmndeSonAnaGpScliGlsn = 1
        Else
            glb_bStkScmndeSonAnaGpScliGlsn = 0
        End If
        SaveSetting("glb_bStkScmndeSonAnaGpScliGlsn", CStr(glb_bStkScmndeSonAnaGpScliGlsn))
        ' A non-numeric count becomes 10. Unlike the line limit above, zero and negative numbers
        ' are kept as entered.
        If IsNumeric(txtIndirilecekCariHareketSayisi.Text) Then
            ' For example, "25" stores 25, "0" stores 0, "-3" stores -3, and "x" stores 10.
            glb_nIndCariHareketSayisi = CLng(txtIndirilecekCariHareketSayisi.Text)
        Else
            glb_nIndCariHareketSayisi = 10
        End If
        SaveSetting("glb_nIndCariHareketSayisi", CStr(glb_nIndCariHareketSayisi))

        If chkRptCariDokumTahsilatSorulsun.Checked Then
            glb_bRptCariDokumTahsilatSor = 1
        Else
            glb_bRptCariDokumTahsilatSor = 0
        End If
        SaveSetting("glb_bRptCariDokumTahsilatSor", CStr(glb_bRptCariDokumTahsilatSor))

        ' The control names shorten "GunSonuDokum" to "GunSonu", but the keys keep the longer
        ' form. The sales version also shortens "Sorulsun" to "Sor" in its key.
        If chkRptGunSonuSorulsun.Checked Then
            glb_bRptGunSonuDokumSorulsun = 1
        Else
            glb_bRptGunSonuDokumSorulsun = 0
        End If
        SaveSetting("glb_bRptGunSonuDokumSorulsun", CStr(glb_bRptGunSonuDokumSorulsun))

        If chkRptGunSonuSatisSorulsun.Checked Then
            glb_bRptGunSonuSatisDokumSor = 1
        Else
            glb_bRptGunSonuSatisDokumSor = 0
        End If
        SaveSetting("glb_bRptGunSonuSatisDokumSor", CStr(glb_bRptGunSonuSatisDokumSor))

        ' The document number text is saved exactly as typed, with no check or trimming.
        glb_sBelgeNo = txtBelgeNo.Text
        SaveSetting("glb_sBelgeNo", glb_sBelgeNo)

        If chkOtoMiktarGelsin.Checked Then
            glb_bOtoMiktarGelsin = 1
        Else
            glb_bOtoMiktarGelsin = 0
        End If
        SaveSetting("glb_bOtoMiktarGelsin", CStr(glb_bOtoMiktarGelsin))

        If chkIsEmirleriIndirilsin.Checked Then
            glb_bIsEmirleriIndirilsin = 1
        Else
            glb_bIsEmirleriIndirilsin = 0
        End If
        SaveSetting("glb_bIsEmirleriIndirilsin", CStr(glb_bIsEmirleriIndirilsin))

        ' This uses the same single trailing-comma trim as the main-group limit: "A,B," becomes
        ' "A,B".
        If Microsoft.VisualBasic.Right(txtStokSektorKodKisit.Text, 1) = "," Then
            ' As with the main-group limit, a lone "," becomes an empty string, and text without a
            ' trailing comma is stored unchanged.
            glb_sStokSektorKodKisit = Microsoft.VisualBasic.Left(txtStokSektorKodKisit.Text, Microsoft.VisualBasic.Len(txtStokSektorKodKisit.Text) - 1)
        Else
            glb_sStokSektorKodKisit = txtStokSektorKodKisit.Text
        End If
        SaveSetting("glb_sStokSektorKodKisit", glb_sStokSektorKodKisit)

        ' Both of these values are free text saved as typed. An empty box is saved as an empty
        ' string.
        glb_sNumber2WordParaBirimiAna = txtNumber2WordParaBirimiAna.Text
        SaveSetting("glb_sNumber2WordParaBirimiAna", glb_sNumber2WordParaBirimiAna)

        glb_sNumber2WordParaBirimiAlt = txtNumber2WordParaBirimiAlt.Text
        SaveSetting("glb_sNumber2WordParaBirimiAlt", glb_sNumber2WordParaBirimiAlt)

        If chkKrediLimitiAsilmasin.Checked Then
            glb_bKrediLimitiAsilmasin = 1
        Else
            glb_bKrediLimitiAsilmasin = 0
        End If
        SaveSetting("glb_bKrediLimitiAsilmasin", CStr(glb_bKrediLimitiAsilmasin))

        ' This key is the full variable name, with no shortening, unlike several older switches
        ' above.
        If chkMiktarSifirIseSatirMiktariDegistirilemesin.Checked Then
            glb_bMiktarSifirIseSatirMiktariDegistirilemesin = 1
        Else
            glb_bMiktarSifirIseSatirMiktariDegistirilemesin = 0
        End If
        SaveSetting("glb_bMiktarSifirIseSatirMiktariDegistirilemesin", CStr(glb_bMiktarSifirIseSatirMiktariDegistirilemesin))

        If chkGonderilmemisFisVarsaUyar.Checked Then
            glb_bGonderilmemisFisVarsaUyar = 1
        Else
            glb_bGonderilmemisFisVarsaUyar = 0
        End If
        SaveSetting("glb_bGonderilmemisFisVarsaUyar", CStr(glb_bGonderilmemisFisVarsaUyar))

        If chkPozisyonBayraklariniDikkateAl.Checked Then
            glb_bPozisyonBayraklariniDikkateAl = 1
        Else
            glb_bPozisyonBayraklariniDikkateAl = 0
        End If
        SaveSetting("glb_bPozisyonBayraklariniDikkateAl", CStr(glb_bPozisyonBayraklariniDikkateAl))

        If chkLightMod.Checked Then
            glb_bLightMod = 1
        Else
            glb_bLightMod = 0
        End If
        SaveSetting("glb_bLightMod", CStr(glb_bLightMod))

        ' The global and the key both carry the hxd_ prefix. The key string must keep that prefix
        ' when it is read back.
        If chkHizliBirimliBarkodGrupla.Checked Then
            hxd_glb_bHizliBirimliBarkodGrupla = 1
        Else
            hxd_glb_bHizliBirimliBarkodGrupla = 0
        End If
        SaveSetting("hxd_glb_bHizliBirimliBarkodGrupla", CStr(hxd_glb_bHizliBirimliBarkodGrupla))

        ' The key follows the variable's spelling, not the checkbox's "MikroTablosunaYaz". The
        ' load side must use this exact key string.
        If chkEtiketleriMikroTablosunaYaz.Checked Then
            glb_bEtiketleriMiktoTablosunaKaydet = 1
        Else
            glb_bEtiketleriMiktoTablosunaKaydet = 0
        End If
        SaveSetting("glb_bEtiketleriMiktoTablosunaKaydet", CStr(glb_bEtiketleriMiktoTablosunaKaydet))

        ' Non-numeric label-type text becomes 1. Any Integer value is stored as is.
        If IsNumeric(txtEtiketTipi.Text) Then
            ' CInt raises an overflow error for numeric text beyond the Integer range. A normal
            ' value such as "3" is stored as 3.
            glb_nEtiketTipi = CInt(txtEtiketTipi.Text)
        Else
            glb_nEtiketTipi = 1
        End If
        SaveSetting("glb_nEtiketTipi", CStr(glb_nEtiketTipi))

        ' From here on, each switch is again mapped to 1 or 0 and saved at once under its own
        ' variable name as the key.
        If chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.Checked Then
            glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl = 1
        Else
            glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl = 0
        End If
        SaveSetting("glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl", CStr(glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl))

        If chkStokFiyatlariListedenSecilebilsin.Checked Then
            glb_bStokFiyatlariListedenSecilebilsin = 1
        Else
            glb_bStokFiyatlariListedenSecilebilsin = 0
        End If
        SaveSetting("glb_bStokFiyatlariListedenSecilebilsin", CStr(glb_bStokFiyatlariListedenSecilebilsin))

        If chkYazdirmadaRenkBedenGrupla.Checked Then
            glb_bYazdirmadaRenkBedenGrupla = 1
        Else
            glb_bYazdirmadaRenkBedenGrupla = 0
        End If
        SaveSetting("glb_bYazdirmadaRenkBedenGrupla", CStr(glb_bYazdirmadaRenkBedenGrupla))

        If chkGonderimdeRenkBedenGrupla.Checked Then
            glb_bGonderimdeRenkBedenGrupla = 1
        Else
            glb_bGonderimdeRenkBedenGrupla = 0
        End If
        SaveSetting("glb_bGonderimdeRenkBedenGrupla", CStr(glb_bGonderimdeRenkBedenGrupla))

        If chkSeriStokSecimiEtkinSonUrunden.Checked Then
            glb_bSeriStokSecimiEtkinSonUrunden = 1
        Else
            glb_bSeriStokSecimiEtkinSonUrunden = 0
        End If
        SaveSetting("glb_bSeriStokSecimiEtkinSonUrunden", CStr(glb_bSeriStokSecimiEtkinSonUrunden))

        If chkSablonDegiskenleriniDogrudanDegistir.Checked Then
            glb_bSablonDegiskenleriniDogrudanDegistir = 1
        Else
            glb_bSablonDegiskenleriniDogrudanDegistir = 0
        End If
        SaveSetting("glb_bSablonDegiskenleriniDogrudanDegistir", CStr(glb_bSablonDegiskenleriniDogrudanDegistir))

        If chkStokSatinalmaSartindaVarsaKabulet.Checked Then
            glb_bStokSatinalmaSartindaVarsaKabulet = 1
        Else
            glb_bStokSatinalmaSartindaVarsaKabulet = 0
        End If
        SaveSetting("glb_bStokSatinalmaSartindaVarsaKabulet", CStr(glb_bStokSatinalmaSartindaVarsaKabulet))

        If chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.Checked Then
            glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin = 1
        Else
            glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin = 0
        End If
        SaveSetting("glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin", CStr(glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin))

        If chkUrunBulunamazsaTanimsizUrunOlarakAra.Checked Then
            glb_bUrunBulunamazsaTanimsizUrunOlarakAra = 1
        Else
            glb_bUrunBulunamazsaTanimsizUrunOlarakAra = 0
        End If
        SaveSetting("glb_bUrunBulunamazsaTanimsizUrunOlarakAra", CStr(glb_bUrunBulunamazsaTanimsizUrunOlarakAra))

        ' The barcode for undefined products is saved as typed. It is separate from the switch
        ' above that turns this kind of search on or off.
        glb_sTanimsizUrunBarkodu = txtTanimsizUrunBarkodu.Text
        SaveSetting("glb_sTanimsizUrunBarkodu", glb_sTanimsizUrunBarkodu)

        If chkSiparistenSevkteOkutulanUrunuEnUsteCek.Checked Then
            glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek = 1
        Else
            glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek = 0
        End If
        SaveSetting("glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek", CStr(glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek))

        If chkHizliSiparisAcmaEtkin.Checked Then
            glb_bHizliSiparisAcmaEtkin = 1
        Else
            glb_bHizliSiparisAcmaEtkin = 0
        End If
        SaveSetting("glb_bHizliSiparisAcmaEtkin", CStr(glb_bHizliSiparisAcmaEtkin))

        If chkSeriFisGirisiYapilabilsin.Checked Then
            glb_bSeriFisGirisiYapilabilsin = 1
        Else
            glb_bSeriFisGirisiYapilabilsin = 0
        End If
        SaveSetting("glb_bSeriFisGirisiYapilabilsin", CStr(glb_bSeriFisGirisiYapilabilsin))

        If chkStokKodAramadaIcindeGecenlerGelsin.Checked Then
            glb_bStokKodAramadaIcindeGecenlerGelsin = 1
        Else
            glb_bStokKodAramadaIcindeGecenlerGelsin = 0
        End If
        SaveSetting("glb_bStokKodAramadaIcindeGecenlerGelsin", CStr(glb_bStokKodAramadaIcindeGecenlerGelsin))

        If chkStokDurumuHerZamanOnline.Checked Then
            glb_bStokDurumuHerZamanOnline = 1
        Else
            glb_bStokDurumuHerZamanOnline = 0
        End If
        SaveSetting("glb_bStokDurumuHerZamanOnline", CStr(glb_bStokDurumuHerZamanOnline))

        If chkSiparisDisiUrunEklemeyeIzinVerilsin.Checked Then
            glb_bSpDisiUrunEklemeyeIzinVer = 1
        Else
            glb_bSpDisiUrunEklemeyeIzinVer = 0
        End If
        SaveSetting("glb_bSpDisiUrunEklemeyeIzinVer", CStr(glb_bSpDisiUrunEklemeyeIzinVer))

        If chkSiparisDisiUrunlerGruplanmasin.Checked Then
            glb_bSiparisDisiUrunlerGruplanmasin = 1
        Else
            glb_bSiparisDisiUrunlerGruplanmasin = 0
        End If
        SaveSetting("glb_bSiparisDisiUrunlerGruplanmasin", CStr(glb_bSiparisDisiUrunlerGruplanmasin))

        ' The depot list is saved as typed. Unlike the two restriction lists above, a trailing
        ' comma is kept, so "1,2," is stored as "1,2,".
        glb_sDepoList = txtDepoList.Text
        SaveSetting("glb_sDepoList", glb_sDepoList)

        If chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.Checked Then
            glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz = 1
        Else
            glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz = 0
        End If
        SaveSetting("glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz", CStr(glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz))

        If chkSiparisSecimindeTumSiparislerListelensin.Checked Then
            glb_bSiparisSecimindeTumSiparislerListelensin = 1
        Else
            glb_bSiparisSecimindeTumSiparislerListelensin = 0
        End If
        SaveSetting("glb_bSiparisSecimindeTumSiparislerListelensin", CStr(glb_bSiparisSecimindeTumSiparislerListelensin))

        If chkStokFiyatlariniSatisSartlarindanGetir.Checked Then
            glb_bStokFiyatlariniSatisSartlarindanGetir = 1
        Else
            glb_bStokFiyatlariniSatisSartlarindanGetir = 0
        End If
        SaveSetting("glb_bStokFiyatlariniSatisSartlarindanGetir", CStr(glb_bStokFiyatlariniSatisSartlarindanGetir))

        ' Both price priority strings are saved as free text with no format check. Each uses its
        ' own key.
        glb_sBarkodYazdirmaFiyat1OncelikSirasi = txtBarkodYazdirmaFiyat1OncelikSirasi.Text
        SaveSetting("glb_sBarkodYazdirmaFiyat1OncelikSirasi", glb_sBarkodYazdirmaFiyat1OncelikSirasi)

        glb_sBarkodYazdirmaFiyat2OncelikSirasi = txtBarkodYazdirmaFiyat2OncelikSirasi.Text
        SaveSetting("glb_sBarkodYazdirmaFiyat2OncelikSirasi", glb_sBarkodYazdirmaFiyat2OncelikSirasi)

        If chkSatinAlmaSarlariDetayliOlarakFiseYansisin.Checked Then
            glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin = 1
        Else
            glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin = 0
        End If
        SaveSetting("glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin", CStr(glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin))

        If chkFislerSoruSorulmadanYazdirilsin.Checked Then
            glb_bFislerSoruSorulmadanYazdirilsin = 1
        Else
            glb_bFislerSoruSorulmadanYazdirilsin = 0
        End If
        SaveSetting("glb_bFislerSoruSorulmadanYazdirilsin", CStr(glb_bFislerSoruSorulmadanYazdirilsin))

        If chkEtiketBasimindaOtomatikKayitYapilsin.Checked Then
            glb_bEtiketBasimindaOtomatikKayitYapilsin = 1
        Else
            glb_bEtiketBasimindaOtomatikKayitYapilsin = 0
        End If
        SaveSetting("glb_bEtiketBasimindaOtomatikKayitYapilsin", CStr(glb_bEtiketBasimindaOtomatikKayitYapilsin))

        ' The stored value is the checked radio button's control name. Renaming any of these
        ' controls changes the saved string, and readers that compare against the old name stop
        ' matching. If none is checked, the previous value of glb_sDBServisIslemiYapilmaSikligi is
        ' saved again.
        If rbDBServisHerGuncellemedeYapilsin.Checked Then
            ' Each branch stores a fixed string equal to that control's name. The saved value for
            ' the daily option is "rbDBServisGundeBirYapilsin".
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHerGuncellemedeYapilsin"
        ElseIf rbDBServisGundeBirYapilsin.Checked Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin"
        ElseIf rbDBServisHaftadaBirYapilsin.Checked Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHaftadaBirYapilsin"
        ElseIf rbDBServis15GundeBirYapilsin.Checked Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServis15GundeBirYapilsin"
        ElseIf rbDBServisAydaBirYapilsin.Checked Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin"
        ElseIf rbDBServisHicbirzaman.Checked Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHicbirzaman"
        End If
        ' This line runs whether or not any radio button matched, so the key is always written,
        ' with either the new name or the unchanged previous one.
        SaveSetting("glb_sDBServisIslemiYapilmaSikligi", glb_sDBServisIslemiYapilmaSikligi)

        If chkYedekliCalismaEtkin.Checked Then
            glb_bYedekliCalismaEtkin = 1
        Else
            glb_bYedekliCalismaEtkin = 0
        End If
        SaveSetting("glb_bYedekliCalismaEtkin", CStr(glb_bYedekliCalismaEtkin))

        If chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Checked Then
            glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1
        Else
            glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 0
        End If
        ' The key repeats the long variable name exactly. Any change to this string must be
        ' matched where the setting is read.
        SaveSetting("glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin", CStr(glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin))


        If chkOzelBirimliBarkodKullanilsin.Checked Then
            glb_bOzelBirimliBarkodKullanilsin = 1
        Else
            glb_bOzelBirimliBarkodKullanilsin = 0
        End If
        SaveSetting("glb_bOzelBirimliBarkodKullanilsin", CStr(glb_bOzelBirimliBarkodKullanilsin))


        If chkPersonelEpostaAdresiniSifreOlarakKullan.Checked Then
            glb_bPersonelEpostaAdresiniSifreOlarakKullan = 1
        Else
            glb_bPersonelEpostaAdresiniSifreOlarakKullan = 0
        End If
        SaveSetting("glb_bPersonelEpostaAdresiniSifreOlarakKullan", CStr(glb_bPersonelEpostaAdresiniSifreOlarakKullan))

        If chkProgramAcilisindaPersonelSorulsun.Checked Then
            glb_bProgramAcilisindaPersonelSorulsun = 1
        Else
            glb_bProgramAcilisindaPersonelSorulsun = 0
        End If
        SaveSetting("glb_bProgramAcilisindaPersonelSorulsun", CStr(glb_bProgramAcilisindaPersonelSorulsun))

        ' This is the last setting written. If any earlier SaveSetting or conversion fails, this
        ' and all settings after the failing step keep their previous stored values.
        If chkUrunOkuturkenFisBilgisiniDosyayaKaydet.Checked Then
            glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet = 1
        Else
            glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet = 0
        End If
        SaveSetting("glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet", CStr(glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet))

    End Sub

End Class
