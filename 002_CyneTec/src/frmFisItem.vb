Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents ties a Handles clause to the field, not to the control object, so putting a new
    ''' control into one of these fields moves its handlers to the new control.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Like every control field here, TabPage1 is Nothing until an instance is assigned to it;
    ''' declaring the field neither creates the page nor adds it to TabControl1.
    ''' </summary>
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A DateTimePicker's Value is a DateTime, so code reading it gets a date plus a time of day
    ''' rather than a bare date.
    ''' </summary>
    Friend WithEvents dtTeslimTarihi As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' The six discount text boxes are separate fields rather than an array, so any code that
    ''' handles all of them must name each one. Their Text is a string and must be parsed before it
    ''' is used as a number. The order of these declarations has no effect on screen order or tab
    ''' order.
    ''' </summary>
    Friend WithEvents txtIskonto1 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto6 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto5 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The declaration gives a button no behaviour. What it does comes only from Handles clauses or
    ''' AddHandler calls that name this field.
    ''' </summary>
    Friend WithEvents btnIskonto1 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto6 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto5 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto4 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto3 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto2 As System.Windows.Forms.Button
    Friend WithEvents lblFiyatTipi As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmdStokFiyatlari As System.Windows.Forms.Button
    Friend WithEvents btnFiyatListesi As System.Windows.Forms.Button
    Friend WithEvents chkGirisMi As System.Windows.Forms.CheckBox
    Friend WithEvents txtMasrafHesabi As System.Windows.Forms.TextBox
    Friend WithEvents cmdMasrafHesabiSelect As System.Windows.Forms.Button
    Friend WithEvents lblCikisDepo As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As System.Windows.Forms.TextBox
    Friend WithEvents btnPartiLotSelect As System.Windows.Forms.Button
    Friend WithEvents txtPartiKodu As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboLINEEXP As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents cmdProjeKodu As System.Windows.Forms.Button
    Friend WithEvents cmdSorMerk As System.Windows.Forms.Button
    Friend WithEvents txtLINEEXP As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtIskontoTutar1 through txtIskontoTutar6 are also TextBox fields, so any amounts shown in
    ''' them are strings that need parsing before arithmetic.
    ''' </summary>
    Friend WithEvents txtIskontoTutar1 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar5 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar6 As System.Windows.Forms.TextBox
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdStokSelect As System.Windows.Forms.Button
    Friend WithEvents cmdFiyat As System.Windows.Forms.Button
    Friend WithEvents cmdMiktar As System.Windows.Forms.Button
    Friend WithEvents txtTutar As System.Windows.Forms.TextBox
    Friend WithEvents txtFiyat As System.Windows.Forms.TextBox
    Friend WithEvents cboBirim As System.Windows.Forms.ComboBox
    Friend WithEvents txtMiktar As System.Windows.Forms.TextBox
    Friend WithEvents txtIsim As System.Windows.Forms.TextBox
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents cboVergi As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSorMerkezKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtSorMerkezAdi As System.Windows.Forms.TextBox
    Friend WithEvents txtProjeKodu As System.Windows.Forms.TextBox
    Friend WithEvents cboBeden As System.Windows.Forms.ComboBox
    Friend WithEvents cboRenk As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtVergi As System.Windows.Forms.TextBox
    Friend WithEvents lblToplamIskonto As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblNetTutar As System.Windows.Forms.Label
    Friend WithEvents txtNetTutar As System.Windows.Forms.TextBox
    Friend WithEvents lblToplamIskontoYuzdesi As System.Windows.Forms.Label
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    ''' <summary>
    ''' InputPanel is the Windows CE soft input panel. Its Enabled property shows or hides the
    ''' on-screen keyboard, which can cover the lower part of a small screen.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
#End Region

#Region " Değişken Tanımları "


    ''' <summary>
    ''' This field is Public, so a caller can set it on the form instance before showing the form;
    ''' until then it holds the default value of typEvrakTuru.
    ''' </summary>
    Public EvrakTuru As typEvrakTuru


    'Vergi Bilgileri
    Dim nVergiNo As Long  'HAR_VERGI_ODEME_NO

    ''' <summary>
    ''' Class-level Dim fields are Private to each form instance, and Doubles start at 0. Because
    ''' Double is binary floating point, sums of money values kept in these fields can carry small
    ''' rounding errors.
    ''' </summary>
    Dim mVergi As Double
    Dim mVergiYuzde As Double

    ''' <summary>
    ''' mToplamIskonto starts at 0 for every new form, so each instance keeps its own value.
    ''' </summary>
    Dim mToplamIskonto As Double

    ''' <summary>
    ''' Both warehouse numbers stay 0 until something assigns them.
    ''' </summary>
    Public DepoNo As Integer
    Public DepoNo2 As Integer

    ''' <summary>
    ''' These three Doubles are private and zero on construction. Because they are Double rather
    ''' than Decimal, a value such as 0.1 cannot be held exactly.
    ''' </summary>
    Dim mTxtFiyat As Double
    Dim mTxtTutar As Double
    Dim mTxtVergi As Double

    ''' <summary>
    ''' A Long is 64-bit, so this number can go beyond the Integer range used for DepoNo; it stays 0
    ''' until something sets it.
    ''' </summary>
    Public odeme_plan_no As Long

#Region " Değişken Tanımları - Barkod Kodlama Yöntemi "

#End Region

#End Region

    ''' <summary>
    ''' These four are declared WithEvents like the controls in the designer region, so any Handles
    ''' clause on them follows the field when a new control is assigned.
    ''' </summary>
    Friend WithEvents cboODEMEPLANI As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Label fields only display text, so reading a number back from one means parsing its Text
    ''' string.
    ''' </summary>
    Friend WithEvents lblOdemePlani As System.Windows.Forms.Label
    Friend WithEvents lblBakiye As System.Windows.Forms.Label
    Friend WithEvents lblBakiyeSiparis As System.Windows.Forms.Label
End Class
