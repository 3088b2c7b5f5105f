Imports System.Data.SqlServerCe
Partial Public Class clsCARI_HESAP_HAREKETLERI

    ''' <summary>
    ''' pTABLENAME must hold the table name before CreateTable_Local runs, because it is joined into
    ''' the CREATE TABLE text as it stands, with no quoting.
    ''' </summary>
    Private pTABLENAME As String
    ''' <summary>
    ''' The column defaults to 0, so any row inserted without setting bTransfer starts as not
    ''' transferred.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Builds the local table from scratch, so dbConnCE must already be open and the table must not
    ''' yet exist. The function returns no value.
    ''' </summary>
    Public Function CreateTable_Local()
        ' The command starts with no connection and no text, and both are filled in inside the
        ' With block before it runs. It is created fresh on each call and not kept in a field, so
        ' nothing from an earlier call to CreateTable_Local carries over. The Finally below
        ' releases it once ExecuteNonQuery has returned or thrown. A caller that needs to run more
        ' statements against the new table has to build its own command on dbConnCE, because this
        ' method leaves behind only the table and the still-open connection.
        Dim cmd As New SqlCeCommand

        ' Every member call from here down to End With goes to this one cmd object, so the order
        ' inside the block is the order the command sees. That order is connection first, then
        ' statement text, then the run, then release. ExecuteNonQuery needs both Connection and
        ' CommandText set by the time it runs, or it throws before any table is made. The Try
        ' wraps only the execution step, so the disposal in Finally covers a failed CREATE TABLE
        ' as well as a successful one.
        With cmd
            ' With pTABLENAME set to CARI, for example, the text begins CREATE TABLE CARI(MID INT
            ' IDENTITY(1,1) PRIMARY KEY ,cha_RECno INT DEFAULT 0 and ends with ,bTransfer INT
            ' DEFAULT 0), with one column per line of the concatenation. The nVARCHAR widths are
            ' fixed at 4, 15, 25 or 40 characters, so any value written later must fit those
            ' lengths. The FLOAT columns store double-precision values. bTransfer is INT, so only
            ' values in the 32-bit range fit in it even though the class field is Long.
            .Connection = dbConnCE
            ' MID is a local identity key that no field of this class carries, and cha_RECno has
            ' no unique constraint, so inserting the same transaction twice stores two rows with
            ' different MID values.
            .CommandText = "CREATE TABLE " + pTABLENAME + "(MID INT IDENTITY(1,1) PRIMARY KEY ,cha_RECno INT DEFAULT 0 " & _
                " ,cha_RECid_DBCno INT DEFAULT 0 " & _
                ",cha_RECid_RECno INT DEFAULT 0 " & _
                ",cha_SpecRecNo INT DEFAULT 0 " & _
                ",cha_iptal INT DEFAULT 0 " & _
                ",cha_fileid INT DEFAULT 0 " & _
                ",cha_hidden INT DEFAULT 0 " & _
                ",cha_kilitli INT DEFAULT 0 " & _
                " ,cha_degisti INT DEFAULT 0 " & _
                ",cha_CheckSum INT DEFAULT 0 " & _
                ",cha_create_user INT DEFAULT 0 " & _
                ",cha_create_date DATETIME DEFAULT 0 " & _
                ",cha_lastup_user INT DEFAULT 0 " & _
                ",cha_lastup_date DATETIME DEFAULT 0 " & _
                ",cha_special1 nVARCHAR(4)  DEFAULT '' " & _
                ",cha_special2 nVARCHAR(4)  DEFAULT ''" & _
                ",cha_special3 nVARCHAR(4)  DEFAULT ''" & _
                ",cha_firmano INT DEFAULT 0 " & _
                ",cha_subeno INT DEFAULT 0 " & _
                ",cha_tarihi DATETIME DEFAULT 0 " & _
                ",cha_tip INT DEFAULT 0 " & _
                ",cha_cinsi INT DEFAULT 0 " & _
                " ,cha_normal_Iade INT DEFAULT 0 " & _
                ",cha_evrak_tip INT DEFAULT 0 " & _
                ",cha_satir_no INT DEFAULT 0 " & _
                ",cha_evrakno_seri nVARCHAR(4)  DEFAULT ''" & _
                ",cha_evrakno_sira INT DEFAULT 0 " & _
                ",cha_belge_no nVARCHAR(15)  DEFAULT ''" & _
                ",cha_belge_tarih DATETIME DEFAULT 0 " & _
                " ,cha_cari_cins INT DEFAULT 0 " & _
                ",cha_kod nVARCHAR(25)  DEFAULT ''" & _
                ",cha_kasa_hizmet INT DEFAULT 0 " & _
                ",cha_kasa_hizkod nVARCHAR(25)  DEFAULT ''" & _
                ",cha_d_kurtar DATETIME DEFAULT 0 " & _
                ",cha_d_cins INT DEFAULT 0 " & _
                ",cha_d_kur FLOAT DEFAULT 0 " & _
                " ,cha_altd_kur FLOAT DEFAULT 0 " & _
                ",cha_grupno INT DEFAULT 0 " & _
                ",cha_meblag FLOAT DEFAULT 0 " & _
                ",cha_vade INT DEFAULT 0 " & _
                ",cha_fis_tarih DATETIME DEFAULT 0 " & _
                ",cha_fis_sirano INT DEFAULT 0 " & _
                ",cha_ft_iskonto1 FLOAT DEFAULT 0 " & _
                " ,cha_ft_iskonto2 FLOAT DEFAULT 0 " & _
                ",cha_ft_iskonto3 FLOAT DEFAULT 0 " & _
                ",cha_ft_iskonto4 FLOAT DEFAULT 0 " & _
                ",cha_ft_iskonto5 FLOAT DEFAULT 0 " & _
                ",cha_ft_iskonto6 FLOAT DEFAULT 0 " & _
                ",cha_ft_masraf1 FLOAT DEFAULT 0 " & _
                ",cha_ft_masraf2 FLOAT DEFAULT 0 " & _
                " ,cha_ft_masraf3 FLOAT DEFAULT 0 " & _
                ",cha_ft_masraf4 FLOAT DEFAULT 0 " & _
                ",cha_vergi1 FLOAT DEFAULT 0 " & _
                ",cha_vergi2 FLOAT DEFAULT 0 " & _
                ",cha_vergi3 FLOAT DEFAULT 0 " & _
                ",cha_vergi4 FLOAT DEFAULT 0 " & _
                ",cha_vergi5 FLOAT DEFAULT 0 " & _
                " ,cha_vergi6 FLOAT DEFAULT 0 " & _
                ",cha_vergi7 FLOAT DEFAULT 0 " & _
                ",cha_vergi8 FLOAT DEFAULT 0 " & _
                ",cha_vergi9 FLOAT DEFAULT 0 " & _
                ",cha_vergi10 FLOAT DEFAULT 0 " & _
                ",cha_yuvarlama FLOAT DEFAULT 0 " & _
                ",cha_tpoz INT DEFAULT 0 " & _
                " ,cha_aciklama nVARCHAR(40)  DEFAULT ''" & _
                ",cha_trefno nVARCHAR(25)  DEFAULT ''" & _
                ",cha_sntck_poz INT DEFAULT 0 " & _
                ",cha_karsidcinsi INT DEFAULT 0 " & _
                ",cha_karsid_kur FLOAT DEFAULT 0 " & _
                ",cha_karsidgrupno INT DEFAULT 0 " & _
                ",cha_srmrkkodu nVARCHAR(25)  DEFAULT '' " & _
                ",cha_reftarihi DATETIME DEFAULT 0 " & _
                ",cha_odeme_arr1 FLOAT DEFAULT 0 " & _
                ",cha_odeme_arr2 FLOAT DEFAULT 0 " & _
                ",cha_odeme_arr3 FLOAT DEFAULT 0 " & _
                ",cha_odeme_arr4 FLOAT DEFAULT 0 " & _
                ",cha_odeme_arr5 FLOAT DEFAULT 0 " & _
                ",cha_odeme_arr6 FLOAT DEFAULT 0 " & _
                " ,cha_odeme_arr7 FLOAT DEFAULT 0 " & _
                ",cha_odeme_arr8 FLOAT DEFAULT 0 " & _
                ",cha_miktari FLOAT DEFAULT 0 " & _
                ",cha_aratoplam FLOAT DEFAULT 0 " & _
                ",cha_vergipntr INT DEFAULT 0 " & _
                ",cha_istisnakodu INT DEFAULT 0 " & _
                ",cha_ver_tev_carpani FLOAT DEFAULT 0 " & _
                " ,cha_stopaj FLOAT DEFAULT 0 " & _
                ",cha_savsandesfonu FLOAT DEFAULT 0 " & _
                ",cha_vergisiz_fl INT DEFAULT 0 " & _
                ",cha_satici_kodu nVARCHAR(25)  DEFAULT ''" & _
                ",cha_mustahsil_borsa FLOAT DEFAULT 0 " & _
                ",cha_mustahsil_bagkur FLOAT DEFAULT 0 " & _
                ",cha_mustahsil_diger FLOAT DEFAULT 0 " & _
                " ,cha_HalMSDF FLOAT DEFAULT 0 " & _
                ",cha_HalHamaliye FLOAT DEFAULT 0 " & _
                ",cha_HalStopaj FLOAT DEFAULT 0 " & _
                ",cha_HalKomisyonu FLOAT DEFAULT 0 " & _
                ",cha_StFonPntr INT DEFAULT 0 " & _
                ",cha_pos_hareketi INT DEFAULT 0 " & _
                ",cha_vardiya_tarihi DATETIME DEFAULT 0 " & _
                " ,cha_vardiya_no INT DEFAULT 0 " & _
                ",cha_vardiya_evrak_ti INT DEFAULT 0 " & _
                ",cha_HalRusum FLOAT DEFAULT 0 " & _
                ",cha_HalNavlunTut FLOAT DEFAULT 0 " & _
                ",cha_HalRehinFuture FLOAT DEFAULT 0 " & _
                ",cha_HalKomisyon FLOAT DEFAULT 0 " & _
                ",cha_Vade_Farki_Yuz FLOAT DEFAULT 0 " & _
                " ,cha_karsisrmrkkodu nVARCHAR(25)  DEFAULT ''" & _
                ",cha_EXIMkodu nVARCHAR(25)  DEFAULT ''" & _
                ",cha_HalRehinSandikmiktari FLOAT DEFAULT 0 " & _
                ",cha_HalSandikVrMiktar FLOAT DEFAULT 0 " & _
                ",cha_HalSandikTutari FLOAT DEFAULT 0 " & _
                ",cha_HalSandikKDVTutari FLOAT DEFAULT 0 " & _
                ",cha_HalrehinSandikTutari FLOAT DEFAULT 0 " & _
                " ,cha_Tevkifat_turu INT DEFAULT 0 " & _
                ",cha_ticaret_turu INT DEFAULT 0 " & _
                ",cha_otvtutari FLOAT DEFAULT 0 " & _
                ",cha_otvvergisiz_fl INT DEFAULT 0 " & _
                ",cha_projekodu nVARCHAR(25)  DEFAULT ''" & _
                ",cha_sozlesme_DBCno INT DEFAULT 0 " & _
                ",cha_sozlesme_RECno INT DEFAULT 0 " & _
                " ,cha_yat_tes_kodu nVARCHAR(25)  DEFAULT ''" & _
                ",cha_ciro_cari_kodu nVARCHAR(25)  DEFAULT ''" & _
                ",cha_oivergisiz_fl INT DEFAULT 0 " & _
                ",cha_meblag_ana_doviz_icin_gecersiz_fl INT DEFAULT 0 " & _
                ",cha_meblag_alt_doviz_icin_gecersiz_fl INT DEFAULT 0 " & _
                ",cha_meblag_orj_doviz_icin_gecersiz_fl INT DEFAULT 0 " & _
                ",cha_ciroprim_DBCno INT DEFAULT 0 " & _
                " ,cha_ciroprim_RECno INT DEFAULT 0 " & _
                ",bTransfer INT DEFAULT 0)"
            ' This throws if a table with the same name already exists, so a caller that may run
            ' twice has to check for the table or handle the error.
            Try
                ' ExecuteNonQuery sends the whole CREATE TABLE as a single statement. Either the
                ' table is created with all its columns, or nothing is created and the exception
                ' rises to the caller, since the Try has no Catch. That failure case covers errors
                ' such as a duplicate name, a bad identifier in pTABLENAME or a closed dbConnCE.
                ' The returned count is discarded because a CREATE TABLE reports no affected rows
                ' that matter here. After success, MID starts at 1 for the first inserted row and
                ' grows by 1 with each later insert.
                .ExecuteNonQuery()
            Finally
                ' Only the command is released here; dbConnCE stays open for later use.
                .Dispose()
            End Try
        End With
    End Function

End Class
