' Saves the form's current document lines into local SQL Server CE data, either as consignment
' dispatch rows (Kaydet_KonsinyeIrsaliyesi) or as proforma order rows (Kaydet_StokProforma). Both
' methods follow the same order. First, if the document is new or its series/sequence was edited,
' they count existing rows with that series and sequence and stop with a message on a clash. Then
' they walk clSTOK_HAREKETLERI and clBEDEN_HAREKETLERI in parallel by index and write each line
' with positive quantity, inserting or updating by RECno. Each then writes the matching size
' movement. Both read shared form state (text boxes, cCARI_HESAPLAR, cDEPOLAR_Cikis, dbConnCE) and
' return True only after every line is processed.
Imports System.Data.SqlServerCe
Partial Public Class frmFis
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " KONSINYE "
    ''' <summary>
    ''' Returns True on full success; the duplicate-number exit and the error path leave the untyped
    ''' return at its default Nothing, so callers should test for True rather than False.
    ''' </summary>
    Private Function Kaydet_KonsinyeIrsaliyesi()
        ' Any runtime error, such as txtEvrakSira holding non-numeric text, jumps to ErrHandler
        ' and shows the message; rows already written before the failure are not undone here.
        On Error GoTo ErrHandler

        Dim dStokKuru As Double
        Dim clsStokHareket As clsSTOK_HAREKETLERI
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim cEVRAK_ACIKLAMALARI As clsEVRAK_ACIKLAMALARI
        Dim dCariDovizKuru As Double

        clsStokHareket = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cEVRAK_ACIKLAMALARI = New clsEVRAK_ACIKLAMALARI(True)

        dStokKuru = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        ' A zero rate from GetDovizKuru falls back to 1 instead of staying 0.
        If dStokKuru = 0 Then dStokKuru = 1

        dCariDovizKuru = GetDovizKuru(cCARI_HESAPLAR.cari_doviz_cinsi, AktifDovizTuru)
        If dCariDovizKuru = 0 Then dCariDovizKuru = 1

        ' One command object serves both the duplicate count and the description delete, each time
        ' with its parameters cleared first.
        Dim cmdTest As New SqlCeCommand
        cmdTest.Connection = dbConnCE

        Dim cls As clsKONSINYE_HAREKETLERI
        cls = New clsKONSINYE_HAREKETLERI(True, False)
        ' This shaped instance is used only to supply kon_tip to the duplicate query; the loop
        ' below builds a fresh cls2 for every line.
        cls = Sekille_KONSINYE_HAREKETLERI(EvrakTuru, cls)

        clsStokHareket = CType(clSTOK_HAREKETLERI(0), clsSTOK_HAREKETLERI)
        If clsStokHareket.sth_RECno = 0 Or clsStokHareket.sth_evrakno_seri <> txtEvrakSeri.Text Or clsStokHareket.sth_evrakno_sira <> CType(txtEvrakSira.Text, Long) Then
            Dim sSQL As String
            sSQL = "SELECT COUNT(*) as TK FROM KONSINYE_HAREKETLERI " & _
            "WHERE kon_fileid=46 AND " & _
                "kon_tip=" & cls.kon_tip & " AND " & _
                "kon_evrakno_seri=@evrakno_seri AND " & _
                "kon_evrakno_sira = " & CType(txtEvrakSira.Text, Long)

            cmdTest.CommandText = sSQL
            cmdTest.Parameters.Clear()
            cmdTest.Parameters.Add(New SqlCeParameter("@evrakno_seri", txtEvrakSeri.Text))
            ' A null count becomes 0; any positive count aborts before anything is written.
            If IfDBNull(cmdTest.ExecuteScalar, 0) > 0 Then
                MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & _
                "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                Exit Function
            End If
        End If

        ' i walks every input line while j counts only saved lines, so kon_satirno has no gaps:
        ' quantities 5, 0, 3 give row numbers 0 and 1.
        Dim i, j As Long
        j = 0
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            Dim cls2 As clsKONSINYE_HAREKETLERI
            cls2 = New clsKONSINYE_HAREKETLERI(True, False)
            clsStokHareket = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
            ' Size movements are matched to stock lines purely by position, so both lists must
            ' stay in the same order and length.
            cBEDEN_HAREKETLERI = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI)
            cls2 = Sekille_KONSINYE_HAREKETLERI(EvrakTuru, cls2)
            If i = 0 Then
                'once ayni evraktan varsa evrak acıklamalarını sil...
                With cEVRAK_ACIKLAMALARI
                    ' Existing descriptions for the same file number, type, series and sequence
                    ' are deleted first, so a resave replaces them instead of adding duplicates;
                    ' if all ten boxes are blank the old ones are simply removed.
                    cmdTest.CommandText = "DELETE EVRAK_ACIKLAMALARI WHERE egk_dosyano = 46 AND egk_hareket_tip = " & cls2.kon_tip & " AND egk_evr_seri = @evr_seri AND egk_evr_sira = " & CType(txtEvrakSira.Text, Long)
                    cmdTest.Parameters.Clear()
                    cmdTest.Parameters.Add(New SqlCeParameter("@evr_seri", txtEvrakSeri.Text))
                    cmdTest.ExecuteNonQuery()
                    If Trim(txtAciklama1.Text) <> "" Or Trim(txtAciklama2.Text) <> "" Or Trim(txtAciklama3.Text) <> "" Or Trim(txtAciklama4.Text) <> "" Or Trim(txtAciklama5.Text) <> "" Or Trim(txtAciklama6.Text) <> "" Or Trim(txtAciklama7.Text) <> "" Or Trim(txtAciklama8.Text) <> "" Or Trim(txtAciklama9.Text) <> "" Or Trim(txtAciklama10.Text) <> "" Then
                        .egk_fileid = 66
                        .egk_dosyano = 46
                        .egk_hareket_tip = cls2.kon_tip
                        .egk_evr_seri = txtEvrakSeri.Text
                        .egk_evr_sira = CType(txtEvrakSira.Text, Long)
                        ' Apostrophes become spaces in every description.
                        .egk_evracik1 = Replace(txtAciklama1.Text, "'", " ")
                        .egk_evracik2 = Replace(txtAciklama2.Text, "'", " ")
                        .egk_evracik3 = Replace(txtAciklama3.Text, "'", " ")
                        .egk_evracik4 = Replace(txtAciklama4.Text, "'", " ")
                        .egk_evracik5 = Replace(txtAciklama5.Text, "'", " ")
                        .egk_evracik6 = Replace(txtAciklama6.Text, "'", " ")
                        .egk_evracik7 = Replace(txtAciklama7.Text, "'", " ")
                        .egk_evracik8 = Replace(txtAciklama8.Text, "'", " ")
                        .egk_evracik9 = Replace(txtAciklama9.Text, "'", " ")
                        .egk_evracik10 = Replace(txtAciklama10.Text, "'", " ")
                        .Insert_Local()
                    End If
                End With
            End If
            ' Lines with zero or negative quantity are skipped entirely: no consignment row, no
            ' size movement and no advance of j.
            If clsStokHareket.sth_miktar > 0 Then
                With cls2
                    .kon_satirno = j
                    .kon_belge_no = txtBelgeNo.Text
                    .kon_cari_kod = cCARI_HESAPLAR.cari_kod
                    .kon_tarih = dtTarih.Value.Date
                    .kon_belge_tarih = dtBelgeTarih.Value.Date
                    .kon_lastup_date = .kon_tarih
                    ' The timestamp is the document date at midnight plus the current clock time;
                    ' at 14:05:09 the result is the document date at 14:05:09.
                    .kon_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .kon_lastup_date)
                    .kon_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .kon_lastup_date)
                    .kon_lastup_date = DateAdd(DateInterval.Second, Now.Second, .kon_lastup_date)
                    .kon_evrakno_seri = txtEvrakSeri.Text
                    .kon_evrakno_sira = CType(txtEvrakSira.Text, Long)
                    .kon_depono = cDEPOLAR_Cikis.dep_no
                    .kon_cari_srm_merkez = cSORUMLULUK_MERKEZLERI.som_kod
                    .kon_satici_kod = cCARI_PERSONEL_TANIMLARI.cari_per_kod
                    .kon_sevk_adresno = cCARI_HESAPLAR.cari_sevk_adres_no
                    ' This overrides the assignment made a few lines above; a blank document
                    ' number falls back to glb_sBelgeNo.
                    If Trim(txtBelgeNo.Text) <> "" Then
                        .kon_belge_no = Trim(Replace(txtBelgeNo.Text, "'", " "))
                    Else
                        .kon_belge_no = glb_sBelgeNo
                    End If
                    ' The stock line's record number decides below whether this row is inserted
                    ' (0) or updated.
                    .kon_RECno = clsStokHareket.sth_RECno
                    .kon_malkabul_tarih = clsStokHareket.sth_malkbl_sevk_tarihi
                    .kon_stok_srm_merkez = clsStokHareket.sth_stok_srm_merkezi
                    .kon_stok_kod = clsStokHareket.sth_stok_kod
                    .kon_miktar = clsStokHareket.sth_miktar
                    .kon_aciklama = clsStokHareket.sth_aciklama
                    .kons_parti_kodu = clsStokHareket.sth_parti_kodu
                    .kons_lot_no = clsStokHareket.sth_lot_no
                    .kon_fileid = 46
                    ' Both branches stamp kon_create_date from document date plus current time, so
                    ' an update also resets it.
                    If .kon_RECno = 0 Then
                        .kon_create_date = .kon_tarih
                        .kon_create_date = DateAdd(DateInterval.Hour, Now.Hour, .kon_create_date)
                        .kon_create_date = DateAdd(DateInterval.Minute, Now.Minute, .kon_create_date)
                        .kon_create_date = DateAdd(DateInterval.Second, Now.Second, .kon_create_date)

                        .Insert_Local()
                    Else
                        .kon_create_date = .kon_tarih
                        .kon_create_date = DateAdd(DateInterval.Hour, Now.Hour, .kon_create_date)
                        .kon_create_date = DateAdd(DateInterval.Minute, Now.Minute, .kon_create_date)
                        .kon_create_date = DateAdd(DateInterval.Second, Now.Second, .kon_create_date)

                        .Update_Local()
                    End If
                End With
                With cBEDEN_HAREKETLERI
                    .BdnHar_DRECid_DBCno = 0
                    ' The size movement is linked through cls2.kon_RECno as it stands after the
                    ' insert or update above.
                    .BdnHar_DRECid_RECno = cls2.kon_RECno
                    .BdnHar_fileid = 113
                    .BdnHar_Tipi = "K"
                    .BdnHar_HarGor = clsStokHareket.sth_miktar
                    If .BdnHar_HarGor > 0 Then
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If
                End With

                j += 1
            End If
        Next
        ' The result is set before printing, so an error raised while printing still shows the
        ' message but leaves the return as True.
        Kaydet_KonsinyeIrsaliyesi = True
        ' Printing is offered unless the kisit_IrsaliyeYazdirma setting is exactly "0"; a missing
        ' setting returns "" and keeps the prompt.
        If GetSetting("kisit_IrsaliyeYazdirma", "") <> "0" Then
            If MsgBox("Fişi yazdırmak ister misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Yazdır?") = MsgBoxResult.Yes Then
                ' When glb_bRptIrsaliyeSorulsun is 1 the report chooser is shown; only an Ok
                ' result replaces glb_RptIrsaliye, otherwise the previous report name is printed.
                If glb_bRptIrsaliyeSorulsun = 1 Then
                    Dim f As New frmPrintDesigners
                    With f
                        .FormShow(typAnaEvrakTuru.Irsaliye)
                        If .Result = MsgBoxResult.Ok Then
                            glb_RptIrsaliye = .ReportName
                        End If
                        .Dispose()
                    End With
                End If
                KonsinyeIrsaliye_Yazdir()
            End If
        End If
        Application.DoEvents()
        ' Keeps the success path from falling into ErrHandler.
        Exit Function
ErrHandler:
        MsgBox("(Kaydet_KonsinyeIrsaliyesi) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region " STOK SIPARIS "
    ''' <summary>
    ''' Same save pattern as the consignment method, but for proforma orders: it adds a payment plan
    ''' and currency rates and writes no document descriptions. It also offers no printing.
    ''' </summary>
    Private Function Kaydet_StokProforma()
        On Error GoTo ErrHandler
        Dim dStokKuru As Double
        Dim clsStokHareket As clsSTOK_HAREKETLERI
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI

        Dim dCariDovizKuru As Double
        clsStokHareket = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

        Dim lOpNo As Long = 0
        ' Index 0 of the combo counts as no plan; otherwise the text before the first comma is
        ' used when numeric, e.g. "12,Plan" gives 12, and non-numeric text leaves 0.
        If cboODEMEPLANI.SelectedIndex > 0 Then
            Dim ltmp() As String = Split(cboODEMEPLANI.Items(cboODEMEPLANI.SelectedIndex), ",")
            If IsNumeric(ltmp(0)) Then
                lOpNo = CType(ltmp(0), Long)
            End If
        End If


        ' Unlike the consignment path these rates are stored on every row, as pro_altdovizkuru and
        ' pro_dovizkuru; a zero rate is stored as 1.
        dStokKuru = GetDovizKuru(glb_AlternatifDovizNo, AktifDovizTuru)
        If dStokKuru = 0 Then dStokKuru = 1

        dCariDovizKuru = GetDovizKuru(cCARI_HESAPLAR.cari_doviz_cinsi, AktifDovizTuru)
        If dCariDovizKuru = 0 Then dCariDovizKuru = 1

        Dim cmdTest As New SqlCeCommand

        clsStokHareket = CType(clSTOK_HAREKETLERI(0), clsSTOK_HAREKETLERI)
        If clsStokHareket.sth_RECno = 0 Or clsStokHareket.sth_evrakno_seri <> txtEvrakSeri.Text Or clsStokHareket.sth_evrakno_sira <> CType(txtEvrakSira.Text, Long) Then
            ' The connection is attached only here because the command is used only for this
            ' count.
            cmdTest.Connection = dbConnCE

            cmdTest.CommandText = "SELECT COUNT(*) as ToplamKayit FROM PROFORMA_SIPARISLER " & _
                "WHERE pro_fileid=22 " & _
                " AND " & _
                " pro_evrakno_seri=@evrakno_seri AND pro_evrakno_sira = " & CType(txtEvrakSira.Text, Long)
            cmdTest.Parameters.Add(New SqlCeParameter("@evrakno_seri", txtEvrakSeri.Text))
            ' The count is read through a data reader, which is closed both on the duplicate exit
            ' and on the normal path.
            Dim rd As SqlCeDataReader = cmdTest.ExecuteReader
            If rd.Read Then
                If IfDBNull(rd.Item("ToplamKayit"), 0) > 0 Then
                    MsgBox("Aynı evrak seri ve sıra numarasından başka bir kayıt daha var!" & vbCrLf & _
                        "Evrak Seri:" & txtEvrakSeri.Text & "  Sıra No:" & txtEvrakSira.Text)
                    rd.Close()
                    Exit Function
                End If
            End If
            rd.Close()
        End If
        Dim i, j As Long
        j = 0
        ' A fresh proforma object per line keeps values from one line out of the next.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            Dim cls As clsPROFORMA_SIPARISLER
            cls = New clsPROFORMA_SIPARISLER(True)
            clsStokHareket = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
            cBEDEN_HAREKETLERI = CType(clBEDEN_HAREKETLERI(i), clsBEDEN_HAREKETLERI)
            cls = Sekille_PROFORMA_SIPARISLER(EvrakTuru, cls)

            ' The quantity check also guards the unit-price division below against a zero divisor.
            If clsStokHareket.sth_miktar > 0 Then
                With cls
                    ' j numbers only saved lines, so pro_satirno has no gaps for skipped lines.
                    .pro_satirno = j
                    .pro_cagrilabilir_fl = 1
                    .pro_mustkodu = cCARI_HESAPLAR.cari_kod
                    .pro_tarihi = dtTarih.Value.Date
                    .pro_belge_tarihi = dtBelgeTarih.Value.Date
                    .pro_lastup_date = .pro_tarihi
                    .pro_lastup_date = DateAdd(DateInterval.Hour, Now.Hour, .pro_lastup_date)
                    .pro_lastup_date = DateAdd(DateInterval.Minute, Now.Minute, .pro_lastup_date)
                    .pro_lastup_date = DateAdd(DateInterval.Second, Now.Second, .pro_lastup_date)
                    .pro_evrakno_seri = txtEvrakSeri.Text
                    .pro_evrakno_sira = CType(txtEvrakSira.Text, Long)
                    .pro_depono = cDEPOLAR_Cikis.dep_no
                    .pro_teslimturu = cTESLIM_TURLERI.tslt_kod
                    .pro_cari_sormerk = cSORUMLULUK_MERKEZLERI.som_kod
                    .pro_saticikodu = cCARI_PERSONEL_TANIMLARI.cari_per_kod
                    .pro_dovizcinsi = cCARI_HESAPLAR.cari_doviz_cinsi
                    .pro_dovizkuru = dCariDovizKuru
                    .pro_altdovizkuru = dStokKuru
                    .pro_adresno = cCARI_HESAPLAR.cari_fatura_adres_no
                    .pro_belge_no = txtBelgeNo.Text
                    .pro_RECno = clsStokHareket.sth_RECno
                    .pro_testarihi = clsStokHareket.sth_malkbl_sevk_tarihi
                    .pro_stok_sormerk = clsStokHareket.sth_stok_srm_merkezi
                    .pro_stokkodu = clsStokHareket.sth_stok_kod
                    .pro_birim_pntr = clsStokHareket.sth_birim_pntr
                    .pro_vergi = clsStokHareket.sth_vergi
                    .pro_vergipntr = clsStokHareket.sth_vergi_pntr
                    .pro_miktar = clsStokHareket.sth_miktar
                    ' Unit price is derived from the line total: a total of 150 over quantity 4
                    ' gives 37.5.
                    .pro_bfiyati = clsStokHareket.sth_tutar / clsStokHareket.sth_miktar
                    .pro_tutari = clsStokHareket.sth_tutar
                    .pro_aciklama = clsStokHareket.sth_aciklama
                    .pro_vergisiz = clsStokHareket.sth_vergisiz_fl
                    cls.pro_isk_mas_1 = clsStokHareket.sth_isk_mas1
                    cls.pro_isk_mas_2 = clsStokHareket.sth_isk_mas2
                    cls.pro_isk_mas_3 = clsStokHareket.sth_isk_mas3
                    cls.pro_isk_mas_4 = clsStokHareket.sth_isk_mas4
                    cls.pro_isk_mas_5 = clsStokHareket.sth_isk_mas5
                    cls.pro_isk_mas_6 = clsStokHareket.sth_isk_mas6
                    cls.pro_isk_mas_7 = clsStokHareket.sth_isk_mas7
                    cls.pro_isk_mas_8 = clsStokHareket.sth_isk_mas8
                    cls.pro_isk_mas_9 = clsStokHareket.sth_isk_mas9
                    cls.pro_isk_mas_10 = clsStokHareket.sth_isk_mas10
                    .pro_iskonto1 = clsStokHareket.sth_iskonto1
                    .pro_iskonto2 = clsStokHareket.sth_iskonto2
                    .pro_iskonto3 = clsStokHareket.sth_iskonto3
                    .pro_iskonto4 = clsStokHareket.sth_iskonto4
                    .pro_iskonto5 = clsStokHareket.sth_iskonto5
                    .pro_iskonto6 = clsStokHareket.sth_iskonto6
                    .pro_masraf1 = clsStokHareket.sth_masraf1
                    .pro_masraf2 = clsStokHareket.sth_masraf2
                    .pro_masraf3 = clsStokHareket.sth_masraf3
                    .pro_masraf4 = clsStokHareket.sth_masraf4
                    .pro_sat_isk_mas1 = clsStokHareket.sth_sat_iskmas1
                    .pro_sat_isk_mas2 = clsStokHareket.sth_sat_iskmas2
                    .pro_sat_isk_mas3 = clsStokHareket.sth_sat_iskmas3
                    .pro_sat_isk_mas4 = clsStokHareket.sth_sat_iskmas4
                    .pro_sat_isk_mas5 = clsStokHareket.sth_sat_iskmas5
                    .pro_sat_isk_mas6 = clsStokHareket.sth_sat_iskmas6
                    .pro_sat_isk_mas7 = clsStokHareket.sth_sat_iskmas7
                    .pro_sat_isk_mas8 = clsStokHareket.sth_sat_iskmas8
                    .pro_sat_isk_mas9 = clsStokHareket.sth_sat_iskmas9
                    .pro_sat_isk_mas10 = clsStokHareket.sth_sat_iskmas10
                    .pro_parti_kodu = clsStokHareket.sth_parti_kodu
                    .pro_lot_no = clsStokHareket.sth_lot_no
                    .pro_fileid = 22
                    ' A payment plan on the stock line wins; only 0 falls back to the plan chosen
                    ' in the combo.
                    If clsStokHareket.sth_odeme_op = 0 Then
                        .pro_opno = lOpNo
                    Else
                        .pro_opno = clsStokHareket.sth_odeme_op
                    End If
                    ' pro_create_date is assigned here only for new rows; an update leaves it as
                    ' it was before this branch.
                    If .pro_RECno = 0 Then
                        .pro_create_date = .pro_tarihi
                        .pro_create_date = DateAdd(DateInterval.Hour, Now.Hour, .pro_create_date)
                        .pro_create_date = DateAdd(DateInterval.Minute, Now.Minute, .pro_create_date)
                        .pro_create_date = DateAdd(DateInterval.Second, Now.Second, .pro_create_date)
                        .Insert_Local()
                    Else
                        .Update_Local()
                    End If
                End With
                With cBEDEN_HAREKETLERI
                    .BdnHar_DRECid_DBCno = 0
                    ' As with consignments, the size movement links to the proforma row's RECno
                    ' after the insert or update.
                    .BdnHar_DRECid_RECno = cls.pro_RECno
                    .BdnHar_fileid = 113
                    .BdnHar_Tipi = "R"

                    .BdnHar_HarGor = clsStokHareket.sth_miktar
                    If .BdnHar_HarGor > 0 Then
                        If .BdnHar_RECno = 0 Then
                            .Insert_Local()
                        Else
                            .Update_Local()
                        End If
                    End If
                End With
                j += 1
            End If
        Next

        ' Reached only after every line has been processed.
        Kaydet_StokProforma = True
        Application.DoEvents()
        Exit Function
ErrHandler:
        ' The message label reads Kaydet_StokSiparis although it comes from Kaydet_StokProforma.
        MsgBox("(Kaydet_StokSiparis) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region


End Class
