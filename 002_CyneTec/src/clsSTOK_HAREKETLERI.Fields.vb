' Holds one stock movement record as public fields and manages whether its table exists in the SQL
' Server Compact database reached through modMain.dbConnCE. The constructor stores the target
' table name in pTABLENAME. Unless told to skip, it then looks that name up in
' INFORMATION_SCHEMA.TABLES and calls CreateTable_Local when the name is absent. DropTable repeats
' the same lookup and drops the table only when it exists. Both methods act only while the shared
' connection is open, so the connection must be opened before either is called.
Imports System.Data.SqlServerCe


Partial Public Class clsSTOK_HAREKETLERI
    Implements IDisposable
    ''' <summary>
    ''' Record key fields. Links to other records appear throughout as a pair of an Integer dbcno
    ''' field and a Long recno field, in the same form as sth_RECid_DBCno and sth_RECid_RECno.
    ''' </summary>
    Public sth_RECno As Long = 0
    Public sth_RECid_DBCno As Integer = 0
    Public sth_RECid_RECno As Long = 0
    Public sth_SpecRECno As Long = 0
    Public sth_iptal As Long = 0
    Public sth_fileid As Integer = 0
    Public sth_hidden As Long = 0
    Public sth_kilitli As Long = 0
    Public sth_degisti As Long = 0
    Public sth_checksum As Long = 0
    Public sth_create_user As Integer = 0
    ''' <summary>
    ''' Date fields start at a fixed DateSerial value instead of Nothing, numbers at zero and
    ''' strings at empty, so every field holds a usable value before anything is assigned.
    ''' </summary>
    Public sth_create_date As Date = DateSerial(1900, 1, 1)
    Public sth_lastup_user As Integer = 0
    Public sth_lastup_date As Date = DateSerial(1900, 1, 1)
    Public sth_special1 As String = ""
    Public sth_special2 As String = ""
    Public sth_special3 As String = ""
    Public sth_firmano As Long = 0
    Public sth_subeno As Long = 0
    Public sth_tarih As Date = DateSerial(1900, 1, 1)
    Public sth_tip As Byte = 0
    Public sth_cins As Byte = 0
    Public sth_normal_iade As Byte = 0
    Public sth_evraktip As Byte = 0
    Public sth_evrakno_seri As String = ""
    Public sth_evrakno_sira As Long = 0
    Public sth_satirno As Long = 0
    Public sth_belge_no As String = ""
    Public sth_belge_tarih As Date = DateSerial(1900, 1, 1)
    Public sth_stok_kod As String = ""
    Public sth_isk_mas1 As Byte = 0
    Public sth_isk_mas2 As Byte = 0
    Public sth_isk_mas3 As Byte = 0
    Public sth_isk_mas4 As Byte = 0
    Public sth_isk_mas5 As Byte = 0
    Public sth_isk_mas6 As Byte = 0
    Public sth_isk_mas7 As Byte = 0
    Public sth_isk_mas8 As Byte = 0
    Public sth_isk_mas9 As Byte = 0
    Public sth_isk_mas10 As Byte = 0
    Public sth_sat_iskmas1 As Long = 0
    Public sth_sat_iskmas2 As Long = 0
    Public sth_sat_iskmas3 As Long = 0
    Public sth_sat_iskmas4 As Long = 0
    Public sth_sat_iskmas5 As Long = 0
    Public sth_sat_iskmas6 As Long = 0
    Public sth_sat_iskmas7 As Long = 0
    Public sth_sat_iskmas8 As Long = 0
    Public sth_sat_iskmas9 As Long = 0
    Public sth_sat_iskmas10 As Long = 0
    Public sth_pos_satis As Long = 0
    Public sth_cari_cinsi As Byte = 0
    Public sth_cari_kodu As String = ""
    Public sth_cari_grup_no As Byte = 0
    Public sth_isemri_gider_kodu As String = ""
    Public sth_ismerkezi_kodu As String = ""
    Public sth_plasiyer_kodu As String = ""
    Public sth_kur_tarihi As Date = DateSerial(1900, 1, 1)
    Public sth_har_doviz_cinsi As Byte = 0
    Public sth_har_doviz_kuru As Double = 0
    Public sth_alt_doviz_kuru As Double = 0
    Public sth_stok_doviz_cinsi As Byte = 0
    Public sth_stok_doviz_kuru As Double = 0
    Public sth_miktar As Double = 0
    Public sth_miktar2 As Double = 0
    Public sth_birim_pntr As Byte = 0
    Public sth_tutar As Double = 0
    Public sth_iskonto1 As Double = 0
    Public sth_iskonto2 As Double = 0
    Public sth_iskonto3 As Double = 0
    Public sth_iskonto4 As Double = 0
    Public sth_iskonto5 As Double = 0
    Public sth_iskonto6 As Double = 0
    Public sth_masraf1 As Double = 0
    Public sth_masraf2 As Double = 0
    Public sth_masraf3 As Double = 0
    Public sth_masraf4 As Double = 0
    Public sth_vergi_pntr As Byte = 0
    Public sth_vergi As Double = 0
    Public sth_masraf_vergi_pntr As Byte = 0
    Public sth_masraf_vergi As Double = 0
    Public sth_netagirlik As Double = 0
    Public sth_odeme_op As Long = 0
    Public sth_aciklama As String = ""
    ''' <summary>
    ''' Each recid_dbcno and recid_recno pair from here on holds one reference in the same two-part
    ''' form as the record's own RECid pair.
    ''' </summary>
    Public sth_sip_recid_dbcno As Integer = 0
    Public sth_sip_recid_recno As Long = 0
    Public sth_fat_recid_dbcno As Integer = 0
    Public sth_fat_recid_recno As Long = 0
    Public sth_giris_depo_no As Long = 0
    Public sth_cikis_depo_no As Long = 0
    Public sth_malkbl_sevk_tarihi As Date = DateSerial(1900, 1, 1)
    Public sth_cari_srm_merkezi As String = ""
    Public sth_stok_srm_merkezi As String = ""
    Public sth_fis_tarihi As Date = DateSerial(1900, 1, 1)
    Public sth_fis_sirano As Long = 0
    Public sth_vergisiz_fl As Long = 0
    Public sth_maliyet_ana As Double = 0
    Public sth_maliyet_alternatif As Double = 0
    Public sth_maliyet_orjinal As Double = 0
    Public sth_adres_no As Long = 0
    Public sth_parti_kodu As String = ""
    Public sth_lot_no As Long = 0
    Public sth_kons_recid_dbcno As Integer = 0
    Public sth_kons_recid_recno As Long = 0
    Public sth_subesip_recid_dbcno As Integer = 0
    Public sth_subesip_recid_recno As Long = 0
    Public sth_vardiya_tarihi As Date = DateSerial(1900, 1, 1)
    Public sth_vardiya_no As Byte = 0
    Public sth_satistipi As Byte = 0
    Public sth_proje_kodu As String = ""
    Public sth_ihracat_kredi_kodu As String = ""
    Public sth_exim_kodu As String = ""
    Public sth_otv_pntr As Byte = 0
    Public sth_otv_vergi As Double = 0
    Public sth_bkm_recid_dbcno As Integer = 0
    Public sth_bkm_recid_recno As Long = 0
    Public sth_karsikons_recid_dbcno As Integer = 0
    Public sth_karsikons_recid_recno As Long = 0
    Public sth_iade_evrak_seri As String = ""
    Public sth_iade_evrak_sira As Long = 0
    Public sth_diib_belge_no As String = ""
    Public sth_diib_satir_no As Byte = 0
    Public sth_mensey_ulke_tipi As Byte = 0
    Public sth_mensey_ulke_kodu As String = ""
    Public sth_brutagirlik As Double = 0
    Public sth_halrehmiktari As Double = 0
    Public sth_halrehfiyati As Double = 0
    Public sth_halsandikmiktari As Double = 0
    Public sth_halsandikfiyati As Double = 0
    Public sth_halsandikkdvtutari As Double = 0
    Public sth_disticaret_turu As Byte = 0
    Public sth_otvtutari As Double = 0
    Public sth_otvvergisiz_fl As Long = 0
    Public sth_direkt_iscilik_1 As Double = 0
    Public sth_direkt_iscilik_2 As Double = 0
    Public sth_direkt_iscilik_3 As Double = 0
    Public sth_direkt_iscilik_4 As Double = 0
    Public sth_direkt_iscilik_5 As Double = 0
    Public sth_genel_uretim_1 As Double = 0
    Public sth_genel_uretim_2 As Double = 0
    Public sth_genel_uretim_3 As Double = 0
    Public sth_genel_uretim_4 As Double = 0
    Public sth_genel_uretim_5 As Double = 0
    Public sth_yat_tes_kodu As String = ""
    Public sth_oiv_pntr As Byte = 0
    Public sth_oiv_vergi As Double = 0
    Public sth_oivvergisiz_fl As Long = 0

    Public sFilter As String = ""

    ''' <summary>
    ''' Removes the table named by pTABLENAME, first checking that it exists so that dropping a
    ''' table that is already gone does not raise an error.
    ''' </summary>
    Public Sub DropTable()
        ' If the shared connection is not open, the method returns without doing anything and
        ' without raising an error.
        If modMain.dbConnCE.State = ConnectionState.Open Then
            Dim b As Boolean
            Dim c As New SqlCeCommand
            b = False
            c.Connection = modMain.dbConnCE
            c.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @tablename"
            ' The If operator turns a Nothing table name into an empty string, so the parameter
            ' value is never Nothing.
            c.Parameters.AddWithValue("@tablename", If(pTABLENAME, ""))
            Dim d As SqlCeDataReader = c.ExecuteReader()
            ' Any returned row means the table exists. Its columns are never read.
            If d.Read() Then b = True
            ' The reader and the first command are closed and disposed before the DROP runs on the
            ' same connection.
            d.Close()
            d.Dispose()
            c.Dispose()
            If b Then
                c = New SqlCeCommand
                c.Connection = modMain.dbConnCE
                ' A table name cannot be passed as an SQL parameter, so it is concatenated into
                ' the statement here. This line is reached only after the lookup has found the
                ' name.
                c.CommandText = "DROP TABLE " & pTABLENAME & ""
                c.ExecuteNonQuery()
                c.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the record with default field values and, when asked, makes sure its table is
    ''' present. Passing bNoControl as True skips all database work, which suits callers that only
    ''' need the fields. sTABLENAME lets the same field layout be used with a differently named
    ''' table.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False, Optional ByVal bDownloadSysObjects As Boolean = False, Optional ByVal sTABLENAME As String = "STOK_HAREKETLERI")
        ' The name is stored before any check, so DropTable and the rest of the class use it even
        ' when bNoControl is True or the connection is closed.
        pTABLENAME = sTABLENAME
        If Not bNoControl Then
            If modMain.dbConnCE.State <> ConnectionState.Open Then
                ' With a closed connection the object is still built, but the table is neither
                ' checked nor created.
                Exit Sub
            End If
            Dim b As Boolean
            Dim c As New SqlCeCommand
            b = False
            c.Connection = modMain.dbConnCE
            ' This is the same existence lookup that DropTable uses, run against the name that was
            ' just stored.
            c.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @tablename"
            c.Parameters.AddWithValue("@tablename", If(pTABLENAME, ""))
            Dim d As SqlCeDataReader = c.ExecuteReader()
            If d.Read() Then b = True
            d.Close()
            d.Dispose()
            c.Dispose()
            ' Example: New() with the default name, on a database that lacks STOK_HAREKETLERI,
            ' gets no row, so b stays False and CreateTable_Local is called. If the table is
            ' already present, the constructor ends here.
            If Not b Then CreateTable_Local()
        End If
    End Sub

End Class
