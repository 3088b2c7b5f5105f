' Handles events on the settings form: toggling permission flags on nodes in TreeView1, saving
' those flags, showing parameter help text, choosing print templates and filling text boxes from
' an on-screen keyboard. The two restriction buttons rewrite a three-character "[E]" or "[H]"
' prefix on the selected node's text. Kaydet_YetkiKisit later reads that same prefix back from the
' node text, so the text itself is the state the buttons and the save routine share. The report
' buttons open frmPrintDesigners for one document type each and copy the chosen ReportName into
' the matching text box.
Partial Public Class frmAyarlar

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Sets the selected node to "[E]" only if its text is longer than three characters and already
    ''' starts with "[E]" or "[H]". For example, "[H]Fatura" becomes "[E]Fatura". Text without
    ''' either prefix, such as a group heading, is written back unchanged.
    ''' </summary>
    Private Sub cmdKisit_Evet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKisit_Evet.Click
        If TreeView1.SelectedNode Is Nothing Then Exit Sub

        Dim Kisit As String
        Kisit = TreeView1.SelectedNode.Text
        If Len(Kisit) > 3 Then
            If (Mid(Kisit, 1, 3) = "[E]") Or (Mid(Kisit, 1, 3) = "[H]") Then
                ' Mid from position 4 with length Len-3 keeps everything after the old prefix, so
                ' only the flag changes.
                Kisit = "[E]" & Mid(Kisit, 4, Len(Kisit) - 3)
            End If
        End If
        TreeView1.SelectedNode.Text = Kisit
        ' Gives keyboard focus back to the tree after the button click took it.
        TreeView1.Focus()
    End Sub
    ''' <summary>
    ''' Mirror of cmdKisit_Evet_Click: it writes "[H]" instead of "[E]" under the same length and
    ''' prefix conditions.
    ''' </summary>
    Private Sub cmdKisit_Hayir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKisit_Hayir.Click
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        Dim Kisit As String
        Kisit = TreeView1.SelectedNode.Text
        If Len(Kisit) > 3 Then
            If (Mid(Kisit, 1, 3) = "[E]") Or (Mid(Kisit, 1, 3) = "[H]") Then
                Kisit = "[H]" & Mid(Kisit, 4, Len(Kisit) - 3)
            End If
        End If
        TreeView1.SelectedNode.Text = Kisit
        TreeView1.Focus()
    End Sub
    ''' <summary>
    ''' Walks only two levels, each top-level node and its direct children, so deeper nodes are
    ''' never saved. Each child with a non-empty Tag is saved under its Tag as the setting name,
    ''' with "1" for an "[E]" prefix and "0" for "[H]". Text of three characters or fewer, or text
    ''' without either prefix, saves nothing.
    ''' </summary>
    Private Sub Kaydet_YetkiKisit()
        Dim Kisit As String
        Dim objNode1 As TreeNode
        Dim objNode2 As TreeNode
        For Each objNode1 In TreeView1.Nodes
            For Each objNode2 In objNode1.Nodes
                ' Comparing the Tag with "" skips children that have no Tag, such as entries that
                ' are not bound to a setting.
                If objNode2.Tag <> "" Then
                    Kisit = objNode2.Text
                    If Len(Kisit) > 3 Then
                        If (Mid(Kisit, 1, 3) = "[E]") Then
                            SaveSetting(CType(objNode2.Tag, String), "1")
                        End If
                        If (Mid(Kisit, 1, 3) = "[H]") Then
                            SaveSetting(CType(objNode2.Tag, String), "0")
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    Private Sub cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bSiparisDisiUrunEklemeyeIzinVerilsin.Click
        ' The argument is the parameter name that ShowParameterInfo displays to the user.
        Call ShowParameterInfo("glb_bSpDisiUrunEklemeyeIzinVer")
    End Sub

    Private Sub cmdParam_CariIslemlerdeCariSor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_CariIslemlerdeCariSor.Click
        Call ShowParameterInfo("glb_CariIslemlerdeCariSor")
    End Sub
    Private Sub vsBar_KodKisit_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsBar_KodKisit.ValueChanged
        ' Scrolls by moving the panel up as the bar value grows. For example, a value of 50 gives
        ' Top = 2 - 50 = -48.
        panelKodKisit.Top = 2 + (-1) * vsBar_KodKisit.Value
    End Sub

    Private Sub cmdParam_FaturaKayitKapaliMiSor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_FaturaKayitKapaliMiSor.Click
        Call ShowParameterInfo("glb_FaturaKayitKapaliMiSor")
    End Sub
    Private Sub cmdRptStokDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptStokDokum.Click
        Dim frmPrint As New frmPrintDesigners
        With frmPrint
            ' ReportName is read as soon as FormShow returns, so the text box gets whatever
            ' template name the designer holds at that point.
            .FormShow(typAnaEvrakTuru.StokKart)
            txtRptStokDokum.Text = .ReportName
        End With
        frmPrint = Nothing
    End Sub

    Private Sub txtPrinterKod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEtiketPrinterKod.LostFocus
        ' An empty box is left as is. Otherwise every single quote is removed, so "A'B" becomes
        ' "AB".
        If txtEtiketPrinterKod.Text = "" Then Exit Sub
        txtEtiketPrinterKod.Text = Replace(txtEtiketPrinterKod.Text, "'", "")
    End Sub

    Private Sub cmdParam_RouteTakibiYapilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_RouteTakibiYapilsin.Click
        Call ShowParameterInfo("glb_RouteTakibiYapilsin")
    End Sub

    Private Sub cmdParam_CariAdresSorulsun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_CariAdresSorulsun.Click
        Call ShowParameterInfo("glb_CariAdresSorulsun")
    End Sub

    Private Sub cmdParam_StokAnaGrupKisit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_StokAnaGrupKisit.Click
        ' Here the string carries both the parameter name and its help text: the group codes are
        ' to be separated by commas, for example "01,05,06".
        Call ShowParameterInfo("glb_StokAnaGrupKisit İndirilecek Stok Ana Gupları. İndirilecek Stok Ana Gruplarının Kodları virgül ile ayrılarak yazılmalı. Örn:01,05,06 gibi")
    End Sub

    Private Sub panelYaziciSablonlari_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelYaziciSablonlari.GotFocus

    End Sub

    Private Sub cmdRptCariDokumTahsilat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptCariDokumTahsilat.Click
        Dim frmPrint As New frmPrintDesigners
        With frmPrint
            .FormShow(typYazdirmaSablonu.CariTahsilat)
            txtRptCariDokumTahsilat.Text = .ReportName
        End With
        frmPrint = Nothing
    End Sub

    Private Sub cmdRptGunSonu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptGunSonu.Click
        Dim frmPrint As New frmPrintDesigners
        With frmPrint
            .FormShow(typYazdirmaSablonu.GunSonu)
            txtRptGunSonu.Text = .ReportName
        End With
        frmPrint = Nothing
    End Sub
    Private Sub cmdRptGunSonuSatis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptGunSonuSatis.Click
        Dim frmPrint As New frmPrintDesigners
        With frmPrint
            .FormShow(typYazdirmaSablonu.GunSonuSatis)
            txtRptGunSonuSatis.Text = .ReportName
        End With
        frmPrint = Nothing
    End Sub
    Private Sub cmdRptEtiket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRptEtiket.Click
        Dim frmPrint As New frmPrintDesigners
        With frmPrint
            .FormShow(typYazdirmaSablonu.Etiket)
            txtRptEtiket.Text = .ReportName
        End With
        frmPrint = Nothing
    End Sub

    Private Sub cmdParam_StokSektorKodKisit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_StokSektorKodKisit.Click
        ' Same pattern as the group restriction: the name is followed by help text asking for
        ' comma-separated sector codes.
        Call ShowParameterInfo("glb_sStokSektorKodKisit İndirilecek Sektörler. İndirilecek Sektör Kodları virgül ile ayrılarak yazılmalı. Örn:01,05,06 gibi")
    End Sub

    Private Sub btnKlavye2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub btnKlavyeCariKodBaslangic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeCariKodBaslangic.Click
        ' LoadKeyboard gets the current text as its starting value and returns the edited text. If
        ' it raises an error, the assignment is skipped and the box keeps its old value.
        On Error Resume Next
        txtStartCariKod.Text = LoadKeyboard(txtStartCariKod.Text)
    End Sub

    Private Sub btnKlavyeCariKodBitis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeCariKodBitis.Click
        On Error Resume Next
        txtEndCariKod.Text = LoadKeyboard(txtEndCariKod.Text)
    End Sub

    Private Sub btnKlavyeCariTemsilciKodu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeCariTemsilciKodu.Click
        On Error Resume Next
        txtCariTemsilciKodu.Text = LoadKeyboard(txtCariTemsilciKodu.Text)
    End Sub

    Private Sub btnKlavyeAdresTemsilciKodu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeAdresTemsilciKodu.Click
        On Error Resume Next
        txtCariSevkiyatTemsilciKodu.Text = LoadKeyboard(txtCariSevkiyatTemsilciKodu.Text)
    End Sub

    Private Sub btnParam_SeriFisGirisiYapilabilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParam_SeriFisGirisiYapilabilsin.Click

    End Sub

    Private Sub btnKlavyeDepoList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavyeDepoList.Click
        On Error Resume Next
        ' Fills the warehouse list through the same on-screen keyboard pattern, with errors
        ' ignored in the same way.
        txtDepoList.Text = LoadKeyboard(txtDepoList.Text)
    End Sub

End Class
