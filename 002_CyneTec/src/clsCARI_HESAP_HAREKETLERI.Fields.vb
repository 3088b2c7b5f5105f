Option Strict Off
Option Explicit On
Partial Public Class clsCARI_HESAP_HAREKETLERI
	Public cha_RECno As Long = 0
    Public cha_RECid_DBCno As Integer = 0 '- mantik DBCno
    ''' <summary>
    ''' Whatever is stored here is sent in the INSERT but is overwritten at once by the UPDATE in
    ''' the same batch, which copies the new row's cha_RECno into this column.
    ''' </summary>
    Public cha_RECid_RECno As Long = 0
    Public cha_SpecRecNo As Long = 0
    ''' <summary>
    ''' These integer flags go into the INSERT through CStr as bare numbers, so 0 is sent as 0 and
    ''' never as an empty string.
    ''' </summary>
    Public cha_iptal As Long = 0
    Public cha_fileid As Integer = 0
    Public cha_hidden As Long = 0
    Public cha_kilitli As Long = 0
    Public cha_degisti As Long = 0
    Public cha_CheckSum As Long = 0
    ''' <summary>
    ''' The two user fields and the create and last-update dates are never read by
    ''' UploadToServerQuery: it writes glb_User_no for both users and the server's GETDATE() for
    ''' both dates, so values placed in these four fields do not reach the INSERT.
    ''' </summary>
    Public cha_create_user As Integer = 0
    ''' <summary>
    ''' Every date field starts at 1 January 1900 rather than the Date type's own default, so an
    ''' unset date is sent to the server as that day through SQLDateTime.
    ''' </summary>
    Public cha_create_date As Date = DateSerial(1900, 1, 1)
    Public cha_lastup_user As Integer = 0
    Public cha_lastup_date As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Text fields are trimmed, and each single quote is turned into a space before being wrapped
    ''' in quotes in the INSERT, so "  ab'c " is sent as 'ab c'. The quote is replaced, not doubled,
    ''' so the text stored on the server differs from the field.
    ''' </summary>
    Public cha_special1 As String = ""
    Public cha_special2 As String = ""
    Public cha_special3 As String = ""
    Public cha_firmano As Long = 0
    Public cha_subeno As Long = 0
    Public cha_tarihi As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Byte fields hold only 0 to 255; assigning a larger value raises an overflow at the
    ''' assignment, before any query is built.
    ''' </summary>
    Public cha_tip As Byte = 0
    Public cha_cinsi As Byte = 0
    Public cha_normal_Iade As Byte = 0
    Public cha_evrak_tip As Byte = 0
    Public cha_satir_no As Long = 0
    Public cha_evrakno_seri As String = ""
    Public cha_evrakno_sira As Long = 0
    Public cha_belge_no As String = ""
    Public cha_belge_tarih As Date = DateSerial(1900, 1, 1)
    Public cha_cari_cins As Byte = 0 '- mantik cari_cins
    Public cha_kod As String = ""
    Public cha_kasa_hizmet As Byte = 0 '- mantik hizkod
    Public cha_kasa_hizkod As String = ""
    Public cha_d_kurtar As Date = DateSerial(1900, 1, 1)
    Public cha_d_cins As Byte = 0 '- mantik dovizcinsi
    ''' <summary>
    ''' Double fields are passed through CommaToPoint rather than CStr. CStr follows the current
    ''' culture, where 12.5 can come out as "12,5", and a comma inside the VALUES list would split
    ''' one value into two.
    ''' </summary>
    Public cha_d_kur As Double = 0
    Public cha_altd_kur As Double = 0
    Public cha_grupno As Byte = 0
    Public cha_meblag As Double = 0
    Public cha_vade As Long = 0
    Public cha_fis_tarih As Date = DateSerial(1900, 1, 1)
    Public cha_fis_sirano As Long = 0
    Public cha_ft_iskonto1 As Double = 0
    Public cha_ft_iskonto2 As Double = 0
    Public cha_ft_iskonto3 As Double = 0
    Public cha_ft_iskonto4 As Double = 0
    Public cha_ft_iskonto5 As Double = 0
    Public cha_ft_iskonto6 As Double = 0
    Public cha_ft_masraf1 As Double = 0
    Public cha_ft_masraf2 As Double = 0
    Public cha_ft_masraf3 As Double = 0
    Public cha_ft_masraf4 As Double = 0
    Public cha_vergi1 As Double = 0
    Public cha_vergi2 As Double = 0
    Public cha_vergi3 As Double = 0
    Public cha_vergi4 As Double = 0
    Public cha_vergi5 As Double = 0
    Public cha_vergi6 As Double = 0
    Public cha_vergi7 As Double = 0
    Public cha_vergi8 As Double = 0
    Public cha_vergi9 As Double = 0
    Public cha_vergi10 As Double = 0
    Public cha_yuvarlama As Double = 0
    Public cha_tpoz As Byte = 0
    Public cha_aciklama As String = ""
    Public cha_trefno As String = ""
    Public cha_sntck_poz As Byte = 0
    Public cha_karsidcinsi As Byte = 0
    Public cha_karsid_kur As Double = 0
    Public cha_karsidgrupno As Byte = 0
    Public cha_srmrkkodu As String = "" '- mantik srmrkkodu
    Public cha_reftarihi As Date = DateSerial(1900, 1, 1)
    Public cha_odeme_arr1 As Double = 0
    Public cha_odeme_arr2 As Double = 0
    Public cha_odeme_arr3 As Double = 0
    Public cha_odeme_arr4 As Double = 0
    Public cha_odeme_arr5 As Double = 0
    Public cha_odeme_arr6 As Double = 0
    Public cha_odeme_arr7 As Double = 0
    Public cha_odeme_arr8 As Double = 0
    Public cha_miktari As Double = 0
    Public cha_aratoplam As Double = 0
    Public cha_vergipntr As Byte = 0
    Public cha_istisnakodu As Byte = 0
    Public cha_ver_tev_carpani As Double = 0
    Public cha_stopaj As Double = 0
    Public cha_savsandesfonu As Double = 0
    Public cha_vergisiz_fl As Long = 0
    Public cha_satici_kodu As String = ""
    Public cha_mustahsil_borsa As Double = 0
    Public cha_mustahsil_bagkur As Double = 0
    Public cha_mustahsil_diger As Double = 0
    Public cha_HalMSDF As Double = 0
    Public cha_HalHamaliye As Double = 0
    Public cha_HalStopaj As Double = 0
    Public cha_HalKomisyonu As Double = 0
    Public cha_StFonPntr As Byte = 0
    Public cha_pos_hareketi As Long = 0
    Public cha_vardiya_tarihi As Date = DateSerial(1900, 1, 1)
    Public cha_vardiya_no As Byte = 0
    Public cha_vardiya_evrak_ti As Byte = 0
    Public cha_HalRusum As Double = 0
    Public cha_HalNavlunTut As Double = 0
    Public cha_HalRehinFuture As Double = 0
    Public cha_HalKomisyon As Double = 0
    Public cha_Vade_Farki_Yuz As Double = 0
    Public cha_karsisrmrkkodu As String = ""
    Public cha_EXIMkodu As String = ""
    Public cha_HalRehinSandikmiktari As Double = 0
    Public cha_HalSandikVrMiktar As Double = 0
    Public cha_HalSandikTutari As Double = 0
    Public cha_HalSandikKDVTutari As Double = 0
    Public cha_HalrehinSandikTutari As Double = 0
    Public cha_Tevkifat_turu As Byte = 0
    Public cha_ticaret_turu As Byte = 0
    Public cha_otvtutari As Double = 0
    Public cha_otvvergisiz_fl As Long = 0
    Public cha_projekodu As String = ""
    Public cha_sozlesme_DBCno As Integer = 0
    Public cha_sozlesme_RECno As Long = 0
    Public cha_yat_tes_kodu As String = ""
    Public cha_ciro_cari_kodu As String = ""
    Public cha_oivergisiz_fl As Long = 0
    Public cha_meblag_ana_doviz_icin_gecersiz_fl As Byte = 0
    Public cha_meblag_alt_doviz_icin_gecersiz_fl As Byte = 0
    Public cha_meblag_orj_doviz_icin_gecersiz_fl As Byte = 0
    Public cha_ciroprim_DBCno As Integer = 0
    Public cha_ciroprim_RECno As Long = 0
    Public sFilter As String = ""

    ''' <summary>
    ''' Drops the table named by pTABLENAME if it exists, and does nothing if the connection is not
    ''' open or the table is absent. It runs the same existence check as the constructor, so the
    ''' DROP is only issued for a table the catalog reports.
    ''' </summary>
    Sub DropTable()
        'Static cha = Transfer Hareket
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim scm_Table As System.Data.SqlServerCe.SqlCeCommand
        Dim dta_Table As System.Data.SqlServerCe.SqlCeDataReader
        Dim bTableCreated As Boolean

        scm_Table = New System.Data.SqlServerCe.SqlCeCommand
        bTableCreated = False
        scm_Table.Connection = dbConnCE
        scm_Table.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TABLE_NAME"
        ' If() returns "" when pTABLENAME is Nothing, so the parameter always has a value; an
        ' empty name matches no table and nothing is dropped.
        scm_Table.Parameters.AddWithValue("@TABLE_NAME", If(pTABLENAME, ""))
        dta_Table = scm_Table.ExecuteReader()

        ' Only whether a row came back matters. The reader is closed and disposed before the DROP
        ' command is run on the same connection.
        If dta_Table.Read Then bTableCreated = True
        dta_Table.Close()
        dta_Table.Dispose()
        scm_Table.Dispose()

        If bTableCreated = True Then
            scm_Table = New System.Data.SqlServerCe.SqlCeCommand
            scm_Table.Connection = dbConnCE
            ' A table name cannot be passed as a SQL parameter, so it is joined into the text.
            ' This runs only after the lookup found the table, so DROP TABLE is never sent for a
            ' name the catalog did not list.
            scm_Table.CommandText = "DROP TABLE  " & pTABLENAME & " "
            scm_Table.ExecuteNonQuery()
            scm_Table.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Records the table name for DropTable and UploadToServerQuery, then, unless bNoControl is
    ''' True or the connection is closed, makes sure the table exists on dbConnCE. With the default
    ''' arguments the name is CARI_HESAP_HAREKETLERI.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False, Optional ByVal bDownloadSysObjects As Boolean = False, Optional ByVal sTABLENAME As String = "CARI_HESAP_HAREKETLERI")
        'Static cha = Transfer Hareket
        pTABLENAME = sTABLENAME
        ' pTABLENAME is set before this exit, so an instance made with bNoControl=True still
        ' builds queries against the given table, but no existence check or creation is done.
        If bNoControl = True Then Exit Sub
        ' A closed connection makes the constructor return quietly. The table is neither checked
        ' nor created, and no error is raised.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim scm_Table As System.Data.SqlServerCe.SqlCeCommand
        Dim dta_Table As System.Data.SqlServerCe.SqlCeDataReader
        Dim bTableCreated As Boolean

        scm_Table = New System.Data.SqlServerCe.SqlCeCommand
        bTableCreated = False
        scm_Table.Connection = dbConnCE
        scm_Table.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TABLE_NAME"
        ' This is the same INFORMATION_SCHEMA lookup as in DropTable. A Nothing name becomes ""
        ' and is treated as a table that does not exist.
        scm_Table.Parameters.AddWithValue("@TABLE_NAME", If(pTABLENAME, ""))
        dta_Table = scm_Table.ExecuteReader()

        ' The reader and command are disposed before CreateTable_Local runs, so that call starts
        ' with no open reader on dbConnCE.
        If dta_Table.Read Then bTableCreated = True
        dta_Table.Close()
        dta_Table.Dispose()
        scm_Table.Dispose()

        ' CreateTable_Local is called only when the catalog returned no row, so an existing table
        ' is left as it is, with its rows and columns.
        If bTableCreated = False Then CreateTable_Local()
    End Sub

    Public Function UploadToServerQuery() As String
        Dim Q As String
        ' Any runtime error while building the string, such as a conversion failure in CStr,
        ' CommaToPoint or SQLDateTime, jumps to HATA instead of reaching the caller.
        On Error GoTo HATA

        ' The result starts empty, so a failure before the final assignment still returns "".
        UploadToServerQuery = ""
        ' The column list and the VALUES list must stay in the same order, one for one, and
        ' cha_RECno is left out of both. A new field has to be added at matching positions in each
        ' list. Text values are quoted here, while numbers and SQLDateTime results are placed
        ' without quotes, exactly as returned.
        Q = "INSERT INTO  " & pTABLENAME & "  " & _
        "(cha_RECid_DBCno,cha_RECid_RECno,cha_SpecRecNo,cha_iptal,cha_fileid," & _
        "cha_hidden,cha_kilitli, cha_degisti,cha_CheckSum,cha_create_user,cha_create_date,cha_lastup_user,cha_lastup_date,cha_special1, " & _
        "cha_special2,cha_special3,cha_firmano,cha_subeno,cha_tarihi,cha_tip,cha_cinsi, " & _
        "cha_normal_Iade,cha_evrak_tip,cha_satir_no,cha_evrakno_seri,cha_evrakno_sira," & _
        "cha_belge_no,cha_belge_tarih, cha_cari_cins,cha_kod,cha_kasa_hizmet,cha_kasa_hizkod,cha_d_kurtar,cha_d_cins,cha_d_kur, " & _
        "cha_altd_kur,cha_grupno,cha_meblag,cha_vade,cha_fis_tarih,cha_fis_sirano,cha_ft_iskonto1, " & _
        "cha_ft_iskonto2,cha_ft_iskonto3,cha_ft_iskonto4,cha_ft_iskonto5,cha_ft_iskonto6," & _
        "cha_ft_masraf1,cha_ft_masraf2, " & _
        "cha_ft_masraf3,cha_ft_masraf4,cha_vergi1,cha_vergi2,cha_vergi3,cha_vergi4,cha_vergi5, " & _
        "cha_vergi6,cha_vergi7,cha_vergi8,cha_vergi9,cha_vergi10,cha_yuvarlama,cha_tpoz, " & _
        "cha_aciklama,cha_trefno,cha_sntck_poz,cha_karsidcinsi,cha_karsid_kur,cha_karsidgrupno,cha_srmrkkodu, " & _
        "cha_reftarihi,cha_odeme_arr1,cha_odeme_arr2,cha_odeme_arr3,cha_odeme_arr4,cha_odeme_arr5,cha_odeme_arr6, " & _
        "cha_odeme_arr7,cha_odeme_arr8,cha_miktari,cha_aratoplam,cha_vergipntr,cha_istisnakodu,cha_ver_tev_carpani, " & _
        "cha_stopaj,cha_savsandesfonu,cha_vergisiz_fl,cha_satici_kodu,cha_mustahsil_borsa,cha_mustahsil_bagkur,cha_mustahsil_diger, " & _
        "cha_HalMSDF,cha_HalHamaliye,cha_HalStopaj,cha_HalKomisyonu,cha_StFonPntr,cha_pos_hareketi,cha_vardiya_tarihi, " & _
        "cha_vardiya_no,cha_vardiya_evrak_ti,cha_HalRusum,cha_HalNavlunTut,cha_HalRehinFuture,cha_HalKomisyon,cha_Vade_Farki_Yuz, " & _
        "cha_karsisrmrkkodu,cha_EXIMkodu,cha_HalRehinSandikmiktari,cha_HalSandikVrMiktar,cha_HalSandikTutari,cha_HalSandikKDVTutari,cha_HalrehinSandikTutari, " & _
        "cha_Tevkifat_turu,cha_ticaret_turu,cha_otvtutari,cha_otvvergisiz_fl,cha_projekodu,cha_sozlesme_DBCno,cha_sozlesme_RECno, " & _
        "cha_yat_tes_kodu,cha_ciro_cari_kodu,cha_oivergisiz_fl,cha_meblag_ana_doviz_icin_gecersiz_fl,cha_meblag_alt_doviz_icin_gecersiz_fl,cha_meblag_orj_doviz_icin_gecersiz_fl,cha_ciroprim_DBCno, cha_ciroprim_RECno) VALUES (" & _
         CStr(cha_RECid_DBCno) & "," & _
         CStr(cha_RECid_RECno) & "," & _
         CStr(cha_SpecRecNo) & "," & _
         CStr(cha_iptal) & "," & _
         CStr(cha_fileid) & "," & _
         CStr(cha_hidden) & "," & _
         CStr(cha_kilitli) & "," & _
         CStr(cha_degisti) & "," & _
         CStr(cha_CheckSum) & "," & _
         CStr(glb_User_no) & ", GETDATE()," & CStr(glb_User_no) & ",GETDATE(),'" & _
         Replace(Trim(cha_special1), "'", " ") & "','" & _
         Replace(Trim(cha_special2), "'", " ") & "','" & _
         Replace(Trim(cha_special3), "'", " ") & "'," & _
         CStr(cha_firmano) & "," & _
         CStr(cha_subeno) & "," & _
         SQLDateTime(cha_tarihi) & "," & _
         CStr(cha_tip) & ", " & _
         CStr(cha_cinsi) & "," & _
         CStr(cha_normal_Iade) & "," & _
         CStr(cha_evrak_tip) & "," & _
         CStr(cha_satir_no) & ",'" & _
         Replace(Trim(cha_evrakno_seri), "'", " ") & "'," & _
         CStr(cha_evrakno_sira) & ",'" & _
         Replace(Trim(cha_belge_no), "'", " ") & "'," & _
         SQLDateTime(cha_belge_tarih) & "," & _
         CStr(cha_cari_cins) & ",'" & _
         Replace(Trim(cha_kod), "'", " ") & "', " & _
         CStr(cha_kasa_hizmet) & ",'" & _
         Replace(Trim(cha_kasa_hizkod), "'", " ") & "'," & _
         SQLDateTime(cha_d_kurtar) & "," & _
         CStr(cha_d_cins) & "," & _
         CommaToPoint(cha_d_kur) & "," & _
         CommaToPoint(cha_altd_kur) & "," & _
         CStr(cha_grupno) & "," & _
         CommaToPoint(cha_meblag) & "," & _
         CStr(cha_vade) & "," & _
         SQLDateTime(cha_fis_tarih) & ", " & _
         CStr(cha_fis_sirano) & "," & _
         CommaToPoint(cha_ft_iskonto1) & "," & _
         CommaToPoint(cha_ft_iskonto2) & "," & _
         CommaToPoint(cha_ft_iskonto3) & "," & _
         CommaToPoint(cha_ft_iskonto4) & "," & _
         CommaToPoint(cha_ft_iskonto5) & "," & _
         CommaToPoint(cha_ft_iskonto6) & "," & _
         CommaToPoint(cha_ft_masraf1) & "," & _
         CommaToPoint(cha_ft_masraf2) & "," & _
         CommaToPoint(cha_ft_masraf3) & ", " & _
         CommaToPoint(cha_ft_masraf4) & "," & _
         CommaToPoint(cha_vergi1) & "," & _
         CommaToPoint(cha_vergi2) & "," & _
         CommaToPoint(cha_vergi3) & "," & _
         CommaToPoint(cha_vergi4) & "," & _
         CommaToPoint(cha_vergi5) & "," & _
         CommaToPoint(cha_vergi6) & "," & _
         CommaToPoint(cha_vergi7) & "," & _
         CommaToPoint(cha_vergi8) & "," & _
         CommaToPoint(cha_vergi9) & ", " & _
         CommaToPoint(cha_vergi10) & "," & _
         CommaToPoint(cha_yuvarlama) & "," & _
         CStr(cha_tpoz) & ",'" & _
         Replace(Trim(cha_aciklama), "'", " ") & "','" & _
         Replace(Trim(cha_trefno), "'", " ") & "'," & _
         CStr(cha_sntck_poz) & "," & _
         CStr(cha_karsidcinsi) & "," & _
         CommaToPoint(cha_karsid_kur) & "," & _
         CStr(cha_karsidgrupno) & ",'" & _
         Replace(Trim(cha_srmrkkodu), "'", " ") & "', " & _
         SQLDateTime(cha_reftarihi) & "," & _
         CommaToPoint(cha_odeme_arr1) & "," & _
         CommaToPoint(cha_odeme_arr2) & "," & _
         CommaToPoint(cha_odeme_arr3) & "," & _
         CommaToPoint(cha_odeme_arr4) & "," & _
         CommaToPoint(cha_odeme_arr5) & "," & _
         CommaToPoint(cha_odeme_arr6) & "," & _
         CommaToPoint(cha_odeme_arr7) & "," & _
         CommaToPoint(cha_odeme_arr8) & "," & _
         CommaToPoint(cha_miktari) & ", " & _
         CommaToPoint(cha_aratoplam) & "," & _
         CStr(cha_vergipntr) & "," & _
         CStr(cha_istisnakodu) & "," & _
         CommaToPoint(cha_ver_tev_carpani) & "," & _
         CommaToPoint(cha_stopaj) & "," & _
         CommaToPoint(cha_savsandesfonu) & "," & _
         CStr(cha_vergisiz_fl) & ",'" & _
         Replace(Trim(cha_satici_kodu), "'", " ") & "'," & _
         CommaToPoint(cha_mustahsil_borsa) & "," & _
         CommaToPoint(cha_mustahsil_bagkur) & ", " & _
         CommaToPoint(cha_mustahsil_diger) & "," & _
         CommaToPoint(cha_HalMSDF) & "," & _
         CommaToPoint(cha_HalHamaliye) & "," & _
         CommaToPoint(cha_HalStopaj) & "," & _
         CommaToPoint(cha_HalKomisyonu) & "," & _
         CStr(cha_StFonPntr) & "," & _
         CStr(cha_pos_hareketi) & "," & _
         SQLDateTime(cha_vardiya_tarihi) & "," & _
         CStr(cha_vardiya_no) & "," & _
         CStr(cha_vardiya_evrak_ti) & ", " & _
         CommaToPoint(cha_HalRusum) & "," & _
         CommaToPoint(cha_HalNavlunTut) & "," & _
         CommaToPoint(cha_HalRehinFuture) & "," & _
         CommaToPoint(cha_HalKomisyon) & "," & _
         CommaToPoint(cha_Vade_Farki_Yuz) & ",'" & _
         Replace(Trim(cha_karsisrmrkkodu), "'", " ") & "','" & _
         Replace(Trim(cha_EXIMkodu), "'", " ") & "'," & _
         CommaToPoint(cha_HalRehinSandikmiktari) & "," & _
         CommaToPoint(cha_HalSandikVrMiktar) & "," & _
         CommaToPoint(cha_HalSandikTutari) & ", " & _
         CommaToPoint(cha_HalSandikKDVTutari) & "," & _
         CommaToPoint(cha_HalrehinSandikTutari) & "," & _
         CStr(cha_Tevkifat_turu) & "," & _
         CStr(cha_ticaret_turu) & "," & _
         CommaToPoint(cha_otvtutari) & "," & _
         CStr(cha_otvvergisiz_fl) & ",'" & _
         Replace(Trim(cha_projekodu), "'", " ") & "'," & _
         CStr(cha_sozlesme_DBCno) & "," & _
         CStr(cha_sozlesme_RECno) & ",'" & _
        Replace(Trim(cha_yat_tes_kodu), "'", " ") & "', '" & _
         Replace(Trim(cha_ciro_cari_kodu), "'", " ") & "'," & _
         CStr(cha_oivergisiz_fl) & "," & _
         CStr(cha_meblag_ana_doviz_icin_gecersiz_fl) & "," & _
         CStr(cha_meblag_alt_doviz_icin_gecersiz_fl) & "," & _
         CStr(cha_meblag_orj_doviz_icin_gecersiz_fl) & "," & _
         CStr(cha_ciroprim_DBCno) & "," & _
         CStr(cha_ciroprim_RECno) & " " & _
        ")" & vbNewLine

        ' The UPDATE matches the inserted row by @@IDENTITY, so it depends on the INSERT just
        ' before it in the same batch and on the same connection. Running the statements
        ' separately or in another order would update the wrong row or none.
        Q = Q & "UPDATE  " & pTABLENAME & "  SET cha_RECid_RECno=cha_RECno WHERE cha_RECno=@@IDENTITY" & vbNewLine
        ' Hands the new identity back to the caller through @cha_RECno once the row has been
        ' inserted and its cha_RECid_RECno set.
        Q = Q & "SELECT @cha_RECno=@@IDENTITY" & vbNewLine

        ' The result has three statements, each ending with vbNewLine.
        UploadToServerQuery = Q
        ' Without this exit, the function would fall through into HATA and show an error box even
        ' on success.
        Exit Function
HATA:
        ' Shows the error number and description in a modal box, so a caller on a background
        ' thread or in a loop stops here until the user closes it.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' Callers must treat "" as failure. Running an empty string would insert nothing and leave
        ' @cha_RECno unset.
        UploadToServerQuery = ""
    End Function


End Class
