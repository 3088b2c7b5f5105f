' Shows a dialog that lists the sale price rows of one stock code and lets the user pick one of
' them. FormShow stores the code, sizes the form to the screen's working area, fills the list
' through RefreshList and then blocks in ShowDialog. RefreshList reads from the server through
' SqlClient when glb_OnlineStokKartlari is 1, and otherwise from the local SQL Server CE database,
' giving the same column layout. On OK, the focused row's record number is loaded into
' cSTOK_SATIS_FIYAT_LISTELERI and Result becomes Ok, so callers read both after FormShow returns.
Imports System.Data.SqlClient

Imports System.Data.SqlServerCe

Public Class frmStokSatisFiyatListeleri
    ''' <summary>
    ''' Stays Cancel unless OK loads a row, so closing the form any other way reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Filled by btnTamam_Click; callers should read it only when Result is Ok.
    ''' </summary>
    Public cSTOK_SATIS_FIYAT_LISTELERI As New clsSTOK_SATIS_FIYAT_LISTELERI(True)
    Dim sto_kod As String

    Public Sub FormShow(ByVal sto_kod_ As String)
        ' Must be set before RefreshList, because both queries filter on it.
        sto_kod = sto_kod_

        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        RefreshList()

        Me.ShowDialog()
    End Sub

    Private Sub RefreshList()
        ' Any runtime error jumps to hata, which closes whichever reader is open, drops a
        ' connection opened here and shows Err's number and text.
        On Error GoTo hata

        ' True only when this method opened dbConn itself, so a connection that was already open
        ' is left open afterwards.
        Dim bDisconnect As Boolean = False
        Dim lwItem As ListViewItem
        Dim readerCE As SqlCeDataReader
        Dim reader As SqlDataReader

        lwList.Items.Clear()

        If glb_OnlineStokKartlari = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                ' If the connection can't be opened, the list stays empty.
                If StartDBConn() = False Then Exit Sub
                bDisconnect = True
            End If

            Dim dbCmd As New SqlCommand


            dbCmd.Connection = dbConn
            dbCmd.CommandText = "SELECT     " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_RECid_RECno," & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_deposirano,  " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_iskontokod,   " & _
                "STOKLAR.sto_isim  " & _
                "FROM         STOK_SATIS_FIYAT_LISTELERI WITH (NOLOCK) " & _
                "INNER JOIN  STOKLAR WITH (NOLOCK) " & _
                "ON STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = STOKLAR.sto_kod " & _
                " WHERE STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = @sto_kod"
            ' A Nothing code is bound as an empty string instead.
            dbCmd.Parameters.Add(New SqlParameter("@sto_kod", If(sto_kod, "")))

            reader = dbCmd.ExecuteReader

            Do While reader.Read()
                lwItem = New ListViewItem

                ' Columns are the record number as item text, then list no, depot no, price,
                ' currency code, stock code, name and discount code. btnTamam_Click reads the
                ' record number back from Text. Null values show as 0, except the discount code,
                ' which shows as empty.
                lwItem.Text = IfDBNull(reader!sfiyat_RECid_RECno, 0)
                lwItem.SubItems.Add(IfDBNull(reader!sfiyat_listesirano, 0))
                lwItem.SubItems.Add(IfDBNull(reader!sfiyat_deposirano, 0))

                ' For example, 1234.5 shows as 1,234.50, with separators taken from the current
                ' culture.
                lwItem.SubItems.Add(Format(IfDBNull(reader!sfiyat_fiyati, 0), "#,##0.00"))

                ' A null currency number becomes 0 before it is turned into a code.
                lwItem.SubItems.Add(GetDovizKoduFromDovizNo(IfDBNull(reader!sfiyat_doviz, 0)))
                lwItem.SubItems.Add(IfDBNull(reader!sfiyat_stokkod, 0))
                lwItem.SubItems.Add(IfDBNull(reader!sto_isim, 0))
                lwItem.SubItems.Add(IfDBNull(reader!sfiyat_iskontokod, ""))

                lwList.Items.Add(lwItem)


            Loop
            reader.Close()
            dbCmd.Dispose()
            ' Closes the connection only when it was opened above.
            If bDisconnect = True Then StopDBConn()

        Else
            Dim dbCmdC As New SqlCeCommand

            ' The local connection is used as it is, with no state check.
            dbCmdC.Connection = dbConnCE
            ' Uses the same columns as the server query but without the NOLOCK hints, so the fill
            ' loop below mirrors the online one.
            dbCmdC.CommandText = "SELECT     " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_RECid_RECno," & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_listesirano, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_deposirano,  " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_fiyati, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_doviz, " & _
                "STOK_SATIS_FIYAT_LISTELERI.sfiyat_iskontokod,   " & _
                "STOKLAR.sto_isim  " & _
                "FROM         STOK_SATIS_FIYAT_LISTELERI " & _
                "INNER JOIN  STOKLAR " & _
                "ON STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = STOKLAR.sto_kod " & _
                " WHERE STOK_SATIS_FIYAT_LISTELERI.sfiyat_stokkod = @sto_kod"
            dbCmdC.Parameters.Add(New SqlCeParameter("@sto_kod", If(sto_kod, "")))

            readerCE = dbCmdC.ExecuteReader

            Do While readerCE.Read()
                lwItem = New ListViewItem

                lwItem.Text = IfDBNull(readerCE!sfiyat_RECid_RECno, 0)
                lwItem.SubItems.Add(IfDBNull(readerCE!sfiyat_listesirano, 0))
                lwItem.SubItems.Add(IfDBNull(readerCE!sfiyat_deposirano, 0))

                lwItem.SubItems.Add(Format(IfDBNull(readerCE!sfiyat_fiyati, 0), "#,##0.00"))

                lwItem.SubItems.Add(GetDovizKoduFromDovizNo(IfDBNull(readerCE!sfiyat_doviz, 0)))
                lwItem.SubItems.Add(IfDBNull(readerCE!sfiyat_stokkod, 0))
                lwItem.SubItems.Add(IfDBNull(readerCE!sto_isim, 0))
                lwItem.SubItems.Add(IfDBNull(readerCE!sfiyat_iskontokod, ""))

                lwList.Items.Add(lwItem)


            Loop
            readerCE.Close()
            readerCE.Dispose()
            dbCmdC.Dispose()

        End If

        Exit Sub
hata:
        If bDisconnect = True Then StopDBConn()
        If readerCE IsNot Nothing Then readerCE.Close()
        If reader IsNot Nothing Then reader.Close()

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        ' With nothing focused or a non-numeric record number, the dialog stays open and Result
        ' stays Cancel.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub

        cSTOK_SATIS_FIYAT_LISTELERI.sfiyat_RECno = lwList.FocusedItem.Text

        ' A flag of 0 loads the row locally, and any other value loads it from the server.
        If glb_OnlineStokKartlari = 0 Then
            cSTOK_SATIS_FIYAT_LISTELERI.Select_Local()
        Else
            cSTOK_SATIS_FIYAT_LISTELERI.Select_Online()
        End If

        ' Set only after the row is loaded, so Ok always comes with a filled record.
        Me.Result = MsgBoxResult.Ok

        Me.Close()
    End Sub
End Class
