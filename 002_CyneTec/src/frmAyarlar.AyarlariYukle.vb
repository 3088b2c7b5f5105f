' Fills the settings form's controls when it loads. Text and combo boxes take the strings returned
' by modDatabase.GetSetting. Check boxes and option buttons are set by comparing stored flag
' values, or program-wide variables already in memory, with 1 or with a few fixed strings. Nothing
' is written back, and loading stops at once, touching no control, when modDatabase.dbConnCE is
' not open. Any runtime error jumps to one handler that shows a message and drops the remaining
' assignments, so the controls after the failing step keep the values they had before loading.
Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls are filled one after another with no rollback, so a failure partway through leaves
    ''' the earlier controls loaded and the later ones untouched.
    ''' </summary>
    Private Sub frmAyarlar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first runtime error anywhere below sends control to HataVar and nothing resumes
        ' afterwards, so every assignment after the failing one is skipped.
        On Error GoTo HataVar

        ' Without an open connection the stored values cannot be read, so the form is left as it
        ' was, with no message, and the user sees the controls unfilled rather than an error.
        If modMain.dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim sSavedDeger As String

        ' Gives the currency combo a selection before the stored value is looked at, so it is not
        ' left blank when that value is absent or non-numeric; if the combo has no items, index 0
        ' raises an error and jumps to HataVar.
        If cboDovizTuru.Text = "" Then
            cboDovizTuru.SelectedIndex = 0
        End If

        sSavedDeger = modDatabase.GetSetting("AktifDovizTuru", "")
        ' Only a numeric stored value overrides the first-item default. IsNumeric accepts decimals
        ' and CLng rounds them, so "1.5" becomes 2 and selects the third item; a number outside
        ' the item range raises an error, and every later control stays unloaded.
        If IsNumeric(sSavedDeger) Then
            cboDovizTuru.SelectedIndex = CLng(sSavedDeger)
        End If

        ' Connection and printer fields are copied verbatim as strings; nothing is validated here,
        ' so whatever text was stored is shown as is.
        Me.txtServer.Text = modDatabase.GetSetting("DBServerName", "")
        Me.txtDatabase.Text = modDatabase.GetSetting("DBDatabase", "")
        Me.txtDBUserName.Text = modDatabase.GetSetting("DBUserName", "")
        Me.txtDBPassword.Text = modDatabase.GetSetting("DBPassword", "")
        Me.txtPort.Text = modDatabase.GetSetting("DBPort", "")
        Me.cboCOMPORT.Text = modDatabase.GetSetting("PrinterPort", "")
        ' The start and end account codes form a range held in two free-text boxes; nothing here
        ' checks that the start comes before the end.
        Me.txtStartCariKod.Text = modDatabase.GetSetting("StartCariKod", "")
        Me.txtEndCariKod.Text = modDatabase.GetSetting("EndCariKod", "")
        ' Each Rpt box receives the stored value for one document type. The key does not always
        ' match the box name: RptDepolarArasiSiparisFisi fills txtRptDepolarArasiSiparis and
        ' RptGunSonuDokum fills txtRptGunSonu, so keep these pairs together when renaming.
        Me.txtRptFatura.Text = modDatabase.GetSetting("RptFatura", "")
        Me.txtRptAmbarFisi.Text = modDatabase.GetSetting("RptAmbarFisi", "")
        Me.txtRptUretimFisi.Text = modDatabase.GetSetting("RptUretimFisi", "")
        Me.txtRptIrsaliye.Text = modDatabase.GetSetting("RptIrsaliye", "")
        Me.txtRptSiparis.Text = modDatabase.GetSetting("RptSiparis", "")
        Me.txtRptCariDokum.Text = modDatabase.GetSetting("RptCariDokum", "")
        Me.txtRptMasraf.Text = modDatabase.GetSetting("RptMasraf", "")
        Me.txtRptTahsilat.Text = modDatabase.GetSetting("RptTahsilat", "")
        Me.txtRptDepolarArasiSiparis.Text = modDatabase.GetSetting("RptDepolarArasiSiparisFisi", "")
        Me.txtRptStokDokum.Text = modDatabase.GetSetting("RptStokDokum", "")
        Me.txtRptCariDokumTahsilat.Text = modDatabase.GetSetting("RptCariDokumTahsilat", "")
        Me.txtRptGunSonu.Text = modDatabase.GetSetting("RptGunSonuDokum", "")
        Me.txtRptGunSonuSatis.Text = modDatabase.GetSetting("RptGunSonuSatisDokum", "")
        Me.txtRptEtiket.Text = modDatabase.GetSetting("RptEtiket", "")
        Me.txtPrnEtiket.Text = modDatabase.GetSetting("PrnEtiket", "")

        Dim sStr As String

        ' In this block, flags are compared as strings with the exact text "1". Anything else,
        ' such as "", "0", " 1" or "01", leaves the box unchecked, and an unexpected value can
        ' never raise an error here.
        sStr = modDatabase.GetSetting("glb_FiyatBlok", "")
        If sStr = "1" Then
            Me.chkFiyatBlok.Checked = True
        Else
            Me.chkFiyatBlok.Checked = False
        End If

        ' Each grouping flag is read on its own; in this code chkGruplaTumu is neither derived
        ' from the individual grouping boxes nor applied to them.
        sStr = modDatabase.GetSetting("glb_GruplaIrsaliye", "")
        If sStr = "1" Then
            Me.chkGruplaIrsaliye.Checked = True
        Else
            Me.chkGruplaIrsaliye.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_GruplaFatura", "")
        If sStr = "1" Then
            Me.chkGruplaFatura.Checked = True
        Else
            Me.chkGruplaFatura.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_GruplaAmbarFisi", "")
        If sStr = "1" Then
            Me.chkGruplaAmbarFisi.Checked = True
        Else
            Me.chkGruplaAmbarFisi.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_GruplaSiparis", "")
        If sStr = "1" Then
            Me.chkGruplaSiparis.Checked = True
        Else
            Me.chkGruplaSiparis.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_GruplaTumu", "")
        If sStr = "1" Then
            Me.chkGruplaTumu.Checked = True
        Else
            Me.chkGruplaTumu.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_GruplaSayim", "")
        If sStr = "1" Then
            Me.chkGruplaSayim.Checked = True
        Else
            Me.chkGruplaSayim.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_BarAnaBirimeCevir", "")
        If sStr = "1" Then
            Me.chkBarAnaBirimeCevir.Checked = True
        Else
            Me.chkBarAnaBirimeCevir.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_YeniBarkodTanimla", "")
        If sStr = "1" Then
            Me.chkYeniBarkodTanimla.Checked = True
        Else
            Me.chkYeniBarkodTanimla.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_BarkodVarsaDevamGoster", "")
        If sStr = "1" Then
            Me.chkBarkodVarsaDevamGoster.Checked = True
        Else
            Me.chkBarkodVarsaDevamGoster.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_OnlineCariKart", "")
        If sStr = "1" Then
            Me.chkOnlineCariKart.Checked = True
        Else
            Me.chkOnlineCariKart.Checked = False
        End If

        ' The stored key glb_OnlineStokKartlari feeds chkOnlineStokKarti; the key and the control
        ' name differ, and both must stay exactly as written for this value to load.
        sStr = modDatabase.GetSetting("glb_OnlineStokKartlari", "")
        If sStr = "1" Then
            Me.chkOnlineStokKarti.Checked = True
        Else
            Me.chkOnlineStokKarti.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_SiparisSecimi", "")
        If sStr = "1" Then
            Me.chkSiparisSecimi.Checked = True
        Else
            Me.chkSiparisSecimi.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_SonFisiHemenGonder", "")
        If sStr = "1" Then
            Me.chkSonFisiHemenGonder.Checked = True
        Else
            Me.chkSonFisiHemenGonder.Checked = False
        End If

        ' glb_RootTakibiYapilsin drives chkRootTakibi, while the separate keys
        ' glb_OnlineRootTakibi and glb_RouteTakibiYapilsin further down drive other boxes; the
        ' three are read independently of each other.
        sStr = modDatabase.GetSetting("glb_RootTakibiYapilsin", "")
        If sStr = "1" Then
            Me.chkRootTakibi.Checked = True
        Else
            Me.chkRootTakibi.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_SipSevkOnlineSec", "")
        If sStr = "1" Then
            Me.chkSipSevkOnlineSec.Checked = True
        Else
            Me.chkSipSevkOnlineSec.Checked = False
        End If

        sStr = modDatabase.GetSetting("glb_KDVDegistirilebilsin", "")
        If sStr = "1" Then
            Me.chkKDVDegistirilebilsin.Checked = True
        Else
            Me.chkKDVDegistirilebilsin.Checked = False
        End If

        ' The representative code and the cash and warehouse ranges are loaded as plain text, like
        ' the account range above, with no check on order or format.
        Me.txtCariTemsilciKodu.Text = modDatabase.GetSetting("glb_CariTemsilciKodu", "")
        Me.txtStartKasaKod.Text = modDatabase.GetSetting("glb_StartKasaKod", "")
        Me.txtEndKasaKod.Text = modDatabase.GetSetting("glb_EndKasaKod", "")
        Me.txtStartDepoNo.Text = modDatabase.GetSetting("glb_StartDepoNo", "")
        Me.txtEndDepoNo.Text = modDatabase.GetSetting("glb_EndDepoNo", "")

        'stokselect.vb
        If modDatabase.GetSetting("glb_bStkScmEkraniAcilistaGetir", CStr(0)) = 1 Then
            Me.chkStokSecimEkraniAcilistaGetir.Checked = True
        Else
            Me.chkStokSecimEkraniAcilistaGetir.Checked = False
        End If

        ' Like the test just above, this one compares the returned string with the number 1, so VB
        ' converts the string to Double first. "1", "1.0" and "01" all check the box. A value that
        ' cannot be converted, including an empty string, raises an error, jumps to HataVar and
        ' skips every control below.
        If modDatabase.GetSetting("glb_bSeriStokSecimiEtkin", CStr(0)) = 1 Then
            Me.chkSeriStokSecimiEtkin.Checked = True
        Else
            Me.chkSeriStokSecimiEtkin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStkScmndeSonKtgriScliGlsn", CStr(0)) = 1 Then
            Me.chkStokSecimindeSonKategoriSeciliGelsin.Checked = True
        Else
            Me.chkStokSecimindeSonKategoriSeciliGelsin.Checked = False
        End If

        'printing 
        If modDatabase.GetSetting("glb_bRptFaturaSorulsun", CStr(0)) = 1 Then
            Me.chkRptFaturaSorulsun.Checked = True
        Else
            Me.chkRptFaturaSorulsun.Checked = False
        End If

        ' This printing group uses the same numeric test throughout, so a stored value must
        ' convert to exactly 1 for its Sorulsun box to be checked.
        If modDatabase.GetSetting("glb_bRptIrsaliyeSorulsun", CStr(0)) = 1 Then
            Me.chkRptIrsaliyeSorulsun.Checked = True
        Else
            Me.chkRptIrsaliyeSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptAmbarFisiSorulsun", CStr(0)) = 1 Then
            Me.chkRptAmbarFisiSorulsun.Checked = True
        Else
            Me.chkRptAmbarFisiSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptUretimFisiSorulsun", CStr(0)) = 1 Then
            Me.chkRptUretimFisiSorulsun.Checked = True
        Else
            Me.chkRptUretimFisiSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptSiparisSorulsun", CStr(0)) = 1 Then
            Me.chkRptSiparisSorulsun.Checked = True
        Else
            Me.chkRptSiparisSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptMasrafSorulsun", CStr(0)) = 1 Then
            Me.chkRptMasrafSorulsun.Checked = True
        Else
            Me.chkRptMasrafSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptTahsilatSorulsun", CStr(0)) = 1 Then
            Me.chkRptTahsilatSorulsun.Checked = True
        Else
            Me.chkRptTahsilatSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptCariDokumSorulsun", CStr(0)) = 1 Then
            Me.chkRptCariDokumSorulsun.Checked = True
        Else
            Me.chkRptCariDokumSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptDepArSipSorulsun", CStr(0)) = 1 Then
            Me.chkRptDepArSipSorulsun.Checked = True
        Else
            Me.chkRptDepArSipSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptStokDokumSorulsun", CStr(0)) = 1 Then
            Me.chkRptStokDokumSorulsun.Checked = True
        Else
            Me.chkRptStokDokumSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptCariDokumTahsilatSor", CStr(0)) = 1 Then
            Me.chkRptCariDokumTahsilatSorulsun.Checked = True
        Else
            Me.chkRptCariDokumTahsilatSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptGunSonuDokumSorulsun", CStr(0)) = 1 Then
            Me.chkRptGunSonuSorulsun.Checked = True
        Else
            Me.chkRptGunSonuSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bRptGunSonuSatisDokumSor", CStr(0)) = 1 Then
            Me.chkRptGunSonuSatisSorulsun.Checked = True
        Else
            Me.chkRptGunSonuSatisSorulsun.Checked = False
        End If

        'root ve depoo***********************************************************************************************************************************************************

        If modDatabase.GetSetting("glb_OnlineRootTakibi", CStr(0)) = 1 Then
            Me.chkOnlineRootTakibi.Checked = True
        Else
            Me.chkOnlineRootTakibi.Checked = False
        End If

        ' The stock-limit and open-receipt collection flags follow the same numeric rule, so a
        ' non-numeric value here also ends the load early.
        If modDatabase.GetSetting("glb_bDepStoktanFazlaSatamasin", CStr(0)) = 1 Then
            Me.chkDepodakiStoktanFazlaSatamasin.Checked = True
        Else
            Me.chkDepodakiStoktanFazlaSatamasin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bAcikFisKTahsilatSorulsun", CStr(0)) = 1 Then
            Me.chkAcikFisKaydederkenTahsilatSorulsun.Checked = True
        Else
            Me.chkAcikFisKaydederkenTahsilatSorulsun.Checked = False
        End If

        ' The stored baud rate goes into the combo text first. Only if that text is empty
        ' afterwards is the first list item selected instead, so the fallback applies only when
        ' nothing usable was stored.
        Me.cboBaudRate.Text = modDatabase.GetSetting("PrinterBaudRate", "")
        If Me.cboBaudRate.Text = "" Then
            Me.cboBaudRate.SelectedIndex = 0
        End If

        Me.txtPrinterIP.Text = modDatabase.GetSetting("PrinterIP", "")

        ' An empty stored port becomes 9100, with the integer implicitly turned into the text
        ' "9100". Otherwise GetSetting is called a second time to fetch the non-empty value.
        If modDatabase.GetSetting("PrinterIPPortNo", "") = "" Then
            Me.txtPrinterIPPort.Text = 9100
        Else
            Me.txtPrinterIPPort.Text = modDatabase.GetSetting("PrinterIPPortNo", "")
        End If

        Me.txtPrinterIP2.Text = modDatabase.GetSetting("PrinterIP2", "")

        ' The second IP printer is defaulted on its own, apart from the first: an empty
        ' PrinterIPPortNo2 gives 9100 whatever the first port holds.
        If modDatabase.GetSetting("PrinterIPPortNo2", "") = "" Then
            Me.txtPrinterIPPort2.Text = 9100
        Else
            Me.txtPrinterIPPort2.Text = modDatabase.GetSetting("PrinterIPPortNo2", "")
        End If

        ' Chooses the print target. "IP" selects the network option, "COM" the serial port option,
        ' and any other value, including an empty or unknown one, falls to the file option, so
        ' this code checks exactly one of the three.
        If modDatabase.GetSetting("PrnUse", "") = "IP" Then
            Me.optPrnUseIPPrinter.Checked = True
        Else
            If modDatabase.GetSetting("PrnUse", "") = "COM" Then
                Me.optPrnUseComPort.Checked = True
            Else
                Me.optPrnUseFile.Checked = True
            End If
        End If

        If modDatabase.GetSetting("glb_bUrunListedeVarMiKontrol", CStr(0)) = 1 Then
            Me.chkUrunListedeVarMiKontrol.Checked = True
        Else
            Me.chkUrunListedeVarMiKontrol.Checked = False
        End If

        If modDatabase.GetSetting("glb_SipFazlaGonderilmesin", CStr(0)) = 1 Then
            Me.chkSiparistenFazlaGonderilmesin.Checked = True
        Else
            Me.chkSiparistenFazlaGonderilmesin.Checked = False
        End If

        If modDatabase.GetSetting("glb_ProformaFiyatCek", CStr(0)) = 1 Then
            Me.chkProformaFiyatCek.Checked = True
        Else
            Me.chkProformaFiyatCek.Checked = False
        End If

        If modDatabase.GetSetting("glb_bAlisFisindeFiyat0Gelsin", CStr(0)) = 1 Then
            Me.chkAlisFisindeFiyat0Gelsin.Checked = True
        Else
            Me.chkAlisFisindeFiyat0Gelsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bFisKydndnSonraTahsilatSor", CStr(0)) = 1 Then
            Me.chkFisKaydindanSonraTahsilatSorulsun.Checked = True
        Else
            Me.chkFisKaydindanSonraTahsilatSorulsun.Checked = False
        End If

        Dim sString As String

        ' The working year falls back to the current year from Today when the stored value is
        ' missing or not numeric. A numeric value is shown unchanged, so "2.5" or "-1" would
        ' appear as is.
        sString = modDatabase.GetSetting("glb_CalismaYili", "")
        If IsNumeric(sString) = True Then
            Me.txtCalisYili.Text = sString
        Else
            Me.txtCalisYili.Text = CStr(Today.Year)
        End If

        If modDatabase.GetSetting("glb_bSpDisiUrunEklemeyeIzinVer", CStr(0)) = 1 Then
            Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.Checked = True
        Else
            Me.chkSiparisDisiUrunEklemeyeIzinVerilsin.Checked = False
        End If

        ' This box is set from a program-wide variable, not from GetSetting, so it shows the value
        ' already in memory rather than rereading storage.
        If glb_CariIslemlerdeCariSor = 1 Then
            chkCariIslemlerdeCariSor.Checked = True
        Else
            chkCariIslemlerdeCariSor.Checked = False
        End If

        Me.txtAyarlarGirisParolasi.Text = modDatabase.GetSetting("AyarlarGirisParolasi", "")
        ' CStr turns the numeric global into text, so a value of 0 shows as "0" instead of an
        ' empty box.
        Me.txtMaxSatirGiris.Text = CStr(glb_MaxSatirGiris)

        'yetki kisit
        Load_YetkiKisit()

        ' Load_YetkiKisit has just run. An error inside it that it does not handle itself reaches
        ' HataVar here, and this line and everything below never run.
        Me.cboFisSatirAciklama.Text = glb_FisSatirAciklama

        Me.txtFiyatSorguFiyatNo.Text = glb_FiyatSorguFiyatNo

        ' The test is inverted: only a value equal to 0 unchecks the preview box. Any other
        ' number, such as "2", checks it, while neighbouring flags need exactly 1; a non-numeric
        ' value still raises an error.
        If modDatabase.GetSetting("glb_bPrintPreview", CStr(0)) = 0 Then
            Me.chkPrintPrewiev.Checked = False
        Else
            Me.chkPrintPrewiev.Checked = True
        End If

        If modDatabase.GetSetting("glb_OnlineIsEmri", CStr(0)) = 1 Then
            Me.chkOnlineIsEmri.Checked = True
        Else
            Me.chkOnlineIsEmri.Checked = False
        End If

        If modDatabase.GetSetting("glb_FaturaKayitKapaliMiSor", CStr(0)) = 1 Then
            Me.chkFaturaKayitKapaliMiSor.Checked = True
        Else
            Me.chkFaturaKayitKapaliMiSor.Checked = False
        End If

        Me.txtEtiketPrinterKod.Text = glb_EtiketPrinterKod

        If modDatabase.GetSetting("glb_RouteTakibiYapilsin", CStr(0)) = 1 Then
            Me.chkRouteTakibiYapilsin.Checked = True
        Else
            Me.chkRouteTakibiYapilsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_CariAdresSorulsun", CStr(0)) = 1 Then
            Me.chkCariAdresSorulsun.Checked = True
        Else
            Me.chkCariAdresSorulsun.Checked = False
        End If

        ' The stock main group restriction and the shipment representative code are shown as raw
        ' text; nothing here interprets an empty value.
        Me.txtStokAnaGrupKisit.Text = modDatabase.GetSetting("glb_StokAnaGrupKisit", "")

        Me.txtCariSevkiyatTemsilciKodu.Text = modDatabase.GetSetting("glb_CariSevkiyatTemsilciKodu", "")

        If modDatabase.GetSetting("glb_bStkScmndeSonAnaGpScliGlsn", CStr(0)) = 1 Then
            Me.chkStokSecimindeSonAnaGrupSeciliGelsin.Checked = True
        Else
            Me.chkStokSecimindeSonAnaGrupSeciliGelsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStkScmndeSonAltGpScliGlsn", CStr(0)) = 1 Then
            Me.chkStokSecimindeSonAltGrupSeciliGelsin.Checked = True
        Else
            Me.chkStokSecimindeSonAltGrupSeciliGelsin.Checked = False
        End If


        ' The count of account movements to download is shown as raw text; an empty value stays
        ' empty, and no numeric default is applied here.
        Me.txtIndirilecekCariHareketSayisi.Text = modDatabase.GetSetting("glb_nIndCariHareketSayisi", "")

        Me.txtBelgeNo.Text = modDatabase.GetSetting("glb_sBelgeNo", "")

        If modDatabase.GetSetting("glb_bOtoMiktarGelsin", CStr(0)) = 1 Then
            Me.chkOtoMiktarGelsin.Checked = True
        Else
            Me.chkOtoMiktarGelsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bIsEmirleriIndirilsin", CStr(0)) = 1 Then
            Me.chkIsEmirleriIndirilsin.Checked = True
        Else
            Me.chkIsEmirleriIndirilsin.Checked = False
        End If

        Me.txtStokSektorKodKisit.Text = modDatabase.GetSetting("glb_sStokSektorKodKisit", "")

        'Number2WordParaBirimi
        Me.txtNumber2WordParaBirimiAna.Text = glb_sNumber2WordParaBirimiAna
        ' The main and sub currency unit names come from globals rather than GetSetting, so they
        ' show whatever is currently in memory.
        Me.txtNumber2WordParaBirimiAlt.Text = glb_sNumber2WordParaBirimiAlt

        If modDatabase.GetSetting("glb_bKrediLimitiAsilmasin", CStr(0)) = 1 Then
            Me.chkKrediLimitiAsilmasin.Checked = True
        Else
            Me.chkKrediLimitiAsilmasin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bMiktarSifirIseSatirMiktariDegistirilemesin", CStr(0)) = 1 Then
            Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.Checked = True
        Else
            Me.chkMiktarSifirIseSatirMiktariDegistirilemesin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bGonderilmemisFisVarsaUyar", CStr(0)) = 1 Then
            Me.chkGonderilmemisFisVarsaUyar.Checked = True
        Else
            Me.chkGonderilmemisFisVarsaUyar.Checked = False
        End If

        If modDatabase.GetSetting("glb_bPozisyonBayraklariniDikkateAl", CStr(0)) = 1 Then
            Me.chkPozisyonBayraklariniDikkateAl.Checked = True
        Else
            Me.chkPozisyonBayraklariniDikkateAl.Checked = False
        End If

        If modDatabase.GetSetting("glb_bLightMod", CStr(0)) = 1 Then
            Me.chkLightMod.Checked = True
        Else
            Me.chkLightMod.Checked = False
        End If

        If modDatabase.GetSetting("hxd_glb_bHizliBirimliBarkodGrupla", CStr(0)) = 1 Then
            Me.chkHizliBirimliBarkodGrupla.Checked = True
        Else
            Me.chkHizliBirimliBarkodGrupla.Checked = False
        End If

        If modDatabase.GetSetting("glb_bEtiketleriMiktoTablosunaKaydet", CStr(0)) = 1 Then
            Me.chkEtiketleriMikroTablosunaYaz.Checked = True
        Else
            Me.chkEtiketleriMikroTablosunaYaz.Checked = False
        End If

        ' The label type is loaded as free text, not picked from a list, so any stored string
        ' appears unchanged.
        Me.txtEtiketTipi.Text = modDatabase.GetSetting("glb_nEtiketTipi", "")

        If modDatabase.GetSetting("glb_bDepolarArasiSiparisteKaynakDepoyuDikkateAl", CStr(0)) = 1 Then
            Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.Checked = True
        Else
            Me.chkDepolarArasiSiparisteKaynakDepoyuDikkateAl.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStokFiyatlariListedenSecilebilsin", CStr(0)) = 1 Then
            Me.chkStokFiyatlariListedenSecilebilsin.Checked = True
        Else
            Me.chkStokFiyatlariListedenSecilebilsin.Checked = False
        End If

        ' This group switches to string comparison with "1", so a non-numeric value leaves the box
        ' unchecked instead of raising an error. "01" would check a box in the numeric groups
        ' above but not here.
        If modDatabase.GetSetting("glb_bYazdirmadaRenkBedenGrupla", CStr(0)) = "1" Then      'ambar, siparis
            Me.chkYazdirmadaRenkBedenGrupla.Checked = True
        Else
            Me.chkYazdirmadaRenkBedenGrupla.Checked = False
        End If

        If modDatabase.GetSetting("glb_bGonderimdeRenkBedenGrupla", CStr(0)) = "1" Then     'toplu
            Me.chkGonderimdeRenkBedenGrupla.Checked = True
        Else
            Me.chkGonderimdeRenkBedenGrupla.Checked = False
        End If

        If modDatabase.GetSetting("glb_bSeriStokSecimiEtkinSonUrunden", CStr(0)) = "1" Then     'floating stok
            Me.chkSeriStokSecimiEtkinSonUrunden.Checked = True
        Else
            Me.chkSeriStokSecimiEtkinSonUrunden.Checked = False
        End If

        If modDatabase.GetSetting("glb_bSablonDegiskenleriniDogrudanDegistir", CStr(0)) = "1" Then     'printing
            Me.chkSablonDegiskenleriniDogrudanDegistir.Checked = True
        Else
            Me.chkSablonDegiskenleriniDogrudanDegistir.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStokSatinalmaSartindaVarsaKabulet", CStr(0)) = "1" Then     'floating stok
            Me.chkStokSatinalmaSartindaVarsaKabulet.Checked = True
        Else
            Me.chkStokSatinalmaSartindaVarsaKabulet.Checked = False
        End If

        If modDatabase.GetSetting("glb_bSiparisFazlasiStoklarIcinIadeFisiKesilsin", CStr(0)) = "1" Then     'floating stok
            Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.Checked = True
        Else
            Me.chkSiparisFazlasiStoklarIcinIadeFisiKesilsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bUrunBulunamazsaTanimsizUrunOlarakAra", CStr(0)) = "1" Then     'floating stok
            Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.Checked = True
        Else
            Me.chkUrunBulunamazsaTanimsizUrunOlarakAra.Checked = False
        End If

        Me.txtTanimsizUrunBarkodu.Text = modDatabase.GetSetting("glb_sTanimsizUrunBarkodu", "")

        If modDatabase.GetSetting("glb_bSiparistenSevkteSonOkutulanUrunuEnUsteCek", CStr(0)) = "1" Then
            Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek.Checked = True
        Else
            Me.chkSiparistenSevkteOkutulanUrunuEnUsteCek.Checked = False
        End If

        If modDatabase.GetSetting("glb_bHizliSiparisAcmaEtkin", CStr(0)) = "1" Then
            Me.chkHizliSiparisAcmaEtkin.Checked = True
        Else
            Me.chkHizliSiparisAcmaEtkin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bSeriFisGirisiYapilabilsin", CStr(0)) = "1" Then  'fisgirisi
            Me.chkSeriFisGirisiYapilabilsin.Checked = True
        Else
            Me.chkSeriFisGirisiYapilabilsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStokKodAramadaIcindeGecenlerGelsin", CStr(0)) = "1" Then
            Me.chkStokKodAramadaIcindeGecenlerGelsin.Checked = True
        Else
            Me.chkStokKodAramadaIcindeGecenlerGelsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStokDurumuHerZamanOnline", CStr(0)) = "1" Then  'online deger cekme
            Me.chkStokDurumuHerZamanOnline.Checked = True
        Else
            Me.chkStokDurumuHerZamanOnline.Checked = False
        End If

        If modDatabase.GetSetting("glb_bSiparisDisiUrunlerGruplanmasin", CStr(0)) = "1" Then
            Me.chkSiparisDisiUrunlerGruplanmasin.Checked = True
        Else
            Me.chkSiparisDisiUrunlerGruplanmasin.Checked = False
        End If

        ' The warehouse list is kept as one string exactly as stored, with no splitting or
        ' validation here.
        Me.txtDepoList.Text = modDatabase.GetSetting("glb_sDepoList", "")

        ' These flags are read with an empty second argument and compared with "1" as text, so any
        ' result other than "1" leaves the box unchecked with no risk of a conversion error.
        If modDatabase.GetSetting("glb_bSiparisEvrakSeriSirayiEvrakSeriyeYaz", "") = "1" Then
            Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.Checked = True
        Else
            Me.chkSiparisEvrakSeriSirayiEvrakSeriyeYaz.Checked = False
        End If

        If modDatabase.GetSetting("glb_bSiparisSecimindeTumSiparislerListelensin", "") = "1" Then
            Me.chkSiparisSecimindeTumSiparislerListelensin.Checked = True
        Else
            Me.chkSiparisSecimindeTumSiparislerListelensin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bStokFiyatlariniSatisSartlarindanGetir", "") = "1" Then
            Me.chkStokFiyatlariniSatisSartlarindanGetir.Checked = True
        Else
            Me.chkStokFiyatlariniSatisSartlarindanGetir.Checked = False
        End If

        ' Both barcode price priority strings are loaded as text. Reading Fiyat2 before Fiyat1
        ' changes nothing, since the two boxes are independent.
        Me.txtBarkodYazdirmaFiyat2OncelikSirasi.Text = modDatabase.GetSetting("glb_sBarkodYazdirmaFiyat2OncelikSirasi", "")
        Me.txtBarkodYazdirmaFiyat1OncelikSirasi.Text = modDatabase.GetSetting("glb_sBarkodYazdirmaFiyat1OncelikSirasi", "")

        If modDatabase.GetSetting("glb_bSatinAlmaSarlariDetayliOlarakFiseYansisin", "") = "1" Then
            Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin.Checked = True
        Else
            Me.chkSatinAlmaSarlariDetayliOlarakFiseYansisin.Checked = False
        End If


        If modDatabase.GetSetting("glb_bFislerSoruSorulmadanYazdirilsin", "") = "1" Then
            Me.chkFislerSoruSorulmadanYazdirilsin.Checked = True
        Else
            Me.chkFislerSoruSorulmadanYazdirilsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bEtiketBasimindaOtomatikKayitYapilsin", "") = "1" Then
            Me.chkEtiketBasimindaOtomatikKayitYapilsin.Checked = True
        Else
            Me.chkEtiketBasimindaOtomatikKayitYapilsin.Checked = False
        End If

        ' The stored frequency is the exact name of one radio button. If it matches none of the
        ' six names, this code checks no radio in the group and the existing selection stays.
        If glb_sDBServisIslemiYapilmaSikligi = "rbDBServis15GundeBirYapilsin" Then
            Me.rbDBServis15GundeBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin" Then
            Me.rbDBServisAydaBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin" Then
            Me.rbDBServisGundeBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHaftadaBirYapilsin" Then
            Me.rbDBServisHaftadaBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHerGuncellemedeYapilsin" Then
            Me.rbDBServisHerGuncellemedeYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHicbirzaman" Then
            Me.rbDBServisHicbirzaman.Checked = True
        End If

        ' These two boxes come from globals compared with 1, so 0 or any other number leaves them
        ' unchecked.
        If glb_bYedekliCalismaEtkin = 1 Then
            Me.chkYedekliCalismaEtkin.Checked = True
        Else
            Me.chkYedekliCalismaEtkin.Checked = False
        End If

        If glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1 Then
            Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Checked = True
        Else
            Me.chkDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin.Checked = False
        End If

        ' The last group returns to numeric comparison, so a stored value that cannot convert to a
        ' number raises an error and skips the rest of this group.
        If modDatabase.GetSetting("glb_bOzelBirimliBarkodKullanilsin", CStr(0)) = 1 Then
            Me.chkOzelBirimliBarkodKullanilsin.Checked = True
        Else
            Me.chkOzelBirimliBarkodKullanilsin.Checked = False
        End If

        If modDatabase.GetSetting("glb_bPersonelEpostaAdresiniSifreOlarakKullan", CStr(0)) = 1 Then
            Me.chkPersonelEpostaAdresiniSifreOlarakKullan.Checked = True
        Else
            Me.chkPersonelEpostaAdresiniSifreOlarakKullan.Checked = False
        End If

        If modDatabase.GetSetting("glb_bProgramAcilisindaPersonelSorulsun", CStr(0)) = 1 Then
            Me.chkProgramAcilisindaPersonelSorulsun.Checked = True
        Else
            Me.chkProgramAcilisindaPersonelSorulsun.Checked = False
        End If

        If modDatabase.GetSetting("glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet", CStr(0)) = 1 Then
            Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet.Checked = True
        Else
            Me.chkUrunOkuturkenFisBilgisiniDosyayaKaydet.Checked = False
        End If

        ' Ends the success path before the label; without it, every successful load would fall
        ' into HataVar and show the error message.
        Exit Sub
HataVar:
        ' The message gives no error number or description, and the procedure ends after it, so
        ' the form stays open with partly loaded controls and closing the message does not retry
        ' the load.
        MsgBox("frmAyarlar_Load!okuma sırasında hata oluştu!", MsgBoxStyle.Information)

    End Sub

End Class
