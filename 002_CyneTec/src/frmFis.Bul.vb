' Handles one barcode scan on the document entry form and turns it into a document line. Bul first
' tries a fast path: the first seven digits of a 13-digit numeric barcode are matched against
' clBarkodlar, and the quantity in the remaining digits is added to the matching row in place.
' Otherwise it opens an item dialog, frmFisItemSayim for counts and light mode or frmFisItem for
' everything else. The accepted line is then merged into an existing row, routed through the order
' shipment lists, or appended as a new row. clSTOK_HAREKETLERI, clBEDEN_HAREKETLERI, clSTOKLAR and
' clBarkodlar are read by the same index i, so rows are only ever appended to them together. Every
' path ends at Cikis, which clears the barcode box, may start the next scan, and turns the
' subtract checkbox off again.
Imports CommDev
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Processes the barcode in txtBarcode and returns nothing useful; callers rely only on its
    ''' side effects on the form's row collections. bFromBarcode is True only for the chained call
    ''' made after an item is accepted. That value keeps the Cikis block from starting yet another
    ''' Bul(False) call, so the two chaining mechanisms cannot feed each other.
    ''' </summary>
    Private Function Bul(ByVal bFromBarcode As Boolean)
        ' Any runtime error jumps to hata, which only shows the error. The Cikis block is skipped
        ' in that case, so the barcode text, focus and the subtract checkbox are left as they
        ' were.
        On Error GoTo hata

        Dim i As Long
        Dim bFound As Boolean
        ' Set when an existing row absorbed the scanned line. A new row is appended only while
        ' this stays False.
        Dim bFoundGroup As Boolean = False
        ' Despite the name, this is set for whichever document type has its grouping flag on, not
        ' only for counts. When it stays False, every accepted line becomes a new row.
        Dim bSayimGruplandi As Boolean = False
        Dim bHemenCikan As Boolean = False
        ' Stays at its default, which is not Ok, unless an item dialog returned Ok. Because the
        ' fast in-place paths jump to Cikis without setting it, they never trigger the
        ' repeat-entry call there.
        Dim dlgResult As MsgBoxResult

        ' Both temporaries are replaced with fresh instances before use in the order shipment
        ' branch. Their initial instances are only placeholders.
        Dim cBEDEN_HAREKETLERITemp As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim sipSEVK_SIPARISLER_Temp As New clsSIPARISLER(True, False)
        bFound = False

        ' In demo mode the document is capped at five lines; the fifth existing row blocks any
        ' further scan.
        If glb_Demo = True Then
            If clSTOK_HAREKETLERI.Count >= 5 Then
                MsgBox("Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        ' Count documents and light mode use the simpler count dialog, while all other documents
        ' go through the full item dialog in the Else branch.
        If EvrakTuru = typEvrakTuru.Sayim_Sayim Or glb_bLightMod = 1 Then
            ' Fast path: a scan whose first seven digits equal clBarkodlar(i) updates row i
            ' directly without opening a dialog. Entry i of clBarkodlar must therefore describe
            ' row i of clSTOK_HAREKETLERI and clBEDEN_HAREKETLERI.
            If glb_bLightMod = 1 And hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
                For i = 0 To clBarkodlar.Count - 1
                    ' Only trimmed 13-character numeric barcodes qualify. Rows recorded with an
                    ' empty clBarkodlar entry can never match, because a seven-character prefix is
                    ' never empty.
                    If Len(Trim(txtBarcode.Text)) = 13 And IsNumeric(Trim(txtBarcode.Text)) Then
                        If Mid(Trim(txtBarcode.Text), 1, 7) = clBarkodlar(i) Then
                            bFound = True
                            Dim dblMiktar As Double
                            Dim dblUnitPrice As Double
                            Dim dblVergi As Double
                            ' Digits 8–9 give the whole part and digits 10–12 give thousandths.
                            ' For "2000123015250", "01" + "525"/1000 yields 1.525, since VB
                            ' converts the string operand and adds numerically.
                            dblMiktar = Mid(Trim(txtBarcode.Text), 8, 2) + Mid(Trim(txtBarcode.Text), 10, 3) / 1000
                            If chkCikar.Checked Then
                                dblMiktar = dblMiktar * -1
                            End If
                            dblUnitPrice = 0
                            ' Unit price is derived from the row's current total. A row with zero
                            ' quantity gives a price of 0, so its amount does not grow with the
                            ' scan.
                            If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar <> 0 Then
                                dblUnitPrice = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_tutar / CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar
                            End If
                            dblVergi = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi
                            ' The total before this scan is kept so the tax can be rescaled in
                            ' proportion once the new total is known.
                            oldTutar = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_tutar

                            ' glb_FisSatirAciklama decides what goes into the row description.
                            ' With BARKOD it holds the last scanned barcode. With OKUMA_SAYISI it
                            ' acts as a read counter: "" becomes 0 and then 1, "3" becomes 4, and
                            ' a non-numeric text is left untouched.
                            If glb_FisSatirAciklama = "BARKOD" Then
                                CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = " " + txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                    CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                End If
                                If IsNumeric(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                    CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = CType(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama, Long) + 1
                                End If
                            End If
                            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                ' The quantity is added before the sign check below. This means a
                                ' subtraction that overshoots is detected on the new sum.
                                .sth_miktar = .sth_miktar + dblMiktar
                            End With


                            ' When subtracting drives the quantity below zero, and only while
                            ' chkCikar is enabled, the row is zeroed instead of going negative.
                            ' The row stays in the list with all amounts, discounts and the size
                            ' quantity set to 0.
                            If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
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
                                CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                            Else
                                With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                    .sth_miktar2 = .sth_miktar2 + dblMiktar
                                    ' The total grows by unit price times scanned quantity. For
                                    ' example, a row with total 100 for quantity 2 gains 75 for a
                                    ' scan of 1.5, giving 175.
                                    .sth_tutar += (dblUnitPrice * dblMiktar)
                                    'Vergi için
                                    If oldTutar <> 0 Then
                                        ' Tax keeps its ratio to the total. Continuing the
                                        ' example, tax 18 on 100 becomes 18 × 175 / 100 = 31.5. A
                                        ' row whose old total was 0 keeps its tax unchanged.
                                        CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi = CType(dblVergi * CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_tutar / oldTutar, Double)
                                    End If
                                End With
                            End If
                            Me.RefreshDetay()

                            ' The row was updated in place, so the dialog is skipped and control
                            ' jumps to Cikis. dlgResult is still not Ok at that point, so no
                            ' follow-up scan is started.
                            GoTo Cikis
                        End If
                    End If
                Next
            End If

            ' The count dialog looks up the item for the trimmed barcode. On Ok it exposes the new
            ' line in cSTOK_HAREKETLERI, cBEDEN_HAREKETLERI and cSTOKLAR, and for non-count
            ' documents in cCARI_HESAP_HAREKETLERI as well.
            Dim fForm As New frmFisItemSayim

            With fForm
                .EvrakTuru = EvrakTuru
                .cCARI_HESAPLAR = cCARI_HESAPLAR
                .FormNew(txtBarcode.Text.Trim)

                If .Result = MsgBoxResult.Ok Then
                    dlgResult = .Result
                    If clSTOK_HAREKETLERI.Count = 0 Then bHemenCikan = True
                    ' Once any item is accepted through this dialog, choosing an order for the
                    ' document is no longer offered.
                    cmdSiparisSelect.Enabled = False
                    bFoundGroup = False
                    ' A real count document only carries quantities. Subtract mode therefore
                    ' negates the quantity, second quantity and size quantity, but not amounts or
                    ' tax.
                    If EvrakTuru = typEvrakTuru.Sayim_Sayim Then
                        If chkCikar.Checked Then
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * -1
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar2 * -1
                            .cBEDEN_HAREKETLERI.BdnHar_HarGor = .cBEDEN_HAREKETLERI.BdnHar_HarGor * -1
                        End If
                        ' Counts are grouped when grouping is on for everything or for count
                        ' documents specifically.
                        If glb_GruplaTumu = 1 Or (AnaEvrakTuru = typAnaEvrakTuru.Sayim And glb_GruplaSayim = 1) Then bSayimGruplandi = True
                        ' glb_Timer collects time-stamped trace text around grouping and refresh.
                        ' It only ever grows here.
                        glb_Timer += vbCrLf + "Gruplamadan önce" + Now.TimeOfDay.ToString
                        If bSayimGruplandi Then
                            For i = 0 To clSTOK_HAREKETLERI.Count - 1
                                ' A count line merges into the first row with the same stock code,
                                ' size number, batch code and lot number. Price and unit are not
                                ' compared for counts.
                                If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod And CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = .cBEDEN_HAREKETLERI.BdnHar_BedenNo _
                                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_parti_kodu = .cSTOK_HAREKETLERI.sth_parti_kodu And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_lot_no = .cSTOK_HAREKETLERI.sth_lot_no Then
                                    bFoundGroup = True
                                    If glb_FisSatirAciklama = "BARKOD" Then
                                        CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = txtBarcode.Text.Trim
                                    ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                        If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                            CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                        End If
                                        If IsNumeric(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                            CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = CType(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama, Long) + 1
                                        End If
                                    End If
                                    With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                        .sth_miktar = .sth_miktar + fForm.cSTOK_HAREKETLERI.sth_miktar
                                    End With

                                    ' The same negative-result clamp applies here, but for counts
                                    ' only the quantities and size quantity are reset.
                                    If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                        With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                            .sth_miktar = 0
                                            .sth_miktar2 = 0
                                        End With
                                        CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                                    Else
                                        With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                            .sth_miktar2 = .sth_miktar2 + fForm.cSTOK_HAREKETLERI.sth_miktar2
                                        End With
                                        CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor + .cBEDEN_HAREKETLERI.BdnHar_HarGor

                                    End If

                                    Exit For
                                End If
                            Next
                        End If
                        ' A line is appended only when nothing absorbed it and subtract mode is
                        ' off. A subtraction with no matching row therefore changes nothing.
                        If bFoundGroup = False And chkCikar.Checked = False Then
                            'SATIR LIMITI
                            If SatirCounter >= glb_MaxSatirGiris Then
                                MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                                txtBarcode.Text = ""
                                txtBarcode.Focus()
                                fForm.Dispose()
                                Exit Function
                            End If

                            If glb_FisSatirAciklama = "BARKOD" Then
                                .cSTOK_HAREKETLERI.sth_aciklama = " " + txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If .cSTOK_HAREKETLERI.sth_aciklama = "" Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = 0
                                End If
                                If IsNumeric(.cSTOK_HAREKETLERI.sth_aciklama) Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = CType(.cSTOK_HAREKETLERI.sth_aciklama, Long) + 1
                                End If
                            End If

                            ' This branch appends to clSTOK_HAREKETLERI, clSTOKLAR and
                            ' clBEDEN_HAREKETLERI only. clCARI_HESAP_HAREKETLERI and clBarkodlar
                            ' are not extended here.
                            clSTOK_HAREKETLERI.Add(.cSTOK_HAREKETLERI)
                            clSTOKLAR.Add(.cSTOKLAR)
                            clBEDEN_HAREKETLERI.Add(.cBEDEN_HAREKETLERI)
                            SatirCounter += 1
                        End If

                    Else
                        ' A non-count document entered in light mode carries money as well, so
                        ' subtract mode also negates the total and tax.
                        If chkCikar.Checked Then
                            .cSTOK_HAREKETLERI.sth_miktar = .cSTOK_HAREKETLERI.sth_miktar * -1
                            .cSTOK_HAREKETLERI.sth_miktar2 = .cSTOK_HAREKETLERI.sth_miktar2 * -1
                            .cSTOK_HAREKETLERI.sth_tutar = .cSTOK_HAREKETLERI.sth_tutar * -1
                            .cSTOK_HAREKETLERI.sth_vergi = .cSTOK_HAREKETLERI.sth_vergi * -1
                            .cBEDEN_HAREKETLERI.BdnHar_HarGor = .cBEDEN_HAREKETLERI.BdnHar_HarGor * -1
                        End If
                        ' Grouping applies when the global flag is on or when the flag for this
                        ' document family (stock slip, invoice, dispatch, order, inter-warehouse
                        ' order or count) is on.
                        If glb_GruplaTumu = 1 Or (AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi And glb_GruplaAmbarFisi = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Fatura And glb_GruplaFatura = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Irsaliye And glb_GruplaIrsaliye = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Siparis And glb_GruplaSiparis = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi And glb_GruplaDepolarArasiSiparis = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Sayim And glb_GruplaSayim = 1) Then bSayimGruplandi = True
                        glb_Timer += vbCrLf + "Gruplamadan önce" + Now.TimeOfDay.ToString
                        If bSayimGruplandi Then
                            For i = 0 To clSTOK_HAREKETLERI.Count - 1
                                ' Unit prices of the new line and the candidate row are compared
                                ' after rounding to two decimals. For example, a row totalling 10
                                ' for quantity 3 (3.333…) merges with a new line of 3.33 for
                                ' quantity 1. A zero quantity on either side yields a price of 0.
                                Dim dblFiyat As Double = 0
                                Dim dblUnitPrice As Double = 0
                                If .cSTOK_HAREKETLERI.sth_miktar <> 0 Then
                                    dblFiyat = .cSTOK_HAREKETLERI.sth_tutar / .cSTOK_HAREKETLERI.sth_miktar
                                End If
                                With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                    If .sth_miktar <> 0 Then
                                        dblUnitPrice = .sth_tutar / .sth_miktar
                                    End If
                                End With
                                ' Besides price, a merge requires the same unit, stock code, tax
                                ' pointer, project, cost center, order record reference, size
                                ' number, batch and lot. Only the first matching row is merged.
                                If Math.Round(dblUnitPrice, 2) = Math.Round(dblFiyat, 2) And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_birim_pntr = .cSTOK_HAREKETLERI.sth_birim_pntr _
                  And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi_pntr = .cSTOK_HAREKETLERI.sth_vergi_pntr _
                  And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_proje_kodu = .cSTOK_HAREKETLERI.sth_proje_kodu And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_srm_merkezi = .cSTOK_HAREKETLERI.sth_stok_srm_merkezi _
                  And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_sip_recid_recno = .cSTOK_HAREKETLERI.sth_sip_recid_recno And CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = .cBEDEN_HAREKETLERI.BdnHar_BedenNo _
                                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_parti_kodu = .cSTOK_HAREKETLERI.sth_parti_kodu And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_lot_no = .cSTOK_HAREKETLERI.sth_lot_no Then
                                    bFoundGroup = True
                                    If glb_FisSatirAciklama = "BARKOD" Then
                                        CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = txtBarcode.Text.Trim
                                    ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                        If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                            CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                        End If
                                        If IsNumeric(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                            CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = CType(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama, Long) + 1
                                        End If
                                    End If
                                    With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                        .sth_miktar = .sth_miktar + fForm.cSTOK_HAREKETLERI.sth_miktar
                                    End With

                                    If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                        With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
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
                                        CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                                    Else
                                        With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                            .sth_miktar2 = .sth_miktar2 + fForm.cSTOK_HAREKETLERI.sth_miktar2
                                            ' On a merge all money fields are summed, so the row's
                                            ' total, tax and six discounts accumulate exactly as
                                            ' if both lines had been entered together.
                                            .sth_tutar = .sth_tutar + fForm.cSTOK_HAREKETLERI.sth_tutar
                                            .sth_vergi = .sth_vergi + fForm.cSTOK_HAREKETLERI.sth_vergi
                                            .sth_iskonto1 = .sth_iskonto1 + fForm.cSTOK_HAREKETLERI.sth_iskonto1
                                            .sth_iskonto2 = .sth_iskonto2 + fForm.cSTOK_HAREKETLERI.sth_iskonto2
                                            .sth_iskonto3 = .sth_iskonto3 + fForm.cSTOK_HAREKETLERI.sth_iskonto3
                                            .sth_iskonto4 = .sth_iskonto4 + fForm.cSTOK_HAREKETLERI.sth_iskonto4
                                            .sth_iskonto5 = .sth_iskonto5 + fForm.cSTOK_HAREKETLERI.sth_iskonto5
                                            .sth_iskonto6 = .sth_iskonto6 + fForm.cSTOK_HAREKETLERI.sth_iskonto6
                                        End With
                                        CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor + .cBEDEN_HAREKETLERI.BdnHar_HarGor

                                    End If

                                    Exit For
                                End If
                            Next
                        End If
                        If bFoundGroup = False And chkCikar.Checked = False Then
                            'SATIR LIMITI
                            If SatirCounter >= glb_MaxSatirGiris Then
                                MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                                txtBarcode.Text = ""
                                txtBarcode.Focus()
                                fForm.Dispose()
                                Exit Function
                            End If

                            If glb_FisSatirAciklama = "BARKOD" Then
                                .cSTOK_HAREKETLERI.sth_aciklama = txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If .cSTOK_HAREKETLERI.sth_aciklama = "" Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = 0
                                End If
                                If IsNumeric(.cSTOK_HAREKETLERI.sth_aciklama) Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = CType(.cSTOK_HAREKETLERI.sth_aciklama, Long) + 1
                                End If
                            End If
                            ' A new row is appended to all four parallel lists plus clBarkodlar.
                            ' When fast grouping is on, the barcode is 13 characters and the
                            ' dialog flags it as a unit barcode, its seven-character prefix is
                            ' stored for the fast path. Otherwise "" is stored, only to keep the
                            ' indexes aligned.
                            clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)
                            clSTOK_HAREKETLERI.Add(.cSTOK_HAREKETLERI)
                            clSTOKLAR.Add(.cSTOKLAR)
                            clBEDEN_HAREKETLERI.Add(.cBEDEN_HAREKETLERI)
                            If hxd_glb_bHizliBirimliBarkodGrupla = 1 And (Len(Trim(txtBarcode.Text)) = 13 And .hxd_bBirimliBarkod = True) Then
                                clBarkodlar.Add(Mid(Trim(txtBarcode.Text), 1, 7))
                            Else
                                clBarkodlar.Add("")
                            End If
                            SatirCounter += 1
                        End If
                    End If
                    glb_Timer += vbCrLf + "Gruplamadan ve Ref once sonra" + Now.TimeOfDay.ToString
                    Me.RefreshDetay()
                    glb_Timer += vbCrLf + "Refresh ten sonra" + Now.TimeOfDay.ToString

                End If
            End With
            fForm.Dispose()
            fForm = Nothing
        Else
            ' Full-document fast path: same prefix match and quantity parsing as the light-mode
            ' path, but discounts are also scaled with the quantity.
            If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
                For i = 0 To clBarkodlar.Count - 1
                    If Len(Trim(txtBarcode.Text)) = 13 And IsNumeric(Trim(txtBarcode.Text)) Then
                        If Mid(Trim(txtBarcode.Text), 1, 7) = clBarkodlar(i) Then
                            bFound = True
                            Dim dblMiktar As Double
                            Dim dblUnitPrice As Double
                            Dim dblVergi As Double
                            Dim dblSthMiktar As Double
                            Dim dblSthIskonto1 As Double
                            Dim dblSthIskonto2 As Double
                            Dim dblSthIskonto3 As Double
                            Dim dblSthIskonto4 As Double
                            Dim dblSthIskonto5 As Double
                            Dim dblSthIskonto6 As Double
                            dblMiktar = Mid(Trim(txtBarcode.Text), 8, 2) + Mid(Trim(txtBarcode.Text), 10, 3) / 1000
                            If chkCikar.Checked Then
                                dblMiktar = dblMiktar * -1
                            End If
                            dblUnitPrice = 0
                            If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar <> 0 Then
                                dblUnitPrice = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_tutar / CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar
                            End If
                            dblVergi = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi
                            oldTutar = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_tutar

                            ' Quantity and discounts are captured before the row is modified. The
                            ' proportional discount update below must use the pre-scan values.
                            dblSthMiktar = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar
                            dblSthIskonto1 = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_iskonto1
                            dblSthIskonto2 = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_iskonto2
                            dblSthIskonto3 = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_iskonto3
                            dblSthIskonto4 = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_iskonto4
                            dblSthIskonto5 = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_iskonto5
                            dblSthIskonto6 = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_iskonto6

                            If glb_FisSatirAciklama = "BARKOD" Then
                                CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                    CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                End If
                                If IsNumeric(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                    CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = CType(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama, Long) + 1
                                End If
                            End If
                            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                .sth_miktar = .sth_miktar + dblMiktar
                            End With


                            If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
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
                                CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                            Else
                                With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                    .sth_miktar2 = .sth_miktar2 + dblMiktar
                                    .sth_tutar += (dblUnitPrice * dblMiktar)
                                    'Vergi için
                                    If oldTutar <> 0 Then
                                        CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi = CType(dblVergi * CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_tutar / oldTutar, Double)
                                    End If
                                    ' Each discount grows by its per-unit share times the scanned
                                    ' quantity. A discount of 10 on quantity 2 becomes 15 after a
                                    ' scan of 1. Rows with zero prior quantity keep their
                                    ' discounts.
                                    If dblSthMiktar <> 0 Then
                                        .sth_iskonto1 = .sth_iskonto1 + dblSthIskonto1 * dblMiktar / dblSthMiktar
                                        .sth_iskonto2 = .sth_iskonto2 + dblSthIskonto2 * dblMiktar / dblSthMiktar
                                        .sth_iskonto3 = .sth_iskonto3 + dblSthIskonto3 * dblMiktar / dblSthMiktar
                                        .sth_iskonto4 = .sth_iskonto4 + dblSthIskonto4 * dblMiktar / dblSthMiktar
                                        .sth_iskonto5 = .sth_iskonto5 + dblSthIskonto5 * dblMiktar / dblSthMiktar
                                        .sth_iskonto6 = .sth_iskonto6 + dblSthIskonto6 * dblMiktar / dblSthMiktar
                                    End If
                                End With
                            End If
                            Me.RefreshDetay()

                            GoTo Cikis
                        End If
                    End If
                Next
            End If

            ' The full item dialog receives the document context: delivery date, document type,
            ' account, order series and sequence, payment plan, outgoing and incoming warehouse
            ' numbers, the selected order lines, the current line list and the discount editing
            ' permissions.
            Dim fForm As New frmFisItem

            With fForm
                .dtTeslimTarihi.Value = dtTeslimTarihi.Value
                .EvrakTuru = EvrakTuru
                .cCARI_HESAPLAR = cCARI_HESAPLAR
                .Sip_EvrakSeri = Sip_EvrakSeri
                .Sip_EvrakSira = Sip_EvrakSira
                .odeme_plan_no = GetCariOdemePlanNo()
                .DepoNo = cDEPOLAR_Cikis.dep_no
                .DepoNo2 = cDEPOLAR_Giris.dep_no
                .SipSevk_SIPARISLER = SipSevk_SIPARISLER
                .clSTOK_HAREKETLERI = clSTOK_HAREKETLERI
                .bEditIndirimSatir = bEditIndirimSatir
                .bEditIndirimGenel = bEditIndirimGenel
                .FormNew(txtBarcode.Text.Trim)

                If .Result = MsgBoxResult.Ok Then
                    dlgResult = .Result
                    If clSTOK_HAREKETLERI.Count = 0 Then bHemenCikan = True

                    ' Subtract mode flips the sign of every quantity and money field of the new
                    ' line. A later merge or clamp then works with plain addition.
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

                    ' When order lines were selected for shipment, the scanned item is handled
                    ' against them instead of the normal grouping.
                    If SipSevk_SIPARISLER.Count > 0 Then
                        ' If SipMiktarKontrol returns False the scan is abandoned with nothing
                        ' added. The dialog is disposed here because Exit Function skips the later
                        ' Dispose.
                        If SipMiktarKontrol(.cSTOK_HAREKETLERI, .cBEDEN_HAREKETLERI) = False Then
                            txtBarcode.Text = ""
                            txtBarcode.Focus()
                            fForm.Dispose()
                            Exit Function
                        End If

                        ' SiparisSevkinIcineEkle is given the new line's records. Only its False
                        ' result, combined with glb_bSpDisiUrunEklemeyeIzinVer = 1 and subtract
                        ' mode off, leads to appending the line as a new row.
                        Dim bSpDisiUrunEklemeyeIzinVer As Boolean = SiparisSevkinIcineEkle(.cSTOK_HAREKETLERI, .cBEDEN_HAREKETLERI, .cSTOKLAR, .cCARI_HESAP_HAREKETLERI)
                        If glb_bSpDisiUrunEklemeyeIzinVer = 1 And bSpDisiUrunEklemeyeIzinVer = False And chkCikar.Checked = False Then
                            'SATIR LIMITI
                            If SatirCounter >= glb_MaxSatirGiris Then
                                MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                                txtBarcode.Text = ""
                                txtBarcode.Focus()
                                fForm.Dispose()
                                Exit Function
                            End If

                            If glb_FisSatirAciklama = "BARKOD" Then
                                ' In BARKOD mode the scanned barcode is appended, after a space,
                                ' to whatever description the dialog produced rather than
                                ' replacing it.
                                .cSTOK_HAREKETLERI.sth_aciklama += " " + txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If .cSTOK_HAREKETLERI.sth_aciklama = "" Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = 0
                                End If
                                If IsNumeric(.cSTOK_HAREKETLERI.sth_aciklama) Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = CType(.cSTOK_HAREKETLERI.sth_aciklama, Long) + 1
                                End If
                            End If

                            clSTOK_HAREKETLERI.Add(.cSTOK_HAREKETLERI)
                            clBEDEN_HAREKETLERI.Add(.cBEDEN_HAREKETLERI)
                            clSTOKLAR.Add(.cSTOKLAR)
                            clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)

                            ' A matching entry is added to each order shipment list: a blank order
                            ' line with this stock code, unit and zero amount, empty stock data,
                            ' and a size record with the same size number. This keeps
                            ' SipSevk_SIPARISLER, SipSevk_STOKLAR and SipSevk_BEDEN_HAREKETLERI
                            ' the same length.
                            sipSEVK_SIPARISLER_Temp = New clsSIPARISLER(True, False)
                            sipSEVK_SIPARISLER_Temp.sip_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod
                            sipSEVK_SIPARISLER_Temp.sip_birim_pntr = .cSTOK_HAREKETLERI.sth_birim_pntr
                            sipSEVK_SIPARISLER_Temp.sip_tutar = 0
                            cBEDEN_HAREKETLERITemp = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                            cBEDEN_HAREKETLERITemp.BdnHar_BedenNo = .cBEDEN_HAREKETLERI.BdnHar_BedenNo
                            SipSevk_SIPARISLER.Add(sipSEVK_SIPARISLER_Temp)
                            SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                            SipSevk_BEDEN_HAREKETLERI.Add(cBEDEN_HAREKETLERITemp)

                            SatirCounter += 1
                        End If
                    Else
                        cmdSiparisSelect.Enabled = False
                        bFoundGroup = False
                        If glb_GruplaTumu = 1 Or (AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi And glb_GruplaAmbarFisi = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Fatura And glb_GruplaFatura = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Irsaliye And glb_GruplaIrsaliye = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Siparis And glb_GruplaSiparis = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi And glb_GruplaDepolarArasiSiparis = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Sayim And glb_GruplaSayim = 1) Then bSayimGruplandi = True
                        glb_Timer += vbCrLf + "Gruplamadan önce" + Now.TimeOfDay.ToString
                        If bSayimGruplandi Then
                            For i = 0 To clSTOK_HAREKETLERI.Count - 1
                                ' Besides unit price, the per-unit value of each of the six
                                ' discounts is compared, rounded to four decimals. Two lines with
                                ' the same total but different discount splits stay separate.
                                Dim dblFiyat As Double = 0
                                Dim dblUnitPrice As Double = 0
                                Dim dblSth_iskonto1_Fiyat As Double = 0
                                Dim dblSth_iskonto2_Fiyat As Double = 0
                                Dim dblSth_iskonto3_Fiyat As Double = 0
                                Dim dblSth_iskonto4_Fiyat As Double = 0
                                Dim dblSth_iskonto5_Fiyat As Double = 0
                                Dim dblSth_iskonto6_Fiyat As Double = 0
                                Dim dblSth_iskonto1_Fiyat_Yeni As Double = 0
                                Dim dblSth_iskonto2_Fiyat_Yeni As Double = 0
                                Dim dblSth_iskonto3_Fiyat_Yeni As Double = 0
                                Dim dblSth_iskonto4_Fiyat_Yeni As Double = 0
                                Dim dblSth_iskonto5_Fiyat_Yeni As Double = 0
                                Dim dblSth_iskonto6_Fiyat_Yeni As Double = 0
                                ' For example, a new line of quantity 4 with total 20 and first
                                ' discount 2 gives a price of 5 and a first-discount rate of 0.5.
                                ' A zero quantity leaves all rates at 0.
                                If .cSTOK_HAREKETLERI.sth_miktar <> 0 Then
                                    dblFiyat = .cSTOK_HAREKETLERI.sth_tutar / .cSTOK_HAREKETLERI.sth_miktar
                                    dblSth_iskonto1_Fiyat_Yeni = .cSTOK_HAREKETLERI.sth_iskonto1 / .cSTOK_HAREKETLERI.sth_miktar
                                    dblSth_iskonto2_Fiyat_Yeni = .cSTOK_HAREKETLERI.sth_iskonto2 / .cSTOK_HAREKETLERI.sth_miktar
                                    dblSth_iskonto3_Fiyat_Yeni = .cSTOK_HAREKETLERI.sth_iskonto3 / .cSTOK_HAREKETLERI.sth_miktar
                                    dblSth_iskonto4_Fiyat_Yeni = .cSTOK_HAREKETLERI.sth_iskonto4 / .cSTOK_HAREKETLERI.sth_miktar
                                    dblSth_iskonto5_Fiyat_Yeni = .cSTOK_HAREKETLERI.sth_iskonto5 / .cSTOK_HAREKETLERI.sth_miktar
                                    dblSth_iskonto6_Fiyat_Yeni = .cSTOK_HAREKETLERI.sth_iskonto6 / .cSTOK_HAREKETLERI.sth_miktar
                                End If
                                With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                    If .sth_miktar <> 0 Then
                                        dblUnitPrice = .sth_tutar / .sth_miktar
                                        dblSth_iskonto1_Fiyat = .sth_iskonto1 / .sth_miktar
                                        dblSth_iskonto2_Fiyat = .sth_iskonto2 / .sth_miktar
                                        dblSth_iskonto3_Fiyat = .sth_iskonto3 / .sth_miktar
                                        dblSth_iskonto4_Fiyat = .sth_iskonto4 / .sth_miktar
                                        dblSth_iskonto5_Fiyat = .sth_iskonto5 / .sth_miktar
                                        dblSth_iskonto6_Fiyat = .sth_iskonto6 / .sth_miktar
                                    End If
                                End With
                                ' For inter-warehouse order slips going into the warehouse
                                ' numbered glb_Tamir_dep_no, with the option flag set, a merge
                                ' also requires an identical description. Lines that differ only
                                ' in description stay separate.
                                If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1 And glb_Tamir_dep_no = cDEPOLAR_Giris.dep_no Then
                                    If Math.Round(dblSth_iskonto1_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto1_Fiyat, 4) And Math.Round(dblSth_iskonto2_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto2_Fiyat, 4) And Math.Round(dblSth_iskonto3_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto3_Fiyat, 4) And Math.Round(dblSth_iskonto4_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto4_Fiyat, 4) And Math.Round(dblSth_iskonto5_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto5_Fiyat, 4) And Math.Round(dblSth_iskonto6_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto6_Fiyat, 4) And Math.Round(dblUnitPrice, 2) = Math.Round(dblFiyat, 2) And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_birim_pntr = .cSTOK_HAREKETLERI.sth_birim_pntr _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi_pntr = .cSTOK_HAREKETLERI.sth_vergi_pntr _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_proje_kodu = .cSTOK_HAREKETLERI.sth_proje_kodu And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_srm_merkezi = .cSTOK_HAREKETLERI.sth_stok_srm_merkezi _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_sip_recid_recno = .cSTOK_HAREKETLERI.sth_sip_recid_recno And CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = .cBEDEN_HAREKETLERI.BdnHar_BedenNo _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = .cSTOK_HAREKETLERI.sth_aciklama Then
                                        bFoundGroup = True
                                        If glb_FisSatirAciklama = "BARKOD" Then
                                            ' After a match, BARKOD mode overwrites the
                                            ' description with the barcode. As a result, later
                                            ' scans in the description-sensitive case compare
                                            ' against that text.
                                            CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = " " + txtBarcode.Text.Trim
                                        ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                            If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                                CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                            End If
                                            If IsNumeric(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                                CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = CType(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama, Long) + 1
                                            End If
                                        End If
                                        With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                            .sth_miktar = .sth_miktar + fForm.cSTOK_HAREKETLERI.sth_miktar
                                        End With

                                        If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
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
                                            CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                                        Else
                                            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                                .sth_miktar2 = .sth_miktar2 + fForm.cSTOK_HAREKETLERI.sth_miktar2
                                                .sth_tutar = .sth_tutar + fForm.cSTOK_HAREKETLERI.sth_tutar
                                                .sth_vergi = .sth_vergi + fForm.cSTOK_HAREKETLERI.sth_vergi
                                                .sth_iskonto1 = .sth_iskonto1 + fForm.cSTOK_HAREKETLERI.sth_iskonto1
                                                .sth_iskonto2 = .sth_iskonto2 + fForm.cSTOK_HAREKETLERI.sth_iskonto2
                                                .sth_iskonto3 = .sth_iskonto3 + fForm.cSTOK_HAREKETLERI.sth_iskonto3
                                                .sth_iskonto4 = .sth_iskonto4 + fForm.cSTOK_HAREKETLERI.sth_iskonto4
                                                .sth_iskonto5 = .sth_iskonto5 + fForm.cSTOK_HAREKETLERI.sth_iskonto5
                                                .sth_iskonto6 = .sth_iskonto6 + fForm.cSTOK_HAREKETLERI.sth_iskonto6
                                            End With
                                            CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor + .cBEDEN_HAREKETLERI.BdnHar_HarGor

                                        End If

                                        Exit For
                                    End If
                                Else
                                    ' Normal merge test: every key from the light-mode grouping
                                    ' plus equal per-unit discounts, without comparing
                                    ' descriptions.
                                    If Math.Round(dblSth_iskonto1_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto1_Fiyat, 4) And Math.Round(dblSth_iskonto2_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto2_Fiyat, 4) And Math.Round(dblSth_iskonto3_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto3_Fiyat, 4) And Math.Round(dblSth_iskonto4_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto4_Fiyat, 4) And Math.Round(dblSth_iskonto5_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto5_Fiyat, 4) And Math.Round(dblSth_iskonto6_Fiyat_Yeni, 4) = Math.Round(dblSth_iskonto6_Fiyat, 4) And Math.Round(dblUnitPrice, 2) = Math.Round(dblFiyat, 2) And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_birim_pntr = .cSTOK_HAREKETLERI.sth_birim_pntr _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_kod = .cSTOK_HAREKETLERI.sth_stok_kod And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_vergi_pntr = .cSTOK_HAREKETLERI.sth_vergi_pntr _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_proje_kodu = .cSTOK_HAREKETLERI.sth_proje_kodu And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_stok_srm_merkezi = .cSTOK_HAREKETLERI.sth_stok_srm_merkezi _
                   And CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_sip_recid_recno = .cSTOK_HAREKETLERI.sth_sip_recid_recno And CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = .cBEDEN_HAREKETLERI.BdnHar_BedenNo Then
                                        bFoundGroup = True
                                        If glb_FisSatirAciklama = "BARKOD" Then
                                            CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = " " + txtBarcode.Text.Trim
                                        ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                            If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                                CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                            End If
                                            If IsNumeric(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                                CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama = CType(CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_aciklama, Long) + 1
                                            End If
                                        End If
                                        With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                            .sth_miktar = .sth_miktar + fForm.cSTOK_HAREKETLERI.sth_miktar
                                        End With

                                        If CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI).sth_miktar < 0 And chkCikar.Enabled = True Then
                                            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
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
                                            CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = 0
                                        Else
                                            With CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
                                                .sth_miktar2 = .sth_miktar2 + fForm.cSTOK_HAREKETLERI.sth_miktar2
                                                .sth_tutar = .sth_tutar + fForm.cSTOK_HAREKETLERI.sth_tutar
                                                .sth_vergi = .sth_vergi + fForm.cSTOK_HAREKETLERI.sth_vergi
                                                .sth_iskonto1 = .sth_iskonto1 + fForm.cSTOK_HAREKETLERI.sth_iskonto1
                                                .sth_iskonto2 = .sth_iskonto2 + fForm.cSTOK_HAREKETLERI.sth_iskonto2
                                                .sth_iskonto3 = .sth_iskonto3 + fForm.cSTOK_HAREKETLERI.sth_iskonto3
                                                .sth_iskonto4 = .sth_iskonto4 + fForm.cSTOK_HAREKETLERI.sth_iskonto4
                                                .sth_iskonto5 = .sth_iskonto5 + fForm.cSTOK_HAREKETLERI.sth_iskonto5
                                                .sth_iskonto6 = .sth_iskonto6 + fForm.cSTOK_HAREKETLERI.sth_iskonto6
                                            End With
                                            CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI).BdnHar_HarGor + .cBEDEN_HAREKETLERI.BdnHar_HarGor

                                        End If

                                        Exit For
                                    End If
                                End If

                            Next
                        End If
                        ' Same append rules as the light-mode path: no merge, subtract mode off
                        ' and the row limit not reached. SatirCounter counts only appended rows.
                        If bFoundGroup = False And chkCikar.Checked = False Then
                            'SATIR LIMITI
                            If SatirCounter >= glb_MaxSatirGiris Then
                                MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                                txtBarcode.Text = ""
                                txtBarcode.Focus()
                                fForm.Dispose()
                                Exit Function
                            End If

                            If glb_FisSatirAciklama = "BARKOD" Then
                                .cSTOK_HAREKETLERI.sth_aciklama = " " + txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If .cSTOK_HAREKETLERI.sth_aciklama = "" Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = 0
                                End If
                                If IsNumeric(.cSTOK_HAREKETLERI.sth_aciklama) Then
                                    .cSTOK_HAREKETLERI.sth_aciklama = CType(.cSTOK_HAREKETLERI.sth_aciklama, Long) + 1
                                End If
                            End If
                            clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)
                            clSTOK_HAREKETLERI.Add(.cSTOK_HAREKETLERI)
                            clSTOKLAR.Add(.cSTOKLAR)
                            clBEDEN_HAREKETLERI.Add(.cBEDEN_HAREKETLERI)
                            If hxd_glb_bHizliBirimliBarkodGrupla = 1 And (Len(Trim(txtBarcode.Text)) = 13 And .hxd_bBirimliBarkod = True) Then
                                clBarkodlar.Add(Mid(Trim(txtBarcode.Text), 1, 7))
                            Else
                                clBarkodlar.Add("")
                            End If
                            SatirCounter += 1
                        End If
                    End If

                    ' With serial stock selection from the last product enabled, the dialog is
                    ' closed and Bul runs again at once with bFromBarcode True. That nested call
                    ' finishes completely, including its own Cikis that clears txtBarcode and
                    ' unchecks chkCikar, before this call refreshes the grid.
                    If glb_bSeriStokSecimiEtkinSonUrunden = 1 Then
                        fForm.Dispose()
                        Bul(True)
                    End If
                    glb_Timer += vbCrLf + "Gruplamadan ve Ref once sonra" + Now.TimeOfDay.ToString
                    Me.RefreshDetay()
                    glb_Timer += vbCrLf + "Refresh ten sonra" + Now.TimeOfDay.ToString

                End If
            End With
            fForm.Dispose()
            fForm = Nothing
        End If
' Common exit for all non-error paths: the barcode box is cleared and refocused so the next scan
' starts empty.
Cikis:
        txtBarcode.Text = ""
        txtBarcode.Focus()
        If chkCikar.Checked = False Then
            ' With serial stock selection enabled, each accepted entry made from a normal scan
            ' immediately opens another entry, until a dialog is not confirmed with Ok. Subtract
            ' mode suppresses this.
            If glb_bSeriStokSecimiEtkin = "1" And bFromBarcode = False And dlgResult = MsgBoxResult.Ok Then Bul(False)
        End If
        ' Subtract mode is one-shot: it applies to the scan just processed and must be re-checked
        ' for the next one.
        chkCikar.Checked = False
        Exit Function
' Error handler reached only via On Error; the Exit Function above keeps normal runs from falling
' into it.
hata:
        MsgBox("(Bul) HATA:" & Err.Number & " " & Err.Description)
    End Function

End Class
