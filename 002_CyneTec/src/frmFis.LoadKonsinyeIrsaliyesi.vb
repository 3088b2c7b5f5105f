' Loads a consignment receipt from the local SQL Server CE database into the form as a consignment
' purchase waybill. Starting from one record number, it reads every line of the same document in
' line order. For each line it builds a stock movement plus matching size movement, stock card,
' project and responsibility centre objects, appending them at the same index of the form's shared
' lists. The row with line number 0 also supplies the warehouse, account, header fields and the
' ten note lines. Quantities are then scaled by each stock card's unit coefficient, and
' RefreshDetay redraws the detail grid.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

#Region " Degiskenler "

#End Region


#Region " Konsinyeden Yükleme "
    Private Function Load_KonsinyeIrsaliyesi(ByVal kon_RECno As Long) As Boolean
        On Error GoTo hata

        ' The function value starts as False, so leaving through Exit Function, cikis or hata
        ' reports failure; only the Return True at the end reports success.
        Load_KonsinyeIrsaliyesi = False
        ' Starts a fresh stock-quantity collection for this load.
        arStokMiktar = New ArrayList
        StokMiktar1 = New StokMiktar

        Dim clKON As New clsKONSINYE_HAREKETLERI(True, False)
        Dim clCAR As New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        Dim clSTK As New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        Dim clBDN As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim clSOR As New clsSORUMLULUK_MERKEZLERI(True, False)
        Dim clSTOK As New clsSTOKLAR(True, False)
        Dim clPRO As New clsPROJELER(True, False)
        Dim cmdRemote As New SqlClient.SqlCommand

        Dim read_CE As SqlCeDataReader
        Dim read_CE_Tmp As SqlCeDataReader
        Dim read_CE_Tmp2 As SqlCeDataReader
        Dim read_Online As SqlDataReader
        Dim cmd_CE As SqlCeCommand
        Dim cmd_CE_Tmp As SqlCeCommand
        Dim cmd_CE_Tmp2 As SqlCeCommand
        Dim i As Long
        Dim Miktar As Double
        Dim Connected As Boolean = False

        ' With online stock cards enabled, the remote connection must be open before any remote
        ' lookup. If it cannot be opened, a message is shown and the function returns False before
        ' the form is changed.
        If glb_OnlineStokKartlari = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Exit Function
            End If
            ' Connected records that this call opened the remote connection, so only this call
            ' closes it on every exit path.
            Connected = True
        End If

        ' The first Select_Local reads the given record to learn its document series and sequence;
        ' the loop below reuses clKON for each line.
        clKON.kon_RECno = kon_RECno
        If clKON.Select_Local = False Then
            GoTo cikis
        End If

        EvrakTuru = typEvrakTuru.Irsaliye_KonsinyeAlis
        AnaEvrakTuru = typAnaEvrakTuru.Irsaliye

        cmd_CE = New SqlCeCommand
        cmd_CE.Connection = dbConnCE
        ' Selects every record of the same document, ordered by kon_satirno, so the lists are
        ' filled in line order. The sequence number is concatenated into the SQL text; the series
        ' is passed as a parameter.
        cmd_CE.CommandText = "SELECT kon_RECno FROM KONSINYE_HAREKETLERI" & _
                             " WHERE kon_evrakno_seri = @seri AND kon_evrakno_sira = " & clKON.kon_evrakno_sira & _
                             " ORDER BY kon_satirno"
        ' A Nothing series is sent as an empty string.
        cmd_CE.Parameters.Add(New SqlCeParameter("@seri", If(clKON.kon_evrakno_seri, "")))
        read_CE = cmd_CE.ExecuteReader()
        While read_CE.Read = True
            ' Each row gets new objects, so every list entry is its own instance; reusing one
            ' instance would make every list entry show the last row's values.
            clSTK = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            clBDN = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            clSOR = New clsSORUMLULUK_MERKEZLERI(True, False)
            clCAR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            clPRO = New clsPROJELER(True, False)
            clCARI_HESAP_HAREKETLERI.Add(clCAR)
            clSTOK = New clsSTOKLAR(True, False)
            ' Records whose number is 0 add nothing to the stock, size, card, project or centre
            ' lists.
            If read_CE("kon_RECno") <> 0 Then
                clKON.kon_RECno = read_CE("kon_RECno")
                'Hareket Okunuyor
                If clKON.Select_Local = False Then
                    GoTo cikis
                Else
                    cmd_CE_Tmp2 = New SqlCeCommand
                    cmd_CE_Tmp2.Connection = dbConnCE
                    ' Finds the size movement of type 'K' that points back to this consignment
                    ' record. Only the first match is loaded. With no match, the empty clBDN is
                    ' still added later to keep the indexes aligned.
                    cmd_CE_Tmp2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI" & _
                                                " WHERE  BdnHar_Tipi = 'K' AND BdnHar_DRECid_RECno = " & clKON.kon_RECno
                    read_CE_Tmp2 = cmd_CE_Tmp2.ExecuteReader
                    If read_CE_Tmp2.Read = True Then
                        clBDN.BdnHar_RECno = read_CE_Tmp2("BdnHar_RECno")
                        If clBDN.Select_Local(False) = False Then
                            GoTo cikis
                        End If
                    End If
                    read_CE_Tmp2.Close()
                    read_CE_Tmp2.Dispose()
                    cmd_CE_Tmp2.Dispose()

                    ' glb_OnlineStokKartlari chooses whether the stock card is read from the local
                    ' database (0) or from the remote server.
                    If glb_OnlineStokKartlari = 0 Then
                        cmd_CE_Tmp = New SqlCeCommand
                        cmd_CE_Tmp.Connection = dbConnCE
                        cmd_CE_Tmp.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                        cmd_CE_Tmp.Parameters.Add(New SqlCeParameter("@kod", If(clKON.kon_stok_kod, "")))
                        read_CE_Tmp = cmd_CE_Tmp.ExecuteReader
                        If read_CE_Tmp.Read = True Then
                            clSTOK.sto_RECno = read_CE_Tmp("sto_RECno")
                            If clSTOK.Select_Local = False Then
                                GoTo cikis
                            End If
                        End If
                        read_CE_Tmp.Close()
                        read_CE_Tmp.Dispose()
                        cmd_CE_Tmp.Dispose()
                    Else
                        cmdRemote = New SqlClient.SqlCommand
                        cmdRemote.Connection = dbConn
                        cmdRemote.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                        cmdRemote.Parameters.Add(New SqlParameter("@kod", If(clKON.kon_stok_kod, "")))
                        read_Online = cmdRemote.ExecuteReader
                        If read_Online.Read = True Then
                            clSTOK.sto_RECno = read_Online("sto_RECno")
                            ' The remote reader is closed on both branches before going on, so no
                            ' reader stays open on dbConn.
                            read_Online.Close()
                            If clSTOK.Select_Online = False Then
                                GoTo cikis
                            End If
                        Else
                            read_Online.Close()
                        End If
                    End If

                    cmd_CE_Tmp = New SqlCeCommand
                    cmd_CE_Tmp.Connection = dbConnCE
                    cmd_CE_Tmp.CommandText = "SELECT pro_RECno FROM PROJELER WHERE pro_kodu = @kod"
                    cmd_CE_Tmp.Parameters.Add(New SqlCeParameter("@kod", If(clKON.kons_projekodu, "")))
                    ' When the project lookup yields 0, the project object stays unloaded. The
                    ' result of Select_Local is not checked here, unlike the responsibility centre
                    ' lookup below.
                    clPRO.pro_RECno = IfDBNull(cmd_CE_Tmp.ExecuteScalar, 0)
                    If clPRO.pro_RECno > 0 Then
                        clPRO.Select_Local()
                    End If
                    cmd_CE_Tmp.Dispose()
                    cmd_CE_Tmp = New SqlCeCommand
                    cmd_CE_Tmp.Connection = dbConnCE
                    cmd_CE_Tmp.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @kod"
                    cmd_CE_Tmp.Parameters.Add(New SqlCeParameter("@kod", If(clKON.kon_stok_srm_merkez, "")))
                    clSOR.som_RECno = IfDBNull(cmd_CE_Tmp.ExecuteScalar, 0)
                    If clSOR.som_RECno > 0 Then
                        ' A failed load of a found responsibility centre aborts the whole load
                        ' through cikis.
                        If clSOR.Select_Local = False Then GoTo cikis
                    End If
                    cmd_CE_Tmp.Dispose()

                    ' Header data is taken only from the row whose kon_satirno is 0. It fills the
                    ' entry warehouse, the account, the account code and name boxes, and the note
                    ' lines.
                    If clKON.kon_satirno = 0 Then
                        cmd_CE_Tmp = New SqlCeCommand
                        cmd_CE_Tmp.Connection = dbConnCE
                        ' The warehouse number is concatenated into the SQL. A result of 0 leaves
                        ' cDEPOLAR_Giris unloaded.
                        cmd_CE_Tmp.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & clKON.kon_depono
                        cDEPOLAR_Giris.dep_RECno = IfDBNull(cmd_CE_Tmp.ExecuteScalar, 0)
                        If cDEPOLAR_Giris.dep_RECno > 0 Then
                            If cDEPOLAR_Giris.Select_Local = False Then GoTo cikis
                        End If
                        cmd_CE_Tmp.Dispose()

                        ' glb_OnlineCariKart chooses a local (0) or remote lookup of the account
                        ' card.
                        If glb_OnlineCariKart = 0 Then
                            cmd_CE_Tmp = New SqlCeCommand
                            cmd_CE_Tmp.Connection = dbConnCE
                            cmd_CE_Tmp.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                            cmd_CE_Tmp.Parameters.Add(New SqlCeParameter("@kod", If(clKON.kon_cari_kod, "")))
                            read_CE_Tmp = cmd_CE_Tmp.ExecuteReader
                            If read_CE_Tmp.Read = True Then
                                cCARI_HESAPLAR.cari_RECno = read_CE_Tmp("cari_RECno")
                                If cCARI_HESAPLAR.Select_Local = False Then
                                    GoTo cikis
                                End If
                            End If
                            read_CE_Tmp.Close()
                            read_CE_Tmp.Dispose()
                            cmd_CE_Tmp.Dispose()
                        Else
                            cmdRemote = New SqlClient.SqlCommand
                            cmdRemote.Connection = dbConn
                            cmdRemote.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                            cmdRemote.Parameters.Add(New SqlParameter("@kod", If(clKON.kon_cari_kod, "")))
                            read_Online = cmdRemote.ExecuteReader
                            If read_Online.Read = True Then
                                cCARI_HESAPLAR.cari_RECno = read_Online("cari_RECno")
                                read_Online.Close()
                                If cCARI_HESAPLAR.Select_Online = False Then
                                    GoTo cikis
                                End If
                            Else
                                read_Online.Close()
                            End If
                        End If
                        txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
                        txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1

                        cmd_CE_Tmp = New SqlCeCommand
                        cmd_CE_Tmp.Connection = dbConnCE
                        ' Reads the ten document note lines keyed by file id, series and sequence.
                        ' If no row exists, the note boxes keep their current text.
                        cmd_CE_Tmp.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5," & _
                                                        "egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 FROM EVRAK_ACIKLAMALARI" & _
                                                        " WHERE egk_dosyano = " & clKON.kon_fileid & _
                                                        " AND egk_evr_seri = @seri" & _
                                                        " AND egk_evr_sira = " & clKON.kon_evrakno_sira
                        cmd_CE_Tmp.Parameters.Add(New SqlCeParameter("@seri", If(clKON.kon_evrakno_seri, "")))
                        read_CE_Tmp = cmd_CE_Tmp.ExecuteReader
                        If read_CE_Tmp.Read Then
                            txtAciklama1.Text = IfDBNull(read_CE_Tmp("egk_evracik1"), "")
                            txtAciklama2.Text = IfDBNull(read_CE_Tmp("egk_evracik2"), "")
                            txtAciklama3.Text = IfDBNull(read_CE_Tmp("egk_evracik3"), "")
                            txtAciklama4.Text = IfDBNull(read_CE_Tmp("egk_evracik4"), "")
                            txtAciklama5.Text = IfDBNull(read_CE_Tmp("egk_evracik5"), "")
                            txtAciklama6.Text = IfDBNull(read_CE_Tmp("egk_evracik6"), "")
                            txtAciklama7.Text = IfDBNull(read_CE_Tmp("egk_evracik7"), "")
                            txtAciklama8.Text = IfDBNull(read_CE_Tmp("egk_evracik8"), "")
                            txtAciklama9.Text = IfDBNull(read_CE_Tmp("egk_evracik9"), "")
                            txtAciklama10.Text = IfDBNull(read_CE_Tmp("egk_evracik10"), "")
                        End If
                        read_CE_Tmp.Close()
                        read_CE_Tmp.Dispose()
                        cmd_CE_Tmp.Dispose()


                    End If

                    ' Copies the consignment row into a stock movement. The record number is the
                    ' consignment record's number. Entry and exit warehouse are both kon_depono,
                    ' and the unit pointer is fixed at 1 (first unit).
                    clSTK = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
                    With clSTK
                        .sth_RECno = clKON.kon_RECno
                        .sth_evrakno_seri = clKON.kon_evrakno_seri
                        .sth_evrakno_sira = clKON.kon_evrakno_sira
                        .sth_fileid = clKON.kon_fileid
                        .sth_satirno = clKON.kon_satirno
                        .sth_tarih = clKON.kon_tarih
                        .sth_giris_depo_no = clKON.kon_depono
                        .sth_cikis_depo_no = clKON.kon_depono
                        .sth_lastup_date = clKON.kon_lastup_date
                        .sth_create_date = clKON.kon_create_date
                        .sth_lastup_user = clKON.kon_lastup_user
                        .sth_create_user = clKON.kon_create_user
                        .sth_belge_no = clKON.kon_belge_no
                        .sth_belge_tarih = clKON.kon_belge_tarih
                        .sth_malkbl_sevk_tarihi = clKON.kon_malkabul_tarih
                        .sth_stok_kod = clKON.kon_stok_kod
                        .sth_miktar = clKON.kon_miktar
                        .sth_birim_pntr = 1
                        .sth_aciklama = clKON.kon_aciklama
                        .sth_cari_srm_merkezi = clKON.kon_cari_srm_merkez
                        .sth_stok_srm_merkezi = clKON.kon_stok_srm_merkez
                        .sth_parti_kodu = clKON.kons_parti_kodu
                        .sth_lot_no = clKON.kons_lot_no
                        .sth_proje_kodu = clKON.kons_projekodu
                        ' SatirCounter counts only lines with a positive quantity.
                        If .sth_miktar > 0 Then SatirCounter += 1
                    End With
                    ' These five Adds keep the lists parallel: index i in each list belongs to the
                    ' same document line, which the conversion loop below relies on.
                    clSTOK_HAREKETLERI.Add(clSTK)
                    clBEDEN_HAREKETLERI.Add(clBDN)
                    clSTOKLAR.Add(clSTOK)
                    clPROJELER.Add(clPRO)
                    clSORUMLULUK_MERKEZLERI.Add(clSOR)
                End If

            End If
        End While
        read_CE.Close()
        read_CE.Dispose()
        cmd_CE.Dispose()
        With clKON
            ' DateSerial rebuilds the date from year, month and day, dropping any time of day.
            dtTarih.Value = DateSerial(Year(.kon_tarih), Month(.kon_tarih), .kon_tarih.Day)
            dtBelgeTarih.Value = DateSerial(Year(.kon_belge_tarih), Month(.kon_belge_tarih), .kon_belge_tarih.Day)
            txtEvrakSeri.Text = .kon_evrakno_seri
            txtEvrakSira.Text = .kon_evrakno_sira
            txtBelgeNo.Text = .kon_belge_no
        End With


        'Sorumluluk Merkezi
        txtSorMerkez.Text = clSOR.som_kod
        'Sorumlu
        lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi
        'Giris depo
        txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi

        ' Converts each movement quantity with the coefficient of its unit, using clSTOKLAR at the
        ' same index as the movement. Rows built here all have unit pointer 1, so they use
        ' sto_birim1_katsayi.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            clSTK = clSTOK_HAREKETLERI.Item(i)
            clSTOK = clSTOKLAR.Item(i)
            With clSTK
                Select Case .sth_birim_pntr
                    Case 1
                        Miktar = clSTOK.sto_birim1_katsayi
                    Case 2
                        Miktar = clSTOK.sto_birim2_katsayi
                    Case 3
                        Miktar = clSTOK.sto_birim3_katsayi
                    Case 4
                        Miktar = clSTOK.sto_birim4_katsayi
                    Case Else
                        Miktar = clSTOK.sto_birim1_katsayi
                End Select
                ' A coefficient of 0 leaves the quantity unchanged.
                If Miktar = 0 Then
                    'Birim Katsayısı 0
                Else
                    ' A positive coefficient multiplies and a negative one divides by its absolute
                    ' value. For example, a quantity of 5 with coefficient 12 becomes 60, and with
                    ' coefficient -12 it becomes 5 / 12 ≈ 0.4167.
                    If Miktar > 0 Then
                        .sth_miktar = .sth_miktar * Miktar
                    Else
                        .sth_miktar = .sth_miktar / (Miktar * (-1))
                    End If
                End If
            End With
        Next

        ' Redraws the detail lines from the lists just filled.
        RefreshDetay()

        If Connected = True Then
            StopDBConn()
        End If

        Return True

' Reached when a record lookup fails. It closes any readers that were opened and the remote
' connection if this call opened it. The function value stays False and no message is shown.
cikis:
        If Not read_CE Is Nothing Then read_CE.Close()
        If Not read_CE_Tmp2 Is Nothing Then read_CE_Tmp2.Close()
        If Not read_CE_Tmp Is Nothing Then read_CE_Tmp.Close()
        If Not read_Online Is Nothing Then read_Online.Close()
        If Connected = True Then StopDBConn()
        Exit Function

' On Error GoTo sends any runtime error here. It closes the same resources as cikis, then shows
' the error number and description. The function value stays False.
hata:
        If Not read_CE Is Nothing Then read_CE.Close()
        If Not read_CE_Tmp2 Is Nothing Then read_CE_Tmp2.Close()
        If Not read_CE_Tmp Is Nothing Then read_CE_Tmp.Close()
        If Not read_Online Is Nothing Then read_Online.Close()
        If Connected = True Then StopDBConn()

        MsgBox("(Load_KonsinyeIrsaliyesi) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region


End Class
