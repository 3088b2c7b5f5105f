Imports System.Data.SqlServerCe
Partial Public Class clsSIPARISLER : Implements IDisposable

    ''' <summary>
    ''' Passes pTABLENAME as it stands when called. An unset name reaches DownloadSysObjs as
    ''' Nothing.
    ''' </summary>
    Public Sub DownloadSysObjects()
        ' The name is read at call time and passed straight on, with no check or default in
        ' between, so pTABLENAME must be set first; any result, error or exception comes from
        ' DownloadSysObjs itself.
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Builds one entry per column with the column name, SQL type name, current value as text and a
    ''' default text. The default is "0" for numbers and dates and "" for text, and every entry ends
    ''' with False and 0. The column name is a typed literal with no link to the field. A new column
    ''' therefore needs both a field above and a matching entry here, and a renamed field needs its
    ''' literal changed by hand.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        ' A new list is built on every call, so it is a snapshot: each value is read from its
        ' field once, and a later change to a field shows up only in a list built by a later call.
        Dim lret As New clsFieldList

        ' Entries go in through these Add calls in the order written; nothing in this method
        ' checks for a repeated or misspelt column name, so such a slip reaches the list as typed
        ' unless Add itself rejects it.
        With lret
            ' Byte, Int32 and Int64 fields all get the type name "int". The name does not carry
            ' the width of the field it came from.
            .Add(New clsFieldL("sip_RECno", "int", CStr(sip_RECno), CStr(0), False, 0))
            ' The RECid value is split across two int columns, DBCno and RECno, and each half gets
            ' its own entry; the same split recurs for stalRecId and teklifRecId further down, so
            ' adding such a pair means adding both halves.
            .Add(New clsFieldL("sip_RECid_DBCno", "int", CStr(sip_RECid_DBCno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_RECid_RECno", "int", CStr(sip_RECid_RECno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_SpecRECno", "int", CStr(sip_SpecRECno), CStr(0), False, 0))
            ' CStr of a whole number gives plain digits with no group separator, so 12345 becomes
            ' "12345" and 0 becomes "0"; the int entries therefore do not shift with culture the
            ' way the float ones do.
            .Add(New clsFieldL("sip_iptal", "int", CStr(sip_iptal), CStr(0), False, 0))
            .Add(New clsFieldL("sip_fileid", "int", CStr(sip_fileid), CStr(0), False, 0))
            .Add(New clsFieldL("sip_hidden", "int", CStr(sip_hidden), CStr(0), False, 0))
            .Add(New clsFieldL("sip_kilitli", "int", CStr(sip_kilitli), CStr(0), False, 0))
            .Add(New clsFieldL("sip_degisti", "int", CStr(sip_degisti), CStr(0), False, 0))
            .Add(New clsFieldL("sip_checksum", "int", CStr(sip_checksum), CStr(0), False, 0))
            .Add(New clsFieldL("sip_create_user", "int", CStr(sip_create_user), CStr(0), False, 0))
            ' Dates also go through CStr, so their text follows the device's regional date and
            ' time format. Both sides of the transfer need to read that format the same way.
            .Add(New clsFieldL("sip_create_date", "datetime", CStr(sip_create_date), CStr(0), False, 0))
            ' The default "0" here is CStr of the integer 0, not a formatted date, so for a
            ' datetime column the default text and the value text are not in the same form.
            .Add(New clsFieldL("sip_lastup_user", "int", CStr(sip_lastup_user), CStr(0), False, 0))
            ' For a Date, CStr drops the time when it is exactly midnight and drops the date when
            ' it falls on the first day of year 1, so an unassigned Date comes out as a time alone
            ' while midnight on a real day comes out as a date alone.
            .Add(New clsFieldL("sip_lastup_date", "datetime", CStr(sip_lastup_date), CStr(0), False, 0))
            ' String fields are passed without CStr. An unassigned string field is therefore
            ' passed as Nothing, not as "".
            .Add(New clsFieldL("sip_special1", "nvarchar", sip_special1, "", False, 0))
            .Add(New clsFieldL("sip_special2", "nvarchar", sip_special2, "", False, 0))
            .Add(New clsFieldL("sip_special3", "nvarchar", sip_special3, "", False, 0))
            .Add(New clsFieldL("sip_firmano", "int", CStr(sip_firmano), CStr(0), False, 0))
            .Add(New clsFieldL("sip_subeno", "int", CStr(sip_subeno), CStr(0), False, 0))
            ' sip_tarih and sip_teslim_tarih follow the same Date rule, so two rows on the same
            ' day can differ in the shape of their text depending on whether a time part was
            ' stored.
            .Add(New clsFieldL("sip_tarih", "datetime", CStr(sip_tarih), CStr(0), False, 0))
            .Add(New clsFieldL("sip_teslim_tarih", "datetime", CStr(sip_teslim_tarih), CStr(0), False, 0))
            .Add(New clsFieldL("sip_tip", "int", CStr(sip_tip), CStr(0), False, 0))
            .Add(New clsFieldL("sip_cins", "int", CStr(sip_cins), CStr(0), False, 0))
            ' An nvarchar value may be Nothing while its default is "", yet VB's = operator treats
            ' Nothing and "" as equal; a comparison through String.Equals or a test for Nothing
            ' will see them as different.
            .Add(New clsFieldL("sip_evrakno_seri", "nvarchar", sip_evrakno_seri, "", False, 0))
            ' sip_evrakno_sira and sip_satirno are int while the neighbouring sip_evrakno_seri is
            ' nvarchar, so mixing them up changes both the type name and whether CStr is applied.
            .Add(New clsFieldL("sip_evrakno_sira", "int", CStr(sip_evrakno_sira), CStr(0), False, 0))
            .Add(New clsFieldL("sip_satirno", "int", CStr(sip_satirno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_belgeno", "nvarchar", sip_belgeno, "", False, 0))
            .Add(New clsFieldL("sip_belge_tarih", "datetime", CStr(sip_belge_tarih), CStr(0), False, 0))
            .Add(New clsFieldL("sip_satici_kod", "nvarchar", sip_satici_kod, "", False, 0))
            .Add(New clsFieldL("sip_musteri_kod", "nvarchar", sip_musteri_kod, "", False, 0))
            .Add(New clsFieldL("sip_stok_kod", "nvarchar", sip_stok_kod, "", False, 0))
            ' CStr formats with the device's current culture. Under a culture whose decimal
            ' separator is a comma, a Double of 1.5 becomes "1,5" rather than "1.5". The same
            ' applies to every float column below.
            .Add(New clsFieldL("sip_b_fiyat", "float", CStr(sip_b_fiyat), CStr(0), False, 0))
            ' Very large or very small Double values come out in exponent form, so 1E+16 is passed
            ' as "1E+16" rather than a run of digits, and whatever reads this text has to accept
            ' that form as well.
            .Add(New clsFieldL("sip_miktar", "float", CStr(sip_miktar), CStr(0), False, 0))
            .Add(New clsFieldL("sip_birim_pntr", "int", CStr(sip_birim_pntr), CStr(0), False, 0))
            .Add(New clsFieldL("sip_teslim_miktar", "float", CStr(sip_teslim_miktar), CStr(0), False, 0))
            .Add(New clsFieldL("sip_tutar", "float", CStr(sip_tutar), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto_1", "float", CStr(sip_iskonto_1), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto_2", "float", CStr(sip_iskonto_2), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto_3", "float", CStr(sip_iskonto_3), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto_4", "float", CStr(sip_iskonto_4), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto_5", "float", CStr(sip_iskonto_5), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto_6", "float", CStr(sip_iskonto_6), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf_1", "float", CStr(sip_masraf_1), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf_2", "float", CStr(sip_masraf_2), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf_3", "float", CStr(sip_masraf_3), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf_4", "float", CStr(sip_masraf_4), CStr(0), False, 0))
            ' Each _pntr column is an int entry while its partner, sip_vergi here and sip_masvergi
            ' below, is float; keep the two type names apart when editing either line.
            .Add(New clsFieldL("sip_vergi_pntr", "int", CStr(sip_vergi_pntr), CStr(0), False, 0))
            .Add(New clsFieldL("sip_vergi", "float", CStr(sip_vergi), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masvergi_pntr", "int", CStr(sip_masvergi_pntr), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masvergi", "float", CStr(sip_masvergi), CStr(0), False, 0))
            .Add(New clsFieldL("sip_opno", "int", CStr(sip_opno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_aciklama", "nvarchar", sip_aciklama, "", False, 0))
            .Add(New clsFieldL("sip_depono", "int", CStr(sip_depono), CStr(0), False, 0))
            .Add(New clsFieldL("sip_OnaylayanKulNo", "int", CStr(sip_OnaylayanKulNo), CStr(0), False, 0))
            .Add(New clsFieldL("sip_vergisiz_fl", "int", CStr(sip_vergisiz_fl), CStr(0), False, 0))
            .Add(New clsFieldL("sip_kapat_fl", "int", CStr(sip_kapat_fl), CStr(0), False, 0))
            .Add(New clsFieldL("sip_cari_sormerk", "nvarchar", sip_cari_sormerk, "", False, 0))
            .Add(New clsFieldL("sip_stok_sormerk", "nvarchar", sip_stok_sormerk, "", False, 0))
            .Add(New clsFieldL("sip_doviz_cinsi", "int", CStr(sip_doviz_cinsi), CStr(0), False, 0))
            .Add(New clsFieldL("sip_doviz_kuru", "float", CStr(sip_doviz_kuru), CStr(0), False, 0))
            .Add(New clsFieldL("sip_alt_doviz_kuru", "float", CStr(sip_alt_doviz_kuru), CStr(0), False, 0))
            .Add(New clsFieldL("sip_adresno", "int", CStr(sip_adresno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_teslimturu", "nvarchar", sip_teslimturu, "", False, 0))
            .Add(New clsFieldL("sip_cagrilabilir_fl", "int", CStr(sip_cagrilabilir_fl), CStr(0), False, 0))
            .Add(New clsFieldL("sip_prosiprecDbId", "int", CStr(sip_prosiprecDbId), CStr(0), False, 0))
            .Add(New clsFieldL("sip_prosiprecrecI", "int", CStr(sip_prosiprecrecI), CStr(0), False, 0))
            ' These int columns differ from the float sip_iskonto_1 to sip_iskonto_6 and
            ' sip_masraf_1 to sip_masraf_4 above only by an underscore, so an edit must match each
            ' literal with the right field and type name.
            .Add(New clsFieldL("sip_iskonto1", "int", CStr(sip_iskonto1), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto2", "int", CStr(sip_iskonto2), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto3", "int", CStr(sip_iskonto3), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto4", "int", CStr(sip_iskonto4), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto5", "int", CStr(sip_iskonto5), CStr(0), False, 0))
            .Add(New clsFieldL("sip_iskonto6", "int", CStr(sip_iskonto6), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf1", "int", CStr(sip_masraf1), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf2", "int", CStr(sip_masraf2), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf3", "int", CStr(sip_masraf3), CStr(0), False, 0))
            .Add(New clsFieldL("sip_masraf4", "int", CStr(sip_masraf4), CStr(0), False, 0))
            ' sip_isk1 to sip_isk6 and sip_mas1 to sip_mas4 form a third such set of int columns;
            ' each literal has to stay in step with its own field.
            .Add(New clsFieldL("sip_isk1", "int", CStr(sip_isk1), CStr(0), False, 0))
            .Add(New clsFieldL("sip_isk2", "int", CStr(sip_isk2), CStr(0), False, 0))
            .Add(New clsFieldL("sip_isk3", "int", CStr(sip_isk3), CStr(0), False, 0))
            .Add(New clsFieldL("sip_isk4", "int", CStr(sip_isk4), CStr(0), False, 0))
            .Add(New clsFieldL("sip_isk5", "int", CStr(sip_isk5), CStr(0), False, 0))
            .Add(New clsFieldL("sip_isk6", "int", CStr(sip_isk6), CStr(0), False, 0))
            .Add(New clsFieldL("sip_mas1", "int", CStr(sip_mas1), CStr(0), False, 0))
            .Add(New clsFieldL("sip_mas2", "int", CStr(sip_mas2), CStr(0), False, 0))
            .Add(New clsFieldL("sip_mas3", "int", CStr(sip_mas3), CStr(0), False, 0))
            .Add(New clsFieldL("sip_mas4", "int", CStr(sip_mas4), CStr(0), False, 0))
            .Add(New clsFieldL("sip_aciklama2", "nvarchar", sip_aciklama2, "", False, 0))
            .Add(New clsFieldL("sip_Exp_Imp_Kodu", "nvarchar", sip_Exp_Imp_Kodu, "", False, 0))
            ' sip_kar_orani is float among int neighbours, so its text can carry a decimal
            ' separator and follows the culture rule given for sip_b_fiyat.
            .Add(New clsFieldL("sip_kar_orani", "float", CStr(sip_kar_orani), CStr(0), False, 0))
            .Add(New clsFieldL("sip_durumu", "int", CStr(sip_durumu), CStr(0), False, 0))
            .Add(New clsFieldL("sip_stalRecId_DBCno", "int", CStr(sip_stalRecId_DBCno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_stalRecId_RECno", "int", CStr(sip_stalRecId_RECno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_planlananmiktar", "float", CStr(sip_planlananmiktar), CStr(0), False, 0))
            .Add(New clsFieldL("sip_teklifRecId_DBCno", "int", CStr(sip_teklifRecId_DBCno), CStr(0), False, 0))
            .Add(New clsFieldL("sip_teklifRecId_RECno", "int", CStr(sip_teklifRecId_RECno), CStr(0), False, 0))
            ' sip_parti_kodu is nvarchar but sip_lot_no right after it is int, so sip_lot_no goes
            ' through CStr while sip_parti_kodu passes as is.
            .Add(New clsFieldL("sip_parti_kodu", "nvarchar", sip_parti_kodu, "", False, 0))
            .Add(New clsFieldL("sip_lot_no", "int", CStr(sip_lot_no), CStr(0), False, 0))
            .Add(New clsFieldL("sip_projekodu", "nvarchar", sip_projekodu, "", False, 0))
            .Add(New clsFieldL("sip_fiyat_liste_no", "int", CStr(sip_fiyat_liste_no), CStr(0), False, 0))
            .Add(New clsFieldL("sip_Otv_Pntr", "int", CStr(sip_Otv_Pntr), CStr(0), False, 0))
            ' sip_Otv_Vergi and sip_otvtutari are float while the two flanking columns are int;
            ' the literals here keep mixed case, so copy it exactly when editing.
            .Add(New clsFieldL("sip_Otv_Vergi", "float", CStr(sip_Otv_Vergi), CStr(0), False, 0))
            .Add(New clsFieldL("sip_otvtutari", "float", CStr(sip_otvtutari), CStr(0), False, 0))
            .Add(New clsFieldL("sip_OtvVergisiz_Fl", "int", CStr(sip_OtvVergisiz_Fl), CStr(0), False, 0))
        End With

        ' The list goes back holding whatever the Add calls above put in it; nothing is cached, so
        ' each call of LoadFieldList repeats every conversion against the current field values.
        Return lret
    End Function

End Class
