' Declares the controls of one Windows Forms form as Friend WithEvents fields, plus one Long
' field. WithEvents lets methods in this class bind to a control's events through Handles clauses.
' Friend makes each control reachable from anywhere in the same assembly, but not from outside it.
' The controls are text boxes, combo boxes, check boxes, buttons, labels, two tab controls with
' their pages, and one NumericUpDown.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports PelleTorMobile

Partial Public Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Button to it moves every Handles binding to
    ''' the new object and drops the old one. Replacing a control at runtime therefore keeps its
    ''' handlers wired to the field, not to the original instance.
    ''' </summary>
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.Text is always a String, so any count held here must be parsed before numeric use.
    ''' Empty or non-numeric text needs a check first, because a direct conversion would throw.
    ''' </summary>
    Friend WithEvents txtMaxStokSayisi As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtMaxCariKartSayisi As System.Windows.Forms.TextBox
    Friend WithEvents txtEtiketGuncelSiraNo As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtEtiketGuncelSeriNo As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A CheckBox exposes its state as Checked, a Boolean. CheckState also has an Indeterminate
    ''' value, but only when ThreeState is enabled.
    ''' </summary>
    Friend WithEvents chkTahsilatEvrakSeriSiraGuncelle As System.Windows.Forms.CheckBox
    Friend WithEvents txtAmbarFisiStokVirmanGuncelSira As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtAmbarFisiStokVirmanGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents txtSipIhracatGuncelSeriSira As System.Windows.Forms.TextBox
    Friend WithEvents txtSipIhracatGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtSarfCikisFisiGuncelSira As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtSarfCikisFisiGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents txtUretimeCikisGuncelSira As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtUretimeCikisGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents txtKonsinyeGuncelSira As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtKonsinyeGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents chkPersonelSecimiZorunlu As System.Windows.Forms.CheckBox
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ComboBox gives both SelectedIndex and SelectedItem. With nothing chosen, SelectedIndex is -1
    ''' and SelectedItem is Nothing, so code reading it must handle the empty case.
    ''' </summary>
    Friend WithEvents cboHurdaDeposu As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboPersonel As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDepo As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSorMerkez As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCek As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboNakitKasa As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboSenet As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboTamirDeposu As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboKrediKarti As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This is a second TabControl field, separate from TabControl1. The declarations alone do not
    ''' fix which pages belong to which control; that depends on how each page is added.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents txtSenetReferansNo As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtCekReferansNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents txtAmbarFisiGuncelSira As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtAmbarFisiGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents txtIrsGuncelSeriSiraGiris As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtIrsGuncelSeriNoGiris As System.Windows.Forms.TextBox
    Friend WithEvents txtFatGuncelSiraGiris As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtFatGuncelSeriNoGiris As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents txtTahsilatMakbuzuSira As System.Windows.Forms.TextBox
    Friend WithEvents txtTahsilatMakbuzuSeri As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtIrsGuncelSeriSira As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtIrsGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents txtFatGuncelSira As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtFatGuncelSeriNo As System.Windows.Forms.TextBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal clamped between Minimum and Maximum. Storing it in an
    ''' integer field needs an explicit conversion, which can overflow if Maximum is set larger than
    ''' the target type allows.
    ''' </summary>
    Friend WithEvents numIrsKalemSayisi As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label

#Region "Deðiþkenler"
    ''' <summary>
    ''' Dim at class level makes this field Private to the form. Being a Long, it starts at 0 until
    ''' it is assigned, so 0 cannot be told apart from "not yet set" without a separate flag.
    ''' </summary>
    Dim nUserNO As Long
#End Region

End Class
