' Looks up a stock item by code for a document line on this form and, when the item may be used,
' fills the line fields from its stock card. With glb_OnlineStokKartlari at 0 it queries the local
' SQL CE connection dbConnCE; otherwise it uses the SQL Server connection dbConn. It reads the
' STOKLAR row and, when glb_bPozisyonBayraklariniDikkateAl is 1, the STOK_DEPO_DETAYLARI row for
' DepoNo. Sale, receipt and order stop flags are matched against EvrakTuru, and a block shows a
' message and returns False. Once a record number is found, cSTOKLAR is loaded, the code, name,
' unit and quantity boxes are filled, then the tax, variant, discount and price routines run in a
' fixed order.
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region "Find Stok Code/Name/Barcode"
    ''' <summary>
    ''' Returns False on every blocked, missing or failed lookup and True once the lookup gets past
    ''' those checks; the caller decides what to do with a False, since the messages are already
    ''' shown here.
    ''' </summary>
    Private Function FindStokCode(ByVal sStokCode As String) As Boolean
        ' Any runtime error, including a database error or a failed conversion of a read value,
        ' jumps to hata, which closes whichever readers were created and returns False.
        On Error GoTo hata
        Dim BarcodeType As Long
        Dim Adet As Double
        Dim sto_RECno As Long
        Dim bStokBulundu As Boolean
        ' Set only when this call had to open dbConn itself through StartDBConn.
        Dim bBuFonksiyonConnActi As Boolean
        Dim cmd_CE As SqlServerCe.SqlCeCommand
        Dim cmd As SqlClient.SqlCommand
        Dim rd_CE As SqlServerCe.SqlCeDataReader
        Dim rd_CE_2 As SqlServerCe.SqlCeDataReader
        Dim rd As SqlClient.SqlDataReader
        Dim rd_2 As SqlClient.SqlDataReader
        ' Holds False for the whole call; every early exit returns it.
        Dim bFonksiyonDurumu As Boolean = False
        Dim Str_OynamaPayi As String
        Str_OynamaPayi = ""
        BarcodeType = 0
        Dim sto_hammadde_kodu As String = ""
        Dim FiyatBirim As Double
        bBuFonksiyonConnActi = False
        bStokBulundu = False
        FindStokCode = False
        Adet = 0
        Dim lngFark As Long = 0
        Dim intstosatis_dursun, intstosip_dursun, intstomalkabul_dursun As Integer
        intstosatis_dursun = 0
        intstosip_dursun = 0
        intstomalkabul_dursun = 0

        ' Local branch: all reads go through dbConnCE, with no locking hints and no purchase-terms
        ' check.
        If glb_OnlineStokKartlari = 0 Then
            cmd_CE = New SqlServerCe.SqlCeCommand
            cmd_CE.Connection = dbConnCE
            ' Only cards with sto_pasif_fl = 0 match, so a passive card is treated the same as a
            ' missing code and leaves sto_RECno at 0.
            cmd_CE.CommandText = "SELECT     sto_RECno,sto_hammadde_kodu,sto_satis_dursun,sto_siparis_dursun,sto_malkabul_dursun FROM         STOKLAR WHERE    sto_pasif_fl = 0 AND   (sto_kod = @kod)" & Str_OynamaPayi
            cmd_CE.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", sStokCode & ""))
            rd_CE = cmd_CE.ExecuteReader
            ' Only the first matching row is read; if none matches, sto_RECno and the three stop
            ' flags stay 0.
            If rd_CE.Read Then
                sto_RECno = modUtility.IfDBNull(rd_CE("sto_RECno"), 0)
                sto_hammadde_kodu = modUtility.IfDBNull(rd_CE("sto_hammadde_kodu"), "")
                intstosatis_dursun = modUtility.IfDBNull(rd_CE("sto_satis_dursun"), 0)
                intstosip_dursun = modUtility.IfDBNull(rd_CE("sto_siparis_dursun"), 0)
                intstomalkabul_dursun = modUtility.IfDBNull(rd_CE("sto_malkabul_dursun"), 0)
            End If
            rd_CE.Close()
            rd_CE.Dispose()
            cmd_CE.Dispose()
            ' The stop flags are checked twice: first with the card values, then with the
            ' warehouse values. A card-level stop therefore blocks even when the warehouse row
            ' clears it, and a warehouse stop blocks even when the card allows it.
            If glb_bPozisyonBayraklariniDikkateAl = 1 Then

                ' Sale documents (open and closed invoices, sale waybills and open export
                ' invoices) are blocked by the sale stop flag.
                If (EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikIhracat) And intstosatis_dursun = 1 Then
                    MsgBox("Ürünün satışı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                ' Only the three purchase waybill types are blocked by the goods-receipt stop
                ' flag.
                If (EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And intstomalkabul_dursun = 1 Then
                    MsgBox("Ürünün alımı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                ' Only the three order slip types listed are blocked by the order stop flag.
                If (EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And intstosip_dursun = 1 Then
                    MsgBox("Sipariş durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If

                cmd_CE = New SqlServerCe.SqlCeCommand
                cmd_CE.Connection = dbConnCE
                cmd_CE.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", sStokCode & ""))
                ' The warehouse row is matched on the stock code in sdp_depo_kod and on the form's
                ' DepoNo.
                cmd_CE.CommandText = "SELECT     sdp_satisdursun, sdp_sipdursun, sdp_malkabuldursun FROM         STOK_DEPO_DETAYLARI WHERE     (sdp_depo_kod = @kod) AND (sdp_depo_no = '" & DepoNo & "')"
                rd_CE_2 = cmd_CE.ExecuteReader
                ' With no warehouse row the flags keep the card values, so the second round of
                ' checks gives the same result as the first. These values are read without
                ' IfDBNull, so a NULL column fails the Integer conversion and ends in hata.
                If rd_CE_2.Read Then
                    intstosatis_dursun = rd_CE_2("sdp_satisdursun")
                    intstosip_dursun = rd_CE_2("sdp_sipdursun")
                    intstomalkabul_dursun = rd_CE_2("sdp_malkabuldursun")
                End If
                rd_CE_2.Close()
                rd_CE_2.Dispose()
                cmd_CE.Dispose()

                If (EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikIhracat) And intstosatis_dursun = 1 Then
                    MsgBox("Ürünün satışı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                If (EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And intstomalkabul_dursun = 1 Then
                    MsgBox("Ürünün alımı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                If (EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And intstosip_dursun = 1 Then
                    MsgBox("Sipariş durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
            End If

            ' Locally a missing or passive code returns False without a message, and the flag
            ' checks above have already passed because all three flags are 0 in that case.
            If sto_RECno = 0 Then
                Return bFonksiyonDurumu
            End If
        Else
            bConnError = False  ' üst üste aramalarda MS SQL bağlantı hatası gösterilmiyor !!! 18.02.2019
            ' Opens the remote connection on demand; if StartDBConn fails, bConnError is set and
            ' the call stops with a message.
            If Not (dbConn.State = ConnectionState.Open) Then
                If Not StartDBConn() Then
                    bConnError = True
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                bBuFonksiyonConnActi = True
            End If
            cmd = New SqlClient.SqlCommand
            cmd.Connection = dbConn
            ' This single @kod parameter serves every query run on cmd below, since only
            ' CommandText changes between them.
            cmd.Parameters.Add(New SqlClient.SqlParameter("@kod", sStokCode & ""))

            ' When purchase terms are required, purchase and return-out waybills are accepted only
            ' if a SATINALMA_SARTLARI row links this stock code to the current account in
            ' cCARI_HESAPLAR.
            If glb_bStokSatinalmaSartindaVarsaKabulet = 1 And (EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis Or EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis Or EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeIadeCikis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeIadeCikis Or EvrakTuru = typEvrakTuru.Irsaliye_TopluIadeCikis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanIadeCikis) Then
                cmd.CommandText = "SELECT     sas_RECno FROM         SATINALMA_SARTLARI WITH (NOLOCK) WHERE sas_stok_kod = @kod AND sas_cari_kod = @cari"
                cmd.Parameters.Add(New SqlClient.SqlParameter("@cari", cCARI_HESAPLAR.cari_kod & ""))
                ' ExecuteScalar gives the first column of the first row, or Nothing when there is
                ' no row; CLng(Nothing) is 0, so a missing term falls into the refusal below.
                lngFark = CLng(cmd.ExecuteScalar)
                If lngFark <= 0 Then
                    MsgBox("Ürün satınalma şartında bulunmadığından alışı/çıkış yapılamaz!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
            End If

            cmd.CommandText = "SELECT     sto_RECno,sto_hammadde_kodu,sto_satis_dursun,sto_siparis_dursun,sto_malkabul_dursun FROM         STOKLAR WHERE    sto_pasif_fl = 0 AND (sto_kod = @kod)" & Str_OynamaPayi
            ' Each reader on cmd is closed before the next ExecuteReader, because the connection
            ' allows only one open reader at a time.
            rd = cmd.ExecuteReader
            If rd.Read Then
                sto_RECno = modUtility.IfDBNull(rd("sto_RECno"), 0)
                sto_hammadde_kodu = modUtility.IfDBNull(rd("sto_hammadde_kodu"), "")
                intstosatis_dursun = modUtility.IfDBNull(rd("sto_satis_dursun"), 0)
                intstosip_dursun = modUtility.IfDBNull(rd("sto_siparis_dursun"), 0)
                intstomalkabul_dursun = modUtility.IfDBNull(rd("sto_malkabul_dursun"), 0)
            End If
            rd.Close()
            ' Same two-round stop check as the local branch, but against the remote tables read
            ' WITH (NOLOCK).
            If glb_bPozisyonBayraklariniDikkateAl = 1 Then

                If (EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikIhracat) And intstosatis_dursun = 1 Then
                    MsgBox("Ürünün satışı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                If (EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And intstomalkabul_dursun = 1 Then
                    MsgBox("Ürünün alımı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                If (EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And intstosip_dursun = 1 Then
                    MsgBox("Sipariş durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If

                cmd.CommandText = "SELECT     sdp_satisdursun, sdp_sipdursun, sdp_malkabuldursun FROM         STOK_DEPO_DETAYLARI  WITH (NOLOCK)  WHERE     (sdp_depo_kod = @kod) AND (sdp_depo_no = '" & DepoNo & "')"
                rd = cmd.ExecuteReader
                If rd.Read Then
                    intstosatis_dursun = rd("sdp_satisdursun")
                    intstosip_dursun = rd("sdp_sipdursun")
                    intstomalkabul_dursun = rd("sdp_malkabuldursun")
                End If
                rd.Close()
                If (EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikIhracat) And intstosatis_dursun = 1 Then
                    MsgBox("Ürünün satışı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                If (EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis) And intstomalkabul_dursun = 1 Then
                    MsgBox("Ürünün alımı durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
                If (EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi) And intstosip_dursun = 1 Then
                    MsgBox("Sipariş durdurulmuş!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                    Return bFonksiyonDurumu
                End If
            End If

            ' Unlike the local branch, a missing or passive code on the remote side is reported to
            ' the user before returning False.
            If sto_RECno = 0 Then
                MsgBox("Ürün aktif değil!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Return bFonksiyonDurumu
            End If
        End If

        If Not Adet = 0 Then
            Me.txtMiktar.Text = Adet
            hxd_bBirimliBarkod = True
        End If

        ' Reached only with a positive record number, because both branches return earlier when it
        ' is 0.
        If sto_RECno > 0 Then
            ' Select_Local and Select_Online load cSTOKLAR by sto_RECno, so the record number must
            ' be set before either call. Their result only decides whether the boxes below are
            ' filled; it does not change the value returned.
            cSTOKLAR.sto_RECno = sto_RECno
            If glb_OnlineStokKartlari = 0 Then
                bStokBulundu = cSTOKLAR.Select_Local
            Else
                bStokBulundu = cSTOKLAR.Select_Online
            End If

            If bStokBulundu = True Then
                txtKod.Text = cSTOKLAR.sto_kod
                txtIsim.Text = cSTOKLAR.sto_isim
                ' Detail tracking mode 3 locks the quantity box and its button, so the quantity
                ' cannot be typed or picked.
                If cSTOKLAR.sto_detay_takip = 3 Then
                    txtMiktar.ReadOnly = True
                    cmdMiktar.Enabled = False
                End If

                ' The line explanation takes the raw-material code only when glb_FisSatirAciklama
                ' is exactly "HAMMADDE_KODU".
                If glb_FisSatirAciklama = "HAMMADDE_KODU" Then
                    txtLINEEXP.Text = cSTOKLAR.sto_hammadde_kodu
                ElseIf glb_FisSatirAciklama = "KONSINYE_SERINO" Then

                End If

                ' The unit list is loaded before cboBirim.Text is set below, so the chosen unit
                ' name is one of the loaded entries.
                LoadCombo_Birimler()

                ' When unit conversion is on, the quantity box is first parsed: non-numeric text
                ' gives 0, so "abc" is written back as "0".
                If glb_BarAnaBirimeCevir = 1 Then
                    Dim myAdet As Double
                    myAdet = 0
                    If IsNumeric(txtMiktar.Text) = True Then
                        myAdet = CDbl(txtMiktar.Text)
                    End If
                    With cSTOKLAR

                        ' Maps the barcode unit to a factor: unit 1 gives 1; a positive
                        ' coefficient k gives 1/k, so 4 gives 0.25; a zero or negative one is
                        ' negated, so -12 gives 12.
                        Select Case BarcodeType
                            Case 1
                                FiyatBirim = 1
                            Case 2
                                If .sto_birim2_katsayi > 0 Then
                                    FiyatBirim = 1 / .sto_birim2_katsayi
                                Else
                                    FiyatBirim = -1 * .sto_birim2_katsayi
                                End If
                            Case 3
                                If .sto_birim3_katsayi > 0 Then
                                    FiyatBirim = 1 / .sto_birim3_katsayi
                                Else
                                    FiyatBirim = -1 * .sto_birim3_katsayi
                                End If
                            Case 4
                                If .sto_birim4_katsayi > 0 Then
                                    FiyatBirim = 1 / .sto_birim4_katsayi
                                Else
                                    FiyatBirim = -1 * .sto_birim4_katsayi
                                End If
                        End Select
                    End With

                    ' With a unit above 0 the quantity is scaled to the main unit (3 boxes at
                    ' factor 12 give 36), and BarcodeType becomes 1 so the main unit name is shown
                    ' below.
                    If glb_BarAnaBirimeCevir = 1 And BarcodeType > 0 Then
                        txtMiktar.Text = myAdet * FiyatBirim
                        BarcodeType = 1
                    Else
                        txtMiktar.Text = myAdet
                    End If
                End If
            End If
            ' BarcodeType 0 matches no case, and cboBirim keeps whatever text LoadCombo_Birimler
            ' left in it.
            Select Case BarcodeType
                Case 1
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
                Case 2
                    cboBirim.Text = cSTOKLAR.sto_birim2_ad
                Case 3
                    cboBirim.Text = cSTOKLAR.sto_birim3_ad
                Case 4
                    cboBirim.Text = cSTOKLAR.sto_birim4_ad
            End Select
            ' These follow-up routines run only after cSTOKLAR, the code, the unit text and the
            ' quantity are in place, and the price revision by unit comes last.
            FindStokVergi()
            LoadComboRenkBeden()
            FindIskontoFiyat()
            BirimeGoreFiyatiRevizeEt()
        End If
        Return True
' Error exit: readers are closed in case the error struck while one was still open, which leaves
' the connection free for the next lookup.
hata:

        If Not IsNothing(rd_CE_2) Then
            rd_CE_2.Close()
        End If

        If Not IsNothing(rd_2) Then
            rd_2.Close()
        End If

        If Not IsNothing(rd_CE) Then
            rd_CE.Close()
        End If

        If Not IsNothing(rd) Then
            rd.Close()
        End If

        ' Err.Number and Err.Description come from the error that triggered On Error GoTo hata.
        MsgBox("(FindStokCode) Hata:" & Err.Number & "-" & Err.Description)

        Return bFonksiyonDurumu

    End Function

    ''' <summary>
    ''' Focuses the quantity box and selects all its text from position 0 to its length, so the next
    ''' keystroke replaces the whole quantity; it returns nothing.
    ''' </summary>
    Private Function FocusOnMiktar()
        txtMiktar.Focus()
        txtMiktar.SelectionStart = 0
        txtMiktar.SelectionLength = Len(txtMiktar.Text)
    End Function

#End Region

End Class
