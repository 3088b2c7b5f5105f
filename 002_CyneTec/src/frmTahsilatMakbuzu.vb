''' <summary>
''' Collects a customer payment made up of several lines and writes it to the local SQL Server CE
''' database. Each line pairs an account movement with a payment-order record; the two are held in
''' two parallel lists at the same index. A caller opens the dialog with FormNew or FormEdit, which
''' set the mode and show it modally. In edit mode LoadForm first fills both lists from the
''' database. The add, edit and delete buttons change both lists and then call RefreshSatir and
''' FisTutariGetir. Kaydet deletes the stored document, inserts every line with its ledger,
''' payment-order and note rows, adjusts the account balance, and sets Result for the caller.
''' </summary>
Public Class frmTahsilatMakbuzu

    ''' <summary>
    ''' Read by the caller after ShowDialog returns. It stays Cancel unless Kaydet completes, which
    ''' sets it to Ok.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' EvrakTip, EvrakSeri and EvrakSira together identify the stored document. LoadForm queries by
    ''' them, so a caller must set EvrakSeri and EvrakSira before FormEdit.
    ''' </summary>
    Public EvrakTip As Long
    Public EvrakSeri As String
    Public EvrakSira As Long
    ''' <summary>
    ''' 0 means a new document and 1 means editing a stored one. Only mode 0 advances the saved
    ''' receipt numbering in Kaydet.
    ''' </summary>
    Private FormType As Long
    ''' <summary>
    ''' Parallel to clODEME_EMIRLERI: index i of both lists describes the same line. Every add,
    ''' replace and remove touches both lists, and Kaydet pairs them by index, so they must stay the
    ''' same length.
    ''' </summary>
    Private clCARI_HESAP_HAREKETLERI As New ArrayList
    Private clODEME_EMIRLERI As New ArrayList
    ''' <summary>
    ''' Holds the account the receipt is for. It is replaced by the caller's object in the
    ''' amount-based FormNew, by LoadForm, or by the account picker.
    ''' </summary>
    Private cCARI_HESAPLAR As New clsCARI_HESAPLAR(True, False)
    ''' <summary>
    ''' Sum of line amounts as loaded by LoadForm, and 0 for a new receipt. Kaydet changes the
    ''' stored balance only by the new total minus this value, so resaving an unchanged receipt
    ''' leaves the balance as it is.
    ''' </summary>
    Private oldTutar As Double = 0
    ''' <summary>
    ''' FisTutar is the target amount handed in by a caller. KalanFisTutar is that target minus the
    ''' amounts already entered, and it is passed to the line dialog as mFisTutar.
    ''' </summary>
    Private FisTutar As Double
    Public KalanFisTutar As Double
    Private DovizCinsi As Integer
    ''' <summary>
    ''' Set only by the overloads that take a target amount. It makes cmdEkle hand the remaining
    ''' amount to the line dialog.
    ''' </summary>
    Private bFisTahsilat As Boolean = False
    ''' <summary>
    ''' Receives the record number of the first line inserted by Kaydet, for the caller to read
    ''' after the dialog closes.
    ''' </summary>
    Public TahsilatReferansNo As Long
    ''' <summary>
    ''' When true, saving a new receipt does not advance the global receipt series and number.
    ''' </summary>
    Private bFromInvoice As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        On Error GoTo lERR

        ' The three portfolio numbers are loaded from settings here and written back at the end of
        ' Kaydet, so whatever the line dialogs leave in these globals is kept.
        cboCinsi.SelectedIndex = 0
        glb_SenetPortfoyNo = GetSetting("glb_SenetPortfoyNo", "")
        glb_CekPortfoyNo = GetSetting("glb_CekPortfoyNo", "")
        glb_KrediKartiPortfoyNo = GetSetting("glb_KrediKartiPortfoyNo", "")
        dtTarih.Value = Today.Date
        lblSorMerkez.Text = glb_som_kod & "-" & glb_som_isim
        lblSorumlu.Text = glb_per_kod & "-" & glb_per_adi

        ' When a default account is configured, it is preselected. It is read online or from the
        ' local table depending on the second global flag.
        If glb_UseDefaultCari = 1 Then
            If glb_OnlineCariKart = "1" Then
                cCARI_HESAPLAR.cari_RECno = glb_DefaultCariRECno
                cCARI_HESAPLAR.Select_Online()
            Else
                cCARI_HESAPLAR.cari_RECno = glb_DefaultCariRECno
                cCARI_HESAPLAR.Select_Local()
            End If
            lblCariKod.Text = cCARI_HESAPLAR.cari_kod
            lblCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
        End If

        ' Leaves before the lERR label, so the error message appears only when an earlier step
        ' raised an error.
        Exit Sub
lERR:
        MsgBox("(frmTahsilatMakbuzu_Load) Hata :" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Starts a new receipt numbered from the global next series and number. ShowDialog blocks
    ''' until the form closes, so Result is final when this returns.
    ''' </summary>
    Public Sub FormNew()
        EvrakSeri = glb_TahsilatMakbuzuSeri
        EvrakSira = glb_TahsilatMakbuzuSira
        EvrakTip = 1
        FormType = 0 'new
        txtEvrakSeri.Text = glb_TahsilatMakbuzuSeri
        txtEvrakSira.Text = glb_TahsilatMakbuzuSira
        txtBelgeNo.Text = glb_sBelgeNo
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens a new receipt for a fixed account and target amount. The account button is disabled,
    ''' and the remaining-amount panel shows the target minus entered lines. The string number is
    ''' converted into the numeric EvrakSira field.
    ''' </summary>
    Public Sub FormNew(ByVal FisTutar_ As Double, ByVal cCARI_HESAPLAR_ As clsCARI_HESAPLAR, ByVal EvrakSeri_ As String, ByVal EvrakSira_ As String, ByVal bFromInvoice_ As Boolean)
        cmdCariSelect.Enabled = False
        cCARI_HESAPLAR = cCARI_HESAPLAR_
        bFromInvoice = bFromInvoice_
        lblCariKod.Text = cCARI_HESAPLAR.cari_kod
        lblCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
        txtEvrakSeri.Text = EvrakSeri_
        txtEvrakSira.Text = EvrakSira_
        FisTutar = FisTutar_
        DovizCinsi = cCARI_HESAPLAR.cari_doviz_cinsi
        bFisTahsilat = True
        ' The line list is still empty here, so the remaining amount equals the whole target
        ' amount.
        Call FisTutariGetir()
        pnlFisTahsilat.Visible = True
        EvrakSeri = EvrakSeri_
        EvrakSira = EvrakSira_
        EvrakTip = 1
        FormType = 0 'new
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Recomputes the remaining amount by summing every line's cha_meblag and subtracting it from
    ''' FisTutar. For example, a target of 500 with lines of 200 and 100 shows 200. It is called
    ''' again after each add, edit and delete, and it returns no value.
    ''' </summary>
    Private Function FisTutariGetir()
        Dim cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
        Dim i As Integer = 0
        Dim ToplamHareket As Double = 0

        For i = 0 To clCARI_HESAP_HAREKETLERI.Count - 1
            cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI.Item(i)
            ToplamHareket = ToplamHareket + cCARI_HESAP_HAREKETLERI.cha_meblag
        Next
        ' Can go negative when the lines exceed the target; nothing here stops that.
        KalanFisTutar = FisTutar - ToplamHareket
        lblTutar.Text = KalanFisTutar
        lblDovizKodu.Text = GetDovizKoduFromDovizNo(DovizCinsi)
    End Function
    ''' <summary>
    ''' Edit mode with a target amount. LoadForm runs first, so the remaining amount is computed
    ''' against the loaded lines, and DovizCinsi comes from the account LoadForm found.
    ''' </summary>
    Public Sub FormEdit(ByVal FisTutar_ As Double)
        FormType = 1 'edit
        Call LoadForm()
        cmdYazdir.Visible = True
        ' Only the first loaded line's bTransfer flag is checked. When it equals 1, saving is
        ' disabled for the whole receipt.
        If clCARI_HESAP_HAREKETLERI.Count > 0 Then
            If (CType(clCARI_HESAP_HAREKETLERI.Item(0), clsCARI_HESAP_HAREKETLERI)).bTransfer = 1 Then
                cmdKaydet.Enabled = False
            End If
        End If
        cmdCariSelect.Enabled = False
        FisTutar = FisTutar_
        DovizCinsi = cCARI_HESAPLAR.cari_doviz_cinsi
        bFisTahsilat = True
        Call FisTutariGetir()
        pnlFisTahsilat.Visible = True
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Edit mode without a target amount. It loads the stored document, shows the print button, and
    ''' blocks saving if the first line is marked transferred.
    ''' </summary>
    Public Sub FormEdit()
        FormType = 1 'edit
        Call LoadForm()
        cmdYazdir.Visible = True
        If clCARI_HESAP_HAREKETLERI.Count > 0 Then
            If (CType(clCARI_HESAP_HAREKETLERI.Item(0), clsCARI_HESAP_HAREKETLERI)).bTransfer = 1 Then
                cmdKaydet.Enabled = False
            End If
        End If
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds both lists from the database for the current EvrakTip, EvrakSeri and EvrakSira, in
    ''' line-number order. For each line it looks up the payment order whose first-document series,
    ''' number and line number match. It then takes the date, document number and account from the
    ''' last line read.
    ''' </summary>
    Private Sub LoadForm()
        On Error GoTo lERR

        Dim cmCOMMAND As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim rs1 As SqlServerCe.SqlCeDataReader
        Dim cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim cODEME_EMIRLERI As New clsODEME_EMIRLERI(True)
        Dim cmCOMMAND_ODEME As New SqlServerCe.SqlCeCommand

        ' The lists are replaced rather than cleared, so calling LoadForm again never duplicates
        ' lines.
        clCARI_HESAP_HAREKETLERI = New ArrayList
        clODEME_EMIRLERI = New ArrayList

        cmCOMMAND = New SqlServerCe.SqlCeCommand
        cmCOMMAND.Connection = dbConnCE
        cmCOMMAND.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = " & EvrakTip & _
                                " AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & _
                                EvrakSira & " ORDER BY cha_satir_no"
        cmCOMMAND.Parameters.AddWithValue("@seri", Trim(EvrakSeri))
        oldTutar = 0
        rs = cmCOMMAND.ExecuteReader()
        While rs.Read()

            cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' A fresh payment-order object is created for every row, even when no match is found.
            ' This keeps the two lists aligned by index.
            cODEME_EMIRLERI = New clsODEME_EMIRLERI(False)
            cCARI_HESAP_HAREKETLERI.cha_RECno = IfDBNull(rs.Item("cha_RECno"), 0)

            ' A line whose full record cannot be read is still added, carrying only its record
            ' number.
            If cCARI_HESAP_HAREKETLERI.Select_Local Then
                cmCOMMAND_ODEME = New SqlServerCe.SqlCeCommand
                cmCOMMAND_ODEME.Connection = dbConnCE
                cmCOMMAND_ODEME.CommandText = "SELECT sck_RECno FROM ODEME_EMIRLERI WHERE sck_ilk_evrak_seri = @seri AND  sck_ilk_evrak_sira_no =" & cCARI_HESAP_HAREKETLERI.cha_evrakno_sira & " AND sck_ilk_evrak_satir_no=" & cCARI_HESAP_HAREKETLERI.cha_satir_no
                cmCOMMAND_ODEME.Parameters.AddWithValue("@seri", cCARI_HESAP_HAREKETLERI.cha_evrakno_seri & "")
                rs1 = cmCOMMAND_ODEME.ExecuteReader
                If rs1.Read Then
                    cODEME_EMIRLERI.sck_RECno = IfDBNull(rs1.Item("sck_RECno"), 0)
                    cODEME_EMIRLERI.Select_Local()
                End If
                rs1.Close()
                rs1.Dispose()
                cmCOMMAND_ODEME.Dispose()
            End If

            Call clCARI_HESAP_HAREKETLERI.Add(cCARI_HESAP_HAREKETLERI)
            Call clODEME_EMIRLERI.Add(cODEME_EMIRLERI)
            ' Builds oldTutar from the stored amounts, so Kaydet can adjust the balance by the
            ' difference.
            oldTutar = oldTutar + cCARI_HESAP_HAREKETLERI.cha_meblag

        End While
        rs.Close()
        rs.Dispose()
        cmCOMMAND.Dispose()

        Call RefreshSatir()

        ' Inside this With block, cCARI_HESAP_HAREKETLERI is the last line read. If no rows exist,
        ' it is the empty object created at declaration.
        cCARI_HESAPLAR = New clsCARI_HESAPLAR(True, False)
        With cCARI_HESAP_HAREKETLERI

            ' DateSerial rebuilds the date from its year, month and day, dropping any time part.
            dtTarih.Value = DateSerial(.cha_belge_tarih.Year, .cha_belge_tarih.Month, .cha_belge_tarih.Day)

            cmCOMMAND = New SqlServerCe.SqlCeCommand
            cmCOMMAND.Connection = dbConnCE
            cmCOMMAND.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
            cmCOMMAND.Parameters.AddWithValue("@kod", .cha_kod & "")
            rs = cmCOMMAND.ExecuteReader

            If rs.Read() Then
                cCARI_HESAPLAR.cari_RECno = IfDBNull(rs.Item("cari_RECno"), 0)
                cCARI_HESAPLAR.Select_Local()
                lblCariKod.Text = cCARI_HESAPLAR.cari_kod
                lblCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
            End If
            rs.Close()
            rs.Dispose()
            cmCOMMAND.Dispose()

            txtBelgeNo.Text = .cha_belge_no
        End With
        txtEvrakSeri.Text = EvrakSeri
        txtEvrakSira.Text = EvrakSira
        Exit Sub
' Closes whichever readers are open before showing the error. The lists may then hold only the
' lines read before the failure.
lERR:
        If Not IsNothing(rs) Then
            rs.Close()
        End If

        If Not IsNothing(rs1) Then
            rs1.Close()
        End If
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds one line through the line dialog. An account and a payment type must be chosen first,
    ''' because the account's currency is passed to the dialog.
    ''' </summary>
    Private Sub cmdEkle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEkle.Click

        If cCARI_HESAPLAR.cari_kod = "" Then
            MsgBox("Lütfen bir cari hesap seçiniz!")
            Exit Sub
        End If

        If cboCinsi.SelectedIndex < 0 Then
            MsgBox("Lütfen bir cins seçiniz!")
            Exit Sub
        End If

        Dim frm As New frmTahsilatMakbuzuItem

        Dim Cinsi As Long

        ' Maps the combo position to the line type code. Positions 0 to 2 keep their value and
        ' position 3 becomes 19; RefreshSatir labels 19 as card, 1 as cheque, 2 as note, and
        ' anything else as cash.
        Select Case cboCinsi.SelectedIndex
            Case 0
                Cinsi = 0
            Case 1
                Cinsi = 1
            Case 2
                Cinsi = 2
            Case 3
                Cinsi = 19
        End Select

        With frm
            .cCARI_HESAP_HAREKETLERI.cha_cinsi = Cinsi
            ' In target-amount mode the dialog receives the amount still open.
            If bFisTahsilat Then
                .bFisTahsilat = bFisTahsilat
                .mFisTutar = KalanFisTutar
            End If
            .FormNew(cCARI_HESAPLAR.cari_doviz_cinsi)
            If .Result = MsgBoxResult.Ok Then
                'Satırda ÖDEME EMRİ GİRİLECEK TARİHLER için 
                Select Case Cinsi
                    Case 0
                        .cCARI_HESAP_HAREKETLERI.cha_kasa_hizmet = 4
                    Case 1
                        .cCARI_HESAP_HAREKETLERI.cha_kasa_hizmet = 4
                        .cODEME_EMIRLERI.sck_nerede_cari_kodu = .cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
                    Case 2
                        .cCARI_HESAP_HAREKETLERI.cha_kasa_hizmet = 4
                        .cODEME_EMIRLERI.sck_nerede_cari_kodu = .cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
                    Case 19
                        .cCARI_HESAP_HAREKETLERI.cha_kasa_hizmet = 2
                        .cODEME_EMIRLERI.sck_nerede_cari_kodu = .cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
                End Select

                ' Both objects are added together so their indexes stay equal.
                Call clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)
                Call clODEME_EMIRLERI.Add(.cODEME_EMIRLERI)

                Call RefreshSatir()

                Call FisTutariGetir()
            End If
            Call .Dispose()
        End With

        frm = Nothing

    End Sub

    Private Sub frmTahsilatMakbuzu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Rebuilds the list view from clCARI_HESAP_HAREKETLERI and refreshes the total label. Each
    ''' row's text is its list index, which cmdSatirDuzelt and cmdSatirSil use to reach both lists.
    ''' </summary>
    Private Sub RefreshSatir()

        Dim cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim i As Long
        Dim ToplamTutar As Double
        Dim liITEM As ListViewItem
        Dim dtVade As Date
        Dim iIndex As Integer

        On Error GoTo lERR

        ' The list is hidden during the rebuild. The error handler shows it again so a failure
        ' does not leave it hidden.
        lwList.Visible = False

        lwList.Items.Clear()
        For iIndex = 0 To clCARI_HESAP_HAREKETLERI.Count - 1
            liITEM = New ListViewItem
            liITEM.Text = iIndex
            cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI.Item(iIndex)
            With cCARI_HESAP_HAREKETLERI
                Select Case .cha_cinsi
                    Case 1
                        liITEM.SubItems.Add("M.Çek")
                    Case 2
                        liITEM.SubItems.Add("M.Snt")
                    Case 19
                        liITEM.SubItems.Add("M.Krd.K")
                    Case Else
                        liITEM.SubItems.Add("Nakit")
                End Select

                liITEM.SubItems.Add(.cha_trefno)
                ' cha_vade packs the year, month and day as one number, year times 10000 plus
                ' month times 100 plus day. Division by 10000 and 100 gives fractions that are
                ' rounded when passed to DateSerial. Because the day is at most 31, the fraction
                ' stays below one half and rounds down; for example 1231 / 100 = 12.31 gives 12.
                dtVade = DateSerial(.cha_vade / 10000, (.cha_vade Mod 10000) / 100, .cha_vade Mod 100)
                liITEM.SubItems.Add(Format(dtVade, "dd.MM.yyyy"))
                liITEM.SubItems.Add(.cha_kasa_hizkod)
                liITEM.SubItems.Add(Format(.cha_meblag, "#,##0.00"))
                liITEM.SubItems.Add(.cha_aciklama)
                liITEM.SubItems.Add(.cha_projekodu)
                liITEM.SubItems.Add(.cha_srmrkkodu)

                lwList.Items.Add(liITEM)

                ToplamTutar = ToplamTutar + .cha_meblag

            End With

        Next

        lblToplamTutar.Text = Format(ToplamTutar, "#,##0.00")

        lwList.Visible = True

        Exit Sub
lERR:
        lwList.Visible = True
        MsgBox("(RefreshSatir) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves first and stops if Kaydet fails. The print question is asked unless the
    ''' kisit_TahsilatYazdir setting is "0", and the default "1" means ask. When the report-choice
    ''' flag is 1, the user can pick which report layout to use.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If Not Kaydet() Then Exit Sub
        If GetSetting("kisit_TahsilatYazdir", "1") <> "0" Then
            Dim iAnswer As MsgBoxResult = MsgBox("Tahsilat fişini yazdırmak ister misiniz?", MsgBoxStyle.YesNo)

            If iAnswer = MsgBoxResult.Yes Then
                If glb_bRptTahsilatSorulsun = 1 Then
                    Dim frm As New frmPrintDesigners
                    With frm
                        .FormShow(typAnaEvrakTuru.TahsilatMakbuzu)
                        If .Result = MsgBoxResult.Ok Then
                            glb_RptTahsilat = .ReportName
                        End If
                        .Dispose()
                    End With
                End If
                Call Yazdir()
            End If
        End If
        Result = MsgBoxResult.Ok
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prints the document currently typed into the series and number boxes. The query text comes
    ''' from GetTahsilatQuery, and an empty result is treated as an error.
    ''' </summary>
    Private Function Yazdir()
        On Error GoTo lErr

        Dim cmCOMMAND As SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader

        'SQL satırının çekilmesi
        cmCOMMAND = New SqlServerCe.SqlCeCommand
        cmCOMMAND.Connection = dbConnCE
        cmCOMMAND.CommandText = GetTahsilatQuery(txtEvrakSeri.Text, CLng(txtEvrakSira.Text))

        If cmCOMMAND.CommandText = "" Then
            cmCOMMAND.Dispose()
            MsgBox("Tahsilat Sorgusunda hata var!")
            Exit Function
        End If

        rs = cmCOMMAND.ExecuteReader()

        ' The preview form is given the open reader. The reader is closed only after the preview
        ' has been disposed.
        With New frmPrintPreview
            .FormPrint(glb_RptTahsilat, rs, True, False, True)
            .Dispose()
        End With

        rs.Close()
        rs.Dispose()
        cmCOMMAND.Dispose()

        Exit Function
lErr:
        If Not IsNothing(rs) Then
            rs.Close()
        End If
        MsgBox("Yazdir HATA:" & Err.Number & " " & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Validates, then replaces the stored document: duplicate check, delete of old rows, insert of
    ''' each line with its related rows, balance update, and settings. It returns True only when
    ''' every step completes. Validation failures and any runtime error show a message and return
    ''' False.
    ''' </summary>
    Private Function Kaydet() As Boolean

        Dim cCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
        Dim cmCOMMAND As New SqlServerCe.SqlCeCommand
        Dim cmCOMMAND1 As New SqlServerCe.SqlCeCommand
        Dim cmCOMMAND_ODEME As New SqlServerCe.SqlCeCommand
        Dim cmCOMMANDKasa As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim rs1 As SqlServerCe.SqlCeDataReader
        Dim rsKasa As SqlServerCe.SqlCeDataReader
        Dim i As Long
        Dim RecNo As Long
        Dim KurCari As Double
        Dim KurAlternatif As Double
        Dim dovizKasa As Long
        Dim ToplamTutar As Double
        Dim cODEME_EMIRLERI As clsODEME_EMIRLERI

        On Error GoTo lERR

        Kaydet = False

        If Not IsNumeric(txtEvrakSira.Text) Then
            MsgBox("Evrak sira sayısal bir ifade olmak zorundadır!")
            Exit Function
        End If

        If clCARI_HESAP_HAREKETLERI.Count <= 0 Then
            MsgBox("Hiç satır girilmemiş!")
            Exit Function
        End If

        If cCARI_HESAPLAR.cari_kod = "" Then
            MsgBox("Lütfen bir cari hesap seçiniz!")
            Exit Function
        End If

        cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        cODEME_EMIRLERI = New clsODEME_EMIRLERI(True)

        cmCOMMAND = New SqlServerCe.SqlCeCommand
        cmCOMMAND1 = New SqlServerCe.SqlCeCommand
        cmCOMMAND_ODEME = New SqlServerCe.SqlCeCommand
        cmCOMMANDKasa = New SqlServerCe.SqlCeCommand
        RecNo = 0

        Dim clTemp As New ArrayList

        If Not IsNumeric(txtEvrakSira.Text) Then
            MsgBox("Evrak sıra sayısal olmak zorundadır!")
            Exit Function
        End If

        cmCOMMAND.Connection = dbConnCE

        'Eski belge varsa farklı status verilsin
        Dim sEvrakSeri As String = txtEvrakSeri.Text
        Dim sEvrakSira As Long = txtEvrakSira.Text

        cmCOMMAND.CommandText = ""

        ' If the first line was already stored and the series and number are unchanged, the
        ' receipt is being overwritten, so the duplicate check is skipped. In every other case any
        ' existing row with the typed number blocks the save.
        If CType(clCARI_HESAP_HAREKETLERI(0), clsCARI_HESAP_HAREKETLERI).cha_RECno > 0 Then
            If CType(clCARI_HESAP_HAREKETLERI(0), clsCARI_HESAP_HAREKETLERI).cha_evrakno_seri = sEvrakSeri And CType(clCARI_HESAP_HAREKETLERI(0), clsCARI_HESAP_HAREKETLERI).cha_evrakno_sira = sEvrakSira Then

            Else
                cmCOMMAND.CommandText = "SELECT * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 1 AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & sEvrakSira & " "
            End If
        Else
            cmCOMMAND.CommandText = "SELECT * FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 1 AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & sEvrakSira & " "
        End If

        If cmCOMMAND.CommandText <> "" Then
            cmCOMMAND.Parameters.AddWithValue("@seri", sEvrakSeri & "")
            rs = cmCOMMAND.ExecuteReader()

            If rs.Read Then
                rs.Close()
                rs.Dispose()
                cmCOMMAND.Dispose()
                MsgBox("Aynı evrak seri numarasından başka kayıt var. Lütfen başka evrak seri veya sıra numarası kullanınız.")
                Exit Function
            End If
            rs.Close()
            rs.Dispose()
        End If

        cmCOMMAND.Parameters.Clear()
        ' Old rows are located by the loaded or initial EvrakSeri and EvrakSira, not by the text
        ' boxes. A renumbered receipt therefore replaces its previous copy instead of leaving it
        ' behind.
        cmCOMMAND.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 1 AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & EvrakSira & " "
        cmCOMMAND.Parameters.AddWithValue("@seri", EvrakSeri & "")
        rs = cmCOMMAND.ExecuteReader()
        While rs.Read()
            clTemp.Add(rs.Item("cha_RECno"))
        End While
        rs.Close()
        rs.Dispose()

        cmCOMMAND.Parameters.Clear()
        For i = 0 To clTemp.Count - 1
            ' Removes ledger rows linked to each old line before the lines themselves are deleted.
            cmCOMMAND.CommandText = "DELETE FROM CARI_HAREKETLER WHERE car_carhar_refid = " & clTemp(i) & ""
            cmCOMMAND.ExecuteNonQuery()
        Next

        ' The @seri parameter added here is not cleared. The next DELETE reuses it for the payment
        ' orders.
        cmCOMMAND.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 1 AND cha_evrakno_seri = @seri AND cha_evrakno_sira = " & EvrakSira & " "
        cmCOMMAND.Parameters.AddWithValue("@seri", EvrakSeri & "")
        cmCOMMAND.ExecuteNonQuery()

        cmCOMMAND.CommandText = "DELETE FROM ODEME_EMIRLERI WHERE sck_ilk_evrak_seri = @seri AND sck_ilk_evrak_sira_no = " & EvrakSira & " "
        cmCOMMAND.ExecuteNonQuery()

        ' A rate of 0 is stored as 1, so later multiplications and divisions by these rates have a
        ' usable value.
        KurCari = GetDovizKuru(cCARI_HESAPLAR.cari_doviz_cinsi, AktifDovizTuru)
        If KurCari = 0 Then
            KurCari = 1
        End If

        KurAlternatif = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        If KurAlternatif = 0 Then
            KurAlternatif = 1
        End If

        ' Line i is paired with payment order i. The order of the lists becomes the stored line
        ' numbering.
        For i = 0 To clCARI_HESAP_HAREKETLERI.Count - 1
            cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI.Item(i)
            cODEME_EMIRLERI = clODEME_EMIRLERI.Item(i)

            With cCARI_HESAP_HAREKETLERI

                .cha_evrakno_seri = txtEvrakSeri.Text
                .cha_evrakno_sira = txtEvrakSira.Text
                .cha_tarihi = dtTarih.Value.Date
                .cha_belge_tarih = .cha_tarihi
                .cha_d_kurtar = .cha_belge_tarih
                .cha_fis_tarih = DateSerial(1899, 12, 30)
                .cha_reftarihi = DateSerial(1899, 12, 30)
                .cha_vardiya_tarihi = DateSerial(1899, 12, 30)

                .cha_satici_kodu = glb_per_kod
                .cha_d_cins = cCARI_HESAPLAR.cari_doviz_cinsi
                .cha_d_kur = KurCari
                .cha_altd_kur = KurAlternatif
                ' RecNo is reused here to hold the counter currency number. It is read from the
                ' cash box when cha_kasa_hizmet is 4 and from the bank otherwise, and stays 0 if
                ' no row matches.
                RecNo = 0
                'GET DOVIZ_CINSI FROM KASA or BANKA
                If .cha_kasa_hizmet = 4 Then 'KASA
                    cmCOMMANDKasa = New SqlServerCe.SqlCeCommand
                    cmCOMMANDKasa.Connection = dbConnCE
                    cmCOMMANDKasa.CommandText = "SELECT kas_doviz_cinsi FROM KASALAR WHERE kas_kod Like @kod"
                    cmCOMMANDKasa.Parameters.AddWithValue("@kod", .cha_kasa_hizkod & "")
                    rsKasa = cmCOMMANDKasa.ExecuteReader()
                    If rsKasa.Read Then
                        RecNo = IfDBNull(rsKasa.Item("kas_doviz_cinsi"), 0)
                    End If
                    rsKasa.Close()
                    rsKasa.Dispose()
                    cmCOMMANDKasa.Dispose()
                Else
                    cmCOMMANDKasa = New SqlServerCe.SqlCeCommand
                    cmCOMMANDKasa.Connection = dbConnCE
                    cmCOMMANDKasa.CommandText = "SELECT ban_doviz_cinsi FROM BANKALAR WHERE ban_kod Like @kod"
                    cmCOMMANDKasa.Parameters.AddWithValue("@kod", .cha_kasa_hizkod & "")
                    rsKasa = cmCOMMANDKasa.ExecuteReader()
                    If rsKasa.Read Then
                        RecNo = IfDBNull(rsKasa.Item("ban_doviz_cinsi"), 0)
                    End If
                    rsKasa.Close()
                    rsKasa.Dispose()
                    cmCOMMANDKasa.Dispose()
                End If

                .cha_karsidcinsi = RecNo
                .cha_evrak_tip = 1
                .cha_tip = 1
                ' Renumbering from 0 keeps cha_satir_no equal to the list index. LoadForm relies
                ' on this to match payment orders by line number.
                .cha_satir_no = i
                .cha_kod = cCARI_HESAPLAR.cari_kod
                .cha_fileid = 51 'cariHarekt
                .cha_belge_no = txtBelgeNo.Text
                If .cha_cinsi = 19 Then
                    .cha_sntck_poz = 2
                    .cha_karsidgrupno = 7
                End If
                .cha_srmrkkodu = glb_som_kod

                ' The code reads cha_RECno after this insert, both for TahsilatReferansNo and as
                ' the ledger row's link back to the line.
                Call .Insert_Local()

                If i = 0 Then
                    TahsilatReferansNo = cCARI_HESAP_HAREKETLERI.cha_RECno
                End If


                'Cari HAREKETLERE yaz
                ToplamTutar = ToplamTutar + .cha_meblag

                Dim dCharTutar As Double

                ' cha_tip was set to 1 just above, so the else branch applies. A line of 250 is
                ' written to the ledger as -250.
                If .cha_tip = 0 Then
                    dCharTutar = .cha_meblag
                Else
                    dCharTutar = (.cha_meblag * -1)
                End If

                ' A ledger row is written only for lines with cha_tpoz 0 and bTransfer 0.
                If .cha_tpoz = 0 And .bTransfer = 0 Then

                    cmCOMMAND.Parameters.Clear()
                    cmCOMMAND.CommandText = "INSERT INTO CARI_HAREKETLER (car_kod,car_tarih,car_islem,car_tutar,car_aciklama,car_serino,car_sirano,car_satici_kod,car_carhar_refid) VALUES (@kod," & _
                                 SQLDateTime(.cha_tarihi) & ",'Tahsilat', " & _
                                 CommaToPoint(dCharTutar) & ",@aciklama,@seri," & _
                                 .cha_evrakno_sira & ",@satici," & _
                                 .cha_RECno & _
                                 ")"
                    cmCOMMAND.Parameters.AddWithValue("@kod", .cha_kod & "")
                    cmCOMMAND.Parameters.AddWithValue("@aciklama", .cha_aciklama & "")
                    cmCOMMAND.Parameters.AddWithValue("@seri", .cha_evrakno_seri & "")
                    cmCOMMAND.Parameters.AddWithValue("@satici", .cha_satici_kodu & "")
                    cmCOMMAND.ExecuteNonQuery()
                End If

                'END CARI HAR
            End With

            With cODEME_EMIRLERI
                ' Payment orders are written only for non-cash types (cinsi above 0). A cash line
                ' keeps an unsaved placeholder in the list.
                If cCARI_HESAP_HAREKETLERI.cha_cinsi > 0 Then
                    .sck_sahip_cari_kodu = cCARI_HESAPLAR.cari_kod
                    .sck_ilk_evrak_seri = cCARI_HESAP_HAREKETLERI.cha_evrakno_seri
                    .sck_ilk_evrak_sira_no = cCARI_HESAP_HAREKETLERI.cha_evrakno_sira
                    ' Storing the line index here is what lets LoadForm find this order again for
                    ' the same line.
                    .sck_ilk_evrak_satir_no = i
                    .sck_ilk_hareket_tarihi = cCARI_HESAP_HAREKETLERI.cha_belge_tarih
                    .sck_fileid = 54
                    .sck_doviz = cCARI_HESAP_HAREKETLERI.cha_karsidcinsi
                    .sck_doviz_kur = cCARI_HESAP_HAREKETLERI.cha_karsid_kur
                    ' This converts the line amount, not a loaded sck_tutar that is already converted,
                    ' with the counter-currency rate and the account rate. For example, 100 with
                    ' sck_doviz_kur 2 and cha_d_kur 1 becomes 50. sck_doviz_kur must be non-zero.
                    .sck_tutar = ((cCARI_HESAP_HAREKETLERI.cha_meblag / .sck_doviz_kur) * cCARI_HESAP_HAREKETLERI.cha_d_kur)
                    .sck_duzen_tarih = DateSerial(1899, 12, 30)

                    ' A blank debtor name defaults to the first 30 characters of the account
                    ' title.
                    If .sck_borclu = "" Then
                        .sck_borclu = Mid(cCARI_HESAPLAR.cari_unvan1, 1, 30)
                    End If
                    .sck_vdaire_no = cCARI_HESAPLAR.cari_vdaire_adi & " " & cCARI_HESAPLAR.cari_vdaire_no

                    If cCARI_HESAP_HAREKETLERI.cha_cinsi = 19 Then 'musteri Kredi Kartı
                        .sck_sonpoz = 2
                    Else
                        .sck_sonpoz = 0
                    End If
                    .sck_son_hareket_tarihi = cCARI_HESAP_HAREKETLERI.cha_tarihi
                    .sck_nerede_cari_cins = cCARI_HESAP_HAREKETLERI.cha_kasa_hizmet
                    .sck_nerede_cari_kodu = cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod

                    Call .Insert_Local()

                    ' For type 2 lines with a reference number, the note table row with that
                    ' reference is updated if present, otherwise inserted.
                    If cCARI_HESAP_HAREKETLERI.cha_cinsi = 2 And .sck_refno <> "" Then '2 tebliğ
                        cmCOMMAND1 = New SqlServerCe.SqlCeCommand
                        cmCOMMAND1.Connection = dbConnCE
                        cmCOMMAND1.CommandText = "SELECT * FROM tbSENETLER WHERE sck_refno = @refno"
                        cmCOMMAND1.Parameters.AddWithValue("@refno", .sck_refno & "")

                        rs1 = cmCOMMAND1.ExecuteReader

                        cmCOMMAND_ODEME = New SqlServerCe.SqlCeCommand
                        cmCOMMAND_ODEME.Connection = dbConnCE

                        If rs1.Read() Then
                            ' The remaining amount is the line amount minus what the existing row
                            ' records as already paid. For example, 1000 with 400 paid leaves 600.
                            cmCOMMAND_ODEME.CommandText = "UPDATE tbSENETLER SET sck_RECno=" & .sck_RECno & _
                                ", cari_kod = @carikod" & _
                                ",cari_adi=@cariadi, sck_ilk_hareket_tarihi = " & _
                                SQLDateTime(cCARI_HESAP_HAREKETLERI.cha_tarihi) & _
                                ",sck_tutar=" & CommaToPoint(cCARI_HESAP_HAREKETLERI.cha_meblag) & _
                                ", sck_kalan=" & CommaToPoint(cCARI_HESAP_HAREKETLERI.cha_meblag - rs1.Item("sck_odenen")) & _
                                ",Kimin=@kimin" & _
                                ",kas_kod=@kaskod,kas_adi = @kasadi" & _
                                ",sck_vade=" & SQLDateTime(.sck_vade) & _
                                "   WHERE MID=" & rs1.Item("MID")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@carikod", Trim(cCARI_HESAPLAR.cari_kod))
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@cariadi", cCARI_HESAPLAR.cari_unvan1 & "")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@kimin", cCARI_HESAPLAR.cari_unvan1 & "")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@kaskod", glb_Senet_kas_kod & "")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@kasadi", glb_Senet_kas_isim & "")
                            cmCOMMAND_ODEME.ExecuteNonQuery()
                        Else
                            ' A new note row starts with nothing paid, so its remaining amount
                            ' equals sck_tutar.
                            cmCOMMAND_ODEME.CommandText = "INSERT INTO tbSENETLER (sck_RECno,Durumu,sck_refno,sck_vade,sck_tutar,sck_odenen,sck_kalan,ParaBirimi,Kimin,sck_ilk_hareket_tarihi,cari_kod ,cari_adi,kas_kod,kas_adi) VALUES (" & .sck_RECno & _
                                     ",'YENİ',@refno," & SQLDateTime(.sck_vade) & "," & CommaToPoint(.sck_tutar) & "," & CommaToPoint(0) & "," & CommaToPoint(.sck_tutar) & _
                                     ",'YTL',@kimin," & SQLDateTime(.sck_ilk_hareket_tarihi) & ",@carikod,@cariadi," & _
                                     "@kaskod,@kasadi)"
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@refno", Trim(.sck_refno))
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@kimin", cCARI_HESAPLAR.cari_unvan1 & "")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@carikod", Trim(cCARI_HESAPLAR.cari_kod))
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@cariadi", cCARI_HESAPLAR.cari_unvan1 & "")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@kaskod", glb_Senet_kas_kod & "")
                            cmCOMMAND_ODEME.Parameters.AddWithValue("@kasadi", glb_Senet_kas_isim & "")
                            cmCOMMAND_ODEME.ExecuteNonQuery()
                        End If

                        cmCOMMAND_ODEME.Dispose()
                        rs1.Close()
                        rs1.Dispose()
                        cmCOMMAND1.Dispose()
                    End If
                End If
            End With


        Next

        ' The With block refers to the last line saved. Its cha_tip is 1, so the balance drops by
        ' the new total minus oldTutar. For example, a loaded total of 300 resaved as 450 lowers
        ' mIslemBakiye by 150, and a new receipt of 450 lowers it by 450.
        cmCOMMAND = New SqlServerCe.SqlCeCommand
        cmCOMMAND.Connection = dbConnCE

        With cCARI_HESAP_HAREKETLERI
            If .cha_tip = 0 Then
                cmCOMMAND.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye + " & _
                                        CommaToPoint(ToplamTutar - oldTutar) & " WHERE cari_kod = @carikod"
            Else
                cmCOMMAND.CommandText = "UPDATE CARI_HESAPLAR_BAKIYE SET mIslemBakiye=mIslemBakiye - " & _
                                        CommaToPoint(ToplamTutar - oldTutar) & " WHERE cari_kod = @carikod"
            End If
            cmCOMMAND.Parameters.AddWithValue("@carikod", cCARI_HESAPLAR.cari_kod & "")
            cmCOMMAND.ExecuteNonQuery()
        End With

        cmCOMMAND.Dispose()

        SaveSetting("glb_SenetPortfoyNo", glb_SenetPortfoyNo)
        SaveSetting("glb_CekPortfoyNo", glb_CekPortfoyNo)
        SaveSetting("glb_KrediKartiPortfoyNo", glb_KrediKartiPortfoyNo)

        'belge seri ve sirayı arttır, kaydet
        If FormType = 0 Then
            If Not bFromInvoice Then
                glb_TahsilatMakbuzuSeri = txtEvrakSeri.Text
                glb_TahsilatMakbuzuSira = CLng(txtEvrakSira.Text) + 1

                SaveSetting("glb_TahsilatMakbuzuSeri", glb_TahsilatMakbuzuSeri)
                SaveSetting("glb_TahsilatMakbuzuSira", glb_TahsilatMakbuzuSira)
            End If
        End If

        Result = MsgBoxResult.Ok

        ' The form is closed here, before True is returned. The error handler falls through to
        ' Exit Function, which leaves the False set at the start.
        Me.Close()
        Return True

lERR:
        If Not IsNothing(rs) Then
            rs.Close()
        End If
        If Not IsNothing(rsKasa) Then
            rsKasa.Close()
        End If
        If Not IsNothing(rs1) Then
            rs1.Close()
        End If

        MsgBox("(Kaydet) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Replaces the receipt's account with the user's choice. The button is disabled whenever the
    ''' account was fixed by the caller.
    ''' </summary>
    Private Sub cmdCariSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCariSelect.Click
        Dim frm As New frmCariHesapSelect

        With frm
            .EvrakTuru = typEvrakTuru.Tahsilat_Tahsilat
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cCARI_HESAPLAR = .cCARI_HESAPLAR
                lblCariKod.Text = cCARI_HESAPLAR.cari_kod
                lblCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
            End If
            Call .Dispose()
        End With
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Edits the focused line through the line dialog. The row text is the list index. The edited
    ''' objects replace both list entries at that index.
    ''' </summary>
    Private Sub cmdSatirDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirDuzelt.Click
        Dim iRECno As Long
        Dim frm As frmTahsilatMakbuzuItem

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        iRECno = lwList.FocusedItem.Text

        frm = New frmTahsilatMakbuzuItem

        With frm
            .cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI.Item(iRECno)
            .cODEME_EMIRLERI = clODEME_EMIRLERI.Item(iRECno)
            .FormEdit(cCARI_HESAPLAR.cari_doviz_cinsi)
            If .Result = MsgBoxResult.Ok Then
                clCARI_HESAP_HAREKETLERI.Item(iRECno) = .cCARI_HESAP_HAREKETLERI
                clODEME_EMIRLERI.Item(iRECno) = .cODEME_EMIRLERI
                Call RefreshSatir()
                Call FisTutariGetir()
            End If
            Call .Dispose()
        End With
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Removes the focused line from both lists at the same index after confirmation. RefreshSatir
    ''' then renumbers the remaining rows, so the indexes stay valid.
    ''' </summary>
    Private Sub cmdSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirSil.Click
        Dim iRECno As Long

        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        iRECno = lwList.FocusedItem.Text

        If MsgBox("Satır silinecektir! Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Satır Sil?") <> MsgBoxResult.Yes Then Exit Sub

        clCARI_HESAP_HAREKETLERI.RemoveAt(iRECno)
        clODEME_EMIRLERI.RemoveAt(iRECno)
        Call RefreshSatir()
        Call FisTutariGetir()
    End Sub

    ''' <summary>
    ''' When saving is allowed the receipt is saved first, and printing is abandoned if that fails.
    ''' When saving is disabled for a transferred receipt, the stored data is printed as is.
    ''' </summary>
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        If cmdKaydet.Enabled Then
            If Not Kaydet() Then
                Exit Sub
            End If
        End If
        If glb_bRptTahsilatSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(typAnaEvrakTuru.TahsilatMakbuzu)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptTahsilat = .ReportName
                End If
                .Dispose()
            End With
        End If
        Call Yazdir()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub

    Private Sub txtEvrakSeri_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEvrakSeri.TextChanged

    End Sub

    Private Sub cmdDovizKurlari_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDovizKurlari.Click
        Dim oForm As New frmDovizKurlari
        oForm.FormShow()
        oForm.Dispose()
        oForm = Nothing
    End Sub

    ''' <summary>
    ''' Strips apostrophes from the document number when the box loses focus.
    ''' </summary>
    Private Sub txtBelgeNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBelgeNo.LostFocus
        If txtBelgeNo.Text <> "" Then
            txtBelgeNo.Text = Replace(txtBelgeNo.Text, "'", "")
        End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets a failed toggle of the on-screen keyboard pass silently.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        InputPanel1.Enabled = Not (InputPanel1.Enabled)
    End Sub
End Class
