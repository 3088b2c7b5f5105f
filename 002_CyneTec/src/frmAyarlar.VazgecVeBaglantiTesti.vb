' Backs the settings form's cancel button, which closes the form, and its connection test, which
' opens a SQL connection from the entered fields and reports whether it opened.
Imports System.Data.SqlClient
Imports CyneTec.modMain

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region "Form Fields Events.."

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub cmdConnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnTest.Click
        On Error GoTo Err
        ' The port is checked before CLng converts it. A numeric value too large for Long still
        ' fails there and goes to the error handler.
        If IsNumeric(txtPort.Text) = False Then
            MsgBox("Port numarası sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Return
        End If
        Dim cnnL As SqlConnection
        cnnL = ConnectSQL(txtServer.Text, CLng(txtPort.Text), txtDatabase.Text, txtDBUserName.Text, txtDBPassword.Text)
        If cnnL.State <> ConnectionState.Open Then
            MsgBox("Uzak server a bağlanılamadı!", MsgBoxStyle.Information)
        Else
            MsgBox("Bağlantı başarılı : )")
        End If
        cnnL.Close()
        cnnL = Nothing
        ' Without this exit, the success path would fall into the error handler below.
        Exit Sub
Err:
        MsgBox("Bağlantı hatası! :(" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)
    End Sub
#End Region

End Class
