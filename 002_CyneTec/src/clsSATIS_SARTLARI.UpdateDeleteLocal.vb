' Writes the current field values of a SATIS_SARTLARI record back to the local SQL Server Compact
' database, or deletes that record, in both cases matching on sat_RECno. Each method builds a
' literal SQL statement by string concatenation and runs it on a new SqlCeCommand bound to the
' shared dbConnCE connection. The command is disposed in a Finally block, but the connection is
' not. Neither method opens or closes dbConnCE, so the caller must have it open first, since
' SqlCeCommand.ExecuteNonQuery throws on a closed connection.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class clsSATIS_SARTLARI
    Implements IDisposable


    ''' <summary>
    ''' Returns True only when ExecuteNonQuery completes without throwing. A failure propagates to
    ''' the caller as an exception and never comes back as False. The affected-row count is ignored,
    ''' so when no row has this sat_RECno nothing changes and the result is still True.
    ''' </summary>
    Public Function Update_Local() As Boolean
        ' A new command is created on every call and disposed below, which keeps the class from
        ' holding command state between updates.
        Dim cmdCE As New System.Data.SqlServerCe.SqlCeCommand
        Dim _Result As Boolean = False
        With cmdCE
            .Connection = dbConnCE
            ' Every column is rewritten, so the local row ends up exactly mirroring the object's
            ' fields. Integer and flag fields go through CStr and dates through SQLDateTime.
            ' Fractional fields go through CommaToPoint instead of CStr, because CStr follows the
            ' current culture and could emit a comma separator such as 12,5, which the SET list
            ' would misparse. Text fields are trimmed and every single quote is replaced by a
            ' space, so "O'Neil" is stored as "O Neil". The stored text can therefore differ from
            ' the in-memory value. sat_RECno is set to its own value and also used in the WHERE
            ' clause, so it cannot change the key. Column names, including the four
            ' sas_det_mas_vergi columns and bTransfer, must match the table schema exactly, or the
            ' whole statement fails.
            .CommandText = "UPDATE SATIS_SARTLARI SET " & _
            "sat_RECno = " & CStr(sat_RECno) & "," & _
            "sat_RECid_DBCno = " & CStr(sat_RECid_DBCno) & "," & _
            "sat_RECid_RECno = " & CStr(sat_RECid_RECno) & "," & _
            "sat_SpecRECno = " & CStr(sat_SpecRECno) & "," & _
            "sat_iptal = " & CStr(sat_iptal) & "," & _
            "sat_fileid = " & CStr(sat_fileid) & "," & _
            "sat_hidden = " & CStr(sat_hidden) & "," & _
            "sat_kilitli = " & CStr(sat_kilitli) & "," & _
            "sat_degisti = " & CStr(sat_degisti) & "," & _
            "sat_checksum = " & CStr(sat_checksum) & "," & _
            "sat_create_user = " & CStr(sat_create_user) & "," & _
            "sat_create_date = " & SQLDateTime(sat_create_date) & "," & _
            "sat_lastup_user = " & CStr(sat_lastup_user) & "," & _
            "sat_lastup_date = " & SQLDateTime(sat_lastup_date) & "," & _
            "sat_special1 = '" & Replace(Trim(sat_special1), "'", " ") & "'," & _
            "sat_special2 = '" & Replace(Trim(sat_special2), "'", " ") & "'," & _
            "sat_special3 = '" & Replace(Trim(sat_special3), "'", " ") & "'," & _
            "sat_stok_kod = '" & Replace(Trim(sat_stok_kod), "'", " ") & "'," & _
            "sat_cari_kod = '" & Replace(Trim(sat_cari_kod), "'", " ") & "'," & _
            "sat_evrakno_seri = '" & Replace(Trim(sat_evrakno_seri), "'", " ") & "'," & _
            "sat_evrakno_sira = " & CStr(sat_evrakno_sira) & "," & _
            "sat_evrak_tarih = " & SQLDateTime(sat_evrak_tarih) & "," & _
            "sat_satirno = " & CStr(sat_satirno) & "," & _
            "sat_belgeno = '" & Replace(Trim(sat_belgeno), "'", " ") & "'," & _
            "sat_belge_tarih = " & SQLDateTime(sat_belge_tarih) & "," & _
            "sat_asgari_miktar = " & CommaToPoint(sat_asgari_miktar) & "," & _
            "sat_teslimat_sure = " & CStr(sat_teslimat_sure) & "," & _
            "sat_basla_tarih = " & SQLDateTime(sat_basla_tarih) & "," & _
            "sat_bitis_tarih = " & SQLDateTime(sat_bitis_tarih) & "," & _
            "sat_brut_fiyat = " & CommaToPoint(sat_brut_fiyat) & "," & _
            "sat_det_isk_acik1 = '" & Replace(Trim(sat_det_isk_acik1), "'", " ") & "'," & _
            "sat_det_isk_uyg1 = " & CStr(sat_det_isk_uyg1) & "," & _
            "sat_det_isk_durum1 = " & CStr(sat_det_isk_durum1) & "," & _
            "sat_det_isk_vergi1 = " & CStr(sat_det_isk_vergi1) & "," & _
            "sat_det_isk_kriter1 = " & CommaToPoint(sat_det_isk_kriter1) & "," & _
            "sat_det_isk_yuzde1 = " & CommaToPoint(sat_det_isk_yuzde1) & "," & _
            "sat_det_isk_miktar1 = " & CommaToPoint(sat_det_isk_miktar1) & "," & _
            "sat_det_isk_acik2 = '" & Replace(Trim(sat_det_isk_acik2), "'", " ") & "'," & _
            "sat_det_isk_uyg2 = " & CStr(sat_det_isk_uyg2) & "," & _
            "sat_det_isk_durum2 = " & CStr(sat_det_isk_durum2) & "," & _
            "sat_det_isk_vergi2 = " & CStr(sat_det_isk_vergi2) & "," & _
            "sat_det_isk_kriter2 = " & CommaToPoint(sat_det_isk_kriter2) & "," & _
            "sat_det_isk_yuzde2 = " & CommaToPoint(sat_det_isk_yuzde2) & "," & _
            "sat_det_isk_miktar2 = " & CommaToPoint(sat_det_isk_miktar2) & "," & _
            "sat_det_isk_acik3 = '" & Replace(Trim(sat_det_isk_acik3), "'", " ") & "'," & _
            "sat_det_isk_uyg3 = " & CStr(sat_det_isk_uyg3) & "," & _
            "sat_det_isk_durum3 = " & CStr(sat_det_isk_durum3) & "," & _
            "sat_det_isk_vergi3 = " & CStr(sat_det_isk_vergi3) & "," & _
            "sat_det_isk_kriter3 = " & CommaToPoint(sat_det_isk_kriter3) & "," & _
            "sat_det_isk_yuzde3 = " & CommaToPoint(sat_det_isk_yuzde3) & "," & _
            "sat_det_isk_miktar3 = " & CommaToPoint(sat_det_isk_miktar3) & "," & _
            "sat_det_isk_acik4 = '" & Replace(Trim(sat_det_isk_acik4), "'", " ") & "'," & _
            "sat_det_isk_uyg4 = " & CStr(sat_det_isk_uyg4) & "," & _
            "sat_det_isk_durum4 = " & CStr(sat_det_isk_durum4) & "," & _
            "sat_det_isk_vergi4 = " & CStr(sat_det_isk_vergi4) & "," & _
            "sat_det_isk_kriter4 = " & CommaToPoint(sat_det_isk_kriter4) & "," & _
            "sat_det_isk_yuzde4 = " & CommaToPoint(sat_det_isk_yuzde4) & "," & _
            "sat_det_isk_miktar4 = " & CommaToPoint(sat_det_isk_miktar4) & "," & _
            "sat_det_isk_acik5 = '" & Replace(Trim(sat_det_isk_acik5), "'", " ") & "'," & _
            "sat_det_isk_uyg5 = " & CStr(sat_det_isk_uyg5) & "," & _
            "sat_det_isk_durum5 = " & CStr(sat_det_isk_durum5) & "," & _
            "sat_det_isk_vergi5 = " & CStr(sat_det_isk_vergi5) & "," & _
            "sat_det_isk_kriter5 = " & CommaToPoint(sat_det_isk_kriter5) & "," & _
            "sat_det_isk_yuzde5 = " & CommaToPoint(sat_det_isk_yuzde5) & "," & _
            "sat_det_isk_miktar5 = " & CommaToPoint(sat_det_isk_miktar5) & "," & _
            "sat_det_isk_acik6 = '" & Replace(Trim(sat_det_isk_acik6), "'", " ") & "'," & _
            "sat_det_isk_uyg6 = " & CStr(sat_det_isk_uyg6) & "," & _
            "sat_det_isk_durum6 = " & CStr(sat_det_isk_durum6) & "," & _
            "sat_det_isk_vergi6 = " & CStr(sat_det_isk_vergi6) & "," & _
            "sat_det_isk_kriter6 = " & CommaToPoint(sat_det_isk_kriter6) & "," & _
            "sat_det_isk_yuzde6 = " & CommaToPoint(sat_det_isk_yuzde6) & "," & _
            "sat_det_isk_miktar6 = " & CommaToPoint(sat_det_isk_miktar6) & "," & _
            "sat_det_mas_acik1 = '" & Replace(Trim(sat_det_mas_acik1), "'", " ") & "'," & _
            "sat_det_mas_uyg1 = " & CStr(sat_det_mas_uyg1) & "," & _
            "sat_det_mas_durum1 = " & CStr(sat_det_mas_durum1) & "," & _
            "sas_det_mas_vergi1 = " & CStr(sas_det_mas_vergi1) & "," & _
            "sat_det_mas_kriter1 = " & CommaToPoint(sat_det_mas_kriter1) & "," & _
            "sat_det_mas_yuzde1 = " & CommaToPoint(sat_det_mas_yuzde1) & "," & _
            "sat_det_mas_miktar1 = " & CommaToPoint(sat_det_mas_miktar1) & "," & _
            "sat_det_mas_acik2 = '" & Replace(Trim(sat_det_mas_acik2), "'", " ") & "'," & _
            "sat_det_mas_uyg2 = " & CStr(sat_det_mas_uyg2) & "," & _
            "sat_det_mas_durum2 = " & CStr(sat_det_mas_durum2) & "," & _
            "sas_det_mas_vergi2 = " & CStr(sas_det_mas_vergi2) & "," & _
            "sat_det_mas_kriter2 = " & CommaToPoint(sat_det_mas_kriter2) & "," & _
            "sat_det_mas_yuzde2 = " & CommaToPoint(sat_det_mas_yuzde2) & "," & _
            "sat_det_mas_miktar2 = " & CommaToPoint(sat_det_mas_miktar2) & "," & _
            "sat_det_mas_acik3 = '" & Replace(Trim(sat_det_mas_acik3), "'", " ") & "'," & _
            "sat_det_mas_uyg3 = " & CStr(sat_det_mas_uyg3) & "," & _
            "sat_det_mas_durum3 = " & CStr(sat_det_mas_durum3) & "," & _
            "sas_det_mas_vergi3 = " & CStr(sas_det_mas_vergi3) & "," & _
            "sat_det_mas_kriter3 = " & CommaToPoint(sat_det_mas_kriter3) & "," & _
            "sat_det_mas_yuzde3 = " & CommaToPoint(sat_det_mas_yuzde3) & "," & _
            "sat_det_mas_miktar3 = " & CommaToPoint(sat_det_mas_miktar3) & "," & _
            "sat_det_mas_acik4 = '" & Replace(Trim(sat_det_mas_acik4), "'", " ") & "'," & _
            "sat_det_mas_uyg4 = " & CStr(sat_det_mas_uyg4) & "," & _
            "sat_det_mas_durum4 = " & CStr(sat_det_mas_durum4) & "," & _
            "sas_det_mas_vergi4 = " & CStr(sas_det_mas_vergi4) & "," & _
            "sat_det_mas_kriter4 = " & CommaToPoint(sat_det_mas_kriter4) & "," & _
            "sat_det_mas_yuzde4 = " & CommaToPoint(sat_det_mas_yuzde4) & "," & _
            "sat_det_mas_miktar4 = " & CommaToPoint(sat_det_mas_miktar4) & "," & _
            "sat_odeme_plan = " & CStr(sat_odeme_plan) & "," & _
            "sat_doviz_cinsi = " & CStr(sat_doviz_cinsi) & "," & _
            "sat_depo_no = " & CStr(sat_depo_no) & "," & _
            "sat_fiyat_liste_no = " & CStr(sat_fiyat_liste_no) & " " & _
             ",bTransfer = " & CStr(bTransfer) & _
            " WHERE sat_RECno = " & CStr(sat_RECno)

            ' Try/Finally with no Catch: the command is released whether or not execution fails,
            ' and any SqlCeException still reaches the caller unchanged.
            Try
                .ExecuteNonQuery()
            Finally
                ' Only the command is disposed here. dbConnCE is shared with other members and
                ' must stay alive for later calls.
                .Dispose()
            End Try
        End With
        ' This line is reached only after ExecuteNonQuery returned normally, which is why the flag
        ' is set after the With block rather than before the call.
        _Result = True
        Return _Result
    End Function
    ''' <summary>
    ''' Removes every row whose sat_RECno equals the object's current value. There is no return
    ''' value, and a zero-row delete is not reported, so callers cannot tell whether the record
    ''' existed. The in-memory fields are left untouched after the delete.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdCE As New System.Data.SqlServerCe.SqlCeCommand
        With cmdCE
            .Connection = dbConnCE
            ' sat_RECno is numeric and concatenated unquoted via CStr. For example, a value of 42
            ' yields "DELETE FROM SATIS_SARTLARI WHERE sat_RECno = 42".
            .CommandText = "DELETE FROM SATIS_SARTLARI WHERE sat_RECno = " & CStr(sat_RECno)
            Try
                .ExecuteNonQuery()
            Finally
                ' As in Update_Local, only the command is disposed. Any exception from
                ' ExecuteNonQuery passes straight to the caller.
                .Dispose()
            End Try
        End With
    End Sub


End Class
