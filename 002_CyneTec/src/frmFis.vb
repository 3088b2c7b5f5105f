Imports System.Data.SqlClient

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Assigning a new control to one of
    ''' these fields moves its handlers to the new instance. Setting the field to Nothing detaches
    ''' them.
    ''' </summary>
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    ''' <summary>
    ''' A Button's Click handler runs on the UI thread and the form takes no input until it returns,
    ''' so any long work started from cmdKaydet or cmdVazgec holds the screen until it finishes.
    ''' </summary>
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    ''' <summary>
    ''' Tabs appear in the order pages are added to TabPages, not in the order of the TabPage1 to
    ''' TabPage9 field numbers, so those numbers say nothing about which tab shows first.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Controls on a page that is not selected keep their values, so code can read a box on
    ''' TabPage1 while another tab is in front.
    ''' </summary>
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cmdCariSelect As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox enforces no format, so code that treats txtEvrakSeri or txtEvrakSira as a number
    ''' has to convert the Text itself and decide what an empty box means.
    ''' </summary>
    Friend WithEvents txtEvrakSira As System.Windows.Forms.TextBox
    Friend WithEvents txtEvrakSeri As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmdSatirDuzelt As System.Windows.Forms.Button
    Friend WithEvents cmdSatirSil As System.Windows.Forms.Button
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndices on lwList has a Count of zero when no row is chosen, and indexing it then
    ''' throws, so a handler that acts on the current row has to check Count first.
    ''' </summary>
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' SubItems of a ListViewItem line up with the list's Columns by index in the order the headers
    ''' are added. Declaring ColumnHeader3 before ColumnHeader1 here does not decide where either
    ''' shows, and columns show only in Details view.
    ''' </summary>
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' DateTimePicker.Value carries a time of day as well as a date, so comparing dtTarih with
    ''' dtTeslimTarihi directly also compares the times. The Date property drops them.
    ''' </summary>
    Friend WithEvents dtTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtTeslimTarihi As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' txtIskonto1 to 6, btnIskonto1 to 6, btnIskontoTutar1 to 6 and txtIskontoTutar1 to 6 form
    ''' parallel sets tied only by their numeric suffix. A change to one member usually has to be
    ''' matched in the members with the same suffix.
    ''' </summary>
    Friend WithEvents txtIskonto6 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto5 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskonto1 As System.Windows.Forms.TextBox
    Friend WithEvents btnIskonto6 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto5 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto4 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto3 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto2 As System.Windows.Forms.Button
    Friend WithEvents btnIskonto1 As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' The txtAciklama boxes are declared in the order 1, 6, 5, 4, 3, 2, 7, 9, 8, 10. Declaration
    ''' order has no effect at run time; a container's Controls collection follows the order
    ''' controls are added. A loop over Controls therefore cannot assume 1 to 10.
    ''' </summary>
    Friend WithEvents txtAciklama1 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama6 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama5 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama4 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama3 As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama2 As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama7 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama9 As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama8 As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtAciklama10 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A DataGrid shows whatever is assigned to its DataSource. Assigning a new table rebinds the
    ''' grid and moves the current row back to the start, so a row index saved before the rebind may
    ''' no longer point at the same record.
    ''' </summary>
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents cmdListele As System.Windows.Forms.Button
    Friend WithEvents txtKodIsim As System.Windows.Forms.TextBox
    ''' <summary>
    ''' When no entry is chosen, a ComboBox has SelectedIndex -1 and SelectedItem Nothing. Code that
    ''' reads cboKategori, cboAltGrup or cboAnaGrup must handle that state before converting the
    ''' selection to text.
    ''' </summary>
    Friend WithEvents cboKategori As System.Windows.Forms.ComboBox
    Friend WithEvents cboAltGrup As System.Windows.Forms.ComboBox
    Friend WithEvents cboAnaGrup As System.Windows.Forms.ComboBox
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    ''' <summary>
    ''' InputPanel drives the device's soft keyboard. It is declared WithEvents so the form can
    ''' react when the panel's enabled state changes.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    ''' <summary>
    ''' A MenuItem shows only after it is added to a menu's MenuItems collection. Its Click runs on
    ''' the UI thread like a button click and is raised only while the item is Enabled.
    ''' </summary>
    Friend WithEvents miDuzelt As System.Windows.Forms.MenuItem
    Friend WithEvents miSil As System.Windows.Forms.MenuItem
    Friend WithEvents miDetay As System.Windows.Forms.MenuItem
    Friend WithEvents miEkle As System.Windows.Forms.MenuItem
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtBelgeNo As System.Windows.Forms.TextBox
    Friend WithEvents btnKlavye1 As System.Windows.Forms.Button
    Friend WithEvents lblBakiye As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting Checked from code raises CheckedChanged just as a tap does, so a handler bound with
    ''' Handles also runs during programmatic changes.
    ''' </summary>
    Friend WithEvents chkBarkodVarsaDevam As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnMasraf1 As System.Windows.Forms.Button
    Friend WithEvents txtMasraf1 As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtMasrafTutar1 As System.Windows.Forms.TextBox
    Friend WithEvents lblToplamMasrafYuzdesi As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents btnMasrafTutar1 As System.Windows.Forms.Button
    Friend WithEvents btnIskontoTutar6 As System.Windows.Forms.Button
    Friend WithEvents btnIskontoTutar5 As System.Windows.Forms.Button
    Friend WithEvents btnIskontoTutar4 As System.Windows.Forms.Button
    Friend WithEvents btnIskontoTutar3 As System.Windows.Forms.Button
    Friend WithEvents btnIskontoTutar2 As System.Windows.Forms.Button
    Friend WithEvents btnIskontoTutar1 As System.Windows.Forms.Button
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents btnSipListele As System.Windows.Forms.Button
    Friend WithEvents txtCariUnvanS As System.Windows.Forms.TextBox
    Friend WithEvents txtCariKoduS As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    ''' <summary>
    ''' grSiparis has its own DataSource and current row, separate from dgList. Binding one grid
    ''' leaves the other unchanged.
    ''' </summary>
    Friend WithEvents grSiparis As System.Windows.Forms.DataGrid
    Friend WithEvents miOnlineOffline As System.Windows.Forms.MenuItem
    Friend WithEvents lblOnOff As System.Windows.Forms.Label
    Friend WithEvents btnKlavye2 As System.Windows.Forms.Button
    Friend WithEvents btnKlavte3 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama10 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama9 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama8 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama7 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama6 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama5 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama4 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama3 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama2 As System.Windows.Forms.Button
    Friend WithEvents btnKlavyeAciklama1 As System.Windows.Forms.Button
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Setting Visible on pnlIhracatKodu, pnlSorumlulukMerkezi, pnlKasa or pnlIsEmri hides or shows
    ''' all of its child controls together. The children keep their values, so a box inside a hidden
    ''' panel can still be read and may still hold an earlier entry.
    ''' </summary>
    Friend WithEvents pnlIhracatKodu As System.Windows.Forms.Panel
    Friend WithEvents txtIhracatKodu As System.Windows.Forms.TextBox
    Friend WithEvents btnIhracatKoduSelect As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents pnlSorumlulukMerkezi As System.Windows.Forms.Panel
    Friend WithEvents cmdSorMerkezSelect As System.Windows.Forms.Button
    Friend WithEvents txtSorMerkez As System.Windows.Forms.TextBox
    Friend WithEvents lblSorMerkez As System.Windows.Forms.Label
    Friend WithEvents pnlKasa As System.Windows.Forms.Panel
    ''' <summary>
    ''' cboKasa keeps its selection while pnlKasa is hidden, so SelectedIndex can be 0 or more even
    ''' when the user cannot see the box.
    ''' </summary>
    Friend WithEvents cboKasa As System.Windows.Forms.ComboBox
    Friend WithEvents lblKasa As System.Windows.Forms.Label
    Friend WithEvents chkKapaliFatura As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblSorumlu As System.Windows.Forms.Label
    Friend WithEvents lblPersonel As System.Windows.Forms.Label
    Friend WithEvents pnlIsEmri As System.Windows.Forms.Panel
    Friend WithEvents txtIsEmri As System.Windows.Forms.TextBox
    Friend WithEvents cmdIsEmri As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtBelgeTarih As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label48 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because both are WithEvents, miStoklariDosyayaYaz and btnStoklariDosyayaYaz can share one
    ''' handler by listing both in a single Handles clause. Each still raises its own Click.
    ''' </summary>
    Friend WithEvents miStoklariDosyayaYaz As System.Windows.Forms.MenuItem
    Friend WithEvents btnStoklariDosyayaYaz As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' TextChanged fires once for every character entered, so logic tied to it sees partial values
    ''' of txtBarcode before the whole entry has arrived.
    ''' </summary>
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    ''' <summary>
    ''' The header fields from here on appear only if they are added to a ListView's Columns. Their
    ''' index there, not their number, decides which SubItem each one shows.
    ''' </summary>
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdGirisDepoSelect As System.Windows.Forms.Button
    Friend WithEvents lblGirisDepo As System.Windows.Forms.Label
    Friend WithEvents txtGirisDepo As System.Windows.Forms.TextBox
    Friend WithEvents txtCikisDepo As System.Windows.Forms.TextBox
    Friend WithEvents cmdCikisDepoSelect As System.Windows.Forms.Button
    Friend WithEvents lblCikisDepo As System.Windows.Forms.Label
    Friend WithEvents txtCariKodu As System.Windows.Forms.TextBox
    Friend WithEvents txtCariUnvan As System.Windows.Forms.TextBox
    Friend WithEvents lblTMiktar As System.Windows.Forms.Label
    ''' <summary>
    ''' These are declared from 6 down to 1. As with the other numbered sets, declaration order
    ''' fixes no run-time order.
    ''' </summary>
    Friend WithEvents txtIskontoTutar6 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar5 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar2 As System.Windows.Forms.TextBox
    Friend WithEvents txtIskontoTutar1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblToplamIskonto As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblToplamIndirim As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblToplamMasraf As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblKDVTutar As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblGenelToplam As System.Windows.Forms.Label
    Friend WithEvents lblCariHesap As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents cmdSiparisSelect As System.Windows.Forms.Button
    Friend WithEvents lblSipEvrakSeri As System.Windows.Forms.Label
    Friend WithEvents lblSipEvrakSira As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTeslimTuru As System.Windows.Forms.TextBox
    Friend WithEvents cmdTeslimTuru As System.Windows.Forms.Button
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can update these
    ''' controls without marshalling. A slow handler blocks input while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ColumnHeader32 As System.Windows.Forms.ColumnHeader
    Friend WithEvents panelTeslimTuru As System.Windows.Forms.Panel
    Friend WithEvents lblToplamIskontoYuzdesi As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboODEMEPLANI As System.Windows.Forms.ComboBox
    Friend WithEvents lblToplam As System.Windows.Forms.Label
    Friend WithEvents lblAraToplam2 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblOdemePlani As System.Windows.Forms.Label
    Friend WithEvents txtAciklama As System.Windows.Forms.TextBox
    Friend WithEvents lblAciklama As System.Windows.Forms.Label
    Friend WithEvents panelSevkAdresi As System.Windows.Forms.Panel
    Friend WithEvents cmdVergileriSifirla As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenu is attached through a control's ContextMenu property. Declaring it here does
    ''' not show it anywhere.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' A Panel shown over other controls appears on top only if it is ahead of them in z-order.
    ''' Making pnlStokDetay Visible does not bring it forward on its own; BringToFront does.
    ''' </summary>
    Friend WithEvents pnlStokDetay As System.Windows.Forms.Panel
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblKodu As System.Windows.Forms.Label
    Friend WithEvents lblBirim As System.Windows.Forms.Label
    Friend WithEvents lblIsmi As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblBirimFiyat As System.Windows.Forms.Label
    Friend WithEvents lblTutar As System.Windows.Forms.Label
    Friend WithEvents lblSorumlulukMerkezi As System.Windows.Forms.Label
    Friend WithEvents lblProjeKodu As System.Windows.Forms.Label
    Friend WithEvents lblBeden As System.Windows.Forms.Label
    Friend WithEvents lblRenk As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cmdDetay As System.Windows.Forms.Button
    Friend WithEvents lblMiktar As System.Windows.Forms.Label
    Friend WithEvents lblIskontoDetay As System.Windows.Forms.Label
    Friend WithEvents Iskonto As System.Windows.Forms.Label
    Friend WithEvents txtSevkAdresi As System.Windows.Forms.TextBox
    Friend WithEvents cmdSevkAdresi As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' Setting ProgressBar.Value outside the range from Minimum to Maximum throws
    ''' ArgumentException, so a count that can run past the total has to be clamped first. For
    ''' example, with Maximum 100 a value of 101 throws.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Label text or progress values changed inside a long loop on the UI thread are not painted
    ''' until the control is refreshed or the message loop runs again. lblWait, lblWait2 and
    ''' ProgressBar2 can therefore look frozen without an explicit Refresh or Update.
    ''' </summary>
    Friend WithEvents panelWait As System.Windows.Forms.Panel
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblWait2 As System.Windows.Forms.Label
    Friend WithEvents lblOkumaSayisi As System.Windows.Forms.Label
    Friend WithEvents lblOkumaSayisiCaption As System.Windows.Forms.Label
    Friend WithEvents cmdDovizKurlari As System.Windows.Forms.Button
    Friend WithEvents chkCikar As System.Windows.Forms.CheckBox
    Friend WithEvents lblSevkAdresi As System.Windows.Forms.Label
    Friend WithEvents cmdOdemePlaniUygula As System.Windows.Forms.Button
    Friend WithEvents panelRaf As System.Windows.Forms.Panel
    Friend WithEvents txtRafKodu As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' Nothing in these declarations assigns EvrakTuru. Reads before the first assignment see the
    ''' default value of typEvrakTuru.
    ''' </summary>
    Private EvrakTuru As typEvrakTuru

    ''' <summary>
    ''' The leading underscore marks this as the backing store for the form mode. Nothing in the
    ''' declarations here sets it, so it holds its type's default until assigned.
    ''' </summary>
    Private _FormType As modDefinitions.FormType

    ''' <summary>
    ''' AnaEvrakTuru, like EvrakTuru, holds the default of its type until code assigns it. Logic
    ''' that checks it before assignment sees that default.
    ''' </summary>
    Private AnaEvrakTuru As typAnaEvrakTuru
    ''' <summary>
    ''' A Double starts at 0, so a comparison against this field before it is first stored sees a
    ''' previous amount of zero.
    ''' </summary>
    Private oldTutar As Double

    ''' <summary>
    ''' A VB.NET Long is a signed 64-bit integer that starts at 0. A value of 0 read from
    ''' lcl_per_RECno cannot tell "never set" apart from a stored zero.
    ''' </summary>
    Private lcl_per_RECno As Long

    ''' <summary>
    ''' An ArrayList stores items as Object, so each read needs a cast back to the element type. The
    ''' field is Nothing until a list is created, and calling Add or Count on it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private arStokMiktar As ArrayList
    ''' <summary>
    ''' When StokMiktar1 is added to arStokMiktar, the list holds a reference if StokMiktar is a
    ''' class and a boxed copy if it is a structure. Later changes to this field reach the list
    ''' entry only in the class case.
    ''' </summary>
    Private StokMiktar1 As modDefinitions.StokMiktar

    ''' <summary>
    ''' The DataTable is Nothing until assigned. Binding it to a grid before that leaves the grid
    ''' empty, and reading Rows throws.
    ''' </summary>
    Private dt As DataTable
    ''' <summary>
    ''' The last selected category, sub-group and main group are kept as strings. They start as
    ''' Nothing, not as a selected item.
    ''' </summary>
    Private sSeciliSonKategori As String
    Private sSeciliSonAltGrup As String
    Private sSeciliSonAnaGrup As String
End Class
