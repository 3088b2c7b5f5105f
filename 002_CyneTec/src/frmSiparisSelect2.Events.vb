' Lets the user pick an order, with both the search and the select buttons dispatching on the
' document type in EvrakTuru. Search maps that type to a sip_tip/sip_cins pair and passes it to
' RefreshList; the depot transfer type uses the parameterless overload instead. Select picks a
' depot-transfer or ordinary routine, each in a Static or Dynamic form chosen by
' glb_bHizliSiparisAcmaEtkin. While bListing is set, the form refuses to close. Pressing Enter in
' the barcode box runs the search, and the box turns white while focused and gray otherwise.
Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form

    Private Sub cmdSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSec.Click
        ' Only the depot transfer type uses the DepolarArasi routines. Inside each branch, a flag
        ' value of exactly 1 selects Static, and any other value selects Dynamic.
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi Then
            If glb_bHizliSiparisAcmaEtkin = 1 Then
                DepolarArasiSiparisSecStatic()
            Else
                DepolarArasiSiparisSecDinamic()
            End If
        Else
            If glb_bHizliSiparisAcmaEtkin = 1 Then
                SiparisSecStatic()
            Else
                SiparisSecDinamic()
            End If
        End If
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        ' Result is set before closing so the caller sees Cancel. The Closing handler can still
        ' veto the close while listing runs.
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSiparisSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Every close attempt, including Vazgec, is cancelled while bListing is true.
        If bListing Then
            e.Cancel = True
            MsgBox("Listeleme devam ediyor formdan çıkamazsınız!", MsgBoxStyle.Information)
            Exit Sub
        Else

        End If

    End Sub

    Private Sub txtBarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.TextChanged


    End Sub

    Private Sub txtBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBarcode.KeyDown
        ' The KeyEventArgs passes as the EventArgs that cmdBul_Click expects, because it derives
        ' from it.
        If e.KeyCode = Keys.Enter Then
            cmdBul_Click(sender, e)
        End If
    End Sub

    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        ' A document type not listed here matches no case, so nothing is refreshed.
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis, typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_PerakendeSatis, _
                 typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_ToptanSatis, typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_KapaliPerakendeSatis
                ' All the types in this group share the pair (0, 0).
                sip_tip = 0
                sip_cins = 0
                RefreshList(sip_tip, sip_cins)

            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_PerakendeAlis, _
                 typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_ToptanAlis
                ' This group differs from the first only in sip_tip, giving the pair (1, 0).
                sip_tip = 1
                sip_cins = 0
                RefreshList(sip_tip, sip_cins)

            Case typEvrakTuru.Fatura_AcikIhracat
                sip_tip = 0
                ' Fatura_AcikIhracat alone gets sip_cins 3, giving the pair (0, 3).
                sip_cins = 3
                RefreshList(sip_tip, sip_cins)

            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
                RefreshList()


        End Select

    End Sub

    Private Sub txtBarcode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.GotFocus
        txtBarcode.BackColor = Color.White
    End Sub

    Private Sub txtBarcode_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.LostFocus
        txtBarcode.BackColor = Color.Gray
    End Sub


End Class
