' Loads an existing warehouse slip from the local SQL Server CE database into the form. Starting
' from one stock movement record, it reads that record's document type, series and sequence, then
' reads every line of the same document in line order. For each line it builds parallel per-line
' collections of movement, size movement, stock card, project and responsibility-centre objects,
' plus order objects when the slip is order-based. Line number 0 also supplies header data: work
' order, entry and exit depots and the ten description texts. Finally header controls are filled,
' line quantities are converted by their unit multiplier, and RefreshDetay redraws the detail
' grid.
Imports System.Data.SqlClient
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Öz Değişkenler"

    'HEADER BİLGİLERİ

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns True only after all lines are loaded and the grid is refreshed. A failed Select
    ''' jumps to HataVar and returns False with no message, while a runtime error goes to
    ''' HataMesaji, which shows the error. The argument can be any line of the slip, because only
    ''' its document keys are used to find all of the lines.
    ''' </summary>
    Private Function Load_AmbarFisi(ByVal sth_RECno As Long) As Boolean
        ' Both error labels close any reader still open and stop the remote connection only when
        ' this call opened it.
        On Error GoTo HataMesaji

        ' bStartDB records whether this call opened the remote connection, so only a connection
        ' opened here is closed on exit.
        Dim bStartDB As Boolean

        Dim Beden_RECno As Long
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim cCARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
        Dim cDEPO_ARASI_SIPARISLER As clsDEPOLAR_ARASI_SIPARISLER
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim cmdCE2 As SqlServerCe.SqlCeCommand
        Dim cmdSQL As SqlClient.SqlCommand
        Dim cPROJELER As clsPROJELER
        Dim cSatir_BEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim cSIPARISLER As clsSIPARISLER
        Dim cSORUMLULUK_MERKEZLERI As clsSORUMLULUK_MERKEZLERI
        Dim cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim cSTOKLAR As clsSTOKLAR
        Dim dtrCE As SqlServerCe.SqlCeDataReader, dtrCE2 As SqlServerCe.SqlCeDataReader
        Dim dtrSQL As SqlClient.SqlDataReader
        Dim CARI_HESAP_HAREKETLERI_sub_RECno As Long
        Dim STOK_HAREKETLERI_RECno As Long

        ' Set False first so every early Exit Function reports failure.
        Load_AmbarFisi = False

        ' arStokMiktar is rebuilt on every load and gets one entry for each line whose sth_RECno
        ' is nonzero.
        arStokMiktar = New ArrayList
        StokMiktar1 = New StokMiktar

        cmdSQL = New SqlClient.SqlCommand
        cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cPROJELER = New clsPROJELER(True, False)
        cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True, False)
        cSTOKLAR = New clsSTOKLAR(True, False)

        cSIPARISLER = New clsSIPARISLER(True, False)
        cDEPO_ARASI_SIPARISLER = New clsDEPOLAR_ARASI_SIPARISLER(True)
        cSatir_BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        Dim bSiparise_DayaliFis_Var As Boolean = False

        ' When stock cards are online, cards are read with Select_Online over dbConn, so the
        ' remote connection must be open before the loop.
        If modDefinitions.glb_OnlineStokKartlari = 1 Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
                Exit Function
            Else
                bStartDB = True
            End If
        End If

        ' This first Select_Local only supplies the document keys and type; the object is replaced
        ' for each line inside the loop.
        cSTOK_HAREKETLERI.sth_RECno = sth_RECno
        If cSTOK_HAREKETLERI.Select_Local = False Then GoTo HataVar

        EvrakTuru = GetEvrakTuru_STOK_HAREKET(cSTOK_HAREKETLERI.sth_tip, cSTOK_HAREKETLERI.sth_cins, cSTOK_HAREKETLERI.sth_normal_iade, cSTOK_HAREKETLERI.sth_evraktip, -1)

        AnaEvrakTuru = typAnaEvrakTuru.AmbarFisi

        cmdCE = New SqlServerCe.SqlCeCommand
        cmdCE.Connection = dbConnCE
        ' Counts the lines of this document that point to a branch order (sth_subesip_recid_recno
        ' > 0). A single such line makes the whole slip order-based, so every line then adds
        ' entries to the SipSevk collections.
        cmdCE.CommandText = "SELECT COUNT(sth_RECno) as X FROM STOK_HAREKETLERI WHERE sth_subesip_recid_recno>0 AND sth_evraktip = " & cSTOK_HAREKETLERI.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & cSTOK_HAREKETLERI.sth_evrakno_sira & " "
        cmdCE.Parameters.AddWithValue("@seri", cSTOK_HAREKETLERI.sth_evrakno_seri & "")
        If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
            bSiparise_DayaliFis_Var = True
        Else
            bSiparise_DayaliFis_Var = False
        End If

        ' The same command is reused, together with its @seri parameter. Ordering by sth_satirno
        ' makes the collection indexes follow line order.
        cmdCE.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_evraktip = " & cSTOK_HAREKETLERI.sth_evraktip & " AND sth_evrakno_seri = @seri AND sth_evrakno_sira = " & cSTOK_HAREKETLERI.sth_evrakno_sira & " ORDER BY sth_satirno"
        dtrCE = cmdCE.ExecuteReader
        While dtrCE.Read
            ' Fresh objects are made for each row so that every collection entry is a separate
            ' instance for its own line.
            cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            cPROJELER = New clsPROJELER(True, False)
            cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True, False)
            cCARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' A cari movement object is added for every row, even when sth_RECno is 0, unlike the
            ' collections filled inside the check below.
            clCARI_HESAP_HAREKETLERI.Add(cCARI_HESAP_HAREKETLERI)
            cSTOKLAR = New clsSTOKLAR(True, False)

            If dtrCE.Item("sth_RECno") <> 0 Then
                cSTOK_HAREKETLERI.sth_RECno = dtrCE.Item("sth_RECno")
                If cSTOK_HAREKETLERI.Select_Local = False Then GoTo HataVar
                ' A unit pointer of 0 is treated as unit 1, which matches the Case Else default in
                ' the conversion loop.
                If cSTOK_HAREKETLERI.sth_birim_pntr = 0 Then cSTOK_HAREKETLERI.sth_birim_pntr = 1

                StokMiktar1.sto_miktar = cSTOK_HAREKETLERI.sth_miktar
                StokMiktar1.sto_kod = cSTOK_HAREKETLERI.sth_stok_kod
                StokMiktar1.dep_no_kaynak = cSTOK_HAREKETLERI.sth_cikis_depo_no
                StokMiktar1.dep_no_hedef = cSTOK_HAREKETLERI.sth_giris_depo_no
                StokMiktar1.sth_tip = cSTOK_HAREKETLERI.sth_tip
                arStokMiktar.Add(StokMiktar1)
                ' Only lines with a positive quantity are counted. SatirCounter is not reset here,
                ' so it adds to whatever value the form already holds.
                If cSTOK_HAREKETLERI.sth_miktar > 0 Then
                    SatirCounter = SatirCounter + 1
                End If

                ' The stock code is resolved to a RECno, and the card is then loaded locally or
                ' online. If no card matches, the empty clsSTOKLAR is still stored, so its
                ' multipliers are 0 and later become 1.
                If modDefinitions.glb_OnlineStokKartlari = 0 Then
                    'OFFLINE STOK KARTLARI
                    cmdCE2 = New SqlServerCe.SqlCeCommand
                    cmdCE2.Connection = modMain.dbConnCE
                    cmdCE2.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmdCE2.Parameters.AddWithValue("@kod", cSTOK_HAREKETLERI.sth_stok_kod & "")
                    STOK_HAREKETLERI_RECno = IfDBNull(cmdCE2.ExecuteScalar, 0)
                    If STOK_HAREKETLERI_RECno > 0 Then
                        cSTOKLAR.sto_RECno = STOK_HAREKETLERI_RECno
                        If cSTOKLAR.Select_Local = False Then GoTo HataVar
                    End If
                    cmdCE2.Dispose()
                Else
                    'ONLINE STOK KARTLARI
                    cmdSQL = New SqlClient.SqlCommand
                    cmdSQL.Connection = modMain.dbConn
                    cmdSQL.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmdSQL.Parameters.AddWithValue("@kod", cSTOK_HAREKETLERI.sth_stok_kod & "")
                    STOK_HAREKETLERI_RECno = IfDBNull(cmdSQL.ExecuteScalar, 0)
                    If STOK_HAREKETLERI_RECno > 0 Then
                        cSTOKLAR.sto_RECno = STOK_HAREKETLERI_RECno
                        If cSTOKLAR.Select_Online = False Then GoTo HataVar
                    End If
                End If

                ' For size- or colour-tracked stock, the size movement of type 'S' linked to this
                ' movement is loaded. Otherwise cBEDEN_HAREKETLERI stays empty but is still added
                ' to its collection.
                If cSTOKLAR.sto_bedenli_takip <> 0 Or cSTOKLAR.sto_renkDetayli <> 0 Then
                    cmdCE2 = New SqlServerCe.SqlCeCommand
                    cmdCE2.Connection = modMain.dbConnCE
                    cmdCE2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & cSTOK_HAREKETLERI.sth_RECno
                    Beden_RECno = IfDBNull(cmdCE2.ExecuteScalar, 0)
                    If Beden_RECno > 0 Then
                        cBEDEN_HAREKETLERI.BdnHar_RECno = Beden_RECno
                        If cBEDEN_HAREKETLERI.Select_Local(False) = False Then GoTo HataVar
                    End If
                    cmdCE2.Dispose()
                End If

                ' Only the codes are copied here; no project or responsibility-centre record is
                ' read from the database.
                cPROJELER.pro_kodu = cSTOK_HAREKETLERI.sth_proje_kodu
                cSORUMLULUK_MERKEZLERI.som_kod = cSTOK_HAREKETLERI.sth_stok_srm_merkezi

                If cSTOK_HAREKETLERI.sth_satirno = 0 Then
                    cISEMIRLERI = New clsISEMIRLERI(True)
                    If cSTOK_HAREKETLERI.sth_isemri_gider_kodu <> "" Then
                        cmdCE2 = New SqlServerCe.SqlCeCommand
                        cmdCE2.Connection = dbConnCE
                        cmdCE2.CommandText = "SELECT is_RECno FROM ISEMIRLERI WHERE is_Kod = @kod "
                        cmdCE2.Parameters.AddWithValue("@kod", cSTOK_HAREKETLERI.sth_isemri_gider_kodu & "")
                        dtrCE2 = cmdCE2.ExecuteReader
                        If dtrCE2.Read Then
                            cISEMIRLERI.is_RECno = dtrCE2.Item("is_RECno")
                            If cISEMIRLERI.Select_Local = False Then GoTo HataVar
                        End If
                        dtrCE2.Close()
                        dtrCE2.Dispose()
                        cmdCE2.Dispose()
                    End If

                    'Eğer Satır 0 buysa Depo bilgilerini burada al!
                    'Giriş Depo Bilgisi
                    cmdCE2 = New SqlServerCe.SqlCeCommand
                    cmdCE2.Connection = dbConnCE
                    ' The depot number is concatenated as a number. If no depot matches,
                    ' cDEPOLAR_Giris keeps its previous contents.
                    cmdCE2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & cSTOK_HAREKETLERI.sth_giris_depo_no
                    Dim sth_giris_depo_no_RECno As Long = IfDBNull(cmdCE2.ExecuteScalar, 0)
                    If sth_giris_depo_no_RECno > 0 Then
                        cDEPOLAR_Giris.dep_RECno = sth_giris_depo_no_RECno
                        If cDEPOLAR_Giris.Select_Local = False Then GoTo HataVar
                    End If
                    cmdCE2.Dispose()

                    'Çıkış Depo Bilgisi
                    cmdCE2 = New SqlServerCe.SqlCeCommand
                    cmdCE2.Connection = dbConnCE
                    cmdCE2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & cSTOK_HAREKETLERI.sth_cikis_depo_no
                    Dim sth_cikis_depo_no_RECno As Long = IfDBNull(cmdCE2.ExecuteScalar, 0)
                    If sth_cikis_depo_no_RECno > 0 Then
                        cDEPOLAR_Cikis.dep_RECno = sth_cikis_depo_no_RECno
                        If cDEPOLAR_Cikis.Select_Local = False Then GoTo HataVar
                    End If
                    cmdCE2.Dispose()

                    'EVRAK
                    cmdCE2 = New SqlServerCe.SqlCeCommand
                    cmdCE2.Connection = modMain.dbConnCE
                    ' Descriptions are keyed by file id, document type, movement type, series and
                    ' sequence. The first matching row fills the ten text boxes, with DBNull
                    ' becoming an empty string. If no row matches, the boxes keep their current
                    ' text.
                    cmdCE2.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5,egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & cSTOK_HAREKETLERI.sth_fileid & " AND egk_evr_tip = " & cSTOK_HAREKETLERI.sth_evraktip & " AND egk_hareket_tip = " & cSTOK_HAREKETLERI.sth_tip & " AND egk_evr_seri = @seri AND egk_evr_sira = " & cSTOK_HAREKETLERI.sth_evrakno_sira
                    cmdCE2.Parameters.AddWithValue("@seri", cSTOK_HAREKETLERI.sth_evrakno_seri & "")
                    dtrCE2 = cmdCE2.ExecuteReader
                    If dtrCE2.Read Then
                        txtAciklama1.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik1"), "")
                        txtAciklama2.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik2"), "")
                        txtAciklama3.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik3"), "")
                        txtAciklama4.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik4"), "")
                        txtAciklama5.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik5"), "")
                        txtAciklama6.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik6"), "")
                        txtAciklama7.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik7"), "")
                        txtAciklama8.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik8"), "")
                        txtAciklama9.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik9"), "")
                        txtAciklama10.Text = modUtility.IfDBNull(dtrCE2.Item("egk_evracik10"), "")
                    End If
                    dtrCE2.Close()
                    dtrCE2.Dispose()
                    cmdCE2.Dispose()
                End If

                ' The five collections grow together, so one index refers to the same line in each
                ' of them. The conversion loop relies on clSTOK_HAREKETLERI and clSTOKLAR staying
                ' aligned.
                clSTOK_HAREKETLERI.Add(cSTOK_HAREKETLERI)
                clBEDEN_HAREKETLERI.Add(cBEDEN_HAREKETLERI)
                clSTOKLAR.Add(cSTOKLAR)
                clPROJELER.Add(cPROJELER)
                clSORUMLULUK_MERKEZLERI.Add(cSORUMLULUK_MERKEZLERI)

                ' For an order-based slip, each line adds one entry to every SipSevk collection. A
                ' line without an order link gets empty order and size objects, which keeps the
                ' indexes aligned.
                If bSiparise_DayaliFis_Var = True Then
                    cSIPARISLER = New clsSIPARISLER(True, False)
                    cSatir_BEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                    If cSTOK_HAREKETLERI.sth_subesip_recid_recno > 0 Then
                        cDEPO_ARASI_SIPARISLER.ssip_RECno = cSTOK_HAREKETLERI.sth_subesip_recid_recno
                        If cDEPO_ARASI_SIPARISLER.Select_Local Then
                            cSIPARISLER.sip_stok_kod = cDEPO_ARASI_SIPARISLER.ssip_stok_kod
                            cSIPARISLER.sip_miktar = cDEPO_ARASI_SIPARISLER.ssip_miktar
                            cSIPARISLER.sip_birim_pntr = cDEPO_ARASI_SIPARISLER.ssip_birim_pntr
                            cSIPARISLER.sip_b_fiyat = cDEPO_ARASI_SIPARISLER.ssip_b_fiyat
                            cSIPARISLER.sip_teslim_tarih = cDEPO_ARASI_SIPARISLER.ssip_teslim_tarih
                            ' The slip's own quantity is taken out of the delivered amount. For
                            ' example, an order with 10 delivered and a line of 4 gives 6.
                            cSIPARISLER.sip_teslim_miktar = cDEPO_ARASI_SIPARISLER.ssip_teslim_miktar - cSTOK_HAREKETLERI.sth_miktar
                            cSIPARISLER.sip_tutar = cDEPO_ARASI_SIPARISLER.ssip_tutar

                            If cSTOKLAR.sto_renkDetayli <> 0 Or cSTOKLAR.sto_bedenli_takip <> 0 Then
                                ' The size detail of the order is looked up as a 'B' size movement
                                ' with bTransfer<0, linked to the order RECno and to the same size
                                ' number as this line.
                                If cBEDEN_HAREKETLERI.BdnHar_BedenNo > 0 Then
                                    cmdCE2 = New SqlServerCe.SqlCeCommand
                                    cmdCE2.Connection = modMain.dbConnCE

                                    cmdCE2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE bTransfer<0 AND BdnHar_Tipi = 'B' AND BdnHar_DRECid_RECno = " & cDEPO_ARASI_SIPARISLER.ssip_RECno & " AND BdnHar_BedenNo = " & cBEDEN_HAREKETLERI.BdnHar_BedenNo
                                    CARI_HESAP_HAREKETLERI_sub_RECno = IfDBNull(cmdCE2.ExecuteScalar, 0)
                                    If CARI_HESAP_HAREKETLERI_sub_RECno > 0 Then
                                        cSatir_BEDEN_HAREKETLERI.BdnHar_RECno = CARI_HESAP_HAREKETLERI_sub_RECno
                                        cSatir_BEDEN_HAREKETLERI.bTransfer = -1
                                        If cSatir_BEDEN_HAREKETLERI.Select_Local(False) = False Then GoTo HataVar
                                    End If
                                End If
                            End If
                        End If

                        SipSevk_SIPARISLER.Add(cSIPARISLER)
                        SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                        SipSevk_BEDEN_HAREKETLERI.Add(cSatir_BEDEN_HAREKETLERI)
                    Else
                        SipSevk_SIPARISLER.Add(cSIPARISLER)
                        SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                        SipSevk_BEDEN_HAREKETLERI.Add(cSatir_BEDEN_HAREKETLERI)
                    End If
                End If
            End If
        End While
        ' The reader is closed before further commands run on the same connection.
        dtrCE.Close()
        dtrCE.Dispose()
        cmdCE.Dispose()

        'CARİ HESAP BİLGİLERİ
        cmdCE2 = New SqlServerCe.SqlCeCommand
        cmdCE2.Connection = modMain.dbConnCE
        cmdCE2.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
        cmdCE2.Parameters.AddWithValue("@kod", cCARI_HESAP_HAREKETLERI.cha_kod & "")
        ' When no account matches, ExecuteScalar returns Nothing, which converts to 0, so the
        ' Select is skipped.
        Dim cari_Hesap_RECno As Long = cmdCE2.ExecuteScalar
        If cari_Hesap_RECno > 0 Then
            cCARI_HESAPLAR.cari_RECno = cari_Hesap_RECno
            If cCARI_HESAPLAR.Select_Local = False Then GoTo HataVar
        End If
        cmdCE2.Dispose()

        With cCARI_HESAPLAR
            txtCariKodu.Text = .cari_kod
        End With

        ' After the loop, cSTOK_HAREKETLERI holds the last line read, and the header fields come
        ' from it. DateSerial rebuilds each date without its time part.
        With cSTOK_HAREKETLERI
            dtTarih.Value = DateSerial(Year(.sth_tarih), Month(.sth_tarih), .sth_tarih.Day)
            dtBelgeTarih.Value = DateSerial(Year(.sth_belge_tarih), Month(.sth_belge_tarih), .sth_belge_tarih.Day)
            txtEvrakSeri.Text = .sth_evrakno_seri
            txtEvrakSira.Text = .sth_evrakno_sira
            txtBelgeNo.Text = .sth_belge_no

            ' Keeps the document keys as loaded, apart from the editable text boxes.
            oldEvrakSeri = .sth_evrakno_seri
            oldEvrakSiraNo = .sth_evrakno_sira
        End With

        txtCariKodu.Text = ""
        txtCariUnvan.Text = ""
        txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI.som_kod
        lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi

        txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi
        txtIsEmri.Text = cISEMIRLERI.is_Kod & "-" & cISEMIRLERI.is_Ismi

        ' Converts each line quantity by its unit multiplier, where 0 counts as 1. A positive
        ' multiplier multiplies and a negative one divides by its absolute value. For example, 12
        ' with multiplier 6 gives 72, and 12 with multiplier -6 gives 2. The objects inside
        ' clSTOK_HAREKETLERI are changed in place.
        For a As Long = 0 To clSTOK_HAREKETLERI.Count - 1
            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(a)
            cSTOKLAR = clSTOKLAR.Item(a)
            Dim dblCarpan As Double

            With cSTOK_HAREKETLERI
                Select Case .sth_birim_pntr
                    Case 1
                        dblCarpan = cSTOKLAR.sto_birim1_katsayi
                    Case 2
                        dblCarpan = cSTOKLAR.sto_birim2_katsayi
                    Case 3
                        dblCarpan = cSTOKLAR.sto_birim3_katsayi
                    Case 4
                        dblCarpan = cSTOKLAR.sto_birim4_katsayi
                    Case Else
                        dblCarpan = cSTOKLAR.sto_birim1_katsayi
                End Select

                If dblCarpan = 0 Then dblCarpan = 1
                If dblCarpan = 0 Then
                Else : If dblCarpan > 0 Then
                        .sth_miktar = .sth_miktar * dblCarpan
                    Else
                        .sth_miktar = .sth_miktar / (-1 * dblCarpan)
                    End If
                End If
            End With
        Next
        ' RefreshDetay draws the grid from the collections filled above, so it must run after the
        ' conversion.
        RefreshDetay()
        ' The remote connection is closed only if this call opened it.
        If bStartDB = True Then StopDBConn()
        Load_AmbarFisi = True
        Exit Function

' Reached when a Select returns False: readers are closed and the function returns False without a
' message.
HataVar:
        If dtrCE IsNot Nothing Then dtrCE.Close()
        If dtrCE2 IsNot Nothing Then dtrCE2.Close()
        If dtrSQL IsNot Nothing Then dtrSQL.Close()
        If bStartDB = True Then StopDBConn()
        Exit Function

' Reached on a runtime error: cleanup matches HataVar, then the error number and description are
' shown, and the function returns False.
HataMesaji:
        If dtrCE IsNot Nothing Then dtrCE.Close()
        If dtrCE2 IsNot Nothing Then dtrCE2.Close()
        If dtrSQL IsNot Nothing Then dtrSQL.Close()
        If bStartDB = True Then StopDBConn()
        MsgBox("(Load_AmbarFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Function

#End Region

End Class
