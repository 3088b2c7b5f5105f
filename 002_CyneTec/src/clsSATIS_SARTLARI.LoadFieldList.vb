' Partial class clsSATIS_SARTLARI describes every persisted column of its record as a list of
' clsFieldL entries and forwards a download request for its table. LoadFieldList pairs each column
' name with a SQL Server type name and the member of this class holding that column. Each entry
' also gets a fourth value that is 0 or an empty string depending on type, and the assembled
' clsFieldList goes back to a caller within the class. DownloadSysObjects takes no arguments and
' uses pTABLENAME, so whatever that member holds at the time of the call decides the table.
Partial Public Class clsSATIS_SARTLARI
    Implements IDisposable

#Region "Methods"

#Region "Download Methods"

    ''' <summary>
    ''' Public entry point with no table argument; it relies on the class-level pTABLENAME, so every
    ''' call on an instance works on that instance's table.
    ''' </summary>
    Public Sub DownloadSysObjects()
        ' pTABLENAME is passed as it stands, with no check here for an empty or unset value, so
        ' DownloadSysObjs alone decides what happens in that case.
        DownloadSysObjs(pTABLENAME)
    End Sub

#End Region

#Region "Load - Save - Delete Methods"

    ''' <summary>
    ''' Builds a fresh clsFieldList on every call and caches nothing, so two calls give two separate
    ''' lists. In each entry the first argument is the same text as the member passed third.
    ''' Renaming a column means changing both, and adding a column means adding one more Add call
    ''' here with its type string and matching fourth value.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim oFL As New clsFieldList
        With oFL
            ' Every entry follows one pattern: name string, SQL type name, member, then 0 for int,
            ' float and datetime types or an empty string for nvarchar, then False and Nothing. Of
            ' the 104 entries, 49 are int, 32 float, 17 nvarchar and 6 datetime.
            .Add(New clsFieldL("sat_RECno", "int", sat_RECno, 0, False, Nothing))
            .Add(New clsFieldL("sat_RECid_DBCno", "int", sat_RECid_DBCno, 0, False, Nothing))
            .Add(New clsFieldL("sat_RECid_RECno", "int", sat_RECid_RECno, 0, False, Nothing))
            .Add(New clsFieldL("sat_SpecRECno", "int", sat_SpecRECno, 0, False, Nothing))
            .Add(New clsFieldL("sat_iptal", "int", sat_iptal, 0, False, Nothing))
            .Add(New clsFieldL("sat_fileid", "int", sat_fileid, 0, False, Nothing))
            .Add(New clsFieldL("sat_hidden", "int", sat_hidden, 0, False, Nothing))
            .Add(New clsFieldL("sat_kilitli", "int", sat_kilitli, 0, False, Nothing))
            .Add(New clsFieldL("sat_degisti", "int", sat_degisti, 0, False, Nothing))
            .Add(New clsFieldL("sat_checksum", "int", sat_checksum, 0, False, Nothing))
            .Add(New clsFieldL("sat_create_user", "int", sat_create_user, 0, False, Nothing))
            ' Like the numeric entries, datetime entries pass the integer 0 as their fourth
            ' argument rather than a date value; the same holds for the five other datetime
            ' columns further down.
            .Add(New clsFieldL("sat_create_date", "datetime", sat_create_date, 0, False, Nothing))
            .Add(New clsFieldL("sat_lastup_user", "int", sat_lastup_user, 0, False, Nothing))
            .Add(New clsFieldL("sat_lastup_date", "datetime", sat_lastup_date, 0, False, Nothing))
            ' nvarchar entries are the only ones whose fourth argument is an empty string; every
            ' other entry uses 0.
            .Add(New clsFieldL("sat_special1", "nvarchar", sat_special1, "", False, Nothing))
            .Add(New clsFieldL("sat_special2", "nvarchar", sat_special2, "", False, Nothing))
            .Add(New clsFieldL("sat_special3", "nvarchar", sat_special3, "", False, Nothing))
            .Add(New clsFieldL("sat_stok_kod", "nvarchar", sat_stok_kod, "", False, Nothing))
            .Add(New clsFieldL("sat_cari_kod", "nvarchar", sat_cari_kod, "", False, Nothing))
            .Add(New clsFieldL("sat_evrakno_seri", "nvarchar", sat_evrakno_seri, "", False, Nothing))
            .Add(New clsFieldL("sat_evrakno_sira", "int", sat_evrakno_sira, 0, False, Nothing))
            .Add(New clsFieldL("sat_evrak_tarih", "datetime", sat_evrak_tarih, 0, False, Nothing))
            .Add(New clsFieldL("sat_satirno", "int", sat_satirno, 0, False, Nothing))
            .Add(New clsFieldL("sat_belgeno", "nvarchar", sat_belgeno, "", False, Nothing))
            .Add(New clsFieldL("sat_belge_tarih", "datetime", sat_belge_tarih, 0, False, Nothing))
            .Add(New clsFieldL("sat_asgari_miktar", "float", sat_asgari_miktar, 0, False, Nothing))
            .Add(New clsFieldL("sat_teslimat_sure", "int", sat_teslimat_sure, 0, False, Nothing))
            .Add(New clsFieldL("sat_basla_tarih", "datetime", sat_basla_tarih, 0, False, Nothing))
            .Add(New clsFieldL("sat_bitis_tarih", "datetime", sat_bitis_tarih, 0, False, Nothing))
            .Add(New clsFieldL("sat_brut_fiyat", "float", sat_brut_fiyat, 0, False, Nothing))
            ' From here to sat_det_isk_miktar6, the same seven-column group (acik, uyg, durum,
            ' vergi, kriter, yuzde, miktar) repeats for suffixes 1 through 6, 42 entries in all.
            ' Within each group acik is nvarchar, uyg, durum and vergi are int, and kriter, yuzde
            ' and miktar are float. Adding a seventh group means adding all seven entries with
            ' suffix 7 and their matching members.
            .Add(New clsFieldL("sat_det_isk_acik1", "nvarchar", sat_det_isk_acik1, "", False, Nothing))
            .Add(New clsFieldL("sat_det_isk_uyg1", "int", sat_det_isk_uyg1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_durum1", "int", sat_det_isk_durum1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_vergi1", "int", sat_det_isk_vergi1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_kriter1", "float", sat_det_isk_kriter1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_yuzde1", "float", sat_det_isk_yuzde1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_miktar1", "float", sat_det_isk_miktar1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_acik2", "nvarchar", sat_det_isk_acik2, "", False, Nothing))
            .Add(New clsFieldL("sat_det_isk_uyg2", "int", sat_det_isk_uyg2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_durum2", "int", sat_det_isk_durum2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_vergi2", "int", sat_det_isk_vergi2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_kriter2", "float", sat_det_isk_kriter2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_yuzde2", "float", sat_det_isk_yuzde2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_miktar2", "float", sat_det_isk_miktar2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_acik3", "nvarchar", sat_det_isk_acik3, "", False, Nothing))
            .Add(New clsFieldL("sat_det_isk_uyg3", "int", sat_det_isk_uyg3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_durum3", "int", sat_det_isk_durum3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_vergi3", "int", sat_det_isk_vergi3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_kriter3", "float", sat_det_isk_kriter3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_yuzde3", "float", sat_det_isk_yuzde3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_miktar3", "float", sat_det_isk_miktar3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_acik4", "nvarchar", sat_det_isk_acik4, "", False, Nothing))
            .Add(New clsFieldL("sat_det_isk_uyg4", "int", sat_det_isk_uyg4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_durum4", "int", sat_det_isk_durum4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_vergi4", "int", sat_det_isk_vergi4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_kriter4", "float", sat_det_isk_kriter4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_yuzde4", "float", sat_det_isk_yuzde4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_miktar4", "float", sat_det_isk_miktar4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_acik5", "nvarchar", sat_det_isk_acik5, "", False, Nothing))
            .Add(New clsFieldL("sat_det_isk_uyg5", "int", sat_det_isk_uyg5, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_durum5", "int", sat_det_isk_durum5, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_vergi5", "int", sat_det_isk_vergi5, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_kriter5", "float", sat_det_isk_kriter5, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_yuzde5", "float", sat_det_isk_yuzde5, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_miktar5", "float", sat_det_isk_miktar5, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_acik6", "nvarchar", sat_det_isk_acik6, "", False, Nothing))
            .Add(New clsFieldL("sat_det_isk_uyg6", "int", sat_det_isk_uyg6, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_durum6", "int", sat_det_isk_durum6, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_vergi6", "int", sat_det_isk_vergi6, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_kriter6", "float", sat_det_isk_kriter6, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_yuzde6", "float", sat_det_isk_yuzde6, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_isk_miktar6", "float", sat_det_isk_miktar6, 0, False, Nothing))
            ' The sat_det_mas group repeats the same seven-column shape and type pattern for
            ' suffixes 1 through 4 only, 28 entries.
            .Add(New clsFieldL("sat_det_mas_acik1", "nvarchar", sat_det_mas_acik1, "", False, Nothing))
            .Add(New clsFieldL("sat_det_mas_uyg1", "int", sat_det_mas_uyg1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_durum1", "int", sat_det_mas_durum1, 0, False, Nothing))
            ' In each of the four mas groups the vergi column carries the sas_ prefix in both the
            ' name string and the member, unlike its neighbours, so any code that finds these
            ' entries by name must use that spelling.
            .Add(New clsFieldL("sas_det_mas_vergi1", "int", sas_det_mas_vergi1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_kriter1", "float", sat_det_mas_kriter1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_yuzde1", "float", sat_det_mas_yuzde1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_miktar1", "float", sat_det_mas_miktar1, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_acik2", "nvarchar", sat_det_mas_acik2, "", False, Nothing))
            .Add(New clsFieldL("sat_det_mas_uyg2", "int", sat_det_mas_uyg2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_durum2", "int", sat_det_mas_durum2, 0, False, Nothing))
            .Add(New clsFieldL("sas_det_mas_vergi2", "int", sas_det_mas_vergi2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_kriter2", "float", sat_det_mas_kriter2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_yuzde2", "float", sat_det_mas_yuzde2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_miktar2", "float", sat_det_mas_miktar2, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_acik3", "nvarchar", sat_det_mas_acik3, "", False, Nothing))
            .Add(New clsFieldL("sat_det_mas_uyg3", "int", sat_det_mas_uyg3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_durum3", "int", sat_det_mas_durum3, 0, False, Nothing))
            .Add(New clsFieldL("sas_det_mas_vergi3", "int", sas_det_mas_vergi3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_kriter3", "float", sat_det_mas_kriter3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_yuzde3", "float", sat_det_mas_yuzde3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_miktar3", "float", sat_det_mas_miktar3, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_acik4", "nvarchar", sat_det_mas_acik4, "", False, Nothing))
            .Add(New clsFieldL("sat_det_mas_uyg4", "int", sat_det_mas_uyg4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_durum4", "int", sat_det_mas_durum4, 0, False, Nothing))
            .Add(New clsFieldL("sas_det_mas_vergi4", "int", sas_det_mas_vergi4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_kriter4", "float", sat_det_mas_kriter4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_yuzde4", "float", sat_det_mas_yuzde4, 0, False, Nothing))
            .Add(New clsFieldL("sat_det_mas_miktar4", "float", sat_det_mas_miktar4, 0, False, Nothing))
            ' The closing four entries are plain int columns outside the repeating groups.
            .Add(New clsFieldL("sat_odeme_plan", "int", sat_odeme_plan, 0, False, Nothing))
            .Add(New clsFieldL("sat_doviz_cinsi", "int", sat_doviz_cinsi, 0, False, Nothing))
            .Add(New clsFieldL("sat_depo_no", "int", sat_depo_no, 0, False, Nothing))
            .Add(New clsFieldL("sat_fiyat_liste_no", "int", sat_fiyat_liste_no, 0, False, Nothing))
        End With
        ' The list comes back with all 104 entries; no Add is conditional, so the set of columns
        ' never varies between calls.
        Return oFL
    End Function


#End Region

#End Region

End Class
