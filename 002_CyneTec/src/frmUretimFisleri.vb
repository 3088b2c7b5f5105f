' Lists production slips kept in the local SQL Server CE database and lets the user create, edit,
' print and delete them, purge the ones already transferred, and send pending ones to the remote
' SQL Server. A slip is shown by its header row (sth_satirno = 0) in STOK_HAREKETLERI. Its lines,
' size movements (BEDEN_HAREKETLERI) and notes (EVRAK_ACIKLAMALARI) are found again through the
' slip's evraktip, seri and sira. FormShow fills the list before the dialog opens, and the actions
' that change data reload it afterwards. Sending is done one slip at a time: the parameterless
' SendUretimFisiToServer walks the untransferred headers, and the per-slip overload uploads one
' slip as a single T-SQL batch and then sets bTransfer = 1 locally, which is the flag Temizle
' later purges by.
Option Strict Off
Option Explicit On
Public Class frmUretimFisleri

    ''' <summary>
    ''' ShowDialog blocks until the form closes, so the list has to be filled first for the modal
    ''' form to open already populated.
    ''' </summary>
    Public Sub FormShow()
        RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub cmdYeni_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYeni.Click
        Yeni()
    End Sub

    ''' <summary>
    ''' Creation has two steps. The type picker chooses the slip type, and frmFisUretim opens only
    ''' when the picker returns Ok. The list is reloaded only when the slip form itself reports Ok,
    ''' so cancelling either form leaves the list as it was. The picker is disposed on both paths.
    ''' </summary>
    Private Sub Yeni()
        Dim frmFisTipSelect As New frmFisTipSelect
        Dim frmFisSatis As frmFisUretim
        Dim EvrakTuru As typEvrakTuru

        With frmFisTipSelect
            .NewUretimFisi()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            ' The chosen type is copied out before Dispose, so nothing is read from the picker
            ' after it has been disposed.
            EvrakTuru = .EvrakTuru
            .Dispose()
        End With

        frmFisSatis = New frmFisUretim
        frmFisSatis.FormNew(EvrakTuru)
        If frmFisSatis.Result = MsgBoxResult.Ok Then
            Call RefreshList()
        End If
        frmFisSatis.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds lwList from scratch with these columns: RECno as the item text, bTransfer, type
    ''' name, seri, sira, date, exit warehouse, entry warehouse and two "---" placeholders. Only
    ''' header rows that match one of two evraktip/cins/tip combinations are listed.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo ErrorHandler
        Dim DBComm As SqlServerCe.SqlCeCommand
        Dim DBRs As SqlServerCe.SqlCeDataReader
        Dim DBComm1 As SqlServerCe.SqlCeCommand
        Dim DBRs1 As SqlServerCe.SqlCeDataReader
        Dim liX As ListViewItem
        Dim sGiris_Depo_No As String
        Dim sCikis_Depo_No As String

        DBComm = New SqlServerCe.SqlCeCommand
        With lwList
            .Items.Clear()
        End With

        DBComm.Connection = dbConnCE
        ' The same two evraktip/cins/tip combinations appear in Temizle and
        ' SendUretimFisiToServer, so the slips listed here are the same set that gets purged and
        ' sent.
        DBComm.CommandText = "SELECT sth_RECno,bTransfer,sth_tip,sth_cins,sth_normal_iade,sth_evraktip,sth_fileid,sth_evrakno_seri,sth_evrakno_sira,sth_tarih,sth_giris_depo_no,sth_cikis_depo_no FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND ((sth_evraktip= 0 AND sth_cins=7 AND sth_tip=1) OR (sth_evraktip= 12 AND sth_cins=7 AND sth_tip=0)) ORDER BY MID "

        DBRs = DBComm.ExecuteReader
        While DBRs.Read
            liX = New ListViewItem
            ' This text is the key that the edit, print and delete actions parse with IsNumeric
            ' and CLng. A null RECno becomes empty text, and those actions then silently do
            ' nothing for that row.
            liX.Text = IfDBNull(DBRs("sth_RECno"), "")
            liX.SubItems.Add(IfDBNull(DBRs("bTransfer"), 0))
            Dim Evr2 As String
            ' The type name is resolved in two steps: tip, cins, normal_iade and evraktip are
            ' mapped to a typEvrakTuru, and that value is mapped to a display string. Null fields
            ' are passed as 0 and the trailing -1 is passed as it stands.
            Evr2 = GetEvrakTuru(GetEvrakTuru_STOK_HAREKET(IfDBNull(DBRs("sth_tip"), 0), IfDBNull(DBRs("sth_cins"), 0), IfDBNull(DBRs("sth_normal_iade"), 0), IfDBNull(DBRs("sth_evraktip"), 0), -1))
            liX.SubItems.Add(Evr2)
            liX.SubItems.Add(IfDBNull(DBRs("sth_evrakno_seri"), ""))
            liX.SubItems.Add(IfDBNull(DBRs("sth_evrakno_sira"), 0))
            ' A null date is shown as 01.01.1900 instead of raising an error.
            liX.SubItems.Add(Format(IfDBNull(DBRs("sth_tarih"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))

            sGiris_Depo_No = ""
            sCikis_Depo_No = ""

            ' For each slip, a second command runs two lookups on the same connection while the
            ' outer reader is still open. A warehouse number with no DEPOLAR row leaves its column
            ' blank.
            DBComm1 = New SqlServerCe.SqlCeCommand
            DBComm1.Connection = dbConnCE
            DBComm1.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = " & IfDBNull(DBRs("sth_giris_depo_no"), 0)
            DBRs1 = DBComm1.ExecuteReader
            If DBRs1.Read = True Then
                sGiris_Depo_No = IfDBNull(DBRs1("dep_adi"), "")
            End If
            DBRs1.Close()
            DBRs1.Dispose()
            DBComm1.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = " & IfDBNull(DBRs("sth_cikis_depo_no"), 0)
            DBRs1 = DBComm1.ExecuteReader
            If DBRs1.Read = True Then
                sCikis_Depo_No = IfDBNull(DBRs1("dep_adi"), "")
            End If
            DBRs1.Close()
            DBRs1.Dispose()
            DBComm1.Dispose()

            ' The exit warehouse is added before the entry warehouse, the reverse of the order in
            ' which they were queried, to match the column layout.
            liX.SubItems.Add(sCikis_Depo_No)
            liX.SubItems.Add(sGiris_Depo_No)

            liX.SubItems.Add("---")
            liX.SubItems.Add("---")

            Me.lwList.Items.Add(liX)
        End While
        DBRs.Close()
        DBRs.Dispose()

        DBComm.Dispose()

        Exit Sub
' Rows added before the error stay in the list, so a failure can leave the list partly filled.
ErrorHandler:
        If IsNothing(DBRs) = False Then DBRs.Close()
        If IsNothing(DBRs1) = False Then DBRs1.Close()
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the focused slip by its RECno for editing and reloads the list only when the edit form
    ''' reports Ok.
    ''' </summary>
    Private Sub cmdDuzelt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDuzelt.Click
        Dim frmFisUrt As frmFisUretim

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If

        frmFisUrt = New frmFisUretim
        frmFisUrt.FormEdit_UretimFisi(CLng(lwList.FocusedItem.Text))
        If frmFisUrt.Result = MsgBoxResult.Ok Then
            Call RefreshList()
        End If
        frmFisUrt.Dispose()
    End Sub

    Private Sub frmUretimFisleri_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub cmdYazdir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdYazdir.Click
        Yazdir()
    End Sub

    ''' <summary>
    ''' Prints the focused slip. GetUretimFisiQuery builds the data query, and an empty result is
    ''' treated as a failure. When glb_bRptUretimFisiSorulsun = 1, the user first picks a report
    ''' design, which is stored in the global glb_RptUretimFisi and stays in effect for later
    ''' prints. glb_bPrintPreview chooses between preview and direct print.
    ''' </summary>
    Private Sub Yazdir()
        On Error GoTo ErrorHandler
        Dim DBRs As SqlServerCe.SqlCeDataReader
        Dim DBComm As SqlServerCe.SqlCeCommand
        Dim clsRep As clsReportFileName
        Dim frmPrintPre As frmPrintPreview
        Dim isPrePrint As Boolean
        Dim frmPrint1 As frmPrintDesigners
        Dim liX As ListViewItem

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If

        DBComm = New SqlServerCe.SqlCeCommand
        isPrePrint = False

        DBComm.Connection = dbConnCE
        DBComm.CommandText = GetUretimFisiQuery(CLng(lwList.FocusedItem.Text))
        If DBComm.CommandText = "" Then
            DBComm.Dispose()
            MsgBox("Ambar fişi sorgusunda hata var!")
            Exit Sub
        End If

        ' The reader stays open while the optional design dialog is shown and is then handed to
        ' FormPrint. It is closed only after printing finishes.
        DBRs = DBComm.ExecuteReader

        If glb_bRptUretimFisiSorulsun = 1 Then
            frmPrint1 = New frmPrintDesigners
            With frmPrint1
                .FormShow(typAnaEvrakTuru.UretimFisi)
                ' If the design dialog is cancelled, the previously stored report name is used.
                If .Result = MsgBoxResult.Ok Then glb_RptUretimFisi = .ReportName
                .Dispose()
            End With
        End If

        frmPrintPre = New frmPrintPreview
        With frmPrintPre
            If glb_bPrintPreview = 1 Then
                isPrePrint = True
            Else
                isPrePrint = False
            End If
            .FormPrint(glb_RptUretimFisi, DBRs, True, False, isPrePrint)
            .Dispose()
        End With
        DBRs.Close()
        DBRs.Dispose()
        DBComm.Dispose()

        Exit Sub
ErrorHandler:
        If IsNothing(DBRs) = False Then DBRs.Close()
        If IsNothing(DBComm) = False Then DBComm.Dispose()
        MsgBox("(Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    Private Sub cmdSil_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSil.Click
        Sil()
    End Sub

    ''' <summary>
    ''' Loads the focused header with Select_Local, asks for confirmation showing its seri and sira,
    ''' and then removes the whole slip in this order: size movements of each line, all stock lines,
    ''' then the notes. The slip's rows are matched by evraktip, seri and sira, not by the single
    ''' RECno.
    ''' </summary>
    Private Sub Sil()
        On Error GoTo ErrorHandler
        Dim STOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim DBComm As SqlServerCe.SqlCeCommand
        Dim DBComm1 As SqlServerCe.SqlCeCommand
        Dim DBComm2 As SqlServerCe.SqlCeCommand
        Dim DBRs As SqlServerCe.SqlCeDataReader
        Dim sSQL As String
        Dim Evrak_Tipi As typEvrakTuru

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If

        STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

        With STOK_HAREKETLERI
            .sth_RECno = lwList.FocusedItem.Text
            .Select_Local()
            If MsgBox("Evrak Seri:" & .sth_evrakno_seri & "  Evrak Sıra:" & .sth_evrakno_sira & vbNewLine & "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End With

        If STOK_HAREKETLERI.bTransfer = 0 Then
            Evrak_Tipi = GetEvrakTuru_STOK_HAREKET(STOK_HAREKETLERI.sth_tip, STOK_HAREKETLERI.sth_cins, STOK_HAREKETLERI.sth_normal_iade, STOK_HAREKETLERI.sth_evraktip, -1)
        End If

        DBComm = New SqlServerCe.SqlCeCommand
        DBComm.Connection = dbConnCE
        ' Only the series is sent as a parameter. The numeric keys are written into the text from
        ' the loaded header.
        DBComm.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip=" & STOK_HAREKETLERI.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & STOK_HAREKETLERI.sth_evrakno_sira
        DBComm.Parameters.AddWithValue("@seri", STOK_HAREKETLERI.sth_evrakno_seri)
        ' The filter fragment starts with "AND" and carries the series as a literal with single
        ' quotes doubled, because it is passed on as text. BeforStokBakiyeGuncelle is called
        ' before any delete, so it runs while the slip's rows are still in the table.
        sSQL = "AND sth_tip=" & STOK_HAREKETLERI.sth_tip & " AND sth_cins=" & STOK_HAREKETLERI.sth_cins & " AND sth_normal_iade=" & STOK_HAREKETLERI.sth_normal_iade & " AND sth_evraktip=" & STOK_HAREKETLERI.sth_evraktip & " AND sth_evrakno_seri='" & Replace(STOK_HAREKETLERI.sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira=" & STOK_HAREKETLERI.sth_evrakno_sira & ""

        Call BeforStokBakiyeGuncelle(sSQL, False)

        ' Size movements are deleted first, one line at a time, using each line's RECno. Once the
        ' stock lines are gone, those RECnos can no longer be found through this query.
        DBRs = DBComm.ExecuteReader
        While DBRs.Read
            DBComm2 = New SqlServerCe.SqlCeCommand
            DBComm2.Connection = dbConnCE
            DBComm2.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & DBRs("sth_RECno")
            DBComm2.ExecuteNonQuery()
            DBComm2.Dispose()
        End While
        DBRs.Close()
        DBRs.Dispose()
        DBComm.Dispose()

        DBComm1 = New SqlServerCe.SqlCeCommand
        DBComm1.Connection = dbConnCE
        ' The parameter is added before the command text. It stays on DBComm1, so the notes delete
        ' further down reuses the same @seri value.
        DBComm1.Parameters.AddWithValue("@seri", STOK_HAREKETLERI.sth_evrakno_seri)
        DBComm1.CommandText = "DELETE  FROM STOK_HAREKETLERI WHERE sth_evraktip=" & STOK_HAREKETLERI.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & STOK_HAREKETLERI.sth_evrakno_sira
        DBComm1.ExecuteNonQuery()

        ' Notes are matched by evraktip, fileid, the header's sth_tip, seri and sira.
        DBComm1.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip = " & STOK_HAREKETLERI.sth_evraktip & " AND egk_dosyano = " & STOK_HAREKETLERI.sth_fileid & " AND egk_hareket_tip = " & STOK_HAREKETLERI.sth_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & STOK_HAREKETLERI.sth_evrakno_sira
        DBComm1.ExecuteNonQuery()

        DBComm1.Dispose()

        Call RefreshList()

        Exit Sub
ErrorHandler:
        ' Deletes that already ran are not undone here; the handler only releases readers and
        ' commands and reports the error.
        If IsNothing(DBRs) = False Then DBRs.Close()
        If IsNothing(DBComm) = False Then DBComm.Dispose()
        If IsNothing(DBComm2) = False Then DBComm2.Dispose()
        MsgBox("(Sil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Purges the transferred slips and then reloads the list so they disappear from it.
    ''' </summary>
    Private Sub cmdTemizle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTemizle.Click
        Temizle()
        Call RefreshList()
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without a form instance. It removes every row of already-sent
    ''' slips (bTransfer = 1), not just the headers. For each row it deletes the size movements and
    ''' notes, and then one statement deletes all matching stock rows.
    ''' </summary>
    Public Shared Sub Temizle()
        On Error GoTo ErrorHandler
        Dim DBComm As SqlServerCe.SqlCeCommand
        Dim DBComm1 As SqlServerCe.SqlCeCommand
        Dim DBRs As SqlServerCe.SqlCeDataReader

        DBComm = New SqlServerCe.SqlCeCommand
        DBComm.Connection = dbConnCE
        DBComm.CommandText = "SELECT sth_RECno,sth_evrakno_seri,sth_evrakno_sira,sth_tip,sth_evraktip,sth_fileid FROM STOK_HAREKETLERI WHERE ((sth_evraktip= 0 AND sth_tip= 1 AND sth_cins= 7) OR (sth_evraktip= 12 AND sth_tip= 0 AND sth_cins= 7)) AND bTransfer=1"

        DBRs = DBComm.ExecuteReader
        While DBRs.Read
            DBComm1 = New SqlServerCe.SqlCeCommand
            DBComm1.Connection = dbConnCE
            ' This runs once per stock row, so for a slip with several lines the notes delete is
            ' repeated; only the first run finds rows to remove.
            DBComm1.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & DBRs("sth_RECno")
            DBComm1.ExecuteNonQuery()
            DBComm1.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip=" & IfDBNull(DBRs("sth_evraktip"), 0) & " AND egk_dosyano = " & IfDBNull(DBRs("sth_fileid"), 0) & " AND egk_hareket_tip = " & IfDBNull(DBRs("sth_tip"), 0) & " AND egk_evr_seri = @seri AND egk_evr_sira = " & IfDBNull(DBRs("sth_evrakno_sira"), 0)
            ' Each pass creates a new DBComm1, so @seri is added once per command and is in place
            ' before the second ExecuteNonQuery.
            DBComm1.Parameters.AddWithValue("@seri", IfDBNull(DBRs("sth_evrakno_seri"), ""))
            DBComm1.ExecuteNonQuery()
            DBComm1.Dispose()
        End While
        DBRs.Close()
        DBRs.Dispose()

        DBComm1 = New SqlServerCe.SqlCeCommand
        DBComm1.Connection = dbConnCE
        ' Same filter as the select above, so exactly the rows whose children were just removed
        ' are deleted.
        DBComm1.CommandText = "DELETE  FROM STOK_HAREKETLERI  WHERE ((sth_evraktip= 0 AND sth_tip= 1 AND sth_cins= 7) OR (sth_evraktip= 12 AND sth_tip= 0 AND sth_cins= 7)) AND bTransfer=1"
        DBComm1.ExecuteNonQuery()

        DBComm1.Dispose()

        Exit Sub
ErrorHandler:
        If IsNothing(DBRs) = False Then DBRs.Close()
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSisGonder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSisGonder.Click
        SisGonder()
    End Sub

    ''' <summary>
    ''' Shows a wait label over the whole form, and DoEvents lets it paint before the blocking work
    ''' starts. The remote connection is opened only if it is closed, and isDBConnOpen1 records
    ''' that, so only a connection opened here is closed again. After sending, the list is reloaded
    ''' so the bTransfer column shows the new state.
    ''' </summary>
    Private Sub SisGonder()
        On Error GoTo ErrorHandler
        Dim isDBConnOpen1, isDBConnOpen2 As Boolean
        Dim DBComm As SqlServerCe.SqlCeCommand
        Dim DBRs As SqlServerCe.SqlCeDataReader

        With lblWait
            .Text = vbNewLine & vbNewLine & "Lütfen bekleyiniz. Ambar Fişleri sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Windows.Forms.Application.DoEvents()

        isDBConnOpen1 = False
        If dbConn.State = ConnectionState.Open Then
        Else
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                lblWait.Visible = False
                Exit Sub
            End If
            isDBConnOpen1 = True
        End If

        Call SendNewBarcodesToServer() '***ÇOK ÖNEMLİ

        Call SendUretimFisiToServer()

        ' A connection that was already open before this call is left open for its owner.
        If isDBConnOpen1 = True Then Call StopDBConn()

        Call RefreshList()

        lblWait.Visible = False
        Exit Sub
ErrorHandler:
        lblWait.Visible = False
        ' The remote connection is closed only if this method opened it and it is still open.
        If isDBConnOpen1 And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(SisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Reads untransferred slip headers in MID order and sends each one through the per-slip
    ''' overload. When a slip fails, SendingError asks the user whether to go on: Yes moves on to
    ''' the next slip, No jumps to Bitir and the result stays False. True means the loop reached its
    ''' end, even if some slips were skipped after a Yes. There is no error handler here, so a
    ''' failure propagates to the caller, which is SisGonder's handler when called from this form.
    ''' </summary>
    Public Shared Function SendUretimFisiToServer() As Boolean
        Dim DBComm As SqlServerCe.SqlCeCommand
        Dim DBRs As SqlServerCe.SqlCeDataReader
        Dim sth_evrakno_seri As String
        Dim sth_evrakno_sira As Long
        Dim sth_evraktip As Integer
        Dim sth_tip As Integer '0:Giriş ,1 : Çıkış

        SendUretimFisiToServer = False

        DBComm = New SqlServerCe.SqlCeCommand
        DBComm.Connection = dbConnCE
        DBComm.CommandText = "SELECT sth_evrakno_seri,sth_evrakno_sira,sth_evraktip,sth_tip FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND ((sth_evraktip= 0 AND sth_tip= 1 AND sth_cins= 7) OR (sth_evraktip= 12 AND sth_tip= 0 AND sth_cins= 7))  AND bTransfer = 0 ORDER BY MID "

        DBRs = DBComm.ExecuteReader
        While DBRs.Read
            sth_evrakno_seri = DBRs("sth_evrakno_seri")
            sth_evrakno_sira = DBRs("sth_evrakno_sira")
            sth_evraktip = DBRs("sth_evraktip")
            sth_tip = DBRs("sth_tip")

            If SendUretimFisiToServer(sth_evrakno_seri, sth_evrakno_sira, sth_evraktip, sth_tip) = False Then
                If SendingError("Üretim fişleri") = False Then
                    GoTo Bitir
                End If
            End If
        End While

        SendUretimFisiToServer = True

Bitir:
        DBRs.Close()
        DBRs.Dispose()
        DBComm.Dispose()
    End Function

    ''' <summary>
    ''' Sends one slip identified by seri, sira, evraktip and tip. The steps are: make sure the
    ''' remote connection is open, check the server for an existing copy, check whether the slip has
    ''' size movements, build one batch script from the local rows, run it, and mark the local rows
    ''' as transferred. It returns True after a send or when the slip is already on the server. It
    ''' returns False when the connection fails, when the number conflicts with another document, or
    ''' on error.
    ''' </summary>
    Public Shared Function SendUretimFisiToServer(ByVal sth_evrakno_seri As String, ByVal sth_evrakno_sira As Long, ByVal sth_evraktip As Integer, ByVal sth_tip As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim DBComm, DBComm1, DBComm2 As SqlServerCe.SqlCeCommand
        Dim DBRs, DBRs1 As SqlServerCe.SqlCeDataReader
        Dim DBRsServer As SqlClient.SqlDataReader
        Dim DBCommand As New SqlClient.SqlCommand
        Dim isAktarildi As Boolean = False
        Dim BEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim STOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim EVRAK_ACIKLAMALARI As clsEVRAK_ACIKLAMALARI
        Dim Server_STOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim Server_BEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim saveServer_sth_RECno As Long
        Dim sth_RECno As Long
        Dim iX As Integer, iY As Integer
        Dim sSQL As String
        Dim sth_fat_recid_recno As Long
        Dim sth_sip_recid_recno As Long
        Dim isAppendQuery As Boolean
        Dim Server_STOK_HAREKETLERI_Collection As New ArrayList
        Dim Server_BEDEN_HAREKETLERI_Collection As New ArrayList
        Dim isAppendStokHareketleri As Boolean = False
        Dim IsDBTransferOpen As Boolean = False
        Dim IsBedenHarOlustur As Boolean

        Dim DBRsExist As Integer

        isAppendQuery = True
        IsBedenHarOlustur = False
        Dim DBRs1Boolean As Boolean

        Server_STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Server_STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

        If dbConn.State = ConnectionState.Open Then
        Else
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            IsDBTransferOpen = True
        End If

        'Remote tarafına daha önceden kayıt girilmiş mi diye bak.
        DBCommand.Connection = dbConn
        ' This @seri parameter serves both remote count queries. It is cleared before the upload
        ' batch runs.
        DBCommand.Parameters.AddWithValue("@seri", sth_evrakno_seri)
        ' In ungrouped mode, the first local line with positive quantity (lowest satirno) is used
        ' as a fingerprint. Remote rows matching its create date, quantity, satirno, evraktip,
        ' seri and sira are counted. A match jumps to isAlreadyExist, which skips the upload but
        ' still marks the local slip as transferred.
        If glb_bGonderimdeRenkBedenGrupla = 0 Then
            DBComm = New SqlServerCe.SqlCeCommand
            With DBComm
                .Connection = dbConnCE
                .CommandText = "SELECT sth_create_date,sth_satirno,sth_tutar,sth_miktar FROM STOK_HAREKETLERI WHERE sth_miktar > 0 AND sth_evraktip = " & sth_evraktip & "  AND sth_tip =" & sth_tip & " AND sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira & " ORDER BY sth_satirno "
                .Parameters.AddWithValue("@seri", sth_evrakno_seri)
            End With

            DBRs = DBComm.ExecuteReader
            If DBRs.Read Then
                ' The quantity and create date go through CommaToPoint and SQLDateTime before
                ' being written into the query text.
                DBCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WITH (NOLOCK) WHERE sth_create_date = " & SQLDateTime(DBRs("sth_create_date")) & " AND sth_miktar= " & CommaToPoint(DBRs("sth_miktar")) & " AND sth_satirno = " & DBRs("sth_satirno") & " AND sth_evraktip= " & sth_evraktip & " AND  sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira
                DBRsExist = DBCommand.ExecuteScalar()
                If DBRsExist > 0 Then
                    DBRs.Close()
                    DBRs.Dispose()
                    DBComm.Dispose()
                    GoTo isAlreadyExist
                End If
            End If
            DBRs.Close()
            DBRs.Dispose()
        End If

        ' Any remote row with the same tip, evraktip, seri and sira means the number is already
        ' taken. The user is warned and the function returns False without changing local rows, so
        ' the slip stays pending. In grouped mode this is the only check, because the fingerprint
        ' check above is skipped.
        DBCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WITH (NOLOCK) WHERE sth_tip =" & sth_tip & " AND sth_evraktip= " & sth_evraktip & " AND  sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira
        DBRsServer = DBCommand.ExecuteReader
        If DBRsServer.Read Then
            If IfDBNull(DBRsServer("ToplamKayit"), 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & sth_evrakno_seri & "  Sıra No:" & sth_evrakno_sira)
                DBRsServer.Close()
                If IsDBTransferOpen = True Then Call StopDBConn()
                Exit Function
            End If
        End If
        DBRsServer.Close()

        DBComm = New SqlServerCe.SqlCeCommand
        DBComm.Connection = dbConnCE
        ' Counts the slip's local size movements. IsBedenHarOlustur then decides whether the
        ' per-line size lookups further down run at all.
        DBComm.CommandText = "SELECT Count(*) as ToplamKayit FROM BEDEN_HAREKETLERI B INNER JOIN  STOK_HAREKETLERI S ON B.BdnHar_DRECid_RECno = S.sth_RECNo  WHERE BdnHar_Tipi='S' AND S.sth_evraktip= " & sth_evraktip & " AND S.sth_tip =" & sth_tip & " AND S.sth_evrakno_seri=@seri AND S.sth_evrakno_sira = " & sth_evrakno_sira & " "
        DBComm.Parameters.AddWithValue("@seri", sth_evrakno_seri)
        DBRs = DBComm.ExecuteReader
        If DBRs.Read Then
            If IfDBNull(DBRs("ToplamKayit"), 0) <= 0 Then
                IsBedenHarOlustur = False
            Else
                IsBedenHarOlustur = True
            End If
        End If
        DBRs.Close()
        DBRs.Dispose()
        DBComm.Dispose()

        ' The timing file is reopened in overwrite mode at each stage, so it only holds the last
        ' stage reached.
        Dim srWrite As New System.IO.StreamWriter("\My Documents\Zamanlama.txt")
        srWrite.WriteLine("Gönderim Başladı:" & Now.ToString)
        srWrite.Close()

        ' The batch opens with session settings. implicit_transactions on makes the first
        ' modifying statement start a transaction, and XACT_ABORT ON makes a runtime error roll
        ' back that whole transaction. The end of the script commits and restores these settings.
        sSQL = ""
        sSQL &= "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        sSQL &= "set implicit_transactions on" & vbNewLine
        sSQL &= "SET XACT_ABORT ON" & vbNewLine

        ' These variables are declared once for the whole batch. Each size fragment below is
        ' preceded by a line that copies @sth_RECno into @BdnHar_DRECid_RECno.
        sSQL &= "DECLARE @BdnHar_RECno INT " & vbNewLine
        sSQL &= "DECLARE @BdnHar_DRECid_RECno INT " & vbNewLine
        sSQL &= "DECLARE @sth_RECno INT " & vbNewLine
        sSQL &= "DECLARE @sth_fat_recid_recno INT " & vbNewLine
        sSQL &= "DECLARE @sth_sip_recid_recno INT " & vbNewLine

        sSQL &= "SET @sth_fat_recid_recno = 0 " & vbNewLine
        sSQL &= "SET @sth_sip_recid_recno = 0 " & vbNewLine

        DBComm = New SqlServerCe.SqlCeCommand
        DBComm.Connection = dbConnCE
        ' All lines of the slip are read in satirno order, including the header and lines with
        ' zero quantity; the branches below decide which ones are sent.
        DBComm.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip = " & sth_evraktip & "  AND sth_tip =" & sth_tip & " AND sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira & " ORDER BY sth_satirno "
        DBComm.Parameters.AddWithValue("@seri", sth_evrakno_seri)

        DBRs = DBComm.ExecuteReader
        While DBRs.Read

            STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")

            STOK_HAREKETLERI.sth_RECno = DBRs("sth_RECno")
            If STOK_HAREKETLERI.Select_Local = True Then

                ' isAppendQuery is True only for the first line read, so the notes are added at
                ' most once and ahead of every stock line in the script.
                If isAppendQuery = True Then
                    isAppendQuery = False

                    'EVRAK AÇIKLAMALARI VARSA ALINIYOR
                    'Evraka ait açıklamaları server a kopyala. Üstte olmak zorunda setle okları için..
                    DBComm1 = New SqlServerCe.SqlCeCommand
                    DBComm1.Connection = dbConnCE
                    ' Notes are looked up by fileid, sth_tip, seri and sira, and only the first
                    ' matching row is uploaded. @egk_RECno is declared only when such a row
                    ' exists.
                    DBComm1.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & STOK_HAREKETLERI.sth_fileid & " AND egk_hareket_tip = " & STOK_HAREKETLERI.sth_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & STOK_HAREKETLERI.sth_evrakno_sira
                    DBComm1.Parameters.AddWithValue("@seri", STOK_HAREKETLERI.sth_evrakno_seri)
                    DBRs1 = DBComm1.ExecuteReader

                    If DBRs1.Read Then
                        EVRAK_ACIKLAMALARI = New clsEVRAK_ACIKLAMALARI(True)
                        EVRAK_ACIKLAMALARI.egk_RECno = DBRs1("egk_RECno")
                        If EVRAK_ACIKLAMALARI.Select_Local() = True Then
                            sSQL &= "DECLARE @egk_RECno INT " & vbNewLine
                            sSQL &= EVRAK_ACIKLAMALARI.UploadToServerQuery
                        End If
                    End If
                    DBRs1.Close()
                    DBRs1.Dispose()
                    DBComm1.Dispose()
                End If

                ' Ungrouped mode: each line with positive quantity is appended on its own, and
                ' other lines are not sent. The local RECno is saved and then zeroed before the
                ' upload text is built. The saved value is still needed to find this line's size
                ' movements.
                If glb_bGonderimdeRenkBedenGrupla = 0 Then
                    If STOK_HAREKETLERI.sth_miktar > 0 Then
                        saveServer_sth_RECno = STOK_HAREKETLERI.sth_RECno
                        STOK_HAREKETLERI.sth_RECno = 0

                        sSQL &= STOK_HAREKETLERI.UploadToServerQuery

                        If IsBedenHarOlustur = True Then
                            'Beden hareketlerini de alalım.
                            DBComm1 = New SqlServerCe.SqlCeCommand
                            DBComm1.Connection = dbConnCE
                            DBComm1.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='S' AND BdnHar_DRECid_RECno = " & saveServer_sth_RECno
                            DBRs1 = DBComm1.ExecuteReader
                            While DBRs1.Read
                                BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                                BEDEN_HAREKETLERI.BdnHar_RECno = DBRs1("BdnHar_RECno")
                                If BEDEN_HAREKETLERI.Select_Local(False) = True Then
                                    BEDEN_HAREKETLERI.BdnHar_RECno = 0

                                    ' Because this link line comes right after the stock line's
                                    ' fragment, each size movement is tied to the stock line
                                    ' appended just before it.
                                    sSQL &= "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbNewLine 'DRECid_RECno=Dipdeki Recid_recno,STOK_HAREKETLERI RECno
                                    sSQL &= BEDEN_HAREKETLERI.UploadToServerQuery
                                End If
                            End While
                            DBRs1.Close()
                            DBRs1.Dispose()
                            DBComm1.Dispose()
                        End If
                    End If
                Else
                    'Aynı mal için konsolide yapıp gönderelim
                    If Server_STOK_HAREKETLERI_Collection.Count > 0 Then
                        For iX = 0 To Server_STOK_HAREKETLERI_Collection.Count - 1
                            Server_STOK_HAREKETLERI = Server_STOK_HAREKETLERI_Collection.Item(iX)
                            If Server_STOK_HAREKETLERI.sth_stok_kod = STOK_HAREKETLERI.sth_stok_kod Then
                                With Server_STOK_HAREKETLERI
                                    .sth_miktar += STOK_HAREKETLERI.sth_miktar
                                    .sth_miktar2 += STOK_HAREKETLERI.sth_miktar2
                                    .sth_tutar += STOK_HAREKETLERI.sth_tutar
                                    .sth_vergi += STOK_HAREKETLERI.sth_vergi
                                    If .sth_evraktip = 2 Then
                                        .sth_maliyet_ana += STOK_HAREKETLERI.sth_maliyet_ana
                                        .sth_maliyet_alternatif += STOK_HAREKETLERI.sth_maliyet_alternatif
                                        .sth_maliyet_orjinal += STOK_HAREKETLERI.sth_maliyet_orjinal
                                    End If
                                End With
                                ' After a match, Server_STOK_HAREKETLERI still refers to the
                                ' matched entry, and the size linking below relies on that.
                                Server_STOK_HAREKETLERI_Collection.Item(iX) = Server_STOK_HAREKETLERI
                                isAppendStokHareketleri = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Only a stock code seen for the first time becomes a new entry. The flag is
                    ' reset at the end of each line's pass.
                    If isAppendStokHareketleri = False Then Server_STOK_HAREKETLERI_Collection.Add(STOK_HAREKETLERI)

                    If STOK_HAREKETLERI.sth_miktar > 0 Then
                        saveServer_sth_RECno = STOK_HAREKETLERI.sth_RECno

                        If IsBedenHarOlustur = True Then
                            'Beden hareketlerini de alalım.
                            DBComm1 = New SqlServerCe.SqlCeCommand
                            DBComm1.Connection = dbConnCE
                            DBComm1.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='S' AND BdnHar_DRECid_RECno = " & saveServer_sth_RECno
                            DBRs1 = DBComm1.ExecuteReader
                            While DBRs1.Read
                                BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                                BEDEN_HAREKETLERI.BdnHar_RECno = DBRs1("BdnHar_RECno")
                                DBRs1Boolean = BEDEN_HAREKETLERI.Select_Local(False)


                                If DBRs1Boolean = True Then

                                    If isAppendStokHareketleri = False Then
                                        BEDEN_HAREKETLERI.BdnHar_DRECid_RECno = STOK_HAREKETLERI.sth_RECno 'DRECid_RECno=Dipdeki Recid_recno,STOK_HAREKETLERI RECno
                                    Else
                                        'Aynı stok daha önceden girilmişti. O kısımdaki RECno u lazım
                                        BEDEN_HAREKETLERI.BdnHar_DRECid_RECno = Server_STOK_HAREKETLERI.sth_RECno
                                    End If
                                    Server_BEDEN_HAREKETLERI_Collection.Add(BEDEN_HAREKETLERI)
                                End If
                            End While
                            DBRs1.Close()
                            DBRs1.Dispose()
                            DBComm1.Dispose()
                        End If
                    End If
                    isAppendStokHareketleri = False
                End If
            End If
            ' Forces a garbage collection after every line read.
            GC.Collect()
        End While
        DBRs.Close()
        DBRs.Dispose()
        DBComm.Dispose()
        ' Grouped output: each merged entry's RECno is saved and zeroed, and its upload text is
        ' appended. Then all collected size movements are scanned, and those whose DRECid equals
        ' the saved RECno are appended after it with the link line.
        If glb_bGonderimdeRenkBedenGrupla = 1 Then
            For iX = 0 To Server_STOK_HAREKETLERI_Collection.Count - 1
                STOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
                STOK_HAREKETLERI = Server_STOK_HAREKETLERI_Collection.Item(iX)

                sth_RECno = STOK_HAREKETLERI.sth_RECno
                STOK_HAREKETLERI.sth_RECno = 0

                sSQL &= STOK_HAREKETLERI.UploadToServerQuery()

                For iY = 0 To Server_BEDEN_HAREKETLERI_Collection.Count - 1
                    BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                    BEDEN_HAREKETLERI = Server_BEDEN_HAREKETLERI_Collection.Item(iY)
                    If BEDEN_HAREKETLERI.BdnHar_DRECid_RECno = sth_RECno Then
                        BEDEN_HAREKETLERI.BdnHar_RECno = 0
                        sSQL &= "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbNewLine 'DRECid_RECno=Dipdeki Recid_recno,STOK_HAREKETLERI RECno
                        sSQL &= BEDEN_HAREKETLERI.UploadToServerQuery
                    End If
                Next
            Next
        End If

        ' Commits if a transaction is open and puts the session settings back, so later commands
        ' on the shared dbConn run with the defaults.
        sSQL &= "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
        sSQL &= "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        sSQL &= "set implicit_transactions off" & vbNewLine
        sSQL &= "SET XACT_ABORT OFF" & vbNewLine

        srWrite = New System.IO.StreamWriter("\My Documents\Zamanlama.txt")
        srWrite.WriteLine("Hazırlama Tamamlandı. SQL server a gönderiliyor: " & Now.ToString)
        srWrite.Close()
        ' The whole slip goes to the server in one ExecuteNonQuery. Any error here goes to the
        ' handler before the local rows are marked.
        DBCommand.Parameters.Clear()
        DBCommand.CommandText = sSQL
        DBCommand.ExecuteNonQuery()

' Reached after a successful upload and also from the already-exists check. The filter uses
' evraktip, seri and sira but not sth_tip, so every local row with that number is marked with
' bTransfer = 1.
isAlreadyExist:
        DBComm = New SqlServerCe.SqlCeCommand
        DBComm.Connection = dbConnCE
        DBComm.CommandText = "UPDATE STOK_HAREKETLERI SET bTransfer = 1 WHERE sth_evraktip = " & sth_evraktip & "  AND  sth_evrakno_seri=@seri AND sth_evrakno_sira = " & sth_evrakno_sira
        DBComm.Parameters.AddWithValue("@seri", sth_evrakno_seri)
        DBComm.ExecuteNonQuery()
        DBComm.Dispose()

        srWrite = New System.IO.StreamWriter("\My Documents\Zamanlama.txt")
        srWrite.WriteLine("Gönderim ve Update Transfer=1 tamamlandı: " & Now.ToString)
        srWrite.Close()

        If IsDBTransferOpen = True Then Call StopDBConn()

        Return True
' Shows the error and returns False, leaving the local rows with bTransfer = 0 so the slip is
' picked up again on the next send. If this call opened the connection, it closes it. Otherwise it
' rolls back any open transaction and restores the settings on the shared connection, so it is not
' left in implicit-transaction mode.
ErrorHandler:
        If IsNothing(DBRs1) = False Then DBRs1.Close()
        If IsNothing(DBRs) = False Then DBRs.Close()
        If IsNothing(DBRsServer) = False Then DBRsServer.Close()
        MsgBox("(SendUretimFisiToServer) Hata:" & Err.Number & "-" & Err.Description)
        If IsDBTransferOpen = True Then
            Call StopDBConn()
        ElseIf dbConn.State = ConnectionState.Open Then
            DBCommand.Connection = dbConn
            DBCommand.Parameters.Clear()
            DBCommand.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRAN" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off" & vbNewLine & "SET XACT_ABORT OFF"
            DBCommand.ExecuteNonQuery()
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the user answers Yes, meaning the batch send should continue with the
    ''' next slip.
    ''' </summary>
    Public Shared Function SendingError(ByVal sMsg As String) As Boolean
        If MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        End If
        Return False
    End Function

End Class
