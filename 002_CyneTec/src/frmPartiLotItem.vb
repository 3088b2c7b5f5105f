''' <summary>
''' Records a new parti-lot entry for a stock item. FormNew fills in the stock code and today's
''' date, then shows the form as a modal dialog. On save, Kaydet validates the fields, copies them
''' into the reused cPARTILOT object and stores it in one of two places: the local SQL Server CE
''' database through dbConnCE, or the remote server through dbConn inside a transaction.
''' glb_OnlineStokKartlari chooses the store, both here and when the parti code box suggests the
''' next lot number. The stock button replaces cSTOKLAR with whatever frmStokSelect2 returns.
''' </summary>
Public Class frmPartiLotItem
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' One record object for the life of the form; Kaydet overwrites its fields on every save
    ''' attempt, so nothing from a rejected attempt is cleared first.
    ''' </summary>
    Private cPARTILOT As New clsPARTILOT(True, False)
    ''' <summary>
    ''' Holds the last stock picked through cmdStokSelect_Click; the picker's own object replaces
    ''' this initial instance.
    ''' </summary>
    Private cSTOKLAR As New clsSTOKLAR(True, False)
    Private sto_kod As String

    ''' <summary>
    ''' Sizes the form to the primary screen's working area and pre-fills the date and stock code
    ''' before ShowDialog. The caller therefore resumes only after the dialog closes through Vazgeç
    ''' or a successful Kaydet.
    ''' </summary>
    Public Sub FormNew(ByVal sto_kod_ As String)
        sto_kod = sto_kod_
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        dtTarih.Value = Today
        txtStokKod.Text = sto_kod
        Me.ShowDialog()
    End Sub

#End Region

    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form stays open when Kaydet returns False, so the user can correct the reported field
    ''' and try again.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If Not Kaydet() Then Exit Sub
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False through the default result whenever any Exit Function runs. Checks run in
    ''' order and stop at the first failure, so only one message appears per attempt. The code
    ''' fields txtKod1 to txtKod10 and the description are not checked.
    ''' </summary>
    Private Function Kaydet() As Boolean

        ' Trim makes a box that holds only spaces count as empty.
        If Trim(txtPartiKodu.Text) = "" Then
            MsgBox("Lütfen Parti kodu giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Trim(txtStokKod.Text) = "" Then
            MsgBox("Lütfen Stok kodu giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The lot number is later placed directly into the duplicate-check query text, so it has
        ' to be a number there.
        If Not IsNumeric(txtLotNo.Text) Then
            MsgBox("Lot No sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtEn.Text) Then
            MsgBox("En sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtBoy.Text) Then
            MsgBox("Boy sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtYukseklik.Text) Then
            MsgBox("Yükseklik sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtSafiAgirlik.Text) Then
            MsgBox("Safi agırlık sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtOzgulAgirlik.Text) Then
            MsgBox("Özgul agırlık sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtDaraliAgirlik.Text) Then
            MsgBox("Daralı agırlık sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri1.Text) Then
            MsgBox("Kalite kontrol değeri 1 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri2.Text) Then
            MsgBox("Kalite kontrol değeri 2 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri3.Text) Then
            MsgBox("Kalite kontrol değeri 3 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri4.Text) Then
            MsgBox("Kalite kontrol değeri 4 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri5.Text) Then
            MsgBox("Kalite kontrol değeri 5 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri6.Text) Then
            MsgBox("Kalite kontrol değeri 6 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri7.Text) Then
            MsgBox("Kalite kontrol değeri 7 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri8.Text) Then
            MsgBox("Kalite kontrol değeri 8 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri9.Text) Then
            MsgBox("Kalite kontrol değeri 9 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtKaliteKontrolDegeri10.Text) Then
            MsgBox("Kalite kontrol değeri 10 sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' pl_fileid is set to the fixed value 153 on every save; the remaining fields are copied
        ' from the boxes as text.
        With Me.cPARTILOT
            .pl_fileid = 153
            .pl_son_kullanim_tar = dtTarih.Value
            .pl_partikodu = txtPartiKodu.Text
            .pl_lotno = txtLotNo.Text
            .pl_stokkodu = txtStokKod.Text
            .pl_aciklama = txtAciklama.Text
            .pl_En = txtEn.Text               'Graft parametreleri
            .pl_Boy = txtBoy.Text
            .pl_DaraliKilo = txtDaraliAgirlik.Text
            .pl_OzgulAgirlik = txtOzgulAgirlik.Text
            .pl_SafiKilo = txtSafiAgirlik.Text
            .pl_Yukseklik = txtYukseklik.Text
            .pl_kod1 = txtKod1.Text        'Graft parametreleri
            .pl_kod2 = txtKod2.Text
            .pl_kod3 = txtKod3.Text
            .pl_kod4 = txtKod4.Text
            .pl_kod5 = txtKod5.Text
            .pl_kod6 = txtKod6.Text
            .pl_kod7 = txtKod7.Text
            .pl_kod8 = txtKod8.Text
            .pl_kod9 = txtKod9.Text
            .pl_kod10 = txtKod10.Text

            .pl_olckalkdeg_deg1 = txtKaliteKontrolDegeri1.Text
            .pl_olckalkdeg_deg2 = txtKaliteKontrolDegeri2.Text
            .pl_olckalkdeg_deg3 = txtKaliteKontrolDegeri3.Text
            .pl_olckalkdeg_deg4 = txtKaliteKontrolDegeri4.Text
            .pl_olckalkdeg_deg5 = txtKaliteKontrolDegeri5.Text
            .pl_olckalkdeg_deg6 = txtKaliteKontrolDegeri6.Text
            .pl_olckalkdeg_deg7 = txtKaliteKontrolDegeri7.Text
            .pl_olckalkdeg_deg8 = txtKaliteKontrolDegeri8.Text
            .pl_olckalkdeg_deg9 = txtKaliteKontrolDegeri9.Text
            .pl_olckalkdeg_deg10 = txtKaliteKontrolDegeri10.Text

            ' Only the value 0 takes the local path; any other value goes to the server branch.
            If glb_OnlineStokKartlari = 0 Then  'Offline çalış
                Dim dbCommand As New SqlServerCe.SqlCeCommand
                dbCommand.Connection = dbConnCE
                ' MAX gives NULL when no row matches, and IfDBNull turns that into 0. If parti "A"
                ' already has lot 5 and the user enters 5, the query returns 5 and the save is
                ' refused.
                dbCommand.CommandText = "SELECT MAX(pl_lotno) as X FROM PARTILOT WITH (NOLOCK) WHERE pl_partikodu = @pl_partikodu AND pl_lotno =" & Me.cPARTILOT.pl_lotno & ""
                dbCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@pl_partikodu", txtPartiKodu.Text))
                Dim ExistLot As Integer = IfDBNull(dbCommand.ExecuteScalar, 0)
                dbCommand.Dispose()
                'Bu parti lottan varsa yüklenmesin
                If ExistLot > 0 Then
                    MsgBox("Aynı Parti-lot'tan var. Lütfen farklı Parti-lot giriniz!", MsgBoxStyle.Information)
                    Exit Function
                End If

                ' The transfer flag is set to 2 before the local insert. This path leaves Kaydet
                ' unset and reaches the Return True at the end.
                .bTransfer = 2 : .Insert_Local()
            Else
                ' bTempConn records whether dbConn was already open before the save; it is read
                ' after the transaction to decide whether to call StopDBConn.
                Dim bTempConn As Boolean
                If dbConn.State <> ConnectionState.Open Then
                    bTempConn = False
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                        Exit Function
                    End If
                Else
                    bTempConn = True
                End If
                ' The duplicate check and the upload share one transaction, so a refusal, a failed
                ' upload or an exception rolls back everything written in between.
                Dim dbTrans As SqlClient.SqlTransaction = dbConn.BeginTransaction(Data.IsolationLevel.ReadUncommitted)
                Try
                    Dim dbCommand2_ As New SqlClient.SqlCommand
                    dbCommand2_.Connection = dbConn
                    dbCommand2_.Transaction = dbTrans
                    ' COUNT gives 0 when nothing matches, so ExistLot is the number of rows that
                    ' already use this parti and lot pair.
                    dbCommand2_.CommandText = "SELECT COUNT(pl_lotno) as X FROM PARTILOT WITH (NOLOCK) WHERE pl_partikodu = @pl_partikodu AND pl_lotno =" & Me.cPARTILOT.pl_lotno & ""
                    dbCommand2_.Parameters.Add(New SqlClient.SqlParameter("@pl_partikodu", txtPartiKodu.Text))
                    Dim ExistLot As Integer = IfDBNull(dbCommand2_.ExecuteScalar, 0)
                    dbCommand2_.Dispose()
                    'Bu parti lottan varsa yüklenmesin
                    If ExistLot > 0 Then
                        dbTrans.Rollback()
                        MsgBox("Aynı Parti-lot'tan var. Lütfen farklı Parti-lot giriniz!", MsgBoxStyle.Information)
                        Exit Function
                    End If
                    ' The transaction is passed on so the upload's writes commit or roll back
                    ' together with the check. Kaydet becomes True only after a commit.
                    If .UploadToServer(dbTrans) Then
                        dbTrans.Commit()
                        Kaydet = True
                    Else
                        dbTrans.Rollback()
                    End If
                Catch ex As Exception
                    ' Any exception from the check or the upload rolls back, shows its message and
                    ' keeps the form open.
                    dbTrans.Rollback()
                    MsgBox("HATA(Kaydet): " & Err.Number & " " & Err.Description)
                End Try
                If bTempConn Then StopDBConn()
                ' Kaydet is still False after a rollback or an exception, so the function returns
                ' False and the form stays open.
                If Not Kaydet Then Exit Function
            End If
        End With
        ' Reached after the local insert, or after the server commit.
        Return True
    End Function

    ''' <summary>
    ''' Opens the stock picker with empty filter arguments. Only an OK result copies the chosen
    ''' stock's code and name into the boxes; any error is shown in a message box.
    ''' </summary>
    Private Sub cmdStokSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStokSelect.Click
        On Error GoTo hata
        Dim frmSelect As New frmStokSelect2

        With frmSelect
            .FormSelect("", "", "")
            If .Result = MsgBoxResult.Ok Then
                cSTOKLAR = .cSTOKLAR
                txtStokKod.Text = cSTOKLAR.sto_kod
                txtStokIsim.Text = cSTOKLAR.sto_isim
            End If
        End With
        ' The picker is disposed after its cSTOKLAR reference has been taken.
        frmSelect.Dispose() : frmSelect = Nothing

        Exit Sub
hata:
        MsgBox("HATA(cmdStokSelect_Click): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Suggests the next lot number: the highest existing lot for the typed parti code plus one, or
    ''' 1 when there are none. It runs on every focus loss and overwrites whatever is already in
    ''' txtLotNo.
    ''' </summary>
    Private Sub txtPartiKodu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPartiKodu.LostFocus

        On Error GoTo hata

        Dim tempLotNo As Long
        'Özel bir parametre olmadığından sistemde tanımlı tekrarlamayan max lot 
        'verebildiğimiz için kol üzerinde pil bitene kadar range oluşturduk!!!
        tempLotNo = 0

        ' Here only the value 1 reads from the server; every other value, 0 included, reads the
        ' local database.
        If glb_OnlineStokKartlari = 1 Then
            'Online çalış
            Dim bTempConn As Boolean
            If dbConn.State <> ConnectionState.Open Then
                bTempConn = False
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                    Exit Sub
                End If
            Else
                bTempConn = True
            End If
            Dim dbCommand_ As New SqlClient.SqlCommand
            dbCommand_.Connection = dbConn
            ' TOP 1 with descending lot order returns the same value as MAX. The upper bound
            ' 2147483647 is the largest Int32, so lots above that range are ignored.
            dbCommand_.CommandText = "SELECT TOP 1 pl_lotno FROM PARTILOT WITH (NOLOCK) WHERE pl_partikodu = @pl_partikodu AND pl_lotno <=2147483647 ORDER BY pl_partikodu DESC,pl_lotno DESC"
            dbCommand_.Parameters.Add(New SqlClient.SqlParameter("@pl_partikodu", txtPartiKodu.Text))
            ' An empty result comes back as DBNull, which becomes 0.
            tempLotNo = IfDBNull(dbCommand_.ExecuteScalar, 0)
            dbCommand_.Dispose()
            If bTempConn Then StopDBConn()
        Else
            'Offline çalış
            Dim dbCommand As New SqlServerCe.SqlCeCommand
            dbCommand.Connection = dbConnCE
            dbCommand.CommandText = "SELECT MAX(pl_lotno) as X FROM PARTILOT WITH (NOLOCK) WHERE pl_partikodu = @pl_partikodu AND pl_lotno <=2147483647 "
            dbCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@pl_partikodu", txtPartiKodu.Text))
            tempLotNo = IfDBNull(dbCommand.ExecuteScalar, 0)
            dbCommand.Dispose()
        End If


        ' tempLotNo is a Long, so adding one to 2147483647 does not overflow. With existing lots 3
        ' and 7 the box shows 8.
        tempLotNo += 1
        txtLotNo.Text = tempLotNo.ToString

        Exit Sub

hata:
        MsgBox("HATA(txtPartiKodu_LostFocus): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Toggles the on-screen keyboard; On Error Resume Next ignores any error raised while toggling
    ''' it.
    ''' </summary>
    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub
End Class
