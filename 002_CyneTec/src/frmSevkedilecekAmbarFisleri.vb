' Lists stock-movement document headers of document type 2 from the local SQL CE database and lets
' the user turn the focused one into a new order document. RefreshList fills the list view with
' one row per header, showing a document-type text and the names of the exit and entry warehouses.
' When the button is pressed, Kaydet_DepolarArasiSiparisFisi asks for a warehouse and reads every
' row of the chosen document in row order. For each row with a positive quantity it writes an
' order row and, where one exists, a size row; it also copies the document note, all in one
' transaction. Only after commit is the global order sequence advanced and saved with SaveSetting,
' so the next document gets a new number.
Imports System.Data.SqlServerCe

Public Class frmSevkedilecekAmbarFisleri


    ''' <summary>
    ''' Set only when creating an order document, and passed to Sekille_STOK_HAREKETLERI for every
    ''' source row.
    ''' </summary>
    Private EvrakTuru As typEvrakTuru

    ''' <summary>
    ''' Fills the list before ShowDialog, because ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()
        RefreshList()
        ShowDialog()
    End Sub
    Private Sub RefreshList()
        ' On any error the message box reports Err number and description; rows already added stay
        ' in the list.
        On Error GoTo HataVar
        Dim Komut As New SqlCeCommand

        ' Cleared first so that calling this again does not duplicate rows.
        lwList.Items.Clear()
        Komut.Connection = dbConnCE
        Komut.CommandText = "SELECT sth_RECno,bTransfer,sth_tip,sth_cins,sth_normal_iade,sth_evraktip,sth_fileid,sth_evrakno_seri,sth_evrakno_sira,sth_tarih,sth_giris_depo_no,sth_cikis_depo_no" & _
                            " FROM STOK_HAREKETLERI WHERE sth_satirno = 0 AND (sth_evraktip= 2)" & _
                            " ORDER BY MID "
        Dim RMon As SqlCeDataReader
        RMon = Komut.ExecuteReader
        Dim Row As ListViewItem
        Dim Komut2 As SqlCeCommand
        Dim VeriOkuma2 As SqlCeDataReader
        Dim sIslemTuru As String
        Dim sGiris_Depo As String
        Dim sCikis_Depo As String
        While RMon.Read
            Row = New ListViewItem
            ' The first column holds the record number as text; the create button reads it back
            ' and requires it to be numeric, so a null record number (shown as empty) cannot be
            ' used.
            Row.Text = IfDBNull(RMon("sth_RECno"), "")
            Row.SubItems.Add(IfDBNull(RMon("bTransfer"), 0))
            ' Null type fields become 0 before GetEvrakTuru_STOK_HAREKET maps the four fields (and
            ' -1) to a value that GetEvrakTuru turns into display text.
            sIslemTuru = GetEvrakTuru(GetEvrakTuru_STOK_HAREKET(IfDBNull(RMon("sth_tip"), 0), IfDBNull(RMon("sth_cins"), 0), IfDBNull(RMon("sth_normal_iade"), 0), IfDBNull(RMon("sth_evraktip"), 0), -1))
            Row.SubItems.Add(sIslemTuru)
            Row.SubItems.Add(IfDBNull(RMon("sth_fileid"), 0))
            Row.SubItems.Add(IfDBNull(RMon("sth_evrakno_seri"), ""))
            Row.SubItems.Add(IfDBNull(RMon("sth_evrakno_sira"), 0))
            ' A null date falls back to 1 January 1900 and so shows as 01.01.1900.
            Row.SubItems.Add(Format(IfDBNull(RMon("sth_tarih"), DateSerial(1900, 1, 1)), "dd.MM.yyyy"))
            sGiris_Depo = ""
            sCikis_Depo = ""
            ' Warehouse names are looked up per row while RMon is still open, two queries per row,
            ' so N headers cost 2N lookups.
            Komut2 = New SqlCeCommand
            Komut2.Connection = dbConnCE
            Komut2.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = @dep_no"
            Komut2.Parameters.Clear()
            ' A null warehouse number becomes 0; when no DEPOLAR row matches, the name stays
            ' empty.
            Komut2.Parameters.AddWithValue("@dep_no", IfDBNull(RMon("sth_giris_depo_no"), 0))
            VeriOkuma2 = Komut2.ExecuteReader
            If VeriOkuma2.Read Then
                sGiris_Depo = IfDBNull(VeriOkuma2("dep_adi"), "")
            End If
            VeriOkuma2.Close()
            VeriOkuma2.Dispose()
            Komut2.CommandText = "SELECT dep_no,dep_adi FROM DEPOLAR WHERE dep_no = @dep_no"
            Komut2.Parameters.Clear()
            Komut2.Parameters.AddWithValue("@dep_no", IfDBNull(RMon("sth_cikis_depo_no"), 0))
            VeriOkuma2 = Komut2.ExecuteReader
            If VeriOkuma2.Read Then
                sCikis_Depo = IfDBNull(VeriOkuma2("dep_adi"), "")
            End If
            VeriOkuma2.Close()
            VeriOkuma2.Dispose()
            Komut2.Dispose()
            ' Exit warehouse is added before entry warehouse; the two "---" columns are fixed
            ' text.
            Row.SubItems.Add(sCikis_Depo)
            Row.SubItems.Add(sGiris_Depo)
            Row.SubItems.Add("---")
            Row.SubItems.Add("---")
            lwList.Items.Add(Row)
        End While
        RMon.Close()
        RMon.Dispose()
        Komut.Dispose()
        Exit Sub
HataVar:
        ' Readers are closed before the message so the connection is not left with an open reader.
        If Not RMon Is Nothing Then RMon.Close()
        If Not VeriOkuma2 Is Nothing Then VeriOkuma2.Close()
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Returns True only after commit and saving the settings; returns False if the warehouse
    ''' choice is cancelled, the header is not found, or any step fails.
    ''' </summary>
    Private Function Kaydet_DepolarArasiSiparisFisi(ByVal sth_RECno As Int64) As Boolean
        On Error GoTo HataVar

        ' Set first so every early Exit Function reports failure.
        Kaydet_DepolarArasiSiparisFisi = False

        Dim Depolar As New clsDEPOLAR(True, False)

        'depo seçimi
        Dim frmSelect As New frmDepoSelect
        With frmSelect
            .FormSelect()
            ' The chosen warehouse becomes the ssip_girdepo of every order row written below.
            If .Result = MsgBoxResult.Ok Then
                Depolar = .cDEPOLAR
            Else
                MsgBox("Depolar arası sevk fişi oluşturulamadı!", MsgBoxStyle.Information)
                .Dispose()
                Exit Function
            End If
        End With
        frmSelect.Dispose()
        frmSelect = Nothing
        '/depo seçimi

        Dim cSTOK_HAREKETLERI As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim cEVRAK_ACIKLAMALARI As New clsEVRAK_ACIKLAMALARI(True)
        Dim Komut As New SqlCeCommand
        Dim VeriOkuma As SqlCeDataReader
        Dim dbTrans As SqlCeTransaction = Nothing

        'Önce seçilen stok hareketi kaydını çekiyoruz...
        cSTOK_HAREKETLERI.sth_RECno = sth_RECno
        ' Loads the chosen header; its type, series and sequence select all rows of the document.
        ' Failing here exits before any transaction is opened.
        If Not cSTOK_HAREKETLERI.Select_Local Then Exit Function
        EvrakTuru = typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi

        'Ardından bu stok hareketterine ait tüm kayıtları cursor ile çekip bu kayıtları sipariş evrağına kayıt ediyoruz...
        Komut.Connection = dbConnCE
        ' The order rows, their size rows and the copied note are written in one transaction, so an
        ' error part way leaves none of them.
        dbTrans = dbConnCE.BeginTransaction()
        Komut.Transaction = dbTrans
        ' Ordering by sth_satirno makes the new row numbers follow the source row order.
        Komut.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip = @sth_evraktip" & _
                            " AND sth_evrakno_seri = @sth_evrakno_seri" & _
                            " AND sth_evrakno_sira = @sth_evrakno_sira" & _
                            " ORDER BY sth_satirno"
        Komut.Parameters.Clear()
        Komut.Parameters.AddWithValue("@sth_evraktip", cSTOK_HAREKETLERI.sth_evraktip)
        Komut.Parameters.AddWithValue("@sth_evrakno_seri", cSTOK_HAREKETLERI.sth_evrakno_seri)
        Komut.Parameters.AddWithValue("@sth_evrakno_sira", cSTOK_HAREKETLERI.sth_evrakno_sira)
        VeriOkuma = Komut.ExecuteReader
        Dim cDEPOLAR_ARASI_SIPARISLER As clsDEPOLAR_ARASI_SIPARISLER
        Dim iResult As Integer
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim iSatirNo As Integer

        While VeriOkuma.Read
            ' New objects on each pass, so no field values carry over from the previous row.
            cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            cDEPOLAR_ARASI_SIPARISLER = New clsDEPOLAR_ARASI_SIPARISLER(True)
            cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

            cSTOK_HAREKETLERI.sth_RECno = VeriOkuma("sth_RECno")
            cSTOK_HAREKETLERI.Select_Local()
            cSTOK_HAREKETLERI = Sekille_STOK_HAREKETLERI(EvrakTuru, cSTOK_HAREKETLERI)

            ' Only positive quantities are copied; this also keeps the unit price division below
            ' from dividing by zero.
            If cSTOK_HAREKETLERI.sth_miktar > 0 Then
                With cDEPOLAR_ARASI_SIPARISLER
                    .ssip_fileid = 86
                    ' iSatirNo starts at 0 and rises only for copied rows: source quantities 5, 0,
                    ' 3 give row numbers 0 and 1.
                    .ssip_satirno = iSatirNo : iSatirNo += 1
                    .ssip_tarih = cSTOK_HAREKETLERI.sth_tarih
                    ' Every row shares the current global series and sequence; the sequence only
                    ' advances after commit, so a failed attempt reuses the same number.
                    .ssip_evrakno_seri = glb_AmbarFisiSipGuncelSeriNo
                    .ssip_evrakno_sira = glb_AmbarFisiSipGuncelSira
                    .ssip_girdepo = Depolar.dep_no
                    ' The order's exit warehouse is the source movement's entry warehouse.
                    .ssip_cikdepo = cSTOK_HAREKETLERI.sth_giris_depo_no
                    .ssip_lastup_date = .ssip_tarih
                    .ssip_lastup_date = cSTOK_HAREKETLERI.sth_lastup_date
                    .ssip_firmano = 0
                    .ssip_subeno = 0
                    .ssip_special1 = ""
                    .ssip_special2 = ""
                    .ssip_special3 = ""
                    .ssip_belgeno = glb_sBelgeNo
                    .ssip_belge_tarih = .ssip_tarih
                    .ssip_teslim_tarih = cSTOK_HAREKETLERI.sth_malkbl_sevk_tarihi
                    .ssip_stok_kod = cSTOK_HAREKETLERI.sth_stok_kod
                    .ssip_miktar = cSTOK_HAREKETLERI.sth_miktar
                    .ssip_birim_pntr = cSTOK_HAREKETLERI.sth_birim_pntr
                    .ssip_aciklama = cSTOK_HAREKETLERI.sth_aciklama
                    .ssip_tutar = cSTOK_HAREKETLERI.sth_tutar
                    ' Unit price is amount over quantity, e.g. 150 / 4 = 37.5.
                    .ssip_b_fiyat = cSTOK_HAREKETLERI.sth_tutar / cSTOK_HAREKETLERI.sth_miktar
                    ' The size row below links to ssip_RECno as it stands after this call.
                    If .ssip_RECno = 0 Then .Insert_Local(dbTrans) Else .Update_Local(dbTrans)
                End With
                'StokHareketlerinin bedenleri
                Komut.CommandText = "SELECT BdnHar_BedenNo FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = @BdnHar_DRECid_RECno"
                Komut.Parameters.Clear()
                Komut.Parameters.AddWithValue("@BdnHar_DRECid_RECno", CLng(VeriOkuma("sth_RECno")))
                iResult = Komut.ExecuteScalar
                If iResult > 0 Then
                    With cBEDEN_HAREKETLERI
                        .BdnHar_DRECid_DBCno = 0
                        ' The new 'B' size row points at the order row and carries the order
                        ' quantity.
                        .BdnHar_DRECid_RECno = cDEPOLAR_ARASI_SIPARISLER.ssip_RECno
                        .BdnHar_HarGor = cDEPOLAR_ARASI_SIPARISLER.ssip_miktar
                        .BdnHar_BedenNo = iResult
                        .BdnHar_fileid = 113
                        .BdnHar_Tipi = "B"
                        .Insert_Local(dbTrans)
                    End With

                End If
                '/StokHareketlerinin bedenleri
            End If
        End While

        'Verilen evrak açıklamalarını kopyalatıyoruz...
        With cEVRAK_ACIKLAMALARI
            Komut.Connection = dbConnCE
            ' The note is looked up with fields of the last row read in the loop, after
            ' Sekille_STOK_HAREKETLERI; rows of one document share the same type, series and
            ' sequence.
            Komut.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5,egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 FROM EVRAK_ACIKLAMALARI" & _
                                " WHERE egk_dosyano = @egk_dosyano" & _
                                " AND egk_evr_tip = @egk_evr_tip" & _
                                " AND egk_hareket_tip = @egk_hareket_tip" & _
                                " AND egk_evr_seri = @egk_evr_seri" & _
                                " AND egk_evr_sira = @egk_evr_sira"
            Komut.Parameters.Clear()
            Komut.Parameters.AddWithValue("@egk_dosyano", cSTOK_HAREKETLERI.sth_fileid)
            Komut.Parameters.AddWithValue("@egk_evr_tip", cSTOK_HAREKETLERI.sth_evraktip)
            Komut.Parameters.AddWithValue("@egk_hareket_tip", cSTOK_HAREKETLERI.sth_tip)
            Komut.Parameters.AddWithValue("@egk_evr_seri", cSTOK_HAREKETLERI.sth_evrakno_seri)
            Komut.Parameters.AddWithValue("@egk_evr_sira", cSTOK_HAREKETLERI.sth_evrakno_sira)

            ' The loop's reader is closed only here, just before the command is executed again.
            VeriOkuma.Close()
            VeriOkuma = Komut.ExecuteReader
            If VeriOkuma.Read Then
                .egk_dosyano = cSTOK_HAREKETLERI.sth_fileid
                .egk_evr_tip = cSTOK_HAREKETLERI.sth_evraktip
                .egk_hareket_tip = cSTOK_HAREKETLERI.sth_tip
                ' The note is filed under the new order's series and sequence so that it belongs
                ' with the order rows.
                .egk_evr_seri = cDEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri
                .egk_evr_sira = cDEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira
                .egk_evracik1 = VeriOkuma("egk_evracik1")
                .egk_evracik2 = VeriOkuma("egk_evracik2")
                .egk_evracik3 = VeriOkuma("egk_evracik3")
                .egk_evracik4 = VeriOkuma("egk_evracik4")
                .egk_evracik5 = VeriOkuma("egk_evracik5")
                .egk_evracik6 = VeriOkuma("egk_evracik6")
                .egk_evracik7 = VeriOkuma("egk_evracik7")
                .egk_evracik8 = VeriOkuma("egk_evracik8")
                .egk_evracik9 = VeriOkuma("egk_evracik9")
                .egk_evracik10 = VeriOkuma("egk_evracik10")
                .Insert_Local(dbTrans)
            End If
            VeriOkuma.Close()
        End With
        '/Verilen evrak açıklamalarını kopyalatıyoruz...
        dbTrans.Commit()

        ' Advanced only after commit; both sequence and series are saved, so the next document
        ' starts from the new number.
        glb_AmbarFisiSipGuncelSira += 1
        SaveSetting("glb_AmbarFisiSipGuncelSira", glb_AmbarFisiSipGuncelSira)
        SaveSetting("glb_AmbarFisiSipGuncelSeriNo", glb_AmbarFisiSipGuncelSeriNo)

        Return True

HataVar:
        ' The rollback discards every order, size and note row of this attempt; the global
        ' sequence is not touched and False is returned.
        If Not VeriOkuma Is Nothing Then VeriOkuma.Close()
        If Not dbTrans Is Nothing Then dbTrans.Rollback()
        MsgBox("(Kaydet_DepolarArasiSiparisFisi) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function
    Private Sub Kapat()
        Me.Close()
    End Sub

    Private Sub cmdSiparisFisiOlustur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiparisFisiOlustur.Click
        ' Does nothing when no row is focused or its record-number text is not numeric.
        If lwList.FocusedItem Is Nothing Then Exit Sub
        If Not IsNumeric(lwList.FocusedItem.Text) Then Exit Sub
        ' The text is converted implicitly to Int64 for the record number.
        If Kaydet_DepolarArasiSiparisFisi(lwList.FocusedItem.Text) Then
            MsgBox("Yeni bir depolar arası sipariş fişi oluşturuldu!", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Kapat()
    End Sub
End Class
