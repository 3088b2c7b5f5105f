' Shows the label-print records from the local tbEtiketPrint table in a list and lets the user
' add, edit, delete, print and send them to the remote server through dbConnCE and dbConn.
' RefreshList rebuilds the list after every change. Sending takes one of two paths, chosen by
' glb_bEtiketleriMiktoTablosunaKaydet. When it is zero, each untransferred record is uploaded on
' its own through clsEtiketPrint. Otherwise all of them are written into ETIKETBAS inside one
' remote transaction under a shared document series and sequence number. Either way, a sent row is
' marked bTransfer = 1, and the clear button later purges such rows.
Option Explicit On 

Public Class frmEtiketler

    Private cEtiketPrint As clsEtiketPrint = New clsEtiketPrint(True)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    ''' <summary>
    ''' Loads the list before ShowDialog, so the modal form opens already populated.
    ''' </summary>
    Function FormShow()

        Me.RefreshList()
        Me.ShowDialog()

    End Function

    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Dim frm As frmEtiketPrint

        ' Opens a fresh entry form for each new record until the user closes one without OK. Each
        ' accepted form is disposed before the next is created; the form that ends the loop is
        ' disposed after it.
        Do
            frm = New frmEtiketPrint
            With frm
                .FormNew()
                If .Result <> MsgBoxResult.Ok Then Exit Do
            End With
            frm.Dispose()
        Loop
        frm.Dispose()
        frm = Nothing

        'Eğer değişiklik yapıldı ise listele
        Me.RefreshList()

    End Sub

    ''' <summary>
    ''' Clears and rereads every row. The columns are ID, transfer flag, barcode and "code-name". On
    ''' error it shows the number and description, and the list may be only partly filled.
    ''' </summary>
    Private Sub RefreshList()
        On Error GoTo Hata

        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbDR As SqlServerCe.SqlCeDataReader
        Dim lwEtiketPrint As ListViewItem

        lwList.Items.Clear()

        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.CommandText = "SELECT nEtiketPrintID, bTransfer,sBarkod,sKod,sIsim FROM tbEtiketPrint"
        dbCmd.Connection = dbConnCE
        dbDR = dbCmd.ExecuteReader

        While dbDR.Read
            lwEtiketPrint = New ListViewItem
            lwEtiketPrint.Text = IfDBNull(dbDR("nEtiketPrintID"), "")
            lwEtiketPrint.SubItems.Add(IfDBNull(dbDR("bTransfer"), 0))
            lwEtiketPrint.SubItems.Add(IfDBNull(dbDR("sBarkod"), ""))
            ' For example, sKod "A1" and sIsim "Shirt" give "A1-Shirt"; two null values give "-".
            lwEtiketPrint.SubItems.Add(IfDBNull(dbDR("sKod"), "") & "-" & IfDBNull(dbDR("sIsim"), ""))
            Me.lwList.Items.Add(lwEtiketPrint)
        End While

        dbDR.Close()
        dbDR.Dispose()
        Exit Sub

Hata:
        If Not dbDR Is Nothing Then dbDR.Close()
        MsgBox("HATA:" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click
        Dim frm As frmEtiketPrint

        frm = New frmEtiketPrint
        With frm
            ' The list is reloaded only when the edit form reports OK.
            .FormEdit()
            'Eğer değişiklik yapıldı ise listele
            If .Result = MsgBoxResult.Ok Then RefreshList()
        End With
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        On Error GoTo Hata

        Dim dbCmd As SqlServerCe.SqlCeCommand

        ' Needs a focused item whose ID text is numeric; otherwise it returns silently. cmdYazdir
        ' and cmdFisSisGonder apply the same check.
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        Else
            If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        End If

        If MsgBox("Kayıt silinsin mi ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        dbCmd = New SqlServerCe.SqlCeCommand
        ' CLng turns the checked text into a number before it is joined into the SQL, so "12"
        ' gives "... nEtiketPrintID = 12".
        dbCmd.CommandText = "DELETE FROM tbEtiketPrint WHERE nEtiketPrintID = " & CLng(lwList.FocusedItem.Text) & ""
        dbCmd.Connection = dbConnCE
        dbCmd.ExecuteNonQuery()
        dbCmd.Dispose()

        Me.RefreshList()
        Exit Sub
Hata:
        MsgBox("HATA:(cmdSil_Click)" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly)

    End Sub

    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click

        On Error GoTo Hata

        Dim dbCmd As SqlServerCe.SqlCeCommand

        dbCmd = New SqlServerCe.SqlCeCommand
        ' Removes every row already sent to the server; unsent rows stay.
        dbCmd.CommandText = "DELETE FROM tbEtiketPrint WHERE bTransfer =  1"
        dbCmd.Connection = dbConnCE
        dbCmd.ExecuteNonQuery()
        dbCmd.Dispose()

        Me.RefreshList()
        Exit Sub
Hata:
        MsgBox("HATA:(cmdSil_Click)" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub cmdFisSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFisSisGonder.Click
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        Else
            If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        End If

        If MsgBox("Barkod sisteme gonderilsin mi?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' Calls the Int64 overload for the focused record only. Its Boolean result is ignored, and
        ' the list is refreshed even when the send fails.
        Call Me.SendEtiketToServer((CLng(lwList.FocusedItem.Text)))
        Me.RefreshList()
    End Sub

    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click

        If MsgBox("Barkodlar sisteme gonderilsin mi?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Call Me.SendEtiketToServer()
        Me.RefreshList()
    End Sub
    ''' <summary>
    ''' In per-record mode, every row still at bTransfer = 0 goes through the single-record
    ''' overload, and each success is marked at once. In batch mode the whole job passes to
    ''' SendEtiketToServerAll.
    ''' </summary>
    Private Sub SendEtiketToServer()
        On Error GoTo Hata

        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbDR As SqlServerCe.SqlCeDataReader
        Dim nRecordID As Int64

        'Eger mikro Tablosuna kaydetme yapilmiyorsa
        'Siparislere aktar (aktarmadan kalkan varsa ilk once onlari gonder)
        If glb_bEtiketleriMiktoTablosunaKaydet = 0 Then

            dbCmd = New SqlServerCe.SqlCeCommand
            dbCmd.CommandText = "SELECT nEtiketPrintID FROM tbEtiketPrint WHERE bTransfer = 0"
            dbCmd.Connection = dbConnCE
            dbDR = dbCmd.ExecuteReader

            ' A failing record shows its own message inside the overload, and the loop goes on to
            ' the next ID.
            While dbDR.Read
                nRecordID = IfDBNull(dbDR("nEtiketPrintID"), 0)

                Call Me.SendEtiketToServer(nRecordID)
            End While
            dbDR.Close()
            dbDR.Dispose()
            dbCmd.Dispose()
        Else
            Call SendEtiketToServerAll()
        End If

        Exit Sub
Hata:
        If Not dbDR Is Nothing Then dbDR.Close()
        MsgBox("HATA:(SendEtiketToServer)" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly)
    End Sub
    ''' <summary>
    ''' Returns True only after the remote commit, the saved sequence number and the local bTransfer
    ''' update. It returns False if the remote connection cannot be opened or if any upload fails,
    ''' in which case the whole batch is rolled back.
    ''' </summary>
    Private Function SendEtiketToServerAll() As Boolean
        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbDR As SqlServerCe.SqlCeDataReader
        Dim EtiketPrint As clsEtiketPrint 'local
        Dim ETIKETBAS As clsETIKETBAS
        Dim boolisRemoteOpen As Boolean
        Dim boolRet As Boolean = False
        Dim dbremotecmd As SqlClient.SqlCommand
        Dim rTrans As SqlClient.SqlTransaction
        Dim lRenkNo As Integer = 0
        Dim lBedenNo As Integer = 0
        Dim lSatirNo As Integer = 0
        Dim lKayitSayisi As Integer

        dbCmd = New SqlServerCe.SqlCeCommand
        dbremotecmd = New SqlClient.SqlCommand


        ' boolisRemoteOpen records whether the connection was already open, so the error path
        ' closes it only if this method opened it.
        If dbConn.State <> ConnectionState.Open Then
            boolisRemoteOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                GoTo Cikis
            End If
        Else
            boolisRemoteOpen = True
        End If

        dbCmd.CommandText = "SELECT nEtiketPrintID FROM tbEtiketPrint WHERE bTransfer = 0"
        dbCmd.Connection = dbConnCE
        dbDR = dbCmd.ExecuteReader

        Try
            ' All ETIKETBAS inserts share this transaction, so one failure undoes the whole batch.
            rTrans = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)

            dbremotecmd.Transaction = rTrans
            dbremotecmd.Connection = dbConn

            'EGER AYNI SERI NO VARSA VE EVRAK NO SI VARSA ENVANTERI
            dbremotecmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM ETIKETBAS WITH (NOLOCK) WHERE Etkb_evrakno_seri = @seri AND Etkb_evrakno_sira = @sira"
            ' The parameters stay on the command and are reused by the MAX query, which uses only
            ' @seri. A Nothing series is sent as an empty string.
            dbremotecmd.Parameters.AddWithValue("@seri", If(glb_EtiketGuncelSeriNo, ""))
            dbremotecmd.Parameters.AddWithValue("@sira", glb_EtiketGuncelSiraNo)
            lKayitSayisi = dbremotecmd.ExecuteScalar
            'EGER KAYIT VARSA SON KULLANILAN EVRAK NO SUNDAN SONRAKINI KULLAN
            If lKayitSayisi > 0 Then
                dbremotecmd.CommandText = "SELECT MAX(Etkb_evrakno_sira) as Etkb_evrakno_sira FROM ETIKETBAS WITH (NOLOCK) WHERE Etkb_evrakno_seri = @seri "
                ' For example, if the series already holds sequence 41, MAX returns 41 and the
                ' batch uses 42.
                glb_EtiketGuncelSiraNo = dbremotecmd.ExecuteScalar
                glb_EtiketGuncelSiraNo = glb_EtiketGuncelSiraNo + 1
            End If


            While dbDR.Read
                EtiketPrint = New clsEtiketPrint(False)
                With EtiketPrint
                    ' Each ID is reloaded in full from the local table into a new clsEtiketPrint.
                    .nEtiketPrintID = CLng(dbDR("nEtiketPrintID"))
                    .Select_Local()
                End With

                With EtiketPrint
                    ' Colour and size are stored as comma-separated text, and the number before
                    ' the first comma is used, so "3,Red" gives 3 and an empty value gives 0. A
                    ' non-numeric first part throws and triggers the rollback.
                    If .sRenk <> "" Then lRenkNo = CInt(.sRenk.Split(",")(0)) Else lRenkNo = 0
                    If .sBeden <> "" Then lBedenNo = CInt(.sBeden.Split(",")(0)) Else lBedenNo = 0
                End With


                ETIKETBAS = New clsETIKETBAS(True, False)


                ' Rows of one document share the series and sequence number and are numbered 0, 1,
                ' 2 and so on through Etkb_satirno.
                ETIKETBAS.Etkb_fileid = 155
                ETIKETBAS.Etkb_satirno = lSatirNo
                lSatirNo = lSatirNo + 1
                ETIKETBAS.Etkb_evrakno_seri = glb_EtiketGuncelSeriNo
                ETIKETBAS.Etkb_evrakno_sira = glb_EtiketGuncelSiraNo
                ETIKETBAS.Etkb_evrak_tarihi = Now().Date
                ETIKETBAS.Etkb_belge_tarih = ETIKETBAS.Etkb_evrak_tarihi
                ETIKETBAS.Etkb_StokKodu = EtiketPrint.sKod
                ETIKETBAS.Etkb_Barkodu = EtiketPrint.sBarkod
                ETIKETBAS.Etkb_BasilacakMiktar = EtiketPrint.nPrintCount
                ETIKETBAS.Etkb_aciklama = EtiketPrint.sAciklama1
                ETIKETBAS.Etkb_DepoNo = glb_dep_no
                ETIKETBAS.Etkb_EtiketTip = CByte(glb_nEtiketTipi)
                ETIKETBAS.Etkb_BasimAdet = 1
                ETIKETBAS.Etkb_BasimTipi = 0
                ETIKETBAS.Etkb_RenkNo = lRenkNo
                ETIKETBAS.Etkb_BedenNo = lBedenNo
                ETIKETBAS.Etkb_belge_no = "PPC"

                ' A failed upload is turned into an exception so that it reaches the rollback in
                ' Catch.
                If Not ETIKETBAS.UploadToServer(rTrans) Then Throw New Exception
            End While

            If dbremotecmd.Connection.State = ConnectionState.Open Then rTrans.Commit()
        Catch ex As Exception
            If dbremotecmd.Connection.State = ConnectionState.Open Then rTrans.Rollback()
            If Not boolisRemoteOpen Then StopDBConn()
            MsgBox("HATA:(SendEtiketToServerAll) " & ex.Message, MsgBoxStyle.OkOnly)
            Exit Function
        Finally
            ' Runs on both paths, including the Exit Function in Catch, so the local reader is
            ' always closed.
            dbDR.Close()
            dbDR.Dispose()
            dbCmd.Dispose()
        End Try

        'Sonraki degere gec
        glb_EtiketGuncelSiraNo = glb_EtiketGuncelSiraNo + 1
        ' The sequence number is saved as a setting so the next batch starts after this one. If
        ' this batch used 42, 43 is stored.
        Call SaveSetting("glb_EtiketGuncelSiraNo", CStr(glb_EtiketGuncelSiraNo))


        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE

        ' Marks every row still at 0 as sent once the remote commit has succeeded.
        dbCmd.CommandText = "UPDATE tbEtiketPrint SET bTransfer = 1 WHERE bTransfer = 0"
        dbCmd.ExecuteNonQuery()
        dbCmd.Dispose()


        SendEtiketToServerAll = True

Cikis:


    End Function

    ''' <summary>
    ''' Loads one record locally. In per-record mode it uploads the record with ID 0 and with colour
    ''' and size cut to the part after the first comma, so "3,Red" becomes "Red". Text without a
    ''' comma throws, shows a message and returns False, leaving the row unsent. In batch mode it
    ''' only marks the row as transferred.
    ''' </summary>
    Private Function SendEtiketToServer(ByVal nEtiketPrintID As Int64) As Boolean
        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim EtiketPrint As clsEtiketPrint 'local

        SendEtiketToServer = False

        EtiketPrint = New clsEtiketPrint(True)
        With EtiketPrint
            .nEtiketPrintID = nEtiketPrintID
            .Select_Local()
        End With

        If glb_bEtiketleriMiktoTablosunaKaydet = 0 Then
            With EtiketPrint
                .nEtiketPrintID = 0
                Try
                    If .sRenk <> "" Then .sRenk = .sRenk.Split(",")(1)
                    If .sBeden <> "" Then .sBeden = .sBeden.Split(",")(1)

                    .UploadToServer(Nothing, True)
                Catch ex As Exception
                    MsgBox("HATA:(SendEtiketToServer)" & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly)
                    Exit Function
                End Try
            End With
        End If

        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE
        ' Uses the parameter rather than the object's ID, which was reset to 0 before the upload.
        dbCmd.CommandText = "UPDATE tbEtiketPrint SET bTransfer = 1 WHERE nEtiketPrintID = " & nEtiketPrintID
        dbCmd.ExecuteNonQuery()
        dbCmd.Dispose()

        SendEtiketToServer = True
    End Function

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the print columns of the focused record and passes the open reader to the preview
    ''' form. A preview is shown only when glb_bPrintPreview is 1. When
    ''' glb_bSablonDegiskenleriniDogrudanDegistir is 0 the report template glb_RptEtiket is used,
    ''' otherwise FormEtiketPrint. If no row matches, nothing is printed.
    ''' </summary>
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        On Error GoTo Hata

        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbDr As SqlServerCe.SqlCeDataReader
        Dim frm As frmPrintPreview
        Dim boolPrintPreview As Boolean

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        Else
            If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        End If

        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE
        dbCmd.CommandText = "SELECT sKod,sIsim,sRenk,sBeden,sAciklama1,sAciklama2,mFiyat1,mFiyat2,sFiyat1,sFiyat2,sBarkod,nPrintCount,sKisaIsim,dtTarih,sDovizKod,sBirimAdi1,sBirimAdi2,sBirimAdi3,sBirimAdi4 FROM tbEtiketPrint WHERE nEtiketPrintID = " & CLng(lwList.FocusedItem.Text)
        If dbCmd.CommandText = "" Then
            dbCmd.Dispose()
            MsgBox("Etiket Sorgusunda hata var!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        dbDr = dbCmd.ExecuteReader

        If dbDr.Read Then
            frm = New frmPrintPreview
            With frm
                If glb_bPrintPreview = 1 Then
                    boolPrintPreview = True
                Else
                    boolPrintPreview = False
                End If

                If glb_bSablonDegiskenleriniDogrudanDegistir = 0 Then
                    .FormPrint(glb_RptEtiket, glb_PrnEtiket, dbDr, boolPrintPreview)
                Else
                    .FormEtiketPrint(glb_PrnEtiket, dbDr, boolPrintPreview)
                End If
            End With
            frm.Dispose()
            frm = Nothing
        End If

        ' The reader is closed only after the print form has finished with it.
        dbDr.Close()
        dbDr.Dispose()

        Exit Sub

Hata:
        If Not dbDr Is Nothing Then dbDr.Close()
        MsgBox("HATA: (cmdYazdir_Click) " & Err.Number & " " & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

End Class
