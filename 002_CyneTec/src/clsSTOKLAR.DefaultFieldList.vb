' Builds the default column description for the clsSTOKLAR fields: one clsFieldL per sto_ column.
' Each entry carries the column name, an SQL type name (int, float, datetime or nvarchar), the
' class member of the same name, a default value, the constant True and a trailing size number.
' DefaultFieldList fills a new clsFieldList inside one With block and returns it, so each call
' yields a separate list. Defaults follow the type name: nvarchar entries use the SQL empty-string
' literal '' and the other types use 0. Sizes also follow the type: float is 8, datetime is 16,
' int is 1, 2 or 4, and nvarchar ranges from 4 to 50.
Partial Public Class clsSTOKLAR
    Implements IDisposable

    ''' <summary>
    ''' Private, so only code inside clsSTOKLAR can ask for this list. Each call runs every Add
    ''' again, which means the members passed in are read at the moment of the call, not when the
    ''' class is created.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        ' A local list, created on every call and never stored in a field here, so two calls never
        ' share one list object.
        Dim ret As New clsFieldList
        ' All entries use one six-argument pattern, shown by the first one below: "sto_RECno",
        ' "int", sto_RECno, 0, True, 4. To add a column safely, copy that pattern with a matching
        ' name, member, type name, default and size.
        With ret
            ' The first argument and the member passed as the third share the same text in every
            ' entry, so renaming a member means changing both in step.
            .Add(New clsFieldL("sto_RECno", "int", sto_RECno, 0, True, 4))
            ' Here the type name is "int" but the size is 2, not 4. The type name alone does not
            ' fix the size; the last argument does.
            .Add(New clsFieldL("sto_RECid_DBCno", "int", sto_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("sto_RECid_RECno", "int", sto_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("sto_SpecRECno", "int", sto_SpecRECno, 0, True, 4))
            ' These flag-like int entries all use size 2 with a default of 0, the same as the
            ' other size-2 int entries further down.
            .Add(New clsFieldL("sto_iptal", "int", sto_iptal, 0, True, 2))
            .Add(New clsFieldL("sto_fileid", "int", sto_fileid, 0, True, 2))
            .Add(New clsFieldL("sto_hidden", "int", sto_hidden, 0, True, 2))
            .Add(New clsFieldL("sto_kilitli", "int", sto_kilitli, 0, True, 2))
            .Add(New clsFieldL("sto_degisti", "int", sto_degisti, 0, True, 2))
            ' This is one of the int entries with size 4, next to sto_RECno, sto_RECid_RECno and
            ' sto_SpecRECno.
            .Add(New clsFieldL("sto_checksum", "int", sto_checksum, 0, True, 4))
            .Add(New clsFieldL("sto_create_user", "int", sto_create_user, 0, True, 2))
            ' The datetime entries get the numeric default 0, not a quoted literal. Only nvarchar
            ' entries use the '' form, so any code that consumes the default must accept both
            ' kinds.
            .Add(New clsFieldL("sto_create_date", "datetime", sto_create_date, 0, True, 16))
            .Add(New clsFieldL("sto_lastup_user", "int", sto_lastup_user, 0, True, 2))
            .Add(New clsFieldL("sto_lastup_date", "datetime", sto_lastup_date, 0, True, 16))
            ' The three special entries are nvarchar with size 4, the smallest nvarchar size in
            ' the list. Their default is the two-character SQL literal '' and not an empty .NET
            ' string.
            .Add(New clsFieldL("sto_special1", "nvarchar", sto_special1, "''", True, 4))
            .Add(New clsFieldL("sto_special2", "nvarchar", sto_special2, "''", True, 4))
            .Add(New clsFieldL("sto_special3", "nvarchar", sto_special3, "''", True, 4))
            ' From here the nvarchar sizes vary by column (25, 50, 10 or 40). The last argument
            ' has to be set per entry, not taken from the type name.
            .Add(New clsFieldL("sto_kod", "nvarchar", sto_kod, "''", True, 25))
            .Add(New clsFieldL("sto_isim", "nvarchar", sto_isim, "''", True, 50))
            .Add(New clsFieldL("sto_kisa_ismi", "nvarchar", sto_kisa_ismi, "''", True, 25))
            .Add(New clsFieldL("sto_yabanci_isim", "nvarchar", sto_yabanci_isim, "''", True, 50))
            .Add(New clsFieldL("sto_sat_cari_kod", "nvarchar", sto_sat_cari_kod, "''", True, 25))
            ' These int entries use size 1, the smallest int size here. Together with the size-2
            ' and size-4 entries, "int" appears with three different sizes.
            .Add(New clsFieldL("sto_cins", "int", sto_cins, 0, True, 1))
            .Add(New clsFieldL("sto_doviz_cinsi", "int", sto_doviz_cinsi, 0, True, 1))
            .Add(New clsFieldL("sto_detay_takip", "int", sto_detay_takip, 0, True, 1))
            .Add(New clsFieldL("sto_birim1_ad", "nvarchar", sto_birim1_ad, "''", True, 10))
            ' The birim1 to birim4 groups each hold seven entries in the same order and with the
            ' same shape. That shape is ad as nvarchar 10; katsayi, agirlik and dara as float 8;
            ' and en, boy and yukseklik as int 2. Keep the four groups matching when one changes.
            .Add(New clsFieldL("sto_birim1_katsayi", "float", sto_birim1_katsayi, 0, True, 8))
            .Add(New clsFieldL("sto_birim1_agirlik", "float", sto_birim1_agirlik, 0, True, 8))
            .Add(New clsFieldL("sto_birim1_en", "int", sto_birim1_en, 0, True, 2))
            .Add(New clsFieldL("sto_birim1_boy", "int", sto_birim1_boy, 0, True, 2))
            .Add(New clsFieldL("sto_birim1_yukseklik", "int", sto_birim1_yukseklik, 0, True, 2))
            .Add(New clsFieldL("sto_birim1_dara", "float", sto_birim1_dara, 0, True, 8))
            .Add(New clsFieldL("sto_birim2_ad", "nvarchar", sto_birim2_ad, "''", True, 10))
            .Add(New clsFieldL("sto_birim2_katsayi", "float", sto_birim2_katsayi, 0, True, 8))
            .Add(New clsFieldL("sto_birim2_agirlik", "float", sto_birim2_agirlik, 0, True, 8))
            .Add(New clsFieldL("sto_birim2_en", "int", sto_birim2_en, 0, True, 2))
            .Add(New clsFieldL("sto_birim2_boy", "int", sto_birim2_boy, 0, True, 2))
            .Add(New clsFieldL("sto_birim2_yukseklik", "int", sto_birim2_yukseklik, 0, True, 2))
            .Add(New clsFieldL("sto_birim2_dara", "float", sto_birim2_dara, 0, True, 8))
            ' The third group repeats the exact type and size pattern of the first two, with only
            ' the digit in the name changed.
            .Add(New clsFieldL("sto_birim3_ad", "nvarchar", sto_birim3_ad, "''", True, 10))
            .Add(New clsFieldL("sto_birim3_katsayi", "float", sto_birim3_katsayi, 0, True, 8))
            .Add(New clsFieldL("sto_birim3_agirlik", "float", sto_birim3_agirlik, 0, True, 8))
            .Add(New clsFieldL("sto_birim3_en", "int", sto_birim3_en, 0, True, 2))
            .Add(New clsFieldL("sto_birim3_boy", "int", sto_birim3_boy, 0, True, 2))
            .Add(New clsFieldL("sto_birim3_yukseklik", "int", sto_birim3_yukseklik, 0, True, 2))
            .Add(New clsFieldL("sto_birim3_dara", "float", sto_birim3_dara, 0, True, 8))
            .Add(New clsFieldL("sto_birim4_ad", "nvarchar", sto_birim4_ad, "''", True, 10))
            .Add(New clsFieldL("sto_birim4_katsayi", "float", sto_birim4_katsayi, 0, True, 8))
            .Add(New clsFieldL("sto_birim4_agirlik", "float", sto_birim4_agirlik, 0, True, 8))
            .Add(New clsFieldL("sto_birim4_en", "int", sto_birim4_en, 0, True, 2))
            .Add(New clsFieldL("sto_birim4_boy", "int", sto_birim4_boy, 0, True, 2))
            .Add(New clsFieldL("sto_birim4_yukseklik", "int", sto_birim4_yukseklik, 0, True, 2))
            .Add(New clsFieldL("sto_birim4_dara", "float", sto_birim4_dara, 0, True, 8))
            ' This starts a run of fourteen nvarchar entries, through sto_satfiyfarkmuhkod, all
            ' with size 40 and default ''.
            .Add(New clsFieldL("sto_muh_kod", "nvarchar", sto_muh_kod, "''", True, 40))
            .Add(New clsFieldL("sto_muh_Iade_kod", "nvarchar", sto_muh_Iade_kod, "''", True, 40))
            .Add(New clsFieldL("sto_muh_sat_muh_kod", "nvarchar", sto_muh_sat_muh_kod, "''", True, 40))
            .Add(New clsFieldL("sto_muh_satIadmuhkod", "nvarchar", sto_muh_satIadmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_muh_sat_isk_kod", "nvarchar", sto_muh_sat_isk_kod, "''", True, 40))
            .Add(New clsFieldL("sto_muh_aIiskmuhkod", "nvarchar", sto_muh_aIiskmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_muh_satmalmuhkod", "nvarchar", sto_muh_satmalmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_yurtdisi_satmuhk", "nvarchar", sto_yurtdisi_satmuhk, "''", True, 40))
            .Add(New clsFieldL("sto_ilavemasmuhkod", "nvarchar", sto_ilavemasmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_yatirimtesmuhkod", "nvarchar", sto_yatirimtesmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_depsatmuhkod", "nvarchar", sto_depsatmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_depsatmalmuhkod", "nvarchar", sto_depsatmalmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_bagortsatmuhkod", "nvarchar", sto_bagortsatmuhkod, "''", True, 40))
            .Add(New clsFieldL("sto_satfiyfarkmuhkod", "nvarchar", sto_satfiyfarkmuhkod, "''", True, 40))
            ' These float entries all use size 8 and default 0, the same as every other float
            ' entry in the list.
            .Add(New clsFieldL("sto_karorani", "float", sto_karorani, 0, True, 8))
            .Add(New clsFieldL("sto_min_stok", "float", sto_min_stok, 0, True, 8))
            .Add(New clsFieldL("sto_siparis_stok", "float", sto_siparis_stok, 0, True, 8))
            .Add(New clsFieldL("sto_max_stok", "float", sto_max_stok, 0, True, 8))
            ' The int entries with size 1 reappear here, and the size-2 sto_siparis_sure sits
            ' between them. The size has to be read per line, not assumed from its neighbours.
            .Add(New clsFieldL("sto_ver_sip_birim", "int", sto_ver_sip_birim, 0, True, 1))
            .Add(New clsFieldL("sto_al_sip_birim", "int", sto_al_sip_birim, 0, True, 1))
            .Add(New clsFieldL("sto_siparis_sure", "int", sto_siparis_sure, 0, True, 2))
            .Add(New clsFieldL("sto_perakende_vergi", "int", sto_perakende_vergi, 0, True, 1))
            .Add(New clsFieldL("sto_toptan_vergi", "int", sto_toptan_vergi, 0, True, 1))
            ' sto_yer_kod uses nvarchar size 10, and the five alternatif entries after it use size
            ' 25.
            .Add(New clsFieldL("sto_yer_kod", "nvarchar", sto_yer_kod, "''", True, 10))
            .Add(New clsFieldL("sto_alternatif1", "nvarchar", sto_alternatif1, "''", True, 25))
            .Add(New clsFieldL("sto_alternatif2", "nvarchar", sto_alternatif2, "''", True, 25))
            .Add(New clsFieldL("sto_alternatif3", "nvarchar", sto_alternatif3, "''", True, 25))
            .Add(New clsFieldL("sto_alternatif4", "nvarchar", sto_alternatif4, "''", True, 25))
            .Add(New clsFieldL("sto_alternatif5", "nvarchar", sto_alternatif5, "''", True, 25))
            .Add(New clsFieldL("sto_elk_etk_tipi", "int", sto_elk_etk_tipi, 0, True, 1))
            .Add(New clsFieldL("sto_raf_etiketli", "int", sto_raf_etiketli, 0, True, 1))
            .Add(New clsFieldL("sto_etiket_bas", "int", sto_etiket_bas, 0, True, 1))
            .Add(New clsFieldL("sto_satis_dursun", "int", sto_satis_dursun, 0, True, 1))
            .Add(New clsFieldL("sto_siparis_dursun", "int", sto_siparis_dursun, 0, True, 1))
            .Add(New clsFieldL("sto_malkabul_dursun", "int", sto_malkabul_dursun, 0, True, 1))
            ' There are seven numbered malkabul_gun entries, 1 through 7, each int size 2 with
            ' default 0. The siparis_gun set that follows has the same pattern.
            .Add(New clsFieldL("sto_malkabul_gun1", "int", sto_malkabul_gun1, 0, True, 2))
            .Add(New clsFieldL("sto_malkabul_gun2", "int", sto_malkabul_gun2, 0, True, 2))
            .Add(New clsFieldL("sto_malkabul_gun3", "int", sto_malkabul_gun3, 0, True, 2))
            .Add(New clsFieldL("sto_malkabul_gun4", "int", sto_malkabul_gun4, 0, True, 2))
            .Add(New clsFieldL("sto_malkabul_gun5", "int", sto_malkabul_gun5, 0, True, 2))
            .Add(New clsFieldL("sto_malkabul_gun6", "int", sto_malkabul_gun6, 0, True, 2))
            .Add(New clsFieldL("sto_malkabul_gun7", "int", sto_malkabul_gun7, 0, True, 2))
            ' The second set of seven numbered entries matches the malkabul_gun set one-to-one in
            ' type, size and default.
            .Add(New clsFieldL("sto_siparis_gun1", "int", sto_siparis_gun1, 0, True, 2))
            .Add(New clsFieldL("sto_siparis_gun2", "int", sto_siparis_gun2, 0, True, 2))
            .Add(New clsFieldL("sto_siparis_gun3", "int", sto_siparis_gun3, 0, True, 2))
            .Add(New clsFieldL("sto_siparis_gun4", "int", sto_siparis_gun4, 0, True, 2))
            .Add(New clsFieldL("sto_siparis_gun5", "int", sto_siparis_gun5, 0, True, 2))
            .Add(New clsFieldL("sto_siparis_gun6", "int", sto_siparis_gun6, 0, True, 2))
            .Add(New clsFieldL("sto_siparis_gun7", "int", sto_siparis_gun7, 0, True, 2))
            .Add(New clsFieldL("sto_iskon_yapilamaz", "int", sto_iskon_yapilamaz, 0, True, 2))
            .Add(New clsFieldL("sto_tasfiyede", "int", sto_tasfiyede, 0, True, 2))
            .Add(New clsFieldL("sto_alt_grup_no", "int", sto_alt_grup_no, 0, True, 2))
            ' This long run of nvarchar entries uses size 25 throughout, up to sto_paket_kodu.
            ' sto_mkod_artik then drops to size 10.
            .Add(New clsFieldL("sto_kategori_kodu", "nvarchar", sto_kategori_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_urun_sorkod", "nvarchar", sto_urun_sorkod, "''", True, 25))
            .Add(New clsFieldL("sto_altgrup_kod", "nvarchar", sto_altgrup_kod, "''", True, 25))
            .Add(New clsFieldL("sto_anagrup_kod", "nvarchar", sto_anagrup_kod, "''", True, 25))
            .Add(New clsFieldL("sto_uretici_kodu", "nvarchar", sto_uretici_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_sektor_kodu", "nvarchar", sto_sektor_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_reyon_kodu", "nvarchar", sto_reyon_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_muhgrup_kodu", "nvarchar", sto_muhgrup_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_ambalaj_kodu", "nvarchar", sto_ambalaj_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_marka_kodu", "nvarchar", sto_marka_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_beden_kodu", "nvarchar", sto_beden_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_renk_kodu", "nvarchar", sto_renk_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_model_kodu", "nvarchar", sto_model_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_sezon_kodu", "nvarchar", sto_sezon_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_hammadde_kodu", "nvarchar", sto_hammadde_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_kalkon_kodu", "nvarchar", sto_kalkon_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_paket_kodu", "nvarchar", sto_paket_kodu, "''", True, 25))
            .Add(New clsFieldL("sto_mkod_artik", "nvarchar", sto_mkod_artik, "''", True, 10))
            ' Another group of int size-2 entries with default 0, ending at
            ' sto_eksiyedusebilir_fl.
            .Add(New clsFieldL("sto_kasa_tarti_fl", "int", sto_kasa_tarti_fl, 0, True, 2))
            .Add(New clsFieldL("sto_bedenli_takip", "int", sto_bedenli_takip, 0, True, 2))
            .Add(New clsFieldL("sto_renkDetayli", "int", sto_renkDetayli, 0, True, 2))
            .Add(New clsFieldL("sto_miktarondalikli_fl", "int", sto_miktarondalikli_fl, 0, True, 2))
            .Add(New clsFieldL("sto_pasif_fl", "int", sto_pasif_fl, 0, True, 2))
            .Add(New clsFieldL("sto_eksiyedusebilir_fl", "int", sto_eksiyedusebilir_fl, 0, True, 2))
            ' sto_GtipNo goes back to nvarchar size 25. It is the last nvarchar entry in the list;
            ' everything after it is float or int.
            .Add(New clsFieldL("sto_GtipNo", "nvarchar", sto_GtipNo, "''", True, 25))
            .Add(New clsFieldL("sto_puan", "float", sto_puan, 0, True, 8))
            .Add(New clsFieldL("sto_komisyon_orani", "float", sto_komisyon_orani, 0, True, 8))
            ' In this tail, the int entries switch between size 1 (otv and oiv entries) and size 2
            ' (sto_garanti_sure, sto_zraporu_stoku_fl). Every float entry is size 8.
            .Add(New clsFieldL("sto_otvuygulama", "int", sto_otvuygulama, 0, True, 1))
            .Add(New clsFieldL("sto_otvtutar", "float", sto_otvtutar, 0, True, 8))
            .Add(New clsFieldL("sto_otvliste", "int", sto_otvliste, 0, True, 1))
            .Add(New clsFieldL("sto_otvbirimi", "int", sto_otvbirimi, 0, True, 1))
            .Add(New clsFieldL("sto_prim_orani", "float", sto_prim_orani, 0, True, 8))
            .Add(New clsFieldL("sto_garanti_sure", "int", sto_garanti_sure, 0, True, 2))
            .Add(New clsFieldL("sto_iplik_Ne_no", "float", sto_iplik_Ne_no, 0, True, 8))
            .Add(New clsFieldL("sto_standartmaliyet", "float", sto_standartmaliyet, 0, True, 8))
            .Add(New clsFieldL("sto_kanban_kasa_miktari", "float", sto_kanban_kasa_miktari, 0, True, 8))
            .Add(New clsFieldL("sto_oivuygulama", "int", sto_oivuygulama, 0, True, 1))
            .Add(New clsFieldL("sto_zraporu_stoku_fl", "int", sto_zraporu_stoku_fl, 0, True, 2))
            ' This is the final entry. A new column goes after it, or in any other position, as
            ' one more Add inside the With block.
            .Add(New clsFieldL("sto_maxiskonto_orani", "float", sto_maxiskonto_orani, 0, True, 8))
        End With
        ' Returns the filled local list. The class keeps no reference to it here, so a caller who
        ' changes it does not affect the next call's result.
        Return ret
    End Function

End Class
