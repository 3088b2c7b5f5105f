' A full-screen modal dialog shows two currency codes as buttons and stores the number paired with
' the clicked one in ReturnDovizNo for the caller to read.
Option Strict Off
Option Explicit On
Public Class frmDovizCinsiSelect
    Private nDovizNo1 As Integer
    Private nDovizNo2 As Integer
    Private sDovizKodu1 As String
    Private sDovizKodu2 As String

    ''' <summary>
    ''' Set only by the two button handlers, so closing the dialog any other way leaves its previous
    ''' value, 0 on a fresh form.
    ''' </summary>
    Public ReturnDovizNo As Integer

    Sub New()
        MyBase.New()

        InitializeComponent()
        ' Sizes the form to the primary screen's working area, which excludes the taskbar.
        Width = Screen.PrimaryScreen.WorkingArea.Width
        Height = Screen.PrimaryScreen.WorkingArea.Height

    End Sub

    Public Function FormShow(ByVal nDovizNo1_ As Integer, ByVal sDovizKodu1_ As String, ByVal nDovizNo2_ As Integer, ByVal sDovizKodu2_ As String)
        On Error GoTo HATA

        nDovizNo1 = nDovizNo1_
        nDovizNo2 = nDovizNo2_

        sDovizKodu1 = sDovizKodu1_
        sDovizKodu2 = sDovizKodu2_

        cmdDovizCinsi1.Text = sDovizKodu1
        cmdDovizCinsi2.Text = sDovizKodu2

        ' ShowDialog blocks until the form closes, so a clicked choice is already in ReturnDovizNo
        ' when FormShow returns.
        Me.ShowDialog()

        Exit Function
HATA:
        MsgBox("(FormShow) HATA " & Err.Number & " " & Err.Description)
    End Function

    Private Sub cmdDovizCinsi1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDovizCinsi1.Click
        ReturnDovizNo = nDovizNo1
        Close()

    End Sub

    Private Sub cmdDovizCinsi2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDovizCinsi2.Click
        ReturnDovizNo = nDovizNo2
        Close()
    End Sub
End Class
