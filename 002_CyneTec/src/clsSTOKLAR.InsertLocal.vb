' Inserts the stock record held in this partial class's fields into the local SQL Server Compact
' table. Insert_Local assigns a record number when sto_RECno is zero by reading the table's
' current maximum and adding one. It then packs every field into a clsFieldList, passes that list
' with pTABLENAME to GenerateInsertQuery, and runs the returned text on the shared dbConnCE
' connection. Any runtime error goes to a local handler that closes the reader, disposes the
' command and reports False.
Imports System.Data.sqlserverce
Imports System.Data.SqlClient
Partial Public Class clsSTOKLAR
    Implements IDisposable

#Region "SQL CE Methods"

    ''' <summary>
    ''' Returns True only when the insert command ran without raising an error. Returns False when
    ''' GenerateInsertQuery yields an empty string or when any step raises. After a numbering pass,
    ''' sto_RECno keeps the number it was given, so the caller can read it back. If the insert then
    ''' fails, the field stays nonzero, and a second call skips the lookup and tries the same number
    ''' again.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        ' Any runtime error in the body jumps to Duzelt. Nothing there resumes, so the function
        ' ends in the handler and the error details are discarded.
        On Error GoTo Duzelt

        ' The reader is Nothing until ExecuteReader runs. The handler relies on this when an error
        ' comes before the lookup or when the lookup is skipped.
        Dim otherDR As SqlCeDataReader
        Dim FL As clsFieldList
        Dim MyCmd As SqlCeCommand
        Dim retval As Boolean = False
        Dim query As String

        ' A fresh field list and command are built on every call, so no column entries carry over
        ' from an earlier insert.
        FL = New clsFieldList
        MyCmd = New SqlCeCommand

        ' Zero marks a record that has no number yet. Any nonzero value is inserted as it stands,
        ' with no check that it is still unused in the table.
        If sto_RECno = 0 Then

            MyCmd.Connection = dbConnCE
            ' WHERE 1=1 filters nothing, so the maximum is taken over the whole table. For
            ' example, if existing rows hold 3, 7 and 12, MAXID is 12 and the new row gets 13.
            MyCmd.CommandText = "SELECT MAX(sto_RECno) as MAXID FROM STOKLAR " & _
                    "WHERE 1=1 "

            ' The same command object is used here for the lookup and later for the insert.
            otherDR = MyCmd.ExecuteReader()
            If otherDR.Read() Then
                ' On an empty table MAX returns NULL, so this test skips the assignment. sto_RECno
                ' stays 0, and the increment below makes the first row number 1.
                If Not IsDBNull(otherDR("MAXID")) Then
                    sto_RECno = CLng(otherDR("MAXID"))
                End If
            End If
            ' The reader is closed and disposed before the command is given new text for the
            ' insert.
            otherDR.Close()
            otherDR.Dispose()

            ' The increment sits inside the zero test, so only records numbered here are shifted
            ' past the maximum.
            sto_RECno += 1
        End If

        ' Each entry gives a column name, an SQL type name, the current value as text, a fallback
        ' text, and then True and 0, in that order. The fallback is "0" for int and float columns,
        ' an empty string for nvarchar columns, and the literal text "DateSerial(1900,1,1)" for
        ' datetime columns. CStr formats numbers and dates with the current culture, so the text
        ' of a float or datetime value depends on regional settings.
        With FL
            ' This is either the number just derived from MAXID or the caller's own nonzero value.
            .Add(New clsFieldL("sto_RECno", "int", CStr(sto_RECno), "0", True, 0))
            .Add(New clsFieldL("sto_RECid_DBCno", "int", CStr(sto_RECid_DBCno), "0", True, 0))
            .Add(New clsFieldL("sto_RECid_RECno", "int", CStr(sto_RECid_RECno), "0", True, 0))
            .Add(New clsFieldL("sto_SpecRECno", "int", CStr(sto_SpecRECno), "0", True, 0))
            .Add(New clsFieldL("sto_iptal", "int", CStr(sto_iptal), "0", True, 0))
            .Add(New clsFieldL("sto_fileid", "int", CStr(sto_fileid), "0", True, 0))
            .Add(New clsFieldL("sto_hidden", "int", CStr(sto_hidden), "0", True, 0))
            .Add(New clsFieldL("sto_kilitli", "int", CStr(sto_kilitli), "0", True, 0))
            .Add(New clsFieldL("sto_degisti", "int", CStr(sto_degisti), "0", True, 0))
            .Add(New clsFieldL("sto_checksum", "int", CStr(sto_checksum), "0", True, 0))
            .Add(New clsFieldL("sto_create_user", "int", CStr(sto_create_user), "0", True, 0))
            ' The datetime fallback is passed as literal text and is not evaluated in this method.
            .Add(New clsFieldL("sto_create_date", "datetime", CStr(sto_create_date), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("sto_lastup_user", "int", CStr(sto_lastup_user), "0", True, 0))
            .Add(New clsFieldL("sto_lastup_date", "datetime", CStr(sto_lastup_date), "DateSerial(1900,1,1)", True, 0))
            ' nvarchar values go in as they are, without CStr, and each has an empty-string
            ' fallback.
            .Add(New clsFieldL("sto_special1", "nvarchar", sto_special1, "", True, 0))
            .Add(New clsFieldL("sto_special2", "nvarchar", sto_special2, "", True, 0))
            .Add(New clsFieldL("sto_special3", "nvarchar", sto_special3, "", True, 0))
            .Add(New clsFieldL("sto_kod", "nvarchar", sto_kod, "", True, 0))
            .Add(New clsFieldL("sto_isim", "nvarchar", sto_isim, "", True, 0))
            .Add(New clsFieldL("sto_kisa_ismi", "nvarchar", sto_kisa_ismi, "", True, 0))
            .Add(New clsFieldL("sto_yabanci_isim", "nvarchar", sto_yabanci_isim, "", True, 0))
            .Add(New clsFieldL("sto_sat_cari_kod", "nvarchar", sto_sat_cari_kod, "", True, 0))
            .Add(New clsFieldL("sto_cins", "int", CStr(sto_cins), "0", True, 0))
            .Add(New clsFieldL("sto_doviz_cinsi", "int", CStr(sto_doviz_cinsi), "0", True, 0))
            .Add(New clsFieldL("sto_detay_takip", "int", CStr(sto_detay_takip), "0", True, 0))
            .Add(New clsFieldL("sto_birim1_ad", "nvarchar", sto_birim1_ad, "", True, 0))
            ' The float columns follow the same pattern as the int columns, text value plus "0"
            ' fallback. For example, a katsayi of 1.5 becomes "1.5" or "1,5" depending on the
            ' culture.
            .Add(New clsFieldL("sto_birim1_katsayi", "float", CStr(sto_birim1_katsayi), "0", True, 0))
            .Add(New clsFieldL("sto_birim1_agirlik", "float", CStr(sto_birim1_agirlik), "0", True, 0))
            .Add(New clsFieldL("sto_birim1_en", "int", CStr(sto_birim1_en), "0", True, 0))
            .Add(New clsFieldL("sto_birim1_boy", "int", CStr(sto_birim1_boy), "0", True, 0))
            .Add(New clsFieldL("sto_birim1_yukseklik", "int", CStr(sto_birim1_yukseklik), "0", True, 0))
            .Add(New clsFieldL("sto_birim1_dara", "float", CStr(sto_birim1_dara), "0", True, 0))
            .Add(New clsFieldL("sto_birim2_ad", "nvarchar", sto_birim2_ad, "", True, 0))
            .Add(New clsFieldL("sto_birim2_katsayi", "float", CStr(sto_birim2_katsayi), "0", True, 0))
            .Add(New clsFieldL("sto_birim2_agirlik", "float", CStr(sto_birim2_agirlik), "0", True, 0))
            .Add(New clsFieldL("sto_birim2_en", "int", CStr(sto_birim2_en), "0", True, 0))
            .Add(New clsFieldL("sto_birim2_boy", "int", CStr(sto_birim2_boy), "0", True, 0))
            .Add(New clsFieldL("sto_birim2_yukseklik", "int", CStr(sto_birim2_yukseklik), "0", True, 0))
            .Add(New clsFieldL("sto_birim2_dara", "float", CStr(sto_birim2_dara), "0", True, 0))
            .Add(New clsFieldL("sto_birim3_ad", "nvarchar", sto_birim3_ad, "", True, 0))
            .Add(New clsFieldL("sto_birim3_katsayi", "float", CStr(sto_birim3_katsayi), "0", True, 0))
            .Add(New clsFieldL("sto_birim3_agirlik", "float", CStr(sto_birim3_agirlik), "0", True, 0))
            .Add(New clsFieldL("sto_birim3_en", "int", CStr(sto_birim3_en), "0", True, 0))
            .Add(New clsFieldL("sto_birim3_boy", "int", CStr(sto_birim3_boy), "0", True, 0))
            .Add(New clsFieldL("sto_birim3_yukseklik", "int", CStr(sto_birim3_yukseklik), "0", True, 0))
            .Add(New clsFieldL("sto_birim3_dara", "float", CStr(sto_birim3_dara), "0", True, 0))
            .Add(New clsFieldL("sto_birim4_ad", "nvarchar", sto_birim4_ad, "", True, 0))
            .Add(New clsFieldL("sto_birim4_katsayi", "float", CStr(sto_birim4_katsayi), "0", True, 0))
            .Add(New clsFieldL("sto_birim4_agirlik", "float", CStr(sto_birim4_agirlik), "0", True, 0))
            .Add(New clsFieldL("sto_birim4_en", "int", CStr(sto_birim4_en), "0", True, 0))
            .Add(New clsFieldL("sto_birim4_boy", "int", CStr(sto_birim4_boy), "0", True, 0))
            .Add(New clsFieldL("sto_birim4_yukseklik", "int", CStr(sto_birim4_yukseklik), "0", True, 0))
            .Add(New clsFieldL("sto_birim4_dara", "float", CStr(sto_birim4_dara), "0", True, 0))
            .Add(New clsFieldL("sto_muh_kod", "nvarchar", sto_muh_kod, "", True, 0))
            .Add(New clsFieldL("sto_muh_Iade_kod", "nvarchar", sto_muh_Iade_kod, "", True, 0))
            .Add(New clsFieldL("sto_muh_sat_muh_kod", "nvarchar", sto_muh_sat_muh_kod, "", True, 0))
            .Add(New clsFieldL("sto_muh_satIadmuhkod", "nvarchar", sto_muh_satIadmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_muh_sat_isk_kod", "nvarchar", sto_muh_sat_isk_kod, "", True, 0))
            .Add(New clsFieldL("sto_muh_aIiskmuhkod", "nvarchar", sto_muh_aIiskmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_muh_satmalmuhkod", "nvarchar", sto_muh_satmalmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_yurtdisi_satmuhk", "nvarchar", sto_yurtdisi_satmuhk, "", True, 0))
            .Add(New clsFieldL("sto_ilavemasmuhkod", "nvarchar", sto_ilavemasmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_yatirimtesmuhkod", "nvarchar", sto_yatirimtesmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_depsatmuhkod", "nvarchar", sto_depsatmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_depsatmalmuhkod", "nvarchar", sto_depsatmalmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_bagortsatmuhkod", "nvarchar", sto_bagortsatmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_satfiyfarkmuhkod", "nvarchar", sto_satfiyfarkmuhkod, "", True, 0))
            .Add(New clsFieldL("sto_karorani", "float", CStr(sto_karorani), "0", True, 0))
            .Add(New clsFieldL("sto_min_stok", "float", CStr(sto_min_stok), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_stok", "float", CStr(sto_siparis_stok), "0", True, 0))
            .Add(New clsFieldL("sto_max_stok", "float", CStr(sto_max_stok), "0", True, 0))
            .Add(New clsFieldL("sto_ver_sip_birim", "int", CStr(sto_ver_sip_birim), "0", True, 0))
            .Add(New clsFieldL("sto_al_sip_birim", "int", CStr(sto_al_sip_birim), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_sure", "int", CStr(sto_siparis_sure), "0", True, 0))
            .Add(New clsFieldL("sto_perakende_vergi", "int", CStr(sto_perakende_vergi), "0", True, 0))
            .Add(New clsFieldL("sto_toptan_vergi", "int", CStr(sto_toptan_vergi), "0", True, 0))
            .Add(New clsFieldL("sto_yer_kod", "nvarchar", sto_yer_kod, "", True, 0))
            .Add(New clsFieldL("sto_alternatif1", "nvarchar", sto_alternatif1, "", True, 0))
            .Add(New clsFieldL("sto_alternatif2", "nvarchar", sto_alternatif2, "", True, 0))
            .Add(New clsFieldL("sto_alternatif3", "nvarchar", sto_alternatif3, "", True, 0))
            .Add(New clsFieldL("sto_alternatif4", "nvarchar", sto_alternatif4, "", True, 0))
            .Add(New clsFieldL("sto_alternatif5", "nvarchar", sto_alternatif5, "", True, 0))
            .Add(New clsFieldL("sto_elk_etk_tipi", "int", CStr(sto_elk_etk_tipi), "0", True, 0))
            .Add(New clsFieldL("sto_raf_etiketli", "int", CStr(sto_raf_etiketli), "0", True, 0))
            .Add(New clsFieldL("sto_etiket_bas", "int", CStr(sto_etiket_bas), "0", True, 0))
            .Add(New clsFieldL("sto_satis_dursun", "int", CStr(sto_satis_dursun), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_dursun", "int", CStr(sto_siparis_dursun), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_dursun", "int", CStr(sto_malkabul_dursun), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun1", "int", CStr(sto_malkabul_gun1), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun2", "int", CStr(sto_malkabul_gun2), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun3", "int", CStr(sto_malkabul_gun3), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun4", "int", CStr(sto_malkabul_gun4), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun5", "int", CStr(sto_malkabul_gun5), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun6", "int", CStr(sto_malkabul_gun6), "0", True, 0))
            .Add(New clsFieldL("sto_malkabul_gun7", "int", CStr(sto_malkabul_gun7), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun1", "int", CStr(sto_siparis_gun1), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun2", "int", CStr(sto_siparis_gun2), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun3", "int", CStr(sto_siparis_gun3), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun4", "int", CStr(sto_siparis_gun4), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun5", "int", CStr(sto_siparis_gun5), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun6", "int", CStr(sto_siparis_gun6), "0", True, 0))
            .Add(New clsFieldL("sto_siparis_gun7", "int", CStr(sto_siparis_gun7), "0", True, 0))
            .Add(New clsFieldL("sto_iskon_yapilamaz", "int", CStr(sto_iskon_yapilamaz), "0", True, 0))
            .Add(New clsFieldL("sto_tasfiyede", "int", CStr(sto_tasfiyede), "0", True, 0))
            .Add(New clsFieldL("sto_alt_grup_no", "int", CStr(sto_alt_grup_no), "0", True, 0))
            .Add(New clsFieldL("sto_kategori_kodu", "nvarchar", sto_kategori_kodu, "", True, 0))
            .Add(New clsFieldL("sto_urun_sorkod", "nvarchar", sto_urun_sorkod, "", True, 0))
            .Add(New clsFieldL("sto_altgrup_kod", "nvarchar", sto_altgrup_kod, "", True, 0))
            .Add(New clsFieldL("sto_anagrup_kod", "nvarchar", sto_anagrup_kod, "", True, 0))
            .Add(New clsFieldL("sto_uretici_kodu", "nvarchar", sto_uretici_kodu, "", True, 0))
            .Add(New clsFieldL("sto_sektor_kodu", "nvarchar", sto_sektor_kodu, "", True, 0))
            .Add(New clsFieldL("sto_reyon_kodu", "nvarchar", sto_reyon_kodu, "", True, 0))
            .Add(New clsFieldL("sto_muhgrup_kodu", "nvarchar", sto_muhgrup_kodu, "", True, 0))
            .Add(New clsFieldL("sto_ambalaj_kodu", "nvarchar", sto_ambalaj_kodu, "", True, 0))
            .Add(New clsFieldL("sto_marka_kodu", "nvarchar", sto_marka_kodu, "", True, 0))
            .Add(New clsFieldL("sto_beden_kodu", "nvarchar", sto_beden_kodu, "", True, 0))
            .Add(New clsFieldL("sto_renk_kodu", "nvarchar", sto_renk_kodu, "", True, 0))
            .Add(New clsFieldL("sto_model_kodu", "nvarchar", sto_model_kodu, "", True, 0))
            .Add(New clsFieldL("sto_sezon_kodu", "nvarchar", sto_sezon_kodu, "", True, 0))
            .Add(New clsFieldL("sto_hammadde_kodu", "nvarchar", sto_hammadde_kodu, "", True, 0))
            .Add(New clsFieldL("sto_kalkon_kodu", "nvarchar", sto_kalkon_kodu, "", True, 0))
            .Add(New clsFieldL("sto_paket_kodu", "nvarchar", sto_paket_kodu, "", True, 0))
            .Add(New clsFieldL("sto_mkod_artik", "nvarchar", sto_mkod_artik, "", True, 0))
            .Add(New clsFieldL("sto_kasa_tarti_fl", "int", CStr(sto_kasa_tarti_fl), "0", True, 0))
            .Add(New clsFieldL("sto_bedenli_takip", "int", CStr(sto_bedenli_takip), "0", True, 0))
            .Add(New clsFieldL("sto_renkDetayli", "int", CStr(sto_renkDetayli), "0", True, 0))
            .Add(New clsFieldL("sto_miktarondalikli_fl", "int", CStr(sto_miktarondalikli_fl), "0", True, 0))
            .Add(New clsFieldL("sto_pasif_fl", "int", CStr(sto_pasif_fl), "0", True, 0))
            .Add(New clsFieldL("sto_eksiyedusebilir_fl", "int", CStr(sto_eksiyedusebilir_fl), "0", True, 0))
            .Add(New clsFieldL("sto_GtipNo", "nvarchar", sto_GtipNo, "", True, 0))
            .Add(New clsFieldL("sto_puan", "float", CStr(sto_puan), "0", True, 0))
            .Add(New clsFieldL("sto_komisyon_orani", "float", CStr(sto_komisyon_orani), "0", True, 0))
            .Add(New clsFieldL("sto_otvuygulama", "int", CStr(sto_otvuygulama), "0", True, 0))
            .Add(New clsFieldL("sto_otvtutar", "float", CStr(sto_otvtutar), "0", True, 0))
            .Add(New clsFieldL("sto_otvliste", "int", CStr(sto_otvliste), "0", True, 0))
            .Add(New clsFieldL("sto_otvbirimi", "int", CStr(sto_otvbirimi), "0", True, 0))
            .Add(New clsFieldL("sto_prim_orani", "float", CStr(sto_prim_orani), "0", True, 0))
            .Add(New clsFieldL("sto_garanti_sure", "int", CStr(sto_garanti_sure), "0", True, 0))
            .Add(New clsFieldL("sto_iplik_Ne_no", "float", CStr(sto_iplik_Ne_no), "0", True, 0))
            .Add(New clsFieldL("sto_standartmaliyet", "float", CStr(sto_standartmaliyet), "0", True, 0))
            .Add(New clsFieldL("sto_kanban_kasa_miktari", "float", CStr(sto_kanban_kasa_miktari), "0", True, 0))
            .Add(New clsFieldL("sto_oivuygulama", "int", CStr(sto_oivuygulama), "0", True, 0))
            .Add(New clsFieldL("sto_zraporu_stoku_fl", "int", CStr(sto_zraporu_stoku_fl), "0", True, 0))
            .Add(New clsFieldL("sto_maxiskonto_orani", "float", CStr(sto_maxiskonto_orani), "0", True, 0))
            ' bTransfer has no sto_ prefix but is added as an int column like the others. It is
            ' the last entry in the list.
            .Add(New clsFieldL("bTransfer", "int", CStr(bTransfer), "0", True, 0))
        End With
        ' The insert text is built only from the table name in pTABLENAME and the entries
        ' collected above. The order in which they were added is the order they are handed over.
        query = GenerateInsertQuery(pTABLENAME, FL)

        ' An empty query means there is nothing to run. The colon keeps both statements on the If
        ' line, so the command is disposed and False returned only in that case, and the table is
        ' not touched.
        If query = String.Empty Then MyCmd.Dispose() : Return False

        ' The command's Connection must be set again here. When sto_RECno was already nonzero, the
        ' lookup branch never assigned it.
        With MyCmd
            .CommandText = query
            .Connection = dbConnCE
            ' The affected-row count is ignored; success is judged only by the absence of a
            ' runtime error.
            .ExecuteNonQuery()
            .Dispose()
        End With

        ' Returning here keeps the normal path from falling through into the error handler below.
        Return True

' Only reached through On Error. The code after it releases whatever was opened before the failure
' and ends the call with False.
Duzelt:
        ' The Nothing test covers calls that failed before the lookup and calls where the lookup
        ' was skipped because sto_RECno was already set.
        If Not otherDR Is Nothing Then
            otherDR.Close()
        End If

        ' MyCmd is created at the top of the method, so it is normally set by the time an error
        ' can occur. Disposing it here releases the command on every failing path.
        If Not MyCmd Is Nothing Then MyCmd.Dispose()

        ' Callers see only False, with no hint of which step failed or why.
        Return False

    End Function

#End Region

End Class
