' Loads the open orders into grSiparis, from either the remote SQL Server connection (dbConn) or
' the local SQL Server Compact database (dbConnCE). RefreshList builds an extra WHERE fragment
' from the selected customer code and the document type. It can then turn a scanned barcode into a
' stock code, and runs one of three query shapes: with customer titles, without them, or limited
' to orders that contain the scanned stock. Two global flags choose the database for the barcode
' lookup and for the order list; they are independent, so one call may touch both. The remote
' connection is opened only when needed and is closed again only if this call opened it, on the
' error path too.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sip_tip and sip_cins are placed into the SQL as plain numbers. They are ANDed with the fixed
    ''' pair that EvrakTuru adds, so a pair that disagrees with the document type gives an empty
    ''' list.
    ''' </summary>
    Private Sub RefreshList(ByVal sip_tip As Byte, ByVal sip_cins As Integer)
        ' Any failure below jumps to Err_, which releases the readers and a connection opened
        ' here, then reports the error.
        On Error GoTo Err_

        ' True only when this call found dbConn closed and opened it itself. It decides whether
        ' StopDBConn runs at the end or in the handler, so a connection opened by other code is
        ' left open.
        Dim bRemote As Boolean

        Dim dtSiparisList As New DataTable
        ' No new row: Mono's read-only grSiparis fails when an empty list that allows one gets the focus.
        dtSiparisList.DefaultView.AllowNew = False

        Dim ceCmd As SqlCeCommand
        Dim cmd As SqlCommand

        Dim ceDA As SqlCeDataAdapter
        Dim SDA As SqlDataAdapter

        ' Declared up front so the error handler can close whichever reader is open. Both stay
        ' Nothing unless a barcode lookup ran.
        Dim ceReader As SqlCeDataReader
        Dim Reader As SqlDataReader

        Dim sCariFilter As String = ""
        ' Apostrophes are doubled so the code stays one SQL literal. For example, O'NEIL becomes
        ' 'O''NEIL'.
        If sCariKod <> "" Then
            sCariFilter = sCariFilter & " AND SIPARISLER.sip_musteri_kod ='" & Replace(sCariKod, "'", "''") & "'"
        End If

        Dim sSQL As String
        ' Each group of document types fixes the order kind. Sales types need sip_tip 0 and
        ' sip_cins 0, purchase types need sip_tip 1 and sip_cins 0, and the open export invoice
        ' needs sip_tip 0 and sip_cins 3. Any other type adds nothing here.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, _
                    typEvrakTuru.Irsaliye_PerakendeSatis, typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_ToptanSatis, _
                    typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikToptanSatis
                sCariFilter = sCariFilter & " AND SIPARISLER.sip_tip = 0 AND sip_cins = 0 "
            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, _
                    typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_ToptanAlis
                sCariFilter = sCariFilter & " AND SIPARISLER.sip_tip = 1 AND sip_cins = 0 "
            Case typEvrakTuru.Fatura_AcikIhracat
                sCariFilter = sCariFilter & " AND SIPARISLER.sip_tip = 0 AND SIPARISLER.sip_cins = 3 "
        End Select

        ' Stays Nothing when no barcode was typed or the barcode is not found. VB treats Nothing
        ' as equal to "", so those cases take the full, unrestricted list further down.
        Dim sBarcode As String
        ' A flag of 1 sends the barcode lookup to the remote server; any other value uses the
        ' local database.
        If glb_OnlineStokKartlari = 1 Then
            'Stok Kartları online çalışıyor
            If dbConn.State <> ConnectionState.Open Then
                ' If the connection cannot be opened, a message is shown and the method returns.
                ' The grid then keeps whatever it showed before.
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                End If
                bRemote = True
            End If
            If Trim(txtBarcode.Text) <> "" Then
                'Okutulan barkodun stok kodu öğrenilir
                sSQL = "SELECT bar_stokkodu FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"

                cmd = New SqlCommand
                cmd.Connection = dbConn
                cmd.CommandText = sSQL
                cmd.Parameters.AddWithValue("@bar_kodu", Trim(txtBarcode.Text))
                ' Only the first matching row is read, so a barcode that maps to several stock
                ' codes uses whichever row the server returns first.
                Reader = cmd.ExecuteReader

                If Reader.Read Then
                    sBarcode = IfDBNull(Reader.Item("bar_stokkodu"), 0)
                End If
                Reader.Close()
            End If
        Else
            If Trim(txtBarcode.Text) <> "" Then
                'Okutulan barkodun stok kodu öğrenilir
                sSQL = "SELECT bar_stokkodu FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"

                ' The same lookup runs against the local database. The reader and command are
                ' disposed here because this path never needs dbConn.
                ceCmd = New SqlCeCommand
                ceCmd.Connection = dbConnCE
                ceCmd.CommandText = sSQL
                ceCmd.Parameters.AddWithValue("@bar_kodu", Trim(txtBarcode.Text))
                ceReader = ceCmd.ExecuteReader

                If ceReader.Read Then
                    sBarcode = IfDBNull(ceReader.Item("bar_stokkodu"), 0)
                End If
                ceReader.Close()
                ceReader.Dispose()

                ceCmd.Dispose()
            End If
        End If

        ' A flag of 1 reads orders from the remote server. Otherwise they come from the local
        ' database, even if the barcode lookup above opened dbConn.
        If glb_SipSevkOnlineSec = 1 Then
            'Mikro tablolarını online kullanıyoruz
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                End If
                bRemote = True
            End If
            ' Without a stock code, every open order is listed. With one, the EXISTS subquery
            ' keeps an order (series plus sequence) only if it has an open line for that stock.
            ' Miktar still sums the remaining quantity of all its open lines, and no customer
            ' title or delivery columns are returned.
            If sBarcode = "" Then
                If glb_OnlineCariKart = 1 Then
                    ' Miktar totals ordered minus delivered over the open lines only. For example,
                    ' lines of 10/4, 5/5 and 3/0 give 6 + 3 = 9, because the 5/5 line is filtered
                    ' out. The INNER JOIN drops orders whose customer code has no CARI_HESAPLAR
                    ' row, while the LEFT JOIN keeps orders with no delivery type, leaving those
                    ' columns null.
                    sSQL = "SELECT     SIPARISLER.sip_musteri_kod AS Cari_Kod, SIPARISLER.sip_evrakno_seri AS Evrak_Seri, SIPARISLER.sip_evrakno_sira AS Evrak_Sira, " _
                        & "   SIPARISLER.sip_tarih AS Tarih, SUM(SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) AS Miktar, CARI_HESAPLAR.cari_unvan1 AS Cari_Unvan1, " _
                        & "    TESLIM_TURLERI.tslt_kod AS TeslimKod, TESLIM_TURLERI.tslt_ismi AS TeslimIsmi " _
                        & " FROM         SIPARISLER WITH (NOLOCK) INNER JOIN " _
                        & "                       CARI_HESAPLAR (NOLOCK) ON SIPARISLER.sip_musteri_kod = CARI_HESAPLAR.cari_kod LEFT OUTER JOIN " _
                        & "                       TESLIM_TURLERI (NOLOCK) ON SIPARISLER.sip_teslimturu = TESLIM_TURLERI.tslt_kod " _
                        & " WHERE (1=1) " & sCariFilter & " AND (SIPARISLER.sip_depono=" & DepoNo & ") " _
                        & "AND (SIPARISLER.sip_tip=" & sip_tip & ") " _
                        & " AND (SIPARISLER.sip_kapat_fl = 0) " _
                        & " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " _
                        & " AND (SIPARISLER.sip_cins=" & sip_cins & ") " _
                        & " GROUP BY SIPARISLER.sip_musteri_kod, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira, SIPARISLER.sip_tarih, CARI_HESAPLAR.cari_unvan1, " _
                        & "  TESLIM_TURLERI.tslt_kod, TESLIM_TURLERI.tslt_ismi " _
                        & " ORDER BY SIPARISLER.sip_tarih, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira"

                Else
                    ' Same grouping without the customer title. The delivery columns are aliased
                    ' TeslimKod and TeslimIsmi, while the local queries use Teslim_Kodu and
                    ' Teslim_Ismi.
                    sSQL = "SELECT     SIPARISLER.sip_musteri_kod AS Cari_Kod, SIPARISLER.sip_evrakno_seri AS Evrak_Seri, SIPARISLER.sip_evrakno_sira AS Evrak_Sira, " _
                        & "  SIPARISLER.sip_tarih AS Tarih, SUM(SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) AS Miktar, TESLIM_TURLERI.tslt_kod AS TeslimKod, " _
                        & "   TESLIM_TURLERI.tslt_ismi AS TeslimIsmi " _
                        & "    FROM         SIPARISLER LEFT OUTER JOIN " _
                        & "                          TESLIM_TURLERI ON SIPARISLER.sip_teslimturu = TESLIM_TURLERI.tslt_kod " _
                        & " WHERE (1=1) " & sCariFilter & " AND (SIPARISLER.sip_depono=" & DepoNo & ") " _
                        & "AND (SIPARISLER.sip_tip=" & sip_tip & ") " _
                        & " AND (SIPARISLER.sip_kapat_fl = 0) " _
                        & " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " _
                        & " AND (SIPARISLER.sip_cins=" & sip_cins & ") " _
                        & "    GROUP BY SIPARISLER.sip_musteri_kod, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira, SIPARISLER.sip_tarih, TESLIM_TURLERI.tslt_kod, " _
                        & " TESLIM_TURLERI.tslt_ismi " _
                        & " ORDER BY SIPARISLER.sip_tarih, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira"

                End If
            Else
                'Barkod okutuldu, bu stok kodu hangi siparişlerde varsa onlara kısıtlanır
                sSQL = "SELECT     sip_musteri_kod AS Cari_Kod, sip_evrakno_seri AS Evrak_Seri, sip_evrakno_sira AS Evrak_Sira, sip_tarih AS Tarih, " _
                         & "          SUM(sip_miktar - sip_teslim_miktar) AS Miktar " _
                         & " FROM SIPARISLER " _
                         & " WHERE     (1 = 1) " & sCariFilter & " AND (sip_depono = " & DepoNo & ") AND (sip_kapat_fl = 0) AND " _
                         & "           (sip_miktar - sip_teslim_miktar > 0) AND (sip_tip = " & sip_tip & ") AND (sip_cins = " & sip_cins & ") AND EXISTS " _
                         & "              (SELECT     S2.sip_evrakno_seri " _
                         & " FROM SIPARISLER S2 " _
                         & "                WHERE      S2.sip_evrakno_seri = SIPARISLER.sip_evrakno_seri AND S2.sip_evrakno_sira = SIPARISLER.sip_evrakno_sira AND " _
                         & "                           S2.sip_stok_kod = '" & Replace(sBarcode, "'", "''") & "' AND (S2.sip_tip = " & sip_tip & ") AND (S2.sip_depono =  " & DepoNo & ") AND (S2.sip_kapat_fl = 0) AND " _
                         & "                                        (S2.sip_miktar - S2.sip_teslim_miktar > 0) AND (S2.sip_cins = " & sip_cins & ")) " _
                         & " GROUP BY sip_musteri_kod, sip_evrakno_seri, sip_evrakno_sira, sip_tarih " _
                         & " ORDER BY sip_tarih, sip_evrakno_seri, sip_evrakno_sira"
            End If
            ' The adapter uses the already open dbConn and fills the new table, which the grid
            ' then binds to in place of the old one.
            SDA = New SqlDataAdapter(sSQL, dbConn)
            SDA.Fill(dtSiparisList)

            With grSiparis
                .DataSource = dtSiparisList
                ' The current row is highlighted only when there is one, so an empty list is bound
                ' without a selection.
                If dtSiparisList.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With
            SDA.Dispose()

            ' Closes the connection only if this call opened it, whether for the barcode lookup or
            ' just above.
            If bRemote Then
                'Uzak Veritabanı Modu : SQL Server
                StopDBConn()
            End If
        Else
            ' The local queries also require bTransfer to be -1 or -2. Apart from that, the
            ' barcode restriction works as in the remote branch.
            If sBarcode = "" Then
                ' The flag works the other way round here: a value of 1 skips the local
                ' CARI_HESAPLAR join, and any other value adds it with the title column.
                If glb_OnlineCariKart = 1 Then
                    sSQL = "SELECT     SIPARISLER.sip_musteri_kod AS Cari_Kod, SIPARISLER.sip_evrakno_seri AS Evrak_Seri, SIPARISLER.sip_evrakno_sira AS Evrak_Sira, " _
                        & "  SIPARISLER.sip_tarih AS Tarih, SUM(SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) AS Miktar, TESLIM_TURLERI.tslt_kod AS Teslim_Kodu, " _
                        & "   TESLIM_TURLERI.tslt_ismi AS Teslim_Ismi " _
                        & "    FROM         SIPARISLER LEFT OUTER JOIN " _
                        & "                          TESLIM_TURLERI ON SIPARISLER.sip_teslimturu = TESLIM_TURLERI.tslt_kod " _
                        & " WHERE (1=1) " & sCariFilter & " AND (SIPARISLER.sip_depono=" & DepoNo & ") " _
                        & "AND (SIPARISLER.sip_tip=" & sip_tip & ") " _
                        & " AND (SIPARISLER.sip_kapat_fl = 0) " _
                        & " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " _
                        & " AND (SIPARISLER.sip_cins=" & sip_cins & ") AND (SIPARISLER.bTransfer=-1 OR SIPARISLER.bTransfer=-2) " _
                        & "    GROUP BY SIPARISLER.sip_musteri_kod, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira, SIPARISLER.sip_tarih, TESLIM_TURLERI.tslt_kod, " _
                        & "  TESLIM_TURLERI.tslt_ismi " _
                        & " ORDER BY SIPARISLER.sip_tarih, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira"

                Else
                    ' The INNER JOIN drops local orders whose customer is missing from the local
                    ' CARI_HESAPLAR. cari_unvan1 is added to GROUP BY so it can be selected.
                    sSQL = "SELECT     SIPARISLER.sip_musteri_kod AS Cari_Kod, SIPARISLER.sip_evrakno_seri AS Evrak_Seri, SIPARISLER.sip_evrakno_sira AS Evrak_Sira, " _
                        & "   SIPARISLER.sip_tarih AS Tarih, SUM(SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) AS Miktar, " _
                        & "    CARI_HESAPLAR.cari_unvan1 AS Cari_Unvan1, TESLIM_TURLERI.tslt_kod AS Teslim_Kodu, TESLIM_TURLERI.tslt_ismi AS Teslim_Ismi " _
                        & " FROM         SIPARISLER INNER JOIN " _
                        & "                       CARI_HESAPLAR ON SIPARISLER.sip_musteri_kod = CARI_HESAPLAR.cari_kod LEFT OUTER JOIN " _
                        & "                       TESLIM_TURLERI ON SIPARISLER.sip_teslimturu = TESLIM_TURLERI.tslt_kod " _
                        & " WHERE (1=1) " & sCariFilter & " AND (SIPARISLER.sip_depono=" & DepoNo & ") " _
                        & "AND (SIPARISLER.sip_tip=" & sip_tip & ") " _
                        & " AND (SIPARISLER.sip_kapat_fl = 0) " _
                        & " AND ((SIPARISLER.sip_miktar - SIPARISLER.sip_teslim_miktar) > 0) " _
                        & " AND (SIPARISLER.sip_cins=" & sip_cins & ") AND (SIPARISLER.bTransfer=-1 OR SIPARISLER.bTransfer=-2) " _
                        & " GROUP BY SIPARISLER.sip_musteri_kod, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira, SIPARISLER.sip_tarih, TESLIM_TURLERI.tslt_kod, " _
                        & "  TESLIM_TURLERI.tslt_ismi, CARI_HESAPLAR.cari_unvan1 " _
                        & " ORDER BY SIPARISLER.sip_tarih, SIPARISLER.sip_evrakno_seri, SIPARISLER.sip_evrakno_sira"
                End If
            Else
                'Barkod okutuldu, bu stok kodu hangi siparişlerde varsa onlara kısıtlanır
                sSQL = "SELECT     sip_musteri_kod AS Cari_Kod, sip_evrakno_seri AS Evrak_Seri, sip_evrakno_sira AS Evrak_Sira, sip_tarih AS Tarih, " _
                        & "          SUM(sip_miktar - sip_teslim_miktar) AS Miktar " _
                        & " FROM SIPARISLER " _
                        & " WHERE     (1 = 1) " & sCariFilter & " AND (sip_depono = " & DepoNo & ") AND (sip_kapat_fl = 0) AND " _
                        & "           (sip_miktar - sip_teslim_miktar > 0) AND (sip_tip = " & sip_tip & ") AND (sip_cins = " & sip_cins & ") AND EXISTS " _
                        & "              (SELECT     S2.sip_evrakno_seri " _
                        & " FROM SIPARISLER S2 " _
                        & "                WHERE      S2.sip_evrakno_seri = SIPARISLER.sip_evrakno_seri AND S2.sip_evrakno_sira = SIPARISLER.sip_evrakno_sira AND " _
                        & "                           S2.sip_stok_kod = '" & Replace(sBarcode, "'", "''") & "' AND (S2.sip_tip = " & sip_tip & ") AND (S2.sip_depono =  " & DepoNo & ") AND (S2.sip_kapat_fl = 0) AND " _
                        & "                                        (S2.sip_miktar - S2.sip_teslim_miktar > 0) AND (S2.sip_cins = " & sip_cins & ")) " _
                        & " GROUP BY sip_musteri_kod, sip_evrakno_seri, sip_evrakno_sira, sip_tarih " _
                        & " ORDER BY sip_tarih, sip_evrakno_seri, sip_evrakno_sira"
            End If
            ' dbConnCE is used as it is; this method never opens or closes it.
            ceDA = New SqlCeDataAdapter(sSQL, dbConnCE)
            ceDA.Fill(dtSiparisList)

            With grSiparis
                .DataSource = dtSiparisList
                If dtSiparisList.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With
            ceDA.Dispose()
            ' Even on the local path, dbConn may have been opened for an online barcode lookup and
            ' is closed here.
            If bRemote Then
                StopDBConn()
            End If
            ' The barcode box is cleared after a local refresh, so the next refresh lists orders
            ' without the stock restriction.
            txtBarcode.Text = ""
        End If


        ' Keeps a successful run from falling through into the error handler.
        Exit Sub
Err_:
        ' Closing an already-closed reader does nothing, so this is harmless after a lookup that
        ' finished normally.
        If Not IsNothing(ceReader) Then ceReader.Close()
        If Not IsNothing(Reader) Then Reader.Close()

        If bRemote Then
            StopDBConn()
        End If

        ' Shows the error number and description under the method name; the grid keeps its
        ' previous contents.
        MsgBox("(RefreshList) Hata :" & Err.Number & "-" & Err.Description)
    End Sub
End Class
