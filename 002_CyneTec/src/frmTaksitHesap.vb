''' <summary>
''' A modal dialog that turns a total amount into a payment schedule made of an optional down
''' payment and monthly installments, with interest charged on the remaining balance. The caller
''' runs FormNew, which blocks in ShowDialog while the user enters interest, down payment and either
''' an installment count or an installment amount. The calculate button checks the inputs with
''' Kontrol_Et_Degerleri, builds rows in cOdeme with Odeme_Hesapla and lists them with RefreshDetay.
''' After the dialog closes, the caller reads Result, which is Ok only after confirming, and the
''' public fields cOdeme and nOdemeCount.
''' </summary>
Public Class frmTaksitHesap
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public dtTarih As Date
    Public mYekun As Double
    Public mFaiz As Double
    Public mPesinat As Double
    Public nTaksit As Long
    Public mTaksitMiktar As Double
    Public bYontem As Boolean = True
    ''' <summary>
    ''' Holds 151 slots, but rows are stored from index 1 upward because nOdemeCount is incremented
    ''' before each write, so slot 0 is never filled.
    ''' </summary>
    Public cOdeme(150) As clsSiparisOdemePlani
    Public nOdemeCount As Long
    ''' <summary>
    ''' The fields are set before ShowDialog, so the Load handler runs after them.
    ''' </summary>
    Sub FormNew(ByVal dtTarih_ As Date, Optional ByVal mYekun_ As Double = 0)
        dtTarih = dtTarih_
        mYekun = mYekun_
        txtYekun.Text = Format(mYekun, "#,##0.00")
        nOdemeCount = 0
        Me.ShowDialog()
    End Sub


    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmTaksitHesap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Result = MsgBoxResult.Cancel
        ' Load runs inside ShowDialog, so the date passed to FormNew is replaced by the picker's
        ' date.
        dtTarih = dtpTarih.Value.Date
    End Sub

    Private Sub cmdOnayla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOnayla.Click
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub rbTaksitSayi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTaksitSayi.CheckedChanged
        Taksit_Secim()
    End Sub

    Private Sub rbTaksitMiktar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTaksitMiktar.CheckedChanged
        Taksit_Secim()
    End Sub
    ''' <summary>
    ''' bYontem True means the installment amount is derived from the count, and False means the
    ''' user typed the amount.
    ''' </summary>
    Private Sub Taksit_Secim()
        If rbTaksitSayi.Checked Then
            numTaksitSayi.Visible = True
            txtTaksitMiktar.Visible = False
            bYontem = True
        Else
            numTaksitSayi.Visible = False
            txtTaksitMiktar.Visible = True
            bYontem = False
        End If
    End Sub

    Private Sub cmdOdeme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOdeme.Click
        If Kontrol_Et_Degerleri() = False Then Exit Sub

        Odeme_Hesapla()
        ' A plan that was too long resets nOdemeCount to 0, which keeps confirmation disabled.
        cmdOnayla.Enabled = nOdemeCount > 0
    End Sub

    Private Sub Odeme_Hesapla()
        Dim dtAra As Date
        Dim isSon As Boolean = False
        Dim nCount As Long
        Dim lv As ListViewItem
        Dim mFaizTutar, mTaksitTutar As Double
        Dim mOdeme As Double
        Dim mFaizToplami As Double = 0
        Dim mMiktar As Double
        mOdeme = 0
        mFaizToplami = 0
        mMiktar = mYekun - mPesinat
        dtAra = dtTarih

        'Taksit miktarı hesaplanıyor eğer taksit sayısı tercihsa
        If bYontem Then
            If mFaiz <= 0 Then
                ' With no interest the balance is split evenly, e.g. 1000 / 3 = 333.33. The
                ' rounding remainder falls to the last installment through the final-row rule in
                ' the loop.
                mTaksitMiktar = Math.Round(mMiktar / nTaksit, 2)
            Else
                ' Annuity payment. For example, 1000 at 0.01 over 12 periods gives 1000 × 1.126825
                ' × 0.01 / 0.126825 ≈ 88.85.
                mTaksitMiktar = Math.Round(mMiktar * (1 + mFaiz) ^ nTaksit * mFaiz / ((1 + mFaiz) ^ nTaksit - 1), 2)
            End If
        End If

        'Ödeme planı çıkarılıyor.
        lwOdeme.Visible = False : nOdemeCount = 0
        ' Existing row objects are reused, so rows beyond the new nOdemeCount keep stale values
        ' but are never listed.
        For nIdx As Integer = 0 To UBound(cOdeme)
            If cOdeme(nIdx) Is Nothing Then cOdeme(nIdx) = New clsSiparisOdemePlani
        Next

        'Peşinat varsa birinci ödeme peşinat diye girilir.
        If mPesinat > 0 Then
            nOdemeCount += 1
            With cOdeme(nOdemeCount)
                .sAciklama = "Peşinat"
                .dtVade = dtAra
                .mTutar = mPesinat
            End With
            mOdeme += mPesinat
        End If

        'Peşinat düşüldükten sonra aylık taksitler oluşturulur.
        nCount = 0
        Do
            ' The margin of 3 leaves room for this installment, the blank row and the total row
            ' within index 150.
            If nOdemeCount + 3 > UBound(cOdeme) Then
                nOdemeCount = 0 : RefreshDetay()
                MsgBox("Ödeme planı çok uzun, taksit miktarını artırın !") : Exit Sub
            End If
            nCount += 1
            dtAra = dtAra.AddMonths(1)
            ' Interest is added to the balance before the payment is taken, so each month's
            ' interest is charged on what is still owed.
            mFaizTutar = Math.Round(mMiktar * mFaiz, 2) 'Faizin hesaplanması ve ...
            mMiktar += mFaizTutar 'Ana paraya eklenmesi
            ' The whole remaining balance is paid when it is at most about one installment. A
            ' balance of 140 with installments of 100 rounds 1.4 to 1 and pays 140. A balance of
            ' 160 rounds to 2 and pays 100. Banker's rounding turns 1.5 into 2, so 150 pays 100
            ' and leaves 50.
            If mTaksitMiktar <= 0 OrElse Math.Round(mMiktar / mTaksitMiktar, 0) <= 1 Then
                mTaksitTutar = mMiktar
                isSon = True
            Else
                mTaksitTutar = mTaksitMiktar
            End If
            mMiktar -= mTaksitTutar
            nOdemeCount += 1
            With cOdeme(nOdemeCount)
                .sAciklama = nCount & ". Taksit"
                .dtVade = dtAra
                .mTutar = mTaksitTutar
            End With
            ' mOdeme sums the down payment and every installment, interest included, for the
            ' TOPLAM row.
            mOdeme += mTaksitTutar : mFaizToplami += mFaizTutar
            If isSon Then Exit Do
        Loop

        'Ödeme planında boş satır bırakılır.
        nOdemeCount += 1
        ' A Nothing due date makes RefreshDetay show an empty date cell.
        With cOdeme(nOdemeCount) : .sAciklama = "" : .dtVade = Nothing : .mTutar = 0 : End With

        'Ödeme planın en alt satırına toplam ilave edilir.
        nOdemeCount += 1
        With cOdeme(nOdemeCount) : .sAciklama = "TOPLAM" : .dtVade = Nothing : .mTutar = mOdeme : End With

        RefreshDetay()

        ' Switches to the schedule tab.
        tabTaksitHesap.SelectedIndex = 1
    End Sub

    Private Function Kontrol_Et_Degerleri() As Boolean
        Kontrol_Et_Degerleri = False
        If Not Tarih_kontrol(dtpTarih.Value.Day, dtpTarih.Value.Month, dtpTarih.Value.Year) Then
            MsgBox("Geçersiz Tarih") : dtpTarih.Focus() : Exit Function
        Else
            dtTarih = dtpTarih.Value.Date
        End If

        'Geçerli mi sor
        If Not IsNumeric(txtFaiz.Text) Then MsgBox("Faiz numeratik değil !") : Exit Function
        If Not IsNumeric(txtPesinat.Text) Then MsgBox("Peşinat numeratik değil !") : Exit Function
        If rbTaksitMiktar.Checked And Not IsNumeric(txtTaksitMiktar.Text) Then MsgBox("Taksit Miktarı numeratik değil !") : Exit Function

        'Geçerilerin değerleri alınır 
        mFaiz = CDbl(txtFaiz.Text) / 100
        mPesinat = CDbl(txtPesinat.Text)
        If rbTaksitMiktar.Checked Then mTaksitMiktar = CDbl(txtTaksitMiktar.Text)
        ' The count is read in both modes but is only used when bYontem is True.
        nTaksit = numTaksitSayi.Value


        'Girilen değerler kontrol ediliyor.
        If mPesinat > mYekun Then MsgBox("Peşinat yekünden büyük olamaz !") : Exit Function
        If rbTaksitMiktar.Checked And mTaksitMiktar <= 0 Then MsgBox("Taksit Miktarı sıfıra eşit olamaz !") : Exit Function
        ' An installment larger than the financed amount would leave nothing to split.
        If rbTaksitMiktar.Checked And (mYekun - mPesinat) < mTaksitMiktar Then MsgBox("Taksit miktarı " & mYekun - mPesinat & " değerinden büyük olamaz !") : Exit Function

        'Ödeme planı tablosunu yener.
        RefreshDetay()

        'Herşey tamam demektir
        Kontrol_Et_Degerleri = True
    End Function

    Private Sub RefreshDetay()
        ' Any listing error jumps to L0, which makes the list visible again and reports the error.
        On Error GoTo L0
        'Ödeme planı tablosunu yener.
        Dim cTmp As New clsSiparisOdemePlani
        Dim lv As ListViewItem
        Dim nCount As Long
        ' The list stays hidden while it is refilled and is shown again on both exit paths.
        lwOdeme.Visible = False : lwOdeme.Items.Clear()
        For nCount = 1 To nOdemeCount
            cTmp = cOdeme(nCount)
            lv = New ListViewItem
            ' Rows are numbered by their cOdeme index with three digits, e.g. 7 becomes "007".
            lv.Text = Format(nCount, "000")
            lv.SubItems.Add(cTmp.sAciklama)
            If cTmp.dtVade = Nothing Then
                lv.SubItems.Add("")
            Else
                lv.SubItems.Add(Format(cTmp.dtVade, "dd.MM.yyyy"))
            End If
            lv.SubItems.Add(Format(cTmp.mTutar, "#,##0.00"))
            lwOdeme.Items.Add(lv)
        Next
        lwOdeme.Visible = True
        Exit Sub
L0:
        lwOdeme.Visible = True
        MsgBox("RefreshDetay: Listelemede hata oluştu!" & ControlChars.CrLf & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdOdemeDegistir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOdemeDegistir.Click
        If lwOdeme.Items.Count <= 0 Then Exit Sub
        If lwOdeme.FocusedItem Is Nothing Then Exit Sub
        ' The row text is that three-digit index, so "007" parses back to 7.
        Dim nIndex As Long = CLng(lwOdeme.FocusedItem.Text)
    End Sub
End Class
