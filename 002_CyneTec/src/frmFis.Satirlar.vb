' Manages the line items of a stock document form: listing them, showing one in detail, editing or
' deleting it, picking warehouses and the account, and checking for under-shipped order lines. The
' rows live in parallel lists that share one index per line: clSTOK_HAREKETLERI, clSTOKLAR,
' clBEDEN_HAREKETLERI, clCARI_HESAP_HAREKETLERI and, for order shipments, SipSevk_SIPARISLER. Each
' list view row carries index + 1 as its text, and SatirDuzelt and SatirSil parse that text back
' to find the row. After any edit or delete, those lists must be updated before RefreshDetay runs,
' because it rebuilds the whole list view from them. StokDetay only reads the lists to fill a
' full-screen detail panel, and KapanmamisSiparisVarMi applies the same remaining-quantity rule as
' RefreshDetay.
#Region "IMPORTS"
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
#End Region

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Variable Definitions"

#End Region

    ''' <summary>
    ''' Rebuilds the list view from the parallel row lists, colours each row by comparing the
    ''' scanned quantity with the quantity still open on the matching order line, and refreshes the
    ''' reading-count label and the optional export file.
    ''' </summary>
    Private Sub RefreshDetay()
        On Error GoTo HataVar

        Dim cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim cSTOKLAR As clsSTOKLAR
        Dim cSIPARISLER As clsSIPARISLER
        Dim y As ListViewItem
        Dim lCounter As Long
        Dim nSIRA As Long = 0
        Dim Iskontolar(6) As Double

        cSTOKLAR = New clsSTOKLAR(True, False)
        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cSIPARISLER = New clsSIPARISLER(True, False)
        Dim BedenOzAdi As String
        Dim Kalan_Miktar As Double = 0
        Dim SiparisNo As String = ""

        Dim nBeden As Long
        Dim nRenk As Long
        Dim nOkutmaSayisi As Long = 0

        ' Hidden while rows are added so the list is not repainted once per row; both the normal
        ' exit and the error handler show it again.
        lwList.Visible = False
        lwList.Items.Clear()

        ' Walks from the last row to the first, so the newest lines appear at the top, while each
        ' item's text still holds its own list index + 1.
        For lCounter = clSTOK_HAREKETLERI.Count - 1 To 0 Step -1
            cSTOKLAR = CType(clSTOKLAR(lCounter), clsSTOKLAR)
            cSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(lCounter), clsSTOK_HAREKETLERI)
            cBEDEN_HAREKETLERI = CType(clBEDEN_HAREKETLERI(lCounter), clsBEDEN_HAREKETLERI)

            Kalan_Miktar = 0
            SiparisNo = ""

            ' Order data exists only for rows whose index is within SipSevk_SIPARISLER. The open
            ' quantity counts only when that order line has the same stock code, and it is clamped
            ' at zero once deliveries exceed the ordered amount.
            If SipSevk_SIPARISLER.Count - 1 >= lCounter Then
                If (CType(SipSevk_SIPARISLER.Item(lCounter), clsSIPARISLER).sip_stok_kod = cSTOK_HAREKETLERI.sth_stok_kod) Then
                    Kalan_Miktar = CType(SipSevk_SIPARISLER.Item(lCounter), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(lCounter), clsSIPARISLER).sip_teslim_miktar
                    If Kalan_Miktar < 0 Then Kalan_Miktar = 0
                End If
                SiparisNo = CType(SipSevk_SIPARISLER.Item(lCounter), clsSIPARISLER).sip_evrakno_seri & "-" & CType(SipSevk_SIPARISLER.Item(lCounter), clsSIPARISLER).sip_evrakno_sira
            End If
            nSIRA += 1

            y = New ListViewItem
            ' SatirDuzelt and SatirSil turn this text back into the list index by subtracting 1,
            ' so it must stay numeric and match the row's position in the parallel lists.
            y.Text = lCounter + 1
            y.SubItems.Add(cSTOKLAR.sto_kod)
            y.SubItems.Add(cSTOKLAR.sto_isim)
            y.SubItems.Add(Format(cSTOK_HAREKETLERI.sth_miktar, "#,##0.00"))
            y.SubItems.Add(Format(Kalan_Miktar, "#,##0.00"))
            ' Fark is open order quantity minus scanned quantity, so a positive value means the
            ' order is not yet filled; for open 10 and scanned 4, Fark is 6.
            Dim Fark As Double = Kalan_Miktar - cSTOK_HAREKETLERI.sth_miktar
            y.SubItems.Add(Format(Fark, "#,##0.00"))
            y.SubItems.Add(cSTOK_HAREKETLERI.sth_aciklama)
            ' In reading-count mode, the line description holds a number. Only numeric
            ' descriptions shorter than five characters are summed into the total shown in
            ' lblOkumaSayisi.
            If glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                If cSTOK_HAREKETLERI.sth_aciklama.Length < 5 And IsNumeric(cSTOK_HAREKETLERI.sth_aciklama) Then
                    nOkutmaSayisi += CLng(cSTOK_HAREKETLERI.sth_aciklama)
                End If
            End If

            ' The size and colour are both packed into BdnHar_BedenNo as (colour - 1) * 40 + size,
            ' size 1 to 40. For 85 that gives size (84 Mod 40) + 1 = 5 and colour (84 \ 40) + 1 = 3;
            ' 30 gives size 30 and colour 1.
            nBeden = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40) + 1
            nRenk = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40) + 1
            BedenOzAdi = ""
            Dim RenkOzAdi As String = ""
            ' Colour and size names are looked up only for stocks that track them; otherwise both
            ' columns stay empty.
            If cSTOKLAR.sto_renkDetayli Then
                RenkOzAdi = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, nRenk)
            End If
            y.SubItems.Add(RenkOzAdi)
            If cSTOKLAR.sto_bedenli_takip Then
                BedenOzAdi = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, nBeden)
            End If
            y.SubItems.Add(BedenOzAdi)
            ' With open 10, scanned 4 is blue, scanned 10 is green and scanned 12 (Fark -2) is
            ' red. A row with no open order quantity, or with nothing scanned against an open
            ' order, gets no colour.
            If Fark > 0 Or Kalan_Miktar = 0 Then
                If cSTOK_HAREKETLERI.sth_miktar > 0 And Fark > 0 Then
                    lwList.Items.Add(y).BackColor = Color.Blue
                ElseIf cSTOK_HAREKETLERI.sth_miktar > 0 And Fark = 0 Then
                    lwList.Items.Add(y).BackColor = Color.Green
                Else
                    lwList.Items.Add(y) 'sipariş dışı bir ürün okuttu, sil butonu çıksın diye.
                End If
            Else
                If Fark = 0 Then
                    lwList.Items.Add(y).BackColor = Color.Green
                Else
                    lwList.Items.Add(y).BackColor = Color.Red
                End If
            End If
        Next lCounter
        ' Runs once after every row is rebuilt, so the recalculation sees the current line list.
        IskontoMasrafHesapla(False)

        If glb_FisSatirAciklama = "OKUMA_SAYISI" Then
            lblOkumaSayisi.Text = nOkutmaSayisi
        Else
            lblOkumaSayisiCaption.Visible = False
            lblOkumaSayisi.Visible = False
        End If
        ' When the global flag is 1, the document's stock lines are written to a file on every
        ' refresh, so the file follows each edit and delete.
        If glb_bUrunOkuturkenFisBilgisiniDosyayaKaydet = 1 Then
            FistekiStoklariDosyayaYaz()
        End If

        lwList.Visible = True
        Exit Sub

HataVar:
        ' bu sorunu cozene kadar listview'yi geri getir.
        lwList.Visible = True
        MsgBox("(RefreshDetay) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Fills the detail panel for the row at nSiraNo and stretches it over the whole primary screen
    ''' working area.
    ''' </summary>
    Private Function StokDetay(ByVal nSiraNo As Integer) As Object
        On Error GoTo HataVar

        Dim cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim cCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
        Dim cSTOKLAR As clsSTOKLAR
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI

        Dim i As Integer
        Dim Iskontolar(6) As Double
        cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cSTOKLAR = New clsSTOKLAR(True, False)
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

        ' The freshly constructed objects above are replaced at once by the entries already stored
        ' at nSiraNo in the parallel lists.
        cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI(nSiraNo)
        cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(nSiraNo)
        cSTOKLAR = clSTOKLAR(nSiraNo)
        cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(nSiraNo)

        lblKodu.Text = cSTOKLAR.sto_kod
        lblIsmi.Text = cSTOKLAR.sto_isim

        lblMiktar.Text = Format(cSTOK_HAREKETLERI.sth_miktar, "#,##0.00")

        Dim BirimAdi As String = ""
        ' sth_birim_pntr selects which of the stock's four unit names to show; 0 or any value
        ' outside 1 to 4 falls back to the first unit.
        Select Case cSTOK_HAREKETLERI.sth_birim_pntr
            Case 1
                BirimAdi = cSTOKLAR.sto_birim1_ad
            Case 2
                BirimAdi = cSTOKLAR.sto_birim2_ad
            Case 3
                BirimAdi = cSTOKLAR.sto_birim3_ad
            Case 4
                BirimAdi = cSTOKLAR.sto_birim4_ad
            Case Else
                BirimAdi = cSTOKLAR.sto_birim1_ad
        End Select

        lblBirim.Text = BirimAdi

        Dim BirimFiyat As Double = 0
        ' Unit price is derived as amount divided by quantity, and stays 0 for a zero quantity
        ' instead of dividing by zero.
        If Not cSTOK_HAREKETLERI.sth_miktar = 0 Then
            BirimFiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar
        End If

        lblBirimFiyat.Text = Format(BirimFiyat, "#,##0.00")
        lblTutar.Text = Format(cSTOK_HAREKETLERI.sth_tutar, "#,##0.00")
        lblProjeKodu.Text = cSTOK_HAREKETLERI.sth_proje_kodu
        lblSorumlulukMerkezi.Text = cSTOK_HAREKETLERI.sth_stok_srm_merkezi

        Dim nBeden As Long
        Dim nRenk As Long
        nBeden = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40) + 1
        nRenk = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40) + 1
        Dim BedenOzAdi As String
        BedenOzAdi = ""
        Dim RenkOzAdi As String = ""
        If cSTOKLAR.sto_bedenli_takip Then
            BedenOzAdi = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, nBeden)
        End If
        If cSTOKLAR.sto_renkDetayli Then
            RenkOzAdi = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, nRenk)
        End If

        lblBeden.Text = BedenOzAdi
        lblRenk.Text = RenkOzAdi


        Dim IskontoPanel As String
        IskontoPanel = ""

        With cSTOK_HAREKETLERI
            ' The Double amount is tested as a Boolean, so discounts are shown only for a non-zero
            ' amount; for a zero amount the label is left empty.
            If (.sth_tutar) Then
                For i = 1 To 6
                    Iskontolar(i) = 0
                Next
                Dim Tutar As Double = .sth_tutar
                If Tutar Then
                    ' Each discount is expressed as a percentage of the amount left after the
                    ' earlier discounts. For amount 200 with discount1 20 and discount2 18, both
                    ' give 10, because 18 is taken against 180.
                    Iskontolar(1) = Math.Round(.sth_iskonto1 / Tutar * 100, 2)
                End If
                Tutar -= .sth_iskonto1

                ' This check is repeated before every division, so a percentage stays 0 once
                ' earlier discounts have brought the remaining amount to exactly zero.
                If Tutar Then
                    Iskontolar(2) = Math.Round(.sth_iskonto2 / Tutar * 100, 2)
                End If
                Tutar -= .sth_iskonto2

                If Tutar Then
                    Iskontolar(3) = Math.Round(.sth_iskonto3 / Tutar * 100, 2)
                End If
                Tutar -= .sth_iskonto3

                If Tutar Then
                    Iskontolar(4) = Math.Round(.sth_iskonto4 / Tutar * 100, 2)
                End If
                Tutar -= .sth_iskonto4

                If Tutar Then
                    Iskontolar(5) = Math.Round(.sth_iskonto5 / Tutar * 100, 2)
                End If
                Tutar -= .sth_iskonto5

                If Tutar Then
                    Iskontolar(6) = Math.Round(.sth_iskonto6 / Tutar * 100, 2)
                End If
                ' Joins the six percentages with "|", for example "10|10|0|0|0|0".
                For i = 1 To 6
                    IskontoPanel &= CStr(Iskontolar(i))
                    If Not i = 6 Then IskontoPanel &= "|"
                Next
            End If
        End With
        lblIskontoDetay.Text = IskontoPanel

        pnlStokDetay.Top = 0
        pnlStokDetay.Left = 0
        pnlStokDetay.Width = Screen.PrimaryScreen.WorkingArea.Width
        pnlStokDetay.Height = Screen.PrimaryScreen.WorkingArea.Height
        pnlStokDetay.Visible = True
        pnlStokDetay.BringToFront()

        Exit Function

HataVar:
        MsgBox("(cmdSatirDuzelt) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    Private Sub cmdSatirDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirDuzelt.Click
        SatirDuzelt()
    End Sub

    ''' <summary>
    ''' Opens an edit form for the focused row and writes its result back into the parallel lists.
    ''' Count documents and light mode use a quantity-only form; all other documents use the full
    ''' line form with order data.
    ''' </summary>
    Private Sub SatirDuzelt()
        On Error GoTo HataVar

        ' Returns without action when no row is focused or its text is not a row number.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        Dim SelectedIndex As Long = CLng(lwList.FocusedItem.Text) - 1

        ' For count documents or light mode, the edited objects replace all three list entries
        ' only when the form returns Ok.
        If (EvrakTuru = typEvrakTuru.Sayim_Sayim Or glb_bLightMod) Then
            'Sayım seçildi ise direkt miktar girilecek
            Dim x As New frmFisItemSayim
            With x
                .cCARI_HESAPLAR = cCARI_HESAPLAR
                .cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(SelectedIndex)
                .cSTOKLAR = clSTOKLAR(SelectedIndex)
                .cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(SelectedIndex)
                .EvrakTuru = EvrakTuru
                .FormEdit()

                If .Result = MsgBoxResult.Ok Then
                    clSTOK_HAREKETLERI(SelectedIndex) = .cSTOK_HAREKETLERI
                    clSTOKLAR(SelectedIndex) = .cSTOKLAR
                    clBEDEN_HAREKETLERI(SelectedIndex) = .cBEDEN_HAREKETLERI
                    RefreshDetay()
                End If
                .Dispose()
            End With
        Else


            Dim nMiktar As Double = CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI).sth_miktar

            ' A row whose quantity is zero or negative cannot be edited when the global flag is 1.
            If nMiktar <= 0 And glb_bMiktarSifirIseSatirMiktariDegistirilemesin = 1 Then
                MsgBox("Miktar değiştirilemez !", MsgBoxStyle.Information)
                Exit Sub
            End If

            Dim x As New frmFisItem
            With x
                ' When a zero-quantity row is opened and SatirCounter has already reached
                ' glb_MaxSatirGiris, the form still opens but its save button is disabled.
                If nMiktar = 0 And SatirCounter >= glb_MaxSatirGiris Then
                    MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                    x.cmdKaydet.Enabled = False
                End If

                .cCARI_HESAPLAR = cCARI_HESAPLAR
                .cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI(SelectedIndex)
                .cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(SelectedIndex)
                .cSTOKLAR = clSTOKLAR(SelectedIndex)
                .cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(SelectedIndex)
                ' The open order quantity is passed only when the order list has an entry at this
                ' index.
                If SipSevk_SIPARISLER.Count - 1 >= SelectedIndex Then
                    .SipKalanMiktar = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_teslim_miktar
                End If
                .SipSevk_SIPARISLER = SipSevk_SIPARISLER
                .clSTOK_HAREKETLERI = clSTOK_HAREKETLERI
                .EvrakTuru = EvrakTuru
                .bEditIndirimSatir = bEditIndirimSatir
                .bEditIndirimGenel = bEditIndirimGenel
                .FormEdit()

                If .Result = MsgBoxResult.Ok Then

                    ' A row moving from zero to a positive quantity counts as one more scanned
                    ' line, matching the decrement in SatirSil.
                    If nMiktar = 0 And CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI).sth_miktar > 0 Then
                        SatirCounter += 1
                    End If

                    ' For order shipments, only the quantity from the form is kept. The amount,
                    ' tax and discounts are recomputed from the order line instead of being taken
                    ' from the form.
                    If SipSevk_SIPARISLER.Count > 0 Then
                        Dim OldMiktar As Double
                        Dim G_Miktar As Double

                        G_Miktar = 0
                        OldMiktar = .cSTOK_HAREKETLERI.sth_miktar
                        With CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI)
                            .sth_miktar = OldMiktar
                            ' G_Miktar is the share of the ordered quantity now on the row; it
                            ' stays 0 when the order quantity is zero. For ordered 10 and entered
                            ' 4, it is 0.4.
                            If CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_miktar Then
                                G_Miktar = .sth_miktar / CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_miktar
                            End If
                        End With
                        ' For colour- or size-tracked stocks, the size movement quantity is kept
                        ' equal to the line quantity.
                        If CType(clSTOKLAR(SelectedIndex), clsSTOKLAR).sto_renkDetayli = 1 Or CType(clSTOKLAR(SelectedIndex), clsSTOKLAR).sto_bedenli_takip = 1 Then
                            CType(clBEDEN_HAREKETLERI(SelectedIndex), clsBEDEN_HAREKETLERI).BdnHar_HarGor = OldMiktar
                        End If
                        ' A negative quantity clears the quantity, amount, tax, all six discounts
                        ' and the second quantity to zero.
                        If CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI).sth_miktar < 0 Then
                            With CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI)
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
                        Else
                            ' Every money field is the order's value scaled by G_Miktar. With
                            ' order amount 500 and G_Miktar 0.4, the line amount becomes 200.
                            With CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI)
                                .sth_tutar = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_tutar * G_Miktar
                                .sth_vergi = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_vergi * G_Miktar
                                .sth_iskonto1 = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_iskonto_1 * G_Miktar
                                .sth_iskonto2 = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_iskonto_2 * G_Miktar
                                .sth_iskonto3 = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_iskonto_3 * G_Miktar
                                .sth_iskonto4 = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_iskonto_4 * G_Miktar
                                .sth_iskonto5 = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_iskonto_5 * G_Miktar
                                .sth_iskonto6 = CType(SipSevk_SIPARISLER.Item(SelectedIndex), clsSIPARISLER).sip_iskonto_6 * G_Miktar
                                .sth_miktar2 = .sth_miktar
                            End With
                        End If
                    Else
                        ' Without an order shipment, the four objects returned by the form replace
                        ' the list entries as they are.
                        clCARI_HESAP_HAREKETLERI(SelectedIndex) = .cCARI_HESAP_HAREKETLERI
                        clSTOK_HAREKETLERI(SelectedIndex) = .cSTOK_HAREKETLERI
                        clSTOKLAR(SelectedIndex) = .cSTOKLAR
                        clBEDEN_HAREKETLERI(SelectedIndex) = .cBEDEN_HAREKETLERI
                    End If
                    RefreshDetay()
                End If
                .Dispose()
            End With
        End If
        Exit Sub

HataVar:
        MsgBox("(SatirDuzelt) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirSil.Click
        SatirSil()
    End Sub

    ''' <summary>
    ''' After a Yes, removes the focused row from every parallel list, queues its stored record
    ''' numbers for deletion and rebuilds the view.
    ''' </summary>
    Private Sub SatirSil()
        On Error GoTo HataVar

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        ' The row text is index + 1, so this recovers the position shared by all parallel lists.
        Dim SelectedIndex As Long = CLng(lwList.FocusedItem.Text) - 1
        If MsgBox("Satır silinecektir! Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Satır Sil?") = MsgBoxResult.Yes Then
            WillBeDeleted_StokHar.Add(CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI).sth_RECno) 'fise toplu dosyadan sonradan stok ekledikten sonra kaydedildiğinde kısmi kayıtlar olmasın diye
            WillBeDeleted_BedenHar.Add(CType(clBEDEN_HAREKETLERI(SelectedIndex), clsBEDEN_HAREKETLERI).BdnHar_RECno) 'fise toplu dosyadan sonradan stok ekledikten sonra kaydedildiğinde kısmi kayıtlar olmasın diye
            Dim nSilinenMiktar As Double = CType(clSTOK_HAREKETLERI(SelectedIndex), clsSTOK_HAREKETLERI).sth_miktar
            'Sayın ise direkt silinir
            If Not EvrakTuru = typEvrakTuru.Sayim_Sayim Then
                clCARI_HESAP_HAREKETLERI.RemoveAt(SelectedIndex)
            End If
            clSTOK_HAREKETLERI.RemoveAt(SelectedIndex)
            clSTOKLAR.RemoveAt(SelectedIndex)
            clBEDEN_HAREKETLERI.RemoveAt(SelectedIndex)
            ' Order shipment lists are shortened only when they reach this index, so rows without
            ' order data leave them untouched.
            If SipSevk_SIPARISLER.Count - 1 >= SelectedIndex Then
                SipSevk_SIPARISLER.RemoveAt(SelectedIndex)
                SipSevk_STOKLAR.RemoveAt(SelectedIndex)
                SipSevk_BEDEN_HAREKETLERI.RemoveAt(SelectedIndex)
            End If
            ' Only rows with a non-zero quantity were counted toward SatirCounter, so only those
            ' reduce it.
            If Not nSilinenMiktar = 0 Then SatirCounter -= 1
            RefreshDetay() 'detayi yenıle.
        End If
        Exit Sub

HataVar:
        MsgBox("(SatirSil) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdGirisDepoSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGirisDepoSelect.Click
        On Error GoTo HataVar

        Dim x As New frmDepoSelect

        With x
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then
                ' The chosen warehouse is kept only after Ok, and the text box shows it as
                ' number-name.
                cDEPOLAR_Giris = .cDEPOLAR

                txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi
            End If
            .Dispose()
        End With


        Exit Sub

HataVar:
        MsgBox("(cmdGirisDepoSelect) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdCikisDepoSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCikisDepoSelect.Click
        On Error GoTo HataVar

        Dim x As New frmDepoSelect

        With x
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then
                cDEPOLAR_Cikis = .cDEPOLAR

                txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi
            End If
            .Dispose()
        End With

        Exit Sub

HataVar:
        MsgBox("(cmdCikisDepoSelect) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdCariSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCariSelect.Click
        CariHesapSelect(True)
        ' Processes pending UI messages after the account picker before the sevk address and stock
        ' selection steps start.
        Application.DoEvents()
        ' Only invoices and waybills ask for a delivery address.
        If AnaEvrakTuru = typAnaEvrakTuru.Fatura Or AnaEvrakTuru = typAnaEvrakTuru.Irsaliye Then
            SetCariHesapSevkAdresi(True)
        End If
        StokSec()
    End Sub

    ''' <summary>
    ''' Returns True when any row's open order quantity (ordered minus delivered, clamped at 0, and
    ''' only for a matching stock code) is greater than its scanned quantity.
    ''' </summary>
    Private Function KapanmamisSiparisVarMi() As Boolean
        Dim cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim lCounter As Integer
        Dim SipToplamMiktar As Double
        KapanmamisSiparisVarMi = False
        For lCounter = clSTOK_HAREKETLERI.Count - 1 To 0 Step -1
            cSTOK_HAREKETLERI = CType(clSTOK_HAREKETLERI(lCounter), clsSTOK_HAREKETLERI)
            SipToplamMiktar = 0
            If SipSevk_SIPARISLER.Count - 1 >= lCounter Then
                If (CType(SipSevk_SIPARISLER(lCounter), clsSIPARISLER).sip_stok_kod = cSTOK_HAREKETLERI.sth_stok_kod) Then
                    SipToplamMiktar = CType(SipSevk_SIPARISLER(lCounter), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER(lCounter), clsSIPARISLER).sip_teslim_miktar
                    If SipToplamMiktar < 0 Then SipToplamMiktar = 0
                End If
            End If
            ' The loop does not stop at the first match; it goes on through every row, and the
            ' result is True if any row met this condition.
            If SipToplamMiktar > cSTOK_HAREKETLERI.sth_miktar Then KapanmamisSiparisVarMi = True
        Next
    End Function

End Class
