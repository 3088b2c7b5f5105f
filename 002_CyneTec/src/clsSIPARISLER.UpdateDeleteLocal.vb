Partial Public Class clsSIPARISLER
    Implements IDisposable

#Region "prm"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Writes every field of this order line back to the local SIPARISLER row whose sip_RECno
    ''' equals the object's own. Unlike the server query, it also sets bTransfer, and it writes both
    ''' dates from the object's fields rather than from GETDATE().
    ''' </summary>
    Public Function Update_Local() As Boolean
        ' A new command is made on each call and disposed in the Finally below, so nothing is held
        ' between calls.
        Dim comm As New SqlServerCe.SqlCeCommand
        Dim bReturn As Boolean = False
        With comm
            ' The command never opens dbConnCE, so the shared connection must already be open when
            ' this runs, or ExecuteNonQuery raises an error.
            .Connection = dbConnCE
            ' The SQL is built by joining values into the text. Text fields are trimmed and their
            ' single quotes become spaces, so "O'Neil " is stored as 'O Neil'. Decimal fields go
            ' through CommaToPoint, and dates go through SQLDateTime. Whole numbers are joined as
            ' they are. sip_RECno is written to itself and also used in the WHERE clause, so the
            ' key never changes. If no row has that number, nothing is updated and no error is
            ' raised.
            .CommandText = "UPDATE SIPARISLER SET " _
                & "sip_RECno = " & sip_RECno _
                & ",sip_RECid_DBCno = " & sip_RECid_DBCno _
                & ",sip_RECid_RECno = " & sip_RECid_RECno _
                & ",sip_SpecRECno = " & sip_SpecRECno _
                & ",sip_iptal = " & sip_iptal _
                & ",sip_fileid = " & sip_fileid _
                & ",sip_hidden = " & sip_hidden _
                & ",sip_kilitli = " & sip_kilitli _
                & ",sip_degisti = " & sip_degisti _
                & ",sip_checksum = " & sip_checksum _
                & ",sip_create_user = " & sip_create_user _
                & ",sip_create_date = " & SQLDateTime(sip_create_date) _
                & ",sip_lastup_user = " & sip_lastup_user _
                & ",sip_lastup_date = " & SQLDateTime(sip_lastup_date) _
                & ",sip_special1 = '" & Replace(Trim(sip_special1), "'", " ") & "'" _
                & ",sip_special2 = '" & Replace(Trim(sip_special2), "'", " ") & "'" _
                & ",sip_special3 = '" & Replace(Trim(sip_special3), "'", " ") & "'" _
                & ",sip_firmano = " & sip_firmano _
                & ",sip_subeno = " & sip_subeno _
                & ",sip_tarih = " & SQLDateTime(sip_tarih) _
                & ",sip_teslim_tarih = " & SQLDateTime(sip_teslim_tarih) _
                & ",sip_tip = " & sip_tip _
                & ",sip_cins = " & sip_cins _
                & ",sip_evrakno_seri = '" & Replace(Trim(sip_evrakno_seri), "'", " ") & "'" _
                & ",sip_evrakno_sira = " & sip_evrakno_sira _
                & ",sip_satirno = " & sip_satirno _
                & ",sip_belgeno = '" & Replace(Trim(sip_belgeno), "'", " ") & "'" _
                & ",sip_belge_tarih = " & SQLDateTime(sip_belge_tarih) _
                & ",sip_satici_kod = '" & Replace(Trim(sip_satici_kod), "'", " ") & "'" _
                & ",sip_musteri_kod = '" & Replace(Trim(sip_musteri_kod), "'", " ") & "'" _
                & ",sip_stok_kod = '" & Replace(Trim(sip_stok_kod), "'", " ") & "'" _
                & ",sip_b_fiyat = " & CommaToPoint(sip_b_fiyat) _
                & ",sip_miktar = " & CommaToPoint(sip_miktar) _
                & ",sip_birim_pntr = " & sip_birim_pntr _
                & ",sip_teslim_miktar = " & CommaToPoint(sip_teslim_miktar) _
                & ",sip_tutar = " & CommaToPoint(sip_tutar) _
                & ",sip_iskonto_1 = " & CommaToPoint(sip_iskonto_1) _
                & ",sip_iskonto_2 = " & CommaToPoint(sip_iskonto_2) _
                & ",sip_iskonto_3 = " & CommaToPoint(sip_iskonto_3) _
                & ",sip_iskonto_4 = " & CommaToPoint(sip_iskonto_4) _
                & ",sip_iskonto_5 = " & CommaToPoint(sip_iskonto_5) _
                & ",sip_iskonto_6 = " & CommaToPoint(sip_iskonto_6) _
                & ",sip_masraf_1 = " & CommaToPoint(sip_masraf_1) _
                & ",sip_masraf_2 = " & CommaToPoint(sip_masraf_2) _
                & ",sip_masraf_3 = " & CommaToPoint(sip_masraf_3) _
                & ",sip_masraf_4 = " & CommaToPoint(sip_masraf_4) _
                & ",sip_vergi_pntr = " & sip_vergi_pntr _
                & ",sip_vergi = " & CommaToPoint(sip_vergi) _
                & ",sip_masvergi_pntr = " & sip_masvergi_pntr _
                & ",sip_masvergi = " & CommaToPoint(sip_masvergi) _
                & ",sip_opno = " & sip_opno _
                & ",sip_aciklama = '" & Replace(Trim(sip_aciklama), "'", " ") & "'" _
                & ",sip_depono = " & sip_depono _
                & ",sip_OnaylayanKulNo = " & sip_OnaylayanKulNo _
                & ",sip_vergisiz_fl = " & sip_vergisiz_fl _
                & ",sip_kapat_fl = " & sip_kapat_fl _
                & ",sip_cari_sormerk = '" & Replace(Trim(sip_cari_sormerk), "'", " ") & "'" _
                & ",sip_stok_sormerk = '" & Replace(Trim(sip_stok_sormerk), "'", " ") & "'" _
                & ",sip_doviz_cinsi = " & sip_doviz_cinsi _
                & ",sip_doviz_kuru = " & CommaToPoint(sip_doviz_kuru) _
                & ",sip_alt_doviz_kuru = " & CommaToPoint(sip_alt_doviz_kuru) _
                & ",sip_adresno = " & sip_adresno _
                & ",sip_teslimturu = '" & Replace(Trim(sip_teslimturu), "'", " ") & "'" _
                & ",sip_cagrilabilir_fl = " & sip_cagrilabilir_fl _
                & ",sip_prosiprecDbId = " & sip_prosiprecDbId _
                & ",sip_prosiprecrecI = " & sip_prosiprecrecI _
                & ",sip_iskonto1 = " & sip_iskonto1 _
                & ",sip_iskonto2 = " & sip_iskonto2 _
                & ",sip_iskonto3 = " & sip_iskonto3 _
                & ",sip_iskonto4 = " & sip_iskonto4 _
                & ",sip_iskonto5 = " & sip_iskonto5 _
                & ",sip_iskonto6 = " & sip_iskonto6 _
                & ",sip_masraf1 = " & sip_masraf1 _
                & ",sip_masraf2 = " & sip_masraf2 _
                & ",sip_masraf3 = " & sip_masraf3 _
                & ",sip_masraf4 = " & sip_masraf4 _
                & ",sip_isk1 = " & sip_isk1 _
                & ",sip_isk2 = " & sip_isk2 _
                & ",sip_isk3 = " & sip_isk3 _
                & ",sip_isk4 = " & sip_isk4 _
                & ",sip_isk5 = " & sip_isk5 _
                & ",sip_isk6 = " & sip_isk6 _
                & ",sip_mas1 = " & sip_mas1 _
                & ",sip_mas2 = " & sip_mas2 _
                & ",sip_mas3 = " & sip_mas3 _
                & ",sip_mas4 = " & sip_mas4 _
                & ",sip_aciklama2 = '" & Replace(Trim(sip_aciklama2), "'", " ") & "'" _
                & ",sip_Exp_Imp_Kodu = '" & Replace(Trim(sip_Exp_Imp_Kodu), "'", " ") & "'" _
                & ",sip_kar_orani = " & CommaToPoint(sip_kar_orani) _
                & ",sip_durumu = " & sip_durumu _
                & ",sip_stalRecId_DBCno = " & sip_stalRecId_DBCno _
                & ",sip_stalRecId_RECno = " & sip_stalRecId_RECno _
                & ",sip_planlananmiktar = " & CommaToPoint(sip_planlananmiktar) _
                & ",sip_teklifRecId_DBCno = " & sip_teklifRecId_DBCno _
                & ",sip_teklifRecId_RECno = " & sip_teklifRecId_RECno _
                & ",sip_parti_kodu = '" & Replace(Trim(sip_parti_kodu), "'", " ") & "'" _
                & ",sip_lot_no = " & sip_lot_no _
                & ",sip_projekodu = '" & Replace(Trim(sip_projekodu), "'", " ") & "'" _
                & ",sip_fiyat_liste_no = " & sip_fiyat_liste_no _
                & ",sip_Otv_Pntr = " & sip_Otv_Pntr _
                & ",sip_Otv_Vergi = " & CommaToPoint(sip_Otv_Vergi) _
                & ",sip_otvtutari = " & CommaToPoint(sip_otvtutari) _
                & ",sip_OtvVergisiz_Fl = " & sip_OtvVergisiz_Fl _
                & " ,bTransfer = " & bTransfer _
                & " WHERE sip_RECno = " & sip_RECno
            ' There is no Catch, so an error from the statement leaves this method after the
            ' Finally has run.
            Try
                ' The affected row count is ignored. An update that matched no row counts the same
                ' as one that changed a row.
                .ExecuteNonQuery()
            Finally
                ' Disposing in Finally frees the command on both the success path and the error
                ' path.
                .Dispose()
            End Try
        End With
        ' This line is reached only when ExecuteNonQuery raised nothing. The function therefore
        ' either returns True or passes the exception to its caller. It never returns False.
        bReturn = True

        Return bReturn
    End Function
    ''' <summary>
    ''' Removes the local SIPARISLER rows whose sip_RECno equals this object's record number. It
    ''' gives no result. Any error reaches the caller after the command is disposed.
    ''' </summary>
    Public Sub Delete_Local()
        Dim comm As New SqlServerCe.SqlCeCommand
        With comm
            .Connection = dbConnCE
            ' Only the database row is removed. The object keeps its fields, including sip_RECno,
            ' so a later Update_Local on it matches no row and changes nothing.
            .CommandText = "DELETE FROM SIPARISLER WHERE sip_RECno = " & sip_RECno
            Try
                ' If no row has this number, nothing is deleted and no error is raised, so the
                ' caller cannot tell whether a row was removed.
                .ExecuteNonQuery()
            Finally
                ' As in Update_Local, the command is disposed whether or not the delete succeeded.
                .Dispose()
            End Try
        End With
    End Sub
#End Region

End Class
