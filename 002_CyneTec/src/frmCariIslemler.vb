' This form is the hub for account operations. FormShow first enables the menu buttons according
' to per-document permissions, then optionally asks for a route visit or an account, and then
' shows the form modally. Shortcut buttons pass a configured document type to NewFiche. NewFiche
' may first offer to send unsent documents it finds in the local SQL Server CE database, then
' opens the entry form that matches the type's numeric range, and repeats while series entry is
' on. Any account chosen here is written into the glb_DefaultCari* globals and shown in the two
' labels; leaving through the main-menu button reloads those globals from stored settings.
Imports System.Data.SqlServerCe
Public Class frmCariIslemler
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each list button's Enabled follows clsResource.YetkiAnaEvrakVarMi for the product and that
    ''' main document kind. The route button is only ever disabled here, never enabled, so when
    ''' route tracking is on it keeps its designer state.
    ''' </summary>
    Private Sub SetYetkiKisitCariIslemler()
        btnFaturalar.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.Fatura)
        btnSiparisler.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.Siparis)
        btnIrsaliyeler.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.Irsaliye)
        btnCariKartlar.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.CariKart)
        btnTahsilatMakbuzlari.Enabled = clsResource.YetkiAnaEvrakVarMi(GLB_URUN, typAnaEvrakTuru.TahsilatMakbuzu)

        If glb_RouteTakibiYapilsin = 0 Then
            cmdRoute.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' After the designer builds the controls, the form is sized to the primary screen's working
    ''' area, so it fills the screen apart from taskbar space.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub

    ''' <summary>
    ''' Callers use this instead of Show. The order is permissions, then pre-selection, then the
    ''' modal display, so the labels are already filled when the form appears. Route tracking takes
    ''' precedence: when it is 1, route selection replaces the account prompt.
    ''' CariHesapSelect(False) opens the picker only when no default account is active. The call
    ''' returns only after the dialog closes.
    ''' </summary>
    Public Function FormShow()

        'Bu form çağırılırken yetki kısıtlama işlemleri yapılıyor.
        SetYetkiKisitCariIslemler()

        If glb_RouteTakibiYapilsin = 1 Then
            RouteSelect()
        Else
            If glb_CariIslemlerdeCariSor = 1 Then
                CariHesapSelect(False)
            End If
        End If

        Me.ShowDialog()
    End Function

    '===================================================================================================================================================
    'FORM COMMAND BUTTONS
    '===================================================================================================================================================

    Private Sub cmdShortcut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut1.Click
        ' Each of the nine shortcut buttons passes its own configured document type into NewFiche,
        ' so all new-document entry goes through that one routine.
        NewFiche(EvrakTuruShotrcut1)
    End Sub
    Private Sub cmdShortcut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut2.Click
        NewFiche(EvrakTuruShotrcut2)
    End Sub

    Private Sub cmdShortcut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut3.Click
        NewFiche(EvrakTuruShotrcut3)
    End Sub

    Private Sub cmdShortcut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut4.Click
        NewFiche(EvrakTuruShotrcut4)
    End Sub

    Private Sub cmdShortcut5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut5.Click
        NewFiche(EvrakTuruShotrcut5)
    End Sub

    Private Sub cmdShortcut6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut6.Click
        NewFiche(EvrakTuruShotrcut6)
    End Sub

    Private Sub cmdShortcut7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut7.Click
        NewFiche(EvrakTuruShotrcut7)
    End Sub

    Private Sub cmdShortcut8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut8.Click
        NewFiche(EvrakTuruShotrcut8)
    End Sub

    Private Sub cmdShortcut9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShortcut9.Click
        NewFiche(EvrakTuruShotrcut9)
    End Sub

    ''' <summary>
    ''' NewFiche works in three stages. It may warn about unsent documents, then prepares the
    ''' order-selection global for sales and purchase types, then dispatches on the numeric range of
    ''' EvrakTuru to the matching entry form. The dispatch is repeated through label0 while series
    ''' entry is allowed and the last form was saved.
    ''' </summary>
    Private Function NewFiche(ByVal EvrakTuru As typEvrakTuru)
        Dim bSeciliFisIptal As Boolean = False
        Dim bEvrakTuruGonderilmemisFisVar As Boolean
        Dim Komut As SqlCeCommand
        Dim ffrmAraclar As frmAraclar

        ' The check runs a chain of COUNT queries over several tables, counting rows with line
        ' number 0 and bTransfer = 0. It stops at the first table that has any. For example, if
        ' the first query returns 2, the flag is set and none of the other eight queries run.
        If glb_bGonderilmemisFisVarsaUyar = 1 Then
            Komut = New SqlCeCommand
            bEvrakTuruGonderilmemisFisVar = False

            Komut.Connection = dbConnCE
            Komut.CommandText = "SELECT COUNT(cha_RECno) as ToplamKayit FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=63 OR cha_evrak_tip=0) AND bTransfer = 0 "
            ' ExecuteScalar returns Object, so this comparison relies on late-bound conversion of
            ' the COUNT result to a number.
            If Komut.ExecuteScalar > 0 Then
                bEvrakTuruGonderilmemisFisVar = True
            Else
                Komut.CommandText = "SELECT COUNT(sth_RECno) as ToplamKayit FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 1 OR sth_evraktip=13) AND bTransfer = 0 "
                If Komut.ExecuteScalar > 0 Then
                    bEvrakTuruGonderilmemisFisVar = True
                Else
                    Komut.CommandText = "SELECT COUNT(sip_RECno) as x FROM SIPARISLER WHERE sip_satirno = 0 AND (sip_fileid= 21) AND bTransfer = 0 "
                    If Komut.ExecuteScalar > 0 Then
                        bEvrakTuruGonderilmemisFisVar = True
                    Else
                        Komut.CommandText = "SELECT COUNT(pro_RECno) as x FROM PROFORMA_SIPARISLER WHERE pro_satirno = 0 AND (pro_fileid= 22) AND bTransfer = 0 "
                        If Komut.ExecuteScalar > 0 Then
                            bEvrakTuruGonderilmemisFisVar = True
                        Else
                            Komut.CommandText = "SELECT COUNT(sth_RECno) as x FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 2 OR sth_evraktip= 15 OR sth_evraktip= 12) AND bTransfer = 0 "
                            If Komut.ExecuteScalar > 0 Then
                                bEvrakTuruGonderilmemisFisVar = True
                            Else
                                Komut.CommandText = "SELECT COUNT(ssip_RECno) as x FROM DEPOLAR_ARASI_SIPARISLER WHERE ssip_satirno = 0 AND bTransfer = 0 "
                                If Komut.ExecuteScalar > 0 Then
                                    bEvrakTuruGonderilmemisFisVar = True
                                Else
                                    Komut.CommandText = "SELECT COUNT(sym_RECno) as x FROM SAYIM_SONUCLARI WHERE sym_satirno = 0 AND bTransfer = 0"
                                    If Komut.ExecuteScalar > 0 Then
                                        bEvrakTuruGonderilmemisFisVar = True
                                    Else
                                        Komut.CommandText = "SELECT COUNT(cha_RECno) as x FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND (cha_evrak_tip=1) AND bTransfer = 0"
                                        If Komut.ExecuteScalar > 0 Then
                                            bEvrakTuruGonderilmemisFisVar = True
                                        Else
                                            Komut.CommandText = "SELECT COUNT(cha_RECno) as x FROM CARI_HESAP_HAREKETLERI WHERE cha_satir_no = 0 AND cha_evrak_tip = 37 AND bTransfer = 0"
                                            If Komut.ExecuteScalar > 0 Then
                                                bEvrakTuruGonderilmemisFisVar = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' The question is asked once, whichever table triggered it. Answering No simply
            ' continues to the new document.
            If bEvrakTuruGonderilmemisFisVar Then
                If MsgBox("Sisteme gönderilmemiş fişler var. Simdi göndermek istermisiniz?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    ' A temporary frmAraclar instance is created only to call SendToServerAll, and
                    ' it is disposed straight afterwards.
                    ffrmAraclar = New frmAraclar

                    ffrmAraclar.SendToServerAll()

                    ffrmAraclar.Dispose()

                End If
            End If

            ' The command exists only inside this branch, so it is disposed here rather than at
            ' the end of the method.
            Komut.Dispose()
        End If

        ' Only the listed invoice and dispatch types copy glb_SiparisSecimi into
        ' glb_SiparisSecimiValue; every other type leaves that global unchanged. This runs once,
        ' before the series loop, not on each repeat.
        If EvrakTuru = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or EvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalSatis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis _
                                Or EvrakTuru = typEvrakTuru.Irsaliye_IhracKayitliMalAlis Or EvrakTuru = typEvrakTuru.Irsaliye_PerakendeAlis Or EvrakTuru = typEvrakTuru.Irsaliye_ToptanAlis Then

            glb_SiparisSecimiValue = glb_SiparisSecimi

        End If

label0:
        ' The flag is reset to True before each dispatch so that a type matching no branch ends
        ' the series loop. For example, 550 reaches the empty stock branch, and 500, 600 or 700
        ' match no branch at all; in every such case the flag stays True and nothing repeats.
        bSeciliFisIptal = True
        ' The bounds are exclusive, so types 101 to 499, plus the warehouse-to-warehouse order
        ' type, open frmFis with the type passed to FormNew.
        If (EvrakTuru > 100 And EvrakTuru < 500) Or EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi Then
            Dim ffrmFis As New frmFis

            With ffrmFis
                .FormNew(EvrakTuru)
                If .Result = MsgBoxResult.Ok Then
                    bSeciliFisIptal = False
                    '===========================================================================================================================================================
                    If glb_RouteTakibiYapilsin = 1 Then
                        ' With route tracking on, a saved invoice, dispatch note, order or
                        ' collection receipt opens the visit tracking form next. Other main kinds
                        ' skip it.
                        If GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Or GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Irsaliye Or GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Siparis Or GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.TahsilatMakbuzu Then
                            With New frmZiyaretTakip
                                .FormShow()
                                .Dispose()
                            End With
                        End If
                    End If
                    '===========================================================================================================================================================
                    If glb_SonFisiHemenGonder = 1 Then
                        ' With immediate sending on, account, lot and new-barcode data are sent
                        ' first, and then the document group for the saved main kind. Orders send
                        ' both regular and proforma orders. Kinds not listed send only the first
                        ' three.
                        SendCariToServer()
                        SendPartiLotToServer()
                        SendNewBarcodesToServer()
                        If GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Fatura Then
                            frmFaturalar.SendFaturaToServer()
                        ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Irsaliye Then
                            frmIrsaliyeler.SendIrsaliyeToServer()
                        ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.Siparis Then
                            frmSiparisler.SendSiparisToServer()
                            frmSiparisler.SendProformaToServer()
                        ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.AmbarFisi Then
                            frmAmbarFisleri.SendAmbarFisiToServer()
                        ElseIf GetAnaEvrakTuru(EvrakTuru) = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi Then
                            frmAmbarFisleri.SendDepolarArasiSiparisFisiToServer()
                        End If
                    End If
                    '===========================================================================================================================================================
                Else
                    bSeciliFisIptal = True
                End If
                ' The entry form is disposed inside the With block whether it was saved or
                ' cancelled.
                .Dispose()
            End With
        ElseIf (EvrakTuru > 500 And EvrakTuru < 600) _
            Or (EvrakTuru > 600 And EvrakTuru < 700) Then
            'Stok Giriş çıkış işlemleri
        ElseIf (EvrakTuru > 700 And EvrakTuru < 800) Then
            Dim ffrmFis As New frmFis

            With ffrmFis
                ' Types 701 to 799 open the counting entry. Unlike the range above, the type
                ' itself is not passed to the form.
                .FormNew_Sayim()
                If .Result = MsgBoxResult.Ok Then
                    bSeciliFisIptal = False
                Else
                    bSeciliFisIptal = True
                End If
                .Dispose()
            End With
        ElseIf (EvrakTuru > 800 And EvrakTuru < 900) Then
            ' Types 801 to 899 open the expense form. As in the following branches, only the Ok
            ' result decides whether the series loop continues.
            Dim ffrmMasrafFis As New frmMasrafFis

            With ffrmMasrafFis
                .FormNew()
                If .Result = MsgBoxResult.Ok Then
                    bSeciliFisIptal = False
                Else
                    bSeciliFisIptal = True
                End If
                .Dispose()
            End With
        ElseIf (EvrakTuru > 900 And EvrakTuru < 1000) Then
            ' Types 901 to 999 open a new collection receipt through FormNew without passing the
            ' type.
            Dim ffrmTahsilatMakbuzu As New frmTahsilatMakbuzu

            With ffrmTahsilatMakbuzu
                .FormNew()
                If .Result = MsgBoxResult.Ok Then
                    bSeciliFisIptal = False
                Else
                    bSeciliFisIptal = True
                End If
                .Dispose()
            End With
        ElseIf EvrakTuru = typEvrakTuru.EtiketBasimi Then
            ' Label printing follows the same Ok/cancel rule, so with series entry on, the label
            ' form reopens after each Ok.
            Dim ffrmEtiketPrint As New frmEtiketPrint

            With ffrmEtiketPrint
                .FormNew()
                If .Result = MsgBoxResult.Ok Then
                    bSeciliFisIptal = False
                Else
                    bSeciliFisIptal = True
                End If
                .Dispose()
            End With
        End If
        ' Jumps back to label0 to open a fresh form of the same document type after each saved
        ' one. The loop ends when bSeciliFisIptal stays True, which happens when a form returns
        ' anything other than Ok or when no form is opened for the type.
        If glb_bSeriFisGirisiYapilabilsin = 1 And bSeciliFisIptal = False Then
            GoTo label0
        End If
    End Function

    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        '============================================================================================
        CariHesapSelect(True)
        '============================================================================================
    End Sub

    ''' <summary>
    ''' When bCariSelect is True (the find button), the picker is forced open. When it is False, the
    ''' picker opens only if glb_UseDefaultCari is 0. On Ok, the labels and the default-account
    ''' globals take the picked account; on cancel, both stay unchanged. Any runtime error jumps to
    ''' Err_ and is reported with its number and description.
    ''' </summary>
    Private Sub CariHesapSelect(ByVal bCariSelect As Boolean)
        On Error GoTo Err_
        ' This instance is only a placeholder until the picker returns Ok, when it is replaced by
        ' the picker's account object.
        Dim clsCARI_HESAPLAR As New clsCARI_HESAPLAR(True)

        If bCariSelect Or glb_UseDefaultCari = 0 Then
            With New frmCariHesapSelect
                .FormSelect()

                If .Result = MsgBoxResult.Ok Then

                    clsCARI_HESAPLAR = .cCARI_HESAPLAR

                    lblCariKod.Text = clsCARI_HESAPLAR.cari_kod
                    lblCariUnvan.Text = clsCARI_HESAPLAR.cari_unvan1
                    SetUseDefaultCari(clsCARI_HESAPLAR.cari_RECno, clsCARI_HESAPLAR.cari_kod, clsCARI_HESAPLAR.cari_unvan1)

                End If

                .Dispose()
            End With

        ElseIf glb_UseDefaultCari = 1 Then
            ' With a default account active and no forced selection, the stored code and title are
            ' shown without asking. Values of glb_UseDefaultCari other than 0 or 1 leave the
            ' labels untouched.
            lblCariKod.Text = glb_DefaultCariKod
            lblCariUnvan.Text = glb_DefaultCariUnvan

        End If

        If Not glb_DefaultCariKod = "" Then

        End If

        Exit Sub
Err_:
        MsgBox("(PersonelSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Reloads the four default-account globals from saved settings. Because of On Error Resume
    ''' Next, a failing read or conversion skips just that assignment and the global keeps its
    ''' current value.
    ''' </summary>
    Private Function ResetDefaultCari()
        On Error Resume Next

        glb_UseDefaultCari = GetSetting("glb_UseDefaultCari", "")
        glb_DefaultCariRECno = GetSetting("glb_DefaultCariRECno", "")
        glb_DefaultCariKod = GetSetting("glb_DefaultCariKod", "")
        glb_DefaultCariUnvan = GetSetting("glb_DefaultCariUnvan", "")

    End Function

    ''' <summary>
    ''' Turns default-account mode on and stores the account's record number, code and title. Both
    ''' account selection and route selection call this, so a later CariHesapSelect(False) shows
    ''' this account without opening the picker.
    ''' </summary>
    Private Function SetUseDefaultCari(ByVal cari_RECno As Long, ByVal cari_kod As String, ByVal cari_unvan1 As String)

        glb_UseDefaultCari = 1
        glb_DefaultCariRECno = cari_RECno
        glb_DefaultCariKod = cari_kod
        glb_DefaultCariUnvan = cari_unvan1

    End Function

    Private Sub frmCariIslemler_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    ''' <summary>
    ''' When kisit_FaturaGiris is 0, the click does nothing. Otherwise the invoice list opens
    ''' through its FormShow and is disposed when that call returns. Errors are shown in a message
    ''' box.
    ''' </summary>
    Private Sub btnFaturalar_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFaturalar.pClick
        On Error GoTo Err_
        If kisit_FaturaGiris = 0 Then
            Exit Sub
        End If
        With New frmFaturalar
            .FormShow()
            .Dispose()
        End With

        Exit Sub
Err_:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' This follows the invoice button pattern, gated by kisit_IrsaliyeGiris, and opens the
    ''' dispatch note list.
    ''' </summary>
    Private Sub btnIrsaliyeler_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIrsaliyeler.pClick
        '#################################################################################################################################################

        If kisit_IrsaliyeGiris = 0 Then
            Exit Sub
        End If
        With New frmIrsaliyeler
            .FormShow()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' This follows the invoice button pattern, gated by kisit_SiparisGiris, with the same error
    ''' message on failure.
    ''' </summary>
    Private Sub btnSiparisler_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSiparisler.pClick
        '#################################################################################################################################################

        On Error GoTo Err_
        If kisit_SiparisGiris = 0 Then
            Exit Sub
        End If
        With New frmSiparisler
            .FormShow()
            .Dispose()
        End With

        Exit Sub
Err_:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' This follows the same gated pattern with kisit_TahsilatGiris and opens the collection
    ''' receipt list.
    ''' </summary>
    Private Sub btnTahsilatMakbuzlari_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTahsilatMakbuzlari.pClick
        '#################################################################################################################################################

        If kisit_TahsilatGiris = 0 Then
            Exit Sub
        End If
        With New frmTahsilatMakbuzlari
            .FormShow()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Opens the account picker for browsing only. Select is disabled and cancel is relabelled
    ''' "Kapat", and the result is never read, so the labels and default account stay as they were.
    ''' </summary>
    Private Sub btnCariKartlar_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCariKartlar.pClick
        '#################################################################################################################################################

        With New frmCariHesapSelect
            .cmdSec.Enabled = False
            .cmdVazgec.Text = "Kapat"
            .FormSelect()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' The default-account globals are restored from stored settings before the form closes,
    ''' replacing whatever account was chosen on this form.
    ''' </summary>
    Private Sub btnAnaMenu_pClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnaMenu.pClick
        On Error GoTo Err_

        ResetDefaultCari()
        Me.Close()

        Exit Sub
Err_:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Sub


    Private Sub cmdRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRoute.Click
        '============================================================================================
        RouteSelect()
        '============================================================================================
    End Sub
    ''' <summary>
    ''' Opens the visit tracking form. On Ok, the account and address it returns fill the labels,
    ''' the default account, and the default address via SetUseDefaultCariAdres. lblZiyaretBilgi is
    ''' shown only when the visit status is Basladi. On cancel, the labels and the visit label keep
    ''' their previous state.
    ''' </summary>
    Private Sub RouteSelect()
        Dim clsCARI_HESAPLAR As New clsCARI_HESAPLAR(True)
        Dim clsCARI_HESAP_ADRESLERI As New clsCARI_HESAP_ADRESLERI(True)

        With New frmZiyaretTakip
            .FormShow()
            If .Result = MsgBoxResult.Ok Then

                clsCARI_HESAPLAR = .cCARI_HESAPLAR
                clsCARI_HESAP_ADRESLERI = .cCARI_HESAP_ADRESLERI

                lblCariKod.Text = clsCARI_HESAPLAR.cari_kod
                lblCariUnvan.Text = clsCARI_HESAPLAR.cari_unvan1
                SetUseDefaultCari(clsCARI_HESAPLAR.cari_RECno, clsCARI_HESAPLAR.cari_kod, clsCARI_HESAPLAR.cari_unvan1)
                SetUseDefaultCariAdres(clsCARI_HESAP_ADRESLERI.adr_RECno, clsCARI_HESAP_ADRESLERI.adr_adres_no)

                ' Any status other than Basladi hides the visit label, so a new selection clears
                ' the indicator left by an earlier started visit.
                If .ZiyaretDurumu = frmZiyaretTakip.eZiyaretDurumu.Basladi Then
                    lblZiyaretBilgi.Visible = True
                Else
                    lblZiyaretBilgi.Visible = False
                End If

            End If

            .Dispose()
        End With

    End Sub

End Class
