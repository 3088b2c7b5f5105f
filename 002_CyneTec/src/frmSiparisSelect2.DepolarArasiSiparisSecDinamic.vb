' Takes the inter-warehouse order selected in the grSiparis grid and loads every one of its lines
' that still has quantity to deliver. It reads either from the remote SQL Server connection dbConn
' or from the local SQL CE connection dbConnCE, and two global flags that must agree choose which.
' A first pass reads one query row per entry into three parallel ArrayLists: order lines, size
' movements and stock cards. A second pass walks them by one shared index, fills each record
' through its Select method and copies the order-line fields into a clsSIPARISLER added to
' clSIPARISLER. On success it sets Result to Ok and closes the form; on any failure it shows a
' message and the form stays open.
Option Explicit On

Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmSiparisSelect2
    Inherits System.Windows.Forms.Form

    'Parametre olarak alacağı değişkenler

    Private Function DepolarArasiSiparisSecDinamic()

        ' Any runtime error jumps to hata, which closes whichever reader exists and releases
        ' dbConn only if this method opened it.
        On Error GoTo hata

        ' True only when this method opened dbConn itself. Every exit checks it before calling
        ' StopDBConn, so a connection that was already open stays open.
        Dim DepolarArasi_Drm As Boolean

        Dim sipBEDEN_HAREKETLERI As clsBEDEN_HAREKETLERI
        Dim ceDEPOLAR_ARASI_SIPARISLER As clsDEPOLAR_ARASI_SIPARISLER
        Dim ceStoklar As System.Data.SqlServerCe.SqlCeCommand
        Dim sqlStoklar As System.Data.SqlClient.SqlCommand
        Dim sipSIPARIS As clsSIPARISLER
        Dim sipSTOK As clsSTOKLAR
        Dim i_dt As DataTable
        i_dt = New DataTable

        Dim drSip As DataRow
        Dim i, k As Long


        'Drm: MS SQL, Ce:SQL CE
        Dim drm_Sip As System.Data.SqlClient.SqlDataReader
        Dim ce_SipCe As System.Data.SqlServerCe.SqlCeDataReader

        With grSiparis
            ' With no visible rows there is nothing to select, and the function returns without
            ' touching any list.
            If .VisibleRowCount <= 0 Then Exit Function

            ' The current cell's row number is used directly as the index into the bound
            ' DataTable's Rows.
            k = .CurrentCell.RowNumber

            ' The grid must be bound to a DataTable; any other DataSource fails the conversion and
            ' goes to hata.
            i_dt = .DataSource

            drSip = i_dt.Rows(CInt(k))
        End With

        ' A DBNull Evrak_Sira fails CLng and goes to hata, while zero or a negative number counts
        ' as no order selected.
        Sip_EvrakSira = CLng(drSip.Item("Evrak_Sira"))

        If Sip_EvrakSira <= 0 Then
            MsgBox("Lütfen sipariş seçiniz!")
            Exit Function
        End If

        ' The series is later passed as the @seri parameter, but the sequence number is
        ' concatenated into the SQL text as digits from CStr of a Long.
        Sip_EvrakSeri = CStr(drSip.Item("Evrak_Seri"))
        Sip_EvrakSira = CLng(drSip.Item("Evrak_Sira"))

        ceDEPOLAR_ARASI_SIPARISLER = New clsDEPOLAR_ARASI_SIPARISLER(True)
        sipSIPARIS = New clsSIPARISLER(True, False)
        sqlStoklar = New System.Data.SqlClient.SqlCommand
        DepolarArasi_Drm = False
        sipBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
        sipSTOK = New clsSTOKLAR(True, False)
        ' The lists are recreated on every call, so lines from an earlier selection never mix with
        ' this one. They are filled in lockstep, so index i in each refers to the same query row.
        clSTOKLAR = New ArrayList
        clDEPOLAR_ARASI_SIPARISLER = New ArrayList
        clSIPARISLER = New ArrayList
        clBEDEN_HAREKETLERI = New ArrayList

        'ONLINE
        If glb_SipSevkOnlineSec = 1 And glb_OnlineStokKartlari = 1 Then

            ' The connection is opened only when it is not already open, and only then is
            ' DepolarArasi_Drm marked.
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                    Exit Function
                End If
                DepolarArasi_Drm = True
            End If
            sqlStoklar.Connection = dbConn

            ' Only lines where ssip_miktar - ssip_teslim_miktar > 0 are returned: 10 ordered and 4
            ' delivered is kept, 10 and 10 is skipped. The LEFT JOIN to STOKLAR keeps lines with
            ' no matching card, giving a NULL sto_RECno. The size join takes only BdnHar_Tipi 'B'
            ' rows, and a line with two such rows comes back twice. ORDER BY ssip_satirno keeps
            ' the lists in line order.
            sqlStoklar.CommandText = "SELECT     DEPOLAR_ARASI_SIPARISLER.ssip_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_miktar, DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar, " & _
                                     "BEDEN_HAREKETLERI.BdnHar_HarGor,BEDEN_HAREKETLERI.BdnHar_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod, " & _
                                     "                       STOKLAR.sto_RECno " & _
                                     "FROM         DEPOLAR_ARASI_SIPARISLER WITH (NOLOCK) LEFT OUTER JOIN " & _
                                     "                      STOKLAR WITH (NOLOCK) ON DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod = STOKLAR.sto_kod LEFT OUTER JOIN " & _
                                     "                      BEDEN_HAREKETLERI WITH (NOLOCK) ON DEPOLAR_ARASI_SIPARISLER.ssip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND " & _
                                     "BEDEN_HAREKETLERI.BdnHar_Tipi = 'B' " & _
                                     "WHERE     (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri = @seri) AND (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira = " & CStr(Sip_EvrakSira) & ")  AND (DEPOLAR_ARASI_SIPARISLER.ssip_miktar - DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar > 0) ORDER BY DEPOLAR_ARASI_SIPARISLER.ssip_satirno "
            sqlStoklar.Parameters.Add(New SqlParameter("@seri", Sip_EvrakSeri))
            drm_Sip = sqlStoklar.ExecuteReader
            Do While drm_Sip.Read()

                ' Only the record number is set here; the full line is read later by
                ' Select_Online.
                ceDEPOLAR_ARASI_SIPARISLER = New clsDEPOLAR_ARASI_SIPARISLER(True)
                ceDEPOLAR_ARASI_SIPARISLER.ssip_RECno = CLng(IfDBNull(drm_Sip.Item("ssip_RECno"), 0))

                sipBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                ' When the join found no size row, BdnHar_RECno is left as the constructor set it.
                ' The second pass loads only entries whose RECno is above zero.
                If IfDBNull(drm_Sip.Item("BdnHar_RECno"), 0) > 0 Then
                    sipBEDEN_HAREKETLERI.BdnHar_RECno = CLng(IfDBNull(drm_Sip.Item("BdnHar_RECno"), 0))
                End If
                ' All three objects are added for every row, even one without a size movement, so
                ' the lists stay index-aligned.
                clDEPOLAR_ARASI_SIPARISLER.Add(ceDEPOLAR_ARASI_SIPARISLER)
                clBEDEN_HAREKETLERI.Add(sipBEDEN_HAREKETLERI)

                sipSTOK = New clsSTOKLAR(True, False)
                ' A NULL sto_RECno, from a stock code with no card, becomes 0.
                sipSTOK.sto_RECno = CLng(IfDBNull(drm_Sip.Item("sto_RECno"), 0))
                clSTOKLAR.Add(sipSTOK)
            Loop

            ' clear the reader
            drm_Sip.Close()

            ' Records are loaded in line order, and the loop stops at the first failure.
            ' clSIPARISLER then keeps the entries already added, and the form stays open.
            For i = 0 To clDEPOLAR_ARASI_SIPARISLER.Count - 1
                With CType(clDEPOLAR_ARASI_SIPARISLER(CInt(i)), clsDEPOLAR_ARASI_SIPARISLER)
                    ' A failed load releases dbConn, but only if this method opened it, before the
                    ' message.
                    If .Select_Online = False Then
                        If DepolarArasi_Drm = True Then StopDBConn()
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                        Exit Function
                    End If
                End With

                'Sipariş
                ceDEPOLAR_ARASI_SIPARISLER = CType(clDEPOLAR_ARASI_SIPARISLER(CInt(i)), clsDEPOLAR_ARASI_SIPARISLER)
                sipSIPARIS = New clsSIPARISLER(True, False)

                With sipSIPARIS
                    ' A field-by-field copy. sip_depono takes ssip_cikdepo; fields not assigned
                    ' here keep whatever the clsSIPARISLER constructor gives them.
                    .sip_RECno = ceDEPOLAR_ARASI_SIPARISLER.ssip_RECno
                    .sip_RECid_RECno = ceDEPOLAR_ARASI_SIPARISLER.ssip_RECid_RECno
                    .sip_iptal = ceDEPOLAR_ARASI_SIPARISLER.ssip_iptal
                    .sip_hidden = ceDEPOLAR_ARASI_SIPARISLER.ssip_hidden
                    .sip_kilitli = ceDEPOLAR_ARASI_SIPARISLER.ssip_kilitli
                    .sip_degisti = ceDEPOLAR_ARASI_SIPARISLER.ssip_degisti
                    .sip_checksum = ceDEPOLAR_ARASI_SIPARISLER.ssip_checksum
                    .sip_create_user = ceDEPOLAR_ARASI_SIPARISLER.ssip_create_user
                    .sip_create_date = ceDEPOLAR_ARASI_SIPARISLER.ssip_create_date
                    .sip_lastup_user = ceDEPOLAR_ARASI_SIPARISLER.ssip_lastup_user
                    .sip_lastup_date = ceDEPOLAR_ARASI_SIPARISLER.ssip_lastup_date
                    .sip_tarih = ceDEPOLAR_ARASI_SIPARISLER.ssip_tarih
                    .sip_teslim_tarih = ceDEPOLAR_ARASI_SIPARISLER.ssip_teslim_tarih
                    .sip_evrakno_seri = ceDEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri
                    .sip_evrakno_sira = ceDEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira
                    .sip_satirno = ceDEPOLAR_ARASI_SIPARISLER.ssip_satirno
                    .sip_belgeno = ceDEPOLAR_ARASI_SIPARISLER.ssip_belgeno
                    .sip_belge_tarih = ceDEPOLAR_ARASI_SIPARISLER.ssip_belge_tarih
                    .sip_stok_kod = ceDEPOLAR_ARASI_SIPARISLER.ssip_stok_kod
                    .sip_miktar = ceDEPOLAR_ARASI_SIPARISLER.ssip_miktar
                    .sip_b_fiyat = ceDEPOLAR_ARASI_SIPARISLER.ssip_b_fiyat
                    .sip_tutar = ceDEPOLAR_ARASI_SIPARISLER.ssip_tutar
                    .sip_teslim_miktar = ceDEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar
                    .sip_aciklama = ceDEPOLAR_ARASI_SIPARISLER.ssip_aciklama
                    .sip_depono = ceDEPOLAR_ARASI_SIPARISLER.ssip_cikdepo
                    .sip_birim_pntr = ceDEPOLAR_ARASI_SIPARISLER.ssip_birim_pntr
                    .sip_kapat_fl = ceDEPOLAR_ARASI_SIPARISLER.ssip_kapat_fl

                End With
                clSIPARISLER.Add(sipSIPARIS)

                With CType(clBEDEN_HAREKETLERI(CInt(i)), clsBEDEN_HAREKETLERI)
                    ' The size movement is loaded only when the query found one, so lines without
                    ' sizes never fail here.
                    If .BdnHar_RECno > CLng(0) Then
                        If .Select_Online() = False Then
                            If DepolarArasi_Drm = True Then StopDBConn()
                            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                            Exit Function
                        End If
                    End If
                End With

                ' The stock card is always loaded, even when its RECno came back as 0 from a
                ' missing match. If that load fails, the whole selection is aborted.
                With CType(clSTOKLAR(CInt(i)), clsSTOKLAR)
                    If .Select_Online() = False Then
                        If DepolarArasi_Drm = True Then StopDBConn()
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                        Exit Function
                    End If
                End With
            Next

            ' Release the remote connection only if this method opened it, so a caller's open
            ' connection survives.
            If DepolarArasi_Drm = True Then
                StopDBConn()
            End If

        ElseIf glb_SipSevkOnlineSec = 0 And glb_OnlineStokKartlari = 0 Then

            ' The local path neither opens nor closes dbConnCE; it uses it in whatever state it is
            ' in.
            ceStoklar = New System.Data.SqlServerCe.SqlCeCommand
            ceStoklar.Connection = dbConnCE

            'Drm: MS SQL, Ce:SQL CE
            'Çek Evrakı
            ceStoklar.CommandText = "SELECT     DEPOLAR_ARASI_SIPARISLER.ssip_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_miktar, DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar, " & _
                                    "BEDEN_HAREKETLERI.BdnHar_HarGor,BEDEN_HAREKETLERI.BdnHar_RECno, DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod, " & _
                                    "                       STOKLAR.sto_RECno " & _
                                    "FROM         DEPOLAR_ARASI_SIPARISLER INNER JOIN " & _
                                    "                      STOKLAR ON DEPOLAR_ARASI_SIPARISLER.ssip_stok_kod = STOKLAR.sto_kod LEFT OUTER JOIN " & _
                                    "                      BEDEN_HAREKETLERI ON DEPOLAR_ARASI_SIPARISLER.ssip_RECno = BEDEN_HAREKETLERI.BdnHar_DRECid_RECno AND " & _
                                    "BEDEN_HAREKETLERI.BdnHar_Tipi = 'B' " & _
                                    "WHERE ((BEDEN_HAREKETLERI.bTransfer = -1 OR BEDEN_HAREKETLERI.bTransfer = -2) OR BEDEN_HAREKETLERI.bTransfer IS NULL )" & _
                                    " AND (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri = @seri) AND (DEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira = " & CStr(Sip_EvrakSira) & ") " & _
                                    " AND (DEPOLAR_ARASI_SIPARISLER.bTransfer = -1 OR DEPOLAR_ARASI_SIPARISLER.bTransfer = -2) " & _
                                    " AND (DEPOLAR_ARASI_SIPARISLER.ssip_miktar - DEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar > 0) ORDER BY DEPOLAR_ARASI_SIPARISLER.ssip_satirno "
            ' Unlike the online query, STOKLAR is joined with INNER JOIN, so lines without a local
            ' stock card are dropped. Both order lines and size rows must have bTransfer -1 or -2,
            ' though a line with no size row still passes through the IS NULL test.
            ceStoklar.Parameters.Add(New SqlCeParameter("@seri", Sip_EvrakSeri))
            ce_SipCe = ceStoklar.ExecuteReader
            Do While ce_SipCe.Read()

                ceDEPOLAR_ARASI_SIPARISLER = New clsDEPOLAR_ARASI_SIPARISLER(True)
                ceDEPOLAR_ARASI_SIPARISLER.ssip_RECno = CLng(IfDBNull(ce_SipCe.Item("ssip_RECno"), 0))

                sipBEDEN_HAREKETLERI = New clsBEDEN_HAREKETLERI(True, False, "BEDEN_HAREKETLERI")
                If IfDBNull(ce_SipCe.Item("BdnHar_RECno"), 0) > 0 Then
                    sipBEDEN_HAREKETLERI.BdnHar_RECno = CLng(IfDBNull(ce_SipCe.Item("BdnHar_RECno"), 0))
                End If
                clDEPOLAR_ARASI_SIPARISLER.Add(ceDEPOLAR_ARASI_SIPARISLER)
                clBEDEN_HAREKETLERI.Add(sipBEDEN_HAREKETLERI)

                sipSTOK = New clsSTOKLAR(True, False)
                sipSTOK.sto_RECno = CLng(IfDBNull(ce_SipCe.Item("sto_RECno"), 0))
                clSTOKLAR.Add(sipSTOK)
            Loop

            ' clear the reader
            ce_SipCe.Close()
            ' In this branch the reader and the command are both disposed once reading ends.
            ce_SipCe.Dispose()
            ceStoklar.Dispose()

            For i = 0 To clDEPOLAR_ARASI_SIPARISLER.Count - 1
                With CType(clDEPOLAR_ARASI_SIPARISLER(CInt(i)), clsDEPOLAR_ARASI_SIPARISLER)
                    ' Order lines are refilled from the local database with Select_Local.
                    If .Select_Local = False Then
                        MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                        Exit Function
                    End If
                End With
                ceDEPOLAR_ARASI_SIPARISLER = CType(clDEPOLAR_ARASI_SIPARISLER(CInt(i)), clsDEPOLAR_ARASI_SIPARISLER)
                sipSIPARIS = New clsSIPARISLER(True, False)

                With sipSIPARIS
                    .sip_RECno = ceDEPOLAR_ARASI_SIPARISLER.ssip_RECno
                    .sip_RECid_RECno = ceDEPOLAR_ARASI_SIPARISLER.ssip_RECid_RECno
                    .sip_iptal = ceDEPOLAR_ARASI_SIPARISLER.ssip_iptal
                    .sip_hidden = ceDEPOLAR_ARASI_SIPARISLER.ssip_hidden
                    .sip_kilitli = ceDEPOLAR_ARASI_SIPARISLER.ssip_kilitli
                    .sip_degisti = ceDEPOLAR_ARASI_SIPARISLER.ssip_degisti
                    .sip_checksum = ceDEPOLAR_ARASI_SIPARISLER.ssip_checksum
                    .sip_create_user = ceDEPOLAR_ARASI_SIPARISLER.ssip_create_user
                    .sip_create_date = ceDEPOLAR_ARASI_SIPARISLER.ssip_create_date
                    .sip_lastup_user = ceDEPOLAR_ARASI_SIPARISLER.ssip_lastup_user
                    .sip_lastup_date = ceDEPOLAR_ARASI_SIPARISLER.ssip_lastup_date
                    .sip_tarih = ceDEPOLAR_ARASI_SIPARISLER.ssip_tarih
                    .sip_teslim_tarih = ceDEPOLAR_ARASI_SIPARISLER.ssip_teslim_tarih
                    .sip_evrakno_seri = ceDEPOLAR_ARASI_SIPARISLER.ssip_evrakno_seri
                    .sip_evrakno_sira = ceDEPOLAR_ARASI_SIPARISLER.ssip_evrakno_sira
                    .sip_satirno = ceDEPOLAR_ARASI_SIPARISLER.ssip_satirno
                    .sip_belgeno = ceDEPOLAR_ARASI_SIPARISLER.ssip_belgeno
                    .sip_belge_tarih = ceDEPOLAR_ARASI_SIPARISLER.ssip_belge_tarih
                    .sip_stok_kod = ceDEPOLAR_ARASI_SIPARISLER.ssip_stok_kod
                    .sip_miktar = ceDEPOLAR_ARASI_SIPARISLER.ssip_miktar
                    .sip_b_fiyat = ceDEPOLAR_ARASI_SIPARISLER.ssip_b_fiyat
                    .sip_tutar = ceDEPOLAR_ARASI_SIPARISLER.ssip_tutar
                    .sip_teslim_miktar = ceDEPOLAR_ARASI_SIPARISLER.ssip_teslim_miktar
                    .sip_aciklama = ceDEPOLAR_ARASI_SIPARISLER.ssip_aciklama
                    .sip_depono = ceDEPOLAR_ARASI_SIPARISLER.ssip_cikdepo
                    .sip_birim_pntr = ceDEPOLAR_ARASI_SIPARISLER.ssip_birim_pntr
                    .sip_kapat_fl = ceDEPOLAR_ARASI_SIPARISLER.ssip_kapat_fl

                End With
                clSIPARISLER.Add(sipSIPARIS)

                With CType(clBEDEN_HAREKETLERI(CInt(i)), clsBEDEN_HAREKETLERI)
                    If .BdnHar_RECno > CLng(0) Then
                        ' Size movements are read locally with the argument False.
                        If .Select_Local(False) = False Then
                            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                            Exit Function
                        End If
                    End If
                End With

                With CType(clSTOKLAR(CInt(i)), clsSTOKLAR)
                    ' This branch is reached only when glb_OnlineStokKartlari is 0, so this test
                    ' is always false here and only Select_Local runs.
                    If glb_OnlineStokKartlari = 1 Then

                        If .Select_Online = False Then
                            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                            Exit Function
                        End If
                    Else
                        If .Select_Local = False Then
                            MsgBox("Sipariş yüklenemedi. Lütfen tekrar deneyiniz!", vbInformation)
                            Exit Function
                        End If
                    End If
                End With
            Next
        Else
            ' Reached for mixed settings such as 1 and 0, or for any value other than 0 or 1.
            MsgBox("Sip.Sevk ve Stok kartları her ikisi de ya online yada offline olmak zorunda!", vbInformation)
            Exit Function
        End If

        ' Result tells the caller that a selection was loaded. Failure paths never set it.
        Result = MsgBoxResult.Ok
        Me.Close()
        ' Leaving here keeps the success path from falling into the error handler.
        Exit Function

hata:
        ' Either reader may still be Nothing if the error came before its query ran, so each is
        ' closed only when it exists.
        If Not ce_SipCe Is Nothing Then
            ce_SipCe.Close()
        End If

        If Not drm_Sip Is Nothing Then
            drm_Sip.Close()
        End If

        ' As on the normal exits, dbConn is released only when this method opened it.
        If DepolarArasi_Drm = True Then
            StopDBConn()
        End If
        ' The message names this method and shows the error number and description.
        MsgBox("(DepolarArasiSiparisSecDinamic) Hata :" & Err.Number & "-" & Err.Description)
    End Function

End Class
