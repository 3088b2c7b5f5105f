' Loads one SIPARISLER row into this object's sip_ fields, choosing the row by the sip_RECno value
' already set on the instance. Select_Local reads through the local SQL Server CE connection
' dbConnCE and maps each column itself, putting 0, an empty string or 1 January 1900 in place of
' nulls. Select_Online reads through dbConn and opens it with StartDBConn when needed. It builds
' its column list with LoadFieldList and GenerateSelectQuery and hands each row to
' LoadFrom_SQLDataReader. Both methods report their outcome through a Boolean result, and
' sip_RECno must be assigned before either is called.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsSIPARISLER
    Implements IDisposable

    ''' <summary>
    ''' Needs dbConnCE to be open already, because it never opens the connection itself and returns
    ''' False at once when it is closed. The key is written into the SQL text as digits, so with
    ''' sip_RECno = 42 the command becomes SELECT * FROM SIPARISLER WHERE sip_RECno = 42.
    ''' </summary>
    Public Function Select_Local() As Boolean
        ' Verilen id'deki sorgulama kayıtını getirir
        Dim cmdSelect As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        cmdSelect.Connection = dbConnCE
        cmdSelect.CommandText = "SELECT * FROM SIPARISLER WHERE " & _
            "sip_RECno = " & CStr(sip_RECno)
        rdr = cmdSelect.ExecuteReader()
        Try
        ' Only the first matching row is read. When no row matches, nothing is assigned and the
        ' fields keep their previous values, yet the function still returns True, so a True result
        ' does not prove that the record exists.
        If rdr.Read = True Then
            ' Each column passes through IfDBNull with a fallback and is then converted to the
            ' field's type with CInt, CLng, CByte, CDbl, CStr or CDate. CByte throws an
            ' OverflowException for values outside 0 to 255, and CInt does the same outside the
            ' Int32 range.
            sip_RECno = CLng(IfDBNull(rdr("sip_RECno"), 0))
            sip_RECid_DBCno = CInt(IfDBNull(rdr("sip_RECid_DBCno"), 0))
            sip_RECid_RECno = CLng(IfDBNull(rdr("sip_RECid_RECno"), 0))
            sip_SpecRECno = CLng(IfDBNull(rdr("sip_SpecRECno"), 0))
            sip_iptal = CLng(IfDBNull(rdr("sip_iptal"), 0))
            sip_fileid = CInt(IfDBNull(rdr("sip_fileid"), 0))
            sip_hidden = CLng(IfDBNull(rdr("sip_hidden"), 0))
            sip_kilitli = CLng(IfDBNull(rdr("sip_kilitli"), 0))
            sip_degisti = CLng(IfDBNull(rdr("sip_degisti"), 0))
            sip_checksum = CLng(IfDBNull(rdr("sip_checksum"), 0))
            sip_create_user = CInt(IfDBNull(rdr("sip_create_user"), 0))
            ' A null date becomes DateSerial(1900, 1, 1), so 1 January 1900 serves as the empty
            ' value for every date field read here.
            sip_create_date = CDate(IfDBNull(rdr("sip_create_date"), DateSerial(1900, 1, 1)))
            sip_lastup_user = CInt(IfDBNull(rdr("sip_lastup_user"), 0))
            sip_lastup_date = CDate(IfDBNull(rdr("sip_lastup_date"), DateSerial(1900, 1, 1)))
            sip_special1 = CStr(IfDBNull(rdr("sip_special1"), ""))
            sip_special2 = CStr(IfDBNull(rdr("sip_special2"), ""))
            sip_special3 = CStr(IfDBNull(rdr("sip_special3"), ""))
            sip_firmano = CLng(IfDBNull(rdr("sip_firmano"), 0))
            sip_subeno = CLng(IfDBNull(rdr("sip_subeno"), 0))
            sip_tarih = CDate(IfDBNull(rdr("sip_tarih"), DateSerial(1900, 1, 1)))
            sip_teslim_tarih = CDate(IfDBNull(rdr("sip_teslim_tarih"), DateSerial(1900, 1, 1)))
            sip_tip = CByte(IfDBNull(rdr("sip_tip"), 0))
            sip_cins = CByte(IfDBNull(rdr("sip_cins"), 0))
            sip_evrakno_seri = CStr(IfDBNull(rdr("sip_evrakno_seri"), ""))
            sip_evrakno_sira = CLng(IfDBNull(rdr("sip_evrakno_sira"), 0))
            sip_satirno = CLng(IfDBNull(rdr("sip_satirno"), 0))
            sip_belgeno = CStr(IfDBNull(rdr("sip_belgeno"), ""))
            sip_belge_tarih = CDate(IfDBNull(rdr("sip_belge_tarih"), DateSerial(1900, 1, 1)))
            sip_satici_kod = CStr(IfDBNull(rdr("sip_satici_kod"), ""))
            sip_musteri_kod = CStr(IfDBNull(rdr("sip_musteri_kod"), ""))
            sip_stok_kod = CStr(IfDBNull(rdr("sip_stok_kod"), ""))
            sip_b_fiyat = CDbl(IfDBNull(rdr("sip_b_fiyat"), 0))
            sip_miktar = CDbl(IfDBNull(rdr("sip_miktar"), 0))
            sip_birim_pntr = CByte(IfDBNull(rdr("sip_birim_pntr"), 0))
            sip_teslim_miktar = CDbl(IfDBNull(rdr("sip_teslim_miktar"), 0))
            sip_tutar = CDbl(IfDBNull(rdr("sip_tutar"), 0))
            sip_iskonto_1 = CDbl(IfDBNull(rdr("sip_iskonto_1"), 0))
            sip_iskonto_2 = CDbl(IfDBNull(rdr("sip_iskonto_2"), 0))
            sip_iskonto_3 = CDbl(IfDBNull(rdr("sip_iskonto_3"), 0))
            sip_iskonto_4 = CDbl(IfDBNull(rdr("sip_iskonto_4"), 0))
            sip_iskonto_5 = CDbl(IfDBNull(rdr("sip_iskonto_5"), 0))
            sip_iskonto_6 = CDbl(IfDBNull(rdr("sip_iskonto_6"), 0))
            sip_masraf_1 = CDbl(IfDBNull(rdr("sip_masraf_1"), 0))
            sip_masraf_2 = CDbl(IfDBNull(rdr("sip_masraf_2"), 0))
            sip_masraf_3 = CDbl(IfDBNull(rdr("sip_masraf_3"), 0))
            sip_masraf_4 = CDbl(IfDBNull(rdr("sip_masraf_4"), 0))
            sip_vergi_pntr = CByte(IfDBNull(rdr("sip_vergi_pntr"), 0))
            sip_vergi = CDbl(IfDBNull(rdr("sip_vergi"), 0))
            sip_masvergi_pntr = CByte(IfDBNull(rdr("sip_masvergi_pntr"), 0))
            sip_masvergi = CDbl(IfDBNull(rdr("sip_masvergi"), 0))
            sip_opno = CLng(IfDBNull(rdr("sip_opno"), 0))
            sip_aciklama = CStr(IfDBNull(rdr("sip_aciklama"), ""))
            sip_depono = CLng(IfDBNull(rdr("sip_depono"), 0))
            sip_OnaylayanKulNo = CInt(IfDBNull(rdr("sip_OnaylayanKulNo"), 0))
            sip_vergisiz_fl = CLng(IfDBNull(rdr("sip_vergisiz_fl"), 0))
            sip_kapat_fl = CLng(IfDBNull(rdr("sip_kapat_fl"), 0))
            sip_cari_sormerk = CStr(IfDBNull(rdr("sip_cari_sormerk"), ""))
            sip_stok_sormerk = CStr(IfDBNull(rdr("sip_stok_sormerk"), ""))
            sip_doviz_cinsi = CByte(IfDBNull(rdr("sip_doviz_cinsi"), 0))
            sip_doviz_kuru = CDbl(IfDBNull(rdr("sip_doviz_kuru"), 0))
            sip_alt_doviz_kuru = CDbl(IfDBNull(rdr("sip_alt_doviz_kuru"), 0))
            sip_adresno = CLng(IfDBNull(rdr("sip_adresno"), 0))
            sip_teslimturu = CStr(IfDBNull(rdr("sip_teslimturu"), ""))
            sip_cagrilabilir_fl = CLng(IfDBNull(rdr("sip_cagrilabilir_fl"), 0))
            sip_prosiprecDbId = CInt(IfDBNull(rdr("sip_prosiprecDbId"), 0))
            sip_prosiprecrecI = CLng(IfDBNull(rdr("sip_prosiprecrecI"), 0))
            sip_iskonto1 = CByte(IfDBNull(rdr("sip_iskonto1"), 0))
            sip_iskonto2 = CByte(IfDBNull(rdr("sip_iskonto2"), 0))
            sip_iskonto3 = CByte(IfDBNull(rdr("sip_iskonto3"), 0))
            sip_iskonto4 = CByte(IfDBNull(rdr("sip_iskonto4"), 0))
            sip_iskonto5 = CByte(IfDBNull(rdr("sip_iskonto5"), 0))
            sip_iskonto6 = CByte(IfDBNull(rdr("sip_iskonto6"), 0))
            sip_masraf1 = CByte(IfDBNull(rdr("sip_masraf1"), 0))
            sip_masraf2 = CByte(IfDBNull(rdr("sip_masraf2"), 0))
            sip_masraf3 = CByte(IfDBNull(rdr("sip_masraf3"), 0))
            sip_masraf4 = CByte(IfDBNull(rdr("sip_masraf4"), 0))
            sip_isk1 = CLng(IfDBNull(rdr("sip_isk1"), 0))
            sip_isk2 = CLng(IfDBNull(rdr("sip_isk2"), 0))
            sip_isk3 = CLng(IfDBNull(rdr("sip_isk3"), 0))
            sip_isk4 = CLng(IfDBNull(rdr("sip_isk4"), 0))
            sip_isk5 = CLng(IfDBNull(rdr("sip_isk5"), 0))
            sip_isk6 = CLng(IfDBNull(rdr("sip_isk6"), 0))
            sip_mas1 = CLng(IfDBNull(rdr("sip_mas1"), 0))
            sip_mas2 = CLng(IfDBNull(rdr("sip_mas2"), 0))
            sip_mas3 = CLng(IfDBNull(rdr("sip_mas3"), 0))
            sip_mas4 = CLng(IfDBNull(rdr("sip_mas4"), 0))
            sip_aciklama2 = CStr(IfDBNull(rdr("sip_aciklama2"), ""))
            sip_Exp_Imp_Kodu = CStr(IfDBNull(rdr("sip_Exp_Imp_Kodu"), ""))
            sip_kar_orani = CDbl(IfDBNull(rdr("sip_kar_orani"), 0))
            sip_durumu = CByte(IfDBNull(rdr("sip_durumu"), 0))
            sip_stalRecId_DBCno = CInt(IfDBNull(rdr("sip_stalRecId_DBCno"), 0))
            sip_stalRecId_RECno = CLng(IfDBNull(rdr("sip_stalRecId_RECno"), 0))
            sip_planlananmiktar = CDbl(IfDBNull(rdr("sip_planlananmiktar"), 0))
            sip_teklifRecId_DBCno = CInt(IfDBNull(rdr("sip_teklifRecId_DBCno"), 0))
            sip_teklifRecId_RECno = CLng(IfDBNull(rdr("sip_teklifRecId_RECno"), 0))
            sip_parti_kodu = CStr(IfDBNull(rdr("sip_parti_kodu"), ""))
            sip_lot_no = CLng(IfDBNull(rdr("sip_lot_no"), 0))
            sip_projekodu = CStr(IfDBNull(rdr("sip_projekodu"), ""))
            sip_fiyat_liste_no = CLng(IfDBNull(rdr("sip_fiyat_liste_no"), 0))
            sip_Otv_Pntr = CByte(IfDBNull(rdr("sip_Otv_Pntr"), 0))
            sip_Otv_Vergi = CDbl(IfDBNull(rdr("sip_Otv_Vergi"), 0))
            sip_otvtutari = CDbl(IfDBNull(rdr("sip_otvtutari"), 0))
            sip_OtvVergisiz_Fl = CByte(IfDBNull(rdr("sip_OtvVergisiz_Fl"), 0))
            ' Unlike the other columns, bTransfer has no IfDBNull fallback and is converted
            ' straight from the reader value.
            bTransfer = CLng(rdr("bTransfer"))
        End If
        Finally
        ' This cleanup runs whether or not a row was found, and also when a conversion above
        ' throws. In that case the exception leaves the function before the True assignment is
        ' reached.
        rdr.Close()
        rdr.Dispose()
        cmdSelect.Dispose()
        End Try
        Select_Local = True
    End Function

    ''' <summary>
    ''' Unlike Select_Local, this method opens the remote connection itself when needed. Afterwards
    ''' it closes the connection only if it did the opening, so a caller that already holds dbConn
    ''' open keeps it open. Errors go to the On Error handler and give a False result instead of an
    ''' exception.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo ErrHand
        Dim cmdSelect As New SqlCommand
        Dim rdr As SqlDataReader
        ' The flag is True when dbConn was already open on entry and False when StartDBConn opens
        ' it here. Both exit paths call StopDBConn only when the flag is False.
        Dim conectionOpenedHere As Boolean
        Dim FIELDLIST As clsFieldList
        Select_Online = False

        FIELDLIST = New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            conectionOpenedHere = False
            If StartDBConn() = False Then
                ' A failed connection shows a message box and returns False without going through
                ' ErrHand.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            conectionOpenedHere = True
        End If
        FIELDLIST = LoadFieldList()
        With cmdSelect
            ' The WHERE clause is appended with no leading space, so the text from
            ' GenerateSelectQuery must end with whitespace for the statement to parse. With
            ' sip_RECno = 42 the tail reads WHERE sip_RECno = 42.
            .CommandText = GenerateSelectQuery(pTABLENAME, FIELDLIST) & _
                        "WHERE sip_RECno = " & CStr(sip_RECno)
            .Connection = dbConn
            rdr = .ExecuteReader
        End With
        ' Each returned row is passed to LoadFrom_SQLDataReader together with this instance. If
        ' sip_RECno matched no row, the loop body never runs and the result is still True.
        Do While rdr.Read
            Call LoadFrom_SQLDataReader(rdr, Me)
        Loop
        rdr.Close()
        ' The result is set to True only after the reader has been closed, so any error raised up
        ' to that point leaves it False.
        Select_Online = True
        If Not conectionOpenedHere Then
            StopDBConn()
        End If
        Exit Function
ErrHand:
        ' The reader can still be Nothing if the error came before ExecuteReader returned, which
        ' is why it is checked before closing.
        If rdr IsNot Nothing AndAlso Not rdr.IsClosed Then
            rdr.Close()
        End If
        If Not conectionOpenedHere Then
            StopDBConn()
        End If
        Exit Function
    End Function

End Class
