''' <summary>
''' Dialog for entering or editing one stock movement line: stock, unit, quantity, unit price,
''' general production and labour cost, warehouse, tax, expense account and size/color. FormNew
''' finds the stock card from a scanned barcode (FindBarcode), a plain stock code (FindCode) or a
''' selection dialog. It then fills the units, tax, size/color lists and list price in that order.
''' FormEdit instead copies an existing movement from cSTOK_HAREKETLERI into the controls through
''' LoadForm. Lookups use the local dbConnCE database, or the remote dbConn when
''' glb_OnlineStokKartlari is 1, calling StartDBConn/StopDBConn when that connection was not already
''' open. Tamam validates the entries, writes them into the public cSTOK_HAREKETLERI and
''' cBEDEN_HAREKETLERI objects and sets result to OK, without writing to the database itself.
''' </summary>
Public Class frmFisItemUretim

    ''' <summary>
    ''' Starts as Cancel and is switched to OK only by Tamam, so a caller that reads OK knows the
    ''' entries passed validation and were copied into the public movement objects.
    ''' </summary>
    Public result As MsgBoxResult = MsgBoxResult.Cancel ' Result = vbCancel
    ''' <summary>
    ''' Warehouse for the line. Tamam copies its dep_no into both warehouse fields of the movement,
    ''' and it drives the balance shown in lblBakiye. A dep_no of 0 blocks saving.
    ''' </summary>
    Private cDEPOLAR As New clsDEPOLAR(True, False)
    ''' <summary>
    ''' Movement being built or edited. FormEdit expects it to be filled before it is called, and
    ''' Tamam writes the form's values back into it.
    ''' </summary>
    Public cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
    ''' <summary>
    ''' Size/color record for the movement. BdnHar_BedenNo packs color and size into one number with
    ''' 40 sizes per color, encoded in Tamam and decoded in LoadForm.
    ''' </summary>
    Public cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
    ''' <summary>
    ''' Stock card in use. StokSelect replaces the whole object with the dialog's one, while the
    ''' barcode and code lookups reload this object in place through sto_RECno.
    ''' </summary>
    Public cSTOKLAR As New clsSTOKLAR(True, False)
    Public cSTOK_BEDEN_TANIMLARI As New clsSTOK_BEDEN_TANIMLARI(True, False)
    Public cSTOK_RENK_TANIMLARI As New clsSTOK_RENK_TANIMLARI(True, False)
    Public cMASRAF_HESAPLARI As New clsMASRAF_HESAPLARI(True)
    Public clSTOK_HAREKETLERI As New System.Collections.ArrayList
    Public EvrakTuru As typEvrakTuru

    ''' <summary>
    ''' Unit price in the unit currently shown in cboBirim, as set by BirimeGoreFiyatiRevizeEt,
    ''' FindIskontoFiyat, LoadForm or btnFiyat.
    ''' </summary>
    Dim mTxtFiyat As Double
    ''' <summary>
    ''' Value exchanged with frmInputPanel by btnFiyatIscilikMaliyet. The labour total is computed
    ''' from mFiyatIscilikMaliyet, which UpdateTutar refills from the text box.
    ''' </summary>
    Dim mTxtFiyatIscilikMaliyet As Double
    ''' <summary>
    ''' Value exchanged with frmInputPanel by btnFiyatGenelUretimMaliyet. The general production
    ''' total is computed from mFiyatGenelUretimMaliyet instead.
    ''' </summary>
    Dim mTxtFiyatGenelUretimMaliyet As Double
    ''' <summary>
    ''' Price per first unit (birim1). FindIskontoFiyat and FormEdit set it, and
    ''' BirimeGoreFiyatiRevizeEt scales it into whichever unit is selected.
    ''' </summary>
    Dim AnaBirimFiyat As Double = 0

    ''' <summary>
    ''' Quantity times unit price, computed by UpdateTutar or loaded from sth_tutar. Tamam stores
    ''' this unrounded value, not the formatted text of txtTutar.
    ''' </summary>
    Dim mTxtTutar As Double
    ''' <summary>
    ''' While True, UpdateTutar and its two variants return at once. It is set while code itself
    ''' rewrites text boxes, so the TextChanged events they raise neither recurse nor recompute from
    ''' half-filled fields.
    ''' </summary>
    Dim bNoAction As Boolean = False
    'Stok Final Maliyet Alan Yeni Eklenen Kodlar
    Dim mFiyatGenelUretimMaliyet As Double
    ''' <summary>
    ''' General production cost total, saved by Tamam as sth_masraf1.
    ''' </summary>
    Dim mTxtTutarGenelUretimMaliyet As Double
    ''' <summary>
    ''' Labour cost per unit, read from txtFiyatIscilikMaliyet by UpdateTutar and multiplied by the
    ''' quantity.
    ''' </summary>
    Dim mFiyatIscilikMaliyet As Double
    ''' <summary>
    ''' Labour cost total, saved by Tamam as sth_masraf2.
    ''' </summary>
    Dim mTxtTutarIscilikMaliyet As Double
    '------------------------
    Private bConnError As Boolean = False
    ''' <summary>
    ''' Set when KeyDown has already handled Enter, so the KeyPress that follows for the same key is
    ''' swallowed instead of saving a second time.
    ''' </summary>
    Private bEnterKeyDown As Boolean = False
    ''' <summary>
    ''' Set True by FindBarcode when a quantity was read out of the barcode digits; FormNew clears
    ''' it at the start of each new line.
    ''' </summary>
    Public hxd_bBirimliBarkod As Boolean = False 'pbrKullanarak PLU kodundan fiyat ve birim yakalama
    'PLU kod kullanirken miktar sorunu
    'barkod etiketine fiyat eklendi


    Public Sub FormNew(Optional ByVal sBarcode As String = "", Optional ByVal birimpntr As Integer = 0, Optional ByVal mMiktar As Double = 0, Optional ByVal dep_no As Integer = 0)
        ' Entry point for a new line. A non-empty sBarcode is tried first as a barcode, then as a
        ' stock code with birimpntr as unit pointer and mMiktar as quantity; with no barcode, the
        ' stock selection dialog opens instead. A nonzero dep_no preselects the warehouse. A
        ' run-time error ends in a message box, and the form is not shown.
        On Error GoTo err_

        ' Cleared so that a quantity taken from an earlier scan does not mark this line.
        hxd_bBirimliBarkod = False
        Dim bStokFound As Boolean = False
        Dim cmd As New SqlServerCe.SqlCeCommand

        ' Title is the short document type name followed by "*". FormEdit sets the same name
        ' without the "*".
        Me.Text = modMikro.GetEvrakTuruKisa(Me.EvrakTuru) & "*"

        ' The tax combo must be filled before any lookup, because FindStokVergi selects an entry
        ' by its description text.
        LoadCombo_Vergi()
        'Eger sBarcode gonderilmemisse standart olarak miktari 1 al
        'eger sBarcode gonderilmis ise FindBarcode'a gelinir ve fiyat, birim, 
        'barkod degiskeninde miktar uygunsa kullan, aksi takdirde 1 kabul et
        txtMiktar.Text = 1
        ' glb_Timer collects timestamps of the barcode path: before the search here, and around
        ' the automatic save below.
        glb_Timer &= vbCrLf & "Barkod aramadan önce" & Now.TimeOfDay.ToString

        If sBarcode <> "" Then
            ' The loop runs more than once only when the user defines a new barcode in
            ' frmBarkodTanimla and the same string is looked up again.
            While True
                bConnError = False
                ' FindBarcode is tried first. When it returns False with bConnError set, the
                ' remote server was unreachable and a message was already shown, so FormNew stops.
                If FindBarcode(sBarcode) Then
                    bStokFound = True
                ElseIf bConnError Then
                    Exit Sub
                Else
                    ' Fallback that treats the string as a stock code. FindCode sets txtMiktar to
                    ' mMiktar, so with the default 0 the quantity becomes 0 rather than the 1 set
                    ' above. bStokFound stays False on this path, so the automatic save below
                    ' applies only to barcode matches.
                    If FindCode(sBarcode, birimpntr, mMiktar) Then
                    ElseIf bConnError Then
                        Exit Sub
                    Else
                        ' With glb_YeniBarkodTanimla at 0, a miss only shows a message; otherwise
                        ' the user is offered to define the barcode.
                        If glb_YeniBarkodTanimla = 0 Then
                            MsgBox("Barkod bulunamadı!", MsgBoxStyle.Information)
                            Exit Sub
                        Else
                            If MsgBox("Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", MsgBoxStyle.YesNo, "Yeni Barkod?") = MsgBoxResult.Yes Then
                                Dim frm As New frmBarkodTanimla
                                With frm
                                    .FormNew(sBarcode)
                                    ' OK from frmBarkodTanimla restarts the whole lookup with the
                                    ' same string, which can now find the new barcode record.
                                    If .Result = MsgBoxResult.OK Then
                                        .Dispose()
                                        Continue While
                                    Else
                                        .Dispose()
                                    End If
                                End With
                            End If
                            ' Declining, or cancelling the definition dialog, ends FormNew without
                            ' showing the form, so result stays Cancel.
                            Exit Sub
                        End If
                    End If
                End If
                Exit While
            End While
        Else
            ' Cancelling the stock selection returns without showing the form, so result stays
            ' Cancel.
            If StokSelect() = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        ' A warehouse number passed by the caller is looked up locally, and the record is loaded
        ' by the RECno the scalar query returns.
        If dep_no <> 0 Then
            'dep_no belirtilmisse
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT * FROM DEPOLAR WHERE dep_no = '" & dep_no & "'"
            cDEPOLAR.dep_RECno = cmd.ExecuteScalar

            ' Select_Local loads the record by dep_RECno; txtDepo shows number and name joined by
            ' "-".
            cDEPOLAR.Select_Local()
            txtDepo.Text = cDEPOLAR.dep_no & "-" & cDEPOLAR.dep_adi
        End If

        ' Selecting the whole quantity text lets the first keystroke replace the default value.
        FocusOnMiktar()
        ' Balance of this stock in the chosen warehouse. For output documents, Tamam compares the
        ' quantity against this label's text.
        lblBakiye.Text = GetStokBakiye(cDEPOLAR.dep_no, cSTOKLAR.sto_kod)

        ' With glb_BarkodVarsaDevam at 1 and a barcode hit, the line is saved without showing the
        ' dialog. Tamam still validates, and if it rejects the entries, a message appears and
        ' result stays Cancel.
        If glb_BarkodVarsaDevam = 1 And bStokFound = True Then
            glb_Timer &= vbCrLf & ",Barkod Kaydet ten önce" & Now.TimeOfDay.ToString
            cmdKaydet_Click(New Object, New EventArgs)
            glb_Timer &= vbCrLf & ",Barkod Kaydet ten sonra" & Now.TimeOfDay.ToString
            Exit Sub
        End If

        ' Modal. Returns after cmdVazgec or a successful save closes the form; result then tells
        ' the caller which happened.
        Me.ShowDialog()

        Exit Sub
err_:
        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Looks sBarcode up in BARKOD_TANIMLARI, checks that its stock is active (sto_pasif_fl = 0),
    ''' and on success loads the stock, unit, size, color, quantity and price into the form. Returns
    ''' True once the stock load is reached. Returns False when no barcode matches, the stock is
    ''' inactive or missing, the remote connection fails, or an error occurs.
    ''' </summary>
    Private Function FindBarcode(ByVal sBarcode As String) As Boolean
        On Error GoTo err_trap

        Dim bFound As Boolean
        Dim lngBirim, lngBeden, lngRenk As Long
        Dim strStokKod As String
        Dim mMiktar As Double
        Dim mEk_Sql_Cmd As String = ""
        Dim mDBConnStart As Boolean
        Dim mRecNo_Stok As Long = 0
        Dim mFindStokLocal As Boolean = False
        Dim mGetBarcodes_Stok, reader_stok As SqlServerCe.SqlCeDataReader
        Dim mGetBarcodes_Online, reader_online_stok As SqlClient.SqlDataReader

        bFound = False
        mDBConnStart = False
        mFindStokLocal = False
        mMiktar = 0

        ' Each pass runs one query. A 13-character code such as "1234567890128" is first matched
        ' exactly. It is then matched again with the 7-character prefix "1234567" allowed when
        ' that record has bar_icerigi=1, and finally matched exactly as "123456789012". At length
        ' 12 the loop ends. An 8-character code is matched exactly as given, then exactly without
        ' its last character. Any other length gets a single query.
        While True
            ' glb_OnlineStokKartlari 0 selects the local SQL CE database; any other value uses the
            ' remote dbConn.
            If glb_OnlineStokKartlari = 0 Then
                Dim mComm As New SqlServerCe.SqlCeCommand
                mComm.Connection = dbConnCE
                mComm.CommandText = "SELECT     bar_RECno, bar_kodu, bar_carpani, bar_birimpntr, bar_stokkodu, bar_bedenpntr, bar_renkpntr,bar_icerigi  FROM         BARKOD_TANIMLARI  WHERE     (bar_kodu = @bar_kodu)" & mEk_Sql_Cmd
                mComm.Parameters.AddWithValue("@bar_kodu", sBarcode)
                ' @bar_kodu_kisa is added only after the prefix clause has been appended; it holds
                ' the first 7 characters.
                If mEk_Sql_Cmd <> "" Then mComm.Parameters.AddWithValue("@bar_kodu_kisa", Mid(sBarcode, 1, 7))

                mGetBarcodes_Stok = mComm.ExecuteReader
                If mGetBarcodes_Stok.Read Then

                    strStokKod = IfDBNull(mGetBarcodes_Stok("bar_stokkodu"), "")
                    lngBirim = IfDBNull(mGetBarcodes_Stok("bar_birimpntr"), 0)
                    lngBeden = IfDBNull(mGetBarcodes_Stok("bar_bedenpntr"), 0)
                    lngRenk = IfDBNull(mGetBarcodes_Stok("bar_renkpntr"), 0)
                    ' A quantity is read from the barcode only when the matched row is a
                    ' 7-character record with bar_icerigi=1 and the scanned code is still 13
                    ' characters long.
                    If Len(IfDBNull(mGetBarcodes_Stok("bar_kodu"), "")) = 7 And IfDBNull(mGetBarcodes_Stok("bar_icerigi"), 0) = 1 And Len(sBarcode) = 13 Then
                        If IsNumeric(Mid(sBarcode, 8, 5)) Then
                            ' Example: "1234567012503" gives Mid(8,2)="01" and Mid(10,3)="250".
                            ' These are joined with the separator from WhatToUseDecimalPointer
                            ' into "01.250", which is 1.25. The IsNumeric check on the five digits
                            ' keeps CDbl from failing on letters.
                            mMiktar = CDbl(Mid(sBarcode, 8, 2) & WhatToUseDecimalPointer() & Mid(sBarcode, 10, 3))
                        End If
                    End If

                    'Stokun aktifligi kontrol ediliyor
                    mComm.CommandText = "SELECT     sto_RECno FROM         STOKLAR WHERE    sto_pasif_fl = 0 AND   (sto_kod = @sto_kod)"
                    ' The same command is reused for the stock query, so the barcode parameters
                    ' are removed first, leaving only @sto_kod.
                    mComm.Parameters.Clear()
                    mComm.Parameters.AddWithValue("@sto_kod", strStokKod)

                    ' The barcode reader is still open while this query runs; both readers are
                    ' closed straight after.
                    reader_stok = mComm.ExecuteReader

                    If reader_stok.Read Then
                        mRecNo_Stok = IfDBNull(reader_stok("sto_RECno"), 0)
                    End If
                    reader_stok.Close()
                    reader_stok.Dispose()
                    mGetBarcodes_Stok.Close()
                    mGetBarcodes_Stok.Dispose()
                    mComm.Dispose()

                    ' Locally, an inactive or missing stock returns False without a message.
                    ' bConnError stays False, so FormNew goes on to try FindCode.
                    If mRecNo_Stok = 0 Then
                        'Stok aktif degilse cik
                        Return bFound
                    End If

                    ' A valid hit skips the rest of the loop and goes to the shared code that
                    ' loads the stock into the form.
                    GoTo next_load
                Else
                    'Barkod bulunamadi.

                    If sBarcode.Length = 13 And mEk_Sql_Cmd = "" Then
                        ' First miss on a 13-character code: the query is repeated for the same
                        ' string, with the 7-character prefix clause added.
                        mEk_Sql_Cmd = " OR (bar_kodu = @bar_kodu_kisa AND bar_icerigi=1) "
                        mGetBarcodes_Stok.Close()
                        mGetBarcodes_Stok.Dispose()
                        mComm.Dispose()
                        GoTo next_
                    ElseIf sBarcode.Length = 8 Or sBarcode.Length = 13 Then
                        ' Second miss on a 13-character code, or first miss on an 8-character one:
                        ' the last character is dropped and the clause removed, so the shorter
                        ' string is only matched exactly.
                        mEk_Sql_Cmd = ""
                        sBarcode = Mid(sBarcode, 1, sBarcode.Length - 1)
                        mGetBarcodes_Stok.Close()
                        mGetBarcodes_Stok.Dispose()
                        mComm.Dispose()
                        GoTo next_
                    Else
                        'Uzunluk 0 degilse barkod bulunamadi ve vazgecildi
                        mGetBarcodes_Stok.Close()
                        mGetBarcodes_Stok.Dispose()
                        mComm.Dispose()
                    End If

                    ' Reached only on a final miss; control falls to the end of the function,
                    ' which returns the default False.
                    Exit While
                End If

            Else
                ' Cleared on every remote attempt so that only a failure in this call is reported
                ' to FormNew.
                bConnError = False
                ' The connection is opened here only when it is not already open. mDBConnStart
                ' records this so that only a connection opened by this call is stopped again.
                If dbConn.State <> ConnectionState.Open Then
                    If Not StartDBConn() Then
                        bConnError = True
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                        Return bFound
                    Else
                        mDBConnStart = True
                    End If
                End If

                Dim mComm As New SqlClient.SqlCommand
                mComm.Connection = dbConn
                ' Same barcode query and parameters as the local branch, run against the remote
                ' server.
                mComm.CommandText = "SELECT     bar_RECno, bar_kodu, bar_carpani, bar_birimpntr, bar_stokkodu, bar_bedenpntr, bar_renkpntr,bar_icerigi  FROM         BARKOD_TANIMLARI  WHERE     (bar_kodu = @bar_kodu) " & mEk_Sql_Cmd
                mComm.Parameters.AddWithValue("@bar_kodu", sBarcode)
                If mEk_Sql_Cmd <> "" Then mComm.Parameters.AddWithValue("@bar_kodu_kisa", Mid(sBarcode, 1, 7))

                mGetBarcodes_Online = mComm.ExecuteReader

                If mGetBarcodes_Online.Read Then
                    strStokKod = IfDBNull(mGetBarcodes_Online("bar_stokkodu"), "")
                    lngBirim = IfDBNull(mGetBarcodes_Online("bar_birimpntr"), 0)
                    lngBeden = IfDBNull(mGetBarcodes_Online("bar_bedenpntr"), 0)
                    lngRenk = IfDBNull(mGetBarcodes_Online("bar_renkpntr"), 0)
                    If Len(IfDBNull(mGetBarcodes_Online("bar_kodu"), "")) = 7 And IfDBNull(mGetBarcodes_Online("bar_icerigi"), 0) = 1 And Len(sBarcode) = 13 Then
                        If IsNumeric(Mid(sBarcode, 8, 5)) Then
                            mMiktar = CDbl(Mid(sBarcode, 8, 2) & WhatToUseDecimalPointer() & Mid(sBarcode, 10, 3))
                        End If
                    End If
                    ' Closed before the next query on the same connection, which SqlClient
                    ' requires unless multiple active result sets are enabled.
                    mGetBarcodes_Online.Close()

                    mComm.CommandText = "SELECT     sto_RECno FROM         STOKLAR WHERE    sto_pasif_fl = 0 AND (sto_kod = @sto_kod)"
                    mComm.Parameters.Clear()
                    mComm.Parameters.AddWithValue("@sto_kod", strStokKod)
                    reader_online_stok = mComm.ExecuteReader

                    If reader_online_stok.Read Then
                        mRecNo_Stok = IfDBNull(reader_online_stok("sto_RECno"), 0)
                    End If
                    reader_online_stok.Close()

                    ' Unlike the local branch, an inactive stock found remotely is reported to the
                    ' user.
                    If mRecNo_Stok = 0 Then
                        MsgBox("Ürün aktif değil!", MsgBoxStyle.Information)
                        If mDBConnStart = True Then StopDBConn()
                        Return bFound
                    End If

                    GoTo next_load
                Else
                    'Barkod bulunamadi.
                    mGetBarcodes_Online.Close()
                    If sBarcode.Length = 13 And mEk_Sql_Cmd = "" Then
                        mEk_Sql_Cmd = " OR (bar_kodu = @bar_kodu_kisa AND bar_icerigi=1) "
                        GoTo next_
                    ElseIf sBarcode.Length = 8 Or sBarcode.Length = 13 Then
                        mEk_Sql_Cmd = ""
                        sBarcode = Mid(sBarcode, 1, sBarcode.Length - 1)
                        GoTo next_
                    Else
                        'Uzunluk 0 degilse barkod bulunamadi ve vazgecildi
                    End If

                    Exit While
                End If
            End If
' GoTo next_ lands here to start the next pass with the shortened string or the added clause.
next_:
        End While

        ' After a final miss, a connection opened by this call is closed before returning.
        If mDBConnStart = True Then
            StopDBConn()
        End If

        ' Returns the default False: no barcode matched.
        Exit Function

' Shared success path: a quantity decoded from the barcode overrides the 1 that FormNew put in
' txtMiktar.
next_load:
        If mMiktar <> 0 Then
            txtMiktar.Text = mMiktar
            hxd_bBirimliBarkod = True 'pbrKullanarak PLU kodundan fiyat ve birim yakalama
        End If

        If mRecNo_Stok > 0 Then
            Me.cSTOKLAR.sto_RECno = mRecNo_Stok

            If glb_OnlineStokKartlari = 0 Then
                ' The stock card is loaded by RECno from the same source that was searched.
                mFindStokLocal = Me.cSTOKLAR.Select_Local()
            Else
                mFindStokLocal = Me.cSTOKLAR.Select_Online()
            End If

            If mFindStokLocal Then
                Me.txtKod.Text = Me.cSTOKLAR.sto_kod
                Me.txtIsim.Text = Me.cSTOKLAR.sto_isim
                LoadCombo_Birimler()
                ' With glb_BarAnaBirimeCevir at 1, the quantity is converted from the barcode's
                ' unit into the first unit, and the first unit is selected. A positive factor
                ' divides and a non-positive one multiplies by its negation. Example: factor 12
                ' turns 24 into 2; factor -12 turns 2 into 24. A factor of 0 gives 0.
                If glb_BarAnaBirimeCevir = 1 Then
                    Dim mMiktarGeriyeKalan As Double = 0
                    ' Non-numeric quantity text counts as 0.
                    If IsNumeric(txtMiktar.Text) Then
                        mMiktarGeriyeKalan = txtMiktar.Text
                    End If
                    Dim mBirimValue As Double = 1

                    With cSTOKLAR
                        Select Case lngBirim
                            Case 1
                                mBirimValue = 1
                            Case 2
                                If .sto_birim2_katsayi > 0 Then
                                    mBirimValue = 1 / .sto_birim2_katsayi
                                Else
                                    mBirimValue = -1 * .sto_birim2_katsayi
                                End If

                            Case 3
                                If .sto_birim3_katsayi > 0 Then
                                    mBirimValue = 1 / .sto_birim3_katsayi
                                Else
                                    mBirimValue = -1 * .sto_birim3_katsayi
                                End If
                            Case 4
                                If .sto_birim4_katsayi > 0 Then
                                    mBirimValue = 1 / .sto_birim4_katsayi
                                Else
                                    mBirimValue = -1 * .sto_birim4_katsayi
                                End If
                        End Select
                    End With
                    If glb_BarAnaBirimeCevir = 1 Then
                        txtMiktar.Text = mMiktarGeriyeKalan * mBirimValue
                        lngBirim = 1
                    Else
                        txtMiktar.Text = mMiktarGeriyeKalan
                    End If

                End If
            End If

            ' Unit name chosen by the pointer. Pointers outside 1 to 4 leave whatever
            ' LoadCombo_Birimler selected, which is unit 1 when it has a name.
            Select Case lngBirim
                Case 1
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
                Case 2
                    cboBirim.Text = cSTOKLAR.sto_birim2_ad
                Case 3
                    cboBirim.Text = cSTOKLAR.sto_birim3_ad
                Case 4
                    cboBirim.Text = cSTOKLAR.sto_birim4_ad
            End Select

            ' Order matters here. Tax needs the filled cboVergi, size/color texts need the lists
            ' from LoadComboRenkBeden, and BirimeGoreFiyatiRevizeEt needs both AnaBirimFiyat from
            ' FindIskontoFiyat and the unit text set above.
            FindStokVergi()

            LoadComboRenkBeden()

            ' Size and color are preselected from the barcode's pointers, only for stocks that
            ' track them.
            If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then cboBeden.Text = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, lngBeden)
            If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then cboRenk.Text = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, lngRenk)

            FindIskontoFiyat()

            BirimeGoreFiyatiRevizeEt()
        End If

        If mDBConnStart = True Then StopDBConn()
        ' Reaching this point counts as found; a connection opened by this call is closed first.
        Return True

' Error path: closes whichever readers were assigned, stops a connection opened here, reports the
' error and returns False.
err_trap:
        If Not IsNothing(mGetBarcodes_Stok) Then
            mGetBarcodes_Stok.Close()
        End If
        If Not IsNothing(mGetBarcodes_Online) Then
            mGetBarcodes_Online.Close()
        End If
        If Not IsNothing(reader_stok) Then
            reader_stok.Close()
        End If

        If Not IsNothing(reader_online_stok) Then
            reader_online_stok.Close()
        End If


        If mDBConnStart = True Then StopDBConn()
        MsgBox("(FindBarcode) Hata:" & Err.Number & "-" & Err.Description)
        Return bFound
    End Function

    ''' <summary>
    ''' Treats sCode as a stock code: finds an active stock (sto_pasif_fl = 0) with that code, then
    ''' loads it into the form as FindBarcode does. birimpntr is used as the unit pointer, and 0 is
    ''' used for both size and color. Returns False on a miss, an inactive stock, a failed remote
    ''' connection or an error.
    ''' </summary>
    Private Function FindCode(ByVal sCode As String, ByVal birimpntr As Integer, ByVal mMiktar As Double) As Boolean
        On Error GoTo err_

        Dim bFound As Boolean
        Dim mRecNo_Stok As Long
        Dim mFindStokLocal As Boolean
        Dim mDBConnStart As Boolean
        Dim mcmd As SqlServerCe.SqlCeCommand
        Dim mcmdOnline As SqlClient.SqlCommand

        bFound = False
        mDBConnStart = False
        mRecNo_Stok = 0
        mFindStokLocal = False
        Dim mIskBedenNo As Long = 0
        Dim mIskRenkNo As Long = 0

        Dim mDr_Beden_Ayar As SqlServerCe.SqlCeDataReader
        Dim mDr_Renk_Ayar As SqlServerCe.SqlCeDataReader
        Dim mDr_Beden_Ayar_Online As SqlClient.SqlDataReader
        Dim mDr_Renk_Ayar_Online As SqlClient.SqlDataReader

        Dim bedensecenek As Integer = 0
        Dim renksecenek As Integer = 0
        Dim bedensecenek_online As Integer = 0
        ' The quantity is set before the lookup, so it stays at mMiktar even when the code is not
        ' found.
        Me.txtMiktar.Text = mMiktar

        ' Same local/remote choice as FindBarcode, controlled by glb_OnlineStokKartlari.
        If glb_OnlineStokKartlari = 0 Then
            mcmd = New SqlServerCe.SqlCeCommand
            mcmd.Connection = dbConnCE
            mcmd.CommandText = "SELECT     sto_RECno FROM         STOKLAR WHERE    sto_pasif_fl = 0 AND   (sto_kod = @sto_kod)"
            mcmd.Parameters.AddWithValue("@sto_kod", sCode)

            mDr_Renk_Ayar = mcmd.ExecuteReader
            If mDr_Renk_Ayar.Read Then
                mRecNo_Stok = IfDBNull(mDr_Renk_Ayar("sto_RECno"), 0)
            End If

            mDr_Renk_Ayar.Close()
            mDr_Renk_Ayar.Dispose()
            mcmd.Dispose()


            ' A local miss returns False silently, so FormNew moves on to its not-found handling.
            If mRecNo_Stok = 0 Then
                Return bFound
            End If

        Else

            ' Reset on each call so FormNew only sees a connection failure from this call.
            bConnError = False
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    bConnError = True
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Return bFound
                Else
                    mDBConnStart = True
                End If
            End If

            mcmdOnline = New SqlClient.SqlCommand
            mcmdOnline.Connection = dbConn
            mcmdOnline.CommandText = "SELECT     sto_RECno FROM         STOKLAR WHERE    sto_pasif_fl = 0 AND (sto_kod = @sto_kod)"
            mcmdOnline.Parameters.AddWithValue("@sto_kod", sCode)

            mDr_Renk_Ayar_Online = mcmdOnline.ExecuteReader
            If mDr_Renk_Ayar_Online.Read Then
                mRecNo_Stok = IfDBNull(mDr_Renk_Ayar_Online("sto_RECno"), 0)
            End If


            mDr_Renk_Ayar_Online.Close()


            ' A remote miss is reported as an inactive product, and a connection opened here is
            ' stopped before returning.
            If mRecNo_Stok = 0 Then
                MsgBox("Ürün aktif değil!", MsgBoxStyle.Information)
                If mDBConnStart = True Then StopDBConn()
                Return bFound
            End If
        End If

        If mRecNo_Stok > 0 Then
            Me.cSTOKLAR.sto_RECno = mRecNo_Stok

            If glb_OnlineStokKartlari = 0 Then
                mFindStokLocal = Me.cSTOKLAR.Select_Local()
            Else
                mFindStokLocal = Me.cSTOKLAR.Select_Online()
            End If

            If mFindStokLocal Then
                Me.txtKod.Text = Me.cSTOKLAR.sto_kod
                Me.txtIsim.Text = Me.cSTOKLAR.sto_isim
                LoadCombo_Birimler()
                ' Same conversion to the first unit as in FindBarcode, applied to the caller's
                ' birimpntr, which is then reset to 1.
                If glb_BarAnaBirimeCevir = 1 Then
                    Dim mMiktarGeriyeKalan As Double = 0
                    If IsNumeric(txtMiktar.Text) Then
                        mMiktarGeriyeKalan = txtMiktar.Text
                    End If
                    Dim mBirimValue As Double = 1

                    With cSTOKLAR
                        Select Case birimpntr
                            Case 1
                                mBirimValue = 1
                            Case 2
                                If .sto_birim2_katsayi > 0 Then
                                    mBirimValue = 1 / .sto_birim2_katsayi
                                Else
                                    mBirimValue = -1 * .sto_birim2_katsayi
                                End If

                            Case 3
                                If .sto_birim3_katsayi > 0 Then
                                    mBirimValue = 1 / .sto_birim3_katsayi
                                Else
                                    mBirimValue = -1 * .sto_birim3_katsayi
                                End If
                            Case 4
                                If .sto_birim4_katsayi > 0 Then
                                    mBirimValue = 1 / .sto_birim4_katsayi
                                Else
                                    mBirimValue = -1 * .sto_birim4_katsayi
                                End If
                        End Select
                    End With

                    If glb_BarAnaBirimeCevir = 1 Then
                        txtMiktar.Text = mMiktarGeriyeKalan * mBirimValue
                        birimpntr = 1
                    Else
                        txtMiktar.Text = mMiktarGeriyeKalan
                    End If

                End If

            End If
            ' Picks the unit name for the final pointer; pointers outside 1 to 4 keep
            ' LoadCombo_Birimler's choice.
            Select Case birimpntr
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

            ' mIskBedenNo and mIskRenkNo are 0 here, and that is what GetBedenKirilim and
            ' GetRenkKirilim receive.
            If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then cboBeden.Text = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, mIskBedenNo)
            If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then cboRenk.Text = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, mIskRenkNo)

            FindIskontoFiyat()

            BirimeGoreFiyatiRevizeEt()
        End If

        If mDBConnStart = True Then StopDBConn()
        ' Reaching here counts as found; a connection opened by this call is stopped first.
        Return True

' Error path: closes any assigned reader, stops a connection opened here, reports the error and
' returns False.
err_:
        If Not IsNothing(mDr_Beden_Ayar) Then
            mDr_Beden_Ayar.Close()
        End If
        If Not IsNothing(mDr_Beden_Ayar_Online) Then
            mDr_Beden_Ayar_Online.Close()
        End If
        If Not IsNothing(mDr_Renk_Ayar) Then
            mDr_Renk_Ayar.Close()
        End If

        If Not IsNothing(mDr_Renk_Ayar_Online) Then
            mDr_Renk_Ayar_Online.Close()
        End If


        If mDBConnStart = True Then StopDBConn()
        MsgBox("(FindCode) Hata:" & Err.Number & "-" & Err.Description)
        Return bFound
    End Function

    ''' <summary>
    ''' Focuses the quantity box and selects all of its text, so the next keystroke replaces the
    ''' default value.
    ''' </summary>
    Private Function FocusOnMiktar()
        txtMiktar.Focus()
        txtMiktar.SelectionStart = 0
        txtMiktar.SelectionLength = Len(txtMiktar.Text)
    End Function

    ''' <summary>
    ''' Fills cboVergi with each entry's aciklama from glb_VergiList, in list order, and selects the
    ''' first entry. FindStokVergi and LoadForm later pick an entry by its text, so this must run
    ''' before them. An empty list leaves nothing selected.
    ''' </summary>
    Private Sub LoadCombo_Vergi()
        On Error GoTo err_LoadCombo_Vergi

        cboVergi.Items.Clear()
        Dim mVergi As New clsVergi
        Dim i As Long

        For i = 0 To glb_VergiList.Count - 1
            mVergi = glb_VergiList(i)
            cboVergi.Items.Add(mVergi.aciklama)
        Next

        If cboVergi.Items.Count > 0 Then cboVergi.SelectedIndex = 0

        Exit Sub

err_LoadCombo_Vergi:
        MsgBox("(LoadCombo_Vergi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the form for an existing movement. cSTOK_HAREKETLERI, cBEDEN_HAREKETLERI and cSTOKLAR
    ''' must be filled before the call. LoadForm copies them into the controls; then the first-unit
    ''' price is derived, so a later unit change rescales the price correctly.
    ''' </summary>
    Public Sub FormEdit()
        On Error GoTo err_
        LoadCombo_Vergi()
        LoadForm()

        Me.Text = modMikro.GetEvrakTuruKisa(Me.EvrakTuru)

        ' Zero quantity leaves AnaBirimFiyat at 0 and avoids the division.
        If cSTOK_HAREKETLERI.sth_miktar <> 0 Then
            ' Price per movement unit, then converted to the first unit. Example: sth_tutar 120
            ' and sth_miktar 10 in unit 2 give 12. With sto_birim2_katsayi -12 that is 12 × 1/12 =
            ' 1; with 4 it is 12 × 4 = 48. BirimeGoreFiyatiRevizeEt applies the inverse.
            Me.AnaBirimFiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar

            With cSTOKLAR
                Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                    Case 1
                        Me.AnaBirimFiyat = AnaBirimFiyat
                    Case 2
                        If .sto_birim2_katsayi < 0 Then
                            Me.AnaBirimFiyat *= 1 / (-1 * .sto_birim2_katsayi)
                        Else
                            Me.AnaBirimFiyat *= .sto_birim2_katsayi
                        End If
                    Case 3
                        If .sto_birim3_katsayi < 0 Then
                            Me.AnaBirimFiyat *= 1 / (-1 * .sto_birim3_katsayi)
                        Else
                            Me.AnaBirimFiyat *= .sto_birim3_katsayi
                        End If
                    Case 4
                        If .sto_birim4_katsayi < 0 Then
                            Me.AnaBirimFiyat *= 1 / (-1 * .sto_birim4_katsayi)
                        Else
                            Me.AnaBirimFiyat *= .sto_birim4_katsayi
                        End If
                End Select
            End With
        End If

        ' Balance for the loaded warehouse and stock, which Tamam may compare against.
        lblBakiye.Text = GetStokBakiye(cDEPOLAR.dep_no, cSTOKLAR.sto_kod)

        ' Modal; after it returns, result tells the caller whether Tamam accepted the changes.
        Me.ShowDialog()
        Exit Sub
err_:
        MsgBox("(FormEdit) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Copies the movement into the controls. bNoAction stays True for the whole fill, so
    ''' TextChanged events do not run UpdateTutar. Totals come straight from sth_tutar, sth_masraf1
    ''' and sth_masraf2 instead of being recomputed.
    ''' </summary>
    Private Sub LoadForm()
        On Error GoTo err_
        bNoAction = True

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader

        txtKod.Text = cSTOKLAR.sto_kod
        txtIsim.Text = cSTOKLAR.sto_isim

        LoadCombo_Birimler()
        ' The unit is set only when the stock has named units. A pointer outside 1 to 4 falls back
        ' to the first unit.
        If cboBirim.Items.Count > 0 Then
            Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                Case 1
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
                Case 2
                    cboBirim.Text = cSTOKLAR.sto_birim2_ad
                Case 3
                    cboBirim.Text = cSTOKLAR.sto_birim3_ad
                Case 4
                    cboBirim.Text = cSTOKLAR.sto_birim4_ad
                Case Else
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
            End Select
        End If

        txtMiktar.Text = cSTOK_HAREKETLERI.sth_miktar
        ' Per-unit values are totals divided by quantity. Example: tutar 250, masraf1 20, masraf2
        ' 8 and miktar 4 give 62.5, 5 and 2. With zero quantity only txtFiyat is set, to 0, and
        ' the two cost price boxes keep their contents.
        If cSTOK_HAREKETLERI.sth_miktar <> 0 Then
            mTxtFiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar
            txtFiyat.Text = mTxtFiyat
            mFiyatGenelUretimMaliyet = cSTOK_HAREKETLERI.sth_masraf1 / cSTOK_HAREKETLERI.sth_miktar
            txtFiyatGenelUretimMaliyet.Text = mFiyatGenelUretimMaliyet
            mFiyatIscilikMaliyet = cSTOK_HAREKETLERI.sth_masraf2 / cSTOK_HAREKETLERI.sth_miktar
            txtFiyatIscilikMaliyet.Text = mFiyatIscilikMaliyet
        Else
            txtFiyat.Text = 0
        End If

        ' Totals are shown with "#,##0.00", while the fields keep full precision for Tamam to
        ' store.
        mTxtTutar = cSTOK_HAREKETLERI.sth_tutar
        txtTutar.Text = Format(mTxtTutar, "#,##0.00")
        mTxtTutarGenelUretimMaliyet = cSTOK_HAREKETLERI.sth_masraf1
        txtTutarGenelUretimMaliyet.Text = Format(mTxtTutarGenelUretimMaliyet, "#,##0.00")
        mTxtTutarIscilikMaliyet = cSTOK_HAREKETLERI.sth_masraf2
        txtTutarIscilikMaliyet.Text = Format(mTxtTutarIscilikMaliyet, "#,##0.00")

        ' Tax is selected by the description matching the stored tax pointer.
        cboVergi.Text = GetVergiAciklamaFromVergiNo(cSTOK_HAREKETLERI.sth_vergi_pntr)

        ' The expense account is found by code in the local MASRAF_HESAPLARI and loaded by RECno.
        ' An empty code leaves cMASRAF_HESAPLARI and its text box unchanged.
        If cSTOK_HAREKETLERI.sth_isemri_gider_kodu <> "" Then
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE

            cmd.CommandText = "SELECT his_RecNo FROM MASRAF_HESAPLARI WHERE his_kod=@his_kod"
            cmd.Parameters.AddWithValue("@his_kod", cSTOK_HAREKETLERI.sth_isemri_gider_kodu)
            dr = cmd.ExecuteReader
            If dr.Read Then
                cMASRAF_HESAPLARI.his_RECno = IfDBNull(dr("his_RecNo"), 0)
                cMASRAF_HESAPLARI.Select_Local()
                txtMasrafHesabi.Text = cMASRAF_HESAPLARI.his_kod & " " & cMASRAF_HESAPLARI.his_isim
            End If
            dr.Close()
            dr.Dispose()

        End If

        ' The warehouse is taken from sth_cikis_depo_no; Tamam writes the same number into both
        ' warehouse fields.
        cmd = New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE

        cmd.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & cSTOK_HAREKETLERI.sth_cikis_depo_no
        dr = cmd.ExecuteReader
        If dr.Read Then
            cDEPOLAR.dep_RECno = dr("dep_RECno")
            cDEPOLAR.Select_Local()
            txtDepo.Text = cDEPOLAR.dep_no & "-" & cDEPOLAR.dep_adi
        End If

        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        ' The size/color lists are filled before the decoded positions are selected in them.
        LoadComboRenkBeden()
        ' Inverse of Tamam's encoding. Example: BdnHar_BedenNo 85 gives size (84 Mod 40) + 1 = 5
        ' and color 84 \ 40 + 1 = 3, and Tamam encodes (3 - 1) × 40 + 5 = 85.
        Dim mIskBedenNo As Long = (cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40 + 1
        Dim mIskRenkNo As Long = (cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40 + 1

        If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then cboBeden.Text = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, mIskBedenNo)
        If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then cboRenk.Text = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, mIskRenkNo)

        ' Cleared only on the normal path; from here on, user edits recompute the totals.
        bNoAction = False
        Exit Sub

err_:
        If Not IsNothing(dr) Then
            dr.Close()
        End If

        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Closes without touching result, which stays Cancel unless Tamam has already succeeded.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes only when validation passes; otherwise the form stays open for correction. Also
    ''' called directly by FormNew's automatic save and by Enter in txtMiktar.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If Tamam() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Validates in this order: stock chosen, unit selected when units exist, size and color when
    ''' tracked, warehouse, quantity numeric and above zero, then price and both cost prices
    ''' numeric. When configured, it also checks that quantity does not exceed the balance on output
    ''' documents. The first failure shows a message and returns False. On success it fills the
    ''' public movement objects, sets result to OK and returns True.
    ''' </summary>
    Private Function Tamam() As Boolean
        Dim mDBConnStart As Boolean = False
        Dim reader_Iskonto As SqlServerCe.SqlCeDataReader
        Dim reader_Iskonto_Online As SqlClient.SqlDataReader


        On Error GoTo err_
        mDBConnStart = False

        With Me.cSTOKLAR
            If .sto_kod = "" Then
                MsgBox("Lütfen bir stok kartı seçiniz!", MsgBoxStyle.Information)
                Return False
            End If

            If cboBirim.SelectedIndex < 0 And cboBirim.Items.Count > 0 Then
                MsgBox("Lütfen birim seçiniz!", MsgBoxStyle.Information)
                Return False
            End If

            If .sto_bedenli_takip <> enmBedenliTakip.Farksiz And cboBeden.SelectedIndex < 0 Then
                MsgBox("Lütfen beden seçiniz!", MsgBoxStyle.Information)
                Return False
            End If

            If .sto_renkDetayli <> enmRenkDetayli.Farksiz And cboRenk.SelectedIndex < 0 Then
                MsgBox("Lütfen renk seçiniz!", MsgBoxStyle.Information)
                Return False
            End If
        End With

        If Me.cDEPOLAR.dep_no = 0 Then
            MsgBox("Depo seçilmemiş!", MsgBoxStyle.Exclamation)
            ' Exit Function returns the default False, just like the other validation failures.
            Exit Function
        End If

        If Not IsNumeric(txtMiktar.Text) Then
            MsgBox("Miktar sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Return False
        ElseIf CDbl(txtMiktar.Text) <= 0 Then
            MsgBox("Miktar sıfırdan büyük bir değer olmak zorundadır!", MsgBoxStyle.Information)
            Return False
        End If

        If Not IsNumeric(txtFiyat.Text) Then
            MsgBox("Fiyat sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Return False
        End If

        If Not IsNumeric(txtFiyatIscilikMaliyet.Text) Then
            MsgBox("Fiyat işçilik maliyet sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Return False
        End If

        If Not IsNumeric(txtFiyatGenelUretimMaliyet.Text) Then
            MsgBox("Fiyat genel üretim maliyet sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Return False
        End If

        ' Only with glb_bDepodakiStoktanFazlaSatamasin at 1 and an output document type. A
        ' non-numeric lblBakiye makes CDbl fail, which lands in the error path.
        If glb_bDepodakiStoktanFazlaSatamasin = 1 And EvrakTuruCikisMi(Me.EvrakTuru) = True Then
            If CDbl(txtMiktar.Text) > CDbl(lblBakiye.Text) And CDbl(txtMiktar.Text) > 0 Then
                MsgBox("Girilen miktar bakiyeden fazla olamaz!", MsgBoxStyle.Information)
                txtMiktar.Focus()
                Return False
            End If
        End If

        Dim mDepoAdi As String = Replace(Me.cDEPOLAR.dep_adi, "'", " ")
        With Me.cSTOK_HAREKETLERI
            ' Input and output warehouse receive the same number.
            .sth_giris_depo_no = Me.cDEPOLAR.dep_no
            .sth_cikis_depo_no = Me.cDEPOLAR.dep_no
            ' Code of the chosen expense account; empty when none was picked.
            .sth_isemri_gider_kodu = Me.cMASRAF_HESAPLARI.his_kod
            .sth_stok_kod = Me.cSTOKLAR.sto_kod


            ' Tax pointer recovered from the selected description text.
            .sth_vergi_pntr = GetVergiNoFromAciklama(cboVergi.Text)

            ' Uses mTxtTutar as computed by UpdateTutar, not the rounded text in txtTutar.
            .sth_tutar = Me.mTxtTutar
            ' An empty unit text stores unit 1. Otherwise the pointer is found by matching the
            ' name on the stock card, because list positions shift when unit names are blank.
            If cboBirim.Text = "" Then
                .sth_birim_pntr = 1
            Else
                .sth_birim_pntr = BirimPointerFrom_clsSTOKLAR(Me.cSTOKLAR, cboBirim.Text)
            End If
            ' Both quantity fields take the typed value, in the selected unit.
            .sth_miktar = txtMiktar.Text
            .sth_miktar2 = txtMiktar.Text
            .sth_masraf1 = Me.mTxtTutarGenelUretimMaliyet
            .sth_masraf2 = Me.mTxtTutarIscilikMaliyet
        End With

        Dim mBdn As Long
        Dim mRnk As Long

        With Me.cBEDEN_HAREKETLERI
            ' Combo positions are 0-based and stored numbers 1-based; an untracked dimension
            ' counts as 1.
            If Me.cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then
                mBdn = cboBeden.SelectedIndex + 1
            Else
                mBdn = 1
            End If
            If Me.cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then
                mRnk = cboRenk.SelectedIndex + 1
            Else
                mRnk = 1
            End If

            ' Example: third color and fifth size give mRnk 3 and mBdn 5, so (3 - 1) × 40 + 5 =
            ' 85. The 40 matches the number of size columns LoadComboRenkBeden reads.
            .BdnHar_BedenNo = (mRnk - 1) * 40 + mBdn

            ' The quantity goes into the size record only when size or color is tracked; otherwise
            ' 0.
            If Me.cSTOKLAR.sto_bedenli_takip = enmBedenliTakip.Farksiz And Me.cSTOKLAR.sto_renkDetayli = enmRenkDetayli.Farksiz Then
                .BdnHar_HarGor = 0
            Else
                .BdnHar_HarGor = txtMiktar.Text
            End If
            .BdnHar_Tipi = "S"
        End With

        ' Reached only after every check passed.
        Me.result = MsgBoxResult.OK
        Return True
' Error path: stops a connection opened here, closes any open reader, reports the error and
' returns the default False.
err_:
        If mDBConnStart Then
            StopDBConn()
        End If

        If Not IsNothing(reader_Iskonto) AndAlso reader_Iskonto.IsClosed = False Then
            reader_Iskonto.Close()
        End If

        If Not IsNothing(reader_Iskonto_Online) AndAlso reader_Iskonto_Online.IsClosed = False Then
            reader_Iskonto_Online.Close()
        End If

        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Recomputes all three totals from the quantity and the three per-unit prices. All four
    ''' TextChanged handlers call it, so any edit refreshes every total.
    ''' </summary>
    Private Sub UpdateTutar()
        On Error GoTo err_
        Dim mTxtMiktar As Double
        ' This local shadows the field of the same name, so typing a price changes only the total,
        ' not the field mTxtFiyat.
        Dim mTxtFiyat As Double

        ' Guard against re-entry, because rewriting the boxes below fires their TextChanged events
        ' again.
        If bNoAction Then Exit Sub
        bNoAction = True
        ' The caret position is saved and restored, so rewriting Text does not move it while the
        ' user types.
        Dim i As Long = txtMiktar.SelectionStart
        ' Both "," and "." are replaced by the separator from WhatToUseDecimalPointer, so either
        ' key can be used to enter decimals.
        txtMiktar.Text = Replace(txtMiktar.Text, ",", WhatToUseDecimalPointer)
        txtMiktar.Text = Replace(txtMiktar.Text, ".", WhatToUseDecimalPointer)
        txtMiktar.SelectionStart = i

        i = txtFiyat.SelectionStart
        txtFiyat.Text = Replace(txtFiyat.Text, ",", WhatToUseDecimalPointer)
        txtFiyat.Text = Replace(txtFiyat.Text, ".", WhatToUseDecimalPointer)
        txtFiyat.SelectionStart = i

        i = txtFiyatGenelUretimMaliyet.SelectionStart
        txtFiyatGenelUretimMaliyet.Text = Replace(txtFiyatGenelUretimMaliyet.Text, ",", WhatToUseDecimalPointer)
        txtFiyatGenelUretimMaliyet.Text = Replace(txtFiyatGenelUretimMaliyet.Text, ".", WhatToUseDecimalPointer)
        txtFiyatGenelUretimMaliyet.SelectionStart = i

        i = txtFiyatIscilikMaliyet.SelectionStart
        txtFiyatIscilikMaliyet.Text = Replace(txtFiyatIscilikMaliyet.Text, ",", WhatToUseDecimalPointer)
        txtFiyatIscilikMaliyet.Text = Replace(txtFiyatIscilikMaliyet.Text, ".", WhatToUseDecimalPointer)
        txtFiyatIscilikMaliyet.SelectionStart = i

        ' Non-numeric quantity or price text counts as 0, so the total becomes 0.
        If IsNumeric(txtMiktar.Text) Then
            mTxtMiktar = CDbl(txtMiktar.Text)
        End If

        If IsNumeric(txtFiyat.Text) Then
            mTxtFiyat = CDbl(txtFiyat.Text)
        End If

        ' Example: quantity 2.5 and price 40 give 100, shown as "100.00".
        Me.mTxtTutar = mTxtMiktar * mTxtFiyat
        txtTutar.Text = Format(Me.mTxtTutar, "#,##0.00")

        ' For both cost prices, non-numeric text keeps the previous field value, so the total
        ' still uses the last valid price.
        If IsNumeric(txtFiyatGenelUretimMaliyet.Text) Then
            mFiyatGenelUretimMaliyet = CDbl(txtFiyatGenelUretimMaliyet.Text)
        End If

        Me.mTxtTutarGenelUretimMaliyet = mTxtMiktar * Me.mFiyatGenelUretimMaliyet
        txtTutarGenelUretimMaliyet.Text = Format(Me.mTxtTutarGenelUretimMaliyet, "#,##0.00")

        If IsNumeric(txtFiyatIscilikMaliyet.Text) Then
            mFiyatIscilikMaliyet = CDbl(txtFiyatIscilikMaliyet.Text)
        End If

        Me.mTxtTutarIscilikMaliyet = mTxtMiktar * Me.mFiyatIscilikMaliyet
        txtTutarIscilikMaliyet.Text = Format(Me.mTxtTutarIscilikMaliyet, "#,##0.00")

        ' Released only after all boxes are rewritten, so the events raised above returned at the
        ' guard.
        bNoAction = False

        Exit Sub

' The guard is released on error too; otherwise every later edit would be ignored.
err_:
        bNoAction = False
        MsgBox("(UpdateTutar) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Recomputes only the general production cost total, under the same bNoAction guard. The price
    ''' box's separator is normalized as in UpdateTutar, and the result is formatted "#,##0.00".
    ''' </summary>
    Private Sub UpdateTutarGenelUretimMaliyet()
        On Error GoTo err_
        Dim mTxtMiktar As Double
        Dim mTxtFiyatGenelUretimMaliyet As Double

        If bNoAction Then Exit Sub
        bNoAction = True
        Dim i As Long = txtFiyat.SelectionStart

        txtFiyatGenelUretimMaliyet.Text = Replace(txtFiyatGenelUretimMaliyet.Text, ",", WhatToUseDecimalPointer)
        txtFiyatGenelUretimMaliyet.Text = Replace(txtFiyatGenelUretimMaliyet.Text, ".", WhatToUseDecimalPointer)
        txtFiyatGenelUretimMaliyet.SelectionStart = i

        If IsNumeric(txtMiktar.Text) Then
            mTxtMiktar = CDbl(txtMiktar.Text)
        End If

        If IsNumeric(txtFiyatGenelUretimMaliyet.Text) Then
            mTxtFiyatGenelUretimMaliyet = CDbl(txtFiyatGenelUretimMaliyet.Text)
        End If

        Me.mTxtTutarGenelUretimMaliyet = mTxtMiktar * Me.mFiyatGenelUretimMaliyet
        txtTutarGenelUretimMaliyet.Text = Format(Me.mTxtTutarGenelUretimMaliyet, "#,##0.00")

        bNoAction = False

        Exit Sub

err_:
        bNoAction = False
        MsgBox("(UpdateTutarGenelUretimMaliyet) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Recomputes only the labour cost total. It parses txtFiyatIscilikMaliyet into
    ''' mFiyatIscilikMaliyet, multiplies by the quantity (0 if not numeric) and formats the result
    ''' like UpdateTutar.
    ''' </summary>
    Private Sub UpdateTutarIscilikMaliyet()
        On Error GoTo err_
        Dim mTxtMiktar As Double
        Dim mTxtFiyatIscilikMaliyet As Double

        If bNoAction Then Exit Sub
        bNoAction = True
        Dim i As Long = txtFiyat.SelectionStart

        txtFiyatIscilikMaliyet.Text = Replace(txtFiyatIscilikMaliyet.Text, ",", WhatToUseDecimalPointer)
        txtFiyatIscilikMaliyet.Text = Replace(txtFiyatIscilikMaliyet.Text, ".", WhatToUseDecimalPointer)
        txtFiyatIscilikMaliyet.SelectionStart = i

        If IsNumeric(txtFiyatIscilikMaliyet.Text) Then
            mFiyatIscilikMaliyet = CDbl(txtFiyatIscilikMaliyet.Text)
        End If

        If IsNumeric(txtMiktar.Text) Then
            mTxtMiktar = CDbl(txtMiktar.Text)
        End If

        Me.mTxtTutarIscilikMaliyet = mTxtMiktar * Me.mFiyatIscilikMaliyet
        txtTutarIscilikMaliyet.Text = Format(Me.mTxtTutarIscilikMaliyet, "#,##0.00")

        bNoAction = False

        Exit Sub

err_:
        bNoAction = False
        MsgBox("(UpdateTutarGenelUretimMaliyet) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Cancelling the stock dialog from here closes the whole form. On OK, the balance is refreshed
    ''' for the new stock.
    ''' </summary>
    Private Sub cmdStokSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokSelect.Click
        If StokSelect() = MsgBoxResult.Cancel Then
            cmdVazgec_Click(Nothing, Nothing)
        Else
            lblBakiye.Text = GetStokBakiye(cDEPOLAR.dep_no, cSTOKLAR.sto_kod)
        End If
    End Sub

    ''' <summary>
    ''' Opens frmStokSelect2 with the document type and current warehouse. On OK it adopts the
    ''' dialog's cSTOKLAR and refreshes units, tax, size/color, list price and unit price, in the
    ''' same order as the barcode path. Returns OK or Cancel, and Cancel after an error.
    ''' </summary>
    Private Function StokSelect() As MsgBoxResult
        On Error GoTo err_

        Dim mReturn As MsgBoxResult = MsgBoxResult.Cancel

        Dim frm As New frmStokSelect2

        With frm
            .EvrakTuru = Me.EvrakTuru
            .FormSelect(cDEPOLAR.dep_no, "", "")
            If .Result = MsgBoxResult.OK Then
                mReturn = .Result

                ' The form now holds the dialog's stock object rather than its own.
                Me.cSTOKLAR = .cSTOKLAR

                txtKod.Text = cSTOKLAR.sto_kod
                txtIsim.Text = cSTOKLAR.sto_isim

                LoadCombo_Birimler()
                FindStokVergi()
                LoadComboRenkBeden()
                FindIskontoFiyat()
                BirimeGoreFiyatiRevizeEt()
            End If
            ' The dialog is disposed after its stock object has been taken.
            .Dispose()
        End With
        Return mReturn

err_:
        MsgBox("(StokSelect) Hata:" & Err.Number & "-" & Err.Description)
        Return MsgBoxResult.Cancel
    End Function

    ''' <summary>
    ''' Converts AnaBirimFiyat into the price for the unit named in cboBirim. A positive factor
    ''' divides and a non-positive one multiplies by its negation. Example: first-unit price 1 with
    ''' factor -12 gives 12; with factor 4 it gives 0.25. Units are matched by name, so the first
    ''' matching Case wins, and an unknown name leaves the price as it is.
    ''' </summary>
    Sub BirimeGoreFiyatiRevizeEt()
        On Error GoTo err_

        ' Documents of type IsEmirleri_UrunGirisFisi keep the entered price; FindIskontoFiyat
        ' skips them too.
        If Me.EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub

        ' Nothing is converted while the price text is not numeric, the stock is missing or no
        ' unit is shown.
        If IsNumeric(Me.txtFiyat.Text) = False Then Exit Sub
        If Me.cSTOKLAR.sto_kod = "" Then Exit Sub
        If cboBirim.Text = "" Then Exit Sub

        With Me.cSTOKLAR
            Select Case cboBirim.Text
                Case .sto_birim1_ad
                    mTxtFiyat = Me.AnaBirimFiyat
                    ' Writing txtFiyat fires its TextChanged event, so UpdateTutar recomputes the
                    ' total in the new unit.
                    Me.txtFiyat.Text = mTxtFiyat
                Case .sto_birim2_ad
                    If .sto_birim2_katsayi > 0 Then
                        mTxtFiyat = Me.AnaBirimFiyat * (1 / .sto_birim2_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    Else
                        mTxtFiyat = Me.AnaBirimFiyat * (-1 * .sto_birim2_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    End If
                Case .sto_birim3_ad
                    If .sto_birim3_katsayi > 0 Then
                        mTxtFiyat = Me.AnaBirimFiyat * (1 / .sto_birim3_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    Else
                        mTxtFiyat = Me.AnaBirimFiyat * (-1 * .sto_birim3_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    End If
                Case .sto_birim4_ad
                    If .sto_birim4_katsayi > 0 Then
                        mTxtFiyat = Me.AnaBirimFiyat * (1 / .sto_birim4_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    Else
                        mTxtFiyat = Me.AnaBirimFiyat * (-1 * .sto_birim4_katsayi)
                        Me.txtFiyat.Text = mTxtFiyat
                    End If
            End Select
        End With
        Exit Sub

err_:
        MsgBox("(BirimeGoreFiyatiRevizeEt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Reads the stock's price from STOK_SATIS_FIYAT_LISTELERI for list number i, removes VAT when
    ''' the list is VAT-inclusive, and stores the result as both mTxtFiyat and AnaBirimFiyat.
    ''' BirimeGoreFiyatiRevizeEt then rescales it from the first unit.
    ''' </summary>
    Sub FindIskontoFiyat()
        On Error GoTo err_

        If Me.EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then Exit Sub

        Dim mDBConnStart As Boolean = False
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmdOnline As SqlClient.SqlCommand
        Dim mFiyatiKDVDahil As Boolean
        Dim mKDVYuzde As Double
        Dim mDoviz As Long
        Dim mTxtFiyat As Double
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim drOnline As SqlClient.SqlDataReader

        ' List number to read. The branches for other list numbers reset it to 1 and retry.
        Dim i As Long = 1L


        While True
            If glb_OnlineStokKartlari = 0 Then
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_RECno = " & i & ""

                ' sfl_kdvdahil of the list definition; NULL counts as not VAT-inclusive.
                mFiyatiKDVDahil = IfDBNull(cmd.ExecuteScalar, 0)

                cmd.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod FROM  STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @sto_kod AND (sfiyat_listesirano = " & i & ")"
                cmd.Parameters.AddWithValue("@sto_kod", cSTOKLAR.sto_kod)

                dr = cmd.ExecuteReader

                If dr.Read Then
                    mDoviz = IfDBNull(dr("sfiyat_doviz"), 0)
                    ' A VAT-inclusive price is divided by 1 + rate/100. Example: 118 at 18 percent
                    ' gives 100.
                    If mFiyatiKDVDahil Then
                        mKDVYuzde = FindStokVergiOran()
                        mTxtFiyat = IfDBNull(dr("sfiyat_fiyati"), 0) / (mKDVYuzde / 100 + 1)
                    Else
                        mTxtFiyat = IfDBNull(dr("sfiyat_fiyati"), 0)
                    End If
                ElseIf i <> 1 Then
                    ' A miss on another list falls back to list 1. A miss on list 1 continues with
                    ' the local price still at 0.
                    i = 1
                    dr.Close()
                    dr.Dispose()
                    cmd.Dispose()
                    Continue While
                End If
                dr.Close()
                dr.Dispose()
                cmd.Dispose()
                ' The price is forced to 0 for purchase documents when
                ' glb_bAlisFisindeFiyat0Gelsin is 1, and for AmbarFisi_DepolarArasiSatisFisi.
                If (EvrakTuruAlisMi(Me.EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1) Or Me.EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi Then
                    mTxtFiyat = 0
                End If
                ' The local branch always writes the price, even 0, and leaves here. The remote
                ' branch below writes it only when nonzero.
                Me.mTxtFiyat = mTxtFiyat
                txtFiyat.Text = Me.mTxtFiyat
                Me.AnaBirimFiyat = mTxtFiyat
                Exit Sub
            Else
                If dbConn.State <> ConnectionState.Open Then
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        mDBConnStart = True
                    End If
                End If

                cmdOnline = New SqlClient.SqlCommand
                cmdOnline.Connection = dbConn
                cmdOnline.CommandText = "SELECT     sfl_kdvdahil FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI WHERE     sfl_RECno = " & i & ""
                mFiyatiKDVDahil = IfDBNull(cmdOnline.ExecuteScalar, 0)

                cmdOnline = New SqlClient.SqlCommand
                cmdOnline.Connection = dbConn
                cmdOnline.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod FROM  STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @sto_kod AND (sfiyat_listesirano = " & i & ")"
                cmdOnline.Parameters.AddWithValue("@sto_kod", cSTOKLAR.sto_kod)

                drOnline = cmdOnline.ExecuteReader

                If drOnline.Read Then
                    mDoviz = IfDBNull(drOnline("sfiyat_doviz"), 0)
                    If mFiyatiKDVDahil Then
                        mKDVYuzde = FindStokVergiOran()
                        mTxtFiyat = CDbl(IfDBNull(drOnline("sfiyat_fiyati"), 0) / (mKDVYuzde / 100 + 1))
                    Else
                        mTxtFiyat = IfDBNull(drOnline("sfiyat_fiyati"), 0)
                    End If
                ElseIf i = 1 Then
                    ' A remote miss on list 1 leaves the loop with price 0, so nothing is written.
                    Exit While
                Else
                    ' A remote miss on another list falls back to list 1.
                    i = 1
                    drOnline.Close()
                    cmdOnline.Dispose()
                    Continue While
                End If
                Exit While
            End If
        End While
        ' Only the remote branch reaches this point, because the local branch exits above.
        drOnline.Close()

        ' On the remote path only the purchase-document rule forces the price to 0.
        If EvrakTuruAlisMi(Me.EvrakTuru) And glb_bAlisFisindeFiyat0Gelsin = 1 Then
            mTxtFiyat = 0
        End If

        If mTxtFiyat <> 0 Then
            Me.mTxtFiyat = mTxtFiyat
            txtFiyat.Text = Me.mTxtFiyat
            Me.AnaBirimFiyat = mTxtFiyat
        End If

        ' A connection opened by this call is stopped before returning.
        If mDBConnStart Then StopDBConn()

        Exit Sub

' Error path: closes whichever reader was assigned and reports the error; AnaBirimFiyat keeps its
' earlier value.
err_:
        If Not IsNothing(dr) Then
            dr.Close()
        End If

        If Not IsNothing(drOnline) Then
            drOnline.Close()
        End If

        MsgBox("(FindIskontoFiyat) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' VAT percentage used to strip VAT from list prices. The retail or wholesale tax of the stock
    ''' is chosen by document type. AmbarFisi_DepolarArasiSiparisFisi uses tax number 0. An error
    ''' returns 0, which leaves the price undivided.
    ''' </summary>
    Private Function FindStokVergiOran() As Double
        On Error GoTo err_

        Dim mVergiNo As Long = 0
        If Me.EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
            If EvrakTuruPerakendeMi(Me.EvrakTuru) = True Then
                mVergiNo = cSTOKLAR.sto_perakende_vergi
            Else
                mVergiNo = cSTOKLAR.sto_toptan_vergi
            End If
        End If
        Return GetVergiYuzdeFromVergiNo(mVergiNo)

err_:
        MsgBox("(FindStokVergiOran) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Fills the size and color combos from the stock's size and color definitions. When neither is
    ''' tracked, both combos stay empty.
    ''' </summary>
    Public Sub LoadComboRenkBeden()
        On Error GoTo err_

        Dim cmd As SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim cmdOnline As SqlClient.SqlCommand
        Dim drOnline As SqlClient.SqlDataReader
        Dim mDBConnStart As Boolean

        cboBeden.Items.Clear()
        cboRenk.Items.Clear()

        If Me.cSTOKLAR.sto_bedenli_takip = enmBedenliTakip.Farksiz And Me.cSTOKLAR.sto_renkDetayli = enmRenkDetayli.Farksiz Then Exit Sub

        ' The remote path adds all 40 size and 60 color columns, blanks included (NULL becomes
        ' ""). The local path stops at the first blank column. In both, item position + 1 equals
        ' the column number, which Tamam relies on.
        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak server bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                End If
                ' Marks that this call opened the connection, so only this call closes it.
                mDBConnStart = True
            End If

            cmdOnline = New SqlClient.SqlCommand
            cmdOnline.Connection = dbConn

            If Me.cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then
                cmdOnline.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @bdn_kodu"
                ' Parameters are cleared because the same command runs the color query afterwards.
                cmdOnline.Parameters.Clear()
                cmdOnline.Parameters.AddWithValue("@bdn_kodu", Me.cSTOKLAR.sto_beden_kodu)
                drOnline = cmdOnline.ExecuteReader
                If drOnline.Read Then
                    For miktar As Long = 1 To 40
                        cboBeden.Items.Add(CStr(IfDBNull(drOnline("bdn_kirilim_" & miktar), "")))
                    Next
                End If
                drOnline.Close()
            End If

            If Me.cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then
                cmdOnline.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @rnk_kodu"
                cmdOnline.Parameters.Clear()
                cmdOnline.Parameters.AddWithValue("@rnk_kodu", Me.cSTOKLAR.sto_renk_kodu)
                drOnline = cmdOnline.ExecuteReader
                If drOnline.Read Then
                    For miktar As Long = 1 To 60
                        cboRenk.Items.Add(CStr(IfDBNull(drOnline("rnk_kirilim_" & miktar), "")))
                    Next
                End If
                drOnline.Close()
            End If
            ' A remote connection opened here is stopped after both lists are read.
            If mDBConnStart = True Then StopDBConn()
        Else
            If Me.cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @bdn_kodu"
                cmd.Parameters.AddWithValue("@bdn_kodu", Me.cSTOKLAR.sto_beden_kodu)
                dr = cmd.ExecuteReader
                If dr.Read Then
                    For miktar As Long = 1 To 40
                        ' The first blank size ends the local list, so later columns are never
                        ' shown.
                        If IfDBNull(dr("bdn_kirilim_" & miktar), "") = "" Then
                            Exit For
                        End If
                        cboBeden.Items.Add(CStr(IfDBNull(dr("bdn_kirilim_" & miktar), "")))
                    Next
                End If
                dr.Close()
                dr.Dispose()
                cmd.Dispose()
            End If

            If Me.cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then
                cmd = New SqlServerCe.SqlCeCommand
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @rnk_kodu"
                cmd.Parameters.AddWithValue("@rnk_kodu", Me.cSTOKLAR.sto_renk_kodu)
                dr = cmd.ExecuteReader
                If dr.Read Then
                    For miktar As Long = 1 To 60
                        ' The first blank color ends the local list.
                        If IfDBNull(dr("rnk_kirilim_" & miktar), "") = "" Then
                            Exit For
                        End If
                        cboRenk.Items.Add(CStr(IfDBNull(dr("rnk_kirilim_" & miktar), "")))
                    Next
                End If
                dr.Close()
                dr.Dispose()
                cmd.Dispose()
            End If
        End If
        Exit Sub

' Error path: closes any assigned reader, stops a connection opened here and reports the error;
' the combos may be partly filled.
err_:
        If Not IsNothing(dr) Then
            dr.Close()
        End If

        If Not IsNothing(drOnline) Then
            drOnline.Close()
        End If

        If mDBConnStart = True Then StopDBConn()
        MsgBox("(LoadComboRenkBeden) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds the non-empty names of units 1 to 4 in order and selects the first unit when it has a
    ''' name. Skipped names shift positions, so callers select units by text and Tamam maps the name
    ''' back to a pointer.
    ''' </summary>
    Public Sub LoadCombo_Birimler()
        On Error GoTo err_

        cboBirim.Items.Clear()

        With Me.cSTOKLAR
            ' With no stock chosen, the unit list stays empty.
            If .sto_kod = "" Then Exit Sub
            If .sto_birim1_ad <> "" Then
                cboBirim.Items.Add(.sto_birim1_ad)
                cboBirim.SelectedIndex = 0
            End If

            If .sto_birim2_ad <> "" Then
                cboBirim.Items.Add(.sto_birim2_ad)
            End If

            If .sto_birim3_ad <> "" Then
                cboBirim.Items.Add(.sto_birim3_ad)
            End If

            If .sto_birim4_ad <> "" Then
                cboBirim.Items.Add(.sto_birim4_ad)
            End If
        End With

        Exit Sub

err_:
        MsgBox("(LoadCombo_Birimler) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Selects the tax entry for the stock: retail tax for retail documents, wholesale tax
    ''' otherwise. The number is 0 for AmbarFisi_DepolarArasiSiparisFisi and
    ''' Siparis_IhracatAlinanSiparisFisi. The entry is matched by description, so LoadCombo_Vergi
    ''' must have run.
    ''' </summary>
    Public Sub FindStokVergi()
        On Error GoTo err_

        Dim mVergiNo As Long = 0

        If Me.EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And _
           Me.EvrakTuru <> typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Then
            If EvrakTuruPerakendeMi(Me.EvrakTuru) = True Then
                mVergiNo = cSTOKLAR.sto_perakende_vergi
            Else
                mVergiNo = cSTOKLAR.sto_toptan_vergi
            End If
        End If

        cboVergi.Text = GetVergiAciklamaFromVergiNo(mVergiNo)
        Exit Sub

err_:
        MsgBox("(FindStokVergi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Enter in the quantity box saves, and the flag tells the following KeyPress not to save
    ''' again.
    ''' </summary>
    Private Sub txtMiktar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMiktar.KeyDown
        If e.KeyCode = Keys.Enter Then
            bEnterKeyDown = True
            cmdKaydet_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Saves on Enter only when KeyDown did not already handle it; otherwise it clears the flag and
    ''' marks the key as handled.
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
    ''' Each quantity edit recomputes all three totals.
    ''' </summary>
    Private Sub txtMiktar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        UpdateTutar()
    End Sub


    ''' <summary>
    ''' Each price edit recomputes all three totals.
    ''' </summary>
    Private Sub txtFiyat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiyat.TextChanged
        UpdateTutar()
    End Sub

    ''' <summary>
    ''' Toggles InputPanel1; errors are ignored.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an expense account. On OK the form adopts the dialog's cMASRAF_HESAPLARI,
    ''' whose his_kod Tamam stores as sth_isemri_gider_kodu.
    ''' </summary>
    Private Sub cmdMasrafHesabiSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMasrafHesabiSelect.Click
        On Error GoTo err_
        Dim frm As New frmMasrafHesapSelect

        With frm
            .FormSelect()

            If .Result = MsgBoxResult.OK Then
                Me.cMASRAF_HESAPLARI = .cMASRAF_HESAPLARI
                Me.txtMasrafHesabi.Text = Me.cMASRAF_HESAPLARI.his_kod & "-" & Me.cMASRAF_HESAPLARI.his_isim
            End If
            .Dispose()
        End With
        Exit Sub

err_:
        MsgBox("(cmdCikisDepoSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the numeric entry panel for the quantity.
    ''' </summary>
    Private Sub cmdMiktar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMiktar.Click
        ShowInputPanelMiktar()
    End Sub

    ''' <summary>
    ''' Prefills frmInputPanel with the current quantity when it is numeric. On OK the value is
    ''' written back, which fires TextChanged and recomputes the totals.
    ''' </summary>
    Private Sub ShowInputPanelMiktar()
        Dim frm As New frmInputPanel

        With frm
            If IsNumeric(txtMiktar.Text) Then
                .Value = txtMiktar.Text
            End If
            .FormInput()

            If .Result = MsgBoxResult.OK Then
                txtMiktar.Text = .Value
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Prefills the panel from the mTxtFiyat field rather than the box text. On OK both are
    ''' updated, and the text change recomputes the totals.
    ''' </summary>
    Private Sub btnFiyat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiyat.Click
        Dim frm As New frmInputPanel

        With frm
            If IsNumeric(txtFiyat.Text) Then
                .Value = mTxtFiyat
            End If
            .FormInput()

            If .Result = MsgBoxResult.OK Then
                mTxtFiyat = .Value
                txtFiyat.Text = mTxtFiyat
            End If
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Exchanges values through mTxtFiyatGenelUretimMaliyet. The text change then makes UpdateTutar
    ''' parse the box into mFiyatGenelUretimMaliyet and recompute the total.
    ''' </summary>
    Private Sub btnFiyatGenelUretimMaliyet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiyatGenelUretimMaliyet.Click
        Dim frm As New frmInputPanel

        With frm
            If IsNumeric(txtFiyatGenelUretimMaliyet.Text) Then
                .Value = mTxtFiyatGenelUretimMaliyet
            End If
            .FormInput()

            If .Result = MsgBoxResult.OK Then
                mTxtFiyatGenelUretimMaliyet = .Value
                txtFiyatGenelUretimMaliyet.Text = mTxtFiyatGenelUretimMaliyet
            End If
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Exchanges values through mTxtFiyatIscilikMaliyet. The text change then makes UpdateTutar
    ''' parse the box into mFiyatIscilikMaliyet and recompute the total.
    ''' </summary>
    Private Sub btnFiyatIscilikMaliyet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiyatIscilikMaliyet.Click
        Dim frm As New frmInputPanel

        With frm
            If IsNumeric(txtFiyatIscilikMaliyet.Text) Then
                .Value = mTxtFiyatIscilikMaliyet
            End If
            .FormInput()

            If .Result = MsgBoxResult.OK Then
                mTxtFiyatIscilikMaliyet = .Value
                txtFiyatIscilikMaliyet.Text = mTxtFiyatIscilikMaliyet
            End If
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' A general production cost edit goes through UpdateTutar, which recomputes all three totals.
    ''' </summary>
    Private Sub txtFiyatGenelUretimMaliyet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiyatGenelUretimMaliyet.TextChanged
        UpdateTutar()
    End Sub

    ''' <summary>
    ''' A labour cost edit goes through UpdateTutar, which recomputes all three totals.
    ''' </summary>
    Private Sub txtFiyatIscilikMaliyet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFiyatIscilikMaliyet.TextChanged
        UpdateTutar()
    End Sub

    ''' <summary>
    ''' On OK the form adopts the dialog's warehouse object and refreshes the balance that Tamam may
    ''' check against.
    ''' </summary>
    Private Sub cmdDepoSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDepoSelect.Click
        On Error GoTo err_
        Dim frm As New frmDepoSelect

        With frm
            .FormSelect()

            If .Result = MsgBoxResult.OK Then
                Me.cDEPOLAR = .cDEPOLAR
                Me.txtDepo.Text = Me.cDEPOLAR.dep_no & "-" & Me.cDEPOLAR.dep_adi
                lblBakiye.Text = GetStokBakiye(cDEPOLAR.dep_no, cSTOKLAR.sto_kod)
            End If
            .Dispose()
        End With
        Exit Sub

err_:
        MsgBox("(cmdDepoSelect_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
End Class
