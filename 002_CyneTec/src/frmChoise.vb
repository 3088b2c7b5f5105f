' Shows two buttons, records which one was pressed in BS as 1 or 2, and then closes. FormShow
' relabels the second button for two document types and shows the form modally, so the caller
' reads BS after it returns.
Imports System.Data.SqlServerCe
Public Class frmChoise
#Region "Code"
    ''' <summary>
    ''' BS keeps its previous value, 0 on a new instance, if the form is closed without pressing
    ''' either button.
    ''' </summary>
    Public BS As Integer
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        BS = 1
        Me.Close()
    End Sub
    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        BS = 2
        Me.Close()
    End Sub

#End Region

    Private Sub PreformatForm() 'Form Bilsnmesini Engeller.
        Me.btn1.Left = 0
        Me.btn1.Width = Me.Width
        Me.btn1.Top = 0
        ' Each button takes half the form height, so a height of 268 gives 134 for each and btn2
        ' starts at 134.
        Me.btn1.Height = System.Convert.ToInt32(Me.Height / 2)

        Me.btn2.Left = 0
        Me.btn2.Width = Me.Width
        Me.btn2.Top = Me.btn1.Height
        Me.btn2.Height = System.Convert.ToInt32(Me.Height / 2)
    End Sub

    Public Function FormShow(ByVal EvrakTuru As typEvrakTuru)
        If EvrakTuru = typEvrakTuru.IsEmirleri_UretimeCikisFisi Then
            Me.btn2.Text = "ÜRÜN SARFİYATI ÇAĞIRMA"
        ElseIf EvrakTuru = typEvrakTuru.IsEmirleri_UrunGirisFisi Then
            Me.btn2.Text = "GENEL REÇETE ÇAĞIRMA"
        End If
        Me.ShowDialog()
    End Function
End Class
