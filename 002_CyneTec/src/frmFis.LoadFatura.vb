' Loads a saved invoice, identified by the record number of its current-account movement, back
' into the form for viewing or editing. It reads the movement header from the local SQL CE
' database and matches its payment term in the combo box. It then walks every stock movement
' linked to the invoice in row order, loading each line's size movement, stock card, project,
' responsibility center and any order it ships, and appends them to form-level collections that
' share one index per line. Stock and account cards come from the local database or the remote SQL
' Server, depending on global flags. Finally it fills the header controls, swaps in the second
' quantity and calls RefreshDetay.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "Load_Fatura"

    ''' <summary>
    ''' Returns True only when every record select reached along the way succeeds. Any failed select
    ''' jumps to dbErr and returns False without a message. The collections are appended to here and
    ''' never cleared, so they must be empty before the call or the lines will be duplicated.
    ''' </summary>
    Private Function Load_Fatura(ByVal cha_RECno As Long) As Boolean
        ' Any runtime error not sent to dbErr lands in OnHata. OnHata closes the open readers,
        ' shows the error number and description, and returns False.
        On Error GoTo OnHata

        Dim CariHar As clsCARI_HESAP_HAREKETLERI
        Dim StokHar As clsSTOK_HAREKETLERI
        Dim BedenHar As clsBEDEN_HAREKETLERI
        Dim dbComm As SqlCeCommand
        Dim ProjeKart As clsPROJELER
        Dim Stok As clsSTOKLAR
        Dim SorMerkez As clsSORUMLULUK_MERKEZLERI
        Dim reader As SqlCeDataReader
        Dim _sirreader As SqlCeDataReader
        Dim dbreader As SqlClient.SqlDataReader

        ' Makes the document description lines load only once, while the first stock row is
        ' processed.
        Dim ilkKayit As Boolean = True
        Dim i As Long
        ' bRes is never set to True. Every failure exit returns it, while the success path returns
        ' a literal True.
        Dim bRes As Boolean = False

        ' Set only when the remote connection is opened at the top. Both exits use it to decide
        ' whether to call StopDBConn.
        Dim bConnected As Boolean

        ' Cleared on each load. Gets one quantity snapshot per stock line that has a nonzero
        ' record number.
        arStokMiktar = New System.Collections.ArrayList

        ' INIT
        StokMiktar1 = New modDefinitions.StokMiktar
        ' CARI HESAP HAREKETLERI YUKLENIYOR
        CariHar = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        ' These first instances matter only when the invoice has no stock rows, because the loop
        ' replaces them for every row. In that case the SorMerkez shown on screen is this empty
        ' object.
        StokHar = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        BedenHar = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        ProjeKart = New clsPROJELER(True, False)
        SorMerkez = New clsSORUMLULUK_MERKEZLERI(True, False)
        Stok = New clsSTOKLAR(True, False)
        Dim sip_sevk_sip As New clsSIPARISLER(True, False)
        Dim sip_sevk_bed As New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

        ' 16.05.2007
        Dim bSIP_SEVK As Boolean = False
        Dim dbcommand As New SqlClient.SqlCommand

        ' When either card source is online, the remote connection is opened once before anything
        ' is loaded. If that fails, the method stops with a message and loads nothing.
        If glb_OnlineStokKartlari = 1 Or glb_OnlineCariKart = 1 Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Return bRes
            Else
                bConnected = True
            End If
        End If

        With CariHar
            ' Select_Local fills all movement fields from the given record number. False means the
            ' record could not be read.
            .cha_RECno = cha_RECno
            If Not .Select_Local Then
                GoTo dbErr
            End If

            ' SET ETMEDEN ODEME PLANI SECIMI..
            Dim odeme_vade As String
            ' Only a nonzero term is matched. Each combo item is split on commas, and its first
            ' part is compared numerically: an item "30,..." is selected when cha_vade is 30.
            ' Items that start with non-numeric text are skipped. With no match, the current
            ' selection stays.
            If .cha_vade > 0 Or .cha_vade < 0 Then
                For i = 0 To cboODEMEPLANI.Items.Count - 1
                    odeme_vade = Split(cboODEMEPLANI.Items(i), ",")(0)
                    If IsNumeric(odeme_vade) Then
                        If CLng(odeme_vade) = .cha_vade Then
                            cboODEMEPLANI.SelectedIndex = i
                            Exit For
                        End If
                    End If
                Next i
            End If

            ' FATURA TURUNU BELIRLE
            EvrakTuru = modMikro.GetEvrakTuru_typEvrakTuru(.cha_tip, .cha_cinsi, .cha_normal_Iade, .cha_evrak_tip, .cha_cari_cins)
            ' Keeps the amount as loaded, before any edits are made on the form.
            oldTutar = .cha_meblag

            ' IHRACAT BILGILERINI READ
            If glb_OnlineCariKart = 0 Then  ' OFFLINE ISLEM
                ' Offline branch: the export file is looked up in the local database, and only for
                ' open-export invoices.
                dbComm = New SqlCeCommand
                dbComm.Connection = dbConnCE
                ' IHRACAT DOSYASI VARSA YUKLE
                If EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                    dbComm.CommandText = "SELECT ihr_RECno FROM IHRACAT_DOSYALARI WHERE ihr_kodu = @ihr_kodu"
                    ' If(...,"") passes an empty string instead of Nothing when the movement has
                    ' no export code.
                    dbComm.Parameters.AddWithValue("@ihr_kodu", If(.cha_EXIMkodu, ""))
                    cIHRACAT_DOSYALARI.ihr_RECno = IfDBNull(dbComm.ExecuteScalar, 0)
                    ' The full export record is loaded only for a positive record number.
                    ' Otherwise cIHRACAT_DOSYALARI keeps whatever it held before.
                    If cIHRACAT_DOSYALARI.ihr_RECno > 0 Then
                        If Not cIHRACAT_DOSYALARI.Select_Local Then
                            GoTo dbErr
                        End If
                    End If
                End If
                dbComm.Dispose()
            Else ' ONLINE ISLEM
                ' The online export lookup needs the remote connection. If it cannot be opened, a
                ' message is shown and False is returned. This call does not set bConnected.
                If Not StartDBConn() Then
                    ' hata var ise cat
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                    Return bRes
                End If
                dbcommand = New SqlClient.SqlCommand
                dbcommand.Connection = dbConn
                ' IHRACAT DOSYASI VARSA YUKLE
                If EvrakTuru = typEvrakTuru.Fatura_AcikIhracat Then
                    dbcommand.CommandText = "SELECT ihr_RECno FROM IHRACAT_DOSYALARI WHERE ihr_kodu = @ihr_kodu"
                    dbcommand.Parameters.AddWithValue("@ihr_kodu", If(.cha_EXIMkodu, ""))
                    cIHRACAT_DOSYALARI.ihr_RECno = IfDBNull(dbcommand.ExecuteScalar, 0)
                    If cIHRACAT_DOSYALARI.ihr_RECno > 0 Then
                        If Not cIHRACAT_DOSYALARI.Select_Online Then
                            GoTo dbErr
                        End If
                    End If
                End If
            End If
        End With

        Dim reader1 As SqlCeDataReader
        Dim reader2 As SqlCeDataReader
        Dim dbComm1 As SqlCeCommand
        Dim dbComm2 As SqlCeCommand

        dbComm1 = New SqlCeCommand
        dbComm1.Connection = dbConnCE
        ' This first query only checks whether any stock line points at this invoice. The flag
        ' then decides whether the order-shipment collections get one entry per line.
        dbComm1.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno=" & cha_RECno & " "
        reader1 = dbComm1.ExecuteReader
        If reader1.Read Then
            bSIP_SEVK = True
        End If
        reader1.Close()
        reader1.Dispose()

        ' The same command is reused, now ordered by sth_satirno. This keeps the index of every
        ' appended collection in line-number order.
        dbComm1.CommandText = "SELECT sth_RECno FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno=" & cha_RECno & " ORDER BY sth_satirno"
        reader1 = dbComm1.ExecuteReader()
        While reader1.Read
            ' Fresh objects are created for each row, so that collection entries never share an
            ' instance. CariHar is reloaded from the same record on every row.
            StokHar = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            BedenHar = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            ProjeKart = New clsPROJELER(True, False)
            SorMerkez = New clsSORUMLULUK_MERKEZLERI(True, False)
            CariHar = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            CariHar.cha_RECno = cha_RECno
            If Not CariHar.Select_Local Then
                GoTo dbErr
            End If
            If ilkKayit Then
                ilkKayit = False
                dbComm = New SqlCeCommand
                dbComm.Connection = dbConnCE
                ' Numeric key parts are concatenated into the SQL, and only the series goes in as
                ' a parameter. If no description row exists, the ten text boxes keep their current
                ' text.
                dbComm.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5,egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = " & CariHar.cha_fileid & " AND egk_evr_tip = " & CariHar.cha_evrak_tip & " AND egk_hareket_tip = " & CariHar.cha_tip & " AND egk_evr_seri = @egk_evr_seri AND egk_evr_sira = " & CariHar.cha_evrakno_sira
                dbComm.Parameters.AddWithValue("@egk_evr_seri", If(CariHar.cha_evrakno_seri, ""))
                reader = dbComm.ExecuteReader
                If reader.Read() Then
                    txtAciklama1.text = IfDBNull(reader("egk_evracik1"), "")
                    txtAciklama2.text = IfDBNull(reader("egk_evracik2"), "")
                    txtAciklama3.text = IfDBNull(reader("egk_evracik3"), "")
                    txtAciklama4.text = IfDBNull(reader("egk_evracik4"), "")
                    txtAciklama5.text = IfDBNull(reader("egk_evracik5"), "")
                    txtAciklama6.text = IfDBNull(reader("egk_evracik6"), "")
                    txtAciklama7.text = IfDBNull(reader("egk_evracik7"), "")
                    txtAciklama8.text = IfDBNull(reader("egk_evracik8"), "")
                    txtAciklama9.text = IfDBNull(reader("egk_evracik9"), "")
                    txtAciklama10.text = IfDBNull(reader("egk_evracik10"), "")
                End If
                reader.Close()
                reader.Dispose()
                dbComm.Dispose()
            End If

            ' Added once per stock row, even when the row's sth_RECno is 0.
            ' clCARI_HESAP_HAREKETLERI can therefore end up longer than the stock collections.
            clCARI_HESAP_HAREKETLERI.Add(CariHar)
            Stok = New clsSTOKLAR(True, False)

            ' Rows whose record number is 0 contribute nothing besides the movement entry above.
            If reader1("sth_RECno") <> 0 Then
                ' STOK HAREKETI YUKLENIYOR
                StokHar.sth_RECno = reader1("sth_RECno")
                If Not StokHar.Select_Local Then
                    GoTo dbErr
                Else
                    ' Stoğun default iskonto, masraf ayarları yüklenirken hareketliler göre düzenle..
                    nIskontoTipi(1) = StokHar.sth_isk_mas1
                    nIskontoTipi(2) = StokHar.sth_isk_mas2
                    nIskontoTipi(3) = StokHar.sth_isk_mas3
                    nIskontoTipi(4) = StokHar.sth_isk_mas4
                    nIskontoTipi(5) = StokHar.sth_isk_mas5
                    nIskontoTipi(6) = StokHar.sth_isk_mas6

                    nMasrafTipi(1) = StokHar.sth_isk_mas7
                    nMasrafTipi(2) = StokHar.sth_isk_mas8
                    nMasrafTipi(3) = StokHar.sth_isk_mas9
                    nMasrafTipi(4) = StokHar.sth_isk_mas10
                    ' FATURA ANA DETAY OLUSTURMA (NAKLİ)
                    '---------------------------------------------- GENEL İSKONTO  DÜZENLEME -------------------------
                    ' STOK_HAREKETLERI Iskonto ve Masraf MIKTAR DEGERI YOKSA IskontoTip kodlamasına göre iskonto oranları düzenlendi
                    '1006 'genel iskonto
                    '1	sth_iskonto1
                    '2	sth_iskonto2,
                    '3	sth_iskonto3
                    '4	sth_iskonto4
                    '5	sth_iskonto5
                    '6	sth_iskonto6
                    '1007 'masraf
                    '1  sth_masraf1
                    '2  sth_masraf2
                    '3  sth_masraf3
                    '4  sth_masraf4
                    '---------------------------------------------------------------------------------------------------
                    ' ISKONTO ORANLARI
                    If StokHar.sth_sat_iskmas1 = 1 Then  ' Yüzde
                        ' For each of the six discounts, a percentage type (sat_iskmas = 1) locks
                        ' row-level editing, and any other type with a nonzero amount locks
                        ' general editing. Flags are only ever cleared here, so one qualifying row
                        ' keeps them cleared.
                        bEditIndirimSatir(1) = False   '%
                    Else
                        If StokHar.sth_iskonto1 <> 0 Then bEditIndirimGenel(1) = False
                    End If
                    If StokHar.sth_sat_iskmas2 = 1 Then  ' Yüzde
                        bEditIndirimSatir(2) = False   '%
                    Else
                        If StokHar.sth_iskonto2 <> 0 Then bEditIndirimGenel(2) = False
                    End If
                    If StokHar.sth_sat_iskmas3 = 1 Then  ' Yüzde
                        bEditIndirimSatir(3) = False   '%
                    Else
                        If StokHar.sth_iskonto3 <> 0 Then bEditIndirimGenel(3) = False
                    End If
                    If StokHar.sth_sat_iskmas4 = 1 Then  ' Yüzde
                        bEditIndirimSatir(4) = False   '%
                    Else
                        If StokHar.sth_iskonto4 <> 0 Then bEditIndirimGenel(4) = False
                    End If
                    If StokHar.sth_sat_iskmas5 = 1 Then  ' Yüzde
                        bEditIndirimSatir(5) = False   '%
                    Else
                        If StokHar.sth_iskonto5 <> 0 Then bEditIndirimGenel(5) = False
                    End If
                    If StokHar.sth_sat_iskmas6 = 1 Then  ' Yüzde
                        bEditIndirimSatir(6) = False   '%
                    Else
                        If StokHar.sth_iskonto6 <> 0 Then bEditIndirimGenel(6) = False
                    End If
                    ' MASRAFLAR
                    If StokHar.sth_sat_iskmas7 = 1 Then  ' Yüzde
                        ' Same rule for the four expenses, using sat_iskmas7 to 10 against masraf1
                        ' to 4.
                        bEditMasrafSatir(1) = False   '%
                    Else
                        If StokHar.sth_masraf1 <> 0 Then bEditMasrafGenel(1) = False
                    End If
                    If StokHar.sth_sat_iskmas8 = 1 Then  ' Yüzde
                        bEditMasrafSatir(2) = False   '%
                    Else
                        If StokHar.sth_masraf2 <> 0 Then bEditMasrafGenel(2) = False
                    End If
                    If StokHar.sth_sat_iskmas9 = 1 Then  ' Yüzde
                        bEditMasrafSatir(3) = False   '%
                    Else
                        If StokHar.sth_masraf3 <> 0 Then bEditMasrafGenel(3) = False
                    End If
                    If StokHar.sth_sat_iskmas10 = 1 Then  ' Yüzde
                        bEditMasrafSatir(4) = False   '%
                    Else
                        If StokHar.sth_masraf4 <> 0 Then bEditMasrafGenel(4) = False
                    End If

                    '-------------------------------------------
                    If StokHar.sth_birim_pntr = 0 Then StokHar.sth_birim_pntr = 1
                    ' The unit pointer 0 is first normalised to 1. SatirCounter counts only lines
                    ' with a positive quantity and is not reset in this method.
                    If StokHar.sth_miktar > 0 Then SatirCounter += 1

                    ' Snapshot of quantity, stock code, exit warehouse and movement type. It is
                    ' taken before sth_miktar is replaced by sth_miktar2 at the end.
                    StokMiktar1.sto_miktar = StokHar.sth_miktar
                    StokMiktar1.sto_kod = StokHar.sth_stok_kod
                    StokMiktar1.dep_no_kaynak = StokHar.sth_cikis_depo_no
                    StokMiktar1.sth_tip = StokHar.sth_tip
                    arStokMiktar.Add(StokMiktar1)

                    dbComm2 = New SqlCeCommand
                    dbComm2.Connection = dbConnCE
                    ' Only the first 'S' size movement for this stock line is used. With none, the
                    ' empty BedenHar is still added later, which keeps the indexes aligned.
                    dbComm2.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE  BdnHar_Tipi = 'S' AND BdnHar_DRECid_RECno = " & StokHar.sth_RECno
                    reader2 = dbComm2.ExecuteReader
                    ' BEDEN HAREKETI
                    If reader2.Read Then
                        BedenHar.BdnHar_RECno = reader2("BdnHar_RECno")
                        If Not BedenHar.Select_Local(False) Then
                            GoTo dbErr
                        End If
                    End If
                    reader2.Close()
                    reader2.Dispose()
                    dbComm2.Dispose()

                    ' STOK TANIMLARI
                    If glb_OnlineStokKartlari = 0 Then ' OFFLINE ISLEM
                        ' Offline: the stock card is found by code in the local database. An
                        ' unknown code leaves Stok empty but it is still added.
                        dbComm = New SqlCeCommand
                        dbComm.Connection = dbConnCE
                        dbComm.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @sto_kod"
                        dbComm.Parameters.AddWithValue("@sto_kod", If(StokHar.sth_stok_kod, ""))
                        reader = dbComm.ExecuteReader
                        If reader.Read Then
                            Stok.sto_RECno = reader("sto_RECno")
                            If Not Stok.Select_Local Then
                                GoTo dbErr
                            End If
                        End If
                        reader.Close()
                        reader.Dispose()
                        dbComm.Dispose()
                    Else     ' ONLINE ISLEM
                        ' Online: the reader is closed before Select_Online is called. That
                        ' matters if Select_Online uses the same dbConn, since a SqlConnection
                        ' without MARS allows only one open reader.
                        dbcommand = New SqlClient.SqlCommand
                        dbcommand.Connection = dbConn

                        dbcommand.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @sto_kod"
                        dbcommand.Parameters.AddWithValue("@sto_kod", If(StokHar.sth_stok_kod, ""))
                        dbreader = dbcommand.ExecuteReader
                        If dbreader.Read() Then
                            Stok.sto_RECno = dbreader("sto_RECno")
                            dbreader.Close()
                            If Not Stok.Select_Online Then
                                GoTo dbErr
                            End If
                        Else
                            dbreader.Close()
                        End If
                    End If

                    ' PROJE KODLARI
                    dbComm = New SqlCeCommand
                    ' The project is always read from the local database, whatever the online
                    ' flags say.
                    dbComm.Connection = dbConnCE
                    dbComm.CommandText = "SELECT pro_RECno FROM PROJELER WHERE pro_kodu = @pro_kodu"
                    dbComm.Parameters.AddWithValue("@pro_kodu", If(StokHar.sth_proje_kodu, ""))
                    reader = dbComm.ExecuteReader
                    If reader.Read Then
                        ProjeKart.pro_RECno = reader("pro_RECno")
                        If Not ProjeKart.Select_Local Then
                            GoTo dbErr
                        End If
                    End If
                    reader.Close()
                    reader.Dispose()
                    dbComm.Dispose()
                    ' SORUMLULUK MERKEZLERI
                    dbComm = New SqlCeCommand
                    ' The responsibility center is also always local, looked up by the line's
                    ' responsibility-center code.
                    dbComm.Connection = dbConnCE
                    dbComm.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @som_kod"
                    dbComm.Parameters.AddWithValue("@som_kod", If(StokHar.sth_stok_srm_merkezi, ""))
                    reader = dbComm.ExecuteReader
                    If reader.Read Then
                        SorMerkez.som_RECno = reader("som_RECno")
                        If Not SorMerkez.Select_Local Then
                            GoTo dbErr
                        End If
                    End If
                    reader.Close()
                    reader.Dispose()
                    dbComm.Dispose()

                    If StokHar.sth_satirno = 0 Then
                        txtSevkAdresi.text = StokHar.sth_adres_no

                        dbComm = New SqlCeCommand
                        dbComm.Connection = dbConnCE
                        ' The warehouse number is concatenated directly into the SQL. A missing
                        ' warehouse leaves cDEPOLAR_Giris unchanged.
                        dbComm.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & StokHar.sth_giris_depo_no
                        reader = dbComm.ExecuteReader
                        If reader.Read Then
                            cDEPOLAR_Giris.dep_RECno = reader("dep_RECno")
                            If Not cDEPOLAR_Giris.Select_Local Then
                                GoTo dbErr
                            End If
                        End If
                        reader.Close()
                        reader.Dispose()
                        dbComm.Dispose()

                        dbComm = New SqlCeCommand
                        dbComm.Connection = dbConnCE
                        dbComm.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = " & StokHar.sth_cikis_depo_no
                        reader = dbComm.ExecuteReader
                        If reader.Read Then
                            cDEPOLAR_Cikis.dep_RECno = reader("dep_RECno")
                            If Not cDEPOLAR_Cikis.Select_Local Then
                                GoTo dbErr
                            End If
                        End If
                        reader.Close()
                        reader.Dispose()
                        dbComm.Dispose()
                    End If

                    ' The five collections grow together, so index i in each refers to the same
                    ' invoice line. The final loop relies on this when it pairs clSTOK_HAREKETLERI
                    ' with clSTOKLAR.
                    clSTOK_HAREKETLERI.Add(StokHar)
                    clBEDEN_HAREKETLERI.Add(BedenHar)
                    clSTOKLAR.Add(Stok)
                    clPROJELER.Add(ProjeKart)
                    clSORUMLULUK_MERKEZLERI.Add(SorMerkez)

                    ' EKRANDAKI ILK KAYIT 
                    ' 16.05.2007
                    If bSIP_SEVK Then
                        ' SIPARIS SEVK
                        sip_sevk_sip = New clsSIPARISLER(True, False)
                        ' When any line is linked to this invoice, each loaded line adds one entry
                        ' to each shipment collection. Lines without an order link get empty
                        ' objects, so these collections stay index-aligned with the stock ones.
                        sip_sevk_bed = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")

                        If StokHar.sth_sip_recid_recno > 0 Then ' siparis sevk
                            Dim cmd As SqlCeCommand
                            cmd = New SqlCeCommand
                            cmd.Connection = dbConnCE
                            ' Only orders with bTransfer -1 or -2 are read. If the order is not
                            ' found, the empty sip_sevk_sip is still added below.
                            cmd.CommandText = "SELECT sip_RECno,sip_evrakno_seri,sip_evrakno_sira,sip_stok_kod,sip_miktar,sip_birim_pntr,sip_b_fiyat,sip_teslim_tarih,sip_teslim_miktar,sip_tutar FROM SIPARISLER WHERE (bTransfer = -1 OR bTransfer = -2) AND sip_RECno =" & StokHar.sth_sip_recid_recno
                            _sirreader = cmd.ExecuteReader
                            If _sirreader.Read Then
                                sip_sevk_sip.sip_evrakno_seri = IfDBNull(_sirreader("sip_evrakno_seri"), "")
                                sip_sevk_sip.sip_evrakno_sira = IfDBNull(_sirreader("sip_evrakno_sira"), 0)
                                sip_sevk_sip.sip_stok_kod = IfDBNull(_sirreader("sip_stok_kod"), "")
                                sip_sevk_sip.sip_miktar = IfDBNull(_sirreader("sip_miktar"), 0)
                                sip_sevk_sip.sip_birim_pntr = IfDBNull(_sirreader("sip_birim_pntr"), 0)
                                sip_sevk_sip.sip_b_fiyat = IfDBNull(_sirreader("sip_b_fiyat"), 0)
                                ' Null fields fall back to empty, 0 or 1900-01-01. The delivered
                                ' quantity then has this line's sth_miktar subtracted, so
                                ' delivered 10 with a line quantity of 4 gives 6, which excludes
                                ' this invoice's own shipment.
                                sip_sevk_sip.sip_teslim_tarih = IfDBNull(_sirreader("sip_teslim_tarih"), DateSerial(1900, 1, 1))
                                ' siparişin sevkedilmemiş miktarı mevcut sipariş değeridir.
                                sip_sevk_sip.sip_teslim_miktar = IfDBNull(_sirreader("sip_teslim_miktar"), 0) - StokHar.sth_miktar
                                sip_sevk_sip.sip_tutar = IfDBNull(_sirreader("sip_tutar"), 0)

                                ' Colour- or size-tracked stocks with a size number replace the
                                ' order figures with those of the matching 'P' size movement. The
                                ' original quantity goes into sip_planlananmiktar and the quantity
                                ' becomes BdnHar_HarGor. Delivered becomes TesMik minus this
                                ' line's HarGor, so 8 − 3 = 5. The amount is quantity × price, so
                                ' 5 × 20 = 100.
                                If Not Stok.sto_renkDetayli = 0 Or Not Stok.sto_bedenli_takip = 0 Then
                                    If BedenHar.BdnHar_BedenNo > 0 Then
                                        dbComm = New SqlCeCommand
                                        dbComm.Connection = dbConnCE

                                        dbComm.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE bTransfer<0 AND BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = " & _sirreader("sip_RECno") & " AND BdnHar_BedenNo = " & BedenHar.BdnHar_BedenNo
                                        reader = dbComm.ExecuteReader
                                        If reader.Read Then
                                            sip_sevk_bed.BdnHar_RECno = IfDBNull(reader("BdnHar_RECno"), 0)
                                            sip_sevk_bed.bTransfer = -1
                                            If Not sip_sevk_bed.Select_Local(False) Then
                                                GoTo dbErr
                                            End If
                                            sip_sevk_sip.sip_planlananmiktar = sip_sevk_sip.sip_miktar
                                            sip_sevk_sip.sip_miktar = sip_sevk_bed.BdnHar_HarGor
                                            sip_sevk_sip.sip_teslim_miktar = sip_sevk_bed.BdnHar_TesMik - BedenHar.BdnHar_HarGor
                                            sip_sevk_sip.sip_tutar = sip_sevk_sip.sip_miktar * sip_sevk_sip.sip_b_fiyat
                                        End If
                                        reader.Close()
                                        reader.Dispose()
                                    End If
                                End If
                            End If
                            _sirreader.Close()
                            _sirreader.Dispose()
                            cmd.Dispose()

                            ' Both branches add one entry to each of the three collections, so
                            ' they keep the same count as the stock lines.
                            SipSevk_SIPARISLER.Add(sip_sevk_sip)
                            SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                            SipSevk_BEDEN_HAREKETLERI.Add(sip_sevk_bed)
                        Else
                            SipSevk_SIPARISLER.Add(sip_sevk_sip)
                            SipSevk_STOKLAR.Add(New clsSTOKLAR(True, False))
                            SipSevk_BEDEN_HAREKETLERI.Add(sip_sevk_bed)
                        End If
                    End If

                End If
            End If
        End While
        reader1.Close()
        reader1.Dispose()
        dbComm1.Dispose()

        ' CARI KART OKUNUYOR
        If glb_OnlineCariKart = 0 Then ' OFFLINE ISLEM
            ' The account card is found by cha_ciro_cari_kodu of the CariHar left over from the
            ' loop, or of the first instance when there were no rows.
            dbComm = New SqlCeCommand
            dbComm.Connection = dbConnCE
            dbComm.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @cari_kod"
            dbComm.Parameters.AddWithValue("@cari_kod", If(CariHar.cha_ciro_cari_kodu, ""))
            reader = dbComm.ExecuteReader
            If reader.Read Then
                cCARI_HESAPLAR.cari_RECno = reader("cari_RECno")
                If Not cCARI_HESAPLAR.Select_Local Then
                    GoTo dbErr
                End If
            End If
            reader.Close()
            reader.Dispose()
            dbComm.Dispose()
        Else     ' ONLINE ISLEM
            dbcommand = New SqlClient.SqlCommand
            dbcommand.Connection = dbConn

            dbcommand.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @cari_kod"
            dbcommand.Parameters.AddWithValue("@cari_kod", If(CariHar.cha_ciro_cari_kodu, ""))
            dbreader = dbcommand.ExecuteReader
            ' Online path: the reader is closed before Select_Online, the same as in the stock
            ' lookup.
            If dbreader.Read() Then
                cCARI_HESAPLAR.cari_RECno = dbreader("cari_RECno")
                dbreader.Close()
                If Not cCARI_HESAPLAR.Select_Online Then
                    GoTo dbErr
                End If
            Else
                dbreader.Close()
            End If
        End If

        ' KASA BILGISI
        If CariHar.cha_tpoz = 1 Then
            ' A cha_tpoz value of 1 shows the movement's cha_kod in the cash box combo.
            cboKasa.text = CariHar.cha_kod
        End If

        txtCariKodu.text = cCARI_HESAPLAR.cari_kod
        With CariHar
            ' TARIHLERI AYLARA GORE AYARLA
            dtTarih.Value = DateSerial(Year(.cha_tarihi), Month(.cha_tarihi), .cha_tarihi.Day)
            dtBelgeTarih.Value = DateSerial(Year(.cha_belge_tarih), Month(.cha_belge_tarih), .cha_belge_tarih.Day)
            txtEvrakSeri.text = .cha_evrakno_seri
            txtEvrakSira.text = .cha_evrakno_sira
            txtBelgeNo.text = .cha_belge_no
        End With


        txtCariKodu.text = cCARI_HESAPLAR.cari_kod
        txtCariUnvan.text = cCARI_HESAPLAR.cari_unvan1
        txtSorMerkez.text = SorMerkez.som_kod
        ' The responsible person's name comes from cCARI_PERSONEL_TANIMLARI, which this method
        ' does not load. It shows whatever that object already holds.
        lblSorumlu.text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi

        ' Shown as number-name, for example 1-name. Empty if no warehouse was loaded.
        txtGirisDepo.Text = cDEPOLAR_Giris.dep_no & "-" & cDEPOLAR_Giris.dep_adi
        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi
        txtIhracatKodu.text = cIHRACAT_DOSYALARI.ihr_kodu

        ' --------------------------
        For i = 0 To clSTOK_HAREKETLERI.Count - 1
            StokHar = clSTOK_HAREKETLERI.Item(i)
            Stok = clSTOKLAR.Item(i)
            With StokHar
                .sth_miktar = .sth_miktar2
            End With
        Next

        ' Runs only after the collections are complete and the quantities are swapped.
        RefreshDetay()

        ' Closes the remote connection only if it was opened at the top of this method.
        If bConnected Then StopDBConn()
        Return True
' Reached only through GoTo when a record select fails. It closes any readers that were created
' and returns False without a message.
dbErr:
        If Not reader1 Is Nothing Then reader1.Close()
        If Not reader2 Is Nothing Then reader2.Close()
        If Not reader Is Nothing Then reader.Close()
        If Not _sirreader Is Nothing Then _sirreader.Close()
        If Not dbreader Is Nothing Then dbreader.Close()
        If bConnected Then StopDBConn()
        Return bRes
' Runtime errors end here. The cleanup is the same as in dbErr, plus a message with the error
' number and description.
OnHata:
        If Not reader1 Is Nothing Then reader1.Close()
        If Not reader2 Is Nothing Then reader2.Close()
        If Not reader Is Nothing Then reader.Close()
        If Not _sirreader Is Nothing Then _sirreader.Close()
        If Not dbreader Is Nothing Then dbreader.Close()
        MsgBox("(Load_Fatura) Hata:" & Err.Number & "-" & Err.Description)
        If bConnected Then StopDBConn()
        Return bRes
    End Function

#End Region

End Class
