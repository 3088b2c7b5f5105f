''' <summary>
''' Shows the help text for a single settings parameter in a dialog. FormShow loads the text into
''' txtInfo before calling ShowDialog, so the text is already in place when the dialog appears, and
''' cmdKapat closes it.
''' </summary>
Public Class frmAyarlar_ParameterInfo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub FormShow(ByVal ParamName As String)
        Call LoadParam(ParamName)
        Me.ShowDialog()
    End Sub
    Private Sub LoadParam(ByVal ParamName As String)

        On Error GoTo Hata
        Dim Sec As String
        Dim ParamSec As String
        Sec = ParamName
        ParamSec = ParamName
        Select Case ParamSec
            Case ""
        End Select
        ' The text is shown exactly as it was passed in.
        txtInfo.Text = Sec
        Exit Sub
Hata:
        ' Any error is reported in a message box with its number and description.
        MsgBox("(LoadParam) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub
End Class
