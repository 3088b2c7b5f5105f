' Computes line discounts and VAT for stock movement lines on the slip form, and fills the stock
' filter combos. Each query goes either to the remote SQL Server connection or to the local SQL
' Server Compact connection, depending on a flag or argument. CariStokIskontoUygula finds a line's
' discount code in the price list, looks up the customer's six discount percentages for that code
' and payment plan, and passes them to IskontoHesapla, which applies them in cascade and
' recomputes VAT. InitialSettings loads the grid and then the main group, sub group and category
' combos in that order, because the sub group filter reads the main group selection. A remote
' connection is opened on demand and closed only by the method that opened it.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Applies the customer-and-stock discount definition to one movement line and returns the same
    ''' line object. bOnline picks the remote database over the local one, and sfiyat_listesirano
    ''' picks the price list row. The lookup has two steps: the price list row gives the stock's
    ''' discount code, and that code, the customer's sales discount code and odp_no together select
    ''' one discount definition. If any step finds nothing, only the payment plan field is changed.
    ''' </summary>
    Private Function CariStokIskontoUygula(ByVal bOnline As Boolean, ByVal sfiyat_listesirano As Integer, ByVal odp_no As Integer, ByVal cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI) As clsSTOK_HAREKETLERI

        On Error GoTo ErrorHandler
        Dim sqlCmd As SqlCommand
        Dim sqlRdr As SqlDataReader
        Dim sqlCeCmd As SqlCeCommand
        Dim sqlCeRdr As SqlCeDataReader
        Dim bStartConn As Boolean
        Dim sIskontoKod As String
        ' Elements 1 to 6 hold the six percentages; element 0 is never used, so each index matches
        ' its discount number.
        Dim mSatirIskontoYuzde(6) As Double

        ' The payment plan is stored on the line before any lookup, so it is set even when no
        ' discount definition matches.
        cSTOK_HAREKETLERI.sth_odeme_op = odp_no

        If bOnline = False Then
            sqlCeCmd = New SqlCeCommand
            sqlCeCmd.Connection = dbConnCE
            sqlCeCmd.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod FROM  STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @stokkod AND (sfiyat_listesirano = " & sfiyat_listesirano & ")"
            sqlCeCmd.Parameters.AddWithValue("@stokkod", cSTOK_HAREKETLERI.sth_stok_kod & "")
            sqlCeRdr = sqlCeCmd.ExecuteReader
            ' Only the first price row for this stock and list is read; its discount code drives
            ' the next query.
            If sqlCeRdr.Read Then
                sIskontoKod = IfDBNull(sqlCeRdr("sfiyat_iskontokod"), "")
            End If
            sqlCeRdr.Close()
            sqlCeRdr.Dispose()
            ' Both codes must be present. If the price row was missing, sIskontoKod stays Nothing,
            ' which VB compares equal to "", so the definition lookup is skipped.
            If sIskontoKod <> "" And cCARI_HESAPLAR.cari_satis_isk_kod <> "" Then
                sqlCeCmd = New SqlCeCommand
                sqlCeCmd.Connection = dbConnCE
                sqlCeCmd.CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                    "                      isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                    "FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                                    "WHERE     (isk_stok_kod = @iskkod) AND (isk_cari_kod = @carikod) " & _
                                    "AND isk_uygulama_odeme_plani = " & odp_no & " "
                sqlCeCmd.Parameters.AddWithValue("@iskkod", sIskontoKod)
                sqlCeCmd.Parameters.AddWithValue("@carikod", cCARI_HESAPLAR.cari_satis_isk_kod)
                sqlCeRdr = sqlCeCmd.ExecuteReader
                ' A NULL percentage becomes 0, so that discount step leaves the running amount
                ' unchanged in IskontoHesapla.
                If sqlCeRdr.Read Then
                    mSatirIskontoYuzde(1) = IfDBNull(sqlCeRdr("isk_isk1_yuzde"), 0)
                    mSatirIskontoYuzde(2) = IfDBNull(sqlCeRdr("isk_isk2_yuzde"), 0)
                    mSatirIskontoYuzde(3) = IfDBNull(sqlCeRdr("isk_isk3_yuzde"), 0)
                    mSatirIskontoYuzde(4) = IfDBNull(sqlCeRdr("isk_isk4_yuzde"), 0)
                    mSatirIskontoYuzde(5) = IfDBNull(sqlCeRdr("isk_isk5_yuzde"), 0)
                    mSatirIskontoYuzde(6) = IfDBNull(sqlCeRdr("isk_isk6_yuzde"), 0)
                    IskontoHesapla(cSTOK_HAREKETLERI, mSatirIskontoYuzde, odp_no)
                End If
                sqlCeRdr.Close()
                sqlCeRdr.Dispose()
                sqlCeCmd.Dispose()
            End If
        Else
            If dbConn.State <> ConnectionState.Open Then
                bStartConn = StartDBConn()
                If Not bStartConn Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    ' Leaving through ExitHandler skips the Return, so the function result is
                    ' Nothing on this path.
                    GoTo ExitHandler
                End If
            End If
            sqlCmd = New SqlCommand
            sqlCmd.Connection = dbConn
            sqlCmd.CommandText = "SELECT sfiyat_stokkod, sfiyat_listesirano, sfiyat_deposirano, sfiyat_fiyati, sfiyat_doviz, sfiyat_iskontokod FROM  STOK_SATIS_FIYAT_LISTELERI WHERE sfiyat_stokkod = @stokkod AND (sfiyat_listesirano = " & sfiyat_listesirano & ")"
            sqlCmd.Parameters.AddWithValue("@stokkod", cSTOK_HAREKETLERI.sth_stok_kod & "")
            sqlRdr = sqlCmd.ExecuteReader
            If sqlRdr.Read Then
                sIskontoKod = IfDBNull(sqlRdr("sfiyat_iskontokod"), "")
            End If
            sqlRdr.Close()
            ' Same two-code rule and first-row read as the local branch above, run against the
            ' remote tables.
            If sIskontoKod <> "" And cCARI_HESAPLAR.cari_satis_isk_kod <> "" Then
                sqlCmd = New SqlCommand
                sqlCmd.Connection = dbConn
                sqlCmd.CommandText = "SELECT     isk_stok_kod, isk_cari_kod, isk_isim, isk_isk1_uygulama, isk_isk1_yuzde, isk_isk2_uygulama, isk_isk2_yuzde, isk_isk3_uygulama, isk_isk3_yuzde, " & _
                                    "                      isk_isk4_uygulama, isk_isk4_yuzde, isk_isk5_uygulama, isk_isk5_yuzde, isk_isk6_uygulama, isk_isk6_yuzde " & _
                                    "FROM         STOK_CARI_ISKONTO_TANIMLARI " & _
                                    "WHERE     (isk_stok_kod = @iskkod) AND (isk_cari_kod = @carikod) " & _
                                    "AND (isk_uygulama_odeme_plani = " & odp_no & ") "
                sqlCmd.Parameters.AddWithValue("@iskkod", sIskontoKod)
                sqlCmd.Parameters.AddWithValue("@carikod", cCARI_HESAPLAR.cari_satis_isk_kod)
                sqlRdr = sqlCmd.ExecuteReader
                If sqlRdr.Read Then
                    mSatirIskontoYuzde(1) = IfDBNull(sqlRdr("isk_isk1_yuzde"), 0)
                    mSatirIskontoYuzde(2) = IfDBNull(sqlRdr("isk_isk2_yuzde"), 0)
                    mSatirIskontoYuzde(3) = IfDBNull(sqlRdr("isk_isk3_yuzde"), 0)
                    mSatirIskontoYuzde(4) = IfDBNull(sqlRdr("isk_isk4_yuzde"), 0)
                    mSatirIskontoYuzde(5) = IfDBNull(sqlRdr("isk_isk5_yuzde"), 0)
                    mSatirIskontoYuzde(6) = IfDBNull(sqlRdr("isk_isk6_yuzde"), 0)
                    IskontoHesapla(cSTOK_HAREKETLERI, mSatirIskontoYuzde, odp_no)
                End If
                sqlRdr.Close()
            End If
            ' Closes the remote connection only when this call opened it, leaving a connection
            ' opened by the caller untouched.
            If bStartConn = True Then Call StopDBConn()
        End If

        Return cSTOK_HAREKETLERI

ExitHandler:
        Exit Function

ErrorHandler:
        ' Releases a connection opened by this call before the error is reported.
        If bStartConn = True Then Call StopDBConn()
        RaiseError("CariStokIskontoUygula")
    End Function

    ''' <summary>
    ''' Cascades up to six percentage discounts over the line amount and stores each discount's
    ''' value and the VAT on the discounted amount. Each percentage applies to what remains after
    ''' the earlier ones. For example, with an amount of 1000 and rates 10 and 5, discount 1 = 100
    ''' and leaves 900, and discount 2 = 45 and leaves 855, for a total discount of 145.
    ''' </summary>
    Private Function IskontoHesapla(ByVal cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI, ByRef mSatirIskontoYuzde() As Double, ByVal odp_no As Integer) As clsSTOK_HAREKETLERI

        On Error GoTo ErrorHandler
        Dim i As Long
        Dim mSatirIskontoDegerTL(6) As Double
        Dim mSatirIskontoToplamTL As Double
        Dim mToplamTutarTL As Double

        ' bNoAction is a form-level guard. While one calculation is running, a nested call returns
        ' the line unchanged. Both exit paths reset the flag so later calls are not blocked.
        If bNoAction = True Then
            Return cSTOK_HAREKETLERI
        Else
            bNoAction = True
        End If

        mToplamTutarTL = cSTOK_HAREKETLERI.sth_tutar
        mSatirIskontoToplamTL = 0
        Dim ToplamTutarIskontoDusuldu As Double = cSTOK_HAREKETLERI.sth_tutar
        ' ToplamTutarIskontoDusuldu shrinks after every step, so a later percentage applies to a
        ' smaller base than an earlier one.
        For i = 1 To 6
            mSatirIskontoDegerTL(i) = (mSatirIskontoYuzde(i) / 100) * ToplamTutarIskontoDusuldu
            ToplamTutarIskontoDusuldu -= mSatirIskontoDegerTL(i)
        Next
        ' The total discount is the original amount minus what remains after all six steps, in the
        ' example 1000 - 855 = 145.
        mSatirIskontoToplamTL = mToplamTutarTL - ToplamTutarIskontoDusuldu

        Dim iVergiDegerTL, iKdvOrani As Double

        ' The VAT rate comes from the line's tax pointer and is applied to the net amount. With a
        ' rate of 18 and the example above: 18 * (1000 - 145) / 100 = 153.9.
        iKdvOrani = GetVergiYuzdeFromVergiNo(cSTOK_HAREKETLERI.sth_vergi_pntr)
        iVergiDegerTL = iKdvOrani * (cSTOK_HAREKETLERI.sth_tutar - mSatirIskontoToplamTL) / 100

        With cSTOK_HAREKETLERI
            ' The stored values are currency amounts, not percentages. The line amount itself
            ' (sth_tutar) is left as it was.
            .sth_iskonto1 = mSatirIskontoDegerTL(1)
            .sth_iskonto2 = mSatirIskontoDegerTL(2)
            .sth_iskonto3 = mSatirIskontoDegerTL(3)
            .sth_iskonto4 = mSatirIskontoDegerTL(4)
            .sth_iskonto5 = mSatirIskontoDegerTL(5)
            .sth_iskonto6 = mSatirIskontoDegerTL(6)
            .sth_vergi = iVergiDegerTL
        End With

' Normal flow falls through into this label, so the flag reset and the return are shared with the
' error path.
ExitHandler:
        bNoAction = False
        Return cSTOK_HAREKETLERI

ErrorHandler:
        bNoAction = False
        ' Errors are reported to the user and swallowed; the caller still receives the line,
        ' possibly with only some fields updated.
        MsgBox("(IskontoHesapla) Hata:" & Err.Number.ToString & "-" & Err.Description)
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Asks for confirmation, because the prompt warns that the lines' differing discount types
    ''' will be reset. RefreshDetay runs after OdemePlaniUygula so the detail view shows the updated
    ''' lines.
    ''' </summary>
    Private Sub cmdOdemePlaniUygula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOdemePlaniUygula.Click

        Dim iResult As MsgBoxResult
        iResult = MsgBox("Satırlardaki farklı iskonto tipleri sıfırlanacaktır. İşleme devam edilsin mi?", MsgBoxStyle.YesNo)
        If iResult = MsgBoxResult.No Then
        Else
            OdemePlaniUygula()
            RefreshDetay()
        End If
    End Sub

    Private Sub txtRafKodu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRafKodu.LostFocus
        ' Blank or whitespace-only text is left alone; otherwise every apostrophe in the shelf
        ' code becomes a space.
        If Trim(txtRafKodu.Text) <> "" Then txtRafKodu.Text = Replace(txtRafKodu.Text, "'", " ")
    End Sub

    Private Sub txtIskonto1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto1.LostFocus
    End Sub
    Private Sub txtIskonto2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto2.LostFocus
    End Sub
    Private Sub txtIskonto3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto3.LostFocus
    End Sub
    Private Sub txtIskonto4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto4.LostFocus
    End Sub
    Private Sub txtIskonto5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto5.LostFocus
    End Sub
    Private Sub txtIskonto6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIskonto6.LostFocus
    End Sub
    ''' <summary>
    ''' The six btnIskonto handlers share one pattern. bEditIndirimSatir(n) must allow discount n,
    ''' or an information message is shown and nothing changes. Otherwise the matching text box is
    ''' replaced by what InputData returns, and ApplyIskonto runs for index n with the same three
    ''' remaining arguments.
    ''' </summary>
    Private Sub btnIskonto1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskonto1.Click
        If bEditIndirimSatir(1) = False Then
            MsgBox("Genel indirim 1 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        txtIskonto1 = InputData(txtIskonto1)
        ApplyIskonto(1, True, False, 1)
    End Sub
    Private Sub btnIskonto2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskonto2.Click
        If bEditIndirimSatir(2) = False Then
            MsgBox("Genel indirim 2 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        txtIskonto2 = InputData(txtIskonto2)
        ApplyIskonto(2, True, False, 1)
    End Sub
    Private Sub btnIskonto3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskonto3.Click
        If bEditIndirimSatir(3) = False Then
            MsgBox("Genel indirim 3 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        txtIskonto3 = InputData(txtIskonto3)
        ApplyIskonto(3, True, False, 1)
    End Sub
    Private Sub btnIskonto4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskonto4.Click
        If bEditIndirimSatir(4) = False Then
            MsgBox("Genel indirim 4 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        txtIskonto4 = InputData(txtIskonto4)
        ApplyIskonto(4, True, False, 1)
    End Sub
    Private Sub btnIskonto5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskonto5.Click
        If bEditIndirimSatir(5) = False Then
            MsgBox("Genel indirim 5 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        txtIskonto5 = InputData(txtIskonto5)
        ApplyIskonto(5, True, False, 1)
    End Sub
    Private Sub btnIskonto6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIskonto6.Click
        If bEditIndirimSatir(6) = False Then
            MsgBox("Genel indirim 6 uygulanamaz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        txtIskonto6 = InputData(txtIskonto6)
        ApplyIskonto(6, True, False, 1)
    End Sub

    ''' <summary>
    ''' Sets up the form in a fixed order: grid first, then the combos, with the main group loaded
    ''' before the sub group because LoadCombo_AltGrup reads cboAnaGrup's selection. The opening
    ''' list runs only if the shared flag bStokAcilistaListele is 1 and KayitSayisiKontrol agrees.
    ''' Otherwise the flag is set to 0, so later code sees the opening list as off.
    ''' </summary>
    Public Sub InitialSettings()
        Initialize_DataGrid()
        LoadCombo_AnaGrup()
        LoadCombo_AltGrup()
        LoadCombo_Kategori()
        If bStokAcilistaListele = 1 Then
            If KayitSayisiKontrol() = True Then
                ' The click handler is called directly with Nothing for sender and event args, so
                ' it must not depend on them.
                cmdListele_Click(Nothing, Nothing)
            Else
                bStokAcilistaListele = 0
            End If
        Else
            bStokAcilistaListele = 0
        End If
        ' Whether the barcode checkbox starts checked and whether it is visible are set by two
        ' separate global flags.
        If glb_BarkodVarsaDevam = 1 Then chkBarkodVarsaDevam.Checked = True
        If glb_BarkodVarsaDevamGoster = 1 Then
            chkBarkodVarsaDevam.Visible = True
        Else
            chkBarkodVarsaDevam.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when opening lists are enabled and the stock count is within
    ''' glb_nMaxStokSayi, or the user chooses to continue anyway. For example, with a limit of 5000
    ''' and 12000 records, answering anything but Yes returns False. A failed remote connection or
    ''' an error also returns False.
    ''' </summary>
    Private Function KayitSayisiKontrol() As Boolean
        On Error GoTo ErrHand
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlCeCmd As New SqlCeCommand
        Dim sqlDr As System.Data.SqlClient.SqlDataReader
        Dim sqlCeDr As SqlCeDataReader
        Dim bStartConn As Boolean = False

        ' False is set first, so every early exit below reports that the list should not be shown.
        KayitSayisiKontrol = False

        If bStokAcilistaListele = 1 Then
            ' glb_OnlineStokKartlari = 1 counts the remote STOKLAR table; any other value counts
            ' the local copy.
            If glb_OnlineStokKartlari = 1 Then
                If dbConn.State <> ConnectionState.Open Then
                    bStartConn = StartDBConn()
                    If Not bStartConn Then
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                        GoTo ExitHandler
                    End If
                End If

                sqlCmd.Connection = dbConn
                sqlCmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOKLAR"
                sqlDr = sqlCmd.ExecuteReader
                If sqlDr.Read Then
                    ' A NULL count is treated as 0, which never exceeds the limit.
                    If IfDBNull(sqlDr("ToplamKayit"), 0) > glb_nMaxStokSayi Then
                        If MsgBox("Çok fazla kayıt var. Açılışta listelemeye devam etmek ister misiniz?", MsgBoxStyle.YesNo, "Listeye Devam?") <> MsgBoxResult.Yes Then
                            sqlDr.Close()
                            ' Closes the reader and any connection this call opened before the
                            ' early exit, because that exit bypasses the cleanup below.
                            If bStartConn = True Then Call StopDBConn()
                            Exit Function
                        End If
                    End If
                End If

                sqlDr.Close()
                If bStartConn = True Then Call StopDBConn()

            Else
                sqlCeCmd.Connection = dbConnCE
                sqlCeCmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOKLAR"
                sqlCeDr = sqlCeCmd.ExecuteReader

                If sqlCeDr.Read Then
                    If IfDBNull(sqlCeDr("ToplamKayit"), 0) > glb_nMaxStokSayi Then
                        ' Same threshold prompt for the local database; the command and reader are
                        ' disposed before the early exit.
                        If MsgBox("Çok fazla kayıt var. Açılışta listelemeye devam etmek ister misiniz?", MsgBoxStyle.YesNo, "Listeye Devam?") <> MsgBoxResult.Yes Then
                            sqlCeDr.Close()
                            sqlCeDr.Dispose()
                            sqlCeCmd.Dispose()
                            Exit Function
                        End If
                    End If
                End If
                sqlCeDr.Close()
                sqlCeDr.Dispose()
                sqlCeCmd.Dispose()
            End If

            ' Reached when the count is within the limit or the user accepted a large count.
            KayitSayisiKontrol = True
        End If

ExitHandler:
        Exit Function

ErrHand:
        If bStartConn = True Then Call StopDBConn()
        MsgBox("(KayitSayisiKontrol) Hata:" & Err.Number.ToString & "-" & Err.Description)
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Rebuilds the main group combo: "&lt;TÜMÜ&gt;" at index 0 stands for no filter, followed by
    ''' the group codes sorted by code. It can then restore the last chosen group from saved
    ''' settings.
    ''' </summary>
    Private Sub LoadCombo_AnaGrup()
        On Error GoTo ErrHand
        Dim sqlCmd As SqlCommand
        Dim sqlRdr As SqlDataReader
        Dim sqlCeRdr As SqlCeDataReader
        Dim bStartConn As Boolean

        With cboAnaGrup
            .Items.Clear()
            .Items.Add("<TÜMÜ>")
            .SelectedIndex = 0
        End With

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                bStartConn = StartDBConn()
                If Not bStartConn Then
                    MsgBox("Uzak server bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    GoTo ExitHandler
                End If
            End If

            sqlCmd = New SqlCommand
            sqlCmd.Connection = dbConn
            ' WITH (NOLOCK) is a SQL Server table hint that reads without taking shared locks. The
            ' local Compact query below omits it.
            sqlCmd.CommandText = "SELECT san_kod FROM STOK_ANA_GRUPLARI WITH (NOLOCK) ORDER BY san_kod"
            sqlRdr = sqlCmd.ExecuteReader
            While sqlRdr.Read
                cboAnaGrup.Items.Add(IfDBNull(sqlRdr("san_kod"), ""))
            End While
            sqlRdr.Close()
            If bStartConn = True Then Call StopDBConn()
        Else
            Dim sqlCeCmd As New SqlCeCommand
            sqlCeCmd.Connection = dbConnCE
            sqlCeCmd.CommandText = "SELECT san_kod FROM STOK_ANA_GRUPLARI ORDER BY san_kod"
            sqlCeRdr = sqlCeCmd.ExecuteReader
            While sqlCeRdr.Read
                cboAnaGrup.Items.Add(IfDBNull(sqlCeRdr("san_kod"), ""))
            End While
            sqlCeRdr.Close()
            sqlCeRdr.Dispose()
            sqlCeCmd.Dispose()
        End If

        ' When the global flag is 1, the saved group text is assigned to the combo. A saved value
        ' of "" keeps "<TÜMÜ>" selected.
        If glb_bStkScmndeSonAnaGpScliGlsn = 1 Then
            sSeciliSonAnaGrup = GetSetting("sSeciliSonAnaGrup", "")
            If sSeciliSonAnaGrup <> "" Then cboAnaGrup.Text = sSeciliSonAnaGrup
        End If

ExitHandler:
        Exit Sub

ErrHand:
        ' Closes whichever reader was opened before the failure; the other one is still Nothing
        ' and is skipped.
        If IsNothing(sqlCeRdr) = False Then sqlCeRdr.Close()
        If IsNothing(sqlRdr) = False Then sqlRdr.Close()
        If bStartConn = True Then Call StopDBConn()
        MsgBox("(LoadCombo_AnaGrup) Hata:" & Err.Number.ToString & "-" & Err.Description)
        GoTo ExitHandler
    End Sub
    ''' <summary>
    ''' Rebuilds the sub group combo, filtered by the selected main group. Index 0 ("&lt;TÜMÜ&gt;")
    ''' lists every sub group, and no selection at all leaves only "&lt;TÜMÜ&gt;".
    ''' </summary>
    Private Sub LoadCombo_AltGrup()
        On Error GoTo ErrHand
        Dim sqlRdr As SqlDataReader
        Dim sqlCeRdr As SqlCeDataReader
        Dim bStartConn As Boolean
        Dim sAltGrupWhere As String
        Dim sAnaGrupKod As String

        With cboAltGrup
            .Items.Clear()
            .Items.Add("<TÜMÜ>")
            .SelectedIndex = 0
        End With

        If cboAnaGrup.SelectedIndex < 0 Then Exit Sub

        If cboAnaGrup.SelectedIndex > 0 Then
            ' Takes the text before the first comma as the group code, for example "A01,Food"
            ' gives "A01". Text with no comma is used whole.
            sAnaGrupKod = Split(cboAnaGrup.Text, ",")(0)
            sAltGrupWhere = " AND sta_ana_grup_kod = @anagrup"
        End If

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                bStartConn = StartDBConn()
                If Not bStartConn Then
                    MsgBox("Uzak server bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    GoTo ExitHandler
                End If
            End If
            Dim sqlCmd As New SqlClient.SqlCommand
            sqlCmd.Connection = dbConn
            ' "WHERE 1=1" lets the optional " AND ..." filter be appended unchanged. The @anagrup
            ' parameter is added only when that filter is present, so query and parameters stay in
            ' step.
            sqlCmd.CommandText = "SELECT sta_kod FROM STOK_ALT_GRUPLARI WITH (NOLOCK) WHERE 1=1 " & sAltGrupWhere & " ORDER BY sta_kod"
            If sAltGrupWhere <> "" Then sqlCmd.Parameters.AddWithValue("@anagrup", sAnaGrupKod)
            sqlRdr = sqlCmd.ExecuteReader
            While sqlRdr.Read
                cboAltGrup.Items.Add(IfDBNull(sqlRdr("sta_kod"), ""))
            End While
            sqlRdr.Close()
            If bStartConn = True Then Call StopDBConn()
        Else
            Dim sqlCeCmd As New SqlCeCommand
            sqlCeCmd.Connection = dbConnCE
            ' Same optional-filter construction for the local database, without the NOLOCK hint.
            sqlCeCmd.CommandText = "SELECT sta_kod FROM STOK_ALT_GRUPLARI WHERE 1=1 " & sAltGrupWhere & " ORDER BY sta_kod"
            If sAltGrupWhere <> "" Then sqlCeCmd.Parameters.AddWithValue("@anagrup", sAnaGrupKod)
            sqlCeRdr = sqlCeCmd.ExecuteReader
            While sqlCeRdr.Read
                cboAltGrup.Items.Add(IfDBNull(sqlCeRdr("sta_kod"), ""))
            End While
            sqlCeRdr.Close()
            sqlCeRdr.Dispose()
            sqlCeCmd.Dispose()
        End If

        ' Restores the last chosen sub group after the list is built, so a saved code can match
        ' one of the newly loaded items.
        If glb_bStkScmndeSonAltGpScliGlsn = 1 Then
            sSeciliSonAltGrup = GetSetting("sSeciliSonAltGrup", "")
            If sSeciliSonAltGrup <> "" Then cboAltGrup.Text = sSeciliSonAltGrup
        End If

ExitHandler:
        Exit Sub

ErrHand:
        If IsNothing(sqlCeRdr) = False Then sqlCeRdr.Close()
        If IsNothing(sqlRdr) = False Then sqlRdr.Close()
        If bStartConn = True Then Call StopDBConn()
        MsgBox("(LoadCombo_AltGrup) Hata:" & Err.Number.ToString & "-" & Err.Description)
        GoTo ExitHandler
    End Sub
    ''' <summary>
    ''' Rebuilds the category combo the same way as the main group: "&lt;TÜMÜ&gt;" first, then
    ''' sorted codes from whichever database the mode flag selects, then an optional restore of the
    ''' last choice.
    ''' </summary>
    Private Sub LoadCombo_Kategori()
        On Error GoTo ErrHand
        Dim sqlCmd As SqlCommand
        Dim sqlRdr As SqlDataReader
        Dim sqlCeRdr As SqlCeDataReader
        Dim bStartConn As Boolean

        With cboKategori
            .Items.Clear()
            .Items.Add("<TÜMÜ>")
            .SelectedIndex = 0
        End With

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                bStartConn = StartDBConn()
                If Not bStartConn Then
                    MsgBox("Uzak server bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    GoTo ExitHandler
                End If
            End If

            sqlCmd = New SqlCommand
            sqlCmd.Connection = dbConn
            ' Reads category codes without shared locks, as the main group query does.
            sqlCmd.CommandText = "SELECT ktg_kod FROM STOK_KATEGORILERI WITH (NOLOCK) ORDER BY ktg_kod"
            sqlRdr = sqlCmd.ExecuteReader
            While sqlRdr.Read
                cboKategori.Items.Add(IfDBNull(sqlRdr("ktg_kod"), ""))
            End While
            sqlRdr.Close()
            If bStartConn = True Then Call StopDBConn()
        Else
            Dim sqlCeCmd As New SqlCeCommand
            sqlCeCmd.Connection = dbConnCE
            sqlCeCmd.CommandText = "SELECT ktg_kod FROM STOK_KATEGORILERI ORDER BY ktg_kod"
            sqlCeRdr = sqlCeCmd.ExecuteReader
            While sqlCeRdr.Read
                cboKategori.Items.Add(IfDBNull(sqlCeRdr("ktg_kod"), ""))
            End While
            sqlCeRdr.Close()
            sqlCeRdr.Dispose()
            sqlCeCmd.Dispose()
        End If

        ' The saved category is restored only when its own global flag is 1; a saved "" leaves
        ' "<TÜMÜ>" selected.
        If glb_bStkScmndeSonKtgriScliGlsn = 1 Then
            sSeciliSonKategori = GetSetting("sSeciliSonKategori", "")
            If sSeciliSonKategori <> "" Then cboKategori.Text = sSeciliSonKategori
        End If

ExitHandler:
        Exit Sub

ErrHand:
        ' Closes any reader opened before the failure and any connection this call opened, then
        ' reports the error and exits normally.
        If IsNothing(sqlCeRdr) = False Then sqlCeRdr.Close()
        If IsNothing(sqlRdr) = False Then sqlRdr.Close()
        If bStartConn = True Then Call StopDBConn()
        MsgBox("(LoadCombo_Kategori) Hata:" & Err.Number.ToString & "-" & Err.Description)
        GoTo ExitHandler
    End Sub

End Class
