' Builds a list of field descriptors for the stock columns of clsSTOKLAR, one entry per class
' member. Each entry pairs a column name string with a type name string, the like-named member's
' current value, a default literal, and the constant arguments False and 0. LoadFieldList creates
' a new clsFieldList on every call, fills it with one Add per column in a fixed order, and returns
' it without storing it on the instance. The list therefore reflects the member values at the
' moment of the call. Adding or removing a stock column means editing this method together with
' the member it names.
Partial Public Class clsSTOKLAR
    Implements IDisposable

    ''' <summary>
    ''' Each call returns a separate clsFieldList, so callers never share a list through this
    ''' method. It reads 144 members, and values changed after the call are not picked up unless
    ''' LoadFieldList is called again.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList

        ' The list is local and is handed back whole at the end, so a caller never sees a partly
        ' filled list unless a clsFieldL constructor or Add throws partway through.
        Dim returnList As New clsFieldList

        ' Every Add in this block follows one shape: name string, type string, member, default,
        ' False, 0. The name string always matches the member identifier exactly, so a renamed
        ' member needs its string changed to match. The type strings used are only "int",
        ' "datetime", "nvarchar" and "float".
        With returnList
            ' The defaults follow the type string: 0 for int, float and datetime entries, and ""
            ' for nvarchar entries. For example, this entry is ("sto_RECno", "int", sto_RECno, 0,
            ' False, 0).
            .Add(New clsFieldL("sto_RECno", "int", sto_RECno, 0, False, 0))
            .Add(New clsFieldL("sto_RECid_DBCno", "int", sto_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("sto_RECid_RECno", "int", sto_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("sto_SpecRECno", "int", sto_SpecRECno, 0, False, 0))
            .Add(New clsFieldL("sto_iptal", "int", sto_iptal, 0, False, 0))
            .Add(New clsFieldL("sto_fileid", "int", sto_fileid, 0, False, 0))
            .Add(New clsFieldL("sto_hidden", "int", sto_hidden, 0, False, 0))
            .Add(New clsFieldL("sto_kilitli", "int", sto_kilitli, 0, False, 0))
            .Add(New clsFieldL("sto_degisti", "int", sto_degisti, 0, False, 0))
            .Add(New clsFieldL("sto_checksum", "int", sto_checksum, 0, False, 0))
            .Add(New clsFieldL("sto_create_user", "int", sto_create_user, 0, False, 0))
            ' The two datetime entries, sto_create_date and sto_lastup_date, take the integer
            ' literal 0 as their default, the same as the int entries. They do not use a date
            ' literal.
            .Add(New clsFieldL("sto_create_date", "datetime", sto_create_date, 0, False, 0))
            .Add(New clsFieldL("sto_lastup_user", "int", sto_lastup_user, 0, False, 0))
            .Add(New clsFieldL("sto_lastup_date", "datetime", sto_lastup_date, 0, False, 0))
            ' From here on, every nvarchar entry passes "" as its default instead of 0. A new text
            ' column should follow the same pattern so it matches its neighbours.
            .Add(New clsFieldL("sto_special1", "nvarchar", sto_special1, "", False, 0))
            .Add(New clsFieldL("sto_special2", "nvarchar", sto_special2, "", False, 0))
            .Add(New clsFieldL("sto_special3", "nvarchar", sto_special3, "", False, 0))
            .Add(New clsFieldL("sto_kod", "nvarchar", sto_kod, "", False, 0))
            .Add(New clsFieldL("sto_isim", "nvarchar", sto_isim, "", False, 0))
            .Add(New clsFieldL("sto_kisa_ismi", "nvarchar", sto_kisa_ismi, "", False, 0))
            .Add(New clsFieldL("sto_yabanci_isim", "nvarchar", sto_yabanci_isim, "", False, 0))
            .Add(New clsFieldL("sto_sat_cari_kod", "nvarchar", sto_sat_cari_kod, "", False, 0))
            .Add(New clsFieldL("sto_cins", "int", sto_cins, 0, False, 0))
            .Add(New clsFieldL("sto_doviz_cinsi", "int", sto_doviz_cinsi, 0, False, 0))
            .Add(New clsFieldL("sto_detay_takip", "int", sto_detay_takip, 0, False, 0))
            ' The unit columns come in four blocks, birim1 to birim4, of seven entries each: 28 in
            ' all. In each block, _ad is nvarchar, _katsayi, _agirlik and _dara are float, and
            ' _en, _boy and _yukseklik are int. The blocks repeat this order exactly, so a change
            ' to one block's shape should be mirrored in the other three.
            .Add(New clsFieldL("sto_birim1_ad", "nvarchar", sto_birim1_ad, "", False, 0))
            ' Float entries also pass the integer literal 0 as their default. For example,
            ' sto_birim1_katsayi is added as ("sto_birim1_katsayi", "float", sto_birim1_katsayi,
            ' 0, False, 0).
            .Add(New clsFieldL("sto_birim1_katsayi", "float", sto_birim1_katsayi, 0, False, 0))
            .Add(New clsFieldL("sto_birim1_agirlik", "float", sto_birim1_agirlik, 0, False, 0))
            .Add(New clsFieldL("sto_birim1_en", "int", sto_birim1_en, 0, False, 0))
            .Add(New clsFieldL("sto_birim1_boy", "int", sto_birim1_boy, 0, False, 0))
            .Add(New clsFieldL("sto_birim1_yukseklik", "int", sto_birim1_yukseklik, 0, False, 0))
            .Add(New clsFieldL("sto_birim1_dara", "float", sto_birim1_dara, 0, False, 0))
            .Add(New clsFieldL("sto_birim2_ad", "nvarchar", sto_birim2_ad, "", False, 0))
            .Add(New clsFieldL("sto_birim2_katsayi", "float", sto_birim2_katsayi, 0, False, 0))
            .Add(New clsFieldL("sto_birim2_agirlik", "float", sto_birim2_agirlik, 0, False, 0))
            .Add(New clsFieldL("sto_birim2_en", "int", sto_birim2_en, 0, False, 0))
            .Add(New clsFieldL("sto_birim2_boy", "int", sto_birim2_boy, 0, False, 0))
            .Add(New clsFieldL("sto_birim2_yukseklik", "int", sto_birim2_yukseklik, 0, False, 0))
            .Add(New clsFieldL("sto_birim2_dara", "float", sto_birim2_dara, 0, False, 0))
            .Add(New clsFieldL("sto_birim3_ad", "nvarchar", sto_birim3_ad, "", False, 0))
            .Add(New clsFieldL("sto_birim3_katsayi", "float", sto_birim3_katsayi, 0, False, 0))
            .Add(New clsFieldL("sto_birim3_agirlik", "float", sto_birim3_agirlik, 0, False, 0))
            .Add(New clsFieldL("sto_birim3_en", "int", sto_birim3_en, 0, False, 0))
            .Add(New clsFieldL("sto_birim3_boy", "int", sto_birim3_boy, 0, False, 0))
            .Add(New clsFieldL("sto_birim3_yukseklik", "int", sto_birim3_yukseklik, 0, False, 0))
            .Add(New clsFieldL("sto_birim3_dara", "float", sto_birim3_dara, 0, False, 0))
            .Add(New clsFieldL("sto_birim4_ad", "nvarchar", sto_birim4_ad, "", False, 0))
            .Add(New clsFieldL("sto_birim4_katsayi", "float", sto_birim4_katsayi, 0, False, 0))
            .Add(New clsFieldL("sto_birim4_agirlik", "float", sto_birim4_agirlik, 0, False, 0))
            .Add(New clsFieldL("sto_birim4_en", "int", sto_birim4_en, 0, False, 0))
            .Add(New clsFieldL("sto_birim4_boy", "int", sto_birim4_boy, 0, False, 0))
            .Add(New clsFieldL("sto_birim4_yukseklik", "int", sto_birim4_yukseklik, 0, False, 0))
            .Add(New clsFieldL("sto_birim4_dara", "float", sto_birim4_dara, 0, False, 0))
            ' This run of 14 entries, sto_muh_kod through sto_satfiyfarkmuhkod, is made up
            ' entirely of nvarchar columns with "" defaults. Several names mix case, such as
            ' sto_muh_Iade_kod and sto_muh_aIiskmuhkod. The strings must keep that casing letter
            ' for letter to stay equal to the member identifiers.
            .Add(New clsFieldL("sto_muh_kod", "nvarchar", sto_muh_kod, "", False, 0))
            .Add(New clsFieldL("sto_muh_Iade_kod", "nvarchar", sto_muh_Iade_kod, "", False, 0))
            .Add(New clsFieldL("sto_muh_sat_muh_kod", "nvarchar", sto_muh_sat_muh_kod, "", False, 0))
            .Add(New clsFieldL("sto_muh_satIadmuhkod", "nvarchar", sto_muh_satIadmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_muh_sat_isk_kod", "nvarchar", sto_muh_sat_isk_kod, "", False, 0))
            .Add(New clsFieldL("sto_muh_aIiskmuhkod", "nvarchar", sto_muh_aIiskmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_muh_satmalmuhkod", "nvarchar", sto_muh_satmalmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_yurtdisi_satmuhk", "nvarchar", sto_yurtdisi_satmuhk, "", False, 0))
            .Add(New clsFieldL("sto_ilavemasmuhkod", "nvarchar", sto_ilavemasmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_yatirimtesmuhkod", "nvarchar", sto_yatirimtesmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_depsatmuhkod", "nvarchar", sto_depsatmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_depsatmalmuhkod", "nvarchar", sto_depsatmalmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_bagortsatmuhkod", "nvarchar", sto_bagortsatmuhkod, "", False, 0))
            .Add(New clsFieldL("sto_satfiyfarkmuhkod", "nvarchar", sto_satfiyfarkmuhkod, "", False, 0))
            ' These four float entries are added in the order min, siparis, max, following
            ' sto_karorani. Any code that reads the list by position depends on this order.
            .Add(New clsFieldL("sto_karorani", "float", sto_karorani, 0, False, 0))
            .Add(New clsFieldL("sto_min_stok", "float", sto_min_stok, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_stok", "float", sto_siparis_stok, 0, False, 0))
            .Add(New clsFieldL("sto_max_stok", "float", sto_max_stok, 0, False, 0))
            .Add(New clsFieldL("sto_ver_sip_birim", "int", sto_ver_sip_birim, 0, False, 0))
            .Add(New clsFieldL("sto_al_sip_birim", "int", sto_al_sip_birim, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_sure", "int", sto_siparis_sure, 0, False, 0))
            .Add(New clsFieldL("sto_perakende_vergi", "int", sto_perakende_vergi, 0, False, 0))
            .Add(New clsFieldL("sto_toptan_vergi", "int", sto_toptan_vergi, 0, False, 0))
            .Add(New clsFieldL("sto_yer_kod", "nvarchar", sto_yer_kod, "", False, 0))
            .Add(New clsFieldL("sto_alternatif1", "nvarchar", sto_alternatif1, "", False, 0))
            .Add(New clsFieldL("sto_alternatif2", "nvarchar", sto_alternatif2, "", False, 0))
            .Add(New clsFieldL("sto_alternatif3", "nvarchar", sto_alternatif3, "", False, 0))
            .Add(New clsFieldL("sto_alternatif4", "nvarchar", sto_alternatif4, "", False, 0))
            .Add(New clsFieldL("sto_alternatif5", "nvarchar", sto_alternatif5, "", False, 0))
            .Add(New clsFieldL("sto_elk_etk_tipi", "int", sto_elk_etk_tipi, 0, False, 0))
            .Add(New clsFieldL("sto_raf_etiketli", "int", sto_raf_etiketli, 0, False, 0))
            .Add(New clsFieldL("sto_etiket_bas", "int", sto_etiket_bas, 0, False, 0))
            .Add(New clsFieldL("sto_satis_dursun", "int", sto_satis_dursun, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_dursun", "int", sto_siparis_dursun, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_dursun", "int", sto_malkabul_dursun, 0, False, 0))
            ' The day columns form two runs of seven int entries each: sto_malkabul_gun1 to 7,
            ' then sto_siparis_gun1 to 7. They are numbered one to seven with no gaps.
            .Add(New clsFieldL("sto_malkabul_gun1", "int", sto_malkabul_gun1, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_gun2", "int", sto_malkabul_gun2, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_gun3", "int", sto_malkabul_gun3, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_gun4", "int", sto_malkabul_gun4, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_gun5", "int", sto_malkabul_gun5, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_gun6", "int", sto_malkabul_gun6, 0, False, 0))
            .Add(New clsFieldL("sto_malkabul_gun7", "int", sto_malkabul_gun7, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun1", "int", sto_siparis_gun1, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun2", "int", sto_siparis_gun2, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun3", "int", sto_siparis_gun3, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun4", "int", sto_siparis_gun4, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun5", "int", sto_siparis_gun5, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun6", "int", sto_siparis_gun6, 0, False, 0))
            .Add(New clsFieldL("sto_siparis_gun7", "int", sto_siparis_gun7, 0, False, 0))
            .Add(New clsFieldL("sto_iskon_yapilamaz", "int", sto_iskon_yapilamaz, 0, False, 0))
            .Add(New clsFieldL("sto_tasfiyede", "int", sto_tasfiyede, 0, False, 0))
            .Add(New clsFieldL("sto_alt_grup_no", "int", sto_alt_grup_no, 0, False, 0))
            ' This run of 18 nvarchar entries, sto_kategori_kodu through sto_mkod_artik, uses ""
            ' as every default.
            .Add(New clsFieldL("sto_kategori_kodu", "nvarchar", sto_kategori_kodu, "", False, 0))
            .Add(New clsFieldL("sto_urun_sorkod", "nvarchar", sto_urun_sorkod, "", False, 0))
            .Add(New clsFieldL("sto_altgrup_kod", "nvarchar", sto_altgrup_kod, "", False, 0))
            .Add(New clsFieldL("sto_anagrup_kod", "nvarchar", sto_anagrup_kod, "", False, 0))
            .Add(New clsFieldL("sto_uretici_kodu", "nvarchar", sto_uretici_kodu, "", False, 0))
            .Add(New clsFieldL("sto_sektor_kodu", "nvarchar", sto_sektor_kodu, "", False, 0))
            .Add(New clsFieldL("sto_reyon_kodu", "nvarchar", sto_reyon_kodu, "", False, 0))
            .Add(New clsFieldL("sto_muhgrup_kodu", "nvarchar", sto_muhgrup_kodu, "", False, 0))
            .Add(New clsFieldL("sto_ambalaj_kodu", "nvarchar", sto_ambalaj_kodu, "", False, 0))
            .Add(New clsFieldL("sto_marka_kodu", "nvarchar", sto_marka_kodu, "", False, 0))
            .Add(New clsFieldL("sto_beden_kodu", "nvarchar", sto_beden_kodu, "", False, 0))
            .Add(New clsFieldL("sto_renk_kodu", "nvarchar", sto_renk_kodu, "", False, 0))
            .Add(New clsFieldL("sto_model_kodu", "nvarchar", sto_model_kodu, "", False, 0))
            .Add(New clsFieldL("sto_sezon_kodu", "nvarchar", sto_sezon_kodu, "", False, 0))
            .Add(New clsFieldL("sto_hammadde_kodu", "nvarchar", sto_hammadde_kodu, "", False, 0))
            .Add(New clsFieldL("sto_kalkon_kodu", "nvarchar", sto_kalkon_kodu, "", False, 0))
            .Add(New clsFieldL("sto_paket_kodu", "nvarchar", sto_paket_kodu, "", False, 0))
            .Add(New clsFieldL("sto_mkod_artik", "nvarchar", sto_mkod_artik, "", False, 0))
            ' The int entries ending in _fl, and neighbours such as sto_bedenli_takip, use the
            ' same int/0 shape as every other int entry. No entry in this method takes a boolean
            ' type string.
            .Add(New clsFieldL("sto_kasa_tarti_fl", "int", sto_kasa_tarti_fl, 0, False, 0))
            .Add(New clsFieldL("sto_bedenli_takip", "int", sto_bedenli_takip, 0, False, 0))
            .Add(New clsFieldL("sto_renkDetayli", "int", sto_renkDetayli, 0, False, 0))
            .Add(New clsFieldL("sto_miktarondalikli_fl", "int", sto_miktarondalikli_fl, 0, False, 0))
            .Add(New clsFieldL("sto_pasif_fl", "int", sto_pasif_fl, 0, False, 0))
            .Add(New clsFieldL("sto_eksiyedusebilir_fl", "int", sto_eksiyedusebilir_fl, 0, False, 0))
            ' sto_GtipNo is the only nvarchar entry in this tail section. The float and int
            ' entries around it keep the 0 default.
            .Add(New clsFieldL("sto_GtipNo", "nvarchar", sto_GtipNo, "", False, 0))
            .Add(New clsFieldL("sto_puan", "float", sto_puan, 0, False, 0))
            .Add(New clsFieldL("sto_komisyon_orani", "float", sto_komisyon_orani, 0, False, 0))
            .Add(New clsFieldL("sto_otvuygulama", "int", sto_otvuygulama, 0, False, 0))
            .Add(New clsFieldL("sto_otvtutar", "float", sto_otvtutar, 0, False, 0))
            .Add(New clsFieldL("sto_otvliste", "int", sto_otvliste, 0, False, 0))
            .Add(New clsFieldL("sto_otvbirimi", "int", sto_otvbirimi, 0, False, 0))
            .Add(New clsFieldL("sto_prim_orani", "float", sto_prim_orani, 0, False, 0))
            .Add(New clsFieldL("sto_garanti_sure", "int", sto_garanti_sure, 0, False, 0))
            .Add(New clsFieldL("sto_iplik_Ne_no", "float", sto_iplik_Ne_no, 0, False, 0))
            .Add(New clsFieldL("sto_standartmaliyet", "float", sto_standartmaliyet, 0, False, 0))
            .Add(New clsFieldL("sto_kanban_kasa_miktari", "float", sto_kanban_kasa_miktari, 0, False, 0))
            .Add(New clsFieldL("sto_oivuygulama", "int", sto_oivuygulama, 0, False, 0))
            .Add(New clsFieldL("sto_zraporu_stoku_fl", "int", sto_zraporu_stoku_fl, 0, False, 0))
            ' This is the last of the 144 Add calls. A new column entry goes after it, before End
            ' With, unless its position in the list matters to the code that reads the list.
            .Add(New clsFieldL("sto_maxiskonto_orani", "float", sto_maxiskonto_orani, 0, False, 0))


        End With

        ' The caller receives the list filled in the same order as the Add calls above. Nothing is
        ' cached, so the next call builds a new list from the members' values at that time.
        Return returnList

    End Function

End Class
