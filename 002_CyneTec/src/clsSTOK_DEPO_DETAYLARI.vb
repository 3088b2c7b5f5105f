#Region " Imports "

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows.Forms

#End Region

''' <summary>
''' Holds one row of STOK_DEPO_DETAYLARI in public fields and moves it between the local SQL Server
''' Compact database (modMain.dbConnCE) and the remote SQL Server (modMain.dbConn). Every method
''' reads or writes the instance's own fields, so a caller sets sdp_RECno, or all fields, before
''' calling a select, insert, update, delete or upload method. Download_All_FromServer streams
''' server rows through those same fields and passes each one to Insert_Local or Update_Local, so
''' the instance ends up holding the last row read. The constructor creates the local table when it
''' is missing. All SQL is built by string concatenation, with apostrophes in text fields turned
''' into spaces.
''' </summary>
Public Class clsSTOK_DEPO_DETAYLARI
    Implements IDisposable

#Region " Database Field Definitions "

    ''' <summary>
    ''' Row key that every SELECT, UPDATE and DELETE here filters on. Zero marks a row not yet
    ''' saved: Insert_Local then assigns the local MAX+1, and the upload methods insert a row and
    ''' read back the server's identity value.
    ''' </summary>
    Public sdp_RECno As Long
    Public sdp_RECid_DBCno As Integer
    ''' <summary>
    ''' When a row is inserted on the server, a follow-up UPDATE sets this column equal to the new
    ''' sdp_RECno. Every other path copies it unchanged.
    ''' </summary>
    Public sdp_RECid_RECno As Long
    Public sdp_SpecRECno As Long
    Public sdp_iptal As Long
    Public sdp_fileid As Integer
    Public sdp_hidden As Long
    Public sdp_kilitli As Long
    Public sdp_degisti As Long
    Public sdp_checksum As Long
    Public sdp_create_user As Integer
    ''' <summary>
    ''' Defaults to 1 January 1900, the same value substituted when a read returns NULL. Server
    ''' inserts ignore it and write GETDATE() instead.
    ''' </summary>
    Public sdp_create_date As DateTime
    Public sdp_lastup_user As Integer
    ''' <summary>
    ''' The largest local value is the starting point of the incremental download. Server inserts
    ''' and updates replace it with the server's GETDATE().
    ''' </summary>
    Public sdp_lastup_date As DateTime
    ''' <summary>
    ''' The three special fields are nVARCHAR(4) columns in the local table. They are trimmed and
    ''' have apostrophes replaced on every write.
    ''' </summary>
    Public sdp_special1 As String
    Public sdp_special2 As String
    Public sdp_special3 As String
    ''' <summary>
    ''' nVARCHAR(25) in the local table. Text columns are always written trimmed, with each
    ''' apostrophe turned into a space.
    ''' </summary>
    Public sdp_depo_kod As String
    Public sdp_depo_no As Long
    Public sdp_kar_orani As Double
    Public sdp_min_stok As Double
    Public sdp_sip_stok As Double
    Public sdp_max_stok As Double
    ''' <summary>
    ''' Byte fields are stored in INT columns locally. Reads convert them back with CByte, so a
    ''' stored value outside 0..255 makes the read throw an overflow error.
    ''' </summary>
    Public sdp_ver_sipbirimpntr As Byte
    Public sdp_al_sipbirimpntr As Byte
    Public sdp_sipsure As Integer
    Public sdp_yerkodu As String
    Public sdp_satisdursun As Byte
    Public sdp_sipdursun As Byte
    Public sdp_malkabuldursun As Byte
    ''' <summary>
    ''' The seven numbered MalKabulGun values are read and written one by one in the same order by
    ''' every statement below. Adding or removing one means editing the CREATE, INSERT, UPDATE and
    ''' SELECT text plus every assignment block.
    ''' </summary>
    Public sdp_MalKabulGun1 As Long
    Public sdp_MalKabulGun2 As Long
    Public sdp_MalKabulGun3 As Long
    Public sdp_MalKabulGun4 As Long
    Public sdp_MalKabulGun5 As Long
    Public sdp_MalKabulGun6 As Long
    Public sdp_MalKabulGun7 As Long
    ''' <summary>
    ''' The seven numbered siparisGun values follow the same pattern as the MalKabulGun group, each
    ''' repeated in every statement and assignment block.
    ''' </summary>
    Public sdp_siparisGun1 As Long
    Public sdp_siparisGun2 As Long
    Public sdp_siparisGun3 As Long
    Public sdp_siparisGun4 As Long
    Public sdp_siparisGun5 As Long
    Public sdp_siparisGun6 As Long
    Public sdp_siparisGun7 As Long
    Public sdp_IskontoYapilamaz As Long
    Public sdp_Tasfiyede_Fl As Long
    Public sdp_Pasif_fl As Long
    Public sdp_sat_cari_kod As String
    ''' <summary>
    ''' Double values are spliced into SQL through modMain.CommaToPoint, as are the other Double
    ''' fields.
    ''' </summary>
    Public sdpKasaIskontoOrani As Double
    Public sdpKasaIskontoTutari As Double
    ''' <summary>
    ''' Exists only in the local table: no server query reads or writes it, and the download loop
    ''' never sets it. Insert_Local and Update_Local therefore write whatever value the instance
    ''' already holds, which is 0 for a fresh instance.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' SQL fragment appended directly after "WHERE 1=1 " in the download queries, so it must be
    ''' empty or begin with AND. Download_All_FromServer appends to it and never clears it, so it
    ''' keeps growing across calls on the same instance. Only the constructor resets it to "".
    ''' </summary>
    Public sFilter As String

#End Region

#Region " Database Function Definitions "

    ''' <summary>
    ''' Creates the local table with an identity column MID as primary key. sdp_RECno is a plain INT
    ''' with no uniqueness constraint, so key uniqueness rests on Insert_Local and on the keys
    ''' downloaded from the server. Long and Byte fields map to INT, and Double fields map to FLOAT.
    ''' The statement throws if the table already exists, which is why the constructor checks
    ''' INFORMATION_SCHEMA before calling it.
    ''' </summary>
    Public Function CreateTable_Local() As Object
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = modMain.dbConnCE
            .CommandText = "CREATE TABLE STOK_DEPO_DETAYLARI(MID INT IDENTITY(1,1) PRIMARY KEY ,sdp_RECno INT DEFAULT 0  ,sdp_RECid_DBCno INT DEFAULT 0 ,sdp_RECid_RECno INT DEFAULT 0 ,sdp_SpecRECno INT DEFAULT 0 ,sdp_iptal INT DEFAULT 0 ,sdp_fileid INT DEFAULT 0 ,sdp_hidden INT DEFAULT 0 ,sdp_kilitli INT DEFAULT 0  ,sdp_degisti INT DEFAULT 0 ,sdp_checksum INT DEFAULT 0 ,sdp_create_user INT DEFAULT 0 ,sdp_create_date DATETIME DEFAULT 0 ,sdp_lastup_user INT DEFAULT 0 ,sdp_lastup_date DATETIME DEFAULT 0 ,sdp_special1 nVARCHAR(4)  DEFAULT '' ,sdp_special2 nVARCHAR(4)  DEFAULT '',sdp_special3 nVARCHAR(4)  DEFAULT '',sdp_depo_kod nVARCHAR(25)  DEFAULT '',sdp_depo_no INT DEFAULT 0 ,sdp_kar_orani FLOAT DEFAULT 0 ,sdp_min_stok FLOAT DEFAULT 0 ,sdp_sip_stok FLOAT DEFAULT 0  ,sdp_max_stok FLOAT DEFAULT 0 ,sdp_ver_sipbirimpntr INT DEFAULT 0 ,sdp_al_sipbirimpntr INT DEFAULT 0 ,sdp_sipsure INT DEFAULT 0 ,sdp_yerkodu nVARCHAR(10)  DEFAULT '',sdp_satisdursun INT DEFAULT 0 ,sdp_sipdursun INT DEFAULT 0  ,sdp_malkabuldursun INT DEFAULT 0 ,sdp_MalKabulGun1 INT DEFAULT 0 ,sdp_MalKabulGun2 INT DEFAULT 0 ,sdp_MalKabulGun3 INT DEFAULT 0 ,sdp_MalKabulGun4 INT DEFAULT 0 ,sdp_MalKabulGun5 INT DEFAULT 0 ,sdp_MalKabulGun6 INT DEFAULT 0  ,sdp_MalKabulGun7 INT DEFAULT 0 ,sdp_siparisGun1 INT DEFAULT 0 ,sdp_siparisGun2 INT DEFAULT 0 ,sdp_siparisGun3 INT DEFAULT 0 ,sdp_siparisGun4 INT DEFAULT 0 ,sdp_siparisGun5 INT DEFAULT 0 ,sdp_siparisGun6 INT DEFAULT 0  ,sdp_siparisGun7 INT DEFAULT 0 ,sdp_IskontoYapilamaz INT DEFAULT 0 ,sdp_Tasfiyede_Fl INT DEFAULT 0 ,sdp_Pasif_fl INT DEFAULT 0 ,sdp_sat_cari_kod nVARCHAR(25)  DEFAULT '',sdpKasaIskontoOrani FLOAT DEFAULT 0 ,sdpKasaIskontoTutari FLOAT DEFAULT 0  ,bTransfer INT DEFAULT 0)"
            ' There is no connection-state check here. ExecuteNonQuery throws when dbConnCE is not
            ' open.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Writes the instance as a new local row, including bTransfer. If sdp_RECno is 0, it first
    ''' derives a key from the local table and stores it back in the field, so the caller sees the
    ''' key that was used.
    ''' </summary>
    Public Function Insert_Local() As Object
        Dim cmd As New SqlCeCommand
        Dim cmdMax As New SqlCeCommand
        Dim rdr As SqlCeDataReader

        ' Worked example: with local keys 1 through 41, MAXID is 41 and the new row gets 42. On an
        ' empty table MAX returns NULL, so the field stays 0 and becomes 1. A non-zero key, such
        ' as one downloaded from the server, is kept as is.
        If sdp_RECno = 0 Then
            cmdMax.Connection = modMain.dbConnCE
            cmdMax.CommandText = "SELECT MAX(sdp_RECno) as MAXID FROM STOK_DEPO_DETAYLARI WHERE 1=1 "
            rdr = cmdMax.ExecuteReader()
            ' The IsDBNull test is needed because MAX over zero rows yields NULL, and CLng of
            ' DBNull would throw.
            If rdr.Read() AndAlso Not IsDBNull(rdr("MAXID")) Then sdp_RECno = CLng(rdr("MAXID"))
            rdr.Close()
            rdr.Dispose()
            cmdMax.Dispose()
            sdp_RECno += 1
        End If

        With cmd
            .Connection = modMain.dbConnCE
            ' The column list and the value list must stay in the same order. Numbers are
            ' concatenated as text, dates go through modMain.SQLDateTime, and Doubles go through
            ' modMain.CommaToPoint. Strings are trimmed and each apostrophe becomes a space so the
            ' quoted literal stays closed; for example, " A'B " is stored as "A B".
            .CommandText = "INSERT INTO STOK_DEPO_DETAYLARI (sdp_RECno, sdp_RECid_DBCno,sdp_RECid_RECno,sdp_SpecRECno,sdp_iptal,sdp_fileid,sdp_hidden,sdp_kilitli, sdp_degisti,sdp_checksum,sdp_create_user,sdp_create_date,sdp_lastup_user,sdp_lastup_date,sdp_special1, sdp_special2,sdp_special3,sdp_depo_kod,sdp_depo_no,sdp_kar_orani,sdp_min_stok,sdp_sip_stok, sdp_max_stok,sdp_ver_sipbirimpntr,sdp_al_sipbirimpntr,sdp_sipsure,sdp_yerkodu,sdp_satisdursun,sdp_sipdursun, sdp_malkabuldursun,sdp_MalKabulGun1,sdp_MalKabulGun2,sdp_MalKabulGun3,sdp_MalKabulGun4,sdp_MalKabulGun5,sdp_MalKabulGun6, sdp_MalKabulGun7,sdp_siparisGun1,sdp_siparisGun2,sdp_siparisGun3,sdp_siparisGun4,sdp_siparisGun5,sdp_siparisGun6, sdp_siparisGun7,sdp_IskontoYapilamaz,sdp_Tasfiyede_Fl,sdp_Pasif_fl,sdp_sat_cari_kod,sdpKasaIskontoOrani,sdpKasaIskontoTutari ,bTransfer) VALUES (" & _
                sdp_RECno & ", " & sdp_RECid_DBCno & "," & sdp_RECid_RECno & "," & sdp_SpecRECno & "," & _
                sdp_iptal & "," & sdp_fileid & "," & sdp_hidden & "," & sdp_kilitli & ", " & _
                sdp_degisti & "," & sdp_checksum & "," & sdp_create_user & "," & modMain.SQLDateTime(sdp_create_date) & "," & _
                sdp_lastup_user & "," & modMain.SQLDateTime(sdp_lastup_date) & ",'" & _
                Replace(Trim(sdp_special1), "'", " ") & "', '" & Replace(Trim(sdp_special2), "'", " ") & "','" & _
                Replace(Trim(sdp_special3), "'", " ") & "','" & Replace(Trim(sdp_depo_kod), "'", " ") & "'," & _
                sdp_depo_no & "," & modMain.CommaToPoint(sdp_kar_orani) & "," & modMain.CommaToPoint(sdp_min_stok) & "," & _
                modMain.CommaToPoint(sdp_sip_stok) & ", " & modMain.CommaToPoint(sdp_max_stok) & "," & _
                sdp_ver_sipbirimpntr & "," & sdp_al_sipbirimpntr & "," & sdp_sipsure & ",'" & _
                Replace(Trim(sdp_yerkodu), "'", " ") & "'," & sdp_satisdursun & "," & sdp_sipdursun & ", " & _
                sdp_malkabuldursun & "," & sdp_MalKabulGun1 & "," & sdp_MalKabulGun2 & "," & sdp_MalKabulGun3 & "," & _
                sdp_MalKabulGun4 & "," & sdp_MalKabulGun5 & "," & sdp_MalKabulGun6 & ", " & _
                sdp_MalKabulGun7 & "," & sdp_siparisGun1 & "," & sdp_siparisGun2 & "," & sdp_siparisGun3 & "," & _
                sdp_siparisGun4 & "," & sdp_siparisGun5 & "," & sdp_siparisGun6 & ", " & _
                sdp_siparisGun7 & "," & sdp_IskontoYapilamaz & "," & sdp_Tasfiyede_Fl & "," & sdp_Pasif_fl & ",'" & _
                Replace(Trim(sdp_sat_cari_kod), "'", " ") & "'," & modMain.CommaToPoint(sdpKasaIskontoOrani) & "," & _
                modMain.CommaToPoint(sdpKasaIskontoTutari) & " ," & bTransfer & ")"
            ' Any failure, such as a closed connection or a value too large for an INT column,
            ' surfaces as an exception to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the local row whose sdp_RECno equals the field, including
    ''' sdp_RECno itself (with its own value) and bTransfer. If no row has that key, nothing changes
    ''' and no error is raised. If several local rows share the key, all of them are overwritten,
    ''' because only MID is unique.
    ''' </summary>
    Public Function Update_Local() As Object
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = modMain.dbConnCE
            .CommandText = "UPDATE STOK_DEPO_DETAYLARI SET sdp_RECno = " & sdp_RECno & _
                ",sdp_RECid_DBCno = " & sdp_RECid_DBCno & _
                ",sdp_RECid_RECno = " & sdp_RECid_RECno & _
                ",sdp_SpecRECno = " & sdp_SpecRECno & _
                ",sdp_iptal = " & sdp_iptal & _
                ",sdp_fileid = " & sdp_fileid & _
                ",sdp_hidden = " & sdp_hidden & _
                ",sdp_kilitli = " & sdp_kilitli & _
                ",sdp_degisti = " & sdp_degisti & _
                ",sdp_checksum = " & sdp_checksum & _
                ",sdp_create_user = " & sdp_create_user & _
                ",sdp_create_date = " & modMain.SQLDateTime(sdp_create_date) & _
                ",sdp_lastup_user = " & sdp_lastup_user & _
                ",sdp_lastup_date = " & modMain.SQLDateTime(sdp_lastup_date) & _
                ",sdp_special1 = '" & Replace(Trim(sdp_special1), "'", " ") & _
                "',sdp_special2 = '" & Replace(Trim(sdp_special2), "'", " ") & _
                "',sdp_special3 = '" & Replace(Trim(sdp_special3), "'", " ") & _
                "',sdp_depo_kod = '" & Replace(Trim(sdp_depo_kod), "'", " ") & _
                "',sdp_depo_no = " & sdp_depo_no & _
                ",sdp_kar_orani = " & modMain.CommaToPoint(sdp_kar_orani) & _
                ",sdp_min_stok = " & modMain.CommaToPoint(sdp_min_stok) & _
                ",sdp_sip_stok = " & modMain.CommaToPoint(sdp_sip_stok) & _
                ",sdp_max_stok = " & modMain.CommaToPoint(sdp_max_stok) & _
                ",sdp_ver_sipbirimpntr = " & sdp_ver_sipbirimpntr & _
                ",sdp_al_sipbirimpntr = " & sdp_al_sipbirimpntr & _
                ",sdp_sipsure = " & sdp_sipsure & _
                ",sdp_yerkodu = '" & Replace(Trim(sdp_yerkodu), "'", " ") & _
                "',sdp_satisdursun = " & sdp_satisdursun & _
                ",sdp_sipdursun = " & sdp_sipdursun & _
                ",sdp_malkabuldursun = " & sdp_malkabuldursun & _
                ",sdp_MalKabulGun1 = " & sdp_MalKabulGun1 & _
                ",sdp_MalKabulGun2 = " & sdp_MalKabulGun2 & _
                ",sdp_MalKabulGun3 = " & sdp_MalKabulGun3 & _
                ",sdp_MalKabulGun4 = " & sdp_MalKabulGun4 & _
                ",sdp_MalKabulGun5 = " & sdp_MalKabulGun5 & _
                ",sdp_MalKabulGun6 = " & sdp_MalKabulGun6 & _
                ",sdp_MalKabulGun7 = " & sdp_MalKabulGun7 & _
                ",sdp_siparisGun1 = " & sdp_siparisGun1 & _
                ",sdp_siparisGun2 = " & sdp_siparisGun2 & _
                ",sdp_siparisGun3 = " & sdp_siparisGun3 & _
                ",sdp_siparisGun4 = " & sdp_siparisGun4 & _
                ",sdp_siparisGun5 = " & sdp_siparisGun5 & _
                ",sdp_siparisGun6 = " & sdp_siparisGun6 & _
                ",sdp_siparisGun7 = " & sdp_siparisGun7 & _
                ",sdp_IskontoYapilamaz = " & sdp_IskontoYapilamaz & _
                ",sdp_Tasfiyede_Fl = " & sdp_Tasfiyede_Fl & _
                ",sdp_Pasif_fl = " & sdp_Pasif_fl & _
                ",sdp_sat_cari_kod = '" & Replace(Trim(sdp_sat_cari_kod), "'", " ") & _
                "',sdpKasaIskontoOrani = " & modMain.CommaToPoint(sdpKasaIskontoOrani) & _
                ",sdpKasaIskontoTutari = " & modMain.CommaToPoint(sdpKasaIskontoTutari) & _
                " ,bTransfer = " & bTransfer & _
                " WHERE sdp_RECno = " & sdp_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with the field's sdp_RECno. The fields are left unchanged, so a
    ''' later Insert_Local would re-add the row under the same key.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = modMain.dbConnCE
            .CommandText = "DELETE FROM STOK_DEPO_DETAYLARI WHERE sdp_RECno = " & sdp_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row matching the field's sdp_RECno into the fields. It returns True whether
    ''' or not a row was found. When none matches, the fields keep their previous values, so the
    ''' result alone does not tell the caller that the row is missing.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader

        ' When dbConnCE is not open the function exits before querying and returns its default
        ' value, False.
        If modMain.dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        cmd.Connection = modMain.dbConnCE
        cmd.CommandText = "SELECT * FROM STOK_DEPO_DETAYLARI WHERE sdp_RECno = " & sdp_RECno
        rdr = cmd.ExecuteReader()
        ' Only the first matching row is read, even if duplicates of the key exist.
        If rdr.Read() Then
            ' modUtility.IfDBNull supplies 0, "" or 1900-01-01 in place of NULL, matching the
            ' constructor's defaults.
            sdp_RECno = CLng(modUtility.IfDBNull(rdr("sdp_RECno"), 0))
            sdp_RECid_DBCno = CInt(modUtility.IfDBNull(rdr("sdp_RECid_DBCno"), 0))
            sdp_RECid_RECno = CLng(modUtility.IfDBNull(rdr("sdp_RECid_RECno"), 0))
            sdp_SpecRECno = CLng(modUtility.IfDBNull(rdr("sdp_SpecRECno"), 0))
            sdp_iptal = CLng(modUtility.IfDBNull(rdr("sdp_iptal"), 0))
            sdp_fileid = CInt(modUtility.IfDBNull(rdr("sdp_fileid"), 0))
            sdp_hidden = CLng(modUtility.IfDBNull(rdr("sdp_hidden"), 0))
            sdp_kilitli = CLng(modUtility.IfDBNull(rdr("sdp_kilitli"), 0))
            sdp_degisti = CLng(modUtility.IfDBNull(rdr("sdp_degisti"), 0))
            sdp_checksum = CLng(modUtility.IfDBNull(rdr("sdp_checksum"), 0))
            sdp_create_user = CInt(modUtility.IfDBNull(rdr("sdp_create_user"), 0))
            sdp_create_date = CDate(modUtility.IfDBNull(rdr("sdp_create_date"), DateSerial(1900, 1, 1)))
            sdp_lastup_user = CInt(modUtility.IfDBNull(rdr("sdp_lastup_user"), 0))
            sdp_lastup_date = CDate(modUtility.IfDBNull(rdr("sdp_lastup_date"), DateSerial(1900, 1, 1)))
            sdp_special1 = CStr(modUtility.IfDBNull(rdr("sdp_special1"), ""))
            sdp_special2 = CStr(modUtility.IfDBNull(rdr("sdp_special2"), ""))
            sdp_special3 = CStr(modUtility.IfDBNull(rdr("sdp_special3"), ""))
            sdp_depo_kod = CStr(modUtility.IfDBNull(rdr("sdp_depo_kod"), ""))
            sdp_depo_no = CLng(modUtility.IfDBNull(rdr("sdp_depo_no"), 0))
            sdp_kar_orani = CDbl(modUtility.IfDBNull(rdr("sdp_kar_orani"), 0))
            sdp_min_stok = CDbl(modUtility.IfDBNull(rdr("sdp_min_stok"), 0))
            sdp_sip_stok = CDbl(modUtility.IfDBNull(rdr("sdp_sip_stok"), 0))
            sdp_max_stok = CDbl(modUtility.IfDBNull(rdr("sdp_max_stok"), 0))
            sdp_ver_sipbirimpntr = CByte(modUtility.IfDBNull(rdr("sdp_ver_sipbirimpntr"), 0))
            sdp_al_sipbirimpntr = CByte(modUtility.IfDBNull(rdr("sdp_al_sipbirimpntr"), 0))
            sdp_sipsure = CInt(modUtility.IfDBNull(rdr("sdp_sipsure"), 0))
            sdp_yerkodu = CStr(modUtility.IfDBNull(rdr("sdp_yerkodu"), ""))
            sdp_satisdursun = CByte(modUtility.IfDBNull(rdr("sdp_satisdursun"), 0))
            sdp_sipdursun = CByte(modUtility.IfDBNull(rdr("sdp_sipdursun"), 0))
            sdp_malkabuldursun = CByte(modUtility.IfDBNull(rdr("sdp_malkabuldursun"), 0))
            sdp_MalKabulGun1 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun1"), 0))
            sdp_MalKabulGun2 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun2"), 0))
            sdp_MalKabulGun3 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun3"), 0))
            sdp_MalKabulGun4 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun4"), 0))
            sdp_MalKabulGun5 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun5"), 0))
            sdp_MalKabulGun6 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun6"), 0))
            sdp_MalKabulGun7 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun7"), 0))
            sdp_siparisGun1 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun1"), 0))
            sdp_siparisGun2 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun2"), 0))
            sdp_siparisGun3 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun3"), 0))
            sdp_siparisGun4 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun4"), 0))
            sdp_siparisGun5 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun5"), 0))
            sdp_siparisGun6 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun6"), 0))
            sdp_siparisGun7 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun7"), 0))
            sdp_IskontoYapilamaz = CLng(modUtility.IfDBNull(rdr("sdp_IskontoYapilamaz"), 0))
            sdp_Tasfiyede_Fl = CLng(modUtility.IfDBNull(rdr("sdp_Tasfiyede_Fl"), 0))
            sdp_Pasif_fl = CLng(modUtility.IfDBNull(rdr("sdp_Pasif_fl"), 0))
            sdp_sat_cari_kod = CStr(modUtility.IfDBNull(rdr("sdp_sat_cari_kod"), ""))
            sdpKasaIskontoOrani = CDbl(modUtility.IfDBNull(rdr("sdpKasaIskontoOrani"), 0))
            sdpKasaIskontoTutari = CDbl(modUtility.IfDBNull(rdr("sdpKasaIskontoTutari"), 0))
            ' bTransfer is read without an IfDBNull fallback. The column has DEFAULT 0 and
            ' Insert_Local always supplies a value, so rows written by this class hold a number; a
            ' NULL here would make CLng throw.
            bTransfer = CLng(rdr("bTransfer"))
        End If
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()
        Return True
    End Function

    ''' <summary>
    ''' Loads the server row matching the field's sdp_RECno; bTransfer is not part of the server
    ''' query. If the server connection cannot be opened, it shows a message and returns False.
    ''' Query errors are not caught: the Finally block closes the reader and any connection opened
    ''' here, then the exception reaches the caller.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bConnWasOpen As Boolean
        Dim cmd As New SqlCommand
        Dim rdr As SqlDataReader

        ' bConnWasOpen records whether the caller already had the server connection open, so only
        ' a connection opened by this call is closed again. UploadToServer and
        ' Download_All_FromServer use the same pattern.
        If modMain.dbConn.State <> ConnectionState.Open Then
            bConnWasOpen = False
            If Not modMain.StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnWasOpen = True
        End If

        cmd.Connection = modMain.dbConn
        cmd.CommandText = "SELECT sdp_RECno, sdp_RECid_DBCno,sdp_RECid_RECno,sdp_SpecRECno,sdp_iptal,sdp_fileid,sdp_hidden,sdp_kilitli, sdp_degisti,sdp_checksum,sdp_create_user,sdp_create_date,sdp_lastup_user,sdp_lastup_date,sdp_special1, sdp_special2,sdp_special3,sdp_depo_kod,sdp_depo_no,sdp_kar_orani,sdp_min_stok,sdp_sip_stok, sdp_max_stok,sdp_ver_sipbirimpntr,sdp_al_sipbirimpntr,sdp_sipsure,sdp_yerkodu,sdp_satisdursun,sdp_sipdursun, sdp_malkabuldursun,sdp_MalKabulGun1,sdp_MalKabulGun2,sdp_MalKabulGun3,sdp_MalKabulGun4,sdp_MalKabulGun5,sdp_MalKabulGun6, sdp_MalKabulGun7,sdp_siparisGun1,sdp_siparisGun2,sdp_siparisGun3,sdp_siparisGun4,sdp_siparisGun5,sdp_siparisGun6, sdp_siparisGun7,sdp_IskontoYapilamaz,sdp_Tasfiyede_Fl,sdp_Pasif_fl,sdp_sat_cari_kod,sdpKasaIskontoOrani,sdpKasaIskontoTutari  FROM STOK_DEPO_DETAYLARI WHERE sdp_RECno = " & sdp_RECno
        Try
        rdr = cmd.ExecuteReader()
        If rdr.Read() Then
            sdp_RECno = CLng(modUtility.IfDBNull(rdr("sdp_RECno"), 0))
            sdp_RECid_DBCno = CInt(modUtility.IfDBNull(rdr("sdp_RECid_DBCno"), 0))
            sdp_RECid_RECno = CLng(modUtility.IfDBNull(rdr("sdp_RECid_RECno"), 0))
            sdp_SpecRECno = CLng(modUtility.IfDBNull(rdr("sdp_SpecRECno"), 0))
            sdp_iptal = CLng(modUtility.IfDBNull(rdr("sdp_iptal"), 0))
            sdp_fileid = CInt(modUtility.IfDBNull(rdr("sdp_fileid"), 0))
            sdp_hidden = CLng(modUtility.IfDBNull(rdr("sdp_hidden"), 0))
            sdp_kilitli = CLng(modUtility.IfDBNull(rdr("sdp_kilitli"), 0))
            sdp_degisti = CLng(modUtility.IfDBNull(rdr("sdp_degisti"), 0))
            sdp_checksum = CLng(modUtility.IfDBNull(rdr("sdp_checksum"), 0))
            sdp_create_user = CInt(modUtility.IfDBNull(rdr("sdp_create_user"), 0))
            sdp_create_date = CDate(modUtility.IfDBNull(rdr("sdp_create_date"), DateSerial(1900, 1, 1)))
            sdp_lastup_user = CInt(modUtility.IfDBNull(rdr("sdp_lastup_user"), 0))
            sdp_lastup_date = CDate(modUtility.IfDBNull(rdr("sdp_lastup_date"), DateSerial(1900, 1, 1)))
            sdp_special1 = CStr(modUtility.IfDBNull(rdr("sdp_special1"), ""))
            sdp_special2 = CStr(modUtility.IfDBNull(rdr("sdp_special2"), ""))
            sdp_special3 = CStr(modUtility.IfDBNull(rdr("sdp_special3"), ""))
            sdp_depo_kod = CStr(modUtility.IfDBNull(rdr("sdp_depo_kod"), ""))
            sdp_depo_no = CLng(modUtility.IfDBNull(rdr("sdp_depo_no"), 0))
            sdp_kar_orani = CDbl(modUtility.IfDBNull(rdr("sdp_kar_orani"), 0))
            sdp_min_stok = CDbl(modUtility.IfDBNull(rdr("sdp_min_stok"), 0))
            sdp_sip_stok = CDbl(modUtility.IfDBNull(rdr("sdp_sip_stok"), 0))
            sdp_max_stok = CDbl(modUtility.IfDBNull(rdr("sdp_max_stok"), 0))
            sdp_ver_sipbirimpntr = CByte(modUtility.IfDBNull(rdr("sdp_ver_sipbirimpntr"), 0))
            sdp_al_sipbirimpntr = CByte(modUtility.IfDBNull(rdr("sdp_al_sipbirimpntr"), 0))
            sdp_sipsure = CInt(modUtility.IfDBNull(rdr("sdp_sipsure"), 0))
            sdp_yerkodu = CStr(modUtility.IfDBNull(rdr("sdp_yerkodu"), ""))
            sdp_satisdursun = CByte(modUtility.IfDBNull(rdr("sdp_satisdursun"), 0))
            sdp_sipdursun = CByte(modUtility.IfDBNull(rdr("sdp_sipdursun"), 0))
            sdp_malkabuldursun = CByte(modUtility.IfDBNull(rdr("sdp_malkabuldursun"), 0))
            sdp_MalKabulGun1 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun1"), 0))
            sdp_MalKabulGun2 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun2"), 0))
            sdp_MalKabulGun3 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun3"), 0))
            sdp_MalKabulGun4 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun4"), 0))
            sdp_MalKabulGun5 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun5"), 0))
            sdp_MalKabulGun6 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun6"), 0))
            sdp_MalKabulGun7 = CLng(modUtility.IfDBNull(rdr("sdp_MalKabulGun7"), 0))
            sdp_siparisGun1 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun1"), 0))
            sdp_siparisGun2 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun2"), 0))
            sdp_siparisGun3 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun3"), 0))
            sdp_siparisGun4 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun4"), 0))
            sdp_siparisGun5 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun5"), 0))
            sdp_siparisGun6 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun6"), 0))
            sdp_siparisGun7 = CLng(modUtility.IfDBNull(rdr("sdp_siparisGun7"), 0))
            sdp_IskontoYapilamaz = CLng(modUtility.IfDBNull(rdr("sdp_IskontoYapilamaz"), 0))
            sdp_Tasfiyede_Fl = CLng(modUtility.IfDBNull(rdr("sdp_Tasfiyede_Fl"), 0))
            sdp_Pasif_fl = CLng(modUtility.IfDBNull(rdr("sdp_Pasif_fl"), 0))
            sdp_sat_cari_kod = CStr(modUtility.IfDBNull(rdr("sdp_sat_cari_kod"), ""))
            sdpKasaIskontoOrani = CDbl(modUtility.IfDBNull(rdr("sdpKasaIskontoOrani"), 0))
            sdpKasaIskontoTutari = CDbl(modUtility.IfDBNull(rdr("sdpKasaIskontoTutari"), 0))
        End If
        ' Set after the read regardless of whether a row matched. As with Select_Local, a missing
        ' row leaves the fields unchanged.
        Select_Online = True
        Finally
        ' The Finally block runs on both success and exception, so the reader and any connection
        ' opened here never stay open past the call.
        If rdr IsNot Nothing Then rdr.Close()
        If Not bConnWasOpen Then modMain.StopDBConn()
        End Try
    End Function

    ''' <summary>
    ''' Sends the instance to the server inside the caller's transaction. It inserts when sdp_RECno
    ''' is 0 and otherwise updates by key, returning True on success. Any runtime error jumps to
    ''' ErrHandler, which shows the error and returns False without rolling back trans; rollback is
    ''' left to the caller.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        On Error GoTo ErrHandler
        Dim bConnWasOpen As Boolean, bNewRecord As Boolean
        Dim cmd As SqlCommand
        Dim rdr As SqlDataReader

        cmd = New SqlCommand

        ' The local connection must be open even though only the server is written here. When it
        ' is closed, the method shows a message and returns False before touching the server.
        If modMain.dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If modMain.dbConn.State <> ConnectionState.Open Then
            bConnWasOpen = False
            If Not modMain.StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnWasOpen = True
        End If

        cmd.Connection = modMain.dbConn
        ' Attaching the caller's SqlTransaction makes these statements commit or roll back
        ' together with the caller's other work in the same transaction.
        cmd.Transaction = trans

        bNewRecord = True
        ' New versus existing is decided only by sdp_RECno being 0.
        If sdp_RECno = 0 Then
            bNewRecord = True
        Else
            bNewRecord = False
        End If

        If bNewRecord Then
            With cmd
                ' sdp_RECno is left out of the insert because its value comes back through
                ' @@IDENTITY. Both the create and last-update user are taken from
                ' modDefinitions.glb_User_no, and both dates come from the server's GETDATE(), so
                ' the instance's user and date fields are not sent on insert.
                .CommandText = "INSERT INTO STOK_DEPO_DETAYLARI (sdp_RECid_DBCno,sdp_RECid_RECno,sdp_SpecRECno,sdp_iptal,sdp_fileid,sdp_hidden,sdp_kilitli, sdp_degisti,sdp_checksum,sdp_create_user,sdp_create_date,sdp_lastup_user,sdp_lastup_date,sdp_special1, sdp_special2,sdp_special3,sdp_depo_kod,sdp_depo_no,sdp_kar_orani,sdp_min_stok,sdp_sip_stok, sdp_max_stok,sdp_ver_sipbirimpntr,sdp_al_sipbirimpntr,sdp_sipsure,sdp_yerkodu,sdp_satisdursun,sdp_sipdursun, sdp_malkabuldursun,sdp_MalKabulGun1,sdp_MalKabulGun2,sdp_MalKabulGun3,sdp_MalKabulGun4,sdp_MalKabulGun5,sdp_MalKabulGun6, sdp_MalKabulGun7,sdp_siparisGun1,sdp_siparisGun2,sdp_siparisGun3,sdp_siparisGun4,sdp_siparisGun5,sdp_siparisGun6, sdp_siparisGun7,sdp_IskontoYapilamaz,sdp_Tasfiyede_Fl,sdp_Pasif_fl,sdp_sat_cari_kod,sdpKasaIskontoOrani,sdpKasaIskontoTutari ) VALUES (" & _
                    sdp_RECid_DBCno & "," & sdp_RECid_RECno & "," & sdp_SpecRECno & "," & sdp_iptal & "," & _
                    sdp_fileid & "," & sdp_hidden & "," & sdp_kilitli & "," & _
                    sdp_degisti & "," & sdp_checksum & "," & modDefinitions.glb_User_no & ", GETDATE()," & _
                    modDefinitions.glb_User_no & ",GETDATE(),'" & _
                    Replace(Trim(sdp_special1), "'", " ") & "','" & Replace(Trim(sdp_special2), "'", " ") & "','" & _
                    Replace(Trim(sdp_special3), "'", " ") & "','" & Replace(Trim(sdp_depo_kod), "'", " ") & "'," & _
                    sdp_depo_no & "," & modMain.CommaToPoint(sdp_kar_orani) & "," & modMain.CommaToPoint(sdp_min_stok) & ", " & _
                    modMain.CommaToPoint(sdp_sip_stok) & "," & modMain.CommaToPoint(sdp_max_stok) & "," & _
                    sdp_ver_sipbirimpntr & "," & sdp_al_sipbirimpntr & "," & sdp_sipsure & ",'" & _
                    Replace(Trim(sdp_yerkodu), "'", " ") & "'," & sdp_satisdursun & "," & sdp_sipdursun & "," & _
                    sdp_malkabuldursun & "," & sdp_MalKabulGun1 & ", " & _
                    sdp_MalKabulGun2 & "," & sdp_MalKabulGun3 & "," & sdp_MalKabulGun4 & "," & sdp_MalKabulGun5 & "," & _
                    sdp_MalKabulGun6 & "," & sdp_MalKabulGun7 & "," & sdp_siparisGun1 & "," & sdp_siparisGun2 & "," & _
                    sdp_siparisGun3 & "," & sdp_siparisGun4 & ", " & _
                    sdp_siparisGun5 & "," & sdp_siparisGun6 & "," & sdp_siparisGun7 & "," & _
                    sdp_IskontoYapilamaz & "," & sdp_Tasfiyede_Fl & "," & sdp_Pasif_fl & ",'" & _
                    Replace(Trim(sdp_sat_cari_kod), "'", " ") & "'," & modMain.CommaToPoint(sdpKasaIskontoOrani) & "," & _
                    modMain.CommaToPoint(sdpKasaIskontoTutari) & " )"
                .ExecuteNonQuery()
            End With

            ' Copies the new key into sdp_RECid_RECno for the inserted row. @@IDENTITY still holds
            ' the INSERT's value at this point, because an UPDATE creates no identity value of its
            ' own.
            cmd.CommandText = "UPDATE STOK_DEPO_DETAYLARI SET sdp_RECid_RECno=sdp_RECno WHERE sdp_RECno=@@IDENTITY"
            cmd.ExecuteNonQuery()

            ' Reads the identity back into sdp_RECno so the instance now points at the server row
            ' and a later call updates instead of inserting. For example, if the server assigns
            ' 1507, the field and the stored sdp_RECid_RECno both become 1507.
            cmd.CommandText = "select @@IDENTITY as RECid"
            rdr = cmd.ExecuteReader()
            If rdr.Read() Then
                sdp_RECno = CLng(rdr("RECid"))
            End If
            rdr.Close()
        Else
            With cmd
                ' The update sets sdp_lastup_date to GETDATE() and leaves sdp_create_date
                ' untouched. Unlike the insert, it sends sdp_create_user and sdp_lastup_user from
                ' the fields. If no server row has the key, nothing changes and the method still
                ' returns True.
                .CommandText = "UPDATE STOK_DEPO_DETAYLARI SET sdp_RECid_DBCno = " & sdp_RECid_DBCno & _
                    ",sdp_RECid_RECno = " & sdp_RECid_RECno & _
                    ",sdp_SpecRECno = " & sdp_SpecRECno & _
                    ",sdp_iptal = " & sdp_iptal & _
                    ",sdp_fileid = " & sdp_fileid & _
                    ",sdp_hidden = " & sdp_hidden & _
                    ",sdp_kilitli = " & sdp_kilitli & _
                    ",sdp_degisti = " & sdp_degisti & _
                    ",sdp_checksum = " & sdp_checksum & _
                    ",sdp_create_user = " & sdp_create_user & _
                    ",sdp_lastup_user = " & sdp_lastup_user & _
                    ",sdp_lastup_date = GETDATE(),sdp_special1 = '" & Replace(Trim(sdp_special1), "'", " ") & _
                    "',sdp_special2 = '" & Replace(Trim(sdp_special2), "'", " ") & _
                    "',sdp_special3 = '" & Replace(Trim(sdp_special3), "'", " ") & _
                    "',sdp_depo_kod = '" & Replace(Trim(sdp_depo_kod), "'", " ") & _
                    "',sdp_depo_no = " & sdp_depo_no & _
                    ",sdp_kar_orani = " & modMain.CommaToPoint(sdp_kar_orani) & _
                    ",sdp_min_stok = " & modMain.CommaToPoint(sdp_min_stok) & _
                    ",sdp_sip_stok = " & modMain.CommaToPoint(sdp_sip_stok) & _
                    ",sdp_max_stok = " & modMain.CommaToPoint(sdp_max_stok) & _
                    ",sdp_ver_sipbirimpntr = " & sdp_ver_sipbirimpntr & _
                    ",sdp_al_sipbirimpntr = " & sdp_al_sipbirimpntr & _
                    ",sdp_sipsure = " & sdp_sipsure & _
                    ",sdp_yerkodu = '" & Replace(Trim(sdp_yerkodu), "'", " ") & _
                    "',sdp_satisdursun = " & sdp_satisdursun & _
                    ",sdp_sipdursun = " & sdp_sipdursun & _
                    ",sdp_malkabuldursun = " & sdp_malkabuldursun & _
                    ",sdp_MalKabulGun1 = " & sdp_MalKabulGun1 & _
                    ",sdp_MalKabulGun2 = " & sdp_MalKabulGun2 & _
                    ",sdp_MalKabulGun3 = " & sdp_MalKabulGun3 & _
                    ",sdp_MalKabulGun4 = " & sdp_MalKabulGun4 & _
                    ",sdp_MalKabulGun5 = " & sdp_MalKabulGun5 & _
                    ",sdp_MalKabulGun6 = " & sdp_MalKabulGun6 & _
                    ",sdp_MalKabulGun7 = " & sdp_MalKabulGun7 & _
                    ",sdp_siparisGun1 = " & sdp_siparisGun1 & _
                    ",sdp_siparisGun2 = " & sdp_siparisGun2 & _
                    ",sdp_siparisGun3 = " & sdp_siparisGun3 & _
                    ",sdp_siparisGun4 = " & sdp_siparisGun4 & _
                    ",sdp_siparisGun5 = " & sdp_siparisGun5 & _
                    ",sdp_siparisGun6 = " & sdp_siparisGun6 & _
                    ",sdp_siparisGun7 = " & sdp_siparisGun7 & _
                    ",sdp_IskontoYapilamaz = " & sdp_IskontoYapilamaz & _
                    ",sdp_Tasfiyede_Fl = " & sdp_Tasfiyede_Fl & _
                    ",sdp_Pasif_fl = " & sdp_Pasif_fl & _
                    ",sdp_sat_cari_kod = '" & Replace(Trim(sdp_sat_cari_kod), "'", " ") & _
                    "',sdpKasaIskontoOrani = " & modMain.CommaToPoint(sdpKasaIskontoOrani) & _
                    ",sdpKasaIskontoTutari = " & modMain.CommaToPoint(sdpKasaIskontoTutari) & _
                    " WHERE sdp_RECno = " & sdp_RECno
                .ExecuteNonQuery()
            End With
        End If

        ' Only a connection this call opened is closed; a connection the caller had open stays
        ' open for the rest of its transaction.
        If Not bConnWasOpen Then
            modMain.StopDBConn()
        End If
        ' Return True leaves before the ErrHandler label, so the success path does not run the
        ' error code below it.
        Return True

' rdr is only assigned on the insert path. The IsNothing test avoids closing a reader that was
' never opened, and the function result becomes False.
ErrHandler:
        UploadToServer = False
        If Not IsNothing(rdr) Then
            rdr.Close()
        End If
        If Not bConnWasOpen Then
            modMain.StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. The default mode empties the
    ''' local table and inserts every server row matching sFilter. Resume (bKaldigiYerdenDevanEt)
    ''' keeps local rows and fetches only keys above the largest local key. bOnlyModified fetches
    ''' rows changed since the newest local sdp_lastup_date and inserts or updates each one. Errors
    ''' show a message and return False.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo ErrHandler
        Dim bConnWasOpen As Boolean, bNewRecord As Boolean
        Dim cmdServer As New SqlCommand
        Dim cmdLastDate As SqlCeCommand
        Dim cmdLocal As New SqlCeCommand
        Dim rdrServer As SqlDataReader
        Dim rdrLastDate As SqlCeDataReader, rdrLocal As SqlCeDataReader

        cmdLastDate = New SqlCeCommand

        If modMain.dbConn.State <> ConnectionState.Open Then
            bConnWasOpen = False
            If Not modMain.StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnWasOpen = True
        End If

        ' The local table is only emptied or examined by key here when bOnlyModified is False; the
        ' incremental mode uses the date branch below instead.
        If Not bOnlyModified Then
            cmdLocal.Connection = modMain.dbConnCE
            If Not bKaldigiYerdenDevanEt Then
                ' A full reload empties the local table before any server row arrives. An error or
                ' cancellation midway therefore leaves only the rows copied so far.
                cmdLocal.CommandText = "DELETE FROM STOK_DEPO_DETAYLARI"
                cmdLocal.ExecuteNonQuery()
            Else
                ' Resume example: if the local maximum key is 57, sFilter gains "AND sdp_RECno >
                ' 57" and the server sends keys from 58 upward. On an empty local table, IfDBNull
                ' turns the NULL maximum into 0, giving "> 0".
                cmdLocal.CommandText = "SELECT MAX(sdp_RECno) as MAX_RECno FROM STOK_DEPO_DETAYLARI WHERE 1=1 "
                rdrLocal = cmdLocal.ExecuteReader()
                If rdrLocal.Read() Then
                    sFilter = sFilter & "AND sdp_RECno > " & modUtility.IfDBNull(rdrLocal("MAX_RECno"), 0)
                End If
                rdrLocal.Close()
                rdrLocal.Dispose()
            End If
            cmdLocal.Dispose()
        Else
            cmdLastDate.Connection = modMain.dbConnCE
            ' The local maximum date is computed with sFilter as it stood on entry. That fragment
            ' also runs against the local table, so it may only name columns that exist in both
            ' databases.
            cmdLastDate.CommandText = "SELECT MAX(sdp_lastup_date) as MAX_EditDate FROM STOK_DEPO_DETAYLARI WHERE 1=1 " & sFilter
            rdrLastDate = cmdLastDate.ExecuteReader()
            If rdrLastDate.Read() Then
                ' On an empty local table MAX is NULL, no date condition is added, and every
                ' server row matching sFilter is downloaded.
                If Not IsDBNull(rdrLastDate("MAX_EditDate")) Then
                    ' The >= comparison refetches rows that share the newest local timestamp.
                    ' Those rows already exist locally, so the loop updates them instead of
                    ' duplicating them.
                    sFilter = sFilter & " AND sdp_lastup_date>=" & modMain.SQLDateTime(CDate(rdrLastDate("MAX_EditDate"))) & " "
                End If
            End If
            rdrLastDate.Close()
            rdrLastDate.Dispose()
            cmdLastDate.Dispose()
        End If

        cmdServer.Connection = modMain.dbConn
        ' The count uses the same filter as the data query, so glb_ProsesMaxRecord and
        ' glb_ProsesActiveRecord give the total and the progress for a progress display. Both are
        ' reset first, so a failed count leaves a total of 0. WITH (NOLOCK) reads without waiting
        ' on locks, so rows from uncommitted transactions can be included.
        cmdServer.CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_DEPO_DETAYLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
        rdrServer = cmdServer.ExecuteReader()
        modDefinitions.glb_ProsesMaxRecord = 0
        modDefinitions.glb_ProsesActiveRecord = 0
        If rdrServer.Read() Then
            modDefinitions.glb_ProsesMaxRecord = CInt(modUtility.IfDBNull(rdrServer("ToplamKayit"), 0))
        End If
        ' This reader is closed before the command is reused, because the connection cannot run
        ' the next query while it is open unless multiple active result sets are enabled.
        rdrServer.Close()

        cmdServer.CommandText = "SELECT sdp_RECno, sdp_RECid_DBCno,sdp_RECid_RECno,sdp_SpecRECno,sdp_iptal,sdp_fileid,sdp_hidden,sdp_kilitli, sdp_degisti,sdp_checksum,sdp_create_user,sdp_create_date,sdp_lastup_user,sdp_lastup_date,sdp_special1, sdp_special2,sdp_special3,sdp_depo_kod,sdp_depo_no,sdp_kar_orani,sdp_min_stok,sdp_sip_stok, sdp_max_stok,sdp_ver_sipbirimpntr,sdp_al_sipbirimpntr,sdp_sipsure,sdp_yerkodu,sdp_satisdursun,sdp_sipdursun, sdp_malkabuldursun,sdp_MalKabulGun1,sdp_MalKabulGun2,sdp_MalKabulGun3,sdp_MalKabulGun4,sdp_MalKabulGun5,sdp_MalKabulGun6, sdp_MalKabulGun7,sdp_siparisGun1,sdp_siparisGun2,sdp_siparisGun3,sdp_siparisGun4,sdp_siparisGun5,sdp_siparisGun6, sdp_siparisGun7,sdp_IskontoYapilamaz,sdp_Tasfiyede_Fl,sdp_Pasif_fl,sdp_sat_cari_kod,sdpKasaIskontoOrani,sdpKasaIskontoTutari  FROM STOK_DEPO_DETAYLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
        ' Incremental runs are ordered by date, then by key, so changes are applied oldest first.
        ' Full and resume runs are ordered by key, so an interrupted run leaves a contiguous key
        ' range that resume can continue from.
        If bOnlyModified Then
            With cmdServer
                .CommandText = .CommandText & "  ORDER BY sdp_lastup_date,sdp_RECno "
            End With
        Else
            With cmdServer
                .CommandText = .CommandText & " ORDER BY sdp_RECno "
            End With
        End If

        rdrServer = cmdServer.ExecuteReader()
        While rdrServer.Read()
            modDefinitions.glb_ProsesActiveRecord += 1

            ' Each row overwrites the instance fields before it is saved, so the instance holds
            ' the last row after the loop. bTransfer is not touched and keeps its earlier value.
            sdp_RECno = CLng(modUtility.IfDBNull(rdrServer("sdp_RECno"), 0))
            sdp_RECid_DBCno = CInt(modUtility.IfDBNull(rdrServer("sdp_RECid_DBCno"), 0))
            sdp_RECid_RECno = CLng(modUtility.IfDBNull(rdrServer("sdp_RECid_RECno"), 0))
            sdp_SpecRECno = CLng(modUtility.IfDBNull(rdrServer("sdp_SpecRECno"), 0))
            sdp_iptal = CLng(modUtility.IfDBNull(rdrServer("sdp_iptal"), 0))
            sdp_fileid = CInt(modUtility.IfDBNull(rdrServer("sdp_fileid"), 0))
            sdp_hidden = CLng(modUtility.IfDBNull(rdrServer("sdp_hidden"), 0))
            sdp_kilitli = CLng(modUtility.IfDBNull(rdrServer("sdp_kilitli"), 0))
            sdp_degisti = CLng(modUtility.IfDBNull(rdrServer("sdp_degisti"), 0))
            sdp_checksum = CLng(modUtility.IfDBNull(rdrServer("sdp_checksum"), 0))
            sdp_create_user = CInt(modUtility.IfDBNull(rdrServer("sdp_create_user"), 0))
            sdp_create_date = CDate(modUtility.IfDBNull(rdrServer("sdp_create_date"), DateSerial(1900, 1, 1)))
            sdp_lastup_user = CInt(modUtility.IfDBNull(rdrServer("sdp_lastup_user"), 0))
            sdp_lastup_date = CDate(modUtility.IfDBNull(rdrServer("sdp_lastup_date"), DateSerial(1900, 1, 1)))
            ' Apostrophes in text fields are turned into spaces while reading. Insert_Local and
            ' Update_Local do the same again when writing.
            sdp_special1 = Replace(CStr(modUtility.IfDBNull(rdrServer("sdp_special1"), "")), "'", " ")
            sdp_special2 = Replace(CStr(modUtility.IfDBNull(rdrServer("sdp_special2"), "")), "'", " ")
            sdp_special3 = Replace(CStr(modUtility.IfDBNull(rdrServer("sdp_special3"), "")), "'", " ")
            sdp_depo_kod = Replace(CStr(modUtility.IfDBNull(rdrServer("sdp_depo_kod"), "")), "'", " ")
            sdp_depo_no = CLng(modUtility.IfDBNull(rdrServer("sdp_depo_no"), 0))
            sdp_kar_orani = CDbl(modUtility.IfDBNull(rdrServer("sdp_kar_orani"), 0))
            sdp_min_stok = CDbl(modUtility.IfDBNull(rdrServer("sdp_min_stok"), 0))
            sdp_sip_stok = CDbl(modUtility.IfDBNull(rdrServer("sdp_sip_stok"), 0))
            sdp_max_stok = CDbl(modUtility.IfDBNull(rdrServer("sdp_max_stok"), 0))
            sdp_ver_sipbirimpntr = CByte(modUtility.IfDBNull(rdrServer("sdp_ver_sipbirimpntr"), 0))
            sdp_al_sipbirimpntr = CByte(modUtility.IfDBNull(rdrServer("sdp_al_sipbirimpntr"), 0))
            sdp_sipsure = CInt(modUtility.IfDBNull(rdrServer("sdp_sipsure"), 0))
            sdp_yerkodu = Replace(CStr(modUtility.IfDBNull(rdrServer("sdp_yerkodu"), "")), "'", " ")
            sdp_satisdursun = CByte(modUtility.IfDBNull(rdrServer("sdp_satisdursun"), 0))
            sdp_sipdursun = CByte(modUtility.IfDBNull(rdrServer("sdp_sipdursun"), 0))
            sdp_malkabuldursun = CByte(modUtility.IfDBNull(rdrServer("sdp_malkabuldursun"), 0))
            sdp_MalKabulGun1 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun1"), 0))
            sdp_MalKabulGun2 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun2"), 0))
            sdp_MalKabulGun3 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun3"), 0))
            sdp_MalKabulGun4 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun4"), 0))
            sdp_MalKabulGun5 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun5"), 0))
            sdp_MalKabulGun6 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun6"), 0))
            sdp_MalKabulGun7 = CLng(modUtility.IfDBNull(rdrServer("sdp_MalKabulGun7"), 0))
            sdp_siparisGun1 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun1"), 0))
            sdp_siparisGun2 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun2"), 0))
            sdp_siparisGun3 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun3"), 0))
            sdp_siparisGun4 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun4"), 0))
            sdp_siparisGun5 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun5"), 0))
            sdp_siparisGun6 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun6"), 0))
            sdp_siparisGun7 = CLng(modUtility.IfDBNull(rdrServer("sdp_siparisGun7"), 0))
            sdp_IskontoYapilamaz = CLng(modUtility.IfDBNull(rdrServer("sdp_IskontoYapilamaz"), 0))
            sdp_Tasfiyede_Fl = CLng(modUtility.IfDBNull(rdrServer("sdp_Tasfiyede_Fl"), 0))
            sdp_Pasif_fl = CLng(modUtility.IfDBNull(rdrServer("sdp_Pasif_fl"), 0))
            sdp_sat_cari_kod = Replace(CStr(modUtility.IfDBNull(rdrServer("sdp_sat_cari_kod"), "")), "'", " ")
            sdpKasaIskontoOrani = CDbl(modUtility.IfDBNull(rdrServer("sdpKasaIskontoOrani"), 0))
            sdpKasaIskontoTutari = CDbl(modUtility.IfDBNull(rdrServer("sdpKasaIskontoTutari"), 0))

            ' VB evaluates And before Or, so this reads sFilter = "" Or (resume And Not
            ' bOnlyModified). Rows are inserted without an existence check when there is no filter
            ' at all (a full reload of the emptied table, or an incremental run on an empty table)
            ' or when resuming above the local maximum. Any other filter goes through the lookup
            ' below. Insert_Local keeps the server key, because sdp_RECno is non-zero.
            If sFilter = "" Or bKaldigiYerdenDevanEt And Not bOnlyModified Then
                Insert_Local()
            Else
                bNewRecord = True
                cmdLocal = New SqlCeCommand
                cmdLocal.Connection = modMain.dbConnCE
                ' Each row is looked up by key with its own command. An existing row is updated in
                ' place; otherwise a new row is inserted.
                cmdLocal.CommandText = "SELECT sdp_RECno FROM STOK_DEPO_DETAYLARI WHERE sdp_RECno=" & sdp_RECno
                rdrLocal = cmdLocal.ExecuteReader()
                If rdrLocal.Read() Then
                    bNewRecord = False
                End If
                rdrLocal.Close()
                rdrLocal.Dispose()
                cmdLocal.Dispose()

                If bNewRecord Then
                    Insert_Local()
                Else
                    Update_Local()
                End If
            End If

            ' DoEvents keeps the interface responsive and lets a cancel control set
            ' glb_ProsesCanceled between rows. Rows already written stay in the local table.
            Application.DoEvents()
            If modDefinitions.glb_ProsesCanceled Then
                Exit While
            End If
        End While
        rdrServer.Close()

        ' The function returns True after a complete run and also after a cancellation.
        Download_All_FromServer = True
        If Not bConnWasOpen Then
            modMain.StopDBConn()
        End If
        Exit Function

' Closes whichever readers were opened before the error, and closes the server connection only if
' this call opened it. Local rows written before the error are kept.
ErrHandler:
        If Not IsNothing(rdrServer) Then
            rdrServer.Close()
        End If
        If Not IsNothing(rdrLocal) Then
            rdrLocal.Close()
        End If
        If Not IsNothing(rdrLastDate) Then
            rdrLastDate.Close()
        End If
        If Not bConnWasOpen Then
            modMain.StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Drops the local table if it exists and does nothing when the local connection is closed. A
    ''' later constructor call without bNoControl recreates the table.
    ''' </summary>
    Public Sub DropTable()
        If modMain.dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean
        Dim cmd As New SqlCeCommand
        bTableExists = False
        cmd.Connection = modMain.dbConnCE
        ' The table is looked up by name in INFORMATION_SCHEMA first, because DROP TABLE on a
        ' missing table would throw.
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_DEPO_DETAYLARI'"
        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        If rdr.Read() Then bTableExists = True
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()

        If bTableExists Then
            cmd = New SqlCeCommand
            cmd.Connection = modMain.dbConnCE
            cmd.CommandText = "DROP TABLE STOK_DEPO_DETAYLARI"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        Dim sQuery As String
        On Error GoTo ErrHandler
        UploadToServerQuery = ""

        If sdp_RECno = 0 Then
            ' sQuery starts as Nothing, and & treats Nothing as an empty string, so this line
            ' yields the INSERT text alone.
            sQuery = sQuery & "INSERT INTO STOK_DEPO_DETAYLARI (sdp_RECid_DBCno,sdp_RECid_RECno,sdp_SpecRECno,sdp_iptal,sdp_fileid,sdp_hidden,sdp_kilitli, sdp_degisti,sdp_checksum,sdp_create_user,sdp_create_date,sdp_lastup_user,sdp_lastup_date,sdp_special1, sdp_special2,sdp_special3,sdp_depo_kod,sdp_depo_no,sdp_kar_orani,sdp_min_stok,sdp_sip_stok, sdp_max_stok,sdp_ver_sipbirimpntr,sdp_al_sipbirimpntr,sdp_sipsure,sdp_yerkodu,sdp_satisdursun,sdp_sipdursun, sdp_malkabuldursun,sdp_MalKabulGun1,sdp_MalKabulGun2,sdp_MalKabulGun3,sdp_MalKabulGun4,sdp_MalKabulGun5,sdp_MalKabulGun6, sdp_MalKabulGun7,sdp_siparisGun1,sdp_siparisGun2,sdp_siparisGun3,sdp_siparisGun4,sdp_siparisGun5,sdp_siparisGun6, sdp_siparisGun7,sdp_IskontoYapilamaz,sdp_Tasfiyede_Fl,sdp_Pasif_fl,sdp_sat_cari_kod,sdpKasaIskontoOrani,sdpKasaIskontoTutari ) VALUES (" & _
                sdp_RECid_DBCno & "," & sdp_RECid_RECno & "," & sdp_SpecRECno & "," & sdp_iptal & "," & _
                sdp_fileid & "," & sdp_hidden & "," & sdp_kilitli & "," & _
                sdp_degisti & "," & sdp_checksum & "," & modDefinitions.glb_User_no & ", GETDATE()," & _
                modDefinitions.glb_User_no & ",GETDATE(),'" & _
                Replace(Trim(sdp_special1), "'", " ") & "','" & Replace(Trim(sdp_special2), "'", " ") & "','" & _
                Replace(Trim(sdp_special3), "'", " ") & "','" & Replace(Trim(sdp_depo_kod), "'", " ") & "'," & _
                sdp_depo_no & "," & modMain.CommaToPoint(sdp_kar_orani) & "," & modMain.CommaToPoint(sdp_min_stok) & ", " & _
                modMain.CommaToPoint(sdp_sip_stok) & "," & modMain.CommaToPoint(sdp_max_stok) & "," & _
                sdp_ver_sipbirimpntr & "," & sdp_al_sipbirimpntr & "," & sdp_sipsure & ",'" & _
                Replace(Trim(sdp_yerkodu), "'", " ") & "'," & sdp_satisdursun & "," & sdp_sipdursun & "," & _
                sdp_malkabuldursun & "," & sdp_MalKabulGun1 & ", " & _
                sdp_MalKabulGun2 & "," & sdp_MalKabulGun3 & "," & sdp_MalKabulGun4 & "," & sdp_MalKabulGun5 & "," & _
                sdp_MalKabulGun6 & "," & sdp_MalKabulGun7 & "," & sdp_siparisGun1 & "," & sdp_siparisGun2 & "," & _
                sdp_siparisGun3 & "," & sdp_siparisGun4 & ", " & _
                sdp_siparisGun5 & "," & sdp_siparisGun6 & "," & sdp_siparisGun7 & "," & _
                sdp_IskontoYapilamaz & "," & sdp_Tasfiyede_Fl & "," & sdp_Pasif_fl & ",'" & _
                Replace(Trim(sdp_sat_cari_kod), "'", " ") & "'," & modMain.CommaToPoint(sdpKasaIskontoOrani) & "," & _
                modMain.CommaToPoint(sdpKasaIskontoTutari) & " )" & vbCrLf
            ' The statements are separated by CRLF and run as one batch. Both the UPDATE and the
            ' SELECT below read @@IDENTITY from the INSERT just above them.
            sQuery = sQuery & "UPDATE STOK_DEPO_DETAYLARI SET sdp_RECid_RECno=sdp_RECno WHERE sdp_RECno=@@IDENTITY" & vbCrLf
            sQuery = sQuery & "SELECT @sdp_RECno=@@IDENTITY" & vbCrLf
        Else
            sQuery = "UPDATE STOK_DEPO_DETAYLARI SET sdp_RECid_DBCno = " & sdp_RECid_DBCno & _
                ",sdp_RECid_RECno = " & sdp_RECid_RECno & _
                ",sdp_SpecRECno = " & sdp_SpecRECno & _
                ",sdp_iptal = " & sdp_iptal & _
                ",sdp_fileid = " & sdp_fileid & _
                ",sdp_hidden = " & sdp_hidden & _
                ",sdp_kilitli = " & sdp_kilitli & _
                ",sdp_degisti = " & sdp_degisti & _
                ",sdp_checksum = " & sdp_checksum & _
                ",sdp_create_user = " & sdp_create_user & _
                ",sdp_lastup_user = " & sdp_lastup_user & _
                ",sdp_lastup_date = GETDATE(),sdp_special1 = '" & Replace(Trim(sdp_special1), "'", " ") & _
                "',sdp_special2 = '" & Replace(Trim(sdp_special2), "'", " ") & _
                "',sdp_special3 = '" & Replace(Trim(sdp_special3), "'", " ") & _
                "',sdp_depo_kod = '" & Replace(Trim(sdp_depo_kod), "'", " ") & _
                "',sdp_depo_no = " & sdp_depo_no & _
                ",sdp_kar_orani = " & modMain.CommaToPoint(sdp_kar_orani) & _
                ",sdp_min_stok = " & modMain.CommaToPoint(sdp_min_stok) & _
                ",sdp_sip_stok = " & modMain.CommaToPoint(sdp_sip_stok) & _
                ",sdp_max_stok = " & modMain.CommaToPoint(sdp_max_stok) & _
                ",sdp_ver_sipbirimpntr = " & sdp_ver_sipbirimpntr & _
                ",sdp_al_sipbirimpntr = " & sdp_al_sipbirimpntr & _
                ",sdp_sipsure = " & sdp_sipsure & _
                ",sdp_yerkodu = '" & Replace(Trim(sdp_yerkodu), "'", " ") & _
                "',sdp_satisdursun = " & sdp_satisdursun & _
                ",sdp_sipdursun = " & sdp_sipdursun & _
                ",sdp_malkabuldursun = " & sdp_malkabuldursun & _
                ",sdp_MalKabulGun1 = " & sdp_MalKabulGun1 & _
                ",sdp_MalKabulGun2 = " & sdp_MalKabulGun2 & _
                ",sdp_MalKabulGun3 = " & sdp_MalKabulGun3 & _
                ",sdp_MalKabulGun4 = " & sdp_MalKabulGun4 & _
                ",sdp_MalKabulGun5 = " & sdp_MalKabulGun5 & _
                ",sdp_MalKabulGun6 = " & sdp_MalKabulGun6 & _
                ",sdp_MalKabulGun7 = " & sdp_MalKabulGun7 & _
                ",sdp_siparisGun1 = " & sdp_siparisGun1 & _
                ",sdp_siparisGun2 = " & sdp_siparisGun2 & _
                ",sdp_siparisGun3 = " & sdp_siparisGun3 & _
                ",sdp_siparisGun4 = " & sdp_siparisGun4 & _
                ",sdp_siparisGun5 = " & sdp_siparisGun5 & _
                ",sdp_siparisGun6 = " & sdp_siparisGun6 & _
                ",sdp_siparisGun7 = " & sdp_siparisGun7 & _
                ",sdp_IskontoYapilamaz = " & sdp_IskontoYapilamaz & _
                ",sdp_Tasfiyede_Fl = " & sdp_Tasfiyede_Fl & _
                ",sdp_Pasif_fl = " & sdp_Pasif_fl & _
                ",sdp_sat_cari_kod = '" & Replace(Trim(sdp_sat_cari_kod), "'", " ") & _
                "',sdpKasaIskontoOrani = " & modMain.CommaToPoint(sdpKasaIskontoOrani) & _
                ",sdpKasaIskontoTutari = " & modMain.CommaToPoint(sdpKasaIskontoTutari) & _
                " WHERE sdp_RECno = " & sdp_RECno
            ' The update branch assigns the known key to the variable, so the caller reads
            ' @sdp_RECno the same way in both cases. For example, sdp_RECno 812 produces "SELECT
            ' @sdp_RECno=812".
            sQuery = sQuery & vbCrLf & "SELECT @sdp_RECno=" & sdp_RECno & vbCrLf
        End If
        Return sQuery

ErrHandler:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

#End Region

#Region " Constructor & Destructor "

    ''' <summary>
    ''' Sets every field except bTransfer to 0, "" or 1 January 1900; bTransfer keeps the Long
    ''' default of 0. Unless bNoControl is True, the constructor then checks the local database and
    ''' creates the table when it is missing. With bNoControl True no database access happens, so
    ''' such an instance can be built while the local connection is closed.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        sdp_RECno = 0
        sdp_RECid_DBCno = 0
        sdp_RECid_RECno = 0
        sdp_SpecRECno = 0
        sdp_iptal = 0
        sdp_fileid = 0
        sdp_hidden = 0
        sdp_kilitli = 0
        sdp_degisti = 0
        sdp_checksum = 0
        sdp_create_user = 0
        sdp_create_date = DateSerial(1900, 1, 1)
        sdp_lastup_user = 0
        sdp_lastup_date = DateSerial(1900, 1, 1)
        sdp_special1 = ""
        sdp_special2 = ""
        sdp_special3 = ""
        sdp_depo_kod = ""
        sdp_depo_no = 0
        sdp_kar_orani = 0
        sdp_min_stok = 0
        sdp_sip_stok = 0
        sdp_max_stok = 0
        sdp_ver_sipbirimpntr = 0
        sdp_al_sipbirimpntr = 0
        sdp_sipsure = 0
        sdp_yerkodu = ""
        sdp_satisdursun = 0
        sdp_sipdursun = 0
        sdp_malkabuldursun = 0
        sdp_MalKabulGun1 = 0
        sdp_MalKabulGun2 = 0
        sdp_MalKabulGun3 = 0
        sdp_MalKabulGun4 = 0
        sdp_MalKabulGun5 = 0
        sdp_MalKabulGun6 = 0
        sdp_MalKabulGun7 = 0
        sdp_siparisGun1 = 0
        sdp_siparisGun2 = 0
        sdp_siparisGun3 = 0
        sdp_siparisGun4 = 0
        sdp_siparisGun5 = 0
        sdp_siparisGun6 = 0
        sdp_siparisGun7 = 0
        sdp_IskontoYapilamaz = 0
        sdp_Tasfiyede_Fl = 0
        sdp_Pasif_fl = 0
        sdp_sat_cari_kod = ""
        sdpKasaIskontoOrani = 0
        sdpKasaIskontoTutari = 0
        sFilter = ""

        If bNoControl Then Exit Sub

        ' If the local connection is closed, the constructor returns with default values only and
        ' raises no error.
        If modMain.dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean
        Dim cmd As New SqlCeCommand
        bTableExists = False
        cmd.Connection = modMain.dbConnCE
        ' Uses the same existence test as DropTable, so CreateTable_Local only runs when the table
        ' is absent.
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_DEPO_DETAYLARI'"
        Dim rdr As SqlCeDataReader = cmd.ExecuteReader()
        If rdr.Read() Then bTableExists = True
        rdr.Close()
        rdr.Dispose()
        cmd.Dispose()
        If Not bTableExists Then CreateTable_Local()
    End Sub

    ''' <summary>
    ''' Resets every field to its type's default: numbers to 0, strings to Nothing, and dates to
    ''' DateTime.MinValue, not the 1900-01-01 the constructor uses. It does not touch connections,
    ''' commands or readers. The instance stays usable afterwards; setting sdp_RECno and calling a
    ''' select method repopulates the fields.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        sdp_RECno = Nothing
        sdp_RECid_DBCno = Nothing
        sdp_RECid_RECno = Nothing
        sdp_SpecRECno = Nothing
        sdp_iptal = Nothing
        sdp_fileid = Nothing
        sdp_hidden = Nothing
        sdp_kilitli = Nothing
        sdp_degisti = Nothing
        sdp_checksum = Nothing
        sdp_create_user = Nothing
        sdp_create_date = Nothing
        sdp_lastup_user = Nothing
        sdp_lastup_date = Nothing
        sdp_special1 = Nothing
        sdp_special2 = Nothing
        sdp_special3 = Nothing
        sdp_depo_kod = Nothing
        sdp_depo_no = Nothing
        sdp_kar_orani = Nothing
        sdp_min_stok = Nothing
        sdp_sip_stok = Nothing
        sdp_max_stok = Nothing
        sdp_ver_sipbirimpntr = Nothing
        sdp_al_sipbirimpntr = Nothing
        sdp_sipsure = Nothing
        sdp_yerkodu = Nothing
        sdp_satisdursun = Nothing
        sdp_sipdursun = Nothing
        sdp_malkabuldursun = Nothing
        sdp_MalKabulGun1 = Nothing
        sdp_MalKabulGun2 = Nothing
        sdp_MalKabulGun3 = Nothing
        sdp_MalKabulGun4 = Nothing
        sdp_MalKabulGun5 = Nothing
        sdp_MalKabulGun6 = Nothing
        sdp_MalKabulGun7 = Nothing
        sdp_siparisGun1 = Nothing
        sdp_siparisGun2 = Nothing
        sdp_siparisGun3 = Nothing
        sdp_siparisGun4 = Nothing
        sdp_siparisGun5 = Nothing
        sdp_siparisGun6 = Nothing
        sdp_siparisGun7 = Nothing
        sdp_IskontoYapilamaz = Nothing
        sdp_Tasfiyede_Fl = Nothing
        sdp_Pasif_fl = Nothing
        sdp_sat_cari_kod = Nothing
        sdpKasaIskontoOrani = Nothing
        sdpKasaIskontoTutari = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub

#End Region

End Class
