' Keeps one row of PROFORMA_SIPARISLER as public fields and writes it to a local SQL Server
' Compact table over the shared connection dbConnCE. CreateTable_Local builds that table with a
' column for each field, plus an identity key MID. Insert_Local then writes the current field
' values as one new row. Callers fill the fields and then call Insert_Local, and the table must
' already exist by then. Option Strict Off lets the code assign Object values to typed fields
' without a cast, as Insert_Local does with the MAX reader value, and lets Insert_Local omit its
' return type.
Option Strict Off
Option Explicit On
Partial Public Class clsPROFORMA_SIPARISLER

    ''' <summary>
    ''' Row number kept apart from the identity column MID. Insert_Local treats 0 as "not yet
    ''' assigned" and replaces it with the table's highest pro_RECno plus one before writing the
    ''' row.
    ''' </summary>
    Public pro_RECno As Long  'int
    ''' <summary>
    ''' The two parts of this RECid pair are written as separate INT columns. Nothing in the shown
    ''' code joins them into one value.
    ''' </summary>
    Public pro_RECid_DBCno As Integer   'int
    Public pro_RECid_RECno As Long  'int
    Public pro_SpecRecNo As Long  'int
    ''' <summary>
    ''' Many of these Long and Integer fields are flags or counters stored in INT columns.
    ''' Insert_Local writes each one with CStr, so any whole number is inserted as it stands.
    ''' </summary>
    Public pro_iptal As Long  'int
    Public pro_fileid As Integer  'int
    Public pro_hidden As Long       'int
    Public pro_kilitli As Long      'int
    Public pro_degisti As Long      'int
    Public pro_checksum As Long     'int
    Public pro_create_user As Integer      'int
    ''' <summary>
    ''' Dates are formatted by SQLDateTime in Insert_Local, not by CStr. A field never set is still
    ''' Date's default value and is written as that value.
    ''' </summary>
    Public pro_create_date As Date   'datetime
    Public pro_lastup_user As Integer       'int
    Public pro_lastup_date As Date   'datetime
    ''' <summary>
    ''' String fields are trimmed and any apostrophe is changed to a space before insertion. Their
    ''' columns are nVARCHAR with lengths from 4 to 40, so a longer value can make the INSERT fail.
    ''' </summary>
    Public pro_special1 As String
    Public pro_special2 As String
    Public pro_special3 As String
    Public pro_firmano As Long     'int
    Public pro_subeno As Long         'int
    Public pro_tarihi As Date   'datetime
    Public pro_testarihi As Date   'datetime
    ''' <summary>
    ''' Byte fields such as this one go into INT columns and are written with CStr. Their range in
    ''' memory is 0 to 255, even though the column accepts more.
    ''' </summary>
    Public pro_tipi As Byte     'int
    Public pro_cinsi As Byte     'int
    Public pro_evrakno_seri As String
    Public pro_evrakno_sira As Long  'int
    Public pro_satirno As Long       'int
    Public pro_belge_no As String
    Public pro_belge_tarihi As Date   'datetime
    Public pro_saticikodu As String
    Public pro_mustkodu As String
    Public pro_stokkodu As String
    ''' <summary>
    ''' Double fields are passed through CommaToPoint rather than CStr when the INSERT text is
    ''' built, and they are stored in FLOAT columns.
    ''' </summary>
    Public pro_bfiyati As Double   'float
    Public pro_miktar As Double  'float
    Public pro_birim_pntr As Byte  'int
    Public pro_tesmiktari As Double  'float
    Public pro_tutari As Double  'float
    Public pro_iskonto1 As Double  'float
    Public pro_iskonto2 As Double  'float
    Public pro_iskonto3 As Double  'float
    Public pro_iskonto4 As Double  'float
    Public pro_iskonto5 As Double  'float
    Public pro_iskonto6 As Double  'float
    Public pro_masraf1 As Double  'float
    Public pro_masraf2 As Double  'float
    Public pro_masraf3 As Double  'float
    Public pro_masraf4 As Double  'float
    Public pro_vergipntr As Byte       'int
    Public pro_vergi As Double  'float
    Public pro_masrafvergipntr As Byte       'int
    Public pro_masrafvergi As Double  'float
    Public pro_opno As Long         'int
    Public pro_aciklama As String
    Public pro_depono As Long         'int
    Public pro_onaylayanKul_no As Integer     'int
    Public pro_vergisiz As Long         'int
    Public pro_kapat As Long         'int
    Public pro_cari_sormerk As String
    Public pro_stok_sormerk As String
    Public pro_dovizcinsi As Byte     'int
    Public pro_dovizkuru As Double  'float
    Public pro_altdovizkuru As Double  'float
    Public pro_adresno As Long         'int
    Public pro_teslimturu As String
    Public pro_cagrilabilir_fl As Long  'int
    Public pro_sipDbID As Integer
    Public pro_sipRecID As Long
    ''' <summary>
    ''' Ten Byte flags, each written to its own INT column in the same order 1 to 10 in both the
    ''' CREATE and the INSERT.
    ''' </summary>
    Public pro_isk_mas_1 As Byte
    Public pro_isk_mas_2 As Byte
    Public pro_isk_mas_3 As Byte
    Public pro_isk_mas_4 As Byte
    Public pro_isk_mas_5 As Byte
    Public pro_isk_mas_6 As Byte
    Public pro_isk_mas_7 As Byte
    Public pro_isk_mas_8 As Byte
    Public pro_isk_mas_9 As Byte
    Public pro_isk_mas_10 As Byte
    ''' <summary>
    ''' Ten Long values, written in order 1 to 10 after the pro_isk_mas_ group. Their positions in
    ''' the column list and the VALUES list must match one to one.
    ''' </summary>
    Public pro_sat_isk_mas1 As Long  'int
    Public pro_sat_isk_mas2 As Long  'int
    Public pro_sat_isk_mas3 As Long  'int
    Public pro_sat_isk_mas4 As Long  'int
    Public pro_sat_isk_mas5 As Long  'int
    Public pro_sat_isk_mas6 As Long  'int
    Public pro_sat_isk_mas7 As Long  'int
    Public pro_sat_isk_mas8 As Long  'int
    Public pro_sat_isk_mas9 As Long  'int
    Public pro_sat_isk_mas10 As Long  'int
    Public pro_aciklama2 As String
    Public pro_Exp_Imp_Kodu As String
    Public pro_karoani As Double  'float
    Public pro_durumu As Byte     'int
    Public pro_stalRecId_DBCno As Integer  'int
    Public pro_stalRecId_RECno As Long  'int
    Public pro_planlananmiktar As Double  'float
    Public pro_teklifRecId_DBCno As Integer  'int
    Public pro_teklifRecId_RECno As Long  'int
    Public pro_parti_kodu As String
    Public pro_lot_no As Long     'int
    Public pro_projekodu As String
    Public pro_fiyat_liste_no As Long     'int
    Public pro_Otv_Pntr As Byte    'int
    Public pro_Otv_Vergi As Double  'float
    Public pro_otvtutari As Double  'float
    Public pro_OtvVergisiz_Fl As Byte    'int
    Public pro_paket_kod As String
    ''' <summary>
    ''' Unlike the other columns, this one has no pro_ prefix. It is the last column in both the
    ''' table definition and the INSERT, and its default is 0.
    ''' </summary>
    Public bTransfer As Long 'int
    Public sFilter As String
    ''' <summary>
    ''' Runs one CREATE TABLE on dbConnCE and returns nothing useful: the function has no Return, so
    ''' its result is always Nothing. The table must not exist yet, or ExecuteNonQuery raises an
    ''' error and the call stops there.
    ''' </summary>
    Public Function CreateTable_Local() As Object
        Dim cmdCreateTable As New SqlServerCe.SqlCeCommand
        With cmdCreateTable
            ' The command uses the shared connection as it is found and never opens or closes it,
            ' so dbConnCE must already be open.
            .Connection = dbConnCE
            ' MID is an auto-numbered key that Insert_Local never writes. The pro_ columns follow
            ' the field order of the class. Numeric columns default to 0 and text columns to '',
            ' so a row inserted with fewer columns still gets values.
            .CommandText = "CREATE TABLE PROFORMA_SIPARISLER(MID INT IDENTITY(1,1) PRIMARY KEY " _
& ",pro_RECno INT DEFAULT 0 " _
& " ,pro_RECid_DBCno INT DEFAULT 0 " _
& ",pro_RECid_RECno INT DEFAULT 0 " _
& ",pro_SpecRecNo INT DEFAULT 0 " _
& ",pro_iptal INT DEFAULT 0 " _
& ",pro_fileid INT DEFAULT 0 " _
& ",pro_hidden INT DEFAULT 0 " _
& ",pro_kilitli INT DEFAULT 0 " _
& " ,pro_degisti INT DEFAULT 0 " _
& ",pro_checksum INT DEFAULT 0 " _
& ",pro_create_user INT DEFAULT 0 " _
& ",pro_create_date DATETIME DEFAULT 0 " _
& ",pro_lastup_user INT DEFAULT 0 " _
& ",pro_lastup_date DATETIME DEFAULT 0 " _
& ",pro_special1 nVARCHAR(4) " _
& " DEFAULT '' " _
& ",pro_special2 nVARCHAR(4) " _
& " DEFAULT ''," _
& "pro_special3 nVARCHAR(4) " _
& " DEFAULT '',pro_firmano INT DEFAULT 0 " _
& ",pro_subeno INT DEFAULT 0 " _
& ",pro_tarihi DATETIME DEFAULT 0 " _
& ",pro_testarihi DATETIME DEFAULT 0 " _
& ",pro_tipi INT DEFAULT 0 " _
& " ,pro_cinsi INT DEFAULT 0 " _
& ",pro_evrakno_seri nVARCHAR(4) " _
& " DEFAULT ''," _
& "pro_evrakno_sira INT DEFAULT 0 " _
& ",pro_satirno INT DEFAULT 0 " _
& ",pro_belge_no nVARCHAR(15) " _
& " DEFAULT ''," _
& "pro_belge_tarihi DATETIME DEFAULT 0 " _
& ",pro_saticikodu nVARCHAR(25) " _
& " DEFAULT '' " _
& ",pro_mustkodu nVARCHAR(25) " _
& " DEFAULT ''," _
& "pro_stokkodu nVARCHAR(25) " _
& " DEFAULT ''," _
& "pro_bfiyati FLOAT DEFAULT 0 " _
& ",pro_miktar FLOAT DEFAULT 0 " _
& ",pro_birim_pntr INT DEFAULT 0 " _
& ",pro_tesmiktari FLOAT DEFAULT 0 " _
& ",pro_tutari FLOAT DEFAULT 0 " _
& " ,pro_iskonto1 FLOAT DEFAULT 0 " _
& ",pro_iskonto2 FLOAT DEFAULT 0 " _
& ",pro_iskonto3 FLOAT DEFAULT 0 " _
& ",pro_iskonto4 FLOAT DEFAULT 0 " _
& ",pro_iskonto5 FLOAT DEFAULT 0 " _
& ",pro_iskonto6 FLOAT DEFAULT 0 " _
& ",pro_masraf1 FLOAT DEFAULT 0 " _
& " ,pro_masraf2 FLOAT DEFAULT 0 " _
& ",pro_masraf3 FLOAT DEFAULT 0 " _
& ",pro_masraf4 FLOAT DEFAULT 0 " _
& ",pro_vergipntr INT DEFAULT 0 " _
& ",pro_vergi FLOAT DEFAULT 0 " _
& ",pro_masrafvergipntr INT DEFAULT 0 " _
& ",pro_masrafvergi FLOAT DEFAULT 0 " _
& " ,pro_opno INT DEFAULT 0 " _
& ",pro_aciklama nVARCHAR(40) " _
& " DEFAULT ''," _
& "pro_depono INT DEFAULT 0 " _
& ",pro_onaylayanKul_no INT DEFAULT 0 " _
& ",pro_vergisiz INT DEFAULT 0 " _
& ",pro_kapat INT DEFAULT 0 " _
& ",pro_cari_sormerk nVARCHAR(25) " _
& " DEFAULT '' " _
& ",pro_stok_sormerk nVARCHAR(25) " _
& " DEFAULT '',pro_dovizcinsi INT DEFAULT 0 " _
& ",pro_dovizkuru FLOAT DEFAULT 0 " _
& ",pro_altdovizkuru FLOAT DEFAULT 0 " _
& ",pro_adresno INT DEFAULT 0 " _
& ",pro_teslimturu nVARCHAR(4) " _
& " DEFAULT '',pro_cagrilabilir_fl INT DEFAULT 0 " _
& " ,pro_sipDbID INT DEFAULT 0 " _
& ",pro_sipRecID INT DEFAULT 0 " _
& ",pro_isk_mas_1 INT DEFAULT 0 " _
& ",pro_isk_mas_2 INT DEFAULT 0 " _
& ",pro_isk_mas_3 INT DEFAULT 0 " _
& ",pro_isk_mas_4 INT DEFAULT 0 " _
& ",pro_isk_mas_5 INT DEFAULT 0 " _
& " ,pro_isk_mas_6 INT DEFAULT 0 " _
& ",pro_isk_mas_7 INT DEFAULT 0 " _
& ",pro_isk_mas_8 INT DEFAULT 0 " _
& ",pro_isk_mas_9 INT DEFAULT 0 " _
& ",pro_isk_mas_10 INT DEFAULT 0 " _
& ",pro_sat_isk_mas1 INT DEFAULT 0 " _
& ",pro_sat_isk_mas2 INT DEFAULT 0 " _
& " ,pro_sat_isk_mas3 INT DEFAULT 0 " _
& ",pro_sat_isk_mas4 INT DEFAULT 0 " _
& ",pro_sat_isk_mas5 INT DEFAULT 0 " _
& ",pro_sat_isk_mas6 INT DEFAULT 0 " _
& ",pro_sat_isk_mas7 INT DEFAULT 0 " _
& ",pro_sat_isk_mas8 INT DEFAULT 0 " _
& ",pro_sat_isk_mas9 INT DEFAULT 0 " _
& " ,pro_sat_isk_mas10 INT DEFAULT 0 " _
& ",pro_aciklama2 nVARCHAR(40) " _
& " DEFAULT ''," _
& "pro_Exp_Imp_Kodu nVARCHAR(25) " _
& " DEFAULT '',pro_karoani FLOAT DEFAULT 0 " _
& ",pro_durumu INT DEFAULT 0 " _
& ",pro_stalRecId_DBCno INT DEFAULT 0 " _
& ",pro_stalRecId_RECno INT DEFAULT 0 " _
& " ,pro_planlananmiktar FLOAT DEFAULT 0 " _
& ",pro_teklifRecId_DBCno INT DEFAULT 0 " _
& ",pro_teklifRecId_RECno INT DEFAULT 0 " _
& ",pro_parti_kodu nVARCHAR(25) " _
& " DEFAULT ''," _
& "pro_lot_no INT DEFAULT 0 " _
& ",pro_projekodu nVARCHAR(25) " _
& " DEFAULT ''," _
& "pro_fiyat_liste_no INT DEFAULT 0 " _
& " ,pro_Otv_Pntr INT DEFAULT 0 " _
& ",pro_Otv_Vergi FLOAT DEFAULT 0 " _
& ",pro_otvtutari FLOAT DEFAULT 0 " _
& ",pro_OtvVergisiz_Fl INT DEFAULT 0 " _
               & ",pro_paket_kod nVARCHAR(25) " _
               & " DEFAULT ''," _
               & "bTransfer INT DEFAULT 0)"
            ' Carries out the DDL. Nothing checks first whether PROFORMA_SIPARISLER is already
            ' there.
            .ExecuteNonQuery()
            ' Releases the command once the table exists. If ExecuteNonQuery throws, control
            ' leaves the function before this line runs.
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Builds a single INSERT as literal SQL text from every field and runs it on dbConnCE. Strings
    ''' go in quotes after Trim and apostrophe replacement, dates go through SQLDateTime, Doubles go
    ''' through CommaToPoint, and whole numbers go through CStr.
    ''' </summary>
    Public Function Insert_Local()
        ' cmdOku is only run when a row number has to be assigned, but it is disposed at the end
        ' in every case.
        Dim cmdInsert As New SqlServerCe.SqlCeCommand, cmdOku As New SqlServerCe.SqlCeCommand, dReader As SqlServerCe.SqlCeDataReader
        ' Zero is the signal to assign a row number. Any nonzero pro_RECno set by the caller is
        ' inserted unchanged, even if that number is already in the table.
        If pro_RECno = 0 Then
            With cmdOku
                .Connection = dbConnCE
                ' The 1=1 condition filters nothing, so MAX covers every row in the table.
                .CommandText = "SELECT MAX(pro_RECno) as MAXID FROM PROFORMA_SIPARISLER WHERE 1=1 "
                dReader = .ExecuteReader
                ' An empty table makes MAX return NULL, and the IsDBNull check then leaves
                ' pro_RECno at 0. Otherwise the Object value is converted to Long implicitly,
                ' which Option Strict Off allows.
                If dReader.Read = True Then If Not IsDBNull(dReader.Item("MAXID")) Then pro_RECno = dReader.Item("MAXID")
                dReader.Close()
                dReader.Dispose()
                .Dispose()
                ' Worked example: with a highest existing pro_RECno of 41, this gives 42. With an
                ' empty table it gives 0 + 1 = 1. The new value stays in the field after the call.
                pro_RECno = pro_RECno + 1
            End With
        End If
        With cmdInsert
            .Connection = dbConnCE
            ' The column list and the VALUES list below are matched only by position. Adding,
            ' removing or reordering a field means changing both lists here, the CREATE TABLE text
            ' and the field declarations, all in the same order.
            .CommandText = "INSERT INTO PROFORMA_SIPARISLER (pro_RECno, pro_RECid_DBCno,pro_RECid_RECno,pro_SpecRecNo,pro_iptal,pro_fileid,pro_hidden,pro_kilitli, " _
                          & "pro_degisti,pro_checksum,pro_create_user,pro_create_date,pro_lastup_user,pro_lastup_date,pro_special1, " _
                          & "pro_special2,pro_special3,pro_firmano,pro_subeno,pro_tarihi,pro_testarihi,pro_tipi, " _
                          & "pro_cinsi,pro_evrakno_seri,pro_evrakno_sira,pro_satirno,pro_belge_no,pro_belge_tarihi,pro_saticikodu, " _
                          & "pro_mustkodu,pro_stokkodu,pro_bfiyati,pro_miktar,pro_birim_pntr,pro_tesmiktari,pro_tutari, " _
                          & "pro_iskonto1,pro_iskonto2,pro_iskonto3,pro_iskonto4,pro_iskonto5,pro_iskonto6,pro_masraf1, " _
                          & "pro_masraf2,pro_masraf3,pro_masraf4,pro_vergipntr,pro_vergi,pro_masrafvergipntr,pro_masrafvergi, " _
                          & "pro_opno,pro_aciklama,pro_depono,pro_onaylayanKul_no,pro_vergisiz,pro_kapat,pro_cari_sormerk, " _
                          & "pro_stok_sormerk,pro_dovizcinsi,pro_dovizkuru,pro_altdovizkuru,pro_adresno,pro_teslimturu,pro_cagrilabilir_fl, " _
                          & "pro_sipDbID,pro_sipRecID,pro_isk_mas_1,pro_isk_mas_2,pro_isk_mas_3,pro_isk_mas_4,pro_isk_mas_5, " _
                          & "pro_isk_mas_6,pro_isk_mas_7,pro_isk_mas_8,pro_isk_mas_9,pro_isk_mas_10,pro_sat_isk_mas1,pro_sat_isk_mas2, " _
                          & "pro_sat_isk_mas3,pro_sat_isk_mas4,pro_sat_isk_mas5,pro_sat_isk_mas6,pro_sat_isk_mas7,pro_sat_isk_mas8,pro_sat_isk_mas9, " _
                          & "pro_sat_isk_mas10,pro_aciklama2,pro_Exp_Imp_Kodu,pro_karoani,pro_durumu,pro_stalRecId_DBCno,pro_stalRecId_RECno, " _
                          & "pro_planlananmiktar,pro_teklifRecId_DBCno,pro_teklifRecId_RECno,pro_parti_kodu,pro_lot_no,pro_projekodu,pro_fiyat_liste_no, " _
                          & "pro_Otv_Pntr,pro_Otv_Vergi,pro_otvtutari,pro_OtvVergisiz_Fl,pro_paket_kod,bTransfer) " _
         & "VALUES (" & CStr(pro_RECno) & ", " _
                    & CStr(pro_RECid_DBCno) & "," _
                    & CStr(pro_RECid_RECno) & "," _
                    & CStr(pro_SpecRecNo) & "," _
                    & CStr(pro_iptal) & "," _
                    & CStr(pro_fileid) & "," _
                    & CStr(pro_hidden) & "," _
                    & CStr(pro_kilitli) & ", " _
                    & CStr(pro_degisti) & "," _
                    & CStr(pro_checksum) & "," _
                    & CStr(pro_create_user) & "," _
                    & SQLDateTime(pro_create_date) & "," _
                    & CStr(pro_lastup_user) & "," _
                    & SQLDateTime(pro_lastup_date) & ",'" _
                    & Replace(Trim(pro_special1), "'", " ") & "', '" _
                    & Replace(Trim(pro_special2), "'", " ") & "','" _
                    & Replace(Trim(pro_special3), "'", " ") & "'," _
                    & CStr(pro_firmano) & "," _
                    & CStr(pro_subeno) & "," _
                    & SQLDateTime(pro_tarihi) & "," _
                    & SQLDateTime(pro_testarihi) & "," _
                    & CStr(pro_tipi) & ", " _
                    & CStr(pro_cinsi) & ",'" _
                    & Replace(Trim(pro_evrakno_seri), "'", " ") & "'," _
                    & CStr(pro_evrakno_sira) & "," _
                    & CStr(pro_satirno) & ",'" _
                    & Replace(Trim(pro_belge_no), "'", " ") & "'," _
                    & SQLDateTime(pro_belge_tarihi) & ",'" _
                    & Replace(Trim(pro_saticikodu), "'", " ") & "', '" _
                    & Replace(Trim(pro_mustkodu), "'", " ") & "','" _
                    & Replace(Trim(pro_stokkodu), "'", " ") & "'," _
                    & CommaToPoint(pro_bfiyati) & "," _
                    & CommaToPoint(pro_miktar) & "," _
                    & CStr(pro_birim_pntr) & "," _
                    & CommaToPoint(pro_tesmiktari) & "," _
                    & CommaToPoint(pro_tutari) & ", " _
                    & CommaToPoint(pro_iskonto1) & "," _
                    & CommaToPoint(pro_iskonto2) & "," _
                    & CommaToPoint(pro_iskonto3) & "," _
                    & CommaToPoint(pro_iskonto4) & "," _
                    & CommaToPoint(pro_iskonto5) & "," _
                    & CommaToPoint(pro_iskonto6) & "," _
                    & CommaToPoint(pro_masraf1) & ", " _
                    & CommaToPoint(pro_masraf2) & "," _
                    & CommaToPoint(pro_masraf3) & "," _
                    & CommaToPoint(pro_masraf4) & "," _
                    & CStr(pro_vergipntr) & "," _
                    & CommaToPoint(pro_vergi) & "," _
                    & CStr(pro_masrafvergipntr) & "," _
                    & CommaToPoint(pro_masrafvergi) & ", " _
                    & CStr(pro_opno) & ",'" _
                    & Replace(Trim(pro_aciklama), "'", " ") & "'," _
                    & CStr(pro_depono) & "," _
                    & CStr(pro_onaylayanKul_no) & "," _
                    & CStr(pro_vergisiz) & "," _
                    & CStr(pro_kapat) & ",'" _
                    & Replace(Trim(pro_cari_sormerk), "'", " ") & "', '" _
                    & Replace(Trim(pro_stok_sormerk), "'", " ") & "'," _
                    & CStr(pro_dovizcinsi) & "," _
                    & CommaToPoint(pro_dovizkuru) & "," _
                    & CommaToPoint(pro_altdovizkuru) & "," _
                    & CStr(pro_adresno) & ",'" _
                    & Replace(Trim(pro_teslimturu), "'", " ") & "'," _
                    & CStr(pro_cagrilabilir_fl) & ", " _
                    & CStr(pro_sipDbID) & "," _
                    & CStr(pro_sipRecID) & "," _
                    & CStr(pro_isk_mas_1) & "," _
                    & CStr(pro_isk_mas_2) & "," _
                    & CStr(pro_isk_mas_3) & "," _
                    & CStr(pro_isk_mas_4) & "," _
                    & CStr(pro_isk_mas_5) & ", " _
                    & CStr(pro_isk_mas_6) & "," _
                    & CStr(pro_isk_mas_7) & "," _
                    & CStr(pro_isk_mas_8) & "," _
                    & CStr(pro_isk_mas_9) & "," _
                    & CStr(pro_isk_mas_10) & "," _
                    & CStr(pro_sat_isk_mas1) & "," _
                    & CStr(pro_sat_isk_mas2) & ", " _
                    & CStr(pro_sat_isk_mas3) & "," _
                    & CStr(pro_sat_isk_mas4) & "," _
                    & CStr(pro_sat_isk_mas5) & "," _
                    & CStr(pro_sat_isk_mas6) & "," _
                    & CStr(pro_sat_isk_mas7) & "," _
                    & CStr(pro_sat_isk_mas8) & "," _
                    & CStr(pro_sat_isk_mas9) & ", " _
                    & CStr(pro_sat_isk_mas10) & ",'" _
                    & Replace(Trim(pro_aciklama2), "'", " ") & "','" _
                    & Replace(Trim(pro_Exp_Imp_Kodu), "'", " ") & "'," _
                    & CommaToPoint(pro_karoani) & "," _
                    & CStr(pro_durumu) & "," _
                    & CStr(pro_stalRecId_DBCno) & "," _
                    & CStr(pro_stalRecId_RECno) & ", " _
                    & CommaToPoint(pro_planlananmiktar) & "," _
                    & CStr(pro_teklifRecId_DBCno) & "," _
                    & CStr(pro_teklifRecId_RECno) & ",'" _
                    & Replace(Trim(pro_parti_kodu), "'", " ") & "'," _
                    & CStr(pro_lot_no) & ",'" _
                    & Replace(Trim(pro_projekodu), "'", " ") & "'," _
                    & CStr(pro_fiyat_liste_no) & ", " _
                    & CStr(pro_Otv_Pntr) & "," _
                    & CommaToPoint(pro_Otv_Vergi) & "," _
                    & CommaToPoint(pro_otvtutari) & "," _
                    & CStr(pro_OtvVergisiz_Fl) & ",'" _
               & Replace(Trim(pro_paket_kod), "'", " ") & "'," _
               & CStr(bTransfer) & ")"
            ' The Finally block disposes both commands whether or not the INSERT succeeds. Any
            ' error from ExecuteNonQuery, such as a string longer than its column, still reaches
            ' the caller.
            Try
                .ExecuteNonQuery()
            Finally
                ' Insert_Local has no Return either, so its result is always Nothing. Success is
                ' shown only by the absence of an exception.
                .Dispose()
                ' cmdOku may already have been disposed inside the pro_RECno = 0 branch. If that
                ' branch did not run, the command was never used and is only released here.
                cmdOku.Dispose()
            End Try
        End With
    End Function
End Class
