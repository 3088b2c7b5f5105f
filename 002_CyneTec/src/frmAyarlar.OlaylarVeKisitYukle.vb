' Handles the events of the settings form. It keeps paired range boxes and grouped check boxes in
' step, lets the user pick a report template for each document type, tests the configured printer
' connection and scrolls two long panels. The second part builds the permission tree:
' Load_YetkiKisit creates the top-level area nodes, and each KisitYukle routine clears and fills
' one of them through AddSubNode. AddSubNode links each child node to a setting key through its
' Tag and prefixes its text with [H] or [E] from the stored value, so the tree shows current
' permissions when it is built. Several handlers share logic: the three printer option buttons
' route to one panel-switching routine, and every parameter button routes to ShowParameterInfo.
Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    Private Sub txtStartCariKod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStartCariKod.TextChanged
        ' Every edit of the start code rewrites the end code as the start text plus eight 'z'
        ' characters, so start "120" gives end "120zzzzzzzz". Any manual change to the end box is
        ' lost on the next start edit, and an empty start leaves only the eight z's.
        txtEndCariKod.Text = txtStartCariKod.Text & "zzzzzzzz"
    End Sub

    Private Sub chkGruplaTumu_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGruplaTumu.CheckStateChanged
        ' Checking the master box forces all five document-type boxes on and locks them.
        ' Unchecking only unlocks them and leaves each one checked, so the user must clear them
        ' one by one.
        If chkGruplaTumu.Checked = True Then
            chkGruplaAmbarFisi.Checked = True
            chkGruplaAmbarFisi.Enabled = False
            chkGruplaIrsaliye.Checked = True
            chkGruplaIrsaliye.Enabled = False
            chkGruplaFatura.Checked = True
            chkGruplaFatura.Enabled = False
            chkGruplaSiparis.Checked = True
            chkGruplaSiparis.Enabled = False
            chkGruplaSayim.Checked = True
            chkGruplaSayim.Enabled = False
        Else
            chkGruplaAmbarFisi.Enabled = True
            chkGruplaIrsaliye.Enabled = True
            chkGruplaFatura.Enabled = True
            chkGruplaSiparis.Enabled = True
            chkGruplaSayim.Enabled = True
        End If
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' Any error from toggling the input panel is ignored, so a failed toggle has no visible
        ' effect instead of raising.
        On Error Resume Next

        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If


    End Sub
    Private Sub txtStartKasaKod_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStartKasaKod.TextChanged
        ' This uses the same pairing rule as the Cari code boxes, so start "K01" gives end
        ' "K01zzzzzzzz".
        txtEndKasaKod.Text = txtStartKasaKod.Text & "zzzzzzzz"
    End Sub

    Private Sub cmdRptFatura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptFatura.Click
        ' Each report button follows this pattern: open the designer for one document type, then
        ' copy its ReportName into the matching text box once FormShow returns. The other report
        ' buttons in this file differ only in the type passed and the target box.
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.Fatura)
            txtRptFatura.Text = .ReportName
        End With
    End Sub
    Private Sub cmdRptIrsaliye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptIrsaliye.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.Irsaliye)
            txtRptIrsaliye.Text = .ReportName
        End With
    End Sub
    Private Sub cmdRptCariDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptCariDokum.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.CariKart)
            txtRptCariDokum.Text = .ReportName
        End With
    End Sub
    Private Sub cmdRptAmbarFisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptAmbarFisi.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.AmbarFisi)
            txtRptAmbarFisi.Text = .ReportName
        End With
    End Sub



    Private Sub cmdRptSiparis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptSiparis.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.Siparis)
            txtRptSiparis.Text = .ReportName
        End With
    End Sub
    Private Sub cmdRptTahsilat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptTahsilat.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.TahsilatMakbuzu)
            txtRptTahsilat.Text = .ReportName
        End With
    End Sub
    Private Sub cmdRptMasraf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptMasraf.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.HizmetMasraf)
            txtRptMasraf.Text = .ReportName
        End With
    End Sub
    Private Sub cmdRptUretimFisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptUretimFisi.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.UretimFisi)
            txtRptUretimFisi.Text = .ReportName
        End With
    End Sub

    Private Sub cmdPRNTest2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPRNTest2.Click
        ' Any runtime error in the three branches, including one raised inside PrintTest, jumps to
        ' Hata and is shown with its number and description.
        On Error GoTo Hata
        ' The checked option picks the target: a COM port with a baud rate, a network printer with
        ' an IP and port, or otherwise a file test with the fixed target "TEST" and 0.
        If optPrnUseComPort.Checked = True Then
            Dim Rate As Long
            ' IsNumeric also accepts text such as "9600.5" or "1E3". CLng then gives 9600 (a half
            ' rounds to even) or 1000, so the rate passed can differ from what was typed.
            If IsNumeric(cboBaudRate.Text) = False Then
                MsgBox("Baud Rate hatalı!")
                Exit Sub
            End If
            Rate = CLng(cboBaudRate.Text)
            Dim fPrinttest As New frmPrintPreview
            With fPrinttest
                .PrintTest(cboCOMPORT.Text, Rate, "COM")
                ' The preview form is disposed in the same block right after the test, so it
                ' exists only for this one PrintTest call.
                .Dispose()
            End With
        ElseIf optPrnUseIPPrinter.Checked = True Then
            ' The address is only checked for being non-empty, and it is checked before the port.
            ' Any other text reaches PrintTest unchanged.
            If txtPrinterIP.Text = "" Then
                MsgBox("Lütfen bir IP adresi belirtiniz!")
                Exit Sub
            End If
            If IsNumeric(txtPrinterIPPort.Text) = False Then
                MsgBox("Printer IP Port sayısal bir ifade olmak zorundadır!")
                Exit Sub
            End If
            Dim Port As Long
            Port = CLng(txtPrinterIPPort.Text)
            Dim fPrinttest As New frmPrintPreview
            With fPrinttest
                ' The port goes in the slot the COM branch uses for the rate, so only the first
                ' two values and the third argument differ between the COM and IP calls.
                .PrintTest(txtPrinterIP.Text, Port, "IP")
                .Dispose()
            End With
        Else
            Dim fPrinttest As New frmPrintPreview
            With fPrinttest
                .PrintTest("TEST", 0, "FILE")
                .Dispose()
            End With
        End If
        Exit Sub
Hata:
        ' After the message the handler simply returns, and no setting on the form has been
        ' changed by the failed test.
        MsgBox("Yazdırma hatası!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub chkAlisFisindeFiyat0Gelsin_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAlisFisindeFiyat0Gelsin.CheckStateChanged
        ' This keeps the two options exclusive. Turning it on clears and locks the proforma price
        ' option, and turning it off unlocks that option without restoring its earlier value.
        If chkAlisFisindeFiyat0Gelsin.Checked Then
            chkProformaFiyatCek.Enabled = False
            chkProformaFiyatCek.Checked = False
        Else
            chkProformaFiyatCek.Enabled = True
        End If
    End Sub

    Private Sub cmdRptDepolarArasiSiparis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptDepolarArasiSiparis.Click
        With New frmPrintDesigners
            .FormShow(typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi)
            txtRptDepolarArasiSiparis.Text = .ReportName
        End With
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged

    End Sub

    Private Sub cmdYerelVeriTabani_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYerelVeriTabani.Click
        ' The dialog is shown modally, so Dispose runs only after the user closes it.
        With New frmAyarlar_YerelVeriTabani
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' All three printer option buttons share this routine. It reads the current Checked states
    ''' rather than the sender, so exactly one of the serial, IP and file panels is visible, with
    ''' the file panel as the fallback. A switch raises CheckedChanged on both the old and the new
    ''' button, and the later call sees the final state.
    ''' </summary>
    Private Sub optPrnUseComPort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrnUseComPort.CheckedChanged
        If optPrnUseComPort.Checked = True Then
            panelYaziciSeri.Visible = True
            panelYaziciIP.Visible = False
            panelYazici_Dosya.Visible = False
        ElseIf optPrnUseIPPrinter.Checked = True Then
            panelYaziciSeri.Visible = False
            panelYaziciIP.Visible = True
            panelYazici_Dosya.Visible = False
        Else
            panelYaziciSeri.Visible = False
            panelYaziciIP.Visible = False
            panelYazici_Dosya.Visible = True
        End If
    End Sub

    Private Sub optPrnUseIPPrinter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrnUseIPPrinter.CheckedChanged
        ' This delegates so the panel logic lives in one place and always agrees with the file
        ' option's handler.
        optPrnUseComPort_CheckedChanged(sender, e)
    End Sub

    Private Sub vsBar_YaziciSablonlari_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsBar_YaziciSablonlari.ValueChanged
        ' The panel scrolls by moving up by the bar value from a resting offset of 2. For example,
        ' Value 50 gives Top = 2 - 50 = -48, and Value 0 returns it to 2.
        panelYaziciSablonlari.Top = 2 + (vsBar_YaziciSablonlari.Value * -1)
    End Sub

    Private Sub vsBar_Parametreler_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsBar_Parametreler.ValueChanged
        ' This uses the same scrolling rule as the printer template panel, with its own bar and
        ' panel.
        panelParametreler.Top = 2 + (vsBar_Parametreler.Value * -1)
    End Sub

    Private Sub frmAyarlar_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Errors are ignored here, so a resize never raises from repositioning the bars.
        On Error Resume Next
        ' Each scroll bar is pinned to the right edge of its own parent, so a 240-wide parent with
        ' a 13-wide bar gives Left 227.
        vsBar_Parametreler.Left = vsBar_Parametreler.Parent.Width - vsBar_Parametreler.Width
        vsBar_YaziciSablonlari.Left = vsBar_YaziciSablonlari.Parent.Width - vsBar_YaziciSablonlari.Width
    End Sub

    ''' <summary>
    ''' This opens the parameter info form for one setting name. Every cmdParam button handler
    ''' funnels here, so the string each one passes is the only thing that tells them apart.
    ''' </summary>
    Private Sub ShowParameterInfo(ByVal ParamName As String)
        With New frmAyarlar_ParameterInfo
            .FormShow(ParamName)
        End With
    End Sub
    Private Sub cmdParam_glb_FiyatBlok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_FiyatBlok.Click
        ShowParameterInfo("glb_FiyatBlok")
    End Sub

    Private Sub cmdParam_glb_BarAnaBirimeCevir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_BarAnaBirimeCevir.Click
        ShowParameterInfo("glb_BarAnaBirimeCevir")
    End Sub
    Private Sub cmdParam_glb_YeniBarkodTanimla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_YeniBarkodTanimla.Click
        ShowParameterInfo("glb_YeniBarkodTanimla")
    End Sub

    Private Sub cmdParam_glb_BarkodVarsaDevam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_BarkodVarsaDevamGoster.Click
        ShowParameterInfo("glb_BarkodVarsaDevam")
    End Sub
    Private Sub cmdParam_AktifDovizTuru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_AktifDovizTuru.Click
        ShowParameterInfo("AktifDovizTuru")
    End Sub
    Private Sub cmdParam_glb_RootTakibiYapilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_RootTakibiYapilsin.Click
        ShowParameterInfo("glb_RootTakibiYapilsin")
    End Sub
    Private Sub cmdParam_glb_PersonelSecimiZorunlu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowParameterInfo("glb_PersonelSecimiZorunlu")
    End Sub
    Private Sub cmdParam_glb_bAcikFisKTahsilatSorulsun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bAcikFisKTahsilatSorulsun.Click
        ShowParameterInfo("glb_bAcikFisKTahsilatSorulsun")

    End Sub

    Private Sub cmdParam_glb_bStkScmEkraniAcilistaGetir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bStkScmEkraniAcilistaGetir.Click
        ShowParameterInfo("glb_bStkScmEkraniAcilistaGetir")

    End Sub
    Private Sub cmdParam_glb_SiparisSecimi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_SiparisSecimi.Click
        ShowParameterInfo("glb_SiparisSecimi")

    End Sub
    Private Sub cmdParam_glb_KDVDegistirilebilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_KDVDegistirilebilsin.Click
        ShowParameterInfo("glb_KDVDegistirilebilsin")

    End Sub
    Private Sub cmdParam_glb_bSeriStokSecimiEtkin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bSeriStokSecimiEtkin.Click
        ShowParameterInfo("glb_bSeriStokSecimiEtkin")

    End Sub
    Private Sub cmdParam_glb_bStkScmndeSonKtgriScliGlsn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bStkScmndeSonKtgriScliGlsn.Click
        ShowParameterInfo("glb_bStkScmndeSonKtgriScliGlsn")

    End Sub
    Private Sub cmdParam_glb_bUrunListedeVarMiKontrol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bUrunListedeVarMiKontrol.Click
        ShowParameterInfo("glb_bUrunListedeVarMiKontrol")

    End Sub
    Private Sub cmdParam_glb_bDepodakiStoktanFazlaSatamasin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bDepodakiStoktanFazlaSatamasin.Click
        ShowParameterInfo("glb_bDepodakiStoktanFazlaSatamasin")

    End Sub
    Private Sub cmdParam_glb_SipFazlaGonderilmesin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_SipFazlaGonderilmesin.Click
        ShowParameterInfo("glb_SipFazlaGonderilmesin")

    End Sub
    Private Sub cmdParam_glb_ProformaFiyatCek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_ProformaFiyatCek.Click
        ShowParameterInfo("glb_ProformaFiyatCek")

    End Sub
    Private Sub cmdParam_glb_bAlisFisindeFiyat0Gelsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bAlisFisindeFiyat0Gelsin.Click
        ShowParameterInfo("glb_bAlisFisindeFiyat0Gelsin")

    End Sub
    Private Sub cmdParam_glb_bFisKydndnSonraTahsilatSor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bFisKydndnSonraTahsilatSor.Click
        ShowParameterInfo("glb_bFisKydndnSonraTahsilatSor")

    End Sub

    Private Sub optPrnUseFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPrnUseFile.CheckedChanged
        optPrnUseComPort_CheckedChanged(sender, e)
    End Sub

    '------Kısıtlama-------
    Private Sub Load_YetkiKisit()
        Dim tn_Fatura As TreeNode
        Dim tn_Irsaliye As TreeNode
        Dim tn_StokFis As TreeNode
        Dim tn_UretimFis As TreeNode
        Dim tn_Sayim As TreeNode
        Dim tn_Tahsilat As TreeNode
        Dim tn_MasrafFisi As TreeNode
        Dim tn_Siparis As TreeNode
        Dim tn_CariIslemler As TreeNode
        Dim tn_StokFiyatSorgu As TreeNode
        Dim tn_Yerel As TreeNode
        Dim tn_Guncelleme As TreeNode
        Dim tn_Diger As TreeNode

        ' Clearing first lets the tree be rebuilt any number of times without duplicate
        ' categories. The thirteen top-level nodes appear in the order they are added here.
        TreeView1.Nodes.Clear()
        With TreeView1.Nodes
            tn_Fatura = .Add("Faturalar")
            tn_Irsaliye = .Add("Irsaliye")
            tn_StokFis = .Add("Malzeme Fişleri")
            tn_UretimFis = .Add("Üretim Fişleri")
            tn_Sayim = .Add("Sayım")
            tn_Tahsilat = .Add("Tahsilat")
            tn_MasrafFisi = .Add("Kasa Masraf")
            tn_Siparis = .Add("Siparişler")
            tn_CariIslemler = .Add("Cari İşlemler")
            tn_Yerel = .Add("Yerel Ayarlar")
            tn_Guncelleme = .Add("Güncelleme")
            tn_Diger = .Add("Diğer")
            tn_StokFiyatSorgu = .Add("Stok/Fiyat Sorgu")
        End With
        ' Each loader clears and refills only its own node, so the call order here need not match
        ' the display order. Each one also traps its own errors, so a failure in one category
        ' still lets the following categories load.
        KisitYukle_Fatura(tn_Fatura)
        KisitYukle_Irsaliye(tn_Irsaliye)
        KisitYukle_StokFis(tn_StokFis)
        KisitYukle_UretimFis(tn_UretimFis)
        KisitYukle_MasrafFisi(tn_MasrafFisi)
        KisitYukle_Siparis(tn_Siparis)
        KisitYukle_Tahsilat(tn_Tahsilat)
        KisitYukle_Sayim(tn_Sayim)
        KisitYukle_CariIslemler(tn_CariIslemler)
        KisitYukle_StokFiyatSorgu(tn_StokFiyatSorgu)
        KisitYukle_YerelAyarlar(tn_Yerel)
        KisitYukle_Guncelleme(tn_Guncelleme)
        KisitYukle_Diger(tn_Diger)

    End Sub
    ''' <summary>
    ''' Each KisitYukle routine follows the same pattern. It clears the node's children, then adds
    ''' one child per permission through AddSubNode with a display text and a setting key. On any
    ''' error it shows the routine name with the error number and description, and the children
    ''' added before the failure stay in place.
    ''' </summary>
    Private Sub KisitYukle_StokFiyatSorgu(ByVal Node As TreeNode)
        On Error GoTo Hata
        ' Clearing the children first means a second call rebuilds the list instead of appending a
        ' copy.
        Node.Nodes.Clear()
        AddSubNode(Node, "Stok Fiyat Sorguya Girilebilsin", "kisit_StokFiyatSorguGiris")
        AddSubNode(Node, "Stok Sorgu Yapılabilsin", "kisit_StokSorguYapilabilsin")
        AddSubNode(Node, "Fiyat Sorgu Yapılabilsin", "kisit_FiyatSorguYapilabilsin")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_StokFiyatSorgu) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Guncelleme(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        AddSubNode(Node, "Cari Bakiye Güncellenebilsin", "kisit_GuncellemeCariBakiye")
        ' This key is exactly 30 characters, the longest that AddSubNode still accepts.
        AddSubNode(Node, "Cari Risk Bakiye Güncellenebilsin", "kisit_GuncellemeCariRiskBakiye")
        AddSubNode(Node, "Stok Bakiye Güncellenebilsin", "kisit_GuncellemeStokBakiye")
        AddSubNode(Node, "Döviz Kuru Güncellenebilsin", "kisit_GuncellemeDovizKuru")
        AddSubNode(Node, "Root Planı Güncellenebilsin", "kisit_GuncellemeRoot")
        AddSubNode(Node, "Siparişten Sevk Güncellenebilsin", "kisit_GuncellemeSipSevk")
        AddSubNode(Node, "Mal Kabul Verilen Siparişler Güncellenebilsin", "kisit_GuncellemeSipMalKabul")
        AddSubNode(Node, "Depolar Arası Sipariş Güncellenebilsin", "kisit_GuncellemeSipDepo")
        AddSubNode(Node, "Cari Hareketler İndirilebilsin", "kisit_GuncellemeCariHesapHar")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_Guncelleme) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Diger(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' Rights in this group are not tied to one area, unlike the document-type groups, which
        ' share a fixed five-entry layout.
        AddSubNode(Node, "Fişlerde Fiyat ve Tutar Görünsün", "kisit_DigerFisFiyatTutar")
        AddSubNode(Node, "Stok Bakiye Görünsün", "kisit_DigerStokBakiye")
        AddSubNode(Node, "Fişlerde İskonto Kullanılabilsin", "kisit_DigerIskontoKullan")
        AddSubNode(Node, "Fişlerde Masraf Kullanılabilsin", "kisit_DigerMasrafKullan")
        AddSubNode(Node, "Fiyatlar Değiştirilebilsin", "kisit_DigerFiyatDegistir")
        AddSubNode(Node, "KDV Değiştirilebilsin", "kisit_DigerFisKDVDegistir")
        AddSubNode(Node, "Fiş Detaylarında Sor.Merkez Değiştirebilsin", "kisit_DigerFisSorMerDegistir")
        AddSubNode(Node, "Fiş Detaylarında Proje Kodu Değiştirebilsin", "kisit_DigerFisProKodDegistir")

        Exit Sub
Hata:
        MsgBox("(KisitYukle_Diger) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_YerelAyarlar(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' The entry right is added first, ahead of the finer-grained rights of the same area, and
        ' the other areas follow this order too.
        AddSubNode(Node, "Yerel Ayarlara Girebilsin", "kisit_YerelAyarlarGiris")
        AddSubNode(Node, "Depo Değiştirilebilsin", "kisit_YerelDepoDegistir")
        AddSubNode(Node, "Sorumluluk Mer. Değiştirilebilsin", "kisit_YerelSorMerDegistir")
        AddSubNode(Node, "Kasalar Ayarlanabilsin", "kisit_YerelKasaAyar")
        AddSubNode(Node, "Kısa Yollar Değiştirilebilsin", "kisit_YerelKisayol")
        AddSubNode(Node, "Evrak Seri/Sıra Ayarlanabilsin", "kisit_YerelEvrakSeriSira")
        AddSubNode(Node, "Mikro Kullanıcı Değiştirilebilsin", "kisit_YerelMikroKullanici")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_YerelAyarlar) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_CariIslemler(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' These keys use kisit_Cari plus the action, so the short labels "Düzeltme" and the others
        ' still map to distinct settings.
        AddSubNode(Node, "Yeni Cari Ekleyebilsin", "kisit_CariYeni")
        AddSubNode(Node, "Düzeltme", "kisit_CariDuzeltme")
        AddSubNode(Node, "Cari Döküm", "kisit_CariDokum")
        AddSubNode(Node, "Cari Detay", "kisit_CariDetay")
        AddSubNode(Node, "Bakiye Görünsün", "kisit_CariBakiye")
        AddSubNode(Node, "Sipariş Bakiye Görünsün", "kisit_CariSipBakiye")
        AddSubNode(Node, "Risk 1 Bakiye Görünsün", "kisit_CariRisk1")
        AddSubNode(Node, "Risk 2 Bakiye Görünsün", "kisit_CariRisk2")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_CariIslemler) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Fatura(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' Document areas share five children (entry, new, edit, delete, print), with keys built as
        ' kisit_ plus the area plus the action, for example kisit_FaturaSilme.
        AddSubNode(Node, "Faturalara Giriş", "kisit_FaturaGiris")
        AddSubNode(Node, "Yeni", "kisit_FaturaYeni")
        AddSubNode(Node, "Düzeltme", "kisit_FaturaDuzeltme")
        AddSubNode(Node, "Silme", "kisit_FaturaSilme")
        AddSubNode(Node, "Yazdirma", "kisit_FaturaYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_Fatura) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Sayim(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout as the invoice area, with Sayim as the key stem.
        AddSubNode(Node, "Sayımlara Giriş", "kisit_SayimGiris")
        AddSubNode(Node, "Yeni", "kisit_SayimYeni")
        AddSubNode(Node, "Düzeltme", "kisit_SayimDuzeltme")
        AddSubNode(Node, "Silme", "kisit_SayimSilme")
        AddSubNode(Node, "Yazdirma", "kisit_SayimYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_Sayim) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Siparis(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout, with Siparis as the key stem.
        AddSubNode(Node, "Siparişlere Giriş", "kisit_SiparisGiris")
        AddSubNode(Node, "Yeni", "kisit_SiparisYeni")
        AddSubNode(Node, "Düzeltme", "kisit_SiparisDuzeltme")
        AddSubNode(Node, "Silme", "kisit_SiparisSilme")
        AddSubNode(Node, "Yazdirma", "kisit_SiparisYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_Siparis) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Tahsilat(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout, with Tahsilat as the key stem.
        AddSubNode(Node, "Tahsilatlara Giriş", "kisit_TahsilatGiris")
        AddSubNode(Node, "Yeni", "kisit_TahsilatYeni")
        AddSubNode(Node, "Düzeltme", "kisit_TahsilatDuzeltme")
        AddSubNode(Node, "Silme", "kisit_TahsilatSilme")
        AddSubNode(Node, "Yazdirma", "kisit_TahsilatYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_Tahsilat) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_MasrafFisi(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout, with MasrafFisi as the key stem.
        AddSubNode(Node, "Masraf Fişlerine Giriş", "kisit_MasrafFisiGiris")
        AddSubNode(Node, "Yeni", "kisit_MasrafFisiYeni")
        AddSubNode(Node, "Düzeltme", "kisit_MasrafFisiDuzeltme")
        AddSubNode(Node, "Silme", "kisit_MasrafFisiSilme")
        AddSubNode(Node, "Yazdirma", "kisit_MasrafFisiYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_MasrafFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Irsaliye(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout, with Irsaliye as the key stem.
        AddSubNode(Node, "Irsaliyelere Giriş", "kisit_IrsaliyeGiris")
        AddSubNode(Node, "Yeni", "kisit_IrsaliyeYeni")
        AddSubNode(Node, "Düzeltme", "kisit_IrsaliyeDuzeltme")
        AddSubNode(Node, "Silme", "kisit_IrsaliyeSilme")
        AddSubNode(Node, "Yazdirma", "kisit_IrsaliyeYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_Irsaliye) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_StokFis(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout, with StokFis as the key stem.
        AddSubNode(Node, "Malzeme Fişlerine Giriş", "kisit_StokFisGiris")
        AddSubNode(Node, "Yeni", "kisit_StokFisYeni")
        AddSubNode(Node, "Düzeltme", "kisit_StokFisDuzeltme")
        AddSubNode(Node, "Silme", "kisit_StokFisSilme")
        AddSubNode(Node, "Yazdirma", "kisit_StokFisYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_StokFis) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_UretimFis(ByVal Node As TreeNode)
        On Error GoTo Hata
        Node.Nodes.Clear()
        ' This has the same five-action layout, with UretimFis as the key stem.
        AddSubNode(Node, "Üretim Fişlerine Giriş", "kisit_UretimFisGiris")
        AddSubNode(Node, "Yeni", "kisit_UretimFisYeni")
        AddSubNode(Node, "Düzeltme", "kisit_UretimFisDuzeltme")
        AddSubNode(Node, "Silme", "kisit_UretimFisSilme")
        AddSubNode(Node, "Yazdirma", "kisit_UretimFisYazdirma")
        Exit Sub
Hata:
        MsgBox("(KisitYukle_StokFis) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Function AddSubNode(ByVal MainNode As TreeNode, ByVal Text As String, ByVal sTag As String) As Object
        ' A key longer than 30 characters is rejected with a message and no node is added, so the
        ' function returns Nothing. A key of exactly 30 characters, such as
        ' kisit_GuncellemeCariRiskBakiye, passes.
        If Len(sTag) > 30 Then
            MsgBox("Tag değeri 30 karakterden fazla olamaz!")
            Exit Function
        End If
        Dim sStr As String
        ' The stored value is fetched from modDatabase.GetSetting by key, with an empty second
        ' argument.
        sStr = modDatabase.GetSetting(sTag, "")

        ' Only the exact string "0" marks the right as [H], and anything else, including an empty
        ' result, shows [E]. For example, a stored "0" for kisit_FaturaSilme shows "[H] Silme",
        ' while "1" or no value shows "[E] Silme".
        If sStr = "0" Then
            Text = "[H] " & Text
        Else
            Text = "[E] " & Text
        End If
        Dim tm As TreeNode

        tm = MainNode.Nodes.Add(Text)
        ' The Tag keeps the setting key so a node can be mapped back to its setting. The text
        ' alone cannot do this, because several areas reuse labels such as "Yeni".
        tm.Tag = sTag
        ' This returns the new node as Object, and the calls in this file ignore the result.
        AddSubNode = tm
    End Function

End Class
