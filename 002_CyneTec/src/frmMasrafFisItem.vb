''' <summary>
''' A dialog edits one expense line held in a cCARI_HESAP_HAREKETLERI object: amount, description,
''' expense account, project and responsibility center. The caller sets cMASRAF_HESAPLARI, and for
''' editing also cCARI_HESAP_HAREKETLERI, then calls FormNew or FormEdit, which show the form
''' modally. The picker buttons open selection dialogs and keep the chosen objects in fields. Kaydet
''' checks the amount and copies the text boxes and chosen codes into the movement object. After the
''' dialog closes, the caller reads Result to tell a save (Ok) from a cancel.
''' </summary>
Public Class frmMasrafFisItem

    ''' <summary>
    ''' Result starts as Cancel, so closing the form any way other than a successful cmdKaydet
    ''' reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' This must be set before FormNew or FormEdit, because both read his_kod and his_isim without
    ''' a null check, and Kaydet reads his_kod.
    ''' </summary>
    Public cMASRAF_HESAPLARI As clsMASRAF_HESAPLARI
    ''' <summary>
    ''' FormNew creates this object, while FormEdit expects the caller to have set it. After an Ok
    ''' result, the caller reads the saved values from it.
    ''' </summary>
    Public cCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
    Private cPROJELER As clsPROJELER
    Private cSORUMLULUK_MERKEZLERI As clsSORUMLULUK_MERKEZLERI

    ''' <summary>
    ''' This holds the last value accepted from the amount dialog, but Kaydet reads txtTutar.Text,
    ''' not this field.
    ''' </summary>
    Private mTxtTutar As Double

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged


    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        ' This toggles the on-screen keyboard, and any error from the input panel is ignored.
        InputPanel1.Enabled = Not (InputPanel1.Enabled)

    End Sub

    Private Sub cmdTutar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTutar.Click
        Dim frmTutar As New frmInputPanel
        With frmTutar
            ' The preset comes from the text box, so an amount loaded by LoadForm or typed
            ' directly is passed in.
            If IsNumeric(txtTutar.Text) Then .Value = CDbl(txtTutar.Text)
            .FormInput()
            If .Result = MsgBoxResult.Ok Then
                mTxtTutar = .Value
                ' Assigning Text raises txtTutar_TextChanged, which normalizes the decimal
                ' separator.
                txtTutar.Text = mTxtTutar
            End If
            .Dispose()
        End With

    End Sub

    Private Sub cmdProjeKodu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProjeKodu.Click
        On Error GoTo HataVar
        Dim frmProjeKodu As New frmProjeKoduSelect
        ' A new object is made here only when none exists. Cancelling keeps the current one,
        ' so Kaydet copies whatever pro_kodu it holds.
        If IsNothing(cPROJELER) Then cPROJELER = New clsPROJELER(True)
        With frmProjeKodu
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                ' The object chosen in the dialog replaces the one created above.
                cPROJELER = .cPROJELER
                txtProjeKodu.Text = cPROJELER.pro_kodu
            End If
            .Dispose()
        End With
        Exit Sub
HataVar:
        MsgBox("(cmdProjeKodu) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSorMerk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSorMerk.Click
        On Error GoTo HataVar
        Dim frmSorMerkez As New frmSorMerkezSelect
        ' As with the project, a new object is made only when none exists, and Kaydet copies its som_kod.
        If IsNothing(cSORUMLULUK_MERKEZLERI) Then cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True)
        With frmSorMerkez
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cSORUMLULUK_MERKEZLERI = .cSORUMLULUK_MERKEZLERI
                txtSorMerkezKodu.Text = cSORUMLULUK_MERKEZLERI.som_kod
                txtSorMerkezAdi.Text = cSORUMLULUK_MERKEZLERI.som_isim
            End If
            .Dispose()
        End With
        Exit Sub
HataVar:
        MsgBox("(cmdSorMerk) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdHesapSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHesapSelect.Click
        HesapSelect()
    End Sub

    ''' <summary>
    ''' The account button uses this helper, and its return value is never set or read.
    ''' </summary>
    Private Function HesapSelect()
        On Error GoTo HataVar
        Dim frmHesapler As New frmHesapSelect
        ' The field is replaced before the dialog opens only when it is empty. If the user cancels,
        ' it keeps the earlier account that the text boxes still show.
        If IsNothing(cMASRAF_HESAPLARI) Then cMASRAF_HESAPLARI = New clsMASRAF_HESAPLARI(True)
        With frmHesapler
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cMASRAF_HESAPLARI = .cMASRAF_HESAPLARI
                txtKod.Text = cMASRAF_HESAPLARI.his_kod
                txtIsim.Text = cMASRAF_HESAPLARI.his_isim
            End If
            .Dispose()
        End With
        Exit Function
HataVar:
        MsgBox("(HesapSelect) Hata:" & Err.Number & "-" & Err.Description)

    End Function

    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        ' Every validation exit in Kaydet leaves its default False, so the form stays open for
        ' correction.
        If Kaydet() = False Then Exit Sub
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Function Kaydet() As Boolean

        ' Text such as "abc" is rejected here, while "-5" passes this check and is stopped by the
        ' next one.
        If IsNumeric(txtTutar.Text) = False Then
            MsgBox("Tutar sayısal olmak zorunda!")
            Exit Function
        End If
        ' Single quotes become spaces before the description is stored, so "O'Neil" is saved as "O
        ' Neil".
        txtLINEEXP.Text = Replace(txtLINEEXP.Text, "'", " ")

        If CDbl(txtTutar.Text) <= 0 Then
            MsgBox("Tutar sıfırdan büyük bir değer olmak zorundadır!")
            Exit Function
        End If
        With cCARI_HESAP_HAREKETLERI
            ' The same amount goes into both the amount and the subtotal fields.
            .cha_meblag = txtTutar.Text
            .cha_aratoplam = txtTutar.Text
            .cha_aciklama = txtLINEEXP.Text
            .cha_kasa_hizkod = cMASRAF_HESAPLARI.his_kod
            ' The project and center codes are written only when an object exists, otherwise the
            ' movement keeps whatever codes it already held.
            If IsNothing(cPROJELER) = False Then .cha_projekodu = cPROJELER.pro_kodu
            If IsNothing(cSORUMLULUK_MERKEZLERI) = False Then .cha_karsisrmrkkodu = cSORUMLULUK_MERKEZLERI.som_kod
        End With

        Kaydet = True

    End Function

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Public Function FormNew()

        ' The new movement object is bound to the CARI_HESAP_HAREKETLERI table, and the account
        ' text comes from cMASRAF_HESAPLARI, which must already be set.
        cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, , "CARI_HESAP_HAREKETLERI")


        txtKod.Text = cMASRAF_HESAPLARI.his_kod
        txtIsim.Text = cMASRAF_HESAPLARI.his_isim

        ' ShowDialog blocks until the form closes, so Result is final when FormNew returns.
        Me.ShowDialog()

    End Function

    Public Function FormEdit()
        ' Editing shows the form only through LoadForm.
        LoadForm()
    End Function

    Private Function LoadForm()
        On Error GoTo HataVar
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        With cCARI_HESAP_HAREKETLERI
            txtTutar.Text = .cha_meblag
            txtLINEEXP.Text = .cha_aciklama
            ' The stored project code is turned into a record number, and Select_Local then loads
            ' the full project. If no row matches, cPROJELER stays as it was and the text box is
            ' left unchanged.
            If .cha_projekodu <> "" Then
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT pro_RECno FROM PROJELER WHERE pro_kodu=@kod"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@kod", cCARI_HESAP_HAREKETLERI.cha_projekodu)
                reader = cmd.ExecuteReader
                If reader.Read Then
                    Dim LoPro_RECno As Long = reader("pro_RECno")
                    cPROJELER = New clsPROJELER(True)
                    cPROJELER.pro_RECno = LoPro_RECno
                    cPROJELER.Select_Local()
                    txtProjeKodu.Text = cPROJELER.pro_kodu
                End If
                ' The reader is closed before the same command is reused for the second query.
                reader.Close()
                reader.Dispose()
            End If
            ' The same code-to-record lookup is done for the responsibility center.
            If .cha_karsisrmrkkodu <> "" Then
                cmd.Connection = dbConnCE
                cmd.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod=@kod"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@kod", cCARI_HESAP_HAREKETLERI.cha_karsisrmrkkodu)
                reader = cmd.ExecuteReader
                If reader.Read Then
                    Dim LoSOM_RECno As Long = reader("som_RECno")
                    cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True)
                    cSORUMLULUK_MERKEZLERI.som_RECno = LoSOM_RECno
                    cSORUMLULUK_MERKEZLERI.Select_Local()
                    txtSorMerkezKodu.Text = cSORUMLULUK_MERKEZLERI.som_kod
                    txtSorMerkezAdi.Text = cSORUMLULUK_MERKEZLERI.som_isim
                End If
                reader.Close()
                reader.Dispose()
            End If
            cmd.Dispose()

            txtKod.Text = cMASRAF_HESAPLARI.his_kod
            txtIsim.Text = cMASRAF_HESAPLARI.his_isim
        End With
        ' The dialog opens only when loading succeeds, and after any error the message is shown
        ' instead of the form.
        Me.ShowDialog()
        Exit Function
HataVar:
        ' The reader is closed only if ExecuteReader had already assigned it.
        If IsNothing(reader) = False Then reader.Close()
        cmd.Dispose()
        MsgBox("HATA:" & Err.Number & " " & Err.Description)

    End Function
    Private Sub txtTutar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTutar.TextChanged
        ' Non-numeric text is left as typed, and Kaydet then rejects it.
        If IsNumeric(txtTutar.Text) = False Then Exit Sub
        ' Both comma and point are replaced by WhatToUseDecimalPointer, so "12,5" and "12.5" end
        ' up with the same separator. Setting Text here can raise this handler again for the new
        ' text.
        txtTutar.Text = Replace(txtTutar.Text, ",", WhatToUseDecimalPointer)
        txtTutar.Text = Replace(txtTutar.Text, ".", WhatToUseDecimalPointer)
    End Sub

    Private Sub txtTutar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTutar.KeyDown

    End Sub
End Class
