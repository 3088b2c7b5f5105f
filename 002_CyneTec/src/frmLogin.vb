' Full-screen modal password prompt: FormShow stores the expected password and blocks in
' ShowDialog, after which the caller reads Result, which is Ok only if the typed text matched
' exactly.
Imports Microsoft.WindowsCE.Forms
Public Class frmLogin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays Cancel when the form closes any way other than a correct password.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Dim sPassword As String
    Public Function FormShow(ByVal sPassword_ As String)
        sPassword = sPassword_
        ShowDialog()
    End Function

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub btnGiris_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGiris.Click
        ' Case-sensitive exact comparison; on mismatch the dialog stays open for another attempt.
        If txtPassword.Text <> sPassword Then
            MsgBox("Şifre hatalı!", MsgBoxStyle.Information)
        Else
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' Any error while toggling the soft input panel is ignored.
        On Error Resume Next
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub
End Class
