''' <summary>
''' Dialog for resetting the local database. A keyboard button switches the input panel on and off.
''' The create button checks the password box against a fixed value, asks the user to confirm, calls
''' CreateLocalDatabase and writes a success or failure message into txtDebug.
''' </summary>
Public Class frmAyarlar_YerelVeriTabani
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        ' Flips InputPanel1.Enabled on each click, and any error from the panel is ignored.
        If Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub
    Private Sub cmdCreateDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateDatabase.Click
        ' A wrong password stops the reset before the confirmation prompt appears.
        If txtSifre.Text <> "12345678" Then MsgBox("Şifre yanlış!") : Exit Sub

        ' Only a Yes answer goes on to recreate the database. Any other answer leaves without
        ' changes.
        If MsgBox("Database bilgileri sıfırlanacak ve yeniden yaratılacaktır", MsgBoxStyle.OkOnly + MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "UYARI!") = vbYes Then
            If CreateLocalDatabase() = True Then
                txtDebug.Text = "Veri tabanı başarı bir şekilde sıfırlandı."
            Else
                txtDebug.Text = "İşlem başarısız oldu!"
            End If
        Else
            Exit Sub
        End If

    End Sub
    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub
End Class
