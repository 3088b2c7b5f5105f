Imports System.Data.SqlServerCe
Public Class frmPrintDesigners

    ''' <summary>
    ''' Stays Cancel unless Tamam picked a design, so closing the form any other way reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' The chosen design name (the download keeps it as &lt;exe dir&gt;\&lt;name&gt;.xml); "" unless Ok.
    ''' </summary>
    Public ReportName As String = ""
    Private nEvrakTuru As Integer

    ''' <summary>
    ''' Lists the designs of this document type (a typAnaEvrakTuru or typYazdirmaSablonu value) in
    ''' the local tbPrintDesigns and blocks until the form closes; read Result and ReportName after.
    ''' </summary>
    Public Sub FormShow(ByVal nEvrakTuru_ As Integer)
        On Error GoTo HATA
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        nEvrakTuru = nEvrakTuru_
        lstDizayn.Items.Clear()

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT prn_dizayn_adi FROM tbPrintDesigns WHERE prn_ana_evrak_turu = @Tur ORDER BY prn_dizayn_adi"
        cmd.Parameters.AddWithValue("@Tur", nEvrakTuru)
        dr = cmd.ExecuteReader()
        Do While dr.Read
            lstDizayn.Items.Add(IfDBNull(dr("prn_dizayn_adi"), ""))
        Loop
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        Me.ShowDialog()
        Exit Sub
HATA:
        MsgBox("(FormShow) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub lstDizayn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDizayn.SelectedIndexChanged
        If lstDizayn.SelectedIndex >= 0 Then txtDizaynAdi.Text = lstDizayn.SelectedItem
    End Sub

    ''' <summary>
    ''' A name typed that is not in the list yet is added to tbPrintDesigns for this document type,
    ''' so the next download (Update_PrinterDesign) fetches its design file.
    ''' </summary>
    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        On Error GoTo HATA
        Dim cmd As SqlCeCommand
        Dim sAd As String = Trim(txtDizaynAdi.Text)

        If sAd = "" Then Exit Sub

        If Not lstDizayn.Items.Contains(sAd) Then
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "INSERT INTO tbPrintDesigns (prn_RECno, prn_lastup_date, prn_ana_evrak_turu, prn_dizayn_adi) " & _
                              "VALUES (0, @Tarih, @Tur, @Ad)"
            cmd.Parameters.AddWithValue("@Tarih", DateSerial(1900, 1, 1))
            cmd.Parameters.AddWithValue("@Tur", nEvrakTuru)
            cmd.Parameters.AddWithValue("@Ad", sAd)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If

        ReportName = sAd
        Result = MsgBoxResult.Ok
        Me.Close()
        Exit Sub
HATA:
        MsgBox("(Tamam) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
End Class
