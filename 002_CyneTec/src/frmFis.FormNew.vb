' Prepares frmFis for a new document of a chosen kind, or for a stock count (Sayım) sheet, and
' then shows it modally. FormNew stores the document kind, copies that kind's series and sequence
' from global counters into the header boxes, runs the matching layout routine, and may prompt for
' staff, current account and stock lines before the dialog opens. The selection helpers share
' state through the form fields cCARI_PERSONEL_TANIMLARI and cCARI_HESAPLAR. The staff record,
' when one is picked, filters the account list, and the chosen account drives the stock prompt and
' the delivery address number. The public entry points catch runtime errors with On Error and
' report them in a message box rather than raising them.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports Microsoft.VisualBasic
Imports System
Imports CyneTec.modDefinitions


Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Değişkenler"

#End Region


    ''' <summary>
    ''' Runs three Select Case passes in order: by exact document kind (counters, layout, prompts),
    ''' by main group (grouping checkbox), then by open or closed invoice variant (chkKapaliFatura).
    ''' The dialog opens only after all three have run.
    ''' </summary>
    Public Sub FormNew(ByVal EvrakTuru_ As typEvrakTuru)
        ' Any runtime error, including one raised inside a helper that has no handler of its own,
        ' jumps to hata. The message is shown there and ShowDialog is skipped.
        On Error GoTo hata

        Me.EvrakTuru = EvrakTuru_
        Me.Text = GetEvrakTuru(Me.EvrakTuru) & "*"
        ' AnaEvrakTuru is the coarser group that the second Select Case below tests. EvrakTuru is
        ' the exact kind that the first and third passes test.
        Me.AnaEvrakTuru = GetAnaEvrakTuru(Me.EvrakTuru)

        Select Case Me.EvrakTuru

            ' Sales invoices and sales returns, open or closed, plus open export, take the invoice
            ' sales counters. Only these kinds show the export code panel.
            Case typEvrakTuru.Fatura_AcikHizmetSatis, typEvrakTuru.Fatura_AcikIhracKayitliMalSatis, typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikToptanSatis, typEvrakTuru.Fatura_KapaliHizmetSatis, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis, typEvrakTuru.Fatura_KapaliPerakendeSatis, typEvrakTuru.Fatura_KapaliToptanSatis, typEvrakTuru.Fatura_AcikPerakendeSatisIade, typEvrakTuru.Fatura_AcikToptanSatisIade, typEvrakTuru.Fatura_KapaliPerakendeSatisIade, typEvrakTuru.Fatura_KapaliToptanSatisIade, typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade, typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade, typEvrakTuru.Fatura_AcikIhracat

                txtEvrakSeri.Text = glb_FatGuncelSeriNo
                txtEvrakSira.Text = glb_FatGuncelSira

                FormatForm_Fatura()

                pnlIhracatKodu.Visible = True

                PersonelSelect()

                ' CariHesapSelect(False) opens the account list only when glb_RootTakibiYapilsin =
                ' 1, or offers a new account form when bHizliSiparis is set. CariSec then opens
                ' the account picker if cari_RECno is still 0, so the user ends up asked for an
                ' account unless one is already set.
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If

                cmdSiparisSelect.Visible = True
                ' Passing False fills the delivery address number without opening the address
                ' picker.
                SetCariHesapSevkAdresi(False)


            ' Purchase return invoices use the purchase invoice counters. They get no export panel
            ' and no order button.
            Case typEvrakTuru.Fatura_AcikToptanIadeAlis, typEvrakTuru.Fatura_AcikPerakendeIadeAlis, typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis, typEvrakTuru.Fatura_KapaliPerakendeIadeAlis, typEvrakTuru.Fatura_KapaliToptanIadeAlis, typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis

                txtEvrakSeri.Text = glb_FatAlisGuncelSeriNo
                txtEvrakSira.Text = glb_FatAlisGuncelSira

                FormatForm_Fatura()
                PersonelSelect()

                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If

                SetCariHesapSevkAdresi(False)


            ' Each warehouse slip kind has its own series and sequence counters. StokSec opens the
            ' stock add screen only when an account with RECno > 0 is already held, because these
            ' kinds do not prompt for an account.
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi

                txtEvrakSeri.Text = glb_AmbarFisiGuncelSeriNo
                txtEvrakSira.Text = glb_AmbarFisiGuncelSira

                Call FormatForm_AmbarFisi()
                cmdSiparisSelect.Visible = True
                StokSec()


            Case typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi

                txtEvrakSeri.Text = glb_SarfCikisFisiGuncelSeriNo
                txtEvrakSira.Text = glb_SarfCikisFisiGuncelSira

                Call FormatForm_AmbarFisi()
                StokSec()


            Case typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi

                txtEvrakSeri.Text = glb_AmbarFisiSipGuncelSeriNo
                txtEvrakSira.Text = glb_AmbarFisiSipGuncelSira

                Call FormatForm_AmbarFisi()
                StokSec()


            Case typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi

                txtEvrakSeri.Text = glb_AmbarFisiSatGuncelSeriNo
                txtEvrakSira.Text = glb_AmbarFisiSatGuncelSira

                Call FormatForm_AmbarFisi()
                StokSec()


            ' Stock transfer (virman) slips use their own layout routine instead of
            ' FormatForm_AmbarFisi.
            Case typEvrakTuru.AmbarFisi_StokVirmanFisi

                txtEvrakSeri.Text = glb_AmbarFisiStokVirmanGuncelSeriNo
                txtEvrakSira.Text = glb_AmbarFisiStokVirmanGuncelSira

                Call FormatForm_StokVirmanFisi()
                StokSec()


            ' Outgoing dispatch notes also show cmdVergileriSifirla, which the incoming dispatch
            ' kinds below do not show.
            Case typEvrakTuru.Irsaliye_PerakendeSatis, typEvrakTuru.Irsaliye_ToptanSatis, typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis

                txtEvrakSeri.Text = glb_IrsaliyeGuncelSeriNo
                txtEvrakSira.Text = glb_IrsaliyeGuncelSira

                FormatForm_Irsaliye()
                PersonelSelect()

                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()

                End If

                cmdSiparisSelect.Visible = True
                cmdVergileriSifirla.Visible = True


            ' Incoming dispatch notes take the "Giris" counters, separate from the outgoing ones.
            Case typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_ToptanAlis, typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis

                txtEvrakSeri.Text = glb_IrsaliyeGuncelSeriNoGiris
                txtEvrakSira.Text = glb_IrsaliyeGuncelSiraGiris

                FormatForm_Irsaliye()
                PersonelSelect()
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()

                End If

                cmdSiparisSelect.Visible = True


            ' Consignment purchase calls no FormatForm routine. It hides two tab pages and the
            ' order button instead.
            Case typEvrakTuru.Irsaliye_KonsinyeAlis

                txtEvrakSeri.Text = glb_KonsinyeGuncelSeriNo
                txtEvrakSira.Text = glb_KonsinyeGuncelSira

                PersonelSelect()
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If

                cmdSiparisSelect.Visible = False
                TabPage4.Hide()
                TabPage8.Hide()


            ' The four order kinds differ only in their counters; the export order also uses its
            ' own layout. All of them may prompt for staff and account.
            Case typEvrakTuru.Siparis_NormalAlinanSiparisFisi

                txtEvrakSeri.Text = glb_SiparisGuncelSeriNo
                txtEvrakSira.Text = glb_SiparisGuncelSira

                FormatForm_Siparis()
                PersonelSelect()
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If


            Case typEvrakTuru.Siparis_IhracatAlinanSiparisFisi

                txtEvrakSeri.Text = glb_SiparisIhracatGuncelSeriNo
                txtEvrakSira.Text = glb_SiparisIhracatGuncelSira

                FormatForm_SiparisIhracat()
                PersonelSelect()
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If

            Case typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi

                txtEvrakSeri.Text = glb_SiparisGuncelSeriNoGiris
                txtEvrakSira.Text = glb_SiparisGuncelSiraGiris

                FormatForm_Siparis()
                PersonelSelect()
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If


            Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi

                txtEvrakSeri.Text = glb_ProformaGuncelSeriNo
                txtEvrakSira.Text = glb_ProformaGuncelSira

                FormatForm_Siparis()
                PersonelSelect()
                If glb_CariIslemlerdeCariSor = 1 Then
                    CariHesapSelect(False)
                    CariSec()
                End If

            ' Product entry asks for the work order before StokSec, so the work order is chosen
            ' before the stock screen can open.
            Case typEvrakTuru.IsEmirleri_UrunGirisFisi

                txtEvrakSeri.Text = glb_UrunGirisGuncelSeriNo
                txtEvrakSira.Text = glb_UrunGirisGuncelSira

                FormatForm_IsEmri()
                IsEmriSelect()
                StokSec()


            ' A count opened through FormNew only shows the shelf panel. No counters are copied
            ' for it, unlike in FormNew_Sayim.
            Case typEvrakTuru.Sayim_Sayim

                Me.panelRaf.Visible = True


        End Select


        ' chkCikar becomes visible only when the grouping flag for the main group equals 1. Groups
        ' not listed leave it as the designer set it.
        Select Case Me.AnaEvrakTuru

            Case typAnaEvrakTuru.AmbarFisi
                If glb_GruplaAmbarFisi = 1 Then
                    Me.chkCikar.Visible = True
                End If

            Case typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi
                ' This writes the warehouse slip grouping flag into the depot order flag. The
                ' global therefore keeps that value for every later reader, not just this form.
                glb_GruplaDepolarArasiSiparis = glb_GruplaAmbarFisi
                If glb_GruplaDepolarArasiSiparis = 1 Then
                    Me.chkCikar.Visible = True
                End If

            Case typAnaEvrakTuru.Irsaliye
                If glb_GruplaIrsaliye = 1 Then
                    Me.chkCikar.Visible = True
                End If

            Case typAnaEvrakTuru.Fatura
                If glb_GruplaFatura = 1 Then
                    Me.chkCikar.Visible = True
                End If

            Case typAnaEvrakTuru.Siparis
                If glb_GruplaSiparis = 1 Then
                    Me.chkCikar.Visible = True
                End If

            Case typAnaEvrakTuru.Sayim
                If glb_GruplaSayim = 1 Then
                    Me.chkCikar.Visible = True
                End If

        End Select


        ' The form is marked as new only after layout and prompts, so the code above ran before
        ' _FormType was set here.
        Me._FormType = FormType._New
        Me.txtBelgeNo.Text = glb_sBelgeNo
        EnableDisableIskontoOran()

        ' Sets the closed invoice checkbox from the open or closed variant of the kind.
        ' Fatura_AcikIhracat has no closed counterpart listed, and kinds that are not invoices
        ' leave the checkbox untouched.
        Select Case Me.EvrakTuru
            Case typEvrakTuru.Fatura_AcikToptanSatis _
             , typEvrakTuru.Fatura_AcikPerakendeSatis _
             , typEvrakTuru.Fatura_AcikHizmetSatis _
             , typEvrakTuru.Fatura_AcikIhracKayitliMalSatis _
             , typEvrakTuru.Fatura_AcikToptanSatisIade _
             , typEvrakTuru.Fatura_AcikPerakendeSatisIade _
             , typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade _
             , typEvrakTuru.Fatura_AcikToptanIadeAlis _
             , typEvrakTuru.Fatura_AcikPerakendeIadeAlis _
             , typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis _
             , typEvrakTuru.Fatura_AcikIhracat

                Me.chkKapaliFatura.Checked = False

            Case typEvrakTuru.Fatura_KapaliToptanSatis _
               , typEvrakTuru.Fatura_KapaliPerakendeSatis _
              , typEvrakTuru.Fatura_KapaliHizmetSatis _
              , typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis _
              , typEvrakTuru.Fatura_KapaliToptanSatisIade _
              , typEvrakTuru.Fatura_KapaliPerakendeSatisIade _
              , typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade _
              , typEvrakTuru.Fatura_KapaliToptanIadeAlis _
              , typEvrakTuru.Fatura_KapaliPerakendeIadeAlis _
              , typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis

                Me.chkKapaliFatura.Checked = True


        End Select

        ' ShowDialog blocks until the form closes. Exit Sub then keeps control from falling into
        ' the error handler.
        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Writes an address number into txtSevkAdresi: 0 when the account has no record number,
    ''' glb_DefaultCariAdresNo when glb_RouteTakibiYapilsin = 1, otherwise 1. For example, an
    ''' account with RECno 57 and the route flag at 0 gives "1". A Nothing account leaves the box
    ''' unchanged, and callers ignore the return value.
    ''' </summary>
    Private Function SetCariHesapSevkAdresi(ByVal bAdresSelect As Boolean)

        Dim lcl_CariAdresNo As Integer

        If IsNothing(cCARI_HESAPLAR) = False Then

            ' With True, the address picker for the account code runs first. The number written
            ' below is still derived from the flags alone.
            If bAdresSelect = True Then Call CariHesapAdresiSelect(cCARI_HESAPLAR.cari_kod)

            If cCARI_HESAPLAR.cari_RECno <> 0 Then
                If glb_RouteTakibiYapilsin = 1 Then
                    lcl_CariAdresNo = glb_DefaultCariAdresNo
                Else
                    lcl_CariAdresNo = 1
                End If
            Else
                lcl_CariAdresNo = 0
            End If

            Me.txtSevkAdresi.Text = lcl_CariAdresNo
        End If

    End Function
    ''' <summary>
    ''' Opens the account picker through its button handler when no account record is held. DoEvents
    ''' lets pending window messages be handled before FormNew continues.
    ''' </summary>
    Private Function CariSec()


        'cari hesap seçimi zorunlu tutulsun seçili ise
        If Me.cCARI_HESAPLAR.cari_RECno = 0 Then
            Call Me.cmdCariSelect_Click(Nothing, Nothing)
            System.Windows.Forms.Application.DoEvents()
        End If

    End Function

    ''' <summary>
    ''' Both conditions must hold: an account with RECno &gt; 0 and the setting
    ''' glb_bStkScmEkraniAcilistaGetir = 1. VB's And evaluates both sides, so cCARI_HESAPLAR is read
    ''' even when the setting is off.
    ''' </summary>
    Private Function StokSec()
        If Me.cCARI_HESAPLAR.cari_RECno > 0 And glb_bStkScmEkraniAcilistaGetir = 1 Then

            Call Me.cmdEkle_Click(Nothing, Nothing)

        End If
    End Function


    ''' <summary>
    ''' Prompts only when staff selection is mandatory and glb_per_RECno is 0. On OK it copies the
    ''' record, keeps its RECno in lcl_per_RECno and shows the first and last name in lblSorumlu. On
    ''' cancel it leaves these unchanged, and the picker is disposed either way.
    ''' </summary>
    Private Sub PersonelSelect()

        On Error GoTo hata

        Dim ofrmPersonelSelect As frmPersonelSelect

        If glb_PersonelSecimiZorunlu = 1 And glb_per_RECno = 0 Then

            ofrmPersonelSelect = New frmPersonelSelect

            With ofrmPersonelSelect

                .FormSelect()

                If .Result = MsgBoxResult.Ok Then
                    Me.cCARI_PERSONEL_TANIMLARI = .cCARI_PERSONEL_TANIMLARI

                    Me.lcl_per_RECno = Me.cCARI_PERSONEL_TANIMLARI.cari_per_RECno
                    Me.lblSorumlu.Text = Me.cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & Me.cCARI_PERSONEL_TANIMLARI.cari_per_soyadi

                End If

            End With

            ofrmPersonelSelect.Dispose()
            ofrmPersonelSelect = Nothing
        End If

        Exit Sub
hata:
        MsgBox("(PersonelSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' The account list opens when glb_RootTakibiYapilsin = 1 or when called with the default True.
    ''' Otherwise a new account form is offered only in fast order mode. A cancelled dialog leaves
    ''' the current account as it was.
    ''' </summary>
    Private Sub CariHesapSelect(Optional ByVal bSelectFromBelge As Boolean = True)

        On Error GoTo hata

        Dim ofrm As frmCariHesapItem
        Dim ofrmSelect As frmCariHesapSelect
        Dim lngCounter As Long
        Dim sODEMEPLANI As String

        If glb_RootTakibiYapilsin = 1 Or bSelectFromBelge = True Then

            ofrmSelect = New frmCariHesapSelect

            With ofrmSelect

                'sadece personele ait carileri listele
                .nPerRecNo = Me.cCARI_PERSONEL_TANIMLARI.cari_per_RECno
                ' FormSelect runs the picker modally. Result and cCARI_HESAPLAR are read once it
                ' returns.
                .FormSelect()

                If .Result = MsgBoxResult.Ok Then

                    Me.cCARI_HESAPLAR = .cCARI_HESAPLAR
                    Me.txtCariKodu.Text = Me.cCARI_HESAPLAR.cari_kod
                    Me.txtCariUnvan.Text = Me.cCARI_HESAPLAR.cari_unvan1

                    ' A nonzero payment plan number is matched against the combo items by the text
                    ' before the first comma, skipping non-numeric entries. For example, plan 3
                    ' selects an item "3,Plan" and stops at the first match. If no item matches,
                    ' the current selection stays.
                    If Me.cCARI_HESAPLAR.cari_odemeplan_no > 0 Or Me.cCARI_HESAPLAR.cari_odemeplan_no < 0 Then

                        For lngCounter = 0 To Me.cboODEMEPLANI.Items.Count - 1

                            sODEMEPLANI = Split(Me.cboODEMEPLANI.Items(lngCounter), ",")(0)

                            If IsNumeric(sODEMEPLANI) = True Then

                                If CLng(sODEMEPLANI) = Me.cCARI_HESAPLAR.cari_odemeplan_no Then

                                    Me.cboODEMEPLANI.SelectedIndex = lngCounter

                                    Exit For
                                End If

                            End If

                        Next lngCounter

                    End If

                End If
            End With

            ofrmSelect.Dispose()
            ofrmSelect = Nothing

        Else

            ' The new account form creates the account. On OK its fields and payment plan are
            ' applied the same way as in the list branch above.
            If bHizliSiparis = True Then

                ofrm = New frmCariHesapItem

                With ofrm

                    .FormNew()

                    If .Result = MsgBoxResult.Ok Then

                        Me.cCARI_HESAPLAR = .cCARI_HESAPLAR
                        Me.txtCariKodu.Text = Me.cCARI_HESAPLAR.cari_kod
                        Me.txtCariUnvan.Text = Me.cCARI_HESAPLAR.cari_unvan1

                        If Me.cCARI_HESAPLAR.cari_odemeplan_no > 0 Or Me.cCARI_HESAPLAR.cari_odemeplan_no < 0 Then

                            For lngCounter = 0 To Me.cboODEMEPLANI.Items.Count - 1

                                sODEMEPLANI = Split(Me.cboODEMEPLANI.Items(lngCounter), ",")(0)

                                If IsNumeric(sODEMEPLANI) = True Then

                                    If CLng(sODEMEPLANI) = Me.cCARI_HESAPLAR.cari_odemeplan_no Then

                                        Me.cboODEMEPLANI.SelectedIndex = lngCounter

                                        Exit For
                                    End If

                                End If

                            Next lngCounter

                        End If
                    Else
                        .Dispose()
                    End If

                End With

                ofrm.Dispose()
                ofrm = Nothing

                ' The switch to tab index 2 happens whether or not the new account was confirmed.
                Me.TabControl1.SelectedIndex = 2

            End If

        End If


        Exit Sub
hata:
        MsgBox("(CariHesapSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Numbers a new count sheet as the highest sym_evrakno in the local SAYIM_SONUCLARI table plus
    ''' 1. For example, a maximum of 41 gives 42. An empty table returns DBNull, which IfDBNull
    ''' turns into 0, so the first sheet gets 1.
    ''' </summary>
    Public Sub FormNew_Sayim()

        On Error GoTo hata


        Dim cmd As SqlCeCommand
        Dim SayimEvrakNo As Long = 0

        ' The layout is applied before the form type and number are set. EvrakTuru and the series
        ' box are not set on this path.
        Call FormatForm_Sayim()

        Me.AnaEvrakTuru = typAnaEvrakTuru.Sayim
        Me._FormType = FormType._New

        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT MAX(sym_evrakno) as MAX_EVRAKNO FROM SAYIM_SONUCLARI"
        SayimEvrakNo = IfDBNull(cmd.ExecuteScalar(), 0)
        cmd.Dispose()

        SayimEvrakNo = SayimEvrakNo + 1

        Me.txtEvrakSira.Text = SayimEvrakNo


        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("(FormNew_Sayim) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Loads the sheet by number before the layout runs. If loading fails, it shows a message and
    ''' returns without opening the form.
    ''' </summary>
    Public Sub FormEdit_Sayim(ByVal sym_evrakno As Long)

        On Error GoTo hata

        Me.Text = "Sayım"
        Me._FormType = FormType._Edit

        If Me.Load_Sayim(sym_evrakno) = False Then
            MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Call FormatForm_Sayim()

        ' Payment plan controls are hidden because a count sheet carries no payment plan.
        Me.cboODEMEPLANI.Visible = False
        Me.lblOdemePlani.Visible = False

        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("(FormEdit_Sayim) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
End Class
