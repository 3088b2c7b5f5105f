' Builds a list describing every column of this record, pairing each column name with the value
' its member currently holds, plus a type name, a default literal, a True flag and a trailing
' number, in one fixed order. DefaultFieldList is private, so only other parts of this partial
' class can request the list. Each call builds a fresh clsFieldList from member values as they
' stand at that moment. Text columns get the quoted literal "''" as their default, while int,
' float and datetime columns get 0. A shared block of record-keeping columns comes first, followed
' by the columns specific to this record.
Partial Public Class clsSATIS_SARTLARI : Implements IDisposable

#Region "Defalt List.."
    ''' <summary>
    ''' Each call constructs a new clsFieldList, so the entries carry the members' values at call
    ''' time. A member changed afterwards appears only in a list built by a later call.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim ClassFieldListe As New clsFieldList
        With ClassFieldListe
            'Genel Alanlar
            .Add(New clsFieldL("sat_RECno", "int", sat_RECno, 0, True, 4))
            .Add(New clsFieldL("sat_RECid_DBCno", "int", sat_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("sat_RECid_RECno", "int", sat_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("sat_SpecRECno", "int", sat_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("sat_iptal", "int", sat_iptal, 0, True, 2))
            .Add(New clsFieldL("sat_fileid", "int", sat_fileid, 0, True, 2))
            .Add(New clsFieldL("sat_hidden", "int", sat_hidden, 0, True, 2))
            .Add(New clsFieldL("sat_kilitli", "int", sat_kilitli, 0, True, 2))
            .Add(New clsFieldL("sat_degisti", "int", sat_degisti, 0, True, 2))
            .Add(New clsFieldL("sat_checksum", "int", sat_checksum, 0, True, 4))
            .Add(New clsFieldL("sat_create_user", "int", sat_create_user, 0, True, 2))
            ' The datetime columns also receive 0 as their default, the same as the numeric
            ' columns, not a date literal.
            .Add(New clsFieldL("sat_create_date", "datetime", sat_create_date, 0, True, 16))
            .Add(New clsFieldL("sat_lastup_user", "int", sat_lastup_user, 0, True, 2))
            .Add(New clsFieldL("sat_lastup_date", "datetime", sat_lastup_date, 0, True, 16))
            ' The three special columns are nvarchar with the quoted empty literal as default and
            ' 4 as the trailing number. This is the last entry of the shared block.
            .Add(New clsFieldL("sat_special1", "nvarchar", sat_special1, "''", True, 4))
            .Add(New clsFieldL("sat_special2", "nvarchar", sat_special2, "''", True, 4))
            .Add(New clsFieldL("sat_special3", "nvarchar", sat_special3, "''", True, 4))

            'Ozel Alanlar
            .Add(New clsFieldL("sat_stok_kod", "nvarchar", sat_stok_kod, "''", True, 25))
            ' The record-specific columns start here. The stok and cari codes take 25, the largest
            ' trailing number given to any nvarchar entry in the list.
            .Add(New clsFieldL("sat_cari_kod", "nvarchar", sat_cari_kod, "''", True, 25))
            ' The seri part is text and the sira part is int, so the two halves of evrakno are
            ' stored as separate columns of different types.
            .Add(New clsFieldL("sat_evrakno_seri", "nvarchar", sat_evrakno_seri, "''", True, 4))
            .Add(New clsFieldL("sat_evrakno_sira", "int", sat_evrakno_sira, 0, True, 4))
            .Add(New clsFieldL("sat_evrak_tarih", "datetime", sat_evrak_tarih, 0, True, 16))
            ' satirno is a plain int alongside the evrakno pair and is not combined with it here.
            .Add(New clsFieldL("sat_satirno", "int", sat_satirno, 0, True, 4))
            .Add(New clsFieldL("sat_belgeno", "nvarchar", sat_belgeno, "''", True, 15))
            .Add(New clsFieldL("sat_belge_tarih", "datetime", sat_belge_tarih, 0, True, 16))
            ' Float entries use 8 as the trailing number throughout the list, starting with
            ' asgari_miktar here.
            .Add(New clsFieldL("sat_asgari_miktar", "float", sat_asgari_miktar, 0, True, 8))
            .Add(New clsFieldL("sat_teslimat_sure", "int", sat_teslimat_sure, 0, True, 2))
            ' The basla and bitis dates are listed next to each other but are two independent
            ' datetime columns. The code here does not check their order.
            .Add(New clsFieldL("sat_basla_tarih", "datetime", sat_basla_tarih, 0, True, 16))
            .Add(New clsFieldL("sat_bitis_tarih", "datetime", sat_bitis_tarih, 0, True, 16))
            .Add(New clsFieldL("sat_brut_fiyat", "float", sat_brut_fiyat, 0, True, 8))
            ' Six numbered isk groups follow, suffixed 1 through 6. Each group has the same seven
            ' entries in the same order: acik as nvarchar with 20; uyg, durum and vergi as int
            ' with 1; and kriter, yuzde and miktar as float with 8. A new group needs all seven
            ' entries plus matching members with the new suffix.
            .Add(New clsFieldL("sat_det_isk_acik1", "nvarchar", sat_det_isk_acik1, "''", True, 20))
            .Add(New clsFieldL("sat_det_isk_uyg1", "int", sat_det_isk_uyg1, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_durum1", "int", sat_det_isk_durum1, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_vergi1", "int", sat_det_isk_vergi1, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_kriter1", "float", sat_det_isk_kriter1, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_yuzde1", "float", sat_det_isk_yuzde1, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_miktar1", "float", sat_det_isk_miktar1, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_acik2", "nvarchar", sat_det_isk_acik2, "''", True, 20))
            .Add(New clsFieldL("sat_det_isk_uyg2", "int", sat_det_isk_uyg2, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_durum2", "int", sat_det_isk_durum2, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_vergi2", "int", sat_det_isk_vergi2, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_kriter2", "float", sat_det_isk_kriter2, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_yuzde2", "float", sat_det_isk_yuzde2, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_miktar2", "float", sat_det_isk_miktar2, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_acik3", "nvarchar", sat_det_isk_acik3, "''", True, 20))
            .Add(New clsFieldL("sat_det_isk_uyg3", "int", sat_det_isk_uyg3, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_durum3", "int", sat_det_isk_durum3, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_vergi3", "int", sat_det_isk_vergi3, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_kriter3", "float", sat_det_isk_kriter3, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_yuzde3", "float", sat_det_isk_yuzde3, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_miktar3", "float", sat_det_isk_miktar3, 0, True, 8))
            ' Group 4 repeats the layout of groups 1 to 3 exactly. Only the suffix digit changes
            ' in both the name string and the member.
            .Add(New clsFieldL("sat_det_isk_acik4", "nvarchar", sat_det_isk_acik4, "''", True, 20))
            .Add(New clsFieldL("sat_det_isk_uyg4", "int", sat_det_isk_uyg4, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_durum4", "int", sat_det_isk_durum4, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_vergi4", "int", sat_det_isk_vergi4, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_kriter4", "float", sat_det_isk_kriter4, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_yuzde4", "float", sat_det_isk_yuzde4, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_miktar4", "float", sat_det_isk_miktar4, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_acik5", "nvarchar", sat_det_isk_acik5, "''", True, 20))
            .Add(New clsFieldL("sat_det_isk_uyg5", "int", sat_det_isk_uyg5, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_durum5", "int", sat_det_isk_durum5, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_vergi5", "int", sat_det_isk_vergi5, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_kriter5", "float", sat_det_isk_kriter5, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_yuzde5", "float", sat_det_isk_yuzde5, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_miktar5", "float", sat_det_isk_miktar5, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_acik6", "nvarchar", sat_det_isk_acik6, "''", True, 20))
            .Add(New clsFieldL("sat_det_isk_uyg6", "int", sat_det_isk_uyg6, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_durum6", "int", sat_det_isk_durum6, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_vergi6", "int", sat_det_isk_vergi6, 0, True, 1))
            .Add(New clsFieldL("sat_det_isk_kriter6", "float", sat_det_isk_kriter6, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_yuzde6", "float", sat_det_isk_yuzde6, 0, True, 8))
            .Add(New clsFieldL("sat_det_isk_miktar6", "float", sat_det_isk_miktar6, 0, True, 8))
            ' Four numbered mas groups follow, using the same seven-entry layout as the isk
            ' groups. In these groups the vergi entries are spelled with the sas_ prefix in both
            ' the string and the member. Any lookup by name must use that exact spelling.
            .Add(New clsFieldL("sat_det_mas_acik1", "nvarchar", sat_det_mas_acik1, "''", True, 20))
            .Add(New clsFieldL("sat_det_mas_uyg1", "int", sat_det_mas_uyg1, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_durum1", "int", sat_det_mas_durum1, 0, True, 1))
            .Add(New clsFieldL("sas_det_mas_vergi1", "int", sas_det_mas_vergi1, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_kriter1", "float", sat_det_mas_kriter1, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_yuzde1", "float", sat_det_mas_yuzde1, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_miktar1", "float", sat_det_mas_miktar1, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_acik2", "nvarchar", sat_det_mas_acik2, "''", True, 20))
            .Add(New clsFieldL("sat_det_mas_uyg2", "int", sat_det_mas_uyg2, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_durum2", "int", sat_det_mas_durum2, 0, True, 1))
            .Add(New clsFieldL("sas_det_mas_vergi2", "int", sas_det_mas_vergi2, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_kriter2", "float", sat_det_mas_kriter2, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_yuzde2", "float", sat_det_mas_yuzde2, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_miktar2", "float", sat_det_mas_miktar2, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_acik3", "nvarchar", sat_det_mas_acik3, "''", True, 20))
            .Add(New clsFieldL("sat_det_mas_uyg3", "int", sat_det_mas_uyg3, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_durum3", "int", sat_det_mas_durum3, 0, True, 1))
            ' Group 3 of mas keeps the same sas_ spelling for its vergi entry as groups 1, 2 and
            ' 4.
            .Add(New clsFieldL("sas_det_mas_vergi3", "int", sas_det_mas_vergi3, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_kriter3", "float", sat_det_mas_kriter3, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_yuzde3", "float", sat_det_mas_yuzde3, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_miktar3", "float", sat_det_mas_miktar3, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_acik4", "nvarchar", sat_det_mas_acik4, "''", True, 20))
            .Add(New clsFieldL("sat_det_mas_uyg4", "int", sat_det_mas_uyg4, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_durum4", "int", sat_det_mas_durum4, 0, True, 1))
            .Add(New clsFieldL("sas_det_mas_vergi4", "int", sas_det_mas_vergi4, 0, True, 1))
            .Add(New clsFieldL("sat_det_mas_kriter4", "float", sat_det_mas_kriter4, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_yuzde4", "float", sat_det_mas_yuzde4, 0, True, 8))
            .Add(New clsFieldL("sat_det_mas_miktar4", "float", sat_det_mas_miktar4, 0, True, 8))
            ' Four int columns close the list. odeme_plan, depo_no and fiyat_liste_no take 4,
            ' while doviz_cinsi takes 1.
            .Add(New clsFieldL("sat_odeme_plan", "int", sat_odeme_plan, 0, True, 4))
            .Add(New clsFieldL("sat_doviz_cinsi", "int", sat_doviz_cinsi, 0, True, 1))
            .Add(New clsFieldL("sat_depo_no", "int", sat_depo_no, 0, True, 4))
            .Add(New clsFieldL("sat_fiyat_liste_no", "int", sat_fiyat_liste_no, 0, True, 4))

        End With
        ' The list holds 104 entries: 17 shared, 13 leading specific ones, 42 isk, 28 mas and 4
        ' trailing. Adding or removing a column here changes that count and the position of every
        ' later entry.
        Return ClassFieldListe
    End Function
#End Region

End Class
