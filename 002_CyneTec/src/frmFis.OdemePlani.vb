' Covers several parts of a form: checking quantities against an order, applying payment-plan
' discounts, clearing taxes, selection dialogs and small UI event handlers. Most routines work on
' form-level lists held in the same partial class, chiefly clSTOK_HAREKETLERI and the
' index-aligned order lists SipSevk_SIPARISLER and SipSevk_BEDEN_HAREKETLERI. Payment-plan
' handling first checks whether the local SQL Server Compact database has a non-empty
' ODEME_PLANLARI_ISKONTOLAR table. If it does, OdemePlaniChanged resets all discounts and
' reapplies the plan's six rates through ApplyIskonto; otherwise OdemePlaniUygula recomputes each
' line with CariStokIskontoUygula. Selection dialogs copy their result into form state and a text
' box, then are disposed.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides whether line c1 with size cBHar may be added to an order-based shipment. It returns
    ''' True only by reaching the end or when order selection is off. Every rejection, and any
    ''' runtime error, leaves through Exit Function or the HATA label, which returns the default
    ''' False.
    ''' </summary>
    Private Function SipMiktarKontrol(ByVal c1 As clsSTOK_HAREKETLERI, ByVal cBHar As clsBEDEN_HAREKETLERI) As Boolean
        On Error GoTo HATA
        Dim miktar As Double
        Dim top_teslim As Double
        Dim siptop_miktar As Double
        Dim command As New SqlCommand
        Dim bSonuc As Boolean = False
        Dim clBeden1 As clsBEDEN_HAREKETLERI
        Dim clTmpBedn As clsSTOK_HAREKETLERI
        Dim clSIPARISLER As ArrayList
        Dim lCount As Long
        Dim bBeden As Boolean
        Dim bFound As Boolean

        bFound = False
        bBeden = False

        clSIPARISLER = New ArrayList
        clBeden1 = New clsBEDEN_HAREKETLERI
        clTmpBedn = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        ' When glb_SiparisSecimiValue is 0 there is no order link, so any line passes without
        ' checks.
        If glb_SiparisSecimiValue = 0 Then Return True
        'Siparişle sevk ediliyor
        For lCount = 0 To SipSevk_SIPARISLER.Count - 1
            ' VB's And binds tighter than Or, so the size test reads "equal size, or (order size 0
            ' and line size 1)". An order row without a size therefore matches a line on size 1.
            ' And/Or do not short-circuit, so every CType here is evaluated.
            If CType(SipSevk_SIPARISLER(lCount), clsSIPARISLER).sip_stok_kod = c1.sth_stok_kod And (CType(SipSevk_BEDEN_HAREKETLERI(lCount), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = cBHar.BdnHar_BedenNo Or CType(SipSevk_BEDEN_HAREKETLERI(lCount), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = 0 And cBHar.BdnHar_BedenNo = 1) Then
                bBeden = True
                ' Adds up the still-open quantity over all matching order rows. For example, rows
                ' ordered 10 with 4 delivered and 5 with 0 delivered give 11.
                siptop_miktar += CType(SipSevk_SIPARISLER(lCount), clsSIPARISLER).sip_miktar - CType(SipSevk_SIPARISLER(lCount), clsSIPARISLER).sip_teslim_miktar
                ' Reads clSTOK_HAREKETLERI at the same index as the order row, so that list must
                ' have at least as many items as SipSevk_SIPARISLER. A shorter list raises an
                ' error and jumps to HATA.
                top_teslim += CType(clSTOK_HAREKETLERI(lCount), clsSTOK_HAREKETLERI).sth_miktar
            End If
        Next lCount
        'cbeden kontrol
        If bBeden = False Then
            ' A stock code missing from the order is rejected only when adding items outside the
            ' order is not allowed (flag 0).
            If glb_bSpDisiUrunEklemeyeIzinVer = 0 Then
                MsgBox("Stok siparişin içerisinde bulunmuyor.")
                Exit Function
            End If
        End If
        'sipariş miktarından büyük olduğunu kontrol et.
        If glb_SipFazlaGonderilmesin = 1 Then
            ' Example: 6 open on the order, 4 already on matching lines and a new quantity of 3
            ' gives 7 > 6, so the line is refused. Exactly 6 would be accepted.
            If (c1.sth_miktar + top_teslim) > siptop_miktar Then
                MsgBox("Sipariş Miktarı : " & siptop_miktar & vbCrLf & "Çıkılan Miktar : " & c1.sth_miktar + top_teslim & vbCrLf & "Miktar sipariş miktarından fazla olamaz.")
                Exit Function
            End If
        End If

        If glb_bSpDisiUrunEklemeyeIzinVer = 0 Then
            bBeden = False
            ' Repeats the stock-and-size match over SipSevk_BEDEN_HAREKETLERI, stopping at the
            ' first hit. It indexes SipSevk_SIPARISLER with the same counter, so both lists must
            ' stay aligned.
            For lCount = 0 To SipSevk_BEDEN_HAREKETLERI.Count - 1
                If CType(SipSevk_SIPARISLER(lCount), clsSIPARISLER).sip_stok_kod = c1.sth_stok_kod And (CType(SipSevk_BEDEN_HAREKETLERI(lCount), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = cBHar.BdnHar_BedenNo Or cBHar.BdnHar_BedenNo = 1 And CType(SipSevk_BEDEN_HAREKETLERI(lCount), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = 0) Then
                    bBeden = True
                    Exit For
                End If
            Next lCount
            If bBeden = False Then
                MsgBox("Renk/Beden siparişin içerisinde bulunmuyor veya aynı değil.")
                Exit Function
            End If
        End If
        Return True
HATA:
        ' Only reports the routine name. Execution then falls to End Function, so the caller gets
        ' False.
        MsgBox("(SipMiktarKontrol)")
    End Function

    Private Sub cmdTeslimTuru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTeslimTuru.Click
        On Error GoTo HATA
        Dim frmSelect As New frmTemsilTuruSelect
        With frmSelect
            ' Shows the delivery-type picker. Result is read after FormSelect returns.
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then
                ' Keeps the whole selected record in cTESLIM_TURLERI, while the text box shows
                ' only its code.
                cTESLIM_TURLERI = .cTESLIM_TURLERI
                txtTeslimTuru.Text = cTESLIM_TURLERI.tslt_kod
            End If

        End With
        frmSelect.Dispose()
        frmSelect = Nothing
        Exit Sub
HATA:
        MsgBox("(cmdTeslimTuru) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        On Error Resume Next
        ' Focuses the barcode box once each time TabPage2 becomes the selected tab. Selecting any
        ' other tab re-arms bFirstCom, so returning to TabPage2 focuses it again.
        If Me.TabControl1.SelectedIndex = Me.TabControl1.TabPages.IndexOf(Me.TabPage2) Then
            If bFirstCom = True Then
                txtBarcode.Focus()
                bFirstCom = False
            End If
        Else
            bFirstCom = True
        End If

    End Sub

    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEkle.Click
        ' The barcode field is emptied before Bul(False) runs, so Bul works with an empty barcode.
        txtBarcode.Text = ""
        Bul(False)
    End Sub

    Private Sub cboODEMEPLANI_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboODEMEPLANI.SelectedIndexChanged
        On Error GoTo hata
        Dim command As New SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim bExist As Boolean
        Dim bFound As Boolean
        bFound = False

        command.Connection = dbConnCE
        ' Checks that the table exists first, because selecting from a missing table in SQL Server
        ' Compact raises an error.
        command.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_PLANLARI_ISKONTOLAR'"
        reader = command.ExecuteReader
        If reader.Read Then
            bExist = True
        Else
            bExist = False
        End If
        reader.Close()
        reader.Dispose()

        If bExist = True Then
            command.CommandText = "SELECT * FROM ODEME_PLANLARI_ISKONTOLAR"
            reader = command.ExecuteReader
            ' A single row is enough; the content is not read here, only whether the table has any
            ' rows.
            If reader.Read Then
                bFound = True
            End If
        End If
        reader.Close()
        reader.Dispose()
        command.Dispose()
        'talimat varsa
        If bFound = True Then
            ' Without rows in ODEME_PLANLARI_ISKONTOLAR, changing the plan selection does nothing
            ' to the lines.
            Call OdemePlaniChanged()
        Else
        End If
        Exit Sub
hata:
        MsgBox("(cboODEMEPLANI_SelectedIndexChanged) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Applies the selected payment plan to all lines and returns no value. With rows in
    ''' ODEME_PLANLARI_ISKONTOLAR it uses OdemePlaniChanged. Otherwise it rebuilds each line through
    ''' CariStokIskontoUygula.
    ''' </summary>
    Private Function OdemePlaniUygula()
        On Error GoTo hata
        Dim command As New SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim bExist As Boolean
        Dim bFound As Boolean
        Dim lCount As Integer
        Dim ODEMETERMINNO As Integer
        Dim ODEMENO As Integer
        Dim STOKHAR As clsSTOK_HAREKETLERI
        Dim STOKHAR2 As clsSTOK_HAREKETLERI
        Dim strArr() As String

        Dim bDoviz_Fl As Boolean
        bFound = False

        command.Connection = dbConnCE
        command.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_PLANLARI_ISKONTOLAR'"
        reader = command.ExecuteReader
        If reader.Read Then
            bExist = True
        Else
            bExist = False
        End If
        reader.Close()
        reader.Dispose()

        If bExist = True Then
            command.CommandText = "SELECT * FROM ODEME_PLANLARI_ISKONTOLAR"
            reader = command.ExecuteReader

            If reader.Read Then
                bFound = True
            End If
        End If
        reader.Close()
        reader.Dispose()
        command.Dispose()
        'talimat varsa
        If bFound = True Then
            Call OdemePlaniChanged()
        Else
            'Talimat yoksa
            If cboODEMEPLANI.SelectedIndex >= 0 Then
                ' Combo items are comma-separated text whose first field is the plan number, e.g.
                ' "3,xyz" gives ODEMETERMINNO 3. With no selection ODEMETERMINNO stays 0.
                strArr = Split(CType(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), String), ",")
                ' A non-numeric first field stops the routine before any line is touched.
                If (Not IsNumeric(strArr(0))) Then
                    Exit Function
                End If
                ODEMETERMINNO = CType(strArr(0), Integer)
            End If

            ' The customer's cari_satis_fk chooses the price/discount number; zero or negative
            ' falls back to 1.
            If cCARI_HESAPLAR.cari_satis_fk > 0 Then
                ODEMENO = cCARI_HESAPLAR.cari_satis_fk
            Else
                ODEMENO = 1
            End If
            If glb_OnlineStokKartlari = 1 Then
                bDoviz_Fl = True
            End If
            For lCount = 0 To clSTOK_HAREKETLERI.Count - 1
                STOKHAR = CType(clSTOK_HAREKETLERI(lCount), clsSTOK_HAREKETLERI)
                ' Each line is replaced in place by what CariStokIskontoUygula returns, one index
                ' at a time.
                clSTOK_HAREKETLERI(lCount) = CariStokIskontoUygula(bDoviz_Fl, ODEMENO, ODEMETERMINNO, STOKHAR)
            Next lCount
        End If
        Exit Function
hata:
        RaiseError("OdemePlaniUygula")
    End Function
    ''' <summary>
    ''' Reads the six discount rates of the selected plan and, when any is positive, clears all
    ''' current discounts. It then keeps rates only on lines already tied to this plan through
    ''' sth_odeme_op and applies each positive rate through ApplyIskonto.
    ''' </summary>
    Private Function OdemePlaniChanged()
        On Error GoTo hata
        Dim dblISKONTO1 As Double
        Dim dblISKONTO2 As Double
        Dim dblISKONTO3 As Double
        Dim dblISKONTO4 As Double
        Dim dblISKONTO5 As Double
        Dim dblISKONTO6 As Double
        Dim lngOdemePlaniNo As Long
        Dim lngRowIndex As Long
        Dim strArr() As String


        'iskonto at
        lngOdemePlaniNo = 0
        If cboODEMEPLANI.SelectedIndex >= 0 Then
            strArr = Split(CType(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), String), ",")

            If (Not IsNumeric(strArr(0))) Then
                Exit Function
            End If
            lngOdemePlaniNo = CType(strArr(0), Long)
            ' GetOdemePlaniIskonto is called once per discount slot 1 to 6 with the same plan
            ' number.
            dblISKONTO1 = GetOdemePlaniIskonto(lngOdemePlaniNo, 1)
            dblISKONTO2 = GetOdemePlaniIskonto(lngOdemePlaniNo, 2)
            dblISKONTO3 = GetOdemePlaniIskonto(lngOdemePlaniNo, 3)
            dblISKONTO4 = GetOdemePlaniIskonto(lngOdemePlaniNo, 4)
            dblISKONTO5 = GetOdemePlaniIskonto(lngOdemePlaniNo, 5)
            dblISKONTO6 = GetOdemePlaniIskonto(lngOdemePlaniNo, 6)

            ' The reset below runs only if at least one rate is positive. If all six are 0,
            ' existing discounts and expenses stay as they are.
            If dblISKONTO1 > 0 Or dblISKONTO2 > 0 Or dblISKONTO3 > 0 Or dblISKONTO4 > 0 Or dblISKONTO5 > 0 Or dblISKONTO6 > 0 Then

                'İskontoları sıfırla ötür ihraçtır diye ani geçmesin.
                txtIskonto1.Text = 0
                ' The six percent boxes and six amount boxes are set to 0 so no earlier discount
                ' carries over into the new plan.
                txtIskonto2.Text = 0
                txtIskonto3.Text = 0
                txtIskonto4.Text = 0
                txtIskonto5.Text = 0
                txtIskonto6.Text = 0

                txtIskontoTutar1.Text = 0
                txtIskontoTutar2.Text = 0
                txtIskontoTutar3.Text = 0
                txtIskontoTutar4.Text = 0
                txtIskontoTutar5.Text = 0
                txtIskontoTutar6.Text = 0

                'eğer öteki varsa er bak.
                bEditIndirimSatir(1) = True
                ' All six discount slots are flagged in both the line array and the general array.
                bEditIndirimSatir(2) = True
                bEditIndirimSatir(3) = True
                bEditIndirimSatir(4) = True
                bEditIndirimSatir(5) = True
                bEditIndirimSatir(6) = True

                bEditIndirimGenel(1) = True
                bEditIndirimGenel(2) = True
                bEditIndirimGenel(3) = True
                bEditIndirimGenel(4) = True
                bEditIndirimGenel(5) = True
                bEditIndirimGenel(6) = True

                txtMasraf1.Text = 0
                ' Only the first expense box is cleared, but four expense slots are flagged in
                ' each array.
                txtMasrafTutar1.Text = 0

                bEditMasrafSatir(1) = True
                bEditMasrafSatir(2) = True
                bEditMasrafSatir(3) = True
                bEditMasrafSatir(4) = True

                bEditMasrafGenel(1) = True
                bEditMasrafGenel(2) = True
                bEditMasrafGenel(3) = True
                bEditMasrafGenel(4) = True

                For lngRowIndex = 0 To clSTOK_HAREKETLERI.Count - 1
                    ' Lines whose sth_odeme_op is positive and equal to the selected plan keep
                    ' their discounts. Lines with no plan (0) or another plan get all six line
                    ' discounts zeroed.
                    If CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_odeme_op > 0 And CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_odeme_op = lngOdemePlaniNo Then
                        'bir şey yapma.
                    Else
                        CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_iskonto1 = 0
                        CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_iskonto2 = 0
                        CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_iskonto3 = 0
                        CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_iskonto4 = 0
                        CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_iskonto5 = 0
                        CType(clSTOK_HAREKETLERI(lngRowIndex), clsSTOK_HAREKETLERI).sth_iskonto6 = 0

                    End If
                Next
            End If

            ' Example: rates 5, 0, 2, 0, 0, 0 fill txtIskonto1 with 5 and txtIskonto3 with 2 and
            ' call ApplyIskonto for slots 1 and 3 only.
            If dblISKONTO1 > 0 Then
                txtIskonto1.Text = dblISKONTO1
                Call ApplyIskonto(1, True, False, 1)
            End If
            If dblISKONTO2 > 0 Then
                txtIskonto2.Text = dblISKONTO2
                Call ApplyIskonto(2, True, False, 1)
            End If
            If dblISKONTO3 > 0 Then
                txtIskonto3.Text = dblISKONTO3
                Call ApplyIskonto(3, True, False, 1)
            End If
            If dblISKONTO4 > 0 Then
                txtIskonto4.Text = dblISKONTO4
                Call ApplyIskonto(4, True, False, 1)
            End If
            If dblISKONTO5 > 0 Then
                txtIskonto5.Text = dblISKONTO5
                Call ApplyIskonto(5, True, False, 1)
            End If
            If dblISKONTO6 > 0 Then
                txtIskonto6.Text = dblISKONTO6
                Call ApplyIskonto(6, True, False, 1)
            End If
            ' RefreshDetay runs only when there are lines, even if no rate was applied.
            If clSTOK_HAREKETLERI.Count > 0 Then
                Call RefreshDetay()
            End If
        Else

        End If
        Exit Function
hata:
        RaiseError("OdemePlaniChanged")
    End Function

    Private Sub txtAciklama_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAciklama.LostFocus
        ' Any apostrophe typed into the description is turned into a space when the box loses
        ' focus.
        txtAciklama.Text = Replace(txtAciklama.Text, "'", " ")
    End Sub

    Private Sub cmdSevkAdresi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSevkAdresi.Click
        Call SevkAdresiSec()
    End Sub

    Private Function SevkAdresiSec()
        On Error GoTo HATA
        Dim frmSelect As frmCariHesapAdresSelect
        Dim strCariKod As String
        ' A customer must be chosen first, because the address list is filtered by its cari_kod.
        If IsNothing(cCARI_HESAPLAR) = True Then
            MsgBox("Önce Cari hesap seçmelisiniz !", MsgBoxStyle.Information)
            Exit Function
        End If
        strCariKod = cCARI_HESAPLAR.cari_kod
        frmSelect = New frmCariHesapAdresSelect

        With frmSelect
            .FormShow(strCariKod)
            If .Result = MsgBoxResult.Ok Then
                ' Only the address number of the chosen address is stored in the text box.
                txtSevkAdresi.Text = .cCARI_HESAP_ADRESLERI.adr_adres_no
            End If

        End With
        frmSelect.Dispose()
        frmSelect = Nothing
        Exit Function
HATA:
        MsgBox("(SevkAdresiSec) HELL" & Err.Number & " " & Err.Description)
    End Function

    Private Sub cmdVergileriSifirla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVergileriSifirla.Click
        Call VergileriSifirla()
    End Sub

    Private Function VergileriSifirla()
        On Error GoTo hata
        Dim STOKHAR As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim lngCount As Integer
        Dim [cHAR] As clsCARI_HESAP_HAREKETLERI

        ' Each line gets its tax amounts and tax pointers zeroed and its three tax-free flags set
        ' to 1, then is written back at the same index.
        For lngCount = 0 To clSTOK_HAREKETLERI.Count - 1
            STOKHAR = CType(clSTOK_HAREKETLERI(lngCount), clsSTOK_HAREKETLERI)
            With STOKHAR
                .sth_vergi = 0
                .sth_vergi_pntr = 0
                .sth_masraf_vergi = 0
                .sth_masraf_vergi_pntr = 0
                .sth_vergisiz_fl = 1
                .sth_otvvergisiz_fl = 1
                .sth_oivvergisiz_fl = 1
            End With
            clSTOK_HAREKETLERI(lngCount) = STOKHAR
        Next

        ' For invoice-type documents the first customer account movement is cleared too. This
        ' needs clCARI_HESAP_HAREKETLERI to hold at least one item; an empty list raises an error
        ' and jumps to hata.
        If modMikro.GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Then
            'cari hesap hareketlerini temizle
            [cHAR] = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' The object created on the previous line is replaced by item 0 of the list.
            [cHAR] = CType(clCARI_HESAP_HAREKETLERI(0), clsCARI_HESAP_HAREKETLERI)
            With [cHAR]
                .cha_vergi1 = 0
                .cha_vergi2 = 0
                .cha_vergi3 = 0
                .cha_vergi4 = 0
                .cha_vergi5 = 0
                .cha_vergi6 = 0
                .cha_vergi7 = 0
                .cha_vergi8 = 0
                .cha_vergi9 = 0
                .cha_vergi10 = 0
                .cha_vergipntr = 0
                .cha_vergisiz_fl = 1
                .cha_otvvergisiz_fl = 1
                .cha_oivergisiz_fl = 1

            End With
            clCARI_HESAP_HAREKETLERI(0) = [cHAR]
        End If

        ' RefreshDetay runs after both the line and the account changes.
        Call RefreshDetay()

        Exit Function
hata:
        MsgBox("(VergileriSifirla) HATA:" & Err.Number & " " & Err.Description)
    End Function

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        ' Hides the stock detail panel without changing any data.
        pnlStokDetay.Visible = False
    End Sub

    Private Sub cmdDetay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetay.Click
        Detay()
    End Sub
    Private Sub Detay()
        Dim bExist As Boolean
        If lwList.FocusedItem Is Nothing Then
        Else
            ' The focused row's text is used as a row number only when it is numeric; no focus or
            ' non-numeric text does nothing.
            bExist = IsNumeric(lwList.FocusedItem.Text)
            If bExist = True Then
                ' The list shows 1-based numbers and StokDetay receives n - 1, e.g. row "3" opens
                ' index 2.
                Call StokDetay(CInt(lwList.FocusedItem.Text) - 1)
            End If
        End If
    End Sub

    Private Sub frmFis_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each time the form is activated, focus goes to TabPage2.
        Me.TabControl1.TabPages(Me.TabControl1.TabPages.IndexOf(Me.TabPage2)).Focus()
    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelWait.GotFocus

    End Sub

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelWait.Resize

        ' Each control is stretched so its right margin equals its left margin. Example: a panel
        ' 240 wide with Left 8 gives a width of 224.
        lblWait.Width = panelWait.Width - lblWait.Left * 2
        lblWait2.Width = panelWait.Width - lblWait2.Left * 2
        ProgressBar1.Width = panelWait.Width - ProgressBar1.Left * 2
        ProgressBar2.Width = panelWait.Width - ProgressBar2.Left * 2
    End Sub

    Private Sub cmdDovizKurlari_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDovizKurlari.Click
        Dim frmSelect As New frmDovizKurlari
        With frmSelect
            ' Shows the currency-rate form; it is disposed once FormShow returns.
            .FormShow()
        End With
        frmSelect.Dispose()
        frmSelect = Nothing
    End Sub
    Private Function IsEmriSelect()
        On Error GoTo HATA
        Dim frmSelect As frmIsEmirleriSelect

        frmSelect = New frmIsEmirleriSelect

        With frmSelect
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                ' Keeps the selected work-order record in cISEMIRLERI and shows it as "code -
                ' name" in txtIsEmri.
                cISEMIRLERI = .cISEMIRLERI
                txtIsEmri.Text = cISEMIRLERI.is_Kod & " - " & cISEMIRLERI.is_Ismi

            End If
        End With
        frmSelect.Dispose()
        frmSelect = Nothing
        Exit Function
HATA:
        MsgBox("(SevkAdresiSec) HELL" & Err.Number & " " & Err.Description)
    End Function
End Class
