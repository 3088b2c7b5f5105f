' Lists, creates, edits, prints, deletes and uploads invoice header records kept in the local SQL
' Server Compact table CARI_HESAP_HAREKETLERI, with their stock lines, size rows and document
' notes. RefreshList rebuilds the ListView from local rows with cha_satir_no = 0 and cha_evrak_tip
' 63 or 0. The item text is the local cha_RECno and sub-item 1 is the bTransfer flag; the other
' handlers read both from the focused item. Uploading opens the shared remote connection dbConn
' only when it is closed, and closes it again only if the same routine opened it. The shared
' SendFaturaToServer overloads turn one local invoice into a single SQL batch that runs as one
' server transaction, then mark the local row as transferred.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmFaturalar
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Set only by the SisGonder error handler. Button1_Click reads it to stop its repeat loop.
    ''' </summary>
    Dim bError As Boolean = False


    ''' <summary>
    ''' Builds the controls, then disables each of the four action buttons whose restriction setting
    ''' reads "0". The menu handlers check these Enabled flags, so the same restrictions apply to
    ''' the menu.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        If GetSetting("kisit_FaturaYeni", "") = "0" Then cmdYeni.Enabled = False
        If GetSetting("kisit_FaturaDuzeltme", "") = "0" Then cmdDuzelt.Enabled = False
        If GetSetting("kisit_FaturaSilme", "") = "0" Then cmdSil.Enabled = False
        If GetSetting("kisit_FaturaYazdirma", "") = "0" Then cmdYazdir.Enabled = False

    End Sub
    ''' <summary>
    ''' Fills the list before ShowDialog, because ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()
        Dim cha As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim ch As New clsCARI_HESAPLAR(True, False)
        RefreshList()
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Clears and refills lwList from the local database, one item per invoice header ordered by
    ''' date and then record number. The account name for each row comes either from the local
    ''' CARI_HESAPLAR table or from the remote server, depending on glb_OnlineCariKart.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo HataVar

        Dim cmdCE As New SqlCeCommand
        Dim lwItem As ListViewItem
        Dim sCariIsmi As String
        Dim drCE As SqlCeDataReader
        Dim drNET As SqlDataReader
        Dim cmdNET As SqlCommand
        Dim cmdCeOther As SqlCeCommand
        Dim drCeOther As SqlCeDataReader
        ' True only when this routine opened dbConn itself, so it closes only a connection it
        ' started and leaves a caller's open connection alone.
        Dim bDbConnected As Boolean

        lwList.Items.Clear()

        cmdCE.Connection = dbConnCE

        ' Only header rows (cha_satir_no = 0) with document type 63 or 0 are listed. The same
        ' filter appears in Yeni, SendFaturaToServer and Temizle, so all of them work on the same
        ' set of records.
        cmdCE.CommandText = "SELECT   CARI_HESAP_HAREKETLERI.bTransfer, " _
        & " CARI_HESAP_HAREKETLERI.cha_RECno, CARI_HESAP_HAREKETLERI.cha_tarihi, CARI_HESAP_HAREKETLERI.cha_tip, " _
        & " CARI_HESAP_HAREKETLERI.cha_cinsi, CARI_HESAP_HAREKETLERI.cha_normal_Iade, CARI_HESAP_HAREKETLERI.cha_evrak_tip,  " _
        & " CARI_HESAP_HAREKETLERI.cha_evrakno_seri, CARI_HESAP_HAREKETLERI.cha_evrakno_sira, CARI_HESAP_HAREKETLERI.cha_belge_no, " _
        & " CARI_HESAP_HAREKETLERI.cha_cari_cins, CARI_HESAP_HAREKETLERI.cha_kod,  " _
        & " CARI_HESAP_HAREKETLERI.cha_meblag,CARI_HESAP_HAREKETLERI.cha_ciro_cari_kodu " _
        & " FROM         CARI_HESAP_HAREKETLERI  " _
        & " WHERE     (CARI_HESAP_HAREKETLERI.cha_satir_no = 0) AND (CARI_HESAP_HAREKETLERI.cha_evrak_tip = 63 OR CARI_HESAP_HAREKETLERI.cha_evrak_tip = 0)  ORDER BY CARI_HESAP_HAREKETLERI.cha_tarihi, CARI_HESAP_HAREKETLERI.cha_RECno "

        bDbConnected = False

        drCE = cmdCE.ExecuteReader()
        While drCE.Read()
            lwItem = New ListViewItem()
            ' The local record number goes in the item text. Sil, Duzelt, Yazdir and FisSisGonder
            ' check it with IsNumeric and use it as the key.
            lwItem.Text = IfDBNull(drCE("cha_RECno"), 0)

            ' Sub-item 1 holds bTransfer. Duzelt compares its text with "1" to decide whether
            ' saving is allowed.
            lwItem.SubItems.Add(IfDBNull(drCE("bTransfer"), 0))
            Dim sEvrakTuru As String
            ' The document-type label is derived from the type, kind, normal/return, document-type
            ' and account-kind columns together.
            sEvrakTuru = GetEvrakTuru_CARI_HESAP_HAREKET(drCE("cha_tip"), drCE("cha_cinsi"), drCE("cha_normal_Iade"), drCE("cha_evrak_tip"), drCE("cha_cari_cins"))
            lwItem.SubItems.Add(sEvrakTuru)
            lwItem.SubItems.Add(IfDBNull(drCE("cha_evrakno_seri"), ""))
            lwItem.SubItems.Add(IfDBNull(drCE("cha_evrakno_sira"), 0))
            ' A missing date falls back to 1 January 1900 before formatting as day.month.year.
            lwItem.SubItems.Add(Format(IfDBNull(drCE("cha_tarihi"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))
            sCariIsmi = ""
            ' The account name is looked up by cha_ciro_cari_kodu, not by cha_kod.
            If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
                cmdCeOther = New SqlCeCommand
                cmdCeOther.Connection = dbConnCE
                ' The parameter carries the code with no wildcards added, so LIKE matches the code
                ' exactly unless the code itself contains % or _.
                cmdCeOther.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @cari_kod"
                cmdCeOther.Parameters.AddWithValue("@cari_kod", CStr(IfDBNull(drCE("cha_ciro_cari_kodu"), "")))
                drCeOther = cmdCeOther.ExecuteReader()
                If drCeOther.Read Then
                    sCariIsmi = IfDBNull(drCeOther("cari_unvan1"), "")

                End If
                drCeOther.Close()
                drCeOther.Dispose()
                cmdCeOther.Dispose()
            Else
                ' The remote connection is opened on the first row that needs it. If StartDBConn
                ' fails, the connection stays closed, so each later row tries again and shows the
                ' error text instead of a name.
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() = False Then

                    Else
                        bDbConnected = True
                    End If

                End If
                If dbConn.State = ConnectionState.Open Then
                    cmdNET = New SqlCommand
                    cmdNET.Connection = dbConn
                    cmdNET.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @cari_kod"
                    cmdNET.Parameters.AddWithValue("@cari_kod", CStr(IfDBNull(drCE("cha_ciro_cari_kodu"), "")))
                    drNET = cmdNET.ExecuteReader()
                    If drNET.Read Then
                        sCariIsmi = IfDBNull(drNET("cari_unvan1"), "")

                    End If
                    drNET.Close()
                Else
                    sCariIsmi = "SUNUCU BAĞLANTI HATASI"

                End If
            End If
            ' The account column shows "code-name". The name part is empty when no matching
            ' account is found.
            lwItem.SubItems.Add(IfDBNull(drCE("cha_ciro_cari_kodu"), "") & "-" & sCariIsmi)
            ' When kisit_DigerFisFiyatTutar is "0" the amount is masked. Otherwise 1234.5 appears
            ' as 1,234.50 under a culture with comma grouping and point decimals.
            If kisit_DigerFisFiyatTutar = "0" Then
                lwItem.SubItems.Add("---")
            Else
                lwItem.SubItems.Add(Format(IfDBNull(drCE("cha_meblag"), 0), "#,##0.00"))
            End If


            lwList.Items.Add(lwItem)
        End While
        drCE.Close()
        drCE.Dispose()
        cmdCE.Dispose()
        ' Closes the remote connection only if it was opened inside the row loop.
        If bDbConnected = True Then
            StopDBConn()

        End If

        Exit Sub
' On any error the open readers are closed. The remote connection is stopped only if this routine
' opened it and it is still open, then the error number and text are shown.
HataVar:
        If Not drCE Is Nothing Then
            drCE.Close()
        End If
        If Not drCeOther Is Nothing Then
            drCeOther.Close()
        End If
        If Not drNET Is Nothing Then
            drNET.Close()
        End If

        If bDbConnected = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Yeni()
    End Sub
    ''' <summary>
    ''' Starts a new invoice. It optionally offers to upload pending ones first, asks for the fiche
    ''' type, and opens the entry form. It can loop to enter several invoices in a row and can
    ''' upload each one right after it is saved.
    ''' </summary>
    Private Sub Yeni()
        Dim x As Integer
        Dim cmdCE As SqlCeCommand
        ' The pending count uses the same header filter as RefreshList plus bTransfer = 0. A count
        ' of 0 skips the question.
        If glb_bGonderilmemisFisVarsaUyar = 1 Then

            cmdCE = New SqlCeCommand
            cmdCE.CommandText = "SELECT COUNT(cha_RECno) as ToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
            cmdCE.Connection = dbConnCE

            If cmdCE.ExecuteScalar > 0 Then
                x = MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)

                If x = MsgBoxResult.Yes Then
                    Dim frmArac As New frmAraclar
                    ' Uploads everything through frmAraclar. The list is refreshed afterwards so
                    ' the transfer flags shown are current.
                    frmArac.SendToServerAll()
                    frmArac.Dispose()
                    RefreshList()
                End If

            End If
            cmdCE.Dispose()
        End If

        Dim bLast As Boolean = False
        Dim typEvrakTuru As typEvrakTuru


        Dim frmTypSelect As frmFisTipSelect
        frmTypSelect = New frmFisTipSelect
        With frmTypSelect
            ' If the user does not confirm a fiche type, no entry form is opened at all.
            .NewFatura()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            typEvrakTuru = .EvrakTuru
            .Dispose()
        End With


' Loop target for serial entry. Every pass creates a fresh frmFis with the type chosen once above.
LastFis:
        Dim frm As frmFis
        frm = New frmFis
        With frm
            .FormNew(typEvrakTuru)
            If .Result = MsgBoxResult.Ok Then
                bLast = False
                ' After a saved invoice, the visit-tracking form is shown when route tracking is
                ' on.
                If glb_RouteTakibiYapilsin = 1 Then
                    Dim frmZiyaret As New frmZiyaretTakip
                    With frmZiyaret
                        .FormShow()
                        .Dispose()
                    End With
                End If

                ' Immediate upload sends account data, then new barcodes, then pending invoices,
                ' in that order. The first failure disposes the entry form and jumps to
                ' SendingError, which also ends serial entry.
                If glb_SonFisiHemenGonder = 1 Then
                    If SendCariToServer() = False Then
                        .Dispose()
                        GoTo SendingError
                    End If
                    If SendNewBarcodesToServer() = False Then
                        .Dispose()
                        GoTo SendingError
                    End If
                    If SendFaturaToServer() = False Then
                        .Dispose()
                        GoTo SendingError
                    End If

                End If

                RefreshList()
            Else
                bLast = True
            End If
            .Dispose()

        End With

        ' With serial entry on, saving loops back to open another entry form. For example, saving
        ' two invoices and cancelling the third leaves the loop after three forms.
        If glb_bSeriFisGirisiYapilabilsin = 1 And bLast = False Then GoTo LastFis
        Exit Sub
' Reached only from the immediate-upload branch. It refreshes so partially transferred rows show
' their new flags.
SendingError:
        RefreshList()
        MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)

    End Sub
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Kapat()
    End Sub
    Private Sub Kapat()
        Me.Close()
    End Sub

    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        SisGonder()
    End Sub
    ''' <summary>
    ''' Uploads all pending data to the remote server behind a full-form wait label. The steps run
    ''' in order: accounts, lots, new barcodes, invoices, then route and root data. Route and root
    ''' data go only if the invoice upload returns True.
    ''' </summary>
    Private Sub SisGonder()
        On Error GoTo HataVar

        Dim bReturn As Boolean

        ' The label is sized to the whole form and brought to the front to cover the controls.
        ' DoEvents then lets it paint before the long upload blocks the UI thread.
        With lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Faturalar sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With

        Application.DoEvents()

        bReturn = False
        ' bReturn here records that this routine opened dbConn, so ExitSub and the error handler
        ' close only that connection.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                lblWait.Visible = False
                Exit Sub
            End If
            bReturn = True
        End If

        ' The results of these three calls are not checked. Only SendFaturaToServer decides
        ' whether the tracking uploads run.
        SendCariToServer()

        SendPartiLotToServer()

        SendNewBarcodesToServer()

        ' A False result means the user chose to stop after a failed invoice. The code jumps past
        ' the route and root uploads but still closes the connection and refreshes.
        If SendFaturaToServer() = False Then
            GoTo ExitSub
        End If

        If glb_RouteTakibiYapilsin = 1 Then
            SendToServer_Route()
        End If
        If glb_RootTakibiYapilsin = 1 Then
            SendToServer_Root()
        End If
ExitSub:
        If bReturn = True Then
            StopDBConn()
        End If

        RefreshList()

        lblWait.Visible = False
        Exit Sub
' Besides cleanup and the message, this sets bError, which ends the Button1_Click repeat loop.
HataVar:
        If bReturn = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        lblWait.Visible = False
        bError = True
        MsgBox("(SisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Uploads every pending invoice header one at a time through the single-record overload. After
    ''' each one, it also uploads the collection receipt linked to that invoice in
    ''' tbFATURA_TAHSILAT_BAGLANTISI. Returns True when the loop finishes. Returns False when an
    ''' upload fails and the user declines to continue.
    ''' </summary>
    Public Shared Function SendFaturaToServer() As Boolean
        Dim cha_RECno As Int64
        Dim cmdCE As New SqlCeCommand
        Dim cmdCE_Fatura As New SqlCeCommand
        Dim drCE_Fatura As SqlCeDataReader
        Dim drCE_Tahsilat As SqlCeDataReader
        Dim bReturn As Boolean
        Dim sEvrakSeri As String
        Dim lEvrakSira As Int64
        Dim iAnaHareketTuru As Int64
        ' Passed as the main movement type to the receipt upload. It does not change inside the
        ' loop.
        iAnaHareketTuru = 1
        bReturn = False
        cmdCE.Connection = dbConnCE
        cmdCE_Fatura.Connection = dbConnCE

        cmdCE.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
        drCE_Fatura = cmdCE.ExecuteReader
        While drCE_Fatura.Read
            cha_RECno = IfDBNull(drCE_Fatura("cha_RECno"), 0)
            ' A failed invoice asks the user whether to continue. Yes moves on to the linked
            ' receipt and the next invoice; No leaves through ExitFunc with False.
            If SendFaturaToServer(cha_RECno) = False Then
                If SendingError("cha_RECno:" & cha_RECno) = False Then
                    GoTo ExitFunc
                End If
            End If
            'Bağlı Tahsilatlarıda gönder
            cmdCE_Fatura.CommandText = "SELECT Tahsilat_RecNo,Tahsilat_EvrakSeri,Tahsilat_EvrakSira FROM tbFATURA_TAHSILAT_BAGLANTISI WHERE Fatura_RecNo = " & cha_RECno & ""
            drCE_Tahsilat = cmdCE_Fatura.ExecuteReader
            ' Only the first linked receipt row is read. Its series and sequence identify the
            ' receipt to upload. The receipt is sent whether or not the invoice itself succeeded
            ' on this pass.
            If drCE_Tahsilat.Read Then

                sEvrakSeri = IfDBNull(drCE_Tahsilat("Tahsilat_EvrakSeri"), "")
                lEvrakSira = IfDBNull(drCE_Tahsilat("Tahsilat_EvrakSira"), 0)
                frmTahsilatMakbuzlari.SendTahsilatMakbuzlariToServer(iAnaHareketTuru, sEvrakSeri, lEvrakSira)
            End If
            drCE_Tahsilat.Close()
            drCE_Tahsilat.Dispose()

        End While
        bReturn = True
' Reached both on normal completion and when the user stops. bReturn tells the two apart.
ExitFunc:
        cmdCE_Fatura.Dispose()
        drCE_Fatura.Close()
        drCE_Fatura.Dispose()
        cmdCE.Dispose()

        Return bReturn

    End Function

    ''' <summary>
    ''' Uploads one invoice by local record number. Unlike the bulk query, this one has no
    ''' document-type filter. Because cha_RECno is unique, the loop runs at most once. An already
    ''' transferred or missing record matches nothing, and the function returns True without
    ''' uploading.
    ''' </summary>
    Private Function SendTekFaturaToServer(ByVal cha_RECno As Int64) As Boolean
        On Error GoTo ErrorHand

        Dim cmdCE As New SqlCeCommand
        Dim drCE As SqlCeDataReader
        Dim bReturn As Boolean

        bReturn = False
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND bTransfer = 0 AND cha_RECno = " & cha_RECno & " "
        drCE = cmdCE.ExecuteReader
        While drCE.Read
            If SendFaturaToServer(drCE("cha_RECno")) = False Then
                If SendingError("cha_RECno:" & drCE("cha_RECno")) = False Then
                    GoTo ExitFunc
                End If
            End If
        End While
        bReturn = True
ExitFunc:
        drCE.Close()
        drCE.Dispose()
        cmdCE.Dispose()

        Return bReturn

' Errors raised before the reader exists leave drCE as Nothing, hence the check. bReturn is still
' False here.
ErrorHand:
        If Not drCE Is Nothing Then drCE.Close()

        Return bReturn

    End Function

    ''' <summary>
    ''' Asks whether to keep uploading after the named record failed. Yes returns True (continue)
    ''' and No returns False (stop).
    ''' </summary>
    Public Shared Function SendingError(ByVal sMsg As String) As Boolean
        If (MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", _
           MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uploads one local invoice as a single batch of T-SQL run in one server transaction. The
    ''' batch holds the document note, the header, each stock line with any order-delivery update,
    ''' and each size row. Local child rows are found by the header's local key. The server keys are
    ''' passed between fragments through batch variables. On success the local header's bTransfer is
    ''' set to 1.
    ''' </summary>
    Public Shared Function SendFaturaToServer(ByVal cha_RECno As Int64) As Boolean
        On Error GoTo ErrorHand

        Dim bDbConnected, bReturn As Boolean
        Dim beh As clsBEDEN_HAREKETLERI
        Dim cha As clsCARI_HESAP_HAREKETLERI
        Dim AnaTopluStok, TopluBeden As ArrayList
        Dim cmdCE, cmdCE_Other As SqlCeCommand
        Dim cmdNET As New SqlClient.SqlCommand
        Dim bStkAdded As Boolean
        ' True only when this call opened dbConn. Every exit path closes the connection only in
        ' that case.
        bDbConnected = False
        cha = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim sth As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        beh = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        AnaTopluStok = New ArrayList
        bStkAdded = False
        TopluBeden = New ArrayList
        Dim stkHarDb As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim stkHar As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim i, j As Integer
        Dim lRECno, lRECnosth As Int64
        Dim drCE, drCE_Other As SqlCeDataReader
        bReturn = False

        'Bağlantı yoksa bağlantıyı başlat
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If
            bDbConnected = True
        End If

        cha.cha_RECno = cha_RECno
        ' The header is loaded locally first. If it cannot be read, nothing is sent and False is
        ' returned.
        If cha.Select_Local() = False Then
            MsgBox("cha_RECno=" & cha_RECno & " Yerel veri tabanından okunamadı!", MsgBoxStyle.Information)
            If bDbConnected = True Then
                StopDBConn()
            End If
            Return bReturn
        End If

        cmdNET.Connection = dbConn
        ' Checks the server for a record with the same document type, series and sequence. If one
        ' exists, the invoice is not sent. The message then shows the highest sequence already
        ' used in that series, so the user can pick a free number.
        cmdNET.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAP_HAREKETLERI WITH (NOLOCK) WHERE cha_evrak_tip = " & cha.cha_evrak_tip & " AND cha_evrakno_seri = @evrakno_seri AND cha_evrakno_sira = " & cha.cha_evrakno_sira
        cmdNET.Parameters.AddWithValue("@evrakno_seri", cha.cha_evrakno_seri & "")
        Dim aFaturaVarmi As Int64
        aFaturaVarmi = cmdNET.ExecuteScalar
        If aFaturaVarmi > 0 Then
            Dim aSonEvrakSiraNo As Int64
            cmdNET.CommandText = "SELECT MAX(cha_evrakno_sira) as cha_evrakno_sira FROM CARI_HESAP_HAREKETLERI WITH (NOLOCK) WHERE cha_evrak_tip = " & cha.cha_evrak_tip & " AND cha_evrakno_seri = @evrakno_seri"
            aSonEvrakSiraNo = cmdNET.ExecuteScalar
            MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & _
            "Evrak Seri:" & cha.cha_evrakno_seri & "  Sıra No:" & cha.cha_evrakno_sira & vbCrLf & _
            "Son ervak Sıra No:" & aSonEvrakSiraNo)
            If bDbConnected = True Then
                StopDBConn()
            End If
            ' Exit Function here returns False, because no value was assigned.
            Exit Function
        End If
        ' Cleared because the same command object later runs the generated batch, which has no
        ' parameters.
        cmdNET.Parameters.Clear()

        ' From here on, errors go to HataVar, which rolls back the server transaction. Errors
        ' before this point go to ErrorHand, which has nothing to roll back.
        On Error GoTo HataVar
        Dim sSQL As String
        sSQL = ""
        ' With implicit transactions on, the first data statement opens a transaction. XACT_ABORT
        ' ON rolls the whole transaction back on any runtime error, so the header and its lines
        ' reach the server together or not at all.
        sSQL = sSQL & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbCrLf
        sSQL = sSQL & "set implicit_transactions on" & vbCrLf
        sSQL = sSQL & "SET XACT_ABORT ON" & vbCrLf

        sSQL = sSQL & "DECLARE @cha_RECno INT " & vbCrLf
        sSQL = sSQL & "DECLARE @BdnHar_RECno INT " & vbCrLf
        sSQL = sSQL & "DECLARE @BdnHar_DRECid_RECno INT " & vbCrLf
        sSQL = sSQL & "DECLARE @sth_RECno INT " & vbCrLf
        sSQL = sSQL & "DECLARE @sth_fat_recid_recno INT " & vbCrLf
        sSQL = sSQL & "DECLARE @sth_sip_recid_recno INT " & vbCrLf
        ' Zeroed so stock-line fragments see 0 for invoice and order links unless the batch
        ' assigns them first. @cha_RECno and @sth_RECno are only declared here and are set nowhere
        ' in this method's own text.
        sSQL = sSQL & "SET @sth_fat_recid_recno = 0 " & vbCrLf
        sSQL = sSQL & "SET @sth_sip_recid_recno = 0 " & vbCrLf

        cmdCE_Other = New SqlCeCommand
        cmdCE_Other.Connection = dbConnCE

        ' The matching document note is found by file id, movement type, series and sequence. Its
        ' upload text comes first in the batch, after its own variable declaration.
        cmdCE_Other.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & cha.cha_fileid & " AND egk_hareket_tip = " & cha.cha_tip & " AND egk_evr_seri = @egk_evr_seri AND egk_evr_sira = " & cha.cha_evrakno_sira
        cmdCE_Other.Parameters.AddWithValue("@egk_evr_seri", cha.cha_evrakno_seri & "")
        drCE_Other = cmdCE_Other.ExecuteReader
        If drCE_Other.Read Then
            Dim eva As clsEVRAK_ACIKLAMALARI
            eva = New clsEVRAK_ACIKLAMALARI(True)
            eva.egk_RECno = drCE_Other("egk_RECno")
            If eva.Select_Local() = True Then
                sSQL = sSQL & "DECLARE @egk_RECno INT " & vbCrLf
                sSQL = sSQL & eva.UploadToServerQuery
            End If

        End If
        drCE_Other.Close()
        drCE_Other.Dispose()
        cmdCE_Other.Parameters.Clear()

        ' The local key is kept in lRECno for the child-row lookups, and the object's key is
        ' zeroed before its upload text is generated.
        lRECno = cha.cha_RECno
        cha.cha_RECno = 0

        sSQL = sSQL & cha.UploadToServerQuery
        ' Stock lines are linked to the header by sth_fat_recid_recno and are taken in line-number
        ' order.
        cmdCE_Other.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno = " & lRECno & " ORDER BY sth_satirno"
        drCE_Other = cmdCE_Other.ExecuteReader
        While drCE_Other.Read
            sth = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            sth.sth_RECno = drCE_Other("sth_RECno")
            If sth.Select_Local() = True Then

                ' Ungrouped mode: every stock line goes up as its own row, followed directly by
                ' its size rows.
                If glb_bGonderimdeRenkBedenGrupla = 0 Then


                    ' Copies the header variable into the stock-line link variable just before
                    ' each line's fragment, so every line in the batch points to the same header.
                    sSQL = sSQL & "SELECT @sth_fat_recid_recno = @cha_RECno " & vbCrLf

                    lRECnosth = sth.sth_RECno
                    sth.sth_RECno = 0
                    sSQL = sSQL & sth.UploadToServerQuery

                    'U-Teslim Edilecek Adet
                    If sth.sth_sip_recid_recno > 0 Then
                        sSQL = sSQL & "UPDATE SIPARISLER SET sip_teslim_miktar = sip_teslim_miktar + " & _
                        CommaToPoint(sth.sth_miktar) & " WHERE sip_RECno=" & sth.sth_sip_recid_recno & vbCrLf
                    End If

                    cmdCE = New SqlCeCommand
                    cmdCE.Connection = dbConnCE
                    cmdCE.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_DRECid_RECno = " & lRECnosth
                    drCE = cmdCE.ExecuteReader
                    While drCE.Read
                        beh = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                        beh.BdnHar_RECno = drCE("BdnHar_RECno")
                        If beh.Select_Local(False) = True Then
                            beh.BdnHar_RECno = 0
                            ' Before each size row's fragment, the size link variable is set from
                            ' @sth_RECno, so each size row attaches to the stock line written just
                            ' before it.
                            sSQL = sSQL & "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbCrLf
                            sSQL = sSQL & beh.UploadToServerQuery
                        End If
                    End While
                    drCE.Close()
                    drCE.Dispose()
                    cmdCE.Dispose()

                Else

                    'Aynı stok kodu varsa miktarları topla ısrıştır
                    If AnaTopluStok.Count > 0 Then
                        For i = 0 To AnaTopluStok.Count - 1
                            stkHarDb = AnaTopluStok.Item(i)
                            If stkHarDb.sth_stok_kod = sth.sth_stok_kod Then
                                With stkHarDb
                                    .sth_miktar = .sth_miktar + sth.sth_miktar
                                    .sth_miktar2 = .sth_miktar2 + sth.sth_miktar2
                                    .sth_tutar = .sth_tutar + sth.sth_tutar
                                    .sth_vergi = .sth_vergi + sth.sth_vergi
                                    .sth_iskonto1 = .sth_iskonto1 + sth.sth_iskonto1
                                    .sth_iskonto2 = .sth_iskonto2 + sth.sth_iskonto2
                                    .sth_iskonto3 = .sth_iskonto3 + sth.sth_iskonto3
                                    .sth_iskonto4 = .sth_iskonto4 + sth.sth_iskonto4
                                    .sth_iskonto5 = .sth_iskonto5 + sth.sth_iskonto5
                                    .sth_iskonto6 = .sth_iskonto6 + sth.sth_iskonto6
                                End With
                                stkHar = stkHarDb
                                AnaTopluStok.Item(i) = stkHar
                                bStkAdded = True
                                Exit For
                            End If
                        Next i
                    End If

                    ' bStkAdded is True only when the current line was merged. A line not merged
                    ' starts a new group.
                    If bStkAdded = False Then

                        AnaTopluStok.Add(sth)
                    End If

                    lRECnosth = sth.sth_RECno
                    cmdCE = New SqlCeCommand
                    cmdCE.Connection = dbConnCE
                    cmdCE.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_DRECid_RECno = " & lRECnosth
                    drCE = cmdCE.ExecuteReader
                    While drCE.Read
                        beh = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                        beh.BdnHar_RECno = drCE("BdnHar_RECno")
                        If beh.Select_Local(False) = True Then

                            If bStkAdded = False Then
                                beh.BdnHar_DRECid_RECno = sth.sth_RECno
                            Else
                                beh.BdnHar_DRECid_RECno = stkHarDb.sth_RECno
                            End If

                            TopluBeden.Add(beh)
                        End If
                    End While
                    drCE.Close()
                    drCE.Dispose()
                    cmdCE.Dispose()

                    ' Reset for the next stock line. Otherwise a merge would carry over to a line
                    ' with a different code.
                    bStkAdded = False
                End If

            End If
        End While
        drCE_Other.Close()
        drCE_Other.Dispose()
        cmdCE_Other.Dispose()

        ' The grouped lines are written only after all local lines are read. Each group's size
        ' rows are selected by comparing their link field with the group's saved local key.
        If glb_bGonderimdeRenkBedenGrupla = 1 Then
            For i = 0 To AnaTopluStok.Count - 1
                sSQL = sSQL & "SELECT @sth_fat_recid_recno = @cha_RECno " & vbCrLf
                sth = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
                sth = AnaTopluStok.Item(i)
                lRECnosth = sth.sth_RECno
                sth.sth_RECno = 0
                sSQL = sSQL & sth.UploadToServerQuery
                For j = 0 To TopluBeden.Count - 1
                    beh = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                    beh = TopluBeden.Item(j)
                    If beh.BdnHar_DRECid_RECno = lRECnosth Then
                        beh.BdnHar_RECno = 0
                        sSQL = sSQL & "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbCrLf
                        sSQL = sSQL & beh.UploadToServerQuery
                    End If
                Next
            Next
        End If

        ' Commits if a transaction is open, then restores the default isolation level and turns
        ' implicit transactions and XACT_ABORT back off on the connection.
        sSQL = sSQL & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbCrLf
        sSQL = sSQL & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf
        sSQL = sSQL & "set implicit_transactions off" & vbCrLf
        sSQL = sSQL & "SET XACT_ABORT OFF" & vbCrLf

        cmdNET.CommandText = sSQL

        ' The whole upload is this one round trip. If it fails, HataVar runs the rollback.
        cmdNET.ExecuteNonQuery()

        cmdCE_Other = New SqlCeCommand
        cmdCE_Other.Connection = dbConnCE
        ' The local record is flagged as transferred only after the server batch succeeds, so a
        ' failed upload stays pending and is picked up again later.
        cmdCE_Other.CommandText = "UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1 WHERE cha_RECno = " & cha_RECno
        cmdCE_Other.ExecuteNonQuery()
        cmdCE_Other.Dispose()

        If bDbConnected = True Then
            StopDBConn()
        End If

        Return True

' Rolls back any open server transaction and restores the session settings before reporting. This
' runs only while the remote connection is still open.
HataVar:
        If cmdNET.Connection.State = ConnectionState.Open Then

            cmdNET.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbCrLf & _
                "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf & _
                "set implicit_transactions off" & vbCrLf & _
                "SET XACT_ABORT OFF"
            cmdNET.ExecuteNonQuery()
            If bDbConnected = True Then
                StopDBConn()
            End If
        End If
        MsgBox("(SendFaturaToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" & vbCrLf & _
               "Hata:" & Err.Number & "-" & Err.Description)
        Return False
ErrorHand:
        If bDbConnected = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("(SendFaturaToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return False

    End Function
    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        Sil()
    End Sub
    ''' <summary>
    ''' Deletes the focused invoice from the local database after confirmation. It removes size
    ''' rows, document notes, stock lines and the header. For a record not yet transferred, it also
    ''' reverses order quantities, the account balance and the related account movement. Finally it
    ''' deletes the linked collection receipt.
    ''' </summary>
    Private Sub Sil()
        On Error GoTo HataVar
        Dim cha As clsCARI_HESAP_HAREKETLERI
        Dim cmdCE, cmdCE_Other As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim sWhere As String
        Dim typEvrakTuru As typEvrakTuru

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        cha = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        With cha
            .cha_RECno = lwList.FocusedItem.Text
            ' The header is read before anything is deleted, because later steps need its type
            ' codes, series, sequence, amount and transfer flag.
            .Select_Local()
            If MsgBox("Evrak Seri:" & .cha_evrakno_seri & "  Evrak Sıra:" & .cha_evrakno_sira & vbCrLf & _
            "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End With 'Burada cha BASKA Amaclar icin kullaniliyor

        ' Order and dispatch quantities are restored only for invoices never sent.
        If cha.bTransfer = 0 Then
            typEvrakTuru = GetEvrakTuru_typEvrakTuru(cha.cha_tip, cha.cha_cinsi, cha.cha_normal_Iade, cha.cha_evrak_tip, cha.cha_cari_cins)
            SipSevkTesMiktarlariniEskiHalineGetir(GetAnaEvrakTuru(typEvrakTuru), typEvrakTuru, cha.cha_evrakno_seri, cha.cha_evrakno_sira)
        End If


        '********************* Beden Hareketlerini Sil ********************
        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno = " & CLng(lwList.FocusedItem.Text)
        dr = cmdCE.ExecuteReader
        While dr.Read
            cmdCE_Other = New SqlCeCommand
            cmdCE_Other.Connection = dbConnCE

            ' Only size rows of kind 'S' that point to this invoice's stock lines are removed.
            cmdCE_Other.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & dr("sth_RECno")

            cmdCE_Other.ExecuteNonQuery()
            cmdCE_Other.Dispose()
        End While
        dr.Close()
        dr.Dispose()
        '****************************************************************
        cmdCE_Other = New SqlCeCommand
        cmdCE_Other.Connection = dbConnCE
        cmdCE_Other.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip = " & cha.cha_evrak_tip & _
        " AND egk_hareket_tip = " & cha.cha_tip & _
        " AND egk_evr_seri = @egk_evr_seri" & _
        " AND egk_evr_sira = " & cha.cha_evrakno_sira
        cmdCE_Other.Parameters.AddWithValue("@egk_evr_seri", cha.cha_evrakno_seri & "")
        cmdCE_Other.ExecuteNonQuery()
        cmdCE_Other.Parameters.Clear()

        ' The stock-balance update gets a filter naming this invoice's lines. It runs before those
        ' lines are deleted, while the filter can still match them.
        sWhere = " AND sth_fat_recid_recno=" & CLng(lwList.FocusedItem.Text) & ""
        BeforStokBakiyeGuncelle(sWhere, True)

        cmdCE_Other.CommandText = "DELETE FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno = " & CLng(lwList.FocusedItem.Text)
        cmdCE_Other.ExecuteNonQuery()

        cmdCE_Other.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_RECno=" & CLng(lwList.FocusedItem.Text)
        cmdCE_Other.ExecuteNonQuery()
        cmdCE_Other.Dispose()
        With cha
            If .bTransfer = 0 Then
                cmdCE = New SqlCeCommand
                cmdCE.Connection = dbConnCE
                ' Balance adjustment uses the movement type. For type 0 the amount is subtracted,
                ' otherwise it is added. For example, a type 0 invoice of 150 lowers mIslemBakiye
                ' by 150.
                If .cha_tpoz = 0 And .bTransfer = 0 Then
                    If .cha_tip = 0 Then
                        cmdCE.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye - " & CommaToPoint(.cha_meblag) & _
                        " WHERE cari_kod = @cari_kod"
                    Else
                        cmdCE.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye + " & CommaToPoint(.cha_meblag) & _
                        " WHERE cari_kod = @cari_kod"
                    End If
                    cmdCE.Parameters.AddWithValue("@cari_kod", .cha_kod & "")
                    cmdCE.ExecuteNonQuery()
                    cmdCE.Parameters.Clear()
                End If
                cmdCE.CommandText = "DELETE FROM CARI_HAREKETLER WHERE car_carhar_refid = " & CLng(lwList.FocusedItem.Text) & ""
                cmdCE.ExecuteNonQuery()
            End If
        End With
        ' The linked receipt is looked up by this invoice's record number. Only the first link row
        ' is used.
        cmdCE.CommandText = "SELECT Tahsilat_RecNo,Tahsilat_EvrakSeri,Tahsilat_EvrakSira FROM tbFATURA_TAHSILAT_BAGLANTISI WHERE Fatura_RecNo = " & CLng(lwList.FocusedItem.Text) & ""
        dr = cmdCE.ExecuteReader
        If dr.Read Then
            frmTahsilatMakbuzlari.Sil(IfDBNull(dr("Tahsilat_EvrakSeri"), ""), IfDBNull(dr("Tahsilat_EvrakSira"), 0))
        End If
        dr.Close()
        dr.Dispose()
        cmdCE.Dispose()

        RefreshList()
        Exit Sub
HataVar:
        MsgBox("(Sil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Duzelt()
    End Sub
    ''' <summary>
    ''' Opens the focused invoice in the entry form. Save is disabled when sub-item 1 shows it was
    ''' already transferred, and the list refreshes only if the form returns Ok.
    ''' </summary>
    Private Sub Duzelt()
        On Error GoTo HataVar
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        Dim frm As New frmFis
        With frm
            If lwList.FocusedItem.SubItems(1).Text = "1" Then .cmdKaydet.Enabled = False
            .FormEdit_Fatura(lwList.FocusedItem.Text)
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If
            .Dispose()
        End With
        Exit Sub
HataVar:
        MsgBox("(Duzelt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        Yazdir()
    End Sub
    ''' <summary>
    ''' Prints the focused invoice. The report design can be chosen first, then the invoice query is
    ''' run locally and its reader is passed to the print form, with preview controlled by
    ''' glb_bPrintPreview.
    ''' </summary>
    Private Sub Yazdir()
        On Error GoTo HataVar

        Dim bPreView As Boolean
        Dim cmdCE As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim frmPr As frmPrintPreview
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        ' A design chosen here is written to glb_RptFatura, so it stays in effect for later prints
        ' too.
        If glb_bRptFaturaSorulsun = 1 Then
            Dim frmPrDesigners As frmPrintDesigners
            frmPrDesigners = New frmPrintDesigners
            With frmPrDesigners
                .FormShow(typAnaEvrakTuru.Fatura)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptFatura = .ReportName
                End If
                .Dispose()
            End With
        End If

        bPreView = False
        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        cmdCE.CommandText = GetFaturaQuery(lwList.FocusedItem.Text)
        ' An empty query text from GetFaturaQuery is treated as an error, and nothing is printed.
        If cmdCE.CommandText = "" Then
            cmdCE.Dispose()
            MsgBox("Fatura Sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If
        dr = cmdCE.ExecuteReader()
        frmPr = New frmPrintPreview
        With frmPr
            If glb_bPrintPreview = 1 Then
                bPreView = True
            Else
                bPreView = False
            End If
            .FormPrint(glb_RptFatura, dr, True, False, bPreView)
            .Dispose()
        End With
        dr.Close()
        dr.Dispose()
        cmdCE.Dispose()
        Exit Sub
HataVar:
        If Not dr Is Nothing Then
            dr.Close()
        End If
        MsgBox("(Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Asks for confirmation, then removes all transferred invoices from the local database and
    ''' refreshes the list.
    ''' </summary>
    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        If (MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") = MsgBoxResult.Yes) Then
            Temizle()

            RefreshList()
        End If

    End Sub
    ''' <summary>
    ''' Deletes every header with bTransfer = 1 together with its size rows, stock lines and
    ''' document notes. Unlike Sil, it does not touch balances, order quantities or linked receipts.
    ''' Pending records are never matched.
    ''' </summary>
    Public Shared Sub Temizle()
        On Error GoTo HataVar

        Dim cmdCE, cmdCE_Fatura As SqlCeCommand
        Dim dr_Fatura, drStk As SqlCeDataReader
        cmdCE_Fatura = New SqlCeCommand
        cmdCE_Fatura.Connection = dbConnCE
        cmdCE_Fatura.CommandText = "SELECT   bTransfer, " _
        & " cha_RECno,cha_evrak_tip,cha_evrakno_seri,cha_evrakno_sira,cha_tip,cha_fileid " _
        & " FROM         CARI_HESAP_HAREKETLERI WHERE     (cha_satir_no = 0) AND (cha_evrak_tip = 63 OR cha_evrak_tip = 0) AND bTransfer = 1 "

        dr_Fatura = cmdCE_Fatura.ExecuteReader()

        ' Child rows are deleted before their header, so no size row or stock line is left
        ' pointing at a removed header.
        While dr_Fatura.Read
            '********************* Beden Hareketlerini Sil ********************
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno = " & dr_Fatura("cha_RECno")
            drStk = cmdCE.ExecuteReader
            While drStk.Read
                Dim cmdDel As New SqlCeCommand
                cmdDel.Connection = dbConnCE
                cmdDel.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & drStk("sth_RECno")
                cmdDel.ExecuteNonQuery()
                cmdDel.Dispose()
            End While
            drStk.Close()
            drStk.Dispose()
            cmdCE.Dispose()
            '***************************************************************
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "DELETE FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno = " & dr_Fatura("cha_RECno")
            cmdCE.ExecuteNonQuery()

            ' Notes are matched on file id as well as type, series and sequence. A null movement
            ' type or sequence is replaced by 0.
            cmdCE.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & dr_Fatura("cha_fileid") & _
            " AND egk_evr_tip = " & dr_Fatura("cha_evrak_tip") & _
            " AND egk_hareket_tip = " & IfDBNull(dr_Fatura("cha_tip"), 0) & _
            " AND egk_evr_seri = @egk_evr_seri" & _
            " AND egk_evr_sira = " & IfDBNull(dr_Fatura("cha_evrakno_sira"), 0)
            cmdCE.Parameters.AddWithValue("@egk_evr_seri", CStr(IfDBNull(dr_Fatura("cha_evrakno_seri"), "")))
            cmdCE.ExecuteNonQuery()
            cmdCE.Parameters.Clear()

            cmdCE.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_RECno=" & dr_Fatura("cha_RECno")
            cmdCE.ExecuteNonQuery()
            cmdCE.Dispose()
        End While

        dr_Fatura.Close()
        dr_Fatura.Dispose()
        cmdCE_Fatura.Dispose()

        Exit Sub
HataVar:
        If Not drStk Is Nothing Then drStk.Close()
        If Not dr_Fatura Is Nothing Then dr_Fatura.Close()

        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
        FisSisGonder()
    End Sub
    ''' <summary>
    ''' Uploads only the focused invoice. Account data and new barcodes go first, and their results
    ''' are not checked. Root data follows only when the invoice upload succeeds. Unlike SisGonder,
    ''' no route data and no linked receipt are sent.
    ''' </summary>
    Private Sub FisSisGonder()
        On Error GoTo HataVar
        Dim bDbConnected As Boolean


        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub


        bDbConnected = False

        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                lblWait.Visible = False
                Exit Sub
            End If
            bDbConnected = True
        End If

        'Bunlar gönderilmeli...
        SendCariToServer()

        SendNewBarcodesToServer()

        ' The item text is converted to Int64 for the record number. The IsNumeric check above
        ' makes that conversion possible.
        If SendTekFaturaToServer(lwList.FocusedItem.Text) = False Then
            MsgBox("Gönderim başarısız!")
        Else
            If glb_RootTakibiYapilsin = 1 Then
                SendToServer_Root()

            End If

        End If
        If bDbConnected = True Then
            StopDBConn()

        End If

        RefreshList()
        Exit Sub
HataVar:
        If bDbConnected = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("(FisSisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Repeats a full upload NumericUpDown1.Value times. Before each pass it adds 1 to the sequence
    ''' number of every type 63 header and every type 4 stock line, and marks them as pending. The
    ''' server duplicate check then sees new numbers: with value 3, a sequence of 10 goes up as 11,
    ''' 12 and 13. The loop stops early once a pass sets bError.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim cmd As New SqlCeCommand
        Dim i As Int64
        cmd.Connection = dbConnCE
        For i = 1 To NumericUpDown1.Value
            cmd.CommandText = "UPDATE CARI_HESAP_HAREKETLERI SET cha_evrakno_sira = cha_evrakno_sira + 1,bTransfer = 0 WHERE cha_evrak_tip=63"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "UPDATE STOK_HAREKETLERI SET sth_evrakno_sira = sth_evrakno_sira + 1,bTransfer = 0 WHERE sth_evraktip=4"
            cmd.ExecuteNonQuery()
            cmdSisGonder_Click(sender, e)
            If bError = True Then Exit For

        Next
        cmd.Dispose()

        RefreshList()


    End Sub

    ''' <summary>
    ''' The menu items check the matching button's Enabled flag, so the restrictions set in the
    ''' constructor also block them.
    ''' </summary>
    Private Sub miYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miYeni.Click
        If cmdYeni.Enabled Then Yeni()
    End Sub

    Private Sub miDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDuzelt.Click
        If cmdDuzelt.Enabled Then Duzelt()
    End Sub

    Private Sub miSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSil.Click
        If cmdSil.Enabled Then Sil()
    End Sub

    Private Sub miYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miYazdir.Click
        If cmdYazdir.Enabled Then Yazdir()
    End Sub

    ''' <summary>
    ''' Upload, single upload and cleanup from the menu have no button check and always run.
    ''' </summary>
    Private Sub miGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGonder.Click
        SisGonder()
    End Sub

    Private Sub miFisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFisGonder.Click
        FisSisGonder()
    End Sub

    Private Sub miTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTemizle.Click
        cmdTemizle_Click(sender, e)
    End Sub

    Private Sub miCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCikis.Click
        Kapat()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

    End Sub
End Class
