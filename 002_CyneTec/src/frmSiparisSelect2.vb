' Presents a dialog listing open orders and lets the user narrow the list by scanning a barcode.
' FormSelectEvrak records the document kind and customer code, picks the order type and kind
' numbers for that document, fills the grid, then shows the form modally. RefreshList turns an
' optional barcode into a stock code. It then lists open inter-warehouse orders between DepoNo and
' DepoNo2, reading from the remote SQL Server connection or from the local SQL Server CE database
' depending on global switches. The remote connection is closed at the end only when this code
' opened it.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts as Cancel, so a caller reading it after the dialog closes sees Cancel unless
    ''' something sets it during the dialog.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Public clSIPARISLER As New ArrayList
    Private clDEPOLAR_ARASI_SIPARISLER As ArrayList

    Public clBEDEN_HAREKETLERI As New ArrayList

    Public clSTOKLAR As New ArrayList

    Public SipRecNo As Int64 = 0 'Sipariş kayıt tablo numarası
    Public KalanMiktar As Double = 0 'Siparişten kalan miktar

    Public sto_kod As String
    ''' <summary>
    ''' Compared with ssip_cikdepo (source warehouse) in every order query in RefreshList; set it
    ''' before FormSelectEvrak for a transfer slip.
    ''' </summary>
    Public DepoNo As Int64
    ''' <summary>
    ''' Compared with ssip_girdepo (target warehouse). Both warehouse numbers are pasted into the
    ''' SQL text as plain numbers rather than bound as parameters.
    ''' </summary>
    Public DepoNo2 As Int64
    Public Sip_EvrakSeri As String = ""
    Public Sip_EvrakSira As Int64 = 0
    Public sCariKod As String
    Public sip_tip As Integer
    Public sip_cins As Integer

    Private bListing As Boolean = False

    ''' <summary>
    ''' Set by FormSelectEvrak and decides which RefreshList overload loads the grid.
    ''' </summary>
    Private EvrakTuru As typEvrakTuru

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The connection label reflects glb_SipSevkOnlineSec at construction time, and the form is
    ''' stretched to fill the primary screen's working area.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If glb_SipSevkOnlineSec = 1 Then
            lblSipSevkOnlineState.Text = "Çevrim içi"
        Else
            lblSipSevkOnlineState.Text = "Çevrim dışı"
        End If

        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents lblSipSevkOnlineState As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents grSiparis As System.Windows.Forms.DataGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.lblSipSevkOnlineState = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.cmdBul = New System.Windows.Forms.Button
        Me.grSiparis = New System.Windows.Forms.DataGrid
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(172, 198)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(57, 24)
        Me.cmdVazgec.TabIndex = 5
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSec.Location = New System.Drawing.Point(108, 198)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(56, 24)
        Me.cmdSec.TabIndex = 6
        Me.cmdSec.Text = "Seç"
        '
        'lblSipSevkOnlineState
        '
        Me.lblSipSevkOnlineState.Location = New System.Drawing.Point(4, 208)
        Me.lblSipSevkOnlineState.Name = "lblSipSevkOnlineState"
        Me.lblSipSevkOnlineState.Size = New System.Drawing.Size(96, 14)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 14)
        Me.Label1.Text = "Bağlantı Durumu"
        '
        'txtBarcode
        '
        Me.txtBarcode.BackColor = System.Drawing.SystemColors.GrayText
        Me.txtBarcode.Location = New System.Drawing.Point(6, 4)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(136, 23)
        Me.txtBarcode.TabIndex = 2
        '
        'cmdBul
        '
        Me.cmdBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdBul.Location = New System.Drawing.Point(150, 3)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(78, 23)
        Me.cmdBul.TabIndex = 1
        Me.cmdBul.Text = "Bul"
        '
        'grSiparis
        '
        Me.grSiparis.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grSiparis.Location = New System.Drawing.Point(3, 30)
        Me.grSiparis.Name = "grSiparis"
        Me.grSiparis.ReadOnly = True
        Me.grSiparis.Size = New System.Drawing.Size(228, 160)
        Me.grSiparis.TabIndex = 0
        '
        'frmSiparisSelect2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.grSiparis)
        Me.Controls.Add(Me.cmdBul)
        Me.Controls.Add(Me.txtBarcode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSipSevkOnlineState)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSiparisSelect2"
        Me.Text = "Sipariş Seç"
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' Chooses the order type/kind pair for the document kind, loads the list, and returns only
    ''' after the modal dialog closes. A document kind matched by no Case loads nothing, leaves
    ''' sip_tip and sip_cins unchanged, and still shows an empty dialog.
    ''' </summary>
    Public Sub FormSelectEvrak(ByVal EvrakTuru_ As typEvrakTuru, ByVal sCariKod_ As String)

        On Error GoTo ErrHand

        EvrakTuru = EvrakTuru_
        sCariKod = sCariKod_

        Select Case EvrakTuru

            ' All of these kinds share the pair 0/0 and are loaded through the two-argument
            ' RefreshList overload.
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis, _
                 typEvrakTuru.Irsaliye_PerakendeIadeCikis, typEvrakTuru.Irsaliye_PerakendeSatis, _
                 typEvrakTuru.Irsaliye_ToptanIadeCikis, typEvrakTuru.Irsaliye_ToptanSatis, _
                 typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikToptanSatis
                sip_tip = 0
                sip_cins = 0
                RefreshList(sip_tip, sip_cins)

            ' The only kind that keeps order type 0 but switches to kind 3.
            Case typEvrakTuru.Fatura_AcikIhracat
                sip_tip = 0
                sip_cins = 3
                RefreshList(sip_tip, sip_cins)

            ' These kinds use order type 1 with kind 0.
            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis, typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis, _
                typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_PerakendeAlis, _
                typEvrakTuru.Irsaliye_ToptanIadeAlis, typEvrakTuru.Irsaliye_ToptanAlis
                sip_tip = 1
                sip_cins = 0
                RefreshList(sip_tip, sip_cins)

            ' A transfer slip is listed by warehouse pair through the parameterless overload, so
            ' sip_tip and sip_cins stay as they were.
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
                RefreshList()

        End Select

        ' Focus goes to the barcode box before the dialog opens, so the first typed or scanned
        ' input lands there.
        txtBarcode.Focus()

        Me.ShowDialog()

        Exit Sub
' Catches errors from this method and from the modal dialog, and reports them in a message box.
' Errors raised while loading the list are handled inside RefreshList.
ErrHand:
        MsgBox("(FormSelectEvrak) Hata :" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Fills the grid with open transfer orders from warehouse DepoNo to DepoNo2, one row per
    ''' document. When the barcode box holds a known barcode, the list is limited to documents that
    ''' carry that stock item.
    ''' </summary>
    Private Sub RefreshList()

        On Error GoTo ErrHand

        Dim clDEPOLAR_ARASI_SIPARISLER As New clsDEPOLAR_ARASI_SIPARISLER(True)

        Dim dbCommand As SqlCeCommand
        Dim dbCommandOnline As SqlClient.SqlCommand
        Dim dbAdapter As SqlCeDataAdapter
        Dim dbAdapterOnline As SqlClient.SqlDataAdapter
        Dim dTable As New DataTable
        Dim dbReader As SqlCeDataReader
        Dim dbReaderOnline As SqlClient.SqlDataReader
        Dim sSQLCommand As String = ""
        Dim sStokKodu As String
        Dim bOpenOnlineHere As Boolean

        ' The barcode lookup source (glb_OnlineStokKartlari) and the order source
        ' (glb_SipSevkOnlineSec) are independent, so a barcode can be resolved remotely while
        ' orders are read locally, and the other way round.
        If glb_OnlineStokKartlari = 1 Then
            ' The connection is opened only when it is not already open. bOpenOnlineHere remembers
            ' that this method opened it, so only then is it closed again.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then

                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bOpenOnlineHere = True
                End If
            End If

            ' With an empty box, sStokKodu is never assigned. It stays Nothing, which VB string
            ' comparison treats as equal to "", so the unfiltered query is used.
            If Trim(txtBarcode.Text) <> "" Then
                sSQLCommand = "SELECT bar_stokkodu FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"
                dbCommandOnline = New SqlClient.SqlCommand
                dbCommandOnline.Connection = dbConn
                dbCommandOnline.CommandText = sSQLCommand
                dbCommandOnline.Parameters.Add("@bar_kodu", SqlDbType.NVarChar).Value = Trim(txtBarcode.Text)
                dbReaderOnline = dbCommandOnline.ExecuteReader
                ' An unknown barcode also leaves sStokKodu unset, so the full list appears instead
                ' of an empty one.
                If dbReaderOnline.Read = True Then
                    sStokKodu = IfDBNull(dbReaderOnline.Item("bar_stokkodu"), 0)
                End If
                ' The reader must be closed before the adapter reuses dbConn, because a connection
                ' cannot run a second command while a reader is still open on it.
                dbReaderOnline.Close()

            End If
        Else
            If Trim(txtBarcode.Text) <> "" Then
                sSQLCommand = "SELECT bar_stokkodu FROM BARKOD_TANIMLARI WHERE bar_kodu = @bar_kodu"
                dbCommand = New SqlCeCommand
                dbCommand.Connection = dbConnCE
                dbCommand.CommandText = sSQLCommand
                dbCommand.Parameters.Add("@bar_kodu", SqlDbType.NVarChar).Value = Trim(txtBarcode.Text)
                dbReader = dbCommand.ExecuteReader
                If dbReader.Read = True Then
                    sStokKodu = IfDBNull(dbReader.Item("bar_stokkodu"), 0)
                End If
                dbReader.Close()
                dbReader.Dispose()
                dbCommand.Dispose()

            End If
        End If


        If glb_SipSevkOnlineSec = 1 Then

            ' If the barcode lookup already opened dbConn, this check is skipped and
            ' bOpenOnlineHere keeps its earlier True.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then

                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    bOpenOnlineHere = True
                End If
            End If

            If sStokKodu = "" Then

                sSQLCommand = "SELECT " & _
                                "ssip_evrakno_seri AS Evrak_Seri, ssip_evrakno_sira AS Evrak_Sira, " & _
                                "ssip_tarih AS Tarih, SUM(ssip_miktar - ssip_teslim_miktar) AS Miktar " & _
                              " FROM " & _
                                "DEPOLAR_ARASI_SIPARISLER " & _
                              " WHERE " & _
                                "(1 = 1) AND (ssip_kapat_fl = 0) AND (ssip_miktar - ssip_teslim_miktar > 0)" & _
                                " AND (ssip_cikdepo =  " & DepoNo & ")" & _
                                " AND (ssip_girdepo = " & DepoNo2 & ") " & _
                              " GROUP BY ssip_evrakno_seri, ssip_evrakno_sira, ssip_tarih " & _
                              " ORDER BY ssip_tarih, ssip_evrakno_seri, ssip_evrakno_sira"

            Else

                ' An order is listed when one of its own open lines holds the stock item between the
                ' same two warehouses.
                sSQLCommand = "SELECT " & _
                                "ssip_evrakno_seri AS Evrak_Seri, ssip_evrakno_sira AS Evrak_Sira, " & _
                                "ssip_tarih AS Tarih, SUM(ssip_miktar - ssip_teslim_miktar) AS Miktar " & _
                              " FROM " & _
                                "DEPOLAR_ARASI_SIPARISLER " & _
                              " WHERE " & _
                                "(1 = 1) AND (ssip_kapat_fl = 0) AND (ssip_miktar - ssip_teslim_miktar > 0)" & _
                                " AND EXISTS " & _
                                    "(SELECT " & _
                                        "S2.ssip_evrakno_seri " & _
                                    "FROM " & _
                                         " DEPOLAR_ARASI_SIPARISLER S2 " & _
                                    "WHERE" & _
                                     " S2.ssip_evrakno_seri = DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri AND S2.ssip_evrakno_sira = DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira AND " & _
                                     " S2.ssip_stok_kod = @stok_kod1 AND (S2.ssip_cikdepo =  " & DepoNo & ") AND (S2.ssip_girdepo =  " & DepoNo2 & ") AND (S2.ssip_kapat_fl = 0) AND " & _
                                                     "(S2.ssip_miktar - S2.ssip_teslim_miktar > 0)) AND (ssip_cikdepo =  " & DepoNo & ")" & _
                                           " AND (ssip_girdepo =  " & DepoNo2 & ") " & _
                                " GROUP BY ssip_evrakno_seri, ssip_evrakno_sira, ssip_tarih " & _
                                " ORDER BY ssip_tarih, ssip_evrakno_seri, ssip_evrakno_sira"


            End If

            ' The stock code is bound only for the filtered text. The unfiltered text has no
            ' placeholder, so nothing is added for it.
            dbAdapterOnline = New SqlClient.SqlDataAdapter(sSQLCommand, dbConn)
            If sStokKodu <> "" Then
                dbAdapterOnline.SelectCommand.Parameters.Add("@stok_kod1", SqlDbType.NVarChar).Value = sStokKodu
            End If
            dbAdapterOnline.Fill(dTable)

            ' The grid is rebound to the freshly filled table on every refresh.
            With grSiparis
                .DataSource = dTable
                ' The highlight is applied only when rows exist, because an empty table has no
                ' current row to select.
                If dTable.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With

            dbAdapterOnline.Dispose()

            ' A connection that was already open when the method began is left open for its owner.
            If bOpenOnlineHere = True Then
                StopDBConn()
            End If
        Else

            If sStokKodu = "" Then

                ' The local table adds a bTransfer filter on the outer query only. Its subquery
                ' in the filtered form does not repeat it.
                sSQLCommand = "SELECT " & _
                                "ssip_evrakno_seri AS Evrak_Seri, ssip_evrakno_sira AS Evrak_Sira, " & _
                                "ssip_tarih AS Tarih, SUM(ssip_miktar - ssip_teslim_miktar) AS Miktar " & _
                              " FROM " & _
                                "DEPOLAR_ARASI_SIPARISLER " & _
                              " WHERE " & _
                                "(1 = 1) AND (bTransfer = -1 OR bTransfer = -2) AND (ssip_kapat_fl = 0) AND (ssip_miktar - ssip_teslim_miktar > 0)" & _
                                " AND (ssip_cikdepo =  " & DepoNo & ")" & _
                                " AND (ssip_girdepo = " & DepoNo2 & ") " & _
                              " GROUP BY ssip_evrakno_seri, ssip_evrakno_sira, ssip_tarih " & _
                              " ORDER BY ssip_tarih, ssip_evrakno_seri, ssip_evrakno_sira"


            Else

                ' Same grouping as the unfiltered local query, with the stock-item EXISTS filter
                ' from the remote version.
                sSQLCommand = "SELECT " & _
                                "ssip_evrakno_seri AS Evrak_Seri, ssip_evrakno_sira AS Evrak_Sira, " & _
                                "ssip_tarih AS Tarih, SUM(ssip_miktar - ssip_teslim_miktar) AS Miktar " & _
                              " FROM " & _
                                "DEPOLAR_ARASI_SIPARISLER " & _
                              " WHERE " & _
                                "(1 = 1) AND (bTransfer = -1 OR bTransfer = -2) AND (ssip_kapat_fl = 0) AND (ssip_miktar - ssip_teslim_miktar > 0)" & _
                                " AND EXISTS " & _
                                    "(SELECT " & _
                                        "S2.ssip_evrakno_seri " & _
                                    "FROM " & _
                                         " DEPOLAR_ARASI_SIPARISLER S2 " & _
                                    "WHERE" & _
                                     " S2.ssip_evrakno_seri = DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri AND S2.ssip_evrakno_sira = DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira AND " & _
                                     " S2.ssip_stok_kod = @stok_kod1 AND (S2.ssip_cikdepo =  " & DepoNo & ") AND (S2.ssip_girdepo =  " & DepoNo2 & ") AND (S2.ssip_kapat_fl = 0) AND " & _
                                                     "(S2.ssip_miktar - S2.ssip_teslim_miktar > 0)) AND (ssip_cikdepo =  " & DepoNo & ")" & _
                                           " AND (ssip_girdepo =  " & DepoNo2 & ") " & _
                                " GROUP BY ssip_evrakno_seri, ssip_evrakno_sira, ssip_tarih " & _
                                " ORDER BY ssip_tarih, ssip_evrakno_seri, ssip_evrakno_sira"

            End If

            ' Reads from the local dbConnCE. The stock code is bound only when the filtered text
            ' with @stok_kod1 was built.
            dbAdapter = New SqlCeDataAdapter(sSQLCommand, dbConnCE)
            If sStokKodu <> "" Then
                dbAdapter.SelectCommand.Parameters.Add("@stok_kod1", SqlDbType.NVarChar).Value = sStokKodu
            End If
            dbAdapter.Fill(dTable)

            With grSiparis
                .DataSource = dTable
                If dTable.Rows.Count > 0 Then
                    .Select(.CurrentRowIndex)
                End If
            End With
            dbAdapter.Dispose()
            ' Even on the local path, dbConn is closed if the online barcode lookup opened it
            ' earlier in this call.
            If bOpenOnlineHere = True Then
                StopDBConn()
            End If

            ' Only the local branch clears the barcode box, so after a remote refresh the scanned
            ' code stays visible.
            txtBarcode.Text = ""

        End If

        Exit Sub
' Closes any reader still held, releases a connection opened in this call, and then reports the
' error. The grid keeps whatever it showed before.
ErrHand:

        If Not IsNothing(dbReader) Then dbReader.Close()
        If Not IsNothing(dbReaderOnline) Then dbReaderOnline.Close()

        If bOpenOnlineHere = True Then
            StopDBConn()
        End If
        MsgBox("(RefreshList) Hata :" & Err.Number & "-" & Err.Description)
    End Sub

End Class
