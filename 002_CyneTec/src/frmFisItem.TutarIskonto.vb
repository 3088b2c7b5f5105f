' Handles the amount and discount part of a stock line entry form. Quantity and price edits go
' through UpdateTutar, which unifies the decimal separators, multiplies the two into the line
' amount and then hands over to IskontoHesapla for six cascading discounts, tax and the net total.
' LoadIskonto goes the other way, turning stored discount amounts back into percentages. The
' shared bNoAction flag keeps the TextChanged handlers from re-entering these calculations while
' the code writes to the boxes, and mTxtTutar carries the unformatted line amount between them.
' Other handlers fill lookup fields from selection dialogs and load the size and colour combo
' boxes from either the remote server or the local database.
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form





    Private Sub ShowInputPanelMiktar()
        Dim f As New frmInputPanel
        With f
            ' The dialog is seeded only with numeric text, so a blank or invalid quantity opens it
            ' with its own default value.
            If IsNumeric(txtMiktar.Text) Then
                .Value = txtMiktar.Text
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                ' Writing the box raises txtMiktar_TextChanged, so an accepted value recomputes
                ' the amount and discounts at once.
                txtMiktar.Text = .Value
            End If
        End With
        Call f.Dispose()
        f = Nothing
    End Sub


    Private Sub cmdFiyat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFiyat.Click
        Dim f As New frmInputPanel
        With f
            If IsNumeric(txtFiyat.Text) Then
                ' The dialog is seeded from the stored Double, not from the text, which holds the
                ' local decimal sign. The stored Double is first refreshed from the typed text.
                mTxtFiyat = CDbl(txtFiyat.Text)
                .Value = mTxtFiyat
            End If
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                mTxtFiyat = .Value
                ' Writing txtFiyat raises txtFiyat_TextChanged, which runs UpdateTutar with the
                ' new price.
                txtFiyat.Text = mTxtFiyat
            End If
        End With
        Call f.Dispose()
        f = Nothing
    End Sub


    Private Sub txtMiktar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMiktar.TextChanged
        Call UpdateTutar()
    End Sub


    Private Sub UpdateTutar()

        On Error GoTo ErrHandler

        ' bu prosedur, miktar ile fiyat tuttari carpip, tutar olarak gosterir

        ' sayi karakterleri degistirilsin
        Dim mPos As Long
        Dim mFiyat As Double
        Dim mMiktar As Double

        ' This guard stops re-entry, because the Text writes below raise TextChanged on the same
        ' boxes, which call back into this routine.
        If bNoAction Then Exit Sub
        bNoAction = True

        ' sayi ayiraci degistir
        mPos = txtMiktar.SelectionStart
        ' Both ',' and '.' are mapped to the separator from WhatToUseDecimalPointer, so either key
        ' gives a parsable number. For example, with ',' in use, "2.5" becomes "2,5". A typed
        ' grouping separator is converted in the same way.
        txtMiktar.Text = Replace(txtMiktar.Text, ",", WhatToUseDecimalPointer())
        txtMiktar.Text = Replace(txtMiktar.Text, ".", WhatToUseDecimalPointer())
        ' Setting Text moves the caret, so the saved position is put back to let typing continue
        ' where it was.
        txtMiktar.SelectionStart = mPos

        mPos = txtFiyat.SelectionStart
        txtFiyat.Text = Replace(txtFiyat.Text, ",", WhatToUseDecimalPointer())
        txtFiyat.Text = Replace(txtFiyat.Text, ".", WhatToUseDecimalPointer())
        txtFiyat.SelectionStart = mPos

        ' A non-numeric box leaves its value at 0, so the amount shows 0.00 rather than raising an
        ' error.
        If IsNumeric(txtMiktar.Text) Then
            mMiktar = txtMiktar.Text
        End If

        If IsNumeric(txtFiyat.Text) Then
            mFiyat = txtFiyat.Text
        End If
        mTxtTutar = mMiktar * mFiyat
        ' The formatted text carries grouping, so the raw product is kept in mTxtTutar for
        ' IskontoHesapla. This write also raises txtTutar_TextChanged, but that call returns at
        ' once because the flag is still set.
        txtTutar.Text = Format(mTxtTutar, "#,##0.00")

        ' The flag must be cleared first, since IskontoHesapla exits while it is set.
        bNoAction = False

        Call IskontoHesapla()
Exit Sub
ErrHandler:
    ' The flag is reset here too, or every later edit would be ignored.
    bNoAction = False
    MsgBox("(UpdateTutar) Hata:" & Err.Number & "-" & Err.Description)
End Sub


Private Sub txtFiyat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFiyat.TextChanged
    Call UpdateTutar()
End Sub


    Private Sub cmdSorMerk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSorMerk.Click
        On Error GoTo ErrHandler

        Dim f As New frmSorMerkezSelect
        With f
            Call .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                ' The selected record is kept on the form along with its code and name, which are
                ' shown in the boxes.
                Me.cSORUMLULUK_MERKEZLERI = .cSORUMLULUK_MERKEZLERI
                Me.txtSorMerkezKodu.Text = Me.cSORUMLULUK_MERKEZLERI.som_kod
                Me.txtSorMerkezAdi.Text = Me.cSORUMLULUK_MERKEZLERI.som_isim
            End If
        End With
        Call f.Dispose()
        f = Nothing
Exit Sub
ErrHandler:
    MsgBox("(cmdSorMerk) Hata:" & Err.Number & "-" & Err.Description)
End Sub


Private Sub cmdProjeKodu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdProjeKodu.Click
    On Error GoTo ErrHandler

    Dim f As New frmProjeKoduSelect
    With f
        Call .FormSelect()
        If .Result = MsgBoxResult.Ok Then
            Me.cPROJELER = .cPROJELER
            Me.txtProjeKodu.Text = Me.cPROJELER.pro_kodu
        End If
    End With
    Call f.Dispose()
    f = Nothing
Exit Sub
ErrHandler:
    MsgBox("(cmdProjeKodu) Hata:" & Err.Number & "-" & Err.Description)
End Sub


    Public Sub LoadComboRenkBeden()
        On Error GoTo ErrHandler
        Dim mCmdCE As SqlCeCommand ' buraya dikkat ***** sqlce ***** 
        Dim mRdrCE As SqlCeDataReader
        Dim mCmd As SqlCommand
        Dim mRdr As SqlDataReader
        Dim x As Long
        Dim mConOpen As Boolean

        Me.cboBeden.Items.Clear()
        Me.cboRenk.Items.Clear()
        ' With neither size nor colour tracking, both combos stay empty.
        If cSTOKLAR.sto_bedenli_takip = False And cSTOKLAR.sto_renkDetayli = False Then Exit Sub

        If CyneTec.glb_OnlineStokKartlari = 1 Then

            ' The connection is opened only if it is closed, and mConOpen records that, so only a
            ' connection opened here gets closed again.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak server bağlantısı kurulamadı!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Exit Sub
                Else
                    mConOpen = True
                End If
            End If

            mCmd = New SqlClient.SqlCommand
            mCmd.Connection = dbConn


            If cSTOKLAR.sto_bedenli_takip <> False Then
                mCmd.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @kod"
                ' The same command object serves both queries, so its parameters are cleared
                ' before each one.
                mCmd.Parameters.Clear()
                ' Prefixing "" turns a Nothing code into an empty string for the parameter.
                mCmd.Parameters.Add(New SqlParameter("@kod", "" & cSTOKLAR.sto_beden_kodu))
                mRdr = mCmd.ExecuteReader()
                If mRdr.Read Then
                    ' Only the first matching row is used. Its columns bdn_kirilim_1 to 40 become
                    ' the items, and null slots are added as empty strings.
                    For x = 1 To 40
                        Call Me.cboBeden.Items.Add(CStr(IfDBNull(mRdr("bdn_kirilim_" & x), "")))
                    Next
                End If
                mRdr.Close()
            End If


            If cSTOKLAR.sto_renkDetayli <> False Then
                mCmd.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @kod"
                mCmd.Parameters.Clear()
                mCmd.Parameters.Add(New SqlParameter("@kod", "" & cSTOKLAR.sto_renk_kodu))
                mRdr = mCmd.ExecuteReader()
                If mRdr.Read Then
                    ' The colour row works the same way over rnk_kirilim_1 to 60.
                    For x = 1 To 60
                        Call Me.cboRenk.Items.Add(CStr(IfDBNull(mRdr("rnk_kirilim_" & x), "")))
                    Next
                End If
                mRdr.Close()
            End If

            If mConOpen Then Call StopDBConn()

        Else

            If cSTOKLAR.sto_bedenli_takip <> False Then
                mCmdCE = New SqlCeCommand
                mCmdCE.Connection = dbConnCE
                mCmdCE.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @kod"
                mCmdCE.Parameters.Add(New SqlCeParameter("@kod", "" & cSTOKLAR.sto_beden_kodu))
                mRdrCE = mCmdCE.ExecuteReader()
                If mRdrCE.Read Then
                    For x = 1 To 40
                        ' Unlike the remote path, filling stops at the first empty or null slot.
                        If (IfDBNull(mRdrCE("bdn_kirilim_" & x), "") = "") Then Exit For
                        Call Me.cboBeden.Items.Add(CStr(IfDBNull(mRdrCE("bdn_kirilim_" & x), "")))
                    Next
                End If
                mRdrCE.Close() : mRdrCE.Dispose()
                mCmdCE.Dispose()
            End If


            If cSTOKLAR.sto_renkDetayli <> False Then
                mCmdCE = New SqlCeCommand
                mCmdCE.Connection = dbConnCE
                mCmdCE.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @kod"
                mCmdCE.Parameters.Add(New SqlCeParameter("@kod", "" & cSTOKLAR.sto_renk_kodu))
                mRdrCE = mCmdCE.ExecuteReader()
                If mRdrCE.Read Then
                    For x = 1 To 60
                        If (IfDBNull(mRdrCE("rnk_kirilim_" & x), "") = "") Then Exit For
                        Call Me.cboRenk.Items.Add(CStr(IfDBNull(mRdrCE("rnk_kirilim_" & x), "")))
                    Next
                End If
                mRdrCE.Close() : mRdrCE.Dispose()
                mCmdCE.Dispose()
            End If

        End If

Exit Sub
ErrHandler:
        ' The readers may still be open when the error occurs mid-read, so they are closed here.
        ' The connection is closed only if this routine opened it.
        If Not IsNothing(mRdrCE) Then mRdrCE.Close()
        If Not IsNothing(mRdr) Then mRdr.Close()
        If mConOpen Then Call StopDBConn()
        MsgBox("(LoadComboRenkBeden) Hata:" & Err.Number & "-" & Err.Description)

    End Sub


    Private Sub cboVergi_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVergi.SelectedIndexChanged

        ' This also covers the event raised while the list is being cleared or filled.
        If Me.cboVergi.Items.Count <= 0 Then Exit Sub
        If Me.cboVergi.SelectedIndex < 0 Then Exit Sub
        ' IskontoHesapla reads the percentage from cboVergi.Text again, so the recalculation does
        ' not depend on this field.
        mVergiYuzde = GetVergiYuzdeFromAciklama(cboVergi.Text)
        Call UpdateTutar()
    End Sub


    Private Sub LoadIskonto()

        On Error GoTo ErrHandler

        Dim mKalan As Double
        Dim i As Long

        ' baslangic tutari
        mKalan = cSTOK_HAREKETLERI.sth_tutar

        ' once tutar degerlerini alalim
        mIskonto(1) = cSTOK_HAREKETLERI.sth_iskonto1
        mIskonto(2) = cSTOK_HAREKETLERI.sth_iskonto2
        mIskonto(3) = cSTOK_HAREKETLERI.sth_iskonto3
        mIskonto(4) = cSTOK_HAREKETLERI.sth_iskonto4
        mIskonto(5) = cSTOK_HAREKETLERI.sth_iskonto5
        mIskonto(6) = cSTOK_HAREKETLERI.sth_iskonto6

        ' yuzdeleri sifirla
        For i = 1 To 6
            mIskontoYuzde(i) = 0
        Next

        ' simdi yuzdeleri hesap edelim
        For i = 1 To 6
            If mKalan > 0 Then
                mIskontoYuzde(i) = mIskonto(i) / mKalan * 100
            Else
                ' Once nothing remains, the later percentages stay at the 0 set above, which also
                ' avoids dividing by zero.
                Exit For
            End If
            mKalan = mKalan - mIskonto(i)
        Next


        ' While the flag is set, any IskontoHesapla call reached during the six writes returns at
        ' once, and the explicit call below runs once on the full set.
        bNoAction = True
        Me.txtIskonto1.Text = mIskontoYuzde(1)
        Me.txtIskonto2.Text = mIskontoYuzde(2)
        Me.txtIskonto3.Text = mIskontoYuzde(3)
        Me.txtIskonto4.Text = mIskontoYuzde(4)
        Me.txtIskonto5.Text = mIskontoYuzde(5)
        Me.txtIskonto6.Text = mIskontoYuzde(6)
        bNoAction = False

        Call IskontoHesapla()
        Exit Sub
ErrHandler:
        MsgBox("(LoadIskonto) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    Private Sub IskontoHesapla()
        On Error GoTo ErrHandler

        Dim i As Long
        Dim mTutar As Double
        Dim mKalan As Double
        Dim mVergi As Double

        If bNoAction Then Exit Sub
        bNoAction = True

        ' ondalik degerler
        If IsNumeric(txtIskonto1.Text) Then mIskontoYuzde(1) = txtIskonto1.Text Else mIskontoYuzde(1) = 0
        If IsNumeric(txtIskonto2.Text) Then mIskontoYuzde(2) = txtIskonto2.Text Else mIskontoYuzde(2) = 0
        If IsNumeric(txtIskonto3.Text) Then mIskontoYuzde(3) = txtIskonto3.Text Else mIskontoYuzde(3) = 0
        If IsNumeric(txtIskonto4.Text) Then mIskontoYuzde(4) = txtIskonto4.Text Else mIskontoYuzde(4) = 0
        If IsNumeric(txtIskonto5.Text) Then mIskontoYuzde(5) = txtIskonto5.Text Else mIskontoYuzde(5) = 0
        If IsNumeric(txtIskonto6.Text) Then mIskontoYuzde(6) = txtIskonto6.Text Else mIskontoYuzde(6) = 0

        mToplamIskonto = 0

        ' satir tutari
        If IsNumeric(txtTutar.Text) Then
            ' The unformatted mTxtTutar is used because the box text holds grouping. A non-numeric
            ' box leaves the amount at 0.
            mTutar = mTxtTutar
        End If

        mKalan = mTutar

        ' iskonto tutarlari
        For i = 1 To 6
            ' Discounts cascade, each applying to what the previous ones left. For example, 200
            ' with 10% and 10% gives 20, leaving 180, then 18, leaving 162. The total is 38, which
            ' is 19%.
            mIskonto(i) = mIskontoYuzde(i) / 100 * mKalan
            mKalan = mKalan - mIskonto(i)
        Next

        ' toplam iskonto
        mToplamIskonto = mTutar - mKalan

        lblToplamIskonto.Text = Format(mToplamIskonto, "#,##0.00")
        ' This is skipped for a zero amount, which leaves the previous percentage text in the
        ' label.
        If mTutar <> 0 Then lblToplamIskontoYuzdesi.Text = "%" & Format(mToplamIskonto * 100 / mTutar, "#,##0.00")

        Me.txtIskontoTutar1.Text = Format(mIskonto(1), "#,##0.00")
        Me.txtIskontoTutar2.Text = Format(mIskonto(2), "#,##0.00")
        Me.txtIskontoTutar3.Text = Format(mIskonto(3), "#,##0.00")
        Me.txtIskontoTutar4.Text = Format(mIskonto(4), "#,##0.00")
        Me.txtIskontoTutar5.Text = Format(mIskonto(5), "#,##0.00")
        Me.txtIskontoTutar6.Text = Format(mIskonto(6), "#,##0.00")

        ' vergi hesapla
        Dim mVergiYuzdesi As Double
        mVergiYuzdesi = GetVergiYuzdeFromAciklama(cboVergi.Text)
        ' Tax is charged on the amount after all discounts. For example, 18% of 162 is 29.16,
        ' giving a net of 191.16.
        mVergi = mVergiYuzdesi * (mTxtTutar - mToplamIskonto) / 100
        txtVergi.Text = Format(mVergi, "#,##0.00")

        lblNetTutar.Text = Format(mVergi + mTutar - mIskonto(1) - mIskonto(2) - mIskonto(3) - mIskonto(4) - mIskonto(5) - mIskonto(6), "#,##0.00")
        txtNetTutar.Text = Format(mVergi + mTutar - mIskonto(1) - mIskonto(2) - mIskonto(3) - mIskonto(4) - mIskonto(5) - mIskonto(6), "#,##0.00")
        ' The tax is written back to the current stock movement record, so the record follows each
        ' recalculation.
        cSTOK_HAREKETLERI.sth_vergi = mVergi

        bNoAction = False
        Exit Sub
ErrHandler:
        bNoAction = False
        MsgBox("(IskontoHesapla) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


Private Sub txtTutar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTutar.TextChanged
    ' Runs the discount calculation directly when the amount box changes outside UpdateTutar,
    ' which holds the flag while it writes this box.
    Call IskontoHesapla()
End Sub

End Class
