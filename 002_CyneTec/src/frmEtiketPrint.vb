' Drives a label-entry dialog: a scanned barcode or a chosen stock code is looked up, the stock's
' name, short name, barcodes, sizes, colours and a price are loaded into the controls, and the
' result is either saved through clsEtiketPrint or written as a row into tbEtiketPrint over the
' remote connection. Every lookup branches on glb_OnlineStokKartlari, reading the local SQL CE
' database through dbConnCE when it is 0 and the SqlClient connection dbConn otherwise.
' cmdBul_Click and cmdStokSec_Click reset the form, then FindBarkod or FindStokKod fill the stock
' fields and call FillFiyat, FillRenkBeden and FillBarkod. FillFiyat walks arrFiyat1, so
' FiyatSiralari must run, through FormNew or FormEdit, before any search. The chosen price reaches
' m_mFiyat1 through the price combo's selection handler, and both the derived second price and
' Kaydet read that field.
Option Explicit On

Public Class frmEtiketPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dialog outcome read by the caller after ShowDialog returns; it stays Cancel unless
    ''' cmdKaydet_Click saves successfully or cmdPrint_Click finishes its insert.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Holds the selected first price. It is written by cboFiyat_SelectedIndexChanged, and FillFiyat sets it to 0 when no price is found.
    ''' </summary>
    Dim m_mFiyat1 As Double
    ''' <summary>
    ''' Second price, parsed from txtFiyat2 inside Kaydet and stored with the record; it keeps its
    ''' last value when txtFiyat2 is not numeric.
    ''' </summary>
    Dim m_mFiyat2 As Double
    Private cSTOK_SATIS_FIYAT_LISTELERI As New clsSTOK_SATIS_FIYAT_LISTELERI(True)
    Dim sfiyat_RECno As Long
    ''' <summary>
    ''' Price list numbers in priority order. These are filled by FormNew and FormEdit, and FillFiyat needs
    ''' them.
    ''' </summary>
    Dim arrFiyat1 As ArrayList
    ''' <summary>
    ''' Filled by FiyatSiralari from glb_sBarkodYazdirmaFiyat2OncelikSirasi, with list number 2 when
    ''' that setting is blank.
    ''' </summary>
    Dim arrFiyat2 As ArrayList

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the dialog for a new label: builds the price priority lists, copies the global label
    ''' printer code into txtPrinterKod, which Kaydet stores as sPrinterKod, and blocks in
    ''' ShowDialog until the form closes. FormEdit does the same without setting the printer code.
    ''' </summary>
    Public Sub FormNew()
        FiyatSiralari()

        txtPrinterKod.Text = glb_EtiketPrinterKod

        ShowDialog()

    End Sub
    ''' <summary>
    ''' Builds the price list priority lists, which a lookup through FillFiyat reads, and shows the dialog.
    ''' </summary>
    Public Sub FormEdit()
        FiyatSiralari()
        ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds the price list priority lists, which a lookup through FillFiyat reads.
    ''' </summary>
    Private Sub FiyatSiralari()
        ' New lists are created on each call, so reopening the dialog does not append to the
        ' previous priorities.
        arrFiyat1 = New ArrayList
        arrFiyat2 = New ArrayList
        ' A setting such as "3,1" becomes the strings "3" and "1", tried in that order and
        ' converted with CInt in FillFiyat; a blank or all-space setting falls back to list number
        ' 1.
        If Trim(glb_sBarkodYazdirmaFiyat1OncelikSirasi) <> "" Then
            arrFiyat1.AddRange(Split(glb_sBarkodYazdirmaFiyat1OncelikSirasi, ","))
        Else
            arrFiyat1.Add(1)
        End If
        If Trim(glb_sBarkodYazdirmaFiyat2OncelikSirasi) <> "" Then
            arrFiyat2.AddRange(Split(glb_sBarkodYazdirmaFiyat2OncelikSirasi, ","))
        Else
            arrFiyat2.Add(2)
        End If
    End Sub

    ''' <summary>
    ''' White while the barcode box has focus and gray after it loses focus, which shows whether
    ''' typed or scanned input goes to this box.
    ''' </summary>
    Private Sub txtBarkod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.GotFocus
        txtBarkod.BackColor = Color.White
    End Sub

    Private Sub txtBarkod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.LostFocus
        txtBarkod.BackColor = Color.Gray
    End Sub

    ''' <summary>
    ''' Searches for the text in txtBarkod: first as an exact barcode, then without its last
    ''' character for 13- or 8-character input, then as a stock code. In remote mode it opens dbConn
    ''' when closed and closes it again only if this call opened it, on every exit path including
    ''' the error handler.
    ''' </summary>
    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        On Error GoTo hata
        Dim bOk As Boolean = False
        Dim bOpenedByMe As Boolean = False
        ResetForm()
        ' bOpenedByMe records that this handler started the connection, so a connection that was
        ' already open is left open for whoever opened it.
        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    bOpenedByMe = True
                End If
            End If
        End If

        Dim sBarkod As String = txtBarkod.Text.Trim
        Dim sStokKod As String = ""
        ' An empty entry does nothing beyond the reset already done; a connection opened above is
        ' released before leaving.
        If sBarkod = "" Then
            If bOpenedByMe Then StopDBConn()
            Exit Sub
        End If
        ' Retry without the last character only when the exact text fails and its length is 13 or
        ' 8: "1234567890128" becomes "123456789012" and "12345670" becomes "1234567". Any other
        ' length goes straight to the stock-code search.
        If Not FindBarkod(sBarkod) Then
            If Len(sBarkod) = 13 Or Len(sBarkod) = 8 Then
                sBarkod = Mid(sBarkod, 1, Len(sBarkod) - 1)
                If FindBarkod(sBarkod) Then bOk = True
            End If
        Else
            bOk = True
        End If
        If Not bOk Then
            ' sBarkod is reloaded from the box so the stock-code search gets the full text, not
            ' the value shortened for the retry.
            sBarkod = txtBarkod.Text.Trim
            If FindStokKod(sBarkod) Then bOk = True
        End If
        If Not bOk Then MsgBox("Barkod bulunamadı!", MsgBoxStyle.Exclamation)
        ' The box is cleared and refocused whether or not a match was found, ready for the next
        ' entry.
        txtBarkod.Text = ""
        txtBarkod.Focus()

        ' With automatic saving on, each search is followed by Kaydet. If nothing was found,
        ' txtStokKodu is still empty from ResetForm, so Kaydet shows its select-stock message and
        ' returns False and ClearItems is skipped.
        If glb_bEtiketBasimindaOtomatikKayitYapilsin = 1 Then
            If Kaydet() Then
                ClearItems()
            End If

        End If

        If bOpenedByMe Then
            StopDBConn()

        End If
        Exit Sub
' The error path releases only a connection this call opened, then reports the error number and
' text.
hata:
        If bOpenedByMe Then
            StopDBConn()
        End If

        MsgBox("(cmdBul) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Empties the stock fields after an automatic save. Unlike ResetForm it also clears txtFiyat2,
    ''' and for the combo boxes it removes the items without blanking their Text first.
    ''' </summary>
    Private Sub ClearItems()
        txtStokKodu.Text = ""
        txtStokIsmi.Text = ""
        txtStokKisaIsmi.Text = ""
        cboFiyat1.Items.Clear()
        txtDovizKod.Text = ""
        cboRenk.Items.Clear()
        cboBeden.Items.Clear()
        cboBarkod.Items.Clear()
        txtAciklama1.Text = ""
        txtAciklama2.Text = ""
        txtFiyat2.Text = ""
    End Sub

    ''' <summary>
    ''' Looks up one barcode joined to its stock card, fills the stock code, name and short name,
    ''' puts the barcode into cboBarkod, then loads the price and, for stocks tracked by size or
    ''' colour, the size and colour lists. Returns True only when a row was read; no match, a closed
    ''' remote connection and any error all give False.
    ''' </summary>
    Private Function FindBarkod(ByVal sBarkod As String) As Boolean
        On Error GoTo hata
        Dim bLocalReturn As Boolean = False
        Dim Myreader_CE As System.Data.SqlServerCe.SqlCeDataReader
        Dim Myreader As SqlClient.SqlDataReader
        Dim Mycommand_CE As New System.Data.SqlServerCe.SqlCeCommand
        Dim Mycommand As New SqlClient.SqlCommand
        Dim nBedenID As Long = 0
        Dim nRenkID As Long = 0
        Dim bBedenRenk As Boolean = False
        Dim nBirimPntr As Integer = 0
        Dim mCevrimi As Double
        Dim mAgirlik1 As Double, mAgirlik2 As Double, mAgirlik3 As Double, mAgirlik4 As Double
        Dim sPrinterKod As String = ""
        ' 0 selects the local SQL CE database; any other value takes the remote SqlClient branch
        ' below.
        If glb_OnlineStokKartlari = 0 Then
            ' CE DB 
            Mycommand_CE.Connection = dbConnCE
            Mycommand_CE.CommandText = "SELECT     BARKOD_TANIMLARI.bar_kodu, BARKOD_TANIMLARI.bar_stokkodu, STOKLAR.sto_kod, STOKLAR.sto_isim, STOKLAR.sto_birim1_ad, " & _
                    "  STOKLAR.sto_birim1_katsayi, STOKLAR.sto_birim2_ad, STOKLAR.sto_birim2_katsayi, STOKLAR.sto_birim3_ad, STOKLAR.sto_birim3_katsayi, " & _
                    "  STOKLAR.sto_birim4_ad, STOKLAR.sto_birim4_katsayi, STOKLAR.sto_bedenli_takip, STOKLAR.sto_renkDetayli," & _
                    "BARKOD_TANIMLARI.bar_birimpntr,BARKOD_TANIMLARI.bar_bedenpntr, BARKOD_TANIMLARI.bar_renkpntr, " & _
                    " STOKLAR.sto_birim1_agirlik,STOKLAR.sto_birim2_agirlik,STOKLAR.sto_birim3_agirlik,STOKLAR.sto_birim4_agirlik,STOKLAR.sto_kisa_ismi" & _
                    " FROM         BARKOD_TANIMLARI INNER JOIN " & _
                    "                      STOKLAR ON BARKOD_TANIMLARI.bar_stokkodu = STOKLAR.sto_kod " & _
                    " WHERE BARKOD_TANIMLARI.bar_kodu = @bar_kodu"
            Mycommand_CE.Parameters.AddWithValue("@bar_kodu", sBarkod)

            Myreader_CE = Mycommand_CE.ExecuteReader

            ' Only the first row returned is used.
            If Myreader_CE.Read Then

                txtStokKodu.Text = IfDBNull(Myreader_CE("sto_kod"), "")
                txtStokIsmi.Text = IfDBNull(Myreader_CE("sto_isim"), "")
                ' The barcode's size and colour positions are kept so FillRenkBeden can preselect
                ' the matching entry; a null gives 0, which matches no entry because entries are
                ' numbered from 1.
                nBedenID = IfDBNull(Myreader_CE("bar_bedenpntr"), 0)
                nRenkID = IfDBNull(Myreader_CE("bar_renkpntr"), 0)
                nBirimPntr = CInt(IfDBNull(Myreader_CE("bar_birimpntr"), 0))

                mAgirlik1 = CDbl(IfDBNull(Myreader_CE("sto_birim1_agirlik"), CDbl(0)))
                mAgirlik2 = CDbl(IfDBNull(Myreader_CE("sto_birim2_agirlik"), CDbl(0)))
                mAgirlik3 = CDbl(IfDBNull(Myreader_CE("sto_birim3_agirlik"), CDbl(0)))
                mAgirlik4 = CDbl(IfDBNull(Myreader_CE("sto_birim4_agirlik"), CDbl(0)))
                txtStokKisaIsmi.Text = IfDBNull(Myreader_CE("sto_kisa_ismi"), "")
                bLocalReturn = True

                ' Either tracking flag being nonzero is enough to load both the size and the
                ' colour lists later.
                If IfDBNull(Myreader_CE("sto_bedenli_takip"), 0) <> 0 Or _
                IfDBNull(Myreader_CE("sto_renkDetayli"), 0) <> 0 Then
                    bBedenRenk = True
                End If


                ' On this path cboBarkod gets only the scanned barcode; FillBarkod, which lists
                ' all of a stock's barcodes, runs only from FindStokKod.
                cboBarkod.Items.Add(IfDBNull(Myreader_CE("bar_kodu"), ""))
                cboBarkod.Text = IfDBNull(Myreader_CE("bar_kodu"), "")
            End If
            Myreader_CE.Close()
            Myreader_CE.Dispose()
            Mycommand_CE.Dispose()
            ' These calls come after the reader is closed and in this order: FillFiyat sets
            ' m_mFiyat1 through the combo selection, and the second price is computed from that
            ' field, so swapping them would divide a stale price.
            If bLocalReturn Then
                FillFiyat(txtStokKodu.Text)
                ' The second price is the first price over the first unit weight: a price of 25
                ' with sto_birim1_agirlik 500 gives 0.05. A zero or null weight yields 0 instead
                ' of a division.
                If mAgirlik1 <> 0 Then
                    'gram fiyati
                    txtFiyat2.Text = CStr(m_mFiyat1 / mAgirlik1)
                Else
                    txtFiyat2.Text = CStr(0)
                End If
                If bBedenRenk Then
                    FillRenkBeden(txtStokKodu.Text, nBedenID, nRenkID)
                End If
            End If

        Else
            ' The remote branch needs dbConn already open and returns False at once otherwise; the
            ' calling handlers open it first.
            If dbConn.State <> ConnectionState.Open Then Return False
            ' On Line DB
            Mycommand.Connection = dbConn
            Mycommand.CommandText = "SELECT     BARKOD_TANIMLARI.bar_kodu, BARKOD_TANIMLARI.bar_stokkodu, STOKLAR.sto_kod, STOKLAR.sto_isim, STOKLAR.sto_birim1_ad, " & _
            "  STOKLAR.sto_birim1_katsayi, STOKLAR.sto_birim2_ad, STOKLAR.sto_birim2_katsayi, STOKLAR.sto_birim3_ad, STOKLAR.sto_birim3_katsayi, " & _
            "  STOKLAR.sto_birim4_ad, STOKLAR.sto_birim4_katsayi, STOKLAR.sto_bedenli_takip, STOKLAR.sto_renkDetayli," & _
            "BARKOD_TANIMLARI.bar_birimpntr,BARKOD_TANIMLARI.bar_bedenpntr, BARKOD_TANIMLARI.bar_renkpntr, " & _
            " STOKLAR.sto_birim1_agirlik,STOKLAR.sto_birim2_agirlik,STOKLAR.sto_birim3_agirlik,STOKLAR.sto_birim4_agirlik,STOKLAR.sto_kisa_ismi " & _
            " FROM         BARKOD_TANIMLARI WITH (NOLOCK) INNER JOIN " & _
                           "                      STOKLAR WITH (NOLOCK) ON BARKOD_TANIMLARI.bar_stokkodu = STOKLAR.sto_kod " & _
                " WHERE BARKOD_TANIMLARI.bar_kodu = @bar_kodu"
            Mycommand.Parameters.AddWithValue("@bar_kodu", sBarkod)

            Myreader = Mycommand.ExecuteReader

            If Myreader.Read Then

                txtStokKodu.Text = IfDBNull(Myreader("sto_kod"), "")
                txtStokIsmi.Text = IfDBNull(Myreader("sto_isim"), "")
                nBedenID = IfDBNull(Myreader("bar_bedenpntr"), 0)
                nRenkID = IfDBNull(Myreader("bar_renkpntr"), 0)
                nBirimPntr = CInt(IfDBNull(Myreader("bar_birimpntr"), 0))

                mAgirlik1 = CDbl(IfDBNull(Myreader("sto_birim1_agirlik"), CDbl(0)))
                mAgirlik2 = CDbl(IfDBNull(Myreader("sto_birim2_agirlik"), CDbl(0)))
                mAgirlik3 = CDbl(IfDBNull(Myreader("sto_birim3_agirlik"), CDbl(0)))
                mAgirlik4 = CDbl(IfDBNull(Myreader("sto_birim4_agirlik"), CDbl(0)))

                txtStokKisaIsmi.Text = IfDBNull(Myreader("sto_kisa_ismi"), "")
                
                bLocalReturn = True
                If IfDBNull(Myreader("sto_bedenli_takip"), 0) <> 0 Or _
                IfDBNull(Myreader("sto_renkDetayli"), 0) <> 0 Then
                    bBedenRenk = True
                End If

                cboBarkod.Items.Add(IfDBNull(Myreader("bar_kodu"), ""))
                cboBarkod.Text = IfDBNull(Myreader("bar_kodu"), "")
            End If

            Myreader.Close()

            ' The reader is closed before the helpers run because SqlClient allows one open reader
            ' per connection unless MARS is enabled, and FillFiyat and FillRenkBeden open their
            ' own readers on dbConn.
            If bLocalReturn Then
                FillFiyat(txtStokKodu.Text)
                If mAgirlik1 <> 0 Then
                    'gram fiyati
                    txtFiyat2.Text = CStr(m_mFiyat1 / mAgirlik1)

                Else
                    txtFiyat2.Text = CStr(0)
                End If
                If bBedenRenk Then
                    FillRenkBeden(txtStokKodu.Text, nBedenID, nRenkID)
                End If
            End If

        End If
        If bLocalReturn Then Return True
        Return False
' After an error the remote reader is closed if still open and the message shown; the function
' then ends returning False.
hata:
        If Not Myreader Is Nothing Then
            If Not Myreader.IsClosed Then Myreader.Close()
        End If
        MsgBox("(FindBarkod) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Looks up a stock card by code and fills the same fields as FindBarkod, then adds all of the
    ''' stock's barcodes through FillBarkod. Called from cmdBul_Click as the last fallback and from
    ''' cmdStokSec_Click with a code picked in the selection form. Returns True only when a row was
    ''' read.
    ''' </summary>
    Private Function FindStokKod(ByVal sStokKod As String) As Boolean
        On Error GoTo hata
        Dim bLocalReturn As Boolean = False
        Dim Myreader_CE As System.Data.SqlServerCe.SqlCeDataReader
        Dim Myreader As SqlClient.SqlDataReader
        Dim Mycommand_CE As New System.Data.SqlServerCe.SqlCeCommand
        Dim Mycommand As New SqlClient.SqlCommand
        ' Never assigned in this function, so FillRenkBeden receives 0 for both and fills the
        ' lists without preselecting an entry.
        Dim nBedenID As Long = 0
        Dim nRenkID As Long = 0
        Dim bBedenRenk As Boolean = False

        Dim mAgirlik1 As Double, mAgirlik2 As Double, mAgirlik3 As Double, mAgirlik4 As Double
        If glb_OnlineStokKartlari = 0 Then
            ' CE DB 
            Mycommand_CE.Connection = dbConnCE
            ' The match uses LIKE, so % and _ in the input act as wildcards and several cards can
            ' match; with no ORDER BY, the row used is whichever the database returns first.
            Mycommand_CE.CommandText = "SELECT STOKLAR.sto_kod, STOKLAR.sto_isim, STOKLAR.sto_birim1_ad, " & _
                "  STOKLAR.sto_birim1_katsayi, STOKLAR.sto_birim2_ad, STOKLAR.sto_birim2_katsayi, STOKLAR.sto_birim3_ad, STOKLAR.sto_birim3_katsayi, " & _
                "  STOKLAR.sto_birim4_ad, STOKLAR.sto_birim4_katsayi, STOKLAR.sto_bedenli_takip, STOKLAR.sto_renkDetayli," & _
                " STOKLAR.sto_birim1_agirlik,STOKLAR.sto_birim2_agirlik,STOKLAR.sto_birim3_agirlik,STOKLAR.sto_birim4_agirlik,STOKLAR.sto_kisa_ismi" & _
                " FROM    STOKLAR  WHERE STOKLAR.sto_kod Like @sto_kod"
            Mycommand_CE.Parameters.AddWithValue("@sto_kod", sStokKod)

            Myreader_CE = Mycommand_CE.ExecuteReader

            If Myreader_CE.Read Then

                txtStokKodu.Text = IfDBNull(Myreader_CE("sto_kod"), "")
                txtStokIsmi.Text = IfDBNull(Myreader_CE("sto_isim"), "")
                mAgirlik1 = CDbl(IfDBNull(Myreader_CE("sto_birim1_agirlik"), CDbl(0)))
                mAgirlik2 = CDbl(IfDBNull(Myreader_CE("sto_birim2_agirlik"), CDbl(0)))
                mAgirlik3 = CDbl(IfDBNull(Myreader_CE("sto_birim3_agirlik"), CDbl(0)))
                mAgirlik4 = CDbl(IfDBNull(Myreader_CE("sto_birim4_agirlik"), CDbl(0)))

                txtStokKisaIsmi.Text = IfDBNull(Myreader_CE("sto_kisa_ismi"), "")
                bLocalReturn = True
                If IfDBNull(Myreader_CE("sto_bedenli_takip"), 0) <> 0 Or _
                IfDBNull(Myreader_CE("sto_renkDetayli"), 0) <> 0 Then
                    bBedenRenk = True
                End If

            End If
            Myreader_CE.Close()
            Myreader_CE.Dispose()
            Mycommand_CE.Dispose()
            ' Prices first so m_mFiyat1 is current for the second price, then sizes and colours,
            ' then every barcode of the stock.
            If bLocalReturn Then
                FillFiyat(txtStokKodu.Text)
                If mAgirlik1 <> 0 Then
                    'gram fiyati
                    txtFiyat2.Text = CStr(m_mFiyat1 / mAgirlik1)

                Else
                    txtFiyat2.Text = CStr(0)
                End If
                If bBedenRenk Then
                    FillRenkBeden(txtStokKodu.Text, nBedenID, nRenkID)
                End If
                FillBarkod(txtStokKodu.Text)
            End If

        Else
            ' Returns False at once when the remote connection is not open.
            If dbConn.State <> ConnectionState.Open Then Return False
            ' On Line DB
            Mycommand.Connection = dbConn
            Mycommand.CommandText = "SELECT STOKLAR.sto_kod, STOKLAR.sto_isim, STOKLAR.sto_birim1_ad, " & _
                     "  STOKLAR.sto_birim1_katsayi, STOKLAR.sto_birim2_ad, STOKLAR.sto_birim2_katsayi, STOKLAR.sto_birim3_ad, STOKLAR.sto_birim3_katsayi, " & _
                     "  STOKLAR.sto_birim4_ad, STOKLAR.sto_birim4_katsayi, STOKLAR.sto_bedenli_takip, STOKLAR.sto_renkDetayli," & _
                     " STOKLAR.sto_birim1_agirlik,STOKLAR.sto_birim2_agirlik,STOKLAR.sto_birim3_agirlik,STOKLAR.sto_birim4_agirlik,STOKLAR.sto_kisa_ismi" & _
                     " FROM    STOKLAR  WHERE STOKLAR.sto_kod Like @sto_kod"
            Mycommand.Parameters.AddWithValue("@sto_kod", sStokKod)

            Myreader = Mycommand.ExecuteReader

            If Myreader.Read Then

                txtStokKodu.Text = IfDBNull(Myreader("sto_kod"), "")
                txtStokIsmi.Text = IfDBNull(Myreader("sto_isim"), "")

                mAgirlik1 = CDbl(IfDBNull(Myreader("sto_birim1_agirlik"), CDbl(0)))
                mAgirlik2 = CDbl(IfDBNull(Myreader("sto_birim2_agirlik"), CDbl(0)))
                mAgirlik3 = CDbl(IfDBNull(Myreader("sto_birim3_agirlik"), CDbl(0)))
                mAgirlik4 = CDbl(IfDBNull(Myreader("sto_birim4_agirlik"), CDbl(0)))

                txtStokKisaIsmi.Text = IfDBNull(Myreader("sto_kisa_ismi"), "")

                bLocalReturn = True
                If IfDBNull(Myreader("sto_bedenli_takip"), 0) <> 0 Or _
                IfDBNull(Myreader("sto_renkDetayli"), 0) <> 0 Then
                    bBedenRenk = True
                End If

            End If
            ' Closed before the helper calls, which open their own readers on dbConn.
            Myreader.Close()

            If bLocalReturn Then
                FillFiyat(txtStokKodu.Text)
                If mAgirlik1 <> 0 Then
                    'gram fiyati
                    txtFiyat2.Text = CStr(m_mFiyat1 / mAgirlik1)

                Else
                    txtFiyat2.Text = CStr(0)
                End If
                If bBedenRenk Then
                    FillRenkBeden(txtStokKodu.Text, nBedenID, nRenkID)
                End If
                FillBarkod(txtStokKodu.Text)
            End If

        End If
        If bLocalReturn Then Return True
        Return False
' Closes the remote reader if it is still open, shows the error and lets the function return
' False.
hata:
        If Not Myreader Is Nothing Then
            If Not Myreader.IsClosed Then Myreader.Close()
        End If
        MsgBox("(FindStokKod) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Lists every barcode defined for the stock in cboBarkod and sets the combo text to a barcode
    ''' whose bar_birimpntr is 1. If several have 1 the last one read wins; if none has it, the text
    ''' keeps what ResetForm left.
    ''' </summary>
    Private Sub FillBarkod(ByVal sStokKod As String)
        On Error GoTo hata
        Dim Myreader_CE As System.Data.SqlServerCe.SqlCeDataReader
        Dim Myreader As SqlClient.SqlDataReader
        Dim Mycommand_CE As New System.Data.SqlServerCe.SqlCeCommand
        Dim Mycommand As New SqlClient.SqlCommand

        If glb_OnlineStokKartlari = 0 Then

            Mycommand_CE.Connection = dbConnCE
            Mycommand_CE.CommandText = "SELECT bar_kodu, bar_birimpntr FROM BARKOD_TANIMLARI "
            Mycommand_CE.CommandText &= " WHERE     (bar_stokkodu = @bar_stokkodu)"
            Mycommand_CE.Parameters.AddWithValue("@bar_stokkodu", sStokKod)

            Myreader_CE = Mycommand_CE.ExecuteReader
            While Myreader_CE.Read
                ' 1 : Ana birim barkodu
                cboBarkod.Items.Add(IfDBNull(Myreader_CE("bar_kodu"), ""))
                If IfDBNull(Myreader_CE("bar_birimpntr"), 0) = 1 Then
                    cboBarkod.Text = IfDBNull(Myreader_CE("bar_kodu"), "")
                End If
            End While
            Myreader_CE.Close()
            Myreader_CE.Dispose()
            Mycommand_CE.Dispose()
        Else
            ' Leaves the combo untouched when the remote connection is closed.
            If dbConn.State <> ConnectionState.Open Then Exit Sub
            Mycommand.Connection = dbConn
            Mycommand.CommandText = "SELECT bar_kodu, bar_birimpntr FROM BARKOD_TANIMLARI "
            Mycommand.CommandText &= " WHERE     (bar_stokkodu = @bar_stokkodu)"
            Mycommand.Parameters.AddWithValue("@bar_stokkodu", sStokKod)

            Myreader = Mycommand.ExecuteReader
            While Myreader.Read
                ' 1 : Ana birim barkodu
                cboBarkod.Items.Add(IfDBNull(Myreader("bar_kodu"), ""))
                If IfDBNull(Myreader("bar_birimpntr"), 0) = 1 Then
                    cboBarkod.Text = IfDBNull(Myreader("bar_kodu"), "")
                End If
            End While
            Myreader.Close()
        End If

        Exit Sub

' Closes the remote reader if it is still open and shows the error; nothing is returned to the
' caller.
hata:
        If Not Myreader Is Nothing Then
            If Not Myreader.IsClosed Then Myreader.Close()
        End If
        MsgBox("(FillBarkod) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Fills cboBeden from the size definition and cboRenk from the colour definition linked to the
    ''' stock. Each definition is one row whose numbered columns hold the entries; items read
    ''' "N,name", and the entry whose N equals BedenPntr or RenkPntr becomes the combo text. A stock
    ''' without a linked definition gets an empty list, since the inner join returns no row.
    ''' </summary>
    Private Sub FillRenkBeden(ByVal sStokKod As String, Optional ByVal BedenPntr As Long = 0, Optional ByVal RenkPntr As Long = 0)
        On Error GoTo hata
        Dim Myreader_CE As System.Data.SqlServerCe.SqlCeDataReader
        Dim Myreader As SqlClient.SqlDataReader
        Dim Mycommand_CE As New System.Data.SqlServerCe.SqlCeCommand
        Dim Mycommand As New SqlClient.SqlCommand
        Dim nKirilimNo As Long

        If glb_OnlineStokKartlari = 0 Then
            Mycommand_CE.Connection = dbConnCE
            Mycommand_CE.CommandText = "SELECT     STOKLAR.sto_kod, STOKLAR.sto_beden_kodu, STOK_BEDEN_TANIMLARI.* " & _
            "FROM         STOKLAR INNER JOIN " & _
            "                      STOK_BEDEN_TANIMLARI ON STOKLAR.sto_beden_kodu = STOK_BEDEN_TANIMLARI.bdn_kodu " & _
            " WHERE     (STOKLAR.sto_kod = @sto_kod) "
            Mycommand_CE.Parameters.AddWithValue("@sto_kod", sStokKod)
            Myreader_CE = Mycommand_CE.ExecuteReader

            If Myreader_CE.Read Then

                ' Columns are read from N = 1 upward and the walk stops at the first null or empty
                ' value: with bdn_kirilim_1 = "S", bdn_kirilim_2 = "M" and bdn_kirilim_3 empty,
                ' the items are "1,S" and "2,M", and BedenPntr 2 selects "2,M".
                nKirilimNo = 1
                Do While 1
                    If IfDBNull(Myreader_CE("bdn_kirilim_" & CStr(nKirilimNo)), "") <> "" Then
                        cboBeden.Items.Add(CStr(nKirilimNo) & "," & IfDBNull(Myreader_CE("bdn_kirilim_" & CStr(nKirilimNo)), ""))
                        If BedenPntr = nKirilimNo Then
                            cboBeden.Text = CStr(nKirilimNo) & "," & IfDBNull(Myreader_CE("bdn_kirilim_" & CStr(nKirilimNo)), "")
                        End If
                    Else
                        Exit Do
                    End If
                    nKirilimNo += 1
                    ' The cap stops the walk after bdn_kirilim_40 even when every column is
                    ' filled.
                    If nKirilimNo > 40 Then Exit Do
                Loop
            End If
            Myreader_CE.Close()
            Myreader_CE.Dispose()
            ' The same command runs the colour query; its @sto_kod parameter is still attached, so
            ' only the text changes. The size reader has to be closed first.
            Mycommand_CE.CommandText = "SELECT     STOKLAR.sto_kod, STOKLAR.sto_renk_kodu, STOK_RENK_TANIMLARI.* " & _
    "FROM         STOKLAR INNER JOIN " & _
    "                      STOK_RENK_TANIMLARI ON STOKLAR.sto_renk_kodu = STOK_RENK_TANIMLARI.rnk_kodu " & _
    " WHERE     (STOKLAR.sto_kod = @sto_kod) "
            Myreader_CE = Mycommand_CE.ExecuteReader

            If Myreader_CE.Read Then
                nKirilimNo = 1
                Do While 1
                    If IfDBNull(Myreader_CE("rnk_kirilim_" & CStr(nKirilimNo)), "") <> "" Then
                        cboRenk.Items.Add(CStr(nKirilimNo) & "," & IfDBNull(Myreader_CE("rnk_kirilim_" & CStr(nKirilimNo)), ""))
                        If RenkPntr = nKirilimNo Then
                            cboRenk.Text = CStr(nKirilimNo) & "," & IfDBNull(Myreader_CE("rnk_kirilim_" & CStr(nKirilimNo)), "")
                        End If
                    Else
                        Exit Do
                    End If
                    nKirilimNo += 1
                    ' Colours are capped at 60 columns, against 40 for sizes.
                    If nKirilimNo > 60 Then Exit Do
                Loop
            End If
            Myreader_CE.Close()
            Myreader_CE.Dispose()
            Mycommand_CE.Dispose()
        Else
            ' Does nothing when the remote connection is closed.
            If dbConn.State <> ConnectionState.Open Then Exit Sub
            Mycommand.Connection = dbConn
            Mycommand.CommandText = "SELECT     STOKLAR.sto_kod, STOKLAR.sto_beden_kodu, STOK_BEDEN_TANIMLARI.* " & _
            "FROM         STOKLAR  WITH (NOLOCK) INNER JOIN " & _
            "                      STOK_BEDEN_TANIMLARI  WITH (NOLOCK) ON STOKLAR.sto_beden_kodu = STOK_BEDEN_TANIMLARI.bdn_kodu " & _
            " WHERE     (STOKLAR.sto_kod = @sto_kod) "
            Mycommand.Parameters.AddWithValue("@sto_kod", sStokKod)
            Myreader = Mycommand.ExecuteReader

            If Myreader.Read Then

                nKirilimNo = 1
                Do While 1
                    If IfDBNull(Myreader("bdn_kirilim_" & CStr(nKirilimNo)), "") <> "" Then
                        cboBeden.Items.Add(CStr(nKirilimNo) & "," & IfDBNull(Myreader("bdn_kirilim_" & CStr(nKirilimNo)), ""))
                        If BedenPntr = nKirilimNo Then
                            cboBeden.Text = CStr(nKirilimNo) & "," & IfDBNull(Myreader("bdn_kirilim_" & CStr(nKirilimNo)), "")
                        End If
                    Else
                        Exit Do
                    End If
                    nKirilimNo += 1
                    If nKirilimNo > 40 Then Exit Do
                Loop
            End If
            ' Closed before the same command runs again, because a SqlClient connection without
            ' MARS cannot hold two open readers.
            Myreader.Close()
            Mycommand.CommandText = "SELECT     STOKLAR.sto_kod, STOKLAR.sto_renk_kodu, STOK_RENK_TANIMLARI.* " & _
    "FROM         STOKLAR WITH (NOLOCK)  INNER JOIN " & _
    "                      STOK_RENK_TANIMLARI WITH (NOLOCK) ON STOKLAR.sto_renk_kodu = STOK_RENK_TANIMLARI.rnk_kodu " & _
    " WHERE     (STOKLAR.sto_kod = @sto_kod) "
            Myreader = Mycommand.ExecuteReader

            If Myreader.Read Then
                nKirilimNo = 1
                Do While 1
                    If IfDBNull(Myreader("rnk_kirilim_" & CStr(nKirilimNo)), "") <> "" Then
                        cboRenk.Items.Add(CStr(nKirilimNo) & "," & IfDBNull(Myreader("rnk_kirilim_" & CStr(nKirilimNo)), ""))
                        If RenkPntr = nKirilimNo Then
                            cboRenk.Text = CStr(nKirilimNo) & "," & IfDBNull(Myreader("rnk_kirilim_" & CStr(nKirilimNo)), "")
                        End If
                    Else
                        Exit Do
                    End If
                    nKirilimNo += 1
                    If nKirilimNo > 60 Then Exit Do
                Loop
            End If
            Myreader.Close()
        End If

        Exit Sub

' Closes the remote reader if it is still open and shows the error.
hata:
        If Not Myreader Is Nothing Then
            If Not Myreader.IsClosed Then Myreader.Close()
        End If
        MsgBox("(FillRenkBeden)  Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Finds the price for the stock and puts it in cboFiyat1. Price rows are read for the current
    ''' depot and, when that depot has none, once more for depot "0". The first list number in
    ''' arrFiyat1 that has a row decides the price, so cboFiyat1 ends with at most one item.
    ''' </summary>
    Private Sub FillFiyat(ByVal sStokKod As String)
        On Error GoTo hata
        Dim colBarkodFiyatListesi As Collections.ArrayList
        Dim Myreader_CE As System.Data.SqlServerCe.SqlCeDataReader
        Dim Myreader As SqlClient.SqlDataReader
        Dim Mycommand_CE As System.Data.SqlServerCe.SqlCeCommand
        Dim Mycommand As SqlClient.SqlCommand
        Dim cBarkodFiyatListesi As clsSTOK_SATIS_FIYAT_LISTELERI
        Dim bLocalReturn As Boolean = False
        ' Depot number as text; switched to "0" for the single fallback pass.
        Dim sDep As String = CStr(glb_dep_no)
        ' Allows exactly one fallback pass, which keeps the GoTo from repeating.
        Dim bLooped As Boolean = True
        Dim bFound As Boolean
        Dim bBreak As Boolean
        colBarkodFiyatListesi = New ArrayList
        bFound = False
        bBreak = False
' Re-entry point for the fallback pass. colBarkodFiyatListesi is not reset here, but the retry
' happens only when the first pass added nothing, so it is still empty.
DELIVER:
        If glb_OnlineStokKartlari = 0 Then
            Mycommand_CE = New System.Data.SqlServerCe.SqlCeCommand
            Mycommand_CE.Connection = dbConnCE
            Mycommand_CE.CommandText = " SELECT     STOK_SATIS_FIYAT_LISTELERI.sfiyat_RECno,STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_kdvdahil, " & _
                    "STOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, STOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz,STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano " & _
                    " FROM         STOK_SATIS_FIYAT_LISTELERI INNER JOIN " & _
                                "          STOK_SATIS_FIYAT_LISTE_TANIMLARI ON  " & _
                                 "       STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano = STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano " & _
                                  " WHERE     (STOK_SATIS_FIYAT_LISTELERI.sfiyat_deposirano = @deposirano) AND (STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = @stokkod)  " & _
                                " ORDER BY STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano "
            Mycommand_CE.Parameters.AddWithValue("@deposirano", sDep)
            Mycommand_CE.Parameters.AddWithValue("@stokkod", sStokKod)
            Myreader_CE = Mycommand_CE.ExecuteReader

            ' Only the list number and price of each row are kept, a null price becoming 0; rows
            ' arrive ordered by list number.
            While Myreader_CE.Read
                cBarkodFiyatListesi = New clsSTOK_SATIS_FIYAT_LISTELERI(True)
                cBarkodFiyatListesi.sfiyat_listesirano = CInt(IfDBNull(Myreader_CE("sfiyat_listesirano"), 0))
                cBarkodFiyatListesi.sfiyat_fiyati = CDbl(IfDBNull(Myreader_CE("sfiyat_fiyati"), CDbl(0)))
                colBarkodFiyatListesi.Add(cBarkodFiyatListesi)
                bLocalReturn = True
            End While
            Myreader_CE.Close()
            Myreader_CE.Dispose()
            Mycommand_CE.Dispose()
            ' No row for the current depot: switch to depot "0" and query once more. If that pass
            ' also finds nothing, the collection stays empty and no price is chosen below.
            If Not bLocalReturn And bLooped Then
                sDep = "0"
                bLooped = False
                GoTo DELIVER
            End If
        Else
            ' With the remote connection closed the sub returns before touching cboFiyat1 or
            ' m_mFiyat1.
            If dbConn.State <> ConnectionState.Open Then Exit Sub
            Mycommand = New SqlClient.SqlCommand
            Mycommand.Connection = dbConn
            Mycommand.CommandText = " SELECT  STOK_SATIS_FIYAT_LISTELERI.sfiyat_RECno,STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_kdvdahil, " & _
                    "STOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, STOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz,STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano " & _
                    " FROM         STOK_SATIS_FIYAT_LISTELERI WITH (NOLOCK) INNER JOIN " & _
                                "          STOK_SATIS_FIYAT_LISTE_TANIMLARI WITH (NOLOCK) ON  " & _
                                 "       STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano = STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano " & _
                                  " WHERE     (STOK_SATIS_FIYAT_LISTELERI.sfiyat_deposirano = @deposirano) AND (STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = @stokkod)  " & _
                                " ORDER BY STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano "
            Mycommand.Parameters.AddWithValue("@deposirano", sDep)
            Mycommand.Parameters.AddWithValue("@stokkod", sStokKod)

            Myreader = Mycommand.ExecuteReader

            While Myreader.Read
                cBarkodFiyatListesi = New clsSTOK_SATIS_FIYAT_LISTELERI(True)
                cBarkodFiyatListesi.sfiyat_listesirano = CInt(IfDBNull(Myreader("sfiyat_listesirano"), 0))
                cBarkodFiyatListesi.sfiyat_fiyati = CDbl(IfDBNull(Myreader("sfiyat_fiyati"), CDbl(0)))
                colBarkodFiyatListesi.Add(cBarkodFiyatListesi)
                bLocalReturn = True
            End While
            Myreader.Close()
            If Not bLocalReturn And bLooped Then
                sDep = "0"
                bLooped = False
                GoTo DELIVER
            End If
        End If

        ' arrFiyat1 is walked in priority order and, for each list number, the collected rows are
        ' scanned for the first with that number.
        Dim cntr As Integer, i As Integer, nFiyatListesiNo As Integer
        ' Example: arrFiyat1 = {"3","1"} with rows for lists 1 (10.50) and 3 (12.00) gives 12.00,
        ' since list 3 is tried first; with rows only for list 2, nothing matches and the combo
        ' stays empty.
        For i = 0 To arrFiyat1.Count - 1
            ' A non-numeric priority entry makes CInt raise an error, which ends in the handler
            ' below with no price set.
            nFiyatListesiNo = CInt(arrFiyat1(i))
            For cntr = 0 To colBarkodFiyatListesi.Count - 1
                cBarkodFiyatListesi = CType(colBarkodFiyatListesi(cntr), clsSTOK_SATIS_FIYAT_LISTELERI)
                ' Exit For leaves only this inner scan; bFound then stops the outer loop, so a
                ' single price is added.
                If cBarkodFiyatListesi.sfiyat_listesirano = nFiyatListesiNo Then
                    cboFiyat1.Items.Add(cBarkodFiyatListesi.sfiyat_fiyati)
                    bFound = True
                    Exit For
                End If
            Next
            If bFound Then Exit For
        Next
        ' Selecting index 0 raises cboFiyat_SelectedIndexChanged, and that handler writes
        ' m_mFiyat1. The gram price and Kaydet both read that field after this call. When no list
        ' matches, m_mFiyat1 is set to 0.
        If cboFiyat1.Items.Count > 0 Then
            cboFiyat1.SelectedIndex = 0
        Else
            m_mFiyat1 = 0
        End If
        Exit Sub

' Closes the remote reader if it is still open and shows the error.
hata:
        If Not Myreader Is Nothing Then
            If Not Myreader.IsClosed Then Myreader.Close()
        End If
        MsgBox("(FillFiyat) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Clears the stock fields, blanking each combo's text before removing its items, so a new
    ''' search starts from an empty form. txtFiyat2 and txtBarkod are not touched here.
    ''' </summary>
    Private Sub ResetForm()
        txtStokKodu.Text = ""
        txtStokIsmi.Text = ""
        txtAciklama1.Text = ""
        txtAciklama2.Text = ""
        cboFiyat1.Text = ""
        cboFiyat1.Items.Clear()

        cboRenk.Text = ""
        cboRenk.Items.Clear()
        cboBeden.Text = ""
        cboBeden.Items.Clear()
        cboBarkod.Text = ""
        cboBarkod.Items.Clear()
        txtStokKisaIsmi.Text = ""
        txtDovizKod.Text = ""
    End Sub
    Private Sub txtBarkod_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarkod.KeyDown

    End Sub


    ''' <summary>
    ''' Closes the form; Result keeps its current value, Cancel unless a save or print set Ok.
    ''' </summary>
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick a stock from frmStokSelect2 and loads it with FindStokKod. The remote
    ''' connection is handled as in cmdBul_Click: opened when needed and closed only by the call
    ''' that opened it.
    ''' </summary>
    Private Sub cmdStokSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokSec.Click
        On Error GoTo hata
        Dim bOpenedByMe As Boolean = False
        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    bOpenedByMe = True
                End If
            End If
        End If
        ' The form is reset before the selection is shown, so a cancelled selection still leaves
        ' it blank.
        ResetForm()
        Dim f As New frmStokSelect2
        Dim sStokKod As String = ""
        With f
            .FormSelect("", "", "")
            If .Result = MsgBoxResult.Ok Then
                ' The code is read before Dispose is called on the selection form.
                sStokKod = .cSTOKLAR.sto_kod
            End If
            .Dispose()
        End With
        ' A cancelled selection leaves sStokKod empty and skips the lookup.
        If sStokKod <> "" Then
            FindStokKod(sStokKod)
        End If

        If bOpenedByMe Then
            StopDBConn()
        End If
        Exit Sub
hata:
        If bOpenedByMe Then
            StopDBConn()
        End If
        MsgBox("(cmdStokSec) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Toggles the on-screen input panel; On Error Resume Next makes any failure to switch it
    ''' silent.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If InputPanel1.Enabled Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the current label to the remote server: shows a full-form status overlay, calls
    ''' StartDBConn regardless of the lookup mode, inserts one row into tbEtiketPrint with the
    ''' requested count and closes the connection. Each status message is held on screen for one
    ''' tick of Timer1. On success Result becomes Ok but the form stays open.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        On Error GoTo hata
        Dim mFiyat1 As Double, mFiyat2 As Double
        If txtStokKodu.Text = "" Then
            MsgBox("Lütfen stok seçiniz!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim bSuccess As Boolean = False
        ' lblWait is stretched over the whole form and brought to front, covering the controls
        ' while the connection is made.
        With lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbNewLine & vbNewLine & vbNewLine & "Ana bilgisayara bağlanılıyor ..."
            .Visible = True
            .BringToFront()
        End With
        ' DoEvents lets the overlay paint before StartDBConn runs.
        System.Windows.Forms.Application.DoEvents()
        If Not StartDBConn() Then
            lblWait.Text = vbNewLine & vbNewLine & vbNewLine & "Bağlantı başarısız!!!"
            bSuccess = False
        Else
            lblWait.Text = vbNewLine & vbNewLine & vbNewLine & "Bağlantı başarılı :-)"
            bSuccess = True
        End If
        ' Waits for one Timer1 tick while still processing messages: Timer1_Tick disables the
        ' timer, which ends the loop, so the connection outcome stays visible for one timer
        ' interval.
        Timer1.Enabled = True

        Do While Timer1.Enabled
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' A failed connection hides the overlay and stops before any insert.
        If Not bSuccess Then
            lblWait.Visible = False
            Exit Sub
        End If
        Dim sSQL As String

        Dim Mycommand As New SqlClient.SqlCommand
        Dim nAdet As Long = 1
        ' Prices are taken from the controls, not from m_mFiyat1; text that is not numeric leaves
        ' the price at 0.
        If IsNumeric(cboFiyat1.Text) Then
            mFiyat1 = CDbl(cboFiyat1.Text)
        End If

        If IsNumeric(txtFiyat2.Text) Then
            mFiyat2 = CDbl(txtFiyat2.Text)
        End If

        ' The counter value becomes nPrintCount in the row and appears in the final message.
        nAdet = CType(NumericUpDown1.Value, Long)
        Mycommand.Connection = dbConn
        Mycommand.CommandText = " INSERT INTO tbEtiketPrint " & _
                " (bDeleted, dteCreateDate, nCreateUser, dteEditDate, nEditUser, sKod, sIsim, sRenk, sBeden, mFiyat, sParaBirimi, sBarkod, sAciklama1, sAciklama2, " & _
               "               bYazdirildi, nPrintCount,mFiyat2)  "
        ' Both prices and the count are written into the SQL text, the prices through
        ' CommaToPoint, while the text fields are bound as parameters. The row gets bDeleted 0,
        ' bYazdirildi 0, user ids 0, an empty currency and the server time for both dates.
        Mycommand.CommandText &= " VALUES     (0, GETDATE(), 0, GETDATE(), 0, @sKod, @sIsim" & _
             ", @sRenk, @sBeden, " & CommaToPoint(mFiyat1) & ", '', " & _
            "@sBarkod, @sAciklama1, @sAciklama2" & _
                 ", 0, " & CStr(nAdet) & "," & CommaToPoint(mFiyat2) & ") "
        ' Each text value has its apostrophes replaced by spaces and is then trimmed, so "Kid's
        ' Shoe " is stored as "Kid s Shoe".
        Mycommand.Parameters.AddWithValue("@sKod", txtStokKodu.Text.Replace("'", " ").Trim)
        Mycommand.Parameters.AddWithValue("@sIsim", txtStokIsmi.Text.Replace("'", " ").Trim)
        Mycommand.Parameters.AddWithValue("@sRenk", cboRenk.Text.Replace("'", " ").Trim)
        Mycommand.Parameters.AddWithValue("@sBeden", cboBeden.Text.Replace("'", " ").Trim)
        Mycommand.Parameters.AddWithValue("@sBarkod", cboBarkod.Text.Replace("'", " ").Trim)
        Mycommand.Parameters.AddWithValue("@sAciklama1", txtAciklama1.Text.Replace("'", " ").Trim)
        Mycommand.Parameters.AddWithValue("@sAciklama2", txtAciklama2.Text.Replace("'", " ").Trim)

        Mycommand.ExecuteNonQuery()

        ' StopDBConn is called right after the insert, whether or not the connection was already
        ' open before this handler.
        StopDBConn()

        lblWait.Text = vbNewLine & vbNewLine & vbNewLine & CStr(nAdet) & " sayfa yazdırıldı."
        System.Windows.Forms.Application.DoEvents()
        ' Second wait, keeping the count message visible for one timer interval before the overlay
        ' is hidden.
        Timer1.Enabled = True

        Do While Timer1.Enabled
            System.Windows.Forms.Application.DoEvents()
        Loop
        lblWait.Visible = False
        System.Windows.Forms.Application.DoEvents()
        Result = MsgBoxResult.Ok
        Exit Sub
' On error the connection is closed and the overlay hidden; Result is not changed.
hata:
        MsgBox("(cmdPrint) Hata:" & Err.Number & "-" & Err.Description)
        StopDBConn()
        lblWait.Visible = False
    End Sub

    ''' <summary>
    ''' One-shot timer: disabling it on the first tick is what ends the wait loops in
    ''' cmdPrint_Click.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' On a successful save the form closes with Result Ok; a failed save keeps it open with Result
    ''' unchanged.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If Kaydet() Then
            Result = MsgBoxResult.Ok
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Builds a clsEtiketPrint from the form and writes it with Insert_Local, or Update_Local when
    ''' the object carries a nonzero nEtiketPrintID. Returns False without saving when no stock is
    ''' loaded, False after showing the message when anything raises an error, and True otherwise.
    ''' </summary>
    Private Function Kaydet() As Boolean
        On Error GoTo hata
        Dim bLocalReturn As Boolean = False
        Dim m_Class As clsEtiketPrint
        Dim mFiyat1 As Double
        Dim nAdet As Long = 1
        If txtStokKodu.Text = "" Then
            MsgBox("Lütfen stok seçiniz!", MsgBoxStyle.Exclamation)
            Return bLocalReturn
        End If

        If IsNumeric(cboFiyat1.Text) Then
            mFiyat1 = CDbl(cboFiyat1.Text)
        End If

        ' m_mFiyat2 takes the second price from txtFiyat2 only when it is numeric; otherwise its
        ' previous value stays.
        If IsNumeric(txtFiyat2.Text) Then
            m_mFiyat2 = CDbl(txtFiyat2.Text)
        End If

        ' NumericUpDown1 gives the label count stored as nPrintCount.
        nAdet = CType(NumericUpDown1.Value, Long)

        m_Class = New clsEtiketPrint(False)
        With m_Class
            ' All three time stamps take the local clock at save time.
            .dteCreateDate = System.DateTime.Now
            .dteEditDate = System.DateTime.Now
            .sKod = txtStokKodu.Text
            .sIsim = txtStokIsmi.Text
            .sRenk = cboRenk.Text
            .sBeden = cboBeden.Text
            .sKisaIsim = txtStokKisaIsmi.Text
            .dtTarih = System.DateTime.Now
            .sDovizKod = txtDovizKod.Text
            ' The stored first price is m_mFiyat1, the value last accepted by
            ' cboFiyat_SelectedIndexChanged.
            .mFiyat1 = m_mFiyat1
            .mFiyat2 = m_mFiyat2
            .sParaBirimi = ""
            .sBarkod = cboBarkod.Text
            .sAciklama1 = txtAciklama1.Text
            .sAciklama2 = txtAciklama2.Text
            .nPrintCount = nAdet
            .sPrinterKod = txtPrinterKod.Text

            ' Text copies of both prices with two decimals and digit grouping in the current
            ' culture: 1234.5 becomes "1,234.50" where the comma groups and the dot marks
            ' decimals, and 0 becomes "0.00".
            .sFiyat1 = Format(m_mFiyat1, "#,##0.00")
            .sFiyat2 = Format(m_mFiyat2, "#,##0.00")
            If .nEtiketPrintID = 0 Then
                .Insert_Local()
            Else
                .Update_Local()
            End If
        End With

        Return True

' Errors from building or saving the record are shown and reported as False, so cmdBul_Click skips
' ClearItems and cmdKaydet_Click keeps the form open.
hata:
        MsgBox("HATA:(Kaydet)" & Err.Number & " - " & Err.Description, MsgBoxStyle.Exclamation)

        Return bLocalReturn

    End Function

    ''' <summary>
    ''' Rewrites the combo text with the separator from WhatToUseDecimalPointer, then stores the
    ''' value in m_mFiyat1 only when it parses; a non-numeric text leaves the field unchanged.
    ''' </summary>
    Private Sub cboFiyat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFiyat1.SelectedIndexChanged
        ' Both "," and "." are replaced, so with "," as the separator "12.50" becomes "12,50"
        ' before parsing.
        cboFiyat1.Text = Replace(cboFiyat1.Text, ",", WhatToUseDecimalPointer)
        cboFiyat1.Text = Replace(cboFiyat1.Text, ".", WhatToUseDecimalPointer)
        If IsNumeric(cboFiyat1.Text) Then m_mFiyat1 = CDbl(cboFiyat1.Text)
    End Sub

    ''' <summary>
    ''' Puts the cursor in the barcode box when the form loads.
    ''' </summary>
    Private Sub frmEtiketPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtBarkod.Focus()
    End Sub

    ''' <summary>
    ''' Enter (character 13) in the barcode box runs the same search as the find button; other keys
    ''' type normally.
    ''' </summary>
    Private Sub txtBarkod_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarkod.KeyPress
        If Asc(e.KeyChar) = 13 Then
            cmdBul_Click(sender, e)

        End If
    End Sub
End Class
