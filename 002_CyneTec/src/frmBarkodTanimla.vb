' A modal form that links a barcode to a stock item and, where the stock uses them, a unit, size
' and color, then saves that link. When glb_OnlineStokKartlari is 1 the save goes to the remote
' SQL Server inside a transaction; otherwise it goes to the local SQL Server CE database. FormNew
' preloads the barcode, picks a type from its length and blocks in ShowDialog. Choosing a stock
' fills cSTOKLAR and then the unit, size and color combos, whose positions the save turns into
' pointers. Callers read Result after FormNew returns.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmBarkodTanimla
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Cancel, so any close other than a completed save reports Cancel to the caller.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Holds the chosen stock; until a stock is picked, sto_RECno is 0 and the save refuses to run.
    ''' </summary>
    Dim cSTOKLAR As New clsSTOKLAR(True, False)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Index 5 is also the fallback that FormNew uses for barcode lengths other than 13 or 8.
        cboBarcodeType.SelectedIndex = 5
    End Sub

    Public Sub FormNew(ByVal sBarcode As String)
        txtBarcode.Text = sBarcode
        ' For example, a 13-character code selects index 0 and an 8-character code selects index
        ' 1, matching the EAN-13 and EAN-8 length checks in cmdKaydet_Click. A 12-character code
        ' falls back to index 5, which the save does not length-check.
        Select Case sBarcode.Length
            Case 13
                cboBarcodeType.SelectedIndex = 0
            Case 8
                cboBarcodeType.SelectedIndex = 1
            Case Else
                cboBarcodeType.SelectedIndex = 5
        End Select
        ' ShowDialog blocks, so FormNew returns only after the form closes and Result has been
        ' set.
        Me.ShowDialog()
    End Sub

    Private Sub cmdVazgec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmBarkodTanimla_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Adds each non-empty unit name in the order unit 1 to 4. The first item is preselected only
    ''' when unit 1 has a name. With no stock code the combo stays empty, and the save then skips
    ''' the unit check because Items.Count is 0.
    ''' </summary>
    Private Sub LoadCombo_Birimler()

        cboBirim.Items.Clear()

        With cSTOKLAR
            If .sto_kod = "" Then Exit Sub
            If .sto_birim1_ad <> "" Then Call cboBirim.Items.Add(.sto_birim1_ad) : cboBirim.SelectedIndex() = 0
            If .sto_birim2_ad <> "" Then Call cboBirim.Items.Add(.sto_birim2_ad)
            If .sto_birim3_ad <> "" Then Call cboBirim.Items.Add(.sto_birim3_ad)
            If .sto_birim4_ad <> "" Then Call cboBirim.Items.Add(.sto_birim4_ad)
        End With

    End Sub

    ''' <summary>
    ''' Fills the size and color combos so that combo index k corresponds to column kirilim_(k+1).
    ''' The save relies on this by storing SelectedIndex + 1 as the pointer. For example, picking
    ''' the third size (index 2) stores a size pointer of 3, which is bdn_kirilim_3.
    ''' </summary>
    Private Sub LoadComboRenkBeden()

        Dim i As Long
        Dim bConnStarted As Boolean

        cboBeden.Items.Clear()
        cboRenk.Items.Clear()

        ' Exits with both combos empty only when neither size nor color tracking is used. The save
        ' then skips both selection checks.
        If cSTOKLAR.sto_bedenli_takip = enmBedenliTakip.Farksiz And cSTOKLAR.sto_renkDetayli = enmRenkDetayli.Farksiz Then
            Exit Sub
        End If

        If glb_OnlineStokKartlari = 1 Then

            ' bConnStarted records whether this method opened the remote connection, so that it
            ' closes only a connection it opened itself.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak server bağlantısı kurulamadı!")
                    Exit Sub
                Else
                    bConnStarted = True
                End If
            End If

            Dim cmdMain As New SqlClient.SqlCommand
            Dim dtrMain As SqlClient.SqlDataReader

            cmdMain.Connection = dbConn

            ' Under Option Strict Off the enum value is tested as a Boolean, so any nonzero value
            ' runs the size query.
            If cSTOKLAR.sto_bedenli_takip Then

                cmdMain.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @bdn_kodu"
                cmdMain.Parameters.Clear()
                cmdMain.Parameters.Add(New SqlParameter("@bdn_kodu", cSTOKLAR.sto_beden_kodu & ""))
                dtrMain = cmdMain.ExecuteReader

                If dtrMain.Read = True Then
                    For i = 1 To 40
                        ' On the remote path all 40 columns are added, including blank ones, which
                        ' can leave empty entries in the combo. Combo positions still match the
                        ' column numbers.
                        cboBeden.Items.Add(CStr(IfDBNull(dtrMain.Item("bdn_kirilim_" & i), "")))
                    Next i
                End If

                dtrMain.Close()

            End If

            If cSTOKLAR.sto_renkDetayli Then

                cmdMain.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @rnk_kodu"
                cmdMain.Parameters.Clear()
                cmdMain.Parameters.Add(New SqlParameter("@rnk_kodu", cSTOKLAR.sto_renk_kodu & ""))
                dtrMain = cmdMain.ExecuteReader

                If dtrMain.Read = True Then
                    For i = 1 To 60
                        cboRenk.Items.Add(CStr(IfDBNull(dtrMain.Item("rnk_kirilim_" & i), "")))
                    Next i
                End If

                dtrMain.Close()

            End If

            ' A connection that was already open before this method ran is left open.
            If bConnStarted Then
                StopDBConn()
            End If

        Else

            If cSTOKLAR.sto_bedenli_takip Then

                Dim cmdMain As New SqlCeCommand
                Dim dtrMain As SqlCeDataReader

                cmdMain.Connection = dbConnCE
                cmdMain.CommandText = "SELECT * FROM STOK_BEDEN_TANIMLARI WHERE bdn_kodu = @bdn_kodu"
                cmdMain.Parameters.Add(New SqlCeParameter("@bdn_kodu", cSTOKLAR.sto_beden_kodu & ""))
                dtrMain = cmdMain.ExecuteReader

                If dtrMain.Read = True Then
                    For i = 1 To 40
                        ' On the local path the loop stops at the first blank column, so only the
                        ' leading filled sizes appear. Index-to-column alignment is kept because
                        ' only the tail is cut off.
                        If IfDBNull(dtrMain.Item("bdn_kirilim_" & i), "") = "" Then Exit For
                        cboBeden.Items.Add(CStr(IfDBNull(dtrMain.Item("bdn_kirilim_" & i), "")))
                    Next i
                End If

                dtrMain.Close()
                dtrMain.Dispose()
                cmdMain.Dispose()

            End If

            If cSTOKLAR.sto_renkDetayli Then

                Dim cmdMain As New SqlCeCommand
                Dim dtrMain As SqlCeDataReader

                cmdMain.Connection = dbConnCE
                cmdMain.CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_kodu = @rnk_kodu"
                cmdMain.Parameters.Add(New SqlCeParameter("@rnk_kodu", cSTOKLAR.sto_renk_kodu & ""))
                dtrMain = cmdMain.ExecuteReader

                If dtrMain.Read = True Then
                    For i = 1 To 60
                        If IfDBNull(dtrMain.Item("rnk_kirilim_" & i), "") = "" Then Exit For
                        cboRenk.Items.Add(CStr(IfDBNull(dtrMain.Item("rnk_kirilim_" & i), "")))
                    Next i
                End If

                dtrMain.Close()
                dtrMain.Dispose()
                cmdMain.Dispose()

            End If

        End If

    End Sub

    ''' <summary>
    ''' cSTOKLAR must be replaced before the two Load calls, because both read it to rebuild the
    ''' combos. A cancelled picker leaves the current stock and combos unchanged.
    ''' </summary>
    Private Sub cmdStokSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStokSelect.Click

        Dim frm As New frmStokSelect2
        With frm
            Call .FormSelect("", "", "")
            If .Result = MsgBoxResult.Ok Then
                cSTOKLAR = .cSTOKLAR
                txtKod.Text = cSTOKLAR.sto_kod
                txtIsim.Text = cSTOKLAR.sto_isim
                Call LoadCombo_Birimler()
                Call LoadComboRenkBeden()
            End If
            .Dispose()
        End With
        frm = Nothing

    End Sub

    Private Sub cmdKaydet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKaydet.Click
        ' This handler covers validation, the local path and the duplicate check. It is swapped
        ' for Hata only once a transaction is about to begin.
        On Error GoTo HataGenel

        Dim bExistRec As Boolean = False
        Dim cmdMainCE As New SqlServerCe.SqlCeCommand
        Dim cmdMainSQL As New SqlClient.SqlCommand
        Dim dtrCEBarkod As SqlCeDataReader
        Dim dtrSQLBarkod As SqlDataReader
        Dim transSQL As SqlTransaction
        Dim bConnStarted As Boolean, iCEBedenPointer As Long, iCERenkPointer As Long
        Dim cBARKOD_TANIM As clsBARKOD_TANIMLARI

        bConnStarted = False
        cBARKOD_TANIM = New clsBARKOD_TANIMLARI(True, False)

        ' The checks run in order and the first failure shows a message and leaves the form open
        ' with Result unchanged.
        If cboBarcodeType.SelectedIndex < 0 Then
            MsgBox("Lütfen barkod tipini seçiniz!")
            Exit Sub
        End If

        If cboBarcodeType.SelectedIndex = 0 And txtBarcode.Text.Length <> 13 Then
            MsgBox("EAN-13 te Barkod uzunluğu 13 karakter olmalı!")
            Exit Sub
        End If

        If cboBarcodeType.SelectedIndex = 1 And txtBarcode.Text.Length <> 8 Then
            MsgBox("EAN-8 de Barkod uzunluğu 8 karakter olmalı!")
            Exit Sub
        End If

        If cSTOKLAR.sto_RECno = 0 Then
            MsgBox("Lütfen bir stok seçiniz!")
            Exit Sub
        End If

        ' A unit is required only when the stock defines at least one unit name.
        If cboBirim.Items.Count > 0 And cboBirim.SelectedIndex < 0 Then
            MsgBox("Lütfen bir birim seçiniz!")
            Exit Sub
        End If

        If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz And cboBeden.SelectedIndex < 0 Then
            MsgBox("Lütfen beden seçiniz!")
            Exit Sub
        End If

        If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz And cboRenk.SelectedIndex < 0 Then
            MsgBox("Lütfen renk seçiniz!")
            Exit Sub
        End If

        If glb_OnlineStokKartlari = 0 Then

            cmdMainCE.Connection = dbConnCE
            cmdMainCE.CommandText = "SELECT * FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"
            cmdMainCE.Parameters.Add(New SqlCeParameter("@bar_kodu", txtBarcode.Text))
            dtrCEBarkod = cmdMainCE.ExecuteReader

            ' Any existing row with the same bar_kodu counts as a duplicate, whichever stock it
            ' belongs to.
            If dtrCEBarkod.Read = True Then
                bExistRec = True
            End If

            dtrCEBarkod.Close()
            dtrCEBarkod.Dispose()
            cmdMainCE.Dispose()

            If bExistRec Then
                MsgBox("Aynı barkod tanımından başka bir kayıt var!")
                Exit Sub
            End If

            If cSTOKLAR.sto_bedenli_takip Then
                ' The pointer is the 1-based combo position, and it is 0 when the stock does not
                ' track sizes.
                iCEBedenPointer = cboBeden.SelectedIndex + 1
            Else
                iCEBedenPointer = 0
            End If

            If cSTOKLAR.sto_renkDetayli Then
                iCERenkPointer = cboRenk.SelectedIndex + 1
            Else
                iCERenkPointer = 0
            End If

            cBARKOD_TANIM.bar_fileid = 15
            cBARKOD_TANIM.bar_kodu = txtBarcode.Text
            cBARKOD_TANIM.bar_stokkodu = cSTOKLAR.sto_kod
            ' The helper receives the displayed unit name rather than the combo index.
            cBARKOD_TANIM.bar_birimpntr = BirimPointerFrom_clsSTOKLAR(cSTOKLAR, cboBirim.Text)
            cBARKOD_TANIM.bar_bedenpntr = iCEBedenPointer
            cBARKOD_TANIM.bar_renkpntr = iCERenkPointer
            cBARKOD_TANIM.bar_barkodtipi = cboBarcodeType.SelectedIndex
            ' bTransfer is set only on this local path; the server path does not assign it.
            cBARKOD_TANIM.bTransfer = 2
            ' The local insert runs outside any transaction, so an error here goes to HataGenel
            ' with no rollback.
            Call cBARKOD_TANIM.Insert_Local()

        Else

            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Sub
                Else
                    bConnStarted = True
                End If
            End If

            cmdMainSQL.Connection = dbConn
            cmdMainSQL.CommandText = "SELECT * FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"
            cmdMainSQL.Parameters.Add(New SqlParameter("@bar_kodu", txtBarcode.Text))
            dtrSQLBarkod = cmdMainSQL.ExecuteReader

            If dtrSQLBarkod.Read = True Then
                bExistRec = True
            End If

            dtrSQLBarkod.Close()

            If bExistRec Then
                MsgBox("Aynı barkod tanımından başka bir kayıt var!")
                ' The connection is closed on this early exit as well, but only if this handler
                ' opened it.
                If bConnStarted Then StopDBConn()
                Exit Sub
            End If

            If cSTOKLAR.sto_bedenli_takip Then
                iCEBedenPointer = cboBeden.SelectedIndex + 1
            Else
                iCEBedenPointer = 0
            End If

            If cSTOKLAR.sto_renkDetayli Then
                iCERenkPointer = cboRenk.SelectedIndex + 1
            Else
                iCERenkPointer = 0
            End If

            ' From here on, failures go to Hata so that a started transaction is rolled back.
            On Error GoTo Hata
            ' transSQL stays Nothing if BeginTransaction fails, which is why Hata tests it before
            ' rolling back.
            transSQL = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)

            cBARKOD_TANIM.bar_fileid = 15
            cBARKOD_TANIM.bar_kodu = txtBarcode.Text
            cBARKOD_TANIM.bar_stokkodu = cSTOKLAR.sto_kod
            cBARKOD_TANIM.bar_birimpntr = BirimPointerFrom_clsSTOKLAR(cSTOKLAR, cboBirim.Text)
            cBARKOD_TANIM.bar_bedenpntr = iCEBedenPointer
            cBARKOD_TANIM.bar_renkpntr = iCERenkPointer
            cBARKOD_TANIM.bar_barkodtipi = cboBarcodeType.SelectedIndex
            ' The upload runs inside transSQL, and nothing is committed until the next line
            ' succeeds.
            cBARKOD_TANIM.UploadToServer(transSQL)

            transSQL.Commit()
            If bConnStarted Then StopDBConn()

        End If

        ' This line is reached only after either save path completes without raising an error.
        Result = MsgBoxResult.Ok
        Me.Close()

        Exit Sub

' Rolls back the server write, reports the error and closes only a connection this handler opened.
' The form stays open for another attempt.
Hata:
        If transSQL IsNot Nothing Then transSQL.Rollback()
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description & vbCrLf & "Yapılan işlemler geri alındı!")
        If bConnStarted Then StopDBConn()
        Exit Sub

' Handles errors raised before the transaction, including a failed local insert, and leaves Result
' as it was.
HataGenel:
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
        If bConnStarted Then StopDBConn()

    End Sub
End Class
