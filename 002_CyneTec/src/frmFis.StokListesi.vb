' Lists stock items in a read-only grid, lets the user search them with filters, and adds a
' double-clicked item to the document. cmdListele_Click fills dt, the "STOKLAR" table built by
' Initialize_DataGrid, and binds it to the grid. The data comes from the remote SQL Server
' connection or the local SQL Server CE connection, chosen by glb_OnlineStokKartlari. Moving the
' current row shows that stock's balance. A double-click checks demo limits, stop flags and
' purchase conditions before passing the row's record number to ListedenEkle. The stop-flag
' filters in the search and the blocking checks on double-click use the same groups of document
' types.
Imports CyneTec.modDatabase
Imports CyneTec.modUtility

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Stok Listesi"

    ''' <summary>
    ''' Creates dt and the grid's table style. The hidden record number is at grid column 0 and the
    ''' stock code at column 2, and the other handlers read cells by those indices.
    ''' </summary>
    Private Sub Initialize_DataGrid()
        On Error GoTo hata
        dt = New DataTable("STOKLAR")

        Dim obdgcTemp As clsDataGridColumns
        Dim gridformat As New ArrayList

        'Column - RecNo
        obdgcTemp = New clsDataGridColumns()
        With obdgcTemp
            .MappingName = "sto_RECno"
            .HeaderText = ""
            .Type = eType._INTEGER
            ' A width of 0 hides the record number but keeps it at column 0, where
            ' dgList_DoubleClick reads it.
            .Width = 0
        End With
        gridformat.Add(obdgcTemp)

        'Column - sto_isim
        obdgcTemp = New clsDataGridColumns()
        With obdgcTemp
            .MappingName = "sto_isim"
            .HeaderText = "Stok İsim"
            .Type = eType._STRING
            .Width = 200
        End With
        gridformat.Add(obdgcTemp)


        'Column - sto_kod
        obdgcTemp = New clsDataGridColumns()
        With obdgcTemp
            .MappingName = "sto_kod"
            .HeaderText = "Stok Kod"
            .Type = eType._STRING
            .Width = 100
        End With
        gridformat.Add(obdgcTemp)


        ' The style is keyed by the same name as dt, so the columns appear in this order rather
        ' than in the order of the SELECT list.
        dgList.TableStyles.Add(DataGridColumnsFormat("STOKLAR", gridformat))
        dgList.RowHeadersVisible = False
        ' Display-only, with no new-row line: with one, Mono's read-only grid fails when an empty list gets the focus.
        dgList.ReadOnly = True
        dt.DefaultView.AllowNew = False
        ' An empty list until the search binds dt: Mono's grid needs one when the focus leaves it.
        dgList.DataSource = New ArrayList

        ' Leaves before the handler label so a successful setup shows no message.
        Exit Sub
hata:
        ' Errors are only reported, so the grid may stay partly set up.
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    ''' <summary>
    ''' Changing the main group reloads the sub-group list, so the sub-group filter follows the
    ''' chosen main group.
    ''' </summary>
    Private Sub cboAnaGrup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAnaGrup.SelectedIndexChanged
        LoadCombo_AltGrup()
    End Sub

    Private Sub cboAltGrup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAltGrup.SelectedIndexChanged

    End Sub

    Private Sub cboKategori_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKategori.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Builds a parameterised WHERE clause from the filters and fills dt. The loop makes a second
    ''' pass only when the first fill returned no rows; after that the loop ends whether or not rows
    ''' were found.
    ''' </summary>
    Private Sub cmdListele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListele.Click
        On Error GoTo hata

        Dim alSplitList As ArrayList
        Dim sSektorKodList As String
        Dim bContinue As Boolean
        Dim bSonuc As Boolean
        Dim bCloseConn As Boolean

        bContinue = True
        bSonuc = False
        bCloseConn = False

        ' Index 0 of each combo counts as "no filter", matching the "> 0" checks below. The
        ' warning appears only when no filter is set and bStokAcilistaListele is 0; Cancel stops
        ' the search.
        If Trim(txtKodIsim.Text) = "" And bStokAcilistaListele = 0 And cboAltGrup.SelectedIndex = 0 And cboAnaGrup.SelectedIndex = 0 And cboKategori.SelectedIndex = 0 Then
            If MsgBox("Filtre boş! Devam edilsin mi?", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        Do While True

            Dim iSektor As Integer
            ' Holds " AND ..." fragments that are appended after "WHERE 1=1", so each filter can
            ' be added or left out on its own.
            Dim sqlText As String = ""
            Dim sqlQuery As String
            ' Parameter names and values are kept in two lists with matching indices, and both
            ' adapters read them pair by pair.
            Dim alParamNames As New ArrayList
            Dim alParamValues As New ArrayList

            'Ana Grup Filtresi
            If cboAnaGrup.SelectedIndex > 0 Then
                ' LIKE without added wildcards matches the combo text as given; any % or _ inside
                ' it still acts as a wildcard.
                sqlText += " AND sto_anagrup_kod Like @anagrup"
                alParamNames.Add("@anagrup")
                alParamValues.Add(cboAnaGrup.Text)
            End If

            'Alt Grup Filtresi
            If cboAltGrup.SelectedIndex > 0 Then
                sqlText += " AND sto_altgrup_kod Like @altgrup"
                alParamNames.Add("@altgrup")
                alParamValues.Add(cboAltGrup.Text)
            End If

            'Kategori Filtresi
            If cboKategori.SelectedIndex > 0 Then
                sqlText += " AND sto_kategori_kodu Like @kategori"
                alParamNames.Add("@kategori")
                alParamValues.Add(cboKategori.Text)
            End If


            'Pozisyon Bayrakları 
            If glb_bPozisyonBayraklariniDikkateAl = 1 Then
                If EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
                    EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
                    EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or _
                    EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
                    EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis _
                Then
                    sqlText += " AND sto_satis_dursun = 0"
                End If

                If EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis _
                Then
                    sqlText += " AND sto_malkabul_dursun = 0"
                End If

                If EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or _
                EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or _
                EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi _
                Then
                    sqlText += " AND sto_siparis_dursun = 0"
                End If
            End If

            'Sektör Kodu Kısıtı
            If Trim(glb_sStokSektorKodKisit) <> "" Then
                alSplitList = New ArrayList
                ' Each comma-separated code becomes its own parameter. For example, "A,B" gives
                ' "@sektor0,@sektor1" with the values "A" and "B", which yields "IN
                ' (@sektor0,@sektor1)".
                alSplitList.AddRange(Split(glb_sStokSektorKodKisit, ","))
                sSektorKodList = ""
                For iSektor = 0 To alSplitList.Count - 1
                    sSektorKodList = sSektorKodList & "@sektor" & iSektor
                    alParamNames.Add("@sektor" & iSektor)
                    alParamValues.Add(alSplitList(iSektor))
                    ' Adds a comma after every code except the last.
                    If alSplitList.Count - 1 <> iSektor Then sSektorKodList += ","
                Next
                sqlText += " AND sto_sektor_kodu IN (" & sSektorKodList & ")"
            End If

            'İsim Filtresi
            If Trim(txtKodIsim.Text) <> "" Then
                sqlText += " AND (sto_isim) Like @isim "
                alParamNames.Add("@isim")
                ' The trimmed text gets % on both sides, so any name containing it matches. For
                ' example, "vida" becomes "%vida%".
                alParamValues.Add("%" & Trim(txtKodIsim.Text) & "%")
            End If

            ' With only the name filter set, this gives "... WHERE 1=1 AND sto_pasif_fl = 0  AND
            ' (sto_isim) Like @isim   ORDER BY sto_kod". Inactive stocks are always excluded.
            sqlQuery = "SELECT sto_RECno,sto_kod,sto_isim FROM STOKLAR WHERE 1=1 AND sto_pasif_fl = 0 " & sqlText & "  ORDER BY sto_kod"

            ' Unbound during the fill: a grid bound to an empty list that gets its first row ignores every later change of
            ' its current row under Mono. An empty copy of dt with no new-row line, so an early exit leaves it bound and the
            ' table style keeps its columns (Mono empties them when the grid takes a list of another name).
            dgList.DataSource = New DataView(dt.Clone()) With {.AllowNew = False}
            ' Fill appends rows, so the previous result must be cleared first.
            dt.Rows.Clear()
            If glb_OnlineStokKartlari = 1 Then
                ' The connection is opened only if it is closed. bCloseConn records that this
                ' method opened it, so this method, or its error handler, closes it again.
                If dbConn.State <> ConnectionState.Open Then
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                        Exit Sub
                    Else
                        bCloseConn = True
                    End If
                End If

                Dim dataAdapter As New SqlClient.SqlDataAdapter(sqlQuery, dbConn)
                For iParam As Integer = 0 To alParamNames.Count - 1
                    dataAdapter.SelectCommand.Parameters.Add(New SqlClient.SqlParameter(CStr(alParamNames(iParam)), alParamValues(iParam)))
                Next
                dataAdapter.Fill(dt)
                ' Only a filled table counts as a result. An empty first fill jumps to Devam and
                ' runs the loop once more.
                If dt.Rows.Count() >= 1 Then bSonuc = True

                If bSonuc = False And bContinue = True Then
                    bContinue = False
                    GoTo Devam
                End If

                ' Reached after a non-empty fill or after the second pass, so a connection opened
                ' here is closed on both paths.
                If bCloseConn = True Then StopDBConn()

            Else
                ' The local connection is used as it is; this method neither opens nor closes it.
                Dim DBCEAdapter As New SqlServerCe.SqlCeDataAdapter(sqlQuery, dbConnCE)
                For iParam As Integer = 0 To alParamNames.Count - 1
                    DBCEAdapter.SelectCommand.Parameters.Add(New SqlServerCe.SqlCeParameter(CStr(alParamNames(iParam)), alParamValues(iParam)))
                Next
                DBCEAdapter.Fill(dt)
                If dt.Rows.Count() >= 1 Then bSonuc = True
                If bSonuc = False And bContinue = True Then
                    bContinue = False
                    GoTo Devam
                End If

            End If

            Exit Do
Devam:
        Loop

        dgList.DataSource = dt

        Exit Sub
hata:
        ' Closes a connection this method opened, so a failed fill does not leave it open.
        If bCloseConn = True Then StopDBConn()
        MsgBox("(cmdListele) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next
        ' Switches the soft input panel on or off. Any failure is ignored.
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub

    Private Sub frmFis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs the form's startup settings when the form loads.
        InitialSettings()
    End Sub


    Private Sub dgList_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgList.CurrentCellChanged
        ' With no visible rows there is no current row to read, so the balance is left unchanged.
        If dgList.VisibleRowCount <= 0 Then
            Exit Sub
        End If
        ' Column 2 is sto_kod in the table style. The balance is looked up for that code in the
        ' output warehouse cDEPOLAR_Cikis.dep_no.
        lblBakiye.Text = GetStokBakiye(cDEPOLAR_Cikis.dep_no, dgList.Item(dgList.CurrentRowIndex, 2))
    End Sub

    ''' <summary>
    ''' Adds the current grid row to the document after several checks. Any check that fails shows a
    ''' message and stops without adding anything.
    ''' </summary>
    Private Sub dgList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgList.DoubleClick
        On Error GoTo hata

        'Demo verisyonunda 5 üründen fazla ürün eklenmesini engelle
        If glb_Demo = True Then
            ' In demo mode, once 5 movement lines exist in clSTOK_HAREKETLERI, no more can be
            ' added.
            If clSTOK_HAREKETLERI.Count >= 5 Then
                MsgBox("Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If
        If dgList.VisibleRowCount <= 0 Then
            Exit Sub
        End If

        Dim dtSource As New DataTable
        Dim dgCurrent As System.Windows.Forms.DataGridCell
        Dim iRow As Long
        Dim drSource As DataRow
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim dbReader As SqlClient.SqlDataReader
        Dim bSatisDurdurulmus As Integer = 0
        Dim bSiparisDurdurulmus As Integer = 0
        Dim bAlisDurdurulmus As Integer = 0
        Dim bCloseConn As Boolean = False
        Dim sSatinalmaSartliStokKayitno As Long

        With dgList
            dgCurrent = .CurrentCell
            iRow = dgCurrent.RowNumber
            ' The cast expects the grid to be bound to a DataTable, which holds after a completed
            ' search. The grid's row number then indexes that table's rows.
            dtSource = .DataSource
            drSource = dtSource.Rows(iRow)
        End With


        'Satış, Alış, Sipariş Durdurulmuş bayrakları kontrol et. eğer varsa ürünü ekleme
        If glb_bPozisyonBayraklariniDikkateAl = 1 Then

            'Yerel Stok Kartları
            If glb_OnlineStokKartlari = 0 Then
                ' Reads the stop flags for this stock code in the output warehouse from the local
                ' database.
                Dim dbCCMD As New SqlServerCe.SqlCeCommand
                dbCCMD.Connection = dbConnCE

                dbCCMD.CommandText = "SELECT     sdp_satisdursun, sdp_sipdursun, sdp_malkabuldursun " & _
                "FROM         STOK_DEPO_DETAYLARI " & _
                "WHERE     (sdp_depo_kod = @stokkod) " & _
                "AND (sdp_depo_no = @depono)"
                dbCCMD.Parameters.Add(New SqlServerCe.SqlCeParameter("@stokkod", drSource("sto_kod")))
                dbCCMD.Parameters.Add(New SqlServerCe.SqlCeParameter("@depono", cDEPOLAR_Cikis.dep_no))

                dbReaderCE = dbCCMD.ExecuteReader

                ' Only the first matching row is used. If no row matches, all three flags stay 0
                ' and the item is allowed.
                While dbReaderCE.Read
                    bSatisDurdurulmus = CInt(dbReaderCE("sdp_satisdursun"))
                    bSiparisDurdurulmus = CInt(dbReaderCE("sdp_sipdursun"))
                    bAlisDurdurulmus = CInt(dbReaderCE("sdp_malkabuldursun"))
                    Exit While
                End While
                dbReaderCE.Close()
                dbReaderCE.Dispose()

            Else 'Online Stok Kartları

                ' Uses the same pattern as the search: open only if closed, and close afterwards
                ' only if opened here.
                If dbConn.State <> ConnectionState.Open Then
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                        Exit Sub
                    Else
                        bCloseConn = True
                    End If
                End If


                Dim dbCCMD As New SqlClient.SqlCommand
                dbCCMD.Connection = dbConn

                dbCCMD.CommandText = "SELECT     sdp_satisdursun, sdp_sipdursun, sdp_malkabuldursun " & _
                "FROM         STOK_DEPO_DETAYLARI WITH (NOLOCK)  " & _
                "WHERE     (sdp_depo_kod = @stokkod) " & _
                "AND (sdp_depo_no = @depono)"
                dbCCMD.Parameters.Add(New SqlClient.SqlParameter("@stokkod", drSource("sto_kod")))
                dbCCMD.Parameters.Add(New SqlClient.SqlParameter("@depono", cDEPOLAR_Cikis.dep_no))

                dbReader = dbCCMD.ExecuteReader

                While dbReader.Read
                    bSatisDurdurulmus = CInt(dbReader("sdp_satisdursun"))
                    bSiparisDurdurulmus = CInt(dbReader("sdp_sipdursun"))
                    bAlisDurdurulmus = CInt(dbReader("sdp_malkabuldursun"))
                    Exit While
                End While
                dbReader.Close()
                dbCCMD.Dispose()

                ' The remote connection is closed before the flag checks below, because their Exit
                ' Sub paths do not close it.
                If bCloseConn = True Then StopDBConn()
            End If


            ' The blocking checks use the same groups of document types as the search filters. A
            ' flag blocks the item only for its own group.
            If (EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or _
             EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
             EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
             EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or _
             EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
             EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
             EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or _
             EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
             EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis _
            ) And bSatisDurdurulmus = 1 Then
                MsgBox("Ürünün satışı durdurulmuş!", MsgBoxStyle.Information)
                Exit Sub
            End If

            If (EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis _
           ) And bAlisDurdurulmus = 1 Then
                MsgBox("Ürünün alımı durdurulmuş!", MsgBoxStyle.Information)
                Exit Sub
            End If

            If (EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Or _
                EvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi Or _
                EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi _
           ) And bSiparisDurdurulmus = 1 Then
                MsgBox("Sipariş durdurulmuş!", MsgBoxStyle.Information)
                Exit Sub
            End If


        End If

        'Teslimat geçmişi varsa irsaliye üzerinden malkabul yapılması istenmiştir.

        If glb_OnlineStokKartlari = 1 And _
            glb_bStokSatinalmaSartindaVarsaKabulet = 1 And _
            (EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or _
                EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis) Then


            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bCloseConn = True
                End If
            End If

            Dim dbCCMD As New SqlClient.SqlCommand
            dbCCMD.Connection = dbConn

            dbCCMD.CommandText = "SELECT     sas_RECno FROM         SATINALMA_SARTLARI WITH (NOLOCK) " & _
            "WHERE sas_stok_kod = @stokkod AND sas_cari_kod = @carikod"
            dbCCMD.Parameters.Add(New SqlClient.SqlParameter("@stokkod", drSource("sto_kod")))
            dbCCMD.Parameters.Add(New SqlClient.SqlParameter("@carikod", cCARI_HESAPLAR.cari_kod))

            ' If no row matches, ExecuteScalar returns Nothing, which converts to 0, so the check
            ' below blocks the item.
            sSatinalmaSartliStokKayitno = dbCCMD.ExecuteScalar
            dbCCMD.Dispose()

            ' The connection is closed before the check, so the rejecting Exit Sub does not leave
            ' it open.
            If bCloseConn = True Then StopDBConn()

            If sSatinalmaSartliStokKayitno <= 0 Then
                MsgBox("Ürün satınalma şartında bulunmadığından alışı yapılamaz!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        ' Column 0 holds sto_RECno, the hidden record number, which identifies the stock to add.
        ListedenEkle(dgList.Item(dgList.CurrentRowIndex, 0))
        Exit Sub
hata:
        ' Readers that were never opened are Nothing, so only open ones are closed. A connection
        ' opened by this method is then closed before the error is shown.
        If dbReaderCE IsNot Nothing AndAlso dbReaderCE.IsClosed = False Then dbReaderCE.Close()
        If dbReader IsNot Nothing AndAlso dbReader.IsClosed = False Then dbReader.Close()
        If bCloseConn = True Then StopDBConn()

        MsgBox("HATA(dgList_DoubleClick): " & Err.Number & " - " & Err.Description)
    End Sub

#End Region
End Class
