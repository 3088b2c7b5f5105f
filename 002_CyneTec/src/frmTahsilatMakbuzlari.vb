''' <summary>
''' Lists receipt documents (document type 1) kept in the local SQL Server CE database, one row per
''' document with its lines' amounts summed, and lets the user create, edit, delete, print, purge
''' already sent documents and send pending ones to the remote SQL Server. Two global connections
''' are shared: dbConnCE for the local store, and dbConn for the server, which is opened and closed
''' through StartDBConn and StopDBConn. Every action that changes data ends by calling RefreshList,
''' and the other handlers read the series, number and transfer flag back from the list columns it
''' fills. Sending runs through cmdSisGonder_Click, EvrakSeriNoKontrol and the two
''' SendTahsilatMakbuzlariToServer overloads; a document the server accepts gets bTransfer = 1
''' locally, which makes it read-only when edited and lets Temizle remove it. The bListing field
''' stops the form from closing while a send is in progress.
''' </summary>
Public Class frmTahsilatMakbuzlari

    ''' <summary>
    ''' True only while cmdSisGonder_Click is sending; the Closing handler cancels any close attempt
    ''' while it is set.
    ''' </summary>
    Dim bListing As Boolean
    ''' <summary>
    ''' Applies per-user restrictions from stored settings: a stored value of "0" disables the
    ''' matching new, edit, delete or print button, and any other stored value leaves the button
    ''' enabled.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Kisitlar
        If GetSetting("kisit_TahsilatYeni", "") = "0" Then Me.cmdYeni.Enabled = False
        If GetSetting("kisit_TahsilatDuzeltme", "") = "0" Then Me.cmdDuzelt.Enabled = False
        If GetSetting("kisit_TahsilatSilme", "") = "0" Then Me.cmdSil.Enabled = False
        If GetSetting("kisit_TahsilatYazdir", "") = "0" Then Me.cmdYazdir.Enabled = False

    End Sub

    ''' <summary>
    ''' Entry point for callers: the list is filled before ShowDialog so the modal form opens
    ''' already populated, and the call blocks until the form is closed.
    ''' </summary>
    Public Sub FormShow()
        Dim tmpCls As New clsODEME_EMIRLERI(True)
        Dim tmpCHar As clsCARI_HESAP_HAREKETLERI
        Dim tmpCari As clsCARI_HESAPLAR

        tmpCHar = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        tmpCari = New clsCARI_HESAPLAR(True, False)

        RefreshList()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds lwList from scratch. The query groups lines by transfer flag, type, series, number,
    ''' date and account code, and the HAVING clause keeps only type 1, so a document whose lines
    ''' share these values appears as one row with cha_meblag summed. Columns are: running number,
    ''' bTransfer, series, number, date, "code-name" and amount. cmdDuzelt, cmdSil and cmdYazdir
    ''' rely on SubItems(1) to (3) holding the flag, series and number, and on the first column
    ''' being numeric.
    ''' </summary>
    Private Sub RefreshList()
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim cmd2 As SqlServerCe.SqlCeCommand
        Dim dr, dr2 As SqlServerCe.SqlCeDataReader
        Dim drSql2 As SqlClient.SqlDataReader
        Dim cmdSql2 As SqlClient.SqlCommand
        Dim lwItm As ListViewItem
        Dim cariAdi As String
        Dim iSira As Long
        Dim bSqlConnected As Boolean
        On Error GoTo Line_Error
        cmd = New SqlServerCe.SqlCeCommand
        Me.lwList.Items.Clear()
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT  CARI_HESAP_HAREKETLERI.bTransfer,   CARI_HESAP_HAREKETLERI.cha_evrak_tip, CARI_HESAP_HAREKETLERI.cha_evrakno_seri, CARI_HESAP_HAREKETLERI.cha_evrakno_sira,  " & _
                                     "                     CARI_HESAP_HAREKETLERI.cha_belge_tarih, SUM(CARI_HESAP_HAREKETLERI.cha_meblag) AS cha_meblag, CARI_HESAP_HAREKETLERI.cha_kod " & _
                                     " FROM         CARI_HESAP_HAREKETLERI " & _
                                     " GROUP BY CARI_HESAP_HAREKETLERI.bTransfer, CARI_HESAP_HAREKETLERI.cha_evrak_tip, CARI_HESAP_HAREKETLERI.cha_evrakno_seri, CARI_HESAP_HAREKETLERI.cha_evrakno_sira,  " & _
                                     "                      CARI_HESAP_HAREKETLERI.cha_belge_tarih, CARI_HESAP_HAREKETLERI.cha_kod HAVING      (CARI_HESAP_HAREKETLERI.cha_evrak_tip = 1) " & _
                                     " ORDER BY CARI_HESAP_HAREKETLERI.cha_evrakno_seri, CARI_HESAP_HAREKETLERI.cha_evrakno_sira"

        ' When account names are looked up online (global value 1) and the server is not open yet,
        ' the connection is opened here. bSqlConnected records that this method opened it, so only
        ' a connection opened here is closed at the end, and one the caller already opened stays
        ' open.
        bSqlConnected = False
        If glb_OnlineCariKart = 1 Then
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                Else
                    bSqlConnected = True
                End If
            End If
        End If

        dr = cmd.ExecuteReader

        While dr.Read

            ' iSira starts at the Long default of 0, so the first row shows "1"; the other
            ' handlers use IsNumeric on this text to tell a real row from anything else.
            iSira = iSira + 1
            lwItm = New ListViewItem
            lwItm.Text = iSira.ToString
            lwItm.SubItems.Add(IfDBNull(dr.Item("bTransfer"), 0))
            lwItm.SubItems.Add(IfDBNull(dr.Item("cha_evrakno_seri"), ""))
            lwItm.SubItems.Add(IfDBNull(dr.Item("cha_evrakno_sira"), 0))
            ' A null document date is shown as 01.01.1900 instead of raising an error.
            lwItm.SubItems.Add(Format(IfDBNull(dr.Item("cha_belge_tarih"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))
            cariAdi = ""
            ' The name is read from the local CARI_HESAPLAR table or from the server, chosen by
            ' comparing glb_OnlineCariKart with Enums.enmDataLocation.iLocal. In both cases only
            ' the first row the reader returns is used, and a missing account leaves cariAdi
            ' empty.
            If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
                cmd2 = New SqlServerCe.SqlCeCommand
                cmd2.Connection = dbConnCE
                cmd2.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @cari_kod"
                cmd2.Parameters.AddWithValue("@cari_kod", IfDBNull(dr.Item("cha_kod"), ""))
                dr2 = cmd2.ExecuteReader
                If dr2.Read Then
                    cariAdi = IfDBNull(dr2.Item("cari_unvan1"), "")
                End If
                dr2.Close()
                dr2.Dispose()
                cmd2.Dispose()

            Else
                If dbConn.State = ConnectionState.Open Then
                    cmdSql2 = New SqlClient.SqlCommand
                    cmdSql2.Connection = dbConn
                    cmdSql2.CommandText = "SELECT cari_unvan1 FROM CARI_HESAPLAR WHERE cari_kod Like @cari_kod"
                    cmdSql2.Parameters.AddWithValue("@cari_kod", IfDBNull(dr.Item("cha_kod"), ""))
                    drSql2 = cmdSql2.ExecuteReader
                    If drSql2.Read Then
                        cariAdi = IfDBNull(drSql2.Item("cari_unvan1"), "")
                    End If
                    drSql2.Close()
                Else
                    ' If the server is not open, a fixed error text is shown in place of the name,
                    ' and the rest of the list still loads.
                    cariAdi = "SUNUCU BAĞLANTI HATASI"
                End If
            End If


            ' Example: code "120.01" with name "ABC" gives "120.01-ABC"; when the name lookup
            ' returns nothing the text ends with a bare "-".
            lwItm.SubItems.Add(IfDBNull(dr.Item("cha_kod"), "") & "-" & cariAdi)
            ' For example, under an en-US culture a sum of 12345.5 is shown as "12,345.50"; the
            ' group and decimal signs follow the current culture.
            lwItm.SubItems.Add(Format(IfDBNull(dr.Item("cha_meblag"), 0), "#,##0.00"))
            Me.lwList.Items.Add(lwItm)


        End While
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        If bSqlConnected Then StopDBConn()

        Exit Sub
' On any error, the readers that were opened are closed and a connection opened by this method is
' released before the message. Rows added before the error stay in the list.
Line_Error:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(dr2) Then dr2.Close()
        If Not IsNothing(drSql2) Then drSql2.Close()
        If bSqlConnected Then StopDBConn()

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' When the global warning flag is 1, the handler first counts untransferred type-1 header
    ''' lines (cha_satir_no = 0). If there are any and the user answers Yes, all of them are sent
    ''' through frmAraclar.SendToServerAll and the list is refreshed. Only after that is the entry
    ''' form opened in new mode, and the list is reloaded again only if that form reports Ok.
    ''' </summary>
    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Dim frm As frmTahsilatMakbuzu
        Dim gncFis As Boolean
        Dim icmd As SqlServerCe.SqlCeCommand
        Dim frmArac As frmAraclar
        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            icmd = New SqlServerCe.SqlCeCommand
            icmd.CommandText = "SELECT  COUNT(cha_RECno) as x FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=1) AND bTransfer = 0"
            icmd.Connection = dbConnCE

            ' COUNT always returns one row, so ExecuteScalar yields a number here, and any value
            ' above zero means at least one document is pending.
            gncFis = icmd.ExecuteScalar > 0
            If gncFis Then
                If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    frmArac = New frmAraclar
                    frmArac.SendToServerAll()
                    frmArac.Dispose()
                    RefreshList()
                End If
            End If
            icmd.Dispose()
        End If

        frm = New frmTahsilatMakbuzu
        With frm
            .FormNew()
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Opens the focused document in frmTahsilatMakbuzu by type 1, series and number. A row whose
    ''' transfer column is "1" has already been sent, so its save button is disabled and the
    ''' document can only be viewed.
    ''' </summary>
    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Dim frm As frmTahsilatMakbuzu
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        frm = New frmTahsilatMakbuzu
        With frm
            If lwList.FocusedItem.SubItems(1).Text = "1" Then
                .cmdKaydet.Enabled = False
            End If

            .EvrakTip = 1
            .EvrakSeri = lwList.FocusedItem.SubItems(2).Text
            ' The number column was filled from IfDBNull(..., 0), so CLng receives digits here.
            .EvrakSira = CLng(lwList.FocusedItem.SubItems(3).Text)
            .FormEdit()
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the focused document after two gates. A row in tbFATURA_TAHSILAT_BAGLANTISI with the
    ''' same series and number blocks the delete with a message, and any answer other than Yes to
    ''' the confirmation also stops it. The deletion itself is done by the shared Sil, and the list
    ''' is then reloaded.
    ''' </summary>
    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        Dim iSeri As String
        Dim iSira As Long
        Dim iCmd As SqlServerCe.SqlCeCommand
        Dim iDr As SqlServerCe.SqlCeDataReader
        On Error GoTo Line_Error

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        iSeri = lwList.FocusedItem.SubItems(2).Text
        iSira = CLng(lwList.FocusedItem.SubItems(3).Text)


        iCmd = New SqlServerCe.SqlCeCommand
        iCmd.Connection = dbConnCE
        With iCmd
            .CommandText = "SELECT Fatura_RecNo FROM tbFATURA_TAHSILAT_BAGLANTISI WHERE Tahsilat_EvrakSeri = @seri " & _
                            " AND Tahsilat_EvrakSira = " & iSira & ""
            .Parameters.AddWithValue("@seri", iSeri)
            iDr = .ExecuteReader

            ' A single linking row is enough to refuse; the reader and command are released before
            ' leaving so no reader stays open on the local connection.
            If iDr.Read Then
                MsgBox("Tahsilat fisi Faturaya bağlı olduğundan silinemez!")
                iDr.Close()
                .Dispose()
                Exit Sub
            End If
            iDr.Close()
            iDr.Dispose()
            .Dispose()
        End With


        If MsgBox("Evrak No:'" & iSeri & "' " & iSira & " evrağı silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Kayıt Sil") <> MsgBoxResult.Yes Then Exit Sub

        Sil(iSeri, iSira)
        RefreshList()

        Exit Sub

Line_Error:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Removes one receipt document locally. It reads the RECno, account code and transfer flag
    ''' from the first matching line, sums all line amounts, then deletes the lines and the
    ''' ODEME_EMIRLERI rows whose first-document series and number match. The reads must come before
    ''' the DELETE, because afterwards the rows no longer exist. It is Shared, so it can be called
    ''' without an instance of the form.
    ''' </summary>
    Public Shared Function Sil(ByVal EvrakSeri As String, ByVal EvrakSira As Long)
        Dim iCmd As SqlServerCe.SqlCeCommand
        Dim iEvrakTip As Long
        Dim iDr As SqlServerCe.SqlCeDataReader
        Dim iCariKod As String
        Dim iPasif As Long
        Dim iCHRecno As Long
        Dim iToplamTutar As Double
        On Error GoTo Line_Error

        iEvrakTip = 1
        iCmd = New SqlServerCe.SqlCeCommand
        iCmd.Connection = dbConnCE
        ' @seri is added once and serves the two selects and two deletes that follow; it stays
        ' until Parameters.Clear before the balance update.
        iCmd.Parameters.AddWithValue("@seri", EvrakSeri)
        iCmd.CommandText = "SELECT cha_RECno,cha_kod,bTransfer FROM CARI_HESAP_HAREKETLERI " & _
                            " WHERE cha_evrak_tip = " & iEvrakTip & " AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & EvrakSira
        iDr = iCmd.ExecuteReader()
        ' If no line matches, iCHRecno stays 0, iCariKod stays Nothing and iPasif stays 0, so the
        ' not-transferred branch below still runs.
        If iDr.Read Then
            iCHRecno = IfDBNull(iDr.Item("cha_RECno"), 0)
            iCariKod = IfDBNull(iDr.Item("cha_kod"), "")
            iPasif = IfDBNull(iDr.Item("bTransfer"), 0)
        End If
        iDr.Close()
        iDr.Dispose()

        iCmd.CommandText = "SELECT SUM(cha_meblag) as mTTutar FROM CARI_HESAP_HAREKETLERI " & _
                            " WHERE cha_evrak_tip = " & iEvrakTip & " AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & EvrakSira
        iDr = iCmd.ExecuteReader()
        If iDr.Read Then
            iToplamTutar = IfDBNull(iDr.Item("mTTutar"), 0)
        End If
        iDr.Close()
        iDr.Dispose()

        iCmd.Connection = dbConnCE
        iCmd.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = " & iEvrakTip & " AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & EvrakSira
        iCmd.ExecuteNonQuery()

        iCmd.CommandText = "DELETE FROM ODEME_EMIRLERI WHERE sck_ilk_evrak_seri =  @seri AND sck_ilk_evrak_sira_no =  " & EvrakSira
        iCmd.ExecuteNonQuery()

        ' Only documents never sent (bTransfer 0) have their effects reversed locally; for sent
        ' documents the balance and CARI_HAREKETLER rows are left untouched.
        If iPasif = 0 Then
            iCmd.Parameters.Clear()
            iCmd.Parameters.AddWithValue("@cari_kod", If(iCariKod, ""))
            ' Adds the document total back to the account's running balance; for example, a
            ' balance of 500 and a total of 150 give 650. The If operator turns a Nothing code
            ' into an empty string for the parameter.
            iCmd.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye + " & CommaToPoint(iToplamTutar) & " WHERE cari_kod =@cari_kod"
            iCmd.ExecuteNonQuery()

            iCmd.Parameters.Clear()
            iCmd.CommandText = "DELETE FROM CARI_HAREKETLER WHERE car_carhar_refid = " & iCHRecno & ""
            iCmd.ExecuteNonQuery()
        End If

        iCmd.Dispose()
        Exit Function
' No transaction wraps these statements, so deletes that ran before an error stay applied; the
' error is only reported.
Line_Error:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sends everything pending after a Yes/No confirmation. bListing is set and lblWait is
    ''' stretched over the whole form as a wait overlay. The server is then opened,
    ''' EvrakSeriNoKontrol checks for number clashes, and SendCariToServer runs before
    ''' SendTahsilatMakbuzlariToServer. A failed connection or a clash jumps straight to CLOSELINE,
    ''' skipping both sends.
    ''' </summary>
    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        On Error GoTo Line_Error

        If MsgBox("Tüm fişler gönderilecek. Eminmisin?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        bListing = True
        Me.lblWait.Text = vbNewLine & vbNewLine & "Lütfen bekleyiniz. Uzak sunucu bağlantısı yapılıyor..."
        Me.lblWait.Left = 0
        Me.lblWait.Top = 0
        Me.lblWait.Width = Me.Width
        Me.lblWait.Height = Me.Height
        Me.lblWait.Visible = True
        Me.lblWait.BringToFront()
        ' Lets the overlay paint before the long synchronous work below blocks the UI thread.
        Application.DoEvents()

        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            GoTo CLOSELINE
        End If

        If Not EvrakSeriNoKontrol() Then GoTo CLOSELINE

        'CARİKART GONDER
        SendCariToServer()

        'Tahsilatlari gonder
        SendTahsilatMakbuzlariToServer()


' Reached both after a full send and after an early exit; it closes the server connection, reloads
' the list, removes the overlay and clears bListing so the form can close again.
CLOSELINE:

        StopDBConn()

        RefreshList()

        Me.lblWait.Visible = False
        bListing = False
        Exit Sub
' The overlay is hidden and bListing is cleared here as well, otherwise the Closing handler would
' keep refusing to close the form.
Line_Error:
        Me.lblWait.Visible = False
        bListing = False
        MsgBox("(cmdSisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Sends every pending receipt: for each untransferred type-1 header line (cha_satir_no = 0),
    ''' ordered by MID, it calls the per-document overload. When a document fails, SendingError asks
    ''' whether to go on; Yes moves to the next document and No stops. The result is True only when
    ''' the loop reaches its end.
    ''' </summary>
    Public Shared Function SendTahsilatMakbuzlariToServer() As Boolean
        On Error GoTo Line_Error

        Dim iCmd As New SqlServerCe.SqlCeCommand
        Dim iDr As SqlServerCe.SqlCeDataReader
        Dim sonuc As Boolean
        sonuc = False


        iCmd.Connection = dbConnCE
        iCmd.CommandText = "SELECT cha_evrak_tip,cha_evrakno_seri,cha_evrakno_sira FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=1) AND bTransfer = 0 ORDER BY MID "
        iDr = iCmd.ExecuteReader

        While iDr.Read
            ' The reader values are Objects and are converted to the overload's Long and String
            ' parameters by late binding.
            If Not SendTahsilatMakbuzlariToServer(iDr.Item("cha_evrak_tip"), iDr.Item("cha_evrakno_seri"), iDr.Item("cha_evrakno_sira")) Then
                If Not SendingError("Tahsilat") Then GoTo SALLA
            End If

        End While
        sonuc = True
' Reached either after the loop completes, with sonuc True, or when the user stops after a
' failure, with sonuc still False.
SALLA:
        iDr.Close()
        iDr.Dispose()
        iCmd.Dispose()

        Return sonuc

Line_Error:
        If Not IsNothing(iDr) Then iDr.Close()
        iCmd.Dispose()
        MsgBox("(SendTahsilatMakbuzlariToServer) HATA" & Err.Number & " " & Err.Description)
        Return sonuc
    End Function

    ''' <summary>
    ''' Returns True when the user answers Yes, meaning the caller should go on with the next item.
    ''' </summary>
    Public Shared Function SendingError(ByVal sMsg As String) As Boolean
        If MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sends one document as a single server batch. First the server must not already hold a line
    ''' with the same type, series and number. Then a T-SQL script is built from every untransferred
    ''' local line and every local ODEME_EMIRLERI row of the document, with a commit appended at the
    ''' end. The script runs in one ExecuteNonQuery, and only after it succeeds are the local lines
    ''' marked bTransfer = 1. The result is False on every refusal or error, and True at the end.
    ''' </summary>
    Public Shared Function SendTahsilatMakbuzlariToServer(ByVal cha_evrak_tip As Long, ByVal cha_evrakno_seri As String, ByVal cha_evrakno_sira As Long) As Boolean
        Dim sSql As String
        Dim iCmdSql As New SqlClient.SqlCommand
        Dim iCmdCE As New SqlServerCe.SqlCeCommand
        Dim drSql As SqlClient.SqlDataReader
        Dim drCe As SqlServerCe.SqlCeDataReader
        Dim bSqlConnected As Boolean
        Dim iCHarDA As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim iOdeTahDA As New clsODEME_EMIRLERI(True)
        Dim sonuc As Boolean


        sonuc = False

        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return sonuc
            Else
                ' Records that this call opened the connection, so the duplicate-number exit
                ' closes only a connection it opened itself.
                bSqlConnected = True
            End If

        End If
        iCmdSql.Connection = dbConn
        iCmdSql.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip=" & cha_evrak_tip & "  AND  cha_evrakno_seri=@seri AND cha_evrakno_sira = " & cha_evrakno_sira
        iCmdSql.Parameters.AddWithValue("@seri", cha_evrakno_seri)
        drSql = iCmdSql.ExecuteReader

        If drSql.Read Then


            ' Any count above zero refuses the whole document before anything is sent.
            If IfDBNull(drSql.Item("ToplamKayit"), 0) > 0 Then

                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbNewLine & "Evrak Seri:" & cha_evrakno_seri & "  Sıra No:" & cha_evrakno_sira)
                drSql.Close()
                If bSqlConnected Then StopDBConn()
                Return sonuc
            End If
        End If
        drSql.Close()

        ' The error handler is set only here, so an error raised during the connection and
        ' duplicate checks above goes to the caller's handler instead.
        On Error GoTo Line_Error
        sSql = ""
        ' Under implicit_transactions ON, the first data statement opens a transaction that stays
        ' open until the COMMIT appended at the end. XACT_ABORT ON makes any runtime error roll
        ' back that whole transaction, so the document arrives either completely or not at all.
        sSql = sSql & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        sSql = sSql & "set implicit_transactions on" & vbNewLine
        sSql = sSql & "SET XACT_ABORT ON" & vbNewLine

        sSql = sSql & "DECLARE @cha_RECno INT " & vbNewLine
        sSql = sSql & "DECLARE @sck_RECno INT " & vbNewLine

        iCmdCE.Connection = dbConnCE
        iCmdCE.Parameters.AddWithValue("@seri", cha_evrakno_seri)
        iCmdCE.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE bTransfer = 0 AND cha_evrak_tip = " & cha_evrak_tip & " AND cha_evrakno_seri=@seri AND cha_evrakno_sira=" & cha_evrakno_sira & " ORDER BY cha_evrakno_seri,cha_evrakno_sira"
        drCe = iCmdCE.ExecuteReader

        While drCe.Read
            iCHarDA.cha_RECno = IfDBNull(drCe.Item("cha_RECno"), 0)
            iCHarDA.Select_Local()
            iCHarDA.cha_RECno = 0
            sSql = sSql & iCHarDA.UploadToServerQuery()
        End While

        drCe.Close()
        drCe.Dispose()

        iCmdCE.CommandText = "SELECT sck_RECno FROM ODEME_EMIRLERI WHERE bTransfer = 0 AND sck_ilk_evrak_seri = @seri AND sck_ilk_evrak_sira_no = " & cha_evrakno_sira & ""

        drCe = iCmdCE.ExecuteReader

        While drCe.Read
            iOdeTahDA.sck_RECno = IfDBNull(drCe.Item("sck_RECno"), 0)
            iOdeTahDA.Select_Local()
            iOdeTahDA.sck_RECno = 0

            iCmdSql.Parameters.Clear()
            ' A cheque/note reference number already on the server aborts the document. Because
            ' the batch has not run yet at this point, nothing of this document has been sent to
            ' the server.
            iCmdSql.CommandText = "SELECT sck_RECno FROM ODEME_EMIRLERI WITH (NOLOCK) WHERE sck_refno = @refno"
            iCmdSql.Parameters.AddWithValue("@refno", iOdeTahDA.sck_refno & "")

            drSql = iCmdSql.ExecuteReader

            If drSql.Read Then
                sonuc = False

                MsgBox("Çek/Senet No " & "'" & iOdeTahDA.sck_refno & "' sistemde zaten var! Lütfen sistemde olmayan bir seri vererek işleme devam ediniz!")
                drSql.Close()
                drCe.Close()
                iCmdSql.Dispose()
                iCmdCE.Dispose()
                If bSqlConnected Then StopDBConn()
                Return sonuc
            End If
            drSql.Close()

            sSql = sSql & iOdeTahDA.UploadToServerQuery()
            ' Appended after each payment row's insert text; on the server it sets sck_RECid_RECno
            ' to sck_RECno for every ODEME_EMIRLERI row where the two differ.
            sSql = sSql & "UPDATE ODEME_EMIRLERI SET sck_RECid_RECno = sck_RECno WHERE sck_RECid_RECno<>sck_RECno" & vbNewLine
        End While
        drCe.Close()
        drCe.Dispose()

        ' The batch and the local flag update run only while the server connection is open.
        If iCmdSql.Connection.State = ConnectionState.Open Then
            sSql = sSql & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
            sSql = sSql & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
            sSql = sSql & "set implicit_transactions off" & vbNewLine
            sSql = sSql & "SET XACT_ABORT OFF" & vbNewLine

            iCmdSql.Parameters.Clear()
            iCmdSql.CommandText = sSql
            iCmdSql.ExecuteNonQuery()
            ' Runs only after ExecuteNonQuery has returned. If the server batch raises an error,
            ' control jumps to Line_Error first, so the local lines keep bTransfer 0 and the
            ' document can be sent again later.
            iCmdCE.CommandText = "UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1 WHERE bTransfer = 0  AND cha_evrak_tip=" & cha_evrak_tip & "  AND  cha_evrakno_seri=@seri AND cha_evrakno_sira = " & cha_evrakno_sira & ""
            iCmdCE.ExecuteNonQuery()
        End If

        iCmdCE.Dispose()

        Return True
' Rolls back any transaction still open on the server, closes the server connection and returns
' False.
Line_Error:
        If iCmdSql.Connection.State = ConnectionState.Open Then
            iCmdSql.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK"
            iCmdSql.ExecuteNonQuery()
        End If
        StopDBConn()
        MsgBox("RollBack:SendTahsilatMakbuzlariToServer: Hata:" & Err.Number & "-" & Err.Description)
        Return sonuc
    End Function

    ''' <summary>
    ''' Before a send, checks every untransferred type-1 local document against the server and
    ''' collects all clashes into one message, so the user sees every conflicting series and number
    ''' at once. Both connections must already be open; otherwise the function exits and returns its
    ''' default of False. It returns True only when no document number exists on the server.
    ''' </summary>
    Private Function EvrakSeriNoKontrol() As Boolean
        Dim sonuc, bVar As Boolean
        Dim iCmd As SqlServerCe.SqlCeCommand
        Dim iCmdSql As SqlClient.SqlCommand
        Dim iDr As SqlServerCe.SqlCeDataReader
        Dim iDr2 As SqlClient.SqlDataReader
        Dim sMsg As String

        On Error GoTo Line_Error
        sonuc = False
        iCmdSql = New SqlClient.SqlCommand
        iCmd = New SqlServerCe.SqlCeCommand
        If dbConn Is Nothing Then Exit Function
        If dbConn.State <> ConnectionState.Open Then Exit Function
        If dbConnCE Is Nothing Then Exit Function
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        iCmd.Connection = dbConnCE
        iCmd.CommandText = "SELECT   cha_evrak_tip, cha_evrakno_seri, cha_evrakno_sira " & _
                           "FROM         CARI_HESAP_HAREKETLERI  WHERE bTransfer = 0 and cha_evrak_tip = 1 " & _
                           "GROUP BY  cha_evrak_tip, cha_evrakno_seri, cha_evrakno_sira  ORDER BY cha_evrakno_seri, cha_evrakno_sira"
        iDr = iCmd.ExecuteReader
        While iDr.Read
            iCmdSql.Connection = dbConn
            iCmdSql.Parameters.Clear()
            iCmdSql.CommandText = "SELECT TOP 1 * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = " & IfDBNull(iDr.Item("cha_evrak_tip"), 0) & " AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & IfDBNull(iDr.Item("cha_evrakno_sira"), 0)
            iCmdSql.Parameters.AddWithValue("@seri", IfDBNull(iDr.Item("cha_evrakno_seri"), ""))
            iDr2 = iCmdSql.ExecuteReader

            If iDr2.Read Then
                bVar = True
                ' sMsg starts as Nothing, which VB string concatenation treats as an empty string,
                ' so the first clash starts the list cleanly.
                sMsg = sMsg & "Evrak Seri :'" & IfDBNull(iDr.Item("cha_evrakno_seri"), "") & "' Evrak Sıra:" & IfDBNull(iDr.Item("cha_evrakno_sira"), "") & vbNewLine
            End If

            iDr2.Close()

        End While

        iDr.Close()
        iDr.Dispose()
        iCmd.Dispose()

        If bVar Then
            MsgBox(sMsg & vbNewLine & "Evrak numaraları sistemde mevcut. Lütfen evrak seri ve sıra numaralarını değiştirip tekrar deneyiniz!")
            Return False
        End If
        Return True

' After the message, the function returns its default of False, so the caller stops the send.
Line_Error:
        MsgBox("(EvrakSeriNoKontrol) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' While a send is running, the close is cancelled and the user is told the operation is still
    ''' in progress.
    ''' </summary>
    Private Sub frmTahsilatMakbuzlari_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If bListing Then
            e.Cancel = True
            MsgBox("İşlem devam ediyor çıkış yapamazsınız!")
        Else

        End If
    End Sub

    ''' <summary>
    ''' After a Yes confirmation, removes the documents already sent to the server from the local
    ''' store and reloads the list.
    ''' </summary>
    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        On Error GoTo Line_Error
        If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") <> MsgBoxResult.Yes Then Exit Sub
        Temizle()
        RefreshList()

        Exit Sub
Line_Error:
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' For every local type-1 line with bTransfer = 1, deletes all lines of its document and the
    ''' ODEME_EMIRLERI rows with the same first-document series and number. The loop runs per line
    ''' rather than per document, so for a document with three lines, the first pass removes
    ''' everything and the later two delete nothing. Untransferred documents are never touched.
    ''' </summary>
    Public Shared Function Temizle()
        Dim iCmd As SqlServerCe.SqlCeCommand
        Dim iSilCmd As SqlServerCe.SqlCeCommand
        Dim iEvrakTip As Long
        Dim iEvrakSeri As String
        Dim iEvrakSira As Long
        Dim dr As SqlServerCe.SqlCeDataReader
        On Error GoTo Line_Error

        iEvrakTip = 1
        iCmd = New SqlServerCe.SqlCeCommand
        iSilCmd = New SqlServerCe.SqlCeCommand

        iCmd.Connection = dbConnCE
        iCmd.CommandText = "SELECT * FROM CARI_HESAP_HAREKETLERI WHERE bTransfer = 1 AND cha_evrak_tip =" & iEvrakTip
        dr = iCmd.ExecuteReader
        While dr.Read
            iEvrakSeri = IfDBNull(dr.Item("cha_evrakno_seri"), "")
            iEvrakSira = IfDBNull(dr.Item("cha_evrakno_sira"), 0)
            ' A new command is created for each line so that @seri is added exactly once per
            ' command.
            iSilCmd = New SqlServerCe.SqlCeCommand
            iSilCmd.Connection = dbConnCE
            iSilCmd.Parameters.AddWithValue("@seri", iEvrakSeri)

            iSilCmd.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = " & iEvrakTip & " AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & iEvrakSira
            iSilCmd.ExecuteNonQuery()

            iSilCmd.CommandText = "DELETE FROM ODEME_EMIRLERI WHERE sck_ilk_evrak_seri =  @seri AND sck_ilk_evrak_sira_no =  " & iEvrakSira
            iSilCmd.ExecuteNonQuery()

            iSilCmd.Dispose()
        End While
        dr.Close()
        dr.Dispose()
        iCmd.Dispose()


        Exit Function
Line_Error:
        If Not dr Is Nothing Then dr.Close()
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click

    End Sub

    ''' <summary>
    ''' Prints the focused document. GetTahsilatQuery builds its query from the series and number,
    ''' and an empty query text is treated as failure. When glb_bRptTahsilatSorulsun is 1, the user
    ''' picks a report design first; only an Ok answer replaces glb_RptTahsilat, and the new choice
    ''' remains in effect for later prints.
    ''' </summary>
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        On Error GoTo Line_Error
        If Me.lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(Me.lwList.FocusedItem.Text) Then Exit Sub

        cmd = New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE

        cmd.CommandText = GetTahsilatQuery(Me.lwList.FocusedItem.SubItems(2).Text, CLng(Me.lwList.FocusedItem.SubItems(3).Text))

        If cmd.CommandText = "" Then
            cmd.Dispose()
            MsgBox("Tahsilat Sorgusunda hata var!")
            Exit Sub
        End If

        dr = cmd.ExecuteReader

        Dim frmDesign As frmPrintDesigners
        If glb_bRptTahsilatSorulsun = 1 Then
            frmDesign = New frmPrintDesigners
            With frmDesign
                .FormShow(typAnaEvrakTuru.TahsilatMakbuzu)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptTahsilat = .ReportName
                End If
                .Dispose()
            End With
        End If

        ' The preview reads from the open reader, so the reader is closed only after FormPrint has
        ' returned and the preview form has been disposed.
        Dim frm As New frmPrintPreview
        With frm
            .FormPrint(glb_RptTahsilat, dr, True, False, True)
            .Dispose()
        End With

        dr.Close()
        dr.Dispose()
        cmd.Dispose()
        Exit Sub
Line_Error:
        MsgBox("(cmdYazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


End Class
