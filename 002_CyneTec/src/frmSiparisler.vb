' Lists the order documents stored in the local SQL CE tables and lets the user create, edit,
' delete, print and upload them. SIPARISLER rows use file id 21 and PROFORMA_SIPARISLER rows use
' file id 22, and only header rows (satirno 0) appear in the list. Each upload builds one T-SQL
' batch per document and runs it on the remote SQL Server connection dbConn. Only after that batch
' succeeds are the local rows set to bTransfer = 1, and Temizle later deletes those rows. The
' global connections dbConnCE and dbConn are shared by every method, and a method closes dbConn
' only if it opened it itself. The list's column 1 (transfer flag) and column 10 (file id) are
' what Duzelt, Sil, Yazdir and FisSisGonder read to decide what to do with the focused row.
Imports CyneTec.modDefinitions


Public Class frmSiparisler

    ''' <summary>
    ''' Permission settings are applied right after InitializeComponent, so the controls they
    ''' disable already exist. Each setting disables both the toolbar button and the matching
    ''' context-menu item, and the menu handlers also check the button's Enabled state.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Only a setting equal to the string "0" disables a feature; any other value, including an
        ' empty one, leaves the button and menu item enabled.
        If GetSetting("kisit_SiparisYeni", "") = "0" Then
            cmdYeni.Enabled = False
            miYeni.Enabled = False
        End If
        If GetSetting("kisit_SiparisDuzeltme", "") = "0" Then
            cmdDuzelt.Enabled = False
            miDuzelt.Enabled = False
        End If
        If GetSetting("kisit_SiparisSilme", "") = "0" Then
            cmdSil.Enabled = False
            miSil.Enabled = False
        End If
        If GetSetting("kisit_SiparisYazdirma", "") = "0" Then
            cmdYazdir.Enabled = False
            miYazdir.Enabled = False
        End If

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmSiparisler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Refreshlist fills the list before ShowDialog, so the modal window opens already populated;
    ''' ShowDialog does not return until the form is closed.
    ''' </summary>
    Sub FormShow()
        Dim dbClass As New clsSIPARISLER(True, False)
        Dim dbClass1 As New clsPROFORMA_SIPARISLER(True)
        Dim dbClass2 As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim dbClass3 As New clsCARI_HESAPLAR(True, False)
        Refreshlist()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds lwList from scratch with one row per header row, orders first and proformas second.
    ''' For each header it runs two more queries: one totals quantity and amounts over every line of
    ''' the same document (same file id, seri and sira), and one looks up the customer name. The
    ''' subitems are added in a fixed order that gives column 0 RECno, 1 bTransfer, 2 type text, 3
    ''' seri, 4 sira, 5 date, 6 customer, 7 quantity, 8 gross, 9 net and 10 file id. Other methods
    ''' read these columns by index.
    ''' </summary>
    Private Sub Refreshlist()
        On Error GoTo hata
        Dim NetTutar As Double
        Dim dbComm As New SqlServerCe.SqlCeCommand, dbCommDetail As SqlServerCe.SqlCeCommand, drMain As SqlServerCe.SqlCeDataReader, drDetail As SqlServerCe.SqlCeDataReader
        Dim cCari As String, EvrakTuru As String
        Dim lwItem As ListViewItem
        Dim dTMiktar As Double
        Dim dTTutar As Double
        Dim dbComm1 As SqlClient.SqlCommand, drDetail1 As SqlClient.SqlDataReader
        ' True only when this method opened dbConn itself. In that case it closes dbConn at the
        ' end; a connection that was already open is left open for the caller.
        Dim bDbConnActive As Boolean

        ' The list is cleared first, so calling Refreshlist again after every edit, send or delete
        ' replaces the rows instead of appending duplicates.
        lwList.Items.Clear()
        bDbConnActive = False
        dbComm.Connection = dbConnCE

        ' sip_satirno = 0 picks one header row per document. bTransfer >= 0 lets both unsent (0)
        ' and sent (1) documents appear, and ORDER BY sip_RECno lists them in record order.
        dbComm.CommandText = "SELECT sip_RECno,sip_tip,sip_cins,bTransfer,sip_evrakno_seri,sip_evrakno_sira,sip_tarih,sip_tarih,sip_miktar,sip_tutar,sip_iskonto_1,sip_iskonto_2,sip_iskonto_3,sip_iskonto_4,sip_iskonto_5,sip_iskonto_6,sip_masraf_1,sip_masraf_2,sip_masraf_3,sip_masraf_4,sip_vergi,sip_masvergi,sip_fileid,sip_evrakno_seri,sip_evrakno_sira,sip_musteri_kod FROM SIPARISLER " & _
        "WHERE (sip_fileid= 21) AND sip_satirno = 0 AND bTransfer>=0 ORDER BY sip_RECno"

        drMain = dbComm.ExecuteReader()
        Do While drMain.Read
            lwItem = New ListViewItem()
            lwItem.Text = IfDBNull(drMain("sip_RECno"), 0)
            lwItem.SubItems.Add(IfDBNull(drMain("bTransfer"), 0))
            ' The type text comes from the pair sip_tip and sip_cins, not from a stored column.
            EvrakTuru = GetEvrakTuru_SIPARISLER_ACIKLAMA(IfDBNull(drMain("sip_tip"), 0), IfDBNull(drMain("sip_cins"), 0))
            lwItem.SubItems.Add(EvrakTuru)
            lwItem.SubItems.Add(IfDBNull(drMain("sip_evrakno_seri"), ""))
            lwItem.SubItems.Add(IfDBNull(drMain("sip_evrakno_sira"), ""))
            lwItem.SubItems.Add(Format(IfDBNull(drMain("sip_tarih"), ""), "dd.MM.yyyy"))

            ' The totals are reset for every document, so a document whose detail query returns no
            ' values does not show the previous document's numbers.
            cCari = ""
            dTMiktar = 0
            dTTutar = 0
            drDetail = Nothing
            dbCommDetail = New SqlServerCe.SqlCeCommand()
            dbCommDetail.Connection = dbConnCE
            ' The net amount is the summed tutar, minus the six summed discount columns, plus the
            ' four summed expense columns, vergi and masvergi. For example, two lines with tutar
            ' 100 and 50, discount_1 of 10, masraf_1 of 5 and vergi of 18 give 150 - 10 + 5 + 18 =
            ' 163. The file id and sira are concatenated into the text as numbers, while seri is
            ' passed as the @seri parameter.
            dbCommDetail.CommandText = "SELECT SUM(sip_miktar) as TMiktar ,SUM(sip_tutar) as TTutar," & _
            "(SUM(sip_tutar)-SUM(sip_iskonto_1)-SUM(sip_iskonto_2)-SUM(sip_iskonto_3)-SUM(sip_iskonto_4)-SUM(sip_iskonto_5)-SUM(sip_iskonto_6)+SUM(sip_masraf_1)+SUM(sip_masraf_2)+SUM(sip_masraf_3)+SUM(sip_masraf_4)+SUM(sip_vergi)+SUM(sip_masvergi)) " & _
            " as NetTutar FROM SIPARISLER " & _
            "WHERE sip_fileid = " & IfDBNull(drMain("sip_fileid"), 0) & " AND sip_evrakno_seri=@seri AND sip_evrakno_sira =" & IfDBNull(drMain("sip_evrakno_sira"), 0)
            dbCommDetail.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", IfDBNull(drMain("sip_evrakno_seri"), "")))

            drDetail = dbCommDetail.ExecuteReader()
            ' An aggregate query without GROUP BY returns exactly one row. If no lines match, its
            ' sums are NULL and are passed through IfDBNull with 0.
            If drDetail.Read Then
                dTMiktar = IfDBNull(drDetail("TMiktar"), 0)
                dTTutar = IfDBNull(drDetail("TTutar"), 0)
                NetTutar = IfDBNull(drDetail("NetTutar"), 0)
            End If

            ' The detail reader and command are closed and disposed before the customer lookup,
            ' because drDetail and dbCommDetail are reused for that lookup.
            drDetail.Close()
            drDetail.Dispose()
            dbCommDetail.Dispose()

            cCari = ""
            ' glb_OnlineCariKart decides where customer names come from: the local CARI_HESAPLAR
            ' table, or the same table on the remote server.
            If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
                dbCommDetail = New SqlServerCe.SqlCeCommand()
                dbCommDetail.Connection = dbConnCE
                ' LIKE with the customer code as the pattern matches exactly when the code has no
                ' % or _ characters; otherwise those characters act as wildcards. Only the first
                ' returned row is used.
                dbCommDetail.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @kod"
                dbCommDetail.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", IfDBNull(drMain("sip_musteri_kod"), "")))
                drDetail = dbCommDetail.ExecuteReader()
                If drDetail.Read Then cCari = IfDBNull(drDetail("cari_unvan1"), "")

                drDetail.Close()
                drDetail.Dispose()
                dbCommDetail.Dispose()
            Else
                ' dbConn is opened at most once per refresh. After the first successful
                ' StartDBConn its state is Open, so later rows reuse it, and bDbConnActive records
                ' that this method must close it.
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() Then bDbConnActive = True
                End If
                If dbConn.State = ConnectionState.Open Then
                    dbComm1 = New SqlClient.SqlCommand()
                    dbComm1.Connection = dbConn
                    dbComm1.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @kod"
                    dbComm1.Parameters.Add(New SqlClient.SqlParameter("@kod", IfDBNull(drMain("sip_musteri_kod"), "")))
                    drDetail1 = dbComm1.ExecuteReader()
                    If drDetail1.Read Then cCari = IfDBNull(drDetail1("cari_unvan1"), "")

                    drDetail1.Close()
                Else
                    ' When dbConn cannot be opened, the row still gets added with a fixed error
                    ' text in place of the name. StartDBConn is tried again for each following
                    ' row.
                    cCari = "SUNUCU BAĞLANTI HATASI"
                End If
            End If

            ' Column 6 joins code and name with a hyphen. For example, code C01 with name ABC
            ' shows "C01-ABC", and an unknown code shows "C01-".
            lwItem.SubItems.Add(IfDBNull(drMain("sip_musteri_kod"), "") & "-" & cCari)
            lwItem.SubItems.Add(Format(dTMiktar, "#,##0.00"))
            ' When kisit_DigerFisFiyatTutar is "0", both amount columns show "---" but the
            ' quantity still shows. Two subitems are added either way, so column 10 keeps its
            ' index.
            If kisit_DigerFisFiyatTutar = "0" Then
                lwItem.SubItems.Add("---")
                lwItem.SubItems.Add("---")
            Else
                lwItem.SubItems.Add(Format(dTTutar, "#,##0.00"))
                lwItem.SubItems.Add(Format(NetTutar, "#,##0.00"))
            End If

            ' File id 21 is stored as text in column 10. Duzelt, Sil, Yazdir and FisSisGonder
            ' parse it with CLng to choose between order and proforma handling.
            lwItem.SubItems.Add("21")

            lwList.Items.Add(lwItem)
        Loop
        ' The order reader is closed before dbComm runs the proforma query, because the same
        ' command object is reused.
        drMain.Close()
        drMain.Dispose()

        ' SELECT * is used because the proforma table has its own column names (pro_ prefix,
        ' pro_tarihi, pro_mustkodu), which are read by name below.
        dbComm.CommandText = "SELECT * FROM PROFORMA_SIPARISLER " & _
        "WHERE (pro_fileid= 22) AND pro_satirno = 0 AND bTransfer>=0 ORDER BY pro_RECno"

        drMain = dbComm.ExecuteReader()
        Do While drMain.Read
            lwItem = New ListViewItem()
            lwItem.Text = IfDBNull(drMain("pro_RECno"), 0)
            lwItem.SubItems.Add(IfDBNull(drMain("bTransfer"), 0))
            ' All proforma rows show the same fixed type text; there is no lookup by type or kind.
            EvrakTuru = "Proforma Mal Kabul Sip.Fiş"
            lwItem.SubItems.Add(EvrakTuru)
            lwItem.SubItems.Add(IfDBNull(drMain("pro_evrakno_seri"), ""))
            lwItem.SubItems.Add(IfDBNull(drMain("pro_evrakno_sira"), ""))
            lwItem.SubItems.Add(Format(IfDBNull(drMain("pro_tarihi"), ""), "dd.MM.yyyy"))

            cCari = ""
            dTMiktar = 0
            dTTutar = 0
            drDetail = Nothing
            dbCommDetail = New SqlServerCe.SqlCeCommand()
            dbCommDetail.Connection = dbConnCE
            ' Same net formula as for orders, using the proforma columns pro_tutari,
            ' pro_iskonto1–6, pro_masraf1–4, pro_vergi and pro_masrafvergi.
            dbCommDetail.CommandText = "SELECT SUM(pro_miktar) as TMiktar ,SUM(pro_tutari) as TTutar," & _
            "(SUM(pro_tutari)-SUM(pro_iskonto1)-SUM(pro_iskonto2)-SUM(pro_iskonto3)-SUM(pro_iskonto4)-SUM(pro_iskonto5)-SUM(pro_iskonto6)+SUM(pro_masraf1)+SUM(pro_masraf2)+SUM(pro_masraf3)+SUM(pro_masraf4)+SUM(pro_vergi)+SUM(pro_masrafvergi)) " & _
            " as NetTutar FROM PROFORMA_SIPARISLER " & _
            "WHERE pro_fileid = " & IfDBNull(drMain("pro_fileid"), 0) & " AND pro_evrakno_seri=@seri AND pro_evrakno_sira =" & IfDBNull(drMain("pro_evrakno_sira"), 0)
            dbCommDetail.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", IfDBNull(drMain("pro_evrakno_seri"), "")))

            drDetail = dbCommDetail.ExecuteReader()
            If drDetail.Read Then
                dTMiktar = IfDBNull(drDetail("TMiktar"), 0)
                dTTutar = IfDBNull(drDetail("TTutar"), 0)
                NetTutar = IfDBNull(drDetail("NetTutar"), 0)
            End If
            drDetail.Close()
            drDetail.Dispose()
            dbCommDetail.Dispose()

            cCari = ""
            If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
                dbCommDetail = New SqlServerCe.SqlCeCommand()
                dbCommDetail.Connection = dbConnCE
                dbCommDetail.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @kod"
                dbCommDetail.Parameters.Add(New SqlServerCe.SqlCeParameter("@kod", IfDBNull(drMain("pro_mustkodu"), "")))
                drDetail = dbCommDetail.ExecuteReader()
                If drDetail.Read Then cCari = IfDBNull(drDetail("cari_unvan1"), "")

                drDetail.Close()
                drDetail.Dispose()
                dbCommDetail.Dispose()
            Else
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() Then bDbConnActive = True
                End If
                If dbConn.State = ConnectionState.Open Then
                    dbComm1 = New SqlClient.SqlCommand()
                    dbComm1.Connection = dbConn
                    dbComm1.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @kod"
                    dbComm1.Parameters.Add(New SqlClient.SqlParameter("@kod", IfDBNull(drMain("pro_mustkodu"), "")))
                    drDetail1 = dbComm1.ExecuteReader()
                    If drDetail1.Read Then cCari = IfDBNull(drDetail1("cari_unvan1"), "")

                    drDetail1.Close()
                Else
                    cCari = "SUNUCU BAĞLANTI HATASI"
                End If
            End If

            lwItem.SubItems.Add(IfDBNull(drMain("pro_mustkodu"), "") & "-" & cCari)
            lwItem.SubItems.Add(Format(dTMiktar, "#,##0.00"))
            If kisit_DigerFisFiyatTutar = "0" Then
                lwItem.SubItems.Add("---")
                lwItem.SubItems.Add("---")
            Else
                lwItem.SubItems.Add(Format(dTTutar, "#,##0.00"))
                lwItem.SubItems.Add(Format(NetTutar, "#,##0.00"))
            End If

            ' File id 22 in column 10 marks the row as a proforma for the row-level actions.
            lwItem.SubItems.Add("22")

            lwList.Items.Add(lwItem)
        Loop
        drMain.Close()
        drMain.Dispose()

        dbComm.Dispose()
        ' dbConn is stopped only if this refresh opened it, so a send operation that owns an open
        ' connection keeps it.
        If bDbConnActive Then
            StopDBConn()
        End If
        Exit Sub
' On any runtime error, the readers that were created are closed, dbConn is stopped if this method
' owns it and is still open, and the error number and description are shown. Rows added before the
' error stay in the list.
hata:
        If IsNothing(drMain) = False Then drMain.Close()
        If IsNothing(drDetail) = False Then drDetail.Close()
        If IsNothing(drDetail1) = False Then drDetail1.Close()
        If bDbConnActive And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Kapat()
    End Sub

    Private Sub Kapat()
        Me.Close()
    End Sub

    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Yeni()
    End Sub

    ''' <summary>
    ''' Starts new document entry. It may first warn about unsent documents, then asks the user for
    ''' a document type, then opens the entry form. When serial entry is switched on, it keeps
    ''' opening new entry forms of that type until one is cancelled. If glb_SonFisiHemenGonder is 1,
    ''' each saved document is uploaded immediately.
    ''' </summary>
    Private Sub Yeni()
        Dim FisForm As frmFis
        Dim EvrakTuru As typEvrakTuru
        Dim bSeriGirilmediHata As Boolean
        Dim dbCommand As SqlServerCe.SqlCeCommand, dbCommand1 As SqlServerCe.SqlCeCommand
        Dim frmSelect As frmFisTipSelect
        Dim bYeniSiparis As Boolean, bYeniProforma As Boolean

        '---Eğer silinmemiş(gönderilmemiş) fişler varsa uyar
        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            ' Counts unsent header rows (bTransfer 0, satirno 0) in both tables. Either count
            ' being above zero triggers the prompt.
            dbCommand = New SqlServerCe.SqlCeCommand()
            dbCommand1 = New SqlServerCe.SqlCeCommand()
            dbCommand.Connection = dbConnCE
            dbCommand1.Connection = dbConnCE
            dbCommand.CommandText = "SELECT COUNT(sip_RECno) as x FROM SIPARISLER WHERE sip_satirno = 0 AND (sip_fileid= 21) AND bTransfer = 0 "
            dbCommand1.CommandText = "SELECT COUNT(pro_RECno) as x FROM PROFORMA_SIPARISLER WHERE pro_satirno = 0 AND (pro_fileid= 22) AND bTransfer = 0 "

            ' VB's Or is not short-circuit, so both counts always run. ExecuteScalar returns an
            ' Object, which is compared to 0 after conversion.
            If dbCommand.ExecuteScalar() > 0 Or dbCommand1.ExecuteScalar() > 0 Then
                If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Dim frm As New frmAraclar

                    ' Answering Yes sends everything through frmAraclar.SendToServerAll, then
                    ' refreshes the list so it shows the new transfer flags.
                    frm.SendToServerAll()
                    frm.Dispose()

                    Refreshlist()
                End If
            End If

            dbCommand.Dispose()
            dbCommand1.Dispose()
        End If


        bSeriGirilmediHata = False
        ' Any result other than Ok from the type selector ends Yeni before any entry form opens.
        ' On Ok, EvrakTuru is copied out before the selector is disposed.
        frmSelect = New frmFisTipSelect
        With frmSelect
            .NewSiparis()
            If .Result = MsgBoxResult.Ok Then
                EvrakTuru = .EvrakTuru
                .Dispose()
            Else
                .Dispose()
                Exit Sub
            End If
        End With


' Jump target for the serial-entry loop. Each pass creates a fresh frmFis, because the previous
' one was disposed.
ilkAdim:
        FisForm = New frmFis()

        With FisForm
            .FormNew(EvrakTuru)
            If .Result = MsgBoxResult.Ok Then
                bSeriGirilmediHata = False

                If glb_SonFisiHemenGonder = 1 Then
                    ' Customers are sent first, then new barcodes, then orders. The first call
                    ' that returns False disposes the form and jumps to GonderildiHata, so the
                    ' later calls do not run and serial entry stops. Only orders are uploaded
                    ' here; proformas are not.
                    If SendCariToServer() = False Then
                        .Dispose()
                        GoTo GonderildiHata
                    End If
                    If SendNewBarcodesToServer() = False Then
                        .Dispose()
                        GoTo GonderildiHata
                    End If
                    If SendSiparisToServer() = False Then
                        .Dispose()
                        GoTo GonderildiHata
                    End If
                End If

                Refreshlist()
            Else
                ' A cancelled entry form sets this flag, and that is what ends the serial-entry
                ' loop at the GoTo below.
                bSeriGirilmediHata = True
            End If
            .Dispose()
        End With

        ' With glb_bSeriFisGirisiYapilabilsin = 1, each saved document immediately opens another
        ' entry form of the same EvrakTuru; the first Cancel stops the loop. With any other value,
        ' only one document is entered.
        If glb_bSeriFisGirisiYapilabilsin = 1 And bSeriGirilmediHata = False Then GoTo ilkAdim
        Exit Sub

' Reached only when an immediate upload fails. The list is refreshed first, so documents sent
' before the failure show their updated transfer flag.
GonderildiHata:
        Refreshlist()
        MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)
    End Sub

    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        SisGonder()
    End Sub

    ''' <summary>
    ''' Uploads everything that is unsent after a Yes/No confirmation. A wait label covers the form
    ''' during the work. Customers, lots and new barcodes are sent and their results are ignored.
    ''' Orders are then sent, then proformas, and optionally route and root data; a False result
    ''' from orders or proformas skips every later step.
    ''' </summary>
    Private Sub SisGonder()
        On Error GoTo hata
        Dim bDbConnActive As Boolean

        If MsgBox("Tüm fişler gönderilecek. Eminmisin?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        With lblWait
            ' The label is sized to the whole form and brought to the front, so it covers the
            ' other controls while the synchronous upload runs.
            .Text = vbNewLine & vbNewLine & "Lütfen bekleyiniz. Siparişler sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        ' DoEvents lets the label paint before the long blocking calls start on the UI thread.
        Application.DoEvents()

        bDbConnActive = False
        ' dbConn is opened once here, if it is not already open. The per-document senders open
        ' dbConn only when it is closed, so they reuse this connection and do not close it after
        ' each document.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                lblWait.Visible = False
                Exit Sub
            End If
            bDbConnActive = True
        End If

        SendCariToServer()
        SendPartiLotToServer()
        SendNewBarcodesToServer()

        ' SendSiparisToServer() returns False only when the user chooses to stop after a failed
        ' document. In that case proformas and route and root data are skipped.
        If SendSiparisToServer() = False Then GoTo TAMAM
        If SendProformaToServer() = False Then GoTo TAMAM
        If glb_RouteTakibiYapilsin = 1 Then SendToServer_Route()
        If glb_RootTakibiYapilsin = 1 Then SendToServer_Root()

' Reached both after a normal finish and after an early stop. Either way dbConn is closed if this
' method owns it, the list is refreshed and the wait label is hidden.
TAMAM:
        If bDbConnActive Then StopDBConn()
        Refreshlist()
        lblWait.Visible = False

        Exit Sub
' On a runtime error the label is hidden and an owned dbConn is closed. The list is not refreshed
' here.
hata:
        lblWait.Visible = False
        If bDbConnActive And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(SisGonder) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sends every unsent order document (header rows with file id 21 and bTransfer 0, in MID
    ''' order) through the five-argument overload. When a document fails, SendingError asks whether
    ''' to go on. No returns False at once, and Yes moves to the next document. The result is True
    ''' whenever the loop finishes, even if some documents failed along the way. It is Shared, so it
    ''' uses no instance state of the form.
    ''' </summary>
    Public Shared Function SendSiparisToServer() As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand, drSIPARISLER As SqlServerCe.SqlCeDataReader
        SendSiparisToServer = False
        dbCommand.Connection = dbConnCE

        dbCommand.CommandText = "SELECT sip_fileid,sip_tip,sip_cins,sip_evrakno_seri,sip_evrakno_sira FROM SIPARISLER WHERE sip_satirno = 0 AND (sip_fileid= 21) AND bTransfer = 0 ORDER BY MID "
        drSIPARISLER = dbCommand.ExecuteReader()
        Do While drSIPARISLER.Read
            If SendSiparisToServer(drSIPARISLER("sip_fileid"), drSIPARISLER("sip_tip"), drSIPARISLER("sip_cins"), drSIPARISLER("sip_evrakno_seri"), drSIPARISLER("sip_evrakno_sira")) = False Then
                ' A failed document keeps bTransfer 0, so the next batch or single send picks it
                ' up again.
                If SendingError("Siparis") = False Then GoTo ExitFunc
            End If
        Loop

        SendSiparisToServer = True
ExitFunc:
        ' The reader is closed on both the normal path and the early exit through ExitFunc.
        If IsNothing(drSIPARISLER) = False Then drSIPARISLER.Close()
        dbCommand.Dispose()
    End Function

    ''' <summary>
    ''' Proforma counterpart of the batch sender. It uses file id 22, the three-key overload and the
    ''' same continue-or-stop prompt on failure.
    ''' </summary>
    Public Shared Function SendProformaToServer() As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand, drSIPARISLER As SqlServerCe.SqlCeDataReader
        SendProformaToServer = False
        dbCommand.Connection = dbConnCE

        dbCommand.CommandText = "SELECT * FROM PROFORMA_SIPARISLER WHERE pro_satirno = 0 AND (pro_fileid= 22) AND bTransfer = 0 ORDER BY MID "
        drSIPARISLER = dbCommand.ExecuteReader()
        Do While drSIPARISLER.Read
            If SendProformaToServer(drSIPARISLER("pro_fileid"), drSIPARISLER("pro_evrakno_seri"), drSIPARISLER("pro_evrakno_sira")) = False Then
                If SendingError("Proforma") = False Then GoTo ExitFunc
            End If

        Loop

        SendProformaToServer = True
ExitFunc:
        If IsNothing(drSIPARISLER) = False Then drSIPARISLER.Close()
        dbCommand.Dispose()
    End Function

    ''' <summary>
    ''' Sends the one order whose header RECno is given, using the same filter as the batch sender.
    ''' Because the query also requires bTransfer = 0, an already sent document matches no row, and
    ''' the function returns True without sending anything.
    ''' </summary>
    Private Function SendTekSiparisToServer(ByVal sip_RecNo As Long) As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand, drSIPARISLER As SqlServerCe.SqlCeDataReader
        SendTekSiparisToServer = False

        dbCommand.Connection = dbConnCE

        ' sip_RecNo is concatenated into the SQL. It is a Long parameter, so only a numeric value
        ' can reach the text.
        dbCommand.CommandText = "SELECT sip_fileid,sip_tip,sip_cins,sip_evrakno_seri,sip_evrakno_sira FROM SIPARISLER WHERE sip_satirno = 0 AND (sip_fileid= 21) AND bTransfer = 0 AND sip_RecNo = " & sip_RecNo & " ORDER BY MID "
        drSIPARISLER = dbCommand.ExecuteReader()
        Do While drSIPARISLER.Read
            If SendSiparisToServer(drSIPARISLER("sip_fileid"), drSIPARISLER("sip_tip"), drSIPARISLER("sip_cins"), drSIPARISLER("sip_evrakno_seri"), drSIPARISLER("sip_evrakno_sira")) = False Then
                If SendingError("Siparis") = False Then
                    GoTo ExitFunc
                End If
            End If
        Loop

        SendTekSiparisToServer = True
ExitFunc:
        If IsNothing(drSIPARISLER) = False Then drSIPARISLER.Close()
        dbCommand.Dispose()
    End Function

    ''' <summary>
    ''' Single-document proforma counterpart. It likewise returns True without sending when the row
    ''' is already transferred or no longer exists.
    ''' </summary>
    Private Function SendTekProformaToServer(ByVal pro_RecNo As Long) As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand, drSIPARISLER As SqlServerCe.SqlCeDataReader
        SendTekProformaToServer = False

        dbCommand.Connection = dbConnCE

        dbCommand.CommandText = "SELECT * FROM PROFORMA_SIPARISLER WHERE pro_satirno = 0 AND (pro_fileid= 22) AND bTransfer = 0 AND pro_RecNo = " & pro_RecNo & " ORDER BY MID "
        drSIPARISLER = dbCommand.ExecuteReader()
        Do While drSIPARISLER.Read
            If SendProformaToServer(drSIPARISLER("pro_fileid"), drSIPARISLER("pro_evrakno_seri"), drSIPARISLER("pro_evrakno_sira")) = False Then
                If SendingError("Proforma") = False Then GoTo ExitFunc
            End If
        Loop

        SendTekProformaToServer = True
ExitFunc:
        If IsNothing(drSIPARISLER) = False Then drSIPARISLER.Close()
        dbCommand.Dispose()
    End Function

    ''' <summary>
    ''' Uploads one order document. First, a count on the server refuses the upload when the same
    ''' fileid, tip, cins, seri and sira already exist there. Otherwise it builds one T-SQL batch
    ''' from local data: the description row for the first line, then an upload fragment for each
    ''' line, each followed by that line's BEDEN_HAREKETLERI 'P' rows. The batch runs in a single
    ''' call, and only after that are the local rows marked sent. It returns True only on that
    ''' success path.
    ''' </summary>
    Public Shared Function SendSiparisToServer(ByVal sip_fileid As Long, ByVal sip_tip As Long, ByVal sip_cins As Long, ByVal sip_evrakno_seri As String, ByVal sip_evrakno_sira As Long) As Boolean
        ' There are two error handlers. MsSQLAyrinti covers connecting and the duplicate check,
        ' where nothing has been written yet. From the On Error GoTo Hata line on, failures go to
        ' Hata, which tries a server rollback.
        On Error GoTo MsSQLAyrinti
        Dim dbCommand As New SqlClient.SqlCommand()
        Dim dbCommandC As SqlServerCe.SqlCeCommand, drC As SqlServerCe.SqlCeDataReader, TSiparis As clsSIPARISLER, TBedenHar As clsBEDEN_HAREKETLERI
        Dim SipRecno As Long
        Dim Sorgu As String, nSayi As Long, nSonSira As Long
        Dim dbCommand1 As SqlServerCe.SqlCeCommand, dr1 As SqlServerCe.SqlCeDataReader
        Dim dbCommand2 As SqlServerCe.SqlCeCommand, dr2 As SqlServerCe.SqlCeDataReader
        Dim bRslt As Boolean, bDbConnActive As Boolean, bFirst As Boolean
        Dim egk_RECno As Long, TEvrAck As clsEVRAK_ACIKLAMALARI


        bRslt = False
        TSiparis = New clsSIPARISLER(True, False)
        TBedenHar = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        bFirst = True
        SendSiparisToServer = False

        bDbConnActive = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bDbConnActive = True
        End If
        dbCommand.Connection = dbConn

        dbCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM SIPARISLER WHERE  sip_fileid=" & sip_fileid & " AND  sip_tip=" & sip_tip & " AND sip_cins=" & sip_cins & "  AND  sip_evrakno_seri=@seri AND sip_evrakno_sira = " & sip_evrakno_sira
        dbCommand.Parameters.Add(New SqlClient.SqlParameter("@seri", sip_evrakno_seri))
        ' If the server already holds the document, for example seri A and sira 15 with a highest
        ' sira of 17, the message shows both numbers. The function then returns False without
        ' writing anything.
        nSayi = dbCommand.ExecuteScalar
        If nSayi > 0 Then
            ' This query reuses the @seri parameter added before the count.
            dbCommand.CommandText = "SELECT MAX(sip_evrakno_sira) as sip_evrakno_sira FROM SIPARISLER WITH (NOLOCK) WHERE  sip_fileid=" & sip_fileid & " AND  sip_tip=" & sip_tip & " AND sip_cins=" & sip_cins & "  AND  sip_evrakno_seri=@seri"
            nSonSira = dbCommand.ExecuteScalar
            MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & sip_evrakno_seri & "  Sıra No:" & sip_evrakno_sira & vbNewLine & "Son ervak Sıra No:" & nSonSira)
            If bDbConnActive Then StopDBConn()

            Exit Function
        End If
        ' The parameter is removed because the same command object later runs the upload batch.
        dbCommand.Parameters.Clear()

        On Error GoTo Hata
        Dim Query As String = ""
        ' With implicit_transactions on, the first write in the batch opens a transaction that
        ' stays open until the explicit COMMIT below. XACT_ABORT ON makes any runtime error roll
        ' back that whole transaction and end the batch.
        Query = Query & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        Query = Query & "set implicit_transactions on" & vbNewLine
        Query = Query & "SET XACT_ABORT ON" & vbNewLine
        ' These variables are declared once at the top of the batch, because T-SQL rejects
        ' declaring the same name twice in a batch and the loop below appends fragments once per
        ' line.
        Query = Query & "DECLARE @sip_RECno INT " & vbNewLine
        Query = Query & "DECLARE @BdnHar_RECno INT " & vbNewLine
        Query = Query & "DECLARE @BdnHar_DRECid_RECno INT " & vbNewLine

        dbCommand1 = New SqlServerCe.SqlCeCommand()
        dbCommand1.Connection = dbConnCE

        ' Lines are read in satirno order, so the header (satirno 0) is normally processed first.
        ' That first processed line triggers the one-time description lookup.
        dbCommand1.CommandText = "SELECT sip_RECno FROM SIPARISLER WHERE  sip_fileid=" & sip_fileid & " AND  sip_tip=" & sip_tip & " AND sip_cins=" & sip_cins & "  AND  sip_evrakno_seri=@seri AND sip_evrakno_sira = " & sip_evrakno_sira & " ORDER BY sip_satirno "
        dbCommand1.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", sip_evrakno_seri))
        dr1 = dbCommand1.ExecuteReader()
        Do While dr1.Read
            TSiparis = New clsSIPARISLER(True, False)
            TSiparis.sip_RECno = dr1("sip_RECno")
            ' A line that Select_Local cannot load adds nothing to the batch.
            If TSiparis.Select_Local() Then
                If bFirst Then
                    bFirst = False
                    dbCommand2 = New SqlServerCe.SqlCeCommand()
                    dbCommand2.Connection = dbConnCE
                    ' The description row is found by dosyano 21 plus the first line's tip, seri
                    ' and sira. Only the first matching row is read, and @egk_RECno is declared
                    ' inside this bFirst block, so it is declared at most once.
                    dbCommand2.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = 21 AND egk_hareket_tip = " & TSiparis.sip_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & TSiparis.sip_evrakno_sira
                    dbCommand2.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", TSiparis.sip_evrakno_seri))
                    dr2 = dbCommand2.ExecuteReader()
                    If dr2.Read Then
                        TEvrAck = New clsEVRAK_ACIKLAMALARI(True)
                        TEvrAck.egk_RECno = dr2("egk_RECno")
                        If TEvrAck.Select_Local Then
                            Query = Query & "DECLARE @egk_RECno INT " & vbNewLine
                            Query = Query & TEvrAck.UploadToServerQuery()
                        End If
                    End If

                    dr2.Close()
                    dr2.Dispose()
                    dbCommand2.Dispose()

                End If
                ' The local record number is kept in SipRecno because sip_RECno is set to 0 before
                ' the fragment is generated. The local number is still needed to find this line's
                ' BEDEN_HAREKETLERI rows.
                SipRecno = TSiparis.sip_RECno
                TSiparis.sip_RECno = 0
                Query = Query & TSiparis.UploadToServerQuery()

                dbCommand2 = New SqlServerCe.SqlCeCommand()
                dbCommand2.Connection = dbConnCE
                ' Only 'P' rows whose DRECid_RECno equals the local line number belong to this
                ' order line.
                dbCommand2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='P' AND BdnHar_DRECid_RECno = " & SipRecno
                dr2 = dbCommand2.ExecuteReader()

                Do While dr2.Read
                    TBedenHar = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                    TBedenHar.BdnHar_RECno = dr2("BdnHar_RECno")
                    If TBedenHar.Select_Local(False) Then
                        ' Before each child fragment, the batch variable @sip_RECno is copied into
                        ' @BdnHar_DRECid_RECno. The child rows are therefore tied to the parent
                        ' through batch variables, not through the local number SipRecno.
                        Query = Query & "SELECT @BdnHar_DRECid_RECno=@sip_RECno " & vbNewLine
                        Query = Query & TBedenHar.UploadToServerQuery()
                    End If
                Loop
                dr2.Close()
                dr2.Dispose()
                dbCommand2.Dispose()
            End If
        Loop
        dr1.Close()
        dr1.Dispose()
        dbCommand1.Dispose()

        ' The batch commits only if a transaction is open. It then restores the session settings,
        ' so later commands on the shared dbConn do not run in implicit-transaction mode or at
        ' read-uncommitted isolation.
        Query = Query & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
        Query = Query & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        Query = Query & "set implicit_transactions off" & vbNewLine
        Query = Query & "SET XACT_ABORT OFF" & vbNewLine
        dbCommand.CommandText = Query
        ' The whole document is sent in one round trip. Because of XACT_ABORT ON, a failure
        ' anywhere inside it leaves none of its rows committed.
        dbCommand.ExecuteNonQuery()

        dbCommandC = New SqlServerCe.SqlCeCommand()
        dbCommandC.Connection = dbConnCE
        ' The update has no satirno condition, so every line of the document gets bTransfer = 1.
        ' That removes the lines from the unsent queries and makes them eligible for Temizle.
        dbCommandC.CommandText = "UPDATE SIPARISLER SET bTransfer = 1 WHERE sip_fileid = " & sip_fileid & " AND sip_tip=" & sip_tip & " AND sip_cins=" & sip_cins & " AND  sip_evrakno_seri=@seri AND sip_evrakno_sira = " & sip_evrakno_sira
        dbCommandC.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", sip_evrakno_seri))
        dbCommandC.ExecuteNonQuery()
        dbCommandC.Dispose()

        If bDbConnActive Then StopDBConn()

        Return True
        Exit Function
' Rolls back any open transaction and restores the session settings before closing an owned
' dbConn. The function then returns False, the value set at its start.
Hata:
        If dbCommand.Connection.State = ConnectionState.Open Then
            dbCommand.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off" & vbNewLine & "SET XACT_ABORT OFF" & vbNewLine
            dbCommand.ExecuteNonQuery()
            If bDbConnActive Then StopDBConn()
        End If
        MsgBox("(SendSiparisToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
' Reached on failures before the batch is built. An owned connection that is still open is closed,
' and the function returns False.
MsSQLAyrinti:
        If bDbConnActive And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(SendSiparisToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    Public Shared Function SendProformaToServer(ByVal pro_fileid As Long, ByVal pro_evrakno_seri As String, ByVal pro_evrakno_sira As Long) As Boolean
        On Error GoTo MsSQLAyrinti
        Dim dbCommand As New SqlClient.SqlCommand()
        Dim dbCommandC As SqlServerCe.SqlCeCommand, drC As SqlServerCe.SqlCeDataReader, TProforma As clsPROFORMA_SIPARISLER, TBedenHar As clsBEDEN_HAREKETLERI
        Dim SipRecno As Long
        Dim Sorgu As String, nSayi As Long, nSonSira As Long
        Dim dbCommand1 As SqlServerCe.SqlCeCommand, dr1 As SqlServerCe.SqlCeDataReader
        Dim dbCommand2 As SqlServerCe.SqlCeCommand, dr2 As SqlServerCe.SqlCeDataReader
        Dim bRslt As Boolean, bDbConnActive As Boolean


        bRslt = False
        TProforma = New clsPROFORMA_SIPARISLER(True)
        TBedenHar = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        SendProformaToServer = False

        bDbConnActive = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bDbConnActive = True
        End If
        dbCommand.Connection = dbConn

        dbCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM PROFORMA_SIPARISLER WHERE pro_fileid=" & pro_fileid & "  AND  pro_evrakno_seri=@seri AND pro_evrakno_sira = " & pro_evrakno_sira
        dbCommand.Parameters.Add(New SqlClient.SqlParameter("@seri", pro_evrakno_seri))
        nSayi = dbCommand.ExecuteScalar
        If nSayi > 0 Then
            dbCommand.CommandText = "SELECT MAX(pro_evrakno_sira) as pro_evrakno_sira FROM PROFORMA_SIPARISLER WHERE pro_fileid=" & pro_fileid & "  AND  pro_evrakno_seri=@seri"
            nSonSira = dbCommand.ExecuteScalar
            MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & pro_evrakno_seri & "  Sıra No:" & pro_evrakno_sira & vbNewLine & "Son ervak Sıra No:" & nSonSira)
            If bDbConnActive Then StopDBConn()
            Exit Function
        End If
        dbCommand.Parameters.Clear()

        On Error GoTo Hata
        Dim Query As String = ""
        Query = Query & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        Query = Query & "set implicit_transactions on" & vbNewLine
        Query = Query & "SET XACT_ABORT ON" & vbNewLine
        Query = Query & "DECLARE @pro_RECno INT " & vbNewLine
        Query = Query & "DECLARE @BdnHar_RECno INT " & vbNewLine
        Query = Query & "DECLARE @BdnHar_DRECid_RECno INT " & vbNewLine

        dbCommand1 = New SqlServerCe.SqlCeCommand()
        dbCommand1.Connection = dbConnCE

        dbCommand1.CommandText = "SELECT pro_RECno FROM PROFORMA_SIPARISLER WHERE pro_fileid = " & pro_fileid & "  AND  pro_evrakno_seri=@seri AND pro_evrakno_sira = " & pro_evrakno_sira & " ORDER BY pro_satirno "
        dbCommand1.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", pro_evrakno_seri))
        dr1 = dbCommand1.ExecuteReader()
        Do While dr1.Read
            TProforma = New clsPROFORMA_SIPARISLER(True)
            TProforma.pro_RECno = dr1("pro_RECno")
            If TProforma.Select_Local() Then
                SipRecno = TProforma.pro_RECno
                ' As for orders, the local record number is kept before the field is set to 0,
                ' because the 'R' child lookup below still needs it.
                TProforma.pro_RECno = 0
                Query = Query & TProforma.UploadToServerQuery()

                dbCommand2 = New SqlServerCe.SqlCeCommand()
                dbCommand2.Connection = dbConnCE
                dbCommand2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='R' AND BdnHar_DRECid_RECno = " & SipRecno
                dr2 = dbCommand2.ExecuteReader()

                Do While dr2.Read
                    TBedenHar = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                    TBedenHar.BdnHar_RECno = dr2("BdnHar_RECno")
                    If TBedenHar.Select_Local(False) Then
                        Query = Query & "SELECT @BdnHar_DRECid_RECno=@pro_RECno " & vbNewLine
                        Query = Query & TBedenHar.UploadToServerQuery()
                    End If
                Loop
                dr2.Close()
                dr2.Dispose()
                dbCommand2.Dispose()
            End If
        Loop
        dr1.Close()
        dr1.Dispose()
        dbCommand1.Dispose()

        Query = Query & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
        Query = Query & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        Query = Query & "set implicit_transactions off" & vbNewLine
        Query = Query & "SET XACT_ABORT OFF" & vbNewLine
        dbCommand.CommandText = Query
        dbCommand.ExecuteNonQuery()

        dbCommandC = New SqlServerCe.SqlCeCommand()
        dbCommandC.Connection = dbConnCE
        ' Marks every row of the proforma document as sent once the server batch has run.
        dbCommandC.CommandText = "UPDATE PROFORMA_SIPARISLER SET bTransfer = 1 WHERE pro_fileid = " & pro_fileid & "  AND  pro_evrakno_seri=@seri AND pro_evrakno_sira = " & pro_evrakno_sira
        dbCommandC.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", pro_evrakno_seri))
        dbCommandC.ExecuteNonQuery()
        dbCommandC.Dispose()

        If bDbConnActive Then StopDBConn()

        Return True
        Exit Function
Hata:
        If dbCommand.Connection.State = ConnectionState.Open Then
            dbCommand.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off" & vbNewLine & "SET XACT_ABORT OFF" & vbNewLine
            dbCommand.ExecuteNonQuery()
            If bDbConnActive Then StopDBConn()
        End If
        MsgBox("(SendSiparisToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
MsSQLAyrinti:
        If bDbConnActive And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(SendProformaToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Duzelt()
    End Sub

    ''' <summary>
    ''' Opens the focused document in frmFis for editing. If column 1 shows "1" (already sent), the
    ''' editor's save button is disabled. Column 10 chooses between the order editor (21) and the
    ''' proforma editor (22). The list is refreshed only when the editor returns Ok.
    ''' </summary>
    Private Sub Duzelt()
        If lwList.FocusedItem Is Nothing Then Exit Sub
        ' Column 0 holds the RECno. A non-numeric text there ends the method before the editor
        ' opens.
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub

        Dim FisForm As New frmFis()

        With FisForm
            If lwList.FocusedItem.SubItems(1).Text = "1" Then
                .cmdKaydet.Enabled = False
            End If

            If CLng(lwList.FocusedItem.SubItems(10).Text) = 21 Then
                .FormEdit_Siparis(lwList.FocusedItem.Text)
            ElseIf CLng(lwList.FocusedItem.SubItems(10).Text) = 22 Then
                .FormEdit_Proforma(lwList.FocusedItem.Text)
            End If

            If .Result = MsgBoxResult.Ok Then
                Refreshlist()
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Temizle runs only after a Yes answer, and the list is refreshed afterwards so the deleted
    ''' documents disappear.
    ''' </summary>
    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") = MsgBoxResult.Yes Then
            Temizle()
            Refreshlist()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every document already marked sent from the local tables. For each sent order row,
    ''' including lines and not only headers, it first deletes that row's 'P' BEDEN_HAREKETLERI
    ''' children and its description row, then deletes all sent order rows. It then does the same
    ''' for proformas with 'R' children. The child rows are deleted while the parent rows still
    ''' exist, because the parent record numbers are read from those parent rows. Nothing runs
    ''' inside a transaction.
    ''' </summary>
    Public Shared Sub Temizle()
        On Error GoTo Hata
        Dim dbCommand As New SqlServerCe.SqlCeCommand, dbCommand1 As SqlServerCe.SqlCeCommand, drRoot As SqlServerCe.SqlCeDataReader, Root_RECno As Long

        dbCommand.Connection = dbConnCE
        dbCommand.CommandText = "SELECT sip_RECno,sip_evrakno_seri,sip_evrakno_sira,sip_tip FROM SIPARISLER WHERE sip_fileid=21 AND bTransfer=1 "
        drRoot = dbCommand.ExecuteReader()
        Do While drRoot.Read
            dbCommand1 = New SqlServerCe.SqlCeCommand()
            dbCommand1.Connection = dbConnCE
            dbCommand1.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='P' AND BdnHar_DRECid_RECno = " & drRoot("sip_RECno")
            dbCommand1.ExecuteNonQuery()

            ' This runs once for each sent line, so after the first line of a document has removed
            ' the description row, the same delete for its other lines matches nothing.
            dbCommand1.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = 21 AND egk_hareket_tip = " & IfDBNull(drRoot("sip_tip"), 0) & " AND egk_evr_seri = @seri AND egk_evr_sira = " & IfDBNull(drRoot("sip_evrakno_sira"), 0)
            dbCommand1.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", IfDBNull(drRoot("sip_evrakno_seri"), "")))
            dbCommand1.ExecuteNonQuery()
            dbCommand1.Dispose()
        Loop
        drRoot.Close()
        drRoot.Dispose()

        dbCommand1 = New SqlServerCe.SqlCeCommand()
        dbCommand1.Connection = dbConnCE
        dbCommand1.CommandText = "DELETE FROM SIPARISLER  WHERE sip_fileid=21 AND bTransfer=1 "
        dbCommand1.ExecuteNonQuery()

        dbCommand.CommandText = "SELECT pro_RECno FROM PROFORMA_SIPARISLER WHERE (pro_fileid=22) AND bTransfer=1 "
        drRoot = dbCommand.ExecuteReader()
        Do While drRoot.Read
            dbCommand1 = New SqlServerCe.SqlCeCommand()
            dbCommand1.Connection = dbConnCE
            dbCommand1.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE  BdnHar_Tipi='R' AND BdnHar_DRECid_RECno = " & drRoot("pro_RECno")
            dbCommand1.ExecuteNonQuery()

            dbCommand1.Dispose()
        Loop
        drRoot.Close()
        drRoot.Dispose()
        dbCommand.Dispose()

        dbCommand1 = New SqlServerCe.SqlCeCommand()
        dbCommand1.Connection = dbConnCE
        dbCommand1.CommandText = "DELETE FROM PROFORMA_SIPARISLER  WHERE (pro_fileid=22) AND bTransfer=1 "
        dbCommand1.ExecuteNonQuery()
        dbCommand1.Dispose()

        Exit Sub
' Deletions made before the error are not undone. Only the open reader is closed before the
' message.
Hata:
        If IsNothing(drRoot) = False Then drRoot.Close()
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        Sil()
    End Sub

    ''' <summary>
    ''' Deletes the focused document locally after a confirmation that shows its seri and sira. It
    ''' does not check bTransfer, so sent documents can be deleted too. For orders, the RECnos of
    ''' all lines of the document are gathered first and used to delete the 'P' children; then the
    ''' lines themselves and the description row are deleted. Proformas follow the same path with
    ''' 'R' children and no description row.
    ''' </summary>
    Private Sub Sil()
        On Error GoTo hata
        Dim dbComm As SqlServerCe.SqlCeCommand, drSiparisler As SqlServerCe.SqlCeDataReader, drSatirlar As SqlServerCe.SqlCeDataReader, dbComm2 As SqlServerCe.SqlCeCommand
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub

        Dim FisInfo As clsSIPARISLER
        Dim FisInfo1 As clsPROFORMA_SIPARISLER
        If CLng(lwList.FocusedItem.SubItems(10).Text) = 21 Then
            FisInfo = New clsSIPARISLER(True, False)
            With FisInfo
                .sip_RECno = lwList.FocusedItem.Text
                ' The header is loaded by RECno to get the document keys. All lines of the
                ' document are then found by those keys, not by RECno.
                .Select_Local()
                If MsgBox("Evrak Seri:" & .sip_evrakno_seri & "  Evrak Sıra:" & .sip_evrakno_sira & vbNewLine & "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") = MsgBoxResult.No Then Exit Sub
            End With

            dbComm = New SqlServerCe.SqlCeCommand()
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "SELECT sip_RECno FROM SIPARISLER WHERE sip_fileid=" & FisInfo.sip_fileid & " AND sip_cins=" & FisInfo.sip_cins & " AND sip_tip=" & FisInfo.sip_tip & " AND sip_evrakno_seri=@seri AND sip_evrakno_sira=" & FisInfo.sip_evrakno_sira & " "
            dbComm.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", FisInfo.sip_evrakno_seri))
            drSatirlar = dbComm.ExecuteReader()
            Do While drSatirlar.Read
                dbComm2 = New SqlServerCe.SqlCeCommand()
                dbComm2.Connection = dbConnCE
                dbComm2.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='P' AND BdnHar_DRECid_RECno = " & drSatirlar("sip_RECno")
                dbComm2.ExecuteNonQuery()
                dbComm2.Dispose()
            Loop
            drSatirlar.Close()
            drSatirlar.Dispose()
            dbComm.Dispose()

            dbComm = New SqlServerCe.SqlCeCommand()
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "DELETE FROM SIPARISLER  WHERE sip_fileid=" & FisInfo.sip_fileid & " AND sip_cins=" & FisInfo.sip_cins & " AND sip_tip=" & FisInfo.sip_tip & " AND sip_evrakno_seri=@seri AND sip_evrakno_sira=" & FisInfo.sip_evrakno_sira & " "
            dbComm.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", FisInfo.sip_evrakno_seri))
            dbComm.ExecuteNonQuery()

            ' The same command object is reused, so the @seri parameter added for the line delete
            ' is still attached and used by this statement.
            dbComm.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & FisInfo.sip_fileid & " AND egk_hareket_tip = " & FisInfo.sip_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & FisInfo.sip_evrakno_sira
            dbComm.ExecuteNonQuery()
        ElseIf CLng(lwList.FocusedItem.SubItems(10).Text) = 22 Then
            FisInfo1 = New clsPROFORMA_SIPARISLER(True)
            With FisInfo1
                .pro_RECno = lwList.FocusedItem.Text
                .Select_Local()
                If MsgBox("Evrak Seri:" & .pro_evrakno_seri & "  Evrak Sıra:" & .pro_evrakno_sira & vbNewLine & "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") = MsgBoxResult.No Then Exit Sub
            End With

            dbComm = New SqlServerCe.SqlCeCommand()
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "SELECT pro_RECno FROM PROFORMA_SIPARISLER WHERE pro_fileid=" & FisInfo1.pro_fileid & " AND pro_evrakno_seri=@seri AND pro_evrakno_sira=" & FisInfo1.pro_evrakno_sira & " "
            dbComm.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", FisInfo1.pro_evrakno_seri))
            drSatirlar = dbComm.ExecuteReader()
            Do While drSatirlar.Read
                dbComm2 = New SqlServerCe.SqlCeCommand()
                dbComm2.Connection = dbConnCE
                dbComm2.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='R' AND BdnHar_DRECid_RECno = " & drSatirlar("pro_RECno")
                dbComm2.ExecuteNonQuery()
                dbComm2.Dispose()
            Loop
            drSatirlar.Close()
            drSatirlar.Dispose()
            dbComm.Dispose()

            dbComm = New SqlServerCe.SqlCeCommand()
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "DELETE FROM PROFORMA_SIPARISLER  WHERE pro_fileid=" & FisInfo1.pro_fileid & " AND pro_evrakno_seri=@seri AND pro_evrakno_sira=" & FisInfo1.pro_evrakno_sira & " "
            dbComm.Parameters.Add(New SqlServerCe.SqlCeParameter("@seri", FisInfo1.pro_evrakno_seri))
            dbComm.ExecuteNonQuery()
        End If

        dbComm.Dispose()
        ' The list is refreshed so the deleted document disappears from view.
        Refreshlist()
        Exit Sub
hata:
        If IsNothing(drSatirlar) = False Then drSatirlar.Close()
        MsgBox("(Sil) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        Yazdir()
    End Sub

    ''' <summary>
    ''' Prints the focused order; proforma rows (22) return without printing. GetSiparisQuery builds
    ''' the query from the RECno, and an empty query text is treated as failure. If
    ''' glb_bRptSiparisSorulsun is 1, the user picks a report first, and the choice is stored in the
    ''' global glb_RptSiparis, which later prints also use. glb_bPrintPreview = 1 selects preview
    ''' instead of direct printing. The open reader is handed to frmPrintPreview and closed only
    ''' after FormPrint returns.
    ''' </summary>
    Private Sub Yazdir()
        On Error GoTo hata
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub
        If CLng(lwList.FocusedItem.SubItems(10).Text) = 22 Then Exit Sub

        Dim dbCommand As New SqlServerCe.SqlCeCommand, dr1 As SqlServerCe.SqlCeDataReader, FormPrint As frmPrintPreview
        Dim bPreview As Boolean
        bPreview = False

        dbCommand.Connection = dbConnCE
        dbCommand.CommandText = GetSiparisQuery(lwList.FocusedItem.Text)
        If dbCommand.CommandText = "" Then
            dbCommand.Dispose()
            MsgBox("Siparis sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If

        dr1 = dbCommand.ExecuteReader()
        With dr1
            If glb_bRptSiparisSorulsun = 1 Then
                '---Rapor Seçtir
                Dim frm As New frmPrintDesigners
                With frm
                    .FormShow(typAnaEvrakTuru.Siparis)
                    If .Result = MsgBoxResult.Ok Then
                        glb_RptSiparis = .ReportName
                    End If
                    .Dispose()
                End With
            End If

            FormPrint = New frmPrintPreview
            With FormPrint
                If glb_bPrintPreview = 1 Then
                    bPreview = True
                Else
                    bPreview = False
                End If
                .FormPrint(glb_RptSiparis, dr1, True, False, bPreview)
                .Dispose()
            End With

            .Close()
            .Dispose()
        End With
        dbCommand.Dispose()
        Exit Sub
hata:
        If IsNothing(dr1) = False Then dr1.Close()
        MsgBox("(Yazdir) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True when the user answers Yes and wants to continue. The batch senders then move to
    ''' the next document; on No they stop.
    ''' </summary>
    Private Shared Function SendingError(ByVal sMsg As String) As Boolean
        If MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
        FisSisGonder()
    End Sub

    ''' <summary>
    ''' Uploads only the focused document. dbConn is opened if needed, customers and new barcodes
    ''' are sent first, then the single order or proforma chosen by column 10. Root data is sent
    ''' only when that document succeeded. Whatever the outcome, an owned connection is closed and
    ''' the list is refreshed.
    ''' </summary>
    Private Sub FisSisGonder()
        On Error GoTo hata
        Dim bDbConnActive As Boolean

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub

        bDbConnActive = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.DefaultButton1)
                lblWait.Visible = False
                Exit Sub
            End If
            bDbConnActive = True
        End If
        SendCariToServer()
        SendNewBarcodesToServer()

        If CLng(lwList.FocusedItem.SubItems(10).Text) = 21 Then
            ' A False result shows a message and jumps past the root send to the cleanup at
            ' Sonraki1.
            If SendTekSiparisToServer(lwList.FocusedItem.Text) = False Then
                MsgBox("Gönderim başarısız!", MsgBoxStyle.DefaultButton1)
                GoTo Sonraki1
            End If
        ElseIf CLng(lwList.FocusedItem.SubItems(10).Text) = 22 Then
            If SendTekProformaToServer(lwList.FocusedItem.Text) = False Then
                MsgBox("Gönderim başarısız!", MsgBoxStyle.DefaultButton1)
                GoTo Sonraki1
            End If
        End If

        If glb_RootTakibiYapilsin = 1 Then
            SendToServer_Root()
        End If

Sonraki1:
        If bDbConnActive Then
            StopDBConn()
        End If
        Refreshlist()

        Exit Sub
hata:
        If bDbConnActive And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(FisSisGonder) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    '-------------------------------------------------
    '--- miContextMenu
    '-------------------------------------------------
    Private Sub miYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miYeni.Click
        ' Each menu action runs only when its button is enabled, so the permission settings
        ' applied in the constructor also govern the menu.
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

    Private Sub miGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGonder.Click
        ' The send items have no Enabled check. The confirmation in SisGonder still applies, and
        ' FisSisGonder returns early when no row is focused.
        SisGonder()
    End Sub

    Private Sub miFisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFisGonder.Click
        FisSisGonder()
    End Sub

    Private Sub miTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miTemizle.Click
        ' The button handler is reused, so the menu path goes through the same confirmation before
        ' Temizle runs.
        cmdTemizle_Click(sender, e)
    End Sub

    Private Sub miCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCikis.Click
        Kapat()
    End Sub


End Class
