' Records one collection entry (cash, customer cheque, customer note or credit card), with the
' variant chosen by cha_cinsi on the public cCARI_HESAP_HAREKETLERI object. FormNew or FormEdit
' receives the account's currency number. Each sets captions and the reference number, fills the
' cash-box combo from the local SQL CE tables and shows the form modally. Both public objects
' carry data in and out. They are read when the form opens, and cmdTamam_Click overwrites them
' from the controls after the amount is checked and possibly converted between cash-box and
' account currency. Result tells the caller whether that write-back happened.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe

Public Class frmTahsilatMakbuzuItem

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Global Declarations "
    ''' <summary>
    ''' Starts as Cancel and only cmdTamam_Click sets Ok, so closing the dialog any other way
    ''' reports Cancel and leaves the public objects as they were.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' Shared with the caller. Its cha_cinsi drives the whole form: 0 cash, 1 cheque, 2 note, 19
    ''' credit card, as the case comments below name them.
    ''' </summary>
    Public cCARI_HESAP_HAREKETLERI As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
    Public cODEME_EMIRLERI As New clsODEME_EMIRLERI(True)

    ''' <summary>
    ''' The selector handlers replace this reference with the selector form's instance, so this
    ''' initial instance is only used when nothing is picked.
    ''' </summary>
    Private cSORUMLULUK_MERKEZLERI As New clsSORUMLULUK_MERKEZLERI(True, False)
    Private cPROJELER As New clsPROJELER(True, False)

    ''' <summary>
    ''' Account currency number, set by FormNew and FormEdit, and compared with the currency of the
    ''' selected cash box.
    ''' </summary>
    Dim cari_doviz_cinsi As Integer

    ''' <summary>
    ''' Only FormEdit changes this, setting it to 1; the Load handler checks for 0 to apply
    ''' new-entry defaults.
    ''' </summary>
    Private nFormType As Long
    ' 0-> Yeni
    ' 1-> Düzeltme

    Public bFisTahsilat As Boolean = False
    ''' <summary>
    ''' Amount in account currency that FisTutariGetir shows, converted if needed, when bFisTahsilat
    ''' is set.
    ''' </summary>
    Public mFisTutar As Double
#End Region

#Region " Form Methods "
    ''' <summary>
    ''' Refuses to open when the default cash box for the current type is empty. For example,
    ''' cha_cinsi = 1 with an empty glb_Cek_kas_kod shows a message and returns without showing the
    ''' form, so Result stays Cancel. Types other than 0, 1, 2 and 19 pass these checks.
    ''' </summary>
    Public Sub FormNew(ByVal cari_doviz_cinsi_ As Integer)

        cari_doviz_cinsi = cari_doviz_cinsi_

        If cCARI_HESAP_HAREKETLERI.cha_cinsi = 0 And glb_Nakit_kas_kod = "" Then
            MsgBox("Nakit kasası tanımlı değil. Tahsilat yapamazsınız. Yerel ayarlar bölümünden tanımlayabilirsiniz.")
            Exit Sub
        End If

        If cCARI_HESAP_HAREKETLERI.cha_cinsi = 1 And glb_Cek_kas_kod = "" Then
            MsgBox("Çek kasası tanımlı değil. Tahsilat yapamazsınız. Yerel ayarlar bölümünden tanımlayabilirsiniz.")
            Exit Sub
        End If

        If cCARI_HESAP_HAREKETLERI.cha_cinsi = 2 And glb_Senet_kas_kod = "" Then
            MsgBox("Senet kasası tanımlı değil. Tahsilat yapamazsınız. Yerel ayarlar bölümünden tanımlayabilirsiniz.")
            Exit Sub
        End If

        If cCARI_HESAP_HAREKETLERI.cha_cinsi = 19 And glb_KrediKarti_kas_kod = "" Then
            MsgBox("Kredi kartı hesabı tanımlı değil. Tahsilat yapamazsınız. Yerel ayarlar bölümünden tanımlayabilirsiniz.")
            Exit Sub
        End If

        ' Runs before ShowDialog so captions and the reference number are in place. LoadCombo_Kasa
        ' may set cboKasa.Text, which can fire SelectedIndexChanged before the form appears.
        ApplyFormDesign()
        LoadCombo_Kasa()
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Looks up the selected cash box's currency and shows its code. It shows mFisTutar converted
    ''' from account currency to that currency when the two differ, otherwise unchanged.
    ''' </summary>
    Private Function FisTutariGetir()

        Dim mKasaDovizNo As Integer

        mKasaDovizNo = GetKasaDovizNo()

        lblDovizKodu.Text = GetDovizKoduFromDovizNo(mKasaDovizNo)

        If cari_doviz_cinsi <> mKasaDovizNo Then
            lblTutar.Text = DovizCinsineGoreFiyatRevizeEt(cari_doviz_cinsi, mKasaDovizNo, mFisTutar)
        Else
            lblTutar.Text = mFisTutar
        End If


    End Function

    ''' <summary>
    ''' Unlike FormNew, it skips the default cash-box checks and fills the controls through
    ''' LoadForm. ApplyFormDesign still advances the portfolio counter for types 1, 2 and 19, and
    ''' LoadForm then replaces txtRefNo with the stored cha_trefno.
    ''' </summary>
    Public Sub FormEdit(ByVal cari_doviz_cinsi_ As Integer)
        nFormType = 1
        cari_doviz_cinsi = cari_doviz_cinsi_
        ApplyFormDesign()
        LoadForm()
        LoadCombo_Kasa()
        Me.ShowDialog()
    End Sub

    Private Sub LoadForm()
        On Error GoTo LoadForm_Error

        Dim CMD As New SqlCeCommand
        Dim rs As SqlCeDataReader
        Dim stemp As Date

        With cCARI_HESAP_HAREKETLERI
            txtRefNo.Text = .cha_trefno
            ' cha_vade holds a yyyyMMdd integer. The divisions are floating point, but
            ' DateSerial's Integer arguments round them, and the fraction never exceeds .31, so a
            ' month part of 1231 / 100 = 12.31 gives 12.
            stemp = DateSerial(.cha_vade / 10000, (.cha_vade Mod 10000) / 100, .cha_vade Mod 100)
            dtpTarih.Value = stemp.Date
            txtAciklama.Text = .cha_aciklama

            CMD.Connection = dbConnCE
            CMD.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @som_kod"
            ' Concatenating "" turns a Nothing code into an empty string before it becomes a
            ' parameter.
            CMD.Parameters.AddWithValue("@som_kod", .cha_karsisrmrkkodu & "")
            rs = CMD.ExecuteReader
            ' With no matching row, the responsibility-center object keeps whatever values it
            ' already had, and the label below shows those.
            If rs.Read Then
                cSORUMLULUK_MERKEZLERI.som_RECno = IfDBNull(rs.Item("som_RECno"), 0)
                cSORUMLULUK_MERKEZLERI.Select_Local()
            End If
            rs.Close()
            rs.Dispose()

            lblSorMerkezKodu.Text = cSORUMLULUK_MERKEZLERI.som_kod & "-" & cSORUMLULUK_MERKEZLERI.som_isim

            ' Only the code is assigned here with no lookup, so the label shows the code alone.
            cPROJELER.pro_kodu = .cha_projekodu
            lblProjeKodu.Text = cPROJELER.pro_kodu

            CMD.Dispose()

            txtMeblag.Text = .cha_meblag

        End With

        With cODEME_EMIRLERI
            ' Only 0 and 1 map to combo entries. Other values leave the selection as is, because
            ' the Load handler does not set it for edits.
            If .sck_imza >= 0 And .sck_imza <= 1 Then
                cboSahibi.SelectedIndex = .sck_imza
            End If

            txtBankaNo.Text = .sck_bankano
            txtBankaAdi.Text = .sck_banka_adres1
            txtSubeAdi.Text = .sck_sube_adres2
            txtHesapNo.Text = .sck_hesapno_sehir
            txtCekNo.Text = .sck_no
            txtBorcluTel.Text = .sck_borclu_tel
            txtBorcluIsmi.Text = .sck_borclu
        End With

        Exit Sub

LoadForm_Error:
        RaiseError("LoadForm")
    End Sub

    ''' <summary>
    ''' For types 1, 2 and 19 it takes the next portfolio number from a global counter and advances
    ''' it with IncBelgeNo. Each call therefore consumes a number even if the dialog is then
    ''' cancelled. Other types only get no caption change.
    ''' </summary>
    Private Sub ApplyFormDesign()
        On Error GoTo ApplyFormDesign_Error

        Select Case cCARI_HESAP_HAREKETLERI.cha_cinsi
            Case 0 ' # Nakit
                lblCinsi.Text = "Nakit"
            Case 1 ' # Müşteri Çeki
                lblCinsi.Text = "Müşteri Çeki"
                txtRefNo.Text = glb_CekPortfoyNo
                glb_CekPortfoyNo = IncBelgeNo(glb_CekPortfoyNo, False, False)
            Case 2 ' # Müşteri Senedi
                lblCinsi.Text = "Müşteri Senedi"
                ' Notes reuse the bank fields of the payment-order object for the debtor's address
                ' and city, so the captions are renamed and the cheque number is hidden.
                lblBankaAdi.Text = "Borçlu Adr."
                lblSubeAdi.Text = ""
                lblHesapNo.Text = "Şehir"
                lblCekNo.Visible = False : txtCekNo.Visible = False
                txtRefNo.Text = glb_SenetPortfoyNo
                glb_SenetPortfoyNo = IncBelgeNo(glb_SenetPortfoyNo, False, False)
            Case 19 ' # Müşteri Kredi Kartı
                lblCinsi.Text = "Müşteri Kredi Kartı"
                txtRefNo.Text = glb_KrediKartiPortfoyNo
                glb_KrediKartiPortfoyNo = IncBelgeNo(glb_KrediKartiPortfoyNo, False, False)
        End Select
        Exit Sub

ApplyFormDesign_Error:
        MsgBox("(ApplyFormDesign) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdVazgec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after FormNew or FormEdit has prepared the controls. For new entries
    ''' only, it defaults the date to today and the owner to index 0.
    ''' </summary>
    Private Sub frmTahsilatMakbuzuItem_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If nFormType = 0 Then
            dtpTarih.Value = Today.Date
            cboSahibi.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Rejects a non-numeric amount before touching either shared object.
    ''' </summary>
    Private Sub cmdTamam_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTamam.Click

        ' #Kontroller

        ' 1-> Meblag kontrolü
        If Not IsNumeric(txtMeblag.Text) Then
            MsgBox("Meblağ sayısal bir ifade olmak zorundadır!")
            Exit Sub
        End If

        Dim meblag_ As Double, kur_ As Double

        ' #Döviz cinsi değiştiyse...
        meblag_ = CDbl(txtMeblag.Text)
        ' The possibly converted amount is written back into the text box. The assignments below
        ' re-read it, so every stored amount is the converted value.
        txtMeblag.Text = FiyatiDovizCinsineGodeDuzenle(GetKasaDovizNo(), cari_doviz_cinsi, meblag_)

        kur_ = GetDovizKuru(GetKasaDovizNo, AktifDovizTuru)
        ' A missing rate reads as 0 and is replaced by 1, so cha_karsid_kur is never stored as
        ' zero.
        If kur_ = 0 Then kur_ = 1

        ' Menü Item Atamaları
        With cCARI_HESAP_HAREKETLERI
            .cha_trefno = txtRefNo.Text
            ' Builds the yyyyMMdd integer that LoadForm unpacks: four, two and two zero-padded
            ' digits are concatenated and then passed to CLng.
            .cha_vade = CLng(Format(dtpTarih.Value.Year, "0000") & Format(dtpTarih.Value.Month, "00") & Format(dtpTarih.Value.Day, "00"))
            .cha_trefno = txtRefNo.Text
            .cha_aciklama = txtAciklama.Text
            .cha_karsisrmrkkodu = cSORUMLULUK_MERKEZLERI.som_kod
            .cha_projekodu = cPROJELER.pro_kodu
            .cha_meblag = CDbl(txtMeblag.Text)
            .cha_aratoplam = CDbl(txtMeblag.Text)
            ' Stores the combo's text, which is the stored or default code set by LoadCombo_Kasa
            ' even when it is not one of the listed items.
            .cha_kasa_hizkod = cboKasa.Text
            .cha_karsid_kur = kur_
            .cha_belge_no = glb_sBelgeNo
        End With

        ' ####################################################################################
        ' Ödeme Emri
        ' ####################################################################################
        With cODEME_EMIRLERI
            ' Any index other than 1, including no selection, is saved as 0.
            If cboSahibi.SelectedIndex = 1 Then
                .sck_imza = 1 'Müşterisi
            Else
                .sck_imza = 0 'Kendisi
            End If
            .sck_bankano = txtBankaNo.Text
            .sck_projekodu = cPROJELER.pro_kodu
            .sck_srmmrk = cSORUMLULUK_MERKEZLERI.som_kod
            .sck_refno = txtRefNo.Text
            .sck_vade = dtpTarih.Value.Date
            .sck_banka_adres1 = txtBankaAdi.Text
            .sck_sube_adres2 = txtSubeAdi.Text
            .sck_hesapno_sehir = txtHesapNo.Text
            .sck_no = txtCekNo.Text
            .sck_borclu_tel = txtBorcluTel.Text
            .sck_borclu = txtBorcluIsmi.Text
            .sck_tutar = CDbl(txtMeblag.Text)

            ' Cash (0) and unlisted types set no sck_tip, so the object keeps its previous value.
            Select Case cCARI_HESAP_HAREKETLERI.cha_cinsi
                Case 1      'Müşteri Çeki
                    .sck_tip = 0
                Case 2      'Müşteri Senedi
                    .sck_tip = 1
                Case 19     '' Müşteri Kredi Kartı
                    .sck_tip = 6
            End Select
        End With

        Result = MsgBoxResult.Ok

        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens a numeric input panel, prefilled only when the current text is numeric. The text is
    ''' replaced only when the panel returns Ok.
    ''' </summary>
    Private Sub cmdMeblag_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeblag.Click
        Dim f As New frmInputPanel
        With f

            If IsNumeric(txtMeblag.Text) Then
                .Value = txtMeblag.Text
            End If

            .FormInput()

            If .Result = MsgBoxResult.Ok Then txtMeblag.Text = .Value

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' On Ok the selector's project object replaces this form's one; on cancel the previous project
    ''' stays.
    ''' </summary>
    Private Sub cmdProjeKodu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProjeKodu.Click
        Dim f As New frmProjeKoduSelect
        With f
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cPROJELER = .cPROJELER
                lblProjeKodu.Text = cPROJELER.pro_kodu
            End If

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as the project selector, for the responsibility center.
    ''' </summary>
    Private Sub cmdSorMerk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSorMerk.Click
        Dim f As New frmSorMerkezSelect
        With f
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then
                cSORUMLULUK_MERKEZLERI = .cSORUMLULUK_MERKEZLERI
                lblSorMerkezKodu.Text = cSORUMLULUK_MERKEZLERI.som_kod & "-" & cSORUMLULUK_MERKEZLERI.som_isim
            End If

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Types other than 19 list KASALAR rows filtered by kas_tip: cheque uses 1, note uses 3, and
    ''' every other type excludes both. Type 19 lists bank codes instead. It then shows the stored
    ''' code, or the type's global default when none is stored.
    ''' </summary>
    Private Sub LoadCombo_Kasa()

        On Error GoTo LoadCombo_Kasa_Error

        Dim CMD As New SqlCeCommand
        Dim rs As SqlCeDataReader

        CMD.Connection = dbConnCE

        cboKasa.Items.Clear()

        If cCARI_HESAP_HAREKETLERI.cha_cinsi <> 19 Then
            ' Banka kredi kartı dışındaki kasalar

            Dim strKasaTipi As String

            Select Case cCARI_HESAP_HAREKETLERI.cha_cinsi
                Case 1
                    strKasaTipi = " AND kas_tip=1 "
                Case 2
                    strKasaTipi = " AND kas_tip=3 "
                Case Else
                    strKasaTipi = " AND kas_tip<>1 and kas_tip<>3 "
            End Select

            ' The filter text comes only from the three fixed strings above.
            CMD.CommandText = "SELECT kas_kod FROM KASALAR WHERE 1=1 " & strKasaTipi & " ORDER BY kas_kod"
            rs = CMD.ExecuteReader
            While rs.Read
                cboKasa.Items.Add(CStr(IfDBNull(rs.Item("kas_kod"), "")))
            End While
            rs.Close()

            rs.Dispose()

            ' Set edilmeyecekse, default olanı set et...
            If cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod = "" Then
                Select Case cCARI_HESAP_HAREKETLERI.cha_cinsi
                    Case 1
                        cboKasa.Text = glb_Cek_kas_kod
                    Case 2
                        cboKasa.Text = glb_Senet_kas_kod
                    Case Else
                        cboKasa.Text = glb_Nakit_kas_kod
                End Select
            Else
                Select Case cCARI_HESAP_HAREKETLERI.cha_cinsi
                    Case 1
                        cboKasa.Text = cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
                    Case 2
                        cboKasa.Text = cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
                    Case Else
                        cboKasa.Text = cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
                End Select
            End If
        Else
            ' banka kredi kartı
            CMD.CommandText = "SELECT ban_kod FROM BANKALAR ORDER BY ban_kod"

            rs = CMD.ExecuteReader
            While rs.Read
                cboKasa.Items.Add(CStr(IfDBNull(rs.Item("ban_kod"), "")))
            End While
            rs.Close()

            rs.Dispose()

            If cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod = "" Then
                cboKasa.Text = glb_KrediKarti_kas_kod
            Else
                cboKasa.Text = cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod
            End If
        End If

        CMD.Dispose()

        ' Only the value 1 lets the user change the cash box; otherwise the default or stored code
        ' is fixed.
        If glb_TahsilatMakbuzuKasaSecimi = 1 Then
            cboKasa.Enabled = True
        Else
            cboKasa.Enabled = False
        End If

        Exit Sub

LoadCombo_Kasa_Error:
        ' The reader is closed only if it was created before the error.
        If Not IsNothing(rs) Then rs.Close()
        MsgBox("(LoadCombo_Kasa) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Toggles the soft keyboard; any error while toggling is ignored.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If Me.InputPanel1.Enabled = False Then
            Me.InputPanel1.Enabled = True
        Else
            Me.InputPanel1.Enabled = False
        End If
    End Sub

    Private Sub txtMeblag_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeblag.TextChanged
    End Sub

    Private Sub txtMeblag_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMeblag.LostFocus
    End Sub

    ''' <summary>
    ''' Looks up the currency of the cash box named by the trimmed combo text. It returns 0 when no
    ''' row matches, the value is null, or an error occurs, because the function result is never
    ''' assigned in those paths.
    ''' </summary>
    Private Function GetKasaDovizNo() As Integer
        On Error GoTo GetKasaDovizNo_Error

        Dim CMD As New SqlCeCommand
        Dim rs As SqlCeDataReader


        CMD.Connection = dbConnCE
        CMD.CommandText = "SELECT kas_doviz_cinsi FROM KASALAR WHERE kas_kod = @kas_kod"
        CMD.Parameters.AddWithValue("@kas_kod", Trim(cboKasa.Text))
        rs = CMD.ExecuteReader
        If rs.Read Then
            GetKasaDovizNo = IfDBNull(rs.Item("kas_doviz_cinsi"), 0)
        End If
        rs.Close()

        rs.Dispose()

        CMD.Dispose()

        Exit Function

GetKasaDovizNo_Error:
        If Not IsNothing(rs) Then rs.Close()
        MsgBox("HATA:" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Both currency numbers arrive as Object and are converted with CInt. When they differ, the
    ''' user picks a currency in frmDovizCinsiSelect. For example, with account currency 0 and cash
    ''' box 1: choosing 1 converts the amount from 1 to 0, while choosing 0 returns it unchanged.
    ''' </summary>
    Private Function FiyatiDovizCinsineGodeDuzenle(ByVal kasa_doviz_cinsi_ As Object, ByVal cari_doviz_cinsi_ As Object, ByVal mMeblag_ As Object) As Double
        On Error GoTo FiyatiDovizCinsineGodeDuzenle_Error

        Dim kasa_doviz_no_ As Integer, cari_doviz_no_ As Integer


        ' Assigned first so every exit, including the error handler, returns at least the input
        ' amount.
        FiyatiDovizCinsineGodeDuzenle = CDbl(mMeblag_)

        kasa_doviz_no_ = CInt(kasa_doviz_cinsi_)
        cari_doviz_no_ = CInt(cari_doviz_cinsi_)

        ' #Döviz cinsi değiştiyse...
        If kasa_doviz_no_ <> cari_doviz_no_ Then
            Dim kasa_cinsi As String
            Dim cari_doviz_kodu_ As String

            kasa_cinsi = GetDovizKoduFromDovizNo(kasa_doviz_no_)
            cari_doviz_kodu_ = GetDovizKoduFromDovizNo(cari_doviz_no_)

            Dim f As New frmDovizCinsiSelect
            With f
                .FormShow(cari_doviz_no_, cari_doviz_kodu_, kasa_doviz_no_, kasa_cinsi)

                ' #Döviz  Cinsi değiştirilmişse...
                If cari_doviz_no_ <> .ReturnDovizNo Then
                    FiyatiDovizCinsineGodeDuzenle = DovizCinsineGoreFiyatRevizeEt(kasa_doviz_no_, cari_doviz_no_, FiyatiDovizCinsineGodeDuzenle)
                End If

                .Dispose()
            End With
        End If

        Exit Function

FiyatiDovizCinsineGodeDuzenle_Error:
        MsgBox("(FiyariDovizCinsineGodeDuzenle) HATA: " & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' With bFisTahsilat set, each cash-box change recomputes the receipt total in that box's
    ''' currency and reveals the panel on the first change.
    ''' </summary>
    Private Sub cboKasa_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboKasa.SelectedIndexChanged
        If bFisTahsilat Then
            FisTutariGetir()
            If Not pnlFisTahsilat.Visible Then pnlFisTahsilat.Visible = True
        End If
    End Sub
#End Region

End Class
