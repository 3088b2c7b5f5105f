' Lets the user build, edit, save and print a production slip made of stock movement rows tied to
' a work order. The rows live in four parallel ArrayLists that share one index per row. FormNew or
' FormEdit_UretimFisi fill the lists and header (Load_UretimFisi reads saved rows). Bul and
' SatirDuzelt add or change rows through an item dialog, SatirSil queues removed rows, and
' RefreshDetay redraws the list view after each change. Kaydet validates, converts quantities to
' the main unit and calls Kaydet_UretimFisi, which deletes queued rows, adjusts stock balances,
' writes stock and size rows and can fill a print table for UretimFisi_Yazdir. Load_UretimFisi and
' Kaydet apply inverse unit conversions, so a slip that is loaded and saved unchanged writes back
' the same main-unit quantities.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmFisUretim
    ''' <summary>
    ''' Stays Cancel unless Kaydet completes, where it becomes Ok; a caller can read it after
    ''' ShowDialog returns to learn whether the slip was saved.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' The work order the slip belongs to. IsEmriSelect replaces it on OK, and Load_UretimFisi
    ''' replaces it from the row with line number 0. When saving, its is_Kod fills any row whose
    ''' sth_isemri_gider_kodu is empty.
    ''' </summary>
    Dim cISEMIRLERI As New clsISEMIRLERI(True)
    Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
    Dim AnaEvrakTuru As typAnaEvrakTuru
    Dim EvrakTuru As typEvrakTuru
    Dim _FormType As FormType
    ''' <summary>
    ''' clSTOKLAR, clSTOK_HAREKETLERI, clBEDEN_HAREKETLERI and clBarkodlar are parallel lists: index
    ''' k in each describes the same slip row. Load_UretimFisi, Bul and SatirSil add or remove all
    ''' four in the same order, and code that reads clSTOKLAR(i) beside clSTOK_HAREKETLERI(i) relies
    ''' on that alignment.
    ''' </summary>
    Dim clSTOKLAR As New ArrayList
    Dim clSTOK_HAREKETLERI As New ArrayList
    Dim clBEDEN_HAREKETLERI As New ArrayList
    ''' <summary>
    ''' Holds, per row, the first seven characters of a 13-character barcode that Bul may merge
    ''' later scans into, or an empty string when the row takes no such merges.
    ''' </summary>
    Dim clBarkodlar As New ArrayList
    ''' <summary>
    ''' Row count checked against glb_MaxSatirGiris before Bul appends a row. Load_UretimFisi counts
    ''' only rows with a positive quantity, Bul adds one per appended row, SatirSil takes one away,
    ''' and SatirDuzelt adds one when a zero-quantity row becomes positive.
    ''' </summary>
    Dim SatirCounter As Long
    ''' <summary>
    ''' Main-unit quantities, stock codes, warehouses and movement types of the rows as loaded.
    ''' Kaydet_UretimFisi passes them to StokBakiyeGuncelle with False before it writes the new rows
    ''' with True. The list is created only in Load_UretimFisi and is read only when the first row
    ''' already has a RECno.
    ''' </summary>
    Dim arStokMiktar As ArrayList
    Dim StokMiktar1 As StokMiktar
    ''' <summary>
    ''' Series and sequence the slip had when it was loaded. Kaydet_UretimFisi uses them to find the
    ''' old rows' size entries even after the user has changed the number. A sequence of 0 marks a
    ''' new slip and skips that step.
    ''' </summary>
    Dim oldEvrakSeri As String = ""
    Dim oldEvrakSiraNo As Long = 0
    ''' <summary>
    ''' RECnos of rows removed by SatirSil. They are deleted from the database only when the slip is
    ''' saved; closing the form without saving deletes nothing.
    ''' </summary>
    Dim WillBeDeleted_StokHar As New ArrayList
    Dim WillBeDeleted_BedenHar As New ArrayList
    ''' <summary>
    ''' Set True for the duration of Kaydet and reset to False on each of its exit paths.
    ''' </summary>
    Dim bWorking As Boolean = False
    ''' <summary>
    ''' Seconds spent opening the print query and the load time reported by frmPrintPreview; both
    ''' are recorded by UretimFisi_Yazdir.
    ''' </summary>
    Dim timeLoadUretimFisiQuery As Double = 0
    Dim timeLoadPrintPreview As Double = 0

#Region "FormNew"
    ''' <summary>
    ''' Opens the form for a new slip of the given type. The title gets a trailing asterisk, and the
    ''' series and sequence come from the per-type globals that Kaydet advances after each new save.
    ''' The work order picker and, if configured, the stock picker run before ShowDialog, so the
    ''' user meets those dialogs before the slip form itself. Any other EvrakTuru leaves the number
    ''' boxes as they were.
    ''' </summary>
    Public Sub FormNew(ByVal EvrakTuru_ As typEvrakTuru)
        On Error GoTo Err_Alnebex
        EvrakTuru = EvrakTuru_
        Me.Text = GetEvrakTuru(EvrakTuru) & "*"
        AnaEvrakTuru = GetAnaEvrakTuru(EvrakTuru)
        Select Case EvrakTuru
            Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                txtEvrakSeri.Text = glb_UrunGirisGuncelSeriNo
                txtEvrakSira.Text = glb_UrunGirisGuncelSira
            Case typEvrakTuru.IsEmirleri_UretimeCikisFisi
                txtEvrakSeri.Text = glb_UretimeCikisGuncelSeriNo
                txtEvrakSira.Text = glb_UretimeCikisGuncelSira
        End Select
        IsEmriSelect()
        StokSec()
        _FormType = FormType._New
        Me.ShowDialog()
        Exit Sub
Err_Alnebex:
        MsgBox("(FormNew) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub StokSec()
        ' When this setting is 1, a new slip starts the add-row flow at once: cmdEkle_Click clears
        ' the barcode box and calls Bul(False).
        If glb_bStkScmEkraniAcilistaGetir = 1 Then
            cmdEkle_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Shows the work order picker. On OK, the picked order replaces cISEMIRLERI and fills
    ''' txtIsEmri; on any other result, the current order and text stay. SyntaxCheck later refuses a
    ''' product entry slip whose order has no is_RECno above 0.
    ''' </summary>
    Private Function IsEmriSelect()
        On Error GoTo Err_Alnebex
        Dim fSelect As New frmIsEmirleriSelect
        With fSelect
            .FormSelect()
            If .Result = MsgBoxResult.Ok Then
                cISEMIRLERI = .cISEMIRLERI
                txtIsEmri.Text = cISEMIRLERI.is_Kod & " - " & cISEMIRLERI.is_Ismi
            End If
            .Dispose()
        End With
        fSelect = Nothing
        Exit Function
Err_Alnebex:
        MsgBox("(SevkAdresiSec) HELL" & Err.Number & " " & Err.Description)
    End Function

#End Region

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Me.Close()
    End Sub

    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        ' The form closes only when Kaydet returns True. After a declined confirmation, a failed
        ' check or a failed write, it stays open with its rows.
        If Kaydet() Then
            Me.Close()
        Else
        End If
    End Sub

    ''' <summary>
    ''' The order matters: confirm, validate, show the wait panel, convert quantities, write the
    ''' slip (queued rows are deleted once the number check passes), then advance the number
    ''' counter. The function returns True only
    ''' after Kaydet_UretimFisi succeeds. Every other exit returns False and the form stays open.
    ''' </summary>
    Private Function Kaydet() As Boolean
        On Error GoTo Err_Alnebex
        bWorking = True
        If MsgBox("Kaydetmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Kaydet?") <> MsgBoxResult.Yes Then
            GoTo Exit_Kaydet
        End If
        'Syntax kontrolü yapılıyor.
        If SyntaxCheck() = False Then
            GoTo Exit_Kaydet
        End If
        ' The wait panel covers the whole form while rows are written, and DoEvents lets it paint
        ' before the long work starts. Kaydet_UretimFisi advances the progress bars that are reset
        ' here.
        With panelWait
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        lblWait2.Text = ""
        System.Windows.Forms.Application.DoEvents()
        ' These locals serve only as cursors over the lists; the loop reassigns each from
        ' clSTOK_HAREKETLERI(k) and clSTOKLAR(k).
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim cSTOKLAR As New clsSTOKLAR(True, False)
        Dim iRet() As Integer = New Integer(10) {}
        'Miktarlar ana birime çevriliyor.
        Dim k As Long
        Dim BirimKatsayi As Double
        ' The quantities as typed, put back when the save stops, so that saving again converts
        ' them only once.
        Dim orjMiktar(clSTOK_HAREKETLERI.Count - 1) As Double
        For k = 0 To clSTOK_HAREKETLERI.Count - 1
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(k)
            cSTOKLAR = clSTOKLAR(k)
            orjMiktar(k) = cSTOK_HAREKETLERI.sth_miktar
            With cSTOK_HAREKETLERI
                ' Picks the conversion factor of the row's unit pointer; 1 to 4 select that unit
                ' and anything else falls back to unit 1. A positive factor divides, so 24 with
                ' factor 12 becomes 2. A negative factor multiplies by its absolute value, so 2
                ' with factor -12 becomes 24. A factor of 0 leaves the quantity as typed.
                ' Load_UretimFisi applies the inverse of each case.
                Select Case .sth_birim_pntr
                    Case 1
                        BirimKatsayi = cSTOKLAR.sto_birim1_katsayi
                    Case 2
                        BirimKatsayi = cSTOKLAR.sto_birim2_katsayi
                    Case 3
                        BirimKatsayi = cSTOKLAR.sto_birim3_katsayi
                    Case 4
                        BirimKatsayi = cSTOKLAR.sto_birim4_katsayi
                    Case Else
                        BirimKatsayi = cSTOKLAR.sto_birim1_katsayi
                End Select
                If BirimKatsayi > 0 Then
                    .sth_miktar = .sth_miktar / BirimKatsayi
                ElseIf BirimKatsayi < 0 Then
                    .sth_miktar = .sth_miktar * -1 * BirimKatsayi
                End If
            End With
            ' The ten sth_isk_mas fields are set to 1 on every row, overriding whatever the item
            ' dialog left in them, before anything is written.
            cSTOK_HAREKETLERI.sth_isk_mas1 = 1
            cSTOK_HAREKETLERI.sth_isk_mas2 = 1
            cSTOK_HAREKETLERI.sth_isk_mas3 = 1
            cSTOK_HAREKETLERI.sth_isk_mas4 = 1
            cSTOK_HAREKETLERI.sth_isk_mas5 = 1
            cSTOK_HAREKETLERI.sth_isk_mas6 = 1
            cSTOK_HAREKETLERI.sth_isk_mas7 = 1
            cSTOK_HAREKETLERI.sth_isk_mas8 = 1
            cSTOK_HAREKETLERI.sth_isk_mas9 = 1
            cSTOK_HAREKETLERI.sth_isk_mas10 = 1
            clSTOK_HAREKETLERI(k) = cSTOK_HAREKETLERI
        Next
        ' Writing happens only in the UretimFisi branch; the number counter and return steps after
        ' this block run for any type.
        Select Case GetAnaEvrakTuru(EvrakTuru)
            Case typAnaEvrakTuru.UretimFisi
                If Not Kaydet_UretimFisi() Then
                    For k = 0 To clSTOK_HAREKETLERI.Count - 1
                        CType(clSTOK_HAREKETLERI(k), clsSTOK_HAREKETLERI).sth_miktar = orjMiktar(k)
                    Next
                    GoTo Exit_Kaydet
                End If
        End Select
        ' Only a new slip advances the counters. The next sequence is the saved one plus one
        ' (saving 41 stores 42), and the series is kept as typed. Both go into globals and are
        ' persisted with SaveSetting, so the next FormNew starts from them. Editing an existing
        ' slip leaves them untouched.
        If _FormType = FormType._New Then
            Select Case EvrakTuru
                Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                    glb_UrunGirisGuncelSira = CLng(txtEvrakSira.Text) + 1
                    glb_UrunGirisGuncelSeriNo = txtEvrakSeri.Text
                    SaveSetting("glb_UrunGirisGuncelSira", glb_UrunGirisGuncelSira)
                    SaveSetting("glb_UrunGirisGuncelSeriNo", glb_UrunGirisGuncelSeriNo)
                Case typEvrakTuru.IsEmirleri_UretimeCikisFisi
                    glb_UretimeCikisGuncelSira = CLng(txtEvrakSira.Text) + 1
                    glb_UretimeCikisGuncelSeriNo = txtEvrakSeri.Text
                    SaveSetting("glb_UretimeCikisGuncelSira", glb_UretimeCikisGuncelSira)
                    SaveSetting("glb_UretimeCikisGuncelSeriNo", glb_UretimeCikisGuncelSeriNo)
            End Select
        End If
        bWorking = False
        Result = MsgBoxResult.Ok
        System.Windows.Forms.Application.DoEvents()
        Return True
Exit_Kaydet:
        panelWait.Visible = False
        bWorking = False
        Exit Function
Err_Alnebex:
        ' An unexpected error hides the wait panel, reports the error and returns False, so the
        ' form stays open.
        panelWait.Visible = False
        bWorking = False
        MsgBox("(cmdKaydet) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns True only when every check passes; each failed check shows a message and leaves
    ''' through Exit Function, which returns the default False. The sequence must be numeric only
    ''' while its box is editable, and at least one row is needed. A product entry slip also needs a
    ''' work order, and Tarih_kontrol has the last word on the date.
    ''' </summary>
    Private Function SyntaxCheck() As Boolean
        On Error GoTo Err_Alnebex
        If txtEvrakSira.ReadOnly = False Then
            If Not IsNumeric(txtEvrakSira.Text) Then
                MsgBox("Evrak sıra numarası sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If
        If clSTOK_HAREKETLERI.Count <= 0 Then
            MsgBox("Hiç kayıt girilmemiş!", MsgBoxStyle.Information)
            Exit Function
        End If
        Select Case EvrakTuru
            Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                If cISEMIRLERI.is_RECno <= 0 Then
                    MsgBox("Lütfen İŞ EMRİ seçiniz!", MsgBoxStyle.Information)
                    Exit Function
                End If
        End Select
        If Not Tarih_kontrol(dtTarih.Value.Day, dtTarih.Value.Month, dtTarih.Value.Year) Then
            Exit Function
        End If
        Return True
Err_Alnebex:
        MsgBox("(SyntaxCheck) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Writes the slip in phases shown on ProgressBar1 from 1 to 9: prepare rows, check the number
    ''' for duplicates, delete queued rows, reverse old stock balances, clear old size rows, write
    ''' each stock row with its size row while gathering print data, then fill totals and print. It
    ''' returns False on a duplicate number or on an error before the rows are written. It returns
    ''' True once the write loop finishes, even if the printing that follows fails.
    ''' </summary>
    Private Function Kaydet_UretimFisi() As Boolean
        On Error GoTo Err_Alnebex
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim cEVRAK_ACIKLAMALARI As New clsEVRAK_ACIKLAMALARI(True)
        Dim cItemList As clsItemList
        Dim i As Long
        Dim VergiNum As Double
        Dim bFoundGroup As Boolean = False
        Dim StrBedenNo As String
        Dim StrRenkNo As String
        Dim cmDetay As New SqlCeCommand
        Dim SatirNo As Long = 0
        Dim AraToplam As Double = 0
        Dim NetToplam As Double = 0
        Dim ToplamMasraf As Double = 0
        Dim ToplamVergi0 As Double = 0
        Dim ToplamVergi1 As Double = 0
        Dim ToplamVergi2 As Double = 0
        Dim ToplamVergi3 As Double = 0
        Dim ToplamVergi4 As Double = 0
        Dim ToplamVergi5 As Double = 0
        Dim ToplamVergi6 As Double = 0
        Dim ToplamVergi7 As Double = 0
        Dim ToplamVergi8 As Double = 0
        Dim ToplamVergi9 As Double = 0
        Dim ToplamVergi10 As Double = 0
        Dim GenelToplamVergi As Double = 0
        Dim Personel As String = ""
        Dim BirimFiyat As Double
        Dim Miktar As Double
        Dim Toplam As Double
        Dim Vergi As Double
        Dim Birim As String
        Dim cmSelect As New SqlCeCommand
        Dim drSelect As SqlCeDataReader
        Dim cmSelect_Online As New SqlClient.SqlCommand
        Dim qLoadScreen As Boolean = False
        Dim Barkod As String = ""
        Dim TMiktar As Double = 0
        Dim Matrah_RenkBedenGrupla As Double = 0
        Dim Toplam_RenkBedenGrupla As Double = 0
        Dim arRenkBedenGrupla As New ArrayList
        Dim bGrupla As Boolean = False
        Dim j As Integer
        Dim bFoundRenkBedenGrupla As Boolean = False

        cmDetay.Connection = dbConnCE

        ' Printing is offered only when the restriction setting is anything but "0". If
        ' Create_tmpUretimFisiPrint fails, the slip is still saved but not printed.
        If GetSetting("kisit_UretimFisYazdirma", "") <> "0" Then
            If MsgBox("Kaydedildikten sonra yazdırılsın mı?", MsgBoxStyle.YesNo, "Yazdır?") = vbYes Then
                qLoadScreen = True
                If Create_tmpUretimFisiPrint() = False Then
                    qLoadScreen = False
                End If
            End If
        End If

        ' Here bGrupla means balance upkeep: with the setting at "1", StokBakiyeGuncelle is called
        ' for both the old and the new rows.
        If GetSetting("frmGuncelle.StokBakiye", "") = "1" Then
            bGrupla = True
        Else
            bGrupla = False
        End If

        ' The maximum changes only for two or more rows, so a single-row slip keeps the bar's
        ' previous maximum, and the value 0 still fits within it.
        If clSTOK_HAREKETLERI.Count - 1 > 0 Then
            ProgressBar2.Maximum = clSTOK_HAREKETLERI.Count - 1
        End If

        ProgressBar1.Maximum = 9
        ProgressBar1.Value = 1
        System.Windows.Forms.Application.DoEvents()
        ' First pass: runs Sekille_STOK_HAREKETLERI on each row and notes whether any stock tracks
        ' size or colour. That single flag later decides, for the whole slip, whether size rows
        ' are written and whether the old slip's size rows are deleted.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            ProgressBar2.Value = i
            System.Windows.Forms.Application.DoEvents()
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(i)
            cSTOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, cSTOK_HAREKETLERI)
            If CType(clSTOKLAR(i), clsSTOKLAR).sto_bedenli_takip <> 0 Or CType(clSTOKLAR(i), clsSTOKLAR).sto_renkDetayli <> 0 Then
                bFoundRenkBedenGrupla = True
            End If
        Next i
        ProgressBar2.Value = 0
        ProgressBar1.Value = 2
        System.Windows.Forms.Application.DoEvents()

        ' The alternative currency rate later divides each row's cost. A rate of 0 becomes 1, so
        ' the division keeps the main-unit cost instead of failing.
        Dim DovizKuru As Double = GetDovizKuru(glb_AlternatifDovizNo, CType(AktifDovizTuru, CalismaDovizTuru))
        If DovizKuru = 0 Then
            DovizKuru = 1
        End If

        Dim cmCounter As New SqlCeCommand
        cmCounter.Connection = dbConnCE

        cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(0)
        cSTOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, cSTOK_HAREKETLERI)
        ' The duplicate check runs for a new slip (first row without a RECno) or when the series
        ' or sequence was changed; an edited slip keeping its own number would otherwise count its
        ' own rows. For example, renumbering slip 41 to 42 counts existing rows with sequence 42.
        ' If any exist, it stops before anything is deleted or written.
        If cSTOK_HAREKETLERI.sth_RECno = 0 Or cSTOK_HAREKETLERI.sth_evrakno_seri <> txtEvrakSeri.Text Or cSTOK_HAREKETLERI.sth_evrakno_sira <> CLng(txtEvrakSira.Text) Then
            cmCounter.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STOK_HAREKETLERI WHERE sth_evraktip= " & cSTOK_HAREKETLERI.sth_evraktip & _
                                                                            " AND  sth_evrakno_seri=@EvrakSeri" & _
                                                                            " AND sth_evrakno_sira = " & CLng(txtEvrakSira.Text)
            cmCounter.Parameters.Clear()
            cmCounter.Parameters.AddWithValue("@EvrakSeri", txtEvrakSeri.Text)
            drSelect = cmCounter.ExecuteReader
            If drSelect.Read Then
                If IfDBNull(drSelect.Item("ToplamKayit"), 0) > 0 Then
                    MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & _
                           "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                    drSelect.Close()
                    Exit Function
                End If
            End If
            drSelect.Close()
        End If

        ' Queued deletions run only after the number check has passed, so a rejected save leaves
        ' them queued for the next attempt. Size rows already marked with bTransfer are not
        ' deleted.
        Dim cmWillDelete As New SqlCeCommand
        cmWillDelete.Connection = dbConnCE
        Select Case GetAnaEvrakTuru(EvrakTuru)
            Case typAnaEvrakTuru.UretimFisi
                For i = 0 To WillBeDeleted_StokHar.Count - 1
                    cmWillDelete.CommandText = "DELETE FROM STOK_HAREKETLERI WHERE sth_RECno = " & WillBeDeleted_StokHar(i)
                    cmWillDelete.ExecuteNonQuery()
                Next
        End Select
        For j = 0 To WillBeDeleted_BedenHar.Count - 1
            cmWillDelete.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE bTransfer=0 AND BdnHar_RECno = " & WillBeDeleted_BedenHar(j)
            cmWillDelete.ExecuteNonQuery()
        Next
        cmWillDelete.Dispose()

        ProgressBar1.Value = 3
        System.Windows.Forms.Application.DoEvents()
        ' Reverses the balances of the rows as they were loaded (last argument False) before the
        ' write loop adds the new ones (True). An edited slip's effect on stock is therefore
        ' replaced rather than counted twice. A new slip has RECno 0 on its first row and skips
        ' this, so arStokMiktar, which only Load_UretimFisi creates, is not read.
        If bGrupla = True Then
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(0)
            If cSTOK_HAREKETLERI.sth_RECno <> 0 Then
                If arStokMiktar.Count - 1 > 0 Then
                    ProgressBar2.Maximum = arStokMiktar.Count - 1
                End If
                For j = 0 To arStokMiktar.Count - 1
                    ProgressBar2.Value = j
                    System.Windows.Forms.Application.DoEvents()
                    StokMiktar1 = arStokMiktar(j)
                    ' Rows with sth_tip 2 touch two warehouses: the exit warehouse with type 2 and
                    ' the entry warehouse with type 0. Other types touch only the exit warehouse.
                    ' The write loop below follows the same rule for the new amounts.
                    If StokMiktar1.sth_tip = 2 Then
                        StokBakiyeGuncelle(StokMiktar1.dep_no_kaynak, StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                        StokMiktar1.sth_tip = 0
                        StokBakiyeGuncelle(StokMiktar1.dep_no_hedef, StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                    Else
                        StokBakiyeGuncelle(StokMiktar1.dep_no_kaynak, StokMiktar1.sto_kod, StokMiktar1.sth_tip, StokMiktar1.sto_miktar, False)
                    End If
                Next j
            End If
        End If
        ProgressBar2.Value = 0
        ProgressBar1.Value = 4
        System.Windows.Forms.Application.DoEvents()
        ' When an edited slip has no size- or colour-tracked stock left, the 'S' size rows tied to
        ' any stock row under the old series and sequence are removed. The query combines the
        ' first row's sth_evraktip with oldEvrakSeri and oldEvrakSiraNo, so it finds the rows
        ' under the number they had before this save.
        If oldEvrakSiraNo > 0 And bFoundRenkBedenGrupla = False Then
            cmCounter.CommandText = "DELETE FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno IN (SELECT sth_RecNo FROM STOK_HAREKETLERI WHERE sth_evraktip= " & cSTOK_HAREKETLERI.sth_evraktip & _
                                                                                 " AND  sth_evrakno_seri=@EvrakSeri" & _
                                                                                 " AND sth_evrakno_sira = " & oldEvrakSiraNo & ")"
            cmCounter.Parameters.Clear()
            cmCounter.Parameters.AddWithValue("@EvrakSeri", If(oldEvrakSeri, ""))
            cmCounter.ExecuteNonQuery()
        End If
        ProgressBar1.Value = 5
        System.Windows.Forms.Application.DoEvents()
        ProgressBar1.Value = 6
        System.Windows.Forms.Application.DoEvents()
        If clSTOK_HAREKETLERI.Count - 1 > 0 Then
            ProgressBar2.Maximum = clSTOK_HAREKETLERI.Count - 1
        End If
        ' Second pass writes each row. The header values from the form (date, series, sequence,
        ' work order) are copied into every row here, so a change on the form updates all rows at
        ' once.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            ProgressBar2.Value = i
            System.Windows.Forms.Application.DoEvents()
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(i)
            cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(i)
            cSTOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, cSTOK_HAREKETLERI)
            With cSTOK_HAREKETLERI
                .sth_satirno = i
                .sth_fat_recid_dbcno = 0
                .sth_fat_recid_recno = 0
                .sth_cari_kodu = ""
                .sth_tarih = dtTarih.Value.Date
                .sth_belge_tarih = .sth_tarih
                .sth_evrakno_seri = txtEvrakSeri.Text
                .sth_evrakno_sira = CLng(txtEvrakSira.Text)
                .sth_malkbl_sevk_tarihi = .sth_tarih
                ' The last update time is the slip date plus the current hour, minute and second:
                ' a slip dated at midnight of some day and saved at 14:05:09 gets that day at
                ' 14:05:09.
                .sth_lastup_date = .sth_tarih
                .sth_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_lastup_date)
                .sth_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_lastup_date)
                .sth_lastup_date = DateAdd(DateInterval.Second, Now.Second, .sth_lastup_date)
                ' Tax and the six discount fields are zeroed on every row, so the tax figures
                ' gathered for printing below stay 0 for the rows written here.
                .sth_vergi = 0
                .sth_iskonto1 = 0
                .sth_iskonto2 = 0
                .sth_iskonto3 = 0
                .sth_iskonto4 = 0
                .sth_iskonto5 = 0
                .sth_iskonto6 = 0
                .sth_kur_tarihi = DateSerial(1899, 12, 30)
                .sth_har_doviz_kuru = 1
                .sth_alt_doviz_kuru = DovizKuru
                .sth_stok_doviz_kuru = 1
                .sth_fis_tarihi = DateSerial(1899, 12, 30)
                .sth_adres_no = 1
                .sth_vardiya_tarihi = DateSerial(1899, 12, 30)
                .sth_belge_no = glb_sBelgeNo
                .sth_fileid = 16
                ' Only a row without its own work order code takes the slip's code; rows that
                ' already carry one keep it.
                If .sth_isemri_gider_kodu = "" Then
                    .sth_isemri_gider_kodu = cISEMIRLERI.is_Kod
                End If
                ' Cost is the amount plus both expense fields, and the alternative cost divides it
                ' by the rate found above: 100 + 5 + 0 with a rate of 35 gives 105 and 3.
                .sth_maliyet_ana = .sth_tutar + .sth_masraf1 + .sth_masraf2
                .sth_maliyet_alternatif = .sth_maliyet_ana / DovizKuru
                .sth_maliyet_orjinal = .sth_maliyet_ana
                If .sth_evraktip = 12 Then
                    .sth_halrehfiyati = .sth_tutar
                End If
                If bGrupla = True Then
                    If .sth_tip = 2 Then
                        StokBakiyeGuncelle(cSTOK_HAREKETLERI.sth_cikis_depo_no, .sth_stok_kod, .sth_tip, .sth_miktar, True)
                        StokBakiyeGuncelle(cSTOK_HAREKETLERI.sth_giris_depo_no, .sth_stok_kod, 0, .sth_miktar, True)
                    Else
                        StokBakiyeGuncelle(cSTOK_HAREKETLERI.sth_cikis_depo_no, .sth_stok_kod, .sth_tip, .sth_miktar, True)
                    End If
                End If
                ' A row with no RECno is new and is inserted, with a creation time built the same
                ' way as the update time; any other row updates its existing record.
                If .sth_RECno = 0 Then
                    .sth_create_date = .sth_tarih
                    .sth_create_date = DateAdd(DateInterval.Hour, Now.Hour, .sth_create_date)
                    .sth_create_date = DateAdd(DateInterval.Minute, Now.Minute, .sth_create_date)
                    .sth_create_date = DateAdd(DateInterval.Second, Now.Second, .sth_create_date)
                    .Insert_Local()
                Else
                    .Update_Local()
                End If
            End With
            ' The size row is written after its stock row so that it picks up the stock row's
            ' sth_RECno at that point. It is saved only when BdnHar_HarGor is above 0, and only
            ' when some row on the slip has size or colour tracking.
            If bFoundRenkBedenGrupla = True Then
                'BEDEN HAREKETLERİ KAYDEDİLİYOR.
                With cBEDEN_HAREKETLERI
                    .BdnHar_DRECid_DBCno = 0
                    .BdnHar_DRECid_RECno = cSTOK_HAREKETLERI.sth_RECno
                    .BdnHar_fileid = 113
                    .BdnHar_Tipi = "S"
                    If .BdnHar_HarGor > 0 Then
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If
                End With
            End If
            If qLoadScreen Then
                ' Only rows with a positive quantity reach the print table and the printed totals;
                ' rows with zero or negative quantities are saved but not printed.
                If cSTOK_HAREKETLERI.sth_miktar > 0 Then
                    StrBedenNo = ""
                    StrRenkNo = ""
                    If bFoundRenkBedenGrupla = True Then
                        If CType(clSTOKLAR(i), clsSTOKLAR).sto_bedenli_takip <> 0 Or CType(clSTOKLAR(i), clsSTOKLAR).sto_renkDetayli <> 0 Then
                            ' BdnHar_BedenNo packs size and colour into one number: size =
                            ' (value - 1) Mod 40 + 1, colour = (value - 1) \ 40 + 1. For 85 that gives
                            ' size 5 and colour 3. RefreshDetay decodes it the same way, so change
                            ' both together.
                            Dim BedenNo As Long = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40) + 1
                            Dim RenkNo As Long = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40) + 1
                            If CType(clSTOKLAR(i), clsSTOKLAR).sto_bedenli_takip <> 0 Then
                                StrBedenNo = GetBedenKirilim(CType(clSTOKLAR(i), clsSTOKLAR).sto_beden_kodu, BedenNo)
                            End If
                            If CType(clSTOKLAR(i), clsSTOKLAR).sto_renkDetayli <> 0 Then
                                StrRenkNo = GetRenkKirilim(CType(clSTOKLAR(i), clsSTOKLAR).sto_renk_kodu, RenkNo)
                            End If
                        End If
                    End If
                    ' The unit name follows the same pointer rule as the conversion: 1 to 4 pick
                    ' that unit, and anything else picks unit 1.
                    Select Case cSTOK_HAREKETLERI.sth_birim_pntr
                        Case 1
                            Birim = CType(clSTOKLAR(i), clsSTOKLAR).sto_birim1_ad
                        Case 2
                            Birim = CType(clSTOKLAR(i), clsSTOKLAR).sto_birim2_ad
                        Case 3
                            Birim = CType(clSTOKLAR(i), clsSTOKLAR).sto_birim3_ad
                        Case 4
                            Birim = CType(clSTOKLAR(i), clsSTOKLAR).sto_birim4_ad
                        Case Else
                            Birim = CType(clSTOKLAR(i), clsSTOKLAR).sto_birim1_ad
                    End Select
                    SatirNo += 1
                    Barkod = cSTOK_HAREKETLERI.sth_aciklama
                    Vergi = cSTOK_HAREKETLERI.sth_vergi
                    VergiNum = 0

                    Dim iVergi As Long
                    ' The tax percent comes from the first glb_VergiList entry whose vergino
                    ' equals the row's tax pointer; with no match it stays 0.
                    For iVergi = 0 To glb_VergiList.Count - 1
                        If CType(glb_VergiList(iVergi), clsVergi).vergino = cSTOK_HAREKETLERI.sth_vergi_pntr Then
                            VergiNum = CType(glb_VergiList(iVergi), clsVergi).yuzde
                            Exit For
                        End If
                    Next iVergi

                    ' For unit 1, the printed quantity is the converted sth_miktar; otherwise it
                    ' is sth_miktar2. The unit price divides the amount by that quantity and stays
                    ' 0 when the quantity is 0, so an amount of 75 over 3.75 gives 20.
                    If cSTOK_HAREKETLERI.sth_birim_pntr = 1 Then
                        Miktar = cSTOK_HAREKETLERI.sth_miktar
                    Else
                        Miktar = cSTOK_HAREKETLERI.sth_miktar2
                    End If
                    TMiktar += Miktar
                    BirimFiyat = 0
                    If Miktar <> 0 Then
                        BirimFiyat = cSTOK_HAREKETLERI.sth_tutar / Miktar
                    End If

                    ' With print grouping on, rows with the same stock code and unit name merge
                    ' into one print line. Quantity, amount and tax add up, while unit price, tax
                    ' percent and barcode stay those of the first row met. bFoundGroup is reset
                    ' after each merge, so the next row searches anew.
                    If glb_bYazdirmadaRenkBedenGrupla = 1 Then
                        cItemList = New clsItemList
                        For j = 0 To arRenkBedenGrupla.Count - 1
                            cItemList = arRenkBedenGrupla(j)
                            If cItemList.StokKodu = cSTOK_HAREKETLERI.sth_stok_kod And cItemList.Birim = Birim Then
                                cItemList.Miktar += Miktar
                                cItemList.Tutar += cSTOK_HAREKETLERI.sth_tutar
                                cItemList.Vergi += Vergi
                                arRenkBedenGrupla(j) = cItemList
                                bFoundGroup = True
                                Exit For
                            End If
                        Next
                        If bFoundGroup = False Then
                            cItemList = New clsItemList
                            cItemList.StokKodu = cSTOK_HAREKETLERI.sth_stok_kod
                            cItemList.StokIsmi = Replace(CType(clSTOKLAR(i), clsSTOKLAR).sto_isim, "'", " ")
                            cItemList.Miktar = Miktar
                            cItemList.BirimFiyat = BirimFiyat
                            cItemList.Tutar = cSTOK_HAREKETLERI.sth_tutar
                            cItemList.Vergi = Vergi
                            cItemList.Birim = Birim
                            cItemList.VergiYuzde = VergiNum
                            cItemList.Barkod = Barkod
                            arRenkBedenGrupla.Add(cItemList)
                        Else
                            bFoundGroup = False
                        End If
                    Else
                        ' Without grouping, each printed row goes straight into the print table
                        ' with the totals of the rows before it. The UPDATE after the loop
                        ' overwrites those totals on every line with the final ones.
                        cmDetay.CommandText = "INSERT INTO tmpUretimFisiPrint " & _
                                      "                      (SatirNo, Tarih, EvrakSeri, EvrakSira, StokKodu, StokIsmi, RenkKodu, Renk, " & _
                                      "                       BedenKodu, Beden, Miktar, Birim, BirimFiyat, Tutar, " & _
                                      "                      AraToplam, ToplamMasraf, VergiYuzde, Vergi, " & _
                                      "                       ToplamVergi0, ToplamVergi1, ToplamVergi2, ToplamVergi3, ToplamVergi4, ToplamVergi5, ToplamVergi6, ToplamVergi7, ToplamVergi8, ToplamVergi9, " & _
                                      "                       ToplamVergi10, Personel, GirisDepo, CikisDepo,NetToplam,ToplamVergi,TarihSaat,StokProjeKodu,StokProjeAdi,StokAciklama,Barkod,IsEmriNo) VALUES (" & SatirNo & ", " & SQLDateTime(cSTOK_HAREKETLERI.sth_tarih) & _
                                       ", @EvrakSeri, " & cSTOK_HAREKETLERI.sth_evrakno_sira & _
                                       ", @StokKodu, @StokIsmi" & _
                                       ", @RenkKodu, @Renk" & _
                                       ", @BedenKodu, @Beden" & _
                                       ", " & CommaToPoint(Miktar) & ", @Birim" & _
                                       ", " & CommaToPoint(BirimFiyat) & ", " & CommaToPoint(cSTOK_HAREKETLERI.sth_tutar) & ", " & _
                                       " " & CommaToPoint(AraToplam) & ", " & CommaToPoint(ToplamMasraf) & ", " & CommaToPoint(VergiNum) & ", " & CommaToPoint(Vergi) & ", " & _
                                       CommaToPoint(ToplamVergi0) & ", " & CommaToPoint(ToplamVergi1) & ", " & CommaToPoint(ToplamVergi2) & ", " & CommaToPoint(ToplamVergi3) & ", " & CommaToPoint(ToplamVergi4) & ",  " & CommaToPoint(ToplamVergi5) & ", " & CommaToPoint(ToplamVergi6) & ", " & CommaToPoint(ToplamVergi7) & ", " & CommaToPoint(ToplamVergi8) & ", " & CommaToPoint(ToplamVergi9) & ", " & _
                                       CommaToPoint(ToplamVergi10) & ", @Personel, @GirisDepo, @CikisDepo," & _
                                       CommaToPoint(NetToplam) & "," & CommaToPoint(GenelToplamVergi) & "," & SQLDateTime(cSTOK_HAREKETLERI.sth_lastup_date) & ",@StokProjeKodu,'PROJE ADI',@StokAciklama,@Barkod,@IsEmriNo)"
                        cmDetay.Parameters.Clear()
                        cmDetay.Parameters.AddWithValue("@EvrakSeri", If(cSTOK_HAREKETLERI.sth_evrakno_seri, ""))
                        cmDetay.Parameters.AddWithValue("@StokKodu", If(cSTOK_HAREKETLERI.sth_stok_kod, ""))
                        cmDetay.Parameters.AddWithValue("@StokIsmi", If(Replace(CType(clSTOKLAR(i), clsSTOKLAR).sto_isim, "'", " "), ""))
                        cmDetay.Parameters.AddWithValue("@RenkKodu", If(CType(clSTOKLAR(i), clsSTOKLAR).sto_renk_kodu, ""))
                        cmDetay.Parameters.AddWithValue("@Renk", If(StrRenkNo, ""))
                        cmDetay.Parameters.AddWithValue("@BedenKodu", If(CType(clSTOKLAR(i), clsSTOKLAR).sto_beden_kodu, ""))
                        cmDetay.Parameters.AddWithValue("@Beden", If(StrBedenNo, ""))
                        cmDetay.Parameters.AddWithValue("@Birim", If(Birim, ""))
                        cmDetay.Parameters.AddWithValue("@Personel", If(Personel, ""))
                        cmDetay.Parameters.AddWithValue("@GirisDepo", CStr(cSTOK_HAREKETLERI.sth_giris_depo_no))
                        cmDetay.Parameters.AddWithValue("@CikisDepo", CStr(cSTOK_HAREKETLERI.sth_cikis_depo_no))
                        cmDetay.Parameters.AddWithValue("@StokProjeKodu", If(cSTOK_HAREKETLERI.sth_proje_kodu, ""))
                        cmDetay.Parameters.AddWithValue("@StokAciklama", If(cSTOK_HAREKETLERI.sth_aciklama, ""))
                        cmDetay.Parameters.AddWithValue("@Barkod", If(Barkod, ""))
                        cmDetay.Parameters.AddWithValue("@IsEmriNo", If(cISEMIRLERI.is_Kod, ""))
                        cmDetay.ExecuteNonQuery()
                    End If

                    ' Tax is totalled per pointer 0 to 10; a pointer outside that range counts
                    ' only toward GenelToplamVergi.
                    Select Case cSTOK_HAREKETLERI.sth_vergi_pntr
                        Case 0
                            ToplamVergi0 += cSTOK_HAREKETLERI.sth_vergi
                        Case 1
                            ToplamVergi1 += cSTOK_HAREKETLERI.sth_vergi
                        Case 2
                            ToplamVergi2 += cSTOK_HAREKETLERI.sth_vergi
                        Case 3
                            ToplamVergi3 += cSTOK_HAREKETLERI.sth_vergi
                        Case 4
                            ToplamVergi4 += cSTOK_HAREKETLERI.sth_vergi
                        Case 5
                            ToplamVergi5 += cSTOK_HAREKETLERI.sth_vergi
                        Case 6
                            ToplamVergi6 += cSTOK_HAREKETLERI.sth_vergi
                        Case 7
                            ToplamVergi7 += cSTOK_HAREKETLERI.sth_vergi
                        Case 8
                            ToplamVergi8 += cSTOK_HAREKETLERI.sth_vergi
                        Case 9
                            ToplamVergi9 += cSTOK_HAREKETLERI.sth_vergi
                        Case 10
                            ToplamVergi10 += cSTOK_HAREKETLERI.sth_vergi
                    End Select

                    GenelToplamVergi += cSTOK_HAREKETLERI.sth_vergi
                    AraToplam += cSTOK_HAREKETLERI.sth_tutar
                End If
            End If
        Next i
        ProgressBar1.Value = 7
        System.Windows.Forms.Application.DoEvents()
        ProgressBar1.Value = 8
        System.Windows.Forms.Application.DoEvents()
        ' From here on the function returns True: the rows are written, so an error while printing
        ' still reports success to Kaydet.
        Kaydet_UretimFisi = True

        'BASKI İÇİN TEMP TABLO HAZIRLIK YAPILIYOR.
        If qLoadScreen Then
            If glb_bYazdirmadaRenkBedenGrupla = 1 Then
                ' Grouped lines are numbered 1, 2, 3 in the order they were first met. Date,
                ' series, sequence, warehouses, project and description come from
                ' cSTOK_HAREKETLERI, which now holds the last row of the slip.
                For j = 0 To arRenkBedenGrupla.Count - 1
                    cItemList = arRenkBedenGrupla(j)
                    SatirNo = j + 1
                    cmDetay.CommandText = "INSERT INTO tmpUretimFisiPrint " & _
                                "                      (SatirNo, Tarih, EvrakSeri, EvrakSira, StokKodu, StokIsmi, " & _
                                "                      Miktar, Birim, BirimFiyat, Tutar, " & _
                                "                       AraToplam, ToplamMasraf, VergiYuzde, Vergi, " & _
                                "                       ToplamVergi0, ToplamVergi1, ToplamVergi2, ToplamVergi3, ToplamVergi4, ToplamVergi5, ToplamVergi6, ToplamVergi7, ToplamVergi8, ToplamVergi9, " & _
                                "                       ToplamVergi10, Personel, GirisDepo, CikisDepo,NetToplam,ToplamVergi,TarihSaat,StokProjeKodu,StokProjeAdi,StokAciklama,Barkod,IsEmriNo) VALUES (" & SatirNo & ", " & SQLDateTime(cSTOK_HAREKETLERI.sth_tarih) & _
                                 ", @EvrakSeri, " & cSTOK_HAREKETLERI.sth_evrakno_sira & _
                                 ", @StokKodu, @StokIsmi" & _
                                 ", " & CommaToPoint(cItemList.Miktar) & ", @Birim" & _
                                 ", " & CommaToPoint(cItemList.BirimFiyat) & ", " & CommaToPoint(cItemList.Tutar) & ", " & _
                                 " " & CommaToPoint(AraToplam) & ", " & CommaToPoint(ToplamMasraf) & ", " & CommaToPoint(cItemList.VergiYuzde) & ", " & CommaToPoint(cItemList.Vergi) & ", " & _
                                 CommaToPoint(ToplamVergi0) & ", " & CommaToPoint(ToplamVergi1) & ", " & CommaToPoint(ToplamVergi2) & ", " & CommaToPoint(ToplamVergi3) & ", " & CommaToPoint(ToplamVergi4) & ", " & CommaToPoint(ToplamVergi5) & ", " & CommaToPoint(ToplamVergi6) & ", " & CommaToPoint(ToplamVergi7) & ", " & CommaToPoint(ToplamVergi8) & ", " & CommaToPoint(ToplamVergi9) & ", " & _
                                 CommaToPoint(ToplamVergi10) & ", @Personel, @GirisDepo, @CikisDepo," & _
                                 CommaToPoint(NetToplam) & "," & CommaToPoint(GenelToplamVergi) & "," & SQLDateTime(cSTOK_HAREKETLERI.sth_lastup_date) & ",@StokProjeKodu,'PROJE ADI',@StokAciklama,@Barkod,@IsEmriNo)"
                    cmDetay.Parameters.Clear()
                    cmDetay.Parameters.AddWithValue("@EvrakSeri", If(cSTOK_HAREKETLERI.sth_evrakno_seri, ""))
                    cmDetay.Parameters.AddWithValue("@StokKodu", If(cItemList.StokKodu, ""))
                    cmDetay.Parameters.AddWithValue("@StokIsmi", If(cItemList.StokIsmi, ""))
                    cmDetay.Parameters.AddWithValue("@Birim", If(cItemList.Birim, ""))
                    cmDetay.Parameters.AddWithValue("@Personel", If(Personel, ""))
                    cmDetay.Parameters.AddWithValue("@GirisDepo", CStr(cSTOK_HAREKETLERI.sth_giris_depo_no))
                    cmDetay.Parameters.AddWithValue("@CikisDepo", CStr(cSTOK_HAREKETLERI.sth_cikis_depo_no))
                    cmDetay.Parameters.AddWithValue("@StokProjeKodu", If(cSTOK_HAREKETLERI.sth_proje_kodu, ""))
                    cmDetay.Parameters.AddWithValue("@StokAciklama", If(cSTOK_HAREKETLERI.sth_aciklama, ""))
                    cmDetay.Parameters.AddWithValue("@Barkod", If(cItemList.Barkod, ""))
                    cmDetay.Parameters.AddWithValue("@IsEmriNo", If(cISEMIRLERI.is_Kod, ""))
                    cmDetay.ExecuteNonQuery()
                Next j
            End If

            'TOPLAM VE KDV HESAPLAMALARINI YAPTIRIYORUM.
            Matrah_RenkBedenGrupla = AraToplam
            Toplam_RenkBedenGrupla = AraToplam + ToplamMasraf
            ' Net total is base plus tax plus expenses; ToplamMasraf is never changed here, so it
            ' is AraToplam + GenelToplamVergi, e.g. 200 + 0 + 0 = 200. The Matrah column receives
            ' the base plus expenses.
            NetToplam = AraToplam + GenelToplamVergi + ToplamMasraf
            ' The UPDATE has no WHERE clause, so every line in tmpUretimFisiPrint gets the
            ' slip-wide totals and the total printed quantity TMiktar.
            cmDetay.CommandText = "UPDATE tmpUretimFisiPrint " & _
                    " SET AraToplam=" & CommaToPoint(AraToplam) & _
                    ",NetToplam = " & CommaToPoint(NetToplam) & _
                    ",ToplamMasraf=" & CommaToPoint(ToplamMasraf) & _
                    ", ToplamVergi=" & CommaToPoint(GenelToplamVergi) & _
                    ",ToplamVergi0=" & CommaToPoint(ToplamVergi0) & _
                    ",ToplamVergi1=" & CommaToPoint(ToplamVergi1) & _
                    ",ToplamVergi2=" & CommaToPoint(ToplamVergi2) & _
                    ",ToplamVergi3=" & CommaToPoint(ToplamVergi3) & _
                    ",ToplamVergi4=" & CommaToPoint(ToplamVergi4) & _
                    ",ToplamVergi5=" & CommaToPoint(ToplamVergi5) & _
                    ",ToplamVergi6=" & CommaToPoint(ToplamVergi6) & _
                    ",ToplamVergi7=" & CommaToPoint(ToplamVergi7) & _
                    ",ToplamVergi8=" & CommaToPoint(ToplamVergi8) & _
                    ",ToplamVergi9=" & CommaToPoint(ToplamVergi9) & _
                    ",ToplamVergi10=" & CommaToPoint(ToplamVergi10) & _
                    ",Matrah=" & CommaToPoint(Toplam_RenkBedenGrupla) & _
                    ", TMiktar = " & CommaToPoint(TMiktar)
            cmDetay.Parameters.Clear()
            cmDetay.ExecuteNonQuery()
            cmDetay.Dispose()

            Dim fPrint As frmPrintDesigners
            ' When the setting asks for it, the user may pick a report design. The pick replaces
            ' the global report name for this and later prints; cancelling keeps the current one.
            If glb_bRptUretimFisiSorulsun = 1 Then
                fPrint = New frmPrintDesigners
                With fPrint
                    .FormShow(typAnaEvrakTuru.UretimFisi)
                    If .Result = MsgBoxResult.Ok Then
                        glb_RptUretimFisi = .ReportName
                    End If
                    .Dispose()
                End With
            End If
            UretimFisi_Yazdir()
        End If
        ProgressBar1.Value = 9
        System.Windows.Forms.Application.DoEvents()
        Exit Function
Err_Alnebex:
        MsgBox("(Kaydet_UretimFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sends the rows of tmpUretimFisiPrint, in MID order, to the report named by glb_RptUretimFisi
    ''' through frmPrintPreview, with a preview first when glb_bPrintPreview is 1. It does nothing
    ''' for a slip without rows and records how long the query and the form load took.
    ''' </summary>
    Private Sub UretimFisi_Yazdir()
        On Error GoTo Err_Alnebex
        Dim cmSELECT As SqlCeCommand
        Dim drSELECT As SqlCeDataReader
        Dim cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim bPrintPreview As Boolean = False
        If clSTOK_HAREKETLERI.Count = 0 Then
            Exit Sub
        End If
        ' Ticks are 100-nanosecond units, so dividing by 10,000,000 gives seconds; the difference
        ' taken after ExecuteReader is the query time.
        timeLoadUretimFisiQuery = Now.Ticks / 10000000
        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(0)
        cmSELECT = New SqlCeCommand
        cmSELECT.Connection = dbConnCE
        cmSELECT.CommandText = "SELECT * FROM tmpUretimFisiPrint ORDER BY MID"
        If cmSELECT.CommandText = "" Then
            cmSELECT.Dispose()
            MsgBox("AmbarFisi Sorgusunda hata var!")
            Exit Sub
        End If
        drSELECT = cmSELECT.ExecuteReader
        timeLoadUretimFisiQuery = Now.Ticks / 10000000 - timeLoadUretimFisiQuery
        With New frmPrintPreview
            If glb_bPrintPreview = 1 Then
                bPrintPreview = True
            Else
                bPrintPreview = False
            End If
            .FormPrint(glb_RptUretimFisi, drSELECT, True, False, bPrintPreview)
            timeLoadPrintPreview = .timeLoadForm
            .Dispose()
        End With
        ' The reader stays open until the preview form is done with it and is closed only
        ' afterwards.
        drSELECT.Close()
        drSELECT.Dispose()
        cmSELECT.Dispose()
        Exit Sub
Err_Alnebex:
        MsgBox("(cmdYazdir) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


#Region "Detay"
    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEkle.Click
        ' The Add button clears the barcode box first, so Bul's fallback passes an empty code to
        ' the item dialog. It also passes False, which lets serial selection repeat Bul
        ' afterwards.
        txtBarcode.Text = ""
        Bul(False)
    End Sub
    Private Sub cmdBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBul.Click
        ' Search, also triggered by Enter in the barcode box, passes True, which keeps Bul from
        ' reopening itself at the end.
        Bul(True)
    End Sub

#Region "FormEdit"

    ''' <summary>
    ''' Opens an existing slip by the RECno of any one of its rows. Load_UretimFisi fills the lists
    ''' and header; if it fails, the form is not shown. When the first row has bTransfer 1, the save
    ''' button is disabled, so changes can be viewed but not stored.
    ''' </summary>
    Public Sub FormEdit_UretimFisi(ByVal sth_RECno As Long)
        On Error GoTo Err_Alnebex
        _FormType = FormType._Edit

        If Load_UretimFisi(sth_RECno) = False Then
            MsgBox("Fiş yüklenemedi!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Me.Text = GetEvrakTuru(EvrakTuru)

        Select Case EvrakTuru
            Case typEvrakTuru.IsEmirleri_UrunGirisFisi
            Case typEvrakTuru.IsEmirleri_UretimeCikisFisi

        End Select
        If clSTOK_HAREKETLERI.Count > 0 Then
            If CType(clSTOK_HAREKETLERI(0), clsSTOK_HAREKETLERI).bTransfer = 1 Then
                cmdKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
            End If
        End If
        Me.ShowDialog()
        Exit Sub
Err_Alnebex:
        MsgBox("(FormEdit_AmbarFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Function Load_UretimFisi(ByVal sth_RECno As Long) As Boolean
        On Error GoTo Err_Alnebex
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim cmBedenHar As SqlCeCommand
        Dim drBedenHar As SqlCeDataReader
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim cSTOKLAR As New clsSTOKLAR(True, False)
        Dim cmSELECT As SqlCeCommand
        Dim drSELECT As SqlCeDataReader
        Dim cmDetay As SqlCeCommand
        Dim drDetay As SqlCeDataReader
        Dim cmSELECT_Online As New SqlClient.SqlCommand
        Dim drSELECT_Online As SqlClient.SqlDataReader
        Dim cmISEMRI As New SqlClient.SqlCommand
        Dim drISEMRI As SqlClient.SqlDataReader
        Dim bConnected As Boolean
        Dim i As Long
        Dim IsEmriNo As Long
        Dim MiktarBirimKatsayisi As Double

        arStokMiktar = New ArrayList
        StokMiktar1 = New StokMiktar

        ' A remote connection opened here for online stock cards or work orders is closed at the
        ' end, and only if this method opened it.
        If glb_OnlineStokKartlari = 1 Or glb_OnlineIsEmri = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                bConnected = True
            End If
        End If

        cSTOK_HAREKETLERI.sth_RECno = sth_RECno
        If cSTOK_HAREKETLERI.Select_Local = False Then
            Exit Function
        End If
        'EvrakTuru
        EvrakTuru = GetEvrakTuru_STOK_HAREKET(cSTOK_HAREKETLERI.sth_tip, cSTOK_HAREKETLERI.sth_cins, cSTOK_HAREKETLERI.sth_normal_iade, cSTOK_HAREKETLERI.sth_evraktip, -1)
        'AnaEvrakTuru
        AnaEvrakTuru = typAnaEvrakTuru.UretimFisi

        cmDetay = New SqlCeCommand
        cmDetay.Connection = dbConnCE
        cmDetay.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip = " & cSTOK_HAREKETLERI.sth_evraktip & _
                                " AND sth_evrakno_seri = @EvrakSeri" & _
                                " AND sth_evrakno_sira = " & cSTOK_HAREKETLERI.sth_evrakno_sira & _
                                " ORDER BY sth_satirno"
        cmDetay.Parameters.AddWithValue("@EvrakSeri", If(cSTOK_HAREKETLERI.sth_evrakno_seri, ""))
        drDetay = cmDetay.ExecuteReader
        Do While drDetay.Read
            cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            cSTOKLAR = New clsSTOKLAR(True, False)
            If drDetay.Item("sth_RECno") <> 0 Then
                cSTOK_HAREKETLERI.sth_RECno = drDetay.Item("sth_RECno")
                cSTOK_HAREKETLERI.Select_Local()
                ' Rows saved without a unit pointer are treated as unit 1, so the conversion and
                ' print code always find a unit.
                If cSTOK_HAREKETLERI.sth_birim_pntr = 0 Then
                    cSTOK_HAREKETLERI.sth_birim_pntr = 1
                End If
                ' The quantity recorded here is still in the main unit, before the conversion
                ' below, which is the amount StokBakiyeGuncelle later reverses.
                StokMiktar1.sto_miktar = cSTOK_HAREKETLERI.sth_miktar
                StokMiktar1.sto_kod = cSTOK_HAREKETLERI.sth_stok_kod
                StokMiktar1.dep_no_kaynak = cSTOK_HAREKETLERI.sth_cikis_depo_no
                StokMiktar1.dep_no_hedef = cSTOK_HAREKETLERI.sth_giris_depo_no
                StokMiktar1.sth_tip = cSTOK_HAREKETLERI.sth_tip
                arStokMiktar.Add(StokMiktar1)
                If cSTOK_HAREKETLERI.sth_miktar > 0 Then
                    SatirCounter += 1
                End If

                ' Stock cards come from the local table or, with online stock cards, from the
                ' remote server. When no card matches, an empty clsSTOKLAR is still added, so the
                ' lists stay aligned.
                If glb_OnlineStokKartlari = 0 Then
                    cmSELECT = New SqlCeCommand
                    cmSELECT.Connection = dbConnCE
                    cmSELECT.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @StokKodu"
                    cmSELECT.Parameters.AddWithValue("@StokKodu", If(cSTOK_HAREKETLERI.sth_stok_kod, ""))
                    drSELECT = cmSELECT.ExecuteReader
                    If drSELECT.Read Then
                        cSTOKLAR.sto_RECno = drSELECT.Item("sto_RECno")
                        cSTOKLAR.Select_Local()
                    End If
                    drSELECT.Close()
                    drSELECT.Dispose()
                    cmSELECT.Dispose()
                Else
                    cmSELECT_Online = New SqlClient.SqlCommand
                    cmSELECT_Online.Connection = dbConn
                    cmSELECT_Online.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @StokKodu"
                    cmSELECT_Online.Parameters.AddWithValue("@StokKodu", If(cSTOK_HAREKETLERI.sth_stok_kod, ""))
                    drSELECT_Online = cmSELECT_Online.ExecuteReader
                    If drSELECT_Online.Read Then
                        cSTOKLAR.sto_RECno = drSELECT_Online.Item("sto_RECno")
                        drSELECT_Online.Close()
                        cSTOKLAR.Select_Online()
                    Else
                        drSELECT_Online.Close()
                    End If
                End If

                ' Only size- or colour-tracked stocks look for a size row, and only the first 'S'
                ' row pointing at this stock row is taken. Other rows keep an empty
                ' clsBEDEN_HAREKETLERI.
                If cSTOKLAR.sto_bedenli_takip <> 0 Or cSTOKLAR.sto_renkDetayli <> 0 Then
                    'BEDEN_HAREKETLERI YÜKLENİYOR.
                    cmBedenHar = New SqlCeCommand
                    cmBedenHar.Connection = dbConnCE
                    cmBedenHar.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & cSTOK_HAREKETLERI.sth_RECno
                    drBedenHar = cmBedenHar.ExecuteReader
                    If drBedenHar.Read Then
                        cBEDEN_HAREKETLERI.BdnHar_RECno = drBedenHar.Item("BdnHar_RECno")
                        cBEDEN_HAREKETLERI.Select_Local(False)
                    End If
                    drBedenHar.Close()
                    drBedenHar.Dispose()
                    cmBedenHar.Dispose()
                End If

                If cSTOK_HAREKETLERI.sth_satirno = 0 Then
                    cISEMIRLERI = New clsISEMIRLERI(True)
                    If cSTOK_HAREKETLERI.sth_isemri_gider_kodu <> "" Then
                        If glb_OnlineIsEmri = 1 Then
                            cmISEMRI = New SqlClient.SqlCommand
                            cmISEMRI.Connection = dbConn
                            cmISEMRI.CommandText = "SELECT is_RECno FROM ISEMIRLERI WHERE is_Kod = @IsEmriKodu "
                            cmISEMRI.Parameters.AddWithValue("@IsEmriKodu", cSTOK_HAREKETLERI.sth_isemri_gider_kodu)
                            drISEMRI = cmISEMRI.ExecuteReader
                            If drISEMRI.Read Then
                                IsEmriNo = drISEMRI.Item("is_RECno")
                            End If
                            drISEMRI.Close()
                            cmISEMRI.Dispose()

                            If IsEmriNo > 0 Then
                                cISEMIRLERI.is_RECno = IsEmriNo
                                cISEMIRLERI.Select_Online()
                            End If
                        Else
                            cmSELECT = New SqlCeCommand
                            cmSELECT.Connection = dbConnCE
                            cmSELECT.CommandText = "SELECT is_RECno FROM ISEMIRLERI WHERE is_Kod = @IsEmriKodu "
                            cmSELECT.Parameters.AddWithValue("@IsEmriKodu", cSTOK_HAREKETLERI.sth_isemri_gider_kodu)
                            drSELECT = cmSELECT.ExecuteReader
                            If drSELECT.Read Then
                                cISEMIRLERI.is_RECno = drSELECT.Item("is_RECno")
                                cISEMIRLERI.Select_Local()
                            End If
                            drSELECT.Close()
                            drSELECT.Dispose()
                            cmSELECT.Dispose()
                        End If
                    End If
                End If
                clSTOK_HAREKETLERI.Add(cSTOK_HAREKETLERI)
                clBEDEN_HAREKETLERI.Add(cBEDEN_HAREKETLERI)
                clSTOKLAR.Add(cSTOKLAR)
                clBarkodlar.Add("")
            End If
        Loop

        drDetay.Close()
        drDetay.Dispose()
        cmDetay.Dispose()
        ' After the loop, cSTOK_HAREKETLERI holds the last row read, and the header is taken from
        ' it; all rows of the slip share its series and sequence. The old number is kept so that a
        ' renumbered save can still find the old size rows.
        With cSTOK_HAREKETLERI
            dtTarih.Value = DateSerial(Year(.sth_tarih), Month(.sth_tarih), .sth_tarih.Day)
            txtEvrakSeri.Text = .sth_evrakno_seri
            txtEvrakSira.Text = .sth_evrakno_sira
            oldEvrakSeri = .sth_evrakno_seri
            oldEvrakSiraNo = .sth_evrakno_sira
        End With

        txtIsEmri.Text = cISEMIRLERI.is_Kod & "-" & cISEMIRLERI.is_Ismi
        'Miktarlar ana birime çevriliyor.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(i)
            cSTOKLAR = clSTOKLAR(i)
            With cSTOK_HAREKETLERI
                Select Case .sth_birim_pntr
                    Case 1
                        MiktarBirimKatsayisi = cSTOKLAR.sto_birim1_katsayi
                    Case 2
                        MiktarBirimKatsayisi = cSTOKLAR.sto_birim2_katsayi
                    Case 3
                        MiktarBirimKatsayisi = cSTOKLAR.sto_birim3_katsayi
                    Case 4
                        MiktarBirimKatsayisi = cSTOKLAR.sto_birim4_katsayi
                    Case Else
                        MiktarBirimKatsayisi = cSTOKLAR.sto_birim1_katsayi
                End Select
                If MiktarBirimKatsayisi = 0 Then
                    MiktarBirimKatsayisi = 1
                End If
                If MiktarBirimKatsayisi = 0 Then

                ElseIf MiktarBirimKatsayisi > 0 Then
                    .sth_miktar = .sth_miktar * MiktarBirimKatsayisi
                Else
                    .sth_miktar = .sth_miktar / (-1 * MiktarBirimKatsayisi)
                End If
            End With
        Next

        RefreshDetay()
        If bConnected Then
            StopDBConn()
        End If
        Return True
Err_Alnebex:
        MsgBox("(Load_UretimFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region "Alt Modüller"
    ''' <summary>
    ''' Adds rows to the slip. A choice dialog decides the source: option 2 picks a product and a
    ''' multiplier and expands its recipe into one candidate per consumption line; anything else
    ''' uses the barcode box text as a single candidate. Each candidate goes through
    ''' frmFisItemUretim, and an accepted row either merges into a matching existing row or is
    ''' appended to all four lists. bFromBarcode only controls whether the whole flow repeats at the
    ''' end.
    ''' </summary>
    Private Function Bul(ByVal bFromBarcode As Boolean)
        On Error GoTo Err_Alnebex
        Dim bFoundGroup As Boolean = False
        Dim bGrupla As Boolean = False
        Dim cSTOKLAR As New clsSTOKLAR(True, False)
        Dim cURUN_RECETELERI As New clsURUN_RECETELERI(True, False)
        Dim cmSelect As SqlCeCommand
        Dim drSelect As SqlCeDataReader
        Dim cmSelect_Online As SqlClient.SqlCommand
        Dim drSelect_Online As SqlClient.SqlDataReader
        Dim bFound As Boolean = False
        Dim arUrunRecete As New ArrayList
        Dim bConnected As Boolean = False
        Dim j As Long
        Dim t As Long
        Dim ProductLineFactor As Double
        Dim msgResult As MsgBoxResult

        ' Demo mode caps the slip at five rows.
        If glb_Demo = True Then
            If clSTOK_HAREKETLERI.Count >= 5 Then
                MsgBox("Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        Dim fBazSecim As New frmChoise
        With fBazSecim
            .FormShow(EvrakTuru)
            Select Case .BS
                Case 2
                    Dim cstk As New frmStokSelect2
                    'ÜRÜNÜ SEÇ
                    Dim sWhere As String
                    ' For a production exit slip, the product picker only offers stocks that are
                    ' the main code of a recipe with rec_anatipi 0; for other types sWhere stays
                    ' Nothing.
                    If EvrakTuru = typEvrakTuru.IsEmirleri_UretimeCikisFisi Then
                        sWhere = " AND sto_kod IN " & _
                                 " (SELECT    rec_anakod " & _
                                 "FROM URUN_RECETELERI " & _
                                 "            WHERE      rec_anakod = sto_kod AND rec_anatipi = 0) "
                    End If
                    cstk.FormSelect("", "", sWhere)
                    cSTOKLAR = cstk.cSTOKLAR
                    cstk.Dispose()

                    ' The multiplier scales every recipe quantity: a line consuming 0.5 per unit,
                    ' with a multiplier of 20, is offered as 10.
                    Dim fCarpan As New frmInputPanel
                    fCarpan.FormInput()
                    ProductLineFactor = fCarpan.Value
                    fCarpan.Dispose()

                    ' Recipe lines with rec_satirno 0 or above are read in line order, from the
                    ' remote server when online recipes are on and from the local table otherwise.
                    ' Null fields become 0 or an empty string.
                    Dim sQuery As String = "SELECT * FROM URUN_RECETELERI WHERE (rec_anatipi=0 AND rec_anakod=@AnaKod " & _
                               "AND rec_satirno>=0) " & _
                               "ORDER BY rec_satirno ASC"
                    If glb_OnlineUrunReceteleri = 1 Then
                        ' A remote connection that was already open is left open afterwards; one
                        ' opened here is closed after reading.
                        If dbConn.State <> ConnectionState.Open Then
                            bConnected = False
                            If StartDBConn() = False Then
                                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                                Exit Function
                            End If
                        Else
                            bConnected = True
                        End If
                        cmSelect_Online = New SqlClient.SqlCommand
                        cmSelect_Online.Connection = dbConn
                        cmSelect_Online.CommandText = sQuery
                        cmSelect_Online.Parameters.AddWithValue("@AnaKod", If(cSTOKLAR.sto_kod, ""))
                        drSelect_Online = cmSelect_Online.ExecuteReader
                        Do While drSelect_Online.Read
                            cURUN_RECETELERI = New clsURUN_RECETELERI(True, False)
                            cURUN_RECETELERI.rec_RECno = IfDBNull(drSelect_Online.Item("rec_RECno"), 0)
                            cURUN_RECETELERI.rec_tuketim_kod = IfDBNull(drSelect_Online.Item("rec_tuketim_kod"), "")
                            cURUN_RECETELERI.rec_tuketim_miktar = IfDBNull(drSelect_Online.Item("rec_tuketim_miktar"), 0) * ProductLineFactor
                            cURUN_RECETELERI.rec_tuketim_birim = IfDBNull(drSelect_Online.Item("rec_tuketim_birim"), 0)
                            cURUN_RECETELERI.rec_satirno = IfDBNull(drSelect_Online.Item("rec_satirno"), 0)
                            cURUN_RECETELERI.rec_depono = IfDBNull(drSelect_Online.Item("rec_depono"), 0)
                            arUrunRecete.Add(cURUN_RECETELERI)
                        Loop
                        drSelect_Online.Close()
                        cmSelect_Online.Dispose()
                        If bConnected = False Then
                            StopDBConn()
                        End If
                    Else
                        cmSelect = New SqlCeCommand
                        cmSelect.Connection = dbConnCE
                        cmSelect.CommandText = sQuery
                        cmSelect.Parameters.AddWithValue("@AnaKod", If(cSTOKLAR.sto_kod, ""))
                        drSelect = cmSelect.ExecuteReader
                        Do While drSelect.Read
                            cURUN_RECETELERI = New clsURUN_RECETELERI(True, False)
                            cURUN_RECETELERI.rec_RECno = IfDBNull(drSelect.Item("rec_RECno"), 0)
                            cURUN_RECETELERI.rec_tuketim_kod = IfDBNull(drSelect.Item("rec_tuketim_kod"), "")
                            cURUN_RECETELERI.rec_tuketim_miktar = IfDBNull(drSelect.Item("rec_tuketim_miktar"), 0) * ProductLineFactor
                            cURUN_RECETELERI.rec_tuketim_birim = IfDBNull(drSelect.Item("rec_tuketim_birim"), 0)
                            cURUN_RECETELERI.rec_satirno = IfDBNull(drSelect.Item("rec_satirno"), 0)
                            cURUN_RECETELERI.rec_depono = IfDBNull(drSelect.Item("rec_depono"), 0)
                            arUrunRecete.Add(cURUN_RECETELERI)
                        Loop
                        drSelect.Close()
                        cmSelect.Dispose()
                    End If
                Case Else
                    cURUN_RECETELERI = New clsURUN_RECETELERI(True, False)
                    cURUN_RECETELERI.rec_tuketim_kod = txtBarcode.Text.Trim
                    arUrunRecete.Add(cURUN_RECETELERI)
            End Select
            .Dispose()
        End With

        'HIZLI BIRIMLI BARKOD SIRALIYORSA GRUPLAMADAN DIREKT SIRALIYOR.
        If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
            For j = 0 To clBarkodlar.Count - 1
                If Len(Trim(txtBarcode.Text)) = 13 And IsNumeric(Trim(txtBarcode.Text)) Then
                    If (Mid(Trim(txtBarcode.Text), 1, 7)) = clBarkodlar(j) Then
                        bFound = True

                        'BIRIM VE MIKTAR BELIRLENIYOR.
                        Dim BirimKatsayi As Double = CDbl(Mid(Trim(txtBarcode.Text), 8, 2)) + CDbl(Mid(Trim(txtBarcode.Text), 10, 3)) / 1000
                        Dim BirimFiyat As Double
                        Dim Miktar As Double
                        ' The row's current unit price (amount over quantity, or 0 for a zero
                        ' quantity) prices the added amount: 2.5 units for 50 gives 20, and adding
                        ' 1.25 makes 3.75 units for 75.
                        BirimFiyat = 0
                        If CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar <> 0 Then
                            BirimFiyat = CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_tutar / CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar
                        End If
                        Miktar = CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar

                        ' The row description follows glb_FisSatirAciklama. With "BARKOD" it
                        ' stores the last scanned barcode. With "OKUMA_SAYISI" it counts scans: an
                        ' empty text becomes 0 and then one is added, so "" becomes 1 and "3"
                        ' becomes 4. A non-numeric text is left as it is.
                        If glb_FisSatirAciklama = "BARKOD" Then
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = txtBarcode.Text.Trim
                        ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                            If CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = 0
                            End If
                            If IsNumeric(CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = CLng(CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama) + 1
                            End If
                        End If

                        CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar += BirimKatsayi
                        CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar2 += BirimKatsayi
                        CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_tutar += BirimFiyat * BirimKatsayi

                        RefreshDetay()
                        ' A merge jumps past the candidate loop, so no item dialog opens for this
                        ' scan.
                        GoTo Exit_Bul
                    End If
                End If
            Next
        End If

        'URUN RECETESINDEKI TUM STOKLARI BERABER SIRALAMAK ICIN KULLANILIYOR.
        'DAHA ONCEDEN VAR OLAN GRUPLANACAK SATIR VARSA ONULARINDA BULUYOR.
        For t = 0 To arUrunRecete.Count - 1
            cURUN_RECETELERI = arUrunRecete(t)
            ' Each candidate opens the item dialog with its code, unit, quantity and warehouse,
            ' and the dialog also receives the current row list.
            Dim fStokSecim As New frmFisItemUretim
            With fStokSecim
                .EvrakTuru = EvrakTuru
                .clSTOK_HAREKETLERI = clSTOK_HAREKETLERI
                .FormNew(cURUN_RECETELERI.rec_tuketim_kod, cURUN_RECETELERI.rec_tuketim_birim, cURUN_RECETELERI.rec_tuketim_miktar, cURUN_RECETELERI.rec_depono)
                If .result = MsgBoxResult.Ok Then
                    msgResult = .result
                    bFoundGroup = False
                    ' The condition lists no UretimFisi case, so for a slip whose AnaEvrakTuru is
                    ' UretimFisi, only glb_GruplaTumu turns merging on.
                    If glb_GruplaTumu = 1 Or (AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi And glb_GruplaAmbarFisi = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Fatura And glb_GruplaFatura = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Irsaliye And glb_GruplaIrsaliye = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Siparis And glb_GruplaSiparis = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi And glb_GruplaDepolarArasiSiparis = 1) Or (AnaEvrakTuru = typAnaEvrakTuru.Sayim And glb_GruplaSayim = 1) Then
                        bGrupla = True
                    End If

                    ' glb_Timer gathers text time stamps of the steps.
                    glb_Timer = glb_Timer & vbCrLf & "Gruplamadan önce" & Now.TimeOfDay.ToString

                    If bGrupla Then
                        'SATIR GRUPLAMA YAPILIYOR.
                        Dim BirimFiyat1 As Double = 0
                        Dim BirimFiyat2 As Double = 0
                        For j = 0 To clSTOK_HAREKETLERI.Count - 1
                            BirimFiyat1 = 0
                            BirimFiyat2 = 0
                            If fStokSecim.cSTOK_HAREKETLERI.sth_miktar <> 0 Then
                                BirimFiyat2 = fStokSecim.cSTOK_HAREKETLERI.sth_tutar / fStokSecim.cSTOK_HAREKETLERI.sth_miktar
                            End If
                            With CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI)
                                If .sth_miktar <> 0 Then
                                    BirimFiyat1 = .sth_tutar / .sth_miktar
                                End If
                            End With

                            ' A new row merges only into an existing row that matches on all of
                            ' these: unit price rounded to two decimals, unit pointer, stock code,
                            ' tax pointer, project, cost centre, order link and size number.
                            ' Quantities, amounts and BdnHar_HarGor then add up, and the first
                            ' match wins.
                            If Math.Round(BirimFiyat1, 2) = Math.Round(BirimFiyat2, 2) And _
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_birim_pntr = fStokSecim.cSTOK_HAREKETLERI.sth_birim_pntr And _
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_stok_kod = fStokSecim.cSTOK_HAREKETLERI.sth_stok_kod And _
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_vergi_pntr = fStokSecim.cSTOK_HAREKETLERI.sth_vergi_pntr And _
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_proje_kodu = fStokSecim.cSTOK_HAREKETLERI.sth_proje_kodu And _
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_stok_srm_merkezi = fStokSecim.cSTOK_HAREKETLERI.sth_stok_srm_merkezi And _
                            CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_sip_recid_recno = fStokSecim.cSTOK_HAREKETLERI.sth_sip_recid_recno And _
                            CType(clBEDEN_HAREKETLERI(j), clsBEDEN_HAREKETLERI).BdnHar_BedenNo = fStokSecim.cBEDEN_HAREKETLERI.BdnHar_BedenNo Then
                                bFoundGroup = True
                                If glb_FisSatirAciklama = "BARKOD" Then
                                    CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = txtBarcode.Text.Trim
                                ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                    If CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = "" Then
                                        CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = 0
                                    End If
                                    If IsNumeric(CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama) Then
                                        CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama = CLng(CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_aciklama) + 1
                                    End If
                                End If

                                CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar += fStokSecim.cSTOK_HAREKETLERI.sth_miktar
                                CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_miktar2 += fStokSecim.cSTOK_HAREKETLERI.sth_miktar2
                                CType(clSTOK_HAREKETLERI(j), clsSTOK_HAREKETLERI).sth_tutar += fStokSecim.cSTOK_HAREKETLERI.sth_tutar
                                CType(clBEDEN_HAREKETLERI(j), clsBEDEN_HAREKETLERI).BdnHar_HarGor = CType(clBEDEN_HAREKETLERI(j), clsBEDEN_HAREKETLERI).BdnHar_HarGor + fStokSecim.cBEDEN_HAREKETLERI.BdnHar_HarGor
                                Exit For
                            End If
                        Next
                    End If
                    If bFoundGroup = False Then
                        ' Only a row that did not merge counts against glb_MaxSatirGiris. Reaching
                        ' the limit drops the accepted row and ends Bul without the repeat at the
                        ' end.
                        If SatirCounter >= glb_MaxSatirGiris Then
                            MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                            txtBarcode.Text = ""
                            txtBarcode.Focus()
                            Exit Function
                        Else
                            If glb_FisSatirAciklama = "BARKOD" Then
                                fStokSecim.cSTOK_HAREKETLERI.sth_aciklama = txtBarcode.Text.Trim
                            ElseIf glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                                If fStokSecim.cSTOK_HAREKETLERI.sth_aciklama = "" Then
                                    fStokSecim.cSTOK_HAREKETLERI.sth_aciklama = 0
                                End If
                                If IsNumeric(fStokSecim.cSTOK_HAREKETLERI.sth_aciklama) Then
                                    fStokSecim.cSTOK_HAREKETLERI.sth_aciklama = CLng(fStokSecim.cSTOK_HAREKETLERI.sth_aciklama) + 1
                                End If
                            End If

                            clSTOK_HAREKETLERI.Add(fStokSecim.cSTOK_HAREKETLERI)
                            clSTOKLAR.Add(fStokSecim.cSTOKLAR)
                            clBEDEN_HAREKETLERI.Add(fStokSecim.cBEDEN_HAREKETLERI)

                            ' The seven-character prefix is kept only when fast grouping is on,
                            ' the scanned text has 13 characters and the dialog reports a unit
                            ' barcode. Every other row gets an empty entry, which a
                            ' seven-character prefix never equals.
                            If hxd_glb_bHizliBirimliBarkodGrupla = 1 And Len(Trim(txtBarcode.Text)) = 13 And fStokSecim.hxd_bBirimliBarkod Then
                                clBarkodlar.Add(Mid(Trim(txtBarcode.Text), 1, 7))
                            Else
                                clBarkodlar.Add("")
                            End If
                            SatirCounter += 1
                        End If
                    End If
                    ' With serial selection from the last product on, Bul(True) runs again from
                    ' inside the loop before the list is redrawn, so the user keeps adding rows
                    ' until a dialog is cancelled.
                    If glb_bSeriStokSecimiEtkinSonUrunden = 1 Then
                        fStokSecim.Dispose()
                        Bul(True)
                    End If
                    glb_Timer = glb_Timer & vbCrLf & "Gruplamadan ve Ref once sonra" & Now.TimeOfDay.ToString
                    RefreshDetay()
                    glb_Timer = glb_Timer & vbCrLf & "Refresh ten sonra" & Now.TimeOfDay.ToString
                End If
                .Dispose()
            End With
            fStokSecim = Nothing
        Next
Exit_Bul:
        txtBarcode.Text = ""
        txtBarcode.Focus()

        ' From the Add button, serial selection reopens Bul after an accepted row. msgResult is
        ' set to Ok only on acceptance, so cancelling the item dialog ends the chain.
        If glb_bSeriStokSecimiEtkin = "1" And bFromBarcode = False And msgResult = MsgBoxResult.Ok Then
            Bul(False)
        End If
        Exit Function
Err_Alnebex:
        MsgBox("(Bul) HATA:" & Err.Number & " " & Err.Description)
    End Function
#End Region

    ''' <summary>
    ''' Rebuilds the list view from the row lists, newest row first. Each item's text is its 1-based
    ''' list position, which SatirSil and SatirDuzelt turn back into an index by subtracting 1, so
    ''' that text must stay the plain number. Colour and size names are filled only for stocks that
    ''' track them.
    ''' </summary>
    Private Sub RefreshDetay()
        On Error GoTo Err_Alnebex
        Dim itmX As System.Windows.Forms.ListViewItem
        Dim t As Long
        Dim qAdet As Long
        Dim cSTOKLAR As New clsSTOKLAR(True, False)
        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim cBEDEN_HAREKETLERI As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim BedenNo As Long
        Dim RenkNo As Long
        Dim OkumaSayisi As Long = 0

        qAdet = 0
        ' Hiding the list while it is refilled avoids redrawing after every added item; the error
        ' path shows it again.
        lwList.Visible = False
        lwList.Items.Clear()
        For t = clSTOK_HAREKETLERI.Count - 1 To 0 Step -1
            cSTOKLAR = clSTOKLAR(t)
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(t)
            cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(t)
            qAdet += 1
            itmX = New ListViewItem
            itmX.Text = t + 1
            itmX.SubItems.Add(cSTOKLAR.sto_kod)
            itmX.SubItems.Add(cSTOKLAR.sto_isim)
            itmX.SubItems.Add(Format(cSTOK_HAREKETLERI.sth_miktar, "#,##0.00"))
            itmX.SubItems.Add(cSTOK_HAREKETLERI.sth_aciklama)
            If glb_FisSatirAciklama = "OKUMA_SAYISI" Then
                ' OkumaSayisi totals numeric descriptions shorter than five characters, which
                ' keeps scan counts apart from 13-character barcodes.
                If cSTOK_HAREKETLERI.sth_aciklama.Length < 5 And IsNumeric(cSTOK_HAREKETLERI.sth_aciklama) Then
                    OkumaSayisi += CLng(cSTOK_HAREKETLERI.sth_aciklama)
                End If
            End If
            ' This uses the same packing as Kaydet_UretimFisi: size = (BdnHar_BedenNo - 1) Mod 40
            ' + 1 and colour = (BdnHar_BedenNo - 1) \ 40 + 1. For example, 85 gives size 5 and
            ' colour 3.
            BedenNo = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) Mod 40) + 1
            RenkNo = ((cBEDEN_HAREKETLERI.BdnHar_BedenNo - 1) \ 40) + 1
            Dim StrBeden As String = ""
            Dim StrRenk As String = ""
            If cSTOKLAR.sto_renkDetayli <> 0 Then
                StrRenk = GetRenkKirilim(cSTOKLAR.sto_renk_kodu, RenkNo)
            End If
            itmX.SubItems.Add(StrRenk)
            If cSTOKLAR.sto_bedenli_takip <> 0 Then
                StrBeden = GetBedenKirilim(cSTOKLAR.sto_beden_kodu, BedenNo)
            End If
            itmX.SubItems.Add(StrBeden)
            lwList.Items.Add(itmX)
        Next
        lwList.Visible = True
        Exit Sub
Err_Alnebex:
        lwList.Visible = True
        MsgBox("(RefreshDetay) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirSil.Click
        SatirSil()
    End Sub

    ''' <summary>
    ''' Removes the focused row after confirmation. Its stock and size RECnos are queued for
    ''' deletion at save time, the entry is removed from all four lists at the same index, and the
    ''' row counter drops by one.
    ''' </summary>
    Private Sub SatirSil()
        On Error GoTo Err_Alnebex
        Dim SatirNo As Long
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If Not IsNumeric(lwList.FocusedItem.Text) Then
            Exit Sub
        End If
        SatirNo = CLng(lwList.FocusedItem.Text) - 1
        If MsgBox("Satır silinecektir! Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Satır Sil?") <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        WillBeDeleted_StokHar.Add(CType(clSTOK_HAREKETLERI.Item(SatirNo), clsSTOK_HAREKETLERI).sth_RECno)
        WillBeDeleted_BedenHar.Add(CType(clBEDEN_HAREKETLERI.Item(SatirNo), clsBEDEN_HAREKETLERI).BdnHar_RECno)
        ' The row lists and clBarkodlar are removed at the same index so they stay aligned.
        clSTOK_HAREKETLERI.RemoveAt(SatirNo)
        clSTOKLAR.RemoveAt(SatirNo)
        clBEDEN_HAREKETLERI.RemoveAt(SatirNo)
        clBarkodlar.RemoveAt(SatirNo)
        SatirCounter -= 1
        RefreshDetay()
        Exit Sub
Err_Alnebex:
        MsgBox("(SatirSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSatirDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirDuzelt.Click
        SatirDuzelt()
    End Sub

    ''' <summary>
    ''' Edits the focused row in frmFisItemUretim, passing the row's own objects and the full list.
    ''' A row with a quantity of 0 or less is locked when
    ''' glb_bMiktarSifirIseSatirMiktariDegistirilemesin is 1. A zero-quantity row opened while the
    ''' row limit is reached can be viewed, but the dialog's save button is disabled. On OK, the
    ''' dialog's objects replace the row in three lists, and clBarkodlar is left unchanged.
    ''' </summary>
    Private Sub SatirDuzelt()
        On Error GoTo Err_Alnebex
        Dim SatirNo As Long
        Dim fStokSecim As frmFisItemUretim
        Dim Miktar As Double

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If Not IsNumeric(lwList.FocusedItem.Text) Then
            Exit Sub
        End If
        SatirNo = CLng(lwList.FocusedItem.Text) - 1
        Miktar = CType(clSTOK_HAREKETLERI(SatirNo), clsSTOK_HAREKETLERI).sth_miktar
        If Miktar <= 0 And glb_bMiktarSifirIseSatirMiktariDegistirilemesin = 1 Then
            MsgBox("Miktar değiştirilemez !", MsgBoxStyle.Information)
            Exit Sub
        End If
        fStokSecim = New frmFisItemUretim
        With fStokSecim
            If Miktar = 0 And SatirCounter >= glb_MaxSatirGiris Then
                MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz.", MsgBoxStyle.Information)
                .cmdKaydet.Enabled = False
            End If
            .cSTOK_HAREKETLERI = clSTOK_HAREKETLERI(SatirNo)
            .cSTOKLAR = clSTOKLAR(SatirNo)
            .cBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(SatirNo)
            .clSTOK_HAREKETLERI = clSTOK_HAREKETLERI
            .EvrakTuru = EvrakTuru
            .FormEdit()
            If .result = MsgBoxResult.Ok Then
                If Miktar = 0 And CType(clSTOK_HAREKETLERI(SatirNo), clsSTOK_HAREKETLERI).sth_miktar > 0 Then
                    SatirCounter += 1
                End If
                clSTOK_HAREKETLERI(SatirNo) = .cSTOK_HAREKETLERI
                clSTOKLAR(SatirNo) = .cSTOKLAR
                clBEDEN_HAREKETLERI(SatirNo) = .cBEDEN_HAREKETLERI
                RefreshDetay()
            End If
            .Dispose()
        End With
        fStokSecim = Nothing
        Exit Sub
Err_Alnebex:
        MsgBox("(SatirDuzelt) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

#End Region
    ''' <summary>
    ''' Fills the primary screen's working area and starts the date at today; FormNew or
    ''' FormEdit_UretimFisi then set the rest before the form is shown.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        dtTarih.Value = Today
    End Sub

    Private Sub cmdIsEmri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIsEmri.Click
        IsEmriSelect()
    End Sub

    Private Sub txtBarcode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.GotFocus
        ' The barcode box turns white while focused and gray otherwise, showing whether a scan
        ' will land there.
        txtBarcode.BackColor = Color.White
    End Sub

    Private Sub txtBarcode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarcode.KeyPress
        ' Enter (character 13), from a scanner or the keyboard, runs the search on the typed
        ' barcode.
        If Asc(e.KeyChar) = 13 Then
            cmdBul_Click(sender, e)
        End If
    End Sub

    Private Sub txtBarcode_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.LostFocus
        txtBarcode.BackColor = Color.Gray
    End Sub

    Private Sub txtBarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarcode.TextChanged

    End Sub
End Class
