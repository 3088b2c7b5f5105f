Public Class frmSifre

    ''' <summary>
    ''' Stays Cancel unless the typed text matched the password, so closing by İptal or the window
    ''' box reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Dim sSifre As String

    ''' <summary>
    ''' Blocks until the form closes; read Result afterwards.
    ''' </summary>
    Public Sub FormEnter(ByVal sSifre_ As String)
        sSifre = sSifre_
        Me.ShowDialog()
    End Sub

    Private Sub btnTamam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        ' A wrong password leaves the form open for another try.
        If txtSifre.Text <> sSifre Then
            MsgBox("Şifre hatalı!", MsgBoxStyle.Information)
            txtSifre.SelectAll()
            txtSifre.Focus()
        Else
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    Private Sub btnIptal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIptal.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub
End Class
