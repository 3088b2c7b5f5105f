' Loads a saved stock-movement document from the local SQL CE database back into the form so it
' can be shown and edited. Starting from one row's record number, it finds every row with the same
' document type, series and sequence, and reads them in row-number order. For each row it fills a
' set of parallel form-level lists: movements, size movements, stock cards, projects,
' responsibility centres, and, when any row is linked to an order, the order lists. The row
' numbered 0 also supplies the header controls: depots, account, dates, document numbers and
' description lines. Stock and account cards come from a remote SQL Server instead when the online
' flags are set, and that connection is opened and closed around the load.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient


Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every row was read and the detail grid refreshed. The result is set
    ''' to False first, so both error exits return False. The HataVar exit is taken when a record
    ''' lookup fails, and it shows no message. Callers must tell the user themselves in that case,
    ''' unless the remote connection could not be opened, which shows its own message.
    ''' </summary>
    Private Function Load_Irsaliye(ByVal sth_RECno As Long) As Boolean
        Dim rsResultsSQLCE As SqlCeDataReader
        Dim rsResultsSQLCE2 As SqlCeDataReader
        Dim rsResultsSQLCE3 As SqlCeDataReader
        Dim rsResultsSQLCE4 As SqlCeDataReader
        Dim rsResultsSQL As SqlDataReader
        ' Any runtime error jumps to the Hata label. That path closes the open readers, closes the
        ' remote connection if this call opened it, and shows the error number and description.
        On Error GoTo Hata

        Dim cmdSQLCE As SqlCeCommand
        Dim cmdSQLCE2 As SqlCeCommand
        Dim cmdSQLCE3 As SqlCeCommand
        Dim cmdSQLCE4 As SqlCeCommand
        Dim cmdSQL As SqlCommand
        Dim clSTOK_HAREKETLERI2 As clsSTOK_HAREKETLERI
        Dim clBEDEN_HAREKETLERI1 As clsBEDEN_HAREKETLERI
        Dim clCARI_HESAP_HAREKETLERI1 As clsCARI_HESAP_HAREKETLERI
        Dim clSIPARISLER1 As clsSIPARISLER
        Dim clBEDEN_HAREKETLERI2 As clsBEDEN_HAREKETLERI
        Dim clPROJELER1 As clsPROJELER
        Dim clSORUMLULUK_MERKEZLERI1 As clsSORUMLULUK_MERKEZLERI
        Dim clSTOKLAR1 As clsSTOKLAR
        Dim i As Long
        Dim sipFound As Boolean

        Dim bStartConn As Boolean

        ' arStokMiktar is replaced rather than cleared, so a repeated load never appends to
        ' entries left by an earlier document.
        Load_Irsaliye = False
        arStokMiktar = New ArrayList
        StokMiktar1 = New StokMiktar

        ' These first instances serve only the seed-row read and the defaults before the loop.
        ' Each loop pass builds new ones, so no list entry shares an object with another row.
        clSTOK_HAREKETLERI2 = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        clBEDEN_HAREKETLERI1 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        clPROJELER1 = New clsPROJELER(True, False)
        clSORUMLULUK_MERKEZLERI1 = New clsSORUMLULUK_MERKEZLERI(True, False)
        clCARI_HESAP_HAREKETLERI1 = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        clSTOKLAR1 = New clsSTOKLAR(True, False)
        clSIPARISLER1 = New clsSIPARISLER(True, False)
        clBEDEN_HAREKETLERI2 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cmdSQL = New SqlCommand

        sipFound = False

        ' A remote connection is opened when either online flag is set. bStartConn records that this call
        ' opened it, so only then is it closed at the end.
        If glb_OnlineStokKartlari = 1 Or glb_OnlineCariKart = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bStartConn = True
        End If

        ' The seed row supplies the document key (type, kind, return flag, document type, series,
        ' sequence) used by both queries below. If the seed row cannot be read, the load stops on
        ' the HataVar path.
        clSTOK_HAREKETLERI2.sth_RECno = sth_RECno
        If clSTOK_HAREKETLERI2.Select_Local() = False Then GoTo HataVar

        With clSTOK_HAREKETLERI2
            ' The -1 passed here is an argument to GetEvrakTuru_STOK_HAREKET. EvrakTuru and
            ' AnaEvrakTuru are form-level values computed once from the seed row, not per line.
            EvrakTuru = GetEvrakTuru_STOK_HAREKET(.sth_tip, .sth_cins, .sth_normal_iade, .sth_evraktip, -1)
        End With

        AnaEvrakTuru = GetAnaEvrakTuru(EvrakTuru)

        cmdSQLCE = New SqlCeCommand
        cmdSQLCE.Connection = dbConnCE

        ' This pre-check matches only on document type, series and sequence, and needs one row
        ' with a positive order link. A single hit sets sipFound, which makes every row below add
        ' an order entry. The series goes in as a parameter, and a Nothing series becomes an empty
        ' string.
        cmdSQLCE.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_sip_recid_recno>0 AND sth_evraktip = " & clSTOK_HAREKETLERI2.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & clSTOK_HAREKETLERI2.sth_evrakno_sira & " ORDER BY sth_satirno"
        cmdSQLCE.Parameters.Add(New SqlCeParameter("@seri", If(clSTOK_HAREKETLERI2.sth_evrakno_seri, "")))
        rsResultsSQLCE = cmdSQLCE.ExecuteReader
        If rsResultsSQLCE.Read = True Then
            sipFound = True
        End If
        rsResultsSQLCE.Close()
        rsResultsSQLCE.Dispose()

        ' The full key adds movement type, kind and return flag to the pre-check's filter. Numeric
        ' parts are concatenated into the text, while the series stays a parameter.
        cmdSQLCE.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_tip=" & clSTOK_HAREKETLERI2.sth_tip & " AND sth_cins=" & clSTOK_HAREKETLERI2.sth_cins & " AND sth_normal_iade=" & clSTOK_HAREKETLERI2.sth_normal_iade & " AND sth_evraktip=" & clSTOK_HAREKETLERI2.sth_evraktip & " AND sth_evrakno_seri=@seri AND sth_evrakno_sira=" & clSTOK_HAREKETLERI2.sth_evrakno_sira & "  ORDER BY sth_satirno"
        ' The command object is reused from the pre-check, so the earlier @seri parameter must be
        ' cleared first. Adding it a second time would leave two parameters with the same name.
        cmdSQLCE.Parameters.Clear()
        cmdSQLCE.Parameters.Add(New SqlCeParameter("@seri", If(clSTOK_HAREKETLERI2.sth_evrakno_seri, "")))
        rsResultsSQLCE = cmdSQLCE.ExecuteReader

        ' Runs once per document row in sth_satirno order. Every object is rebuilt at the top of
        ' the pass, so each list entry added later belongs to exactly one row.
        While rsResultsSQLCE.Read

            clSTOK_HAREKETLERI2 = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            clBEDEN_HAREKETLERI1 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            clPROJELER1 = New clsPROJELER(True, False)
            clSORUMLULUK_MERKEZLERI1 = New clsSORUMLULUK_MERKEZLERI(True, False)
            clCARI_HESAP_HAREKETLERI1 = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' The account-movement entry is added before the record-number check. That list
            ' therefore grows for every reader row, while the other lists grow only for rows with
            ' a nonzero record number.
            clCARI_HESAP_HAREKETLERI.Add(clCARI_HESAP_HAREKETLERI1)
            clSTOKLAR1 = New clsSTOKLAR(True, False)

            ' Rows whose record number is 0 add nothing to the parallel lists, arStokMiktar or
            ' SatirCounter.
            If rsResultsSQLCE.Item("sth_RECno") <> 0 Then

                clSTOK_HAREKETLERI2.sth_RECno = rsResultsSQLCE.Item("sth_RECno")
                If clSTOK_HAREKETLERI2.Select_Local() = False Then GoTo HataVar

                ' Discount types 1 to 6 and expense types 1 to 4 are overwritten on every row.
                ' After the loop these arrays hold the last loaded row's values.
                nIskontoTipi(1) = clSTOK_HAREKETLERI2.sth_isk_mas1
                nIskontoTipi(2) = clSTOK_HAREKETLERI2.sth_isk_mas2
                nIskontoTipi(3) = clSTOK_HAREKETLERI2.sth_isk_mas3
                nIskontoTipi(4) = clSTOK_HAREKETLERI2.sth_isk_mas4
                nIskontoTipi(5) = clSTOK_HAREKETLERI2.sth_isk_mas5
                nIskontoTipi(6) = clSTOK_HAREKETLERI2.sth_isk_mas6
                nMasrafTipi(1) = clSTOK_HAREKETLERI2.sth_isk_mas7
                nMasrafTipi(2) = clSTOK_HAREKETLERI2.sth_isk_mas8
                nMasrafTipi(3) = clSTOK_HAREKETLERI2.sth_isk_mas9
                nMasrafTipi(4) = clSTOK_HAREKETLERI2.sth_isk_mas10

                ' The same rule applies to each of the six discounts. If the row's flag is 1,
                ' line-level editing of that discount is turned off. Otherwise a nonzero amount
                ' turns off document-level editing. These flags are only ever set to False here,
                ' so any row can lock them for the whole document. Example: row A has flag 0 and
                ' discount 5, so bEditIndirimGenel(1) becomes False. Row B has flag 1, so
                ' bEditIndirimSatir(1) also becomes False, and both stay False.
                If clSTOK_HAREKETLERI2.sth_sat_iskmas1 = 1 Then
                    bEditIndirimSatir(1) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_iskonto1 <> 0 Then
                        bEditIndirimGenel(1) = False
                    End If
                End If

                If clSTOK_HAREKETLERI2.sth_sat_iskmas2 = 1 Then
                    bEditIndirimSatir(2) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_iskonto2 <> 0 Then
                        bEditIndirimGenel(2) = False
                    End If
                End If

                If clSTOK_HAREKETLERI2.sth_sat_iskmas3 = 1 Then
                    bEditIndirimSatir(3) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_iskonto3 <> 0 Then
                        bEditIndirimGenel(3) = False
                    End If
                End If

                If clSTOK_HAREKETLERI2.sth_sat_iskmas4 = 1 Then
                    bEditIndirimSatir(4) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_iskonto4 <> 0 Then
                        bEditIndirimGenel(4) = False
                    End If
                End If

                If clSTOK_HAREKETLERI2.sth_sat_iskmas5 = 1 Then
                    bEditIndirimSatir(5) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_iskonto5 <> 0 Then
                        bEditIndirimGenel(5) = False
                    End If
                End If

                If clSTOK_HAREKETLERI2.sth_sat_iskmas6 = 1 Then
                    bEditIndirimSatir(6) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_iskonto6 <> 0 Then
                        bEditIndirimGenel(6) = False
                    End If
                End If

                ' Expenses follow the same rule. Flags iskmas7 to iskmas10 pair with sth_masraf1
                ' to sth_masraf4 and with bEditMasrafSatir/bEditMasrafGenel indices 1 to 4.
                If clSTOK_HAREKETLERI2.sth_sat_iskmas7 = 1 Then
                    bEditMasrafSatir(1) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_masraf1 <> 0 Then
                        bEditMasrafGenel(1) = False
                    End If
                End If
                If clSTOK_HAREKETLERI2.sth_sat_iskmas8 = 1 Then
                    bEditMasrafSatir(2) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_masraf2 <> 0 Then
                        bEditMasrafGenel(2) = False
                    End If
                End If
                If clSTOK_HAREKETLERI2.sth_sat_iskmas9 = 1 Then
                    bEditMasrafSatir(3) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_masraf3 <> 0 Then
                        bEditMasrafGenel(3) = False
                    End If
                End If
                If clSTOK_HAREKETLERI2.sth_sat_iskmas10 = 1 Then
                    bEditMasrafSatir(4) = False
                Else
                    If clSTOK_HAREKETLERI2.sth_masraf4 <> 0 Then
                        bEditMasrafGenel(4) = False
                    End If
                End If

                ' A unit pointer of 0 is stored as 1 before the row is added to the lists, so
                ' later code never sees 0 for a loaded row.
                If clSTOK_HAREKETLERI2.sth_birim_pntr = 0 Then
                    clSTOK_HAREKETLERI2.sth_birim_pntr = 1
                End If

                ' The quantity record captures sth_miktar as it was read. This happens before the
                ' loop near the end replaces the row's quantity with sth_miktar2.
                StokMiktar1.sto_miktar = clSTOK_HAREKETLERI2.sth_miktar
                StokMiktar1.sto_kod = clSTOK_HAREKETLERI2.sth_stok_kod
                StokMiktar1.dep_no_kaynak = clSTOK_HAREKETLERI2.sth_cikis_depo_no
                StokMiktar1.sth_tip = clSTOK_HAREKETLERI2.sth_tip
                arStokMiktar.Add(StokMiktar1)

                ' Only rows with a positive quantity are counted. SatirCounter is not reset in
                ' this method, so the count adds to whatever value it already had.
                If clSTOK_HAREKETLERI2.sth_miktar > 0 Then SatirCounter = SatirCounter + 1

                ' The stock card is found by code, locally when glb_OnlineStokKartlari is 0 and
                ' through dbConn otherwise. If the code is not found, clSTOKLAR1 stays a fresh
                ' empty object. It is still added to clSTOKLAR, which keeps the list aligned with
                ' the movement list.
                If glb_OnlineStokKartlari = 0 Then

                    cmdSQLCE2 = New SqlCeCommand
                    cmdSQLCE2.Connection = dbConnCE
                    cmdSQLCE2.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmdSQLCE2.Parameters.Add(New SqlCeParameter("@kod", If(clSTOK_HAREKETLERI2.sth_stok_kod, "")))
                    rsResultsSQLCE2 = cmdSQLCE2.ExecuteReader
                    If rsResultsSQLCE2.Read Then
                        clSTOKLAR1.sto_RECno = rsResultsSQLCE2.Item("sto_RECno")

                        If clSTOKLAR1.Select_Local() = False Then
                            GoTo HataVar
                        End If
                    End If
                    rsResultsSQLCE2.Close()
                    rsResultsSQLCE2.Dispose()
                    cmdSQLCE2.Dispose()
                Else
                    cmdSQL = New SqlCommand
                    cmdSQL.Connection = dbConn
                    cmdSQL.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmdSQL.Parameters.Add(New SqlParameter("@kod", If(clSTOK_HAREKETLERI2.sth_stok_kod, "")))
                    rsResultsSQL = cmdSQL.ExecuteReader
                    If rsResultsSQL.Read Then
                        clSTOKLAR1.sto_RECno = rsResultsSQL("sto_RECno")
                        ' On the found path the remote reader is closed before Select_Online runs.
                        ' The other branch closes it too, so no remote reader stays open past this
                        ' lookup.
                        rsResultsSQL.Close()
                        If clSTOKLAR1.Select_Online() = False Then
                            GoTo HataVar
                        End If
                    Else
                        rsResultsSQL.Close()
                    End If
                End If

                ' The size/colour movement is loaded only for size- or colour-tracked stock, and
                ' only the first 'S' row tied to this movement's record number is read. Otherwise
                ' clBEDEN_HAREKETLERI1 stays empty but is still added below.
                If clSTOKLAR1.sto_bedenli_takip <> 0 Or clSTOKLAR1.sto_renkDetayli <> 0 Then
                    cmdSQLCE4 = New SqlCeCommand
                    cmdSQLCE4.Connection = dbConnCE
                    cmdSQLCE4.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE  BdnHar_Tipi = 'S' AND " & _
                                             "BdnHar_DRECid_RECno = " & clSTOK_HAREKETLERI2.sth_RECno
                    rsResultsSQLCE4 = cmdSQLCE4.ExecuteReader
                    If rsResultsSQLCE4.Read Then
                        clBEDEN_HAREKETLERI1.BdnHar_RECno = rsResultsSQLCE4.Item("BdnHar_RECno")
                        If clBEDEN_HAREKETLERI1.Select_Local(False) = False Then
                            GoTo HataVar
                        End If
                    End If
                    rsResultsSQLCE4.Close()
                    rsResultsSQLCE4.Dispose()
                    cmdSQLCE4.Dispose()
                End If

                ' For projects and responsibility centres only the codes are copied. No record is
                ' read for them here.
                clPROJELER1.pro_kodu = clSTOK_HAREKETLERI2.sth_proje_kodu

                clSORUMLULUK_MERKEZLERI1.som_kod = clSTOK_HAREKETLERI2.sth_cari_srm_merkezi

                ' Header data is taken only from the row numbered 0. If no row has that number,
                ' the depot, account, date, number and description controls keep their earlier
                ' contents.
                If clSTOK_HAREKETLERI2.sth_satirno = 0 Then
                    cmdSQLCE2 = New SqlCeCommand
                    cmdSQLCE2.Connection = dbConnCE
                    ' The entry depot is looked up by number. When no depot matches,
                    ' cDEPOLAR_Giris keeps whatever it held before.
                    cmdSQLCE2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & clSTOK_HAREKETLERI2.sth_giris_depo_no
                    rsResultsSQLCE2 = cmdSQLCE2.ExecuteReader
                    If rsResultsSQLCE2.Read Then
                        cDEPOLAR_Giris.dep_RECno = rsResultsSQLCE2.Item("dep_RECno")
                        If cDEPOLAR_Giris.Select_Local() = False Then
                            GoTo HataVar
                        End If
                    End If
                    rsResultsSQLCE2.Close()
                    rsResultsSQLCE2.Dispose()
                    cmdSQLCE2.Dispose()

                    cmdSQLCE2 = New SqlCeCommand
                    cmdSQLCE2.Connection = dbConnCE
                    ' The exit depot is handled in the same way as the entry depot, using the
                    ' row's exit depot number.
                    cmdSQLCE2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & clSTOK_HAREKETLERI2.sth_cikis_depo_no
                    rsResultsSQLCE2 = cmdSQLCE2.ExecuteReader
                    If rsResultsSQLCE2.Read Then
                        cDEPOLAR_Cikis.dep_RECno = rsResultsSQLCE2.Item("dep_RECno")
                        If cDEPOLAR_Cikis.Select_Local() = False Then
                            GoTo HataVar
                        End If
                    End If
                    rsResultsSQLCE2.Close()
                    rsResultsSQLCE2.Dispose()
                    cmdSQLCE2.Dispose()

                    ' The account card is looked up by the row's account code, locally or remotely
                    ' according to glb_OnlineCariKart. This follows the same close-before-select
                    ' pattern as the stock lookup.
                    If glb_OnlineCariKart = 0 Then
                        cmdSQLCE2 = New SqlCeCommand
                        cmdSQLCE2.Connection = dbConnCE
                        cmdSQLCE2.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                        cmdSQLCE2.Parameters.Add(New SqlCeParameter("@kod", If(clSTOK_HAREKETLERI2.sth_cari_kodu, "")))
                        rsResultsSQLCE2 = cmdSQLCE2.ExecuteReader
                        If rsResultsSQLCE2.Read Then
                            cCARI_HESAPLAR.cari_RECno = rsResultsSQLCE2.Item("cari_RECno")
                            If cCARI_HESAPLAR.Select_Local() = False Then
                                GoTo HataVar
                            End If
                        End If
                        rsResultsSQLCE2.Close()
                        rsResultsSQLCE2.Dispose()
                        cmdSQLCE2.Dispose()
                    Else
                        cmdSQL = New SqlCommand
                        cmdSQL.Connection = dbConn
                        cmdSQL.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                        cmdSQL.Parameters.Add(New SqlParameter("@kod", If(clSTOK_HAREKETLERI2.sth_cari_kodu, "")))
                        rsResultsSQL = cmdSQL.ExecuteReader
                        If rsResultsSQL.Read Then
                            cCARI_HESAPLAR.cari_RECno = rsResultsSQL("cari_RECno")
                            rsResultsSQL.Close()
                            If cCARI_HESAPLAR.Select_Online() = False Then
                                GoTo HataVar
                            End If
                        Else
                            rsResultsSQL.Close()
                        End If
                    End If
                    txtCariKodu.Text = cCARI_HESAPLAR.cari_kod

                    With clSTOK_HAREKETLERI2
                        ' Rebuilding each date from year, month and day keeps the calendar date
                        ' and drops any time-of-day part of the stored value.
                        dtTarih.Value = DateSerial(Year(.sth_tarih), Month(.sth_tarih), .sth_tarih.Day)
                        dtBelgeTarih.Value = DateSerial(Year(.sth_belge_tarih), Month(.sth_belge_tarih), .sth_belge_tarih.Day)
                        txtEvrakSeri.Text = .sth_evrakno_seri
                        txtEvrakSira.Text = .sth_evrakno_sira
                        txtBelgeNo.Text = .sth_belge_no
                    End With

                    cmdSQLCE2 = New SqlCeCommand
                    cmdSQLCE2.Connection = dbConnCE
                    ' Description lines are matched on file id, document type, movement type,
                    ' series and sequence. Each DBNull becomes an empty string. When no row
                    ' matches, the ten text boxes are left unchanged.
                    cmdSQLCE2.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5,egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 " & _
                                            "FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & clSTOK_HAREKETLERI2.sth_fileid & " AND egk_evr_tip = " & clSTOK_HAREKETLERI2.sth_evraktip & " AND " & _
                                            "egk_hareket_tip = " & clSTOK_HAREKETLERI2.sth_tip & " AND egk_evr_seri = @seri AND " & _
                                            "egk_evr_sira = " & clSTOK_HAREKETLERI2.sth_evrakno_sira
                    cmdSQLCE2.Parameters.Add(New SqlCeParameter("@seri", If(clSTOK_HAREKETLERI2.sth_evrakno_seri, "")))
                    rsResultsSQLCE2 = cmdSQLCE2.ExecuteReader
                    If rsResultsSQLCE2.Read Then

                        txtAciklama1.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik1"), "")
                        txtAciklama2.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik2"), "")
                        txtAciklama3.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik3"), "")
                        txtAciklama4.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik4"), "")
                        txtAciklama5.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik5"), "")
                        txtAciklama6.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik6"), "")
                        txtAciklama7.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik7"), "")
                        txtAciklama8.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik8"), "")
                        txtAciklama9.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik9"), "")
                        txtAciklama10.Text = IfDBNull(rsResultsSQLCE2.Item("egk_evracik10"), "")

                    End If
                    rsResultsSQLCE2.Close()
                    rsResultsSQLCE2.Dispose()
                    cmdSQLCE2.Dispose()
                End If

                ' These five lists are parallel, so index i in each refers to the same document
                ' row. The loop after the reader is closed relies on clSTOKLAR(i) matching
                ' clSTOK_HAREKETLERI(i).
                clSTOK_HAREKETLERI.Add(clSTOK_HAREKETLERI2)
                clBEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI1)
                clSTOKLAR.Add(clSTOKLAR1)
                clPROJELER.Add(clPROJELER1)
                clSORUMLULUK_MERKEZLERI.Add(clSORUMLULUK_MERKEZLERI1)

                ' Once any row has an order link, every loaded row adds one entry to each of the
                ' three SipSevk lists. Rows without a link add empty objects, so those lists stay
                ' index-aligned with the movement list.
                If sipFound = True Then

                    clSIPARISLER1 = New clsSIPARISLER(True, False)
                    clBEDEN_HAREKETLERI2 = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

                    If clSTOK_HAREKETLERI2.sth_sip_recid_recno > 0 Then

                        cmdSQLCE3 = New SqlCeCommand
                        cmdSQLCE3.Connection = dbConnCE
                        ' Only order rows whose bTransfer is -1 or -2 are read. For any other
                        ' value, clSIPARISLER1 stays empty but is still added below.
                        cmdSQLCE3.CommandText = "SELECT sip_RECno,sip_evrakno_seri,sip_evrakno_sira,sip_stok_kod,sip_miktar,sip_birim_pntr,sip_b_fiyat,sip_teslim_tarih,sip_teslim_miktar,sip_tutar FROM SIPARISLER " & _
                                                "WHERE (bTransfer = -1 OR bTransfer = -2) AND sip_RECno =" & clSTOK_HAREKETLERI2.sth_sip_recid_recno
                        rsResultsSQLCE3 = cmdSQLCE3.ExecuteReader

                        If rsResultsSQLCE3.Read Then
                            clSIPARISLER1.sip_evrakno_seri = IfDBNull(rsResultsSQLCE3.Item("sip_evrakno_seri"), "")
                            clSIPARISLER1.sip_evrakno_sira = IfDBNull(rsResultsSQLCE3.Item("sip_evrakno_sira"), 0)
                            clSIPARISLER1.sip_stok_kod = IfDBNull(rsResultsSQLCE3.Item("sip_stok_kod"), "")
                            clSIPARISLER1.sip_miktar = IfDBNull(rsResultsSQLCE3.Item("sip_miktar"), 0)
                            clSIPARISLER1.sip_birim_pntr = IfDBNull(rsResultsSQLCE3.Item("sip_birim_pntr"), 0)
                            clSIPARISLER1.sip_b_fiyat = IfDBNull(rsResultsSQLCE3.Item("sip_b_fiyat"), 0)
                            clSIPARISLER1.sip_teslim_tarih = IfDBNull(rsResultsSQLCE3.Item("sip_teslim_tarih"), DateSerial(1900, 1, 1))
                            ' The delivered quantity excludes this movement row. Example: the
                            ' order shows 10 delivered and this row moved 4, so sip_teslim_miktar
                            ' becomes 6.
                            clSIPARISLER1.sip_teslim_miktar = IfDBNull(rsResultsSQLCE3.Item("sip_teslim_miktar"), 0) - clSTOK_HAREKETLERI2.sth_miktar
                            clSIPARISLER1.sip_tutar = IfDBNull(rsResultsSQLCE3.Item("sip_tutar"), 0)

                            ' For size- or colour-tracked stock with a size number, the order's
                            ' 'P' size row with the same size number overrides the quantity, the
                            ' delivered amount and the total. Example: the order size row has
                            ' HarGor 8 and TesMik 5, this row's size HarGor is 2, and the price is
                            ' 3. The result is quantity 8, delivered 3 and total 24.
                            If clSTOKLAR1.sto_renkDetayli <> 0 Or clSTOKLAR1.sto_bedenli_takip <> 0 Then
                                If clBEDEN_HAREKETLERI1.BdnHar_BedenNo > 0 Then
                                    cmdSQLCE2 = New SqlCeCommand
                                    cmdSQLCE2.Connection = dbConnCE
                                    cmdSQLCE2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE bTransfer<0 AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & rsResultsSQLCE3.Item("sip_RECno") & " AND BdnHar_BedenNo = " & clBEDEN_HAREKETLERI1.BdnHar_BedenNo
                                    rsResultsSQLCE2 = cmdSQLCE2.ExecuteReader
                                    If rsResultsSQLCE2.Read Then
                                        clBEDEN_HAREKETLERI2.BdnHar_RECno = IfDBNull(rsResultsSQLCE2.Item("BdnHar_RECno"), 0)
                                        ' bTransfer is set to -1 on the order size object before
                                        ' Select_Local(False) reads it.
                                        clBEDEN_HAREKETLERI2.bTransfer = -1
                                        If clBEDEN_HAREKETLERI2.Select_Local(False) = False Then GoTo HataVar
                                        clSIPARISLER1.sip_miktar = clBEDEN_HAREKETLERI2.BdnHar_HarGor
                                        clSIPARISLER1.sip_teslim_miktar = clBEDEN_HAREKETLERI2.BdnHar_TesMik - clBEDEN_HAREKETLERI1.BdnHar_HarGor
                                        clSIPARISLER1.sip_tutar = clSIPARISLER1.sip_miktar * clSIPARISLER1.sip_b_fiyat
                                    End If
                                    rsResultsSQLCE2.Close()
                                    rsResultsSQLCE2.Dispose()
                                End If
                            End If
                        End If

                        rsResultsSQLCE3.Close()
                        rsResultsSQLCE3.Dispose()
                        cmdSQLCE3.Dispose()

                        SipSevk_SIPARISLER.Add(clSIPARISLER1)
                        ' The stock list for orders receives a new empty stock object, not the
                        ' card loaded for this row.
                        SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                        SipSevk_BEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI2)

                    Else
                        ' A row with no order link still adds an empty order, an empty stock
                        ' object and an empty size movement, which keeps the three lists aligned.
                        SipSevk_SIPARISLER.Add(clSIPARISLER1)
                        SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                        SipSevk_BEDEN_HAREKETLERI.Add(clBEDEN_HAREKETLERI2)
                    End If
                End If

            End If
        End While

        ' The main reader stays open for the whole loop, because every row is read from it. It is
        ' closed only once all rows are done.
        rsResultsSQLCE.Close()
        rsResultsSQLCE.Dispose()
        cmdSQLCE.Dispose()

        ' The account and depot fields show what the row numbered 0 loaded. The responsibility
        ' centre comes from the last object built in the loop. If the last reader row had record
        ' number 0, that object is empty. The responsible-person label uses
        ' cCARI_PERSONEL_TANIMLARI as it already stands, since nothing here reads it.
        txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
        txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
        txtSorMerkez.Text = clSORUMLULUK_MERKEZLERI1.som_kod
        lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi
        txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi

        ' Each row's sth_miktar is replaced by sth_miktar2 after arStokMiktar and SatirCounter
        ' have already used the original value. The row list and arStokMiktar can therefore hold
        ' different quantities for the same row.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1

            clSTOK_HAREKETLERI2 = clSTOK_HAREKETLERI(i)
            clSTOKLAR1 = clSTOKLAR(i)

            With clSTOK_HAREKETLERI2
                .sth_miktar = .sth_miktar2
            End With
        Next i

        ' RefreshDetay runs only after all parallel lists are complete, so it sees the whole
        ' document.
        RefreshDetay()

        ' The remote connection is closed only if this call opened it. A connection opened by the
        ' caller stays open.
        If bStartConn = True Then
            StopDBConn()
        End If

        Load_Irsaliye = True

        Exit Function
' Reached when a record lookup returns False. Every reader that was ever created is closed, and
' the remote connection is released. No message is shown, and the function returns False.
HataVar:
        If Not rsResultsSQLCE Is Nothing Then
            rsResultsSQLCE.Close()
        End If

        If Not rsResultsSQLCE4 Is Nothing Then
            rsResultsSQLCE4.Close()
        End If

        If Not rsResultsSQLCE2 Is Nothing Then
            rsResultsSQLCE2.Close()
        End If

        If Not rsResultsSQLCE3 Is Nothing Then
            rsResultsSQLCE3.Close()
        End If
        If Not rsResultsSQL Is Nothing Then
            rsResultsSQL.Close()
        End If
        If bStartConn = True Then
            StopDBConn()
        End If
        Exit Function
' Reached through On Error. The cleanup is the same as on the HataVar path, and the error number
' and description are then shown before the function returns False.
Hata:

        If Not rsResultsSQLCE Is Nothing Then
            rsResultsSQLCE.Close()
        End If

        If Not rsResultsSQLCE4 Is Nothing Then
            rsResultsSQLCE4.Close()
        End If

        If Not rsResultsSQLCE2 Is Nothing Then
            rsResultsSQLCE2.Close()
        End If

        If Not rsResultsSQLCE3 Is Nothing Then
            rsResultsSQLCE3.Close()
        End If
        If Not rsResultsSQL Is Nothing Then
            rsResultsSQL.Close()
        End If
        If bStartConn = True Then
            StopDBConn()
        End If
        MsgBox("(Load_Irsaliye) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sets Result to Cancel before closing the form, so code that reads Result after the form
    ''' closes sees the cancellation.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

End Class
