''' <summary>
''' Builds, edits and saves an expense voucher made of a cash box, a responsibility centre, a date
''' and a list of expense lines. Each line is a movement record paired with an expense-account
''' record, and the two are kept in two lists at the same index. FormNew opens an empty voucher
''' numbered from global values. FormEdit loads every row that shares the voucher number of one
''' record. Child forms add or change lines, RefreshList redraws the grid and total from both lists,
''' and Kaydet writes all lines in a single transaction.
''' </summary>
Public Class frmMasrafFis
    ''' <summary>
    ''' Stays Cancel unless a save succeeds; callers read it after the modal dialog returns.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' 0 means a new voucher and 1 means edit. Kaydet deletes the stored rows only for 1, and
    ''' cmdKaydet_Click advances the global sequence only for 0.
    ''' </summary>
    Private FormType As Long
    ''' <summary>
    ''' Shared scratch reference reused by FormLoad, Kaydet and RefreshList; it points at whichever
    ''' list element was handled last.
    ''' </summary>
    Private cCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
    Private clCARI_HESAP_HAREKETLERI As New ArrayList
    ''' <summary>
    ''' Parallel to clCARI_HESAP_HAREKETLERI: element i is the expense account of movement line i,
    ''' so every add and remove must touch both lists.
    ''' </summary>
    Private clMASRAF_HESAPLARI As New ArrayList
    ''' <summary>
    ''' Kaydet copies this centre's som_kod into every line it writes.
    ''' </summary>
    Private cSORUMLULUK_MERKEZLERI As New clsSORUMLULUK_MERKEZLERI(True, False)

    Private sKasaKod As String
    Private dtTarih As DateTime

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        ' When a global centre record number is set, that centre is loaded and its selection
        ' button is disabled. In edit mode FormLoad can still replace it with the voucher's own
        ' centre.
        If glb_som_RECno > 0 Then
            cSORUMLULUK_MERKEZLERI.som_RECno = glb_som_RECno
            cSORUMLULUK_MERKEZLERI.Select_Local()
            Me.txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI.som_kod & "-" & cSORUMLULUK_MERKEZLERI.som_isim
            Me.cmdSorMerkezSelect.Enabled = False
        End If


    End Sub

    Function FormNew()
        On Error GoTo Err_Renamed

        ' Proposed voucher number comes from the globals that cmdKaydet_Click advances after each
        ' new save.
        txtEvrakSeri.Text = glb_MasrafGuncelSeriNo
        txtEvrakSira.Text = glb_MasrafGuncelSira

        dtTarih = Now()
        Me.dtpTarih.Value = dtTarih.Date
        FormType = 0

        LoadComboKasalar(glb_Nakit_kas_kod)

        ' Modal, so this returns only after the user saves or cancels.
        Me.ShowDialog()

        Exit Function

Err_Renamed:

        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Fills the combo with cash boxes of kas_tip 0 ordered by code and selects the one matching
    ''' sKasaKod_. An empty code selects the first row: with codes K01 and K02 and an empty
    ''' argument, K01 is chosen when the item count is 1. A code with no match leaves nothing
    ''' selected and sKasaKod unchanged.
    ''' </summary>
    Private Function LoadComboKasalar(ByVal sKasaKod_ As String)

        On Error GoTo Err_Renamed

        Dim dCmd As SqlServerCe.SqlCeCommand
        Dim dRead As SqlServerCe.SqlCeDataReader

        dCmd = New SqlServerCe.SqlCeCommand
        dCmd.Connection = dbConnCE
        dCmd.CommandText = "SELECT * FROM KASALAR WHERE kas_tip=0 ORDER BY kas_kod"

        dRead = dCmd.ExecuteReader()

        While dRead.Read()
            Dim cc As New clsCombo(0, dRead("kas_kod") & "-" & dRead("kas_isim"))
            cc.sKod = dRead("kas_kod")
            Me.cboKasa.Items.Add(cc)
            If sKasaKod_ = cc.sKod Or (sKasaKod_ = "" And Me.cboKasa.Items.Count = 1) Then
                ' Setting SelectedIndex also raises cboKasa_SelectedIndexChanged, which stores the
                ' same code.
                Me.cboKasa.SelectedIndex = Me.cboKasa.Items.Count - 1
                Me.sKasaKod = cc.sKod
            End If
        End While
        dRead.Close()
        dRead.Dispose()
        dCmd.Dispose()


        Exit Function
Err_Renamed:

        If Not IsNothing(dRead) Then
            dRead.Close()
        End If
        MsgBox("HATA: " & Err.Number & " " & Err.Description)
    End Function

    Public Function FormEdit(ByVal cha_RECno As Long)
        FormLoad(cha_RECno)
        LoadComboKasalar(Me.sKasaKod)
        FormType = 1
        RefreshList()
        Me.ShowDialog()
    End Function

    ''' <summary>
    ''' Works in two steps: it reads the voucher serial and sequence of the given record, then loads
    ''' every record carrying that number into both lists. Returns False if the record is missing or
    ''' an error occurs.
    ''' </summary>
    Private Function FormLoad(ByVal cha_RecNo As Long) As Boolean

        On Error GoTo Err_Renamed

        Dim dCmd As SqlServerCe.SqlCeCommand
        Dim dRead As SqlServerCe.SqlCeDataReader

        Dim sSerino As String
        Dim lSirano As Long
        Dim clID As New ArrayList
        Dim i As Integer

        FormLoad = False

        dCmd = New SqlServerCe.SqlCeCommand
        clID = New ArrayList

        dCmd.Connection = dbConnCE

        dCmd.CommandText = "SELECT cha_evrakno_seri, cha_evrakno_sira FROM CARI_HESAP_HAREKETLERI WHERE cha_RecNo = " & cha_RecNo & ""
        dRead = dCmd.ExecuteReader
        ' If the record is not found, the function exits with False and the lists stay empty.
        If dRead.Read Then
            ' A null serial becomes an empty string and a null sequence becomes 0, so the lookup
            ' below still runs.
            sSerino = IfDBNull(dRead("cha_evrakno_seri"), "") ' SERI
            lSirano = IfDBNull(dRead("cha_evrakno_sira"), 0)  ' SIRA
        Else
            dRead.Close()
            dRead.Dispose()
            dCmd.Dispose()
            Exit Function
        End If
        dRead.Close()
        dRead.Dispose()

        'SERİ VE SIRANO GORE ÇEK
        dCmd.CommandText = "SELECT cha_RECno FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = @seri AND cha_evrakno_sira = @sira"
        ' The same command object is reused for every query, so old parameters must be cleared
        ' first.
        dCmd.Parameters.Clear()
        dCmd.Parameters.AddWithValue("@seri", "" & sSerino)
        dCmd.Parameters.AddWithValue("@sira", lSirano)
        dRead = dCmd.ExecuteReader
        ' All IDs are collected and this reader is closed before the loop, because the loop issues
        ' further queries on the same command.
        While dRead.Read
            clID.Add(dRead("cha_RECno"))
        End While
        dRead.Close()
        dRead.Dispose()

        For i = 0 To clID.Count - 1
            Dim cSorMerID As Long

            ' A fresh object for each row keeps the list entries distinct; reusing one object
            ' would make every entry alias the last row.
            cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            cCARI_HESAP_HAREKETLERI.cha_RECno = clID(i)
            cCARI_HESAP_HAREKETLERI.Select_Local()
            clCARI_HESAP_HAREKETLERI.Add(cCARI_HESAP_HAREKETLERI)

            ' Row 0 acts as the voucher header. It supplies the cash box code, the responsibility
            ' centre, the date and the voucher number shown in the form.
            If cCARI_HESAP_HAREKETLERI.cha_satir_no = 0 Then

                Me.sKasaKod = cCARI_HESAP_HAREKETLERI.cha_kod

                dCmd.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod=@som_kod"
                dCmd.Parameters.Clear()
                dCmd.Parameters.AddWithValue("@som_kod", "" & cCARI_HESAP_HAREKETLERI.cha_srmrkkodu)
                dRead = dCmd.ExecuteReader
                ' If the centre code has no match, the centre object from the constructor, if any,
                ' is kept.
                If dRead.Read Then
                    cSorMerID = dRead("som_RECno")
                    cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True, False)
                    cSORUMLULUK_MERKEZLERI.som_RECno = cSorMerID
                    cSORUMLULUK_MERKEZLERI.Select_Local()
                    Me.txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI.som_kod & "-" & cSORUMLULUK_MERKEZLERI.som_isim
                End If
                dRead.Close()
                dtTarih = cCARI_HESAP_HAREKETLERI.cha_tarihi
                txtEvrakSeri.Text = cCARI_HESAP_HAREKETLERI.cha_evrakno_seri
                txtEvrakSira.Text = cCARI_HESAP_HAREKETLERI.cha_evrakno_sira
                txtEvrakSeri.ReadOnly = True
                txtEvrakSira.ReadOnly = True
                Me.dtpTarih.Value = dtTarih.Date

            End If

            ' Each line's expense account is found through cha_kasa_hizkod. An unmatched code
            ' leaves hisRecNo at 0 for the Select_Local call.
            Dim hisRecNo As Long = 0
            dCmd.CommandText = "SELECT his_RECno FROM MASRAF_HESAPLARI WHERE his_kod = @his_kod"
            dCmd.Parameters.Clear()
            dCmd.Parameters.AddWithValue("@his_kod", "" & cCARI_HESAP_HAREKETLERI.cha_kasa_hizkod)
            dRead = dCmd.ExecuteReader
            If dRead.Read Then
                hisRecNo = dRead("his_RECno")
            End If
            dRead.Close()

            Dim clMas As New clsMASRAF_HESAPLARI(True)
            clMas.his_RECno = hisRecNo
            clMas.Select_Local()
            ' Added at the same index as its movement record, keeping the two lists aligned.
            clMASRAF_HESAPLARI.Add(clMas)
        Next

        dRead.Close()
        dRead.Dispose()
        dCmd.Dispose()

        FormLoad = True
        Exit Function

Err_Renamed:

        If Not IsNothing(dRead) Then
            dRead.Close()
        End If

        MsgBox("HATA:" & Err.Number & " " & Err.Description)
    End Function


    ''' <summary>
    ''' Closes only after a successful save. For a new voucher the next proposed sequence is the
    ''' saved one plus 1 (saved 41 proposes 42), and both serial and sequence are persisted with
    ''' SaveSetting.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        If Not Kaydet() Then Exit Sub
        Result = MsgBoxResult.Ok
        If FormType = 0 Then
            glb_MasrafGuncelSira = CLng(txtEvrakSira.Text) + 1
            glb_MasrafGuncelSeriNo = txtEvrakSeri.Text
            SaveSetting("glb_MasrafGuncelSeriNo", CStr(glb_MasrafGuncelSeriNo))
            SaveSetting("glb_MasrafGuncelSira", CStr(glb_MasrafGuncelSira))
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stamps the voucher-level fields onto every in-memory line and inserts them. Returns True
    ''' only after the commit.
    ''' </summary>
    Private Function Kaydet() As Boolean
        On Error GoTo ErrorHandler

        Dim i As Integer, dCmd As SqlServerCe.SqlCeCommand, dKur As Double
        Dim dbTrans As SqlServerCe.SqlCeTransaction = Nothing

        Kaydet = False

        If Trim((Me.cboKasa.Text)) = "" Then
            MsgBox("Lütfen Kasa Seçiniz!")
            Exit Function
        End If

        ' Edit mode removes every type 37 row under this voucher number before the lines are
        ' written again. The number comes from the read-only text boxes, so it matches the rows
        ' FormLoad read. The DELETE and the inserts run in one transaction, so an error leaves the
        ' voucher as it was.
        dbTrans = dbConnCE.BeginTransaction()
        If FormType = 1 Then
            ' Delete from table
            dCmd = New SqlServerCe.SqlCeCommand
            dCmd.Connection = dbConnCE
            dCmd.Transaction = dbTrans
            dCmd.CommandText = "DELETE FROM CARI_HESAP_HAREKETLERI WHERE cha_evrakno_seri = @seri AND cha_evrakno_sira = @sira AND cha_evrak_tip = 37"
            dCmd.Parameters.AddWithValue("@seri", txtEvrakSeri.Text)
            dCmd.Parameters.AddWithValue("@sira", CLng(txtEvrakSira.Text))
            dCmd.ExecuteNonQuery()
            dCmd.Dispose()
        End If

        ' Alternative currency rate; a zero result is treated as 1, so cha_altd_kur is never
        ' stored as 0.
        dKur = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        If dKur = 0 Then dKur = 1

        cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        For i = 0 To clCARI_HESAP_HAREKETLERI.Count - 1

            ' The list objects themselves are modified, so these field changes remain in memory
            ' even if the transaction is rolled back.
            cCARI_HESAP_HAREKETLERI = CType(clCARI_HESAP_HAREKETLERI(i), clsCARI_HESAP_HAREKETLERI)

            With cCARI_HESAP_HAREKETLERI
                ' Zeroing the record number makes the check below always take Insert_Local. In
                ' edit mode the old rows were already deleted, so the inserts replace them.
                .cha_RECno = 0
                .cha_fileid = 51

                .cha_tip = 1
                .cha_evrak_tip = 37
                .cha_cari_cins = 4
                .cha_kasa_hizmet = 5  ' Masraf

                .cha_evrakno_seri = txtEvrakSeri.Text
                .cha_evrakno_sira = CLng(txtEvrakSira.Text)

                .cha_kod = Me.sKasaKod

                ' Due date is stored as eight-digit yyyyMMdd text built from the voucher date.
                .cha_vade = Format(Me.dtpTarih.Value.Date, "yyyyMMdd")

                .cha_tarihi = Me.dtpTarih.Value.Date
                ' Line numbers are reassigned from list position starting at 0. This keeps
                ' numbering contiguous after deletions and keeps row 0 as the header FormLoad
                ' reads back.
                .cha_satir_no = i

                .cha_belge_tarih = .cha_tarihi

                ' If no centre object exists, each line keeps whatever centre code it already had.
                If Not IsNothing(cSORUMLULUK_MERKEZLERI) Then
                    .cha_srmrkkodu = cSORUMLULUK_MERKEZLERI.som_kod
                End If

                .cha_d_kur = 1
                .cha_altd_kur = dKur
                .cha_karsid_kur = 1

                .cha_belge_no = "PPC"

                If .cha_RECno = 0 Then
                    .Insert_Local(dbTrans)
                Else
                    .Update_Local()
                End If
            End With

        Next
        dbTrans.Commit()

        Return True

ErrorHandler:
        ' Rollback undoes the delete and any inserts; returning False keeps the form open.
        If Not dbTrans Is Nothing Then dbTrans.Rollback()
        MsgBox("Hata: " & Err.Number & " " & Err.Description)
        Return False
    End Function


    ''' <summary>
    ''' Needs a cash box first. An account is picked in frmHesapSelect and the line is filled in
    ''' frmMasrafFisItem; the pair is appended to both lists only when both dialogs return Ok.
    ''' </summary>
    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEkle.Click
        If Trim((Me.cboKasa.Text)) = "" Then
            MsgBox("Lütfen Kasa Seçiniz!")
            Exit Sub
        End If

        Dim fHesap As New frmHesapSelect
        With fHesap
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then

                Dim f As New frmMasrafFisItem
                With f
                    .cMASRAF_HESAPLARI = fHesap.cMASRAF_HESAPLARI
                    .FormNew()
                    If .Result = MsgBoxResult.Ok Then
                        clCARI_HESAP_HAREKETLERI.Add(.cCARI_HESAP_HAREKETLERI)
                        clMASRAF_HESAPLARI.Add(.cMASRAF_HESAPLARI)
                        RefreshList()
                    End If
                    .Dispose()
                End With
                f = Nothing
            End If
            .Dispose()
        End With
        fHesap = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from both lists and sums cha_meblag into the total label. The first column
    ''' is the 1-based position, which the delete and edit handlers parse back into a list index.
    ''' </summary>
    Private Function RefreshList()
        On Error GoTo Err_Renamed

        Dim i As Integer
        Dim clMasHesap As clsMASRAF_HESAPLARI
        Dim item As ListViewItem
        Dim iCount As Integer
        Dim dTutar As Double

        Me.lwList.Items.Clear()

        For i = 0 To clCARI_HESAP_HAREKETLERI.Count - 1

            ' These new objects are replaced at once by the list entries; only the entries are
            ' displayed.
            clMasHesap = New clsMASRAF_HESAPLARI(True)
            clMasHesap = clMASRAF_HESAPLARI(i)

            cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(False, False, "CARI_HESAP_HAREKETLERI")
            cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI(i)

            iCount = iCount + 1
            item = New ListViewItem()
            ' Position shown is index plus 1, so the third line shows 3.
            item.Text = CStr(i + 1)
            item.SubItems.Add(clMasHesap.his_kod)
            item.SubItems.Add(clMasHesap.his_isim)
            item.SubItems.Add(Format(cCARI_HESAP_HAREKETLERI.cha_meblag, "#,##0.00"))
            item.SubItems.Add(cCARI_HESAP_HAREKETLERI.cha_projekodu)
            item.SubItems.Add(cCARI_HESAP_HAREKETLERI.cha_karsisrmrkkodu)
            Me.lwList.Items.Add(item)

            dTutar = dTutar + cCARI_HESAP_HAREKETLERI.cha_meblag

        Next

        Me.lblToplamTutar.Text = Format(dTutar, "#,##0.00")

        Exit Function

Err_Renamed:

        MsgBox("HATA: " & Err.Number & " " & Err.Description)
    End Function

    Private Sub cmdSorMerkezSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSorMerkezSelect.Click
        On Error GoTo Err_Renamed
        Dim f As New frmSorMerkezSelect
        ' Ensures a centre object exists even if no selection is made; a cancelled selection keeps
        ' the previous centre.
        If IsNothing(cSORUMLULUK_MERKEZLERI) Then cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True, False)
        With f
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cSORUMLULUK_MERKEZLERI = .cSORUMLULUK_MERKEZLERI
                txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI.som_kod & "-" & cSORUMLULUK_MERKEZLERI.som_isim
            End If
            .Dispose()
        End With
        f = Nothing
        Exit Sub
Err_Renamed:
        MsgBox("(cmdSorMerkezSelect) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Stores the code of the selected cash box. It also runs when LoadComboKasalar sets
    ''' SelectedIndex.
    ''' </summary>
    Private Sub cboKasa_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKasa.SelectedIndexChanged
        Dim c As clsCombo = CType(Me.cboKasa.SelectedItem, clsCombo)
        Me.sKasaKod = c.sKod
    End Sub

    ''' <summary>
    ''' Leaves the database untouched; Result tells the caller nothing was saved.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Maps the focused row's number back to a list index (row 3 becomes index 2) and removes that
    ''' index from both lists to keep them aligned. The change reaches the database only when the
    ''' voucher is saved.
    ''' </summary>
    Private Sub cmdSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirSil.Click

        If Me.lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If Not IsNumeric(Me.lwList.FocusedItem.Text) Then
            Exit Sub
        End If
        If (MsgBox("Satır silinecektir! Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Satır Sil?") = MsgBoxResult.Yes) Then
            Dim iFisSatirId As Long
            iFisSatirId = CLng(Me.lwList.FocusedItem.Text)
            iFisSatirId = iFisSatirId - 1
            clCARI_HESAP_HAREKETLERI.RemoveAt(iFisSatirId)
            clMASRAF_HESAPLARI.RemoveAt(iFisSatirId)
            RefreshList()

        End If

    End Sub

    Private Sub cmdSatirDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirDuzelt.Click

        If Me.lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If Not IsNumeric(Me.lwList.FocusedItem.Text) Then
            Exit Sub
        End If

        Dim iFisSatirId As Long
        iFisSatirId = CLng(Me.lwList.FocusedItem.Text)
        iFisSatirId = iFisSatirId - 1

        With New frmMasrafFisItem
            ' The child form gets the list objects themselves, so its edits apply in place without
            ' reinserting them.
            .cCARI_HESAP_HAREKETLERI = clCARI_HESAP_HAREKETLERI(iFisSatirId)
            .cMASRAF_HESAPLARI = clMASRAF_HESAPLARI(iFisSatirId)
            .FormEdit()
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If
            .Dispose()
        End With

        ' Refreshes again whatever the child form returned.
        RefreshList()

    End Sub

    ''' <summary>
    ''' Empty; setup happens in the constructor and in FormNew or FormEdit.
    ''' </summary>
    Private Sub frmMasrafFis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
