' Provides a tools screen that fills the primary screen's working area, with buttons that open
' other dialogs, push all pending records to a remote database, clear all records, and probe a
' URL. SendToServerAll and ClearAll follow one pattern. A full-form label overlay shows progress,
' and Application.DoEvents repaints it. The work then runs through calls on other forms in a fixed
' order, and a busy loop keeps the final message visible until Timer1's first tick disables the
' timer. Errors in either jump to a hata label that hides the overlay and reports the error number
' and description.
Imports System.Data.SqlClient
Imports System.Net



Public Class frmAraclar

    ''' <summary>
    ''' Shows the form modally, so the caller blocks until it closes; the handlers below open other
    ''' forms the same way and dispose them afterwards.
    ''' </summary>
    Public Sub FormShow()
        Me.ShowDialog()
    End Sub

    Private Sub frmAraclar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Uses the working area, which is the primary screen minus taskbars, rather than the full
        ' screen bounds.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub
    Private Sub btnAnaMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaMenu.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' No value is ever assigned, so callers get Nothing. The send calls share one connection and
    ''' run in sequence, and an error in any of them skips all that follow.
    ''' </summary>
    Function SendToServerAll()
        On Error GoTo hata
        ' The label is stretched over the whole form and brought to the front so it covers the
        ' buttons; the DoEvents call after it lets it paint before the blocking work starts.
        With lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbCrLf & vbCrLf + vbCrLf & "Ana bilgisayara bağlanılıyor ..."
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()
        Dim b_Connection_Started As Boolean = False
        ' The flag records whether this call opened the connection, so both paths close only
        ' a connection it started itself.
        If dbConn.State <> ConnectionState.Open Then
            ' If the connection cannot be opened, the overlay is hidden and nothing is sent.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                lblWait.Visible = False
                Exit Function
            Else
                b_Connection_Started = True
            End If
        End If
        lblWait.Text = vbCrLf & vbCrLf + vbCrLf & "Tüm işlemler sisteme gönderiliyor."
        SendCariToServer()
        SendPartiLotToServer()
        SendNewBarcodesToServer()
        frmFaturalar.SendFaturaToServer()
        frmSiparisler.SendSiparisToServer()
        frmSiparisler.SendProformaToServer()
        frmAmbarFisleri.SendAmbarFisiToServer()
        frmAmbarFisleri.SendDepolarArasiSiparisFisiToServer()
        frmIrsaliyeler.SendIrsaliyeToServer()
        frmMasraf.SendMasrafToServer()
        ' The route data is sent only when glb_RouteTakibiYapilsin is exactly 1.
        If glb_RouteTakibiYapilsin = 1 Then
            SendToServer_Route()
        End If
        frmSayimlar.SendSayimToServer()
        frmTahsilatMakbuzlari.SendTahsilatMakbuzlariToServer()
        If b_Connection_Started Then StopDBConn()
        lblWait.Text = vbCrLf & vbCrLf + vbCrLf & "Gönderilme işlemi başarıyla tamamlandı."
        ' Enabling Timer1 and spinning on DoEvents holds the success message on screen for one
        ' timer interval, until Timer1_Tick_1 switches the timer off.
        Timer1.Enabled = True
        While Timer1.Enabled
            Application.DoEvents()
        End While
        lblWait.Visible = False
        Exit Function
hata:
        ' Closes the connection only if this call opened it and it is still open, so a connection
        ' the caller already had open stays open.
        If b_Connection_Started And dbConn.State = ConnectionState.Open Then StopDBConn()
        lblWait.Visible = False
        MsgBox("(SendToServerAll) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub Timer1_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Turning the timer off on its first tick ends the wait loops in SendToServerAll and
        ' ClearAll, making it a one-shot delay.
        Timer1.Enabled = False

    End Sub

    Private Sub btnAnaMenu_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaMenu.pClick
        Me.Close()
    End Sub

    Private Sub btnTumunuGonder_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTumunuGonder.pClick
        Call SendToServerAll()

    End Sub

    Private Sub btnStokFiyatSorgu_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStokFiyatSorgu.pClick
        ' The stock price query stays closed when the setting kisit_StokFiyatSorguGiris is "0"; an
        ' empty or any other value lets it open.
        If GetSetting("kisit_StokFiyatSorguGiris", "") = "0" Then Exit Sub

        With New frmStokSorgu
            .FormShow()
            .Dispose()
        End With
    End Sub

    Private Sub btnRaporlar_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRaporlar.pClick
        With New frmRaporlar
            .FormShow()
            .Dispose()
        End With
    End Sub

    Private Sub btnEtiket_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEtiket.pClick
        With New frmEtiketler
            .FormShow()
            .Dispose()
        End With
    End Sub

    Private Sub btnTumunuTemizle_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTumunuTemizle.pClick
        Call ClearAll()
    End Sub
    ''' <summary>
    ''' Uses the same overlay and timer wait as SendToServerAll but needs no database connection;
    ''' each form's Temizle runs in turn, and an error stops the rest.
    ''' </summary>
    Private Function ClearAll()
        On Error GoTo hata
        With lblWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Text = vbCrLf & vbCrLf + vbCrLf & "Temizleme işlemine başlandı ..."
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()
        lblWait.Text = vbCrLf & vbCrLf + vbCrLf & "Tüm fişler temizleniyor."
        frmFaturalar.Temizle()
        frmIrsaliyeler.Temizle()
        frmSiparisler.Temizle()
        frmAmbarFisleri.Temizle()
        frmMasraf.Temizle()
        frmSayimlar.Temizle()
        frmTahsilatMakbuzlari.Temizle()
        lblWait.Text = vbCrLf & vbCrLf + vbCrLf & "Tüm fişler temizlendi."
        Timer1.Enabled = True
        While Timer1.Enabled
            Application.DoEvents()
        End While
        lblWait.Visible = False
        Exit Function
hata:
        lblWait.Visible = False
        MsgBox("(ClearAll) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub btnOtofis_pClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtofis.pClick

        With New frmSevkedilecekAmbarFisleri
            .FormShow()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Only when the login dialog returns Ok does this overwrite the stored database name, user
    ''' name, password and working-year settings with fixed values; any other result saves nothing.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        With New frmLogin
            .FormShow("<LOGIN_PASSWORD>")
            If .Result = MsgBoxResult.Ok Then
                SaveSetting("DBDatabase", "MikroDB_V12_SAMPLE10")
                SaveSetting("DBUserName", "pelletor")
                SaveSetting("DBPassword", "<DB_PASSWORD>")
                SaveSetting("glb_CalismaYili", "2010")
            End If
        End With
    End Sub

    Private Sub btnTumunuGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTumunuGonder.Click

    End Sub

    Private Sub btnTumunuTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTumunuTemizle.Click

    End Sub


    Private Sub btnOtofis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtofis.Click

    End Sub

    Private Sub btnBaglantiyiTestEt_pClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnInternetAc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInternetAc.Click

    End Sub

    Private Sub btnInternetAc_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInternetAc.pClick
        ' Uses sRegisterInformation as the URL and discards the Boolean result, so the user gets
        ' no feedback from this button.
        InternetAc(sRegisterInformation)
    End Sub

    ''' <summary>
    ''' Returns True only when a request to Url yields a response without an exception. A malformed
    ''' URL, a network failure or an HTTP error status throws, which gives False. The response is
    ''' closed at once because only reachability is checked.
    ''' </summary>
    Public Function InternetAc(ByVal Url As String) As Boolean

        Dim myRequest As HttpWebRequest
        Dim myResponse As HttpWebResponse
        Dim bWebsiteVarMi As Boolean = False

        Try

            myRequest = HttpWebRequest.Create(Url)
            myResponse = myRequest.GetResponse
            myResponse.Close()
            bWebsiteVarMi = True

        Catch ex As System.Exception

            bWebsiteVarMi = False

        End Try

        Return bWebsiteVarMi

    End Function
End Class
