' Collects and prices one stock line on a document. When a stock is chosen, either through the
' picker in StokSelect or by record number in FormNew, the same sequence runs: units, tax,
' colour/size, discount and price, then unit-based price revision, then the parti/lot step.
' FiyatGir takes a chosen sales-list price, strips VAT if the list includes it, and converts it to
' the customer's currency. It then loads the six discount rates for the stock and customer
' discount codes, reading from the local CE database or the remote SQL server depending on
' glb_OnlineStokKartlari. Discount boxes and buttons all end in IskontoHesapla so totals follow
' every rate change.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Leaving this discount box recalculates the line so a typed rate takes effect without
    ''' pressing a button.
    ''' </summary>
    Private Sub txtIskonto3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto3.LostFocus
        IskontoHesapla()
    End Sub

    Private Sub txtIskonto4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto4.LostFocus
        IskontoHesapla()
    End Sub

    Private Sub txtIskonto6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto6.LostFocus
        IskontoHesapla()
    End Sub

    ''' <summary>
    ''' Each discount button first checks the document-wide permission for that slot (style 64 is
    ''' the information icon), then clears the line-level flag for the slot before asking for the
    ''' value.
    ''' </summary>
    Private Sub btnIskonto1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIskonto1.Click
        If bEditIndirimGenel(1) = False Then
            MsgBox("Satır indirim 1 uygulanamaz!", 64)
            Exit Sub
        End If

        bEditIndirimSatir(1) = False

        ' The text box reference itself is replaced by whatever InputData returns, and the line is
        ' recalculated from it.
        txtIskonto1 = InputData(txtIskonto1)
        IskontoHesapla()
    End Sub

    Private Sub btnIskonto2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIskonto2.Click
        If bEditIndirimGenel(2) = False Then
            MsgBox("Satır indirim 2 uygulanamaz!", 64)
            Exit Sub
        End If

        bEditIndirimSatir(2) = False

        txtIskonto2 = InputData(txtIskonto2)
        IskontoHesapla()
    End Sub

    Private Sub btnIskonto3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIskonto3.Click
        If bEditIndirimGenel(3) = False Then
            MsgBox("Satır indirim 3 uygulanamaz!", 64)
            Exit Sub
        End If

        bEditIndirimSatir(3) = False

        txtIskonto3 = InputData(txtIskonto3)
        IskontoHesapla()
    End Sub

    ''' <summary>
    ''' Same flow as slots 1 to 3, but the message here uses the default MsgBox style.
    ''' </summary>
    Private Sub btnIskonto4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIskonto4.Click
        If bEditIndirimGenel(4) = False Then
            MsgBox("Satır indirim 4 uygulanamaz!")
            Exit Sub
        End If

        bEditIndirimSatir(4) = False

        txtIskonto4 = InputData(txtIskonto4)
        IskontoHesapla()
    End Sub

    Private Sub btnIskonto5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIskonto5.Click
        If bEditIndirimGenel(5) = False Then
            MsgBox("Satır indirim 5 uygulanamaz!")
            Exit Sub
        End If

        bEditIndirimSatir(5) = False

        txtIskonto5 = InputData(txtIskonto5)
        IskontoHesapla()
    End Sub

    Private Sub btnIskonto6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIskonto6.Click
        If bEditIndirimGenel(6) = False Then
            MsgBox("Satır indirim 6 uygulanamaz!")
            Exit Sub
        End If

        bEditIndirimSatir(6) = False

        txtIskonto6 = InputData(txtIskonto6)
        IskontoHesapla()
    End Sub

    ''' <summary>
    ''' Returns Ok only when a stock was confirmed in the picker; Sonuc starts as Cancel, so closing
    ''' the picker leaves the current stock and fields untouched.
    ''' </summary>
    Private Function StokSelect() As MsgBoxResult
        On Error GoTo Hata
        Dim Sonuc As MsgBoxResult = MsgBoxResult.Cancel
        Dim frmStokSelect As New frmStokSelect2

        With frmStokSelect
            ' The picker is told the document type and filtered by warehouse and the current
            ' customer code before it is shown.
            .EvrakTuru = EvrakTuru
            .FormSelect(DepoNo, cCARI_HESAPLAR.cari_kod, "")
            If .Result = MsgBoxResult.Ok Then
                Sonuc = .Result
                cSTOKLAR = .cSTOKLAR

                txtKod.Text = cSTOKLAR.sto_kod
                txtIsim.Text = cSTOKLAR.sto_isim
                ' The loading order matters: units must exist before unit-based price revision,
                ' and FindIskontoFiyat must have set a base price for BirimeGoreFiyatiRevizeEt to
                ' adjust.
                LoadCombo_Birimler()
                FindStokVergi()
                LoadComboRenkBeden()
                FindIskontoFiyat()
                BirimeGoreFiyatiRevizeEt()
            End If
            .Dispose()
        End With

        'parti/lot select sonradan yapıldığından aşağıda ayrıca çağrı yapılıyor
        IfStokDetayTakipPartiLotSelect()

        Return Sonuc
Hata:
        MsgBox("(StokSelect) Hata:" & Err.Number & "-" & Err.Description)
        ' StokSelect here is the function's implicit return variable, never assigned, so an error
        ' yields 0 rather than Cancel or Ok.
        Return StokSelect
    End Function

    ''' <summary>
    ''' Opens the line form for a stock given by record number; it returns no value and all effects
    ''' go to the form's fields and the saved line.
    ''' </summary>
    Public Function FormNew(ByVal sto_RECno As Long)
        On Error GoTo Hata
        ' When a customer is mandatory, only the listed warehouse transfer, counting and
        ' work-order intake types may proceed without one; any other type with an empty cari_kod
        ' stops before the form loads.
        If bCariSecimiZorunlu Then
            If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi And _
                EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And _
                EvrakTuru <> typEvrakTuru.Sayim_Sayim And _
                EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi And _
                EvrakTuru <> typEvrakTuru.IsEmirleri_UrunGirisFisi Then
                If cCARI_HESAPLAR.cari_kod = "" Then
                    MsgBox("İlk önce bir cari seçmelisiniz!", 64)
                    Exit Function
                End If
            End If
        End If

        Me.Text = GetEvrakTuruKisa(EvrakTuru) & "*"

        LoadCombo_Vergi()
        LoadIskonto()

        ' Quantity defaults to 1 so a line saved straight away in auto-quantity mode has a
        ' non-zero amount.
        txtMiktar.Text = 1
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Or EvrakTuru = typEvrakTuru.Sayim_Sayim Then    'sevkteki fiyatları görmeye gerek yok
            TabPage2.Visible = False
        End If
        cSTOKLAR = New clsSTOKLAR(True, False)
        cSTOKLAR.sto_RECno = sto_RECno
        ' The stock record is read from the remote server when stock cards are online (flag 1) and
        ' from the local database otherwise; the same flag picks the branch in FiyatGir.
        If glb_OnlineStokKartlari = 1 Then
            cSTOKLAR.Select_Online()
        Else
            cSTOKLAR.Select_Local()
        End If
        txtKod.Text = cSTOKLAR.sto_kod
        txtIsim.Text = cSTOKLAR.sto_isim
        LoadCombo_Birimler()
        FindStokVergi()
        LoadComboRenkBeden()
        FindIskontoFiyat()
        BirimeGoreFiyatiRevizeEt()

        ' A payment plan is preselected only for a non-zero plan number, negatives included. Items
        ' are expected as "number,text": with odeme_plan_no = 3, an item "3,Cash" matches on its
        ' first field and is selected. Items whose first field is not numeric are skipped.
        If odeme_plan_no > 0 Or odeme_plan_no < 0 Then
            For i As Integer = 0 To cboODEMEPLANI.Items.Count - 1
                Dim sStr As String
                sStr = Split(cboODEMEPLANI.Items(i), ",")(0)
                If IsNumeric(sStr) Then
                    If CLng(sStr) = odeme_plan_no Then
                        cboODEMEPLANI.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next
        End If

        'bakiye
        lblBakiye.Text = GetStokBakiye(DepoNo, cSTOKLAR.sto_kod)
        ' The stock balance is taken for the current warehouse and stock code; the order balance
        ' comes from GetSiparisBakiye.
        lblBakiyeSiparis.Text = GetSiparisBakiye()

        'parti/lot select sonradan yapıldığından aşağıda ayrıca çağrı yapılıyor
        IfStokDetayTakipPartiLotSelect()

        ' In auto-quantity mode the quantity panel is shown and the save handler is run directly,
        ' so the dialog is never displayed; otherwise focus goes to quantity and the form opens
        ' modally.
        If glb_bOtoMiktarGelsin = 1 Then
            ShowInputPanelMiktar()
            cmdKaydet_Click(New Object, New System.EventArgs)
        Else
            FocusOnMiktar()
            Me.ShowDialog()
        End If


        Exit Function
Hata:
        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    Private Sub txtNetTutar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNetTutar.TextChanged

    End Sub

    Private Sub cmdStokFiyatlari_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStokFiyatlari.Click
        Dim frmStokSatisFiyatListeleri As New frmStokSatisFiyatListeleri

        With frmStokSatisFiyatListeleri
            .FormShow(cSTOKLAR.sto_kod)
            If .Result = MsgBoxResult.Ok Then
                FiyatGir(.cSTOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, .cSTOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano, .cSTOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz, .cSTOK_SATIS_FIYAT_LISTELERI.sfiyat_iskontokod)
                BirimeGoreFiyatiRevizeEt()
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Applies a price chosen from a sales price list: removes VAT if the list is VAT-inclusive,
    ''' converts to the customer's currency, writes it as the base price, then loads any
    ''' stock-customer discount rates. Work-order intake lines ignore price entirely.
    ''' </summary>
    Sub FiyatGir(ByVal sfiyat_fiyati As Double, ByVal sfiyat_listesirano As Integer, ByVal sfiyat_doviz As String, ByVal sfiyat_iskontokod As String)
        On Error GoTo Hata
        Dim bKdvDahil As Boolean
        Dim drCE As SqlCeDataReader
        Dim dr As SqlDataReader

        If EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub 'iş emrine ambar girişte fiyat önemsiz

        Dim conn_Open As Boolean = False
        If glb_OnlineStokKartlari = 0 Then
            'stoklar ce'de
            Dim cmd As New SqlCeCommand
            cmd.Connection = dbConnCE
            ' The list record number is an integer parameter concatenated into the SQL; if no row
            ' matches, bKdvDahil stays False and the price is used as given.
            cmd.CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_RECno = " & sfiyat_listesirano & ""
            drCE = cmd.ExecuteReader
            If drCE.Read Then
                'bulundu
                bKdvDahil = drCE.Item("sfl_kdvdahil")
            End If
            drCE.Close()
            drCE.Dispose()
            cmd.Dispose()

            'Döviz çevrim
            Dim sdovCrNo As Integer = sfiyat_doviz
            'Hesapla: Stok KDV dahil ise ayıklanacak
            Dim sStokVergiOran As Double
            Dim sFiyat As Double

            If bKdvDahil Then
                sStokVergiOran = FindStokVergiOran()
                ' Net price = gross / (1 + rate/100); e.g. 118 with an 18 rate gives 100. A zero
                ' rate leaves the price unchanged.
                sFiyat = sfiyat_fiyati / ((sStokVergiOran / 100) + 1)  'KDV varsa, formülle kdv ayıklanır kdv yoksa Fiyat değişmez.
            Else
                sFiyat = sfiyat_fiyati
            End If
            sFiyat = DovizCinsineGoreFiyatRevizeEt(sdovCrNo, cCARI_HESAPLAR.cari_doviz_cinsi, sFiyat)

            ' Purchase documents with the zero-price setting, and warehouse sales transfers, get
            ' price 0 so the user enters it. In this local branch the result is always written,
            ' even when it is 0.
            If (EvrakTuruAlisMi(EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1) Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi Then
                sFiyat = 0
            End If

            mTxtFiyat = sFiyat
            txtFiyat.Text = mTxtFiyat
            ' AnaBirimFiyat keeps the base-unit price that unit conversion later works from;
            ' lblFiyatTipi shows which list the price came from.
            AnaBirimFiyat = mTxtFiyat
            lblFiyatTipi.Text = sfiyat_listesirano

            'ISKONTO ataması ve hesaplatmak
            If Not (sfiyat_iskontokod = "") And Not (cCARI_HESAPLAR.cari_satis_isk_kod = "") Then
                cmd = New SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                    "                      isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                    "FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                                    "WHERE     (isk_stok_kod = @isk_stok_kod) " & _
                                    "AND (isk_cari_kod = @isk_cari_kod)"
                cmd.Parameters.Add(New SqlCeParameter("@isk_stok_kod", sfiyat_iskontokod))
                cmd.Parameters.Add(New SqlCeParameter("@isk_cari_kod", cCARI_HESAPLAR.cari_satis_isk_kod))
                drCE = cmd.ExecuteReader
                If drCE.Read Then
                    'bulundu
                    mIskontoYuzde(1) = IfDBNull(drCE.Item("isk_isk1_yuzde"), 0)
                    mIskontoYuzde(2) = IfDBNull(drCE.Item("isk_isk2_yuzde"), 0)
                    mIskontoYuzde(3) = IfDBNull(drCE.Item("isk_isk3_yuzde"), 0)
                    mIskontoYuzde(4) = IfDBNull(drCE.Item("isk_isk4_yuzde"), 0)
                    mIskontoYuzde(5) = IfDBNull(drCE.Item("isk_isk5_yuzde"), 0)
                    mIskontoYuzde(6) = IfDBNull(drCE.Item("isk_isk6_yuzde"), 0)
                    ' bNoAction is held True only while the six boxes are written and cleared
                    ' before IskontoHesapla runs, so the recalculation happens once, after all
                    ' rates are in place.
                    bNoAction = True

                    txtIskonto1.Text = mIskontoYuzde(1)
                    txtIskonto2.Text = mIskontoYuzde(2)
                    txtIskonto3.Text = mIskontoYuzde(3)
                    txtIskonto4.Text = mIskontoYuzde(4)
                    txtIskonto5.Text = mIskontoYuzde(5)
                    txtIskonto6.Text = mIskontoYuzde(6)
                    bNoAction = False

                    IskontoHesapla()
                End If
                drCE.Close()
                drCE.Dispose()
                cmd.Dispose()
            End If

            'stoklar uzakta
        Else
            'Doğrudan: uzak stoklar, Ya da yerelde stok var ancak yerelde KDV bilgisi yok! Uzakdan çekilecek.
            'Server bağlantısı var mı, yoksa kur
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
                    Exit Sub
                End If
                conn_Open = True
            End If

            Dim cmd As New SqlCommand
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_RECno = " & sfiyat_listesirano & ""
            dr = cmd.ExecuteReader
            If dr.Read Then
                'bulundu
                bKdvDahil = dr.Item("sfl_kdvdahil")
            End If
            dr.Close()

            'Döviz çevrim
            Dim sdovCrNo As Integer = sfiyat_doviz
            'Hesapla: Stok KDV dahil ise ayıklanacak
            Dim sStokVergiOran As Double
            Dim sFiyat As Double

            If bKdvDahil Then
                sStokVergiOran = FindStokVergiOran()
                sFiyat = sfiyat_fiyati / ((sStokVergiOran / 100) + 1)  'KDV varsa, formülle kdv ayıklanır kdv yoksa Fiyat değişmez.
            Else
                sFiyat = sfiyat_fiyati
            End If
            sFiyat = DovizCinsineGoreFiyatRevizeEt(sdovCrNo, cCARI_HESAPLAR.cari_doviz_cinsi, sFiyat)

            ' In the remote branch only purchase documents with the zero-price setting are zeroed.
            If EvrakTuruAlisMi(EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1 Then
                sFiyat = 0
            End If

            ' A zero price here leaves the current price, base price and list label unchanged
            ' instead of overwriting them.
            If sFiyat <> 0 Then
                'dogru fiyat yoksa 0 geliyor burda
                mTxtFiyat = sFiyat
                txtFiyat.Text = mTxtFiyat
                AnaBirimFiyat = mTxtFiyat
                lblFiyatTipi.Text = sfiyat_listesirano
            End If

            'ISKONTO ataması ve hesaplatmak
            If Not (sfiyat_iskontokod = "") And Not (cCARI_HESAPLAR.cari_satis_isk_kod = "") Then
                cmd = New SqlCommand
                cmd.Connection = dbConn
                cmd.CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                    "                      isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                    "FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                                    "WHERE     (isk_stok_kod = @isk_stok_kod) " & _
                                    "AND (isk_cari_kod = @isk_cari_kod)"
                cmd.Parameters.Add(New SqlParameter("@isk_stok_kod", sfiyat_iskontokod))
                cmd.Parameters.Add(New SqlParameter("@isk_cari_kod", cCARI_HESAPLAR.cari_satis_isk_kod))
                dr = cmd.ExecuteReader
                If dr.Read Then
                    'bulundu
                    mIskontoYuzde(1) = IfDBNull(dr.Item("isk_isk1_yuzde"), 0)
                    mIskontoYuzde(2) = IfDBNull(dr.Item("isk_isk2_yuzde"), 0)
                    mIskontoYuzde(3) = IfDBNull(dr.Item("isk_isk3_yuzde"), 0)
                    mIskontoYuzde(4) = IfDBNull(dr.Item("isk_isk4_yuzde"), 0)
                    mIskontoYuzde(5) = IfDBNull(dr.Item("isk_isk5_yuzde"), 0)
                    mIskontoYuzde(6) = IfDBNull(dr.Item("isk_isk6_yuzde"), 0)
                    bNoAction = True

                    txtIskonto1.Text = mIskontoYuzde(1)
                    txtIskonto2.Text = mIskontoYuzde(2)
                    txtIskonto3.Text = mIskontoYuzde(3)
                    txtIskonto4.Text = mIskontoYuzde(4)
                    txtIskonto5.Text = mIskontoYuzde(5)
                    txtIskonto6.Text = mIskontoYuzde(6)
                    bNoAction = False

                    IskontoHesapla()
                End If
                dr.Close()
            End If

            If conn_Open Then StopDBConn()
        End If

        Exit Sub
Hata:
        ' Either reader may still be Nothing, depending on which branch or step failed, so each is
        ' closed only if it was created.
        If Not IsNothing(drCE) Then drCE.Close()
        If Not IsNothing(dr) Then dr.Close()
        MsgBox("(FiyatGetir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Manual price lookup works only with online stock cards; the chosen price is written to the
    ''' price box and the amount is recalculated.
    ''' </summary>
    Private Sub btnFiyatListesi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiyatListesi.Click
        If glb_OnlineStokKartlari = 1 Then
            Dim frmStokFiyatSelect As New frmStokFiyatSelect

            With frmStokFiyatSelect
                .FormShow(cSTOKLAR.sto_kod, cCARI_HESAPLAR.cari_kod, cCARI_HESAPLAR.cari_doviz_cinsi)
                If .Result = MsgBoxResult.Ok Then
                    txtFiyat.Text = .mFiyat
                    UpdateTutar()
                End If
                .Dispose()
            End With
        Else
            MsgBox("Stok fiyat listesi sadece online kullanımda gelir!", 64)
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen expense account for later use and shows it as "code-name"; cancelling
    ''' leaves the previous choice.
    ''' </summary>
    Private Sub cmdMasrafHesabiSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMasrafHesabiSelect.Click
        On Error GoTo Hata
        Dim frmMasrafHesapSelect As New frmMasrafHesapSelect

        With frmMasrafHesapSelect
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cMASRAF_HESAPLARI = .cMASRAF_HESAPLARI
                txtMasrafHesabi.Text = cMASRAF_HESAPLARI.his_kod & "-" & cMASRAF_HESAPLARI.his_isim
            End If
            .Dispose()
        End With

        Exit Sub
Hata:
        MsgBox("(cmdCikisDepoSelect) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub btnPartiLotSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartiLotSelect.Click
        IfStokDetayTakipPartiLotSelect()
    End Sub

    ''' <summary>
    ''' Parti and lot are cleared first so values from a previous stock never carry over; only the
    ''' parti/lot tracking mode opens the picker, and modes 1 and 3 leave the fields empty.
    ''' </summary>
    Private Sub IfStokDetayTakipPartiLotSelect()
        txtPartiKodu.Text = ""
        txtLotNo.Text = 0

        'detay takip ise ekle
        Select Case cSTOKLAR.sto_detay_takip
            Case 1 'normal db deki fark kolonu

            Case enmStokDetayTakip.Parti_Lot_BedenRenk 'parti / lot ise
                PartiLotSelect()
            Case 3  'seri numara ise
        End Select
    End Sub

    ''' <summary>
    ''' On Cancel the fields keep the cleared values set by IfStokDetayTakipPartiLotSelect, its only
    ''' caller here.
    ''' </summary>
    Private Sub PartiLotSelect()

        Dim frmPartiLotSelect As New frmPartiLotSelect

        With frmPartiLotSelect
            .FormSelect(cSTOKLAR.sto_kod)
            If .Result = MsgBoxResult.Ok Then
                txtPartiKodu.Text = .cPARTILOT.pl_partikodu
                txtLotNo.Text = .cPARTILOT.pl_lotno
            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' The selected explanation is copied both to the line's text box and to the global
    ''' glb_sArizaSebebi, so other code reading that global sees the last choice made on any line.
    ''' </summary>
    Private Sub cboLINEEXP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLINEEXP.SelectedIndexChanged
        txtLINEEXP.Text = cboLINEEXP.Text
        glb_sArizaSebebi = cboLINEEXP.Text
    End Sub

End Class
