' Describes every column of the sip_ record as one clsFieldL entry and gathers them into a
' clsFieldList. Each entry pairs a column name and SQL type name with the current value of the
' same-named class member, a default value, a True flag and a trailing number. Numeric and
' datetime columns default to 0, while nvarchar columns default to the two-character text '' (an
' empty SQL string literal). A fresh list is built on every call, so each list holds whatever the
' members contain at that moment.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Partial Public Class clsSIPARISLER
    Implements IDisposable

    ''' <summary>
    ''' Varsayılan Alanlar Listesini Geri Verir.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        ' A new list is created on each call rather than cached, so member changes made between
        ' calls show up in the next list returned.
        Dim lst As New clsFieldList
        With lst
            ' Entries go into the list in the order of these Add calls, so inserting a column
            ' means choosing its position among the others, not just appending it anywhere.
            .Add(New clsFieldL("sip_RECno", "int", sip_RECno, 0, True, 4))
            .Add(New clsFieldL("sip_RECid_DBCno", "int", sip_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("sip_RECid_RECno", "int", sip_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("sip_SpecRECno", "int", sip_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("sip_iptal", "int", sip_iptal, 0, True, 2))
            .Add(New clsFieldL("sip_fileid", "int", sip_fileid, 0, True, 2))
            .Add(New clsFieldL("sip_hidden", "int", sip_hidden, 0, True, 2))
            .Add(New clsFieldL("sip_kilitli", "int", sip_kilitli, 0, True, 2))
            .Add(New clsFieldL("sip_degisti", "int", sip_degisti, 0, True, 2))
            .Add(New clsFieldL("sip_checksum", "int", sip_checksum, 0, True, 4))
            .Add(New clsFieldL("sip_create_user", "int", sip_create_user, 0, True, 2))
            ' Datetime columns get the number 0 as their default, the same default the int and
            ' float columns use, and their trailing number is always 16.
            .Add(New clsFieldL("sip_create_date", "datetime", sip_create_date, 0, True, 16))
            .Add(New clsFieldL("sip_lastup_user", "int", sip_lastup_user, 0, True, 2))
            .Add(New clsFieldL("sip_lastup_date", "datetime", sip_lastup_date, 0, True, 16))
            ' The default for text columns is the string '' (two single quotes), not an empty .NET
            ' string, so it can be dropped straight into SQL text. The trailing 4 here differs
            ' from the 25 or 40 used by other nvarchar columns.
            .Add(New clsFieldL("sip_special1", "nvarchar", sip_special1, "''", True, 4))
            .Add(New clsFieldL("sip_special2", "nvarchar", sip_special2, "''", True, 4))
            .Add(New clsFieldL("sip_special3", "nvarchar", sip_special3, "''", True, 4))
            .Add(New clsFieldL("sip_firmano", "int", sip_firmano, 0, True, 4))
            .Add(New clsFieldL("sip_subeno", "int", sip_subeno, 0, True, 4))
            .Add(New clsFieldL("sip_tarih", "datetime", sip_tarih, 0, True, 16))
            .Add(New clsFieldL("sip_teslim_tarih", "datetime", sip_teslim_tarih, 0, True, 16))
            ' int columns use a trailing value of 1, 2 or 4 depending on the column. For example,
            ' sip_tip gets 1, sip_iptal gets 2 and sip_RECno gets 4, so copy the value from a
            ' column of the same kind rather than assuming one size per type.
            .Add(New clsFieldL("sip_tip", "int", sip_tip, 0, True, 1))
            .Add(New clsFieldL("sip_cins", "int", sip_cins, 0, True, 1))
            .Add(New clsFieldL("sip_evrakno_seri", "nvarchar", sip_evrakno_seri, "''", True, 4))
            .Add(New clsFieldL("sip_evrakno_sira", "int", sip_evrakno_sira, 0, True, 4))
            .Add(New clsFieldL("sip_satirno", "int", sip_satirno, 0, True, 4))
            .Add(New clsFieldL("sip_belgeno", "nvarchar", sip_belgeno, "''", True, 15))
            .Add(New clsFieldL("sip_belge_tarih", "datetime", sip_belge_tarih, 0, True, 16))
            .Add(New clsFieldL("sip_satici_kod", "nvarchar", sip_satici_kod, "''", True, 25))
            .Add(New clsFieldL("sip_musteri_kod", "nvarchar", sip_musteri_kod, "''", True, 25))
            .Add(New clsFieldL("sip_stok_kod", "nvarchar", sip_stok_kod, "''", True, 25))
            ' Every float column in this list carries a trailing value of 8 and a default of 0.
            .Add(New clsFieldL("sip_b_fiyat", "float", sip_b_fiyat, 0, True, 8))
            .Add(New clsFieldL("sip_miktar", "float", sip_miktar, 0, True, 8))
            .Add(New clsFieldL("sip_birim_pntr", "int", sip_birim_pntr, 0, True, 1))
            .Add(New clsFieldL("sip_teslim_miktar", "float", sip_teslim_miktar, 0, True, 8))
            .Add(New clsFieldL("sip_tutar", "float", sip_tutar, 0, True, 8))
            ' The six iskonto_ and four masraf_ columns with an underscore before the digit are
            ' float amounts. Do not confuse them with the later iskonto1 and masraf1 columns,
            ' which have no underscore and are int.
            .Add(New clsFieldL("sip_iskonto_1", "float", sip_iskonto_1, 0, True, 8))
            .Add(New clsFieldL("sip_iskonto_2", "float", sip_iskonto_2, 0, True, 8))
            .Add(New clsFieldL("sip_iskonto_3", "float", sip_iskonto_3, 0, True, 8))
            .Add(New clsFieldL("sip_iskonto_4", "float", sip_iskonto_4, 0, True, 8))
            .Add(New clsFieldL("sip_iskonto_5", "float", sip_iskonto_5, 0, True, 8))
            .Add(New clsFieldL("sip_iskonto_6", "float", sip_iskonto_6, 0, True, 8))
            .Add(New clsFieldL("sip_masraf_1", "float", sip_masraf_1, 0, True, 8))
            .Add(New clsFieldL("sip_masraf_2", "float", sip_masraf_2, 0, True, 8))
            .Add(New clsFieldL("sip_masraf_3", "float", sip_masraf_3, 0, True, 8))
            .Add(New clsFieldL("sip_masraf_4", "float", sip_masraf_4, 0, True, 8))
            .Add(New clsFieldL("sip_vergi_pntr", "int", sip_vergi_pntr, 0, True, 1))
            .Add(New clsFieldL("sip_vergi", "float", sip_vergi, 0, True, 8))
            .Add(New clsFieldL("sip_masvergi_pntr", "int", sip_masvergi_pntr, 0, True, 1))
            .Add(New clsFieldL("sip_masvergi", "float", sip_masvergi, 0, True, 8))
            .Add(New clsFieldL("sip_opno", "int", sip_opno, 0, True, 4))
            ' sip_aciklama and sip_aciklama2 are the only columns with a trailing 40; all other
            ' nvarchar columns use 4, 15 or 25.
            .Add(New clsFieldL("sip_aciklama", "nvarchar", sip_aciklama, "''", True, 40))
            .Add(New clsFieldL("sip_depono", "int", sip_depono, 0, True, 4))
            .Add(New clsFieldL("sip_OnaylayanKulNo", "int", sip_OnaylayanKulNo, 0, True, 2))
            .Add(New clsFieldL("sip_vergisiz_fl", "int", sip_vergisiz_fl, 0, True, 2))
            .Add(New clsFieldL("sip_kapat_fl", "int", sip_kapat_fl, 0, True, 2))
            .Add(New clsFieldL("sip_cari_sormerk", "nvarchar", sip_cari_sormerk, "''", True, 25))
            .Add(New clsFieldL("sip_stok_sormerk", "nvarchar", sip_stok_sormerk, "''", True, 25))
            .Add(New clsFieldL("sip_doviz_cinsi", "int", sip_doviz_cinsi, 0, True, 1))
            .Add(New clsFieldL("sip_doviz_kuru", "float", sip_doviz_kuru, 0, True, 8))
            .Add(New clsFieldL("sip_alt_doviz_kuru", "float", sip_alt_doviz_kuru, 0, True, 8))
            .Add(New clsFieldL("sip_adresno", "int", sip_adresno, 0, True, 4))
            .Add(New clsFieldL("sip_teslimturu", "nvarchar", sip_teslimturu, "''", True, 4))
            .Add(New clsFieldL("sip_cagrilabilir_fl", "int", sip_cagrilabilir_fl, 0, True, 2))
            .Add(New clsFieldL("sip_prosiprecDbId", "int", sip_prosiprecDbId, 0, True, 2))
            .Add(New clsFieldL("sip_prosiprecrecI", "int", sip_prosiprecrecI, 0, True, 4))
            ' These ten columns differ from sip_iskonto_1 and the others above only by the missing
            ' underscore. They are int with a trailing value of 1, so editing by name alone can
            ' easily hit the wrong member.
            .Add(New clsFieldL("sip_iskonto1", "int", sip_iskonto1, 0, True, 1))
            .Add(New clsFieldL("sip_iskonto2", "int", sip_iskonto2, 0, True, 1))
            .Add(New clsFieldL("sip_iskonto3", "int", sip_iskonto3, 0, True, 1))
            .Add(New clsFieldL("sip_iskonto4", "int", sip_iskonto4, 0, True, 1))
            .Add(New clsFieldL("sip_iskonto5", "int", sip_iskonto5, 0, True, 1))
            .Add(New clsFieldL("sip_iskonto6", "int", sip_iskonto6, 0, True, 1))
            .Add(New clsFieldL("sip_masraf1", "int", sip_masraf1, 0, True, 1))
            .Add(New clsFieldL("sip_masraf2", "int", sip_masraf2, 0, True, 1))
            .Add(New clsFieldL("sip_masraf3", "int", sip_masraf3, 0, True, 1))
            .Add(New clsFieldL("sip_masraf4", "int", sip_masraf4, 0, True, 1))
            ' sip_isk1 through sip_mas4 form a third group of int columns with a trailing value of
            ' 2, separate from both groups above.
            .Add(New clsFieldL("sip_isk1", "int", sip_isk1, 0, True, 2))
            .Add(New clsFieldL("sip_isk2", "int", sip_isk2, 0, True, 2))
            .Add(New clsFieldL("sip_isk3", "int", sip_isk3, 0, True, 2))
            .Add(New clsFieldL("sip_isk4", "int", sip_isk4, 0, True, 2))
            .Add(New clsFieldL("sip_isk5", "int", sip_isk5, 0, True, 2))
            .Add(New clsFieldL("sip_isk6", "int", sip_isk6, 0, True, 2))
            .Add(New clsFieldL("sip_mas1", "int", sip_mas1, 0, True, 2))
            .Add(New clsFieldL("sip_mas2", "int", sip_mas2, 0, True, 2))
            .Add(New clsFieldL("sip_mas3", "int", sip_mas3, 0, True, 2))
            .Add(New clsFieldL("sip_mas4", "int", sip_mas4, 0, True, 2))
            .Add(New clsFieldL("sip_aciklama2", "nvarchar", sip_aciklama2, "''", True, 40))
            .Add(New clsFieldL("sip_Exp_Imp_Kodu", "nvarchar", sip_Exp_Imp_Kodu, "''", True, 25))
            .Add(New clsFieldL("sip_kar_orani", "float", sip_kar_orani, 0, True, 8))
            .Add(New clsFieldL("sip_durumu", "int", sip_durumu, 0, True, 1))
            ' The stalRecId, teklifRecId and RECid groups each come as a pair: a DBCno column with
            ' trailing value 2 and a RECno column with trailing value 4. Keep both halves of a
            ' pair together when adding or removing columns.
            .Add(New clsFieldL("sip_stalRecId_DBCno", "int", sip_stalRecId_DBCno, 0, True, 2))
            .Add(New clsFieldL("sip_stalRecId_RECno", "int", sip_stalRecId_RECno, 0, True, 4))
            .Add(New clsFieldL("sip_planlananmiktar", "float", sip_planlananmiktar, 0, True, 8))
            .Add(New clsFieldL("sip_teklifRecId_DBCno", "int", sip_teklifRecId_DBCno, 0, True, 2))
            .Add(New clsFieldL("sip_teklifRecId_RECno", "int", sip_teklifRecId_RECno, 0, True, 4))
            .Add(New clsFieldL("sip_parti_kodu", "nvarchar", sip_parti_kodu, "''", True, 25))
            .Add(New clsFieldL("sip_lot_no", "int", sip_lot_no, 0, True, 4))
            .Add(New clsFieldL("sip_projekodu", "nvarchar", sip_projekodu, "''", True, 25))
            .Add(New clsFieldL("sip_fiyat_liste_no", "int", sip_fiyat_liste_no, 0, True, 4))
            ' sip_Otv_Pntr and sip_OtvVergisiz_Fl use a trailing value of 1, like the other _pntr
            ' columns. The two Otv float columns between them use 8.
            .Add(New clsFieldL("sip_Otv_Pntr", "int", sip_Otv_Pntr, 0, True, 1))
            .Add(New clsFieldL("sip_Otv_Vergi", "float", sip_Otv_Vergi, 0, True, 8))
            .Add(New clsFieldL("sip_otvtutari", "float", sip_otvtutari, 0, True, 8))
            .Add(New clsFieldL("sip_OtvVergisiz_Fl", "int", sip_OtvVergisiz_Fl, 0, True, 1))

        End With
        ' The caller receives the filled list directly; nothing here checks for duplicate names,
        ' so each column name must appear only once above.
        Return lst
    End Function


End Class
