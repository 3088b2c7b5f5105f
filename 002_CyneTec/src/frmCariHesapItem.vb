' A Windows CE form for creating or editing a customer account card, together with its billing
' address and one contact person. FormNew fills in the next free code and FormEdit loads an
' existing card through LoadForm, which reads from the local SQL CE database or from the online
' SQL Server connection depending on glb_OnlineCariKart. Both then show the form modally. The
' three record objects are filled by LoadForm and written back by cmdKaydet_Click, and
' cmdKaydet_Click saves only through the Insert_Local and Update_Local calls. The caller reads
' Result after ShowDialog returns. The chosen price list ID is kept in a setting between uses of
' the form.
Imports CommDev
Imports CyneTec.modDatabase
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.ComponentModel


Public Class frmCariHesapItem

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Call InitializeComponent()

        ' The price list combo is filled here, before FormEdit runs, so the description that
        ' LoadForm places in cboSatisFiyatlari.Text matches items already in the list.
        Call LoadStokFiyatTanim()
        txtUnvan1.Focus()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays Cancel unless a save completes, so closing the form any other way reports Cancel to
    ''' the caller.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Shared by LoadForm and cmdKaydet_Click. A cari_RECno of 0 means the card is new, so saving
    ''' inserts it instead of updating it.
    ''' </summary>
    Public cCARI_HESAPLAR As New clsCARI_HESAPLAR(True, False)
    Public cCARI_HESAP_ADRESLERI As New clsCARI_HESAP_ADRESLERI(True, False)
    Public cCARI_HESAP_YETKILILERI As New clsCARI_HESAP_YETKILILERI(True, False)
    Public cSatisFiyatTanim As New clsSTOK_SATIS_FIYAT_LISTE_TANIMLARI(True, False)
    ''' <summary>
    ''' Holds the sfl_RECno of the selected price list. It is restored from the setting in
    ''' LoadStokFiyatTanim and written back to the setting when the form closes.
    ''' </summary>
    Private nSatisFiyatTanimID As Long

    ''' <summary>
    ''' The currency is stored as the list position (SelectedIndex) and restored by position in
    ''' LoadForm. Reordering or inserting items therefore changes the meaning of values already
    ''' saved, for example stored 2 means "EUR Euro".
    ''' </summary>
    Private Function FillComboDovizCinsi()

        With cboDovizCinsi
            .Items.Clear()
            .Items.Add("YTL Yeni Türk Lirası")
            .Items.Add("USD Amerikan Doları")
            .Items.Add("EUR Euro")
            .Items.Add("CAD Kanada Doları")
            .Items.Add("DKK Danimarka Kronu")
            .Items.Add("SEK İsveç Kronu")
            .Items.Add("CHF İsviçre Frangı")
            .Items.Add("NOK Norveç Kronu")
            .Items.Add("JPY Japon Yeni")
            .Items.Add("SAR Suudi.Arap Riali")
            .Items.Add("KWD Kuveyt Dinarı")
            .Items.Add("AUD Avustralya Doları")
            .Items.Add("GBP İngiliz Paundu")
            .Items.Add("IRR İran Ryali")
            .Items.Add("SYP Suriye Lirası")
            .Items.Add("JOD Ürdün Dinarı")
            .Items.Add("BGL Bulgar Levası")
            .Items.Add("RON Yeni Rumen Leyi")
            .Items.Add("ILS Yeni İsrail Şekeli")
            .SelectedIndex = 0
        End With

    End Function

    Public Sub FormNew()

        ' On a new card every record object keeps RECno 0, so cmdKaydet_Click takes its insert
        ' branches.
        txtKod.Text = GetNextCariKod_Local()
        Call FillComboDovizCinsi()

        ShowDialog()

    End Sub

    Public Sub FormEdit(ByVal cari_RECno As Long)

        Dim Sonuc As Boolean

        Call FillComboDovizCinsi()

        Sonuc = LoadForm(cari_RECno)
        If Sonuc Then
            ' When glb_OnlineCariKart is 1, the save button is disabled and the card can only be
            ' viewed.
            If glb_OnlineCariKart = 1 Then cmdKaydet.Enabled = False
            ShowDialog()
        Else
            MsgBox("Cari Hesap yüklenemedi!")
        End If

    End Sub

    ''' <summary>
    ''' Loads the account by RECno, then finds its address and contact rows by account code and
    ''' billing address number, and the price list description by cari_satis_fk. It then copies
    ''' everything into the controls. It returns True only when it reaches the end; any error jumps
    ''' to L0 and leaves the result False.
    ''' </summary>
    Private Function LoadForm(ByVal cari_RECno As Long) As Boolean

        On Error GoTo L0

        Dim SqlCeCMD As SqlCeCommand
        Dim SqlCmd As SqlCommand
        Dim rsGmAdres As SqlDataReader
        Dim bOpened As Boolean = False

        LoadForm = False

        cCARI_HESAPLAR.cari_RECno = cari_RECno

        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            If Not cCARI_HESAPLAR.Select_Local() Then
                Exit Function
            End If
        Else
            If Not cCARI_HESAPLAR.Select_Online() Then
                Exit Function
            End If
        End If

        SqlCeCMD = New SqlCeCommand
        SqlCmd = New SqlCommand

        bOpened = False

        ' A billing address number of zero or less is read as 1, the number that cmdKaydet_Click
        ' gives to new addresses.
        If cCARI_HESAPLAR.cari_fatura_adres_no <= 0 Then cCARI_HESAPLAR.cari_fatura_adres_no = 1
        '=============================================================================================
        If glb_OnlineCariKart = Enums.enmDataLocation.iLocal Then
            SqlCeCMD.Connection = dbConnCE
            '---------------------------------------------------------------
            SqlCeCMD.CommandText = "SELECT adr_RECno FROM CARI_HESAP_ADRESLERI WHERE " & _
                                   "adr_cari_kod = @cari_kod AND " & _
                                   "adr_adres_no = @adres_no"
            SqlCeCMD.Parameters.Clear()
            ' A Nothing account code is sent as an empty string, so the parameter always has a
            ' value.
            SqlCeCMD.Parameters.AddWithValue("@cari_kod", If(cCARI_HESAPLAR.cari_kod, ""))
            SqlCeCMD.Parameters.AddWithValue("@adres_no", cCARI_HESAPLAR.cari_fatura_adres_no)
            Dim rsCeAdres As SqlCeDataReader = SqlCeCMD.ExecuteReader
            'Adres için kayıt varmi diye baktık.
            If rsCeAdres.Read Then
                ' Only the first matching row is used. When no row exists, the address object
                ' keeps RECno 0 and a later save inserts a new address.
                cCARI_HESAP_ADRESLERI.adr_RECno = IfDBNull(rsCeAdres!adr_RECno, 0)
                cCARI_HESAP_ADRESLERI.Select_Local()
            End If
            rsCeAdres.Close() : rsCeAdres.Dispose()
            '---------------------------------------------------------------
            SqlCeCMD.CommandText = "SELECT mye_RECno FROM CARI_HESAP_YETKILILERI WHERE " & _
                                   "mye_adres_no = @adres_no" & _
                                   " AND mye_cari_kod = @cari_kod"
            SqlCeCMD.Parameters.Clear()
            SqlCeCMD.Parameters.AddWithValue("@adres_no", cCARI_HESAPLAR.cari_fatura_adres_no)
            SqlCeCMD.Parameters.AddWithValue("@cari_kod", If(cCARI_HESAPLAR.cari_kod, ""))
            Dim rsCeYetkili As SqlCeDataReader = SqlCeCMD.ExecuteReader
            'Yetkili için kayıt varmi diye baktık.
            If rsCeYetkili.Read Then
                cCARI_HESAP_YETKILILERI.mye_RECno = IfDBNull(rsCeYetkili!mye_RECno, 0)
                cCARI_HESAP_YETKILILERI.Select_Local()
            End If
            rsCeYetkili.Close() : rsCeYetkili.Dispose()
            '---------------------------------------------------------------
            SqlCeCMD.CommandText = "SELECT sfl_RECno,sfl_sirano,sfl_aciklama FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI " & _
                                   "WHERE sfl_sirano = @satis_fk"
            SqlCeCMD.Parameters.Clear()
            SqlCeCMD.Parameters.AddWithValue("@satis_fk", cCARI_HESAPLAR.cari_satis_fk)
            Dim rsCeStokFt As SqlCeDataReader = SqlCeCMD.ExecuteReader
            If rsCeStokFt.Read Then
                ' The list is chosen by its description text. cmdKaydet_Click later finds the
                ' price list again by matching this same text.
                cboSatisFiyatlari.Text = IfDBNull(rsCeStokFt("sfl_aciklama"), "")
            End If
            rsCeStokFt.Close() : rsCeStokFt.Dispose()

            SqlCeCMD.Dispose()
            '=============================================================================================
        Else
            ' The connection is opened only if it is closed, and bOpened records that. This way
            ' only a connection opened here is closed again, at the end of this branch or in L0.
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Function
                End If
                bOpened = True
            End If

            SqlCmd.Connection = dbConn

            SqlCmd.CommandText = "SELECT adr_RECno FROM CARI_HESAP_ADRESLERI " & _
                                 "WHERE adr_cari_kod = @cari_kod AND " & _
                                 "adr_adres_no = @adres_no"
            SqlCmd.Parameters.Clear()
            SqlCmd.Parameters.AddWithValue("@cari_kod", If(cCARI_HESAPLAR.cari_kod, ""))
            SqlCmd.Parameters.AddWithValue("@adres_no", cCARI_HESAPLAR.cari_fatura_adres_no)

            ' One reader variable serves all three online queries, so the L0 handler can close
            ' whichever one is still open.
            rsGmAdres = SqlCmd.ExecuteReader
            'Adres için kayıt varmi diye baktık.
            If rsGmAdres.Read Then
                cCARI_HESAP_ADRESLERI.adr_RECno = IfDBNull(rsGmAdres!adr_RECno, 0)
            End If
            rsGmAdres.Close()

            ' In the online path the full address is selected only when a matching row supplied a
            ' RECno above zero.
            If cCARI_HESAP_ADRESLERI.adr_RECno > 0 Then
                cCARI_HESAP_ADRESLERI.Select_Online()
            End If

            SqlCmd.CommandText = "SELECT mye_RECno FROM CARI_HESAP_YETKILILERI WHERE " & _
                                   "mye_adres_no = @adres_no" & _
                                   " AND mye_cari_kod = @cari_kod"
            SqlCmd.Parameters.Clear()
            SqlCmd.Parameters.AddWithValue("@adres_no", cCARI_HESAPLAR.cari_fatura_adres_no)
            SqlCmd.Parameters.AddWithValue("@cari_kod", If(cCARI_HESAPLAR.cari_kod, ""))

            rsGmAdres = SqlCmd.ExecuteReader
            'Yetkili için kayıt varmi diye baktık.
            If rsGmAdres.Read Then
                cCARI_HESAP_YETKILILERI.mye_RECno = IfDBNull(rsGmAdres!mye_RECno, 0)
            End If
            rsGmAdres.Close()

            If cCARI_HESAP_YETKILILERI.mye_RECno > 0 Then
                cCARI_HESAP_YETKILILERI.Select_Online()
            End If

            SqlCmd.CommandText = "SELECT sfl_RECno,sfl_sirano,sfl_aciklama FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI " & _
                                  "WHERE sfl_sirano = @satis_fk"
            SqlCmd.Parameters.Clear()
            SqlCmd.Parameters.AddWithValue("@satis_fk", cCARI_HESAPLAR.cari_satis_fk)

            rsGmAdres = SqlCmd.ExecuteReader
            If rsGmAdres.Read Then
                cboSatisFiyatlari.Text = IfDBNull(rsGmAdres("sfl_aciklama"), "")
            End If
            rsGmAdres.Close()

            If bOpened Then StopDBConn()
        End If

        With cCARI_HESAPLAR
            txtKod.Text = .cari_kod
            ' The code stays editable only while bTransfer is 2, the value new cards get when
            ' saved. If the code is changed, cmdKaydet_Click checks it for duplicates.
            If .bTransfer <> 2 Then txtKod.ReadOnly = True
            txtUnvan1.Text = .cari_unvan1
            txtUnvan2.Text = .cari_unvan2
            txtVDaire_Adi.Text = .cari_vdaire_adi
            txtVDaire_No.Text = .cari_vdaire_no
            ' An index outside the 19 currency items raises an error, which sends LoadForm to L0
            ' and makes FormEdit report failure.
            cboDovizCinsi.SelectedIndex = .cari_doviz_cinsi
        End With

        With cCARI_HESAP_ADRESLERI
            txtCadde.Text = .adr_cadde
            txtSokak.Text = .adr_sokak
            txtIlce.Text = .adr_ilce
            txtIl.Text = .adr_il
            txtTel_Bolge_Kodu.Text = .adr_tel_bolge_kodu
            txtTel_No1.Text = .adr_tel_no1
            txtTel_No2.Text = .adr_tel_no2
            txtTel_Faxno.Text = .adr_tel_faxno
            txtOzel_Not.Text = .adr_ozel_not
        End With

        With cCARI_HESAP_YETKILILERI
            txtYetkili_Isim.Text = .mye_isim
            txtYetkili_Soyisim.Text = .mye_soyisim
            txtYetkili_CepNo.Text = .mye_cep_telno
        End With

        Return True

L0:
        ' Closes the online reader if an error left it open, then releases a connection opened by
        ' this call.
        If Not rsGmAdres Is Nothing Then If Not rsGmAdres.IsClosed Then rsGmAdres.Close()

        If bOpened Then StopDBConn()

        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Validates the input, checks the code for duplicates, and resolves the price list. It then
    ''' saves the account, address and contact in that order. The contact takes its address number
    ''' from the saved address object and its code from the account object, so this order is needed.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click

        On Error GoTo L0

        Dim nCARI_SATIS_FK As Long
        Dim nSFIYAT_DOVIZTIPI As Long
        Dim SqlCeCMD As SqlCeCommand

        If txtKod.Text = "" Then
            MsgBox("Lütfen cari kod giriniz!", MsgBoxStyle.Information)
            Exit Sub
        ElseIf txtUnvan1.Text = "" Then
            MsgBox("Lütfen Unvan 1 i giriniz!", MsgBoxStyle.Information)
            Exit Sub
        ElseIf cboSatisFiyatlari.Items.Count > 0 And cboSatisFiyatlari.SelectedIndex < 0 Then
            MsgBox("Lütfen Satış Fiyat Tanımını seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' A new card, or an existing card whose code was changed while its code box was still
        ' editable, is checked for a duplicate code.
        If cCARI_HESAPLAR.cari_RECno = 0 OrElse StrComp(Trim(txtKod.Text), Trim(cCARI_HESAPLAR.cari_kod), CompareMethod.Text) <> 0 Then
            ' Save stops when CariKodVarMi reports the entered code as already in use.
            If CariKodVarMi(True, txtKod.Text) Then
                MsgBox("Aynı cari kodundan başka bir kayıt daha var!", MsgBoxStyle.Information)
                Exit Sub
            End If
        End If

        SqlCeCMD = New SqlCeCommand

        '----------------------------------------------------------------
        'SATIS FIYAT TANIMI
        SqlCeCMD.Connection = dbConnCE

        SqlCeCMD.CommandText = "SELECT sfl_RECno,sfl_sirano,sfl_aciklama,sfl_sabit_doviz FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI " & _
                               "WHERE sfl_aciklama = @aciklama"
        ' When no row matches the text, nCARI_SATIS_FK stays 0. A matching row with a null
        ' sfl_sirano gives 1 instead.
        SqlCeCMD.Parameters.AddWithValue("@aciklama", cboSatisFiyatlari.Text)
        Dim rsCeTanim As SqlCeDataReader = SqlCeCMD.ExecuteReader
        If rsCeTanim.Read Then
            nCARI_SATIS_FK = IfDBNull(rsCeTanim("sfl_sirano"), 1)
            nSFIYAT_DOVIZTIPI = IfDBNull(rsCeTanim("sfl_sabit_doviz"), 0)
        End If
        rsCeTanim.Close() : rsCeTanim.Dispose()
        SqlCeCMD.Dispose()

        '----------------------------------------------------------------
        'CARI_HESAPLAR CE
        With cCARI_HESAPLAR
            .cari_kod = txtKod.Text
            .cari_unvan1 = txtUnvan1.Text
            .cari_unvan2 = txtUnvan2.Text
            .cari_satis_fk = nCARI_SATIS_FK
            .cari_vdaire_no = txtVDaire_No.Text
            .cari_vdaire_adi = txtVDaire_Adi.Text
            .cari_lastup_date = Today
            ' Only new cards get 255 in both extra currency fields; existing cards keep their
            ' stored values.
            If .cari_RECno = 0 Then
                .cari_doviz_cinsi1 = 255
                .cari_doviz_cinsi2 = 255
            End If
            .cari_doviz_cinsi = cboDovizCinsi.SelectedIndex
            .cari_temsilci_kodu = ""
            ' The representative code is cleared first and then replaced by glb_CariTemsilciKodu
            ' when that is not empty.
            If glb_CariTemsilciKodu <> "" Then .cari_temsilci_kodu = glb_CariTemsilciKodu

            ' New records get fixed address numbers of 1 and bTransfer 2. An edited record becomes
            ' 3 unless it is still 2. For example, a new card saved and edited again stays 2,
            ' while a card loaded with 0 becomes 3.
            If .cari_RECno = 0 Then
                .cari_fileid = 31
                .cari_fatura_adres_no = 1
                .cari_sevk_adres_no = 1
                .bTransfer = 2
                .cari_kaydagiristarihi = Today
                .cari_create_date = Today
                .Insert_Local()
            Else
                If .bTransfer <> 2 Then .bTransfer = 3
                .Update_Local()
            End If
        End With

        ' CARI_HESAP_ADRESLERI 
        With cCARI_HESAP_ADRESLERI
            .adr_ilce = txtIlce.Text
            .adr_il = txtIl.Text
            ' The address is linked by the account code just saved, so a changed code is carried
            ' over to the address.
            .adr_cari_kod = cCARI_HESAPLAR.cari_kod
            .adr_cadde = txtCadde.Text
            .adr_sokak = txtSokak.Text
            .adr_tel_bolge_kodu = txtTel_Bolge_Kodu.Text
            .adr_tel_no1 = txtTel_No1.Text
            .adr_tel_no2 = txtTel_No2.Text
            .adr_tel_faxno = txtTel_Faxno.Text
            .adr_ozel_not = txtOzel_Not.Text

            .adr_lastup_date = Today
            ' Same bTransfer rule as the account: new address rows become 2, and edited ones
            ' become 3 unless they are still 2.
            If .adr_RECno = 0 Then
                .adr_fileid = 32
                .adr_adres_no = 1
                .bTransfer = 2
                .Insert_Local()
            Else
                If .bTransfer <> 2 Then .bTransfer = 3
                .Update_Local()
            End If
        End With

        ' CARI_HESAP_YETKILILERI 
        With cCARI_HESAP_YETKILILERI
            ' For a newly inserted address this is 1, which matches the billing address number
            ' LoadForm searches with.
            .mye_adres_no = cCARI_HESAP_ADRESLERI.adr_adres_no
            .mye_cari_kod = cCARI_HESAPLAR.cari_kod
            .mye_isim = txtYetkili_Isim.Text
            .mye_soyisim = txtYetkili_Soyisim.Text
            .mye_cep_telno = txtYetkili_CepNo.Text
            .mye_lastup_date = Today
            If .mye_RECno = 0 Then
                .mye_fileid = 33
                .bTransfer = 2
                .mye_create_date = Today
                .Insert_Local()
            Else
                If .bTransfer <> 2 Then .bTransfer = 3
                .Update_Local()
            End If
        End With

        ' Result is set before Close, because the Closing handler runs during Close.
        Result = MsgBoxResult.Ok
        Me.Close()

        Exit Sub
L0:
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
        Exit Sub
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Records the sfl_RECno of the chosen item. This is the value persisted when the form closes.
    ''' </summary>
    Private Sub cboSatisFiyatlari_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSatisFiyatlari.SelectedIndexChanged
        With CType(cboSatisFiyatlari.SelectedItem, clsCombo)
            nSatisFiyatTanimID = .nID
        End With
    End Sub

    ''' <summary>
    ''' Fills the combo with every price list ordered by sfl_sirano, each item a clsCombo carrying
    ''' its sfl_RECno. It then shows the description of the item whose RECno equals the saved
    ''' setting. For example, with a saved "5" and rows 3, 5, 7, the text becomes row 5's
    ''' description and nSatisFiyatTanimID ends at 5.
    ''' </summary>
    Private Function LoadStokFiyatTanim()

        Dim nTempSATIS_FIYATTANIM_ID As Long
        Dim sTempSATIS_FIYATTANIM_ACIKLAMA As String

        '---------------------------------------------------------------------------------------------
        'SATIS FIYAT TANIMI
        Dim SqlCeCMD As SqlCeCommand

        SqlCeCMD = New SqlCeCommand

        ' An empty setting gives ID 0.
        If (GetSetting("nSatisFiyatTanimID", "") = "") Then
            nTempSATIS_FIYATTANIM_ID = 0
        Else
            ' The setting string is converted to Long by implicit conversion.
            nTempSATIS_FIYATTANIM_ID = GetSetting("nSatisFiyatTanimID", "")
        End If

        cboSatisFiyatlari.Items.Clear()

        SqlCeCMD.Connection = dbConnCE
        SqlCeCMD.CommandText = "SELECT sfl_RECno,sfl_sirano,sfl_aciklama FROM STOK_SATIS_FIYAT_LISTE_TANIMLARI ORDER BY sfl_sirano"
        Dim rsStokTanim As SqlCeDataReader = SqlCeCMD.ExecuteReader
        Do While rsStokTanim.Read
            Dim clsTmp As New clsCombo(rsStokTanim("sfl_RECno"), rsStokTanim("sfl_aciklama"))
            clsTmp.nID = rsStokTanim("sfl_RECno")
            cboSatisFiyatlari.Items.Add(clsTmp)
            nSatisFiyatTanimID = clsTmp.nID
            If nSatisFiyatTanimID = nTempSATIS_FIYATTANIM_ID Then sTempSATIS_FIYATTANIM_ACIKLAMA = clsTmp.sAciklama
        Loop
        ' When no item matched, the variable was never assigned and the text is set to Nothing.
        cboSatisFiyatlari.Text = sTempSATIS_FIYATTANIM_ACIKLAMA
        nSatisFiyatTanimID = nTempSATIS_FIYATTANIM_ID

        rsStokTanim.Close()
        rsStokTanim.Dispose()

    End Function

    Private Sub frmCariHesapItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmCariHesapItem_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Runs on every close, whether saved or cancelled, so the last selected price list is
        ' remembered either way.
        SaveSetting("nSatisFiyatTanimID", nSatisFiyatTanimID)

    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        ' Errors while toggling the on-screen keyboard panel are ignored.
        On Error Resume Next
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub


End Class
