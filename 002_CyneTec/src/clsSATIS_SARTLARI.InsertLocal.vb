' Writes one row of this class's values into the local SQL Server CE database through dbConnCE.
' Insert_Local first picks a record number when sat_RECno is 0, by reading the current maximum and
' adding one. It then packs every column value into a clsFieldList, passes that list and
' pTABLENAME to GenerateInsertQuery, and runs the returned SQL text on the same command object. On
' Error sends a failure at any step to one cleanup label, so callers see failure only as a False
' result, and sat_RECno may already have been changed by then.
Partial Public Class clsSATIS_SARTLARI
    Implements IDisposable

    ''' <summary>
    ''' Returns True only after the INSERT has run. Any error, or an empty query text, ends at the
    ''' label below, and the function then falls off its end with the Boolean default False. Nothing
    ''' here opens dbConnCE, so it must already be open; otherwise ExecuteReader or ExecuteNonQuery
    ''' throws and the result is False.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo hell
        Dim FL As clsFieldList = New clsFieldList
        Dim sqlCMD As SqlServerCe.SqlCeCommand = New SqlServerCe.SqlCeCommand
        Dim strSQL As String
        Dim Result As Boolean = False
        ' Left unassigned so the cleanup label can test it for Nothing; it stays Nothing when a
        ' record number was already set.
        Dim rdr As SqlServerCe.SqlCeDataReader

        ' A zero record number means none has been chosen yet. A nonzero one is inserted as given,
        ' with no check against existing rows.
        If Me.sat_RECno = 0 Then
            With sqlCMD
                .Connection = dbConnCE
                ' MAX over an empty table yields one row holding NULL, so the IsDBNull test leaves
                ' sat_RECno at 0 and the increment below makes the first record 1; with a current
                ' maximum of 41 the new row gets 42. This lookup names SATIS_SARTLARI literally,
                ' while the insert goes to pTABLENAME.
                .CommandText = "SELECT MAX(sat_RECno) as MAXID FROM SATIS_SARTLARI WHERE 1=1 "
                rdr = .ExecuteReader
                If rdr.Read Then
                    If IsDBNull(rdr("MAXID")) = False Then Me.sat_RECno = rdr("MAXID")
                End If
                ' The reader is released here, before sqlCMD is reused for the INSERT below.
                rdr.Close()
                rdr.Dispose()
            End With
            Me.sat_RECno += 1
        End If

        ' Each entry carries its column name, a SQL type name, the current property value and a
        ' default given as text ("0", "" or a DateSerial expression), followed by True and 0. The
        ' list order is the order handed to GenerateInsertQuery.
        With FL
            ' sat_RECno is read only now, after the block above, so the generated number is the
            ' one inserted.
            .Add(New clsFieldL("sat_RECno", "int", sat_RECno, "0", True, 0))
            .Add(New clsFieldL("sat_RECid_DBCno", "int", sat_RECid_DBCno, "0", True, 0))
            .Add(New clsFieldL("sat_RECid_RECno", "int", sat_RECid_RECno, "0", True, 0))
            .Add(New clsFieldL("sat_SpecRECno", "int", sat_SpecRECno, "0", True, 0))
            .Add(New clsFieldL("sat_iptal", "int", sat_iptal, "0", True, 0))
            .Add(New clsFieldL("sat_fileid", "int", sat_fileid, "0", True, 0))
            .Add(New clsFieldL("sat_hidden", "int", sat_hidden, "0", True, 0))
            .Add(New clsFieldL("sat_kilitli", "int", sat_kilitli, "0", True, 0))
            .Add(New clsFieldL("sat_degisti", "int", sat_degisti, "0", True, 0))
            .Add(New clsFieldL("sat_checksum", "int", sat_checksum, "0", True, 0))
            .Add(New clsFieldL("sat_create_user", "int", sat_create_user, "0", True, 0))
            .Add(New clsFieldL("sat_create_date", "datetime", sat_create_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sat_lastup_user", "int", sat_lastup_user, "0", True, 0))
            .Add(New clsFieldL("sat_lastup_date", "datetime", sat_lastup_date, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sat_special1", "nvarchar", sat_special1, "", True, 0))
            .Add(New clsFieldL("sat_special2", "nvarchar", sat_special2, "", True, 0))
            .Add(New clsFieldL("sat_special3", "nvarchar", sat_special3, "", True, 0))
            .Add(New clsFieldL("sat_stok_kod", "nvarchar", sat_stok_kod, "", True, 0))
            .Add(New clsFieldL("sat_cari_kod", "nvarchar", sat_cari_kod, "", True, 0))
            .Add(New clsFieldL("sat_evrakno_seri", "nvarchar", sat_evrakno_seri, "", True, 0))
            .Add(New clsFieldL("sat_evrakno_sira", "int", sat_evrakno_sira, "0", True, 0))
            .Add(New clsFieldL("sat_evrak_tarih", "datetime", sat_evrak_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sat_satirno", "int", sat_satirno, "0", True, 0))
            .Add(New clsFieldL("sat_belgeno", "nvarchar", sat_belgeno, "", True, 0))
            .Add(New clsFieldL("sat_belge_tarih", "datetime", sat_belge_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sat_asgari_miktar", "float", sat_asgari_miktar, "0", True, 0))
            .Add(New clsFieldL("sat_teslimat_sure", "int", sat_teslimat_sure, "0", True, 0))
            .Add(New clsFieldL("sat_basla_tarih", "datetime", sat_basla_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sat_bitis_tarih", "datetime", sat_bitis_tarih, "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sat_brut_fiyat", "float", sat_brut_fiyat, "0", True, 0))
            ' Six numbered isk groups follow, each with seven columns (acik, uyg, durum, vergi,
            ' kriter, yuzde, miktar). Four mas groups of the same shape come after them, so adding
            ' a group means adding all seven entries.
            .Add(New clsFieldL("sat_det_isk_acik1", "nvarchar", sat_det_isk_acik1, "", True, 0))
            .Add(New clsFieldL("sat_det_isk_uyg1", "int", sat_det_isk_uyg1, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_durum1", "int", sat_det_isk_durum1, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_vergi1", "int", sat_det_isk_vergi1, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_kriter1", "float", sat_det_isk_kriter1, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_yuzde1", "float", sat_det_isk_yuzde1, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_miktar1", "float", sat_det_isk_miktar1, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_acik2", "nvarchar", sat_det_isk_acik2, "", True, 0))
            .Add(New clsFieldL("sat_det_isk_uyg2", "int", sat_det_isk_uyg2, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_durum2", "int", sat_det_isk_durum2, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_vergi2", "int", sat_det_isk_vergi2, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_kriter2", "float", sat_det_isk_kriter2, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_yuzde2", "float", sat_det_isk_yuzde2, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_miktar2", "float", sat_det_isk_miktar2, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_acik3", "nvarchar", sat_det_isk_acik3, "", True, 0))
            .Add(New clsFieldL("sat_det_isk_uyg3", "int", sat_det_isk_uyg3, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_durum3", "int", sat_det_isk_durum3, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_vergi3", "int", sat_det_isk_vergi3, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_kriter3", "float", sat_det_isk_kriter3, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_yuzde3", "float", sat_det_isk_yuzde3, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_miktar3", "float", sat_det_isk_miktar3, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_acik4", "nvarchar", sat_det_isk_acik4, "", True, 0))
            .Add(New clsFieldL("sat_det_isk_uyg4", "int", sat_det_isk_uyg4, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_durum4", "int", sat_det_isk_durum4, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_vergi4", "int", sat_det_isk_vergi4, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_kriter4", "float", sat_det_isk_kriter4, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_yuzde4", "float", sat_det_isk_yuzde4, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_miktar4", "float", sat_det_isk_miktar4, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_acik5", "nvarchar", sat_det_isk_acik5, "", True, 0))
            .Add(New clsFieldL("sat_det_isk_uyg5", "int", sat_det_isk_uyg5, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_durum5", "int", sat_det_isk_durum5, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_vergi5", "int", sat_det_isk_vergi5, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_kriter5", "float", sat_det_isk_kriter5, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_yuzde5", "float", sat_det_isk_yuzde5, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_miktar5", "float", sat_det_isk_miktar5, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_acik6", "nvarchar", sat_det_isk_acik6, "", True, 0))
            .Add(New clsFieldL("sat_det_isk_uyg6", "int", sat_det_isk_uyg6, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_durum6", "int", sat_det_isk_durum6, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_vergi6", "int", sat_det_isk_vergi6, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_kriter6", "float", sat_det_isk_kriter6, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_yuzde6", "float", sat_det_isk_yuzde6, "0", True, 0))
            .Add(New clsFieldL("sat_det_isk_miktar6", "float", sat_det_isk_miktar6, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_acik1", "nvarchar", sat_det_mas_acik1, "", True, 0))
            .Add(New clsFieldL("sat_det_mas_uyg1", "int", sat_det_mas_uyg1, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_durum1", "int", sat_det_mas_durum1, "0", True, 0))
            ' The column names in the four mas vergi entries start with sas_ rather than sat_, and
            ' each is paired with a property spelled the same way; keep the two sides spelled
            ' alike when editing.
            .Add(New clsFieldL("sas_det_mas_vergi1", "int", sas_det_mas_vergi1, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_kriter1", "float", sat_det_mas_kriter1, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_yuzde1", "float", sat_det_mas_yuzde1, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_miktar1", "float", sat_det_mas_miktar1, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_acik2", "nvarchar", sat_det_mas_acik2, "", True, 0))
            .Add(New clsFieldL("sat_det_mas_uyg2", "int", sat_det_mas_uyg2, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_durum2", "int", sat_det_mas_durum2, "0", True, 0))
            .Add(New clsFieldL("sas_det_mas_vergi2", "int", sas_det_mas_vergi2, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_kriter2", "float", sat_det_mas_kriter2, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_yuzde2", "float", sat_det_mas_yuzde2, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_miktar2", "float", sat_det_mas_miktar2, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_acik3", "nvarchar", sat_det_mas_acik3, "", True, 0))
            .Add(New clsFieldL("sat_det_mas_uyg3", "int", sat_det_mas_uyg3, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_durum3", "int", sat_det_mas_durum3, "0", True, 0))
            .Add(New clsFieldL("sas_det_mas_vergi3", "int", sas_det_mas_vergi3, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_kriter3", "float", sat_det_mas_kriter3, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_yuzde3", "float", sat_det_mas_yuzde3, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_miktar3", "float", sat_det_mas_miktar3, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_acik4", "nvarchar", sat_det_mas_acik4, "", True, 0))
            .Add(New clsFieldL("sat_det_mas_uyg4", "int", sat_det_mas_uyg4, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_durum4", "int", sat_det_mas_durum4, "0", True, 0))
            .Add(New clsFieldL("sas_det_mas_vergi4", "int", sas_det_mas_vergi4, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_kriter4", "float", sat_det_mas_kriter4, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_yuzde4", "float", sat_det_mas_yuzde4, "0", True, 0))
            .Add(New clsFieldL("sat_det_mas_miktar4", "float", sat_det_mas_miktar4, "0", True, 0))
            .Add(New clsFieldL("sat_odeme_plan", "int", sat_odeme_plan, "0", True, 0))
            .Add(New clsFieldL("sat_doviz_cinsi", "int", sat_doviz_cinsi, "0", True, 0))
            .Add(New clsFieldL("sat_depo_no", "int", sat_depo_no, "0", True, 0))
            .Add(New clsFieldL("sat_fiyat_liste_no", "int", sat_fiyat_liste_no, "0", True, 0))
            ' bTransfer is the only column without the sat_ or sas_ prefix and is added like the
            ' rest.
            .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))

        End With

        ' GenerateInsertQuery builds the whole SQL text from the table name and the field list; an
        ' empty string counts as failure.
        strSQL = GenerateInsertQuery(pTABLENAME, FL)
        ' Jumping to the label skips the insert and yields False, leaving sat_RECno at whatever
        ' number was assigned above.
        If strSQL = String.Empty Then GoTo hell
        With sqlCMD
            .CommandText = strSQL
            ' The connection is set again because the lookup branch that first set it is skipped
            ' when sat_RECno was nonzero.
            .Connection = dbConnCE
            .ExecuteNonQuery()
            ' The command is disposed here on success because Return True leaves before the
            ' cleanup label runs.
            .Dispose()
        End With

        Return True
' Reached only through an error or an empty query. rdr is Nothing if the lookup never ran, hence
' the test, and sqlCMD is disposed in either case. No value is assigned here, so the function
' returns False.
hell:
        If Not rdr Is Nothing Then
            rdr.Close()
        End If
        sqlCMD.Dispose()
    End Function

End Class
