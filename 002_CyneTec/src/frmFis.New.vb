' Constructor for the frmFis form, kept in a partial class with the form's other parts. It sizes
' the form to the primary screen, resets the dates, the six discount slots and the four expense
' slots, and fills the warehouse, responsibility-centre, personnel and default account fields from
' global record numbers. It also loads a cash-box combo and a payment-plan combo, shows or locks
' controls according to global flags, and ends with SetOnlineOfflineState. Dispose only forwards
' to the base form.
#Region " Imports "

Imports System.Data.SqlServerCe

#End Region

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Private clSTOK_HAREKETLERI As New ArrayList
    Private clKONSINYE_HAREKETLERI As New ArrayList
    Private clCARI_HESAP_HAREKETLERI As New ArrayList
    Private clSTOKLAR As New ArrayList
    Private clBEDEN_HAREKETLERI As New ArrayList
    Private clPROJELER As New ArrayList
    Private clSORUMLULUK_MERKEZLERI As New ArrayList
    Private clBarkodlar As New ArrayList
    Private cDEPOLAR_Giris As New clsDEPOLAR(True, False)
    Private cDEPOLAR_Cikis As New clsDEPOLAR(True, False)
    Private cCARI_HESAPLAR As New clsCARI_HESAPLAR(True, False)
    Private cTESLIM_TURLERI As New clsTESLIM_TURLERI(True)
    Private cISEMIRLERI As New clsISEMIRLERI(True)
    Private cCARI_PERSONEL_TANIMLARI As New clsCARI_PERSONEL_TANIMLARI(True, False)
    Private cSORUMLULUK_MERKEZLERI As New clsSORUMLULUK_MERKEZLERI(True, False)
    Private cIHRACAT_DOSYALARI As New clsIHRACAT_DOSYALARI(True)
    ''' <summary>
    ''' These arrays are declared with upper bound 6, so indices 0 to 6 exist, but the constructor
    ''' fills only 1 to 6. Slot 0 keeps its default of 0 or False. The expense arrays below work the
    ''' same way with slots 1 to 4.
    ''' </summary>
    Private mIskonto(6) As Double
    Private mIskontoYuzde(6) As Double
    Private nIskontoTipi(6) As Integer
    Private bEditIndirimSatir(6) As Boolean
    Private bEditIndirimGenel(6) As Boolean
    Private mMasraf(4) As Double
    Private mMasrafYuzde(4) As Double
    Private nMasrafTipi(4) As Integer
    Private bEditMasrafSatir(4) As Boolean
    Private bEditMasrafGenel(4) As Boolean
    Private bNoAction As Boolean = False
    Private WillBeDeleted_StokHar As New ArrayList
    Private WillBeDeleted_BedenHar As New ArrayList
    Private bSaved As Boolean = False
    Private Sip_EvrakSeri As String = ""
    Private Sip_EvrakSira As Long = 0
    Private bFirstCom As Boolean = True
    Private SipSevk_SIPARISLER As New ArrayList
    Private SipSevk_BEDEN_HAREKETLERI As New ArrayList
    Private SipSevk_STOKLAR As New ArrayList
    Private oldEvrakSeri As String = ""
    Private oldEvrakSiraNo As Long = 0
    Private SatirCounter As Long = 0
    Private timeLoadAmbarFisiQuery As Double = 0
    Private timeLoadPrintPreview As Double = 0
    Private bWorking As Boolean = False
    Private bStokAcilistaListele As Integer = 0

    ''' <summary>
    ''' InitializeComponent must run before any other step, because every later line reads or sets
    ''' controls it creates.
    ''' </summary>
    Sub New()
        MyBase.New()

        'bu çağrı Windows Forms ile çalışan tasarımcı için gereklidir.
        InitializeComponent()

        'InitializeComponent() çağrısından sonra herhangi bir başlatma kodunu ekleyin

        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        ' The form fills the primary screen's working area, which leaves out the taskbar, rather
        ' than using its designer size.
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width

        dtTarih.Value = Today
        dtBelgeTarih.Value = Today
        dtTeslimTarihi.Value = Today

        Dim i As Integer
        ' Each discount slot starts with type 1 and with editing allowed both per line and
        ' overall. The expense loop below does the same for its four slots.
        For i = 1 To 6
            nIskontoTipi(i) = 1
            bEditIndirimSatir(i) = True
            bEditIndirimGenel(i) = True
        Next i

        For i = 1 To 4
            nMasrafTipi(i) = 1
            bEditMasrafSatir(i) = True
            bEditMasrafGenel(i) = True
        Next i

        ' A global record number above zero loads that record through Select_Local and shows it as
        ' "code-name". The select button is then disabled, so the preset value cannot be changed
        ' here.
        If glb_som_RECno > 0 Then
            cSORUMLULUK_MERKEZLERI.som_RECno = glb_som_RECno
            cSORUMLULUK_MERKEZLERI.Select_Local()
            txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI.som_kod & "-" & cSORUMLULUK_MERKEZLERI.som_isim
            cmdSorMerkezSelect.Enabled = False
        End If

        ' Unlike the responsibility centre, the personnel selection is not locked after it is
        ' loaded from the global value.
        If glb_per_RECno > 0 Then
            cCARI_PERSONEL_TANIMLARI.cari_per_RECno = glb_per_RECno
            cCARI_PERSONEL_TANIMLARI.Select_Local()
            lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi
        End If

        ' The entry and exit warehouse objects load the same record, each with its own
        ' Select_Local call, so both boxes start with the same warehouse.
        If glb_dep_RECno > 0 Then
            cDEPOLAR_Giris.dep_RECno = glb_dep_RECno
            cDEPOLAR_Giris.Select_Local()
            txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi

            cDEPOLAR_Cikis.dep_RECno = glb_dep_RECno
            cDEPOLAR_Cikis.Select_Local()
            txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi
        End If

        ' The tax list is loaded only when it is still empty, so forms opened later reuse the list
        ' that is already there.
        If glb_VergiList.Count = 0 Then
            Load_glb_VergiList()
        End If

        ' The combo is refilled from the local database with kas_kod values ordered by code,
        ' skipping rows whose kas_tip is 1 or 3. A null code is added as an empty string.
        cboKasa.Items.Clear()
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT kas_kod FROM " & _
                          "KASALAR WHERE kas_tip <> 1 AND kas_tip<>3 " & _
                          "ORDER BY kas_kod"
        Dim rd As SqlCeDataReader = cmd.ExecuteReader
        While rd.Read
            cboKasa.Items.Add(CStr(IfDBNull(rd("kas_kod"), "")))
        End While
        rd.Close()
        rd.Dispose()
        cmd.Dispose()

        ' The text is set to the global cash-box code whether or not that code is in the list. The
        ' user can pick another box only when glb_KapaliFaturaKasaSecimi is 1.
        cboKasa.Text = glb_Nakit_kas_kod
        If glb_KapaliFaturaKasaSecimi = 1 Then
            cboKasa.Enabled = True
        Else
            cboKasa.Enabled = False
        End If

        LoadCombo_OdemePlani(cboODEMEPLANI)

        ' When a default account is configured, it is read either online or locally, depending on
        ' glb_OnlineCariKart.
        If glb_UseDefaultCari = 1 Then
            If glb_OnlineCariKart = 1 Then
                With cCARI_HESAPLAR
                    .cari_RECno = glb_DefaultCariRECno
                    .Select_Online()
                End With
            Else
                With cCARI_HESAPLAR
                    .cari_RECno = glb_DefaultCariRECno
                    .Select_Local()
                End With
            End If

            txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
            txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1

            ' The two comparisons together mean the plan number is non-zero. Each item's text
            ' before its first comma is compared with that number; for example, an item "3,..."
            ' matches plan 3. Items whose first part is not numeric are skipped, the first match
            ' wins, and if nothing matches the selection is left unchanged.
            If cCARI_HESAPLAR.cari_odemeplan_no > 0 Or cCARI_HESAPLAR.cari_odemeplan_no < 0 Then
                Dim sStr As String
                For i = 0 To cboODEMEPLANI.Items.Count - 1
                    sStr = Split(CStr(cboODEMEPLANI.Items(i)), ",")(0)
                    If IsNumeric(sStr) Then
                        If CLng(sStr) = cCARI_HESAPLAR.cari_odemeplan_no Then
                            cboODEMEPLANI.SelectedIndex = i
                            Exit For
                        End If
                    End If
                Next i
            End If
        End If

        ' Order selection is offered only when the global setting is 1; otherwise the button is
        ' disabled and both order labels are hidden.
        glb_SiparisSecimiValue = glb_SiparisSecimi
        If glb_SiparisSecimiValue = 1 Then
            cmdSiparisSelect.Enabled = True
            lblSipEvrakSeri.Visible = True
            lblSipEvrakSira.Visible = True
        Else
            cmdSiparisSelect.Enabled = False
            lblSipEvrakSeri.Visible = False
            lblSipEvrakSira.Visible = False
        End If

        TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage2)

        ' The restriction values are compared as strings, and "0" turns a feature off. Here "0"
        ' hides the price, total and discount-amount displays, but only the first expense amount
        ' box.
        If kisit_DigerFisFiyatTutar = "0" Then
            lblBirimFiyat.Visible = False
            lblTutar.Visible = False

            lblToplam.Visible = False
            lblAraToplam2.Visible = False
            lblToplamIndirim.Visible = False
            lblToplamIskonto.Visible = False
            lblAraToplam2.Visible = False
            lblKDVTutar.Visible = False
            lblGenelToplam.Visible = False
            lblToplamMasraf.Visible = False

            txtIskontoTutar1.Visible = False
            txtIskontoTutar2.Visible = False
            txtIskontoTutar3.Visible = False
            txtIskontoTutar4.Visible = False
            txtIskontoTutar5.Visible = False
            txtIskontoTutar6.Visible = False
            txtMasrafTutar1.Visible = False
        End If

        ' With discounts restricted, all six discount inputs and both rows of discount buttons are
        ' disabled, while the stored discount values stay as they are.
        If kisit_DigerIskontoKullan = "0" Then
            txtIskonto1.Enabled = False
            txtIskonto2.Enabled = False
            txtIskonto3.Enabled = False
            txtIskonto4.Enabled = False
            txtIskonto5.Enabled = False
            txtIskonto6.Enabled = False

            btnIskonto1.Enabled = False
            btnIskonto2.Enabled = False
            btnIskonto3.Enabled = False
            btnIskonto4.Enabled = False
            btnIskonto5.Enabled = False
            btnIskonto6.Enabled = False

            btnIskontoTutar1.Enabled = False
            btnIskontoTutar2.Enabled = False
            btnIskontoTutar3.Enabled = False
            btnIskontoTutar4.Enabled = False
            btnIskontoTutar5.Enabled = False
            btnIskontoTutar6.Enabled = False
        End If

        ' Only the first expense slot has controls that are locked here.
        If kisit_DigerMasrafKullan = "0" Then
            txtMasraf1.Enabled = False
            btnMasraf1.Enabled = False
            btnMasrafTutar1.Enabled = False
        End If

        ' This is called last, after all fields and controls above have been set.
        SetOnlineOfflineState()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Friend WithEvents "

#End Region

End Class
