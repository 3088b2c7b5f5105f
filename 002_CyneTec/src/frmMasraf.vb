' Lists, sends, prints, edits and deletes the locally stored expense slips kept in
' CARI_HESAP_HAREKETLERI rows with cha_evrak_tip 37, using the local SQL Server Compact connection
' dbConnCE and the remote SQL Server connection dbConn. The list and the unsent-slip checks take
' rows with cha_satir_no 0, one per slip, and every other step groups rows by evrak serial plus
' sequence. Sending copies every local row of a slip to the server in one transaction script and
' then sets bTransfer to 1 locally. Temizle deletes only rows already flagged as sent. Most
' actions end with RefreshList so the list shows the new local state.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports solviZa
Imports Microsoft.WindowsCE.Forms
Imports CyneTec.modUtility
Imports CyneTec.modStartup
Imports CyneTec.clsUser
Imports CyneTec.clsCARI_HESAP_HAREKETLERI
Imports CyneTec.clsCARI_HESAPLAR
Public Class frmMasraf
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If GetSetting("kisit_MasrafFisiYeni", "") = "0" Then Me.cmdYeni.Enabled = False
        If GetSetting("kisit_MasrafFisiDuzeltme", "") = "0" Then Me.cmdDuzelt.Enabled = False
        If GetSetting("kisit_MasrafFisiSilme", "") = "0" Then Me.cmdSil.Enabled = False
        If GetSetting("kisit_MasrafFisiYazdirma", "") = "0" Then Me.cmdYazdir.Enabled = False
    End Sub

    Public Function FormShow()
        Dim clsHAR As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim clsCHSP As New clsCARI_HESAPLAR(True, False)
        ' The list is filled before the modal ShowDialog call, so the grid already holds the slips
        ' when the form appears.
        RefreshList()

        Me.ShowDialog()
    End Function

    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        ' The unsent check runs only when this global option is 1. Unsent means a first row
        ' (cha_satir_no 0) of type 37 whose bTransfer is still 0.
        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            Dim SCMD As New SqlCeCommand
            SCMD.CommandText = "SELECT  COUNT(cha_RECno) as x " & _
                " FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND " & _
                "cha_evrak_tip = 37 AND bTransfer = 0"
            SCMD.Connection = dbConnCE
            If SCMD.ExecuteScalar > 0 Then
                If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Dim frm As New frmAraclar
                    frm.SendToServerAll()
                    frm.Dispose()
                    RefreshList()
                End If
            End If
            SCMD.Dispose()
        End If

' Entry loop: after a slip is saved with Ok and serial entry is enabled, control jumps back here
' to open a fresh slip form. Cancelling ends the loop.
And_Devam:
        Dim blnFisAcilamadi As Boolean
        blnFisAcilamadi = False
        Dim frm1 As New frmMasrafFis
        With frm1
            .FormNew()
            If .Result = MsgBoxResult.Ok Then
                blnFisAcilamadi = False
                If glb_SonFisiHemenGonder = 1 Then
                End If
            Else
                blnFisAcilamadi = True
            End If
            .Dispose()
        End With

        ' Example: with glb_bSeriFisGirisiYapilabilsin = 1, three saved slips followed by one
        ' cancel open four forms, then refresh the list once.
        If glb_bSeriFisGirisiYapilabilsin = 1 And blnFisAcilamadi = False Then GoTo And_Devam

        RefreshList()
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        On Error GoTo Kesin_Sonlandi
        Dim blnConnCreated As Boolean

        If MsgBox("Tüm fişler gönderilecek. Eminmisin?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' The label is stretched over the whole form as a wait overlay. DoEvents lets it paint
        ' before the long send blocks the UI thread.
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

        blnConnCreated = False
        ' State 1 is ConnectionState.Open. The handler opens the remote connection only if it is
        ' closed and closes it only if it opened it, so a connection opened elsewhere stays open
        ' afterwards.
        If Not dbConn.State = 1 Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                lblWait.Visible = False
                Exit Sub
            End If
            blnConnCreated = True
        End If
        If Not SendMasrafToServer() Then
        Else
        End If
        If blnConnCreated Then StopDBConn()
        RefreshList()
        lblWait.Visible = False
        Exit Sub
Kesin_Sonlandi:
        If blnConnCreated And dbConn.State = 1 Then StopDBConn()
        lblWait.Visible = False
        MsgBox("(cmdSisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Sends every unsent slip. For each pending first row it calls the per-record overload. On a
    ''' failure the user chooses to go on or stop. It returns False only when the user stops, so
    ''' True can still follow failures the user skipped.
    ''' </summary>
    Public Shared Function SendMasrafToServer() As Boolean
        Dim SCMD As New SqlCeCommand
        SendMasrafToServer = False
        SCMD.Connection = dbConnCE
        SCMD.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI " & _
        "WHERE cha_satir_no = 0 AND cha_evrak_tip = 37 AND bTransfer = 0 "
        Dim DRD1 As SqlCeDataReader = SCMD.ExecuteReader()

        Do While DRD1.Read()
            If Not SendMasrafToServer(DRD1("cha_RECno")) Then
                If Not SendingError("cha_RECno:" & DRD1("cha_RECno")) Then
                    GoTo Sonlandir
                End If
            End If
        Loop
        SendMasrafToServer = True
Sonlandir:
        If Not IsNothing(DRD1) Then
            DRD1.Close()
        End If
        ' The reader is closed before the command is disposed. Both exit paths, finished loop and
        ' user stop, pass through here.
        SCMD.Dispose()
    End Function

    ''' <summary>
    ''' Same loop as the shared batch sender, but filtered to one record number. If that record is
    ''' already sent, is not a first row or is not type 37, nothing is read and the result is still
    ''' True.
    ''' </summary>
    Private Function SendTekMasrafToServer(ByVal cha_RECno As Long) As Boolean
        Dim SCMD As New SqlCeCommand
        SendTekMasrafToServer = False
        SCMD.Connection = dbConnCE
        SCMD.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI " & _
        "WHERE cha_satir_no = 0 AND cha_evrak_tip = 37 AND bTransfer = 0 AND cha_RECno = " & cha_RECno & " "
        Dim DRD1 As SqlCeDataReader = SCMD.ExecuteReader()

        Do While DRD1.Read()
            If Not SendMasrafToServer(DRD1("cha_RECno")) Then
                If Not SendingError("cha_RECno:" & DRD1("cha_RECno")) Then
                    GoTo Sonlandir
                End If
            End If
        Loop
        SendTekMasrafToServer = True
Sonlandir:
        If Not IsNothing(DRD1) Then
            DRD1.Close()
        End If
        SCMD.Dispose()
    End Function

    ''' <summary>
    ''' Uploads one slip. It checks the server for a slip with the same type, serial and sequence,
    ''' builds one T-SQL script holding the upload text of every local row of the slip, runs it as a
    ''' single transaction and marks those local rows as sent. It returns True only after the local
    ''' update succeeds.
    ''' </summary>
    Public Shared Function SendMasrafToServer(ByVal cha_RECno As Long) As Boolean
        On Error GoTo ErrHnd
        Dim SSQL As New SqlClient.SqlCommand
        Dim blnConnCreated As Boolean

        SendMasrafToServer = False

        Dim cls1 As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim SCMD As New SqlCeCommand


        blnConnCreated = False
        If Not dbConn.State = 1 Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
            blnConnCreated = True
        End If

        cls1.cha_RECno = cha_RECno
        ' Select_Local loads the record's fields, including type, serial and sequence, which the
        ' duplicate check below needs.
        If Not cls1.Select_Local Then
            MsgBox("cha_RECno=" & cha_RECno & " Yerel veri tabanından okunamadı!")
            Exit Function
        End If


        'Sistemde aynı evrak seri n ve sıra numarasında kayıt varmı.
        SSQL.Connection = dbConn
        SSQL.CommandText = "SELECT COUNT(*) as ToplamKayit " & _
        "FROM CARI_HESAP_HAREKETLERI WHERE " & _
        "cha_evrak_tip = " & cls1.cha_evrak_tip & " AND " & _
        "cha_evrakno_seri = @evrakno_seri AND " & _
        "cha_evrakno_sira = " & cls1.cha_evrakno_sira & ""
        ' A null serial is passed as an empty string, so it matches server rows whose serial is
        ' empty.
        SSQL.Parameters.AddWithValue("@evrakno_seri", If(cls1.cha_evrakno_seri, ""))
        Dim SDR As SqlClient.SqlDataReader = SSQL.ExecuteReader()
        If SDR.Read Then
            ' Any count above zero aborts without sending. For example, if the server already
            ' holds serial A, sequence 15 with this type, the user gets a message and the result
            ' stays False.
            If IfDBNull(SDR("ToplamKayit"), 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & "Evrak Seri:" & cls1.cha_evrakno_seri & "  Sıra No:" & cls1.cha_evrakno_sira)
                SDR.Close()
                If blnConnCreated Then StopDBConn()
                Exit Function
            End If
        End If
        SDR.Close()
        SSQL.Parameters.Clear()

        '------------------------------------------------------------------
        On Error GoTo stdunRec
        Dim squery2 As String
        Dim evr_seri_yer As String
        Dim evr_sira_yer As Long

        squery2 = ""
        ' With implicit transactions on, the first insert opens a transaction. XACT_ABORT makes
        ' any runtime error in the batch roll back the whole batch. The settings are set back at
        ' the end of the script.
        squery2 = squery2 & "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED" & vbCrLf
        squery2 = squery2 & "set implicit_transactions on" & vbCrLf
        squery2 = squery2 & "SET XACT_ABORT ON" & vbCrLf
        squery2 = squery2 & "DECLARE @cha_RECno INT " & vbCrLf
        SCMD.Connection = dbConnCE
        SCMD.CommandText = "SELECT cha_evrakno_seri,cha_evrakno_sira FROM CARI_HESAP_HAREKETLERI WHERE cha_RECno = " & cls1.cha_RECno & ""
        Dim DRD1 As SqlCeDataReader = SCMD.ExecuteReader()
        ' Only one row matches the record number. Null serial becomes "" and null sequence becomes
        ' 0, and these two values then identify the whole slip locally.
        Do While DRD1.Read()
            evr_seri_yer = IfDBNull(DRD1("cha_evrakno_seri"), "")
            evr_sira_yer = IfDBNull(DRD1("cha_evrakno_sira"), 0)
        Loop
        DRD1.Close()
        DRD1.Dispose()
        SCMD.Dispose()

        SCMD = New SqlCeCommand
        SCMD.Connection = dbConnCE
        SCMD.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE " & _
            "cha_evrakno_seri = @evrakno_seri AND cha_evrakno_sira = " & evr_sira_yer & ""
        SCMD.Parameters.AddWithValue("@evrakno_seri", If(evr_seri_yer, ""))
        DRD1 = SCMD.ExecuteReader()
        ' Every local row with this serial and sequence is read again into a new object, whatever
        ' its type or line number, and its upload text is appended. The whole slip therefore goes
        ' to the server in one script.
        Do While DRD1.Read()
            cls1 = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            cls1.cha_RECno = DRD1("cha_RECno")
            If cls1.Select_Local Then
                cls1.cha_RECno = 0
                squery2 = squery2 & cls1.UploadToServerQuery
            End If
        Loop
        DRD1.Close()
        DRD1.Dispose()
        SCMD.Dispose()

        ' The commit happens only if the inserts opened a transaction. If no rows were added,
        ' @@TRANCOUNT is 0 and nothing is committed.
        squery2 = squery2 & "IF @@TRANCOUNT > 0 COMMIT TRAN" & vbCrLf
        squery2 = squery2 & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf
        squery2 = squery2 & "set implicit_transactions off" & vbCrLf
        squery2 = squery2 & "SET XACT_ABORT OFF" & vbCrLf
        SSQL.CommandText = squery2
        SSQL.ExecuteNonQuery()

        SCMD = New SqlCeCommand
        SCMD.Connection = dbConnCE
        ' The local rows are flagged only after the server script succeeded. If ExecuteNonQuery
        ' throws, stdunRec runs and the rows keep bTransfer 0, so they are offered again next
        ' time.
        SCMD.CommandText = "UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1 " & _
        "WHERE cha_evrakno_seri = @evrakno_seri " & _
        "AND cha_evrakno_sira =" & evr_sira_yer & ""
        SCMD.Parameters.AddWithValue("@evrakno_seri", If(evr_seri_yer, ""))
        SCMD.ExecuteNonQuery()
        SCMD.Dispose()

        If blnConnCreated Then StopDBConn()
        SendMasrafToServer = True
        Exit Function
stdunRec:
        ' The rollback script runs only while the remote connection is still open, and then the
        ' session settings are restored.
        If SSQL.Connection.State = 1 Then
            SSQL.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION" & vbCrLf & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf & "set implicit_transactions off" & vbCrLf & "SET XACT_ABORT OFF"
            SSQL.ExecuteNonQuery()
            If blnConnCreated Then StopDBConn()
        End If
        MsgBox("(SendMasrafToServer) Kayıt sırasında hata oluştu yapılan işlemler geri alındı!" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
ErrHnd:
        MsgBox("(SendMasrafToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns True when the user answers Yes, which callers read as "continue with the next slip".
    ''' </summary>
    Public Shared Function SendingError(ByVal sMsg As String) As Boolean
        If MsgBox("'" & sMsg & "' sırasında hata oluştu! Gönderime devam etmek istiyor musunuz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the list from scratch. Each first row of a type 37 slip becomes one item, ordered
    ''' by date. Columns are record number, sent flag, serial, sequence, date and account code, plus
    ''' a total summed over all rows of the slip.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo Kesin_Sonlandi
        Dim sCmd, sCmd2 As New SqlCeCommand
        Dim TTutar As Double

        Dim lwi As New ListViewItem

        lwList.Items.Clear()
        sCmd.Connection = dbConnCE
        sCmd.CommandText = "SELECT  " & _
        " CARI_HESAP_HAREKETLERI.bTransfer, " & _
        " CARI_HESAP_HAREKETLERI.cha_RECno, CARI_HESAP_HAREKETLERI.cha_tarihi, " & _
        " CARI_HESAP_HAREKETLERI.cha_evrakno_seri, CARI_HESAP_HAREKETLERI.cha_evrakno_sira, " & _
        "CARI_HESAP_HAREKETLERI.cha_belge_no, " & _
        " CARI_HESAP_HAREKETLERI.cha_cari_cins, CARI_HESAP_HAREKETLERI.cha_kod, " & _
        "  CARI_HESAP_HAREKETLERI.cha_meblag" & _
        " FROM         CARI_HESAP_HAREKETLERI " & _
        " WHERE     CARI_HESAP_HAREKETLERI.cha_satir_no=0 AND (CARI_HESAP_HAREKETLERI.cha_evrak_tip = 37)" & _
        " ORDER BY CARI_HESAP_HAREKETLERI.cha_tarihi"
        Dim DRD1 As SqlCeDataReader = sCmd.ExecuteReader()
        Dim DRD2 As SqlCeDataReader
        Do While DRD1.Read()
            lwi = New ListViewItem
            lwi.Text = IfDBNull(DRD1("cha_RECno"), 0)
            lwi.SubItems.Add(IfDBNull(DRD1("bTransfer"), 0))
            lwi.SubItems.Add(IfDBNull(DRD1("cha_evrakno_seri"), ""))
            lwi.SubItems.Add(IfDBNull(DRD1("cha_evrakno_sira"), 0))
            ' A null date is shown as 01.01.1900.
            lwi.SubItems.Add(Format(IfDBNull(DRD1("cha_tarihi"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))
            lwi.SubItems.Add(IfDBNull(DRD1("cha_kod"), ""))

            sCmd2 = New SqlCeCommand
            sCmd2.Connection = dbConnCE
            ' The amount column is the sum of cha_meblag over every type 37 row sharing the serial
            ' and sequence, not only the first row's amount.
            sCmd2.CommandText = "SELECT SUM(cha_meblag) as TTutar " & _
                        "FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 37 AND cha_evrakno_seri=@evrakno_seri AND " & _
                        "cha_evrakno_sira =" & IfDBNull(DRD1("cha_evrakno_sira"), 0)
            sCmd2.Parameters.AddWithValue("@evrakno_seri", IfDBNull(DRD1("cha_evrakno_seri"), ""))
            DRD2 = sCmd2.ExecuteReader()
            If DRD2.Read Then
                TTutar = IfDBNull(DRD2("TTutar"), 0)
            End If
            DRD2.Close()
            DRD2.Dispose()
            sCmd2.Dispose()

            ' Example: a total of 1234.5 is shown as 1,234.50 when the current culture uses comma
            ' grouping and a dot decimal.
            lwi.SubItems.Add(Format(TTutar, "#,##0.00"))
            lwList.Items.Add(lwi)
        Loop
        DRD1.Close()
        DRD1.Dispose()
        sCmd.Dispose()

        Exit Sub
Kesin_Sonlandi:
        ' Both readers are closed on error so later commands on dbConnCE are not blocked by an
        ' open reader.
        If Not IsNothing(DRD1) Then DRD1.Close()
        If Not IsNothing(DRD2) Then DRD2.Close()
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        On Error GoTo Kesin_Sonlandi
        If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") = MsgBoxResult.Yes Then
            Temizle()
            RefreshList()
        End If

        Exit Sub
Kesin_Sonlandi:
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Removes only type 37 rows already marked as sent. Unsent slips are never touched here.
    ''' </summary>
    Public Shared Sub Temizle()
        On Error GoTo Kesin_Sonlandi
        Dim SCMD As New SqlCeCommand
        SCMD.Connection = dbConnCE
        SCMD.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE " & _
            "(cha_evrak_tip = 37) AND bTransfer = 1"
        SCMD.ExecuteNonQuery()
        SCMD.Dispose()
        Exit Sub
Kesin_Sonlandi:
        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        On Error GoTo Kesin_Sonlandi
        ' Actions need a focused item whose text, the record number, is numeric.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim cls1 As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        With cls1
            .cha_RECno = lwList.FocusedItem.Text
            .Select_Local()
            ' The selected record is loaded only to get the serial and sequence for the prompt and
            ' for the delete, which removes the whole slip.
            If MsgBox("Evrak Seri:" & .cha_evrakno_seri & "  Evrak Sıra:" & .cha_evrakno_sira & vbCrLf & "Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Fiş Sil?") <> MsgBoxResult.Yes Then Exit Sub
        End With

        Dim SCMD_Select As SqlCeCommand
        Dim DR_Select As SqlCeDataReader
        Dim SCMD_Delete As SqlCeCommand
        Dim cAry As New ArrayList
        Dim lCount, i As Long
        Dim cha_RECno As Long

        SCMD_Select = New SqlCeCommand
        SCMD_Select.Connection = dbConnCE
        SCMD_Select.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = @evrakno_seri AND cha_evrakno_sira = " & cls1.cha_evrakno_sira & " AND cha_evrak_tip = 37"
        SCMD_Select.Parameters.AddWithValue("@evrakno_seri", If(cls1.cha_evrakno_seri, ""))
        DR_Select = SCMD_Select.ExecuteReader
        ' All record numbers of the slip are collected first, so the reader is closed before any
        ' delete runs.
        Do While DR_Select.Read
            cAry.Add(IfDBNull(DR_Select("cha_RECno"), 0))
        Loop
        DR_Select.Close()
        DR_Select.Dispose()
        SCMD_Select.Dispose()

        lCount = 0
        ' Each row is deleted by its record number. An empty list deletes nothing and only
        ' refreshes.
        For i = lCount To cAry.Count - 1
            cha_RECno = cAry(i)
            SCMD_Delete = New SqlCeCommand
            SCMD_Delete.Connection = dbConnCE
            SCMD_Delete.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE " & _
                    "cha_RECno=" & cha_RECno & ""
            SCMD_Delete.ExecuteNonQuery()
            SCMD_Delete.Dispose()
        Next

        RefreshList()

        Exit Sub
Kesin_Sonlandi:
        If Not IsNothing(DR_Select) Then DR_Select.Close()
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
        On Error GoTo Kesin_Sonlandi
        Dim blnConnCreated As Boolean

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub

        blnConnCreated = False
        ' Same connection rule as the send-all handler: it closes only a connection it opened
        ' itself.
        If Not dbConn.State = 1 Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                lblWait.Visible = False
                Exit Sub
            End If
            blnConnCreated = True
        End If
        ' The list text is converted to Long for the single-record send. A True result may also
        ' mean the record was not pending.
        If Not SendTekMasrafToServer(lwList.FocusedItem.Text) Then
            MsgBox("Gönderim başarısız!")
        Else
        End If
        If blnConnCreated Then StopDBConn()
        RefreshList()
        Exit Sub
Kesin_Sonlandi:
        If blnConnCreated And dbConn.State = 1 Then StopDBConn()
        MsgBox("(cmdFisSisGonder) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim frm1 As New frmMasrafFis
        With frm1
            ' Sub-item 1 is the bTransfer column. A slip already sent opens with saving disabled,
            ' so it can be viewed but not saved again.
            If lwList.FocusedItem.SubItems(1).Text = "1" Then .cmdKaydet.Enabled = False
            .FormEdit(lwList.FocusedItem.Text)
            ' The list is refreshed only when the edit form returns Ok.
            If .Result = MsgBoxResult.Ok Then RefreshList()
            .Dispose()
        End With
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        On Error GoTo ErrHnd
        Dim dr1 As SqlCeDataReader

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        Dim cmd1 As New SqlCeCommand
        cmd1.Connection = dbConnCE
        ' GetMasrafQuery returns an empty string when it cannot build the query, which aborts
        ' printing.
        cmd1.CommandText = GetMasrafQuery(lwList.FocusedItem.Text)
        If cmd1.CommandText = "" Then
            cmd1.Dispose()
            MsgBox("Masraf Sorgusunda hata var!")
            Exit Sub
        End If
        dr1 = cmd1.ExecuteReader

        ' When this option is 1, the user picks a report layout. An Ok result stores it in the
        ' global glb_RptMasraf, which later prints keep using.
        If glb_bRptMasrafSorulsun = 1 Then
            Dim frm As frmPrintDesigners
            frm = New frmPrintDesigners
            With frm
                .FormShow(typAnaEvrakTuru.HizmetMasraf)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptMasraf = .ReportName
                End If
                .Dispose()
            End With
        End If

        Dim frm1 As frmPrintPreview
        frm1 = New frmPrintPreview
        With frm1
            ' The open reader from the expense query is handed to the preview form. It is closed
            ' only after the preview is disposed.
            .FormPrint(glb_RptMasraf, dr1, True, False, True)
            .Dispose()
        End With
        dr1.Close()
        dr1.Dispose()
        cmd1.Dispose()

        Exit Sub
ErrHnd:
        ' The reader may still be open if the report selection or preview failed, so it is closed
        ' before the message.
        If Not IsNothing(dr1) Then
            dr1.Close()
        End If
        MsgBox("(cmdYazdir) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

End Class
