' A stock query dialog: a scanned or typed barcode or stock code, or a stock picked from a
' selection form, becomes the current stock, and the form then lists its quantity per warehouse,
' the total of those quantities and its sales price lists. A second tab lists every stock held in
' one chosen warehouse, and a print button sends a stock listing report to a preview form. Every
' query runs either on the remote SQL Server connection dbConn or on the local SQL Server CE
' connection dbConnCE, chosen by glb_OnlineStokKartlari and glb_bStokDurumuHerZamanOnline. The
' lookup fills the shared cSTOKLAR field, TekUrunListele reads it and then calls StokFiyatListele,
' so prices are refreshed after quantities. Checkbox states and the filter warehouse are read from
' settings on load and written back on closing.
Imports System.IO.StringReader
Imports PelleTorMobile
Imports System.Data.SqlClient
Imports CommDev
Public Class frmStokSorgu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The stock currently shown. It is replaced on each search or by the selection form, and the
    ''' listing methods read its sto_kod and sto_birim1_ad.
    ''' </summary>
    Dim cSTOKLAR As New clsSTOKLAR(True, False)
    ''' <summary>
    ''' Warehouse for the warehouse tab listing and for printing. It is filled from glb_dep_no on
    ''' load or from frmDepoSelect.
    ''' </summary>
    Dim cDEPOLAR As New clsDEPOLAR(True, False)
    ''' <summary>
    ''' Warehouse that restricts the single-stock listing when chkStokSorgudaSeciliDepoStogunuGoster
    ''' is checked. It is loaded by record number on load, and its dep_RECno is saved on closing.
    ''' </summary>
    Dim cSECILI_DEPO As New clsDEPOLAR(True, False)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Only the exact value "0" hides the warehouse tab, the quantity list and its total
        ' labels; a missing setting (default "") or any other value leaves them visible.
        ' TekUrunListele checks the same setting before showing lwList again.
        If GetSetting("kisit_StokSorguYapilabilsin", "") = "0" Then
            tpDepo.Visible = False
            lwList.Visible = False
            Label3.Visible = False
            lblTekUrunToplam.Visible = False
            lblStokBirim.Visible = False
        End If

        ' Only the exact value "0" hides the price tab, in the same way.
        If GetSetting("kisit_FiyatSorguYapilabilsin", "") = "0" Then
            tpSDetay.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the form modally. The function assigns no return value, so it returns Nothing.
    ''' </summary>
    Public Function FormShow() As Object
        ShowDialog()
    End Function

    Private Sub txtBarcode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarcode.KeyPress
        ' Character code 13 is Enter, so pressing Enter in the barcode box runs the same search as
        ' the find button.
        If Asc(e.KeyChar) = 13 Then cmdBul_Click(sender, e)
    End Sub

    Private Sub txtBarcode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarcode.GotFocus
        ' The white and gray background shows whether the barcode box has input focus.
        txtBarcode.BackColor = Color.White
    End Sub

    Private Sub txtBarcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarcode.LostFocus
        txtBarcode.BackColor = Color.Gray
    End Sub

    Private Sub lwList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwList.SelectedIndexChanged

    End Sub

    Private Sub lwList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwList.GotFocus
        ' Focus is sent straight back to the barcode box, so the next entry always lands there
        ' rather than in the list.
        txtBarcode.Focus()
    End Sub

    Private Sub frmStokSorgu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Every repaint of the form moves focus back to the barcode box.
        txtBarcode.Focus()
    End Sub

    Private Sub chkRenkBeden_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRenkBeden.CheckStateChanged
        ' lwList columns 1 and 2 and lwDepo columns 2 and 3 hold the blank " " subitems that the
        ' listing methods add. A width of 0 hides them and a width of 80 shows them.
        If Not chkRenkBeden.Checked Then
            lwList.Columns(1).Width = 0
            lwList.Columns(2).Width = 0
            lwDepo.Columns(2).Width = 0
            lwDepo.Columns(3).Width = 0
        Else
            lwList.Columns(1).Width = 80
            lwList.Columns(2).Width = 80
            lwDepo.Columns(2).Width = 80
            lwDepo.Columns(3).Width = 80
        End If
    End Sub

    ''' <summary>
    ''' Looks up the entered text first as a barcode, then as a stock code, on whichever database is
    ''' active. On a match it fills cSTOKLAR and the labels on both tabs, then lists the stock.
    ''' </summary>
    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        Dim bStartConn As Boolean = False
        Dim bBulundu As Boolean = False
        ' Empty or whitespace-only input does nothing.
        If Trim(txtBarcode.Text) = "" Then Exit Sub

        Dim sBAR_KODU As String = txtBarcode.Text
        ' A fresh object, so the fields set below come only from this search.
        cSTOKLAR = New clsSTOKLAR(True, False)
        ' The remote path is taken when either flag equals 1.
        If glb_OnlineStokKartlari = 1 Or glb_bStokDurumuHerZamanOnline = 1 Then
            Dim cmd As New SqlCommand
            ' A closed connection is opened here, and bStartConn records that this call opened it,
            ' so the Finally block closes it only in that case.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bStartConn = True
                End If
            End If
            cmd.Connection = dbConn
            Try

                ' Trace: a 13-character code that is not found is retried once with its first 12
                ' characters; 12 is neither 8 nor 13, so the loop then ends. An 8-character code
                ' is likewise retried once as 7. Any other length gets a single try.
                Do 'Barkodun kismen gonderilme ihtimaline karsi;Barkod bulunamazsa bir karakter azaltıp tekrar dener, minumum 8,maxmum 13 lük(EAN) bir barkodu dener
                    cmd.CommandText = "SELECT BARKOD_TANIMLARI.bar_kodu, BARKOD_TANIMLARI.bar_stokkodu,STOKLAR.sto_kod,STOKLAR.sto_isim,STOKLAR.sto_birim1_ad FROM  BARKOD_TANIMLARI INNER JOIN  STOKLAR ON BARKOD_TANIMLARI.bar_stokkodu = STOKLAR.sto_kod  WHERE bar_kodu = @bar_kodu "
                    ' Parameters are cleared on each pass so the command carries exactly one
                    ' @bar_kodu.
                    cmd.Parameters.Clear()
                    cmd.Parameters.Add(New SqlParameter("@bar_kodu", sBAR_KODU))
                    Dim rdr As SqlDataReader = cmd.ExecuteReader()
                    If rdr.Read Then
                        cSTOKLAR.sto_kod = IfDBNull(rdr("sto_kod"), "")
                        cSTOKLAR.sto_isim = IfDBNull(rdr("sto_isim"), "")
                        cSTOKLAR.sto_birim1_ad = IfDBNull(rdr("sto_birim1_ad"), "")
                        bBulundu = True
                    End If
                    ' The reader must be closed before the same command executes again in the next
                    ' pass or in the stock-code query.
                    rdr.Close()
                    If bBulundu = False And (sBAR_KODU.Length = 13 Or sBAR_KODU.Length = 8) Then
                        sBAR_KODU = Mid(sBAR_KODU, 1, sBAR_KODU.Length - 1)              '\\ son hanesini atarak tekrar dener
                    Else
                        Exit Do
                    End If
                Loop


                'OKUTULAN BARKOD BARKOD TANIMLARINDA YOKSA STOK KODU OLABILIR,KONTROL EDILIR
                If bBulundu = False Then
                    ' The fallback uses the full text from the box, not the shortened sBAR_KODU.
                    cmd.CommandText = "SELECT * FROM STOKLAR WHERE sto_kod Like @sto_kod"
                    cmd.Parameters.Clear()
                    cmd.Parameters.Add(New SqlParameter("@sto_kod", txtBarcode.Text))
                    Dim rdr As SqlDataReader = cmd.ExecuteReader()
                    If rdr.Read Then
                        cSTOKLAR.sto_kod = IfDBNull(rdr("sto_kod"), "")
                        cSTOKLAR.sto_isim = IfDBNull(rdr("sto_isim"), "")
                        cSTOKLAR.sto_birim1_ad = IfDBNull(rdr("sto_birim1_ad"), "")
                        bBulundu = True
                    End If
                    rdr.Close()
                End If
                ' Exit Sub inside the Try still runs the Finally block, so the box is cleared and
                ' a connection opened here is closed.
                If bBulundu = False Then MsgBox("Ürün bulunamadı!", MsgBoxStyle.Information) : Exit Sub
                lblStokKodu.Text = cSTOKLAR.sto_kod
                lblStokIsmi.Text = cSTOKLAR.sto_isim
                lblStokKodu2.Text = cSTOKLAR.sto_kod
                lblStokIsmi2.Text = cSTOKLAR.sto_isim
                ' TekUrunListele reads the cSTOKLAR just filled.
                TekUrunListele()
            Catch ex As Exception
                ' Any database error is shown with its Err number and description. The Finally
                ' block still runs.
                MsgBox("(cmdBul) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                ' The box is cleared after every search, whether it succeeded, found nothing or
                ' failed.
                txtBarcode.Text = ""
                txtBarcode.Focus()
                If bStartConn Then StopDBConn()
            End Try
        Else
            ' The local path uses dbConnCE as it is, without opening or closing it.
            Dim cmdCE As New SqlServerCe.SqlCeCommand

            cmdCE.Connection = dbConnCE
            Try

                Do 'Barkodun kismen gonderilme ihtimaline karsi;Barkod bulunamazsa bir karakter azaltıp tekrar dener
                    cmdCE.CommandText = "SELECT BARKOD_TANIMLARI.bar_kodu, BARKOD_TANIMLARI.bar_stokkodu,STOKLAR.sto_kod,STOKLAR.sto_isim,STOKLAR.sto_birim1_ad FROM  BARKOD_TANIMLARI INNER JOIN  STOKLAR ON BARKOD_TANIMLARI.bar_stokkodu = STOKLAR.sto_kod  WHERE bar_kodu = @bar_kodu "
                    cmdCE.Parameters.Clear()
                    cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@bar_kodu", sBAR_KODU))
                    Dim rdr As SqlServerCe.SqlCeDataReader = cmdCE.ExecuteReader()
                    If rdr.Read Then
                        cSTOKLAR.sto_kod = IfDBNull(rdr("sto_kod"), "")
                        cSTOKLAR.sto_isim = IfDBNull(rdr("sto_isim"), "")
                        cSTOKLAR.sto_birim1_ad = IfDBNull(rdr("sto_birim1_ad"), "")
                        bBulundu = True
                    End If
                    rdr.Close()
                    If bBulundu = False And (sBAR_KODU.Length = 13 Or sBAR_KODU.Length = 8) Then
                        sBAR_KODU = Mid(sBAR_KODU, 1, sBAR_KODU.Length - 1)              '\\ son hanesini atarak tekrar dener
                    Else
                        Exit Do
                    End If
                Loop


                'OKUTULAN BARKOD BARKOD TANIMLARINDA YOKSA STOK KODU OLABILIR,KONTROL EDILIR
                If bBulundu = False Then
                    ' The local fallback matches the stock code by exact equality.
                    cmdCE.CommandText = "SELECT * FROM STOKLAR WHERE sto_kod = @sto_kod"
                    cmdCE.Parameters.Clear()
                    cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@sto_kod", txtBarcode.Text))
                    Dim rdr As SqlServerCe.SqlCeDataReader = cmdCE.ExecuteReader()
                    If rdr.Read Then
                        cSTOKLAR.sto_kod = IfDBNull(rdr("sto_kod"), "")
                        cSTOKLAR.sto_isim = IfDBNull(rdr("sto_isim"), "")
                        cSTOKLAR.sto_birim1_ad = IfDBNull(rdr("sto_birim1_ad"), "")
                        bBulundu = True
                    End If
                    rdr.Close()
                End If
                If bBulundu = False Then MsgBox("Ürün bulunamadı!", MsgBoxStyle.Information) : Exit Sub
                lblStokKodu.Text = cSTOKLAR.sto_kod
                lblStokIsmi.Text = cSTOKLAR.sto_isim
                lblStokKodu2.Text = cSTOKLAR.sto_kod
                lblStokIsmi2.Text = cSTOKLAR.sto_isim
                TekUrunListele()
            Catch ex As Exception
                MsgBox("(cmdBul) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                txtBarcode.Text = ""
                txtBarcode.Focus()
            End Try
        End If
    End Sub

    Private Sub txtBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarcode.KeyDown

    End Sub

    ''' <summary>
    ''' Lets the user pick a stock from frmStokSelect2 with empty filter arguments. Only an OK
    ''' result takes its cSTOKLAR and lists it, and the picker is disposed either way.
    ''' </summary>
    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEkle.Click
        Dim frm As New frmStokSelect2
        With frm
            .FormSelect("", "", "")
            If .Result = MsgBoxResult.Ok Then
                cSTOKLAR = .cSTOKLAR
                lblStokKodu.Text = cSTOKLAR.sto_kod
                lblStokIsmi.Text = cSTOKLAR.sto_isim
                lblStokKodu2.Text = cSTOKLAR.sto_kod
                lblStokIsmi2.Text = cSTOKLAR.sto_isim
                TekUrunListele()
            End If
            .Dispose()
        End With
    End Sub


    ''' <summary>
    ''' Fills lwList with the current stock's quantity per warehouse and sums the nonzero quantities
    ''' into lblTekUrunToplam. It then refreshes the price list and returns focus to the barcode
    ''' box.
    ''' </summary>
    Private Sub TekUrunListele()
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim rdrCE As SqlServerCe.SqlCeDataReader
        Dim rdr As SqlDataReader
        Dim sMIKTAR_FILTER As String
        Dim sDEPO_FILTER As String
        Dim dToplam As Double
        Dim bStartConn As Boolean = False

        ' Trace: with selected warehouse 3, sMIKTAR_FILTER becomes "3" and sDEPO_FILTER becomes "
        ' AND STOKBAKIYE.sto_dep_no = 3". When the box is unchecked, the text "dep_no" marks that
        ' all warehouses are wanted.
        If chkStokSorgudaSeciliDepoStogunuGoster.Checked Then
            ' A dep_no of 0 means no filter warehouse is chosen. The method exits before the list
            ' is cleared, so the previous rows stay.
            If cSECILI_DEPO.dep_no = 0 Then
                MsgBox("Lürfen ayarlardan depo seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            If cSECILI_DEPO.dep_no > 0 Then sMIKTAR_FILTER = cSECILI_DEPO.dep_no
            If cSECILI_DEPO.dep_no > 0 Then sDEPO_FILTER = " AND STOKBAKIYE.sto_dep_no = " & cSECILI_DEPO.dep_no
        Else
            sMIKTAR_FILTER = "dep_no"
            sDEPO_FILTER = ""
        End If

        ' The list is hidden while it is refilled.
        lwList.Visible = False
        lwList.Items.Clear()

        If glb_OnlineStokKartlari = 1 Or glb_bStokDurumuHerZamanOnline = 1 Then
            Dim cmd As New SqlCommand
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bStartConn = True
                End If
            End If
            Try
                Dim lvItem As ListViewItem
                cmd.Connection = dbConn
                ' Comparing with the "dep_no" marker picks the query. The remote query returns one
                ' row per DEPOLAR row (or only the selected one), with the quantity computed by
                ' the server function dbo.fn_DepodakiMiktar from the stock code, the warehouse
                ' number and a fixed date string.
                If sMIKTAR_FILTER <> "dep_no" Then
                    cmd.CommandText = "SELECT dep_no, dep_adi,dbo.fn_DepodakiMiktar(@sto_kod," & sMIKTAR_FILTER & ",'18991230') as mMiktar  FROM DEPOLAR WHERE dep_no = " & sMIKTAR_FILTER & " ORDER BY dep_no"
                Else
                    cmd.CommandText = "SELECT dep_no, dep_adi,dbo.fn_DepodakiMiktar(@sto_kod,dep_no,'18991230') as mMiktar FROM DEPOLAR ORDER BY dep_no"
                End If
                ' The stock code is passed as a parameter.
                cmd.Parameters.Add(New SqlParameter("@sto_kod", cSTOKLAR.sto_kod))
                rdr = cmd.ExecuteReader()
                While rdr.Read
                    lvItem = New ListViewItem
                    ' Item text is the warehouse number and name, for example "3-Name".
                    lvItem.Text = IfDBNull(rdr("dep_no"), 0) & "-" & IfDBNull(rdr("dep_adi"), "")
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(" ")
                    ' Quantity is shown with two decimals and digit grouping; under a culture
                    ' using comma grouping, 1234.5 appears as "1,234.50".
                    lvItem.SubItems.Add(Format(IfDBNull(rdr("mMiktar"), 0), "#,##0.00"))
                    lvItem.SubItems.Add(cSTOKLAR.sto_birim1_ad)
                    ' Nonzero rows are always listed and added to the total. Zero rows are listed
                    ' only when the hide-zero box is unchecked and never change the total.
                    ' Negative quantities are summed too, so 5 and -2 give 3.
                    If IfDBNull(rdr("mMiktar"), 0) <> 0 Then
                        lwList.Items.Add(lvItem)
                        dToplam = dToplam + IfDBNull(rdr("mMiktar"), 0)
                    Else
                        If Not chkSifirBakiyleriGizle.Checked Then lwList.Items.Add(lvItem)
                    End If
                End While

            Catch ex As Exception
                MsgBox("(TekUrunListele) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                ' The reader is closed even after an error, and a connection opened here is
                ' closed.
                If Not rdr Is Nothing Then rdr.Close()
                If bStartConn Then StopDBConn()
            End Try
        Else
            Try
                cmdCE = New SqlServerCe.SqlCeCommand
                Dim lvItem As ListViewItem

                cmdCE.Connection = dbConnCE
                ' The local query reads stored balances from STOKBAKIYE joined to DEPOLAR, so only
                ' warehouses that have a balance row for this stock appear.
                cmdCE.CommandText = "SELECT     STOKBAKIYE.sto_dep_no, STOKBAKIYE.sto_miktar, DEPOLAR.dep_adi  FROM         STOKBAKIYE INNER JOIN                     DEPOLAR ON STOKBAKIYE.sto_dep_no = DEPOLAR.dep_no  WHERE     (STOKBAKIYE.sto_kod = @sto_kod) " & sDEPO_FILTER & " ORDER BY STOKBAKIYE.sto_dep_no"
                cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@sto_kod", cSTOKLAR.sto_kod))
                rdrCE = cmdCE.ExecuteReader()

                While rdrCE.Read
                    lvItem = New ListViewItem
                    lvItem.Text = IfDBNull(rdrCE("sto_dep_no"), 0) & "-" & IfDBNull(rdrCE("dep_adi"), "")
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(Format(IfDBNull(rdrCE("sto_miktar"), 0), "#,##0.00"))
                    lvItem.SubItems.Add(cSTOKLAR.sto_birim1_ad)
                    If IfDBNull(rdrCE("sto_miktar"), 0) <> 0 Then
                        lwList.Items.Add(lvItem)
                        dToplam = dToplam + IfDBNull(rdrCE("sto_miktar"), 0)
                    Else
                        If Not chkSifirBakiyleriGizle.Checked Then lwList.Items.Add(lvItem)
                    End If
                End While
            Catch ex As Exception
                MsgBox("(TekUrunListele) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                ' The reader is closed and disposed, and the command is disposed, on success or
                ' error.
                If Not rdrCE Is Nothing Then rdrCE.Close() : rdrCE.Dispose()
                cmdCE.Dispose()
            End Try
        End If

        ' The total is written even after a caught error, holding whatever was summed before it.
        lblTekUrunToplam.Text = Format(dToplam, "#,##0.00")
        lblStokBirim.Text = cSTOKLAR.sto_birim1_ad
        ' The price list for the same cSTOKLAR is refreshed after the quantities.
        StokFiyatListele()
        txtBarcode.Text = ""
        txtBarcode.Focus()
        ' The list is shown again only when the "kisit_StokSorguYapilabilsin" setting is not "0",
        ' matching the constructor.
        If GetSetting("kisit_StokSorguYapilabilsin", "") = "0" Then

        Else
            lwList.Visible = True
        End If
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Fills lwStokFiyat with one row per sales price list that has a price for the current stock,
    ''' ordered by list number, on whichever database is active.
    ''' </summary>
    Private Sub StokFiyatListele()
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim rdrCE As SqlServerCe.SqlCeDataReader
        Dim rdr As SqlDataReader
        Dim bStartConn As Boolean = False
        Dim lvItem As ListViewItem
        Dim sFiyatFilter As String = ""
        lwStokFiyat.Visible = False

        lwStokFiyat.Items.Clear()



        ' The global is inserted into an IN list. For example, "1,3" gives " AND ... sfl_sirano IN
        ' (1,3)", while an empty value leaves all price lists in.
        If glb_FiyatSorguFiyatNo <> "" Then sFiyatFilter = sFiyatFilter & " AND  STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano IN (" & glb_FiyatSorguFiyatNo & ")"

        If glb_OnlineStokKartlari = 1 Or glb_bStokDurumuHerZamanOnline = 1 Then
            Dim cmd As New SqlCommand
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bStartConn = True
                End If
            End If
            Try
                cmd.Connection = dbConn
                ' The query joins price list definitions to their price rows for this stock code.
                cmd.CommandText = "SELECT STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod, STOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, STOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz,  " & _
                                  "                     STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano, STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_aciklama FROM         STOK_SATIS_FIYAT_LISTE_TANIMLARI INNER JOIN " & _
                                  "                     STOK_SATIS_FIYAT_LISTELERI ON STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano = STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano  WHERE STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = @sto_kod " & sFiyatFilter & " ORDER BY STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano"
                cmd.Parameters.Add(New SqlParameter("@sto_kod", cSTOKLAR.sto_kod))
                rdr = cmd.ExecuteReader()
                While rdr.Read
                    lvItem = New ListViewItem
                    ' Item text is the list number and description, for example "1,Name", followed
                    ' by the price with two decimals.
                    lvItem.Text = CStr(IfDBNull(rdr("sfl_sirano"), 0)) & "," & CStr(IfDBNull(rdr("sfl_aciklama"), ""))
                    lvItem.SubItems.Add(Format(IfDBNull(rdr("sfiyat_fiyati"), 0), "#,##0.00"))
                    lwStokFiyat.Items.Add(lvItem)
                End While

            Catch ex As Exception
                MsgBox("(StokFiyatListele) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                If Not rdr Is Nothing Then rdr.Close()
                If bStartConn Then StopDBConn()
            End Try
        Else
            Try

                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "SELECT STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod, STOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, STOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz,  " & _
                                    "                     STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano, STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_aciklama FROM         STOK_SATIS_FIYAT_LISTE_TANIMLARI INNER JOIN " & _
                                    "                     STOK_SATIS_FIYAT_LISTELERI ON STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano = STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano  WHERE STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = @sto_kod " & sFiyatFilter & " ORDER BY STOK_SATIS_FIYAT_LISTE_TANIMLARI.sfl_sirano"
                cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@sto_kod", cSTOKLAR.sto_kod))
                rdrCE = cmdCE.ExecuteReader()
                While rdrCE.Read
                    lvItem = New ListViewItem
                    lvItem.Text = CStr(IfDBNull(rdrCE("sfl_sirano"), 0)) & "," & CStr(IfDBNull(rdrCE("sfl_aciklama"), ""))
                    lvItem.SubItems.Add(Format(IfDBNull(rdrCE("sfiyat_fiyati"), 0), "#,##0.00"))
                    lwStokFiyat.Items.Add(lvItem)
                End While
            Catch ex As Exception
                MsgBox("(StokFiyatListele) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                If Not rdrCE Is Nothing Then rdrCE.Close() : rdrCE.Dispose()
                cmdCE.Dispose()
            End Try
        End If
        ' The list is shown again after success or a caught error.
        lwStokFiyat.Visible = True
    End Sub

    ''' <summary>
    ''' Chooses the warehouse for the warehouse tab. Only an OK result replaces cDEPOLAR and the
    ''' text box.
    ''' </summary>
    Private Sub cmdDepoSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDepoSelect.Click
        Dim frm As New frmDepoSelect
        With frm
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cDEPOLAR = .cDEPOLAR
                txtDepo.Text = cDEPOLAR.dep_no & "-" & cDEPOLAR.dep_adi
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Restores the three checkbox states, the filter warehouse and the main form's warehouse from
    ''' settings and globals. It then applies the column widths.
    ''' </summary>
    Private Sub frmStokSorgu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any error jumps to E0, which skips the rest of the loading and shows the error.
        On Error GoTo E0
        Dim sAyarlar As String
        sAyarlar = GetSetting("StokSorgu_RenkBeden", "")
        If sAyarlar = "1" Then
            chkRenkBeden.Checked = True
        Else
            chkRenkBeden.Checked = False
        End If

        sAyarlar = GetSetting("StokSorgu_SifirBakiye", "")
        If sAyarlar = "1" Then
            chkSifirBakiyleriGizle.Checked = True
        Else
            chkSifirBakiyleriGizle.Checked = False
        End If

        sAyarlar = GetSetting("glb_bStokSorgudaSeciliDepoStogunuGoster", "")
        If sAyarlar = "1" Then
            chkStokSorgudaSeciliDepoStogunuGoster.Checked = True
        Else
            chkStokSorgudaSeciliDepoStogunuGoster.Checked = False
        End If

        ' The saved value is a record number. When it is above 0, Select_Local loads that
        ' warehouse into cSECILI_DEPO by its dep_RECno.
        glb_nStokSorgudaSeciliDepo = GetSetting("glb_nStokSorgudaSeciliDepo", 0)
        If glb_nStokSorgudaSeciliDepo > 0 Then
            cSECILI_DEPO.dep_RECno = glb_nStokSorgudaSeciliDepo
            cSECILI_DEPO.Select_Local()
            txtStokSorgudaSeciliDepo.Text = cSECILI_DEPO.dep_no & "-" & cSECILI_DEPO.dep_adi
        End If

        ' When the main form has chosen a warehouse, it is preselected for the warehouse tab.
        If glb_dep_no > 0 Then 'ANA FORMDA SECILEN DEPO SEKLINDE UI DOLDURULUR
            cDEPOLAR.dep_no = glb_dep_no
            cDEPOLAR.dep_adi = glb_dep_adi
            txtDepo.Text = cDEPOLAR.dep_no & "-" & cDEPOLAR.dep_adi
        End If

        ' Setting Checked to its current value raises no change event, so the column widths are
        ' applied here directly.
        chkRenkBeden_CheckStateChanged(sender, e)

        Exit Sub
E0:
        MsgBox("(frmStokSorgu_Load) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Lists every stock in cDEPOLAR with its quantity and unit in lwDepo, and sums the nonzero
    ''' quantities into lblDepoToplam.
    ''' </summary>
    Private Sub cmdDepoListele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDepoListele.Click
        Dim cmdCe As SqlServerCe.SqlCeCommand
        Dim rdrCe As SqlServerCe.SqlCeDataReader
        Dim rdr As SqlDataReader
        Dim dToplam As Double
        Dim bStartConn As Boolean = False

        ' A warehouse must be chosen first; dep_no of 0 or less stops here.
        If cDEPOLAR.dep_no <= 0 Then MsgBox("Lütfen bir depo seçiniz!") : Exit Sub
        lwDepo.Visible = False
        lwDepo.Items.Clear()
        If glb_OnlineStokKartlari = 1 Or glb_bStokDurumuHerZamanOnline = 1 Then
            Dim cmd As New SqlCommand
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bStartConn = True
                End If
            End If
            Try

                Dim lvItem As ListViewItem
                cmd.Connection = dbConn
                ' Remote: every STOKLAR row, ordered by code, with its quantity in this warehouse
                ' from dbo.fn_DepodakiMiktar. The same zero-hiding and summing rules as
                ' TekUrunListele apply.
                cmd.CommandText = "SELECT sto_kod,sto_isim,sto_birim1_ad,dbo.fn_DepodakiMiktar(sto_kod," & cDEPOLAR.dep_no & ",'18991230') as mMiktar FROM STOKLAR ORDER BY sto_kod"
                rdr = cmd.ExecuteReader()
                While rdr.Read
                    lvItem = New ListViewItem
                    lvItem.Text = IfDBNull(rdr("sto_kod"), "")
                    lvItem.SubItems.Add(IfDBNull(rdr("sto_isim"), ""))
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(Format(IfDBNull(rdr("mMiktar"), 0), "#,##0.00"))
                    lvItem.SubItems.Add(IfDBNull(rdr("sto_birim1_ad"), ""))
                    If IfDBNull(rdr("mMiktar"), 0) <> 0 Then
                        lwDepo.Items.Add(lvItem)
                        dToplam = dToplam + IfDBNull(rdr("mMiktar"), 0)
                    Else
                        If Not chkSifirBakiyleriGizle.Checked Then lwDepo.Items.Add(lvItem)
                    End If
                End While

            Catch ex As Exception
                MsgBox("(cmdDepoListele) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                If Not rdr Is Nothing Then rdr.Close()
                If bStartConn Then StopDBConn()
            End Try
        Else

            cmdCe = New SqlServerCe.SqlCeCommand
            cmdCe.Connection = dbConnCE
            Try
                ' Local: only stocks with a STOKBAKIYE row for this warehouse are read.
                cmdCe.CommandText = "SELECT     STOKLAR.sto_kod, STOKLAR.sto_isim, STOKLAR.sto_birim1_ad, STOKBAKIYE.sto_miktar  FROM         STOKBAKIYE INNER JOIN " & _
                                    "                    STOKLAR ON STOKBAKIYE.sto_kod = STOKLAR.sto_kod  WHERE     STOKBAKIYE.sto_dep_no=" & cDEPOLAR.dep_no & " ORDER BY sto_kod "
                rdrCe = cmdCe.ExecuteReader()
                Dim lvItem As ListViewItem
                While rdrCe.Read
                    lvItem = New ListViewItem
                    lvItem.Text = IfDBNull(rdrCe("sto_kod"), "")
                    lvItem.SubItems.Add(IfDBNull(rdrCe("sto_isim"), ""))
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(" ")
                    lvItem.SubItems.Add(Format(IfDBNull(rdrCe("sto_miktar"), 0), "#,##0.00"))
                    lvItem.SubItems.Add(IfDBNull(rdrCe("sto_birim1_ad"), ""))
                    If IfDBNull(rdrCe("sto_miktar"), 0) <> 0 Then
                        lwDepo.Items.Add(lvItem)
                        dToplam = dToplam + IfDBNull(rdrCe("sto_miktar"), 0)
                    Else
                        If Not chkSifirBakiyleriGizle.Checked Then lwDepo.Items.Add(lvItem)
                    End If
                End While
            Catch ex As Exception
                MsgBox("(cmdDepoListele) Hata:" & Err.Number & "-" & Err.Description)
            Finally
                If Not rdrCe Is Nothing Then rdrCe.Close() : rdrCe.Dispose()
                cmdCe.Dispose()
            End Try

        End If
        ' The total is written and the list shown again even after a caught error.
        lblDepoToplam.Text = Format(dToplam, "#,##0.00")
        lwDepo.Visible = True
    End Sub

    ''' <summary>
    ''' Saves the two checkbox states as "1" or "0", the filter-warehouse flag and the filter
    ''' warehouse record number. Load reads these same keys back.
    ''' </summary>
    Private Sub frmStokSorgu_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If chkRenkBeden.Checked Then
            SaveSetting("StokSorgu_RenkBeden", "1")
        Else
            SaveSetting("StokSorgu_RenkBeden", "0")
        End If

        If chkSifirBakiyleriGizle.Checked Then
            SaveSetting("StokSorgu_SifirBakiye", "1")
        Else
            SaveSetting("StokSorgu_SifirBakiye", "0")
        End If
        ' The global flag is updated from the checkbox and then saved under the key that Load
        ' reads.
        If chkStokSorgudaSeciliDepoStogunuGoster.Checked Then
            glb_bStokSorgudaSeciliDepoStogunuGoster = 1
        Else
            glb_bStokSorgudaSeciliDepoStogunuGoster = 0
        End If

        SaveSetting("glb_bStokSorgudaSeciliDepoStogunuGoster", glb_bStokSorgudaSeciliDepoStogunuGoster)

        ' The record number is saved, not dep_no, because Load reloads the warehouse through
        ' dep_RECno.
        SaveSetting("glb_nStokSorgudaSeciliDepo", cSECILI_DEPO.dep_RECno)
    End Sub


    ''' <summary>
    ''' Opens frmEtiketler modally and disposes it afterwards.
    ''' </summary>
    Private Sub cmdEtiketBas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New frmEtiketler
        With frm
            .FormShow()
            .Dispose()
        End With
    End Sub


    Private Sub cmdgunSonuRaporu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Printing is done in StokYazdir.
    ''' </summary>
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        StokYazdir()
    End Sub

    ''' <summary>
    ''' Builds the stock listing query with GetStokDokumPRNQuery for cDEPOLAR.dep_no, passing True
    ''' for the remote path and False for the local one. It hands the open reader to
    ''' frmPrintPreview.FormPrint with the glb_RptStokDokum report.
    ''' </summary>
    Private Sub StokYazdir()
        Dim sCustomWhere As String
        Dim rdrSunucu As SqlDataReader, bStartConn As Boolean = False
        ' Any error jumps to E0, which closes the remote reader and a connection opened here, then
        ' shows the error.
        On Error GoTo E0
        Dim frm As New frmPrintPreview

        If glb_OnlineStokKartlari = 1 Or glb_bStokDurumuHerZamanOnline = 1 Then
            Dim cmd As New SqlCommand, rdr As SqlDataReader
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bStartConn = True
                End If
            End If
            cmd.Connection = dbConn
            cmd.CommandText = GetStokDokumPRNQuery(sCustomWhere, cDEPOLAR.dep_no, True)
            rdr = cmd.ExecuteReader
            ' The remote reader is kept in rdrSunucu so the E0 handler can close it.
            rdrSunucu = rdr
            With frm
                .FormPrint(glb_RptStokDokum, rdr, True, False, True)
                .Dispose()
            End With
            rdr.Close()
            ' Only a connection opened by this call is closed.
            If bStartConn Then StopDBConn()
        Else
            Dim cmd As New SqlServerCe.SqlCeCommand, rdr As SqlServerCe.SqlCeDataReader
            cmd.Connection = dbConnCE
            cmd.CommandText = GetStokDokumPRNQuery(sCustomWhere, cDEPOLAR.dep_no, False)
            rdr = cmd.ExecuteReader
            With frm
                .FormPrint(glb_RptStokDokum, rdr, True, False, True)
                .Dispose()
            End With
            ' Local reader and command are released after printing.
            rdr.Close()
            rdr.Dispose()
            cmd.Dispose()
        End If
        Exit Sub
E0:
        If Not rdrSunucu Is Nothing Then rdrSunucu.Close()
        If bStartConn Then StopDBConn()
        MsgBox("HATA:(StokYazdir)" & Err.Number & " - " & Err.Description)

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Asks for a date range through frmFilter. Cancel disposes the filter form and stops;
    ''' otherwise the filter text goes to frmCariRaporTahsilat.
    ''' </summary>
    Private Sub cmdGunSonuTahsilatRaporu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As New frmFilter
        With frm
            .FormShow("Tarih Aralığı")
            If .Result = MsgBoxResult.Cancel Then
                .Dispose()
                Exit Sub
            End If

            ' The filter text is copied before the form that holds it is disposed.
            Dim sFilter As String = .sFilter
            .Dispose()
            Dim frmR As New frmCariRaporTahsilat
            With frmR
                .FormShow(sFilter)
                .Dispose()
            End With
        End With
    End Sub

    ''' <summary>
    ''' The day-end sales report is produced by RptGunSonuSatis.
    ''' </summary>
    Private Sub cmdGunSonuSatisRaporu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RptGunSonuSatis()
    End Sub

    Private Sub chkSifirBakiyleriGizle_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSifirBakiyleriGizle.CheckStateChanged

    End Sub

    ''' <summary>
    ''' Chooses the warehouse that limits the single-stock listing. Only an OK result replaces
    ''' cSECILI_DEPO, which is saved on closing.
    ''' </summary>
    Private Sub btnStokSorgudaSeciliDepo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStokSorgudaSeciliDepo.Click
        Dim frm As New frmDepoSelect
        With frm
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cSECILI_DEPO = .cDEPOLAR
                txtStokSorgudaSeciliDepo.Text = cSECILI_DEPO.dep_no & "-" & cSECILI_DEPO.dep_adi
            End If
            .Dispose()
        End With

    End Sub

    Private Sub txtBarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.TextChanged

    End Sub
End Class
