' Handles order-list loading, the online/offline switch, on-screen keyboard entry and the
' export-file and responsibility-centre pickers for the document form. SiparisList turns the
' document type into an order type of 0 (sales) or 1 (purchase) and hands it to RefreshList.
' OnlineOffline flips five shared global mode flags, saves them and refreshes an ON/OFF label that
' follows only glb_OnlineCariKart. The export-code picker copies the chosen export file into
' shared form state, fills the delivery type, then looks up the seller account on the remote SQL
' Server connection or the local SQL CE connection, as chosen by glb_OnlineCariKart. Errors are
' shown in message boxes and not raised to the caller.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Form Module Variable Declaration"

#End Region

    ''' <summary>
    ''' Fills the order-list account boxes from whatever cCARI_HESAPLAR currently holds, so the
    ''' caller must load that account first. Then it chooses which order list to load from the
    ''' document type.
    ''' </summary>
    Public Sub SiparisList(ByVal EvrakTuru_ As typEvrakTuru, ByVal cari_RECno As Long)
        ' Any runtime error jumps to L15, which shows the error number and description and ends
        ' the method without raising it again.
        On Error GoTo L15

        EvrakTuru = EvrakTuru_
        txtCariKoduS.Text = cCARI_HESAPLAR.cari_kod
        txtCariUnvanS.Text = cCARI_HESAPLAR.cari_unvan1

        ' The six sales and outgoing-return waybill types give order type 0, and the six purchase
        ' and incoming-return types give 1. For example, Irsaliye_ToptanIadeCikis loads the sales
        ' list. The warehouse transfer type and any type not listed leave the list untouched.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis, _
                 typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis, _
                  typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_PerakendeSatis, _
                  typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_ToptanSatis
                Dim SiparisTipi As Integer = 0  '0:Satis 1:Alis 
                RefreshList(SiparisTipi)

            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis, _
                 typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, _
                  typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_PerakendeAlis, _
                  typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_ToptanAlis
                Dim SiparisTipi As Integer = 1  '0:Satis 1:Alis 
                RefreshList(SiparisTipi)

            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
                'Not Used

        End Select

        Exit Sub
L15:
        MsgBox("(SiparisList) Hata :" & Err.Number & "-" & Err.Description)

    End Sub


    Private Sub miOnlineOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOnlineOffline.Click
        Call OnlineOffline()
    End Sub

    Private Sub OnlineOffline()

        ' Math.Abs(x - 1) flips 0 and 1: 1 becomes 0 and 0 becomes |-1| = 1. Each flag flips on
        ' its own, so flags that differ before the click still differ afterwards.
        glb_OnlineCariKart = Math.Abs(glb_OnlineCariKart - 1)
        glb_OnlineStokKartlari = Math.Abs(glb_OnlineStokKartlari - 1)
        glb_OnlineRootTakibi = Math.Abs(glb_OnlineRootTakibi - 1)
        glb_OnlineIsEmri = Math.Abs(glb_OnlineIsEmri - 1)
        glb_SipSevkOnlineSec = Math.Abs(glb_SipSevkOnlineSec - 1)

        ' Each new value is saved under the same name as its global, right after all five have
        ' been flipped.
        Call SaveSetting("glb_OnlineCariKart", glb_OnlineCariKart)
        Call SaveSetting("glb_OnlineStokKartlari", glb_OnlineStokKartlari)
        Call SaveSetting("glb_OnlineRootTakibi", glb_OnlineRootTakibi)
        Call SaveSetting("glb_OnlineIsEmri", glb_OnlineIsEmri)
        Call SaveSetting("glb_SipSevkOnlineSec", glb_SipSevkOnlineSec)

        ' Runs after the flags change so that the label matches the new state.
        Call SetOnlineOfflineState()


    End Sub

    Private Sub SetOnlineOfflineState()

        ' Only glb_OnlineCariKart drives the label. Any value other than 1 shows a red OFF.
        If glb_OnlineCariKart = 1 Then
            lblOnOff.Text = "ON"
            lblOnOff.ForeColor = Color.Green
        Else
            lblOnOff.Text = "OFF"
            lblOnOff.ForeColor = Color.Red
        End If

    End Sub

    Private Sub btnKlavye2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye2.Click
        ' Each keyboard button sends the box's current text to LoadKeyboard and writes back the
        ' text it returns. If the call fails, Resume Next skips the assignment and the box keeps
        ' its old text.
        On Error Resume Next
        txtEvrakSeri.Text = LoadKeyboard(txtEvrakSeri.Text)
    End Sub

    Private Sub btnKlavte3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavte3.Click
        On Error Resume Next
        txtEvrakSira.Text = LoadKeyboard(txtEvrakSira.Text)
    End Sub

    Private Sub btnKlavyeAciklama5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama5.Click
        On Error Resume Next
        txtAciklama5.Text = LoadKeyboard(txtAciklama5.Text)
    End Sub

    Private Sub btnKlavyeAciklama1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama1.Click
        On Error Resume Next
        txtAciklama1.Text = LoadKeyboard(txtAciklama1.Text)
    End Sub

    Private Sub btnKlavyeAciklama3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama3.Click
        On Error Resume Next
        txtAciklama3.Text = LoadKeyboard(txtAciklama3.Text)
    End Sub

    Private Sub btnKlavyeAciklama4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama4.Click
        On Error Resume Next
        txtAciklama4.Text = LoadKeyboard(txtAciklama4.Text)
    End Sub

    Private Sub btnKlavyeAciklama6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama6.Click
        On Error Resume Next
        txtAciklama6.Text = LoadKeyboard(txtAciklama6.Text)
    End Sub

    Private Sub btnKlavyeAciklama7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama7.Click
        On Error Resume Next
        txtAciklama7.Text = LoadKeyboard(txtAciklama7.Text)
    End Sub

    Private Sub btnKlavyeAciklama8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama8.Click
        On Error Resume Next
        txtAciklama8.Text = LoadKeyboard(txtAciklama8.Text)
    End Sub

    Private Sub btnKlavyeAciklama9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama9.Click
        On Error Resume Next
        txtAciklama9.Text = LoadKeyboard(txtAciklama9.Text)
    End Sub

    Private Sub btnKlavyeAciklama10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama10.Click
        On Error Resume Next
        txtAciklama10.Text = LoadKeyboard(txtAciklama10.Text)
    End Sub

    Private Sub btnKlavyeAciklama2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAciklama2.Click
        On Error Resume Next
        txtAciklama2.Text = LoadKeyboard(txtAciklama2.Text)
    End Sub

    Private Sub btnIhracatKoduSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIhracatKoduSelect.Click
        On Error GoTo L0

        Dim lResult As Boolean = False
        ' Records whether this handler opened the remote connection, so that only a connection
        ' opened here is closed again. A connection that was already open is left as it is.
        Dim lConnStarted As Boolean = False
        Dim cari_RECno As Long
        Dim cCommand As SqlCeCommand
        Dim cServerCommand As SqlClient.SqlCommand

        Dim frmIhracatKoduSelect_ As New frmIhracatKoduSelect
        With frmIhracatKoduSelect_

            ' FormSelect shows the picker. Only an Ok result changes the form's state.
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then

                cIHRACAT_DOSYALARI = .cIHRACAT_DOSYALARI
                txtIhracatKodu.Text = .cIHRACAT_DOSYALARI.ihr_kodu

                'Teslim türünü ihraç kayıtlı dosyadan çek.
                cTESLIM_TURLERI.tslt_kod = GetSiparisTeslimSekli(.cIHRACAT_DOSYALARI.ihr_TeslimSekli)
                txtTeslimTuru.Text = cTESLIM_TURLERI.tslt_kod

                'Cari Recno bilgisini bul.
                Dim lSql As String
                ' Concatenating "" turns a missing seller code into an empty string, so the query
                ' parameter always gets a string.
                Dim lSatici As String = cIHRACAT_DOSYALARI.ihr_Satici & ""
                lSql = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @cari_kod"
                ' The same SQL text runs against the remote database when glb_OnlineCariKart is 1
                ' and against the local one otherwise.
                If glb_OnlineCariKart = 1 Then
                    If dbConn.State <> ConnectionState.Open Then
                        If StartDBConn() = False Then
                            lResult = True
                            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                            ' The picker is disposed here because Exit Sub skips the Dispose call
                            ' at the end of the With block.
                            .Dispose()
                            Exit Sub
                        Else
                            lConnStarted = True
                        End If

                    End If

                    cServerCommand = New SqlClient.SqlCommand
                    cServerCommand.Connection = dbConn
                    cServerCommand.CommandText = lSql
                    cServerCommand.Parameters.AddWithValue("@cari_kod", lSatici)
                    ' The scalar result becomes the account record number that Select_Online loads
                    ' next.
                    cari_RECno = IfDBNull(cServerCommand.ExecuteScalar, 0)
                    cServerCommand.Dispose()

                    ' The connection is closed only if this handler opened it. The flag is then
                    ' cleared, so that an error in Select_Online does not make the L0 handler
                    ' close it a second time.
                    If lConnStarted Then StopDBConn()
                    lConnStarted = False

                    cCARI_HESAPLAR.cari_RECno = cari_RECno
                    cCARI_HESAPLAR.Select_Online()

                Else

                    ' The local path uses dbConnCE as it stands, with no check on its state.
                    cCommand = New SqlCeCommand
                    cCommand.Connection = dbConnCE
                    cCommand.CommandText = lSql
                    cCommand.Parameters.AddWithValue("@cari_kod", lSatici)
                    cari_RECno = IfDBNull(cCommand.ExecuteScalar, 0)
                    cCommand.Dispose()

                    cCARI_HESAPLAR.cari_RECno = cari_RECno
                    cCARI_HESAPLAR.Select_Local()
                End If
                ' Both branches have loaded cCARI_HESAPLAR, so the code and title come from
                ' whichever database was queried.
                txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
                txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1

            End If
            .Dispose()
        End With
        Exit Sub
L0:
        ' Closes the remote connection on error only when this handler opened it and has not yet
        ' closed it.
        If lConnStarted Then StopDBConn()
        MsgBox("(btnIhracatKoduSelect_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Copies the chosen responsibility centre into the shared cSORUMLULUK_MERKEZLERI and shows its
    ''' code. On cancel, both stay unchanged.
    ''' </summary>
    Private Sub cmdSorMerkezSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo L0

        Dim frmSorMerkezSelect_ As New frmSorMerkezSelect
        With frmSorMerkezSelect_

            .FormSelect()

            If .Result = MsgBoxResult.Ok Then

                cSORUMLULUK_MERKEZLERI = .cSORUMLULUK_MERKEZLERI
                txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI.som_kod

            End If
            .Dispose()
        End With
        Exit Sub
L0:
        MsgBox("(cmdSorMerkezSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub chkKapaliFatura_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKapaliFatura.CheckStateChanged
        ' Checking the box shows the cash box selector and fills an empty selection with
        ' glb_Nakit_kas_kod. Unchecking only hides it, so the chosen text stays for the next time
        ' it is checked.
        If chkKapaliFatura.Checked Then
            cboKasa.Visible = True
            cboKasa.Enabled = True
            lblKasa.Visible = True
            If cboKasa.Text = "" Then
                cboKasa.Text = glb_Nakit_kas_kod
            End If
        Else
            cboKasa.Visible = False
            lblKasa.Visible = False
        End If

    End Sub

    Private Sub cmdIsEmri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIsEmri.Click
        Call IsEmriSelect()
    End Sub

    ''' <summary>
    ''' The menu item and the button both run the same StoklariDosyayaYaz routine.
    ''' </summary>
    Private Sub miStoklariDosyayaYaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miStoklariDosyayaYaz.Click
        Call StoklariDosyayaYaz()
    End Sub

    Private Sub btnStoklariDosyayaYaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoklariDosyayaYaz.Click
        Call StoklariDosyayaYaz()
    End Sub

End Class
