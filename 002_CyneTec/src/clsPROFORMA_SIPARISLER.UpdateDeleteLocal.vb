' Saves or removes this proforma order line in the local SQL Server Compact table
' PROFORMA_SIPARISLER, finding the row by the object's current pro_RECno. Update_Local writes
' every field held by the object back to that row, and Delete_Local deletes it. Both build their
' SQL as one concatenated string and run it on the shared dbConnCE connection, which must already
' be open, because SqlCeCommand.ExecuteNonQuery throws if the connection is closed. Neither method
' reads the affected-row count, so a pro_RECno that matches no row passes without any error.
Partial Public Class clsPROFORMA_SIPARISLER

    ''' <summary>
    ''' Overwrites every column of the matching row, except the key, with the object's in-memory
    ''' values, so any field left unset on the object is written over the stored value as well.
    ''' </summary>
    Public Function Update_Local()
        Dim sqlComm As New SqlServerCe.SqlCeCommand
        With sqlComm
            .Connection = dbConnCE
            ' Text columns are trimmed and have each single quote replaced by a space, so a value
            ' such as "a'b" is stored as "a b" and cannot end the quoted literal early. Decimal
            ' fields go through CommaToPoint and dates through SQLDateTime. Integer fields are
            ' joined in with VB's default string conversion. pro_RECno is both assigned and used
            ' in the WHERE clause, so it is set to the value it already has and the key never
            ' changes here. The table's column order does not matter, because each column is named
            ' in the SET list.
            .CommandText = "UPDATE PROFORMA_SIPARISLER SET " & _
            "pro_RECno = " & pro_RECno & "," & _
            "pro_RECid_DBCno = " & pro_RECid_DBCno & "," & _
            "pro_RECid_RECno = " & pro_RECid_RECno & "," & _
            "pro_SpecRecNo = " & pro_SpecRecNo & "," & _
            "pro_iptal = " & pro_iptal & "," & _
            "pro_fileid = " & pro_fileid & "," & _
            "pro_hidden = " & pro_hidden & "," & _
            "pro_kilitli = " & pro_kilitli & "," & _
            "pro_degisti = " & pro_degisti & "," & _
            "pro_checksum = " & pro_checksum & "," & _
            "pro_create_user = " & pro_create_user & "," & _
            "pro_create_date = " & SQLDateTime(pro_create_date) & "," & _
            "pro_lastup_user = " & pro_lastup_user & "," & _
            "pro_lastup_date = " & SQLDateTime(pro_lastup_date) & "," & _
            "pro_special1 = '" & Replace(Trim(pro_special1), "'", " ") & "'," & _
            "pro_special2 = '" & Replace(Trim(pro_special2), "'", " ") & "'," & _
            "pro_special3 = '" & Replace(Trim(pro_special3), "'", " ") & "'," & _
            "pro_firmano = " & pro_firmano & "," & _
            "pro_subeno = " & pro_subeno & "," & _
            "pro_tarihi = " & SQLDateTime(pro_tarihi) & "," & _
            "pro_testarihi = " & SQLDateTime(pro_testarihi) & "," & _
            "pro_tipi = " & pro_tipi & "," & _
            "pro_cinsi = " & pro_cinsi & "," & _
            "pro_evrakno_seri = '" & Replace(Trim(pro_evrakno_seri), "'", " ") & "'," & _
            "pro_evrakno_sira = " & pro_evrakno_sira & "," & _
            "pro_satirno = " & pro_satirno & "," & _
            "pro_belge_no = '" & Replace(Trim(pro_belge_no), "'", " ") & "'," & _
            "pro_belge_tarihi = " & SQLDateTime(pro_belge_tarihi) & "," & _
            "pro_saticikodu = '" & Replace(Trim(pro_saticikodu), "'", " ") & "'," & _
            "pro_mustkodu = '" & Replace(Trim(pro_mustkodu), "'", " ") & "'," & _
            "pro_stokkodu = '" & Replace(Trim(pro_stokkodu), "'", " ") & "'," & _
            "pro_bfiyati = " & CommaToPoint(pro_bfiyati) & "," & _
            "pro_miktar = " & CommaToPoint(pro_miktar) & "," & _
            "pro_birim_pntr = " & pro_birim_pntr & "," & _
            "pro_tesmiktari = " & CommaToPoint(pro_tesmiktari) & "," & _
            "pro_tutari = " & CommaToPoint(pro_tutari) & "," & _
            "pro_iskonto1 = " & CommaToPoint(pro_iskonto1) & "," & _
            "pro_iskonto2 = " & CommaToPoint(pro_iskonto2) & "," & _
            "pro_iskonto3 = " & CommaToPoint(pro_iskonto3) & "," & _
            "pro_iskonto4 = " & CommaToPoint(pro_iskonto4) & "," & _
            "pro_iskonto5 = " & CommaToPoint(pro_iskonto5) & "," & _
            "pro_iskonto6 = " & CommaToPoint(pro_iskonto6) & "," & _
            "pro_masraf1 = " & CommaToPoint(pro_masraf1) & "," & _
            "pro_masraf2 = " & CommaToPoint(pro_masraf2) & "," & _
            "pro_masraf3 = " & CommaToPoint(pro_masraf3) & "," & _
            "pro_masraf4 = " & CommaToPoint(pro_masraf4) & "," & _
            "pro_vergipntr = " & pro_vergipntr & "," & _
            "pro_vergi = " & CommaToPoint(pro_vergi) & "," & _
            "pro_masrafvergipntr = " & pro_masrafvergipntr & "," & _
            "pro_masrafvergi = " & CommaToPoint(pro_masrafvergi) & "," & _
            "pro_opno = " & pro_opno & "," & _
            "pro_aciklama = '" & Replace(Trim(pro_aciklama), "'", " ") & "'," & _
            "pro_depono = " & pro_depono & "," & _
            "pro_onaylayanKul_no = " & pro_onaylayanKul_no & "," & _
            "pro_vergisiz = " & pro_vergisiz & "," & _
            "pro_kapat = " & pro_kapat & "," & _
            "pro_cari_sormerk = '" & Replace(Trim(pro_cari_sormerk), "'", " ") & "'," & _
            "pro_stok_sormerk = '" & Replace(Trim(pro_stok_sormerk), "'", " ") & "'," & _
            "pro_dovizcinsi = " & pro_dovizcinsi & "," & _
            "pro_dovizkuru = " & CommaToPoint(pro_dovizkuru) & "," & _
            "pro_altdovizkuru = " & CommaToPoint(pro_altdovizkuru) & "," & _
            "pro_adresno = " & pro_adresno & "," & _
            "pro_teslimturu = '" & Replace(Trim(pro_teslimturu), "'", " ") & "'," & _
            "pro_cagrilabilir_fl = " & pro_cagrilabilir_fl & "," & _
            "pro_sipDbID = " & pro_sipDbID & "," & _
            "pro_sipRecID = " & pro_sipRecID & "," & _
            "pro_isk_mas_1 = " & pro_isk_mas_1 & "," & _
            "pro_isk_mas_2 = " & pro_isk_mas_2 & "," & _
            "pro_isk_mas_3 = " & pro_isk_mas_3 & "," & _
            "pro_isk_mas_4 = " & pro_isk_mas_4 & "," & _
            "pro_isk_mas_5 = " & pro_isk_mas_5 & "," & _
            "pro_isk_mas_6 = " & pro_isk_mas_6 & "," & _
            "pro_isk_mas_7 = " & pro_isk_mas_7 & "," & _
            "pro_isk_mas_8 = " & pro_isk_mas_8 & "," & _
            "pro_isk_mas_9 = " & pro_isk_mas_9 & "," & _
            "pro_isk_mas_10 = " & pro_isk_mas_10 & "," & _
            "pro_sat_isk_mas1 = " & pro_sat_isk_mas1 & "," & _
            "pro_sat_isk_mas2 = " & pro_sat_isk_mas2 & "," & _
            "pro_sat_isk_mas3 = " & pro_sat_isk_mas3 & "," & _
            "pro_sat_isk_mas4 = " & pro_sat_isk_mas4 & "," & _
            "pro_sat_isk_mas5 = " & pro_sat_isk_mas5 & "," & _
            "pro_sat_isk_mas6 = " & pro_sat_isk_mas6 & "," & _
            "pro_sat_isk_mas7 = " & pro_sat_isk_mas7 & "," & _
            "pro_sat_isk_mas8 = " & pro_sat_isk_mas8 & "," & _
            "pro_sat_isk_mas9 = " & pro_sat_isk_mas9 & "," & _
            "pro_sat_isk_mas10 = " & pro_sat_isk_mas10 & "," & _
            "pro_aciklama2 = '" & Replace(Trim(pro_aciklama2), "'", " ") & "'," & _
            "pro_Exp_Imp_Kodu = '" & Replace(Trim(pro_Exp_Imp_Kodu), "'", " ") & "'," & _
            "pro_karoani = " & CommaToPoint(pro_karoani) & "," & _
            "pro_durumu = " & pro_durumu & "," & _
            "pro_stalRecId_DBCno = " & pro_stalRecId_DBCno & "," & _
            "pro_stalRecId_RECno = " & pro_stalRecId_RECno & "," & _
            "pro_planlananmiktar = " & CommaToPoint(pro_planlananmiktar) & "," & _
            "pro_teklifRecId_DBCno = " & pro_teklifRecId_DBCno & "," & _
            "pro_teklifRecId_RECno = " & pro_teklifRecId_RECno & "," & _
            "pro_parti_kodu = '" & Replace(Trim(pro_parti_kodu), "'", " ") & "'," & _
            "pro_lot_no = " & pro_lot_no & "," & _
            "pro_projekodu = '" & Replace(Trim(pro_projekodu), "'", " ") & "'," & _
            "pro_fiyat_liste_no = " & pro_fiyat_liste_no & "," & _
            "pro_Otv_Pntr = " & pro_Otv_Pntr & "," & _
            "pro_Otv_Vergi = " & CommaToPoint(pro_Otv_Vergi) & "," & _
            "pro_otvtutari = " & CommaToPoint(pro_otvtutari) & "," & _
            "pro_OtvVergisiz_Fl = " & pro_OtvVergisiz_Fl & "," & _
            "pro_paket_kod = '" & Replace(Trim(pro_paket_kod), "'", " ") & "' " & _
            ",bTransfer = " & bTransfer & " WHERE pro_RECno = " & pro_RECno
            ' The Try/Finally disposes the command even if execution throws. The exception still
            ' reaches the caller, so a failed update is reported there and not swallowed.
            Try
                .ExecuteNonQuery()
            Finally
                ' Disposing the command leaves dbConnCE open, which lets later calls reuse the
                ' shared connection.
                .Dispose()
            End Try
        End With
        ' The reference is cleared after disposal so the disposed command cannot be used again
        ' through this variable.
        sqlComm = Nothing
        ' The function has no declared return type, so it returns Object, and it always returns
        ' Nothing. Callers cannot tell from the result whether a row was updated.
        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes every row whose pro_RECno equals the object's current value. The object's fields are
    ''' left untouched, so the same instance could still be passed to Update_Local afterwards,
    ''' although that update would then match no row.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlComm As New SqlServerCe.SqlCeCommand
        With sqlComm
            .Connection = dbConnCE
            ' Only the key is embedded in the statement. With pro_RECno = 0, for example, the
            ' statement is "DELETE FROM PROFORMA_SIPARISLER WHERE pro_RECno = 0", which removes
            ' nothing unless a row has that key.
            .CommandText = "DELETE FROM PROFORMA_SIPARISLER WHERE pro_RECno = " & pro_RECno
            ' As in Update_Local, the command is disposed whether or not execution throws, and any
            ' exception from the delete reaches the caller.
            Try
                .ExecuteNonQuery()
            Finally
                .Dispose()
            End Try
        End With
        ' Clearing the reference matches Update_Local. The shared connection stays open for the
        ' next call.
        sqlComm = Nothing
    End Sub

End Class
