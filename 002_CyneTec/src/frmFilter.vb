' A modal date-range dialog that appends date conditions to the public sFilter string and reports
' OK or Cancel through Result. FormShow resets both pickers to today's date, presets Result to
' Cancel and blocks in ShowDialog, after which the caller reads Result and sFilter. Each checkbox
' click toggles its picker's enabled state, and cmdTamam adds a clause only for checked bounds,
' comparing cha_tarihi when glb_OnlineCariKart is 1 and car_tarih otherwise.
Partial Public Class frmFilter

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public sFilter As String
    Public Result As MsgBoxResult

    Public Function FormShow(ByVal Caption As String)
        Dim d As Date

        d = Now
        dtTarihBaslama.Value = d.Date
        dtTarihBitis.Value = d.Date

        ' Presetting Cancel means closing the window without pressing either button still reads as
        ' cancelled.
        Result = MsgBoxResult.Cancel
        Me.ShowDialog()
    End Function

    Private Sub chkBaslama_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBaslama.CheckStateChanged
    End Sub

    Private Sub chkBaslama_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBaslama.Click
        ' This flips the current state rather than copying Checked, so the picker tracks the box
        ' only if both start in matching states.
        dtTarihBaslama.Enabled = Not dtTarihBaslama.Enabled
    End Sub

    Private Sub chkBitis_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBitis.CheckStateChanged
    End Sub

    Private Sub chkBitis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBitis.Click
        dtTarihBitis.Enabled = Not dtTarihBitis.Enabled
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTamam.Click
        If (glb_OnlineCariKart = 1) Then
            ' sFilter is appended to rather than reset, so conditions from an earlier OK stay in
            ' the string.
            If chkBaslama.Checked Then sFilter = sFilter & "AND cha_tarihi>=" & sStartDate(dtTarihBaslama.Value.Date)
            If chkBitis.Checked Then sFilter = sFilter & "AND cha_tarihi<=" & sEndDate(dtTarihBitis.Value.Date)
        Else
            If chkBaslama.Checked Then sFilter = sFilter & "AND car_tarih>=" & sStartDate(dtTarihBaslama.Value.Date)
            If chkBitis.Checked Then sFilter = sFilter & "AND car_tarih<=" & sEndDate(dtTarihBitis.Value.Date)
        End If

        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub dtYilBitis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dtAyBitis_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' Any error raised while toggling the input panel is ignored.
        On Error Resume Next

        If InputPanel1.Enabled Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub
End Class
