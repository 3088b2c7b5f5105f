''' <summary>
''' A full-screen modal notes window that the user cannot dismiss until they have seen the notes for
''' the current version. On first activation the continue logic runs by itself: if the stored
''' version (glb_NelerYeni) differs from sProgVersiyon, the notes are filled in, the stored version
''' is updated and the button is locked until Timer1 ticks. The user's next press then finds the
''' versions equal, saves the setting, sets Result to Ok and closes. FormShow and the Closing
''' handler both check Result.
''' </summary>
Public Class frmNelerYeni

    ''' <summary>
    ''' Stays Cancel until the Else branch of cmdDevam_Click sets Ok, which lets the form close and
    ''' makes later FormShow calls do nothing.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag makes the automatic first
    ''' click happen only once.
    ''' </summary>
    Dim bActivated As Boolean

    Sub New()
        'Bu çağrı Windows Form Tasarımcısı için yönetilmesi gerekiyor.
        MyBase.New()
        InitializeComponent()


        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height


    End Sub
    Public Sub FormShow()
        If Result = MsgBoxResult.Ok Then Exit Sub

        Me.ShowDialog()
    End Sub

    Private Sub cmdDevam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDevam.Click
        ' The versions are equal on the user's click because ShowVersionMsg has already copied
        ' sProgVersiyon into glb_NelerYeni.
        If glb_NelerYeni <> sProgVersiyon Then
            ShowVersionMsg()
            Devam_Aktif()
            Exit Sub
        Else
            SaveSetting("glb_NelerYeni", glb_NelerYeni)
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    Private Sub frmNelerYeni_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Result <> MsgBoxResult.Ok Then
            ' Also blocks the window's close box, so the form can be left only through cmdDevam.
            e.Cancel = True
            MsgBox("Lütfen yenilikleri okuyunuz.")
        End If
    End Sub
    Private Sub ShowVersionMsg()

        With txtNelerYeni
            .Text = ""

            .Text &= "01.01.58 Versiyonu ile gelenler" & vbNewLine
            .Text &= "Konsinye Alış İrsaliyesi (012230)" & vbNewLine
            .Text &= vbNewLine


            .Text &= "01.02.00 Versiyonu ile gelenler" & vbNewLine
            .Text &= "-----------------------------------" & vbNewLine
            .Text &= "-----------------------------------" & vbNewLine
            .Text &= "-----------------------------------" & vbNewLine
            .Text &= vbNewLine
            .Text &= vbNewLine


        End With

        ' Held in memory until cmdDevam's Else branch persists it with SaveSetting.
        glb_NelerYeni = sProgVersiyon
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' One-shot timer: it switches itself off, so each Devam_Aktif call unlocks the button
        ' exactly once.
        Timer1.Enabled = False
        Me.cmdDevam.Enabled = True
    End Sub
    Private Sub Devam_Aktif()
        Me.cmdDevam.Enabled = False
        Timer1.Enabled = True
    End Sub

    Private Sub frmNelerYeni_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If bActivated Then Exit Sub

        bActivated = True
        ' The form is now on screen, so the notes and the button lock appear as soon as it first
        ' opens.
        Me.cmdDevam_Click(New Object, New EventArgs)
    End Sub
End Class
