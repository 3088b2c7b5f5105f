' Validates the port and working-year fields, then saves and closes the form, keeping it open with
' a message when a check or the save fails.
Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If IsNumeric(txtPort.Text) = False Then
            MsgBox("Port numarası sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If IsNumeric(txtCalisYili.Text) = False Then
            MsgBox("Çalışma yılı sayısal olmak zorundadır!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Inclusive bounds: 2009 is rejected, while 2010 and 2050 pass. The earlier IsNumeric
        ' check keeps CLng from failing here.
        If (CLng(txtCalisYili.Text) >= 2010 And CLng(txtCalisYili.Text) <= 2050) = False Then
            MsgBox("Çalışma yılı güncel bir tarihe ait olmalı!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Only saving and closing are trapped, so on error the form stays open.
        On Error GoTo cmdKaydetClickErr
        Call AyarlariKaydet()
        Me.Close()
        Exit Sub
cmdKaydetClickErr:
        MsgBox("cmdKaydetClick!Kayıt sırasında hata oluştu!", MsgBoxStyle.Information)
    End Sub

End Class
