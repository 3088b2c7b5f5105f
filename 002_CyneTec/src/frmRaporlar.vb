''' <summary>
''' Presents a full-screen menu of three end-of-day reports. Each report button runs the same
''' sequence. It opens a reader on dbConnCE using a query string from modMikro, then passes that
''' open reader to a new frmPrintPreview through FormPrint together with a report-definition global.
''' Only after FormPrint returns are the preview form, reader and command released. The
''' glb_bPrintPreview setting decides whether FormPrint gets preview set to True. Any error closes
''' whatever was opened and shows the error number and description in a message box.
''' </summary>
Public Class frmRaporlar

    Public Sub FormShow()

        ' Sizes the dialog to the primary screen's working area, which excludes the taskbar,
        ' before showing it modally.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        Me.ShowDialog()
    End Sub


    Private Sub cmdGunSonuTahsilatRaporu_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGunSonuTahsilatRaporu.Click
        On Error GoTo Hata_Renamed

        Dim bPreview As Boolean = False

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dataread As SqlServerCe.SqlCeDataReader
        Dim PrintForm As frmPrintPreview = Nothing

        cmd.Connection = dbConnCE
        cmd.CommandText = modMikro.GetCariTahsilatQuery

        ' The reader is handed over still open, so FormPrint must finish reading it before the
        ' Close calls below.
        dataread = cmd.ExecuteReader

        PrintForm = New frmPrintPreview

        ' Only the value 1 turns preview on; any other value, including 0, passes False.
        If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False

        PrintForm.FormPrint(glb_RptCariDokumTahsilat, dataread, True, False, bPreview)

        PrintForm.Dispose()
        PrintForm = Nothing

        dataread.Close()
        dataread.Dispose()
        cmd.Dispose()

        Exit Sub

' The reader and preview form are released only if they were created before the failure; the
' command always exists because it was created at declaration.
Hata_Renamed:

        If Not IsNothing(dataread) Then dataread.Close()
        If Not IsNothing(PrintForm) Then PrintForm.Dispose()
        cmd.Dispose()
        MsgBox("(cmdGunSonuTahsilatRaporu_Click_1) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub cmdGunSonuSatisRaporu_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGunSonuSatisRaporu.Click
        On Error GoTo Hata
        Dim bPreview As Boolean = False

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dataread As SqlServerCe.SqlCeDataReader
        Dim PrintForm As frmPrintPreview = Nothing

        cmd.Connection = dbConnCE
        ' Same sequence as the collection report, but with the day-end sales query and
        ' glb_RptGunSonuSatis.
        cmd.CommandText = modMikro.GetGunSonuSatisQuery

        dataread = cmd.ExecuteReader

        PrintForm = New frmPrintPreview

        If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False

        PrintForm.FormPrint(glb_RptGunSonuSatis, dataread, True, False, bPreview)

        PrintForm.Dispose()
        PrintForm = Nothing

        dataread.Close()
        dataread.Dispose()
        cmd.Dispose()

        Exit Sub
Hata:

        If Not IsNothing(dataread) Then dataread.Close()
        If Not IsNothing(PrintForm) Then PrintForm.Dispose()
        cmd.Dispose()
        ' This message is labelled "(Yazdir)" rather than with the handler name that the other two
        ' handlers use.
        MsgBox("(Yazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub cmdgunSonuRaporu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdgunSonuRaporu.Click
        On Error GoTo Hata_Renamed
        Dim bPreview As Boolean = False

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dataread As SqlServerCe.SqlCeDataReader
        Dim PrintForm As frmPrintPreview = Nothing

        cmd.Connection = dbConnCE
        ' Same sequence again, with the general day-end query and glb_RptGunSonu.
        cmd.CommandText = modMikro.GetGunSonuQuery

        dataread = cmd.ExecuteReader

        PrintForm = New frmPrintPreview

        If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False

        PrintForm.FormPrint(glb_RptGunSonu, dataread, True, False, bPreview)

        PrintForm.Dispose()
        PrintForm = Nothing

        dataread.Close()
        dataread.Dispose()
        cmd.Dispose()

        Exit Sub

Hata_Renamed:

        If Not IsNothing(dataread) Then dataread.Close()
        If Not IsNothing(PrintForm) Then PrintForm.Dispose()
        cmd.Dispose()
        MsgBox("(cmdgunSonuRaporu_Click) Hata:" & Err.Number & "-" & Err.Description)

    End Sub


End Class
