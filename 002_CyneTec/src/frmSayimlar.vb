Imports System.Data.SqlServerCe

''' <summary>
''' Lists the locally stored count documents from SAYIM_SONUCLARI in the local SQL CE database.
''' Buttons create, edit, delete, upload or purge them. Uploading goes to the remote server
''' connection dbConn.
''' </summary>
Public Class frmSayimlar
    Inherits System.Windows.Forms.Form
    Dim cSAYIM_SONUCLARI As New clsSAYIM_SONUCLARI(True)


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Each permission setting disables its button only when it returns exactly "0"; any other
        ' value leaves the button enabled.
        If GetSetting("kisit_SayimYeni", "") = "0" Then cmdYeni.Enabled = False
        If GetSetting("kisit_SayimDuzeltme", "") = "0" Then cmdDuzelt.Enabled = False
        If GetSetting("kisit_SayimSilme", "") = "0" Then cmdSil.Enabled = False
        If GetSetting("kisit_SayimYazdirma", "") = "0" Then cmdYazdir.Enabled = False

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' The list is filled before ShowDialog because ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()
        RefreshList()
        Me.ShowDialog()
    End Sub


    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds lwList from scratch, one row per distinct (bTransfer, evrakno, depot, date) group.
    ''' For each group it runs two more queries: a depot name lookup and a quantity total. Columns
    ''' are: Text = evrakno, 1 = bTransfer, 2 = evrakno again, 3 = date, 4 = depot, 5 = total. The
    ''' edit and delete handlers read columns by these positions.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim drDep As SqlServerCe.SqlCeDataReader
        Dim cmdDep As SqlServerCe.SqlCeCommand
        Dim itmX As New ListViewItem
        Dim sDep As String
        Dim cmd1 As SqlServerCe.SqlCeCommand
        Dim drTop As SqlServerCe.SqlCeDataReader
        Dim dMiktar As Double
        Dim cSayimSonuclari As clsSAYIM_SONUCLARI

        lwList.Items.Clear()
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT " & _
                            " bTransfer,sym_evrakno,sym_depono,sym_tarihi" & _
                            " FROM SAYIM_SONUCLARI " & _
                            " GROUP BY " & _
                            " bTransfer,sym_evrakno,sym_depono,sym_tarihi" & _
                            " ORDER BY sym_evrakno "
        cSayimSonuclari = New clsSAYIM_SONUCLARI(False)
        dr = cmd.ExecuteReader
        Do While dr.Read
            itmX = New ListViewItem
            ' The row text holds the document number; the edit, delete and single-send handlers
            ' check it with IsNumeric and use it as the key.
            itmX.Text = IfDBNull(dr("sym_evrakno"), 0)
            ' Column 1 holds the transfer flag; cmdDuzelt compares it with "1" to open sent
            ' documents read-only.
            itmX.SubItems.Add(IfDBNull(dr("bTransfer"), 0))
            itmX.SubItems.Add(IfDBNull(dr("sym_evrakno"), 0))
            ' A null date falls back to 1 Jan 1900 and then shows as 01.01.1900.
            itmX.SubItems.Add(Format(IfDBNull(dr("sym_tarihi"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))
            sDep = ""

            cmdDep = New SqlServerCe.SqlCeCommand
            cmdDep.Connection = dbConnCE
            ' If no DEPOLAR row matches, sDep stays empty and the depot column is blank. Otherwise
            ' it reads as "number-name", e.g. "3-Main".
            cmdDep.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no=" & IfDBNull(dr("sym_depono"), 0)
            drDep = cmdDep.ExecuteReader
            If drDep.Read Then
                sDep = IfDBNull(drDep("dep_no"), 0) & "-" & IfDBNull(drDep("dep_adi"), "")
            End If
            drDep.Close()
            drDep.Dispose()
            cmdDep.Dispose()

            itmX.SubItems.Add(sDep)
            dMiktar = 0

            cmd1 = New SqlServerCe.SqlCeCommand
            cmd1.Connection = dbConnCE
            ' Sums sym_miktar1 over every row of the document, including the header row. A null
            ' sum (no numeric rows) shows as 0.00.
            cmd1.CommandText = "SELECT SUM(sym_miktar1) as mTMiktar FROM SAYIM_SONUCLARI WHERE sym_evrakno=" & IfDBNull(dr("sym_evrakno"), 0)
            drTop = cmd1.ExecuteReader
            If drTop.Read Then
                dMiktar = IfDBNull(drTop("mTMiktar"), 0)
            End If
            drTop.Close()
            drTop.Dispose()
            cmd1.Dispose()
            ' For example, a total of 1234.5 is displayed as 1,234.50 under a culture with comma
            ' grouping.
            itmX.SubItems.Add(Format(dMiktar, "#,##0.00"))
            lwList.Items.Add(itmX)
        Loop
        dr.Close()
        dr.Dispose()
        cmd.Dispose()
        Exit Sub
' On error, any open readers are closed and the rows added so far stay in the list.
L0:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(drDep) Then drDep.Close()
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the entry form for a new count. When the warning option is on, it first offers to
    ''' upload unsent documents.
    ''' </summary>
    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Dim frmF As frmFis
        Dim frmX As frmAraclar

        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            Dim cmd As New SqlServerCe.SqlCeCommand

            ' Rows with sym_satirno = 0 are the per-document header rows, so this counts unsent
            ' documents rather than lines.
            cmd.CommandText = "SELECT COUNT(sym_RECno) as x FROM SAYIM_SONUCLARI WHERE sym_satirno = 0 AND bTransfer = 0"
            cmd.Connection = dbConnCE
            If (cmd.ExecuteScalar > 0) Then
                If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    frmX = New frmAraclar
                    frmX.SendToServerAll()
                    frmX.Dispose()

                    ' The list is refreshed here because the upload changes bTransfer for the
                    ' documents it sent.
                    RefreshList()
                End If
            End If
            cmd.Dispose()
        End If

        frmF = New frmFis
        With frmF
            Call .FormNew_Sayim()
            ' The list is reloaded only when the entry form reports Ok.
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If
            .Dispose()
        End With
    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Dim frmF As frmFis

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        frmF = New frmFis
        With frmF
            ' Documents already sent (bTransfer = 1) are opened with saving disabled, so they can
            ' be viewed but not changed.
            If lwList.FocusedItem.SubItems(1).Text = "1" Then .cmdKaydet.Enabled = False
            .FormEdit_Sayim(lwList.FocusedItem.Text)
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Deletes every local row of the focused document after confirmation, whether or not it was
    ''' already sent.
    ''' </summary>
    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        On Error GoTo L0
        Dim evrakno As Long
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim tarih As String

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        evrakno = lwList.FocusedItem.Text
        ' Column 3 is the formatted date, used here only in the confirmation text.
        tarih = lwList.FocusedItem.SubItems(3).Text

        If MsgBox("Evrak No:" & evrakno & "  Tarih:" & tarih & vbNewLine & "Sayımı silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton1, "Fiş Sil?") = MsgBoxResult.Yes Then
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DELETE FROM SAYIM_SONUCLARI WHERE sym_evrakno = " & evrakno
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            RefreshList()
        End If
        Exit Sub
L0:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Uploads all pending data in order: customer accounts, lots, new barcodes and then counts.
    ''' The DefaultButton2 style makes No the default answer.
    ''' </summary>
    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        On Error GoTo L0
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim bDisconnected As Boolean

        If MsgBox("Tüm fişler gönderilecek. Eminmisin?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub

        ' The label is stretched over the whole form as a wait overlay. DoEvents lets it paint
        ' before the long synchronous upload starts.
        With lblWait
            .Text = vbNewLine & vbNewLine & "Lütfen bekleyiniz. Sayımlar sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()

        cmd = New SqlServerCe.SqlCeCommand
        bDisconnected = False
        ' bDisconnected records that this handler opened the remote connection, so only then is it
        ' closed at the end or on error.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Critical)
                lblWait.Visible = False
                Exit Sub
            End If
            bDisconnected = True
        End If
        Call SendCariToServer()
        Call SendPartiLotToServer()
        Call SendNewBarcodesToServer()
        Call SendSayimToServer()
        If bDisconnected Then StopDBConn()
        RefreshList()
        lblWait.Visible = False
        Exit Sub
L0:
        lblWait.Visible = False
        If bDisconnected And (dbConn.State = ConnectionState.Open) Then StopDBConn()
        MsgBox("(cmdsisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' Sends every unsent document, taking header rows in MID order and passing each one's number,
    ''' depot and date to the private overload. After a failure, SendingError asks whether to
    ''' continue, and No stops the loop. Returns True only if every attempted document succeeded.
    ''' </summary>
    Public Shared Function SendSayimToServer() As Boolean
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim SendFault As Boolean = False

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT sym_evrakno,sym_depono,sym_tarihi FROM SAYIM_SONUCLARI WHERE sym_satirno = 0 AND bTransfer = 0 ORDER BY MID "
        dr = cmd.ExecuteReader
        Do While dr.Read()
            If SendSayimToServer(dr("sym_evrakno"), dr("sym_depono"), dr("sym_tarihi")) = False Then
                SendFault = True
                If SendingError("Sayımların Gönderim") = False Then Exit Do
            End If
        Loop

        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        ' Returning here keeps the normal path out of the L0 handler below.
        Return Not SendFault
L0:
        If Not IsNothing(dr) Then dr.Close()
        MsgBox("(SendSayimToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Works like the bulk sender but is restricted to one document number, despite the parameter
    ''' name. cmdFisSisGonder passes the focused row's text.
    ''' </summary>
    Private Function SendTekSayimToServer(ByVal sym_RecNo As Long) As Boolean
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim SendFault As Boolean = False

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT sym_evrakno,sym_depono,sym_tarihi FROM SAYIM_SONUCLARI WHERE sym_satirno = 0 AND bTransfer = 0 AND sym_evrakno = " & sym_RecNo & " ORDER BY MID "
        dr = cmd.ExecuteReader
        Do While dr.Read()
            If SendSayimToServer(dr("sym_evrakno"), dr("sym_depono"), dr("sym_tarihi")) = False Then
                SendFault = True
                If SendingError("Sayımların Gönderim") = False Then Exit Do
            End If
        Loop

        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        Return Not SendFault
L0:
        If Not IsNothing(dr) Then dr.Close()
        MsgBox("(SendTekSayimToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Uploads one document as a single T-SQL batch run under implicit transactions with
    ''' XACT_ABORT, so the rows commit or roll back together. On success it marks the local rows as
    ''' sent. Every failure path returns False because SendFault is never set.
    ''' </summary>
    Private Shared Function SendSayimToServer(ByVal evrakno As Long, ByVal sym_depono As Long, ByVal sym_tarihi As Date) As Boolean
        On Error GoTo L1

        Dim SendFault As Boolean = False
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bDisconnected As Boolean = False
        Dim cmdSv As New SqlClient.SqlCommand
        Dim cSAYIM_SONUCLARI As New clsSAYIM_SONUCLARI(True)
        Dim stxt As String
        Dim MaxEvrakNo As Long
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim drSv As SqlClient.SqlDataReader

        ' If the remote connection is closed it is opened here and closed again before returning.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return SendFault
            End If
            bDisconnected = True
        End If

        ' The handler switches to L0 only after the connection exists, because L0 sends a rollback
        ' over it.
        On Error GoTo L0
        cmdSv.Connection = dbConn
        stxt = ""
        stxt = stxt & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbNewLine
        stxt = stxt & "set implicit_transactions on" & vbNewLine
        stxt = stxt & "SET XACT_ABORT ON" & vbNewLine
        stxt = stxt & "DECLARE @sym_RECno INT " & vbNewLine


        MaxEvrakNo = 0
        ' The server numbering restarts per date and depot. For example, a server maximum of 41
        ' makes this document 42, and no existing rows gives 0 + 1 = 1.
        cmdSv.CommandText = "SELECT MAX(sym_evrakno) as MAX_EVRAKNO FROM SAYIM_SONUCLARI WHERE sym_tarihi = " & SQLDateTime(sym_tarihi) & " AND sym_depono=" & sym_depono
        drSv = cmdSv.ExecuteReader
        If drSv.Read Then
            MaxEvrakNo = IfDBNull(drSv("MAX_EVRAKNO"), 0)
        End If
        drSv.Close()
        MaxEvrakNo = MaxEvrakNo + 1

        cmd.Connection = dbConnCE
        ' Each local row of the document, header included, is loaded in full by Select_Local
        ' before its upload statement is appended.
        cmd.CommandText = "SELECT sym_RECno FROM SAYIM_SONUCLARI WHERE sym_evrakno = " & evrakno
        dr = cmd.ExecuteReader
        Do While dr.Read()
            cSAYIM_SONUCLARI = New clsSAYIM_SONUCLARI(True)
            cSAYIM_SONUCLARI.sym_RECno = dr("sym_RECno")
            cSAYIM_SONUCLARI.Select_Local()

            ' Before its statement is built, each row is given record number 0, file id 28 and the
            ' new server document number; the local rows keep their own evrakno.
            cSAYIM_SONUCLARI.sym_RECno = 0
            cSAYIM_SONUCLARI.sym_fileid = 28
            cSAYIM_SONUCLARI.sym_evrakno = MaxEvrakNo
            stxt = stxt & cSAYIM_SONUCLARI.UploadToServerQuery
        Loop

        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        ' The commit and the reset of session settings are appended at the end, so the whole batch
        ' travels in one ExecuteNonQuery.
        If cmdSv.Connection.State = ConnectionState.Open Then
            stxt = stxt & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbNewLine
            stxt = stxt & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
            stxt = stxt & "set implicit_transactions off" & vbNewLine
            stxt = stxt & "SET XACT_ABORT OFF" & vbNewLine
            cmdSv.CommandText = stxt
            cmdSv.ExecuteNonQuery()

            ' Setting bTransfer = 1 excludes the document from later unsent queries and makes it
            ' read-only in the edit form; Temizle can then purge it.
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "UPDATE SAYIM_SONUCLARI SET bTransfer = 1 WHERE sym_evrakno = " & evrakno
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If

        If bDisconnected Then StopDBConn()
        Return True
L0:
        stxt = "(SendSayimToServer) Hata:" & Err.Number & "-" & Err.Description
        ' The message is saved first because Err is cleared here. Clearing the active error lets
        ' Resume Next govern the cleanup, so a failing rollback does not escape the handler.
        On Error GoTo -1
        On Error Resume Next
        If Not IsNothing(drSv) Then drSv.Close()
        If Not IsNothing(dr) Then dr.Close()

        ' Rolls back any transaction the batch left open and restores the default isolation and
        ' transaction settings on the shared connection.
        cmdSv.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off" & vbNewLine & "SET XACT_ABORT OFF"
        cmdSv.ExecuteNonQuery()

        If bDisconnected Then StopDBConn()
        MsgBox(stxt)
        Return SendFault
L1:
        MsgBox("(SendSayimToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return SendFault
    End Function

    ''' <summary>
    ''' Returns True when the user chooses to continue sending after an error.
    ''' </summary>
    Private Shared Function SendingError(ByVal sMsg As String) As Boolean

        If MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        On Error GoTo L0

        If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") = MsgBoxResult.No Then Exit Sub

        Call Temizle()
        RefreshList()
        Exit Sub
L0:
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Shared, so it can purge sent rows without an instance of the form. It removes every row with
    ''' bTransfer = 1, headers and lines alike.
    ''' </summary>
    Public Shared Sub Temizle()
        On Error GoTo L0

        Dim cmd As New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "DELETE FROM SAYIM_SONUCLARI WHERE bTransfer=1"
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Exit Sub
L0:
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Sends the focused document alone, after customer accounts and new barcodes. The root data is
    ''' sent only when the document upload succeeds and root tracking is on.
    ''' </summary>
    Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
        On Error GoTo L0
        Dim dConnection As Boolean

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        dConnection = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                lblWait.Visible = False
                Exit Sub
            End If
            dConnection = True
        End If

        Call SendCariToServer()
        Call SendNewBarcodesToServer()

        If SendTekSayimToServer(lwList.FocusedItem.Text) = False Then
            MsgBox("Gönderim başarısız!")
        Else
            If glb_RootTakibiYapilsin = 1 Then Call SendToServer_Root()
        End If

        ' dConnection plays the same role as bDisconnected: the connection is closed only if this
        ' handler opened it.
        If dConnection Then StopDBConn()

        RefreshList()
        Exit Sub
L0:
        If dConnection And (dbConn.State = ConnectionState.Open) Then StopDBConn()
        MsgBox("(cmdFisSisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click

    End Sub
End Class
