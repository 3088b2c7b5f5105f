' Handles the events of a dialog that gathers a set of default codes and choices into form-level
' fields. Each combo box change copies the chosen clsCombo item's sKod into its own field (nID for
' the user list), so the fields always hold the latest selection. The fields are not read back
' from the controls later. Buttons open child pickers (frmCariHesapSelect, frmFisTipSelect), take
' their values only when the picker's Result is Ok, and then dispose them. Check boxes control
' which inputs can be edited. The cancel button stores MsgBoxResult.Cancel in Result before
' closing, so the caller can tell how the dialog ended.
Partial Public Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        ' Result is set before Close so code that shows this form can still read it after the form
        ' has closed.
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub cboPersonel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPersonel.SelectedIndexChanged
        ' SelectedItem is typed Object and is converted to clsCombo here, so the list must hold
        ' clsCombo items. The chosen item's sKod overwrites sPersonelKod.
        Dim clsCB As clsCombo = cboPersonel.SelectedItem
        sPersonelKod = clsCB.sKod
    End Sub


    ''' <summary>
    ''' Same pattern as cboPersonel. SelectedIndexChanged also fires when code changes the
    ''' selection, such as while a list is being filled, so each field follows every change, not
    ''' only user clicks.
    ''' </summary>
    Private Sub cboSorMerkez_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSorMerkez.SelectedIndexChanged
        Dim clsCB As clsCombo = cboSorMerkez.SelectedItem
        sSrmMrkKod = clsCB.sKod
    End Sub

    Private Sub cboDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDepo.SelectedIndexChanged
        Dim clsCB As clsCombo = cboDepo.SelectedItem
        sUrunDepoKod = clsCB.sKod
    End Sub

    Private Sub cboHurdaDeposu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHurdaDeposu.SelectedIndexChanged
        Dim clsCB As clsCombo = cboHurdaDeposu.SelectedItem
        sHurdaDepoKod = clsCB.sKod
    End Sub

    Private Sub cboTamirDeposu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTamirDeposu.SelectedIndexChanged
        Dim clsCB As clsCombo = cboTamirDeposu.SelectedItem
        sTamirDepoKod = clsCB.sKod
    End Sub

    Private Sub cboNakitKasa_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNakitKasa.SelectedIndexChanged
        Dim clsCB As clsCombo = cboNakitKasa.SelectedItem
        sNakitKasaKod = clsCB.sKod
    End Sub

    Private Sub cboCek_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCek.SelectedIndexChanged
        Dim clsCB As clsCombo = cboCek.SelectedItem
        sCekKasaKod = clsCB.sKod
    End Sub

    Private Sub cboSenet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSenet.SelectedIndexChanged
        Dim clsCB As clsCombo = cboSenet.SelectedItem
        sSenetKasaKod = clsCB.sKod
    End Sub

    Private Sub cboKrediKarti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKrediKarti.SelectedIndexChanged
        Dim clsCB As clsCombo = cboKrediKarti.SelectedItem
        sKrediKartiKod = clsCB.sKod
    End Sub

    Private Sub cboKullanici_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKullanici.SelectedIndexChanged
        Dim clsCB As clsCombo = cboKullanici.SelectedItem
        ' Unlike the other lists, this one stores the numeric nID of the chosen item rather than
        ' its sKod string.
        nUserNO = clsCB.nID
    End Sub

    Private Sub frmYerelAyarlar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmdCariSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCariSelect.Click
        Dim fCariSelect As New frmCariHesapSelect()
        With fCariSelect
            ' Result and cCARI_HESAPLAR are read after FormSelect returns, and only on Ok. A
            ' cancelled pick leaves cDefaultCari and both text boxes unchanged.
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cDefaultCari = .cCARI_HESAPLAR
                txtCariKodu.Text = cDefaultCari.cari_kod
                txtCariUnvan.Text = cDefaultCari.cari_unvan1
            End If
            ' Dispose runs on both outcomes. cDefaultCari keeps the reference it took from
            ' cCARI_HESAPLAR before the picker was disposed.
            .Dispose()
        End With
    End Sub

    Private Sub chkUseDefaultCari_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseDefaultCari.CheckStateChanged
        ' This only enables or disables the picker button. Unchecking does not clear cDefaultCari
        ' or the code and title text boxes, so an earlier choice stays in place.
        If chkUseDefaultCari.Checked Then
            cmdCariSelect.Enabled = True
        Else
            cmdCariSelect.Enabled = False
        End If
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' With On Error Resume Next, any exception from reading or setting InputPanel1.Enabled
        ' moves on to the next statement, so this click handler never raises an error.
        On Error Resume Next
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub cmdShortcut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut1.Click
        ' Each shortcut button runs its own frmFisTipSelect in shortcut mode and keeps its
        ' EvrakTuru only when the picker returns Ok.
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                ' The picker is disposed before the early exit, so it is released on cancel as
                ' well. EvrakTuruShotrcut1 and txtShortcut1 keep their previous values.
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut1 = .EvrakTuru
            .Dispose()
        End With
        ' The text box shows the string that GetEvrakTuru returns for the stored value, not the
        ' raw value itself.
        txtShortcut1.Text = GetEvrakTuru(EvrakTuruShotrcut1)
    End Sub

    ''' <summary>
    ''' cmdShortcut2 through cmdShortcut9 repeat the cmdShortcut1 flow. Each one writes only its own
    ''' EvrakTuruShotrcutN field and txtShortcutN box, so the nine shortcuts are independent of one
    ''' another.
    ''' </summary>
    Private Sub cmdShortcut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut2.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut2 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut2.Text = GetEvrakTuru(EvrakTuruShotrcut2)

    End Sub

    Private Sub cmdShortcut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut3.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut3 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut3.Text = GetEvrakTuru(EvrakTuruShotrcut3)

    End Sub

    Private Sub cmdShortcut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut4.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut4 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut4.Text = GetEvrakTuru(EvrakTuruShotrcut4)
    End Sub

    Private Sub cmdShortcut5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut5.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut5 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut5.Text = GetEvrakTuru(EvrakTuruShotrcut5)
    End Sub

    Private Sub cmdShortcut6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut6.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut6 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut6.Text = GetEvrakTuru(EvrakTuruShotrcut6)
    End Sub

    Private Sub cmdShortcut7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut7.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut7 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut7.Text = GetEvrakTuru(EvrakTuruShotrcut7)
    End Sub

    Private Sub cmdShortcut8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut8.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut8 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut8.Text = GetEvrakTuru(EvrakTuruShotrcut8)
    End Sub

    Private Sub cmdShortcut9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut9.Click
        Dim fFisTipSelect As New frmFisTipSelect()
        With fFisTipSelect
            .SelectShortcut()
            If .Result <> MsgBoxResult.Ok Then
                .Dispose()
                Exit Sub
            End If
            EvrakTuruShotrcut9 = .EvrakTuru
            .Dispose()
        End With
        txtShortcut9.Text = GetEvrakTuru(EvrakTuruShotrcut9)
    End Sub

    Private Sub chkYanHesapKullanilsin_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkYanHesapKullanilsin.CheckStateChanged
        ' Both yan text boxes can be edited only while the box is checked. Unchecking makes them
        ' read-only but keeps whatever text they already hold.
        If chkYanHesapKullanilsin.Checked Then
            txtYanEvrakSeri.ReadOnly = False
            txtYanEvrakSira.ReadOnly = False
        Else
            txtYanEvrakSeri.ReadOnly = True
            txtYanEvrakSira.ReadOnly = True
        End If

    End Sub

    Private Sub btnFisBol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFisBol.Click
        V1_23()
    End Sub
End Class
