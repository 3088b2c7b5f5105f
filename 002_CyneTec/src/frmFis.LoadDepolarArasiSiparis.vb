' Loads a saved inter-warehouse order document into this form, and opens an invoice for editing.
' Load_DepolarArasiSiparis reads one order row by record number from the local SQL CE database,
' then reads every row with the same series and sequence. For each row it builds a stock movement
' record and appends entries to the form-level collections. Header data, warehouses and
' description texts are written to form controls. Quantities are then converted by each line's
' unit coefficient, and RefreshDetay redraws the detail from the collections. FormEdit_Fatura sets
' edit mode, loads an invoice through Load_Fatura, shows or hides controls by document type and
' transfer state, then shows the form modally.
Option Explicit On 

Imports CyneTec.modMain
Imports CyneTec.modDefinitions
Imports CyneTec.modUtility
Imports CyneTec.modMikro
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Module Level Variables"

#End Region

#Region "Stok Ambar ..."

    ''' <summary>
    ''' Returns True only when the end of the load is reached. A missing header, a failed Select_*
    ''' call or a runtime error leaves it False. The collections are only appended to here; nothing
    ''' in this function clears them.
    ''' </summary>
    Private Function Load_DepolarArasiSiparis(ByVal ssip_RECno As Long) As Boolean
        ' Any runtime error jumps to L1, which closes the open readers, stops a remote connection
        ' opened here and shows the error number and text.
        On Error GoTo L1
        Dim i As Long
        Dim sthRec As clsSTOK_HAREKETLERI
        Dim bdnRec As clsBEDEN_HAREKETLERI
        Dim pRec As clsPROJELER
        Dim somRec As clsSORUMLULUK_MERKEZLERI
        Dim stkRec As clsSTOKLAR
        Dim ssipRec As clsDEPOLAR_ARASI_SIPARISLER
        Dim chaRec As clsCARI_HESAP_HAREKETLERI
        Dim dbCommand1 As SqlCeCommand
        Dim dbCommand2 As SqlCeCommand
        Dim dbCommand3 As SqlCeCommand
        Dim dbDataReader1 As SqlCeDataReader
        Dim dbDataReader2 As SqlCeDataReader
        Dim dbDataReader3 As SqlCeDataReader
        Dim dbComm As SqlCommand
        Dim dbReader As SqlDataReader
        Dim StartNewConnection As Boolean
        Dim StokAnaBirim As Double

        ' Set to False first so that every early Exit Function reports failure.
        Load_DepolarArasiSiparis = False

        arStokMiktar = New ArrayList
        StokMiktar1 = New modDefinitions.StokMiktar

        ssipRec = New clsDEPOLAR_ARASI_SIPARISLER(True)
        chaRec = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        sthRec = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        bdnRec = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        pRec = New clsPROJELER(True, False)
        somRec = New clsSORUMLULUK_MERKEZLERI(True, False)
        stkRec = New clsSTOKLAR(True, False)
        dbComm = New SqlCommand

        ' When stock cards are kept online (flag 1), a remote connection is opened.
        ' StartNewConnection records this so that every exit path calls StopDBConn.
        If glb_OnlineStokKartlari = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
                Exit Function
            End If
            StartNewConnection = True
        End If

        ssipRec.ssip_RECno = ssip_RECno
        ' If the starting row cannot be read, control goes to L0, which returns False without a
        ' message.
        If Not ssipRec.Select_Local Then GoTo L0

        EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi
        AnaEvrakTuru = typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi

        dbCommand1 = New SqlCeCommand
        dbCommand1.Connection = dbConnCE
        ' Reads all rows that share the starting row's series and sequence. They are ordered by
        ' line number, so the collection indexes follow line order. The series is passed as a
        ' parameter, and the & "" turns Nothing into an empty string.
        dbCommand1.CommandText = "SELECT " & _
                                "ssip_RECno " & _
                                "FROM DEPOLAR_ARASI_SIPARISLER " & _
                                "WHERE ssip_evrakno_seri = @seri " & _
                                "AND ssip_evrakno_sira = " & ssipRec.ssip_evrakno_sira & " " & _
                                "ORDER BY ssip_satirno"
        dbCommand1.Parameters.Add(New SqlCeParameter("@seri", ssipRec.ssip_evrakno_seri & ""))
        dbDataReader1 = dbCommand1.ExecuteReader
        Do While dbDataReader1.Read = True
            ' New objects are created for each row so that every collection entry is a distinct
            ' instance.
            sthRec = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            bdnRec = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            pRec = New clsPROJELER(True, False)
            somRec = New clsSORUMLULUK_MERKEZLERI(True, False)
            chaRec = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' The account movement entry is added for every row read, before the zero check below,
            ' so its collection can hold more entries than the others.
            clCARI_HESAP_HAREKETLERI.Add(chaRec)
            stkRec = New clsSTOKLAR(True, False)

            ' Rows whose record number is 0 are skipped entirely.
            If dbDataReader1("ssip_RECno") <> 0 Then
                ' ssipRec is reused for each line. After the loop it holds the last line read, and
                ' that line is what the header controls show further down.
                ssipRec.ssip_RECno = CLng(dbDataReader1("ssip_RECno"))
                If Not ssipRec.Select_Local Then GoTo L0
                ' A unit pointer of 0 is treated as 1, so the conversion loop uses the first unit
                ' coefficient for it.
                If ssipRec.ssip_birim_pntr = 0 Then ssipRec.ssip_birim_pntr = 1

                dbCommand3 = New SqlCeCommand
                dbCommand3.Connection = dbConnCE
                ' Only the first 'B' type size movement linked to this line's record number is
                ' loaded. If none matches, an empty bdnRec is still added to its collection.
                dbCommand3.CommandText = "SELECT " & _
                        "BdnHar_RECno " & _
                        "FROM BEDEN_HAREKETLERI " & _
                        "WHERE " & _
                        " BdnHar_Tipi = 'B'" & _
                        " AND BdnHar_DRECid_RECno = " & ssipRec.ssip_RECno
                dbDataReader3 = dbCommand3.ExecuteReader
                If dbDataReader3.Read Then
                    bdnRec.BdnHar_RECno = CLng(dbDataReader3("BdnHar_RECno"))
                    If Not bdnRec.Select_Local(False) Then GoTo L0
                End If
                dbDataReader3.Close()
                dbDataReader3.Dispose()
                dbCommand3.Dispose()

                ' Flag 0 reads the stock card from the local database. Otherwise it is read from
                ' the remote server through SqlClient.
                If glb_OnlineStokKartlari = 0 Then
                    dbCommand2 = New SqlCeCommand
                    dbCommand2.Connection = dbConnCE
                    dbCommand2.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    dbCommand2.Parameters.Add(New SqlCeParameter("@kod", ssipRec.ssip_stok_kod & ""))
                    dbDataReader2 = dbCommand2.ExecuteReader
                    If dbDataReader2.Read = True Then
                        stkRec.sto_RECno = CLng(dbDataReader2("sto_RECno"))
                        If stkRec.Select_Local = False Then GoTo L0
                    End If
                    dbDataReader2.Close()
                    dbDataReader2.Dispose()
                    dbCommand2.Dispose()
                Else
                    dbComm = New SqlCommand
                    dbComm.Connection = dbConn
                    dbComm.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    dbComm.Parameters.Add(New SqlParameter("@kod", ssipRec.ssip_stok_kod & ""))
                    dbReader = dbComm.ExecuteReader
                    If dbReader.Read = True Then
                        stkRec.sto_RECno = CLng(dbReader("sto_RECno"))
                        ' The reader is closed before Select_Online runs, so the remote connection
                        ' has no open reader while the card loads.
                        dbReader.Close()
                        If stkRec.Select_Online = False Then GoTo L0
                    Else
                        dbReader.Close()
                    End If
                End If

                ' Only the line with line number 0 supplies the entry and exit warehouses and the
                ' description texts. If no such line exists, cDEPOLAR_Giris, cDEPOLAR_Cikis and
                ' the text boxes keep their previous contents.
                If ssipRec.ssip_satirno = 0 Then
                    dbCommand2 = New SqlCeCommand
                    dbCommand2.Connection = dbConnCE
                    dbCommand2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & ssipRec.ssip_girdepo
                    dbDataReader2 = dbCommand2.ExecuteReader
                    If dbDataReader2.Read = True Then
                        cDEPOLAR_Giris.dep_RECno = CLng(dbDataReader2("dep_RECno"))
                        If cDEPOLAR_Giris.Select_Local = False Then GoTo L0
                    End If
                    dbDataReader2.Close()
                    dbDataReader2.Dispose()
                    dbCommand2.Dispose()

                    dbCommand2 = New SqlCeCommand
                    dbCommand2.Connection = dbConnCE
                    dbCommand2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & ssipRec.ssip_cikdepo
                    dbDataReader2 = dbCommand2.ExecuteReader
                    If dbDataReader2.Read = True Then
                        cDEPOLAR_Cikis.dep_RECno = CLng(dbDataReader2("dep_RECno"))
                        If cDEPOLAR_Cikis.Select_Local = False Then GoTo L0
                    End If
                    dbDataReader2.Close()
                    dbDataReader2.Dispose()
                    dbCommand2.Dispose()

                    dbCommand2 = New SqlCeCommand
                    dbCommand2.Connection = dbConnCE
                    ' Description texts are keyed by file id, series and sequence. IfDBNull turns
                    ' a null column into an empty string.
                    dbCommand2.CommandText = "SELECT " & _
                                         "egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5," & _
                                         "egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 " & _
                                         "FROM EVRAK_ACIKLAMALARI WHERE " & _
                                         "egk_dosyano = " & ssipRec.ssip_fileid & _
                                         " AND egk_evr_seri = @seri" & _
                                         " AND egk_evr_sira = " & ssipRec.ssip_evrakno_sira
                    dbCommand2.Parameters.Add(New SqlCeParameter("@seri", ssipRec.ssip_evrakno_seri & ""))

                    dbDataReader2 = dbCommand2.ExecuteReader
                    If dbDataReader2.Read Then
                        txtAciklama1.Text = CStr(IfDBNull(dbDataReader2("egk_evracik1"), ""))
                        txtAciklama2.Text = CStr(IfDBNull(dbDataReader2("egk_evracik2"), ""))
                        txtAciklama3.Text = CStr(IfDBNull(dbDataReader2("egk_evracik3"), ""))
                        txtAciklama4.Text = CStr(IfDBNull(dbDataReader2("egk_evracik4"), ""))
                        txtAciklama5.Text = CStr(IfDBNull(dbDataReader2("egk_evracik5"), ""))
                        txtAciklama6.Text = CStr(IfDBNull(dbDataReader2("egk_evracik6"), ""))
                        txtAciklama7.Text = CStr(IfDBNull(dbDataReader2("egk_evracik7"), ""))
                        txtAciklama8.Text = CStr(IfDBNull(dbDataReader2("egk_evracik8"), ""))
                        txtAciklama9.Text = CStr(IfDBNull(dbDataReader2("egk_evracik9"), ""))
                        txtAciklama10.Text = CStr(IfDBNull(dbDataReader2("egk_evracik10"), ""))
                    End If
                    dbDataReader2.Close()
                    dbDataReader2.Dispose()
                    dbCommand2.Dispose()
                End If

                sthRec = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
                With sthRec
                    ' The movement carries the order line's own record number, and the order's
                    ' delivery date is stored in the shipment date field.
                    .sth_RECno = ssipRec.ssip_RECno
                    .sth_evrakno_seri = ssipRec.ssip_evrakno_seri
                    .sth_evrakno_sira = ssipRec.ssip_evrakno_sira
                    .sth_fileid = ssipRec.ssip_fileid
                    .sth_satirno = ssipRec.ssip_satirno
                    .sth_tarih = ssipRec.ssip_tarih
                    .sth_giris_depo_no = ssipRec.ssip_girdepo
                    .sth_cikis_depo_no = ssipRec.ssip_cikdepo
                    .sth_lastup_date = ssipRec.ssip_lastup_date
                    .sth_create_date = ssipRec.ssip_create_date
                    .sth_lastup_user = ssipRec.ssip_lastup_user
                    .sth_create_user = ssipRec.ssip_create_user
                    .sth_belge_no = ssipRec.ssip_belgeno
                    .sth_belge_tarih = ssipRec.ssip_belge_tarih
                    .sth_malkbl_sevk_tarihi = ssipRec.ssip_teslim_tarih
                    .sth_stok_kod = ssipRec.ssip_stok_kod
                    .sth_miktar = ssipRec.ssip_miktar
                    .sth_birim_pntr = ssipRec.ssip_birim_pntr
                    .sth_aciklama = ssipRec.ssip_aciklama
                    .sth_tutar = ssipRec.ssip_tutar

                    ' SatirCounter counts only lines with a positive quantity. It is form-level
                    ' and is not reset here.
                    If sthRec.sth_miktar > 0 Then SatirCounter += 1
                End With
                ' These five collections are appended together, so index i refers to the same line
                ' in each of them. The conversion loop below depends on this pairing.
                clSTOK_HAREKETLERI.Add(sthRec)
                clBEDEN_HAREKETLERI.Add(bdnRec)
                clSTOKLAR.Add(stkRec)
                clPROJELER.Add(pRec)
                clSORUMLULUK_MERKEZLERI.Add(somRec)
            End If
        Loop
        dbDataReader1.Close()
        dbDataReader1.Dispose()
        dbCommand1.Dispose()

        With ssipRec
            ' DateSerial rebuilds each date from its year, month and day, dropping any time part.
            dtTarih.Value = DateSerial(Year(.ssip_tarih), Month(.ssip_tarih), .ssip_tarih.Day)
            dtBelgeTarih.Value = DateSerial(Year(.ssip_belge_tarih), Month(.ssip_belge_tarih), .ssip_belge_tarih.Day)
            txtEvrakSeri.Text = .ssip_evrakno_seri
            txtEvrakSira.Text = CStr(.ssip_evrakno_sira)
            txtBelgeNo.Text = .ssip_belgeno
        End With

        ' This document type has no current account, so the account fields are cleared.
        txtCariKodu.Text = ""
        txtCariUnvan.Text = ""
        txtSorMerkez.Text = somRec.som_kod
        ' The responsible person's name is taken from cCARI_PERSONEL_TANIMLARI as it already
        ' stands; this function does not load it.
        lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi
        txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi

        ' Converts each line's quantity by the coefficient of its selected unit. For example,
        ' coefficient 12 turns quantity 2 into 24, while coefficient -12 turns quantity 24 into 2.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            sthRec = CType(clSTOK_HAREKETLERI.Item(i), clsSTOK_HAREKETLERI)
            stkRec = CType(clSTOKLAR.Item(i), clsSTOKLAR)

            With sthRec
                Select Case .sth_birim_pntr
                    Case 1 : StokAnaBirim = stkRec.sto_birim1_katsayi
                    Case 2 : StokAnaBirim = stkRec.sto_birim2_katsayi
                    Case 3 : StokAnaBirim = stkRec.sto_birim3_katsayi
                    Case 4 : StokAnaBirim = stkRec.sto_birim4_katsayi
                    ' Pointers outside 1 to 4 fall back to the first unit coefficient.
                    Case Else : StokAnaBirim = stkRec.sto_birim1_katsayi
                End Select

                ' A zero coefficient leaves the quantity unchanged, which also avoids division by
                ' zero.
                If StokAnaBirim = 0 Then
                ElseIf StokAnaBirim > 0 Then
                    .sth_miktar = .sth_miktar * StokAnaBirim 'Kullanıcının Seçtiği Miktar
                Else
                    .sth_miktar = .sth_miktar / (-1 * StokAnaBirim) 'Kullanıcının Seçtiği Miktar
                End If
            End With
        Next i

        ' The detail view is redrawn only after all collections are filled and converted. The
        ' remote connection is then closed before success is reported.
        RefreshDetay()
        If StartNewConnection = True Then StopDBConn()
        Load_DepolarArasiSiparis = True
        Exit Function

' Reached when a Select_* call fails. It closes whatever readers exist and returns False without
' showing a message.
L0:
        If Not dbDataReader1 Is Nothing Then dbDataReader1.Close()
        If Not dbDataReader3 Is Nothing Then dbDataReader3.Close()
        If Not dbDataReader2 Is Nothing Then dbDataReader2.Close()
        If Not dbReader Is Nothing Then dbReader.Close()
        If StartNewConnection = True Then StopDBConn()
        Exit Function
' Error path: the same cleanup as L0, followed by a message box with the error number and
' description.
L1:
        If Not dbDataReader1 Is Nothing Then dbDataReader1.Close()
        If Not dbDataReader3 Is Nothing Then dbDataReader3.Close()
        If Not dbDataReader2 Is Nothing Then dbDataReader2.Close()
        If Not dbReader Is Nothing Then dbReader.Close()
        If StartNewConnection = True Then StopDBConn()
        MsgBox("(Load_DepolarArasiSiparis) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region " Common "

    ''' <summary>
    ''' Opens an existing invoice, identified by its account movement record number, for editing in
    ''' a modal dialog.
    ''' </summary>
    Public Sub FormEdit_Fatura(ByVal cha_RECno As Long)
        On Error GoTo L0
        _FormType = FormType._Edit
        ' If the load fails, a message is shown and the form is not displayed.
        If Load_Fatura(cha_RECno) = False Then
            MsgBox("Fiş yüklenemedi!", 64)
            Exit Sub
        End If
        EnableDisableIskontoOran()

        ' EvrakTuru is set by Load_Fatura, so the title and formatting must follow the load.
        Me.Text = GetEvrakTuru(EvrakTuru)
        FormatForm_Fatura()

        ' The order selection button is shown for the open and closed sales invoice types and for
        ' open export. Open export also shows the export code panel.
        Select Case EvrakTuru
            Case typEvrakTuru.Fatura_AcikToptanSatis, typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_AcikHizmetSatis, typEvrakTuru.Fatura_AcikIhracKayitliMalSatis _
                                , typEvrakTuru.Fatura_KapaliToptanSatis, typEvrakTuru.Fatura_KapaliPerakendeSatis, typEvrakTuru.Fatura_KapaliHizmetSatis _
                                , typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis
                cmdSiparisSelect.Visible = True
            Case typEvrakTuru.Fatura_AcikIhracat
                cmdSiparisSelect.Visible = True
                pnlIhracatKodu.Visible = True
            Case Else
                'do nothing
        End Select

        ' The transfer flag is read from the first movement line only. A value of 1 disables
        ' saving, but the form still opens.
        If clSTOK_HAREKETLERI.Count > 0 Then
            If CType(clSTOK_HAREKETLERI.Item(0), clsSTOK_HAREKETLERI).bTransfer = 1 Then
                cmdKaydet.Enabled = False
                MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", 64)
            End If
        End If

        lblOdemePlani.Visible = True
        cboODEMEPLANI.Visible = True

        ' When linked order shipments exist, columns 4 and 5 are widened to 80 and order selection
        ' is enabled.
        If SipSevk_SIPARISLER.Count > 0 Then
            lwList.Columns.Item(4).Width = 80
            lwList.Columns.Item(5).Width = 80
            cmdSiparisSelect.Enabled = True
        End If

        ' chkCikar is shown when invoice grouping is on or linked orders exist.
        If glb_GruplaFatura = 1 Or SipSevk_SIPARISLER.Count > 0 Then chkCikar.Visible = True

        ' ShowDialog blocks until the form closes. The Exit Sub keeps normal flow from falling
        ' into the error handler.
        Me.ShowDialog()
        Exit Sub
L0:
        MsgBox("(FormEdit_Fatura) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

#End Region

End Class
