''' <summary>
''' Runs the entry dialog for a single stock count line, for whatever document type the caller sets
''' in EvrakTuru. A caller either calls FormNew, optionally with a scanned barcode, or fills the
''' public stock, movement and size records and calls FormEdit. The form resolves the stock card by
''' barcode or picker, fills the unit, VAT, size and color combos, looks up a price and keeps
''' quantity × price and the VAT amount in step through the TextChanged handlers. Every database
''' lookup switches on glb_OnlineStokKartlari between the remote SqlClient connection dbConn and the
''' local SQL CE connection dbConnCE. Saving only copies the entered values into cSTOK_HAREKETLERI
''' and cBEDEN_HAREKETLERI and sets Result to Ok; nothing in this form writes them to a database.
''' </summary>
Public Class frmFisItemSayim

    ''' <summary>
    ''' Stays Cancel unless Kaydet succeeds through cmdKaydet_Click, so every early exit in FormNew
    ''' and every failed validation leaves the caller seeing Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Must be set before FormNew or FormEdit. It decides whether a customer is required, the
    ''' window title, which VAT number the stock uses, whether a price is looked up at all and
    ''' whether that price is forced to zero.
    ''' </summary>
    Public EvrakTuru As typEvrakTuru
    ''' <summary>
    ''' Holds the current stock card. StokSelect replaces the object with the picker's instance,
    ''' FindBarcode reloads it by record number, and all unit, size, color, VAT and price steps read
    ''' it.
    ''' </summary>
    Public cSTOKLAR As New clsSTOKLAR(True, False)
    ''' <summary>
    ''' FormEdit and LoadForm read sth_miktar, sth_tutar, sth_birim_pntr and sth_vergi_pntr from
    ''' this record, so the caller fills it first. Kaydet overwrites those fields with the entered
    ''' values.
    ''' </summary>
    Public cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
    ''' <summary>
    ''' BdnHar_BedenNo in this record packs both the color and the size index; Kaydet builds it and
    ''' LoadForm unpacks it.
    ''' </summary>
    Public cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

    ''' <summary>
    ''' Only cari_kod, cari_satis_fk and cari_doviz_cinsi are read here: to require a customer, to
    ''' pick the sales price list, to convert currency and to match proforma purchase terms.
    ''' </summary>
    Public cCARI_HESAPLAR As New clsCARI_HESAPLAR(True, False)
    Public cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")

    ''' <summary>
    ''' Re-entrancy guard shared by UpdateTutar and VergiHesapla. Their own text assignments fire
    ''' TextChanged handlers that call back into them, and while the flag is set those nested calls
    ''' return at once.
    ''' </summary>
    Private bNoAction As Boolean = False
    ''' <summary>
    ''' Price per main unit (birim 1). FindIskontoFiyat sets it, FormEdit derives it from a saved
    ''' line, and BirimeGoreFiyatiRevizeEt scales it to whichever unit the combo shows.
    ''' </summary>
    Private AnaBirimFiyat As Double = 0
    ''' <summary>
    ''' Unformatted price behind txtFiyat. cmdFiyat_Click seeds the input panel from this value
    ''' rather than from the text.
    ''' </summary>
    Private mTxtFiyat As Double
    ''' <summary>
    ''' Quantity × price as computed by UpdateTutar; VergiHesapla and Kaydet read it.
    ''' </summary>
    Private mTxtTutar As Double
    Private mTxtVergi As Double
    ''' <summary>
    ''' VAT amount computed by VergiHesapla from mTxtTutar and copied into sth_vergi by Kaydet.
    ''' </summary>
    Private mVergi As Double
    ''' <summary>
    ''' VAT percent for the description shown in cboVergi.
    ''' </summary>
    Private mVergiYuzde As Double

    ''' <summary>
    ''' When True, FormNew refuses to open without a selected customer, except for the five depot,
    ''' count and production document types listed there.
    ''' </summary>
    Public bCariSecimiZorunlu As Boolean = True
    ''' <summary>
    ''' Set by FindBarcode when the remote connection cannot be opened. FormNew uses it to tell
    ''' "barcode not found" apart from "no connection", and FindBarcode has already shown a message
    ''' in the second case.
    ''' </summary>
    Private bConnError As Boolean = False

    ''' <summary>
    ''' Becomes True when the quantity was taken from digits inside the barcode itself; FormNew
    ''' resets it at the start of each call.
    ''' </summary>
    Public hxd_bBirimliBarkod As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the dialog for a new line. With a barcode it resolves the stock from it, and may save
    ''' without showing the form; without one it opens the stock picker. Cancelling the picker or
    ''' failing the barcode search returns without showing the form.
    ''' </summary>
    Public Sub FormNew(Optional ByVal sBarcode As String = "")

        On Error GoTo Hata

        hxd_bBirimliBarkod = False

        ' A missing customer matters because FindIskontoFiyat reads the customer's price list and
        ' currency; the excluded document types are priced or counted without one.
        If bCariSecimiZorunlu Then
            If Not (EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi) And _
            Not (EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi) And _
            Not (EvrakTuru = typEvrakTuru.Sayim_Sayim) And _
            Not (EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi) And _
            Not (EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi) Then
                If cCARI_HESAPLAR.cari_kod = "" Then
                    MsgBox("İlk Önce bir cari seçmelisiniz!", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
        End If

        ' The trailing "*" in the title marks a new entry; FormEdit sets the same title without
        ' it.
        Me.Text = modMikro.GetEvrakTuruKisa(EvrakTuru) & "*"

        ' The VAT combo is filled before any stock lookup, because FindStokVergi and VergiHesapla
        ' select and read VAT by its description text.
        LoadCombo_Vergi()
        ' Default quantity. FindBarcode may overwrite it with a quantity embedded in the barcode
        ' or with a unit-converted value.
        Me.txtMiktar.Text = 1

        glb_Timer = glb_Timer & vbNewLine & "Barkod aramadan önce" & Now.TimeOfDay.ToString
        If sBarcode <> "" Then
            ' Loops only so that a barcode defined through frmBarkodTanimla is searched again.
            ' Every other outcome leaves through Exit Sub or Exit Do.
            Do
                bConnError = False
                If FindBarcode(sBarcode) = False Then
                    ' The connection error was already reported inside FindBarcode, so the form
                    ' closes silently.
                    If bConnError Then
                        Exit Sub
                    Else
                        ' When glb_YeniBarkodTanimla is 0 the user cannot define a new barcode
                        ' here.
                        If glb_YeniBarkodTanimla = 0 Then
                            MsgBox("Barkod bulunamadı!", MsgBoxStyle.Information)
                            Exit Sub
                        Else
                            If MsgBox("Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", MsgBoxStyle.YesNo, "Yeni Barkod?") = MsgBoxResult.Yes Then
                                With New frmBarkodTanimla
                                    .FormNew(sBarcode)
                                    ' On Ok the loop runs FindBarcode again with the same code,
                                    ' which should now match the new definition.
                                    If .Result = MsgBoxResult.Ok Then
                                        .Dispose()
                                    Else
                                        .Dispose()
                                        Exit Sub
                                    End If
                                End With
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    ' With glb_BarkodVarsaDevam = 1 a found barcode is saved immediately with the
                    ' default or embedded quantity. The dialog is never shown, and cmdKaydet_Click
                    ' sets Result and closes the hidden form.
                    If glb_BarkodVarsaDevam = 1 Then
                        glb_Timer = glb_Timer & vbNewLine & ",Barkod Kaydet ten önce" & Now.TimeOfDay.ToString
                        cmdKaydet_Click(New Object, New EventArgs)
                        glb_Timer = glb_Timer & vbNewLine & ",Barkod Kaydet ten sonra" & Now.TimeOfDay.ToString
                        Exit Sub
                    Else
                        ' Barcode entry skips StokSelect, so the parti/lot prompt that StokSelect
                        ' would have run is triggered here instead.
                        Call IfStokDetayTakipPartiLotSelect()
                    End If
                    Exit Do
                End If
            Loop
        Else
            ' The picker path returns Cancel when the user backs out, and then the form is not
            ' shown.
            If StokSelect() = MsgBoxResult.Cancel Then Exit Sub
        End If
        ' Focus goes to the quantity box with its text selected, so the first keystroke replaces
        ' the default 1.
        Call FocusOnMiktar()

        Me.ShowDialog()

        Exit Sub

Hata:
        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Fills cboVergi with the descriptions of glb_VergiList in list order and selects the first
    ''' entry. Other methods map between a description and a VAT number or percent, so the combo
    ''' text is the key they use. Returns False only through the error handler.
    ''' </summary>
    Private Function LoadCombo_Vergi() As Boolean

        Dim bReturn As Boolean = False
        Dim cVERGI As New clsVergi
        Dim i As Long

        On Error GoTo Hata

        Me.cboVergi.Items.Clear()


        For i = 0 To glb_VergiList.Count - 1
            cVERGI = glb_VergiList.Item(i)
            Me.cboVergi.Items.Add(cVERGI.aciklama)
        Next

        ' An empty VAT list leaves nothing selected, and VAT then uses whatever percent
        ' GetVergiYuzdeFromAciklama gives for an empty text.
        If Me.cboVergi.Items.Count > 0 Then Me.cboVergi.SelectedIndex = 0

        Return True

Hata:
        MsgBox("(LoadCombo_Vergi) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Selecting the whole text means typing replaces the quantity instead of appending to it.
    ''' </summary>
    Private Function FocusOnMiktar()

        Me.txtMiktar.Focus()
        Me.txtMiktar.SelectionStart = 0
        Me.txtMiktar.SelectionLength = Len(Me.txtMiktar.Text)

    End Function

    ''' <summary>
    ''' Opens frmStokSelect2 and, on Ok, adopts the chosen card and refreshes every dependent combo
    ''' and the price. Returns the picker's result so callers can close the form when it is Cancel.
    ''' </summary>
    Private Function StokSelect() As MsgBoxResult
        On Error GoTo Hata

        Dim bReturn As MsgBoxResult = MsgBoxResult.Cancel

        With New frmStokSelect2
            .FormSelect("", "", "")
            If .Result = MsgBoxResult.Ok Then
                bReturn = .Result
                cSTOKLAR = .cSTOKLAR
                Me.txtKod.Text = cSTOKLAR.sto_kod
                Me.txtIsim.Text = cSTOKLAR.sto_isim

                ' Order matters: units first, so birim 1 is selected when FindIskontoFiyat writes
                ' a main-unit price into txtFiyat. VAT comes before the price because a
                ' VAT-inclusive list price is divided by the stock's VAT rate.
                LoadCombo_Birimler()
                FindStokVergi()
                LoadComboRenkBeden()
                FindIskontoFiyat()

            End If
            .Dispose()
        End With

        ' Runs even when the picker was cancelled; it clears the parti and lot boxes before
        ' deciding whether to prompt.
        IfStokDetayTakipPartiLotSelect()

        Return bReturn

Hata:
        MsgBox("(StokSelect) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the size (beden) and color (renk) combos from the breakdown definition rows of the
    ''' current stock. Item index + 1 is treated as the breakdown number by Kaydet, so the combo
    ''' order must follow the kirilim column numbers.
    ''' </summary>
    Public Sub LoadComboRenkBeden()

        On Error GoTo Hata

        Dim cmdNewCE As System.Data.SqlServerCe.SqlCeCommand

        Dim drBeden As System.Data.SqlClient.SqlDataReader
        Dim drRenk As System.Data.SqlClient.SqlDataReader
        Dim drBedenCE As System.Data.SqlServerCe.SqlCeDataReader
        Dim drRenkCE As System.Data.SqlServerCe.SqlCeDataReader

        Dim i As Long
        Dim bRet As Boolean

        Me.cboBeden.Items.Clear()
        Me.cboRenk.Items.Clear()

        ' Stocks with neither size nor color tracking keep both combos empty, and Kaydet then
        ' skips size and color validation.
        If cSTOKLAR.sto_bedenli_takip = enmBedenliTakip.Farksiz And cSTOKLAR.sto_renkDetayli = enmRenkDetayli.Farksiz Then Exit Sub

        If glb_OnlineStokKartlari = 1 Then

            bRet = False
            ' The remote connection is opened only when it is closed, and bRet records that this
            ' method opened it, so only this method closes it again, on the normal path and in the
            ' error handler.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = True Then
                    bRet = True
                Else
                    MsgBox("Uzak server bağlantısı kurulamadı!")
                    Exit Sub
                End If
            End If

            Dim cmdNew As New System.Data.SqlClient.SqlCommand()
            cmdNew.Connection = dbConn

            If cSTOKLAR.sto_bedenli_takip Then
                'Loop for Size
                cmdNew.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @kod"
                cmdNew.Parameters.Clear()
                cmdNew.Parameters.Add(New System.Data.SqlClient.SqlParameter("@kod", cSTOKLAR.sto_beden_kodu & ""))
                drBeden = cmdNew.ExecuteReader()
                ' The definition is one row whose columns bdn_kirilim_1 to bdn_kirilim_40 hold the
                ' size names. This branch adds all 40, including empty ones, so an item's position
                ' equals its column number.
                If drBeden.Read() Then
                    i = 1
                    Do
                        cboBeden.Items.Add(CStr(IfDBNull(drBeden("bdn_kirilim_" & i), "")))
                        i = i + 1
                    Loop Until i > 40
                End If
                drBeden.Close()
            End If

            If cSTOKLAR.sto_renkDetayli Then
                'Loop for Color
                cmdNew.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @kod"
                cmdNew.Parameters.Clear()
                cmdNew.Parameters.Add(New System.Data.SqlClient.SqlParameter("@kod", cSTOKLAR.sto_renk_kodu & ""))
                drRenk = cmdNew.ExecuteReader()
                If drRenk.Read() Then
                    i = 1
                    ' Colors use up to 60 columns, rnk_kirilim_1 to rnk_kirilim_60.
                    Do
                        cboRenk.Items.Add(CStr(IfDBNull(drRenk("rnk_kirilim_" & i), "")))
                        i = i + 1
                    Loop Until i > 60
                End If
                drRenk.Close()
            End If

            If bRet Then StopDBConn()

        Else

            ' The local branch uses dbConnCE as it stands, without checking whether it is open.
            If cSTOKLAR.sto_bedenli_takip Then
                'Loop for Size
                cmdNewCE = New System.Data.SqlServerCe.SqlCeCommand()
                cmdNewCE.Connection = dbConnCE
                cmdNewCE.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @kod"
                cmdNewCE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@kod", cSTOKLAR.sto_beden_kodu & ""))
                drBedenCE = cmdNewCE.ExecuteReader()
                If drBedenCE.Read() Then
                    i = 1
                    Do
                        ' Stops at the first empty column. Sizes after a gap are not listed, but
                        ' item index + 1 still matches the column number for the ones that are.
                        If IfDBNull(drBedenCE("bdn_kirilim_" & i), "") = "" Then Exit Do
                        cboBeden.Items.Add(CStr(IfDBNull(drBedenCE("bdn_kirilim_" & i), "")))
                        i = i + 1
                    Loop Until i > 40
                End If
                drBedenCE.Close()
                drBedenCE.Dispose()
                cmdNewCE.Dispose()
            End If

            If cSTOKLAR.sto_renkDetayli Then
                'Loop for Color
                cmdNewCE = New System.Data.SqlServerCe.SqlCeCommand()
                cmdNewCE.Connection = dbConnCE
                cmdNewCE.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @kod"
                cmdNewCE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@kod", cSTOKLAR.sto_renk_kodu & ""))
                drRenkCE = cmdNewCE.ExecuteReader()
                If drRenkCE.Read() Then
                    i = 1
                    Do
                        If IfDBNull(drRenkCE("rnk_kirilim_" & i), "") = "" Then Exit Do
                        cboRenk.Items.Add(CStr(IfDBNull(drRenkCE("rnk_kirilim_" & i), "")))
                        i = i + 1
                    Loop Until i > 60
                End If
                drRenkCE.Close()
                drRenkCE.Dispose()
                cmdNewCE.Dispose()
            End If

        End If

        Exit Sub
Hata:
        If bRet Then StopDBConn()
        MsgBox("(LoadComboRenkBeden) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Lists the names of up to four units of the stock, skipping empty names, and selects the
    ''' first unit when it has a name. Exits with an empty combo when no stock is selected.
    ''' </summary>
    Public Sub LoadCombo_Birimler()

        On Error GoTo Hata

        Me.cboBirim.Items.Clear()

        With cSTOKLAR
            If .sto_kod = "" Then Exit Sub
            If .sto_birim1_ad <> "" Then
                cboBirim.Items.Add(.sto_birim1_ad)
                Me.cboBirim.SelectedIndex = 0
            End If
            ' Because empty names are skipped, a combo position does not always equal the unit
            ' number. Kaydet therefore resolves the unit by its name through
            ' BirimPointerFrom_clsSTOKLAR.
            If .sto_birim2_ad <> "" Then cboBirim.Items.Add(.sto_birim2_ad)
            If .sto_birim3_ad <> "" Then cboBirim.Items.Add(.sto_birim3_ad)
            If .sto_birim4_ad <> "" Then cboBirim.Items.Add(.sto_birim4_ad)
        End With

        Exit Sub
Hata:
        MsgBox("(LoadCombo_Birimler) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Looks the barcode up in BARKOD_TANIMLARI, retrying with widened criteria, and on a match
    ''' loads the stock card and fills quantity, unit, VAT, size, color and price. Returns False
    ''' when no attempt matches or the remote connection fails, and True once a barcode row is
    ''' found, even if no stock card follows.
    ''' </summary>
    Private Function FindBarcode(ByVal sBarcode As String) As Boolean
        Dim bReturn As Boolean = False
        Dim cmdBARCODE As System.Data.SqlClient.SqlCommand
        Dim cmdBARCODECE As System.Data.SqlServerCe.SqlCeCommand
        Dim drBARCODE As System.Data.SqlClient.SqlDataReader
        Dim drBARCODECE As System.Data.SqlServerCe.SqlCeDataReader
        Dim lStokRECno As Long
        Dim lAnaBirimPntr As Long
        Dim lBedenPntr As Long
        Dim lRenkPntr As Long
        Dim sTempStokKod As String
        Dim dOtomatikMiktar As Double = 0
        Dim bRetconn As Boolean = False
        Dim bBulundu As Boolean = False

        On Error GoTo Hata

        Dim strIlaveSQL_IC As String = ""
        Dim strIlaveSQL_DIS As String = ""

        ' Retry trace for a 13-digit code: first an exact match; then an added OR for a
        ' 7-character prefix code with bar_icerigi 1; then also bar_icerigi 2; then the last digit
        ' is dropped and the inside clause removed. The outside clause stays. A 12-character code
        ' that still does not match ends the loop. An 8-digit code is tried once as is and once
        ' without its last digit, and a 7-character miss ends the loop.
        While (1)

            If glb_OnlineStokKartlari = 0 Then
                cmdBARCODECE = New System.Data.SqlServerCe.SqlCeCommand
                cmdBARCODECE.Connection = dbConnCE

                cmdBARCODECE.CommandText = "SELECT     bar_RECno, bar_kodu, bar_carpani, bar_birimpntr, bar_stokkodu, bar_bedenpntr, bar_renkpntr,bar_icerigi " & _
                                            " FROM         BARKOD_TANIMLARI " & _
                                            " WHERE     (bar_kodu = @bar)" & strIlaveSQL_IC & strIlaveSQL_DIS
                cmdBARCODECE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@bar", sBarcode))
                ' Both prefix parameters carry the first 7 characters of the code as it stands in
                ' that pass.
                If strIlaveSQL_IC <> "" Then cmdBARCODECE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@bar7a", Mid(sBarcode, 1, 7)))
                If strIlaveSQL_DIS <> "" Then cmdBARCODECE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@bar7b", Mid(sBarcode, 1, 7)))
                drBARCODECE = cmdBARCODECE.ExecuteReader
                If drBARCODECE.Read Then
                    sTempStokKod = IfDBNull(drBARCODECE("bar_stokkodu"), "")
                    lAnaBirimPntr = IfDBNull(drBARCODECE("bar_birimpntr"), 0)
                    lBedenPntr = IfDBNull(drBARCODECE("bar_bedenpntr"), 0)
                    lRenkPntr = IfDBNull(drBARCODECE("bar_renkpntr"), 0)

                    ' bar_icerigi 1 reads digits 8–12 as a quantity with three decimals. Digits
                    ' "01250" become "01" & separator & "250", that is 1.25, using
                    ' WhatToUseDecimalPointer so the conversion follows the current decimal
                    ' separator.
                    If Len(IfDBNull(drBARCODECE("bar_kodu"), "")) = 7 And IfDBNull(drBARCODECE("bar_icerigi"), 0) = 1 And Len(sBarcode) = 13 Then
                        If IsNumeric(Mid(sBarcode, 8, 5)) Then dOtomatikMiktar = Mid(sBarcode, 8, 2) & WhatToUseDecimalPointer() & Mid(sBarcode, 10, 3)
                    End If
                    ' bar_icerigi 2 reads the same five digits as a whole number: "01250" becomes
                    ' 1250.
                    If Len(IfDBNull(drBARCODECE("bar_kodu"), "")) = 7 And IfDBNull(drBARCODECE("bar_icerigi"), 0) = 2 And Len(sBarcode) = 13 Then
                        If IsNumeric(Mid(sBarcode, 8, 5)) Then dOtomatikMiktar = Mid(sBarcode, 8, 5)
                    End If

                    ' The same command is reused to turn the barcode's stock code into a record
                    ' number; a missing stock yields 0.
                    cmdBARCODECE.CommandText = "SELECT     sto_RECno" & _
                                               " FROM         STOKLAR " & _
                                               "WHERE     (sto_kod = @kod)"
                    cmdBARCODECE.Parameters.Clear()
                    cmdBARCODECE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@kod", sTempStokKod & ""))
                    lStokRECno = IfDBNull(cmdBARCODECE.ExecuteScalar, 0)

                    drBARCODECE.Close()
                    drBARCODECE.Dispose()
                    cmdBARCODECE.Dispose()
                    ' The local command and reader are released before jumping, because Bulundu
                    ' runs outside the loop.
                    GoTo Bulundu
                Else
                    ' Each failing branch disposes the local command and reader, since the next
                    ' pass builds new ones.
                    If sBarcode.Length = 13 And strIlaveSQL_IC = "" Then
                        strIlaveSQL_IC = " OR (bar_kodu = @bar7a AND bar_icerigi=1) "
                        drBARCODECE.Close()
                        drBARCODECE.Dispose()
                        cmdBARCODECE.Dispose()
                    ElseIf sBarcode.Length = 13 And strIlaveSQL_DIS = "" Then
                        strIlaveSQL_DIS = " OR (bar_kodu = @bar7b AND bar_icerigi=2) "
                        drBARCODECE.Close()
                        drBARCODECE.Dispose()
                        cmdBARCODECE.Dispose()
                    ElseIf sBarcode.Length = 8 Or sBarcode.Length = 13 Then
                        strIlaveSQL_IC = ""
                        sBarcode = Mid(sBarcode, 1, sBarcode.Length - 1)
                        drBARCODECE.Close()
                        drBARCODECE.Dispose()
                        cmdBARCODECE.Dispose()
                    Else
                        drBARCODECE.Close()
                        drBARCODECE.Dispose()
                        cmdBARCODECE.Dispose()
                        Exit While
                    End If
                End If
            Else
                ' Reset here so a stale flag from an earlier call cannot make FormNew misread a
                ' plain miss.
                bConnError = False
                ' bRetconn records that this call opened the connection, so it is closed after a
                ' full miss; the found path leaves it open for the stock and price lookups that
                ' follow.
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() = True Then
                        bRetconn = True
                    Else
                        bConnError = True
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                        ' Leaves with the default False return value after showing the message.
                        Exit Function
                    End If
                End If

                cmdBARCODE = New System.Data.SqlClient.SqlCommand
                cmdBARCODE.Connection = dbConn

                cmdBARCODE.CommandText = "SELECT     bar_RECno, bar_kodu, bar_carpani, bar_birimpntr, bar_stokkodu, bar_bedenpntr, bar_renkpntr,bar_icerigi " & _
                                         " FROM         BARKOD_TANIMLARI " & _
                                         " WHERE     (bar_kodu = @bar)" & _
                                         strIlaveSQL_IC & strIlaveSQL_DIS
                cmdBARCODE.Parameters.Add(New System.Data.SqlClient.SqlParameter("@bar", sBarcode))
                If strIlaveSQL_IC <> "" Then cmdBARCODE.Parameters.Add(New System.Data.SqlClient.SqlParameter("@bar7a", Mid(sBarcode, 1, 7)))
                If strIlaveSQL_DIS <> "" Then cmdBARCODE.Parameters.Add(New System.Data.SqlClient.SqlParameter("@bar7b", Mid(sBarcode, 1, 7)))
                drBARCODE = cmdBARCODE.ExecuteReader
                If drBARCODE.Read Then
                    sTempStokKod = IfDBNull(drBARCODE("bar_stokkodu"), "")
                    lAnaBirimPntr = IfDBNull(drBARCODE("bar_birimpntr"), 0)
                    lBedenPntr = IfDBNull(drBARCODE("bar_bedenpntr"), 0)
                    lRenkPntr = IfDBNull(drBARCODE("bar_renkpntr"), 0)

                    If Len(IfDBNull(drBARCODE("bar_kodu"), "")) = 7 And IfDBNull(drBARCODE("bar_icerigi"), 0) = 1 And Len(sBarcode) = 13 Then
                        If IsNumeric(Mid(sBarcode, 8, 5)) Then dOtomatikMiktar = Mid(sBarcode, 8, 2) & WhatToUseDecimalPointer() & Mid(sBarcode, 10, 3)
                    End If
                    If Len(IfDBNull(drBARCODE("bar_kodu"), "")) = 7 And IfDBNull(drBARCODE("bar_icerigi"), 0) = 2 And Len(sBarcode) = 13 Then
                        If IsNumeric(Mid(sBarcode, 8, 5)) Then dOtomatikMiktar = Mid(sBarcode, 8, 5)
                    End If

                    drBARCODE.Close()

                    cmdBARCODE.CommandText = "SELECT     sto_RECno" & _
                                             " FROM         STOKLAR " & _
                                             "WHERE     (sto_kod = @kod)"
                    cmdBARCODE.Parameters.Clear()
                    cmdBARCODE.Parameters.Add(New System.Data.SqlClient.SqlParameter("@kod", sTempStokKod & ""))
                    lStokRECno = IfDBNull(cmdBARCODE.ExecuteScalar, 0)

                    ' The remote command object is reused for the stock lookup and is not disposed
                    ' on this path.
                    GoTo Bulundu
                Else
                    drBARCODE.Close()

                    If sBarcode.Length = 13 And strIlaveSQL_IC = "" Then
                        strIlaveSQL_IC = " OR (bar_kodu = @bar7a AND bar_icerigi=1) "
                    ElseIf sBarcode.Length = 13 And strIlaveSQL_DIS = "" Then
                        strIlaveSQL_DIS = " OR (bar_kodu = @bar7b AND bar_icerigi=2) "
                    ElseIf sBarcode.Length = 8 Or sBarcode.Length = 13 Then
                        strIlaveSQL_IC = ""
                        sBarcode = Mid(sBarcode, 1, sBarcode.Length - 1)
                    Else
                        Exit While
                    End If
                End If
            End If

        End While

        If bRetconn = True Then StopDBConn()

        Exit Function

' Reached by GoTo with sTempStokKod, lStokRECno and the unit, size and color pointers from the
' matched barcode row.
Bulundu:

        ' An embedded quantity replaces the default 1 before any unit conversion is applied to it.
        If dOtomatikMiktar <> 0 Then
            txtMiktar.Text = dOtomatikMiktar
            hxd_bBirimliBarkod = True
        End If

        ' With no matching stock record nothing is filled, yet the function still returns True.
        If lStokRECno > 0 Then
            cSTOKLAR.sto_RECno = lStokRECno

            If glb_OnlineStokKartlari = 0 Then
                bBulundu = cSTOKLAR.Select_Local
            Else
                bBulundu = cSTOKLAR.Select_Online
            End If

            If bBulundu Then
                txtKod.Text = cSTOKLAR.sto_kod
                txtIsim.Text = cSTOKLAR.sto_isim
                LoadCombo_Birimler()

                ' Converts the scanned quantity into the main unit. For a unit 2 barcode with
                ' katsayi −12, quantity 1 becomes 12; with katsayi 4 it becomes 0.25.
                If glb_BarAnaBirimeCevir = 1 Then

                    Dim dMiktar As Double = 0
                    Dim dCarpan As Double = 1

                    If IsNumeric(txtMiktar.Text) Then dMiktar = txtMiktar.Text

                    With cSTOKLAR
                        ' A pointer of 0 (from a null bar_birimpntr) or above 4 matches no case,
                        ' so the multiplier stays 1 and no unit is forced in the combo below.
                        Select Case lAnaBirimPntr
                            Case 1
                                dCarpan = 1
                            Case 2
                                If .sto_birim2_katsayi > 0 Then
                                    dCarpan = 1 / .sto_birim2_katsayi
                                Else
                                    dCarpan = -1 * .sto_birim2_katsayi
                                End If
                            Case 3
                                If .sto_birim3_katsayi > 0 Then
                                    dCarpan = 1 / .sto_birim3_katsayi
                                Else
                                    dCarpan = -1 * .sto_birim3_katsayi
                                End If
                            Case 4
                                If .sto_birim4_katsayi > 0 Then
                                    dCarpan = 1 / .sto_birim4_katsayi
                                Else
                                    dCarpan = -1 * .sto_birim4_katsayi
                                End If
                        End Select
                    End With

                    ' Setting the pointer to 1 makes the combo show the main unit, which matches
                    ' the converted quantity.
                    If glb_BarAnaBirimeCevir = 1 Then
                        txtMiktar.Text = dMiktar * dCarpan
                        lAnaBirimPntr = 1
                    Else
                        txtMiktar.Text = dMiktar
                    End If

                End If
            End If

            ' Showing the unit before FindIskontoFiyat and BirimeGoreFiyatiRevizeEt run lets the
            ' main-unit price be scaled to it.
            Select Case lAnaBirimPntr
                Case 1
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
                Case 2
                    cboBirim.Text = cSTOKLAR.sto_birim2_ad
                Case 3
                    cboBirim.Text = cSTOKLAR.sto_birim3_ad
                Case 4
                    cboBirim.Text = cSTOKLAR.sto_birim4_ad
            End Select

            FindStokVergi()
            LoadComboRenkBeden()
            ' The barcode's size and color pointers are turned into breakdown names, which select
            ' the matching combo items by text.
            If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then cboBeden.Text = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, lBedenPntr)
            If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then cboRenk.Text = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, lRenkPntr)

            ' The price is found for the main unit first, then scaled to the shown unit, and the
            ' amount is recomputed last.
            FindIskontoFiyat()
            BirimeGoreFiyatiRevizeEt()
            UpdateTutar()

        End If

        Return True

Hata:
        MsgBox("(FindBarcode) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Rewrites the shown price from AnaBirimFiyat for the unit now in cboBirim. Unit 1 gets
    ''' AnaBirimFiyat as is; another unit multiplies it by 1/katsayi when the factor is positive, or
    ''' by −katsayi when it is negative. With AnaBirimFiyat 5 and katsayi −12 the price becomes 60.
    ''' </summary>
    Public Sub BirimeGoreFiyatiRevizeEt()

        On Error GoTo Hata

        ' Production receipts have no sales price lookup, so their price is left as entered.
        If EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub

        If Not IsNumeric(Me.txtFiyat.Text) Then Exit Sub
        If cSTOKLAR.sto_kod = "" Then Exit Sub
        If Me.cboBirim.Text = "" Then Exit Sub

        With cSTOKLAR
            ' The unit is matched by name, so when two units share a name the first matching case
            ' wins.
            Select Case Me.cboBirim.Text
                Case .sto_birim1_ad
                    mTxtFiyat = AnaBirimFiyat
                    Me.txtFiyat.Text = mTxtFiyat
                Case .sto_birim2_ad
                    If .sto_birim2_katsayi > 0 Then
                        mTxtFiyat = AnaBirimFiyat * (1 / .sto_birim2_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    Else
                        mTxtFiyat = AnaBirimFiyat * (-1 * .sto_birim2_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    End If
                Case .sto_birim3_ad
                    If .sto_birim3_katsayi > 0 Then
                        mTxtFiyat = AnaBirimFiyat * (1 / .sto_birim3_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    Else
                        mTxtFiyat = AnaBirimFiyat * (-1 * .sto_birim3_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    End If
                Case .sto_birim4_ad
                    If .sto_birim4_katsayi > 0 Then
                        mTxtFiyat = AnaBirimFiyat * (1 / .sto_birim4_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    Else
                        mTxtFiyat = AnaBirimFiyat * (-1 * .sto_birim4_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    End If
            End Select
        End With

        Exit Sub
Hata:
        MsgBox("(BirimeGoreFiyatiRevizeEt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Computes the VAT amount as percent × amount / 100: an amount of 200 at 18 gives 36. The
    ''' result goes into txtVergi and straight into sth_vergi. The bNoAction check skips the work
    ''' while UpdateTutar is rewriting fields.
    ''' </summary>
    Private Function VergiHesapla() As Boolean
        Dim bReturn As Boolean = False
        On Error GoTo Hata

        If bNoAction Then Return bReturn
        bNoAction = True

        mVergiYuzde = GetVergiYuzdeFromAciklama(Me.cboVergi.Text)
        ' Eğer KDV yüzdesi oluyorsa
        mVergi = (mVergiYuzde * mTxtTutar) / 100
        Me.txtVergi.Text = Format(mVergi, "#,##0.00")
        Me.cSTOK_HAREKETLERI.sth_vergi = mVergi

        bNoAction = False
        Return True
Hata:
        bNoAction = False
        MsgBox("(VergiHesapla) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Finds the main-unit price for the current stock and writes it to txtFiyat and AnaBirimFiyat.
    ''' It uses the customer's sales price list when one is set, falls back to list 1, removes VAT
    ''' when the list includes it, and converts currency.
    ''' </summary>
    Public Sub FindIskontoFiyat()

        On Error GoTo Hata

        If EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub

        Dim cmdFIYAT As System.Data.SqlClient.SqlCommand
        Dim cmdFIYATCE As System.Data.SqlServerCe.SqlCeCommand
        Dim drFIYAT As System.Data.SqlClient.SqlDataReader
        Dim drFIYATCE As System.Data.SqlServerCe.SqlCeDataReader
        Dim sIskontoKodu As String
        Dim lFiyatDoviz As Long
        Dim dFiyat As Double
        Dim bKdvDahil As Boolean
        Dim lSatisFiyatListe As Long
        Dim dVergiYuzde As Double
        Dim bOpen As Boolean = False


        ' A customer without a price list, or no customer at all (cari_satis_fk 0), uses list 1.
        If cCARI_HESAPLAR.cari_satis_fk > 0 Then
            lSatisFiyatListe = cCARI_HESAPLAR.cari_satis_fk 'Cariden satış fiyat listesini al
        Else
            lSatisFiyatListe = 1 'Ana fiyat listesi(1)
        End If

        ' Loops at most twice: the customer's list first, and list 1 if the stock has no row
        ' there.
        While True

            If glb_OnlineStokKartlari = 0 Then 'Offline

                cmdFIYATCE = New System.Data.SqlServerCe.SqlCeCommand
                cmdFIYATCE.Connection = dbConnCE

                ' kdv dahil mi? kontrol
                cmdFIYATCE.CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_RECno = " & lSatisFiyatListe & ""
                ' Whether the list is VAT-inclusive comes from its definition row; a missing row
                ' counts as exclusive.
                bKdvDahil = IfDBNull(cmdFIYATCE.ExecuteScalar, 0)

                cmdFIYATCE.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod" & _
                                         " FROM  STOK_SATIS_FIYAT_LISTELERI" & _
                                         " WHERE sfiyat_stokkod = @kod" & _
                                         " AND (sfiyat_listesirano = " & lSatisFiyatListe & ")"
                cmdFIYATCE.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@kod", cSTOKLAR.sto_kod & ""))
                drFIYATCE = cmdFIYATCE.ExecuteReader
                ' Only the first matching row is read; sfiyat_deposirano is selected but not
                ' filtered, so the row order decides which depot's price is used.
                If drFIYATCE.Read = True Then
                    sIskontoKodu = IfDBNull(drFIYATCE("sfiyat_iskontokod"), "")
                    lFiyatDoviz = IfDBNull(drFIYATCE("sfiyat_doviz"), 0)
                    If bKdvDahil Then
                        dVergiYuzde = FindStokVergiOran()
                        ' A VAT-inclusive price is reduced to its net value: 118 at 18% becomes
                        ' 118 / 1.18 = 100.
                        dFiyat = IfDBNull(drFIYATCE("sfiyat_fiyati"), 0) / ((dVergiYuzde / 100) + 1)
                    Else
                        dFiyat = IfDBNull(drFIYATCE("sfiyat_fiyati"), 0)
                    End If
                Else
                    ' When list 1 itself has no row the loop does not repeat; the price stays 0
                    ' and the currency 0.
                    If lSatisFiyatListe <> 1 Then
                        lSatisFiyatListe = 1
                        drFIYATCE.Close()
                        drFIYATCE.Dispose()
                        cmdFIYATCE.Dispose()
                        Continue While
                    End If

                End If
                drFIYATCE.Close()
                drFIYATCE.Dispose()
                cmdFIYATCE.Dispose()

                ' Converts from the price row's currency to the customer's currency before
                ' display.
                dFiyat = DovizCinsineGoreFiyatRevizeEt(lFiyatDoviz, cCARI_HESAPLAR.cari_doviz_cinsi, dFiyat)

                ' Purchase documents, when glb_bAlisFisindeFiyat0Gelsin is 1, and depot-to-depot
                ' sales fisleri get price 0.
                If (EvrakTuruAlisMi(EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1) Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi Then
                    dFiyat = 0
                End If
                mTxtFiyat = dFiyat
                Me.txtFiyat.Text = mTxtFiyat
                Me.AnaBirimFiyat = mTxtFiyat
                ' The local path ends here and writes the price even when it is 0; the proforma
                ' lookup below runs only on the remote path.
                Exit Sub

            Else    'Online
                ' bOpen records whether this call opened the remote connection, so it is closed
                ' only at the end of a successful run.
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() = True Then
                        bOpen = True
                    Else
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
                cmdFIYAT = New System.Data.SqlClient.SqlCommand
                cmdFIYAT.Connection = dbConn

                cmdFIYAT.CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_RECno = " & lSatisFiyatListe & ""
                bKdvDahil = IfDBNull(cmdFIYAT.ExecuteScalar, 0)

                cmdFIYAT = New System.Data.SqlClient.SqlCommand
                cmdFIYAT.Connection = dbConn
                cmdFIYAT.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod" & _
                                         " FROM  STOK_SATIS_FIYAT_LISTELERI" & _
                                         " WHERE sfiyat_stokkod = @kod" & _
                                         " AND (sfiyat_listesirano = " & lSatisFiyatListe & ")"
                cmdFIYAT.Parameters.Add(New System.Data.SqlClient.SqlParameter("@kod", cSTOKLAR.sto_kod & ""))
                drFIYAT = cmdFIYAT.ExecuteReader

                If drFIYAT.Read = True Then

                    sIskontoKodu = IfDBNull(drFIYAT("sfiyat_iskontokod"), "")
                    lFiyatDoviz = IfDBNull(drFIYAT("sfiyat_doviz"), 0)

                    If bKdvDahil Then
                        dVergiYuzde = FindStokVergiOran()
                        dFiyat = IfDBNull(drFIYAT("sfiyat_fiyati"), 0) / ((dVergiYuzde / 100) + 1)
                    Else
                        dFiyat = IfDBNull(drFIYAT("sfiyat_fiyati"), 0)
                    End If
                    ' On a match the reader stays open and is closed right after the loop.
                    Exit While
                Else
                    ' A miss on list 1 ends the search with price 0; a miss on another list
                    ' retries list 1.
                    If lSatisFiyatListe = 1 Then Exit While
                    lSatisFiyatListe = 1
                    drFIYAT.Close()
                End If
            End If
        End While
        drFIYAT.Close()

        ' For proforma goods-receipt orders, with glb_ProformaFiyatCek set, a purchase price
        ' replaces the list price.
        If EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi Then
            If glb_ProformaFiyatCek = 1 Then
                ' Takes the newest applicable purchase condition for this customer and stock,
                ' ranked by depot number, start date, creation date and end date.
                cmdFIYAT.CommandText = "SELECT TOP 1 sas_brut_fiyat, sas_isk_yuzde1, sas_isk_miktar1, sas_isk_yuzde2, sas_isk_miktar2, sas_isk_yuzde3, sas_isk_miktar3, sas_isk_yuzde4, " & _
                                       " sas_isk_miktar4, sas_isk_yuzde5, sas_isk_miktar5, sas_isk_yuzde6, sas_isk_miktar6, sas_mas_yuzde1, sas_mas_miktar1, sas_mas_yuzde2, " & _
                                       " sas_mas_miktar2, sas_mas_yuzde3, sas_mas_miktar3, sas_mas_yuzde4, sas_mas_miktar4, sas_satis_fiyat" & _
                                       " FROM SATINALMA_SARTLARI WITH (NOLOCK, INDEX = NDX_SATINALMA_SARTLARI_07)" & _
                                       " WHERE sas_cari_kod=@cari AND sas_stok_kod=@kod " & _
                                       " AND (sas_basla_tarih>=" & Global.CyneTec.sStartDate(Today) & " AND sas_bitis_tarih<=" & Global.CyneTec.sEndDate(Today) & ")" & _
                                       " ORDER BY sas_depo_no DESC, sas_basla_tarih DESC, sas_create_date DESC, sas_bitis_tarih DESC"
                cmdFIYAT.Parameters.Clear()
                cmdFIYAT.Parameters.Add(New System.Data.SqlClient.SqlParameter("@cari", cCARI_HESAPLAR.cari_kod & ""))
                cmdFIYAT.Parameters.Add(New System.Data.SqlClient.SqlParameter("@kod", cSTOKLAR.sto_kod & ""))
                drFIYAT = cmdFIYAT.ExecuteReader
                If drFIYAT.Read Then
                    dFiyat = IfDBNull(drFIYAT("sas_satis_fiyat"), 0)
                    drFIYAT.Close()
                Else
                    drFIYAT.Close()
                    ' Falls back to the customer's most recent normal movement of this stock with
                    ' sth_tip 0, using the net amount after six discounts and four expenses.
                    cmdFIYAT.CommandText = "SELECT     TOP 1 sth_miktar as Miktar, sth_tutar - sth_iskonto1 - sth_iskonto2 - sth_iskonto3 - sth_iskonto4 - sth_iskonto5 - sth_iskonto6 + sth_masraf1 + sth_masraf2+sth_masraf3 + sth_masraf4 as Tutar " & _
                                           "FROM         STOK_HAREKETLERI " & _
                                           "WHERE     (sth_normal_iade = 0) AND (sth_tip = 0) AND (sth_stok_kod = @kod) AND (sth_cari_kodu = @cari) " & _
                                           "ORDER BY sth_tarih DESC, sth_RECno DESC"
                    drFIYAT = cmdFIYAT.ExecuteReader
                    If drFIYAT.Read Then
                        If IfDBNull(drFIYAT("Miktar"), 0) <> 0 Then
                            ' Unit price is net amount / quantity: 300 over 4 gives 75. A zero
                            ' quantity leaves the list price in place.
                            dFiyat = IfDBNull(drFIYAT("Tutar"), 0) / IfDBNull(drFIYAT("Miktar"), 0)
                        End If
                    End If
                    drFIYAT.Close()
                End If
            End If
        End If

        ' On this path the price is zeroed only by the purchase rule, and a zero result leaves the
        ' previously shown price and AnaBirimFiyat unchanged.
        dFiyat = DovizCinsineGoreFiyatRevizeEt(lFiyatDoviz, cCARI_HESAPLAR.cari_doviz_cinsi, dFiyat)
        If EvrakTuruAlisMi(EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1 Then dFiyat = 0

        If dFiyat <> 0 Then
            mTxtFiyat = dFiyat
            Me.txtFiyat.Text = mTxtFiyat
            Me.AnaBirimFiyat = mTxtFiyat
        End If

        If bOpen Then StopDBConn()
        Exit Sub
Hata:
        MsgBox("(FindIskontoFiyat) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Returns the VAT percent of the stock for this document type: the retail VAT number for
    ''' retail documents, the wholesale one otherwise. Depot-to-depot order fisleri use VAT number
    ''' 0.
    ''' </summary>
    Private Function FindStokVergiOran() As Double
        Dim bReturn As Double

        On Error GoTo Hata

        Dim lVergi As Long = 0

        If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
            If EvrakTuruPerakendeMi(EvrakTuru) Then
                lVergi = cSTOKLAR.sto_perakende_vergi
            Else
                lVergi = cSTOKLAR.sto_toptan_vergi
            End If
        End If

        Return GetVergiYuzdeFromVergiNo(lVergi)
Hata:
        MsgBox("(FindStokVergiOran) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Picks the VAT number the same way as FindStokVergiOran and selects its description in
    ''' cboVergi, which in turn recomputes VAT through the combo's SelectedIndexChanged handler.
    ''' </summary>
    Public Sub FindStokVergi()

        On Error GoTo Hata

        Dim lVergi As Long = 0

        If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
            If EvrakTuruPerakendeMi(EvrakTuru) Then
                lVergi = cSTOKLAR.sto_perakende_vergi
            Else
                lVergi = cSTOKLAR.sto_toptan_vergi
            End If
        End If

        Me.cboVergi.Text = GetVergiAciklamaFromVergiNo(lVergi)

        Exit Sub
Hata:
        MsgBox("(FindStokVergi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Also called directly by FormNew's auto-save path and by the Enter key in txtMiktar.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If Kaydet() Then
            Me.Result = MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks the inputs and copies them into cSTOK_HAREKETLERI and cBEDEN_HAREKETLERI. Returns
    ''' False after showing the first failed check's message; nothing is copied unless every check
    ''' passes.
    ''' </summary>
    Private Function Kaydet() As Boolean
        Dim bReturn As Boolean = False
        Dim lBedenNo As Long
        Dim lRenkNo As Long

        On Error GoTo Hata

        With cSTOKLAR
            ' Checks run in the order stock, unit, size, color, parti/lot, so the user sees one
            ' message at a time.
            If .sto_kod = "" Then
                MsgBox("Lütfen bir stok kartı seçiniz!", MsgBoxStyle.Information)
                Exit Function
            ElseIf cboBirim.SelectedIndex < 0 And cboBirim.Items.Count > 0 Then
                MsgBox("Lütfen birim seçiniz!", MsgBoxStyle.Information)
                Exit Function
            ElseIf (.sto_bedenli_takip <> enmBedenliTakip.Farksiz And cboBeden.SelectedIndex < 0) Then
                MsgBox("Lütfen beden seçiniz!", MsgBoxStyle.Information)
                Exit Function
            ElseIf (.sto_renkDetayli <> enmRenkDetayli.Farksiz And cboRenk.SelectedIndex < 0) Then
                MsgBox("Lütfen renk seçiniz!", MsgBoxStyle.Information)
                Exit Function
            ElseIf .sto_detay_takip = 2 And (txtPartiKodu.Text = "" Or txtLotNo.Text = "") Then
                MsgBox("Lütfen Parti+Lot seçiniz!", MsgBoxStyle.Information)
                Exit Function
            End If
        End With

        ' Quantity must be numeric and above zero; the price only has to be numeric, so 0 is
        ' accepted.
        If Not IsNumeric(txtMiktar.Text) Then
            MsgBox("Miktar sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Exit Function
        ElseIf CDbl(Me.txtMiktar.Text) <= 0 Then
            MsgBox("Miktar sıfırdan büyük bir değer olmak zorundadır!", MsgBoxStyle.Information)
            Exit Function
        ElseIf Not IsNumeric(txtFiyat.Text) Then
            MsgBox("Fiyat sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The amount and VAT are the values kept by UpdateTutar and VergiHesapla, not re-read from
        ' the formatted text boxes.
        With cSTOK_HAREKETLERI
            .sth_stok_kod = cSTOKLAR.sto_kod
            .sth_vergi = mVergi
            .sth_vergi_pntr = GetVergiNoFromAciklama(Me.cboVergi.Text)
            .sth_tutar = mTxtTutar
            ' sth_miktar2 gets the same quantity as sth_miktar.
            .sth_miktar = Me.txtMiktar.Text
            .sth_miktar2 = Me.txtMiktar.Text

            ' An empty unit text is stored as unit 1.
            If cboBirim.Text = "" Then
                .sth_birim_pntr = 1
            Else
                .sth_birim_pntr = BirimPointerFrom_clsSTOKLAR(cSTOKLAR, cboBirim.Text)
            End If
            ' Parti and lot are stored only for parti/lot-tracked stock and are cleared to "" and
            ' 0 otherwise.
            If cSTOKLAR.sto_detay_takip = enmStokDetayTakip.Parti_Lot_BedenRenk Then
                .sth_parti_kodu = txtPartiKodu.Text
                .sth_lot_no = txtLotNo.Text
            Else
                .sth_parti_kodu = ""
                .sth_lot_no = 0
            End If
        End With

        With cBEDEN_HAREKETLERI
            If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then
                ' Combo position + 1 is the breakdown column number; stock without that dimension
                ' uses 1.
                lBedenNo = cboBeden.SelectedIndex + 1
            Else
                lBedenNo = 1
            End If

            If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then
                lRenkNo = cboRenk.SelectedIndex + 1
            Else
                lRenkNo = 1
            End If

            ' Packs color and size into one number with 40 sizes per color: color 3, size 5 gives
            ' (3 − 1) × 40 + 5 = 85. LoadForm reverses it.
            .BdnHar_BedenNo = (lRenkNo - 1) * 40 + lBedenNo

            ' The per-size count quantity is set only for stock tracked by size or color.
            If cSTOKLAR.sto_bedenli_takip = enmBedenliTakip.Farksiz And cSTOKLAR.sto_renkDetayli = enmRenkDetayli.Farksiz Then
                .BdnHar_HarGor = 0
            Else
                .BdnHar_HarGor = Me.txtMiktar.Text
            End If

            .BdnHar_Tipi = "S" '"G=Giren, C= Çıkan, E=Elimizdeki, S=Sayılan, T=Sayım Toplam"

        End With

        Return True
Hata:
        MsgBox("(Kaydet) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the dialog on a line the caller has already loaded into cSTOKLAR, cSTOK_HAREKETLERI
    ''' and cBEDEN_HAREKETLERI. It fills the controls, recomputes VAT and derives the main-unit
    ''' price, so a later unit change can rescale it.
    ''' </summary>
    Public Sub FormEdit()

        On Error GoTo Hata

        ' The VAT list must exist before LoadForm selects the saved VAT description in it.
        If Not LoadCombo_Vergi() Then GoTo FormAcilamadi
        If Not LoadForm() Then GoTo FormAcilamadi

        Me.Text = modMikro.GetEvrakTuruKisa(EvrakTuru)

        ' Recomputes the VAT amount from the loaded amount and the selected VAT percent.
        If Not VergiHesapla() Then GoTo FormAcilamadi

        ' Ana biriminden toplamda kaç para olduğunu hesaplatıyorum.
        ' Örnek: 5 Metre = 30 YTL. Böylece 1 metrede 6 YTL olduğunu bilmiş oluyorum.
        If cSTOK_HAREKETLERI.sth_miktar <> 0 Then
            ' Saved price per shown unit, converted back to the main unit: 2 boxes for 120 with
            ' katsayi −12 gives 60, then 60 × 1/12 = 5.
            AnaBirimFiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar
            With cSTOKLAR
                Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                    Case 1
                        AnaBirimFiyat = AnaBirimFiyat
                    Case 2
                        ' The conversion is the inverse of BirimeGoreFiyatiRevizeEt: a negative
                        ' factor divides by −katsayi and a positive one multiplies by katsayi.
                        If .sto_birim2_katsayi < 0 Then
                            AnaBirimFiyat = AnaBirimFiyat * (1 / (-1 * .sto_birim2_katsayi))
                        Else
                            AnaBirimFiyat = AnaBirimFiyat * .sto_birim2_katsayi
                        End If
                    Case 3
                        If .sto_birim3_katsayi < 0 Then
                            AnaBirimFiyat = AnaBirimFiyat * (1 / (-1 * .sto_birim3_katsayi))
                        Else
                            AnaBirimFiyat = AnaBirimFiyat * .sto_birim3_katsayi
                        End If
                    Case 4
                        If .sto_birim4_katsayi < 0 Then
                            AnaBirimFiyat = AnaBirimFiyat * (1 / (-1 * .sto_birim4_katsayi))
                        Else
                            AnaBirimFiyat = AnaBirimFiyat * .sto_birim4_katsayi
                        End If
                End Select
            End With
        End If

        Me.ShowDialog()

        Exit Sub
FormAcilamadi:
        MsgBox("Form açılamadı!", MsgBoxStyle.Information)
        Exit Sub
Hata:
        MsgBox("(FormEdit) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Copies the saved line into the controls: code, name, unit, quantity, unit price (amount /
    ''' quantity), amount, VAT, size and color. Returns False only through the error handler.
    ''' </summary>
    Private Function LoadForm() As Boolean
        Dim bReturn As Boolean = False
        Dim lBedenNo As Long
        Dim lRenkNo As Long

        On Error GoTo Hata

        With cSTOKLAR

            Me.txtKod.Text = .sto_kod
            Me.txtIsim.Text = .sto_isim

            LoadCombo_Birimler()

            ' Ekrana birim yazdırıyorum.
            If cboBirim.Items.Count > 0 Then
                ' An unknown unit pointer shows the main unit.
                Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                    Case 1
                        cboBirim.Text = .sto_birim1_ad
                    Case 2
                        cboBirim.Text = .sto_birim2_ad
                    Case 3
                        cboBirim.Text = .sto_birim3_ad
                    Case 4
                        cboBirim.Text = .sto_birim4_ad
                    Case Else
                        cboBirim.Text = .sto_birim1_ad
                End Select
            End If


            ' These text assignments fire UpdateTutar, which recomputes mTxtTutar; setting it from
            ' sth_tutar afterwards keeps the saved amount exactly.
            Me.txtMiktar.Text = cSTOK_HAREKETLERI.sth_miktar
            If cSTOK_HAREKETLERI.sth_miktar <> 0 Then
                mTxtFiyat = (cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar)
                Me.txtFiyat.Text = mTxtFiyat
            Else
                Me.txtFiyat.Text = "0"
            End If

            mTxtTutar = cSTOK_HAREKETLERI.sth_tutar
            Me.txtTutar.Text = Format(mTxtTutar, "#,##0.00")

            Me.cboVergi.Text = GetVergiAciklamaFromVergiNo(cSTOK_HAREKETLERI.sth_vergi_pntr)
            mTxtVergi = cSTOK_HAREKETLERI.sth_vergi
            Me.txtVergi.Text = Format(mTxtVergi, "#,##0.00")

            LoadComboRenkBeden()

            ' Unpacks the number built in Kaydet: 85 gives size ((85 − 1) Mod 40) + 1 = 5 and
            ' color ((85 − 1) \ 40) + 1 = 3.
            lBedenNo = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40) + 1
            lRenkNo = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40) + 1


            If .sto_bedenli_takip <> enmBedenliTakip.Farksiz Then cboBeden.Text = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, lBedenNo)
            If .sto_renkDetayli <> enmRenkDetayli.Farksiz Then cboRenk.Text = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, lRenkNo)

        End With

        Return True

Hata:
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
        Return bReturn
    End Function

    ''' <summary>
    ''' Cancelling a new stock choice closes the whole dialog with Cancel, even while editing.
    ''' </summary>
    Private Sub cmdStokSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokSelect.Click
        If StokSelect() = MsgBoxResult.Cancel Then Call cmdVazgec_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Lets the quantity be entered on the numeric input panel; the current value is passed in only
    ''' when it is numeric.
    ''' </summary>
    Private Sub cmdMiktar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMiktar.Click

        With New frmInputPanel
            If IsNumeric(txtMiktar.Text) Then .Value = txtMiktar.Text
            .FormInput()
            If .Result = MsgBoxResult.Ok Then Me.txtMiktar.Text = .Value
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Shows or hides the on-screen keyboard; errors from the input panel are ignored.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        'Klavyeyi aç-kapat
        If Me.InputPanel1.Enabled = False Then
            Me.InputPanel1.Enabled = True
        Else
            Me.InputPanel1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Enter in the quantity box saves the line, the same as pressing the save button.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call cmdKaydet_Click(sender, e)
        End If
    End Sub

    Private Sub txtMiktar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        UpdateTutar()
    End Sub

    Private Sub txtFiyat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiyat.TextChanged
        UpdateTutar()
    End Sub

    ''' <summary>
    ''' Normalizes both "," and "." in quantity and price to the decimal separator from
    ''' WhatToUseDecimalPointer, then computes the amount and VAT. Typing "1.5" or "1,5" both give
    ''' 1.5. Non-numeric fields count as 0.
    ''' </summary>
    Private Sub UpdateTutar()
        Dim dPrice As Double
        Dim dAmount As Double

        On Error GoTo Hata

        If bNoAction Then Exit Sub
        bNoAction = True

        Dim SelStart As Long

        ' Rewriting the text resets the caret, so its position is saved and restored to keep
        ' typing smooth.
        SelStart = Me.txtMiktar.SelectionStart
        Me.txtMiktar.Text = Replace(Me.txtMiktar.Text, ",", WhatToUseDecimalPointer)
        Me.txtMiktar.Text = Replace(Me.txtMiktar.Text, ".", WhatToUseDecimalPointer)
        Me.txtMiktar.SelectionStart = SelStart

        SelStart = Me.txtFiyat.SelectionStart
        Me.txtFiyat.Text = Replace(Me.txtFiyat.Text, ",", WhatToUseDecimalPointer)
        Me.txtFiyat.Text = Replace(Me.txtFiyat.Text, ".", WhatToUseDecimalPointer)
        Me.txtFiyat.SelectionStart = SelStart

        ' With quantity 3 and price 2.5 the amount is 7.5, shown as "7.50".
        If IsNumeric(Me.txtMiktar.Text) Then dAmount = CDbl(Me.txtMiktar.Text)
        If IsNumeric(txtFiyat.Text) Then dPrice = CDbl(Me.txtFiyat.Text)

        mTxtTutar = dAmount * dPrice
        Me.txtTutar.Text = Format(mTxtTutar, "#,##0.00")

        ' The guard is cleared before VergiHesapla, which uses the same flag and would otherwise
        ' return without computing.
        bNoAction = False
        VergiHesapla()
        Exit Sub
Hata:
        bNoAction = False
        MsgBox("(UpdateTutar) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Ignores the events fired while the list is cleared or has no selection; UpdateTutar then
    ''' recomputes VAT with the new percent.
    ''' </summary>
    Private Sub cboVergi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVergi.SelectedIndexChanged
        If cboVergi.Items.Count <= 0 Then Exit Sub
        If cboVergi.SelectedIndex < 0 Then Exit Sub
        mVergiYuzde = GetVergiYuzdeFromAciklama(Me.cboVergi.Text)
        UpdateTutar()
    End Sub

    ''' <summary>
    ''' Price entry through the input panel; both the text and mTxtFiyat take the new value, and the
    ''' text change updates the amount.
    ''' </summary>
    Private Sub cmdFiyat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFiyat.Click
        With New frmInputPanel
            If IsNumeric(txtFiyat.Text) Then .Value = mTxtFiyat
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                mTxtFiyat = .Value
                Me.txtFiyat.Text = mTxtFiyat
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Fires on UpdateTutar's own writes too, but the bNoAction guard makes those nested calls
    ''' return at once.
    ''' </summary>
    Private Sub txtTutar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTutar.TextChanged
        VergiHesapla()
    End Sub

    Private Sub btnPartiLotSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPartiLotSelect.Click
        Call IfStokDetayTakipPartiLotSelect()
    End Sub

    ''' <summary>
    ''' Clears parti and lot, then opens the picker only for stock with sto_detay_takip 2, which
    ''' Kaydet requires to have both values.
    ''' </summary>
    Private Sub IfStokDetayTakipPartiLotSelect()

        txtPartiKodu.Text = ""
        txtLotNo.Text = 0

        If cSTOKLAR.sto_detay_takip <> 2 Then Exit Sub
        Call PartiLotSelect()
    End Sub

    ''' <summary>
    ''' Lists the parti/lot entries for the current stock code; cancelling leaves both boxes
    ''' cleared.
    ''' </summary>
    Private Sub PartiLotSelect()

        With New frmPartiLotSelect
            .FormSelect(cSTOKLAR.sto_kod)
            If .Result = MsgBoxResult.Ok Then
                txtPartiKodu.Text = .cPARTILOT.pl_partikodu
                txtLotNo.Text = .cPARTILOT.pl_lotno
            End If
            .Dispose()
        End With
    End Sub

End Class
