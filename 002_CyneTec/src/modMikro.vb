' Shared routines of a client that works on a local SQL Server Compact database (dbConnCE) and,
' when needed, on a SQL Server reached through dbConn, which StartDBConn opens and StopDBConn
' closes. One group maps document types (typEvrakTuru) to the numeric type columns of the movement
' tables and back, and gives their long and short names; the Sekille_* writers and the
' GetEvrakTuru_* readers must stay in step. A second group sends locally flagged rows (bTransfer)
' to the server inside server transactions and only marks them on the terminal after that. A third
' builds report and print SQL, much of it by dropping and refilling a local tmp* table and
' returning the SELECT that reads that table in insert order.
Imports System.Data.SqlServerCe

Module modMikro
    ''' <summary>
    ''' Returns, without running it, the SQL that lists every address of the representative in
    ''' glb_CariSevkiyatTemsilciKodu with its visit period, day and week and the last visit date
    ''' from ROUTE. The LEFT OUTER JOIN keeps addresses that have no ROUTE row, and for those IFNULL
    ''' gives 0 in place of the date. The representative code is quoted by doubling single quotes,
    ''' so a code O'NE goes into the text as 'O''NE'.
    ''' </summary>
    Function CariHesapSelect()
        Dim sSQL As String
        sSQL = "SELECT     CARI_HESAP_ADRESLERI.adr_ziyaretperyodu, CARI_HESAP_ADRESLERI.adr_ziyaretgunu, CARI_HESAP_ADRESLERI.adr_ziyarethaftasi, " & _
            " CARI_HESAP_ADRESLERI.adr_adres_no, CARI_HESAP_ADRESLERI.adr_cari_kod, IFNULL(ROUTE.rut_son_ziyaret_tarihi,0) " & _
            " FROM         CARI_HESAP_ADRESLERI LEFT OUTER JOIN " & _
            "                      ROUTE ON CARI_HESAP_ADRESLERI.adr_adres_no = ROUTE.rut_cari_hesap_adres_no AND  " & _
            " CARI_HESAP_ADRESLERI.adr_cari_kod = ROUTE.rut_cari_kod " & _
            " WHERE     (CARI_HESAP_ADRESLERI.adr_temsilci_kodu = '" & Replace(glb_CariSevkiyatTemsilciKodu, "'", "''") & "')"
        CariHesapSelect = sSQL
    End Function

    ''' <summary>
    ''' Lets the user pick one of a customer's addresses that is due for a visit today and, when the
    ''' form ends with OK, stores it as the default address through SetUseDefaultCariAdres. Nothing
    ''' at all happens unless glb_RouteTakibiYapilsin is 1. Errors show a message with the error
    ''' number and description.
    ''' </summary>
    Public Function CariHesapAdresiSelect(ByVal sCariKod As String) As Boolean
        On Error GoTo L0

        If glb_RouteTakibiYapilsin = 1 Then
            Dim sDayIndex As String, sFilter As String
            Dim cARI_HESAP_ADRESLERI As clsCARI_HESAP_ADRESLERI
            Dim frmAdresSelect As frmCariHesapAdresSelect
            Dim mCURRENT As Date
            mCURRENT = Now()
            ' VB turns an enum into its numeric text when it is assigned to a String, so DayOfWeek
            ' gives "0" for Sunday through "6" for Saturday; on a Wednesday sDayIndex is "3". The
            ' same text is used both as a value and as the end of a column name, so the filter
            ' below reads adr_ziygunu2_3 that day.
            sDayIndex = mCURRENT.DayOfWeek
            ' An address passes when it belongs to the current representative and either has
            ' period 1, or has period 2 with adr_ziyaretgunu equal to today's number, or has
            ' period 9 or 10 with today's adr_ziygunu2_ flag at 1 or -1. The text begins with AND,
            ' so it can only be added after a condition already in a WHERE clause.
            sFilter = " AND (CARI_HESAP_ADRESLERI.adr_temsilci_kodu = '" & Replace(glb_CariSevkiyatTemsilciKodu, "'", "''") & "')" & _
           " AND ((CARI_HESAP_ADRESLERI.adr_ziyaretperyodu = 1) OR " & _
                       "                 ((CARI_HESAP_ADRESLERI.adr_ziyaretperyodu = 2) AND " & _
                       "                 (CARI_HESAP_ADRESLERI.adr_ziyaretgunu = " & sDayIndex & ")) OR " & _
                       "                 ((CARI_HESAP_ADRESLERI.adr_ziyaretperyodu = 9) AND " & _
                       "                 (CARI_HESAP_ADRESLERI.adr_ziygunu2_" & sDayIndex & " = 1 OR CARI_HESAP_ADRESLERI.adr_ziygunu2_" & sDayIndex & " = -1 )) OR " & _
                       "                 ((CARI_HESAP_ADRESLERI.adr_ziyaretperyodu = 10) AND " & _
                       "                 (CARI_HESAP_ADRESLERI.adr_ziygunu2_" & sDayIndex & " = 1 OR CARI_HESAP_ADRESLERI.adr_ziygunu2_" & sDayIndex & " = -1 )))"

            cARI_HESAP_ADRESLERI = New clsCARI_HESAP_ADRESLERI(True, False)
            frmAdresSelect = New frmCariHesapAdresSelect
            With frmAdresSelect
                .sFilter = sFilter
                ' Result and the chosen address are read right after FormShow returns; only
                ' MsgBoxResult.Ok stores the choice, any other result leaves the globals as they
                ' were.
                .FormShow(sCariKod)
                If .Result = MsgBoxResult.Ok Then
                    SetUseDefaultCariAdres(.cCARI_HESAP_ADRESLERI.adr_RECno, .cCARI_HESAP_ADRESLERI.adr_adres_no)
                End If
                .Dispose()
            End With
        End If
        Exit Function
L0:
        MsgBox("(modMikro) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Stores a chosen address in three globals: the flag 1 tells readers to use it, and the RECno
    ''' and the address number identify it. Nothing in this module sets glb_UseDefaultCariAdres back
    ''' to 0.
    ''' </summary>
    Function SetUseDefaultCariAdres(adr_RECno As Int64, adr_adres_no As Int64)
        glb_UseDefaultCariAdres = 1
        glb_DefaultCariAdresRECno = adr_RECno
        glb_DefaultCariAdresNo = adr_adres_no
    End Function
    ''' <summary>
    ''' Finds the alternative currency number of the current database in the local VERI_TABANLARI
    ''' table. Every row is read, and a row counts when its DB_kod occurs anywhere inside sDatabase
    ''' (InStr &gt; 0), so with several matching rows the last one read wins; for example DB_kod
    ''' 'ABC' matches an sDatabase of 'XDB_ABC'. No match, a NULL value or any exception leaves the
    ''' result at 0, because the Catch block is empty.
    ''' </summary>
    Function GetAlternatifDovizNo() As Integer
        Dim sqlv As SqlCeCommand
        Dim rd As SqlCeDataReader
        GetAlternatifDovizNo = 0
        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "SELECT DB_kod,DB_alternatif_doviz FROM VERI_TABANLARI"
        Try
            rd = sqlv.ExecuteReader()
            While rd.Read()
                If InStr(sDatabase, IfDBNull(rd("DB_kod"), 0)) > 0 Then
                    GetAlternatifDovizNo = IfDBNull(rd("DB_alternatif_doviz"), 0)
                End If
            End While
        Catch exp As Exception
        Finally
            ' rd stays Nothing when ExecuteReader throws, hence the check before it is closed; the
            ' command is disposed in every case.
            If Not IsNothing(rd) Then
                rd.Close()
                rd.Dispose()
            End If
            sqlv.Dispose()
        End Try
OUT:
    End Function
    ''' <summary>
    ''' Gives the next number in a document series of the local CARI_HESAP_HAREKETLERI: the highest
    ''' cha_evrakno_sira among rows with the same cha_evrak_tip and series, plus one. With numbers 1
    ''' to 7 stored it returns 8; with no row MAX is NULL, IfDBNull turns it into 0 and the result
    ''' is 1. On error a message is shown and 0 comes back, because the +1 step is skipped.
    ''' </summary>
    Function NextEvrakSiraNo_Local_CARI_HAREKETLER(ByVal cha_evrak_tip As Int64, ByVal cha_evrakno_seri As String) As Int64
        Dim sqlv As SqlCeCommand
        On Error GoTo L0

        sqlv = New SqlCeCommand
        NextEvrakSiraNo_Local_CARI_HAREKETLER = 0
        sqlv.Connection = dbConnCE
        ' The series is quoted by doubling single quotes; the type is a number and goes into the
        ' text as it is.
        sqlv.CommandText = "SELECT MAX(cha_evrakno_sira) as MAX_Sira FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = " & cha_evrak_tip & " AND cha_evrakno_seri = '" & Replace(cha_evrakno_seri, "'", "''") & "'"
        NextEvrakSiraNo_Local_CARI_HAREKETLER = IfDBNull(sqlv.ExecuteScalar(), 0)
        sqlv.Dispose()
        NextEvrakSiraNo_Local_CARI_HAREKETLER = NextEvrakSiraNo_Local_CARI_HAREKETLER + 1
OUT:
        Exit Function
L0:
        MsgBox("(NextEvrakSiraNo_Local_CARI_HAREKETLER) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Same rule against the server table through dbConn, inside trans, with the same 0 result on
    ''' error.
    ''' </summary>
    Function NextEvrakSiraNo_CARI_HAREKETLER(ByVal cha_evrak_tip As Int64, ByVal cha_evrakno_seri As String, ByVal trans As SqlClient.SqlTransaction) As Int64
        Dim sqlv As SqlClient.SqlCommand
        On Error GoTo L0

        sqlv = New SqlClient.SqlCommand
        NextEvrakSiraNo_CARI_HAREKETLER = 0
        sqlv.Connection = dbConn
        ' The command joins the caller's transaction, so numbers used by rows already uploaded in
        ' that same uncommitted transaction are counted; SendSenetKatNakTah relies on this to
        ' number several rows of one series one after another.
        sqlv.Transaction = trans
        sqlv.CommandText = "SELECT MAX(cha_evrakno_sira) as MAX_Sira FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = " & cha_evrak_tip & " AND cha_evrakno_seri = '" & Replace(cha_evrakno_seri, "'", "''") & "'"
        NextEvrakSiraNo_CARI_HAREKETLER = IfDBNull(sqlv.ExecuteScalar(), 0)
OUT:
        ' The OUT label is reached only by falling through from a successful query, so +1 is
        ' applied only then; the error path leaves the result at 0.
        NextEvrakSiraNo_CARI_HAREKETLER = NextEvrakSiraNo_CARI_HAREKETLER + 1
        Exit Function
L0:
        MsgBox("(NextEvrakSiraNo_CARI_HAREKETLER) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Uploads every local CARI_HESAP_HAREKETLERI row with cha_evrak_tip 6 and every ODEME_EMIRLERI
    ''' row that still has bTransfer 0, all inside one server transaction, and then marks them sent
    ''' on the terminal. Each movement first gets a fresh sequence number from the server for its
    ''' type and series, which replaces the local number. It returns True after a pass without
    ''' error. An error before the transaction shows a message; an error inside it rolls back the
    ''' whole batch without a message and returns False.
    ''' </summary>
    Function SendSenetKatNakTah() As Boolean
        Dim cARI_HESAP_HAREKETLERI As clsCARI_HESAP_HAREKETLERI
        Dim sqlCMD As SqlCeCommand, sqlCMDX As SqlCeCommand, SqlCMS As SqlClient.SqlCommand
        Dim clsODEME_EMIRLERI As clsODEME_EMIRLERI
        Dim alOdemeEmirleri As ArrayList
        Dim trans As SqlClient.SqlTransaction
        Dim rd As SqlCeDataReader
        On Error GoTo L1

        SendSenetKatNakTah = False
        sqlCMD = New SqlCeCommand
        sqlCMDX = New SqlCeCommand
        cARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
        SqlCMS = New SqlClient.SqlCommand
        alOdemeEmirleri = New ArrayList
        ' The local database must already be open; this function opens only the server side and
        ' closes it again on every path after that.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veritabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Function
        End If
        SqlCMS.Connection = dbConn

        ' From here on errors jump to L0, which rolls back the server transaction instead of
        ' showing a message.
        On Error GoTo L0
        ' A single transaction covers every movement and payment order, so one failure undoes the
        ' whole batch on the server and nothing is marked locally.
        trans = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)
        SqlCMS.Transaction = trans

        sqlCMD.Connection = dbConnCE
        sqlCMD.CommandText = "SELECT cha_RECNo FROM CARI_HESAP_HAREKETLERI WHERE cha_evrak_tip = 6 AND bTransfer = 0 "
        rd = sqlCMD.ExecuteReader()
        Do While rd.Read() = True
            ' A new object per row, so no value from the previous row is left in it; Select_Local
            ' then loads the full local row by cha_RECno.
            cARI_HESAP_HAREKETLERI = New clsCARI_HESAP_HAREKETLERI(True, False, "CARI_HESAP_HAREKETLERI")
            cARI_HESAP_HAREKETLERI.cha_RECno = rd.Item("cha_RECno")
            cARI_HESAP_HAREKETLERI.Select_Local()
            With cARI_HESAP_HAREKETLERI
                ' cha_RECno is cleared before the upload, as SendCariToServer does for cards
                ' flagged bTransfer 2; the local RECno is not needed later because the local rows
                ' are marked by one set-based UPDATE after the commit.
                .cha_RECno = 0
                ' Example: with series 'A' of type 6 at 12 on the server, the first row becomes 13
                ' and, because the next query runs in the same transaction and sees that upload,
                ' the second becomes 14.
                .cha_evrakno_sira = NextEvrakSiraNo_CARI_HAREKETLER(.cha_evrak_tip, .cha_evrakno_seri, trans)
                .UploadToServer(trans)
            End With
        Loop
        rd.Close()
        rd.Dispose()

        sqlCMD.CommandText = "SELECT sck_RECno FROM ODEME_EMIRLERI WHERE bTransfer = 0 "
        rd = sqlCMD.ExecuteReader()
        Do While rd.Read = True
            ' Payment orders keep their own numbers; each is loaded locally and uploaded as it is,
            ' in the same transaction as the movements.
            clsODEME_EMIRLERI = New clsODEME_EMIRLERI(True)
            clsODEME_EMIRLERI.sck_RECno = rd.Item("sck_RECno")
            clsODEME_EMIRLERI.Select_Local()
            clsODEME_EMIRLERI.UploadToServer(trans)
        Loop
        rd.Close()
        rd.Dispose()
        sqlCMD.Dispose()

        ' Commit and the local marking happen only while the server connection is still open.
        If SqlCMS.Connection.State = ConnectionState.Open Then
            trans.Commit()

            sqlCMDX.Connection = dbConnCE
            ' These mark the same sets selected at the start of the function, as long as no type 6
            ' row or payment order was added locally in between.
            sqlCMDX.CommandText = "UPDATE CARI_HESAP_HAREKETLERI SET bTransfer = 1 WHERE cha_evrak_tip = 6 AND bTransfer = 0 "
            sqlCMDX.ExecuteNonQuery()
            sqlCMDX.CommandText = "UPDATE ODEME_EMIRLERI SET bTransfer = 1 WHERE bTransfer = 0 "
            sqlCMDX.ExecuteNonQuery()
            sqlCMDX.Dispose()
        End If

        SendSenetKatNakTah = True
        StopDBConn()
        Exit Function

L0:
        ' rd is whichever reader was open when the error struck, the movement reader or the
        ' payment-order reader.
        If Not rd Is Nothing Then rd.Close()
        If SqlCMS.Connection.State = ConnectionState.Open Then
            trans.Rollback()
        End If

        StopDBConn()
        Exit Function
L1:
        StopDBConn()
        MsgBox("(SendSenetKatNakTah) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns the long printed name of a document type; some names carry a number code in
    ''' parentheses, the sales-return names do not. A type with no Case returns Nothing, which
    ''' GetGunSonuQuery writes into its tmp table as an empty string. Select Case runs only the
    ''' first Case that matches, so where a value is listed twice the earlier text is the one
    ''' returned.
    ''' </summary>
    Public Function GetEvrakTuru(ByVal EvrakTuru As typEvrakTuru) As String
        Select Case EvrakTuru
            Case typEvrakTuru.Fatura_AcikToptanSatis : Return "ACIK TOPTAN SATIS FATURASI (061110)"
            Case typEvrakTuru.Fatura_AcikPerakendeSatis : Return "ACIK PERAKENDE SATIS FATURASI (061120)"
            Case typEvrakTuru.Fatura_AcikHizmetSatis : Return "ACIK HIZMET SATIS FATURASI (066111)"
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis : Return "ACIK IHRAC KAYITLI MAL SATIS FATURASI (061160)"
            Case typEvrakTuru.Fatura_KapaliToptanSatis : Return "KAPALI TOPTAN SATIS FATURASI (061210)"
            Case typEvrakTuru.Fatura_KapaliPerakendeSatis : Return "KAPALI PERAKENDE SATIS FATURASI (061220)"
            Case typEvrakTuru.Fatura_KapaliHizmetSatis : Return "KAPALI HIZMET SATIS FATURASI (066120)"
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis : Return "KAPALI IHRAC KAYITLI MAL SATIS FATURASI (061260)"

            ' Sales-return invoices: Acik and Kapali variants of the three trade kinds, named
            ' without a code.
            Case typEvrakTuru.Fatura_AcikToptanSatisIade : Return "ACIK TOPTAN SATIS IADE FATURASI"
            Case typEvrakTuru.Fatura_AcikPerakendeSatisIade : Return "ACIK PERAKENDE SATIS IADE FATURASI"
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade : Return "ACIK IHRAC KAYITLI MAL SATIS IADE FATURASI"

            Case typEvrakTuru.Fatura_KapaliToptanSatisIade : Return "KAPALI TOPTAN SATIS IADE FATURASI"
            Case typEvrakTuru.Fatura_KapaliPerakendeSatisIade : Return "KAPALI PERAKENDE SATIS IADE FATURASI"
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade : Return "KAPALI IHRAC KAYITLI MAL SATIS IADE FATURASI"

            ' Return-purchase invoices, Acik and Kapali, each with its own code.
            Case typEvrakTuru.Fatura_AcikToptanIadeAlis : Return "ACIK TOPTAN IADE ALIS FATURASI (064110)"
            Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis : Return "ACIK PERAKENDE IADE ALIS FATURASI (064120)"
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis : Return "ACIK IHRAC KAYITLI MAL IADE ALIS FATURASI (064160)"
            Case typEvrakTuru.Fatura_KapaliToptanIadeAlis : Return "KAPALI TOPTAN IADE ALIS FATURASI (064210)"
            Case typEvrakTuru.Fatura_KapaliPerakendeIadeAlis : Return "KAPALI PERAKENDE IADE ALIS FATURASI (064220)"
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis : Return "KAPALI IHRAC KAYITLI MAL IADE ALIS FATURASI (064260)"

            ' Warehouse slips; DepolarArasiSiparisFisi is named here although GetAnaEvrakTuru
            ' places its range under a group of its own.
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi : Return "DEPOLAR ARASI SEVK FISI (012500)"
            Case typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi : Return "DEPOLAR ARASI SIPARIS FISI (031160)"
            Case typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi : Return "DEPOLAR ARASI SATIS FISI (012600)"
            Case typEvrakTuru.AmbarFisi_StokVirmanFisi : Return "STOK VİRMAN FISI (012810)"
            Case typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi : Return "SARF ÇIKIŞ (012150)"

            ' Waybills, ordered by kind rather than by code; the same text may appear under
            ' different enum values if their codes match.
            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis : Return "IHRAC KAYITLI MAL ALIS IRSALIYESI (012260)"
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis : Return "IHRAC KAYITLI MAL IADE ALIS IRSALIYESI (012420)"
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis : Return "IHRAC KAYITLI MAL IADE CIKIS IRSALIYESI (012360)"
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis : Return "IHRAC KAYITLI MAL SATIS IRSALIYESI (012170)"
            Case typEvrakTuru.Irsaliye_Ithalat : Return "ITHALAT IRSALIYESI (012265)"
            Case typEvrakTuru.Irsaliye_KonsinyeAlis : Return "KONSINYE ALIS IRSALIYESI (012230)"
            Case typEvrakTuru.Irsaliye_KonsinyeIadeAlis : Return "KONSINYE IADE ALIS IRSALIYESI (012430)"
            Case typEvrakTuru.Irsaliye_KonsinyeIadeCikis : Return "KONSINYE IADE CIKIS IRSALIYESI (012330)"
            Case typEvrakTuru.Irsaliye_KonsinyeSevk : Return "KONSINYE SEVK IRSALIYESI (012130)"
            Case typEvrakTuru.Irsaliye_PerakendeAlis : Return "PERAKENDE ALIS IRSALIYESI (012220)"
            Case typEvrakTuru.Irsaliye_PerakendeIadeAlis : Return "PERAKENDE IADE ALIS IRSALIYESI (012420)"
            Case typEvrakTuru.Irsaliye_PerakendeIadeCikis : Return "PERAKENDE IADE CIKIS IRSALIYESI (012320)"
            Case typEvrakTuru.Irsaliye_PerakendeSatis : Return "PERAKENDE SATIS IRSALIYESI (012120)"
            Case typEvrakTuru.Irsaliye_ToptanAlis : Return "TOPTAN ALIS IRSALIYESI (012210)"
            Case typEvrakTuru.Irsaliye_ToptanIadeAlis : Return "TOPTAN IADE ALIS IRSALIYESI (012410)"
            Case typEvrakTuru.Irsaliye_ToptanIadeCikis : Return "TOPTAN IADE CIKIS IRSALIYESI (012310)"
            Case typEvrakTuru.Irsaliye_ToptanSatis : Return "TOPTAN SATIS IRSALIYESI (012110)"
            Case typEvrakTuru.Irsaliye_TopluIadeCikis : Return "TOPLU IADE CIKIS IRSALIYESI"

            Case typEvrakTuru.Sayim_Sayim : Return "SAYIM FISI (012800)"

            Case typEvrakTuru.Siparis_NormalAlinanSiparisFisi : Return "NORMAL ALINAN SIPARISI FISI (031110)"
            Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi : Return "PROFORMA MAL KABUL VERILEN SIPARIS FISI (022600)"
            Case typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi : Return "NORMAL MAL KABUL VERILEN SIPARIS FISI (022200)"
            Case typEvrakTuru.Siparis_IhracatAlinanSiparisFisi : Return "IHRACAT ALINAN SIPARIS FISI (031170)"

            Case typEvrakTuru.Masraf_Masraf : Return "MASRAF FISI"
            Case typEvrakTuru.Masraf_Masraf : Return "HIZMET SATIS SOZLESMESI"
            Case typEvrakTuru.Hizmet_AlisSozlesmesi : Return "HIZMET ALIS SOZLESMESI"

            Case typEvrakTuru.Tahsilat_Tahsilat : Return "TAHSILAT MAKBUZU (042110)"

            Case typEvrakTuru.EtiketBasimi : Return "ETIKET BASIMI"

            Case typEvrakTuru.IsEmirleri_UrunGirisFisi : Return "URUN GIRIS FISI (233210)"
            Case typEvrakTuru.IsEmirleri_UretimeCikisFisi : Return "URETIME CIKIS FISI (233110)"

            Case typEvrakTuru.Irsaliye_KonsinyeAlis : Return "KONSINYE ALIS (012230)"
            Case typEvrakTuru.Fatura_AcikIhracat : Return "ACIK IHRACAT FATURASI (061100)"

        End Select
    End Function
    ''' <summary>
    ''' Short names of the same types, used by GetEvrakTuru_SIPARISLER_ACIKLAMA and
    ''' GetEvrakTuru_CARI_HESAP_HAREKET for lists. EtiketBasimi and Irsaliye_TopluIadeCikis have no
    ''' Case here and return Nothing, as does any type added later without a Case. The first-match
    ''' rule of Select Case applies to values listed twice.
    ''' </summary>
    Public Function GetEvrakTuruKisa(ByVal EvrakTuru As typEvrakTuru) As String
        Select Case EvrakTuru
            Case typEvrakTuru.Fatura_AcikToptanSatis : Return "ACK TOP.SAT.FAT."
            Case typEvrakTuru.Fatura_AcikPerakendeSatis : Return "ACK PER.SAT.FAT."
            Case typEvrakTuru.Fatura_AcikHizmetSatis : Return "ACK HIZ.SAT.FAT."
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis : Return "ACK IHRAC KAY.MAL.SAT.FAT."
            Case typEvrakTuru.Fatura_KapaliToptanSatis : Return "KAP.TOP.SAT.FAT."
            Case typEvrakTuru.Fatura_KapaliPerakendeSatis : Return "KAP.PER.SAT.FAT."
            Case typEvrakTuru.Fatura_KapaliHizmetSatis : Return "KAP.HIZ.SAT.FAT."
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis : Return "KAP.IHRAC KAY.MAL.SAT.FAT."

            Case typEvrakTuru.Fatura_AcikToptanSatisIade : Return "ACK TOP.SAT.IADE FAT."
            Case typEvrakTuru.Fatura_AcikPerakendeSatisIade : Return "ACK PER.SAT.IADE FAT."
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade : Return "ACK.IHR.MAL SAT.IAD.FAT"
            Case typEvrakTuru.Fatura_KapaliToptanSatisIade : Return "KAP.TOP.SAT.IADE FAT."
            Case typEvrakTuru.Fatura_KapaliPerakendeSatisIade : Return "KAP.PER.SAT.IADE FAT."
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade : Return "KAP.IHR.MAL SAT.IAD.FAT"

            Case typEvrakTuru.Fatura_AcikToptanIadeAlis : Return "ACK TOP.IADE ALS.FAT."
            Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis : Return "ACK PER.IADE ALS.FAT."
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis : Return "ACK.IHR.KAY.MAL IADE ALS.FAT."
            Case typEvrakTuru.Fatura_KapaliToptanIadeAlis : Return "KAP.TOP.IADE ALS.FAT."
            Case typEvrakTuru.Fatura_KapaliPerakendeIadeAlis : Return "KAP.PER.IADE ALS.FAT."
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis : Return "KAP.IHR.KAY.MAL IADE ALS.FAT."

            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi : Return "DEP. ARASI SEVK FISI"
            Case typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi : Return "DEP. ARASI SIP. FISI"
            Case typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi : Return "DEP. ARASI SAT. FISI"
            Case typEvrakTuru.AmbarFisi_StokVirmanFisi : Return "STOK VİRMAN FİSİ"
            Case typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi : Return "SARF ÇIKIŞ A.F."

            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis : Return "IHRAC K.MAL ALIS IRS."
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis : Return "IHRAC K.MAL IADE ALIS IRS."
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis : Return "IHRAC K.MAL IADE CIK. IRS."
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis : Return "IHRAC K.MAL SAT. IRS."
            Case typEvrakTuru.Irsaliye_Ithalat : Return "ITHALAT IRS."
            Case typEvrakTuru.Irsaliye_KonsinyeAlis : Return "KON. ALIS IRS."
            Case typEvrakTuru.Irsaliye_KonsinyeIadeAlis : Return "KON. IADE ALIS IRS."
            Case typEvrakTuru.Irsaliye_KonsinyeIadeCikis : Return "KON. IADE CIK. IRS."
            Case typEvrakTuru.Irsaliye_KonsinyeSevk : Return "KON. SEVK IRS."
            Case typEvrakTuru.Irsaliye_PerakendeAlis : Return "PER. ALIS IRS."
            Case typEvrakTuru.Irsaliye_PerakendeIadeAlis : Return "PER. IADE ALIS IRS."
            Case typEvrakTuru.Irsaliye_PerakendeIadeCikis : Return "PER. IADE CIK. IRS."
            Case typEvrakTuru.Irsaliye_PerakendeSatis : Return "PER. Sat. IRS."
            Case typEvrakTuru.Irsaliye_ToptanAlis : Return "TOP. ALIS IRS."
            Case typEvrakTuru.Irsaliye_ToptanIadeAlis : Return "TOP. IADE ALIS IRS."
            Case typEvrakTuru.Irsaliye_ToptanIadeCikis : Return "TOP. IADE CIK. IRS."
            Case typEvrakTuru.Irsaliye_ToptanSatis : Return "TOP. SAT. IRS."

            Case typEvrakTuru.Sayim_Sayim : Return "SAYIM"

            Case typEvrakTuru.Siparis_NormalAlinanSiparisFisi : Return "NORMAL ALINAN SIPARIS FISI"
            Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi : Return "PRF.MAL KBL.SIP.FISI"
            Case typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi : Return "NRM.MAL KBL.VER.SIP.FISI"
            Case typEvrakTuru.Siparis_IhracatAlinanSiparisFisi : Return "IHR. ALINAN SIP.FISI"

            Case typEvrakTuru.Masraf_Masraf : Return "MASRAF FISI"
            Case typEvrakTuru.Masraf_Masraf : Return "HIZMET SATIS SOZ."
            Case typEvrakTuru.Hizmet_AlisSozlesmesi : Return "HIZ. ALIS SOZ."

            Case typEvrakTuru.Tahsilat_Tahsilat : Return "TAHSILAT MAKBUZU"

            Case typEvrakTuru.IsEmirleri_UretimeCikisFisi : Return "URETIME CIKIS FISI"
            Case typEvrakTuru.IsEmirleri_UrunGirisFisi : Return "URUN GIRIS FISI"

            Case typEvrakTuru.Irsaliye_KonsinyeAlis : Return "KONSINYE ALIS"
            Case typEvrakTuru.Fatura_AcikIhracat : Return "ACK.IHR.FAT."
        End Select
    End Function
    ''' <summary>
    ''' True only for the ten Perakende invoice and waybill types listed, whether sale, sales return
    ''' or return purchase; every other value, including members added to the enum later, gives
    ''' False.
    ''' </summary>
    Public Function EvrakTuruPerakendeMi(ByVal EvrakTuru As typEvrakTuru) As Boolean
        Select Case EvrakTuru
            Case typEvrakTuru.Fatura_AcikPerakendeSatis, typEvrakTuru.Fatura_KapaliPerakendeSatis, _
            typEvrakTuru.Fatura_AcikPerakendeSatisIade, typEvrakTuru.Fatura_AcikPerakendeIadeAlis, _
            typEvrakTuru.Fatura_KapaliPerakendeIadeAlis, typEvrakTuru.Fatura_KapaliPerakendeSatisIade, _
            typEvrakTuru.Irsaliye_PerakendeAlis, typEvrakTuru.Irsaliye_PerakendeIadeAlis, typEvrakTuru.Irsaliye_PerakendeIadeCikis, _
            typEvrakTuru.Irsaliye_PerakendeSatis
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Writes onto c the numeric fields that identify a document type in CARI_HESAP_HAREKETLERI and
    ''' returns c. A type without a Case returns c as given, so non-invoice types keep whatever the
    ''' caller set. GetEvrakTuru_CARI_HESAP_HAREKET and GetEvrakTuru_typEvrakTuru read these same
    ''' tuples back, so a change here must be made there too or the movement will no longer be
    ''' recognised.
    ''' </summary>
    Public Function Sekille_CARI_HESAP_HAREKETLERI(ByVal EvrakTuru As typEvrakTuru, ByVal c As clsCARI_HESAP_HAREKETLERI) As clsCARI_HESAP_HAREKETLERI
        ' tabloyu sekillendirir
        Select Case EvrakTuru
            ' The cases follow one pattern: sales and sales returns use cha_tip 0 and
            ' cha_evrak_tip 63, return purchases cha_tip 1 and cha_evrak_tip 0; Acik types have
            ' cha_cari_cins 0 and cha_tpoz 0, Kapali types 4 and 1; cha_normal_Iade is 1 for every
            ' return; cha_cinsi with cha_ticaret_turu is 6/0 for Toptan, 7/1 for Perakende, 13/2
            ' for IhracKayitliMal and 29/3 for AcikIhracat. cha_kasa_hizmet is 0 throughout.
            Case typEvrakTuru.Fatura_AcikToptanSatis
                c.cha_tip = 0
                c.cha_cinsi = 6
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 0
                c.cha_tpoz = 0
            Case typEvrakTuru.Fatura_AcikIhracat
                c.cha_tip = 0
                c.cha_cinsi = 29
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 3
                c.cha_tpoz = 0
            Case typEvrakTuru.Fatura_AcikToptanSatisIade
                c.cha_tip = 0
                c.cha_cinsi = 6
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 0
                c.cha_tpoz = 0

            Case typEvrakTuru.Fatura_AcikPerakendeSatis
                c.cha_tip = 0
                c.cha_cinsi = 7
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 1
                c.cha_tpoz = 0
            Case typEvrakTuru.Fatura_AcikPerakendeSatisIade
                c.cha_tip = 0
                c.cha_cinsi = 7
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 1
                c.cha_tpoz = 0

            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
                c.cha_tip = 0
                c.cha_cinsi = 13
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 2
                c.cha_tpoz = 0

            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade
                c.cha_tip = 0
                c.cha_cinsi = 13
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 2
                c.cha_tpoz = 0

            ' From here the Kapali variants: the same cha_cinsi and cha_ticaret_turu as their Acik
            ' pairs, with cha_cari_cins 4 and cha_tpoz 1; GetCariTahsilatQuery selects its invoice
            ' rows by exactly these two values.
            Case typEvrakTuru.Fatura_KapaliToptanSatis
                c.cha_tip = 0
                c.cha_cinsi = 6
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 0
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliToptanSatisIade
                c.cha_tip = 0
                c.cha_cinsi = 6
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 0
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliPerakendeSatis
                c.cha_tip = 0
                c.cha_cinsi = 7
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 1
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliPerakendeSatisIade
                c.cha_tip = 0
                c.cha_cinsi = 7
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 1
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis
                c.cha_tip = 0
                c.cha_cinsi = 13
                c.cha_normal_Iade = 0
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 2
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade
                c.cha_tip = 0
                c.cha_cinsi = 13
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 63
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 2
                c.cha_tpoz = 1

            ' Return purchases: cha_tip 1 and cha_evrak_tip 0, always with cha_normal_Iade 1; Acik
            ' and Kapali again differ only in cha_cari_cins and cha_tpoz.
            Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis
                c.cha_tip = 1
                c.cha_cinsi = 7
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 0
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 1
                c.cha_tpoz = 0

            Case typEvrakTuru.Fatura_AcikToptanIadeAlis
                c.cha_tip = 1
                c.cha_cinsi = 6
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 0
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 0
                c.cha_tpoz = 0

            Case typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
                c.cha_tip = 1
                c.cha_cinsi = 13
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 0
                c.cha_cari_cins = 0
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 2
                c.cha_tpoz = 0

            Case typEvrakTuru.Fatura_KapaliPerakendeIadeAlis
                c.cha_tip = 1
                c.cha_cinsi = 7
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 0
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 1
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliToptanIadeAlis
                c.cha_tip = 1
                c.cha_cinsi = 6
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 0
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 0
                c.cha_tpoz = 1

            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis
                c.cha_tip = 1
                c.cha_cinsi = 13
                c.cha_normal_Iade = 1
                c.cha_evrak_tip = 0
                c.cha_cari_cins = 4
                c.cha_kasa_hizmet = 0
                c.cha_ticaret_turu = 2
                c.cha_tpoz = 1
        End Select
        Return c
    End Function
    ''' <summary>
    ''' Same for STOK_HAREKETLERI lines: sets sth_tip, sth_cins, sth_normal_iade, sth_evraktip and,
    ''' except for the warehouse slips, sth_disticaret_turu, then returns c; a type without a Case
    ''' returns c as given. sth_tip is 1 for sales, IadeCikis waybills, consumption and production
    ''' issue, 0 for purchases, return purchases and product receipt, and 2 for the two
    ''' inter-warehouse slips. GetEvrakTuru_STOK_HAREKET reads these tuples back.
    ''' </summary>
    Public Function Sekille_STOK_HAREKETLERI(ByVal EvrakTuru As typEvrakTuru, ByVal c As clsSTOK_HAREKETLERI) As clsSTOK_HAREKETLERI
        ' tabloyu sekillendirir
        Select Case EvrakTuru
            ' Invoice lines use sth_evraktip 4 for sales and sales returns; sth_cins and
            ' sth_disticaret_turu are 0/0 for Toptan, 1/1 for Perakende, 2/2 for IhracKayitliMal
            ' and 12/3 for AcikIhracat. Acik and Kapali get identical values here, as only the
            ' customer movement tells them apart.
            Case typEvrakTuru.Fatura_AcikToptanSatis
                c.sth_tip = 1
                c.sth_cins = 0
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Fatura_AcikIhracat
                c.sth_tip = 1
                c.sth_cins = 12
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 3
            Case typEvrakTuru.Fatura_AcikToptanSatisIade
                c.sth_tip = 1
                c.sth_cins = 0
                c.sth_normal_iade = 1
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Fatura_AcikPerakendeSatis
                c.sth_tip = 1
                c.sth_cins = 1
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Fatura_AcikPerakendeSatisIade
                c.sth_tip = 1
                c.sth_cins = 1
                c.sth_normal_iade = 1
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
                c.sth_tip = 1
                c.sth_cins = 2
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade
                c.sth_tip = 1
                c.sth_cins = 2
                c.sth_normal_iade = 1
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Fatura_KapaliToptanSatis
                c.sth_tip = 1
                c.sth_cins = 0
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Fatura_KapaliToptanSatisIade
                c.sth_tip = 1
                c.sth_cins = 0
                c.sth_normal_iade = 1
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Fatura_KapaliPerakendeSatis
                c.sth_tip = 1
                c.sth_cins = 1
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Fatura_KapaliPerakendeSatisIade
                c.sth_tip = 1
                c.sth_cins = 1
                c.sth_normal_iade = 1
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis
                c.sth_tip = 1
                c.sth_cins = 2
                c.sth_normal_iade = 0
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade
                c.sth_tip = 1
                c.sth_cins = 2
                c.sth_normal_iade = 1
                c.sth_evraktip = 4
                c.sth_disticaret_turu = 2
            ' The warehouse slip cases leave sth_disticaret_turu as it was, and StokVirmanFisi
            ' also leaves sth_tip; GetEvrakTuru_STOK_HAREKET leaves the same fields out of its
            ' tests for these types.
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
                c.sth_tip = 2
                c.sth_cins = 6
                c.sth_normal_iade = 0
                c.sth_evraktip = 2
            Case typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi
                c.sth_tip = 1
                c.sth_cins = 5
                c.sth_normal_iade = 0
                c.sth_evraktip = 0
            Case typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi
                c.sth_tip = 2
                c.sth_cins = 6
                c.sth_normal_iade = 0
                c.sth_evraktip = 15
            Case typEvrakTuru.AmbarFisi_StokVirmanFisi
                c.sth_cins = 3
                c.sth_normal_iade = 0
                c.sth_evraktip = 6
            ' Waybills: sth_evraktip 1 for sales and IadeCikis, 13 for purchases and IadeAlis;
            ' sth_normal_iade 1 marks the return ones, and sth_cins/sth_disticaret_turu follow the
            ' same 0/1/2 pairing as the invoices.
            Case typEvrakTuru.Irsaliye_ToptanSatis
                c.sth_tip = 1
                c.sth_cins = 0
                c.sth_normal_iade = 0
                c.sth_evraktip = 1
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Irsaliye_PerakendeSatis
                c.sth_tip = 1
                c.sth_cins = 1
                c.sth_normal_iade = 0
                c.sth_evraktip = 1
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis
                c.sth_tip = 1
                c.sth_cins = 2
                c.sth_normal_iade = 0
                c.sth_evraktip = 1
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Irsaliye_ToptanIadeAlis
                c.sth_tip = 0
                c.sth_cins = 0
                c.sth_normal_iade = 1
                c.sth_evraktip = 13
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Irsaliye_PerakendeIadeAlis
                c.sth_tip = 0
                c.sth_cins = 1
                c.sth_normal_iade = 1
                c.sth_evraktip = 13
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis
                c.sth_tip = 0
                c.sth_cins = 2
                c.sth_normal_iade = 1
                c.sth_evraktip = 13
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Irsaliye_ToptanAlis
                c.sth_tip = 0
                c.sth_cins = 0
                c.sth_normal_iade = 0
                c.sth_evraktip = 13
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Irsaliye_PerakendeAlis
                c.sth_tip = 0
                c.sth_cins = 1
                c.sth_normal_iade = 0
                c.sth_evraktip = 13
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis
                c.sth_tip = 0
                c.sth_cins = 2
                c.sth_normal_iade = 0
                c.sth_evraktip = 13
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Irsaliye_ToptanIadeCikis
                c.sth_tip = 1
                c.sth_cins = 0
                c.sth_normal_iade = 1
                c.sth_evraktip = 1
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Irsaliye_PerakendeIadeCikis
                c.sth_tip = 1
                c.sth_cins = 1
                c.sth_normal_iade = 1
                c.sth_evraktip = 1
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
                c.sth_tip = 1
                c.sth_cins = 2
                c.sth_normal_iade = 1
                c.sth_evraktip = 1
                c.sth_disticaret_turu = 2
            ' Return-purchase invoices use sth_evraktip 3 and sth_tip 0, Acik and Kapali again
            ' with the same values.
            Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis
                c.sth_tip = 0
                c.sth_cins = 1
                c.sth_normal_iade = 1
                c.sth_evraktip = 3
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Fatura_AcikToptanIadeAlis
                c.sth_tip = 0
                c.sth_cins = 0
                c.sth_normal_iade = 1
                c.sth_evraktip = 3
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
                c.sth_tip = 0
                c.sth_cins = 2
                c.sth_normal_iade = 1
                c.sth_evraktip = 3
                c.sth_disticaret_turu = 2
            Case typEvrakTuru.Fatura_KapaliPerakendeIadeAlis
                c.sth_tip = 0
                c.sth_cins = 1
                c.sth_normal_iade = 1
                c.sth_evraktip = 3
                c.sth_disticaret_turu = 1
            Case typEvrakTuru.Fatura_KapaliToptanIadeAlis
                c.sth_tip = 0
                c.sth_cins = 0
                c.sth_normal_iade = 1
                c.sth_evraktip = 3
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis
                c.sth_tip = 0
                c.sth_cins = 2
                c.sth_normal_iade = 1
                c.sth_evraktip = 3
                c.sth_disticaret_turu = 2
            ' Production lines share sth_cins 7 and differ by sth_tip and sth_evraktip, which are
            ' the fields GetEvrakTuru_STOK_HAREKET tests for them besides sth_cins.
            Case typEvrakTuru.IsEmirleri_UrunGirisFisi
                c.sth_tip = 0
                c.sth_cins = 7
                c.sth_normal_iade = 0
                c.sth_evraktip = 12
                c.sth_disticaret_turu = 0
            Case typEvrakTuru.IsEmirleri_UretimeCikisFisi
                c.sth_tip = 1
                c.sth_cins = 7
                c.sth_normal_iade = 0
                c.sth_evraktip = 0
                c.sth_disticaret_turu = 0
        End Select
        Return c
    End Function
    ''' <summary>
    ''' Sets sip_tip and sip_cins for the three order types and returns c:
    ''' Siparis_NormalAlinanSiparisFisi 0/0, Siparis_NormalMalKabulVerilenSiparisFisi 1/0, and
    ''' Siparis_IhracatAlinanSiparisFisi 0/3, which also sets both tax flags to 1.
    ''' GetEvrakTuru_SIPARISLER reads the same pairs back; the proforma type is handled by
    ''' Sekille_PROFORMA_SIPARISLER instead.
    ''' </summary>
    Public Function Sekille_SIPARISLER(ByVal EvrakTuru As typEvrakTuru, ByVal c As clsSIPARISLER) As clsSIPARISLER
        ' tabloyu sekillendirir
        Select Case EvrakTuru
            Case typEvrakTuru.Siparis_NormalAlinanSiparisFisi
                c.sip_tip = 0
                c.sip_cins = 0
            Case typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi
                c.sip_tip = 1
                c.sip_cins = 0
            Case typEvrakTuru.Siparis_IhracatAlinanSiparisFisi
                c.sip_tip = 0
                c.sip_cins = 3
                c.sip_vergisiz_fl = 1
                c.sip_OtvVergisiz_Fl = 1
        End Select
        Return c
    End Function
    ''' <summary>
    ''' Only kon_tip is touched, set to 0 for Irsaliye_KonsinyeAlis and Irsaliye_KonsinyeSevk; every
    ''' other type, Irsaliye_KonsinyeIadeAlis included, returns c unchanged.
    ''' </summary>
    Public Function Sekille_KONSINYE_HAREKETLERI(ByVal EvrakTuru As typEvrakTuru, ByVal c As clsKONSINYE_HAREKETLERI) As clsKONSINYE_HAREKETLERI
        ' tabloyu sekillendirir
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_KonsinyeAlis
                c.kon_tip = 0
            Case typEvrakTuru.Irsaliye_KonsinyeIadeAlis

            Case typEvrakTuru.Irsaliye_KonsinyeSevk
                c.kon_tip = 0
        End Select
        Return c
    End Function
    ''' <summary>
    ''' Sets pro_tipi 1 and pro_cinsi 2 for the single proforma type; any other value returns c
    ''' unchanged.
    ''' </summary>
    Public Function Sekille_PROFORMA_SIPARISLER(ByVal EvrakTuru As typEvrakTuru, ByVal c As clsPROFORMA_SIPARISLER) As clsPROFORMA_SIPARISLER
        ' tabloyu sekillendirir
        Select Case EvrakTuru
            Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi
                c.pro_tipi = 1
                c.pro_cinsi = 2
        End Select
        Return c
    End Function

    ''' <summary>
    ''' True for the listed sales, IadeCikis, consignment-out and warehouse-slip types, False
    ''' otherwise. AmbarFisi_DepolarArasiSevkFisi appears both here and in EvrakTuruStokGirisMi, so
    ''' a caller that tests both gets True from each.
    ''' </summary>
    Public Function EvrakTuruCikisMi(ByVal EvrakTuru As typEvrakTuru) As Boolean
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_IhracKayitliMalSatis : Return True
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_KonsinyeIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_KonsinyeSevk : Return True
            Case typEvrakTuru.Irsaliye_PerakendeIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_ToptanIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_ToptanSatis : Return True
            Case typEvrakTuru.Fatura_AcikPerakendeSatis : Return True
            Case typEvrakTuru.Fatura_AcikToptanSatis : Return True
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatis : Return True
            Case typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis : Return True
            Case typEvrakTuru.Fatura_KapaliPerakendeSatis : Return True
            Case typEvrakTuru.Fatura_KapaliToptanSatis : Return True
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi : Return True
            Case typEvrakTuru.AmbarFisi_DepolarArasiSiparisFisi : Return True
            Case typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi : Return True
            Case typEvrakTuru.Fatura_AcikIhracat : Return True
            Case Else
                Return False
        End Select

    End Function
    ''' <summary>
    ''' True for the purchase and IadeCikis waybills, the three Acik sales-return invoices, the Acik
    ''' Toptan and Perakende return-purchase invoices and the inter-warehouse transfer slip. The
    ''' Kapali return invoices and Fatura_AcikIhracKayitliMalIadeAlis are not listed and give False.
    ''' </summary>
    Public Function EvrakTuruStokGirisMi(ByVal EvrakTuru As typEvrakTuru) As Boolean
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis : Return True
            Case typEvrakTuru.Irsaliye_PerakendeAlis : Return True
            Case typEvrakTuru.Irsaliye_ToptanAlis : Return True
            Case typEvrakTuru.Irsaliye_PerakendeIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_ToptanIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis : Return True
            Case typEvrakTuru.Fatura_AcikPerakendeSatisIade : Return True
            Case typEvrakTuru.Fatura_AcikToptanSatisIade : Return True
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade : Return True
            Case typEvrakTuru.Fatura_AcikToptanIadeAlis : Return True
            Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis : Return True
            Case typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi : Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' The same set as EvrakTuruStokGirisMi without the transfer slip, plus
    ''' Siparis_ProformaMalKabulVerilenSiparisFisi and Siparis_NormalMalKabulVerilenSiparisFisi;
    ''' every other value gives False.
    ''' </summary>
    Public Function EvrakTuruAlisMi(ByVal EvrakTuru As typEvrakTuru) As Boolean
        Select Case EvrakTuru
            Case typEvrakTuru.Irsaliye_IhracKayitliMalAlis : Return True
            Case typEvrakTuru.Irsaliye_PerakendeAlis : Return True
            Case typEvrakTuru.Irsaliye_ToptanAlis : Return True
            Case typEvrakTuru.Irsaliye_PerakendeIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_ToptanIadeCikis : Return True
            Case typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis : Return True
            Case typEvrakTuru.Fatura_AcikPerakendeSatisIade : Return True
            Case typEvrakTuru.Fatura_AcikToptanSatisIade : Return True
            Case typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade : Return True
            Case typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi : Return True
            Case typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi : Return True
            Case typEvrakTuru.Fatura_AcikToptanIadeAlis : Return True
            Case typEvrakTuru.Fatura_AcikPerakendeIadeAlis : Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Reads a stock line's type tuple back into a document type. Each If tests one tuple and, when
    ''' it matches, overwrites et, so nothing stops at the first match and the last matching line
    ''' decides. No match returns the enum's zero value. Example: (1, 0, 0, 1) matches only the
    ''' first line and gives Irsaliye_ToptanSatis.
    ''' </summary>
    Public Function GetEvrakTuru_STOK_HAREKET(ByVal sth_tip As Int64, ByVal sth_cins As Int64, ByVal sth_normal_iade As Int64, ByVal sth_evraktip As Int64, Optional ByVal sth_disticaret_turu As Integer = -1) As typEvrakTuru
        Dim rec As New clsSTOK_HAREKETLERI(False, False, "STOK_HAREKETLERI")
        Dim et As typEvrakTuru
        If sth_tip = 1 And sth_cins = 0 And sth_normal_iade = 0 And sth_evraktip = 1 Then et = typEvrakTuru.Irsaliye_ToptanSatis
        If sth_tip = 1 And sth_cins = 1 And sth_normal_iade = 0 And sth_evraktip = 1 Then et = typEvrakTuru.Irsaliye_PerakendeSatis
        If sth_tip = 1 And sth_cins = 2 And sth_normal_iade = 0 And sth_evraktip = 1 Then et = typEvrakTuru.Irsaliye_IhracKayitliMalSatis
        If sth_tip = 0 And sth_cins = 0 And sth_normal_iade = 1 And sth_evraktip = 13 Then et = typEvrakTuru.Irsaliye_ToptanIadeAlis
        If sth_tip = 0 And sth_cins = 1 And sth_normal_iade = 1 And sth_evraktip = 13 Then et = typEvrakTuru.Irsaliye_PerakendeIadeAlis
        If sth_tip = 0 And sth_cins = 2 And sth_normal_iade = 1 And sth_evraktip = 13 Then et = typEvrakTuru.Irsaliye_IhracKayitliMalIadeAlis
        If sth_tip = 0 And sth_cins = 0 And sth_normal_iade = 0 And sth_evraktip = 13 Then et = typEvrakTuru.Irsaliye_ToptanAlis
        If sth_tip = 0 And sth_cins = 1 And sth_normal_iade = 0 And sth_evraktip = 13 Then et = typEvrakTuru.Irsaliye_PerakendeAlis
        If sth_tip = 0 And sth_cins = 2 And sth_normal_iade = 0 And sth_evraktip = 13 Then et = typEvrakTuru.Irsaliye_IhracKayitliMalAlis
        If sth_tip = 1 And sth_cins = 0 And sth_normal_iade = 1 And sth_evraktip = 1 Then et = typEvrakTuru.Irsaliye_ToptanIadeCikis
        If sth_tip = 1 And sth_cins = 1 And sth_normal_iade = 1 And sth_evraktip = 1 Then et = typEvrakTuru.Irsaliye_PerakendeIadeCikis
        If sth_tip = 1 And sth_cins = 2 And sth_normal_iade = 1 And sth_evraktip = 1 Then et = typEvrakTuru.Irsaliye_IhracKayitliMalIadeCikis
        If sth_tip = 2 And sth_cins = 6 And sth_normal_iade = 0 And sth_evraktip = 15 Then et = typEvrakTuru.AmbarFisi_DepolarArasiSatisFisi
        If sth_tip = 2 And sth_cins = 6 And sth_normal_iade = 0 And sth_evraktip = 2 Then et = typEvrakTuru.AmbarFisi_DepolarArasiSevkFisi
        If sth_cins = 3 And sth_normal_iade = 0 And sth_evraktip = 6 Then et = typEvrakTuru.AmbarFisi_StokVirmanFisi
        If sth_tip = 1 And sth_cins = 5 And sth_normal_iade = 0 And sth_evraktip = 0 Then et = typEvrakTuru.AmbarFisi_SarfCikisAmbarFisi
        ' The production tests leave sth_normal_iade out as well, so either value matches.
        If sth_tip = 0 And sth_cins = 7 And sth_evraktip = 12 Then et = typEvrakTuru.IsEmirleri_UrunGirisFisi
        If sth_tip = 1 And sth_cins = 7 And sth_evraktip = 0 Then et = typEvrakTuru.IsEmirleri_UretimeCikisFisi

        ' The invoice tests also need sth_disticaret_turu; when a caller leaves the optional
        ' argument at -1, as GetGunSonuQuery does, none of these five lines can match.
        If sth_tip = 1 And sth_cins = 0 And sth_normal_iade = 0 And sth_evraktip = 4 And sth_disticaret_turu = 0 Then et = typEvrakTuru.Fatura_AcikToptanSatis
        If sth_tip = 1 And sth_cins = 1 And sth_normal_iade = 0 And sth_evraktip = 4 And sth_disticaret_turu = 1 Then et = typEvrakTuru.Fatura_AcikPerakendeSatis
        If sth_tip = 1 And sth_cins = 0 And sth_normal_iade = 0 And sth_evraktip = 4 And sth_disticaret_turu = 0 Then et = typEvrakTuru.Fatura_KapaliToptanSatis
        If sth_tip = 1 And sth_cins = 1 And sth_normal_iade = 0 And sth_evraktip = 4 And sth_disticaret_turu = 1 Then et = typEvrakTuru.Fatura_KapaliPerakendeSatis
        If sth_tip = 1 And sth_cins = 12 And sth_normal_iade = 0 And sth_evraktip = 4 And sth_disticaret_turu = 3 Then et = typEvrakTuru.Fatura_AcikIhracat
        Return et
    End Function
    ''' <summary>
    ''' Maps the pairs Sekille_SIPARISLER writes back to order types; any other pair returns the
    ''' enum's zero value.
    ''' </summary>
    Public Function GetEvrakTuru_SIPARISLER(ByVal sip_tip As Int64, ByVal sip_cins As Int64) As typEvrakTuru
        Dim et As typEvrakTuru
        If sip_tip = 0 And sip_cins = 0 Then et = typEvrakTuru.Siparis_NormalAlinanSiparisFisi
        If sip_tip = 1 And sip_cins = 0 Then et = typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi
        If sip_tip = 0 And sip_cins = 3 Then et = typEvrakTuru.Siparis_IhracatAlinanSiparisFisi

        Return et
    End Function
    ''' <summary>
    ''' Same test, returning GetEvrakTuruKisa's short name instead; an unknown pair returns Nothing.
    ''' </summary>
    Public Function GetEvrakTuru_SIPARISLER_ACIKLAMA(ByVal sip_tip As Int64, ByVal sip_cins As Int64) As String
        Dim et As String

        If sip_tip = 0 And sip_cins = 0 Then et = GetEvrakTuruKisa(typEvrakTuru.Siparis_NormalAlinanSiparisFisi)
        If sip_tip = 1 And sip_cins = 0 Then et = GetEvrakTuruKisa(typEvrakTuru.Siparis_NormalMalKabulVerilenSiparisFisi)
        If sip_tip = 0 And sip_cins = 3 Then et = GetEvrakTuruKisa(typEvrakTuru.Siparis_IhracatAlinanSiparisFisi)

        Return et
    End Function
    ''' <summary>
    ''' Short name of a customer movement from the tuple Sekille_CARI_HESAP_HAREKETLERI writes. Each
    ''' block returns at its match, and no two blocks accept the same tuple, so their order does not
    ''' change the result. Tuples of other movements, such as collections, match no block and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function GetEvrakTuru_CARI_HESAP_HAREKET(ByVal cha_tip As Int64, ByVal cha_cinsi As Int64, ByVal cha_normal_Iade As Int64, ByVal cha_evrak_tip As Int64, ByVal cha_cari_cins As Int64) As String
        Dim CARI_HESAP_HAREKET As String


        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 6 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikToptanSatis)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 6 And cha_normal_Iade = 1 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikToptanSatisIade)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 7 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikPerakendeSatis)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 7 And cha_normal_Iade = 1 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikPerakendeSatisIade)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 13 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikIhracKayitliMalSatis)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 13 And cha_normal_Iade = 1 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikIhracKayitliMalSatisIade)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 6 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliToptanSatis)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 6 And cha_normal_Iade = 1 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliToptanSatisIade)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 7 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliPerakendeSatis)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 7 And cha_normal_Iade = 1 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliPerakendeSatisIade)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 13 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis)
            Return CARI_HESAP_HAREKET
        End If

        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 13 And cha_normal_Iade = 1 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliIhracKayitliMalSatisIade)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 7 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikPerakendeIadeAlis)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 6 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikToptanIadeAlis)
            Return CARI_HESAP_HAREKET

        End If


        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 13 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 4 And cha_tip = 1 And cha_cinsi = 7 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliPerakendeIadeAlis)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 4 And cha_tip = 1 And cha_cinsi = 6 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliToptanIadeAlis)
            Return CARI_HESAP_HAREKET

        End If

        If cha_cari_cins = 4 And cha_tip = 1 And cha_cinsi = 13 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis)
            Return CARI_HESAP_HAREKET

        End If
        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 29 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then
            CARI_HESAP_HAREKET = GetEvrakTuruKisa(typEvrakTuru.Fatura_AcikIhracat)
            Return CARI_HESAP_HAREKET

        End If
    End Function
    ''' <summary>
    ''' Enum form of the lookup above, with last-match-wins If lines like GetEvrakTuru_STOK_HAREKET.
    ''' Sales-return tuples are not among the tests and return the enum's zero value. Collection
    ''' lines are added: cha_tip 1 with cha_evrak_tip 1 and cha_cinsi 0, 1, 2 or 19 all give
    ''' Tahsilat_Tahsilat, the four kinds GetTahsilatQuery prints as Nakit, Çek, Senet and Kredi
    ''' Kartı.
    ''' </summary>
    Public Function GetEvrakTuru_typEvrakTuru(ByVal cha_tip As Int64, ByVal cha_cinsi As Int64, ByVal cha_normal_Iade As Int64, ByVal cha_evrak_tip As Int64, ByVal cha_cari_cins As Int64) As typEvrakTuru
        Dim et As typEvrakTuru
        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 6 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_AcikToptanSatis
        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 7 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_AcikPerakendeSatis
        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 13 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_AcikIhracKayitliMalSatis
        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 6 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_KapaliToptanSatis
        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 7 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_KapaliPerakendeSatis
        If cha_cari_cins = 4 And cha_tip = 0 And cha_cinsi = 13 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_KapaliIhracKayitliMalSatis

        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 7 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then et = typEvrakTuru.Fatura_AcikPerakendeIadeAlis
        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 6 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then et = typEvrakTuru.Fatura_AcikToptanIadeAlis
        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 13 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then et = typEvrakTuru.Fatura_AcikIhracKayitliMalIadeAlis
        If cha_cari_cins = 4 And cha_tip = 1 And cha_cinsi = 7 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then et = typEvrakTuru.Fatura_KapaliPerakendeIadeAlis
        If cha_cari_cins = 4 And cha_tip = 1 And cha_cinsi = 6 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then et = typEvrakTuru.Fatura_KapaliToptanIadeAlis
        If cha_cari_cins = 4 And cha_tip = 1 And cha_cinsi = 13 And cha_normal_Iade = 1 And cha_evrak_tip = 0 Then et = typEvrakTuru.Fatura_KapaliIhracKayitliMalIadeAlis
        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 0 And cha_normal_Iade = 0 And cha_evrak_tip = 1 Then et = typEvrakTuru.Tahsilat_Tahsilat
        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 1 And cha_normal_Iade = 0 And cha_evrak_tip = 1 Then et = typEvrakTuru.Tahsilat_Tahsilat
        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 2 And cha_normal_Iade = 0 And cha_evrak_tip = 1 Then et = typEvrakTuru.Tahsilat_Tahsilat
        If cha_cari_cins = 0 And cha_tip = 1 And cha_cinsi = 19 And cha_normal_Iade = 0 And cha_evrak_tip = 1 Then et = typEvrakTuru.Tahsilat_Tahsilat
        If cha_cari_cins = 0 And cha_tip = 0 And cha_cinsi = 29 And cha_normal_Iade = 0 And cha_evrak_tip = 63 Then et = typEvrakTuru.Fatura_AcikIhracat
        Return et
    End Function

    ''' <summary>
    ''' Proposes the next customer code on the terminal: it takes the largest cari_kod, limited to
    ''' codes that start with sStartCariKod when that is set, and hands it to IncBelgeNo. MAX
    ''' compares text, so '120 010' ranks above '120 009' but '9' would rank above '10'. With no
    ''' code found it starts from sStartCariKod followed by "000", or returns "120 001" when no
    ''' prefix is set. On error it shows a message and returns an empty string.
    ''' </summary>
    Public Function GetNextCariKod_Local() As String
        On Error GoTo L0
        Dim sqlCMD As SqlCeCommand
        Dim rd As SqlCeDataReader
        Dim mFilter As String, mKod As String

        sqlCMD = New SqlCeCommand
        ' The prefix is trimmed and quoted, and % lets LIKE match every code that begins with it;
        ' mFilter starts out Nothing, which & treats as empty text.
        If sStartCariKod <> "" Then mFilter = mFilter & " AND cari_kod Like '" & Replace(sStartCariKod.Trim, "'", "''") & "%' "
        sqlCMD.Connection = dbConnCE
        sqlCMD.CommandText = "SELECT MAX(cari_kod) as MAX_KOD FROM CARI_HESAPLAR WHERE 1=1 " & mFilter
        rd = sqlCMD.ExecuteReader()
        If rd.Read Then
            mKod = IfDBNull(rd.Item("MAX_KOD"), "")
        End If
        rd.Close()
        rd.Dispose()
        sqlCMD.Dispose()
        If mKod = "" Then
            If sStartCariKod <> "" Then
                GetNextCariKod_Local = IncBelgeNo(sStartCariKod & "000", False, False)
            Else
                GetNextCariKod_Local = "120 001"
            End If
            Exit Function
        End If

        GetNextCariKod_Local = IncBelgeNo(mKod, False, False)
        Exit Function

L0:
        If Not rd Is Nothing Then rd.Close()
        GetNextCariKod_Local = ""
        MsgBox("() Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Tells whether a customer code exists by counting CARI_HESAPLAR rows with that code, in the
    ''' local database when bLocal is True and on the server otherwise; the code is trimmed first.
    ''' The server branch opens dbConn when it is closed and, only in that case (bDisconnect),
    ''' closes it again, so a caller that already holds the connection keeps it. If opening fails it
    ''' shows a message and returns False.
    ''' </summary>
    Public Function CariKodVarMi(ByVal bLocal As Boolean, ByVal sCariKod As String) As Boolean
        Dim bDisconnect As Boolean

        CariKodVarMi = False
        If bLocal = True Then
            Dim sqlCMD As SqlCeCommand
            Dim rd As SqlCeDataReader
            sqlCMD = New SqlCeCommand
            sqlCMD.Connection = dbConnCE

            sqlCMD.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(Trim(sCariKod), "'", "''") & "'"
            rd = sqlCMD.ExecuteReader()
            If rd.Read Then
                If IfDBNull(rd.Item("ToplamKayit"), 0) > 0 Then
                    CariKodVarMi = True
                End If
            End If
            rd.Close()
            rd.Dispose()
            sqlCMD.Dispose()
        Else
            Dim rd As SqlClient.SqlDataReader
            Dim sqlCMD As SqlClient.SqlCommand

            sqlCMD = New SqlClient.SqlCommand

            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                    Exit Function
                End If
                bDisconnect = True
            End If
            sqlCMD.Connection = dbConn
            sqlCMD.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(Trim(sCariKod), "'", "''") & "'"
            rd = sqlCMD.ExecuteReader()
            If rd.Read Then
                If IfDBNull(rd.Item("ToplamKayit"), 0) > 0 Then
                    CariKodVarMi = True
                End If
            End If
            rd.Close()
            If bDisconnect = True Then StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Overload for use inside a server transaction: the server query joins trans, so codes
    ''' inserted earlier in the same uncommitted transaction are counted. SendCariToServer relies on
    ''' this while it looks for a free code for a card.
    ''' </summary>
    Public Function CariKodVarMi(ByVal bLocal As Boolean, ByVal sCariKod As String, ByVal trans As SqlClient.SqlTransaction) As Boolean
        Dim bDisconnect As Boolean

        CariKodVarMi = False
        If bLocal = True Then
            Dim sqlCMD As SqlCeCommand
            Dim rd As SqlCeDataReader
            sqlCMD = New SqlCeCommand
            sqlCMD.Connection = dbConnCE

            sqlCMD.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(Trim(sCariKod), "'", "''") & "'"
            rd = sqlCMD.ExecuteReader()
            If rd.Read Then
                If IfDBNull(rd.Item("ToplamKayit"), 0) > 0 Then
                    CariKodVarMi = True
                End If
            End If
            rd.Close()
            rd.Dispose()
            sqlCMD.Dispose()
        Else
            Dim rd As SqlClient.SqlDataReader
            Dim sqlCMD As SqlClient.SqlCommand

            sqlCMD = New SqlClient.SqlCommand

            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                    Exit Function
                End If
                bDisconnect = True
            End If
            sqlCMD.Connection = dbConn
            sqlCMD.Transaction = trans
            sqlCMD.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARI_HESAPLAR WHERE cari_kod = '" & Replace(Trim(sCariKod), "'", "''") & "'"
            rd = sqlCMD.ExecuteReader()
            If rd.Read Then
                If IfDBNull(rd.Item("ToplamKayit"), 0) > 0 Then
                    CariKodVarMi = True
                End If
            End If
            rd.Close()
            If bDisconnect = True Then StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Tells whether a PARTILOT row with this stock code, batch code and lot number exists, in the
    ''' local database or on the server inside trans. Only the stock code is trimmed; the batch code
    ''' is compared as given. ExecuteScalar returns the COUNT directly, and the server branch opens
    ''' and closes dbConn the same way CariKodVarMi does.
    ''' </summary>
    Public Function PartiLotNoVarMi(ByVal bLocal As Boolean, ByVal pl_stokkodu As String, ByVal pl_partikodu As String, ByVal pl_lotno As Int64, ByVal trans As SqlClient.SqlTransaction) As Boolean
        Dim bDisconnect As Boolean

        PartiLotNoVarMi = False
        If bLocal = True Then
            Dim sqlCMD As SqlCeCommand
            Dim rd As SqlCeDataReader
            sqlCMD = New SqlCeCommand
            sqlCMD.Connection = dbConnCE

            sqlCMD.CommandText = "SELECT COUNT(*) as ToplamKayit FROM PARTILOT WHERE pl_stokkodu = '" & Replace(Trim(pl_stokkodu), "'", "''") & "' AND pl_partikodu = '" & Replace(pl_partikodu, "'", "''") & "' AND pl_lotno=" & pl_lotno & ""
            If IfDBNull(sqlCMD.ExecuteScalar, 0) > 0 Then
                PartiLotNoVarMi = True
            End If
            sqlCMD.Dispose()
        Else
            Dim rd As SqlClient.SqlDataReader
            Dim sqlCMD As SqlClient.SqlCommand

            sqlCMD = New SqlClient.SqlCommand

            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", vbInformation)
                    Exit Function
                End If
                bDisconnect = True
            End If
            sqlCMD.Connection = dbConn
            sqlCMD.Transaction = trans
            sqlCMD.CommandText = "SELECT COUNT(*) as ToplamKayit FROM PARTILOT WHERE pl_stokkodu = '" & Replace(Trim(pl_stokkodu), "'", "''") & "' AND pl_partikodu = '" & Replace(pl_partikodu, "'", "''") & "' AND pl_lotno=" & pl_lotno & ""

            If IfDBNull(sqlCMD.ExecuteScalar, 0) > 0 Then
                PartiLotNoVarMi = True
            End If
            sqlCMD.Dispose()
            If bDisconnect = True Then StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Sends customer cards flagged bTransfer 2 or 3 to the server together with their invoice
    ''' address and that address's contact, one server transaction per card, and then sets bTransfer
    ''' 0 on the local rows. A card with 2 is uploaded with RECno 0 under the first code not yet on
    ''' the server; a card with 3 is uploaded as it is. A failure rolls back only the current card,
    ''' shows a message and returns False; cards committed before it stay on the server and stay
    ''' marked locally.
    ''' </summary>
    Public Function SendCariToServer() As Boolean
        On Error GoTo L2
        Dim sqlcmdLocal As SqlCeCommand, sqlcmdLocal2 As SqlCeCommand, sqlcmd As SqlClient.SqlCommand
        Dim bDisconnect As Boolean, cha_RECno As Int64, eskiCariKod As String, trans As SqlClient.SqlTransaction
        Dim cARI_HESAPLAR As clsCARI_HESAPLAR, cARI_HESAP_ADRESLERI As clsCARI_HESAP_ADRESLERI, cARI_HESAP_YETKILILERI As clsCARI_HESAP_YETKILILERI
        Dim rd As SqlCeDataReader, rd2 As SqlCeDataReader
        Dim mAdrRecRef As Int64, mYetRecRef As Int64
        SendCariToServer = False
        sqlcmd = New SqlClient.SqlCommand
        sqlcmdLocal = New SqlCeCommand
        cARI_HESAPLAR = New clsCARI_HESAPLAR(True, False)
        cARI_HESAP_ADRESLERI = New clsCARI_HESAP_ADRESLERI(True, False)
        cARI_HESAP_YETKILILERI = New clsCARI_HESAP_YETKILILERI(True, False)
        bDisconnect = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation)
                Exit Function
            Else
                bDisconnect = True
            End If
        End If
        sqlcmd.Connection = dbConn
        sqlcmdLocal.Connection = dbConnCE
        ' The reader stays open for the whole loop while other local commands run; it only
        ' supplies RECnos, and each card is reloaded by Select_Local into a new object.
        sqlcmdLocal.CommandText = "SELECT cari_RECno FROM CARI_HESAPLAR WHERE (bTransfer = 2 OR bTransfer = 3) "
        rd = sqlcmdLocal.ExecuteReader()
        Do While rd.Read()
            cARI_HESAPLAR = New clsCARI_HESAPLAR(True, False)
            cARI_HESAPLAR.cari_RECno = IfDBNull(rd.Item("cari_RECno"), 0)
            If cARI_HESAPLAR.Select_Local() = True Then
                ' From the first card on, errors go to L1, which rolls back the transaction of the
                ' card being sent.
                On Error GoTo L1
                trans = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)
                sqlcmd.Transaction = trans

                cha_RECno = cARI_HESAPLAR.cari_RECno
                ' The old code is kept because the local address and contact rows still carry it;
                ' the lookups below must use it even after the card has been given a new code.
                eskiCariKod = cARI_HESAPLAR.cari_kod
                If cARI_HESAPLAR.bTransfer = 2 Then
                    cARI_HESAPLAR.cari_RECno = 0
' Example: if the card's code already exists on the server, IncBelgeNo gives the next code and the
' test repeats until CariKodVarMi finds none; as the query runs inside trans, codes this
' transaction has already inserted also count as taken.
Check_Next:
                    If CariKodVarMi(False, cARI_HESAPLAR.cari_kod, trans) = True Then
                        cARI_HESAPLAR.cari_kod = IncBelgeNo(cARI_HESAPLAR.cari_kod, False, False)
                        GoTo Check_Next
                    End If
                    If cARI_HESAPLAR.UploadToServer(trans) = False Then GoTo L1
                End If
                If cARI_HESAPLAR.bTransfer = 3 Then
                    If cARI_HESAPLAR.UploadToServer(trans) = False Then GoTo L1
                End If

                cARI_HESAP_ADRESLERI = New clsCARI_HESAP_ADRESLERI(True, False)
                sqlcmdLocal2 = New SqlCeCommand
                sqlcmdLocal2.Connection = dbConnCE
                ' Only the address whose number is the card's cari_fatura_adres_no is sent; other
                ' addresses of the card are not touched here.
                sqlcmdLocal2.CommandText = "SELECT adr_RECno,adr_adres_no,adr_cari_kod FROM CARI_HESAP_ADRESLERI WHERE adr_cari_kod = '" & Replace(eskiCariKod, "'", "''") & "' AND adr_adres_no = " & cARI_HESAPLAR.cari_fatura_adres_no
                rd2 = sqlcmdLocal2.ExecuteReader()
                ' mAdrRecRef stays 0 when no such local address exists, and the local update
                ' further down is then skipped.
                mAdrRecRef = 0
                If rd2.Read() = True Then
                    cARI_HESAP_ADRESLERI.adr_RECno = IfDBNull(rd2.Item("adr_RECno"), 0)
                    mAdrRecRef = cARI_HESAP_ADRESLERI.adr_RECno
                    If cARI_HESAP_ADRESLERI.Select_Local() = True Then
                        ' The server row with this address number and the card's current
                        ' cari_kod is deleted inside trans. The address is then uploaded again
                        ' under that code.
                        sqlcmd.CommandText = "DELETE FROM CARI_HESAP_ADRESLERI WHERE adr_adres_no = " & cARI_HESAP_ADRESLERI.adr_adres_no & " AND adr_cari_kod = '" & Replace(cARI_HESAPLAR.cari_kod, "'", "''") & "'"
                        sqlcmd.ExecuteNonQuery()
                        ' RECno 0 and the card's current code before the upload, as for the card
                        ' itself, so the address follows a renumbered card.
                        cARI_HESAP_ADRESLERI.adr_RECno = 0
                        cARI_HESAP_ADRESLERI.adr_cari_kod = cARI_HESAPLAR.cari_kod
                        If cARI_HESAP_ADRESLERI.UploadToServer(trans) = False Then GoTo L1
                    End If
                End If
                rd2.Close()
                rd2.Dispose()

                ' The contact is found by the same invoice address number and the old code, and
                ' handled the same way.
                cARI_HESAP_YETKILILERI = New clsCARI_HESAP_YETKILILERI(True, False)
                sqlcmdLocal2.Connection = dbConnCE
                sqlcmdLocal2.CommandText = "SELECT mye_RECno,mye_adres_no,mye_cari_kod FROM CARI_HESAP_YETKILILERI WHERE mye_cari_kod = '" & Replace(eskiCariKod, "'", "''") & "' AND mye_adres_no = " & cARI_HESAPLAR.cari_fatura_adres_no
                rd2 = sqlcmdLocal2.ExecuteReader()
                mYetRecRef = 0
                If rd2.Read() = True Then
                    cARI_HESAP_YETKILILERI.mye_RECno = IfDBNull(rd2.Item("mye_RECno"), 0)
                    mYetRecRef = cARI_HESAP_YETKILILERI.mye_RECno
                    If cARI_HESAP_YETKILILERI.Select_Local() = True Then
                        ' Same delete-then-upload step as for the address, applied to the contact
                        ' record and keyed on the contact's address number and the card's current code.
                        sqlcmd.CommandText = "DELETE FROM CARI_HESAP_YETKILILERI WHERE mye_adres_no = " & cARI_HESAP_YETKILILERI.mye_adres_no & " AND mye_cari_kod = '" & Replace(cARI_HESAPLAR.cari_kod, "'", "''") & "'"
                        sqlcmd.ExecuteNonQuery()
                        cARI_HESAP_YETKILILERI.mye_RECno = 0
                        cARI_HESAP_YETKILILERI.mye_cari_kod = cARI_HESAPLAR.cari_kod
                        If cARI_HESAP_YETKILILERI.UploadToServer(trans) = False Then GoTo L1
                    End If
                End If
                rd2.Close()
                rd2.Dispose()
                sqlcmdLocal2.Dispose()

                ' The local RECno is put back before Update_Local, because the bTransfer 2 path
                ' set it to 0 for the upload; the object still holds the possibly new cari_kod
                ' when it is written.
                cARI_HESAPLAR.cari_RECno = cha_RECno
                cARI_HESAPLAR.bTransfer = 0
                If cARI_HESAPLAR.Update_Local() = False Then GoTo L1

                ' The address and contact objects are written back locally with their own RECnos
                ' restored and bTransfer 0; the RECno references were kept because the upload step
                ' cleared them.
                If mAdrRecRef > 0 Then
                    cARI_HESAP_ADRESLERI.adr_RECno = mAdrRecRef
                    cARI_HESAP_ADRESLERI.bTransfer = 0
                    If cARI_HESAP_ADRESLERI.Update_Local() = False Then GoTo L1
                End If

                If mYetRecRef > 0 Then
                    cARI_HESAP_YETKILILERI.mye_RECno = mYetRecRef
                    cARI_HESAP_YETKILILERI.bTransfer = 0
                    If cARI_HESAP_YETKILILERI.Update_Local() = False Then GoTo L1
                End If
                ' Commit only while the connection is still open; from here the card's work is
                ' final on the server and the next card starts a new transaction.
                If sqlcmd.Connection.State = ConnectionState.Open Then
                    trans.Commit()
                End If
            End If
        Loop
        rd.Close()
        rd.Dispose()
        sqlcmdLocal.Dispose()
        ' The connection is closed only if this function opened it; the error path L1 closes it in
        ' any case.
        If bDisconnect = True Then StopDBConn()

        Return True
        Exit Function
L1:
        SendCariToServer = False
        If sqlcmd.Connection.State = ConnectionState.Open Then
            trans.Rollback()
        End If
        StopDBConn()
        MsgBox("(TransError_SendCariToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
L2:
        MsgBox("(SendCariToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' Sends PARTILOT rows flagged bTransfer 2 or 3 to the server, one transaction per row. For
    ''' flag 2 the lot number is raised by one until the server has no row with the same stock code,
    ''' batch code and lot, and the local tables that refer to the old lot are moved to the new
    ''' number, so local documents name the lot as the server now knows it. A failure rolls back the
    ''' current row, shows a message and returns False; rows committed earlier stay sent.
    ''' </summary>
    Public Function SendPartiLotToServer() As Boolean
        On Error GoTo L2
        Dim sqlcmdLocal As SqlCeCommand, sqlcmd As SqlClient.SqlCommand
        Dim bDisconnect As Boolean, cha_RECno As Int64, mEskiLotNo As Int64, trans As SqlClient.SqlTransaction
        Dim clsPARTILOT As clsPARTILOT, rd As SqlCeDataReader
        SendPartiLotToServer = False
        sqlcmd = New SqlClient.SqlCommand
        sqlcmdLocal = New SqlCeCommand
        clsPARTILOT = New clsPARTILOT(True, False)
        bDisconnect = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation)
                Exit Function
            Else
                bDisconnect = True
            End If
        End If
        sqlcmd.Connection = dbConn
        sqlcmdLocal.Connection = dbConnCE
        sqlcmdLocal.CommandText = "SELECT pl_RECno FROM PARTILOT WHERE (bTransfer = 2 OR bTransfer = 3) "
        rd = sqlcmdLocal.ExecuteReader()
        Do While rd.Read()
            clsPARTILOT = New clsPARTILOT(True, False)
            clsPARTILOT.pl_RECno = IfDBNull(rd.Item("pl_RECno"), 0)
            If clsPARTILOT.Select_Local() = True Then
                On Error GoTo L1
                trans = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)
                sqlcmd.Transaction = trans

                cha_RECno = clsPARTILOT.pl_RECno
                ' The old lot number is kept so that local references to it can still be found
                ' after renumbering.
                mEskiLotNo = clsPARTILOT.pl_lotno
                If clsPARTILOT.bTransfer = 2 Then
                    clsPARTILOT.pl_RECno = 0
' Example: lot 3 is taken on the server and 4 is free, so the row goes up as lot 4 and the four
' UPDATEs below change local rows of the same stock and batch from lot 3 to 4. For flag 3 the
' number is kept and those UPDATEs change no value.
Check_Next:
                    If PartiLotNoVarMi(False, clsPARTILOT.pl_stokkodu, clsPARTILOT.pl_partikodu, clsPARTILOT.pl_lotno, trans) = True Then
                        clsPARTILOT.pl_lotno += 1
                        GoTo Check_Next
                    End If
                    If clsPARTILOT.UploadToServer(trans) = False Then GoTo L1
                End If
                If clsPARTILOT.bTransfer = 3 Then
                    If clsPARTILOT.UploadToServer(trans) = False Then GoTo L1
                End If

                ' These four local updates are not part of the server transaction; a later failure
                ' for this row rolls back the server upload but leaves them in place.
                sqlcmdLocal = New SqlCeCommand
                sqlcmdLocal.Connection = dbConnCE
                sqlcmdLocal.CommandText = "UPDATE STOK_HAREKETLERI SET  sth_lot_no = " & clsPARTILOT.pl_lotno & " WHERE sth_parti_kodu='" & Replace(clsPARTILOT.pl_partikodu, "'", "''") & "' AND sth_stok_kod = '" & Replace(clsPARTILOT.pl_stokkodu, "'", "''") & "' AND sth_lot_no = " & mEskiLotNo
                sqlcmdLocal.ExecuteNonQuery()

                sqlcmdLocal.CommandText = "UPDATE SAYIM_SONUCLARI SET  sym_lot_no = " & clsPARTILOT.pl_lotno & " WHERE sym_parti_kodu='" & Replace(clsPARTILOT.pl_partikodu, "'", "''") & "' AND sym_Stokkodu = '" & Replace(clsPARTILOT.pl_stokkodu, "'", "''") & "' AND sym_lot_no = " & mEskiLotNo
                sqlcmdLocal.ExecuteNonQuery()

                sqlcmdLocal.CommandText = "UPDATE SIPARISLER SET  sip_lot_no = " & clsPARTILOT.pl_lotno & " WHERE sip_parti_kodu='" & Replace(clsPARTILOT.pl_partikodu, "'", "''") & "' AND sip_stok_kod = '" & Replace(clsPARTILOT.pl_stokkodu, "'", "''") & "' AND sip_lot_no = " & mEskiLotNo
                sqlcmdLocal.ExecuteNonQuery()

                sqlcmdLocal.CommandText = "UPDATE PROFORMA_SIPARISLER SET  pro_lot_no = " & clsPARTILOT.pl_lotno & " WHERE pro_parti_kodu='" & Replace(clsPARTILOT.pl_partikodu, "'", "''") & "' AND pro_stokkodu = '" & Replace(clsPARTILOT.pl_stokkodu, "'", "''") & "' AND pro_lot_no = " & mEskiLotNo
                sqlcmdLocal.ExecuteNonQuery()

                sqlcmdLocal.Dispose()

                ' The local RECno is restored before Update_Local, as in SendCariToServer, and the
                ' row is marked with bTransfer 0.
                clsPARTILOT.pl_RECno = cha_RECno
                clsPARTILOT.bTransfer = 0
                If clsPARTILOT.Update_Local() = False Then GoTo L1
                If sqlcmd.Connection.State = ConnectionState.Open Then
                    trans.Commit()
                End If
            End If
        Loop
        rd.Close()
        rd.Dispose()
        sqlcmdLocal.Dispose()
        If bDisconnect = True Then StopDBConn()
        Return True
        Exit Function
L1:
        SendPartiLotToServer = False
        If sqlcmd.Connection.State = ConnectionState.Open Then
            trans.Rollback()
        End If
        StopDBConn()
        MsgBox("(TransError_SendPartiLotToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
L2:
        MsgBox("(SendPartiLotToServer) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function


    ''' <summary>
    ''' Groups a document type by the hundreds range of its enum value: 100–199 Fatura, 200–299
    ''' Irsaliye and so on up to 1200–1299 UretimFisi, then 9000–9999 Diger. A value in no range,
    ''' for example 50 or 1500, returns the zero value of typAnaEvrakTuru. New typEvrakTuru members
    ''' must be numbered inside their group's range to be placed.
    ''' </summary>
    Public Function GetAnaEvrakTuru(ByVal EvrakTuru As typEvrakTuru) As typAnaEvrakTuru
        If EvrakTuru >= 100 And EvrakTuru < 200 Then
            Return typAnaEvrakTuru.Fatura
        ElseIf EvrakTuru >= 200 And EvrakTuru < 300 Then
            Return typAnaEvrakTuru.Irsaliye
        ElseIf EvrakTuru >= 300 And EvrakTuru < 400 Then
            Return typAnaEvrakTuru.AmbarFisi
        ElseIf EvrakTuru >= 400 And EvrakTuru < 500 Then
            Return typAnaEvrakTuru.Siparis
        ElseIf EvrakTuru >= 500 And EvrakTuru < 600 Then
            Return typAnaEvrakTuru.CariKart
        ElseIf EvrakTuru >= 600 And EvrakTuru < 700 Then
            Return typAnaEvrakTuru.SenetKarsiligiNakitTahsilat
        ElseIf EvrakTuru >= 700 And EvrakTuru < 800 Then
            Return typAnaEvrakTuru.Sayim
        ElseIf EvrakTuru >= 800 And EvrakTuru < 900 Then
            Return typAnaEvrakTuru.HizmetMasraf
        ElseIf EvrakTuru >= 900 And EvrakTuru < 1000 Then
            Return typAnaEvrakTuru.TahsilatMakbuzu
        ElseIf EvrakTuru >= 1000 And EvrakTuru < 1100 Then
            Return typAnaEvrakTuru.AmbarDepolarArasiSiparisFisi
        ElseIf EvrakTuru >= 1100 And EvrakTuru < 1200 Then
            Return typAnaEvrakTuru.StokKart
        ElseIf EvrakTuru >= 1200 And EvrakTuru < 1300 Then
            Return typAnaEvrakTuru.UretimFisi
        ElseIf EvrakTuru >= 9000 And EvrakTuru < 10000 Then
            Return typAnaEvrakTuru.Diger
        End If
    End Function
    ''' <summary>
    ''' Changes the local STOKBAKIYE balance of one stock in one warehouse by a movement's quantity,
    ''' creating the row when it is missing. sth_tip and bInsert decide the direction together: for
    ''' sth_tip 0, bInsert True adds and False subtracts; for 1 or 2 it is the other way round; any
    ''' other sth_tip writes the balance back unchanged. Example: balance 10, sth_tip 1, bInsert
    ''' True, quantity 3 gives 7, and bInsert False gives 13. Pass trans to run inside the caller's
    ''' local transaction.
    ''' </summary>
    Public Function StokBakiyeGuncelle(ByVal dep_no As Int64, ByVal sto_kod As String, ByVal sth_tip As Int32, ByVal sto_miktar As Double, ByRef bInsert As Boolean, Optional ByVal trans As SqlCeTransaction = Nothing)
        'Sistemdeki varsa bir stoğun( sto_kod) deposundaki( sto_dep_no) bakiyesine,
        'yeni gelen bir kaydın(sth_kod) miktarını(sth_miktar) ekler(tip:0) / çıkarır(tip:1)
        Dim mBakiye As Double, sqlCMD As SqlCeCommand, rd As SqlCeDataReader
        ' bHasRecord chooses UPDATE or INSERT below; a missing row starts from a balance of 0, and
        ' if several rows match, the last one read gives the balance.
        Dim bHasRecord As Boolean = False
        sqlCMD = New SqlCeCommand
        sqlCMD.Connection = dbConnCE
        sqlCMD.Transaction = trans
        sqlCMD.CommandText = "SELECT sto_miktar FROM STOKBAKIYE WHERE sto_kod = '" & Replace(sto_kod, "'", "''") & "' AND sto_dep_no = " & dep_no & ""
        rd = sqlCMD.ExecuteReader()
        While rd.Read()
            mBakiye = IfDBNull(rd.Item("sto_miktar"), 0)
            bHasRecord = True
        End While
        rd.Close()
        rd.Dispose()
        sqlCMD.Dispose()
        'ekle/ çıkar/ ekle.....
        If sth_tip = 0 Then
            If bInsert = True Then
                mBakiye = mBakiye + sto_miktar
            Else
                mBakiye = mBakiye - sto_miktar
            End If
        ElseIf sth_tip = 1 Or sth_tip = 2 Then
            If bInsert = True Then
                mBakiye = mBakiye - sto_miktar
            Else
                mBakiye = mBakiye + sto_miktar
            End If
        End If

        ' Any exception while writing is caught by the empty Catch and ends the function without a
        ' message.
        Try
            sqlCMD = New SqlCeCommand
            sqlCMD.Connection = dbConnCE
            sqlCMD.Transaction = trans
            If bHasRecord = True Then
                sqlCMD.CommandText = "UPDATE STOKBAKIYE SET sto_miktar = " & CommaToPoint(mBakiye) & " WHERE (sto_kod = '" & Replace(sto_kod, "'", "''") & "' AND sto_dep_no =" & dep_no & ")"
            Else
                sqlCMD.CommandText = "INSERT INTO STOKBAKIYE (sto_kod,sto_dep_no,sto_miktar) VALUES('" & Replace(sto_kod, "'", "''") & "'," & dep_no & "," & CommaToPoint(mBakiye) & ")"
            End If
            sqlCMD.ExecuteNonQuery()
        Catch exp As Exception
        Finally
            sqlCMD.Dispose()
        End Try

OUT:
    End Function
    ''' <summary>
    ''' Builds the day's collection list in tmpCariTahsilatPrint and returns the SELECT that reads
    ''' it. Two queries run in turn, from the server when glb_OnlineCariKart is 1 and from the
    ''' terminal otherwise: first the invoices with cha_cari_cins 4 and cha_tpoz 1, then collections
    ''' and similar movements with cha_cari_cins 0. Each row gets a running SatirNo and Bakiye while
    ''' it is inserted; at the end every row's Bakiye is set to the final sum.
    ''' </summary>
    Public Function GetCariTahsilatQuery() As String
        On Error GoTo L0
        Dim rd As SqlCeDataReader, rd2 As SqlClient.SqlDataReader
        Dim sqlv As SqlCeCommand, sqlcmd As SqlClient.SqlCommand, bDisconnect As Boolean
        Dim mFilter As String = "", mSiraNo As Int32 = Nothing, mBakiye As Double = Nothing
        Dim itemList As ArrayList
        Dim mSQL As String, tmpTable As String = "tmpCariTahsilatPrint", mIsTmpTableAvailable As Boolean = False
        itemList = New ArrayList

        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        ' The tmp table is dropped when INFORMATION_SCHEMA lists it and then created again, so
        ' each call starts from an empty table whose MID identity numbers rows from 1 in insert
        ' order.
        sqlv.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & tmpTable & "'"
        rd = sqlv.ExecuteReader()
        If rd.Read Then
            mIsTmpTableAvailable = True
        End If
        rd.Close()
        rd.Dispose()
        sqlv.Dispose()

        If mIsTmpTableAvailable Then
            sqlv = New SqlCeCommand
            sqlv.Connection = dbConnCE
            sqlv.CommandText = "DROP TABLE " & tmpTable & ""
            sqlv.ExecuteNonQuery()
            sqlv.Dispose()
        End If
        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "CREATE TABLE " & tmpTable & " (MID INT IDENTITY(1,1)," & _
                           "SatirNo INT DEFAULT 0 ," & _
                           "CariKod nVARCHAR(25) DEFAULT ''," & _
                           "CariUnvan1 nVARCHAR(50) DEFAULT ''," & _
                           "Islem nVARCHAR(100) DEFAULT ''," & _
                           " Tutar FLOAT DEFAULT 0," & _
                           "Aciklama nVARCHAR(100) DEFAULT ''," & _
                           "SeriNo nVARCHAR(4) DEFAULT ''," & _
                           "SiraNo INT DEFAULT 0," & _
                           "SaticiKodu nVARCHAR(25) DEFAULT ''," & _
                           "Bakiye FLOAT DEFAULT 0," & _
                           "SaticiAdi nVARCHAR(50) DEFAULT ''" & _
                           ")"
        sqlv.ExecuteNonQuery()

        ' Both queries below share this filter on today's range from sStartDate and sEndDate.
        mFilter &= "AND cha_tarihi>=" & sStartDate(Today)
        mFilter &= "AND cha_tarihi<=" & sEndDate(Today)
        ' First query: the invoices whose cha_cari_cins and cha_tpoz are the values
        ' Sekille_CARI_HESAP_HAREKETLERI gives the Kapali types, with cha_evrak_tip 63 or 0. The
        ' customer comes from cha_ciro_cari_kodu, not cha_kod. Tutar keeps the amount for cha_tip
        ' 0 and negates it for cha_tip 1.
        mSQL = "SELECT     H.cha_tarihi AS Tarih, " & _
              "              (CASE cha_evrak_tip WHEN 63 THEN (CASE cha_normal_Iade WHEN 0 THEN 'Satış Faturası' WHEN 1 THEN 'Satış iade Faturası' END) " & _
               "               WHEN 0 THEN 'İade Alış Faturası' END) AS Islem," & _
              " (CASE cha_tip WHEN 0 THEN cha_meblag WHEN 1 THEN - 1 * cha_meblag END) AS Tutar, " & _
               "               H.cha_aciklama AS Aciklama, H.cha_evrakno_seri AS SeriNo, H.cha_evrakno_sira AS SiraNo, H.cha_satici_kodu AS SaticiKodu, K.cari_kod AS CariKod, " & _
               "               K.cari_unvan1 AS CariUnvan1, CARI_PERSONEL_TANIMLARI.cari_per_adi AS SaticiAdi " & _
               " FROM         CARI_HESAPLAR K INNER JOIN " & _
               "                      CARI_HESAP_HAREKETLERI H ON K.cari_kod = H.cha_ciro_cari_kodu LEFT OUTER JOIN " & _
               "                      CARI_PERSONEL_TANIMLARI ON H.cha_satici_kodu = CARI_PERSONEL_TANIMLARI.cari_per_kod " & _
               " WHERE     (H.cha_cari_cins = 4) AND (H.cha_tpoz = 1) AND (H.cha_evrak_tip = 63 OR " & _
               "                      H.cha_evrak_tip = 0) " & mFilter & ""
        ' In the online branch dbConn is opened here when needed and stays open for the second
        ' query too; it is closed only after both.
        If glb_OnlineCariKart = 1 Then
            bDisconnect = False
            If dbConn.State <> ConnectionState.Open Then
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!")
                    Exit Function
                Else
                    bDisconnect = True
                End If
            End If
            sqlcmd = New SqlClient.SqlCommand
            sqlcmd.Connection = dbConn
            sqlcmd.CommandText = mSQL

            rd2 = sqlcmd.ExecuteReader()
            Do While rd2.Read()
                ' SatirNo and Bakiye run on across both queries, because mSiraNo and mBakiye are
                ' never reset between them.
                mSiraNo += 1
                mBakiye += IfDBNull(rd2.Item("Tutar"), 0)
                sqlv.CommandText = "INSERT INTO " & tmpTable & " " & _
                                   "                      (SatirNo, CariKod, CariUnvan1,Islem,Tutar,Aciklama,SeriNo,SiraNo,SaticiKodu,Bakiye,SaticiAdi) " & _
                                   " VALUES (" & mSiraNo & ", '" & Replace(IfDBNull(rd2.Item("CariKod"), ""), "'", "''") & "', '" & Replace(IfDBNull(rd2.Item("CariUnvan1"), ""), "'", "''") & "','" & Replace(IfDBNull(rd2.Item("Islem"), ""), "'", "''") & "'," & _
                                   CommaToPoint(IfDBNull(rd2.Item("Tutar"), 0)) & ",'" & Replace(IfDBNull(rd2.Item("Aciklama"), ""), "'", "''") & "','" & Replace(IfDBNull(rd2.Item("SeriNo"), ""), "'", "''") & "'," & IfDBNull(rd2.Item("SiraNo"), 0) & ",'" & _
                                   Replace(IfDBNull(rd2.Item("SaticiKodu"), ""), "'", "''") & "'," & CommaToPoint(mBakiye) & ",'" & Replace(IfDBNull(rd2.Item("SaticiAdi"), ""), "'", "''") & "') "
                sqlv.ExecuteNonQuery()
            Loop
            rd2.Close()
            sqlcmd.Dispose()
        Else
            ' Local branch: the same SQL runs on the terminal, and sqlv serves both for the reader
            ' and for each INSERT.
            sqlv.CommandText = mSQL
            rd = sqlv.ExecuteReader()
            Do While rd.Read()
                mSiraNo += 1
                mBakiye += IfDBNull(rd.Item("Tutar"), 0)
                sqlv.CommandText = "INSERT INTO " & tmpTable & " " & _
                                   "                      (SatirNo, CariKod, CariUnvan1,Islem,Tutar,Aciklama,SeriNo,SiraNo,SaticiKodu,Bakiye,SaticiAdi) " & _
                                   " VALUES (" & mSiraNo & ", '" & Replace(IfDBNull(rd.Item("CariKod"), ""), "'", "''") & "', '" & Replace(IfDBNull(rd.Item("CariUnvan1"), ""), "'", "''") & "','" & Replace(IfDBNull(rd.Item("Islem"), ""), "'", "''") & "'," & _
                                   CommaToPoint(IfDBNull(rd.Item("Tutar"), 0)) & ",'" & Replace(IfDBNull(rd.Item("Aciklama"), ""), "'", "''") & "','" & Replace(IfDBNull(rd.Item("SeriNo"), ""), "'", "''") & "'," & IfDBNull(rd.Item("SiraNo"), 0) & ",'" & _
                                   Replace(IfDBNull(rd.Item("SaticiKodu"), ""), "'", "''") & "'," & CommaToPoint(mBakiye) & ",'" & Replace(IfDBNull(rd.Item("SaticiAdi"), ""), "'", "''") & "') "
                sqlv.ExecuteNonQuery()
            Loop
            rd.Close()
            rd.Dispose()
        End If
        ' Second query: movements with cha_cari_cins 0 and cha_evrak_tip 1, 4, 3 or 35, with the
        ' opposite sign (cha_tip 0 negated), so they reduce the sum the invoices built up.
        ' Example: invoice rows 100 and -20 and then a collection row -30 are inserted with Bakiye
        ' 100, 80 and 50.
        mSQL = "SELECT     H.cha_tarihi AS Tarih, " & _
       "               (CASE cha_evrak_tip WHEN 1 THEN (CASE cha_cinsi WHEN 0 THEN 'Nakit Tahsilat' WHEN 1 THEN 'Çek Tahsilat' WHEN 2 THEN 'Senet Tahsilat' WHEN  " & _
                "                19 THEN 'Kredi Kartı Tahsilat' END) " & _
                "                WHEN 4 THEN 'Çek Tahsilat' WHEN 3 THEN 'Senet Tahsilat' WHEN 29 THEN 'Açılış Fişi' WHEN 2 THEN 'Kasa Tahsilat Fişi' WHEN 0 THEN 'Alış Faturası(iade)' " & _
                "                WHEN 32 THEN 'Alacak Dekontu' WHEN 65 THEN 'Kasa Tediye Fişi' WHEN 35 THEN 'Bnk.Giden Havale Fişi' WHEN 31 THEN 'Borç Dekontu' WHEN 64 " & _
                "                THEN 'Tediye Makbuzu' WHEN 34 THEN 'Bnk.Gelen Havale Fişi' ELSE 'Bilinmiyor' END) AS Islem, " & _
                "                (CASE cha_tip WHEN 0 THEN - 1 * cha_meblag WHEN 1 THEN cha_meblag END) AS Tutar, H.cha_aciklama AS Aciklama, " & _
                "                H.cha_evrakno_seri AS SeriNo, H.cha_evrakno_sira AS SiraNo, H.cha_satici_kodu AS SaticiKodu, K.cari_kod AS CariKod, " & _
                "               K.cari_unvan1 AS CariUnvan1, CARI_PERSONEL_TANIMLARI.cari_per_adi as SaticiAdi " & _
                " FROM         CARI_HESAP_HAREKETLERI H LEFT OUTER JOIN " & _
                "                       CARI_PERSONEL_TANIMLARI ON H.cha_satici_kodu = CARI_PERSONEL_TANIMLARI.cari_per_kod LEFT OUTER JOIN " & _
                "                       CARI_HESAPLAR K ON K.cari_kod = H.cha_kod " & _
                " WHERE     (H.cha_cari_cins = 0) AND (H.cha_evrak_tip = 1 OR " & _
                                "  H.cha_evrak_tip = 4 Or " & _
                                "  H.cha_evrak_tip = 3 Or " & _
                                "  H.cha_evrak_tip = 35) " & mFilter & ""
        ' This branch uses dbConn as left open by the first online block.
        If glb_OnlineCariKart = 1 Then
            sqlcmd = New SqlClient.SqlCommand
            sqlcmd.Connection = dbConn
            sqlcmd.CommandText = mSQL

            rd2 = sqlcmd.ExecuteReader()
            Do While rd2.Read()
                mSiraNo += 1
                mBakiye += IfDBNull(rd2.Item("Tutar"), 0)
                sqlv.CommandText = "INSERT INTO " & tmpTable & " " & _
                                   "                      (SatirNo, CariKod, CariUnvan1,Islem,Tutar,Aciklama,SeriNo,SiraNo,SaticiKodu,Bakiye,SaticiAdi) " & _
                                   " VALUES (" & mSiraNo & ", '" & Replace(IfDBNull(rd2.Item("CariKod"), ""), "'", "''") & "', '" & Replace(IfDBNull(rd2.Item("CariUnvan1"), ""), "'", "''") & "','" & Replace(IfDBNull(rd2.Item("Islem"), ""), "'", "''") & "'," & _
                                   CommaToPoint(IfDBNull(rd2.Item("Tutar"), 0)) & ",'" & Replace(IfDBNull(rd2.Item("Aciklama"), ""), "'", "''") & "','" & Replace(IfDBNull(rd2.Item("SeriNo"), ""), "'", "''") & "'," & IfDBNull(rd2.Item("SiraNo"), 0) & ",'" & _
                                   Replace(IfDBNull(rd2.Item("SaticiKodu"), ""), "'", "''") & "'," & CommaToPoint(mBakiye) & ",'" & Replace(IfDBNull(rd2.Item("SaticiAdi"), ""), "'", "''") & "') "
                sqlv.ExecuteNonQuery()
            Loop
            rd2.Close()
            sqlcmd.Dispose()
        Else
            sqlv.CommandText = mSQL
            rd = sqlv.ExecuteReader()
            Do While rd.Read()
                mSiraNo += 1
                mBakiye += IfDBNull(rd.Item("Tutar"), 0)
                sqlv.CommandText = "INSERT INTO " & tmpTable & " " & _
                                   "                      (SatirNo, CariKod, CariUnvan1,Islem,Tutar,Aciklama,SeriNo,SiraNo,SaticiKodu,Bakiye,SaticiAdi) " & _
                                   " VALUES (" & mSiraNo & ", '" & Replace(IfDBNull(rd.Item("CariKod"), ""), "'", "''") & "', '" & Replace(IfDBNull(rd.Item("CariUnvan1"), ""), "'", "''") & "','" & Replace(IfDBNull(rd.Item("Islem"), ""), "'", "''") & "'," & _
                                   CommaToPoint(IfDBNull(rd.Item("Tutar"), 0)) & ",'" & Replace(IfDBNull(rd.Item("Aciklama"), ""), "'", "''") & "','" & Replace(IfDBNull(rd.Item("SeriNo"), ""), "'", "''") & "'," & IfDBNull(rd.Item("SiraNo"), 0) & ",'" & _
                                   Replace(IfDBNull(rd.Item("SaticiKodu"), ""), "'", "''") & "'," & CommaToPoint(mBakiye) & ",'" & Replace(IfDBNull(rd.Item("SaticiAdi"), ""), "'", "''") & "') "
                sqlv.ExecuteNonQuery()
            Loop
            rd.Close()
            rd.Dispose()
        End If


        If bDisconnect = True Then StopDBConn()
        ' Every row's Bakiye is then overwritten with the final sum, so in the example above all
        ' three rows print 50.
        sqlv.CommandText = "UPDATE " & tmpTable & " SET Bakiye = " & CommaToPoint(mBakiye) & " "
        sqlv.ExecuteNonQuery()
        sqlv.Dispose()

        ' The caller gets a SELECT over the tmp table, ordered by MID so rows print in insert
        ' order.
        GetCariTahsilatQuery = "SELECT * FROM " & tmpTable & " ORDER BY MID"
        Exit Function
L0:
        If Not rd Is Nothing Then rd.Close()
        If Not rd2 Is Nothing Then rd2.Close()
        If bDisconnect = True Then StopDBConn()
        MsgBox("(GetCariTahsilatQuery) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Builds today's sales summary per stock in tmpGunSonuSatisPrint and returns the SELECT that
    ''' reads it. It reads today's local stock lines with bTransfer 0 or 1, keeps those that
    ''' GetEvrakTuru_STOK_HAREKET classes as one of six sales invoice or waybill types, and merges
    ''' lines of the same stock code into the first entry found. Each row carries the stock name,
    ''' the summed quantity in Meblag and the summed net in AraToplamSatir, and AraToplamFis holds
    ''' the day's total net on every row.
    ''' </summary>
    Public Function GetGunSonuSatisQuery() As String
        On Error GoTo L0
        Dim sqlv As New SqlCeCommand, rd As SqlCeDataReader
        Dim mToplamTutar As Double, mToplamTutarFis As Double, mToplamKDVFis As Double
        Dim mEvrakTuru As typEvrakTuru, tmpTable As String = "tmpGunSonuSatisPrint", i As Int64
        Dim mBuffer As String = "", mText As String = ""
        Dim clsGunSonuSatis As clsGunSonuSatis
        Dim itemList As ArrayList
        Dim mFound As Boolean = False

        itemList = New ArrayList
        mToplamTutarFis = 0
        mToplamTutar = 0
        mToplamKDVFis = 0

        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & tmpTable & "'"
        rd = sqlv.ExecuteReader()
        If rd.Read Then
            mFound = True
        End If
        rd.Close()
        rd.Dispose()
        sqlv.Dispose()

        If mFound Then
            sqlv = New SqlCeCommand
            sqlv.Connection = dbConnCE
            sqlv.CommandText = "DROP TABLE " & tmpTable & ""
            sqlv.ExecuteNonQuery()
            sqlv.Dispose()
        End If
        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "CREATE TABLE " & tmpTable & " (MID INT IDENTITY(1,1)," & _
                           "SatirNo INT DEFAULT 0 ," & _
                           "StokIsim nVARCHAR(50) DEFAULT ''," & _
                           "Meblag FLOAT DEFAULT 0," & _
                           "AraToplamSatir FLOAT DEFAULT 0, " & _
                           "AraToplamFis FLOAT DEFAULT 0" & _
                           ")"
        sqlv.ExecuteNonQuery()

        sqlv.Connection = dbConnCE
        mFound = False

        ' A line's net is sth_tutar less its six discounts; its tax is read separately as
        ' mTutarKdvSatir.
        sqlv.CommandText = "SELECT SH.sth_stok_kod,SH.sth_miktar,SH.sth_tip,SH.sth_cins,SH.sth_normal_iade,SH.sth_evraktip,SH.sth_disticaret_turu," & _
                           "(SH.sth_tutar-SH.sth_iskonto1 - SH.sth_iskonto2 - SH.sth_iskonto3 - SH.sth_iskonto4 - SH.sth_iskonto5 - SH.sth_iskonto6) as mAraToplamSatir," & _
                           "SH.sth_vergi as mTutarKdvSatir, S.sto_isim FROM STOK_HAREKETLERI SH INNER JOIN STOKLAR S ON SH.sth_stok_kod = S.sto_kod WHERE (SH.bTransfer=0 OR SH.bTransfer=1)" & _
                           " AND SH.sth_tarih>=" & sStartDate(Today) & " AND SH.sth_tarih<=" & sEndDate(Today) & " "
        rd = sqlv.ExecuteReader()
        Do While rd.Read
            ' The trade-type column is passed here, so the invoice tests at the end of
            ' GetEvrakTuru_STOK_HAREKET can match.
            mEvrakTuru = GetEvrakTuru_STOK_HAREKET(IfDBNull(rd.Item("sth_tip"), 0), IfDBNull(rd.Item("sth_cins"), 0), IfDBNull(rd.Item("sth_normal_iade"), 0), IfDBNull(rd.Item("sth_evraktip"), 0), IfDBNull(rd.Item("sth_disticaret_turu"), 0))
            If mEvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
               mEvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
               mEvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
               mEvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
               mEvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
               mEvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Then
                clsGunSonuSatis = New clsGunSonuSatis
                clsGunSonuSatis.sStokKod = IfDBNull(rd.Item("sth_stok_kod"), "")
                clsGunSonuSatis.sStokIsim = IfDBNull(rd.Item("sto_isim"), "")
                clsGunSonuSatis.mMiktar = IfDBNull(rd.Item("sth_miktar"), "")
                clsGunSonuSatis.mAraToplamSatir = IfDBNull(rd.Item("mAraToplamSatir"), 0)
                clsGunSonuSatis.mTutarKdvSatir = IfDBNull(rd.Item("mTutarKdvSatir"), 0)
                clsGunSonuSatis.mTutarSatir = clsGunSonuSatis.mAraToplamSatir + clsGunSonuSatis.mTutarKdvSatir
                'simdi ayni olanlari bir araya getir
                For i = 0 To itemList.Count - 1
                    If CType(itemList.Item(i), clsGunSonuSatis).sStokKod = clsGunSonuSatis.sStokKod Then
                        CType(itemList.Item(i), clsGunSonuSatis).mMiktar += clsGunSonuSatis.mMiktar
                        CType(itemList.Item(i), clsGunSonuSatis).mAraToplamSatir += clsGunSonuSatis.mAraToplamSatir
                        CType(itemList.Item(i), clsGunSonuSatis).mTutarKdvSatir += clsGunSonuSatis.mTutarKdvSatir
                        CType(itemList.Item(i), clsGunSonuSatis).mTutarSatir += clsGunSonuSatis.mTutarSatir
                        mFound = True
                        Exit For
                    End If
                Next
                mToplamTutar += clsGunSonuSatis.mAraToplamSatir
                mToplamKDVFis += clsGunSonuSatis.mTutarKdvSatir
                mToplamTutarFis += clsGunSonuSatis.mTutarSatir
                ' A merged line is not added again; mFound is reset so the next line starts from
                ' not found.
                If mFound = False Then
                    itemList.Add(clsGunSonuSatis)
                Else
                    mFound = False
                End If
            End If
        Loop
        rd.Close()
        rd.Dispose()

        For i = 0 To itemList.Count - 1
            ' SatirNo counts from 0 here, unlike the print tables FillPrintTable fills, and every
            ' row gets the same AraToplamFis.
            sqlv.CommandText = "INSERT INTO " & tmpTable & " " & _
                               "                       (SatirNo, StokIsim, Meblag,AraToplamSatir,AraToplamFis) " & _
                               " VALUES (" & i & ", '" & Replace(CType(itemList.Item(i), clsGunSonuSatis).sStokIsim, "'", "''") & "', '" & CommaToPoint(CType(itemList.Item(i), clsGunSonuSatis).mMiktar) & "'," & CommaToPoint(CType(itemList.Item(i), clsGunSonuSatis).mAraToplamSatir) & "," & CommaToPoint(mToplamTutar) & ") "
            sqlv.ExecuteNonQuery()

        Next
        sqlv.Dispose()

        GetGunSonuSatisQuery = "SELECT * FROM " & tmpTable & " ORDER BY MID"
        Exit Function
L0:
        MsgBox("(GetGunSonuSatisQuery) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Builds today's totals per document type in tmpGunSonuPrint and returns the SELECT that reads
    ''' it. Four local queries, on customer movements, stock lines not tied to an invoice, orders
    ''' and proforma orders, each add (type, amount) pairs to two parallel lists; the pairs are then
    ''' written with GetEvrakTuru's long name and today's date. Only rows with bTransfer 0 or 1 and
    ''' today's date count.
    ''' </summary>
    Public Function GetGunSonuQuery() As String
        On Error GoTo L0
        Dim sqlv As SqlCeCommand, rd As SqlCeDataReader
        Dim mEvrakTuru As typEvrakTuru, tmpTable As String = "tmpGunSonuPrint", i As Int32
        Dim itemList As ArrayList, moneyList As ArrayList
        Dim mValueFound As Boolean

        itemList = New ArrayList
        moneyList = New ArrayList

        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & tmpTable & "'"
        rd = sqlv.ExecuteReader()
        If rd.Read Then
            mValueFound = True
        End If
        rd.Close()
        rd.Dispose()
        sqlv.Dispose()

        If mValueFound Then
            sqlv = New SqlCeCommand
            sqlv.Connection = dbConnCE
            sqlv.CommandText = "DROP TABLE " & tmpTable & ""
            sqlv.ExecuteNonQuery()
            sqlv.Dispose()
        End If
        sqlv = New SqlCeCommand
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "CREATE TABLE " & tmpTable & " (MID INT IDENTITY(1,1)," & _
                           "SatirNo INT DEFAULT 0 ," & _
                           "EvrakTuru nVARCHAR(200) DEFAULT ''," & _
                           "Meblag FLOAT DEFAULT 0," & _
                           "Tarih DATETIME" & _
                           ")"
        sqlv.ExecuteNonQuery()

        sqlv.Connection = dbConnCE
        mValueFound = False
        'Alis Satis Tahsilat Bilgileri
        sqlv.CommandText = "SELECT cha_tip,cha_cinsi,cha_normal_Iade,cha_evrak_tip,cha_cari_cins,SUM(cha_meblag) as Meblag FROM CARI_HESAP_HAREKETLERI WHERE (bTransfer=0 OR bTransfer=1) AND cha_tarihi>=" & sStartDate(Today) & " AND cha_tarihi<=" & sEndDate(Today) & " GROUP BY cha_tip,cha_cinsi,cha_normal_Iade,cha_evrak_tip,cha_cari_cins"
        ' One row per distinct type tuple with its summed amount; GetEvrakTuru_typEvrakTuru turns
        ' the tuple into an enum value, and a tuple it does not know becomes the enum's zero value
        ' and still gets a row.
        rd = sqlv.ExecuteReader()
        Do While rd.Read
            mValueFound = True
            mEvrakTuru = GetEvrakTuru_typEvrakTuru(IfDBNull(rd.Item("cha_tip"), 0), IfDBNull(rd.Item("cha_cinsi"), 0), IfDBNull(rd.Item("cha_normal_Iade"), 0), IfDBNull(rd.Item("cha_evrak_tip"), 0), IfDBNull(rd.Item("cha_cari_cins"), 0))
            ' itemList and moneyList grow together, so index i of one always belongs to index i of
            ' the other when the rows are written.
            itemList.Add(mEvrakTuru)
            moneyList.Add(IfDBNull(rd.Item("Meblag"), 0))
        Loop
        rd.Close()
        rd.Dispose()

        'StokHareketleri
        sqlv.CommandText = "SELECT sth_tip,sth_cins,sth_normal_iade,sth_evraktip,SUM(sth_tutar-sth_iskonto1 - sth_iskonto2 - sth_iskonto3 - sth_iskonto4 - sth_iskonto5 - sth_iskonto6+sth_vergi) as Meblag FROM STOK_HAREKETLERI WHERE sth_fat_recid_recno=0 AND (bTransfer=0 OR bTransfer=1) AND sth_tarih>=" & sStartDate(Today) & " AND sth_tarih<=" & sEndDate(Today) & " GROUP BY sth_tip,sth_cins,sth_normal_iade,sth_evraktip"
        ' Lines whose sth_fat_recid_recno points at a CARI_HESAP_HAREKETLERI row, as
        ' GetFaturaQuery joins them, are left out, their document being counted through that row
        ' in the first query; this sum includes tax.
        rd = sqlv.ExecuteReader()
        Do While rd.Read
            mValueFound = True
            ' No trade type is passed, so it stays -1 and the five invoice tests in
            ' GetEvrakTuru_STOK_HAREKET cannot match; the GROUP BY has no such column either.
            mEvrakTuru = GetEvrakTuru_STOK_HAREKET(IfDBNull(rd.Item("sth_tip"), 0), IfDBNull(rd.Item("sth_cins"), 0), IfDBNull(rd.Item("sth_normal_iade"), 0), IfDBNull(rd.Item("sth_evraktip"), 0))
            itemList.Add(mEvrakTuru)
            moneyList.Add(IfDBNull(rd.Item("Meblag"), 0))
        Loop
        rd.Close()
        rd.Dispose()
        'Siparis
        sqlv.CommandText = "SELECT sip_tip,SUM(sip_tutar-sip_iskonto1 - sip_iskonto2 - sip_iskonto3 - sip_iskonto4 - sip_iskonto5 - sip_iskonto6+sip_vergi) as Meblag FROM SIPARISLER WHERE (bTransfer=0 OR bTransfer=1) AND sip_tarih>=" & sStartDate(Today) & " AND sip_tarih<=" & sEndDate(Today) & " GROUP BY sip_tip"
        ' Every sip_tip group is labelled Siparis_NormalAlinanSiparisFisi, so two groups give two
        ' rows with the same label.
        rd = sqlv.ExecuteReader()
        Do While rd.Read
            mValueFound = True
            mEvrakTuru = typEvrakTuru.Siparis_NormalAlinanSiparisFisi
            itemList.Add(mEvrakTuru)
            moneyList.Add(IfDBNull(rd.Item("Meblag"), 0))
        Loop
        rd.Close()
        rd.Dispose()
        sqlv.CommandText = "SELECT pro_tipi,SUM(pro_tutari-pro_iskonto1 - pro_iskonto2 - pro_iskonto3 - pro_iskonto4 - pro_iskonto5 - pro_iskonto6+pro_vergi) as Meblag FROM PROFORMA_SIPARISLER WHERE (bTransfer=0 OR bTransfer=1) " & _
                           " AND pro_tarihi>=" & sStartDate(Today) & " AND pro_tarihi<=" & sEndDate(Today) & " GROUP BY pro_tipi "
        ' Proforma orders likewise: one row per pro_tipi group, every one labelled with the
        ' proforma type.
        rd = sqlv.ExecuteReader()
        Do While rd.Read
            mValueFound = True
            mEvrakTuru = typEvrakTuru.Siparis_ProformaMalKabulVerilenSiparisFisi
            itemList.Add(mEvrakTuru)
            moneyList.Add(IfDBNull(rd.Item("Meblag"), 0))
        Loop
        rd.Close()
        rd.Dispose()

        For i = 0 To itemList.Count - 1
            ' SatirNo counts from 0; the label is GetEvrakTuru's long name, empty for a type it
            ' does not name, and Tarih is today on every row.
            sqlv.CommandText = "INSERT INTO " & tmpTable & " " & _
                               "                       (SatirNo, EvrakTuru, Meblag,Tarih) " & _
                               " VALUES (" & i & ", '" & GetEvrakTuru(itemList(i)) & "', '" & CommaToPoint(moneyList(i)) & "'," & SQLDateTime(Today) & ") "
            sqlv.ExecuteNonQuery()

        Next
        sqlv.Dispose()

        GetGunSonuQuery = "SELECT * FROM " & tmpTable & " ORDER BY MID"
        Exit Function
L0:
        If Not rd Is Nothing Then rd.Close()
        MsgBox("(GetGunSonuQuery) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Prints today's per-stock sales as plain text through frmPrintPreview, gathering and merging
    ''' the lines exactly as GetGunSonuSatisQuery does but without a tmp table. The text has a dated
    ''' header, one line per stock with name, quantity and net, and a total of the net amounts
    ''' before tax.
    ''' </summary>
    Public Sub RptGunSonuSatis()
        On Error GoTo L0

        Dim mToplamTutar As Double, mToplamTutarFis As Double, mToplamKDVFis As Double
        Dim sqlv As New SqlCeCommand, rd As SqlCeDataReader
        Dim mEvrakTuru As typEvrakTuru, i As Int64
        Dim mBuffer As String = "", mText As String = ""
        Dim clsGunSonuSatis As clsGunSonuSatis
        Dim frmPrint As frmPrintPreview
        Dim itemList As ArrayList
        Dim mFound As Boolean = False

        itemList = New ArrayList
        mToplamTutarFis = 0
        mToplamTutar = 0
        mToplamKDVFis = 0

        sqlv.Connection = dbConnCE

        mFound = False

        sqlv.CommandText = "SELECT SH.sth_stok_kod,SH.sth_miktar,SH.sth_tip,SH.sth_cins,SH.sth_normal_iade,SH.sth_evraktip,SH.sth_disticaret_turu," & _
                           "(SH.sth_tutar-SH.sth_iskonto1 - SH.sth_iskonto2 - SH.sth_iskonto3 - SH.sth_iskonto4 - SH.sth_iskonto5 - SH.sth_iskonto6) as mAraToplamSatir," & _
                           "SH.sth_vergi as mTutarKdvSatir, S.sto_isim FROM STOK_HAREKETLERI SH INNER JOIN STOKLAR S ON SH.sth_stok_kod = S.sto_kod WHERE (SH.bTransfer=0 OR SH.bTransfer=1)" & _
                           " AND SH.sth_tarih>=" & sStartDate(Today) & " AND SH.sth_tarih<=" & sEndDate(Today) & " "
        rd = sqlv.ExecuteReader()
        Do While rd.Read
            mEvrakTuru = GetEvrakTuru_STOK_HAREKET(IfDBNull(rd.Item("sth_tip"), 0), IfDBNull(rd.Item("sth_cins"), 0), IfDBNull(rd.Item("sth_normal_iade"), 0), IfDBNull(rd.Item("sth_evraktip"), 0), IfDBNull(rd.Item("sth_disticaret_turu"), 0))
            If mEvrakTuru = typEvrakTuru.Fatura_AcikPerakendeSatis Or _
               mEvrakTuru = typEvrakTuru.Fatura_AcikToptanSatis Or _
               mEvrakTuru = typEvrakTuru.Fatura_KapaliPerakendeSatis Or _
               mEvrakTuru = typEvrakTuru.Fatura_KapaliToptanSatis Or _
               mEvrakTuru = typEvrakTuru.Irsaliye_PerakendeSatis Or _
               mEvrakTuru = typEvrakTuru.Irsaliye_ToptanSatis Then
                clsGunSonuSatis = New clsGunSonuSatis
                clsGunSonuSatis.sStokKod = IfDBNull(rd.Item("sth_stok_kod"), "")
                clsGunSonuSatis.sStokIsim = IfDBNull(rd.Item("sto_isim"), "")
                clsGunSonuSatis.mMiktar = IfDBNull(rd.Item("sth_miktar"), "")
                clsGunSonuSatis.mAraToplamSatir = IfDBNull(rd.Item("mAraToplamSatir"), 0)
                clsGunSonuSatis.mTutarKdvSatir = IfDBNull(rd.Item("mTutarKdvSatir"), 0)
                clsGunSonuSatis.mTutarSatir = clsGunSonuSatis.mAraToplamSatir + clsGunSonuSatis.mTutarKdvSatir
                'simdi ayni olanlari bir araya getir
                For i = 0 To itemList.Count - 1
                    If CType(itemList.Item(i), clsGunSonuSatis).sStokKod = clsGunSonuSatis.sStokKod Then
                        CType(itemList.Item(i), clsGunSonuSatis).mMiktar += clsGunSonuSatis.mMiktar
                        CType(itemList.Item(i), clsGunSonuSatis).mAraToplamSatir += clsGunSonuSatis.mAraToplamSatir
                        CType(itemList.Item(i), clsGunSonuSatis).mTutarKdvSatir += clsGunSonuSatis.mTutarKdvSatir
                        CType(itemList.Item(i), clsGunSonuSatis).mTutarSatir += clsGunSonuSatis.mTutarSatir
                        mFound = True
                        Exit For
                    End If
                Next
                mToplamTutar += clsGunSonuSatis.mAraToplamSatir
                mToplamKDVFis += clsGunSonuSatis.mTutarKdvSatir
                mToplamTutarFis += clsGunSonuSatis.mTutarSatir
                If mFound = False Then
                    itemList.Add(clsGunSonuSatis)
                Else
                    mFound = False
                End If
            End If
        Loop
        rd.Close()
        rd.Dispose()
        sqlv.Dispose()
        ' The layout is sized to the 40-character dashed rules; each line's fields go through
        ' FillStr with the lengths 10, 10 and 9.
        mBuffer = "      GUN SONU SATIS   TARIH:" & Format(Today(), "dd.MM.yyyy") & vbCrLf
        mBuffer += "----------------------------------------" & vbCrLf
        mBuffer += "STOK-KODU----------MIKTAR----------TUTAR" & vbCrLf
        mBuffer += "----------------------------------------" & vbCrLf

        For i = 0 To itemList.Count - 1
            mText = FillStr(CType(itemList.Item(i), clsGunSonuSatis).sStokIsim, 10, False) & "          " & FillStr(CType(itemList.Item(i), clsGunSonuSatis).mMiktar, 10, False) & _
                                                                          FillStr(Format(CType(itemList.Item(i), clsGunSonuSatis).mAraToplamSatir, "#,##0.00"), 9, True)
            mBuffer += mText & vbCrLf
        Next
        mBuffer += "----------------------------------------" & vbCrLf
        mText = " TOPLAM TUTAR: " & FillStr(mToplamTutar, 10, False)
        mBuffer += mText & vbCrLf

        mBuffer = UCaseENG(mBuffer)
        mBuffer = Replace(mBuffer, Chr(221), "I")

        frmPrint = New frmPrintPreview
        frmPrint.FormPrintText(mBuffer, True, True)
        frmPrint.Dispose()

        Exit Sub
L0:
        MsgBox("(RptGunSonu) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

#Region "Belge yazdırma sorguları"
    ''' <summary>
    ''' Drops and re-creates a document print table: one row per printed line with the document
    ''' header, the line and the document totals on every row. tmpAmbarFisiPrint, tmpUretimFisiPrint
    ''' and the tables of the Get*Query functions below share these columns, which the templates read.
    ''' </summary>
    Private Function CreatePrintTable(ByVal tmpTable As String) As Boolean
        On Error GoTo L0
        Dim sqlv As New SqlCeCommand, i As Integer
        Dim sCols As String = ""
        sqlv.Connection = dbConnCE
        ' TableExists decides whether to drop first, so a call always ends with an empty table.
        If TableExists(tmpTable) Then
            sqlv.CommandText = "DROP TABLE " & tmpTable
            sqlv.ExecuteNonQuery()
        End If
        ' Generated columns: Iskonto1..6 with their percent columns, ToplamVergi0..10 (eleven, one
        ' for each tax pointer FillPrintTable accepts) and Aciklama1..10 for the document's notes.
        For i = 1 To 6
            sCols &= ",Iskonto" & i & " FLOAT DEFAULT 0,Iskonto" & i & "Yuzde FLOAT DEFAULT 0"
        Next
        For i = 0 To 10
            sCols &= ",ToplamVergi" & i & " FLOAT DEFAULT 0"
        Next
        For i = 1 To 10
            sCols &= ",Aciklama" & i & " nVARCHAR(127) DEFAULT ''"
        Next
        sqlv.CommandText = "CREATE TABLE " & tmpTable & " (MID INT IDENTITY(1,1),SatirNo INT DEFAULT 0,Tarih DATETIME,TarihSaat DATETIME," & _
                           "EvrakSeri nVARCHAR(20) DEFAULT '',EvrakSira INT DEFAULT 0,BelgeNo nVARCHAR(50) DEFAULT ''," & _
                           "CariKod nVARCHAR(25) DEFAULT '',CariUnvan1 nVARCHAR(127) DEFAULT '',CariUnvan2 nVARCHAR(127) DEFAULT ''," & _
                           "CariVergiDaire nVARCHAR(50) DEFAULT '',CariVergiNo nVARCHAR(25) DEFAULT '',CariAdres1 nVARCHAR(127) DEFAULT ''," & _
                           "CariAdres2 nVARCHAR(127) DEFAULT '',CariIlce nVARCHAR(50) DEFAULT '',CariIl nVARCHAR(50) DEFAULT ''," & _
                           "Personel nVARCHAR(50) DEFAULT '',Depo nVARCHAR(50) DEFAULT '',GirisDepo nVARCHAR(50) DEFAULT '',CikisDepo nVARCHAR(50) DEFAULT ''," & _
                           "IsEmriNo nVARCHAR(25) DEFAULT '',TeslimTarihi DATETIME,StokKodu nVARCHAR(25) DEFAULT '',StokIsmi nVARCHAR(127) DEFAULT ''," & _
                           "Barkod nVARCHAR(50) DEFAULT '',RenkKodu nVARCHAR(25) DEFAULT '',Renk nVARCHAR(50) DEFAULT '',BedenKodu nVARCHAR(25) DEFAULT ''," & _
                           "Beden nVARCHAR(50) DEFAULT '',StokProjeKodu nVARCHAR(25) DEFAULT '',StokProjeAdi nVARCHAR(50) DEFAULT ''," & _
                           "StokAciklama nVARCHAR(127) DEFAULT '',Aciklama nVARCHAR(127) DEFAULT '',Islem nVARCHAR(50) DEFAULT ''," & _
                           "VadeTarihi DATETIME,BankaAdi nVARCHAR(50) DEFAULT '',CekNo nVARCHAR(25) DEFAULT '',Borclu nVARCHAR(127) DEFAULT ''," & _
                           "Miktar FLOAT DEFAULT 0,Birim nVARCHAR(20) DEFAULT '',BirimFiyat FLOAT DEFAULT 0,Tutar FLOAT DEFAULT 0," & _
                           "Masraf FLOAT DEFAULT 0,IskontoAciklama nVARCHAR(100) DEFAULT '',VergiPntr INT DEFAULT 0,VergiYuzde FLOAT DEFAULT 0," & _
                           "Vergi FLOAT DEFAULT 0,AraToplam FLOAT DEFAULT 0,ToplamIskonto FLOAT DEFAULT 0,ToplamMasraf FLOAT DEFAULT 0," & _
                           "ToplamVergi FLOAT DEFAULT 0,Matrah FLOAT DEFAULT 0,NetToplam FLOAT DEFAULT 0,TMiktar FLOAT DEFAULT 0," & _
                           "TIskontoAciklama nVARCHAR(100) DEFAULT ''" & sCols & ")"
        sqlv.ExecuteNonQuery()
        sqlv.Dispose()
        ' Return True leaves before L0; the message and False come only from an error.
        Return True
L0:
        MsgBox("(CreatePrintTable) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function

    Public Function Create_tmpAmbarFisiPrint() As Boolean
        Return CreatePrintTable("tmpAmbarFisiPrint")
    End Function

    Public Function Create_tmpUretimFisiPrint() As Boolean
        Return CreatePrintTable("tmpUretimFisiPrint")
    End Function

    ''' <summary>
    ''' Copies the lines cmdSource reads (its column names are print table columns) into tmpTable,
    ''' numbered from 1, then writes the document totals on every row and returns the SELECT that
    ''' reads the table, or "" after a message on error. Line discount percents are each taken on
    ''' what the earlier discounts left, as the warehouse slip print does; BirimFiyat is Tutar /
    ''' Miktar unless the source gives it; ToplamVergiN sums Vergi by VergiPntr.
    ''' Net = AraToplam - ToplamIskonto + ToplamMasraf + ToplamVergi; Matrah leaves out the tax.
    ''' </summary>
    Private Function FillPrintTable(ByVal tmpTable As String, ByVal cmdSource As SqlCeCommand) As String
        On Error GoTo L0
        Dim rd As SqlCeDataReader, cmdIns As New SqlCeCommand, sName As String, i As Integer, k As Integer, nSatirNo As Integer
        Dim sCols As String, sVals As String, sTemp As String, bBirimFiyat As Boolean, nPntr As Integer
        Dim dTutar As Double, dMiktar As Double, dVergi As Double, dKalan As Double, dYuzde As Double, dSatirIskonto As Double
        Dim dIsk(6) As Double, dIskTop(6) As Double, dVergiTop(10) As Double
        Dim dAraToplam As Double, dToplamIskonto As Double, dToplamMasraf As Double, dToplamVergi As Double, dTMiktar As Double

        FillPrintTable = ""
        ' A fresh table for every call, so a print never shows lines of an earlier document.
        If CreatePrintTable(tmpTable) = False Then Exit Function
        cmdIns.Connection = dbConnCE
        cmdSource.Connection = dbConnCE
        rd = cmdSource.ExecuteReader()
        Do While rd.Read()
            ' The insert's column list is built anew for every row from the reader's column names,
            ' so every alias the source SELECT uses must be a print-table column. SatirNo,
            ' IskontoNYuzde, IskontoAciklama and, when computed, BirimFiyat are added here and
            ' must not come from the source as well.
            nSatirNo += 1
            cmdIns.Parameters.Clear()
            cmdIns.Parameters.AddWithValue("@SatirNo", nSatirNo)
            sCols = "SatirNo" : sVals = "@SatirNo"
            dTutar = 0 : dMiktar = 0 : dVergi = 0 : nPntr = -1 : bBirimFiyat = False
            For k = 1 To 6 : dIsk(k) = 0 : Next
            For i = 0 To rd.FieldCount - 1
                sName = rd.GetName(i)
                sCols &= "," & sName : sVals &= ",@p" & i
                ' Values go in as parameters @p0, @p1 … in column order, so text needs no quoting.
                cmdIns.Parameters.AddWithValue("@p" & i, rd(sName))
                Select Case sName
                    Case "Tutar" : dTutar = IfDBNull(rd(sName), 0)
                    Case "Miktar" : dMiktar = IfDBNull(rd(sName), 0)
                    Case "Vergi" : dVergi = IfDBNull(rd(sName), 0)
                    Case "VergiPntr" : nPntr = IfDBNull(rd(sName), -1)
                    ' Masraf goes straight into the document total; unlike Tutar it is not kept
                    ' per line.
                    Case "Masraf" : dToplamMasraf += IfDBNull(rd(sName), 0)
                    Case "BirimFiyat" : bBirimFiyat = True
                    ' Mid from position 8 takes the digit after "Iskonto", so "Iskonto3" fills
                    ' dIsk(3).
                    Case "Iskonto1", "Iskonto2", "Iskonto3", "Iskonto4", "Iskonto5", "Iskonto6" : dIsk(CInt(Mid(sName, 8))) = IfDBNull(rd(sName), 0)
                End Select
            Next
            ' Line percents, example: Tutar 100 with Iskonto1 10 and Iskonto2 9 gives 10 % on 100,
            ' then 9 on the remaining 90, again 10 %, and IskontoAciklama reads "10 10 0 0 0 0". A
            ' base of zero gives 0 instead of dividing.
            dKalan = dTutar : dSatirIskonto = 0 : sTemp = ""
            For k = 1 To 6
                dYuzde = 0
                If dKalan <> 0 Then dYuzde = dIsk(k) / dKalan * 100
                sCols &= ",Iskonto" & k & "Yuzde" : sVals &= ",@Yuzde" & k
                cmdIns.Parameters.AddWithValue("@Yuzde" & k, dYuzde)
                sTemp &= IIf(k = 1, "", " ") & Math.Round(dYuzde, 1)
                dKalan -= dIsk(k) : dIskTop(k) += dIsk(k) : dSatirIskonto += dIsk(k)
            Next
            ' IskontoAciklama is written only when the line has some discount; otherwise the
            ' column keeps its '' default.
            If dSatirIskonto > 0 Then
                sCols &= ",IskontoAciklama" : sVals &= ",@IskontoAciklama"
                cmdIns.Parameters.AddWithValue("@IskontoAciklama", sTemp)
            End If
            ' Example: Tutar 50 and Miktar 4 give BirimFiyat 12.5; with Miktar 0 the column keeps
            ' its default 0.
            If bBirimFiyat = False And dMiktar <> 0 Then
                sCols &= ",BirimFiyat" : sVals &= ",@BirimFiyat"
                cmdIns.Parameters.AddWithValue("@BirimFiyat", dTutar / dMiktar)
            End If
            cmdIns.CommandText = "INSERT INTO " & tmpTable & " (" & sCols & ") VALUES (" & sVals & ")"
            cmdIns.ExecuteNonQuery()
            dAraToplam += dTutar : dToplamIskonto += dSatirIskonto : dToplamVergi += dVergi : dTMiktar += dMiktar
            ' A pointer outside 0..10 still counts in ToplamVergi but in none of the ToplamVergiN
            ' columns.
            If nPntr >= 0 And nPntr <= 10 Then dVergiTop(nPntr) += dVergi
        Loop
        rd.Close()

        ' The slip-level percents follow the same chain on the totals, e.g. 200 with discounts 20
        ' and 18 gives "10,00  10,00  ...".
        dKalan = dAraToplam : sTemp = ""
        For k = 1 To 6
            dYuzde = 0
            If dKalan <> 0 Then dYuzde = dIskTop(k) / dKalan * 100
            sTemp &= IIf(k = 1, "", "  ") & Format(dYuzde, "#,##0.00")
            dKalan -= dIskTop(k)
        Next
        ' The UPDATE has no WHERE, so every line gets the same totals; with no lines it changes
        ' nothing and the returned SELECT reads an empty table.
        cmdIns.Parameters.Clear()
        cmdIns.CommandText = "UPDATE " & tmpTable & " SET AraToplam=@AraToplam,ToplamIskonto=@ToplamIskonto,ToplamMasraf=@ToplamMasraf," & _
                             "ToplamVergi=@ToplamVergi,Matrah=@Matrah,NetToplam=@NetToplam,TMiktar=@TMiktar,TIskontoAciklama=@TIskontoAciklama"
        cmdIns.Parameters.AddWithValue("@AraToplam", dAraToplam)
        cmdIns.Parameters.AddWithValue("@ToplamIskonto", dToplamIskonto)
        cmdIns.Parameters.AddWithValue("@ToplamMasraf", dToplamMasraf)
        cmdIns.Parameters.AddWithValue("@ToplamVergi", dToplamVergi)
        ' Example: AraToplam 200, discounts 38, expenses 5 and tax 30 give Matrah 167 and
        ' NetToplam 197.
        cmdIns.Parameters.AddWithValue("@Matrah", dAraToplam - dToplamIskonto + dToplamMasraf)
        cmdIns.Parameters.AddWithValue("@NetToplam", dAraToplam - dToplamIskonto + dToplamMasraf + dToplamVergi)
        cmdIns.Parameters.AddWithValue("@TMiktar", dTMiktar)
        cmdIns.Parameters.AddWithValue("@TIskontoAciklama", sTemp)
        For k = 0 To 10
            cmdIns.CommandText &= ",ToplamVergi" & k & "=@ToplamVergi" & k
            cmdIns.Parameters.AddWithValue("@ToplamVergi" & k, dVergiTop(k))
        Next
        cmdIns.ExecuteNonQuery()
        cmdIns.Dispose()
        ' The source command is disposed here, so callers hand it over and must not use it again.
        cmdSource.Dispose()

        FillPrintTable = "SELECT * FROM " & tmpTable & " ORDER BY MID"
        Exit Function
L0:
        If Not rd Is Nothing Then
            If Not rd.IsClosed Then rd.Close()
        End If
        ' The message names the table; the result stays "" as set at the start.
        MsgBox("(" & tmpTable & ") Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ' Customer columns of the print tables (CARI_HESAPLAR K, the address A).
    Private Const CARI_PRINT_COLS As String = "K.cari_unvan1 AS CariUnvan1,K.cari_unvan2 AS CariUnvan2,K.cari_vdaire_adi AS CariVergiDaire," & _
        "K.cari_vdaire_no AS CariVergiNo,A.adr_cadde AS CariAdres1,A.adr_sokak AS CariAdres2,A.adr_ilce AS CariIlce,A.adr_il AS CariIl,"

    ''' <summary>
    ''' The SELECT of a document kept in STOK_HAREKETLERI (lines S, only positive quantities, in
    ''' line order). sFrom joins S to the row the caller names, sEgk picks the row whose notes
    ''' (EVRAK_ACIKLAMALARI) print as Aciklama1..10. The quantity is the one of the line's unit; the
    ''' line note also goes to Barkod, as in the slip's print after saving.
    ''' </summary>
    Private Function GetSTHPrintSQL(ByVal sFrom As String, ByVal sEgk As String, ByVal sWhere As String) As String
        Dim i As Integer, sSQL As String
        ' For unit pointers 2, 3 and 4 Miktar is sth_miktar2 and Birim is the name of that unit,
        ' otherwise sth_miktar with the main unit; a line in the third unit thus prints
        ' sth_miktar2 with sto_birim3_ad. CARI_PRINT_COLS ends with a comma, so it sits between
        ' two column expressions.
        sSQL = "SELECT S.sth_tarih AS Tarih,S.sth_lastup_date AS TarihSaat,S.sth_evrakno_seri AS EvrakSeri,S.sth_evrakno_sira AS EvrakSira," & _
               "S.sth_belge_no AS BelgeNo,S.sth_cari_kodu AS CariKod," & CARI_PRINT_COLS & _
               "P.cari_per_adi AS Personel,GD.dep_adi AS GirisDepo,CD.dep_adi AS CikisDepo," & _
               "S.sth_isemri_gider_kodu AS IsEmriNo,S.sth_stok_kod AS StokKodu,ST.sto_isim AS StokIsmi,ST.sto_renk_kodu AS RenkKodu," & _
               "ST.sto_beden_kodu AS BedenKodu,S.sth_proje_kodu AS StokProjeKodu,S.sth_aciklama AS StokAciklama,S.sth_aciklama AS Barkod," & _
               "(CASE S.sth_birim_pntr WHEN 2 THEN S.sth_miktar2 WHEN 3 THEN S.sth_miktar2 WHEN 4 THEN S.sth_miktar2 ELSE S.sth_miktar END) AS Miktar," & _
               "(CASE S.sth_birim_pntr WHEN 2 THEN ST.sto_birim2_ad WHEN 3 THEN ST.sto_birim3_ad WHEN 4 THEN ST.sto_birim4_ad ELSE ST.sto_birim1_ad END) AS Birim," & _
               "S.sth_tutar AS Tutar,(S.sth_masraf1 + S.sth_masraf2 + S.sth_masraf3 + S.sth_masraf4) AS Masraf," & _
               "S.sth_vergi_pntr AS VergiPntr,V.yuzde AS VergiYuzde,S.sth_vergi AS Vergi"
        For i = 1 To 6
            sSQL &= ",S.sth_iskonto" & i & " AS Iskonto" & i
        Next
        For i = 1 To 10
            sSQL &= ",E.egk_evracik" & i & " AS Aciklama" & i
        Next
        ' Every join is LEFT OUTER, so a line with no stock, customer, address, staff, warehouse,
        ' tax or note row still prints with those columns empty; sWhere is joined to the
        ' positive-quantity test with AND.
        Return sSQL & " FROM " & sFrom & _
               " LEFT OUTER JOIN STOKLAR ST ON ST.sto_kod = S.sth_stok_kod" & _
               " LEFT OUTER JOIN CARI_HESAPLAR K ON K.cari_kod = S.sth_cari_kodu" & _
               " LEFT OUTER JOIN CARI_HESAP_ADRESLERI A ON A.adr_cari_kod = S.sth_cari_kodu AND A.adr_adres_no = S.sth_adres_no" & _
               " LEFT OUTER JOIN CARI_PERSONEL_TANIMLARI P ON P.cari_per_kod = S.sth_plasiyer_kodu" & _
               " LEFT OUTER JOIN DEPOLAR GD ON GD.dep_no = S.sth_giris_depo_no" & _
               " LEFT OUTER JOIN DEPOLAR CD ON CD.dep_no = S.sth_cikis_depo_no" & _
               " LEFT OUTER JOIN tbVergi V ON V.vergino = S.sth_vergi_pntr" & _
               " LEFT OUTER JOIN EVRAK_ACIKLAMALARI E ON " & sEgk & _
               " WHERE S.sth_miktar > 0 AND " & sWhere & " ORDER BY S.sth_satirno"
    End Function

    ' EVRAK_ACIKLAMALARI keys of a stock document's own notes (line S).
    Private Const STH_EGK As String = "E.egk_dosyano = S.sth_fileid AND E.egk_evr_tip = S.sth_evraktip AND E.egk_hareket_tip = S.sth_tip" & _
                                      " AND E.egk_evr_seri = S.sth_evrakno_seri AND E.egk_evr_sira = S.sth_evrakno_sira"

    ''' <summary>
    ''' Invoice print (glb_RptFatura): the stock lines of the invoice whose header row in
    ''' CARI_HESAP_HAREKETLERI is cha_RECno, with the invoice's notes.
    ''' </summary>
    Public Function GetFaturaQuery(ByVal cha_RECno As Long) As String
        Dim cmd As New SqlCeCommand
        ' The invoice lines are the stock rows whose sth_fat_recid_recno is the header's RECno;
        ' the notes are keyed on the header's fields rather than the lines'.
        cmd.CommandText = GetSTHPrintSQL("CARI_HESAP_HAREKETLERI C INNER JOIN STOK_HAREKETLERI S ON S.sth_fat_recid_recno = C.cha_RECno", _
                          "E.egk_dosyano = C.cha_fileid AND E.egk_evr_tip = C.cha_evrak_tip AND E.egk_hareket_tip = C.cha_tip" & _
                          " AND E.egk_evr_seri = C.cha_evrakno_seri AND E.egk_evr_sira = C.cha_evrakno_sira", "C.cha_RECno = @RECno")
        ' The RECno goes in as a parameter; FillPrintTable sets the connection.
        cmd.Parameters.AddWithValue("@RECno", cha_RECno)
        Return FillPrintTable("tmpFaturaPrint", cmd)
    End Function

    ''' <summary>
    ''' Waybill print (glb_RptIrsaliye): the lines of the waybill that holds sth_RECno, found as
    ''' frmIrsaliyeler finds them (type, kind, return flag, document type, series and number).
    ''' </summary>
    Public Function GetIrsaliyeQuery(ByVal sth_RECno As Long) As String
        Dim cmd As New SqlCeCommand
        ' H is the given row and S every row of the same document, so the RECno of any line, H
        ' included, prints the whole waybill.
        cmd.CommandText = GetSTHPrintSQL("STOK_HAREKETLERI H INNER JOIN STOK_HAREKETLERI S ON S.sth_tip = H.sth_tip AND S.sth_cins = H.sth_cins" & _
                          " AND S.sth_normal_iade = H.sth_normal_iade AND S.sth_evraktip = H.sth_evraktip" & _
                          " AND S.sth_evrakno_seri = H.sth_evrakno_seri AND S.sth_evrakno_sira = H.sth_evrakno_sira", STH_EGK, "H.sth_RECno = @RECno")
        cmd.Parameters.AddWithValue("@RECno", sth_RECno)
        Return FillPrintTable("tmpIrsaliyePrint", cmd)
    End Function

    ''' <summary>
    ''' Warehouse slip print (glb_RptAmbarFisi) from the list: fills tmpAmbarFisiPrint, the table the
    ''' slip's own print after saving uses, with the slip that holds sth_RECno (document type,
    ''' series and number, as frmAmbarFisleri finds its lines).
    ''' </summary>
    Public Function GetAmbarFisiQuery(ByVal sth_RECno As Long, Optional ByVal tmpTable As String = "tmpAmbarFisiPrint") As String
        Dim cmd As New SqlCeCommand
        ' Fewer keys than the waybill: document type, series and number only.
        cmd.CommandText = GetSTHPrintSQL("STOK_HAREKETLERI H INNER JOIN STOK_HAREKETLERI S ON S.sth_evraktip = H.sth_evraktip" & _
                          " AND S.sth_evrakno_seri = H.sth_evrakno_seri AND S.sth_evrakno_sira = H.sth_evrakno_sira", STH_EGK, "H.sth_RECno = @RECno")
        cmd.Parameters.AddWithValue("@RECno", sth_RECno)
        Return FillPrintTable(tmpTable, cmd)
    End Function

    ''' <summary>
    ''' Production slip print (glb_RptUretimFisi) from the list: the slip found as a warehouse slip
    ''' is, into tmpUretimFisiPrint like the print after saving.
    ''' </summary>
    Public Function GetUretimFisiQuery(ByVal sth_RECno As Long) As String
        ' Same SQL and totals as the warehouse slip; only the target table differs.
        Return GetAmbarFisiQuery(sth_RECno, "tmpUretimFisiPrint")
    End Function

    ''' <summary>
    ''' Consignment waybill print (printed with glb_RptIrsaliye): the KONSINYE_HAREKETLERI lines of
    ''' the document that holds kon_RECno (type, series, number), positive quantities only.
    ''' </summary>
    Public Function GetKonsinyeIrsaliyeQuery(ByVal kon_RECno As Long) As String
        Dim cmd As New SqlCeCommand
        ' No Tutar, discount or tax columns are selected, so FillPrintTable computes BirimFiyat 0
        ' for lines with a quantity and every money total stays 0; only TMiktar sums up.
        cmd.CommandText = "SELECT S.kon_tarih AS Tarih,S.kon_lastup_date AS TarihSaat,S.kon_evrakno_seri AS EvrakSeri,S.kon_evrakno_sira AS EvrakSira," & _
                          "S.kon_belge_no AS BelgeNo,S.kon_cari_kod AS CariKod," & CARI_PRINT_COLS & _
                          "P.cari_per_adi AS Personel,D.dep_adi AS Depo,S.kon_stok_kod AS StokKodu," & _
                          "ST.sto_isim AS StokIsmi,ST.sto_renk_kodu AS RenkKodu,ST.sto_beden_kodu AS BedenKodu,S.kons_projekodu AS StokProjeKodu," & _
                          "S.kon_aciklama AS StokAciklama,S.kon_miktar AS Miktar,ST.sto_birim1_ad AS Birim" & _
                          " FROM KONSINYE_HAREKETLERI H INNER JOIN KONSINYE_HAREKETLERI S ON S.kon_tip = H.kon_tip" & _
                          " AND S.kon_evrakno_seri = H.kon_evrakno_seri AND S.kon_evrakno_sira = H.kon_evrakno_sira" & _
                          " LEFT OUTER JOIN STOKLAR ST ON ST.sto_kod = S.kon_stok_kod" & _
                          " LEFT OUTER JOIN CARI_HESAPLAR K ON K.cari_kod = S.kon_cari_kod" & _
                          " LEFT OUTER JOIN CARI_HESAP_ADRESLERI A ON A.adr_cari_kod = S.kon_cari_kod AND A.adr_adres_no = S.kon_sevk_adresno" & _
                          " LEFT OUTER JOIN CARI_PERSONEL_TANIMLARI P ON P.cari_per_kod = S.kon_satici_kod" & _
                          " LEFT OUTER JOIN DEPOLAR D ON D.dep_no = S.kon_depono" & _
                          " WHERE S.kon_miktar > 0 AND H.kon_RECno = @RECno ORDER BY S.kon_satirno"
        cmd.Parameters.AddWithValue("@RECno", kon_RECno)
        Return FillPrintTable("tmpIrsaliyePrint", cmd)
    End Function

    ''' <summary>
    ''' Inter-warehouse order print (glb_RptDepolarArasiSiparisFisi, or the warehouse slip template):
    ''' the DEPOLAR_ARASI_SIPARISLER lines with the series and number of ssip_RECno, and the notes.
    ''' </summary>
    Public Function GetDepolarArasiSiparisFisiQuery(ByVal ssip_RECno As Long) As String
        Dim cmd As New SqlCeCommand, i As Integer
        ' BirimFiyat comes from the source, so FillPrintTable does not compute it; there are no
        ' discount, tax or customer columns, and the notes are keyed on file, series and number
        ' only.
        cmd.CommandText = "SELECT S.ssip_tarih AS Tarih,S.ssip_lastup_date AS TarihSaat,S.ssip_evrakno_seri AS EvrakSeri,S.ssip_evrakno_sira AS EvrakSira," & _
                          "S.ssip_belgeno AS BelgeNo,GD.dep_adi AS GirisDepo,CD.dep_adi AS CikisDepo,S.ssip_teslim_tarih AS TeslimTarihi," & _
                          "S.ssip_stok_kod AS StokKodu,ST.sto_isim AS StokIsmi,ST.sto_renk_kodu AS RenkKodu,ST.sto_beden_kodu AS BedenKodu," & _
                          "S.ssip_aciklama AS StokAciklama,S.ssip_miktar AS Miktar,ST.sto_birim1_ad AS Birim,S.ssip_b_fiyat AS BirimFiyat,S.ssip_tutar AS Tutar"
        For i = 1 To 10
            cmd.CommandText &= ",E.egk_evracik" & i & " AS Aciklama" & i
        Next
        cmd.CommandText &= " FROM DEPOLAR_ARASI_SIPARISLER H INNER JOIN DEPOLAR_ARASI_SIPARISLER S" & _
                           " ON S.ssip_evrakno_seri = H.ssip_evrakno_seri AND S.ssip_evrakno_sira = H.ssip_evrakno_sira" & _
                           " LEFT OUTER JOIN STOKLAR ST ON ST.sto_kod = S.ssip_stok_kod" & _
                           " LEFT OUTER JOIN DEPOLAR GD ON GD.dep_no = S.ssip_girdepo" & _
                           " LEFT OUTER JOIN DEPOLAR CD ON CD.dep_no = S.ssip_cikdepo" & _
                           " LEFT OUTER JOIN EVRAK_ACIKLAMALARI E ON E.egk_dosyano = S.ssip_fileid AND E.egk_evr_seri = S.ssip_evrakno_seri" & _
                           " AND E.egk_evr_sira = S.ssip_evrakno_sira" & _
                           " WHERE H.ssip_RECno = @RECno ORDER BY S.ssip_satirno"
        cmd.Parameters.AddWithValue("@RECno", ssip_RECno)
        Return FillPrintTable("tmpDepolarArasiSiparisPrint", cmd)
    End Function

    ''' <summary>
    ''' Order print (glb_RptSiparis): the SIPARISLER lines of the order that holds sip_RECno (file,
    ''' type, kind, series and number, as frmSiparisler finds them), with the order's notes.
    ''' Quantities are in the main unit.
    ''' </summary>
    Public Function GetSiparisQuery(ByVal sip_RECno As Long) As String
        Dim cmd As New SqlCeCommand, i As Integer
        ' BirimFiyat comes from sip_b_fiyat and the six discounts from sip_iskonto_1..6, so line
        ' and document percents are worked out as for stock documents.
        cmd.CommandText = "SELECT S.sip_tarih AS Tarih,S.sip_lastup_date AS TarihSaat,S.sip_evrakno_seri AS EvrakSeri,S.sip_evrakno_sira AS EvrakSira," & _
                          "S.sip_belgeno AS BelgeNo,S.sip_musteri_kod AS CariKod," & CARI_PRINT_COLS & _
                          "P.cari_per_adi AS Personel,D.dep_adi AS Depo,S.sip_teslim_tarih AS TeslimTarihi," & _
                          "S.sip_stok_kod AS StokKodu,ST.sto_isim AS StokIsmi,ST.sto_renk_kodu AS RenkKodu,ST.sto_beden_kodu AS BedenKodu," & _
                          "S.sip_projekodu AS StokProjeKodu,S.sip_aciklama AS StokAciklama,S.sip_miktar AS Miktar,ST.sto_birim1_ad AS Birim," & _
                          "S.sip_b_fiyat AS BirimFiyat,S.sip_tutar AS Tutar,(S.sip_masraf_1 + S.sip_masraf_2 + S.sip_masraf_3 + S.sip_masraf_4) AS Masraf," & _
                          "S.sip_vergi_pntr AS VergiPntr,V.yuzde AS VergiYuzde,S.sip_vergi AS Vergi"
        For i = 1 To 6
            cmd.CommandText &= ",S.sip_iskonto_" & i & " AS Iskonto" & i
        Next
        For i = 1 To 10
            cmd.CommandText &= ",E.egk_evracik" & i & " AS Aciklama" & i
        Next
        cmd.CommandText &= " FROM SIPARISLER H INNER JOIN SIPARISLER S ON S.sip_fileid = H.sip_fileid AND S.sip_tip = H.sip_tip" & _
                           " AND S.sip_cins = H.sip_cins AND S.sip_evrakno_seri = H.sip_evrakno_seri AND S.sip_evrakno_sira = H.sip_evrakno_sira" & _
                           " LEFT OUTER JOIN STOKLAR ST ON ST.sto_kod = S.sip_stok_kod" & _
                           " LEFT OUTER JOIN CARI_HESAPLAR K ON K.cari_kod = S.sip_musteri_kod" & _
                           " LEFT OUTER JOIN CARI_HESAP_ADRESLERI A ON A.adr_cari_kod = S.sip_musteri_kod AND A.adr_adres_no = S.sip_adresno" & _
                           " LEFT OUTER JOIN CARI_PERSONEL_TANIMLARI P ON P.cari_per_kod = S.sip_satici_kod" & _
                           " LEFT OUTER JOIN DEPOLAR D ON D.dep_no = S.sip_depono" & _
                           " LEFT OUTER JOIN tbVergi V ON V.vergino = S.sip_vergi_pntr" & _
                           " LEFT OUTER JOIN EVRAK_ACIKLAMALARI E ON E.egk_dosyano = S.sip_fileid AND E.egk_hareket_tip = S.sip_tip" & _
                           " AND E.egk_evr_seri = S.sip_evrakno_seri AND E.egk_evr_sira = S.sip_evrakno_sira" & _
                           " WHERE H.sip_RECno = @RECno ORDER BY S.sip_satirno"
        cmd.Parameters.AddWithValue("@RECno", sip_RECno)
        Return FillPrintTable("tmpSiparisPrint", cmd)
    End Function

    ''' <summary>
    ''' Expense voucher print (glb_RptMasraf): the rows (cha_evrak_tip 37) with the series and number
    ''' of cha_RECno; the cash box is the header (CariKod, CariUnvan1), each expense account a line.
    ''' </summary>
    Public Function GetMasrafQuery(ByVal cha_RECno As Long) As String
        Dim cmd As New SqlCeCommand
        ' There is no Miktar column, so BirimFiyat is not computed and TMiktar stays 0; AraToplam
        ' and NetToplam both equal the sum of cha_meblag, as no discount, expense or tax column is
        ' selected.
        cmd.CommandText = "SELECT S.cha_tarihi AS Tarih,S.cha_lastup_date AS TarihSaat,S.cha_evrakno_seri AS EvrakSeri,S.cha_evrakno_sira AS EvrakSira," & _
                          "S.cha_belge_no AS BelgeNo,S.cha_kod AS CariKod,KS.kas_isim AS CariUnvan1,P.cari_per_adi AS Personel," & _
                          "S.cha_kasa_hizkod AS StokKodu,M.his_isim AS StokIsmi,S.cha_projekodu AS StokProjeKodu,S.cha_aciklama AS Aciklama,S.cha_meblag AS Tutar" & _
                          " FROM CARI_HESAP_HAREKETLERI H INNER JOIN CARI_HESAP_HAREKETLERI S ON S.cha_evrak_tip = H.cha_evrak_tip" & _
                          " AND S.cha_evrakno_seri = H.cha_evrakno_seri AND S.cha_evrakno_sira = H.cha_evrakno_sira" & _
                          " LEFT OUTER JOIN KASALAR KS ON KS.kas_kod = S.cha_kod" & _
                          " LEFT OUTER JOIN MASRAF_HESAPLARI M ON M.his_kod = S.cha_kasa_hizkod" & _
                          " LEFT OUTER JOIN CARI_PERSONEL_TANIMLARI P ON P.cari_per_kod = S.cha_satici_kodu" & _
                          " WHERE H.cha_RECno = @RECno ORDER BY S.cha_satir_no"
        cmd.Parameters.AddWithValue("@RECno", cha_RECno)
        Return FillPrintTable("tmpMasrafPrint", cmd)
    End Function

    ''' <summary>
    ''' Collection receipt print (glb_RptTahsilat): the receipt's lines (cha_evrak_tip 1) by series
    ''' and number, each with its kind and, for cheques, notes and cards, the payment order's due
    ''' date, bank, number and debtor.
    ''' </summary>
    Public Function GetTahsilatQuery(ByVal sSeri As String, ByVal nSira As Long) As String
        Dim cmd As New SqlCeCommand
        ' A kind other than 0, 1, 2 or 19 leaves Islem NULL. The payment order is joined on
        ' series, number, line and owner, so only lines that have one get VadeTarihi, BankaAdi,
        ' CekNo and Borclu; NetToplam comes out as the receipt total.
        cmd.CommandText = "SELECT S.cha_tarihi AS Tarih,S.cha_lastup_date AS TarihSaat,S.cha_evrakno_seri AS EvrakSeri,S.cha_evrakno_sira AS EvrakSira," & _
                          "S.cha_belge_no AS BelgeNo,S.cha_kod AS CariKod," & CARI_PRINT_COLS & _
                          "P.cari_per_adi AS Personel," & _
                          "(CASE S.cha_cinsi WHEN 0 THEN 'Nakit' WHEN 1 THEN 'Çek' WHEN 2 THEN 'Senet' WHEN 19 THEN 'Kredi Kartı' END) AS Islem," & _
                          "S.cha_aciklama AS Aciklama,S.cha_meblag AS Tutar,O.sck_vade AS VadeTarihi,O.sck_banka_adres1 AS BankaAdi,O.sck_no AS CekNo,O.sck_borclu AS Borclu" & _
                          " FROM CARI_HESAP_HAREKETLERI S" & _
                          " LEFT OUTER JOIN CARI_HESAPLAR K ON K.cari_kod = S.cha_kod" & _
                          " LEFT OUTER JOIN CARI_HESAP_ADRESLERI A ON A.adr_cari_kod = S.cha_kod AND A.adr_adres_no = K.cari_fatura_adres_no" & _
                          " LEFT OUTER JOIN CARI_PERSONEL_TANIMLARI P ON P.cari_per_kod = S.cha_satici_kodu" & _
                          " LEFT OUTER JOIN ODEME_EMIRLERI O ON O.sck_ilk_evrak_seri = S.cha_evrakno_seri AND O.sck_ilk_evrak_sira_no = S.cha_evrakno_sira" & _
                          " AND O.sck_ilk_evrak_satir_no = S.cha_satir_no AND O.sck_sahip_cari_kodu = S.cha_kod" & _
                          " WHERE S.cha_evrak_tip = 1 AND S.cha_evrakno_seri = @seri AND S.cha_evrakno_sira = @sira ORDER BY S.cha_satir_no"
        ' & "" turns a Nothing series into an empty string so the parameter always has a value.
        cmd.Parameters.AddWithValue("@seri", sSeri & "")
        cmd.Parameters.AddWithValue("@sira", nSira)
        Return FillPrintTable("tmpTahsilatPrint", cmd)
    End Function

    ' Name of a customer movement, as the movement download (frmGuncelle CARI_HAREKETLER) writes it.
    Private Const CHA_ISLEM As String = "(CASE cha_evrak_tip WHEN 63 THEN (CASE cha_normal_Iade WHEN 0 THEN 'Satış Faturası' WHEN 1 THEN 'Satış iade Faturası' END)" & _
        " WHEN 1 THEN 'Nakit Tahsilat' WHEN 4 THEN 'Çek Tahsilat' WHEN 3 THEN 'Senet Tahsilat' WHEN 29 THEN 'Açılış Fişi' WHEN 2 THEN 'Kasa Tahsilat Fişi'" & _
        " WHEN 0 THEN 'Alış Faturası(iade)' WHEN 32 THEN 'Alacak Dekontu' WHEN 65 THEN 'Kasa Tediye Fişi' WHEN 35 THEN 'Bnk.Giden Havale Fişi' WHEN" & _
        " 31 THEN 'Borç Dekontu' WHEN 64 THEN 'Tediye Makbuzu' WHEN 34 THEN 'Bnk.Gelen Havale Fişi' ELSE 'Bilinmiyor' END)"

    ''' <summary>
    ''' Server query (T-SQL) for frmCariRapor's online grid: the customer's movements with the
    ''' columns of the local CARI_HAREKETLER view (Tarih, Islem, Tutar, Aciklama, SeriNo, SiraNo,
    ''' Satici), filtered by frmFilter's cha_tarihi text. The caller fills a data adapter from the
    ''' text, so the code goes in as a quoted literal.
    ''' </summary>
    Public Function GetCariDokumQuery(ByVal sCariKod As String, ByVal sFilter As String) As String
        ' Tutar keeps cha_meblag for cha_tip 0 and negates it for cha_tip 1. sFilter is added
        ' after the closing parenthesis as it is, so a non-empty filter must begin with AND.
        Return "SELECT H.cha_tarihi AS Tarih," & CHA_ISLEM & " AS Islem,(CASE cha_tip WHEN 0 THEN cha_meblag WHEN 1 THEN - 1 * cha_meblag END) AS Tutar," & _
               "H.cha_aciklama AS Aciklama,H.cha_evrakno_seri AS SeriNo,H.cha_evrakno_sira AS SiraNo,H.cha_satici_kodu AS Satici" & _
               " FROM CARI_HESAP_HAREKETLERI H WITH (NOLOCK) WHERE (H.cha_cari_cins = 0) AND (H.cha_kod = '" & Replace(sCariKod & "", "'", "''") & "') " & _
               sFilter & " ORDER BY H.cha_tarihi"
    End Function

    ''' <summary>
    ''' Server query for the customer statement print (glb_RptCariDokum; frmCariRapor reads it from
    ''' dbConn, which it has opened): the movements with CariKod, CariUnvan1, SaticiKodu and
    ''' SaticiAdi, and on every row Bakiye, the customer's balance from fn_CariHesapDurum as the
    ''' online report shows it.
    ''' </summary>
    Public Function GetCariDokumPRNQuery(ByVal sCariKod As String, ByVal sFilter As String) As String
        On Error GoTo L0
        Dim cmd As New SqlClient.SqlCommand, rd As SqlClient.SqlDataReader, mBakiye As Double = 0
        cmd.Connection = dbConn
        ' The balance is read once from the server function, E minus F with NULLs as 0, and then
        ' written into the SELECT as a literal so each row carries it.
        cmd.CommandText = "SELECT (ISNULL(E,0)-ISNULL(F,0)) as mBakiye FROM dbo.fn_CariHesapDurum('0',0,@cari_kod,0,NULL,NULL,'',0)"
        cmd.Parameters.AddWithValue("@cari_kod", sCariKod & "")
        rd = cmd.ExecuteReader()
        If rd.Read() Then mBakiye = IfDBNull(rd("mBakiye"), 0)
        rd.Close()
        cmd.Dispose()
        ' sFilter arrives written for car_tarih; the name is replaced with H.cha_tarihi so the
        ' same filter text fits this query.
        GetCariDokumPRNQuery = "SELECT H.cha_tarihi AS Tarih,K.cari_kod AS CariKod,K.cari_unvan1 AS CariUnvan1," & CHA_ISLEM & " AS Islem," & _
               "(CASE cha_tip WHEN 0 THEN cha_meblag WHEN 1 THEN - 1 * cha_meblag END) AS Tutar,H.cha_aciklama AS Aciklama," & _
               "H.cha_evrakno_seri AS SeriNo,H.cha_evrakno_sira AS SiraNo,H.cha_satici_kodu AS SaticiKodu,P.cari_per_adi AS SaticiAdi," & _
               CommaToPoint(mBakiye) & " AS Bakiye FROM CARI_HESAP_HAREKETLERI H WITH (NOLOCK)" & _
               " LEFT OUTER JOIN CARI_HESAPLAR K WITH (NOLOCK) ON K.cari_kod = H.cha_kod" & _
               " LEFT OUTER JOIN CARI_PERSONEL_TANIMLARI P WITH (NOLOCK) ON P.cari_per_kod = H.cha_satici_kodu" & _
               " WHERE (H.cha_cari_cins = 0) AND (H.cha_kod = '" & Replace(sCariKod & "", "'", "''") & "') " & Replace(sFilter, "car_tarih", "H.cha_tarihi") & " ORDER BY H.cha_tarihi"
        Exit Function
L0:
        ' After an error the result stays Nothing.
        If Not rd Is Nothing Then rd.Close()
        MsgBox("(GetCariDokumPRNQuery) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Stock list print of a warehouse (glb_RptStokDokum): StokKodu, StokIsmi, Birim, Miktar,
    ''' DepoNo, DepoAdi. bOnline gives the server query (quantity from fn_DepodakiMiktar, every
    ''' stock), otherwise the local one (the stocks with a STOKBAKIYE row in the warehouse), as
    ''' frmStokSorgu lists them; sWhere is added to the WHERE clause.
    ''' </summary>
    Public Function GetStokDokumPRNQuery(ByVal sWhere As String, ByVal dep_no As Long, ByVal bOnline As Boolean) As String
        ' The server query lists every STOKLAR row; the warehouse name comes from a join on the
        ' constant dep_no and the quantity from fn_DepodakiMiktar, called with a fixed date text
        ' as its third argument. sWhere follows 1=1, so it must begin with AND.
        If bOnline Then
            Return "SELECT STOKLAR.sto_kod AS StokKodu,STOKLAR.sto_isim AS StokIsmi,STOKLAR.sto_birim1_ad AS Birim," & _
                   "dbo.fn_DepodakiMiktar(STOKLAR.sto_kod," & dep_no & ",'18991230') AS Miktar," & dep_no & " AS DepoNo,D.dep_adi AS DepoAdi" & _
                   " FROM STOKLAR WITH (NOLOCK) LEFT OUTER JOIN DEPOLAR D WITH (NOLOCK) ON D.dep_no = " & dep_no & _
                   " WHERE 1=1 " & sWhere & " ORDER BY STOKLAR.sto_kod"
        End If
        ' The local query joins STOKBAKIYE as INNER, so stocks with no balance row in that
        ' warehouse do not appear.
        Return "SELECT STOKLAR.sto_kod AS StokKodu,STOKLAR.sto_isim AS StokIsmi,STOKLAR.sto_birim1_ad AS Birim," & _
               "STOKBAKIYE.sto_miktar AS Miktar,STOKBAKIYE.sto_dep_no AS DepoNo,DEPOLAR.dep_adi AS DepoAdi" & _
               " FROM STOKBAKIYE INNER JOIN STOKLAR ON STOKBAKIYE.sto_kod = STOKLAR.sto_kod" & _
               " LEFT OUTER JOIN DEPOLAR ON DEPOLAR.dep_no = STOKBAKIYE.sto_dep_no" & _
               " WHERE STOKBAKIYE.sto_dep_no = " & dep_no & " " & sWhere & " ORDER BY STOKLAR.sto_kod"
    End Function
#End Region

    ''' <summary>
    ''' Sends the visits changed on the terminal (ZIYARET_HAREKETLERI, bTransfer 0) to the server,
    ''' one transaction per visit, and marks each one sent (bTransfer 1) after its commit.
    ''' </summary>
    Public Function SendToServer_Route() As Boolean
        On Error GoTo L2
        Dim sqlcmdLocal As New SqlCeCommand, sqlcmdLocal2 As New SqlCeCommand, rd As SqlCeDataReader
        Dim bDisconnect As Boolean, zyrt_RECno As Int64, trans As SqlClient.SqlTransaction
        Dim cZIYARET_HAREKETLERI As New clsZIYARET_HAREKETLERI(False)
        SendToServer_Route = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation)
                Exit Function
            Else
                bDisconnect = True
            End If
        End If
        sqlcmdLocal.Connection = dbConnCE
        sqlcmdLocal2.Connection = dbConnCE
        sqlcmdLocal.CommandText = "SELECT zyrt_RECno FROM ZIYARET_HAREKETLERI WHERE bTransfer = 0"
        rd = sqlcmdLocal.ExecuteReader()
        Do While rd.Read()
            cZIYARET_HAREKETLERI = New clsZIYARET_HAREKETLERI(True)
            cZIYARET_HAREKETLERI.zyrt_RECno = IfDBNull(rd.Item("zyrt_RECno"), 0)
            zyrt_RECno = cZIYARET_HAREKETLERI.zyrt_RECno
            ' Each visit gets its own transaction; a failed upload rolls back only this visit and
            ' stops the loop.
            If cZIYARET_HAREKETLERI.Select_Local() = True Then
                On Error GoTo L1
                trans = dbConn.BeginTransaction(IsolationLevel.ReadUncommitted)
                If cZIYARET_HAREKETLERI.UploadToServer(trans) = False Then GoTo L1
                trans.Commit()
                ' Back to L2 once committed, so a failure while marking locally does not roll back
                ' a committed transaction; that visit then keeps bTransfer 0 and is picked up
                ' again by the next call.
                On Error GoTo L2
                sqlcmdLocal2.Parameters.Clear()
                ' Parameterised UPDATE by the RECno taken from the reader, so only the visit just
                ' committed is marked.
                sqlcmdLocal2.CommandText = "UPDATE ZIYARET_HAREKETLERI SET bTransfer = 1 WHERE zyrt_RECno = @zyrt_RECno"
                sqlcmdLocal2.Parameters.AddWithValue("@zyrt_RECno", zyrt_RECno)
                sqlcmdLocal2.ExecuteNonQuery()
            End If
        Loop
        rd.Close()
        rd.Dispose()
        sqlcmdLocal.Dispose()
        sqlcmdLocal2.Dispose()
        If bDisconnect = True Then StopDBConn()
        Return True
L1:
        If Not trans Is Nothing And dbConn.State = ConnectionState.Open Then trans.Rollback()
        If Not rd Is Nothing Then rd.Close()
        If bDisconnect = True Then StopDBConn()
        MsgBox("(TransError_SendToServer_Route) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
L2:
        If Not rd Is Nothing Then rd.Close()
        If bDisconnect = True Then StopDBConn()
        MsgBox("(SendToServer_Route) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Sends the route-plan tasks done on the terminal (tbRoot, bGorevTamam 1 and bTransfer 0) to
    ''' the server tbRoot and marks each one sent (bTransfer 1). clsRoot.UploadToServer takes no
    ''' transaction, so each task is written and marked on its own.
    ''' </summary>
    Public Function SendToServer_Root() As Boolean
        On Error GoTo L0
        Dim sqlcmdLocal As New SqlCeCommand, rd As SqlCeDataReader, bDisconnect As Boolean
        Dim cRoot As New clsRoot
        SendToServer_Root = False
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", vbInformation)
                Exit Function
            Else
                bDisconnect = True
            End If
        End If
        sqlcmdLocal.Connection = dbConnCE
        sqlcmdLocal.CommandText = "SELECT nRootID FROM tbRoot WHERE bTransfer = 0 AND bGorevTamam = 1"
        rd = sqlcmdLocal.ExecuteReader()
        Do While rd.Read()
            cRoot = New clsRoot
            cRoot.nRootID = IfDBNull(rd.Item("nRootID"), 0)
            If cRoot.Select_Local() = True Then
                ' A failed upload stops the loop: tasks already marked stay marked, the failed
                ' task and the ones after it keep bTransfer 0 for the next call.
                If cRoot.UploadToServer() = False Then GoTo L0
                cRoot.bTransfer = 1
                cRoot.Update_Local()
            End If
        Loop
        rd.Close()
        rd.Dispose()
        sqlcmdLocal.Dispose()
        If bDisconnect = True Then StopDBConn()
        Return True
L0:
        If Not rd Is Nothing Then rd.Close()
        If bDisconnect = True Then StopDBConn()
        MsgBox("(SendToServer_Root) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' "Stokları dosyaya yaz": writes the local stock list (code;name;main unit, one stock a line)
    ''' to \My Documents\Stoklar.txt, replacing the file, and tells how many were written.
    ''' </summary>
    Public Sub StoklariDosyayaYaz()
        On Error GoTo L0
        Dim sqlv As New SqlCeCommand, rd As SqlCeDataReader, sw As System.IO.StreamWriter, n As Integer
        Dim sFile As String = "\My Documents\Stoklar.txt"
        ' The folder is created first because File.CreateText needs it to exist; CreateText
        ' replaces an older file of the same name.
        If Not System.IO.Directory.Exists("\My Documents") Then System.IO.Directory.CreateDirectory("\My Documents")
        sw = System.IO.File.CreateText(sFile)
        sqlv.Connection = dbConnCE
        sqlv.CommandText = "SELECT sto_kod,sto_isim,sto_birim1_ad FROM STOKLAR ORDER BY sto_kod"
        rd = sqlv.ExecuteReader()
        Do While rd.Read()
            ' Fields are joined with ; and NULLs become empty text, so a stock with no unit name
            ' ends its line with a bare ;.
            sw.WriteLine(IfDBNull(rd("sto_kod"), "") & ";" & IfDBNull(rd("sto_isim"), "") & ";" & IfDBNull(rd("sto_birim1_ad"), ""))
            n += 1
        Loop
        rd.Close()
        sw.Close()
        sqlv.Dispose()
        MsgBox(n & " stok " & sFile & " dosyasına yazıldı.", MsgBoxStyle.Information)
        Exit Sub
L0:
        ' The reader and the writer are closed on error too, so the file is not left open.
        If Not rd Is Nothing Then rd.Close()
        If Not sw Is Nothing Then sw.Close()
        MsgBox("(StoklariDosyayaYaz) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

End Module
