' Loads the order picked in the grSiparis grid, with its stock cards and its type-'P' size
' movement records, into three parallel ArrayLists, then closes the form with an Ok result. The
' selected row supplies the series, sequence and account code. One query lists the order's lines
' in line-number order, and each line adds one entry at the same index to clSIPARISLER,
' clBEDEN_HAREKETLERI and clSTOKLAR. Each entry is then filled by its own Select_Online call when
' both online flags are 1 (remote SQL Server), or its own Select_Local call when both are 0 (local
' SQL CE). Mixed flags, a failed load or a runtime error show a message and leave the form open.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results leave through shared fields (Sip_EvrakSeri, Sip_EvrakSira, sCariKod, the three lists
    ''' and Result); the function's return value is never assigned.
    ''' </summary>
    Private Function SiparisSecDinamic()

        ' Any runtime error jumps to hata_, which closes an open reader and the remote connection
        ' if this call opened it.
        On Error GoTo hata_
        Dim dt As New DataTable
        Dim j As Long
        Dim drw As DataRow
        Dim drCe As SqlCeDataReader
        Dim dr As SqlDataReader
        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim cmCE As SqlCeCommand
        Dim IsOnline As Boolean
        Dim beden_hrk As clsBEDEN_HAREKETLERI
        Dim sip As clsSIPARISLER
        Dim stok As clsSTOKLAR

        ' The grid's current row number is used directly as an index into the DataTable bound as
        ' DataSource, so the grid rows must be in the table's order; an empty grid exits without a
        ' message.
        With grSiparis
            If .VisibleRowCount <= 0 Then Exit Function
            Dim drwIndx As Long = .CurrentCell.RowNumber
            dt = .DataSource
            drw = dt.Rows(drwIndx)
        End With

        Sip_EvrakSira = drw("Evrak_Sira")

        ' A zero or negative sequence is treated as "no order selected".
        If Sip_EvrakSira <= 0 Then
            MsgBox("Lütfen sipariş seçiniz!", MsgBoxStyle.Information)
            Exit Function
        End If
        Sip_EvrakSeri = drw("Evrak_Seri")
        Sip_EvrakSira = drw("Evrak_Sira")
        sCariKod = drw("Cari_Kod")
        cm = New SqlCommand
        IsOnline = False
        ' The lists are recreated on every call so entries from an earlier selection never remain;
        ' these first objects are only placeholders, replaced for each row read.
        stok = New clsSTOKLAR(True, False)
        sip = New clsSIPARISLER(True, False)
        beden_hrk = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        clSTOKLAR = New ArrayList
        clSIPARISLER = New ArrayList
        clBEDEN_HAREKETLERI = New ArrayList

        If glb_SipSevkOnlineSec = 1 And glb_OnlineStokKartlari = 1 Then

            ' IsOnline becomes True only when this call had to open dbConn, so the connection is
            ' closed afterwards only in that case; a connection that was already open stays open.
            If dbConn.State <> ConnectionState.Open Then
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Function
                End If
                IsOnline = True
            End If
            cm.Connection = dbConn
            ' The LEFT joins keep every order line even when it has no stock card or size record;
            ' the missing RECno columns come back null and IfDBNull turns them into 0. The series
            ' is passed as a parameter, while sequence, type and kind are concatenated into the
            ' text.
            cm.CommandText = "SELECT     SIPARISLER.sip_RECno, SIPARISLER.sip_miktar, SIPARISLER.sip_teslim_miktar, BEDEN_HAREKETLERI.BdnHar_HarGor," & _
                             "BEDEN_HAREKETLERI.BdnHar_RECno, SIPARISLER.sip_stok_kod, " & _
                             "                       STOKLAR.sto_RECno " & _
                             "FROM         SIPARISLER WITH (NOLOCK) LEFT OUTER JOIN " & _
                             "                      STOKLAR WITH (NOLOCK) ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod LEFT OUTER JOIN " & _
                             "                      BEDEN_HAREKETLERI WITH (NOLOCK) ON SIPARISLER.sip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND BEDEN_HAREKETLERI.BdnHar_Tipi = 'P' " & _
                             "WHERE     (SIPARISLER.sip_evrakno_seri = @seri) AND (SIPARISLER.sip_evrakno_sira = " & CStr(Sip_EvrakSira) & ") " & _
                             " AND (SIPARISLER.sip_tip=" & CStr(sip_tip) & ") AND (SIPARISLER.sip_cins=" & CStr(sip_cins) & ") ORDER BY SIPARISLER.sip_satirno "
            ' A Nothing series is sent as an empty string.
            cm.Parameters.AddWithValue("@seri", If(Sip_EvrakSeri, ""))
            dr = cm.ExecuteReader
            While dr.Read
                sip = New clsSIPARISLER(True, False)
                sip.sip_RECno = IfDBNull(dr("sip_RECno"), 0)
                beden_hrk = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                ' Without a size record the object keeps its constructor's BdnHar_RECno, and the
                ' later load step skips it through the > 0 check.
                If IfDBNull(dr("BdnHar_RECno"), 0) > 0 Then
                    beden_hrk.BdnHar_RECno = IfDBNull(dr("BdnHar_RECno"), 0)
                End If

                ' All three lists grow together, so index j names the same order line in each of
                ' them.
                clSIPARISLER.Add(sip)
                clBEDEN_HAREKETLERI.Add(beden_hrk)

                stok = New clsSTOKLAR(True, False)
                stok.sto_RECno = IfDBNull(dr("sto_RECno"), 0)
                clSTOKLAR.Add(stok)
            End While
            dr.Close()
            cm.Dispose()
            GC.Collect()

            ' Each placeholder now loads its full record by RECno; the first failure aborts,
            ' leaving the lists only partly loaded and the form open.
            For j = 0 To clSIPARISLER.Count - 1
                Dim oSiparis As clsSIPARISLER = clSIPARISLER(j)
                If Not oSiparis.Select_Online Then
                    MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                    If IsOnline Then StopDBConn()
                    Exit Function
                End If
                oSiparis = Nothing
                Dim oBeden As clsBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(j)
                If oBeden.BdnHar_RECno > 0 Then
                    If Not oBeden.Select_Online Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                        If IsOnline Then StopDBConn()
                        Exit Function
                    End If
                End If
                oBeden = Nothing
                Dim oStok As clsSTOKLAR = clSTOKLAR(j)
                If Not oStok.Select_Online Then
                    MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                    If IsOnline Then StopDBConn()
                    Exit Function
                End If
                oStok = Nothing
                ' For example, with 25 lines GC.Collect runs at j = 10 and j = 20.
                If j Mod 10 = 0 And j > 0 Then
                    GC.Collect()
                End If
            Next
            ' Closes the connection only if this call opened it.
            If IsOnline Then
                StopDBConn()
            End If
        ElseIf glb_SipSevkOnlineSec = 0 And glb_OnlineStokKartlari = 0 Then
            ' Offline branch, reached only when both flags are 0; it reads the local SQL CE copy
            ' through dbConnCE.
            cmCE = New SqlCeCommand
            cmCE.Connection = dbConnCE
            ' Compared with the online query, this one also keeps only order lines whose bTransfer
            ' is -1 or -2, and only size records with those values; IS NULL lets lines without a
            ' size record through.
            cmCE.CommandText = "SELECT     SIPARISLER.sip_RECno, SIPARISLER.sip_miktar, SIPARISLER.sip_teslim_miktar, BEDEN_HAREKETLERI.BdnHar_HarGor," & _
                                         "BEDEN_HAREKETLERI.BdnHar_RECno, SIPARISLER.sip_stok_kod, " & _
                                         "                       STOKLAR.sto_RECno " & _
                                         "FROM         SIPARISLER LEFT OUTER JOIN " & _
                                         "                      STOKLAR ON SIPARISLER.sip_stok_kod = STOKLAR.sto_kod LEFT OUTER JOIN " & _
                                         "                      BEDEN_HAREKETLERI ON SIPARISLER.sip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND BEDEN_HAREKETLERI.BdnHar_Tipi = 'P' " & _
                                         "WHERE ((BEDEN_HAREKETLERI.bTransfer = -1 OR BEDEN_HAREKETLERI.bTransfer = -2) OR BEDEN_HAREKETLERI.bTransfer IS NULL ) AND " & _
                                         "(SIPARISLER.sip_evrakno_seri = @seri) AND (SIPARISLER.sip_evrakno_sira = " & CStr(Sip_EvrakSira) & ") " & _
                                         " AND (SIPARISLER.bTransfer = -1 OR SIPARISLER.bTransfer = -2) AND (SIPARISLER.sip_tip=" & sip_tip & ")" & _
                                         " AND (SIPARISLER.sip_cins=" & sip_cins & ") ORDER BY SIPARISLER.sip_satirno "
            cmCE.Parameters.AddWithValue("@seri", If(Sip_EvrakSeri, ""))
            drCe = cmCE.ExecuteReader
            While drCe.Read
                sip = New clsSIPARISLER(True, False)
                sip.sip_RECno = IfDBNull(drCe("sip_RECno"), 0)
                beden_hrk = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                If IfDBNull(drCe("BdnHar_RECno"), 0) > 0 Then
                    beden_hrk.BdnHar_RECno = IfDBNull(drCe("BdnHar_RECno"), 0)
                End If

                clSIPARISLER.Add(sip)
                clBEDEN_HAREKETLERI.Add(beden_hrk)

                stok = New clsSTOKLAR(True, False)
                stok.sto_RECno = IfDBNull(drCe("sto_RECno"), 0)
                clSTOKLAR.Add(stok)
            End While
            drCe.Close()
            drCe.Dispose()
            cmCE.Dispose()
            GC.Collect()

            For j = 0 To clSIPARISLER.Count - 1
                Dim oSiparis As clsSIPARISLER = clSIPARISLER(j)
                ' Local load failures exit without touching the remote connection.
                If Not oSiparis.Select_Local Then
                    MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                    Exit Function
                End If
                oSiparis = Nothing
                Dim oBeden As clsBEDEN_HAREKETLERI = clBEDEN_HAREKETLERI(j)
                If oBeden.BdnHar_RECno > 0 Then
                    If Not oBeden.Select_Local(False) Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                        Exit Function
                    End If
                End If
                oBeden = Nothing
                Dim oStok As clsSTOKLAR = clSTOKLAR(j)
                If glb_OnlineStokKartlari = 1 Then
                    If Not oStok.Select_Online Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                        Exit Function
                    End If
                Else
                    If Not oStok.Select_Local Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", MsgBoxStyle.Information)
                        Exit Function
                    End If
                End If
                oStok = Nothing
                If j Mod 10 = 0 And j > 0 Then
                    GC.Collect()
                End If
            Next
        Else
            ' Order dispatch and stock cards must both be online or both offline; any other
            ' combination is refused before anything is loaded.
            MsgBox("Sip.Sevk ve Stok kartları her ikisi de ya online yada offline olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' Result = Ok tells the caller that the three lists are fully loaded for the chosen order.
        Result = MsgBoxResult.Ok
        Me.Close()

        Exit Function
' Cleanup on error: readers are closed only if they were created, and the remote connection only
' if this call opened it, before the error number and text are shown.
hata_:
        If Not IsNothing(drCe) Then
            drCe.Close()
        End If
        If Not IsNothing(dr) Then
            dr.Close()
        End If

        If IsOnline Then
            StopDBConn()
        End If
        MsgBox("(SiparisSecDinamic) Hata :" & CStr(Err.Number) & "-" & Err.Description)
    End Function
End Class
