' Adds one item to the document being built and handles the small menu, button and key events of
' the form. ListedenEkle hands the form's document state to a frmFisItem popup, and FormNew builds
' a stock movement, size movement, stock record and account movement for the given record number.
' An accepted item then goes one of two ways. When SipSevk_SIPARISLER holds order rows it goes
' into the order shipment; otherwise it is merged into a matching line or appended. Either way,
' clSTOK_HAREKETLERI, clBEDEN_HAREKETLERI, clSTOKLAR and clCARI_HESAP_HAREKETLERI grow together so
' one index means one line, and SatirCounter is checked against glb_MaxSatirGiris before any
' append.
Imports System.Data.SqlClient
Imports System.Math

Imports CyneTec.modMain
Imports CyneTec.modDatabase
Imports CyneTec.modFunctions
Imports CyneTec.modDefinitions
Imports CyneTec.MikroDB_V16
Imports CyneTec.modCommonLogic

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one line from the popup for sto_RECno and applies it to the form's lists. It then
    ''' redraws the grid through RefreshDetay. The function sets no return value.
    ''' </summary>
    Private Function ListedenEkle(ByVal sto_RECno As Long)
        ' Session bilgileri popup formuna transfer ediliyor
        ' FormNew fonksiyonu çalıştırılıyor
        ' Girilen bilgiler arrayliste ekleniyor
        ' Gelen bilgiler arrayliste ekleniyor
        ' Girilen veriler ekrandaki Fisler datagridinde gösteriliyor

        On Error GoTo hata

        ' These two objects are rebuilt only when an item outside the order is added in order
        ' mode; until then they stay unused.
        Dim clBEDEN_HAREKETLERI_TMP As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim clSIPARISLER_TMP As New clsSIPARISLER(True, False)

        Dim frmFisItem As New frmFisItem
        'formdan kurtulmak icin gecici degiskenler
        Dim bVarmi As Boolean = False
        Dim bTumunuGrupla As Boolean = False
        Dim bIlkKayitGirisi As Boolean = False
        bIlkKayitGirisi = False
        Dim FisItemResult As MsgBoxResult

        ' The popup gets the delivery date, document type, account, order series and number,
        ' payment plan and exit warehouse number. It also gets the order shipment list and the
        ' current line list before FormNew runs, so it works against the same document.
        With frmFisItem
            .dtTeslimTarihi.Value = Me.dtTeslimTarihi.Value
            .EvrakTuru = EvrakTuru
            .cCARI_HESAPLAR = cCARI_HESAPLAR
            .Sip_EvrakSeri = Sip_EvrakSeri
            .Sip_EvrakSira = Sip_EvrakSira
            .odeme_plan_no = GetCariOdemePlanNo()
            .DepoNo = cDEPOLAR_Cikis.dep_no
            .SipSevk_SIPARISLER = SipSevk_SIPARISLER
            .clSTOK_HAREKETLERI = clSTOK_HAREKETLERI
            ' FormNew shows the popup and leaves its outcome in Result, plus the built objects in
            ' the c* members that the code below reads.
            .FormNew(sto_RECno)
            ' Any result other than Ok adds nothing, but still falls through to disposal and
            ' the reversal reset.
            If .Result = MsgBoxResult.Ok Then
                FisItemResult = .Result
                If Me.clSTOK_HAREKETLERI.Count = 0 Then
                    bIlkKayitGirisi = True
                End If
                ' In reversal mode every amount of the new line is negated. For example, quantity
                ' 5 with amount 50 becomes -5 and -50. The unit price -50 / -5 = 10 is unchanged,
                ' so the grouping check below still matches the original line.
                If chkCikar.Checked Then
                    .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * -1
                    .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar2 * -1
                    .cSTOK_HAREKETLERI.sth_tutar = .cSTOK_HAREKETLERI.sth_tutar * -1
                    .cSTOK_HAREKETLERI.sth_vergi = .cSTOK_HAREKETLERI.sth_vergi * -1
                    .cSTOK_HAREKETLERI.sth_iskonto1 = .cSTOK_HAREKETLERI.sth_iskonto1 * -1
                    .cSTOK_HAREKETLERI.sth_iskonto2 = .cSTOK_HAREKETLERI.sth_iskonto2 * -1
                    .cSTOK_HAREKETLERI.sth_iskonto3 = .cSTOK_HAREKETLERI.sth_iskonto3 * -1
                    .cSTOK_HAREKETLERI.sth_iskonto4 = .cSTOK_HAREKETLERI.sth_iskonto4 * -1
                    .cSTOK_HAREKETLERI.sth_iskonto5 = .cSTOK_HAREKETLERI.sth_iskonto5 * -1
                    .cSTOK_HAREKETLERI.sth_iskonto6 = .cSTOK_HAREKETLERI.sth_iskonto6 * -1
                    .cBEDEN_HAREKETLERI.BdnHar_HarGor = .cBEDEN_HAREKETLERI.BdnHar_HarGor * -1
                End If

                ' siparis satır ekleme islemleri
                If SipSevk_SIPARISLER.Count > 0 Then
                    ' When the quantity check fails, the barcode box is cleared and refocused, and
                    ' the popup is disposed without adding anything.
                    If Not SipMiktarKontrol(.cSTOK_HAREKETLERI, .cBEDEN_HAREKETLERI) Then
                        Me.txtBarcode.Text = ""
                        Me.txtBarcode.Focus()
                        frmFisItem.Dispose()
                        Exit Function
                    End If
                    .cSTOK_HAREKETLERI.sth_aciklama = Me.txtBarcode.Text.Trim
                    ' Returns True when the line was placed into an existing order row.
                    bVarmi = SiparisSevkinIcineEkle(.cSTOK_HAREKETLERI, .cBEDEN_HAREKETLERI, .cSTOKLAR, .cCARI_HESAP_HAREKETLERI)
                    'siparis satiri yoksa siparis disi urun ekleme izni verilmisse SP disi urun varmi ?
                    If glb_bSpDisiUrunEklemeyeIzinVer = 1 And bVarmi = False And chkCikar.Checked = False Then
                        ' Row cap: with a maximum of 50 and SatirCounter already 50 the item is
                        ' refused, so at most glb_MaxSatirGiris lines are counted.
                        If SatirCounter >= glb_MaxSatirGiris Then
                            MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.")
                            Me.txtBarcode.Text = ""
                            Me.txtBarcode.Focus()
                            frmFisItem.Dispose()
                            Exit Function
                        End If
                        'son eklenen urunun barkod bilgisini, stok rec no yerine satirdaki aciklama alanina yaz
                        If glb_FisSatirAciklama = "BARKOD" Then
                            .cSTOK_HAREKETLERI.sth_aciklama = Me.txtBarcode.Text.Trim
                        ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                            ' Read-count mode: an empty description becomes 0 and numeric text is
                            ' raised by one. For example, "" becomes 1, and the next increment
                            ' turns "1" into 2.
                            If .cSTOK_HAREKETLERI.sth_aciklama = "" Then .cSTOK_HAREKETLERI.sth_aciklama = 0
                            If IsNumeric(.cSTOK_HAREKETLERI.sth_aciklama) Then
                                .cSTOK_HAREKETLERI.sth_aciklama = CLng(.cSTOK_HAREKETLERI.sth_aciklama) + 1
                            End If
                        End If
                        ' The four lists are appended in step so they keep sharing one index per
                        ' line.
                        Me.clSTOK_HAREKETLERI.Add(.cSTOK_HAREKETLERI)
                        Me.clBEDEN_HAREKETLERI.Add(.cBEDEN_HAREKETLERI)
                        Me.clSTOKLAR.Add(.cSTOKLAR)
                        Me.clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)
                        'siparis disi urun eklenmesi
                        clSIPARISLER_TMP = New clsSIPARISLER(True, False)
                        clSIPARISLER_TMP.sip_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod
                        clSIPARISLER_TMP.sip_birim_pntr = .cSTOK_HAREKETLERI.sth_birim_pntr
                        clSIPARISLER_TMP.sip_tutar = 0

                        clBEDEN_HAREKETLERI_TMP = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                        clBEDEN_HAREKETLERI_TMP.BdnHar_BedenNo = .cBEDEN_HAREKETLERI.BdnHar_BedenNo

                        Me.SipSevk_SIPARISLER.Add(clSIPARISLER_TMP)
                        Me.SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                        Me.SipSevk_BEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI_TMP)
                        SatirCounter += 1
                    End If
                Else
                    ' Outside order mode, selecting an order is switched off once lines are
                    ' entered this way.
                    cmdSiparisSelect.Enabled = False
                    bVarmi = False

                    'eger bu evrak turunde gruplasma varsa ve kayit daha once eklenmise ve 
                    'kayit gruplama yapmaya uygunsa; boyle bir kayit var mi ?   
                    If glb_GruplaTumu = 1 Or _
                    AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi And glb_GruplaAmbarFisi = 1 Or _
                    AnaEvrakTuru = typAnaEvrakTuru.Fatura And glb_GruplaFatura = 1 Or _
                    AnaEvrakTuru = typAnaEvrakTuru.Irsaliye And glb_GruplaIrsaliye = 1 Or _
                    AnaEvrakTuru = typAnaEvrakTuru.Siparis And glb_GruplaSiparis = 1 Or _
                    AnaEvrakTuru = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi And glb_GruplaDepolarArasiSiparis = 1 Then
                        bTumunuGrupla = True
                    End If


                    ' Time stamps are appended to glb_Timer to measure how long grouping and the
                    ' refresh take.
                    glb_Timer &= vbNewLine & "Gruplamadan önce" & Now.TimeOfDay.ToString

                    If bTumunuGrupla = True Then
                        Dim li As Long
                        ' Linear scan over existing lines; the first match wins because of Exit
                        ' For.
                        For li = 0 To clSTOK_HAREKETLERI.Count - 1
                            Dim TRH1 As Double = 0
                            Dim TRH2 As Double = 0
                            ' The unit price is amount divided by quantity. A zero quantity leaves
                            ' the price at 0, so two zero-quantity lines with equal keys still
                            ' count as the same price.
                            If .cSTOK_HAREKETLERI.sth_miktar <> 0 Then
                                TRH2 = .cSTOK_HAREKETLERI.sth_tutar / .cSTOK_HAREKETLERI.sth_miktar
                            End If
                            With CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI)
                                If .sth_miktar <> 0 Then
                                    TRH1 = .sth_tutar / .sth_miktar
                                End If
                            End With
                            ' A line merges only when unit price, unit, stock code, tax, project,
                            ' cost center and order record all match.
                            If TRH1 = TRH2 And CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_birim_pntr = .cSTOK_HAREKETLERI.sth_birim_pntr And _
                                CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod And _
                                CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_vergi_pntr = .cSTOK_HAREKETLERI.sth_vergi_pntr And _
                                CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_proje_kodu = .cSTOK_HAREKETLERI.sth_proje_kodu And _
                                CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_stok_srm_merkezi = .cSTOK_HAREKETLERI.sth_stok_srm_merkezi And _
                                CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_sip_recid_recno = .cSTOK_HAREKETLERI.sth_sip_recid_recno Then
                                bVarmi = True
                                If glb_FisSatirAciklama = "BARKOD" Then
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_aciklama = Me.txtBarcode.Text.Trim
                                ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                    If CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                        CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                    End If
                                    If IsNumeric(CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                        CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_aciklama = CLng(CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_aciklama) + 1
                                    End If
                                End If

                                ' The new quantity is added before the sign check, so a reversal
                                ' reduces the existing line.
                                CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_miktar = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_miktar + .cSTOK_HAREKETLERI.sth_miktar
                                'Fişin bir satırında çıkış yapılıyorken ve sayı sıfırın altına düştüyse o satırın sıfırlanması gerekir,bundan ötürü eklendi
                                If CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                    With CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI)
                                        .sth_miktar = 0
                                        .sth_tutar = 0
                                        .sth_vergi = 0
                                        .sth_iskonto1 = 0
                                        .sth_iskonto2 = 0
                                        .sth_iskonto3 = 0
                                        .sth_iskonto4 = 0
                                        .sth_iskonto5 = 0
                                        .sth_iskonto6 = 0
                                        .sth_miktar2 = 0
                                    End With
                                    ' Size movements are indexed with the same li, which relies on
                                    ' the lists being parallel.
                                    CType(clBEDEN_HAREKETLERI.Item(li), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                                Else
                                    'Fişin bir satırında çıkış yapılıyorkende ama sayı sıfırın altına düşmediyse eskisi gibi devam edilecek
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_miktar2 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_miktar2 + .cSTOK_HAREKETLERI.sth_miktar2
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_tutar = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_tutar + .cSTOK_HAREKETLERI.sth_tutar
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_vergi = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_vergi + .cSTOK_HAREKETLERI.sth_vergi
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto1 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto1 + .cSTOK_HAREKETLERI.sth_iskonto1
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto2 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto2 + .cSTOK_HAREKETLERI.sth_iskonto2
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto3 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto3 + .cSTOK_HAREKETLERI.sth_iskonto3
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto4 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto4 + .cSTOK_HAREKETLERI.sth_iskonto4
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto5 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto5 + .cSTOK_HAREKETLERI.sth_iskonto5
                                    CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto6 = CType(clSTOK_HAREKETLERI.Item(li), clsSTOK_HAREKETLERI).sth_iskonto6 + .cSTOK_HAREKETLERI.sth_iskonto6

                                    CType(clBEDEN_HAREKETLERI.Item(li), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI.Item(li), clsBEDEN_HAREKETLERI).BdnHar_HarGor + .cBEDEN_HAREKETLERI.BdnHar_HarGor
                                End If
                                Exit For
                            End If
                        Next

                    End If
                    ' Without a match the line is appended. A reversal with no matching line is
                    ' dropped.
                    If bVarmi = False And chkCikar.Checked = False Then
                        If SatirCounter >= glb_MaxSatirGiris Then
                            MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.")
                            Me.txtBarcode.Text = ""
                            Me.txtBarcode.Focus()
                            frmFisItem.Dispose()
                            Exit Function
                        End If
                        'son eklenen urunun barkod bilgisini, stok rec no yerine satirdaki aciklama alanina yaz
                        If glb_FisSatirAciklama = "BARKOD" Then
                            .cSTOK_HAREKETLERI.sth_aciklama = Me.txtBarcode.Text.Trim
                        ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                            If .cSTOK_HAREKETLERI.sth_aciklama = "" Then .cSTOK_HAREKETLERI.sth_aciklama = 0
                            If IsNumeric(.cSTOK_HAREKETLERI.sth_aciklama) Then
                                .cSTOK_HAREKETLERI.sth_aciklama = CLng(.cSTOK_HAREKETLERI.sth_aciklama) + 1
                            End If
                        End If

                        ' The add order differs from the order branch, but each list still gets
                        ' exactly one element, so indexes stay aligned.
                        Me.clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)
                        Me.clSTOK_HAREKETLERI.Add(.cSTOK_HAREKETLERI)
                        Me.clSTOKLAR.Add(.cSTOKLAR)
                        Me.clBEDEN_HAREKETLERI.Add(.cBEDEN_HAREKETLERI)
                        SatirCounter += 1
                    End If
                End If
                glb_Timer &= vbNewLine & "Gruplamadan ve Ref once sonra" & Now.TimeOfDay.ToString
                ' The grid is redrawn from the lists only when the popup returned Ok.
                Me.RefreshDetay()
                glb_Timer &= vbNewLine & "Refresh ten sonra" & Now.TimeOfDay.ToString
            End If
        End With

        frmFisItem.Dispose()
        frmFisItem = Nothing
        ' Reversal mode is cleared after each normal run, so the next item is not negated unless
        ' the box is checked again.
        chkCikar.Checked = False
        Exit Function
' Any runtime error in the method lands here. It shows the error number and text and disposes the
' popup, and lists appended before the error keep their new elements.
hata:
        MsgBox("(Bul) HATA:" & Err.Number & " " & Err.Description)
        If frmFisItem IsNot Nothing Then frmFisItem.Dispose()
    End Function

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' Errors while toggling are ignored.
        On Error Resume Next
        Me.InputPanel1.Enabled = Not Me.InputPanel1.Enabled
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage2) Then

        End If
    End Sub

    ''' <summary>
    ''' The menu Add clears the barcode box and calls Bul with False, whereas Enter in the barcode
    ''' box goes through cmdBul_Click.
    ''' </summary>
    Private Sub miEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEkle.Click
        Me.txtBarcode.Text = ""
        Bul(False)
    End Sub

    Private Sub miSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSil.Click
        SatirSil()
    End Sub

    Private Sub miDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDuzelt.Click
        SatirDuzelt()
    End Sub

    Private Sub btnKlavye1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye1.Click
        ' LoadKeyboard receives the current document number and its result replaces it. If it
        ' raises an error, the assignment is skipped and the text stays as it was.
        On Error Resume Next
        Me.txtBelgeNo.Text = LoadKeyboard(Me.txtBelgeNo.Text)
    End Sub


    Private Sub txtBarcode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarcode.KeyPress
        ' Only Enter (character code 13) starts the search, with the KeyPress arguments passed on.
        ' Other keys type normally.
        If Asc(e.KeyChar) = 13 Then cmdBul_Click(sender, e)  'Enter'a basıldı
    End Sub

    Private Sub chkBarkodVarsaDevam_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBarkodVarsaDevam.CheckStateChanged
        ' The check state is kept as 1 or 0 in the global and saved under the same name, so the
        ' stored value and the global match.
        If chkBarkodVarsaDevam.Checked = True Then
            glb_BarkodVarsaDevam = 1
        Else
            glb_BarkodVarsaDevam = 0
        End If
        SaveSetting("glb_BarkodVarsaDevam", glb_BarkodVarsaDevam)
    End Sub

    Private Sub btnMasraf1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasraf1.Click
        ' The value from InputData replaces txtMasraf1, and ApplyMasraf runs right after so the
        ' new expense takes effect at once.
        txtMasraf1 = InputData(txtMasraf1)
        ApplyMasraf(1, True, False, 1)
    End Sub

End Class
