' Lists locally stored dispatch documents, from stock movement headers and consignment headers,
' and lets the user create, edit, delete, print, upload and purge them. RefreshList rebuilds the
' list from the local SQL Server CE tables, using the global dbConnCE, and the other actions call
' it again when they change data. Uploads go through the shared SendIrsaliyeToServer and
' SendKonsinyeIrsaliyeToServer pairs: a parameterless loop walks unsent header rows and calls a
' per-document overload. That overload checks for duplicates on the server reached through dbConn,
' sends one batched transaction script, and then sets the local bTransfer flag to 1. Temizle later
' deletes only rows that carry that flag.
Option Strict Off
Option Explicit On
Public Class frmIrsaliyeler

    ''' <summary>
    ''' Applies per-user restrictions from settings. Each key turns off both the toolbar button and
    ''' its menu item. Only the exact value "0" disables anything, so a missing setting, which
    ''' returns the "" default, leaves the action enabled.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The menu handlers further down test the button's Enabled flag, not the menu item's, so
        ' the button state is what actually blocks the action.
        If GetSetting("kisit_IrsaliyeYeni", "") = "0" Then
            cmdYeni.Enabled = False
            miYeni.Enabled = False
        End If

        If GetSetting("kisit_IrsaliyeDuzeltme", "") = "0" Then
            cmdDuzelt.Enabled = False
            miDuzelt.Enabled = False
        End If

        If GetSetting("kisit_IrsaliyeSilme", "") = "0" Then
            cmdSil.Enabled = False
            miSil.Enabled = False
        End If

        If GetSetting("kisit_IrsaliyeYazdirma", "") = "0" Then
            cmdYazdir.Enabled = False
            miYazdir.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the list before the modal dialog opens, because ShowDialog blocks until the form
    ''' closes.
    ''' </summary>
    Sub FormShow()
        Dim dbclass As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")


        Call RefreshList()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds the list view in two passes, first stock movement headers and then consignment
    ''' headers. Each pass adds one item per document with the record number as text and ten
    ''' sub-items: transfer flag, document type name, file id, series, sequence, date, customer code
    ''' with title, and three placeholder cells. Duzelt, Sil, Yazdir and FisSisGonder read this
    ''' layout by index, so columns must not be reordered.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo Hata
        Dim sEvrakTuru As String
        Dim dbCmd As New SqlServerCe.SqlCeCommand
        Dim dbCmd_CariSelect As SqlServerCe.SqlCeCommand
        Dim dbCmd_CariSelectSunucu As SqlClient.SqlCommand
        Dim dbRd As SqlServerCe.SqlCeDataReader
        Dim dbRd_CariSelect As SqlServerCe.SqlCeDataReader
        Dim dbRd_CariSelectSunucu As SqlClient.SqlDataReader
        Dim sNewLine As String
        Dim liItem As ListViewItem
        Dim dSonFaturaFiyat As Double
        Dim dSonFaturaMiktar As Double
        Dim dCariBakiye As Double
        Dim sCariUnvan1 As String
        ' True only if this method opened the server connection itself. It is then closed once at
        ' the end, so a connection opened by the caller stays open.
        Dim bSunucuBaglantisiAcilsin As Boolean
        bSunucuBaglantisiAcilsin = False
        dbCmd.Connection = dbConnCE
        ' Clearing first means a failure part way through leaves a partial list, not stale rows.
        lwList.Items.Clear()
        dbCmd.CommandText = "SELECT sth_RECno,bTransfer,sth_fileid,sth_tip,sth_cins,sth_tarih,sth_normal_iade,sth_evraktip,sth_evrakno_seri,sth_evrakno_sira,sth_cari_kodu " & _
                            "FROM STOK_HAREKETLERI WHERE (sth_evraktip= 1 OR sth_evraktip= 13)" & _
                            " AND sth_satirno = 0 " & _
                            "ORDER BY sth_RECno"
        dbRd = dbCmd.ExecuteReader
        Do While dbRd.Read = True
            liItem = New ListViewItem
            ' The record number is the item text, and the action methods later check it with
            ' IsNumeric and use it as the key of the focused row.
            liItem.Text = IfDBNull(dbRd.Item("sth_RECno"), 0)
            liItem.SubItems.Add(IfDBNull(dbRd.Item("bTransfer"), 0))
            ' The type name is derived from tip, cins, normal/iade and evraktip via
            ' GetEvrakTuru_STOK_HAREKET, then turned into display text. A NULL in any column is
            ' treated as 0.
            sEvrakTuru = GetEvrakTuru(GetEvrakTuru_STOK_HAREKET(IfDBNull(dbRd.Item("sth_tip"), 0), IfDBNull(dbRd.Item("sth_cins"), 0), IfDBNull(dbRd.Item("sth_normal_iade"), 0), IfDBNull(dbRd.Item("sth_evraktip"), 0), -1))
            liItem.SubItems.Add(sEvrakTuru)
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("sth_fileid"), 0)))
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("sth_evrakno_seri"), "")))
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("sth_evrakno_sira"), "")))
            liItem.SubItems.Add(Format(IfDBNull(dbRd.Item("sth_tarih"), ""), "dd.MM.yyyy"))
            'CarikUnvan
            sNewLine = ""
            dSonFaturaFiyat = 0
            dSonFaturaMiktar = 0
            dCariBakiye = 0
            sCariUnvan1 = ""
            ' The customer title comes from the local CARI_HESAPLAR table or from the server,
            ' depending on glb_OnlineCariKart. Embedded single quotes in the code are doubled so
            ' the literal stays well formed.
            If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
                dbCmd_CariSelect = New SqlServerCe.SqlCeCommand
                dbCmd_CariSelect.Connection = dbConnCE
                dbCmd_CariSelect.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(CStr(IfDBNull(dbRd.Item("sth_cari_kodu"), "")), "'", "''") & "'"
                sCariUnvan1 = CStr(IfDBNull(dbCmd_CariSelect.ExecuteScalar, ""))
                dbCmd_CariSelect.Dispose()
            Else
                ' The server connection is opened at most once per refresh. After the first row
                ' opens it, the State check succeeds for later rows and no reconnect is attempted.
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() = False Then
                    Else
                        bSunucuBaglantisiAcilsin = True
                    End If
                End If
                If dbConn.State = ConnectionState.Open Then
                    dbCmd_CariSelectSunucu = New SqlClient.SqlCommand
                    dbCmd_CariSelectSunucu.Connection = dbConn
                    dbCmd_CariSelectSunucu.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(CStr(IfDBNull(dbRd("sth_cari_kodu"), "")), "'", "''") & "'"
                    sCariUnvan1 = CStr(IfDBNull(dbCmd_CariSelectSunucu.ExecuteScalar, ""))
                Else
                    ' If the server cannot be reached, the row still appears, with this marker
                    ' text in place of the title, so the list is never left empty because of the
                    ' server.
                    sCariUnvan1 = "SUNUCU BAĞLANTI HATASI"
                End If
            End If
            ' For example, code "120.01" with title "ABC" shows as "120.01-ABC". An unknown code
            ' shows as "120.01-" because ExecuteScalar returns nothing and IfDBNull falls back to
            ' "".
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("sth_cari_kodu"), "") & "-" & sCariUnvan1))
            liItem.SubItems.Add("---")
            ' Either branch adds two placeholder cells, which keeps every item at eleven cells,
            ' the same count the consignment pass produces.
            If kisit_DigerFisFiyatTutar = "0" Then
                liItem.SubItems.Add("---")
                liItem.SubItems.Add("---")
            Else
                liItem.SubItems.Add("---")
                liItem.SubItems.Add("---")
            End If
            lwList.Items.Add(liItem)
        Loop
        dbRd.Close()
        dbRd.Dispose()


        ' Same reader variable, second query. The previous reader was closed just above, because a
        ' command can have only one open reader here. Only consignment headers with kon_tip = 0
        ' are listed.
        dbCmd.CommandText = "SELECT kon_RECno,bTransfer,kon_fileid,kon_tip,kon_tarih,kon_evrakno_seri, kon_evrakno_sira ,kon_cari_kod " & _
                            "FROM KONSINYE_HAREKETLERI WHERE kon_tip= 0 AND kon_satirno = 0 ORDER BY kon_RECno"
        dbRd = dbCmd.ExecuteReader
        Do While dbRd.Read = True
            liItem = New ListViewItem
            liItem.Text = IfDBNull(dbRd.Item("kon_RECno"), 0)
            liItem.SubItems.Add(IfDBNull(dbRd.Item("bTransfer"), 0))

            ' Consignment rows have no type columns to decode, so every one gets the fixed
            ' Irsaliye_KonsinyeAlis type name.
            sEvrakTuru = GetEvrakTuru(typEvrakTuru.Irsaliye_KonsinyeAlis)
            liItem.SubItems.Add(sEvrakTuru)
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("kon_fileid"), 0)))
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("kon_evrakno_seri"), "")))
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("kon_evrakno_sira"), "")))
            liItem.SubItems.Add(Format(IfDBNull(dbRd.Item("kon_tarih"), ""), "dd.MM.yyyy"))
            'CarikUnvan
            sNewLine = ""
            dSonFaturaFiyat = 0
            dSonFaturaMiktar = 0
            dCariBakiye = 0
            sCariUnvan1 = ""
            ' Same local-or-server title lookup as the first pass. The shared
            ' bSunucuBaglantisiAcilsin flag means a connection opened in either pass is closed
            ' once at the end.
            If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
                dbCmd_CariSelect = New SqlServerCe.SqlCeCommand
                dbCmd_CariSelect.Connection = dbConnCE
                dbCmd_CariSelect.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(CStr(IfDBNull(dbRd.Item("kon_cari_kod"), "")), "'", "''") & "'"
                sCariUnvan1 = CStr(IfDBNull(dbCmd_CariSelect.ExecuteScalar, ""))
                dbCmd_CariSelect.Dispose()
            Else
                If dbConn.State <> ConnectionState.Open Then
                    If StartDBConn() = False Then
                    Else
                        bSunucuBaglantisiAcilsin = True
                    End If
                End If
                If dbConn.State = ConnectionState.Open Then
                    dbCmd_CariSelectSunucu = New SqlClient.SqlCommand
                    dbCmd_CariSelectSunucu.Connection = dbConn
                    dbCmd_CariSelectSunucu.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(CStr(IfDBNull(dbRd("kon_cari_kod"), "")), "'", "''") & "'"
                    sCariUnvan1 = CStr(IfDBNull(dbCmd_CariSelectSunucu.ExecuteScalar, ""))
                Else
                    sCariUnvan1 = "SUNUCU BAĞLANTI HATASI"
                End If
            End If
            liItem.SubItems.Add(CStr(IfDBNull(dbRd.Item("kon_cari_kod"), "") & "-" & sCariUnvan1))
            liItem.SubItems.Add("---")
            If kisit_DigerFisFiyatTutar = "0" Then
                liItem.SubItems.Add("---")
                liItem.SubItems.Add("---")
            Else
                liItem.SubItems.Add("---")
                liItem.SubItems.Add("---")
            End If
            lwList.Items.Add(liItem)
        Loop
        dbRd.Close()
        dbRd.Dispose()

        dbCmd.Dispose()
        ' Closes the server connection only if one of the two passes opened it.
        If bSunucuBaglantisiAcilsin = True Then
            StopDBConn()
        End If
        Exit Sub
' Closes any reader still open, so a later RefreshList can run commands on the same connection,
' then reports the error number and text.
Hata:
        If Not IsNothing(dbRd) Then
            dbRd.Close()
        End If
        If Not IsNothing(dbRd_CariSelect) Then
            dbRd_CariSelect.Close()
        End If
        If Not IsNothing(dbRd_CariSelectSunucu) Then
            dbRd_CariSelectSunucu.Close()
        End If

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Call Kapat()
    End Sub

    ''' <summary>
    ''' Both the close button and the exit menu item end up here.
    ''' </summary>
    Private Sub Kapat()
        Me.Close()
    End Sub

    Private Sub cmdYeni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Call Yeni()
    End Sub

    ''' <summary>
    ''' Runs the new-document flow. It may first offer to upload unsent documents, then asks for a
    ''' document type, then repeatedly opens an entry form for that type while serial entry is
    ''' allowed and the last form was confirmed. After each confirmed form it can upload the
    ''' customer, barcode and document data at once, depending on glb_SonFisiHemenGonder.
    ''' </summary>
    Private Sub Yeni()
        Dim bSeriFisGirisi As Boolean
        Dim EvrakTuru As typEvrakTuru
        Dim frmFisTip As frmFisTipSelect
        Dim frmFisT As frmFis
        Dim frmTopluIadeFis As frmTopluIadeIrsaliyesi
        ' The count uses the same header filter as RefreshList plus bTransfer = 0, so it matches
        ' exactly the unsent documents in the list.
        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            Dim dbCmd As New SqlServerCe.SqlCeCommand
            dbCmd.CommandText = "SELECT COUNT(sth_RECno) as ToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0 "
            dbCmd.Connection = dbConnCE
            ' Choosing Yes sends everything through frmAraclar.SendToServerAll and then refreshes,
            ' so the list shows the new transfer flags before the new document is started.
            If dbCmd.ExecuteScalar > 0 Then
                If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Dim frmARac As frmAraclar
                    frmARac = New frmAraclar
                    frmARac.SendToServerAll()
                    frmARac.Dispose()
                    Call RefreshList()
                End If
            End If
            dbCmd.Dispose()
        End If

        ' False means "keep entering documents". The loop below repeats only while this stays
        ' False.
        bSeriFisGirisi = False
        ' Cancelling the type picker leaves the method without opening any entry form.
        frmFisTip = New frmFisTipSelect
        With frmFisTip
            .NewIrsaliye()
            If .Result = MsgBoxResult.Ok Then
                EvrakTuru = .EvrakTuru
                .Dispose()
            Else
                .Dispose()
                Exit Sub
            End If

' Return point for serial entry. The chosen EvrakTuru is kept, so the next form opens with the
' same type without asking again.
ARatla:
            ' The bulk return type has its own form. Every other type uses frmFis with the chosen
            ' type passed in.
            If EvrakTuru = typEvrakTuru.Irsaliye_TopluIadeCikis Then
                frmTopluIadeFis = New frmTopluIadeIrsaliyesi
                With frmTopluIadeFis
                    .FormNew()
                    If .DialogResult = DialogResult.OK Then
                        bSeriFisGirisi = False
                        ' Customers and new barcodes are sent before the document itself,
                        ' presumably so the server already has what the document lines point to.
                        ' Any failure stops the chain and jumps to GDenenme, which refreshes the
                        ' list and reports that sending failed.
                        If glb_SonFisiHemenGonder = 1 Then
                            If SendCariToServer() = False Then
                                .Dispose()
                                GoTo GDenenme
                            End If
                            If SendNewBarcodesToServer() = False Then
                                .Dispose()
                                GoTo GDenenme
                            End If
                            If SendIrsaliyeToServer() = False Then
                                .Dispose()
                                GoTo GDenenme
                            End If
                        End If
                        Call RefreshList()
                    Else
                        ' A cancelled form sets the flag, which ends serial entry at the check
                        ' below.
                        bSeriFisGirisi = True
                    End If
                    .Dispose()
                End With
            Else
                frmFisT = New frmFis
                With frmFisT
                    .FormNew(EvrakTuru)
                    If .Result = MsgBoxResult.Ok Then
                        bSeriFisGirisi = False
                        If glb_SonFisiHemenGonder = 1 Then
                            If SendCariToServer() = False Then
                                .Dispose()
                                GoTo GDenenme
                            End If
                            If SendNewBarcodesToServer() = False Then
                                .Dispose()
                                GoTo GDenenme
                            End If
                            If SendIrsaliyeToServer() = False Then
                                .Dispose()
                                GoTo GDenenme
                            End If
                        End If
                        Call RefreshList()
                    Else
                        bSeriFisGirisi = True
                    End If
                    .Dispose()
                End With
            End If
            ' With serial entry enabled (setting 1), each confirmed document opens another blank
            ' form of the same type. For example, confirm, confirm, cancel gives two saved
            ' documents and then the loop ends.
            If glb_bSeriFisGirisiYapilabilsin = 1 And bSeriFisGirisi = False Then
                GoTo ARatla
            End If
        End With
        Exit Sub
' Reached only when an immediate upload step fails. The list is refreshed first, so whatever was
' saved locally still appears.
GDenenme:
        Call RefreshList()
        MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)
    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Call Duzelt()
    End Sub

    ''' <summary>
    ''' Opens the focused document for editing. Rows without a numeric record number are ignored.
    ''' </summary>
    Private Sub Duzelt()
        Dim frmIrsaliye As frmFis
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        ElseIf IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If
        frmIrsaliye = New frmFis
        With frmIrsaliye
            ' Sub-item 1 is the transfer flag. A document already sent ("1") opens with saving
            ' disabled, so it can be viewed but not changed.
            If lwList.FocusedItem.SubItems(1).Text = "1" Then
                .cmdKaydet.Enabled = False
            End If
            ' Sub-item 3 is the file id. The value 46 routes to the consignment editor and any
            ' other value to the stock movement editor, the same split used in Sil, Yazdir and
            ' FisSisGonder.
            If CInt(lwList.FocusedItem.SubItems(3).Text) = 46 Then
                .FormEdit_KonsinyeIrsaliyesi(lwList.FocusedItem.Text)
            Else
                .FormEdit_Irsaliye(lwList.FocusedItem.Text)
            End If
            ' The list is reloaded only when the editor reports OK, so a cancelled edit leaves the
            ' list as it was.
            If .Result = MsgBoxResult.Ok Then
                Call RefreshList()
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        Call Sil()
    End Sub

    ''' <summary>
    ''' Deletes every line of the focused document together with its size rows and document
    ''' description, after a confirmation that shows series and sequence. For unsent documents,
    ''' effects on quantities are reversed before the rows disappear.
    ''' </summary>
    Private Sub Sil()
        Dim dbclass As clsKONSINYE_HAREKETLERI
        Dim dbclassSth As clsSTOK_HAREKETLERI
        Dim dbcmd As SqlServerCe.SqlCeCommand
        Dim sWhere As String
        Dim dbCmd_BedenHar As SqlServerCe.SqlCeCommand
        Dim dbRd As SqlServerCe.SqlCeDataReader
        Dim eEvrakTuru As typEvrakTuru
        On Error GoTo Hata

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        ElseIf IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If
        ' The same file id test as in Duzelt decides whether the consignment tables or the stock
        ' movement tables are targeted.
        If CLng(lwList.FocusedItem.SubItems(3).Text) = 46 Then

            dbclass = New clsKONSINYE_HAREKETLERI(True, False)
            With dbclass
                .kon_RECno = CLng(lwList.FocusedItem.Text)
                .Select_Local()
                ' Select_Local loads the header row by record number. Its series and sequence both
                ' feed the prompt and identify all lines of the document in the statements below.
                If MsgBox("Evrak Seri:" & .kon_evrakno_seri & _
                   "  Evrak Sıra:" & .kon_evrakno_sira & vbNewLine & _
                   "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                dbcmd = New SqlServerCe.SqlCeCommand
                dbcmd.Connection = dbConnCE
                ' Selects every line of the document by type, series and sequence, not only the
                ' focused header, so size rows for all lines are found.
                dbcmd.CommandText = "SELECT kon_RECno FROM KONSINYE_HAREKETLERI WHERE kon_tip=" & CStr(.kon_tip) & " AND kon_evrakno_seri='" & Replace(.kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira=" & CStr(.kon_evrakno_sira) & " "
                sWhere = " AND kon_tip=" & CStr(.kon_tip) & " AND kon_evrakno_seri='" & Replace(.kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira=" & CStr(.kon_evrakno_sira) & ""
                ' Only unsent documents have their stock balance adjusted back. The adjustment
                ' receives the same filter as the delete and runs while the rows it names still
                ' exist.
                If .bTransfer = 0 Then
                    Call BeforStokBakiyeGuncelleKonsinye(sWhere)
                End If
                ' Size rows are linked through BdnHar_DRECid_RECno and the type letter 'K'. They
                ' are removed per line before the lines themselves, because once the lines are
                ' gone their record numbers can no longer be looked up.
                dbRd = dbcmd.ExecuteReader
                Do While dbRd.Read
                    dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
                    dbCmd_BedenHar.Connection = dbConnCE
                    dbCmd_BedenHar.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'K' AND BdnHar_DRECid_RECno = " & dbRd.Item("kon_RECno")
                    dbCmd_BedenHar.ExecuteNonQuery()
                    dbCmd_BedenHar.Dispose()
                Loop
                dbRd.Close()
                dbRd.Dispose()
                dbcmd.Dispose()

                dbcmd = New SqlServerCe.SqlCeCommand
                dbcmd.Connection = dbConnCE
                dbcmd.CommandText = "DELETE FROM KONSINYE_HAREKETLERI  WHERE kon_tip=" & CStr(.kon_tip) & " AND kon_evrakno_seri='" & Replace(.kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira=" & CStr(.kon_evrakno_sira) & " "
                dbcmd.ExecuteNonQuery()

                ' Document descriptions for consignment are matched with egk_evr_tip = 0 plus the
                ' file id, movement type, series and sequence of the header.
                dbcmd.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip = 0 AND egk_dosyano= " & CStr(.kon_fileid) & " AND egk_hareket_tip = " & CStr(.kon_tip) & " AND egk_evr_seri = '" & Replace(.kon_evrakno_seri, "'", "''") & "' AND egk_evr_sira = " & CStr(.kon_evrakno_sira)
                dbcmd.ExecuteNonQuery()
                dbcmd.Dispose()
            End With
        Else
            dbclassSth = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            With dbclassSth
                .sth_RECno = CLng(lwList.FocusedItem.Text)
                .Select_Local()
                If MsgBox("Evrak Seri:" & .sth_evrakno_seri & _
                   "  Evrak Sıra:" & .sth_evrakno_sira & vbNewLine & _
                   "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                ' For unsent stock documents, quantities already counted against the linked orders
                ' are restored via SipSevkTesMiktarlariniEskiHalineGetir. It uses the parent
                ' document type derived from the same type decoding RefreshList uses.
                If dbclassSth.bTransfer = 0 Then
                    eEvrakTuru = GetEvrakTuru_STOK_HAREKET(dbclassSth.sth_tip, dbclassSth.sth_cins, dbclassSth.sth_normal_iade, dbclassSth.sth_evraktip, -1)
                    Call SipSevkTesMiktarlariniEskiHalineGetir(GetAnaEvrakTuru(eEvrakTuru), eEvrakTuru, dbclassSth.sth_evrakno_seri, dbclassSth.sth_evrakno_sira)
                End If


                dbcmd = New SqlServerCe.SqlCeCommand
                dbcmd.Connection = dbConnCE
                ' A stock document is identified by six columns: tip, cins, normal/iade, evraktip,
                ' series and sequence. The same key is used for the balance filter and for both
                ' deletes.
                dbcmd.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_tip=" & CStr(.sth_tip) & " AND sth_cins=" & CStr(.sth_cins) & " AND sth_normal_iade=" & CStr(.sth_normal_iade) & " AND sth_evraktip=" & CStr(.sth_evraktip) & " AND sth_evrakno_seri='" & Replace(.sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira=" & CStr(.sth_evrakno_sira) & " "
                sWhere = " AND sth_tip=" & CStr(.sth_tip) & " AND sth_cins=" & CStr(.sth_cins) & " AND sth_normal_iade=" & CStr(.sth_normal_iade) & " AND sth_evraktip=" & CStr(.sth_evraktip) & " AND sth_evrakno_seri='" & Replace(.sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira=" & CStr(.sth_evrakno_sira) & ""
                If .bTransfer = 0 Then
                    Call BeforStokBakiyeGuncelle(sWhere, False)
                End If
                dbRd = dbcmd.ExecuteReader
                Do While dbRd.Read
                    dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
                    dbCmd_BedenHar.Connection = dbConnCE
                    ' Stock movement size rows use type letter 'S'. They are deleted for each line
                    ' before the lines themselves, for the same ordering reason as above.
                    dbCmd_BedenHar.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & dbRd.Item("sth_RECno")
                    dbCmd_BedenHar.ExecuteNonQuery()
                    dbCmd_BedenHar.Dispose()
                Loop
                dbRd.Close()
                dbRd.Dispose()
                dbcmd.Dispose()

                dbcmd = New SqlServerCe.SqlCeCommand
                dbcmd.Connection = dbConnCE
                dbcmd.CommandText = "DELETE FROM STOK_HAREKETLERI  WHERE sth_tip=" & CStr(.sth_tip) & " AND sth_cins=" & CStr(.sth_cins) & " AND sth_normal_iade=" & CStr(.sth_normal_iade) & " AND sth_evraktip=" & CStr(.sth_evraktip) & " AND sth_evrakno_seri='" & Replace(.sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira=" & CStr(.sth_evrakno_sira) & " "
                dbcmd.ExecuteNonQuery()

                ' Unlike the consignment path, the description row is matched on the document's
                ' own evraktip.
                dbcmd.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip = " & CStr(.sth_evraktip) & " AND egk_dosyano = " & CStr(.sth_fileid) & " AND egk_hareket_tip = " & CStr(.sth_tip) & " AND egk_evr_seri = '" & Replace(.sth_evrakno_seri, "'", "''") & "' AND egk_evr_sira = " & CStr(.sth_evrakno_sira)
                dbcmd.ExecuteNonQuery()
                dbcmd.Dispose()

            End With
        End If

        ' Refreshes only on success. On an error the Hata handler shows the message and the list
        ' keeps the deleted row until the next refresh.
        Call RefreshList()

        Exit Sub
' Closes the reader if one was open, so the shared local connection can be used again.
Hata:
        If Not IsNothing(dbRd) Then
            dbRd.Close()
        End If

        MsgBox("(Sil) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Uploads one stock document, identified by evraktip, series and sequence, to the server as a
    ''' single batched transaction, then marks its local lines as transferred. Early exits that are
    ''' not errors, such as a failed connection or a series/sequence clash, leave the function
    ''' result at its default of False.
    ''' </summary>
    Public Shared Function SendIrsaliyeToServer(ByVal sth_evraktip As Long, ByVal sth_evrakno_seri As String, ByVal sth_evrakno_sira As Long) As Boolean
        On Error GoTo Hata
        Dim dbClass As clsSTOK_HAREKETLERI
        Dim dbClass_Beden As clsBEDEN_HAREKETLERI
        Dim dbCmd_Select As SqlServerCe.SqlCeCommand
        Dim dbRd_Select As SqlServerCe.SqlCeDataReader
        Dim dbCmd_BedenHar As SqlServerCe.SqlCeCommand
        Dim dbCmd_RowCount As New SqlClient.SqlCommand
        Dim iCount As Long

        Dim dbRd_BedenHar As SqlServerCe.SqlCeDataReader
        Dim iSth_RECno As Long
        Dim iSira As Long
        Dim bSunucuBaglantisiAcilsin As Boolean
        Dim sTransferQuery As String
        Dim bFirstTime As Boolean
        Dim iLoop As Integer
        Dim lOncekiEvrakSira As Long
        Dim bSunucuBaglanti_BedenHarVar As Boolean
        Dim lToplamKayit As Long
        Dim dbCmd_AC_Local As SqlServerCe.SqlCeCommand
        Dim dbRd_AC_Local As SqlServerCe.SqlCeDataReader
        Dim dbClass_AC_Local As clsEVRAK_ACIKLAMALARI
        Dim iStepRecNo As Long
        Dim dbRd_AC_Uzak As SqlClient.SqlDataReader

        dbClass = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        dbClass_Beden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        lToplamKayit = 0
        iSira = 0
        bFirstTime = True
        iLoop = 0
        bSunucuBaglantisiAcilsin = False
        ' Opens the server connection only if needed and remembers that it did, so the connection
        ' is closed on every exit path that this method owns.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                bSunucuBaglantisiAcilsin = True
            End If
        End If
        dbCmd_RowCount.Connection = dbConn
        dbCmd_Select = New SqlServerCe.SqlCeCommand
        dbCmd_Select.Connection = dbConnCE
        ' Reads the first line with a positive quantity to detect a document that already reached
        ' the server, for instance when a previous upload committed but the local flag was never
        ' set.
        dbCmd_Select.CommandText = "SELECT sth_create_date,sth_satirno,sth_tutar,sth_miktar FROM STOK_HAREKETLERI WHERE sth_miktar > 0 AND sth_evraktip = " & CStr(sth_evraktip) & " " & _
        " AND " & _
        " sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira = " & CStr(sth_evrakno_sira) & _
        " ORDER BY sth_satirno "
        dbRd_Select = dbCmd_Select.ExecuteReader
        ' Example: if the first local line has create date D, quantity 5 and line number 0, a
        ' server row matching D, 5, 0 and the same type/series/sequence counts as already sent.
        ' Control then skips to Fatla, which only sets the local flag.
        If dbRd_Select.Read Then
            dbCmd_RowCount.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WITH (NOLOCK) " & _
                                      "WHERE sth_create_date = " & SQLDateTime(dbRd_Select.Item("sth_create_date")) & " AND sth_miktar= " & CommaToPoint(dbRd_Select.Item("sth_miktar")) & _
                                      " AND sth_satirno = " & CStr(dbRd_Select.Item("sth_satirno")) & _
                                      " AND sth_evraktip= " & CStr(sth_evraktip) & _
                                      " AND  sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira = " & CStr(sth_evrakno_sira)
            iCount = dbCmd_RowCount.ExecuteScalar
            If iCount > 0 Then
                dbRd_Select.Close()
                dbRd_Select.Dispose()
                dbCmd_Select.Dispose()
                GoTo Fatla
            End If
        End If
        dbRd_Select.Close()
        dbRd_Select.Dispose()
        ' Otherwise, any server row with the same type, series and sequence is a clash with a
        ' different document. The upload is refused instead of merging lines into it.
        dbCmd_RowCount.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WITH (NOLOCK) " & _
                                     "WHERE sth_evraktip=" & CStr(sth_evraktip) & _
                                     "  AND  sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira = " & CStr(sth_evrakno_sira)
        iCount = dbCmd_RowCount.ExecuteScalar
        If iCount > 0 Then
            dbCmd_RowCount.CommandText = "SELECT MAX(sth_evrakno_sira) as sth_evrakno_sira FROM STOK_HAREKETLERI WITH (NOLOCK) " & _
                                         "WHERE sth_evraktip=" & CStr(sth_evraktip) & _
                                         "  AND  sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "'"
            ' The highest sequence already used for this series on the server is shown, so the
            ' user can choose a free number.
            lOncekiEvrakSira = dbCmd_RowCount.ExecuteScalar
            MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & sth_evrakno_seri & "  Sıra No:" & sth_evrakno_sira & vbNewLine & "Son ervak Sıra No:" & lOncekiEvrakSira)
            If bSunucuBaglantisiAcilsin = True Then
                StopDBConn()
            End If
            Exit Function
        End If

        ' Counts local size rows across all lines of the document once. The per-line size lookups
        ' later run only when this count is positive.
        dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
        dbCmd_BedenHar.Connection = dbConnCE
        dbCmd_BedenHar.CommandText = "SELECT Count(*) as ToplamKayit " & _
                                "FROM BEDEN_HAREKETLERI B INNER JOIN  STOK_HAREKETLERI S ON B.BdnHar_DRECid_RECno = S.sth_RECNo  " & _
                                "WHERE BdnHar_Tipi='S'" & _
                                " AND S.sth_evraktip= " & CStr(sth_evraktip) & _
                                " AND  S.sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "' AND S.sth_evrakno_sira = " & CStr(sth_evrakno_sira) & " "
        dbRd_BedenHar = dbCmd_BedenHar.ExecuteReader
        If dbRd_BedenHar.Read = True Then
            If IfDBNull(dbRd_BedenHar.Item("ToplamKayit"), 0) <= 0 Then
                bSunucuBaglanti_BedenHarVar = False
            Else
                bSunucuBaglanti_BedenHarVar = True
            End If
        End If
        dbRd_BedenHar.Close()
        dbRd_BedenHar.Dispose()
        dbCmd_BedenHar.Dispose()
        ' From here on errors go to Transation_Error, which rolls back on the server, instead of
        ' the plain Hata handler used for the checks above.
        On Error GoTo Transation_Error

        ' The script runs in implicit-transaction mode with XACT_ABORT on, so every statement
        ' until the final COMMIT belongs to one transaction and a runtime error aborts all of it.
        ' The variables declared here are shared by the upload fragments appended later.
        sTransferQuery = ""
        sTransferQuery = sTransferQuery & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        sTransferQuery = sTransferQuery & "set implicit_transactions on" & vbNewLine
        sTransferQuery = sTransferQuery & "SET XACT_ABORT ON" & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @BdnHar_RECno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @BdnHar_DRECid_RECno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @sth_RECno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @sth_fat_recid_recno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @sth_sip_recid_recno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "SET @sth_fat_recid_recno = 0 " & vbNewLine
        sTransferQuery = sTransferQuery & "SET @sth_sip_recid_recno = 0 " & vbNewLine

        dbCmd_Select = New SqlServerCe.SqlCeCommand
        dbCmd_Select.Connection = dbConnCE
        iStepRecNo = 0
        ' Lines are walked in line-number order, so the renumbering below keeps their relative
        ' order on the server.
        dbCmd_Select.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip = " & CStr(sth_evraktip) & _
                                   "  AND  sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira = " & CStr(sth_evrakno_sira) & " ORDER BY sth_satirno "
        dbRd_Select = dbCmd_Select.ExecuteReader
        Do While dbRd_Select.Read = True
            dbClass = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            dbClass.sth_RECno = dbRd_Select.Item("sth_RECno")
            If dbClass.Select_Local = True Then
                ' The document description, if there is one, is added once, using the first line
                ' to find it by file id, movement type, series and sequence.
                If bFirstTime Then
                    bFirstTime = False
                    'Açıklama varmı
                    dbCmd_AC_Local = New SqlServerCe.SqlCeCommand
                    dbCmd_AC_Local.Connection = dbConnCE
                    dbCmd_AC_Local.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI " & _
                               "WHERE egk_dosyano = " & CStr(dbClass.sth_fileid) & " AND egk_hareket_tip = " & CStr(dbClass.sth_tip) & " AND egk_evr_seri = '" & Replace(dbClass.sth_evrakno_seri, "'", "''") & "' AND egk_evr_sira = " & CStr(dbClass.sth_evrakno_sira)
                    dbRd_AC_Local = dbCmd_AC_Local.ExecuteReader
                    If dbRd_AC_Local.Read = True Then
                        dbClass_AC_Local = New clsEVRAK_ACIKLAMALARI(True)
                        dbClass_AC_Local.egk_RECno = dbRd_AC_Local.Item("egk_RECno")
                        If dbClass_AC_Local.Select_Local = True Then
                            sTransferQuery = sTransferQuery & "DECLARE @egk_RECno INT " & vbNewLine
                            sTransferQuery = sTransferQuery & dbClass_AC_Local.UploadToServerQuery
                        End If
                    End If
                    dbRd_AC_Local.Close()
                    dbRd_AC_Local.Dispose()
                    dbCmd_AC_Local.Dispose()
                End If
                ' Lines with zero or negative quantity are left out of the upload. Their local
                ' rows are still marked as transferred at Fatla.
                If dbClass.sth_miktar > 0 Then
                    dbClass.sth_satirno = iStepRecNo
                    iStepRecNo = iStepRecNo + 1
                    iSth_RECno = dbClass.sth_RECno
                    ' The local record number is kept in iSth_RECno for the size lookup, and the
                    ' field is set to 0 before UploadToServerQuery is built from the object.
                    dbClass.sth_RECno = 0
                    ' For lines tied to an order, miktar2 is zeroed before upload, and the order's
                    ' delivered quantity on the server is raised by the line quantity inside the
                    ' same transaction.
                    If dbClass.sth_sip_recid_recno > 0 Then
                        dbClass.sth_miktar2 = 0
                    End If
                    sTransferQuery = sTransferQuery & dbClass.UploadToServerQuery
                    If dbClass.sth_sip_recid_recno > 0 Then
                        sTransferQuery = sTransferQuery & "UPDATE SIPARISLER SET sip_teslim_miktar = sip_teslim_miktar + " & CommaToPoint(dbClass.sth_miktar) & " WHERE sip_RECno=" & CStr(dbClass.sth_sip_recid_recno) & vbNewLine
                    End If
                    If bSunucuBaglanti_BedenHarVar Then
                        dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
                        dbCmd_BedenHar.Connection = dbConnCE
                        dbCmd_BedenHar.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE  BdnHar_Tipi='S' AND BdnHar_DRECid_RECno = " & CStr(iSth_RECno)
                        dbRd_BedenHar = dbCmd_BedenHar.ExecuteReader
                        Do While dbRd_BedenHar.Read = True
                            dbClass_Beden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                            dbClass_Beden.BdnHar_RECno = dbRd_BedenHar.Item("BdnHar_RECno")
                            If dbClass_Beden.Select_Local(False) = True Then
                                dbClass_Beden.BdnHar_RECno = 0
                                ' Each size row is linked to its parent line by copying @sth_RECno
                                ' into @BdnHar_DRECid_RECno. This script never assigns @sth_RECno
                                ' itself, so the line's fragment must be appended before its size
                                ' rows.
                                sTransferQuery = sTransferQuery & "SELECT @BdnHar_DRECid_RECno = @sth_RECno" & vbNewLine
                                sTransferQuery = sTransferQuery & dbClass_Beden.UploadToServerQuery
                            End If
                        Loop
                        dbRd_BedenHar.Close()
                        dbRd_BedenHar.Dispose()
                        dbCmd_BedenHar.Dispose()
                    End If
                End If
            End If
        Loop
        dbRd_Select.Close()
        dbRd_Select.Dispose()
        dbCmd_Select.Dispose()


        'Transfer Sonunu yaz
        sTransferQuery = sTransferQuery & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
        sTransferQuery = sTransferQuery & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        sTransferQuery = sTransferQuery & "set implicit_transactions off" & vbNewLine
        sTransferQuery = sTransferQuery & "SET XACT_ABORT OFF" & vbNewLine

        ' The whole document, including the commit and the restore of session settings, goes to
        ' the server as one command.
        dbCmd_RowCount.CommandText = sTransferQuery
        dbCmd_RowCount.ExecuteNonQuery()

' Reached after a successful upload or when the document is found already sent. Every local line
' of the document is flagged so the parameterless loop skips it next time.
Fatla:

        dbCmd_Select = New SqlServerCe.SqlCeCommand
        dbCmd_Select.Connection = dbConnCE
        dbCmd_Select.CommandText = "UPDATE STOK_HAREKETLERI SET bTransfer = 1 WHERE sth_evraktip = " & CStr(sth_evraktip) & _
                                   "  AND  sth_evrakno_seri='" & Replace(sth_evrakno_seri, "'", "''") & "' AND sth_evrakno_sira = " & CStr(sth_evrakno_sira)
        dbCmd_Select.ExecuteNonQuery()
        dbCmd_Select.Dispose()

        If bSunucuBaglantisiAcilsin = True Then
            StopDBConn()
        End If
        Return True

' Runs if building or executing the script fails. If the connection is still open, any open server
' transaction is rolled back and the session settings changed by the script are reset, so the
' connection can be reused.
Transation_Error:

        If dbCmd_RowCount.Connection.State = ConnectionState.Open Then
            dbCmd_RowCount.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off" & vbNewLine & "SET XACT_ABORT OFF"
            dbCmd_RowCount.ExecuteNonQuery()
            If bSunucuBaglantisiAcilsin = True Then
                StopDBConn()
            End If
        End If
        MsgBox("(SendIrsaliyeToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Return False
' Errors before the transaction script is built end here. Nothing has been written to the server
' at this point.
Hata:
        If Not IsNothing(dbRd_Select) Then
            dbRd_Select.Close()
        End If
        If Not IsNothing(dbRd_AC_Uzak) Then
            dbRd_AC_Uzak.Close()
        End If

        If bSunucuBaglantisiAcilsin = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("(SendIrsaliyeToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Asks whether to go on after a failed document. True (Yes) means continue with the next
    ''' document, False means stop the batch.
    ''' </summary>
    Public Shared Function SendingError(ByVal sMsg As String) As Boolean
        If MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function


    Private Sub cmdSisGonder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        Call SisGonder()
    End Sub

    ''' <summary>
    ''' Uploads everything in order: customers, lot data, new barcodes, stock documents, consignment
    ''' documents, then route and root tracking if enabled. A waiting overlay stays on screen the
    ''' whole time.
    ''' </summary>
    Private Sub SisGonder()
        On Error GoTo Hata
        Dim bSunucuBaglanisiAcilsin As Boolean

        If MsgBox("Tüm fişler gönderilecek. Eminmisin?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' The label is stretched over the whole form so it covers every control while the upload
        ' blocks the UI thread.
        lblWait.Text = vbNewLine & vbNewLine & "Lütfen bekleyiniz. İrsaliyeler sisteme gönderiliyor..."
        lblWait.Left = 0
        lblWait.Top = 0
        lblWait.Width = Me.Width
        lblWait.Height = Me.Height
        lblWait.Visible = True
        lblWait.BringToFront()
        ' Lets the overlay paint before the long synchronous work begins.
        Application.DoEvents()
        bSunucuBaglanisiAcilsin = False
        ' An open connection is reused by every send call below. Each send sees the State as Open,
        ' so none of them closes it, and it is closed once here at the end.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                lblWait.Visible = False
                Exit Sub
            Else
                bSunucuBaglanisiAcilsin = True
            End If
        End If

        ' The results of these three preparatory sends are not checked, so the documents are sent
        ' even if they fail.
        SendCariToServer()

        SendPartiLotToServer()

        SendNewBarcodesToServer()

        ' If either document batch stops (the user answered No to continue), route and root
        ' tracking are skipped, but the list is still refreshed.
        If SendIrsaliyeToServer() = False Then
            GoTo GDenenme
        End If
        If SendKonsinyeIrsaliyeToServer() = False Then
            GoTo GDenenme
        End If

        If glb_RouteTakibiYapilsin = 1 Then
            Call SendToServer_Route()
        End If
        If glb_RootTakibiYapilsin = 1 Then
            Call SendToServer_Root()
        End If
' Shared exit: closes a connection opened here, refreshes the list to show the new transfer flags,
' and hides the overlay.
GDenenme:
        If bSunucuBaglanisiAcilsin = True Then
            StopDBConn()
        End If
        Call RefreshList()
        lblWait.Visible = False
        Exit Sub
Hata:
        lblWait.Visible = False
        If bSunucuBaglanisiAcilsin And dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("(SisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Public Shared Function SendIrsaliyeToServer() As Boolean
        Dim dbCmd_Select As SqlServerCe.SqlCeCommand
        Dim dbRd_Select As SqlServerCe.SqlCeDataReader

        Dim bHareketOK As Boolean
        dbCmd_Select = New SqlServerCe.SqlCeCommand
        ' Starts as False, so stopping after a failure reports failure to the caller.
        SendIrsaliyeToServer = False
        dbCmd_Select.Connection = dbConnCE
        ' Rows are read in MID order, the local insertion order, so documents reach the server in
        ' the order they were created.
        dbCmd_Select.CommandText = "SELECT * FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0 ORDER BY MID "
        dbRd_Select = dbCmd_Select.ExecuteReader
        Do While dbRd_Select.Read = True
            bHareketOK = SendIrsaliyeToServer(CLng(dbRd_Select.Item("sth_evraktip")), CStr(dbRd_Select.Item("sth_evrakno_seri")), CLng(dbRd_Select.Item("sth_evrakno_sira")))

            ' A failed document asks the user. Yes moves on to the next header, and No jumps out
            ' with the result still False.
            If bHareketOK = False Then
                If SendingError("İrsaliye") = False Then
                    GoTo GDenenme
                End If
            End If

        Loop
        ' Set only after the whole loop ran, even if the user skipped some failed documents by
        ' answering Yes.
        SendIrsaliyeToServer = True
GDenenme:
        If Not IsNothing(dbRd_Select) Then
            dbRd_Select.Close()
        End If
        dbCmd_Select.Dispose()

    End Function

    ''' <summary>
    ''' Same as the batch loop, but restricted to one header record number. An already-sent or
    ''' non-header record matches nothing and returns True without sending.
    ''' </summary>
    Private Function SendTekIrsaliyeToServer(ByVal sth_RECno As Long) As Boolean
        Dim dbCmd_Select As SqlServerCe.SqlCeCommand
        Dim dbRd_Select As SqlServerCe.SqlCeDataReader

        Dim bHareketOK As Boolean
        dbCmd_Select = New SqlServerCe.SqlCeCommand
        SendTekIrsaliyeToServer = False
        dbCmd_Select.Connection = dbConnCE
        dbCmd_Select.CommandText = "SELECT * FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0 AND sth_RECno = " & CStr(sth_RECno) & " ORDER BY MID "
        dbRd_Select = dbCmd_Select.ExecuteReader
        Do While dbRd_Select.Read = True
            bHareketOK = SendIrsaliyeToServer(CLng(dbRd_Select.Item("sth_evraktip")), CStr(dbRd_Select.Item("sth_evrakno_seri")), CLng(dbRd_Select.Item("sth_evrakno_sira")))

            If bHareketOK = False Then
                If SendingError("İrsaliye") = False Then
                    GoTo GDenenme
                End If
            End If

        Loop
        SendTekIrsaliyeToServer = True
GDenenme:
        If Not IsNothing(dbRd_Select) Then
            dbRd_Select.Close()
        End If
        dbCmd_Select.Dispose()

    End Function

    ''' <summary>
    ''' Consignment counterpart of SendTekIrsaliyeToServer, restricted to one unsent consignment
    ''' header with kon_tip = 0.
    ''' </summary>
    Private Function SendTekKonsinyeIrsaliyeToServer(ByVal kon_RECno As Long) As Boolean
        Dim dbCmd_Select As SqlServerCe.SqlCeCommand
        Dim dbRd_Select As SqlServerCe.SqlCeDataReader

        Dim bHareketOK As Boolean
        dbCmd_Select = New SqlServerCe.SqlCeCommand
        SendTekKonsinyeIrsaliyeToServer = False
        dbCmd_Select.Connection = dbConnCE
        dbCmd_Select.CommandText = "SELECT kon_tip,kon_evrakno_seri,kon_evrakno_sira " & _
                                   "FROM KONSINYE_HAREKETLERI " & _
                                   "WHERE kon_satirno = 0 AND kon_tip = 0 AND bTransfer = 0 " & _
                                   "AND kon_RECno = " & CStr(kon_RECno) & _
                                   " ORDER BY MID "
        dbRd_Select = dbCmd_Select.ExecuteReader
        Do While dbRd_Select.Read = True
            bHareketOK = SendKonsinyeIrsaliyeToServer(CLng(dbRd_Select.Item("kon_tip")), CStr(dbRd_Select.Item("kon_evrakno_seri")), CLng(dbRd_Select.Item("kon_evrakno_sira")))

            If bHareketOK = False Then
                If SendingError("Konsinye İrsaliye") = False Then
                    GoTo GDenenme
                End If
            End If

        Loop
        SendTekKonsinyeIrsaliyeToServer = True
GDenenme:
        If Not IsNothing(dbRd_Select) Then
            dbRd_Select.Close()
        End If
        dbCmd_Select.Dispose()

    End Function

    ''' <summary>
    ''' The purge is irreversible, so confirmation is asked first, and the list is reloaded
    ''' afterwards to drop the removed rows.
    ''' </summary>
    Private Sub cmdTemizle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Call Temizle()
        Call RefreshList()

    End Sub

    ''' <summary>
    ''' Deletes from the local database every dispatch document already sent (bTransfer = 1), both
    ''' stock movements and consignment movements. Size rows and descriptions go first, then the
    ''' movement rows.
    ''' </summary>
    Public Shared Sub Temizle()
        On Error GoTo Hata
        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbCmd_BedenHar As SqlServerCe.SqlCeCommand
        Dim dbRd As SqlServerCe.SqlCeDataReader

        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE
        ' All lines, not only headers, are selected, because size rows are linked per line record
        ' number.
        dbCmd.CommandText = "SELECT sth_RECno,sth_evrakno_seri,sth_evrakno_sira,sth_tip,sth_evraktip,sth_fileid FROM STOK_HAREKETLERI WHERE (sth_evraktip=1 OR sth_evraktip=13) AND bTransfer=1 "
        dbRd = dbCmd.ExecuteReader
        ' For each sent line, its 'S' size rows and the matching document description are deleted.
        ' NULL key columns fall back to 0 or "".
        Do While dbRd.Read = True
            dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
            dbCmd_BedenHar.Connection = dbConnCE
            dbCmd_BedenHar.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & dbRd.Item("sth_RECno")
            dbCmd_BedenHar.ExecuteNonQuery()

            dbCmd_BedenHar.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip=" & CStr(IfDBNull(dbRd.Item("sth_evraktip"), 0)) & " AND egk_dosyano = " & CStr(IfDBNull(dbRd.Item("sth_fileid"), 0)) & " AND egk_hareket_tip = " & CStr(IfDBNull(dbRd.Item("sth_tip"), 0)) & " AND egk_evr_seri = '" & Replace(CStr(IfDBNull(dbRd.Item("sth_evrakno_seri"), "")), "'", "''") & "' AND egk_evr_sira = " & CStr(IfDBNull(dbRd.Item("sth_evrakno_sira"), 0))
            dbCmd_BedenHar.ExecuteNonQuery()


            dbCmd_BedenHar.Dispose()
        Loop
        dbRd.Close()
        dbRd.Dispose()
        dbCmd.Dispose()

        ' The movement rows go only after their dependents, because the loop above needs their
        ' record numbers to find size rows.
        dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
        dbCmd_BedenHar.Connection = dbConnCE
        dbCmd_BedenHar.CommandText = "DELETE FROM STOK_HAREKETLERI  WHERE (sth_evraktip=1 OR sth_evraktip=13) AND bTransfer=1 "
        dbCmd_BedenHar.ExecuteNonQuery()
        dbCmd_BedenHar.Dispose()


        ' Same purge for consignment movements with kon_tip = 0, using size type 'K' and
        ' description type 0.
        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE
        dbCmd.CommandText = "SELECT kon_RECno,kon_evrakno_seri,kon_evrakno_sira,kon_tip,kon_fileid FROM KONSINYE_HAREKETLERI WHERE kon_tip=0 AND bTransfer=1 "
        dbRd = dbCmd.ExecuteReader
        Do While dbRd.Read = True
            dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
            dbCmd_BedenHar.Connection = dbConnCE
            dbCmd_BedenHar.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'K' AND BdnHar_DRECid_RECno = " & dbRd.Item("kon_RECno")
            dbCmd_BedenHar.ExecuteNonQuery()
            dbCmd_BedenHar.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_evr_tip=0 AND egk_dosyano = " & CStr(IfDBNull(dbRd.Item("kon_fileid"), 0)) & " AND egk_hareket_tip = " & CStr(IfDBNull(dbRd.Item("kon_tip"), 0)) & " AND egk_evr_seri = '" & Replace(CStr(IfDBNull(dbRd.Item("kon_evrakno_seri"), "")), "'", "''") & "' AND egk_evr_sira = " & CStr(IfDBNull(dbRd.Item("kon_evrakno_sira"), 0))
            dbCmd_BedenHar.ExecuteNonQuery()
            dbCmd_BedenHar.Dispose()
        Loop
        dbRd.Close()
        dbRd.Dispose()
        dbCmd.Dispose()


        dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
        dbCmd_BedenHar.Connection = dbConnCE
        dbCmd_BedenHar.CommandText = "DELETE FROM KONSINYE_HAREKETLERI  WHERE kon_tip=0 AND bTransfer=1 "
        dbCmd_BedenHar.ExecuteNonQuery()
        dbCmd_BedenHar.Dispose()
        Exit Sub
Hata:
        If Not IsNothing(dbRd) Then
            dbRd.Close()
        End If
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        Call Yazdir()
    End Sub

    ''' <summary>
    ''' Prints the focused document through the report engine, fed with a reader from the matching
    ''' document query. The report name may be picked by the user first.
    ''' </summary>
    Private Sub Yazdir()
        On Error GoTo Hata
        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbRd As SqlServerCe.SqlCeDataReader
        Dim bPrintPreview As Boolean

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        ElseIf IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If
        dbCmd = New SqlServerCe.SqlCeCommand
        bPrintPreview = False
        dbCmd.Connection = dbConnCE
        ' The file id test chooses between the consignment query and the stock document query.
        If CLng(lwList.FocusedItem.SubItems(3).Text) = 46 Then
            dbCmd.CommandText = GetKonsinyeIrsaliyeQuery(lwList.FocusedItem.Text)
            ' An empty query text means the builder could not make a query. The method stops
            ' without printing.
            If dbCmd.CommandText = "" Then
                dbCmd.Dispose()
                MsgBox("Konsinye İrsaliye Sorgusunda hata var!", MsgBoxStyle.Information)
                Exit Sub
            End If
            dbRd = dbCmd.ExecuteReader
        Else
            dbCmd.CommandText = GetIrsaliyeQuery(lwList.FocusedItem.Text)
            If dbCmd.CommandText = "" Then
                dbCmd.Dispose()
                MsgBox("İrsaliye Sorgusunda hata var!", MsgBoxStyle.Information)
                Exit Sub
            End If
            dbRd = dbCmd.ExecuteReader

        End If
        ' When asking is enabled, the chosen design replaces the global report name, which then
        ' stays in effect for later prints too.
        If glb_bRptIrsaliyeSorulsun = 1 Then
            Dim frmPrD As frmPrintDesigners
            frmPrD = New frmPrintDesigners
            With frmPrD
                .FormShow(typAnaEvrakTuru.Irsaliye)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptIrsaliye = .ReportName
                End If
                .Dispose()
            End With
        End If
        Dim frmPrP As frmPrintPreview
        frmPrP = New frmPrintPreview
        With frmPrP
            ' Setting value 1 shows a preview, and any other value prints directly.
            If glb_bPrintPreview = 1 Then
                bPrintPreview = True
            Else
                bPrintPreview = False
            End If
            ' The open reader is handed to the print form and is closed only after FormPrint
            ' returns.
            .FormPrint(glb_RptIrsaliye, dbRd, True, False, bPrintPreview)
            .Dispose()
        End With
        dbRd.Close()
        dbRd.Dispose()
        dbCmd.Dispose()
        Exit Sub
Hata:
        If Not IsNothing(dbRd) Then
            dbRd.Close()
        End If
        MsgBox("(Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdFisSisGonder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
        Call FisSisGonder()
    End Sub

    ''' <summary>
    ''' Uploads only the focused document, after sending customers and new barcodes. It uses the
    ''' file id to choose the consignment or stock path, and sends root tracking only on success.
    ''' </summary>
    Private Sub FisSisGonder()
        On Error GoTo Hata
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        ElseIf IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If
        Dim bSunucuBaglanisiAcilsin As Boolean
        bSunucuBaglanisiAcilsin = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                lblWait.Visible = False
                Exit Sub
            Else
                bSunucuBaglanisiAcilsin = True
            End If
        End If
        ' The document's referenced customers and barcodes are sent first. Their results are not
        ' checked.
        SendCariToServer()
        SendNewBarcodesToServer()

        ' The record number taken from the item text is passed into a Long parameter, which Option
        ' Strict Off allows.
        If CLng(lwList.FocusedItem.SubItems(3).Text) = 46 Then
            If SendTekKonsinyeIrsaliyeToServer(lwList.FocusedItem.Text) = False Then
                MsgBox("Gönderim başarısız!", MsgBoxStyle.Information)
                GoTo GDenenme
            End If
        ElseIf SendTekIrsaliyeToServer(lwList.FocusedItem.Text) = False Then
            MsgBox("Gönderim başarısız!", MsgBoxStyle.Information)
            GoTo GDenenme
        End If
        ' Root tracking is sent only if the document send did not jump to GDenenme.
        If glb_RootTakibiYapilsin = 1 Then
            Call SendToServer_Root()
        End If
GDenenme:
        If bSunucuBaglanisiAcilsin = True Then
            StopDBConn()
        End If
        Call RefreshList()
        Exit Sub
Hata:
        If bSunucuBaglanisiAcilsin = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("(FisSisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Consignment version of the single-document upload. It runs the same sequence: duplicate
    ''' check on the server, series/sequence clash check, batched transaction with size rows, then
    ''' local flagging. Identity is kon_tip, series and sequence, and there is no order quantity
    ''' update.
    ''' </summary>
    Public Shared Function SendKonsinyeIrsaliyeToServer(ByVal kon_tip As Long, ByVal kon_evrakno_seri As String, ByVal kon_evrakno_sira As Long) As Boolean
        On Error GoTo Hata
        Dim dbClass As clsKONSINYE_HAREKETLERI
        Dim dbClass_Beden As clsBEDEN_HAREKETLERI
        Dim dbCmd_Select As SqlServerCe.SqlCeCommand
        Dim dbRd_Select As SqlServerCe.SqlCeDataReader
        Dim dbCmd_BedenHar As SqlServerCe.SqlCeCommand
        Dim dbCmd_RowCount As New SqlClient.SqlCommand
        Dim iCount As Long

        Dim dbRd_BedenHar As SqlServerCe.SqlCeDataReader
        Dim iKon_RECno As Long
        Dim iSira As Long
        Dim bSunucuBaglantisiAcilsin As Boolean
        Dim sTransferQuery As String
        Dim bFirstTime As Boolean
        Dim iLoop As Integer
        Dim bSunucuBaglanti_BedenHarVar As Boolean
        Dim lToplamKayit As Long
        Dim dbCmd_AC_Local As SqlServerCe.SqlCeCommand
        Dim dbRd_AC_Local As SqlServerCe.SqlCeDataReader
        Dim dbClass_AC_Local As clsEVRAK_ACIKLAMALARI
        Dim lStepRecNo As Long
        Dim lOncekiEvrakSira As Long
        Dim dbRd_AC_Uzak As SqlClient.SqlDataReader

        dbClass = New clsKONSINYE_HAREKETLERI(True, False)
        dbClass_Beden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        lToplamKayit = 0
        iSira = 0
        bFirstTime = True
        iLoop = 0
        bSunucuBaglantisiAcilsin = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                bSunucuBaglantisiAcilsin = True
            End If
        End If
        dbCmd_RowCount.Connection = dbConn
        dbCmd_Select = New SqlServerCe.SqlCeCommand
        dbCmd_Select.Connection = dbConnCE
        dbCmd_Select.CommandText = "SELECT kon_create_date,kon_satirno,kon_miktar FROM KONSINYE_HAREKETLERI WHERE kon_miktar > 0 AND kon_tip = " & CStr(kon_tip) & " " & _
        " AND " & _
        " kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira = " & CStr(kon_evrakno_sira) & _
        " ORDER BY kon_satirno "
        dbRd_Select = dbCmd_Select.ExecuteReader
        ' As in the stock version, a server row matching the first positive-quantity line's create
        ' date, quantity and line number means the document was already sent, so only the local
        ' flag is set.
        If dbRd_Select.Read Then
            dbCmd_RowCount.CommandText = "SELECT COUNT(*) as TK FROM KONSINYE_HAREKETLERI WITH (NOLOCK) " & _
                                      "WHERE kon_create_date = " & SQLDateTime(dbRd_Select.Item("kon_create_date")) & " AND kon_miktar= " & CommaToPoint(dbRd_Select.Item("kon_miktar")) & _
                                      " AND kon_satirno = " & CStr(dbRd_Select.Item("kon_satirno")) & _
                                      " AND kon_tip= " & CStr(kon_tip) & _
                                      " AND  kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira = " & CStr(kon_evrakno_sira)
            iCount = dbCmd_RowCount.ExecuteScalar
            If iCount > 0 Then
                dbRd_Select.Close()
                dbRd_Select.Dispose()
                dbCmd_Select.Dispose()
                GoTo Fatla
            End If
        End If
        dbRd_Select.Close()
        dbRd_Select.Dispose()
        dbCmd_RowCount.CommandText = "SELECT COUNT(*) as TK FROM KONSINYE_HAREKETLERI WITH (NOLOCK) " & _
                                     "WHERE kon_tip=" & CStr(kon_tip) & _
                                     "  AND  kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira = " & CStr(kon_evrakno_sira)
        iCount = dbCmd_RowCount.ExecuteScalar
        ' Any other server row with the same tip, series and sequence blocks the upload. The
        ' highest sequence used for that series is shown.
        If iCount > 0 Then
            dbCmd_RowCount.CommandText = "SELECT MAX(kon_evrakno_sira) as kon_evrakno_sira FROM KONSINYE_HAREKETLERI WITH (NOLOCK) " & _
                                         "WHERE kon_tip=" & CStr(kon_tip) & _
                                         "  AND  kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "'"
            lOncekiEvrakSira = dbCmd_RowCount.ExecuteScalar
            MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & kon_evrakno_seri & "  Sıra No:" & kon_evrakno_sira & vbNewLine & "Son ervak Sıra No:" & lOncekiEvrakSira)
            If bSunucuBaglantisiAcilsin = True Then
                StopDBConn()
            End If
            Exit Function
        End If

        dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
        dbCmd_BedenHar.Connection = dbConnCE
        dbCmd_BedenHar.CommandText = "SELECT Count(*) as ToplamKayit " & _
                                "FROM BEDEN_HAREKETLERI B INNER JOIN  KONSINYE_HAREKETLERI S ON B.BdnHar_DRECid_RECno = S.kon_RECNo  " & _
                                "WHERE BdnHar_Tipi='K'" & _
                                " AND S.kon_tip= " & CStr(kon_tip) & _
                                " AND  S.kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "' AND S.kon_evrakno_sira = " & CStr(kon_evrakno_sira) & " "
        dbRd_BedenHar = dbCmd_BedenHar.ExecuteReader
        If dbRd_BedenHar.Read = True Then
            If IfDBNull(dbRd_BedenHar.Item("ToplamKayit"), 0) <= 0 Then
                bSunucuBaglanti_BedenHarVar = False
            Else
                bSunucuBaglanti_BedenHarVar = True
            End If
        End If
        dbRd_BedenHar.Close()
        dbRd_BedenHar.Dispose()
        dbCmd_BedenHar.Dispose()
        ' From here on errors roll back the server transaction instead of going to the plain
        ' handler.
        On Error GoTo Transation_Error

        sTransferQuery = ""
        sTransferQuery = sTransferQuery & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        sTransferQuery = sTransferQuery & "set implicit_transactions on" & vbNewLine
        sTransferQuery = sTransferQuery & "SET XACT_ABORT ON" & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @BdnHar_RECno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @BdnHar_DRECid_RECno INT " & vbNewLine
        sTransferQuery = sTransferQuery & "DECLARE @kon_RECno INT " & vbNewLine

        dbCmd_Select = New SqlServerCe.SqlCeCommand
        dbCmd_Select.Connection = dbConnCE
        lStepRecNo = 0
        dbCmd_Select.CommandText = "SELECT kon_RECno FROM KONSINYE_HAREKETLERI WHERE kon_tip = " & CStr(kon_tip) & _
                                   "  AND  kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira = " & CStr(kon_evrakno_sira) & " ORDER BY kon_satirno "
        dbRd_Select = dbCmd_Select.ExecuteReader
        Do While dbRd_Select.Read = True
            dbClass = New clsKONSINYE_HAREKETLERI(True, False)
            dbClass.kon_RECno = dbRd_Select.Item("kon_RECno")
            If dbClass.Select_Local = True Then
                If bFirstTime Then
                    bFirstTime = False
                    'Açıklama varmı
                    dbCmd_AC_Local = New SqlServerCe.SqlCeCommand
                    dbCmd_AC_Local.Connection = dbConnCE
                    dbCmd_AC_Local.CommandText = "SELECT egk_RECno FROM EVRAK_ACIKLAMALARI " & _
                        "WHERE egk_dosyano = " & CStr(dbClass.kon_fileid) & " AND egk_hareket_tip = " & CStr(dbClass.kon_tip) & " AND egk_evr_seri = '" & Replace(dbClass.kon_evrakno_seri, "'", "''") & "' AND egk_evr_sira = " & CStr(dbClass.kon_evrakno_sira)
                    dbRd_AC_Local = dbCmd_AC_Local.ExecuteReader
                    If dbRd_AC_Local.Read = True Then
                        dbClass_AC_Local = New clsEVRAK_ACIKLAMALARI(True)
                        dbClass_AC_Local.egk_RECno = dbRd_AC_Local.Item("egk_RECno")
                        If dbClass_AC_Local.Select_Local = True Then
                            sTransferQuery = sTransferQuery & "DECLARE @egk_RECno INT " & vbNewLine
                            sTransferQuery = sTransferQuery & dbClass_AC_Local.UploadToServerQuery
                        End If
                    End If
                    dbRd_AC_Local.Close()
                    dbRd_AC_Local.Dispose()
                    dbCmd_AC_Local.Dispose()
                End If
                ' Only lines with a positive quantity are uploaded, renumbered from 0 without
                ' gaps, with the local record number kept for the size lookup.
                If dbClass.kon_miktar > 0 Then
                    dbClass.kon_satirno = lStepRecNo
                    lStepRecNo = lStepRecNo + 1
                    iKon_RECno = dbClass.kon_RECno
                    dbClass.kon_RECno = 0
                    sTransferQuery = sTransferQuery & dbClass.UploadToServerQuery
                    If bSunucuBaglanti_BedenHarVar Then
                        dbCmd_BedenHar = New SqlServerCe.SqlCeCommand
                        dbCmd_BedenHar.Connection = dbConnCE
                        dbCmd_BedenHar.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE  BdnHar_Tipi='K' AND BdnHar_DRECid_RECno = " & CStr(iKon_RECno)
                        dbRd_BedenHar = dbCmd_BedenHar.ExecuteReader
                        Do While dbRd_BedenHar.Read = True
                            dbClass_Beden = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                            dbClass_Beden.BdnHar_RECno = dbRd_BedenHar.Item("BdnHar_RECno")
                            If dbClass_Beden.Select_Local(False) = True Then
                                dbClass_Beden.BdnHar_RECno = 0
                                ' Size rows are linked to the line through @kon_RECno, which is
                                ' declared here but set only by the line's upload fragment, so the
                                ' order of appending matters.
                                sTransferQuery = sTransferQuery & "SELECT @BdnHar_DRECid_RECno = @kon_RECno" & vbNewLine
                                sTransferQuery = sTransferQuery & dbClass_Beden.UploadToServerQuery
                            End If
                        Loop
                        dbRd_BedenHar.Close()
                        dbRd_BedenHar.Dispose()
                        dbCmd_BedenHar.Dispose()
                    End If
                End If
            End If
        Loop
        dbRd_Select.Close()
        dbRd_Select.Dispose()
        dbCmd_Select.Dispose()


        'Transfer Sonunu yaz
        sTransferQuery = sTransferQuery & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
        sTransferQuery = sTransferQuery & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        sTransferQuery = sTransferQuery & "set implicit_transactions off" & vbNewLine
        sTransferQuery = sTransferQuery & "SET XACT_ABORT OFF" & vbNewLine

        dbCmd_RowCount.CommandText = sTransferQuery
        dbCmd_RowCount.ExecuteNonQuery()

' Marks every local line of this consignment document as transferred, whether it was uploaded just
' now or found already on the server.
Fatla:
        dbCmd_Select = New SqlServerCe.SqlCeCommand
        dbCmd_Select.Connection = dbConnCE
        dbCmd_Select.CommandText = "UPDATE KONSINYE_HAREKETLERI SET bTransfer = 1 WHERE kon_tip = " & CStr(kon_tip) & _
                                   "  AND  kon_evrakno_seri='" & Replace(kon_evrakno_seri, "'", "''") & "' AND kon_evrakno_sira = " & CStr(kon_evrakno_sira)
        dbCmd_Select.ExecuteNonQuery()
        dbCmd_Select.Dispose()

        If bSunucuBaglantisiAcilsin = True Then
            StopDBConn()
        End If
        Return True

' Rolls back any open server transaction and restores the session settings before reporting the
' error.
Transation_Error:

        If dbCmd_RowCount.Connection.State = ConnectionState.Open Then
            dbCmd_RowCount.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off" & vbNewLine & "SET XACT_ABORT OFF"
            dbCmd_RowCount.ExecuteNonQuery()
            If bSunucuBaglantisiAcilsin = True Then
                StopDBConn()
            End If
        End If
        MsgBox("(SendIrsaliyeToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Return False
Hata:
        If Not IsNothing(dbRd_Select) Then
            dbRd_Select.Close()
        End If
        If Not IsNothing(dbRd_AC_Uzak) Then
            dbRd_AC_Uzak.Close()
        End If

        If bSunucuBaglantisiAcilsin = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("(SendIrsaliyeToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Walks unsent consignment headers in MID order and uploads each one. The user decides whether
    ''' to continue after a failure, and the result is True only if the loop finished.
    ''' </summary>
    Public Shared Function SendKonsinyeIrsaliyeToServer() As Boolean
        Dim dbCmd_Kon As SqlServerCe.SqlCeCommand
        Dim dbRd_Kon As SqlServerCe.SqlCeDataReader
        Dim iKon_Recno As Long

        Dim bHareketOK As Boolean
        dbCmd_Kon = New SqlServerCe.SqlCeCommand
        SendKonsinyeIrsaliyeToServer = False
        dbCmd_Kon.Connection = dbConnCE
        ' Unlike the listing and the single-document path, this query does not filter on kon_tip,
        ' so headers of every consignment type are sent.
        dbCmd_Kon.CommandText = "SELECT kon_RECno,kon_tip,kon_evrakno_seri,kon_evrakno_sira FROM KONSINYE_HAREKETLERI WHERE kon_satirno = 0 AND bTransfer = 0 ORDER BY MID "
        dbRd_Kon = dbCmd_Kon.ExecuteReader
        Do While dbRd_Kon.Read = True
            iKon_Recno = CLng(dbRd_Kon.Item("kon_RECno"))
            bHareketOK = SendKonsinyeIrsaliyeToServer(CLng(dbRd_Kon.Item("kon_tip")), CStr(dbRd_Kon.Item("kon_evrakno_seri")), CLng(dbRd_Kon.Item("kon_evrakno_sira")))
            ' Answering No to the continue prompt leaves with the result still False.
            If bHareketOK = False Then
                If SendingError("Konsinye irsaliye fişleri") = False Then
                    GoTo GDenenmeFATURA
                End If
            End If

        Loop
        dbRd_Kon.Close()
        dbRd_Kon.Dispose()
        SendKonsinyeIrsaliyeToServer = True
GDenenmeFATURA:
        dbRd_Kon.Close()
        dbRd_Kon.Dispose()
        dbCmd_Kon.Dispose()
    End Function

    ''' <summary>
    ''' Menu items mirror the buttons. Checking the button's Enabled flag applies the same
    ''' restriction set in the constructor.
    ''' </summary>
    Private Sub miYeni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miYeni.Click
        If cmdYeni.Enabled Then Call Yeni()
    End Sub

    Private Sub miDuzelt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miDuzelt.Click
        If cmdDuzelt.Enabled Then Call Duzelt()
    End Sub

    Private Sub miSil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSil.Click
        If cmdSil.Enabled Then Call Sil()
    End Sub

    Private Sub miYazdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miYazdir.Click
        If cmdYazdir.Enabled Then Call Yazdir()
    End Sub

    ''' <summary>
    ''' Sending and purging have no restriction setting, so their menu items call the action
    ''' directly.
    ''' </summary>
    Private Sub miGonder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miGonder.Click
        Call SisGonder()
    End Sub

    Private Sub miFisGonder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miFisGonder.Click
        Call FisSisGonder()
    End Sub

    ''' <summary>
    ''' Routes through the button handler, so the menu path gets the same confirmation prompt and
    ''' list refresh.
    ''' </summary>
    Private Sub miTemizle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miTemizle.Click
        Call cmdTemizle_Click(sender, e)
    End Sub

    Private Sub miCikis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCikis.Click
        Call Kapat()
    End Sub

    Private Sub frmIrsaliyeler_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
