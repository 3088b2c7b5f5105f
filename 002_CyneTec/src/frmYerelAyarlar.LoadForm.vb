' Loads the local-settings dialog. It fills combo boxes from SQL Server CE tables (responsibility
' centres, depots, personnel, cash boxes, banks and users), preselecting the row that matches the
' current global setting, and then copies the global series, sequence and flag values into text
' boxes and check boxes. FormShow calls LoadForm first and opens the modal dialog only when
' loading succeeds. LoadForm reuses one command on dbConnCE for all six queries by changing its
' CommandText. Each reader is closed and disposed before the next query runs.
Imports System.Data.SqlServerCe

Partial Public Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

    Public Sub FormShow()
        Dim KasaTBL As New clsKASALAR(True, False)
        Dim BankaTBL As New clsBANKALAR(True, False)
        Dim SorumlulukTBL As New clsSORUMLULUK_MERKEZLERI(True, False)
        Dim DepoTBL As New clsDEPOLAR(True, False)
        Dim PersonelTBL As New clsCARI_PERSONEL_TANIMLARI(True, False)

        ' LoadForm returns False only after its error handler has shown a message box, so on
        ' failure the dialog is never opened.
        If Not LoadForm() Then
            Exit Sub
        End If

        Me.ShowDialog()

    End Sub

    Private Function LoadForm() As Boolean
        ' Any runtime error in the loading steps jumps to L0. There the open reader and command
        ' are released and the error is reported.
        On Error GoTo L0

        Dim cboItem As clsCombo
        Dim bResult As Boolean
        Dim CMD As SqlCeCommand
        Dim DR As SqlCeDataReader

        ' bResult is never set to True, so the error path at L0 always returns False.
        bResult = False

        CMD = New SqlCeCommand
        CMD.Connection = dbConnCE

        '--SORUMLULUK MERKEZLERI--
        cboSorMerkez.Items.Clear()
        CMD.CommandText = "SELECT som_isim,som_kod FROM SORUMLULUK_MERKEZLERI ORDER BY som_kod"
        DR = CMD.ExecuteReader
        Do While DR.Read
            ' The display text joins code and name with a dash, for example code "01" and name
            ' "Merkez" give "01-Merkez". The raw code goes into sKod and is used for matching
            ' against the global.
            cboItem = New clsCombo(0, CType(DR("som_kod") & "-" & DR("som_isim"), String))
            cboItem.sKod = CType(DR("som_kod"), String)
            cboSorMerkez.Items.Add(cboItem)
            If glb_som_kod = cboItem.sKod Then
                ' Count - 1 is the index of the item just added, so the matching row becomes
                ' selected. If no row matches, nothing is selected and sSrmMrkKod keeps whatever
                ' value it already had.
                cboSorMerkez.SelectedIndex = cboSorMerkez.Items.Count - 1
                sSrmMrkKod = cboItem.sKod
            End If
        Loop
        DR.Close()
        DR.Dispose()

        '--DEPOLAR--
        cboDepo.Items.Clear()
        cboHurdaDeposu.Items.Clear()
        cboTamirDeposu.Items.Clear()
        ' Depots are ordered by name, unlike the other lists, which are ordered by code.
        CMD.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR ORDER BY dep_adi"
        DR = CMD.ExecuteReader
        Do While DR.Read
            ' The same clsCombo instance is added to all three depot combos, so the three lists
            ' share their item objects.
            cboItem = New clsCombo(0, CType(DR("dep_adi"), String))
            cboItem.sKod = CType(DR("dep_no"), String)
            cboDepo.Items.Add(cboItem)
            ' sKod is converted back to Long because the depot globals are compared as numbers.
            ' For example, sKod "5" matches glb_dep_no = 5.
            If glb_dep_no = CType(cboItem.sKod, Long) Then
                cboDepo.SelectedIndex = cboDepo.Items.Count - 1
                sUrunDepoKod = cboItem.sKod
            End If
            cboHurdaDeposu.Items.Add(cboItem)
            If glb_Hurda_dep_no = CType(cboItem.sKod, Long) Then
                cboHurdaDeposu.SelectedIndex = cboHurdaDeposu.Items.Count - 1
                sHurdaDepoKod = cboItem.sKod
            End If
            cboTamirDeposu.Items.Add(cboItem)
            If glb_Tamir_dep_no = CType(cboItem.sKod, Long) Then
                cboTamirDeposu.SelectedIndex = cboTamirDeposu.Items.Count - 1
                sTamirDepoKod = cboItem.sKod
            End If
        Loop
        DR.Close()
        DR.Dispose()

        '--PERSONEL--
        cboPersonel.Items.Clear()
        CMD.CommandText = "SELECT cari_per_kod,cari_per_adi,cari_per_soyadi FROM CARI_PERSONEL_TANIMLARI ORDER BY cari_per_kod"
        DR = CMD.ExecuteReader
        Do While DR.Read
            ' IfDBNull turns null code, first-name or surname fields into empty text, so a null
            ' surname only leaves a trailing space in the display text.
            cboItem = New clsCombo(0, CType(IfDBNull(DR("cari_per_kod"), "") & "-" & IfDBNull(DR("cari_per_adi"), "") & " " & IfDBNull(DR("cari_per_soyadi"), ""), String))
            cboItem.sKod = CType(DR("cari_per_kod"), String)
            cboPersonel.Items.Add(cboItem)
            If glb_per_kod = cboItem.sKod Then
                cboPersonel.SelectedIndex = cboPersonel.Items.Count - 1
                sPersonelKod = cboItem.sKod
            End If
        Loop
        DR.Close()
        DR.Dispose()

        '--KASALAR--
        cboNakitKasa.Items.Clear()
        cboSenet.Items.Clear()
        cboCek.Items.Clear()
        CMD.CommandText = "SELECT kas_kod,kas_isim,kas_tip FROM KASALAR ORDER BY kas_kod"
        DR = CMD.ExecuteReader
        Do While DR.Read
            cboItem = New clsCombo(0, CType(DR("kas_kod") & "-" & DR("kas_isim"), String))
            cboItem.sKod = CType(DR("kas_kod"), String)
            ' kas_tip routes each cash box to one list. Type 1 goes to the cheque combo and type 3
            ' to the promissory-note combo. Every other value, for example 0 or 2, falls into the
            ' cash combo.
            Select Case DR("kas_tip")
                Case 1
                    cboCek.Items.Add(cboItem)
                    ' Each type has its own global to match, so a code is preselected only in the
                    ' list its type puts it in.
                    If glb_Cek_kas_kod = cboItem.sKod Then
                        cboCek.SelectedIndex = cboCek.Items.Count - 1
                        sCekKasaKod = cboItem.sKod
                    End If
                Case 3
                    cboSenet.Items.Add(cboItem)
                    If glb_Senet_kas_kod = cboItem.sKod Then
                        cboSenet.SelectedIndex = cboSenet.Items.Count - 1
                        sSenetKasaKod = cboItem.sKod
                    End If
                Case Else
                    cboNakitKasa.Items.Add(cboItem)
                    If glb_Nakit_kas_kod = cboItem.sKod Then
                        cboNakitKasa.SelectedIndex = cboNakitKasa.Items.Count - 1
                        sNakitKasaKod = cboItem.sKod
                    End If
            End Select
        Loop
        DR.Close()
        DR.Dispose()

        '--KREDI KARTI--
        cboKrediKarti.Items.Clear()
        ' The credit-card combo is filled from the banks table and is matched against
        ' glb_KrediKarti_kas_kod.
        CMD.CommandText = "SELECT ban_kod,ban_ismi FROM BANKALAR ORDER BY ban_kod"
        DR = CMD.ExecuteReader
        Do While DR.Read
            cboItem = New clsCombo(0, CType(DR("ban_kod") & "-" & DR("ban_ismi"), String))
            cboItem.sKod = CType(DR("ban_kod"), String)
            cboKrediKarti.Items.Add(cboItem)
            If glb_KrediKarti_kas_kod = cboItem.sKod Then
                cboKrediKarti.SelectedIndex = cboKrediKarti.Items.Count - 1
                sKrediKartiKod = cboItem.sKod
            End If
        Loop
        DR.Close()
        DR.Dispose()

        '--KULLANICILAR--
        cboKullanici.Items.Clear()
        CMD.CommandText = "SELECT User_no,User_name FROM tbKULLANICILAR ORDER BY User_no"
        DR = CMD.ExecuteReader
        Do While DR.Read
            ' Users carry their numeric User_no in nID instead of sKod. Both the match against
            ' glb_User_no and the stored nUserNO use that number.
            cboItem = New clsCombo(CType(DR("User_no"), Long), CType(DR("User_name"), String))
            cboKullanici.Items.Add(cboItem)
            If glb_User_no = cboItem.nID Then
                cboKullanici.SelectedIndex = cboKullanici.Items.Count - 1
                nUserNO = cboItem.nID
            End If
        Loop
        DR.Close()
        DR.Dispose()

        ' The command is released after the last query. The remaining steps only copy in-memory
        ' globals to controls.
        CMD.Dispose()

        '--OTHER--
        txtFatGuncelSeriNo.Text = glb_FatGuncelSeriNo
        ' Numeric sequence globals are converted to text for display. A sequence of 42 appears as
        ' "42".
        txtFatGuncelSira.Text = CType(glb_FatGuncelSira, String)
        numFatKalemSayisi.Text = CType(glb_FatKalemSayisi, String)
        txtFatGuncelSeriNoGiris.Text = glb_FatGuncelSeriNoGiris
        txtFatGuncelSiraGiris.Text = CType(glb_FatGuncelSiraGiris, String)

        txtFatAlisGuncelSeriNo.Text = glb_FatAlisGuncelSeriNo
        txtFatAlisGuncelSira.Text = CType(glb_FatAlisGuncelSira, String)

        txtIrsGuncelSeriNo.Text = glb_IrsaliyeGuncelSeriNo
        txtIrsGuncelSeriSira.Text = CType(glb_IrsaliyeGuncelSira, String)
        numIrsKalemSayisi.Text = CType(glb_IrsKalemSayisi, String)
        txtIrsGuncelSeriNoGiris.Text = glb_IrsaliyeGuncelSeriNoGiris
        txtIrsGuncelSeriSiraGiris.Text = CType(glb_IrsaliyeGuncelSiraGiris, String)

        txtSipGuncelSeriNo.Text = glb_SiparisGuncelSeriNo
        txtSipGuncelSeriSira.Text = CType(glb_SiparisGuncelSira, String)
        txtSipGuncelSeriNoGiris.Text = glb_SiparisGuncelSeriNoGiris
        txtSipGuncelSeriSiraGiris.Text = CType(glb_SiparisGuncelSiraGiris, String)

        txtSipIhracatGuncelSeriNo.Text = glb_SiparisIhracatGuncelSeriNo
        txtSipIhracatGuncelSeriSira.Text = CType(glb_SiparisIhracatGuncelSira, String)

        txtProformaGuncelSeriNo.Text = glb_ProformaGuncelSeriNo
        txtProformaGuncelSira.Text = CType(glb_ProformaGuncelSira, String)

        txtMasrafGuncelSeriNo.Text = glb_MasrafGuncelSeriNo
        txtMasrafGuncelSira.Text = CType(glb_MasrafGuncelSira, String)

        txtSenetReferansNo.Text = glb_SenetPortfoyNo
        txtCekReferansNo.Text = glb_CekPortfoyNo
        txtKrediKartiReferansNo.Text = glb_KrediKartiPortfoyNo
        txtTahsilatMakbuzuSeri.Text = glb_TahsilatMakbuzuSeri
        txtTahsilatMakbuzuSira.Text = CType(glb_TahsilatMakbuzuSira, String)

        txtAmbarFisiGuncelSeriNo.Text = glb_AmbarFisiGuncelSeriNo
        txtAmbarFisiGuncelSira.Text = CType(glb_AmbarFisiGuncelSira, String)
        txtSarfCikisFisiGuncelSeriNo.Text = glb_SarfCikisFisiGuncelSeriNo
        txtSarfCikisFisiGuncelSira.Text = CType(glb_SarfCikisFisiGuncelSira, String)
        txtDepolarArasiSiparisGuncelSeriNo.Text = glb_AmbarFisiSipGuncelSeriNo
        txtDepolarArasiSiparisGuncelSira.Text = CType(glb_AmbarFisiSipGuncelSira, String)
        txtDepolarArasiSatisGuncelSeriNo.Text = glb_AmbarFisiSatGuncelSeriNo
        txtDepolarArasiSatisGuncelSira.Text = CType(glb_AmbarFisiSatGuncelSira, String)
        ' These integer flags are checked only when equal to 1. Any other value, including 0 or an
        ' unexpected number, leaves the box unchecked.
        If glb_KapaliFaturaKasaSecimi = 1 Then
            chkKapaliFaturaKasaSecilsin.Checked = True
        Else
            chkKapaliFaturaKasaSecilsin.Checked = False
        End If
        If glb_TahsilatMakbuzuKasaSecimi = 1 Then
            chkTahsilatMakbuzundaKasaSecilsin.Checked = True
        Else
            chkTahsilatMakbuzundaKasaSecilsin.Checked = False
        End If

        '--DEFAULT CARI--
        If glb_UseDefaultCari = 1 Then
            chkUseDefaultCari.Checked = True
        Else
            chkUseDefaultCari.Checked = False
        End If
        ' The default customer is copied into cDefaultCari only when its record number is
        ' positive. Otherwise cDefaultCari keeps its current values, and those are what the next
        ' two lines display.
        If glb_DefaultCariRECno > 0 Then
            cDefaultCari.cari_RECno = glb_DefaultCariRECno
            cDefaultCari.cari_kod = glb_DefaultCariKod
            cDefaultCari.cari_unvan1 = glb_DefaultCariUnvan
        End If
        txtCariKodu.Text = cDefaultCari.cari_kod
        txtCariUnvan.Text = cDefaultCari.cari_unvan1

        '--EVRAK KISAYOLU--
        txtShortcut1.Text = GetEvrakTuru(EvrakTuruShotrcut1)
        txtShortcut2.Text = GetEvrakTuru(EvrakTuruShotrcut2)
        txtShortcut3.Text = GetEvrakTuru(EvrakTuruShotrcut3)
        txtShortcut4.Text = GetEvrakTuru(EvrakTuruShotrcut4)
        txtShortcut5.Text = GetEvrakTuru(EvrakTuruShotrcut5)
        txtShortcut6.Text = GetEvrakTuru(EvrakTuruShotrcut6)
        txtShortcut7.Text = GetEvrakTuru(EvrakTuruShotrcut7)
        txtShortcut8.Text = GetEvrakTuru(EvrakTuruShotrcut8)
        txtShortcut9.Text = GetEvrakTuru(EvrakTuruShotrcut9)

        '--TIMER--
        If glb_TimerZamanlariniGoster = 1 Then
            chkTimerZamanlariniGoster.Checked = True
        Else
            chkTimerZamanlariniGoster.Checked = False
        End If

        ' The product-entry and production-issue series and sequences follow the same pattern:
        ' series text as-is, sequence number converted to text.
        txtUrunGirisGuncelSeriNo.Text = glb_UrunGirisGuncelSeriNo
        txtUrunGirisGuncelSira.Text = CType(glb_UrunGirisGuncelSira, String)
        txtUretimeCikisGuncelSeriNo.Text = glb_UretimeCikisGuncelSeriNo
        txtUretimeCikisGuncelSira.Text = CType(glb_UretimeCikisGuncelSira, String)

        ' The side-account flag uses the same rule of 1 for checked. Its document series and
        ' sequence are shown next to it.
        If glb_YanHesapKullanilsin = 1 Then
            chkYanHesapKullanilsin.Checked = True
        Else
            chkYanHesapKullanilsin.Checked = False
        End If
        txtYanEvrakSeri.Text = glb_YanEvrakSeri
        txtYanEvrakSira.Text = CType(glb_YanEvrakSira, String)

        ' Both maximum counts are numeric globals shown as text in their boxes.
        txtMaxStokSayisi.Text = CType(glb_nMaxStokSayi, String)
        txtMaxCariKartSayisi.Text = CType(glb_nMaxCariKartSayi, String)
        txtEtiketGuncelSeriNo.Text = glb_EtiketGuncelSeriNo
        txtEtiketGuncelSiraNo.Text = CType(glb_EtiketGuncelSiraNo, String)
        ' This flag uses the same rule of 1 for checked as the others.
        If glb_bTahsilatEvrakSeriSiraGuncelle = 1 Then
            chkTahsilatEvrakSeriSiraGuncelle.Checked = True
        Else
            chkTahsilatEvrakSeriSiraGuncelle.Checked = False
        End If
        txtAmbarFisiStokVirmanGuncelSeriNo.Text = glb_AmbarFisiStokVirmanGuncelSeriNo
        txtAmbarFisiStokVirmanGuncelSira.Text = CType(glb_AmbarFisiStokVirmanGuncelSira, String)

        txtKonsinyeGuncelSeriNo.Text = glb_KonsinyeGuncelSeriNo
        txtKonsinyeGuncelSira.Text = CType(glb_KonsinyeGuncelSira, String)

        If glb_PersonelSecimiZorunlu = 1 Then
            chkPersonelSecimiZorunlu.Checked = True
        Else
            chkPersonelSecimiZorunlu.Checked = False
        End If


        ' Returning here on success is required. Without it, execution would fall through into L0
        ' and report an error even after a clean load.
        Return True
L0:
        ' The checks against Nothing cover an error raised before any reader or command was
        ' assigned. The reader closed here is the last one opened.
        If Not IsNothing(DR) Then DR.Close()
        If Not IsNothing(CMD) Then CMD.Dispose()
        ' The message shows the error number and description from Err, joined with a dash after
        ' "Hata:".
        MsgBox("LoadForm: Form Yüklenemedi!" & ControlChars.NewLine & "Hata:" & Err.Number & "-" & Err.Description)
        Return bResult
    End Function

End Class
