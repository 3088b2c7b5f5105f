' Holds the settings form's public result and selected-code fields, then builds the designer
' controls and locks groups of them according to restriction settings. Each restriction disables
' its controls only when GetSetting returns exactly "0", so the checks must run after
' InitializeComponent has created the controls.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts as Cancel, so callers see a cancellation unless other code sets it.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public sSrmMrkKod As String = ""
    ''' <summary>
    ''' The three depot codes start as "0", while the other codes start empty.
    ''' </summary>
    Public sUrunDepoKod As String = "0"
    Public sHurdaDepoKod As String = "0"
    Public sTamirDepoKod As String = "0"
    Public sPersonelKod As String = ""
    Public sNakitKasaKod As String = ""
    Public sCekKasaKod As String = ""
    Public sSenetKasaKod As String = ""
    Public sKrediKartiKod As String = ""
    Dim cDefaultCari As New clsCARI_HESAPLAR(True, False)
    Public Sub New()
        MyBase.New()

        'Bu çağrı Windows Form Tasarımcısı için gereklidir.
        InitializeComponent()

        ' Any value other than "0" leaves these controls enabled.
        If GetSetting("kisit_YerelDepoDegistir", "") = "0" Then cboDepo.Enabled = False : cboHurdaDeposu.Enabled = False : cboTamirDeposu.Enabled = False
        If GetSetting("kisit_YerelSorMerDegistir", "") = "0" Then cboSorMerkez.Enabled = False
        ' The cash-register restriction also locks both checkboxes that choose a register on
        ' closed invoices and on collection receipts.
        If GetSetting("kisit_YerelKasaAyar", "") = "0" Then cboNakitKasa.Enabled = False : cboCek.Enabled = False : cboSenet.Enabled = False : cboKrediKarti.Enabled = False : chkKapaliFaturaKasaSecilsin.Enabled = False : chkTahsilatMakbuzundaKasaSecilsin.Enabled = False
        If GetSetting("kisit_YerelKisayol", "") = "0" Then cmdShortcut1.Enabled = False : cmdShortcut2.Enabled = False : cmdShortcut3.Enabled = False : cmdShortcut4.Enabled = False : cmdShortcut5.Enabled = False : cmdShortcut6.Enabled = False : cmdShortcut7.Enabled = False : cmdShortcut8.Enabled = False : cmdShortcut9.Enabled = False
        ' Disabling the tab control locks every series and sequence control on it at once.
        If GetSetting("kisit_YerelEvrakSeriSira", "") = "0" Then TabControl2.Enabled = False
        If GetSetting("kisit_YerelMikroKullanici", "") = "0" Then cboKullanici.Enabled = False
    End Sub

    'UserControl formu Windows Form Tasarımcısının altına kayıt yaptırmak için kullanılır.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
