' Edits one stock movement line in a modal dialog and writes the entered values back into shared
' line objects. FormEdit fills the tax and unit lists, then has LoadForm copy cSTOK_HAREKETLERI,
' cSTOKLAR and cBEDEN_HAREKETLERI into the controls. It then derives the main-unit price and shows
' the form with ShowDialog. cmdKaydet_Click validates the input, writes it back into
' cSTOK_HAREKETLERI and cBEDEN_HAREKETLERI, and sets Result to Ok, while cmdVazgec_Click sets
' Result to Cancel. Project, expense and centre codes pass through cPROJELER, cMASRAF_HESAPLARI
' and cSORUMLULUK_MERKEZLERI, which LoadForm fills from the local SQL CE database and the save
' reads back.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    Public Sub FormEdit()
        ' Any error not routed to the hata label ends here with a message, and the form is not
        ' shown.
        On Error GoTo hata_muhtemel

        Call ClearForm()

        ' The tax list is filled before LoadForm so that the tax description LoadForm writes into
        ' cboVergi can match a listed item. A False result from either step shows the "cannot
        ' open" message and skips ShowDialog.
        If LoadCombo_Vergi() = False Then GoTo hata

        If LoadForm() = False Then GoTo hata

        Me.Text = GetEvrakTuruKisa(EvrakTuru)

        Call LoadIskonto()
        ' A zero quantity skips this block, so AnaBirimFiyat keeps its earlier value and no
        ' division by zero happens.
        If cSTOK_HAREKETLERI.sth_miktar <> 0 Then
            ' Price per entered unit is amount over quantity, for example 120 / 10 = 12. The
            ' Select below rescales it by the chosen unit's coefficient.
            AnaBirimFiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar
            Dim curST As clsSTOKLAR = cSTOKLAR
            Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                Case 1
                    AnaBirimFiyat = AnaBirimFiyat
                Case 2
                    ' A negative coefficient means divide by its magnitude and a positive one
                    ' means multiply. With a price of 12, a coefficient of -6 gives 12 * (1 / 6) =
                    ' 2, and a coefficient of 6 gives 72. Units 3 and 4 follow the same rule.
                    If curST.sto_birim2_katsayi < 0 Then
                        AnaBirimFiyat = AnaBirimFiyat * (1 / (-1 * curST.sto_birim2_katsayi))
                    Else
                        AnaBirimFiyat = AnaBirimFiyat * curST.sto_birim2_katsayi
                    End If
                Case 3
                    If curST.sto_birim3_katsayi < 0 Then
                        AnaBirimFiyat = AnaBirimFiyat * (1 / (-1 * curST.sto_birim3_katsayi))
                    Else
                        AnaBirimFiyat = AnaBirimFiyat * curST.sto_birim3_katsayi
                    End If
                Case 4
                    If curST.sto_birim4_katsayi < 0 Then
                        AnaBirimFiyat = AnaBirimFiyat * (1 / (-1 * curST.sto_birim4_katsayi))
                    Else
                        AnaBirimFiyat = AnaBirimFiyat * curST.sto_birim4_katsayi
                    End If
            End Select
            curST = Nothing
        End If

        Dim i As Long
        ' Payment plan items are strings whose text before the first comma is the plan number. The
        ' first item whose number equals sth_odeme_op is selected, and items without a numeric
        ' prefix are skipped. If nothing matches, the selection is left as it was.
        For i = 0 To cboODEMEPLANI.Items.Count - 1
            Dim strOdemePlanNo As String
            strOdemePlanNo = Split(cboODEMEPLANI.Items.Item(i), ",")(0)
            If IsNumeric(strOdemePlanNo) = True Then
                If CLng(strOdemePlanNo) = cSTOK_HAREKETLERI.sth_odeme_op Then
                    cboODEMEPLANI.SelectedIndex = i
                    Exit For
                End If
            End If
        Next i

        dtTeslimTarihi.Value = cSTOK_HAREKETLERI.sth_malkbl_sevk_tarihi

        ' The save path later parses lblBakiye.Text as a number when it checks the quantity
        ' against stock on hand.
        lblBakiye.Text = GetStokBakiye(DepoNo, cSTOKLAR.sto_kod)
        lblBakiyeSiparis.Text = GetSiparisBakiye
        ' For this document type with the setting on, the free-text box is hidden and the combo is
        ' shown instead. The combo's text is copied into the hidden textbox because
        ' cmdKaydet_Click reads the description only from txtLINEEXP.
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And _
            glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1 Then
            txtLINEEXP.Visible = False
            cboLINEEXP.Visible = True
            txtLINEEXP.Text = cboLINEEXP.Text
        End If

        ' Blocks until the form closes. The caller then reads Result.
        Me.ShowDialog()
        Exit Sub
hata:
        MsgBox("Form açılamadı!", MsgBoxStyle.Information)
        Exit Sub
hata_muhtemel:
        MsgBox("(FormEdit) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Function LoadForm() As Boolean
        On Error GoTo hata

        Dim dbCommand As SqlCeCommand
        Dim bRet As Boolean = False

        ' Raised before the controls are filled and lowered after the fill succeeds; the error
        ' path leaves it unchanged.
        bNoAction = True
        txtKod.Text = cSTOKLAR.sto_kod
        txtIsim.Text = cSTOKLAR.sto_isim
        Call LoadCombo_Birimler()
        If cboBirim.Items.Count > 0 Then
            ' Units are matched by name, not by list position, because LoadCombo_Birimler skips
            ' unnamed units. An unknown pointer falls back to unit 1.
            Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                Case 1
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
                Case 2
                    cboBirim.Text = cSTOKLAR.sto_birim2_ad
                Case 3
                    cboBirim.Text = cSTOKLAR.sto_birim3_ad
                Case 4
                    cboBirim.Text = cSTOKLAR.sto_birim4_ad
                Case Else
                    cboBirim.Text = cSTOKLAR.sto_birim1_ad
            End Select
        End If
        txtMiktar.Text = cSTOK_HAREKETLERI.sth_miktar
        txtLINEEXP.Text = cSTOK_HAREKETLERI.sth_aciklama
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And _
            glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1 Then
            cboLINEEXP.Text = cSTOK_HAREKETLERI.sth_aciklama
        End If
        ' The box is only checked here, never unchecked.
        If cSTOK_HAREKETLERI.sth_tip = enmHarTip.giris Then
            chkGirisMi.Checked = True
        End If
        ' A zero quantity shows a price of 0 instead of dividing. mTxtFiyat keeps the unrounded
        ' quotient, while amount and tax are shown formatted to two decimals.
        If cSTOK_HAREKETLERI.sth_miktar <> 0 Then
            mTxtFiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar
            txtFiyat.Text = mTxtFiyat
        Else
            txtFiyat.Text = "0"
        End If
        mTxtTutar = cSTOK_HAREKETLERI.sth_tutar
        txtTutar.Text = Format(mTxtTutar, "#,##0.00")
        cboVergi.Text = GetVergiAciklamaFromVergiNo(cSTOK_HAREKETLERI.sth_vergi_pntr)
        mTxtVergi = cSTOK_HAREKETLERI.sth_vergi
        txtVergi.Text = Format(mTxtVergi, "#,##0.00")

        Dim iBeden, iRenk As Long
        Dim dbReader As SqlCeDataReader
        With cSTOK_HAREKETLERI
            txtPartiKodu.Text = .sth_parti_kodu
            txtLotNo.Text = .sth_lot_no

            ' Each of the three lookups runs only for a non-empty code. It finds the record number
            ' by code in the local database, loads that record into the shared object with
            ' Select_Local, and shows it. When no row is found, the textbox and the shared object
            ' keep their previous contents. cmdKaydet_Click writes the code back from the shared
            ' object.
            If .sth_proje_kodu <> "" Then
                dbCommand = New SqlCeCommand
                dbCommand.Connection = dbConnCE
                dbCommand.CommandText = "SELECT pro_RecNo FROM PROJELER WHERE pro_kodu=@kod"
                dbCommand.Parameters.Add(New SqlCeParameter("@kod", cSTOK_HAREKETLERI.sth_proje_kodu))
                dbReader = dbCommand.ExecuteReader()
                If dbReader.Read() Then
                    ' A null record number becomes 0 before Select_Local is called.
                    cPROJELER.pro_RECno = IfDBNull(dbReader("pro_RecNo"), 0)
                    cPROJELER.Select_Local()
                    txtProjeKodu.Text = cPROJELER.pro_kodu
                End If
                dbReader.Close()
                dbReader.Dispose()
            End If
            If .sth_isemri_gider_kodu <> "" Then
                dbCommand = New SqlCeCommand
                dbCommand.Connection = dbConnCE
                dbCommand.CommandText = "SELECT his_RecNo FROM MASRAF_HESAPLARI WHERE his_kod=@kod"
                dbCommand.Parameters.Add(New SqlCeParameter("@kod", cSTOK_HAREKETLERI.sth_isemri_gider_kodu))
                dbReader = dbCommand.ExecuteReader()
                If dbReader.Read() Then
                    cMASRAF_HESAPLARI.his_RECno = IfDBNull(dbReader("his_RecNo"), 0)
                    cMASRAF_HESAPLARI.Select_Local()
                    txtMasrafHesabi.Text = cMASRAF_HESAPLARI.his_kod & " " & cMASRAF_HESAPLARI.his_isim
                End If
                dbReader.Close()
                dbReader.Dispose()
            End If
            If .sth_stok_srm_merkezi <> "" Then
                dbCommand = New SqlCeCommand
                dbCommand.Connection = dbConnCE
                dbCommand.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod=@kod"
                dbCommand.Parameters.Add(New SqlCeParameter("@kod", cSTOK_HAREKETLERI.sth_stok_srm_merkezi))
                dbReader = dbCommand.ExecuteReader()
                If dbReader.Read() Then
                    cSORUMLULUK_MERKEZLERI.som_RECno = IfDBNull(dbReader("som_RECno"), 0)
                    cSORUMLULUK_MERKEZLERI.Select_Local()
                    txtSorMerkezKodu.Text = cSORUMLULUK_MERKEZLERI.som_kod
                    txtSorMerkezAdi.Text = cSORUMLULUK_MERKEZLERI.som_isim
                End If
                dbReader.Close()
                dbReader.Dispose()
            End If
        End With

        Call LoadComboRenkBeden()

        ' Size and colour share one number: BedenNo = (colour - 1) * 40 + size. For example, 45
        ' gives size (44 Mod 40) + 1 = 5 and colour (44 \ 40) + 1 = 2.
        iBeden = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40) + 1
        iRenk = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40) + 1
        ' Size and colour are shown only for stock that tracks them. iBeden and iRenk index into
        ' the item's size and colour breakdowns.
        If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then
            cboBeden.Text = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, iBeden)
        End If
        If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then
            cboRenk.Text = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, iRenk)
        End If

        bRet = True

        bNoAction = False
        Return bRet
' The reader is closed only if it was created. The function returns False, which makes FormEdit
' skip showing the form.
hata:
        If Not IsNothing(dbReader) Then dbReader.Close()
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
        Return bRet
    End Function

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        ' Setting Result before Close lets the caller tell a cancel from a save after ShowDialog
        ' returns.
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False only when duplicate checking is on, the list already holds a positive total
    ''' for this stock code, and the user answers No. The total adds the stored sth_miktar of every
    ''' matching line in clSTOK_HAREKETLERI, whatever units those lines use.
    ''' </summary>
    Private Function UrunListeyeEklensin() As Boolean
        Dim bRet As Boolean = True
        Dim bResult As MsgBoxResult
        Dim i As Long
        Dim dListeMiktari As Double

        If glb_bUrunListedeVarMiKontrol = 1 Then
            dListeMiktari = 0
            For i = 0 To clSTOK_HAREKETLERI.Count - 1
                If cSTOKLAR.sto_kod = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_stok_kod Then
                    dListeMiktari = dListeMiktari + CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI).sth_miktar
                End If
            Next i
            If dListeMiktari > 0 Then
                bResult = MsgBox("Seçtiğiniz stoktan listede " & dListeMiktari & " " & cboBirim.Text & " mevzut. Devam edilsin mi?", MsgBoxStyle.YesNo)
                If bResult = MsgBoxResult.No Then bRet = False
            End If
        End If

        Return bRet
    End Function

    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        On Error GoTo hata

        Dim bKodExist As Boolean = False
        Dim dbReader As SqlCeDataReader
        Dim remReader As SqlDataReader

        Dim iCount As Integer = 0
        Dim iBedenNo As Long
        Dim iRenkNo As Long
        Dim iSira As Integer = 0

        Dim i As Long

        Dim strValue As String
        Dim lngOdemeOp As Long = 0
        ' Index 0 is never read, so choosing the first item and having no selection both store
        ' payment option 0.
        If cboODEMEPLANI.SelectedIndex > 0 Then
            strValue = Split(cboODEMEPLANI.Items.Item(cboODEMEPLANI.SelectedIndex), ",")(0)
            If IsNumeric(strValue) = True Then lngOdemeOp = CLng(strValue)
        End If

        ' A description is required only on this document type, with the setting on, when the
        ' target depot DepoNo2 is the repair depot. Whitespace alone does not count.
        If EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And _
            glb_bDepolarArasiSiparisFisiDetayindaAciklamaYerineArizaSebepleriKullanilsin = 1 And _
            glb_Tamir_dep_no = DepoNo2 Then
            If Trim(txtLINEEXP.Text) = "" Then
                MsgBox("Lütfen açıklama giriniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        With cSTOKLAR
            If .sto_kod = "" Then
                MsgBox("Lütfen bir stok kartı seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' A unit is demanded only when the stock has named units. For size, colour and
            ' Parti+Lot, each check applies only when the stock card tracks that detail.
            If cboBirim.SelectedIndex < 0 And cboBirim.Items.Count > 0 Then
                MsgBox("Lütfen birim seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            If .sto_bedenli_takip <> enmBedenliTakip.Farksiz And cboBeden.SelectedIndex < 0 Then
                MsgBox("Lütfen beden seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            If .sto_renkDetayli <> enmRenkDetayli.Farksiz And cboRenk.SelectedIndex < 0 Then
                MsgBox("Lütfen renk seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            If .sto_detay_takip = enmStokDetayTakip.Parti_Lot_BedenRenk And _
              (txtPartiKodu.Text = "" Or txtLotNo.Text = "") Then
                MsgBox("Lütfen Parti+Lot seçiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            If UrunListeyeEklensin() = False Then
                Exit Sub
            End If
        End With

        If IsNumeric(txtMiktar.Text) = False Then
            MsgBox("Miktar sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' The positive-quantity rule applies only when no orders are in SipSevk_SIPARISLER. With
        ' orders present, a quantity of zero or less passes.
        If SipSevk_SIPARISLER.Count <= 0 Then
            If CDbl(txtMiktar.Text) <= 0 Then
                MsgBox("Miktar sıfırdan büyük bir değer olmak zorundadır!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If
        If IsNumeric(txtFiyat.Text) = False Then
            MsgBox("Fiyat sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The over-order check needs a positive remaining quantity, a line linked to an order
        ' record, and the setting on. For example, with 5 remaining, entering 6 is refused and
        ' entering 5 passes.
        If SipKalanMiktar > 0 And cSTOK_HAREKETLERI.sth_sip_recid_recno > 0 And glb_SipFazlaGonderilmesin = 1 Then
            If CDbl(txtMiktar.Text) > SipKalanMiktar And CDbl(txtMiktar.Text) > 0 Then
                MsgBox("Miktar sipariş miktarından fazla olamaz!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        If glb_bDepodakiStoktanFazlaSatamasin = 1 And EvrakTuruCikisMi(EvrakTuru) = True Then
            ' Applies only to outgoing document types with the setting on. A label that does not
            ' parse as a number raises an error, which the hata handler reports.
            If CDbl(txtMiktar.Text) > CDbl(lblBakiye.Text) And CDbl(txtMiktar.Text) > 0 Then
                MsgBox("Girilen miktar bakiyeden fazla olamaz!", MsgBoxStyle.Information)
                txtMiktar.Focus()
                Exit Sub
            End If
        End If

        With cSTOK_HAREKETLERI
            ' Lines on an export order are flagged as free of both taxes. FindStokVergi also picks
            ' tax number 0 for this document type.
            If EvrakTuru = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Then
                .sth_vergisiz_fl = 1
                .sth_otvvergisiz_fl = 1
            End If
            .sth_isemri_gider_kodu = cMASRAF_HESAPLARI.his_kod
            .sth_stok_kod = cSTOKLAR.sto_kod
            .sth_vergi = mVergi
            .sth_vergi_pntr = GetVergiNoFromAciklama(cboVergi.Text)
            .sth_tutar = mTxtTutar
            ' An empty unit text stores unit 1. Otherwise the pointer is looked up from the unit
            ' name, so the combo position does not matter.
            If cboBirim.Text = "" Then
                .sth_birim_pntr = 1
            Else
                .sth_birim_pntr = BirimPointerFrom_clsSTOKLAR(cSTOKLAR, cboBirim.Text)
            End If
            ' Quantities are converted only for lines shipped against orders, and the rule runs
            ' opposite to the price step in FormEdit. Entering 12 with a coefficient of 6 stores
            ' 12 / 6 = 2, and with -6 it stores 12 * 6 = 72. Without orders, the typed quantity is
            ' stored as is.
            If SipSevk_SIPARISLER.Count > 0 Then
                Select Case .sth_birim_pntr
                    Case 1
                        .sth_miktar = CDbl(txtMiktar.Text)
                        .sth_miktar2 = CDbl(txtMiktar.Text)
                    Case 2
                        If cSTOKLAR.sto_birim2_katsayi > 0 Then
                            .sth_miktar = CDbl(txtMiktar.Text) * (1 / cSTOKLAR.sto_birim2_katsayi)
                            .sth_miktar2 = .sth_miktar
                        Else
                            .sth_miktar = CDbl(txtMiktar.Text) * (-1 * cSTOKLAR.sto_birim2_katsayi)
                            .sth_miktar2 = .sth_miktar
                        End If
                    Case 3
                        If cSTOKLAR.sto_birim3_katsayi > 0 Then
                            .sth_miktar = CDbl(txtMiktar.Text) * (1 / cSTOKLAR.sto_birim3_katsayi)
                            .sth_miktar2 = .sth_miktar
                        Else
                            .sth_miktar = CDbl(txtMiktar.Text) * (-1 * cSTOKLAR.sto_birim3_katsayi)
                            .sth_miktar2 = .sth_miktar
                        End If
                    Case 4
                        If cSTOKLAR.sto_birim4_katsayi > 0 Then
                            .sth_miktar = CDbl(txtMiktar.Text) * (1 / cSTOKLAR.sto_birim4_katsayi)
                            .sth_miktar2 = .sth_miktar
                        Else
                            .sth_miktar = CDbl(txtMiktar.Text) * (-1 * cSTOKLAR.sto_birim4_katsayi)
                            .sth_miktar2 = .sth_miktar
                        End If
                End Select
            Else
                .sth_miktar = CDbl(txtMiktar.Text)
                .sth_miktar2 = CDbl(txtMiktar.Text)
            End If
            .sth_proje_kodu = cPROJELER.pro_kodu
            .sth_stok_srm_merkezi = cSORUMLULUK_MERKEZLERI.som_kod
            .sth_iskonto1 = mIskonto(1)
            .sth_iskonto2 = mIskonto(2)
            .sth_iskonto3 = mIskonto(3)
            .sth_iskonto4 = mIskonto(4)
            .sth_iskonto5 = mIskonto(5)
            .sth_iskonto6 = mIskonto(6)
            ' Only the date part of the picker value is kept.
            .sth_malkbl_sevk_tarihi = dtTeslimTarihi.Value.Date
            .sth_odeme_op = lngOdemeOp
            .sth_aciklama = txtLINEEXP.Text
            If chkGirisMi.Checked = True Then .sth_tip = enmHarTip.giris Else .sth_tip = 0
            ' Stock without Parti+Lot tracking gets an empty batch code and lot number 0, so stale
            ' values are not carried over.
            If cSTOKLAR.sto_detay_takip = enmStokDetayTakip.Parti_Lot_BedenRenk Then
                .sth_parti_kodu = txtPartiKodu.Text
                .sth_lot_no = txtLotNo.Text
            Else
                .sth_parti_kodu = ""
                .sth_lot_no = 0
            End If
        End With

        With cBEDEN_HAREKETLERI
            ' This reverses the decoding in LoadForm, with list positions counted from 1 and an
            ' untracked dimension fixed at 1. For example, colour position 2 and size position 0
            ' give (3 - 1) * 40 + 1 = 81.
            If cSTOKLAR.sto_bedenli_takip <> enmBedenliTakip.Farksiz Then iBedenNo = cboBeden.SelectedIndex + 1 Else iBedenNo = 1
            If cSTOKLAR.sto_renkDetayli <> enmRenkDetayli.Farksiz Then iRenkNo = cboRenk.SelectedIndex + 1 Else iRenkNo = 1
            .BdnHar_BedenNo = ((iRenkNo - 1) * 40) + iBedenNo
            ' The size/colour quantity is 0 when neither dimension is tracked. Otherwise it equals
            ' the stored line quantity, which for order lines is the converted quantity.
            If cSTOKLAR.sto_bedenli_takip = enmBedenliTakip.Farksiz And cSTOKLAR.sto_renkDetayli = enmRenkDetayli.Farksiz Then
                .BdnHar_HarGor = 0
            Else
                If SipSevk_SIPARISLER.Count > 0 Then
                    .BdnHar_HarGor = cSTOK_HAREKETLERI.sth_miktar
                Else
                    .BdnHar_HarGor = CDbl(txtMiktar.Text)
                End If
            End If
            .BdnHar_Tipi = "S"
        End With

        ' The caller reads Result after ShowDialog returns. Ok means the line objects were filled.
        ' A line saved before the dialog is shown (glb_BarkodVarsaDevam) is not closed: closing a
        ' form never shown disposes it, and Dispose resets Result to Cancel.
        Result = MsgBoxResult.Ok
        If Me.Visible Then Me.Close()

        Exit Sub
hata:
        ' The handler closes whichever readers are still open before reporting the error. Result
        ' is not set here.
        If bKodExist = True Then Call StopDBConn()
        If Not IsNothing(dbReader) AndAlso Not dbReader.IsClosed Then dbReader.Close()
        If Not IsNothing(remReader) AndAlso Not remReader.IsClosed Then remReader.Close()
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdStokSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStokSelect.Click
        Dim vResult As MsgBoxResult
        vResult = StokSelect()
        ' Cancelling the stock choice closes the whole form as a cancel. A new choice refreshes
        ' both balances for DepoNo.
        If vResult = MsgBoxResult.Cancel Then
            cmdVazgec_Click(Nothing, Nothing)
        Else
            lblBakiye.Text = GetStokBakiye(DepoNo, cSTOKLAR.sto_kod)
            lblBakiyeSiparis.Text = GetSiparisBakiye()
        End If
    End Sub

    Public Sub LoadCombo_Birimler()
        On Error GoTo hata

        ' The list is cleared first, so a stock card with no code leaves it empty.
        cboBirim.Items.Clear()
        Dim curST As clsSTOKLAR
        curST = cSTOKLAR
        If curST.sto_kod = "" Then Exit Sub

        ' Only named units are added, in order 1 to 4, and the first item is selected only when
        ' unit 1 has a name.
        If curST.sto_birim1_ad <> "" Then
            cboBirim.Items.Add(curST.sto_birim1_ad)
            cboBirim.SelectedIndex = 0
        End If
        If curST.sto_birim2_ad <> "" Then
            cboBirim.Items.Add(curST.sto_birim2_ad)
        End If
        If curST.sto_birim3_ad <> "" Then
            cboBirim.Items.Add(curST.sto_birim3_ad)
        End If
        If curST.sto_birim4_ad <> "" Then
            cboBirim.Items.Add(curST.sto_birim4_ad)
        End If
        curST = Nothing

        Exit Sub
hata:
        MsgBox("(LoadCombo_Birimler) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Function LoadCombo_Vergi() As Boolean
        Dim bRet As Boolean = False
        Dim vergi As clsVergi
        Dim i As Long

        On Error GoTo hata

        cboVergi.Items.Clear()
        vergi = New clsVergi
        ' Descriptions are added in glb_VergiList order and the first is preselected. Any error
        ' returns False, which stops FormEdit.
        For i = 0 To glb_VergiList.Count - 1
            vergi = CType(glb_VergiList.Item(i), clsVergi)
            cboVergi.Items.Add(vergi.aciklama)
        Next i
        If cboVergi.Items.Count > 0 Then cboVergi.SelectedIndex = 0

        Return True
hata:
        MsgBox("(LoadCombo_Vergi) Hata:" & Err.Number & "-" & Err.Description)
        Return bRet
    End Function

    Private Function FindStokVergiOran() As Double
        On Error GoTo hata

        Dim iVergiNo As Long = 0
        ' Depot-to-depot order lines use tax number 0. Other document types take the stock card's
        ' retail or wholesale tax number, depending on the document type. On error the function
        ' returns 0.
        If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
            If EvrakTuruPerakendeMi(EvrakTuru) = True Then
                iVergiNo = cSTOKLAR.sto_perakende_vergi
            Else
                iVergiNo = cSTOKLAR.sto_toptan_vergi
            End If
        End If
        FindStokVergiOran = GetVergiYuzdeFromVergiNo(iVergiNo)

        Exit Function
hata:
        MsgBox("(FindStokVergiOran) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    Public Sub FindStokVergi()
        On Error GoTo hata

        Dim iVergiNo As Long = 0
        ' This follows the same rule as FindStokVergiOran, but export orders also use tax number
        ' 0, and the result sets the combo's description instead of returning a rate.
        If EvrakTuru <> typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi And _
           EvrakTuru <> typEvrakTuru.Siparis_IhracatAlinanSiparisFisi Then
            If EvrakTuruPerakendeMi(EvrakTuru) = True Then
                iVergiNo = cSTOKLAR.sto_perakende_vergi
            Else
                iVergiNo = cSTOKLAR.sto_toptan_vergi
            End If
        End If
        cboVergi.Text = GetVergiAciklamaFromVergiNo(iVergiNo)

        Exit Sub
hata:
        MsgBox("(FindStokVergi) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdMiktar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMiktar.Click
        Call ShowInputPanelMiktar()
    End Sub

End Class
