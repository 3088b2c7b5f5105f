''' <summary>
''' A screen-filling, modeless wait window: LoadForm sets its title and shows it, then each
''' MesajGoster call pumps pending messages before and after replacing the label text so the text
''' repaints while long-running work continues.
''' </summary>
Public Class frmMesaj

    Sub New()
        MyBase.New()

        InitializeComponent()

        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
    End Sub
    Public Sub LoadForm(ByVal sBaslik As String)
        Me.Text = sBaslik
        Me.Show()
    End Sub

    Public Sub MesajGoster(ByVal Mesaj As String)
        Application.DoEvents()
        Me.lblWait.Text = vbCrLf & vbCrLf & Mesaj
        Application.DoEvents()
    End Sub

End Class
