' Clears this stock record's fields on Dispose and builds a local SQL Server Compact table whose
' layout copies the columns that the compact catalog lists for pTABLENAME. CreateTable_Local looks
' up the table's object id in sysobjectsce. It then reads each column's name, type code and length
' from syscolumnsce and emits one CREATE TABLE statement that places those columns between an
' identity key MID and a bTransfer column defaulting to 0. All commands run on the shared
' connection dbConnCE, which must already be open. Failures are reported by a False return rather
' than an exception.
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports solviza

Partial Public Class clsSTOKLAR
    Implements IDisposable

	''' <summary>
	''' Matches the bTransfer column that CreateTable_Local appends with default 0, and Dispose
	''' resets it to 0.
	''' </summary>
	Public bTransfer As Int64

    ''' <summary>
    ''' Empties the record in place rather than releasing resources: numeric and flag fields become
    ''' 0 and the others become Nothing, so a disposed instance reads as a blank record.
    ''' </summary>
    Sub Dispose() Implements System.IDisposable.Dispose
        sto_RECno = 0
        sto_RECid_DBCno = 0
        sto_RECid_RECno = 0
        sto_SpecRECno = 0
        sto_iptal = 0
        sto_fileid = 0
        sto_hidden = 0
        sto_kilitli = 0
        sto_degisti = 0
        sto_checksum = 0
        sto_create_user = 0
        sto_create_date = Nothing
        sto_lastup_user = 0
        sto_lastup_date = Nothing
        sto_special1 = Nothing
        sto_special2 = Nothing
        sto_special3 = Nothing
        sto_kod = Nothing
        sto_isim = Nothing
        sto_kisa_ismi = Nothing
        sto_yabanci_isim = Nothing
        sto_sat_cari_kod = Nothing
        sto_cins = 0
        sto_doviz_cinsi = 0
        sto_detay_takip = 0
        sto_birim1_ad = Nothing
        sto_birim1_katsayi = 0
        sto_birim1_agirlik = 0
        sto_birim1_en = 0
        sto_birim1_boy = 0
        sto_birim1_yukseklik = 0
        sto_birim1_dara = 0
        sto_birim2_ad = Nothing
        sto_birim2_katsayi = 0
        sto_birim2_agirlik = 0
        sto_birim2_en = 0
        sto_birim2_boy = 0
        sto_birim2_yukseklik = 0
        sto_birim2_dara = 0
        sto_birim3_ad = Nothing
        sto_birim3_katsayi = 0
        sto_birim3_agirlik = 0
        sto_birim3_en = 0
        sto_birim3_boy = 0
        sto_birim3_yukseklik = 0
        sto_birim3_dara = 0
        sto_birim4_ad = Nothing
        sto_birim4_katsayi = 0
        sto_birim4_agirlik = 0
        sto_birim4_en = 0
        sto_birim4_boy = 0
        sto_birim4_yukseklik = 0
        sto_birim4_dara = 0
        sto_muh_kod = Nothing
        sto_muh_Iade_kod = Nothing
        sto_muh_sat_muh_kod = Nothing
        sto_muh_satIadmuhkod = Nothing
        sto_muh_sat_isk_kod = Nothing
        sto_muh_aIiskmuhkod = Nothing
        sto_muh_satmalmuhkod = Nothing
        sto_yurtdisi_satmuhk = Nothing
        sto_ilavemasmuhkod = Nothing
        sto_yatirimtesmuhkod = Nothing
        sto_depsatmuhkod = Nothing
        sto_depsatmalmuhkod = Nothing
        sto_bagortsatmuhkod = Nothing
        sto_satfiyfarkmuhkod = Nothing
        sto_karorani = 0
        sto_min_stok = 0
        sto_siparis_stok = 0
        sto_max_stok = 0
        sto_ver_sip_birim = 0
        sto_al_sip_birim = 0
        sto_siparis_sure = 0
        sto_perakende_vergi = 0
        sto_toptan_vergi = 0
        sto_yer_kod = Nothing
        sto_alternatif1 = Nothing
        sto_alternatif2 = Nothing
        sto_alternatif3 = Nothing
        sto_alternatif4 = Nothing
        sto_alternatif5 = Nothing
        sto_elk_etk_tipi = 0
        sto_raf_etiketli = 0
        sto_etiket_bas = 0
        sto_satis_dursun = 0
        sto_siparis_dursun = 0
        sto_malkabul_dursun = 0
        sto_malkabul_gun1 = 0
        sto_malkabul_gun2 = 0
        sto_malkabul_gun3 = 0
        sto_malkabul_gun4 = 0
        sto_malkabul_gun5 = 0
        sto_malkabul_gun6 = 0
        sto_malkabul_gun7 = 0
        sto_siparis_gun1 = 0
        sto_siparis_gun2 = 0
        sto_siparis_gun3 = 0
        sto_siparis_gun4 = 0
        sto_siparis_gun5 = 0
        sto_siparis_gun6 = 0
        sto_siparis_gun7 = 0
        sto_iskon_yapilamaz = 0
        sto_tasfiyede = 0
        sto_alt_grup_no = 0
        sto_kategori_kodu = Nothing
        sto_urun_sorkod = Nothing
        sto_altgrup_kod = Nothing
        sto_anagrup_kod = Nothing
        sto_uretici_kodu = Nothing
        sto_sektor_kodu = Nothing
        sto_reyon_kodu = Nothing
        sto_muhgrup_kodu = Nothing
        sto_ambalaj_kodu = Nothing
        sto_marka_kodu = Nothing
        sto_beden_kodu = Nothing
        sto_renk_kodu = Nothing
        sto_model_kodu = Nothing
        sto_sezon_kodu = Nothing
        sto_hammadde_kodu = Nothing
        sto_kalkon_kodu = Nothing
        sto_paket_kodu = Nothing
        sto_mkod_artik = Nothing
        sto_kasa_tarti_fl = 0
        sto_bedenli_takip = 0
        sto_renkDetayli = 0
        sto_miktarondalikli_fl = 0
        sto_pasif_fl = 0
        sto_eksiyedusebilir_fl = 0
        sto_GtipNo = Nothing
        sto_puan = 0
        sto_komisyon_orani = 0
        sto_otvuygulama = 0
        sto_otvtutar = 0
        sto_otvliste = 0
        sto_otvbirimi = 0
        sto_prim_orani = 0
        sto_garanti_sure = 0
        sto_iplik_Ne_no = 0
        sto_standartmaliyet = 0
        sto_kanban_kasa_miktari = 0
        sto_oivuygulama = 0
        sto_zraporu_stoku_fl = 0
        sto_maxiskonto_orani = 0
        bTransfer = 0
        sFilter = Nothing
    End Sub

    Public Function CreateTable_Local() As Boolean
        ' From here on, any runtime error, including one raised inside a called procedure, jumps
        ' to ErrHandler, so the caller sees False instead of an exception.
        On Error GoTo ErrHandler

        ' Holds one clsSyscolumns per catalog column, in reader order, for the CREATE TABLE loop
        ' and for AddColumnsFromDefaultFieldList.
        Dim colCol As New ArrayList()
        Dim sqlCmd As New SqlCeCommand()
        Dim sysCols As clsSyscolumns
        Dim idx As Integer
        Dim updID As Int64
        Dim rs As SqlCeDataReader

        'find out the object id (table name)
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = @name"
            .Parameters.Add(New SqlCeParameter("@name", pTABLENAME))
            ' ExecuteScalar returns the first column of the first row; if no object has that name
            ' it returns Nothing, which CType turns into 0.
            updID = CType(sqlCmd.ExecuteScalar(), Int64)
            ' The same command object is reused for the next statements, which take no @name
            ' parameter.
            .Parameters.Clear()

            'select columns in table
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & updID
            ' The id is concatenated into the text instead of bound; it is numeric, having come
            ' from the previous query.
            rs = .ExecuteReader()

            While rs.Read = True
                'find out column's names and datatype
                sysCols = New clsSyscolumns
                sysCols.columnName = CType(rs.Item("name"), String)
                sysCols.xtype = CType(rs.Item("xtype"), Integer)
                sysCols.length = CType(rs.Item("length"), Integer)

                colCol.Add(sysCols)
            End While
            ' The reader is closed before the same command is given new text and executed again.
            rs.Close()
            rs.Dispose()

            .CommandText = "CREATE TABLE " & pTABLENAME & "("

            ' MID is always the first column and the table's key, added on top of the catalog
            ' columns.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For idx = 0 To colCol.Count - 1
                sysCols = CType(colCol.Item(idx), clsSyscolumns)
                .CommandText = .CommandText & sysCols.columnName & " " & GetADOTypeCE(sysCols.xtype)
                ' Only nvarchar columns get a size suffix. For example, a catalog column sto_kod
                ' of length 25 mapped to nvarchar gives "sto_kod nvarchar(25) NULL,", while other
                ' types keep their default size.
                If UCase(GetADOTypeCE(sysCols.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & CType(sysCols.length, String) & ")"
                End If
                ' Every copied column is made nullable, whatever the catalog row said.
                .CommandText = .CommandText & " NULL,"
            Next
            ' bTransfer closes the list, so the comma left by the last loop pass is followed by a
            ' column and the statement ends with ")".
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()

        End With

        'make sure that defaultfieldlist are all criated...
        AddColumnsFromDefaultFieldList(pTABLENAME, colCol, DefaultFieldList())

        sqlCmd.Dispose()
        ' Reached only when every step succeeded, because ErrHandler sits after this Return and is
        ' entered only by the jump.
        Return True

ErrHandler:
        ' rs is still Nothing when the failure happened before ExecuteReader, for example in the
        ' id lookup.
        If rs IsNot Nothing Then
            rs.Close()
        End If
        sqlCmd.Dispose()
        Return False
    End Function

End Class
