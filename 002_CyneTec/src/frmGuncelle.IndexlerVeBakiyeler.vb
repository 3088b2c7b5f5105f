' Keeps a local SQL Server Compact database in step with a SQL Server database and drives several
' download actions of the update form. Deletions logged on the server are replayed locally one
' table at a time, with a stored last-deleted date per table marking how far each table has been
' processed. A set of index builders adds indexes to the local tables. The download routines share
' one sequence: disable the form's controls, connect with StartDBConn, run the update, then call
' StopDBConn and EnableControls. The routines share dbConn, dbConnCE, bProses, glb_ProsesCanceled,
' Timer1, ProgressBar1 and the txtState status box.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient


Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs in two phases: first it collects, for every table named in the server's
	''' DELETED_RECORDS, the local last-deleted date; then, per table, it fetches newer server
	''' entries, deletes the matching local rows and stores the newest date seen. An early exit
	''' after a failed connection returns False, and so does the error path if RaiseError returns.
	''' </summary>
	Private Function DeleteDeletedRecordsFromLocalDatabase() As Boolean
		On Error GoTo PROC_ERR

		Dim sTableName As String
		Dim sdt As SqlDataReader
        Dim CmdServer As SqlCommand = New SqlCommand
        Dim CmdLocal As SqlCeCommand = New SqlCeCommand
		Dim deletedRecs As ArrayList = New ArrayList
        Dim deletedRecsLocalTable As ArrayList = New ArrayList
		Dim tempDeletedRecord As clsDeletedRecords
		Dim tempLocalDeletedRecord As clsDeletedRecordsLocalTable
		Dim i, n As Long
        ' Starts at 1900-01-01, the same default used wherever no stored or server date exists.
        Dim LastDeleteDate As DateTime = DateSerial(1900, 1, 1)
		Dim sdtLocal As SqlCeDataReader


        ' Only the server connection is opened here; dbConnCE must already be open when this runs.
        If dbConn.State <> ConnectionState.Open Then
			If Not StartDBConn() Then Exit Function
		End If

        CmdLocal.Connection = dbConnCE
        CmdServer.Connection = dbConn
        ' The IF EXISTS guard means a server without DELETED_RECORDS returns no rows, so nothing
        ' is deleted and no date is written.
        CmdServer.CommandText = _
            "IF EXISTS (SELECT name FROM sysobjects WHERE name='DELETED_RECORDS') SELECT DISTINCT del_TableName FROM DELETED_RECORDS"
        sdt = CmdServer.ExecuteReader()
        While sdt.Read
            sTableName = IfDBNull(sdt("del_TableName"), "")
            CmdLocal.CommandText = _
                "SELECT * FROM tbDELETED_RECORDS_LOCAL_TABLE WHERE del_TableName = @TableName"
            CmdLocal.Parameters.Clear()
            CmdLocal.Parameters.Add(New SqlCeParameter("@TableName", sTableName))
            tempLocalDeletedRecord = New clsDeletedRecordsLocalTable
            tempLocalDeletedRecord.TableName = sTableName

            sdtLocal = CmdLocal.ExecuteReader
            ' A table with no local date row starts from 1900-01-01, so all of its server entries
            ' are replayed on the first pass.
            If sdtLocal.Read Then
                tempLocalDeletedRecord.LastDeletedDate = IfDBNull(sdtLocal("del_LastDeletedDate"), DateSerial(1900, 1, 1))
            Else
                tempLocalDeletedRecord.LastDeletedDate = DateSerial(1900, 1, 1)
            End If
            sdtLocal.Close()
            sdtLocal.Dispose()

            deletedRecsLocalTable.Add(tempLocalDeletedRecord)
        End While
		' The reader must be closed before the loop below reuses CmdServer and dbConn for its own
		' query.
		sdt.Close()


        For i = 0 To deletedRecsLocalTable.Count - 1
            ' The newest date starts from this table's stored date, so one table's date never
            ' carries over into the next and a pass with no deletions keeps the stored date.
            tempLocalDeletedRecord = deletedRecsLocalTable(i)
            LastDeleteDate = tempLocalDeletedRecord.LastDeletedDate
            deletedRecs = New ArrayList

            ' The filter uses >= so an entry whose date equals the stored date is fetched again.
            ' Example: a stored date of 10:00 and entries at 10:00 and 10:05 fetch both rows, and
            ' the stored date becomes 10:05. On the next run the 10:05 entry is replayed, and its
            ' DELETE simply affects no rows.
            CmdServer.CommandText = "IF EXISTS (SELECT name FROM sysobjects WHERE name='DELETED_RECORDS') SELECT * FROM DELETED_RECORDS WHERE del_DeletedDate >= " & SQLDateTime(tempLocalDeletedRecord.LastDeletedDate) & " AND del_TableName = @TableName"
            CmdServer.Parameters.Clear()
            CmdServer.Parameters.Add(New SqlParameter("@TableName", tempLocalDeletedRecord.TableName))
            sdt = CmdServer.ExecuteReader()
            While sdt.Read
                tempDeletedRecord = New clsDeletedRecords
                tempDeletedRecord.ItemRECno = IfDBNull(sdt("del_ItemRECno"), 0)
                tempDeletedRecord.TableName = IfDBNull(sdt("del_TableName"), 0)
                tempDeletedRecord.ColumnName = IfDBNull(sdt("del_ColumnName"), 0)
                tempDeletedRecord.DeletedDate = IfDBNull(sdt("del_DeletedDate"), DateSerial(1900, 1, 1))
                deletedRecs.Add(tempDeletedRecord)
            End While
            sdt.Close()

            CmdLocal.Parameters.Clear()
            ' Each entry deletes by one column value. For example, a table of STOKLAR, a column of
            ' sto_RECno and an ItemRECno of 42 give DELETE FROM [STOKLAR] WHERE [sto_RECno] = 42.
            For n = 0 To deletedRecs.Count - 1
                tempDeletedRecord = deletedRecs(n)
                If tempDeletedRecord.DeletedDate > LastDeleteDate Then LastDeleteDate = tempDeletedRecord.DeletedDate
                ' Doubling any ']' keeps a table or column name inside its square brackets.
                CmdLocal.CommandText = "DELETE FROM [" & Replace(tempDeletedRecord.TableName, "]", "]]") & "] WHERE [" & Replace(tempDeletedRecord.ColumnName, "]", "]]") & "] = " & tempDeletedRecord.ItemRECno & ""
                CmdLocal.ExecuteNonQuery()
            Next

            ' The @TableName parameter added for this UPDATE stays on CmdLocal, so the INSERT
            ' below reuses it.
            CmdLocal.CommandText = "UPDATE tbDELETED_RECORDS_LOCAL_TABLE SET del_LastDeletedDate=" & SQLDateTime(LastDeleteDate) & " WHERE del_TableName = @TableName"
            CmdLocal.Parameters.Clear()
            CmdLocal.Parameters.Add(New SqlCeParameter("@TableName", tempLocalDeletedRecord.TableName))
            ' A table seen for the first time has no local row yet, so the date is inserted.
            If CmdLocal.ExecuteNonQuery() = 0 Then
                CmdLocal.CommandText = "INSERT INTO tbDELETED_RECORDS_LOCAL_TABLE (del_TableName, del_LastDeletedDate) VALUES (@TableName, " & SQLDateTime(LastDeleteDate) & ")"
                CmdLocal.ExecuteNonQuery()
            End If
        Next
        CmdLocal.Dispose()

		Return True

PROC_ERR:
		' Readers left open by the failure are closed before the error is reported, so the shared
		' connections can be used again.
		If Not IsNothing(sdtLocal) Then sdtLocal.Close()
		If Not IsNothing(sdt) Then sdt.Close()
		RaiseError("DeleteDeletedRecordsFromLocalDatabase")
	End Function

	''' <summary>
	''' Runs six of the index builders in a fixed order. There is no handler, so the first failing
	''' CREATE INDEX stops the rest and the exception reaches the caller.
	''' </summary>
	Private Function CreateIndexes()
		CreateIndex_CARI_HESAPLAR()
		CreateIndex_STOKLAR()
		CreateIndex_BARKOD_TANIMLARI()
		CreateIndex_CARI_HESAP_ADRESLERI()
		CreateIndex_CARI_HESAP_YETKILILERI()
		CreateIndex_STOK_SATIS_FIYAT_LISTELERI()
    End Function

	''' <summary>
	''' Each CREATE INDEX runs as its own command on dbConnCE, and the builders below follow the
	''' same pattern. In the composite indexes, the first column is the one a lookup can filter on
	''' by itself, with sto_kod as the second key.
	''' </summary>
	Private Function CreateIndex_STOKLAR()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON STOKLAR (sto_RECno)"
		cmd.ExecuteNonQuery()

		cmd.CommandText = "CREATE INDEX idx2 ON STOKLAR (sto_kod)"
		cmd.ExecuteNonQuery()

		cmd.CommandText = "CREATE INDEX idx3 ON STOKLAR (sto_kod,sto_isim)"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx4 ON STOKLAR (sto_sat_cari_kod,sto_kod)"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx5 ON STOKLAR (sto_renk_kodu,sto_kod)"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx6 ON STOKLAR (sto_beden_kodu,sto_kod)"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx7 ON STOKLAR (sto_pasif_fl,sto_kod)"
        cmd.ExecuteNonQuery()

        cmd.Dispose()
    End Function

	''' <summary>
	''' Indexes the record number, the code, and the code together with cari_unvan1 and with
	''' cari_temsilci_kodu.
	''' </summary>
	Private Function CreateIndex_CARI_HESAPLAR()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON CARI_HESAPLAR (cari_RECno)"
		cmd.ExecuteNonQuery()

		cmd.CommandText = "CREATE INDEX idx2 ON CARI_HESAPLAR (cari_kod)"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx3 ON CARI_HESAPLAR (cari_kod,cari_unvan1)"
		cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx4 ON CARI_HESAPLAR (cari_kod,cari_temsilci_kodu)"
        cmd.ExecuteNonQuery()

        cmd.Dispose()
    End Function

	Private Function CreateIndex_CARI_HESAP_ADRESLERI()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		' idx2 covers lookups by account code and address number together.
		cmd.CommandText = "CREATE INDEX idx1 ON CARI_HESAP_ADRESLERI(adr_RECno)"
		cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx2 ON CARI_HESAP_ADRESLERI(adr_cari_kod,adr_adres_no)"
        cmd.ExecuteNonQuery()

        cmd.Dispose()
    End Function

	Private Function CreateIndex_CARI_HESAP_YETKILILERI()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON CARI_HESAP_YETKILILERI(mye_RECno)"
		cmd.ExecuteNonQuery()

		cmd.Dispose()
    End Function

	Private Function CreateIndex_STOK_SATIS_FIYAT_LISTELERI()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON STOK_SATIS_FIYAT_LISTELERI(sfiyat_RECno)"
		cmd.ExecuteNonQuery()

        ' The four-column index matches a lookup by stock code, list number, warehouse number and
        ' payment plan.
        cmd.CommandText = "CREATE INDEX idx2 ON STOK_SATIS_FIYAT_LISTELERI(sfiyat_stokkod,sfiyat_listesirano,sfiyat_deposirano,sfiyat_odemeplan)"
        cmd.ExecuteNonQuery()

		cmd.Dispose()
    End Function


	''' <summary>
	''' Same pattern for the colour-definition table, indexing the record number and the code.
	''' </summary>
	Private Function CreateIndex_STOK_RENK_TANIMLARI()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON STOK_RENK_TANIMLARI (rnk_RECno)"
		cmd.ExecuteNonQuery()

		cmd.CommandText = "CREATE INDEX idx2 ON STOK_RENK_TANIMLARI (rnk_kodu)"
		cmd.ExecuteNonQuery()

        cmd.Dispose()
    End Function

	Private Function CreateIndex_STOK_BEDEN_TANIMLARI()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON STOK_BEDEN_TANIMLARI (bdn_RECno)"
		cmd.ExecuteNonQuery()

		cmd.CommandText = "CREATE INDEX idx2 ON STOK_BEDEN_TANIMLARI (bdn_kodu)"
		cmd.ExecuteNonQuery()

		cmd.Dispose()
    End Function

	Private Function CreateIndex_BARKOD_TANIMLARI()
		Dim cmd As SqlCeCommand = New SqlCeCommand

		cmd.Connection = dbConnCE

		cmd.CommandText = "CREATE INDEX idx1 ON BARKOD_TANIMLARI (bar_RECno)"
		cmd.ExecuteNonQuery()

        cmd.CommandText = "CREATE INDEX idx2 ON BARKOD_TANIMLARI (bar_kodu)"
		cmd.ExecuteNonQuery()

        ' idx3 pairs bar_stokkodu with bar_birimpntr for lookups by stock code and unit.
        cmd.CommandText = "CREATE NONCLUSTERED INDEX idx3 ON BARKOD_TANIMLARI (bar_stokkodu,bar_birimpntr)"
        cmd.ExecuteNonQuery()


        cmd.Dispose()
    End Function

	''' <summary>
	''' Asks the user whether to continue after a failed step named by sMsg; True means continue and
	''' False means stop.
	''' </summary>
	Private Function UpdateError(ByVal sMsg As String) As Boolean
		If MsgBox("'" & sMsg & "' güncelemesi sırasında hata oluştu! Devam güncelleme işlemine devam etmek ister misiniz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
			Return True
		Else
			Return False
		End If
    End Function

    ''' <summary>
    ''' Refuses to run while unsent local data remains, returning False without touching the
    ''' controls. Once started, it returns True whether or not the connection or the balance update
    ''' succeeded. Only the error path returns False, after showing the error.
    ''' </summary>
    Private Function CariBakiyeIndir() As Boolean
        On Error GoTo PROC_ERR

        Dim result As Boolean = False

        If Not IsAllCariHareketAreTransferred() Then
            MsgBox("Cari Bakiyelerini indirebilmeniniz için önce gönderilmemiş verileri göndermelisiniz !")
            Exit Function
        End If

        ' From here on, every exit passes through PROC_EXIT or PROC_ERR, which undo these
        ' settings.
        DisableControls()

        Timer1.Enabled = True
        bProses = True
        ProgressBar1.Value = 0
        glb_ProsesCanceled = False

        ' Each later status line is prepended, so the newest message is shown at the top of
        ' txtState.
        txtState.Text = "SQL Server Bağlantısı kuruluyor..." & vbCrLf
        Application.DoEvents()

        'SQL Server a bağlan
        If Not StartDBConn() Then
            txtState.Text = "SQL Servera bağlanılamadı!" & vbCrLf & txtState.Text
            GoTo PROC_EXIT
        End If

        ' Clearing the flag again drops any stop request made while the connection was being set
        ' up.
        glb_ProsesCanceled = False
        txtState.Text = "Cari Bakiyeler indiriliyor..." & vbCrLf & txtState.Text
        Application.DoEvents()

        ' A failed update is only reported in txtState; control still reaches PROC_EXIT and the
        ' routine reports completion.
        If Not UpdateCariBakiyeler() Then
            txtState.Text = "Bakiyeler indirilirken hata oluştu!" & vbCrLf & txtState.Text
        End If

        If glb_ProsesCanceled Then
        End If

' Cleanup runs in this order: close the server connection, re-enable the controls, then reset the
' process flag, the timer and the progress bar.
PROC_EXIT:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        txtState.Text = "Güncelleme tamamlandı." & vbCrLf & txtState.Text
        Return True

' Repeats the PROC_EXIT cleanup but shows the error number and text in place of the completion
' message.
PROC_ERR:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        MsgBox("(CariBakiyeIndir) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Works the same way as CariBakiyeIndir but calls UpdateCariRiskBakiyeler, with the same
    ''' pre-check, cleanup paths and return values.
    ''' </summary>
    Private Function CariRiskBakiyeIndir() As Boolean
        On Error GoTo PROC_ERR

        Dim result As Boolean = False

        If Not IsAllCariHareketAreTransferred() Then
            MsgBox("Cari Risk Bakiyelerini indirebilmeniniz için önce gönderilmemiş verileri göndermelisiniz !")
            Exit Function
        End If

        DisableControls()

        Timer1.Enabled = True
        bProses = True
        ProgressBar1.Value = 0
        glb_ProsesCanceled = False

        txtState.Text = "SQL Server Bağlantısı kuruluyor..." & vbCrLf
        Application.DoEvents()

        'SQL Server a bağlan
        If Not StartDBConn() Then
            txtState.Text = "SQL Servera bağlanılamadı!" & vbCrLf & txtState.Text
            GoTo PROC_EXIT
        End If

        glb_ProsesCanceled = False
        txtState.Text = "Cari Risk Bakiyeler indiriliyor..." & vbCrLf & txtState.Text
        Application.DoEvents()

        If Not UpdateCariRiskBakiyeler() Then
            txtState.Text = "Risk Bakiyeler indirilirken hata oluştu!" & vbCrLf & txtState.Text
        End If

        If glb_ProsesCanceled Then
        End If

PROC_EXIT:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        txtState.Text = "Güncelleme tamamlandı." & vbCrLf & txtState.Text
        Return True

PROC_ERR:
        StopDBConn()
        EnableControls()
        bProses = False
        Timer1.Enabled = False
        glb_ProsesCanceled = False
        ProgressBar1.Value = 0
        MsgBox("(CariRiskBakiyeIndir) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' The return value of CariBakiyeIndir is ignored here.
    ''' </summary>
    Private Sub cmdCariBakiyeleriIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCariBakiyeleriIndir.Click
        CariBakiyeIndir()
    End Sub

    Private Sub cmdDovizKuru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDovizKuru.Click
        Guncelle_DovizKur()

    End Sub

    ''' <summary>
    ''' Returns True only when Update_DovizKurlari completes without an error. A failed connection
    ''' re-enables the controls and returns False without calling StopDBConn. After an error,
    ''' PROC_ERR shows a message and falls through into PROC_EXIT with bStarted still False.
    ''' </summary>
    Private Function Guncelle_DovizKur() As Boolean
        On Error GoTo PROC_ERR
        Dim result As Boolean = False
        Dim bStarted As Boolean = False

        DisableControls()

        txtState.Text = "Lütfen bekleyiniz. Uzak sunucu bağlantısı yapılıyor..." & vbCrLf & txtState.Text

        Application.DoEvents()
        If StartDBConn() = False Then
            MsgBox("Uzak server a bağlanılamadı!")
            EnableControls()
            Exit Function
        End If

        txtState.Text = "UpdateDovizKur ..." & vbCrLf & txtState.Text
        Application.DoEvents()

        ' Any error raised here jumps to PROC_ERR before result and bStarted are set.
        Update_DovizKurlari()

        result = True
        bStarted = True

        GoTo PROC_EXIT

PROC_ERR:
        MsgBox("Güncelleme sırasında hata oluştu!" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description)
' Both the success and error paths reach this point, so the connection is always closed and the
' controls re-enabled.
PROC_EXIT:

        txtState.Text = "Uzak sunucu bağlantısı kapatılıyor..." & vbCrLf & txtState.Text

        txtState.Text = "Güncelleme tamamlandı." & vbCrLf & txtState.Text
        Application.DoEvents()

        StopDBConn()
        EnableControls()
        Return bStarted
    End Function

	''' <summary>
	''' Turns off every download, delete and selection control during a running process. Only
	''' cmdDURDUR stays enabled, so the user can still ask to stop.
	''' </summary>
	Private Sub DisableControls()
		cmdKartlariIndir.Enabled = False

        cmdCariBakiyeleriIndir.Enabled = False
        cmdCariRiskBakiyeIndir.Enabled = False
        cmdDovizKuru.Enabled = False

		cmdSipSevkIndir.Enabled = False
        cmdStokBakiyeleriIndir.Enabled = False
        cmdSeciliOlanlariIndir.Enabled = False
        cmdDURDUR.Enabled = True   'Bunu aktif bırak!

        chkKartlar.Enabled = False
		optDegisenKartlar.Enabled = False
        chkCariBakiyeler.Enabled = False
        chkCariRiskBakiyeleri.Enabled = False
        chkStokBakiye.Enabled = False
        chkDovizKur.Enabled = False

        cmdSipSevkIndir.Enabled = False
        chkSiparisSevk.Enabled = False
		cmdVerilenSiparisIndir.Enabled = False
		chkVerilenSiparis.Enabled = False
        cmdDepolarArasiSiparisIndir.Enabled = False
        chkDepolarArasiSiparis.Enabled = False

		cmdDBCompact.Enabled = False
		chkDBCompact.Enabled = False

        cmdRouteIndir.Enabled = False
        chkRoute.Enabled = False

        cmdCariHesapHareketleriIndir.Enabled = False
        chkCariHesapHareketleri.Enabled = False

        cmdTumKartBilgileriniIndir.Enabled = False

		cmdStokDepoTanitimKartlariIndir.Enabled = False
        chkStokDepoTanitimKartlari.Enabled = False
        lblStokDepoTanitimKartlari.Enabled = False

        btnDepolarArasiSiparisSil.Enabled = False
        btnSipSevkSil.Enabled = False
        btnVerilenSiparisSil.Enabled = False

        btnSatisSartlariIndir.Enabled = False
        chkSatisSartlari.Enabled = False


	End Sub

	''' <summary>
	''' Reverses DisableControls, except that cmdDURDUR is left as it is.
	''' </summary>
	Private Sub EnableControls()
		cmdKartlariIndir.Enabled = True

		cmdCariBakiyeleriIndir.Enabled = True
        cmdCariRiskBakiyeIndir.Enabled = True
        cmdDovizKuru.Enabled = True
		cmdStokBakiyeleriIndir.Enabled = True

		' The three order download buttons and their checkboxes are enabled only when
		' glb_SiparisSecimi is 1 and glb_SipSevkOnlineSec is 0; in any other case they stay
		' disabled.
		If glb_SiparisSecimi = 1 And glb_SipSevkOnlineSec = 0 Then
			cmdSipSevkIndir.Enabled = True
            chkSiparisSevk.Enabled = True
			cmdVerilenSiparisIndir.Enabled = True
            chkVerilenSiparis.Enabled = True
            cmdDepolarArasiSiparisIndir.Enabled = True
            chkDepolarArasiSiparis.Enabled = True
        Else
			cmdSipSevkIndir.Enabled = False
			chkSiparisSevk.Enabled = False
			cmdVerilenSiparisIndir.Enabled = False
            chkVerilenSiparis.Enabled = False
            cmdDepolarArasiSiparisIndir.Enabled = False
            chkDepolarArasiSiparis.Enabled = False
        End If

        cmdSeciliOlanlariIndir.Enabled = True

        chkKartlar.Enabled = True
		optDegisenKartlar.Enabled = True
        chkCariBakiyeler.Enabled = True
        chkCariRiskBakiyeleri.Enabled = True
        chkStokBakiye.Enabled = True
        chkDovizKur.Enabled = True


		cmdDBCompact.Enabled = True
		chkDBCompact.Enabled = True

        cmdRouteIndir.Enabled = True
        chkRoute.Enabled = True

        cmdCariHesapHareketleriIndir.Enabled = True
		chkCariHesapHareketleri.Enabled = True

		cmdTumKartBilgileriniIndir.Enabled = True

		cmdStokDepoTanitimKartlariIndir.Enabled = True
        chkStokDepoTanitimKartlari.Enabled = True
        lblStokDepoTanitimKartlari.Enabled = True

        btnDepolarArasiSiparisSil.Enabled = True
        btnSipSevkSil.Enabled = True
        btnVerilenSiparisSil.Enabled = True

        btnSatisSartlariIndir.Enabled = True
        chkSatisSartlari.Enabled = True

        ' Runs last, so any restriction it applies is not overwritten by the enabling above.
        ApplyYetkiKisit()
    End Sub


    ''' <summary>
    ''' Any error from SiparisSevkIndir that reaches this handler is shown with its number and text
    ''' rather than passed on.
    ''' </summary>
    Private Sub cmdSipSevkIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSipSevkIndir.Click
        On Error GoTo PROC_ERR

        SiparisSevkIndir()

        Exit Sub

PROC_ERR:
        MsgBox("HATA(cmdSipSevkIndir_Click): " & Err.Number & " " & Err.Description)

    End Sub

End Class
