' Load_Proforma rebuilds the form's stock-movement lines from a saved proforma order in the local
' SQL Server Compact database. It loads the given record to learn the document keys, then reads
' every row of that document in row-number order. Each row becomes a stock movement object, and
' its size record, stock card and responsibility center are loaded into form-level lists that
' share the same index. Row zero also fills the header controls. After the loop, quantities are
' scaled by each stock's unit coefficient and RefreshDetay redraws the detail; a remote SQL Server
' connection is opened first when stock or customer cards are online, and closed again on each
' exit once opened.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    'İskontolar

    'Masraflar

    Private Function Load_Proforma(ByVal pro_RECno As Long) As Boolean
        ' The readers are declared up front so the shared cleanup labels can close whichever one
        ' is still open; dr2 and dr3 are reused for many lookups.
        Dim dr As SqlCeDataReader, dr2 As SqlCeDataReader, dr3 As SqlCeDataReader
        Dim drOnline As SqlClient.SqlDataReader
        ' Any runtime error jumps to LabelErr, which closes readers, shows the error number and
        ' description, and releases the remote connection; the function then returns False.
        On Error GoTo LabelErr

        Dim cmd As SqlCeCommand, cmd2 As SqlCeCommand, cmd3 As SqlCeCommand
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim i As Long
        Dim clBEDEN_HAR As clsBEDEN_HAREKETLERI
        Dim clCARI_HESAP_HAR As clsCARI_HESAP_HAREKETLERI
        Dim clPRO_SIP As clsPROFORMA_SIPARISLER
        Dim clPROJE As clsPROJELER
        Dim clSOR_MERKEZ As clsSORUMLULUK_MERKEZLERI
        Dim clSORUMLULUK_MERKEZLERI_fis As clsSORUMLULUK_MERKEZLERI
        Dim clSTOK_HAR As clsSTOK_HAREKETLERI
        Dim clSTK As clsSTOKLAR

        Dim katsayi As Double

        ' Set only when this call opened the remote connection, so StopDBConn runs only in that
        ' case.
        Dim bOnlineConnAcik As Boolean

        ' Stays False on every early exit (connection failure, a failed record lookup, or an
        ' error); only the normal end sets True.
        Load_Proforma = False
        clPRO_SIP = New clsPROFORMA_SIPARISLER(True)
        clSTOK_HAR = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        clBEDEN_HAR = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        clPROJE = New clsPROJELER(True, False)
        clSOR_MERKEZ = New clsSORUMLULUK_MERKEZLERI(True, False)
        clSORUMLULUK_MERKEZLERI_fis = New clsSORUMLULUK_MERKEZLERI(True, False) ' fişin sorumluluk merkezi
        clCARI_HESAP_HAR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        clSTK = New clsSTOKLAR(True, False)

        'STOK VE CARİ KARTLARIN AKTARIM KONTROLÜ
        If ((glb_OnlineStokKartlari = 1) Or (glb_OnlineCariKart = 1)) Then
            ' The remote connection is needed only when either online flag equals 1; if it cannot
            ' be opened, the user is told and nothing is loaded.
            If (Not StartDBConn()) Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                bOnlineConnAcik = True
            End If
        End If

        ' Kayıtlı belge uyarlanıyor.
        EvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi


        ' The passed record supplies the file id, kind, type, series and sequence that identify
        ' the whole document; if it cannot be read, nothing is loaded.
        clPRO_SIP.pro_RECno = pro_RECno
        If Not (clPRO_SIP.Select_Local()) Then GoTo LabelEnd

        cmd = New SqlCeCommand()
        cmd.Connection = dbConnCE
        ' Numeric keys are concatenated and the series is passed as a parameter. If(..., "")
        ' replaces Nothing with an empty string so the parameter always has a value. Ascending
        ' pro_satirno puts row zero first when it exists, and the lists are filled in this order.
        cmd.CommandText = "SELECT pro_RECno FROM PROFORMA_SIPARISLER WHERE pro_fileid =" & clPRO_SIP.pro_fileid & _
                          " AND pro_cinsi=" & clPRO_SIP.pro_cinsi & " AND pro_tipi =" & clPRO_SIP.pro_tipi & _
                          " AND pro_evrakno_seri=@seri AND pro_evrakno_sira=" & clPRO_SIP.pro_evrakno_sira & "  ORDER BY pro_satirno"
        cmd.Parameters.AddWithValue("@seri", If(clPRO_SIP.pro_evrakno_seri, ""))
        dr = cmd.ExecuteReader
        Do While dr.Read()

            ' New objects per row make every list entry a distinct instance; reusing one object
            ' would leave all entries pointing at the last row's data.
            clSTOK_HAR = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            clBEDEN_HAR = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            clPROJE = New clsPROJELER(True, False)
            clSOR_MERKEZ = New clsSORUMLULUK_MERKEZLERI(True, False)
            clCARI_HESAP_HAR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' This list gains an entry for every returned row, before the record number check,
            ' while the other lists below are filled only for rows with a nonzero record number.
            clCARI_HESAP_HAREKETLERI.Add(clCARI_HESAP_HAR)
            clSTK = New clsSTOKLAR(True, False)
            If (dr.Item("pro_RECno") <> 0) Then
                ' Reloading clPRO_SIP overwrites the header data, so after the loop it holds the
                ' last row read.
                clPRO_SIP.pro_RECno = dr.Item("pro_RECno")
                If Not (clPRO_SIP.Select_Local()) Then GoTo LabelEnd
                clSTOK_HAR.sth_create_date = clPRO_SIP.pro_create_date
                clSTOK_HAR.sth_lastup_date = clPRO_SIP.pro_lastup_date
                clSTOK_HAR.sth_create_user = clPRO_SIP.pro_create_user
                clSTOK_HAR.sth_lastup_user = clPRO_SIP.pro_lastup_user
                clSTOK_HAR.sth_isk_mas1 = clPRO_SIP.pro_isk_mas_1
                clSTOK_HAR.sth_isk_mas2 = clPRO_SIP.pro_isk_mas_2
                clSTOK_HAR.sth_isk_mas3 = clPRO_SIP.pro_isk_mas_3
                clSTOK_HAR.sth_isk_mas4 = clPRO_SIP.pro_isk_mas_4
                clSTOK_HAR.sth_isk_mas5 = clPRO_SIP.pro_isk_mas_5
                clSTOK_HAR.sth_isk_mas6 = clPRO_SIP.pro_isk_mas_6
                clSTOK_HAR.sth_isk_mas7 = clPRO_SIP.pro_isk_mas_7
                clSTOK_HAR.sth_isk_mas8 = clPRO_SIP.pro_isk_mas_8
                clSTOK_HAR.sth_isk_mas9 = clPRO_SIP.pro_isk_mas_9
                clSTOK_HAR.sth_isk_mas10 = clPRO_SIP.pro_isk_mas_10
                clSTOK_HAR.sth_parti_kodu = clPRO_SIP.pro_parti_kodu
                clSTOK_HAR.sth_lot_no = clPRO_SIP.pro_lot_no
                ' The first six discount/expense type codes go to the discount type slots 1-6 and
                ' codes 7-10 to expense slots 1-4; these form-level arrays are overwritten per
                ' row, so the last row's types remain.
                nIskontoTipi(1) = clSTOK_HAR.sth_isk_mas1
                nIskontoTipi(2) = clSTOK_HAR.sth_isk_mas2
                nIskontoTipi(3) = clSTOK_HAR.sth_isk_mas3
                nIskontoTipi(4) = clSTOK_HAR.sth_isk_mas4
                nIskontoTipi(5) = clSTOK_HAR.sth_isk_mas5
                nIskontoTipi(6) = clSTOK_HAR.sth_isk_mas6
                nMasrafTipi(1) = clSTOK_HAR.sth_isk_mas7
                nMasrafTipi(2) = clSTOK_HAR.sth_isk_mas8
                nMasrafTipi(3) = clSTOK_HAR.sth_isk_mas9
                nMasrafTipi(4) = clSTOK_HAR.sth_isk_mas10

                clSTOK_HAR.sth_iskonto1 = clPRO_SIP.pro_iskonto1
                clSTOK_HAR.sth_iskonto2 = clPRO_SIP.pro_iskonto2
                clSTOK_HAR.sth_iskonto3 = clPRO_SIP.pro_iskonto3
                clSTOK_HAR.sth_iskonto4 = clPRO_SIP.pro_iskonto4
                clSTOK_HAR.sth_iskonto5 = clPRO_SIP.pro_iskonto5
                clSTOK_HAR.sth_iskonto6 = clPRO_SIP.pro_iskonto6
                clSTOK_HAR.sth_masraf1 = clPRO_SIP.pro_masraf1
                clSTOK_HAR.sth_masraf2 = clPRO_SIP.pro_masraf2
                clSTOK_HAR.sth_masraf3 = clPRO_SIP.pro_masraf3
                clSTOK_HAR.sth_masraf4 = clPRO_SIP.pro_masraf4
                clSTOK_HAR.sth_sat_iskmas1 = clPRO_SIP.pro_sat_isk_mas1
                clSTOK_HAR.sth_sat_iskmas2 = clPRO_SIP.pro_sat_isk_mas2
                clSTOK_HAR.sth_sat_iskmas3 = clPRO_SIP.pro_sat_isk_mas3
                clSTOK_HAR.sth_sat_iskmas4 = clPRO_SIP.pro_sat_isk_mas4
                clSTOK_HAR.sth_sat_iskmas5 = clPRO_SIP.pro_sat_isk_mas5
                clSTOK_HAR.sth_sat_iskmas6 = clPRO_SIP.pro_sat_isk_mas6
                clSTOK_HAR.sth_sat_iskmas7 = clPRO_SIP.pro_sat_isk_mas7
                clSTOK_HAR.sth_sat_iskmas8 = clPRO_SIP.pro_sat_isk_mas8
                clSTOK_HAR.sth_sat_iskmas9 = clPRO_SIP.pro_sat_isk_mas9
                clSTOK_HAR.sth_sat_iskmas10 = clPRO_SIP.pro_sat_isk_mas10

                ' Satır İskontolarını belirle.
                If (clSTOK_HAR.sth_sat_iskmas1 = 1) Then
                    bEditIndirimSatir(1) = False
                Else
                    If (clSTOK_HAR.sth_iskonto1 <> 0) Then bEditIndirimGenel(1) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas2 = 1) Then
                    bEditIndirimSatir(2) = False
                Else
                    If (clSTOK_HAR.sth_iskonto2 <> 0) Then bEditIndirimGenel(2) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas3 = 1) Then
                    bEditIndirimSatir(3) = False
                Else
                    If (clSTOK_HAR.sth_iskonto3 <> 0) Then bEditIndirimGenel(3) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas4 = 1) Then
                    bEditIndirimSatir(4) = False
                Else
                    If (clSTOK_HAR.sth_iskonto4 <> 0) Then bEditIndirimGenel(4) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas5 = 1) Then
                    bEditIndirimSatir(5) = False
                Else
                    If (clSTOK_HAR.sth_iskonto5 <> 0) Then bEditIndirimGenel(5) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas6 = 1) Then
                    bEditIndirimSatir(6) = False
                Else
                    If (clSTOK_HAR.sth_iskonto6 <> 0) Then bEditIndirimGenel(6) = False
                End If
                ' Satır Masraflarını belirle.
                If (clSTOK_HAR.sth_sat_iskmas7 = 1) Then
                    bEditMasrafSatir(1) = False
                Else
                    If (clSTOK_HAR.sth_masraf1 <> 0) Then bEditMasrafGenel(1) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas8 = 1) Then
                    bEditMasrafSatir(2) = False
                Else
                    If (clSTOK_HAR.sth_masraf2 <> 0) Then bEditMasrafGenel(2) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas9 = 1) Then
                    bEditMasrafSatir(3) = False
                Else
                    If (clSTOK_HAR.sth_masraf3 <> 0) Then bEditMasrafGenel(3) = False
                End If
                If (clSTOK_HAR.sth_sat_iskmas10 = 1) Then
                    bEditMasrafSatir(4) = False
                Else
                    If (clSTOK_HAR.sth_masraf4 <> 0) Then bEditMasrafGenel(4) = False
                End If

                ' A unit pointer of 0 becomes 1 before it is copied, so the coefficient step later
                ' uses the first unit.
                If (clPRO_SIP.pro_birim_pntr = 0) Then
                    clPRO_SIP.pro_birim_pntr = 1
                End If

                ' The stock movement carries the proforma row's record number, tying the line back
                ' to its source row.
                clSTOK_HAR.sth_RECno = clPRO_SIP.pro_RECno
                clSTOK_HAR.sth_evrakno_seri = clPRO_SIP.pro_evrakno_seri
                clSTOK_HAR.sth_evrakno_sira = clPRO_SIP.pro_evrakno_sira
                clSTOK_HAR.sth_malkbl_sevk_tarihi = clPRO_SIP.pro_testarihi
                clSTOK_HAR.sth_stok_srm_merkezi = clPRO_SIP.pro_stok_sormerk
                clSTOK_HAR.sth_stok_kod = clPRO_SIP.pro_stokkodu
                clSTOK_HAR.sth_birim_pntr = clPRO_SIP.pro_birim_pntr
                clSTOK_HAR.sth_vergi = clPRO_SIP.pro_vergi
                clSTOK_HAR.sth_vergi_pntr = clPRO_SIP.pro_vergipntr
                clSTOK_HAR.sth_miktar = clPRO_SIP.pro_miktar
                clSTOK_HAR.sth_tutar = clPRO_SIP.pro_tutari
                clSTOK_HAR.sth_aciklama = clPRO_SIP.pro_aciklama

                ' SatirCounter is form-level and is not reset here; it counts only rows with a
                ' positive quantity, checked before unit scaling.
                If (clSTOK_HAR.sth_miktar > 0) Then
                    SatirCounter = SatirCounter + 1
                End If

                ' BEDEN KAYDI
                cmd3 = New SqlCeCommand()
                cmd3.Connection = dbConnCE
                ' The size record is linked to the proforma row through type 'R'; when none
                ' exists, the fresh empty clBEDEN_HAR is still added to keep the lists aligned.
                cmd3.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi='R' AND BdnHar_DRECid_RECno = " & clPRO_SIP.pro_RECno
                dr3 = cmd3.ExecuteReader
                If dr3.Read Then
                    clBEDEN_HAR.BdnHar_RECno = dr3.Item("BdnHar_RECno")
                    If Not (clBEDEN_HAR.Select_Local(False)) Then GoTo LabelEnd
                End If
                dr3.Close() : dr3.Dispose() : cmd3.Dispose()

                ' Stok kartı alınıyor
                If (glb_OnlineStokKartlari = 0) Then
                    ' The stock card is read locally or from the remote server depending on the
                    ' online stock flag; if the code is not found, the empty clSTK is still added
                    ' so clSTOKLAR stays index-aligned with the stock movements.
                    cmd2 = New SqlCeCommand()
                    cmd2.Connection = dbConnCE
                    cmd2.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmd2.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_stokkodu, ""))
                    dr2 = cmd2.ExecuteReader
                    If dr2.Read Then
                        clSTK.sto_RECno = dr2.Item("sto_RECno")
                        If Not (clSTK.Select_Local()) Then GoTo LabelEnd
                    End If
                    dr2.Close() : dr2.Dispose() : cmd2.Dispose()
                Else
                    cmdOnline = New SqlClient.SqlCommand()
                    cmdOnline.Connection = dbConn
                    cmdOnline.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmdOnline.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_stokkodu, ""))
                    ' In both branches the remote reader is closed before continuing, so no reader
                    ' stays open on the remote connection when Select_Online or the next query
                    ' runs.
                    drOnline = cmdOnline.ExecuteReader
                    If drOnline.Read Then
                        clSTK.sto_RECno = drOnline.Item("sto_RECno")
                        drOnline.Close()
                        If Not (clSTK.Select_Online()) Then GoTo LabelEnd
                    Else
                        drOnline.Close()
                    End If
                End If

                ' Sorumluluk Merkezini alıyorum
                cmd2 = New SqlCeCommand()
                cmd2.Connection = dbConnCE
                ' This is the row's stock responsibility center, separate from the document's
                ' invoice center loaded for row zero.
                cmd2.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @kod"
                cmd2.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_stok_sormerk, ""))
                dr2 = cmd2.ExecuteReader
                If dr2.Read Then
                    clSOR_MERKEZ.som_RECno = dr2.Item("som_RECno")
                    If Not (clSOR_MERKEZ.Select_Local()) Then GoTo LabelEnd
                End If
                dr2.Close() : dr2.Dispose() : cmd2.Dispose()

                ' Sıfır numaralı satırsa
                If clPRO_SIP.pro_satirno = 0 Then

                    ' Teslimi alınmış ise fiş silinemez ve değiştirlemez.
                    If (clPRO_SIP.bTransfer = 1) Then
                        ' A transferred document can still be viewed, but its save button is
                        ' disabled.
                        cmdKaydet.Enabled = False
                        MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
                    End If

                    ' DateSerial rebuilds each date from its year, month and day, which drops any
                    ' time of day.
                    dtTarih.Value = DateSerial(Year(clPRO_SIP.pro_tarihi), Month(clPRO_SIP.pro_tarihi), clPRO_SIP.pro_tarihi.Day)
                    dtBelgeTarih.Value = DateSerial(Year(clPRO_SIP.pro_belge_tarihi), Month(clPRO_SIP.pro_belge_tarihi), clPRO_SIP.pro_belge_tarihi.Day)
                    dtTeslimTarihi.Value = DateSerial(Year(clPRO_SIP.pro_testarihi), Month(clPRO_SIP.pro_testarihi), clPRO_SIP.pro_testarihi.Day)
                    txtEvrakSeri.Text = clPRO_SIP.pro_evrakno_seri
                    txtEvrakSira.Text = clPRO_SIP.pro_evrakno_sira
                    txtBelgeNo.Text = clPRO_SIP.pro_belge_no

                    ' Teslim turu
                    cmd2 = New SqlCeCommand()
                    cmd2.Connection = dbConnCE
                    cmd2.CommandText = "SELECT tslt_RECno FROM TESLIM_TURLERI WHERE tslt_kod = @kod"
                    cmd2.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_teslimturu, ""))
                    dr2 = cmd2.ExecuteReader
                    If dr2.Read Then
                        ' Delivery type, warehouse and customer are loaded into form-level objects
                        ' that are shown after the loop.
                        cTESLIM_TURLERI.tslt_RECno = dr2.Item("tslt_RECno")
                        If Not (cTESLIM_TURLERI.Select_Local()) Then GoTo LabelEnd
                    End If
                    dr2.Close() : dr2.Dispose() : cmd2.Dispose()

                    ' Fatura sorumluluk merkezi alınıyor
                    cmd2 = New SqlCeCommand()
                    cmd2.Connection = dbConnCE
                    cmd2.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @kod"
                    cmd2.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_cari_sormerk, ""))
                    dr2 = cmd2.ExecuteReader
                    If dr2.Read Then
                        ' The invoice responsibility center goes to a separate object so the
                        ' per-row center lookups do not overwrite it; it is shown after the loop.
                        clSORUMLULUK_MERKEZLERI_fis.som_RECno = dr2.Item("som_RECno")
                        If Not (clSORUMLULUK_MERKEZLERI_fis.Select_Local()) Then GoTo LabelEnd
                    End If
                    dr2.Close() : dr2.Dispose() : cmd2.Dispose()

                    ' Depo alımı
                    cmd2 = New SqlCeCommand()
                    cmd2.Connection = dbConnCE
                    ' The warehouse number is numeric and is concatenated directly into the query.
                    cmd2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & clPRO_SIP.pro_depono
                    dr2 = cmd2.ExecuteReader
                    If dr2.Read Then
                        cDEPOLAR_Cikis.dep_RECno = dr2.Item("dep_RECno")
                        If Not (cDEPOLAR_Cikis.Select_Local()) Then GoTo LabelEnd
                    End If
                    dr2.Close() : dr2.Dispose() : cmd2.Dispose()

                    If (glb_OnlineCariKart = 0) Then
                        'Cari kart local aktarılmışsa
                        cmd2 = New SqlCeCommand()
                        cmd2.Connection = dbConnCE
                        cmd2.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                        cmd2.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_mustkodu, ""))
                        dr2 = cmd2.ExecuteReader
                        If dr2.Read Then
                            cCARI_HESAPLAR.cari_RECno = dr2.Item("cari_RECno")
                            If Not (cCARI_HESAPLAR.Select_Local()) Then GoTo LabelEnd
                        End If
                        dr2.Close() : dr2.Dispose() : cmd2.Dispose()
                    Else
                        'Cari kart online aktarılmışsa
                        cmdOnline = New SqlClient.SqlCommand()
                        cmdOnline.Connection = dbConn
                        cmdOnline.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                        cmdOnline.Parameters.AddWithValue("@kod", If(clPRO_SIP.pro_mustkodu, ""))
                        drOnline = cmdOnline.ExecuteReader
                        If drOnline.Read Then
                            cCARI_HESAPLAR.cari_RECno = drOnline.Item("cari_RECno")
                            drOnline.Close()
                            If Not (cCARI_HESAPLAR.Select_Online()) Then GoTo LabelEnd
                        Else
                            drOnline.Close()
                        End If
                    End If

                    ' Ödeme planını liste üzerinde seçeceğim
                    Dim parca As String

                    ' Each combo item's text before its first comma is compared numerically with
                    ' the payment plan number. Example: with pro_opno = 12, an item "12,..." is
                    ' selected. Non-numeric prefixes are skipped, and with no match the current
                    ' selection is kept.
                    For i = 0 To cboODEMEPLANI.Items.Count - 1
                        parca = Split(cboODEMEPLANI.Items.Item(i), ",")(0)
                        If (IsNumeric(parca) = True) Then
                            If (CLng(parca) = clPRO_SIP.pro_opno) Then
                                cboODEMEPLANI.SelectedIndex = i
                                Exit For
                            End If
                        End If
                    Next

                End If


                ' These lists are appended together in row order, so index i in clSTOK_HAREKETLERI
                ' matches index i in clSTOKLAR in the scaling loop below.
                clSTOK_HAREKETLERI.Add(clSTOK_HAR)
                clBEDEN_HAREKETLERI.Add(clBEDEN_HAR)
                clSTOKLAR.Add(clSTK)
                clPROJELER.Add(clPROJE)
                clSORUMLULUK_MERKEZLERI.Add(clSOR_MERKEZ)

            End If

        Loop
        ' The loop reader is closed only after all rows are read; the earlier exits through
        ' LabelEnd close it there instead.
        dr.Close() : dr.Dispose() : cmd.Dispose()

        ' These header fields come from form-level objects filled while handling row zero; if the
        ' document has no row zero, they show whatever those objects held before the call.
        txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
        txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1

        ' Sorumluluk Merkezini alıyorum
        clSOR_MERKEZ = clSORUMLULUK_MERKEZLERI_fis

        txtSorMerkez.Text = clSOR_MERKEZ.som_kod
        ' The personnel name comes from a form-level object that this method does not load.
        lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi + " " + cCARI_PERSONEL_TANIMLARI.cari_per_soyadi
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi

        ' Teslim turu
        txtTeslimTuru.Text = cTESLIM_TURLERI.tslt_kod

        ' Quantities are converted with the coefficient of the unit the row was entered in;
        ' pointers outside 1 to 4 use unit 1, and a zero coefficient becomes 1, leaving the
        ' quantity unchanged. A positive coefficient multiplies and a negative one divides by its
        ' absolute value. Example: quantity 10 with coefficient 12 gives 120; with coefficient -4
        ' it gives 2.5.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1

            clSTOK_HAR = CType(clSTOK_HAREKETLERI(i), clsSTOK_HAREKETLERI)
            clSTK = CType(clSTOKLAR(i), clsSTOKLAR)
            With clSTOK_HAR

                Select Case .sth_birim_pntr
                    Case 1
                        katsayi = clSTK.sto_birim1_katsayi
                    Case 2
                        katsayi = clSTK.sto_birim2_katsayi
                    Case 3
                        katsayi = clSTK.sto_birim3_katsayi
                    Case 4
                        katsayi = clSTK.sto_birim4_katsayi
                    Case Else
                        katsayi = clSTK.sto_birim1_katsayi
                End Select

                If (katsayi = 0) Then katsayi = 1

                If (katsayi = 0) Then
                Else
                    If (katsayi > 0) Then
                        .sth_miktar = .sth_miktar * katsayi
                    Else
                        .sth_miktar = .sth_miktar / (-1 * katsayi)
                    End If
                End If

            End With
        Next

        ' RefreshDetay runs after scaling, so the detail shows converted quantities.
        RefreshDetay()

        ' The remote connection is released before success is reported.
        If (bOnlineConnAcik) Then StopDBConn()
        Load_Proforma = True

        Exit Function

' A failed record lookup ends here: readers are closed and the connection is released with no
' message, and the function returns False with any rows read so far left in the lists.
LabelEnd:
        If Not (dr Is Nothing) Then dr.Close()
        If Not (dr3 Is Nothing) Then dr3.Close()
        If Not (dr2 Is Nothing) Then dr2.Close()
        If Not (drOnline Is Nothing) Then drOnline.Close()

        If (bOnlineConnAcik) Then StopDBConn()
        Exit Function
' LabelErr mirrors LabelEnd but also shows the error number and description to the user.
LabelErr:
        If Not (dr Is Nothing) Then dr.Close()
        If Not (dr3 Is Nothing) Then dr3.Close()
        If Not (dr2 Is Nothing) Then dr2.Close()
        If Not (drOnline Is Nothing) Then drOnline.Close()

        MsgBox("(Load_Proforma) Hata:" & Err.Number & "-" & Err.Description)
        If (bOnlineConnAcik) Then StopDBConn()

    End Function

End Class
