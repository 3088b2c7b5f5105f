' Builds the item-line entry form for a document. The constructor creates the components, sizes
' the form to the primary screen's working area, makes sure the shared tax list is loaded and
' fills the payment-plan combo. It then enables, disables or hides the discount, price, tax,
' cost-centre and project controls according to global settings and restriction flags. The public
' fields carry state between the form and its caller, such as the dialog Result and the
' order-related values.
Imports CyneTec.modGlobals
Imports CyneTec.modCalendar
Imports CyneTec.modDatabaseProcedures
Imports CyneTec.modDatabase
Imports CyneTec.modDefinitions
Imports CyneTec.modMain
Imports CyneTec.clsMusteriler
Imports CyneTec.clsSTOK_HAREKETLERI
Imports CyneTec.clsMyADOBulkCopyUtility
Imports CyneTec.modWebServiceUsage
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts as Cancel, and Dispose sets it back to Cancel, so a caller that reads it after the
    ''' form is disposed always sees Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public cCARI_HESAPLAR As New clsCARI_HESAPLAR(True)
    Public cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
    Public cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
    Public cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
    Public cSTOKLAR As New clsSTOKLAR(True)
    Dim cSTOK_BEDEN_TANIMLARI As New clsSTOK_BEDEN_TANIMLARI(True)
    Dim cSTOK_RENK_TANIMLARI As New clsSTOK_RENK_TANIMLARI(True)
    Dim cMASRAF_HESAPLARI As New clsMASRAF_HESAPLARI(True)
    Dim cSORUMLULUK_MERKEZLERI As New clsSORUMLULUK_MERKEZLERI(True)
    Dim cPROJELER As New clsPROJELER(True)
    Dim bNoAction As Boolean = False

#Region "Iskonto Variables"
    ''' <summary>
    ''' Each array is declared with an upper bound of 6, so it has seven elements (indices 0 to 6),
    ''' one more than the six discount text boxes.
    ''' </summary>
    Dim mIskonto(6) As Double
    Dim mIskontoYuzde(6) As Double
    Dim bEditIskonto(6) As Boolean
#End Region

    Dim AnaBirimFiyat As Double = 0
    Dim bConnError As Boolean = False

    Public SipKalanMiktar As Double = 0
    Public Sip_EvrakSeri As String = ""
    Public Sip_EvrakSira As Long = 0
    Public SipSevk_SIPARISLER As New ArrayList
    Public clSTOK_HAREKETLERI As New ArrayList

    Public bCariSecimiZorunlu As Boolean = True
    Public hxd_bBirimliBarkod As Boolean = False
    Public bEditIndirimSatir(6) As Boolean
    Public bEditIndirimGenel(6) As Boolean

    Public Sub New()                         ' Constructor
        MyBase.New()
        ' Appends a timestamped marker to the shared glb_Timer text. The matching marker after the
        ' payment-plan combo brackets the designer setup, the sizing and the list loading.
        glb_Timer = glb_Timer & vbNewLine & "ic den önce" & Now.TimeOfDay.ToString

        ' This call is required by Windows Form Designer.
        InitializeComponent()
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

        ' The tax list is shared and loaded here only when it is empty, so later forms reuse the
        ' list that is already loaded.
        If glb_VergiList.Count = 0 Then Load_glb_VergiList()

        If glb_KDVDegistirilebilsin = 0 Then
            cboVergi.Enabled = False
        Else
            cboVergi.Enabled = True
        End If

        If glb_FiyatBlok = 1 Then
            txtFiyat.ReadOnly = True
            cmdFiyat.Enabled = False
        Else
            txtFiyat.ReadOnly = False
            cmdFiyat.Enabled = True
        End If

        LoadCombo_OdemePlani(cboODEMEPLANI)

        glb_Timer = glb_Timer & vbNewLine & "ic den sonra" & Now.TimeOfDay.ToString
        ' Restriction values are compared with the string "0". Any other value leaves the control
        ' as the designer set it.
        If kisit_DigerStokBakiye = "0" Then
            lblBakiye.Visible = False
        End If
        If kisit_DigerIskontoKullan = "0" Then
            txtIskonto1.Enabled = False : txtIskonto2.Enabled = False : txtIskonto3.Enabled = False
            txtIskonto4.Enabled = False : txtIskonto5.Enabled = False : txtIskonto6.Enabled = False
            btnIskonto1.Enabled = False : btnIskonto2.Enabled = False : btnIskonto3.Enabled = False
            btnIskonto4.Enabled = False : btnIskonto5.Enabled = False : btnIskonto6.Enabled = False
        End If

        If kisit_DigerFisSorMerDegistir = "0" Then
            cmdSorMerk.Enabled = False
        End If
        If kisit_DigerFisProKodDegistir = "0" Then
            cmdProjeKodu.Enabled = False
        End If
        ' This check runs after the glb_FiyatBlok check, so the restriction forces the price field
        ' to read-only even when that global setting allowed editing.
        If kisit_DigerFiyatDegistir = "0" Then
            txtFiyat.ReadOnly = True
            cmdFiyat.Enabled = False
            btnFiyatListesi.Visible = False
            cmdStokFiyatlari.Visible = False
        End If
        ' This also overrides the earlier glb_KDVDegistirilebilsin choice, so the tax combo stays
        ' disabled if either setting says no.
        If kisit_DigerFisKDVDegistir = "0" Then
            cboVergi.Enabled = False
        End If
        If kisit_DigerFisFiyatTutar = "0" Then
            txtFiyat.Visible = False : cmdFiyat.Enabled = False
            txtTutar.Visible = False
            txtVergi.Visible = False : lblNetTutar.Visible = False : txtNetTutar.Visible = False
            txtIskontoTutar1.Visible = False : txtIskontoTutar2.Visible = False : txtIskontoTutar3.Visible = False
            txtIskontoTutar4.Visible = False : txtIskontoTutar5.Visible = False
            txtIskontoTutar6.Visible = False : lblToplamIskonto.Visible = False

        End If
        ' This only enables the button. If the price restriction above hid it, the button stays
        ' hidden.
        If glb_bStokFiyatlariListedenSecilebilsin = 1 Then
            cmdStokFiyatlari.Enabled = True
        End If

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Result = MsgBoxResult.Cancel
        MyBase.Dispose(disposing)
    End Sub

End Class
