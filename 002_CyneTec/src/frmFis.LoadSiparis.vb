' Loads a saved order document from the local SQL Server CE database into this entry form. It
' loads the requested order row to get the document keys, then reads every line of that document
' in line order. Each line becomes a stock movement object plus its size, stock card and
' responsibility center objects, added to parallel lists whose indexes match. Only the line with
' line number 0 fills the header controls and header lookups (delivery type, export file,
' warehouse, customer, payment plan, descriptions). After the loop, line quantities are converted
' with the stock card's unit coefficient and the detail view is redrawn. When online stock or
' customer cards are enabled, stock and customer cards are read from the remote server through a
' connection that is opened at the start and closed on every exit path.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    'Database Objects

    'END Database Objects

    'İskonto ve Masraf Tipi
    'END İskonto ve Masraf Tipi

    ''' <summary>
    ''' Belirtilen siparişi ekranda hazırlar
    ''' </summary>
    Private Function Load_Siparis(ByVal sip_RECno As Long) As Boolean

        ' Set only when this call opened the remote connection, so that the success path and both
        ' error labels call StopDBConn only for a connection this method started.
        Dim bOnline As Boolean

        ' Any runtime error jumps to L1, which closes open readers and shows the error number and
        ' text; the function then returns False.
        On Error GoTo L1

        ' The result stays False on every early exit (connection failure, a record that cannot be
        ' selected, a runtime error); only the Return True after RefreshDetay reports success.
        Load_Siparis = False

        Dim clSIPARISLER As clsSIPARISLER
        Dim cSTOK_HAREKETLERI As clsSTOK_HAREKETLERI
        Dim cBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim cCARI_HAR As clsCARI_HESAP_HAREKETLERI
        Dim cSTOKLAR As clsSTOKLAR

        Dim cPROJELER As clsPROJELER

        Dim cSORUMLULUK_MERKEZLERI_1 As clsSORUMLULUK_MERKEZLERI
        Dim cSORUMLULUK_MERKEZLERI As clsSORUMLULUK_MERKEZLERI

        Dim i As Long

        Dim cmd As System.Data.SqlServerCe.SqlCeCommand
        Dim cmd2 As System.Data.SqlServerCe.SqlCeCommand
        Dim cmd3 As System.Data.SqlServerCe.SqlCeCommand
        Dim reader As System.Data.SqlServerCe.SqlCeDataReader
        Dim reader2 As System.Data.SqlServerCe.SqlCeDataReader
        Dim reader3 As System.Data.SqlServerCe.SqlCeDataReader

        Dim cmd_online As System.Data.SqlClient.SqlCommand
        Dim reader_online As System.Data.SqlClient.SqlDataReader


        ' These first instances are placeholders. Inside the loop each line gets fresh objects, so
        ' list entries never share one object.
        clSIPARISLER = New clsSIPARISLER(True, False)
        cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
        cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        cPROJELER = New clsPROJELER(True, False)
        cSORUMLULUK_MERKEZLERI_1 = New clsSORUMLULUK_MERKEZLERI(True, False)
        cSORUMLULUK_MERKEZLERI = New clsSORUMLULUK_MERKEZLERI(True, False)
        cCARI_HAR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")

        cSTOKLAR = New clsSTOKLAR(True, False)

        cmd_online = New SqlClient.SqlCommand
        Dim bStartOnline As Boolean
        bStartOnline = True

        'Cari kartları online ise online kartlardan açılış
        If glb_OnlineStokKartlari = 1 Or glb_OnlineCariKart = 1 Then
            ' If either online card setting is on, the remote connection must open before anything
            ' is read; otherwise the user is told and the function returns False without touching
            ' the form.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bOnline = True
        End If

        ' Loads the requested row only to learn its file id, kind, type, series and sequence; the
        ' same object is reused for every line below, so after the loop it holds the last line
        ' read.
        clSIPARISLER.sip_RECno = sip_RECno
        If Not clSIPARISLER.Select_Local = True Then GoTo L0


        ' The document type is derived from the order's type and kind before any line is loaded,
        ' so later form code can use it.
        EvrakTuru = GetEvrakTuru_SIPARISLER(clSIPARISLER.sip_tip, clSIPARISLER.sip_cins)

        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE

        cmd.CommandText = "SELECT sip_RECno FROM SIPARISLER WHERE sip_fileid = @fileid AND sip_cins = @cins AND sip_tip = @tip AND sip_evrakno_seri = @seri AND sip_evrakno_sira = @sira  ORDER BY sip_satirno"
        cmd.Parameters.AddWithValue("@fileid", clSIPARISLER.sip_fileid)
        cmd.Parameters.AddWithValue("@cins", clSIPARISLER.sip_cins)
        cmd.Parameters.AddWithValue("@tip", clSIPARISLER.sip_tip)
        ' A missing series is sent as an empty string so the parameter always has a value.
        cmd.Parameters.AddWithValue("@seri", If(clSIPARISLER.sip_evrakno_seri, ""))
        cmd.Parameters.AddWithValue("@sira", clSIPARISLER.sip_evrakno_sira)
        reader = cmd.ExecuteReader

        ' Fresh objects are created for every row read, so values from one line never leak into
        ' the next.
        While reader.Read()
            cSTOK_HAREKETLERI = New clsSTOK_HAREKETLERI(True, False, "STOK_HAREKETLERI")
            cBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
            cPROJELER = New clsPROJELER(True, False)
            cSORUMLULUK_MERKEZLERI_1 = New clsSORUMLULUK_MERKEZLERI(True, False)
            cCARI_HAR = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            ' This movement is added to the customer movement list for every row read, before the
            ' record number check. That list can therefore hold more entries than the stock
            ' movement list.
            clCARI_HESAP_HAREKETLERI.Add(cCARI_HAR)
            cSTOKLAR = New clsSTOKLAR(True, False)

            ' Rows with record number 0 are skipped entirely and add nothing to the stock, size,
            ' stock card, project or responsibility center lists.
            If reader.Item("sip_RECno") <> 0 Then

                ' Re-selects the full order row for this line into the shared order object. If the
                ' row cannot be loaded, the method jumps to L0 and returns False.
                clSIPARISLER.sip_RECno = CLng(reader.Item("sip_RECno"))
                If Not clSIPARISLER.Select_Local = True Then GoTo L0

                cSTOK_HAREKETLERI.sth_create_date = clSIPARISLER.sip_create_date
                cSTOK_HAREKETLERI.sth_lastup_date = clSIPARISLER.sip_lastup_date
                cSTOK_HAREKETLERI.sth_create_user = clSIPARISLER.sip_create_user
                cSTOK_HAREKETLERI.sth_lastup_user = clSIPARISLER.sip_lastup_user

                ' Slots 1 to 6 take the six discount types and slots 7 to 10 the four expense
                ' types. The same 1..10 split is used below for the amounts and the per-line
                ' flags.
                cSTOK_HAREKETLERI.sth_isk_mas1 = clSIPARISLER.sip_iskonto1
                cSTOK_HAREKETLERI.sth_isk_mas2 = clSIPARISLER.sip_iskonto2
                cSTOK_HAREKETLERI.sth_isk_mas3 = clSIPARISLER.sip_iskonto3
                cSTOK_HAREKETLERI.sth_isk_mas4 = clSIPARISLER.sip_iskonto4
                cSTOK_HAREKETLERI.sth_isk_mas5 = clSIPARISLER.sip_iskonto5
                cSTOK_HAREKETLERI.sth_isk_mas6 = clSIPARISLER.sip_iskonto6
                cSTOK_HAREKETLERI.sth_isk_mas7 = clSIPARISLER.sip_masraf1
                cSTOK_HAREKETLERI.sth_isk_mas8 = clSIPARISLER.sip_masraf2
                cSTOK_HAREKETLERI.sth_isk_mas9 = clSIPARISLER.sip_masraf3
                cSTOK_HAREKETLERI.sth_isk_mas10 = clSIPARISLER.sip_masraf4

                cSTOK_HAREKETLERI.sth_parti_kodu = clSIPARISLER.sip_parti_kodu
                cSTOK_HAREKETLERI.sth_lot_no = clSIPARISLER.sip_lot_no

                ' These form-level type arrays are overwritten on every line, so after the loop
                ' they hold the last line's discount and expense types.
                nIskontoTipi(1) = cSTOK_HAREKETLERI.sth_isk_mas1
                nIskontoTipi(2) = cSTOK_HAREKETLERI.sth_isk_mas2
                nIskontoTipi(3) = cSTOK_HAREKETLERI.sth_isk_mas3
                nIskontoTipi(4) = cSTOK_HAREKETLERI.sth_isk_mas4
                nIskontoTipi(5) = cSTOK_HAREKETLERI.sth_isk_mas5
                nIskontoTipi(6) = cSTOK_HAREKETLERI.sth_isk_mas6

                nMasrafTipi(1) = cSTOK_HAREKETLERI.sth_isk_mas7
                nMasrafTipi(2) = cSTOK_HAREKETLERI.sth_isk_mas8
                nMasrafTipi(3) = cSTOK_HAREKETLERI.sth_isk_mas9
                nMasrafTipi(4) = cSTOK_HAREKETLERI.sth_isk_mas10

                cSTOK_HAREKETLERI.sth_iskonto1 = clSIPARISLER.sip_iskonto_1
                cSTOK_HAREKETLERI.sth_iskonto2 = clSIPARISLER.sip_iskonto_2
                cSTOK_HAREKETLERI.sth_iskonto3 = clSIPARISLER.sip_iskonto_3
                cSTOK_HAREKETLERI.sth_iskonto4 = clSIPARISLER.sip_iskonto_4
                cSTOK_HAREKETLERI.sth_iskonto5 = clSIPARISLER.sip_iskonto_5
                cSTOK_HAREKETLERI.sth_iskonto6 = clSIPARISLER.sip_iskonto_6
                cSTOK_HAREKETLERI.sth_masraf1 = clSIPARISLER.sip_masraf_1
                cSTOK_HAREKETLERI.sth_masraf2 = clSIPARISLER.sip_masraf_2
                cSTOK_HAREKETLERI.sth_masraf3 = clSIPARISLER.sip_masraf_3
                cSTOK_HAREKETLERI.sth_masraf4 = clSIPARISLER.sip_masraf_4

                ' These flags mark, for each discount or expense, whether it applies to the line
                ' (value 1) or to the whole document.
                cSTOK_HAREKETLERI.sth_sat_iskmas1 = clSIPARISLER.sip_isk1
                cSTOK_HAREKETLERI.sth_sat_iskmas2 = clSIPARISLER.sip_isk2
                cSTOK_HAREKETLERI.sth_sat_iskmas3 = clSIPARISLER.sip_isk3
                cSTOK_HAREKETLERI.sth_sat_iskmas4 = clSIPARISLER.sip_isk4
                cSTOK_HAREKETLERI.sth_sat_iskmas5 = clSIPARISLER.sip_isk5
                cSTOK_HAREKETLERI.sth_sat_iskmas6 = clSIPARISLER.sip_isk6
                cSTOK_HAREKETLERI.sth_sat_iskmas7 = clSIPARISLER.sip_mas1
                cSTOK_HAREKETLERI.sth_sat_iskmas8 = clSIPARISLER.sip_mas2
                cSTOK_HAREKETLERI.sth_sat_iskmas9 = clSIPARISLER.sip_mas3
                cSTOK_HAREKETLERI.sth_sat_iskmas10 = clSIPARISLER.sip_mas4

                ' Disables editing for each discount and expense. A line-level flag turns off line
                ' editing for that slot. Otherwise, a non-zero amount turns off document-level
                ' editing. For example, discount 2 with flag 0 and amount 5.0 sets
                ' bEditIndirimGenel(2) to False. This method only ever sets these arrays to False,
                ' so it relies on them already holding their initial values before it runs.
                If cSTOK_HAREKETLERI.sth_sat_iskmas1 = 1 Then
                    bEditIndirimSatir(1) = False
                Else
                    If cSTOK_HAREKETLERI.sth_iskonto1 <> 0.0# Then bEditIndirimGenel(1) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas2 = 1 Then
                    bEditIndirimSatir(2) = False
                Else
                    If cSTOK_HAREKETLERI.sth_iskonto2 <> 0.0# Then bEditIndirimGenel(2) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas3 = 1 Then
                    bEditIndirimSatir(3) = False
                Else
                    If cSTOK_HAREKETLERI.sth_iskonto3 <> 0.0# Then bEditIndirimGenel(3) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas4 = 1 Then
                    bEditIndirimSatir(4) = False
                Else
                    If cSTOK_HAREKETLERI.sth_iskonto4 <> 0.0# Then bEditIndirimGenel(4) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas5 = 1 Then
                    bEditIndirimSatir(5) = False
                Else
                    If cSTOK_HAREKETLERI.sth_iskonto5 <> 0.0# Then bEditIndirimGenel(5) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas6 = 1 Then
                    bEditIndirimSatir(6) = False
                Else
                    If cSTOK_HAREKETLERI.sth_iskonto6 <> 0.0# Then bEditIndirimGenel(6) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas7 = 1 Then
                    bEditMasrafSatir(1) = False
                Else
                    If cSTOK_HAREKETLERI.sth_masraf1 <> 0.0# Then bEditMasrafGenel(1) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas8 = 1 Then
                    bEditMasrafSatir(2) = False
                Else
                    If cSTOK_HAREKETLERI.sth_masraf2 <> 0.0# Then bEditMasrafGenel(2) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas9 = 1 Then
                    bEditMasrafSatir(3) = False
                Else
                    If cSTOK_HAREKETLERI.sth_masraf3 <> 0.0# Then bEditMasrafGenel(3) = False
                End If

                If cSTOK_HAREKETLERI.sth_sat_iskmas10 = 1 Then
                    bEditMasrafSatir(4) = False
                Else
                    If cSTOK_HAREKETLERI.sth_masraf4 <> 0.0# Then bEditMasrafGenel(4) = False
                End If


                ' A unit pointer of 0 is treated as the first unit, so the conversion loop below
                ' always finds a coefficient.
                If clSIPARISLER.sip_birim_pntr = 0 Then clSIPARISLER.sip_birim_pntr = 1


                ' The movement keeps the order row's record number, which links each grid line
                ' back to its order row.
                cSTOK_HAREKETLERI.sth_RECno = clSIPARISLER.sip_RECno
                cSTOK_HAREKETLERI.sth_evrakno_seri = clSIPARISLER.sip_evrakno_seri
                cSTOK_HAREKETLERI.sth_evrakno_sira = clSIPARISLER.sip_evrakno_sira
                cSTOK_HAREKETLERI.sth_malkbl_sevk_tarihi = clSIPARISLER.sip_teslim_tarih
                cSTOK_HAREKETLERI.sth_stok_srm_merkezi = clSIPARISLER.sip_stok_sormerk
                cSTOK_HAREKETLERI.sth_stok_kod = clSIPARISLER.sip_stok_kod
                cSTOK_HAREKETLERI.sth_birim_pntr = clSIPARISLER.sip_birim_pntr
                cSTOK_HAREKETLERI.sth_vergi = clSIPARISLER.sip_vergi
                cSTOK_HAREKETLERI.sth_vergi_pntr = clSIPARISLER.sip_vergi_pntr
                cSTOK_HAREKETLERI.sth_miktar = clSIPARISLER.sip_miktar
                cSTOK_HAREKETLERI.sth_tutar = clSIPARISLER.sip_tutar
                cSTOK_HAREKETLERI.sth_aciklama = clSIPARISLER.sip_aciklama

                ' Counts only lines with a positive quantity. The counter is not reset here, so it
                ' keeps adding to whatever value it had before the call.
                If cSTOK_HAREKETLERI.sth_miktar > 0.0# Then SatirCounter = SatirCounter + 1


                cmd3 = New SqlCeCommand
                cmd3.Connection = dbConnCE

                ' Only the first size movement of type 'P' linked to this order row is loaded.
                ' With none, the line keeps an empty size object.
                cmd3.CommandText = "SELECT BdnHar_RECno FROM BEDEN_HAREKETLERI WHERE  BdnHar_Tipi = 'P' AND BdnHar_DRECid_RECno = @recno"
                cmd3.Parameters.AddWithValue("@recno", clSIPARISLER.sip_RECno)
                reader3 = cmd3.ExecuteReader

                If reader3.Read Then
                    cBEDEN_HAREKETLERI.BdnHar_RECno = reader3.Item("BdnHar_RECno")
                    If Not cBEDEN_HAREKETLERI.Select_Local(False) = True Then GoTo L0
                End If

                reader3.Close()
                reader3.Dispose()
                cmd3.Dispose()

                ' The stock card comes from the local table or from the remote server, depending
                ' on the online stock card setting. An unknown code leaves the line with an empty
                ' stock card, which the conversion loop still reads.
                If glb_OnlineStokKartlari = 0 Then

                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE

                    cmd2.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmd2.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_stok_kod, ""))
                    reader2 = cmd2.ExecuteReader

                    If reader2.Read Then
                        cSTOKLAR.sto_RECno = reader2.Item("sto_RECno")
                        If Not cSTOKLAR.Select_Local = True Then GoTo L0
                    End If

                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()

                Else

                    cmd_online = New SqlClient.SqlCommand
                    cmd_online.Connection = dbConn

                    cmd_online.CommandText = "SELECT sto_RECno FROM STOKLAR WHERE sto_kod = @kod"
                    cmd_online.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_stok_kod, ""))
                    reader_online = cmd_online.ExecuteReader

                    ' The online reader is closed before Select_Online runs, so the shared remote
                    ' connection has no open reader during that call.
                    If reader_online.Read Then
                        cSTOKLAR.sto_RECno = reader_online.Item("sto_RECno")
                        reader_online.Close()
                        If Not cSTOKLAR.Select_Online = True Then GoTo L0
                    Else
                        reader_online.Close()
                    End If

                End If

                cmd2 = New SqlCeCommand
                cmd2.Connection = dbConnCE

                ' Looks up the line's stock responsibility center by code; it is stored in the
                ' list for this line only.
                cmd2.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @kod"
                cmd2.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_stok_sormerk, ""))
                reader2 = cmd2.ExecuteReader


                If reader2.Read Then
                    cSORUMLULUK_MERKEZLERI_1.som_RECno = reader2.Item("som_RECno")
                    If Not cSORUMLULUK_MERKEZLERI_1.Select_Local = True Then GoTo L0
                End If

                reader2.Close()
                reader2.Dispose()
                cmd2.Dispose()


                ' Line number 0 is the document header line, and only it fills the header controls
                ' and header lookups.
                If clSIPARISLER.sip_satirno = 0 Then

                    ' A document already marked as transferred can be viewed, but Save is disabled
                    ' and the user is told why.
                    If clSIPARISLER.bTransfer = 1 Then
                        cmdKaydet.Enabled = False
                        MsgBox("Fiş sisteme gönderilmiş. Değişiklikleri kaydedemezsiniz!", MsgBoxStyle.Information)
                    End If

                    ' DateSerial rebuilds each date from its year, month and day, which drops the
                    ' time of day before the value reaches the picker.
                    dtTarih.Value = DateSerial(Year(clSIPARISLER.sip_tarih), Month(clSIPARISLER.sip_tarih), clSIPARISLER.sip_tarih.Day)
                    dtBelgeTarih.Value = DateSerial(Year(clSIPARISLER.sip_belge_tarih), Month(clSIPARISLER.sip_belge_tarih), clSIPARISLER.sip_belge_tarih.Day)
                    dtTeslimTarihi.Value = DateSerial(Year(clSIPARISLER.sip_teslim_tarih), Month(clSIPARISLER.sip_teslim_tarih), clSIPARISLER.sip_teslim_tarih.Day)
                    txtEvrakSeri.Text = clSIPARISLER.sip_evrakno_seri
                    txtEvrakSira.Text = CStr(clSIPARISLER.sip_evrakno_sira)
                    txtBelgeNo.Text = clSIPARISLER.sip_belgeno

                    'TESLİM TÜRÜ
                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE

                    cmd2.CommandText = "SELECT tslt_RECno FROM TESLIM_TURLERI WHERE tslt_kod = @kod"
                    cmd2.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_teslimturu, ""))
                    reader2 = cmd2.ExecuteReader

                    ' Delivery type, export file, warehouse and customer go into form-level
                    ' objects. If a code is not found, those objects keep whatever values they
                    ' already had.
                    If reader2.Read Then
                        cTESLIM_TURLERI.tslt_RECno = reader2.Item("tslt_RECno")
                        If Not cTESLIM_TURLERI.Select_Local = True Then GoTo L0
                    End If

                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()

                    ' The delivery code is copied from the order even when the lookup found
                    ' nothing, so the delivery type box still shows the stored code.
                    cTESLIM_TURLERI.tslt_kod = clSIPARISLER.sip_teslimturu

                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE

                    cmd2.CommandText = "SELECT som_RECno FROM SORUMLULUK_MERKEZLERI WHERE som_kod = @kod"
                    ' This is the customer-side responsibility center, kept apart from the
                    ' per-line stock center; it is shown in the header after the loop.
                    cmd2.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_cari_sormerk, ""))
                    reader2 = cmd2.ExecuteReader

                    If reader2.Read Then
                        cSORUMLULUK_MERKEZLERI.som_RECno = reader2.Item("som_RECno")
                        If Not cSORUMLULUK_MERKEZLERI.Select_Local = True Then GoTo L0
                    End If

                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()

                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE

                    cmd2.CommandText = "SELECT ihr_RECno FROM IHRACAT_DOSYALARI WHERE ihr_kodu = @kod"
                    cmd2.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_Exp_Imp_Kodu, ""))
                    reader2 = cmd2.ExecuteReader

                    If reader2.Read Then
                        cIHRACAT_DOSYALARI.ihr_RECno = reader2.Item("ihr_RECno")
                        If Not cIHRACAT_DOSYALARI.Select_Local = True Then GoTo L0
                    End If

                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()


                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE

                    ' The warehouse is matched by its number, not by a code string, and becomes
                    ' the form's outgoing warehouse.
                    cmd2.CommandText = "SELECT dep_RECno FROM DEPOLAR WHERE dep_no = @depono"
                    cmd2.Parameters.AddWithValue("@depono", clSIPARISLER.sip_depono)
                    reader2 = cmd2.ExecuteReader

                    If reader2.Read Then
                        cDEPOLAR_Cikis.dep_RECno = reader2.Item("dep_RECno")
                        If Not cDEPOLAR_Cikis.Select_Local = True Then GoTo L0
                    End If

                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()


                    ' The customer card is read locally or from the remote server, depending on
                    ' the online customer card setting, in the same way as the stock card.
                    If glb_OnlineCariKart = 0 Then

                        cmd2 = New SqlCeCommand
                        cmd2.Connection = dbConnCE

                        cmd2.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                        cmd2.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_musteri_kod, ""))
                        reader2 = cmd2.ExecuteReader

                        If reader2.Read Then
                            cCARI_HESAPLAR.cari_RECno = reader2.Item("cari_RECno")
                            If Not cCARI_HESAPLAR.Select_Local = True Then GoTo L0
                        End If

                        reader2.Close()
                        reader2.Dispose()
                        cmd2.Dispose()

                    Else

                        cmd_online = New SqlClient.SqlCommand
                        cmd_online.Connection = dbConn

                        cmd_online.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE cari_kod = @kod"
                        cmd_online.Parameters.AddWithValue("@kod", If(clSIPARISLER.sip_musteri_kod, ""))
                        reader_online = cmd_online.ExecuteReader

                        If reader_online.Read Then
                            cCARI_HESAPLAR.cari_RECno = reader_online.Item("cari_RECno")
                            reader_online.Close()
                            If Not cCARI_HESAPLAR.Select_Online = True Then GoTo L0
                        Else
                            reader_online.Close()
                        End If

                    End If


                    Dim sOdemeTuruKodu As String

                    ' Payment plan items are read as "code,text". The part before the first comma
                    ' is compared with the order's plan number, non-numeric codes are skipped, and
                    ' the first match is selected. With no match the current selection stays.
                    For i = 0 To cboODEMEPLANI.Items.Count - 1

                        sOdemeTuruKodu = Split(cboODEMEPLANI.Items(i), ",")(0)

                        If IsNumeric(sOdemeTuruKodu) Then
                            If CLng(sOdemeTuruKodu) = clSIPARISLER.sip_opno Then

                                cboODEMEPLANI.SelectedIndex = i
                                Exit For

                            End If
                        End If

                    Next

                    cmd2 = New SqlCeCommand
                    cmd2.Connection = dbConnCE

                    ' Reads the ten document description lines saved for this document's type,
                    ' series and sequence under file number 21.
                    cmd2.CommandText = "SELECT egk_evracik1,egk_evracik2,egk_evracik3,egk_evracik4,egk_evracik5,egk_evracik6,egk_evracik7,egk_evracik8,egk_evracik9,egk_evracik10 " & _
                                        "FROM EVRAK_ACIKLAMALARI WHERE egk_dosyano = 21 AND egk_hareket_tip = @tip " & _
                                        "AND egk_evr_seri = @seri AND egk_evr_sira = @sira"
                    cmd2.Parameters.AddWithValue("@tip", clSIPARISLER.sip_tip)
                    cmd2.Parameters.AddWithValue("@seri", If(clSIPARISLER.sip_evrakno_seri, ""))
                    cmd2.Parameters.AddWithValue("@sira", clSIPARISLER.sip_evrakno_sira)
                    reader2 = cmd2.ExecuteReader

                    If reader2.Read Then

                        ' Null columns become empty text, so every description box is overwritten
                        ' even when a line was saved empty.
                        txtAciklama1.Text = CStr(IfDBNull(reader2.Item("egk_evracik1"), ""))
                        txtAciklama2.Text = CStr(IfDBNull(reader2.Item("egk_evracik2"), ""))
                        txtAciklama3.Text = CStr(IfDBNull(reader2.Item("egk_evracik3"), ""))
                        txtAciklama4.Text = CStr(IfDBNull(reader2.Item("egk_evracik4"), ""))
                        txtAciklama5.Text = CStr(IfDBNull(reader2.Item("egk_evracik5"), ""))
                        txtAciklama6.Text = CStr(IfDBNull(reader2.Item("egk_evracik6"), ""))
                        txtAciklama7.Text = CStr(IfDBNull(reader2.Item("egk_evracik7"), ""))
                        txtAciklama8.Text = CStr(IfDBNull(reader2.Item("egk_evracik8"), ""))
                        txtAciklama9.Text = CStr(IfDBNull(reader2.Item("egk_evracik9"), ""))
                        txtAciklama10.Text = CStr(IfDBNull(reader2.Item("egk_evracik10"), ""))

                    End If

                    reader2.Close()
                    reader2.Dispose()
                    cmd2.Dispose()

                End If 'If clSIPARISLER.sip_satirno = 0 Then


                ' These lists are added to in the same order for each loaded line, so index i
                ' refers to the same line in each of them. The conversion loop below relies on
                ' this for the stock movement and stock card lists.
                clSTOK_HAREKETLERI.Add(cSTOK_HAREKETLERI)
                clBEDEN_HAREKETLERI.Add(cBEDEN_HAREKETLERI)
                clSTOKLAR.Add(cSTOKLAR)
                clPROJELER.Add(cPROJELER)

                clSORUMLULUK_MERKEZLERI.Add(cSORUMLULUK_MERKEZLERI_1)

            End If

        End While

        reader.Close()
        reader.Dispose()
        cmd.Dispose()

        txtCariKodu.Text = cCARI_HESAPLAR.cari_kod
        txtCariUnvan.Text = cCARI_HESAPLAR.cari_unvan1
        ' Reassigning the variable changes only what the header box shows; the list entries added
        ' in the loop still hold each line's own stock center.
        cSORUMLULUK_MERKEZLERI_1 = cSORUMLULUK_MERKEZLERI
        txtSorMerkez.Text = cSORUMLULUK_MERKEZLERI_1.som_kod
        ' The responsible person label is built from the form's personnel object, which this
        ' method does not load.
        lblSorumlu.Text = cCARI_PERSONEL_TANIMLARI.cari_per_adi & " " & cCARI_PERSONEL_TANIMLARI.cari_per_soyadi
        txtIhracatKodu.Text = cIHRACAT_DOSYALARI.ihr_kodu

        txtCikisDepo.Text = cDEPOLAR_Cikis.dep_no & "-" & cDEPOLAR_Cikis.dep_adi
        txtTeslimTuru.Text = cTESLIM_TURLERI.tslt_kod

        Dim dCarpan As Double

        ' Converts each line's stored quantity to the unit used in the detail grid, using the unit
        ' coefficient from the stock card at the same list index.
        For i = 0 To clSTOK_HAREKETLERI.Count - 1

            cSTOK_HAREKETLERI = clSTOK_HAREKETLERI.Item(i)
            cSTOKLAR = clSTOKLAR.Item(i)

            With cSTOK_HAREKETLERI

                ' Unit pointers 1 to 4 pick the matching coefficient; any other value falls back
                ' to the first unit.
                Select Case .sth_birim_pntr
                    Case 1
                        dCarpan = cSTOKLAR.sto_birim1_katsayi

                    Case 2
                        dCarpan = cSTOKLAR.sto_birim2_katsayi

                    Case 3
                        dCarpan = cSTOKLAR.sto_birim3_katsayi

                    Case 4
                        dCarpan = cSTOKLAR.sto_birim4_katsayi
                    Case Else
                        dCarpan = cSTOKLAR.sto_birim1_katsayi
                End Select

                ' A zero coefficient is treated as 1, so the quantity is left unchanged instead of
                ' becoming zero or dividing by zero.
                If dCarpan = 0.0# Then dCarpan = 1.0#

                If dCarpan = 0.0# Then

                Else

                    ' A positive coefficient multiplies and a negative one divides by its absolute
                    ' value. For example, quantity 3 with coefficient 12 gives 36, and quantity 24
                    ' with coefficient -12 gives 2.
                    If dCarpan > 0.0# Then
                        .sth_miktar = .sth_miktar * dCarpan 'Detay grid e bu miktar gidecek. İs/Sat miktarı olduğu için dizide bu miktarı tutmama gerek yok.
                    Else
                        .sth_miktar = .sth_miktar / (-1.0# * dCarpan) 'Detay grid e bu miktar gidecek. İs/Sat miktarı olduğu için dizide bu miktarı tutmama gerek yok.
                    End If

                End If

            End With
        Next

        ' The detail view is redrawn only after every line has been loaded and converted.
        RefreshDetay()

        ' The remote connection is closed only if this call opened it.
        If bOnline = True Then StopDBConn()

        ' Success returns here, before the labels, so the cleanup code below runs only on failure
        ' paths.
        Return True

' Reached when a record cannot be selected. Open readers and the remote connection are closed, and
' the function returns False without a message.
L0:
        If Not reader Is Nothing Then reader.Close()
        If Not reader3 Is Nothing Then reader3.Close()
        If Not reader2 Is Nothing Then reader2.Close()
        If Not reader_online Is Nothing Then reader_online.Close()
        If bOnline = True Then StopDBConn()

        Exit Function

' Runtime error handler. It does the same cleanup as L0 but also shows the error, and it returns
' False.
L1:
        If Not reader Is Nothing Then reader.Close()
        If Not reader3 Is Nothing Then reader3.Close()
        If Not reader2 Is Nothing Then reader2.Close()
        If Not reader_online Is Nothing Then reader_online.Close()
        If bOnline = True Then StopDBConn()

        ' The message names this method and includes the error number and description.
        MsgBox("(Load_Siparis) Hata:" & Err.Number & "-" & Err.Description)

    End Function

End Class
