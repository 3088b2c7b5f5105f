' Sets the unit price, the six discount percentages and the keyboard behaviour for one line item
' on this entry form. Choosing a payment plan first checks the local database for an
' ODEME_PLANLARI_ISKONTOLAR table that holds rows. If it finds one, the rates come from
' GetOdemePlaniIskonto; otherwise they come from customer/stock discount definitions in the local
' or the remote database. Both paths write six percentages into txtIskonto1..6 and then call
' IskontoHesapla, which also runs when the net amount or some discount boxes lose focus.
' ClearFormVar resets the working variables and record objects, and ClearForm resets the visible
' fields.
Imports System.Data.SqlServerCe


Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region " Methods "

    ''' <summary>
    ''' Sets txtFiyat and mTxtFiyat from AnaBirimFiyat, the first-unit price, using the factor of
    ''' the unit chosen in cboBirim. A positive factor divides the price, so 120 with factor 12
    ''' gives 10. A zero or negative factor is negated and multiplies, so 120 with factor -12 gives
    ''' 1440 and factor 0 gives 0.
    ''' </summary>
    Public Sub BirimeGoreFiyatiRevizeEt()
        On Error GoTo hata

        ' Product-entry documents of work orders keep the price as it stands and are never
        ' re-derived here.
        If EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub

        ' A non-numeric price, an empty stock code or an empty unit leaves the price untouched.
        If Not IsNumeric(txtFiyat.Text) Then Exit Sub

        Dim dCarpan As Double


        If cSTOKLAR.sto_kod = "" Then Exit Sub
        If cboBirim.Text = "" Then Exit Sub

        ' Cases are tested in order, so if two unit names are equal the first one wins; a unit
        ' name that matches none leaves the price unchanged.
        Select Case cboBirim.Text
            Case cSTOKLAR.sto_birim1_ad
                mTxtFiyat = AnaBirimFiyat
                txtFiyat.Text = CStr(mTxtFiyat)
            Case cSTOKLAR.sto_birim2_ad
                If cSTOKLAR.sto_birim2_katsayi > 0 Then
                    ' Positive factor: the first-unit price is divided by it.
                    dCarpan = 1 / cSTOKLAR.sto_birim2_katsayi
                    mTxtFiyat = AnaBirimFiyat * dCarpan
                    txtFiyat.Text = CStr(mTxtFiyat)
                Else
                    ' Non-positive factor: its negation multiplies the first-unit price.
                    dCarpan = -1 * cSTOKLAR.sto_birim2_katsayi
                    mTxtFiyat = AnaBirimFiyat * dCarpan
                    txtFiyat.Text = CStr(mTxtFiyat)
                End If
            Case cSTOKLAR.sto_birim3_ad
                If cSTOKLAR.sto_birim3_katsayi > 0 Then
                    dCarpan = 1 / cSTOKLAR.sto_birim3_katsayi
                    mTxtFiyat = AnaBirimFiyat * dCarpan
                    txtFiyat.Text = CStr(mTxtFiyat)
                Else
                    dCarpan = -1 * cSTOKLAR.sto_birim3_katsayi
                    mTxtFiyat = AnaBirimFiyat * dCarpan
                    txtFiyat.Text = CStr(mTxtFiyat)
                End If
            Case cSTOKLAR.sto_birim4_ad
                If cSTOKLAR.sto_birim4_katsayi > 0 Then
                    dCarpan = 1 / cSTOKLAR.sto_birim4_katsayi
                    mTxtFiyat = AnaBirimFiyat * dCarpan
                    txtFiyat.Text = CStr(mTxtFiyat)
                Else
                    dCarpan = -1 * cSTOKLAR.sto_birim4_katsayi
                    mTxtFiyat = AnaBirimFiyat * dCarpan
                    txtFiyat.Text = CStr(mTxtFiyat)
                End If
        End Select

        Exit Sub
hata:
        ' Any runtime error is reported with its number and description, and the method returns.
        MsgBox("(BirimeGoreFiyatiRevizeEt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Resets per-line working state: Result starts as Cancel, and fresh record objects replace
    ''' those of the previous line.
    ''' </summary>
    Private Sub ClearFormVar()
        On Error GoTo hata
        Result = MsgBoxResult.Cancel
        cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cSTOKLAR = New clsSTOKLAR(True, False)
        cSTOK_BEDEN_TANIMLARI = New clsSTOK_BEDEN_TANIMLARI(True, False)
        cSTOK_RENK_TANIMLARI = New clsSTOK_RENK_TANIMLARI(True, False)
        cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True, False)
        cPROJELER = New clsPROJELER(True, False)

        bNoAction = False

        Dim i As Long

        nVergiNo = 0
        mVergi = 0
        mVergiYuzde = 0
        ' The discount arrays are cleared for indexes 0 to 6, so each must hold at least seven
        ' elements.
        For i = 0 To 6
            mIskonto(i) = 0
            mIskontoYuzde(i) = 0
            bEditIskonto(i) = False
        Next i

        AnaBirimFiyat = 0

        mToplamIskonto = 0

        Exit Sub
hata:
        MsgBox("(ClearFormVar) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Resets the visible fields and their mirror variables; the record objects and discount arrays
    ''' are left to ClearFormVar.
    ''' </summary>
    Private Sub ClearForm()
        'Alanları temizler
        txtKod.Text = ""  'code 
        txtIsim.Text = "" 'txtName 
        txtSorMerkezAdi.Text = ""
        txtIskontoTutar1.Text = 0
        txtIskontoTutar2.Text = 0
        txtIskontoTutar3.Text = 0
        txtIskontoTutar4.Text = 0
        txtIskontoTutar5.Text = 0
        txtIskontoTutar6.Text = 0

        ' Unit, size and colour lists are emptied, so they must be refilled for the next stock
        ' before BirimeGoreFiyatiRevizeEt can match a unit name.
        cboBirim.Items.Clear()
        cboBeden.Items.Clear()
        cboRenk.Items.Clear()

        txtFiyat.Text = 0 'txtPrice 
        txtTutar.Text = 0 'txtAmount 
        txtMiktar.Text = 0 'txtQuantity 
        txtVergi.Text = 0

        mTxtFiyat = 0
        mTxtTutar = 0
        mTxtVergi = 0

        txtNetTutar.Text = 0
        lblNetTutar.Text = 0
        txtTutar.Text = 0
        txtLINEEXP.Text = ""
        txtProjeKodu.Text = ""
        txtSorMerkezKodu.Text = ""
        txtSorMerkezAdi.Text = ""

        lblToplamIskonto.Text = 0

    End Sub

    ''' <summary>
    ''' Each change of unit re-derives the price at once from AnaBirimFiyat.
    ''' </summary>
    Private Sub cboBirim_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBirim.SelectedIndexChanged
        BirimeGoreFiyatiRevizeEt()
    End Sub

    ''' <summary>
    ''' Selecting the whole text lets a new amount replace the old one as it is typed.
    ''' </summary>
    Private Sub txtNetTutar_GotFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNetTutar.GotFocus
        txtNetTutar.SelectionStart = 0
        txtNetTutar.SelectionLength = Len(txtNetTutar.Text)
    End Sub

    ''' <summary>
    ''' Turns a target net amount typed into txtNetTutar into a discount 1 percentage, measured
    ''' against the amount in lblNetTutar. Example: label 200 and typed 150 give 100 * (200 - 150) /
    ''' 200 = 25.
    ''' </summary>
    Private Sub txtNetTutar_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNetTutar.LostFocus
        Dim db_Tutar As Double

        ' A non-numeric label resets the box to 0, and a label of 0 exits before any division.
        If IsNumeric(lblNetTutar.Text) Then
            db_Tutar = CDbl(lblNetTutar.Text)
            If db_Tutar = 0 Then Exit Sub
        Else
            txtNetTutar.Text = 0
            Exit Sub
        End If

        If Not IsNumeric(txtNetTutar.Text) Then Exit Sub

        If db_Tutar <> 0 Then
            txtIskonto1.Text = 100 * ((CDbl(lblNetTutar.Text) - CDbl(txtNetTutar.Text)) / db_Tutar)
        End If

        ' The new percentage is pushed through the normal discount calculation.
        IskontoHesapla()
    End Sub

    ''' <summary>
    ''' Toggles the on-screen input panel; any error is ignored through Resume Next.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click

        On Error Resume Next

        ' Enabled özelliğinin değeri False ise
        If Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Declared as a Function but returns no value; it is called only for its effects on the form
    ''' and record.
    ''' </summary>
    Private Function OdemePlaniChanged()
        On Error GoTo hata
        Dim OPKodu As String
        Dim lblIskontoYuzde1 As Double
        Dim lblIskontoYuzde2 As Double
        Dim lblIskontoYuzde3 As Double
        Dim lblIskontoYuzde4 As Double
        Dim lblIskontoYuzde5 As Double
        Dim lblIskontoYuzde6 As Double
        Dim iOdemePlani As Long
        Dim i As Long

        i = 0
        If cboODEMEPLANI.SelectedIndex < 0 Then Exit Function
        ' The plan code is the item text before the first comma, so "3,..." gives 3; a non-numeric
        ' code exits with nothing changed.
        OPKodu = Split(CType(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), String), ",")(0)
        If Not IsNumeric(OPKodu) Then Exit Function
        iOdemePlani = CLng(OPKodu)

        lblIskontoYuzde1 = GetOdemePlaniIskonto(iOdemePlani, 1)
        lblIskontoYuzde2 = GetOdemePlaniIskonto(iOdemePlani, 2)
        lblIskontoYuzde3 = GetOdemePlaniIskonto(iOdemePlani, 3)
        lblIskontoYuzde4 = GetOdemePlaniIskonto(iOdemePlani, 4)
        lblIskontoYuzde5 = GetOdemePlaniIskonto(iOdemePlani, 5)
        lblIskontoYuzde6 = GetOdemePlaniIskonto(iOdemePlani, 6)

        ' If any plan rate is positive, earlier discounts are wiped on screen and on
        ' cSTOK_HAREKETLERI, and bEditIskonto 1..6 are set True.
        If lblIskontoYuzde1 > 0 Or lblIskontoYuzde2 > 0 Or lblIskontoYuzde3 > 0 Or lblIskontoYuzde4 > 0 Or lblIskontoYuzde5 > 0 Or lblIskontoYuzde6 > 0 Then
            txtIskonto1.Text = 0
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
            bEditIskonto(1) = True
            bEditIskonto(2) = True
            bEditIskonto(3) = True
            bEditIskonto(4) = True
            bEditIskonto(5) = True
            bEditIskonto(6) = True
            cSTOK_HAREKETLERI.sth_iskonto1 = 0
            cSTOK_HAREKETLERI.sth_iskonto2 = 0
            cSTOK_HAREKETLERI.sth_iskonto3 = 0
            cSTOK_HAREKETLERI.sth_iskonto4 = 0
            cSTOK_HAREKETLERI.sth_iskonto5 = 0
            cSTOK_HAREKETLERI.sth_iskonto6 = 0
        End If

        ' Written in every case, so a plan whose rates are all zero still sets each box to 0.
        txtIskonto1.Text = lblIskontoYuzde1
        txtIskonto2.Text = lblIskontoYuzde2
        txtIskonto3.Text = lblIskontoYuzde3
        txtIskonto4.Text = lblIskontoYuzde4
        txtIskonto5.Text = lblIskontoYuzde5
        txtIskonto6.Text = lblIskontoYuzde6

        IskontoHesapla()

        Exit Function
hata:
        MsgBox("(OdemePlaniChanged) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Picks the source of discount rates for the chosen payment plan.
    ''' </summary>
    Private Sub cboODEMEPLANI_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboODEMEPLANI.SelectedIndexChanged
        On Error GoTo hata

        Dim bHasTable As Boolean
        Dim bHasRecord As Boolean

        Dim rs As SqlCeDataReader
        Dim cmd As New SqlCeCommand
        bHasRecord = False

        cmd.Connection = dbConnCE
        ' The table is looked up in INFORMATION_SCHEMA first, so the data query runs only on
        ' databases that contain it.
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='ODEME_PLANLARI_ISKONTOLAR'"
        rs = cmd.ExecuteReader

        If rs.Read Then
            bHasTable = True
        End If
        If Not rs Is Nothing Then rs.Close()
        If Not rs Is Nothing Then rs.Dispose()

        If bHasTable Then
            cmd.CommandText = "SELECT * FROM ODEME_PLANLARI_ISKONTOLAR"
            rs = cmd.ExecuteReader
            ' One row is enough to use plan-based discounts.
            If rs.Read Then
                bHasRecord = True
            End If
        End If

        If Not rs Is Nothing Then rs.Close()
        If Not rs Is Nothing Then rs.Dispose()
        If Not cmd Is Nothing Then cmd.Dispose()

        If bHasRecord Then
            OdemePlaniChanged()
        Else
            ' A glb_OnlineStokKartlari value of 1 reads the discount definitions from the remote
            ' server, and any other value reads the local database.
            If glb_OnlineStokKartlari = 1 Then
                CariStokIskontoUygula(True)
            Else
                CariStokIskontoUygula(False)
            End If
        End If
        Exit Sub
hata:
        ' On error only the reader is closed before the message is shown.
        If Not IsNothing(rs) Then rs.Close()
        MsgBox("(cboODEMEPLANI_SelectedIndexChanged) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Set by KeyDown when Enter saves the line, and cleared by the KeyPress of that same Enter.
    ''' </summary>
    Private bEnterKeyDown As Boolean = False

    ''' <summary>
    ''' Enter in the quantity field saves the line. The KeyPress that follows the same Enter is
    ''' skipped, so the line is saved once.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown

        If e.KeyCode = Keys.Enter Then
            bEnterKeyDown = True
            cmdKaydet_Click(sender, e)
        End If
    End Sub

    Private Sub txtLINEEXP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLINEEXP.LostFocus

        ' Empty or whitespace-only text is left as it is.
        If Trim(txtLINEEXP.Text) = "" Then Exit Sub

        ' Single quotes are replaced by spaces before the text is stored with the line.
        txtLINEEXP.Text = Replace(txtLINEEXP.Text, "'", " ")

    End Sub

    ''' <summary>
    ''' Leaving discount boxes 1, 2 or 5 recalculates the discounts, each through its own handler.
    ''' </summary>
    Private Sub txtIskonto1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto1.LostFocus
        IskontoHesapla()
    End Sub

    Private Sub txtIskonto5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto5.LostFocus
        IskontoHesapla()
    End Sub

    Private Sub txtIskonto2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto2.LostFocus
        IskontoHesapla()
    End Sub

    ''' <summary>
    ''' An Enter KeyPress that follows the KeyDown is swallowed and clears the flag; an Enter
    ''' KeyPress with no KeyDown before it saves here, so either event alone saves the line once.
    ''' </summary>
    Private Sub txtMiktar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMiktar.KeyPress
        If e.KeyChar = Chr(13) Then
            If bEnterKeyDown Then
                bEnterKeyDown = False
                e.Handled = True
            Else
                cmdKaydet_Click(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads six discount percentages defined for this stock's discount code, the customer's
    ''' discount code and the chosen payment plan. bOnline selects the remote SqlClient connection
    ''' or the local SqlCe one.
    ''' </summary>
    Private Sub CariStokIskontoUygula(ByVal bOnline As Boolean)
        On Error GoTo hata

        Dim bLocalConnCreated As Boolean
        Dim iOdemePlani As Integer = 0

        Dim rs As SqlCeDataReader
        Dim rsync As SqlClient.SqlDataReader

        Dim OPKodu As String

        Dim STOKIskLevel As String

        ' With no plan selected iOdemePlani stays 0, so only definitions for plan 0 match.
        If cboODEMEPLANI.SelectedIndex >= 0 Then
            OPKodu = Split(CType(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), String), ",")(0)

            If Not IsNumeric(OPKodu) Then
                Exit Sub
            Else
                iOdemePlani = CInt(OPKodu)
            End If
        End If

        ' Price list number: the customer's cari_satis_fk when it is positive, otherwise list 1.
        Dim iSatisFiyati As Integer
        If cCARI_HESAPLAR.cari_satis_fk > 0 Then
            iSatisFiyati = cCARI_HESAPLAR.cari_satis_fk
        Else
            iSatisFiyati = 1
        End If

        If bOnline = False Then
            Dim cmd As New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod " & _
            "FROM  STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @stokkod AND (sfiyat_listesirano = " & iSatisFiyati & ")"
            ' A Nothing stock code is passed as an empty string; the list and plan numbers are
            ' integers built into the SQL text.
            cmd.Parameters.Add(New SqlCeParameter("@stokkod", If(cSTOKLAR.sto_kod, "")))
            rs = cmd.ExecuteReader
            ' Only the first price-list row is read; with no row, STOKIskLevel stays empty and no
            ' discounts are loaded.
            If rs.Read Then
                STOKIskLevel = CStr(IfDBNull(rs("sfiyat_iskontokod"), ""))
            End If
            rs.Close()
            rs.Dispose()
            cmd.Dispose()

            ' Both discount codes are needed; otherwise the discount boxes keep their values and
            ' IskontoHesapla is not called.
            If STOKIskLevel <> "" And cCARI_HESAPLAR.cari_satis_isk_kod <> "" Then
                cmd = New SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, " & _
                                  "isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                  "                     isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                  "FROM         STOK_CARI_ISKONTO_TANIMLARI WHERE     (isk_stok_kod = @iskstok) AND (isk_cari_kod = @iskcari) AND isk_uygulama_odeme_plani = " & iOdemePlani & " "
                cmd.Parameters.Add(New SqlCeParameter("@iskstok", STOKIskLevel))
                cmd.Parameters.Add(New SqlCeParameter("@iskcari", cCARI_HESAPLAR.cari_satis_isk_kod))

                rs = cmd.ExecuteReader
                ' DBNull rates become 0, and all six rates are 0 when no definition matches.
                If rs.Read Then

                    mIskontoYuzde(1) = IfDBNull(rs("isk_isk1_yuzde"), 0)
                    mIskontoYuzde(2) = IfDBNull(rs("isk_isk2_yuzde"), 0)
                    mIskontoYuzde(3) = IfDBNull(rs("isk_isk3_yuzde"), 0)
                    mIskontoYuzde(4) = IfDBNull(rs("isk_isk4_yuzde"), 0)
                    mIskontoYuzde(5) = IfDBNull(rs("isk_isk5_yuzde"), 0)
                    mIskontoYuzde(6) = IfDBNull(rs("isk_isk6_yuzde"), 0)
                Else
                    mIskontoYuzde(1) = 0
                    mIskontoYuzde(2) = 0
                    mIskontoYuzde(3) = 0
                    mIskontoYuzde(4) = 0
                    mIskontoYuzde(5) = 0
                    mIskontoYuzde(6) = 0

                End If
                rs.Close()
                rs.Dispose()

                cmd.Dispose()
                ' bNoAction is True while the six boxes are written and returns to False before
                ' IskontoHesapla runs.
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

        Else

            ' Opens the remote connection when it is closed; if that fails, a message is shown and
            ' nothing is changed.
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bLocalConnCreated = True
                End If
            End If


            ' Runs the same two queries as the local branch, but against dbConn.
            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod " & _
            "FROM  STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @stokkod AND (sfiyat_listesirano = " & iSatisFiyati & ")"
            cmd.Parameters.Add(New SqlClient.SqlParameter("@stokkod", If(cSTOKLAR.sto_kod, "")))

            rsync = cmd.ExecuteReader
            If rsync.Read Then
                STOKIskLevel = CStr(IfDBNull(rsync("sfiyat_iskontokod"), ""))
            End If
            rsync.Close()

            If STOKIskLevel <> "" And cCARI_HESAPLAR.cari_satis_isk_kod <> "" Then

                cmd = New SqlClient.SqlCommand
                cmd.Connection = dbConn

                cmd.CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, " & _
                                   "isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                   "                     isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                   "FROM         STOK_CARI_ISKONTO_TANIMLARI WHERE     (isk_stok_kod = @iskstok) AND (isk_cari_kod = @iskcari) " & _
                                   "AND (isk_uygulama_odeme_plani = " & iOdemePlani & ") "
                cmd.Parameters.Add(New SqlClient.SqlParameter("@iskstok", STOKIskLevel))
                cmd.Parameters.Add(New SqlClient.SqlParameter("@iskcari", cCARI_HESAPLAR.cari_satis_isk_kod))

                rsync = cmd.ExecuteReader
                If rsync.Read Then

                    mIskontoYuzde(1) = IfDBNull(rsync("isk_isk1_yuzde"), 0)
                    mIskontoYuzde(2) = IfDBNull(rsync("isk_isk2_yuzde"), 0)
                    mIskontoYuzde(3) = IfDBNull(rsync("isk_isk3_yuzde"), 0)
                    mIskontoYuzde(4) = IfDBNull(rsync("isk_isk4_yuzde"), 0)
                    mIskontoYuzde(5) = IfDBNull(rsync("isk_isk5_yuzde"), 0)
                    mIskontoYuzde(6) = IfDBNull(rsync("isk_isk6_yuzde"), 0)
                Else
                    mIskontoYuzde(1) = 0
                    mIskontoYuzde(2) = 0
                    mIskontoYuzde(3) = 0
                    mIskontoYuzde(4) = 0
                    mIskontoYuzde(5) = 0
                    mIskontoYuzde(6) = 0

                End If
                rsync.Close()

                ' Same write sequence as the local branch: the flag is raised around the box
                ' writes, then the discounts are recalculated.
                bNoAction = True

                txtIskonto1.Text = mIskontoYuzde(1)
                txtIskonto2.Text = mIskontoYuzde(2)
                txtIskonto3.Text = mIskontoYuzde(3)
                txtIskonto4.Text = mIskontoYuzde(4)
                txtIskonto5.Text = mIskontoYuzde(5)
                txtIskonto6.Text = mIskontoYuzde(6)

                bNoAction = False

                IskontoHesapla()
                rsync.Close()
            End If
        End If

        Exit Sub
hata:
        ' On error the readers are closed and the failure is passed to RaiseError with this
        ' method's name.
        If Not IsNothing(rs) Then rs.Close()
        If Not IsNothing(rsync) Then rsync.Close()
        RaiseError("CariStokIskontoUygula")
    End Sub

#End Region

End Class
