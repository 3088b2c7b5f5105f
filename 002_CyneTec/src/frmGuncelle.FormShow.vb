' Runs the data-download form, where local SQL CE data is refreshed. FormShow sets which controls
' are visible, ticks the system-objects box from a stored setting, and shows the form modally.
' Closing is refused while bProses is set; otherwise the selection state is saved. Stock balances
' are downloaded only after a check finds no unsent header rows (bTransfer=0) in the local tables.
' A timer mirrors the shared glb_Proses counters into the progress bar, and the stop button raises
' the shared cancel flag.
Imports System.Data.SqlServerCe

Partial Public Class frmGuncelle
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "


#End Region

    Public Sub FormShow(ByVal ShowTumKart As Boolean)
        ' On desktop, or when ShowTumKart is True, only the all-cards button shows; otherwise the
        ' selection panel, its scrollbar and the selected-items button appear instead.
        If ShowTumKart Or DetectPlatform.Platform.IsDesktopWindows Then
            Panel1.Visible = False
            VScrollBar1.Visible = False
            cmdSeciliOlanlariIndir.Visible = False
            cmdTumKartBilgileriniIndir.Visible = True
        Else
            Panel1.Visible = True
            VScrollBar1.Visible = True
            cmdSeciliOlanlariIndir.Visible = True
            cmdTumKartBilgileriniIndir.Visible = False
        End If

        ' The box is only ever ticked here, never cleared, so a setting other than 1 leaves its
        ' designer state.
        If GetSetting("glb_bDownloadSysObjects", 0) = 1 Then
            Me.chkDownloadSysObjects.Checked = True
        End If
        ' ShowDialog blocks, so FormShow returns only once the form has closed.
        ShowDialog()

    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub

    Private Sub frmGuncelle_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Save_SeciliDurum runs only on a close that is allowed to proceed.
        If bProses Then
            e.Cancel = True
            MsgBox("İşlem devam ediyor çıkamazsınız!", MsgBoxStyle.Information)
        Else
            Call Save_SeciliDurum()
        End If
    End Sub

    Private Function IfAllClflineAreTransferredCariBakiyeIndir()
        CariBakiyeIndir()
    End Function

    Private Function IfAllAreTransferredStokBakiyeIndir()
        ' A failed check also returns False, so the user sees the error box and then this message.
        If IsAllStokHareketAreTransferred() = False Then
            MsgBox("Stok Bakiyelerini indirebilmeniniz için önce gönderilmemiş verileri göndermelisiniz !", MsgBoxStyle.Information)
            Exit Function
        End If
        StokBakiyeIndir()
    End Function

    Private Function IsAllCariHareketAreTransferred() As Boolean
        On Error GoTo ErrHandler
        Dim NewCari As New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
        Dim SqlCommand As SqlCeCommand
        Dim Retval As Boolean = True
        Dim myreader As SqlCeDataReader
        SqlCommand = New SqlCeCommand
        SqlCommand.Connection = dbConnCE
        ' Any returned row turns the result False; with zero rows it stays True.
        SqlCommand.CommandText = "SELECT bTransfer FROM CARI_HESAP_HAREKETLERI WHERE  bTransfer=0"
        myreader = SqlCommand.ExecuteReader

        While myreader.Read
            Retval = False
        End While
        myreader.Close()
        myreader.Dispose()
        SqlCommand.Dispose()
        Return Retval
' After an error the result is False, so balances are not downloaded while the state of unsent
' rows is unknown.
ErrHandler:
        If IsNothing(myreader) = False Then
            myreader.Close()
        End If
        SqlCommand.Dispose()
        MsgBox("(IsAllCariHareketAreTransferred) Hata:" & Err.Number & "-" & Err.Description)
        Return False

    End Function
    Private Function IsAllStokHareketAreTransferred() As Boolean
        On Error GoTo ErrHandler
        Dim NewSTOK As New clsSTOK_HAREKETLERI(False, False, "STOK_HAREKETLERI")
        Dim NewCari As New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
        Dim SqlCommand As SqlCeCommand
        Dim Retval As Boolean = True
        Dim myreader As SqlCeDataReader
        SqlCommand = New SqlCeCommand
        SqlCommand.Connection = dbConnCE


        ' Three queries share one command, and any row from any of them makes the result False.
        ' This one covers unsent account header rows of document type 63 or 0.
        SqlCommand.CommandText = "SELECT bTransfer FROM CARI_HESAP_HAREKETLERI WHERE  cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer=0"
        myreader = SqlCommand.ExecuteReader

        While myreader.Read
            Retval = False
        End While
        myreader.Close()
        myreader.Dispose()

        ' Covers unsent stock header rows of document type 1 or 13.
        SqlCommand.CommandText = "SELECT bTransfer FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer=0"
        myreader = SqlCommand.ExecuteReader
        While myreader.Read
            Retval = False
        End While
        myreader.Close()
        myreader.Dispose()


        ' Covers unsent stock header rows of document type 2.
        SqlCommand.CommandText = "SELECT bTransfer FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_satirno = 0 And sth_evraktip = 2) AND bTransfer=0"
        myreader = SqlCommand.ExecuteReader
        While myreader.Read
            Retval = False
        End While

        myreader.Close()
        myreader.Dispose()
        SqlCommand.Dispose()
        Return Retval
' On any error the reader is closed if it was opened, and False is returned.
ErrHandler:
        If IsNothing(myreader) = False Then
            myreader.Close()
        End If
        MsgBox("(IsAllStokHareketAreTransferred) Hata:" & Err.Number & "-" & Err.Description)

        Return False
    End Function


    Private Sub cmdDURDUR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDURDUR.Click
        ' Only the shared flag is set here; the running work decides when to stop. The message is
        ' prepended, so the newest entry appears first.
        glb_ProsesCanceled = True
        txtState.Text = "İşlem durduruldu." & vbCrLf & txtState.Text
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Maximum is set before Value so that Value does not exceed the bar's previous maximum.
        If glb_ProsesMaxRecord > 0 Then
            ProgressBar1.Maximum = glb_ProsesMaxRecord
            ProgressBar1.Value = glb_ProsesActiveRecord
        Else
            ProgressBar1.Value = 0
        End If
        ' DoEvents processes pending window messages during the tick.
        Application.DoEvents()
        If ProgressBar1.Maximum <> 0 Then
            ' For example, 250 of 1000 gives 25 rounded, shown as "25.0%" and "250/1000".
            lblPercent.Text = Format(Math.Round(ProgressBar1.Value / ProgressBar1.Maximum * 100, 2), "#,##0.0") & "%"
            lblKalan.Text = glb_ProsesActiveRecord.ToString & "/" & glb_ProsesMaxRecord.ToString
        End If
    End Sub
End Class
