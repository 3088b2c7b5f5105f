''' <summary>
''' Holds one row of the CARI_PERSONEL_TANIMLARI table in public fields and moves it between the
''' local SQL Server Compact database (dbConnCE) and the remote SQL Server (dbConn). Unless told to
''' skip checks, the constructor makes sure the local table exists and builds it from the column
''' metadata in sysobjectsce and syscolumnsce. The *_Local methods insert, update, delete and read
''' by cari_per_RECno. Select_Online, UploadToServer and Download_All_FromServer talk to the server
''' through field lists from LoadFieldList, and Download_All_FromServer feeds each server row back
''' through Insert_Local or Update_Local. The shared sFilter fragment narrows the download queries
''' and is restored once a download ends.
''' </summary>
Public Class clsCARI_PERSONEL_TANIMLARI
    Implements IDisposable

    ''' <summary>
    ''' The record key for every local SELECT, UPDATE and DELETE. In UploadToServer and
    ''' UploadToServerQuery a value of 0 means a new record that the server must insert.
    ''' Insert_Local replaces 0 with the next free local number.
    ''' </summary>
    Public cari_per_RECno As Long = 0
    Public cari_per_RECid_DBCno As Integer = 0
    Public cari_per_RECid_RECno As Long = 0
    Public cari_per_SpecRECno As Long = 0
    Public cari_per_iptal As Long = 0
    Public cari_per_fileid As Integer = 0
    Public cari_per_hidden As Long = 0
    Public cari_per_kilitli As Long = 0
    Public cari_per_degisti As Long = 0
    Public cari_per_checksum As Long = 0
    Public cari_per_create_user As Integer = 0
    ''' <summary>
    ''' This 1900-01-01 default is the same value Select_Local and LoadFrom_SQLDataReader use when
    ''' the column holds DBNull, so an empty date reads back the same as an unset one.
    ''' </summary>
    Public cari_per_create_date As Date = DateSerial(1900, 1, 1)
    Public cari_per_lastup_user As Integer = 0
    Public cari_per_lastup_date As Date = DateSerial(1900, 1, 1)
    Public cari_per_special1 As String = ""
    Public cari_per_special2 As String = ""
    Public cari_per_special3 As String = ""
    Public cari_per_kod As String = ""
    Public cari_per_adi As String = ""
    Public cari_per_soyadi As String = ""
    ''' <summary>
    ''' Read back with CByte, so a stored value outside 0 to 255 fails to convert. In Select_Local
    ''' that error escapes to the caller; in LoadFrom_SQLDataReader it is skipped and the old value
    ''' stays.
    ''' </summary>
    Public cari_per_tip As Byte = 0
    Public cari_per_doviz_cinsi As Byte = 0
    Public cari_per_muhkod0 As String = ""
    Public cari_per_muhkod1 As String = ""
    Public cari_per_muhkod2 As String = ""
    Public cari_per_muhkod3 As String = ""
    Public cari_per_muhkod4 As String = ""
    Public cari_per_banka_tcmb_kod As String = ""
    Public cari_per_banka_tcmb_subekod As String = ""
    Public cari_per_banka_tcmb_ilkod As String = ""
    Public cari_per_banka_hesapno As String = ""
    Public cari_per_prim_adet As Double = 0
    Public cari_per_prim_yuzde As Double = 0
    Public cari_per_prim_carpani As Double = 0
    Public cari_per_basmprimcirotav1 As Double = 0
    Public cari_per_basmprimyuz1 As Double = 0
    Public cari_per_basmprimcirotav2 As Double = 0
    Public cari_per_basmprimyuz2 As Double = 0
    Public cari_per_basmprimcirotav3 As Double = 0
    Public cari_per_basmprimyuz3 As Double = 0
    Public cari_per_basmprimcirotav4 As Double = 0
    Public cari_per_basmprimyuz4 As Double = 0
    Public cari_per_basmprimcirotav5 As Double = 0
    Public cari_per_basmprimyuz5 As Double = 0
    Public cari_per_kasiyerkodu As String = ""
    Public cari_per_userno As Long = 0
    Public cari_per_cepno As String = ""
    Public cari_per_mail As String = ""
    'Added for transfer
    Public bTransfer As Long

    ''' <summary>
    ''' Used for the metadata lookup, CREATE TABLE and the generated queries. Many other statements
    ''' in this class spell the table name out literally, so a rename must change both.
    ''' </summary>
    Private pTABLENAME As String = "CARI_PERSONEL_TANIMLARI"
    ''' <summary>
    ''' Extra SQL condition appended after "WHERE 1=1 " in the download queries, so it must start
    ''' with AND. Download_All_FromServer appends its own conditions to it and restores the caller's
    ''' value before returning.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Holds no unmanaged resources. Setting the fields to Nothing resets numbers to 0 and strings
    ''' to Nothing, and it sets dates to the language's minimum date, not to the 1900-01-01 used by
    ''' the initializers.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        cari_per_RECno = Nothing
        cari_per_RECid_DBCno = Nothing
        cari_per_RECid_RECno = Nothing
        cari_per_SpecRECno = Nothing
        cari_per_iptal = Nothing
        cari_per_fileid = Nothing
        cari_per_hidden = Nothing
        cari_per_kilitli = Nothing
        cari_per_degisti = Nothing
        cari_per_checksum = Nothing
        cari_per_create_user = Nothing
        cari_per_create_date = Nothing
        cari_per_lastup_user = Nothing
        cari_per_lastup_date = Nothing
        cari_per_special1 = Nothing
        cari_per_special2 = Nothing
        cari_per_special3 = Nothing
        cari_per_kod = Nothing
        cari_per_adi = Nothing
        cari_per_soyadi = Nothing
        cari_per_tip = Nothing
        cari_per_doviz_cinsi = Nothing
        cari_per_muhkod0 = Nothing
        cari_per_muhkod1 = Nothing
        cari_per_muhkod2 = Nothing
        cari_per_muhkod3 = Nothing
        cari_per_muhkod4 = Nothing
        cari_per_banka_tcmb_kod = Nothing
        cari_per_banka_tcmb_subekod = Nothing
        cari_per_banka_tcmb_ilkod = Nothing
        cari_per_banka_hesapno = Nothing
        cari_per_prim_adet = Nothing
        cari_per_prim_yuzde = Nothing
        cari_per_prim_carpani = Nothing
        cari_per_basmprimcirotav1 = Nothing
        cari_per_basmprimyuz1 = Nothing
        cari_per_basmprimcirotav2 = Nothing
        cari_per_basmprimyuz2 = Nothing
        cari_per_basmprimcirotav3 = Nothing
        cari_per_basmprimyuz3 = Nothing
        cari_per_basmprimcirotav4 = Nothing
        cari_per_basmprimyuz4 = Nothing
        cari_per_basmprimcirotav5 = Nothing
        cari_per_basmprimyuz5 = Nothing
        cari_per_kasiyerkodu = Nothing
        cari_per_userno = Nothing
        cari_per_cepno = Nothing
        cari_per_mail = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Creates the local table from the server-side schema kept in the CE system tables. It reads
    ''' the table's id, then each column's name, xtype and length, and turns them into one CREATE
    ''' TABLE statement. The metadata rows must already be present, which is why the constructor can
    ''' run DownloadSysObjects first. It returns False on any error.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo dbErrHnd
        Dim arrColumns As New ArrayList
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim objCol As clsSyscolumns
        Dim i As Integer
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim TableID As Long
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT id" & _
                    " FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' If no sysobjectsce row matches, ExecuteScalar yields Nothing, which converts to 0.
            ' No columns then match, and the table is created with only MID and bTransfer.
            TableID = cmd.ExecuteScalar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & CStr(TableID)
            ' The reader is drained and closed before the CREATE statement reuses the same
            ' command, because the command text is replaced and a second execution follows.
            dr = .ExecuteReader()
            Do While dr.Read()
                objCol = New clsSyscolumns
                objCol.columnName = dr.Item("name")
                objCol.xtype = dr.Item("xtype")
                objCol.length = dr.Item("length")
                arrColumns.Add(objCol)
            Loop
            dr.Close()
            dr.Dispose()

            ' The statement opens with a local identity key MID. Every copied column is nullable,
            ' and each column ends with a comma that the closing bTransfer column completes.
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For i = 0 To arrColumns.Count - 1
                objCol = CType(arrColumns(i), clsSyscolumns)
                .CommandText = .CommandText & objCol.columnName & " " & GetADOTypeCE(objCol.xtype)
                ' Only types that GetADOTypeCE maps to NVARCHAR (any letter case) get a length.
                ' For example, a column cari_per_adi of length 50 becomes "cari_per_adi
                ' NVARCHAR(50) NULL,", while a float column gets no parentheses.
                If UCase(GetADOTypeCE(objCol.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & CStr(objCol.length) & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            ' After this runs, DEFAULT constraints are added through
            ' AddColumnsFromDefaultFieldList, using the collected columns and DefaultFieldList,
            ' before True is returned.
            .ExecuteNonQuery()
        End With

        'Add DEFAULT value CONSTRAINTS if there is any.
        AddColumnsFromDefaultFieldList(pTABLENAME, arrColumns, DefaultFieldList)

        Return True

' Any failure in the metadata reads, the CREATE or the defaults step ends here. The open reader is
' closed, and False tells the constructor's caller nothing was created, although the constructor
' ignores this result.
dbErrHnd:
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Inserts this instance as a new local row. It assigns a key first if the instance has none,
    ''' then hands a full field list, including bTransfer, to GenerateInsertQuery. It returns True
    ''' only after the statement runs. An empty query or any error gives False.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        'db' deki tablo parameters ile birebir olmalidir
        On Error GoTo dbErrHnd
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim Success As Boolean = False
        Dim fields As New clsFieldList
        Dim sqlQuery As String
        Dim cmd As New SqlServerCe.SqlCeCommand

        ' A key of 0 gets MAX+1 from the local table. For example, if the highest stored key is
        ' 41, the row is saved as 42. On an empty table MAX is DBNull, the key stays 0 and becomes
        ' 1. The new key is kept in the field, so later Update_Local or Delete_Local calls on this
        ' instance hit the same row.
        If cari_per_RECno = 0 Then
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(cari_per_RECno) as MAXID FROM CARI_PERSONEL_TANIMLARI WHERE 1=1 "

                dr = .ExecuteReader()
                If dr.Read() Then
                    If Not IsDBNull(dr.Item("MAXID")) Then cari_per_RECno = CLng(dr.Item("MAXID"))
                End If

                dr.Close()
                dr.Dispose()
            End With
            cari_per_RECno = cari_per_RECno + 1
        End If

        With fields
            ' The Long and Byte fields are declared as "int" and the Double fields as "float".
            ' Dates go through CStr, so their text follows the current culture. The fifth argument
            ' is True here, while LoadFieldList passes False for the same columns.
            .Add(New clsFieldL("cari_per_RECno", "int", CStr(cari_per_RECno), "0", True, 0))
            .Add(New clsFieldL("cari_per_RECid_DBCno", "int", CStr(cari_per_RECid_DBCno), "0", True, 0))
            .Add(New clsFieldL("cari_per_RECid_RECno", "int", CStr(cari_per_RECid_RECno), "0", True, 0))
            .Add(New clsFieldL("cari_per_SpecRECno", "int", CStr(cari_per_SpecRECno), "0", True, 0))
            .Add(New clsFieldL("cari_per_iptal", "int", CStr(cari_per_iptal), "0", True, 0))
            .Add(New clsFieldL("cari_per_fileid", "int", CStr(cari_per_fileid), "0", True, 0))
            .Add(New clsFieldL("cari_per_hidden", "int", CStr(cari_per_hidden), "0", True, 0))
            .Add(New clsFieldL("cari_per_kilitli", "int", CStr(cari_per_kilitli), "0", True, 0))
            .Add(New clsFieldL("cari_per_degisti", "int", CStr(cari_per_degisti), "0", True, 0))
            .Add(New clsFieldL("cari_per_checksum", "int", CStr(cari_per_checksum), "0", True, 0))
            .Add(New clsFieldL("cari_per_create_user", "int", CStr(cari_per_create_user), "0", True, 0))
            .Add(New clsFieldL("cari_per_create_date", "datetime", CStr(cari_per_create_date), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("cari_per_lastup_user", "int", CStr(cari_per_lastup_user), "0", True, 0))
            .Add(New clsFieldL("cari_per_lastup_date", "datetime", CStr(cari_per_lastup_date), "DateSerial(1900,1,1)", True, 0))
            .Add(New clsFieldL("cari_per_special1", "nvarchar", cari_per_special1, "", True, 0))
            .Add(New clsFieldL("cari_per_special2", "nvarchar", cari_per_special2, "", True, 0))
            .Add(New clsFieldL("cari_per_special3", "nvarchar", cari_per_special3, "", True, 0))
            .Add(New clsFieldL("cari_per_kod", "nvarchar", cari_per_kod, "", True, 0))
            .Add(New clsFieldL("cari_per_adi", "nvarchar", cari_per_adi, "", True, 0))
            .Add(New clsFieldL("cari_per_soyadi", "nvarchar", cari_per_soyadi, "", True, 0))
            .Add(New clsFieldL("cari_per_tip", "int", CStr(cari_per_tip), "0", True, 0))
            .Add(New clsFieldL("cari_per_doviz_cinsi", "int", CStr(cari_per_doviz_cinsi), "0", True, 0))
            .Add(New clsFieldL("cari_per_muhkod0", "nvarchar", cari_per_muhkod0, "", True, 0))
            .Add(New clsFieldL("cari_per_muhkod1", "nvarchar", cari_per_muhkod1, "", True, 0))
            .Add(New clsFieldL("cari_per_muhkod2", "nvarchar", cari_per_muhkod2, "", True, 0))
            .Add(New clsFieldL("cari_per_muhkod3", "nvarchar", cari_per_muhkod3, "", True, 0))
            .Add(New clsFieldL("cari_per_muhkod4", "nvarchar", cari_per_muhkod4, "", True, 0))
            .Add(New clsFieldL("cari_per_banka_tcmb_kod", "nvarchar", cari_per_banka_tcmb_kod, "", True, 0))
            .Add(New clsFieldL("cari_per_banka_tcmb_subekod", "nvarchar", cari_per_banka_tcmb_subekod, "", True, 0))
            .Add(New clsFieldL("cari_per_banka_tcmb_ilkod", "nvarchar", cari_per_banka_tcmb_ilkod, "", True, 0))
            .Add(New clsFieldL("cari_per_banka_hesapno", "nvarchar", cari_per_banka_hesapno, "", True, 0))
            .Add(New clsFieldL("cari_per_prim_adet", "float", CStr(cari_per_prim_adet), "0", True, 0))
            .Add(New clsFieldL("cari_per_prim_yuzde", "float", CStr(cari_per_prim_yuzde), "0", True, 0))
            .Add(New clsFieldL("cari_per_prim_carpani", "float", CStr(cari_per_prim_carpani), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav1", "float", CStr(cari_per_basmprimcirotav1), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz1", "float", CStr(cari_per_basmprimyuz1), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav2", "float", CStr(cari_per_basmprimcirotav2), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz2", "float", CStr(cari_per_basmprimyuz2), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav3", "float", CStr(cari_per_basmprimcirotav3), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz3", "float", CStr(cari_per_basmprimyuz3), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav4", "float", CStr(cari_per_basmprimcirotav4), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz4", "float", CStr(cari_per_basmprimyuz4), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav5", "float", CStr(cari_per_basmprimcirotav5), "0", True, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz5", "float", CStr(cari_per_basmprimyuz5), "0", True, 0))
            .Add(New clsFieldL("cari_per_kasiyerkodu", "nvarchar", cari_per_kasiyerkodu, "", True, 0))
            .Add(New clsFieldL("cari_per_userno", "int", CStr(cari_per_userno), "0", True, 0))
            .Add(New clsFieldL("cari_per_cepno", "nvarchar", cari_per_cepno, "", True, 0))
            .Add(New clsFieldL("cari_per_mail", "nvarchar", cari_per_mail, "", True, 0))
            .Add(New clsFieldL("bTransfer", "int", CStr(bTransfer), "0", True, 0))
        End With

        sqlQuery = GenerateInsertQuery(pTABLENAME, fields)

        ' When GenerateInsertQuery returns an empty string, the function exits without running
        ' anything and returns the Boolean default, False.
        If sqlQuery = String.Empty Then
            Exit Function
        End If

        With cmd
            .CommandText = sqlQuery
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True

dbErrHnd:
        If Not dr Is Nothing Then dr.Close()
        Return False

    End Function

    ''' <summary>
    ''' Overwrites every column of the local row whose key equals cari_per_RECno with this
    ''' instance's fields. Text is trimmed and has each single quote turned into a space, so O'Neil
    ''' is stored as O Neil. Numbers go through CommaToPoint and dates through SQLDateTime. It has
    ''' no error handler, so failures reach the caller.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim Success As Boolean = False
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE CARI_PERSONEL_TANIMLARI SET cari_per_RECno = " & CStr(cari_per_RECno) & _
                            ",cari_per_RECid_DBCno = " & CStr(cari_per_RECid_DBCno) & ",cari_per_RECid_RECno = " & CStr(cari_per_RECid_RECno) & _
                            ",cari_per_SpecRECno = " & CStr(cari_per_SpecRECno) & ",cari_per_iptal = " & CStr(cari_per_iptal) & _
                            ",cari_per_fileid = " & CStr(cari_per_fileid) & ",cari_per_hidden = " & CStr(cari_per_hidden) & _
                            ",cari_per_kilitli = " & CStr(cari_per_kilitli) & ",cari_per_degisti = " & CStr(cari_per_degisti) & _
                            ",cari_per_checksum = " & CStr(cari_per_checksum) & ",cari_per_create_user = " & CStr(cari_per_create_user) & _
                            ",cari_per_create_date = " & SQLDateTime(cari_per_create_date) & ",cari_per_lastup_user = " & CStr(cari_per_lastup_user) & _
                            ",cari_per_lastup_date = " & SQLDateTime(cari_per_lastup_date) & ",cari_per_special1 = '" & Replace(Trim(cari_per_special1), "'", " ") & "',cari_per_special2 = '" & Replace(Trim(cari_per_special2), "'", " ") & _
                            "',cari_per_special3 = '" & Replace(Trim(cari_per_special3), "'", " ") & "',cari_per_kod = '" & Replace(Trim(cari_per_kod), "'", " ") & "',cari_per_adi = '" & Replace(Trim(cari_per_adi), "'", " ") & "',cari_per_soyadi = '" & Replace(Trim(cari_per_soyadi), "'", " ") & _
                            "',cari_per_tip = " & CStr(cari_per_tip) & ",cari_per_doviz_cinsi = " & CStr(cari_per_doviz_cinsi) & ",cari_per_muhkod0 = '" & Replace(Trim(cari_per_muhkod0), "'", " ") & "',cari_per_muhkod1 = '" & Replace(Trim(cari_per_muhkod1), "'", " ") & "',cari_per_muhkod2 = '" & Replace(Trim(cari_per_muhkod2), "'", " ") & "',cari_per_muhkod3 = '" & Replace(Trim(cari_per_muhkod3), "'", " ") & _
                            "',cari_per_muhkod4 = '" & Replace(Trim(cari_per_muhkod4), "'", " ") & "',cari_per_banka_tcmb_kod = '" & Replace(Trim(cari_per_banka_tcmb_kod), "'", " ") & "',cari_per_banka_tcmb_subekod = '" & Replace(Trim(cari_per_banka_tcmb_subekod), "'", " ") & "',cari_per_banka_tcmb_ilkod = '" & Replace(Trim(cari_per_banka_tcmb_ilkod), "'", " ") & "',cari_per_banka_hesapno = '" & Replace(Trim(cari_per_banka_hesapno), "'", " ") & _
                            "',cari_per_prim_adet = " & CommaToPoint(cari_per_prim_adet) & ",cari_per_prim_yuzde = " & CommaToPoint(cari_per_prim_yuzde) & ",cari_per_prim_carpani = " & CommaToPoint(cari_per_prim_carpani) & ",cari_per_basmprimcirotav1 = " & CommaToPoint(cari_per_basmprimcirotav1) & ",cari_per_basmprimyuz1 = " & CommaToPoint(cari_per_basmprimyuz1) & ",cari_per_basmprimcirotav2 = " & CommaToPoint(cari_per_basmprimcirotav2) & ",cari_per_basmprimyuz2 = " & CommaToPoint(cari_per_basmprimyuz2) & ",cari_per_basmprimcirotav3 = " & CommaToPoint(cari_per_basmprimcirotav3) & _
                            ",cari_per_basmprimyuz3 = " & CommaToPoint(cari_per_basmprimyuz3) & ",cari_per_basmprimcirotav4 = " & CommaToPoint(cari_per_basmprimcirotav4) & ",cari_per_basmprimyuz4 = " & CommaToPoint(cari_per_basmprimyuz4) & ",cari_per_basmprimcirotav5 = " & CommaToPoint(cari_per_basmprimcirotav5) & ",cari_per_basmprimyuz5 = " & CommaToPoint(cari_per_basmprimyuz5) & ",cari_per_kasiyerkodu = '" & Replace(Trim(cari_per_kasiyerkodu), "'", " ") & "',cari_per_userno = " & CStr(cari_per_userno) & ",cari_per_cepno = '" & Replace(Trim(cari_per_cepno), "'", " ") & "',cari_per_mail = '" & Replace(Trim(cari_per_mail), "'", " ") & _
                            "' ,bTransfer = " & CStr(bTransfer) & _
                            " WHERE cari_per_RECno = " & CStr(cari_per_RECno)

            ' The affected row count is not checked. If no row has this key, nothing changes and
            ' the function still returns True.
            .ExecuteNonQuery()
            .Dispose()
        End With
        Success = True
        Return Success

    End Function

    ''' <summary>
    ''' Removes the local row or rows whose key equals cari_per_RECno. If the key is 0, only rows
    ''' stored with key 0 are hit. Errors propagate, because there is no handler.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM CARI_PERSONEL_TANIMLARI" & " WHERE cari_per_RECno = " & CStr(cari_per_RECno)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row with key cari_per_RECno into this instance. It returns False only when
    ''' the CE connection is not open. When no row matches, it still returns True and the fields
    ''' keep their previous values, so callers cannot tell a miss from a hit by the result.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim Success As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM CARI_PERSONEL_TANIMLARI" & " WHERE cari_per_RECno = " & CStr(cari_per_RECno)
            dr = .ExecuteReader()
            If dr.Read() Then
                ' Every column except bTransfer falls back to the same defaults as the field
                ' initializers when it holds DBNull.
                cari_per_RECno = CLng(IfDBNull(dr("cari_per_RECno"), 0))
                cari_per_RECid_DBCno = CInt(IfDBNull(dr("cari_per_RECid_DBCno"), 0))
                cari_per_RECid_RECno = CLng(IfDBNull(dr("cari_per_RECid_RECno"), 0))
                cari_per_SpecRECno = CLng(IfDBNull(dr("cari_per_SpecRECno"), 0))
                cari_per_iptal = CLng(IfDBNull(dr("cari_per_iptal"), 0))
                cari_per_fileid = CInt(IfDBNull(dr("cari_per_fileid"), 0))
                cari_per_hidden = CLng(IfDBNull(dr("cari_per_hidden"), 0))
                cari_per_kilitli = CLng(IfDBNull(dr("cari_per_kilitli"), 0))
                cari_per_degisti = CLng(IfDBNull(dr("cari_per_degisti"), 0))
                cari_per_checksum = CLng(IfDBNull(dr("cari_per_checksum"), 0))
                cari_per_create_user = CInt(IfDBNull(dr("cari_per_create_user"), 0))
                cari_per_create_date = CDate(IfDBNull(dr("cari_per_create_date"), DateSerial(1900, 1, 1)))
                cari_per_lastup_user = CInt(IfDBNull(dr("cari_per_lastup_user"), 0))
                cari_per_lastup_date = CDate(IfDBNull(dr("cari_per_lastup_date"), DateSerial(1900, 1, 1)))
                cari_per_special1 = CStr(IfDBNull(dr("cari_per_special1"), ""))
                cari_per_special2 = CStr(IfDBNull(dr("cari_per_special2"), ""))
                cari_per_special3 = CStr(IfDBNull(dr("cari_per_special3"), ""))
                cari_per_kod = CStr(IfDBNull(dr("cari_per_kod"), ""))
                cari_per_adi = CStr(IfDBNull(dr("cari_per_adi"), ""))
                cari_per_soyadi = CStr(IfDBNull(dr("cari_per_soyadi"), ""))
                cari_per_tip = CByte(IfDBNull(dr("cari_per_tip"), 0))
                cari_per_doviz_cinsi = CByte(IfDBNull(dr("cari_per_doviz_cinsi"), 0))
                cari_per_muhkod0 = CStr(IfDBNull(dr("cari_per_muhkod0"), ""))
                cari_per_muhkod1 = CStr(IfDBNull(dr("cari_per_muhkod1"), ""))
                cari_per_muhkod2 = CStr(IfDBNull(dr("cari_per_muhkod2"), ""))
                cari_per_muhkod3 = CStr(IfDBNull(dr("cari_per_muhkod3"), ""))
                cari_per_muhkod4 = CStr(IfDBNull(dr("cari_per_muhkod4"), ""))
                cari_per_banka_tcmb_kod = CStr(IfDBNull(dr("cari_per_banka_tcmb_kod"), ""))
                cari_per_banka_tcmb_subekod = CStr(IfDBNull(dr("cari_per_banka_tcmb_subekod"), ""))
                cari_per_banka_tcmb_ilkod = CStr(IfDBNull(dr("cari_per_banka_tcmb_ilkod"), ""))
                cari_per_banka_hesapno = CStr(IfDBNull(dr("cari_per_banka_hesapno"), ""))
                cari_per_prim_adet = CDbl(IfDBNull(dr("cari_per_prim_adet"), 0))
                cari_per_prim_yuzde = CDbl(IfDBNull(dr("cari_per_prim_yuzde"), 0))
                cari_per_prim_carpani = CDbl(IfDBNull(dr("cari_per_prim_carpani"), 0))
                cari_per_basmprimcirotav1 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav1"), 0))
                cari_per_basmprimyuz1 = CDbl(IfDBNull(dr("cari_per_basmprimyuz1"), 0))
                cari_per_basmprimcirotav2 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav2"), 0))
                cari_per_basmprimyuz2 = CDbl(IfDBNull(dr("cari_per_basmprimyuz2"), 0))
                cari_per_basmprimcirotav3 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav3"), 0))
                cari_per_basmprimyuz3 = CDbl(IfDBNull(dr("cari_per_basmprimyuz3"), 0))
                cari_per_basmprimcirotav4 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav4"), 0))
                cari_per_basmprimyuz4 = CDbl(IfDBNull(dr("cari_per_basmprimyuz4"), 0))
                cari_per_basmprimcirotav5 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav5"), 0))
                cari_per_basmprimyuz5 = CDbl(IfDBNull(dr("cari_per_basmprimyuz5"), 0))
                cari_per_kasiyerkodu = CStr(IfDBNull(dr("cari_per_kasiyerkodu"), ""))
                cari_per_userno = CLng(IfDBNull(dr("cari_per_userno"), 0))
                cari_per_cepno = CStr(IfDBNull(dr("cari_per_cepno"), ""))
                cari_per_mail = CStr(IfDBNull(dr("cari_per_mail"), ""))
                bTransfer = CLng(dr.Item("bTransfer"))
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
            Success = True
        End With

        Return Success

    End Function

    ''' <summary>
    ''' Fills this instance from the server row with key cari_per_RECno. It opens the server
    ''' connection only if it was closed and closes it again only in that case, on both the success
    ''' and the error path. A missing row still returns True, with the fields unchanged.
    ''' </summary>
    Public Function Select_Online() As Boolean
        'get record from server
        On Error GoTo dbErrHnd
        Dim cmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim fields As clsFieldList
        Dim Sqlquery As String
        Dim bConWasOpen As Boolean
        Dim Success As Boolean = False

        fields = New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bConWasOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConWasOpen = True
        End If

        fields = LoadFieldList()

        With cmd
            ' The key is the only condition, so at most the matching server row is read. If
            ' several rows shared the key, the loop below would leave the last one's values.
            Sqlquery = GenerateSelectQuery(pTABLENAME, fields) & "WHERE cari_per_RECno = " & CStr(cari_per_RECno)
            .CommandText = Sqlquery
            .Connection = dbConn
            dr = .ExecuteReader()
        End With
        While dr.Read()
            ' LoadFrom_SQLDataReader writes into Me here. bTransfer is not in the server field
            ' list, so it keeps its local value.
            LoadFrom_SQLDataReader(dr, Me)
        End While
        dr.Close()
        Success = True

        If Not bConWasOpen Then StopDBConn()

        Return Success

dbErrHnd:
        If Not dr Is Nothing Then dr.Close()
        If Not bConWasOpen Then StopDBConn()
        Return Success
    End Function

    ''' <summary>
    ''' Sends this instance to the server inside the caller's transaction: an INSERT when
    ''' cari_per_RECno is 0, otherwise an UPDATE by key. The caller owns trans and must commit or
    ''' roll it back. The local connection must be open even though no local command runs here. It
    ''' returns True on success. On failure it shows the error number and text and returns False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo L1
        Dim Sqlquery As String
        Dim Success As Boolean = False
        Dim bConWasOpen As Boolean
        Dim dr As SqlClient.SqlDataReader
        Dim bIsInsert As Boolean
        Dim cmd As New SqlClient.SqlCommand

        ' Both checks return False through Exit Function, before any statement is sent.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConWasOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConWasOpen = True
        End If

        cmd.Connection = dbConn
        ' Every command below joins the caller's transaction, so nothing becomes permanent until
        ' the caller commits.
        cmd.Transaction = trans

        'yeni kayit ise insert
        bIsInsert = True
        ' A key of 0 is the only marker of a record the server has never seen. Any other value,
        ' including a locally assigned one, is treated as an existing server row and updated.
        If cari_per_RECno = 0 Then
            bIsInsert = True
        Else
            bIsInsert = False
        End If

        If bIsInsert Then
            ' The insert is built from LoadFieldList with the "cari_per_" prefix. An empty result
            ' jumps to L1 with no error set, so the message shows error number 0.
            Sqlquery = GenerateInsertQueryOnline(pTABLENAME, "cari_per_", LoadFieldList())

            If Sqlquery = String.Empty Then GoTo L1
            With cmd
                .CommandText = Sqlquery
                .ExecuteNonQuery()
            End With

            With cmd
                ' This copies the server-assigned key into cari_per_RECid_RECno for the row just
                ' inserted. It depends on @@IDENTITY still holding the INSERT's identity, so no
                ' other identity insert may run in this session between the two statements.
                .CommandText = "UPDATE CARI_PERSONEL_TANIMLARI SET cari_per_RECid_RECno=cari_per_RECno WHERE cari_per_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                .CommandText = "select @@IDENTITY as RECid"
                dr = .ExecuteReader()
                ' An UPDATE does not change @@IDENTITY, so this still returns the new key. For
                ' example, if the server assigns 1057, the instance's key and the server row's
                ' RECid_RECno both become 1057, and a second upload becomes an UPDATE.
                If dr.Read() Then cari_per_RECno = dr.Item("RECid")
                dr.Close()
            End With
        Else
            Sqlquery = GenerateUpdateQueryOnline(pTABLENAME, "cari_per_", LoadFieldList())
            If Sqlquery = String.Empty Then GoTo L1
            With cmd
                ' The generated SET list comes from LoadFieldList, and the row is picked by the
                ' instance's current key. If no server row has that key, nothing changes and True
                ' is still returned.
                .CommandText = Sqlquery & " WHERE cari_per_RECno = " & CStr(cari_per_RECno)
                .ExecuteNonQuery()
            End With
        End If

        ' The connection is closed only if this method opened it, so a caller that opened it keeps
        ' it for its transaction.
        If Not bConWasOpen Then StopDBConn()

        Return True

' Shared by real errors and the empty-query jumps. It closes a connection this method opened and
' reports through a message box.
L1:
        Success = False
        If Not bConWasOpen Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return Success

    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. A full download (both flags
    ''' False) clears the local table first. A resume (bKaldigiYerdenDevanEt) fetches only keys
    ''' above the local maximum. Modified-only (bOnlyModified) fetches rows whose lastup_date is at
    ''' or after the local maximum. Progress is published through glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord, and glb_ProsesCanceled stops the loop. sFilter is restored on every
    ''' exit that reaches the end or L1.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L1
        Dim cmd As New SqlClient.SqlCommand
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim cmdCE2 As New SqlServerCe.SqlCeCommand
        Dim dr As SqlClient.SqlDataReader
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim drMaxRecordCE As SqlServerCe.SqlCeDataReader
        Dim fields As New clsFieldList
        Dim bConWasOpen As Boolean
        Dim Success As Boolean = False
        Dim CARIPersonelTanimlariX As clsCARI_PERSONEL_TANIMLARI
        Dim bInsert As Boolean
        ' sFilter is extended below for the current mode and must return to the caller's value
        ' afterwards, on both exits.
        Dim sFilterOrg As String = sFilter

        If dbConn.State <> ConnectionState.Open Then
            bConWasOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConWasOpen = True
        End If

        'Bütün tabloyu download ediyorsak, tabloyu sil ve
        '"KALDIGI YERDEN DEVAM ET" secili ise servera bagli kalmadan once 
        'locale en son yazilmis bir kayit varmi diye bakar. 
        'Eger kayit var ise o kayittan sonraki kayitlardan filtre eder.
        'Tekrar baglandiginda cekilecek kayitlari bu kayittan sonra cekerek devam eder.

        If Not bOnlyModified Then
            With cmdCE
                .Connection = dbConnCE
                If Not bKaldigiYerdenDevanEt Then
                    ' A full download clears every local row, including rows not yet uploaded,
                    ' before any server row is read. A caller filter in sFilter does not limit
                    ' this delete.
                    .CommandText = "DELETE FROM CARI_PERSONEL_TANIMLARI"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(cari_per_RECno) as MAX_RECno FROM CARI_PERSONEL_TANIMLARI WHERE 1=1 "
                    drCE = .ExecuteReader()
                    If drCE.Read() Then
                        ' Resume mode asks only for keys above the highest local one. For example,
                        ' if the local maximum is 250, the condition "AND cari_per_RECno > 250" is
                        ' added. On an empty local table MAX is DBNull and the condition becomes
                        ' "> 0".
                        sFilter = sFilter & "AND cari_per_RECno > " & IfDBNull(drCE("MAX_RECno"), 0)
                    End If
                    drCE.Close()
                    drCE.Dispose()
                End If
                .Dispose()
            End With
        Else
            With cmdCE2
                .Connection = dbConnCE
                ' The caller's sFilter applies to this local query too, so it must be valid
                ' against both the local and the server table.
                .CommandText = "SELECT MAX(cari_per_lastup_date) as MAX_EditDate FROM CARI_PERSONEL_TANIMLARI WHERE 1=1 " & sFilter
                drMaxRecordCE = .ExecuteReader()
                If drMaxRecordCE.Read() Then
                    If Not IsDBNull(drMaxRecordCE("MAX_EditDate")) Then
                        ' The comparison is >= rather than >, so rows stamped at exactly the last
                        ' local time are fetched again. They then go through the existence check
                        ' below and are updated, not duplicated. If the local table is empty, no
                        ' date condition is added.
                        sFilter = sFilter & " AND cari_per_lastup_date>=" & SQLDateTime(CDate(drMaxRecordCE("MAX_EditDate"))) & " "
                    End If
                End If
                drMaxRecordCE.Close()
                drMaxRecordCE.Dispose()
                .Dispose()
            End With
        End If
        'Toplam kayit sayisini bulma
        With cmd
            .Connection = dbConn
            ' The count uses the same sFilter as the data query, so glb_ProsesMaxRecord matches
            ' the number of rows the loop can process. NOLOCK lets it read without waiting on
            ' locks held by writers.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARI_PERSONEL_TANIMLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            dr = .ExecuteReader()
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dr.Read() Then
                glb_ProsesMaxRecord = CInt(IfDBNull(dr.Item("ToplamKayit"), 0))
            End If
            dr.Close()
        End With

        fields = LoadFieldList()
        With cmd
            .CommandText = GenerateSelectQuery(pTABLENAME, fields) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified Then
                ' Ordering by lastup_date then key makes a cancelled modified-only run resume
                ' cleanly, because the local maximum date only moves forward through rows already
                ' stored.
                .CommandText += "  ORDER BY cari_per_lastup_date,cari_per_RECno "
            Else
                .CommandText += " ORDER BY cari_per_RECno "
            End If

            dr = cmd.ExecuteReader()
            While dr.Read()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Passing True skips the constructor's table check and metadata download for each
                ' row, which would otherwise repeat once per downloaded record.
                CARIPersonelTanimlariX = New clsCARI_PERSONEL_TANIMLARI(True)
                LoadFrom_SQLDataReader(dr, CARIPersonelTanimlariX)
                ' Rows are inserted without a lookup only when no filter is in effect, or in
                ' resume mode, where every fetched key is above the local maximum. With a caller
                ' filter, even after a full delete, or in modified-only mode, each row's key is
                ' first looked up locally.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    'daha once yok ise ekle
                    CARIPersonelTanimlariX.Insert_Local()
                Else
                    'varmi yokmu diye bak.
                    bInsert = True
                    cmdCE = New SqlServerCe.SqlCeCommand
                    cmdCE.Connection = dbConnCE
                    ' The existence test uses the server key. Insert_Local keeps a non-zero key,
                    ' so the local row gets the same cari_per_RECno as the server row.
                    cmdCE.CommandText = "SELECT cari_per_RECno FROM CARI_PERSONEL_TANIMLARI WHERE cari_per_RECno=" & CARIPersonelTanimlariX.cari_per_RECno
                    drCE = cmdCE.ExecuteReader()
                    If drCE.Read() Then bInsert = False
                    drCE.Close()
                    drCE.Dispose()
                    cmdCE.Dispose()

                    If bInsert Then
                        CARIPersonelTanimlariX.Insert_Local()
                    Else
                        ' Update_Local has no handler, so a failure here jumps to L1 and ends the
                        ' whole download with False. Failures inside Insert_Local only make that
                        ' call return False, and the loop goes on.
                        CARIPersonelTanimlariX.Update_Local()
                    End If
                End If

                ' DoEvents lets the UI repaint and handle a cancel request during long downloads.
                ' A cancel leaves the loop early, but the method still restores sFilter and
                ' returns True.
                Application.DoEvents()
                If glb_ProsesCanceled Then Exit While
            End While
            dr.Close()
        End With

        Success = True
        sFilter = sFilterOrg

        If Not bConWasOpen Then StopDBConn()

        Return True

' Success is set only after the loop ends, so any error that reaches here returns False. The open
' readers are closed, the caller's filter is restored, and a connection opened here is closed.
L1:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(drCE) Then drCE.Close()
        If Not IsNothing(drMaxRecordCE) Then drMaxRecordCE.Close()
        sFilter = sFilterOrg
        If Not bConWasOpen Then StopDBConn()

        Return Success
    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA lists it, so a missing table causes no error. If
    ''' the CE connection is closed, it does nothing. A new instance built with bNoControl False
    ''' recreates the table.
    ''' </summary>
    Public Sub DropTable()
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim tbExist As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        cmd = New SqlServerCe.SqlCeCommand
        tbExist = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='CARI_PERSONEL_TANIMLARI'"
            dr = .ExecuteReader
            If dr.Read Then
                tbExist = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If tbExist Then
            cmd = New SqlServerCe.SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE CARI_PERSONEL_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True, nothing is checked, which suits bulk copies like the download loop.
    ''' Otherwise, if the CE connection is open, it checks whether the table exists, optionally
    ''' refreshes metadata, and creates the table if missing. If the connection is closed, the table
    ''' is not created and no error is raised.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        Else
            Dim cmd As SqlServerCe.SqlCeCommand
            Dim dr As SqlServerCe.SqlCeDataReader
            Dim tbExist As Boolean

            cmd = New SqlServerCe.SqlCeCommand
            tbExist = False

            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
                dr = .ExecuteReader
                If dr.Read Then
                    tbExist = True
                End If
                dr.Close()
                dr.Dispose()
                .Dispose()
            End With

            If bDownloadSysObjects Then
                ' This runs before CreateTable_Local so that the syscolumnsce rows it reads are
                ' current. Both steps happen only when the table was missing or a download was
                ' asked for.
                DownloadSysObjects()
            End If

            If Not tbExist Then CreateTable_Local()

        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo L1
        Dim strSQLQuery As String = ""

        If cari_per_RECno = 0 Then
            ' The key column is left out so the server assigns it. create_user and lastup_user
            ' both take glb_User_no, and lastup_date is the server's GETDATE(), whatever the
            ' fields hold. create_date comes from the field through SQLDateTime.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO CARI_PERSONEL_TANIMLARI " & _
                         "(cari_per_RECid_DBCno,cari_per_RECid_RECno,cari_per_SpecRECno,cari_per_iptal,cari_per_fileid,cari_per_hidden," & _
                           "cari_per_kilitli, cari_per_degisti,cari_per_checksum,cari_per_create_user,cari_per_create_date,cari_per_lastup_user,cari_per_lastup_date,cari_per_special1, cari_per_special2," & _
                           "cari_per_special3,cari_per_kod,cari_per_adi,cari_per_soyadi,cari_per_tip,cari_per_doviz_cinsi, cari_per_muhkod0," & _
                           "cari_per_muhkod1,cari_per_muhkod2,cari_per_muhkod3,cari_per_muhkod4,cari_per_banka_tcmb_kod,cari_per_banka_tcmb_subekod, cari_per_banka_tcmb_ilkod," & _
                           "cari_per_banka_hesapno,cari_per_prim_adet,cari_per_prim_yuzde,cari_per_prim_carpani,cari_per_basmprimcirotav1,cari_per_basmprimyuz1, cari_per_basmprimcirotav2," & _
                           "cari_per_basmprimyuz2,cari_per_basmprimcirotav3,cari_per_basmprimyuz3,cari_per_basmprimcirotav4,cari_per_basmprimyuz4,cari_per_basmprimcirotav5, cari_per_basmprimyuz5," & _
                           "cari_per_kasiyerkodu,cari_per_userno,cari_per_cepno,cari_per_mail) " & _
                           "VALUES (" & CStr(cari_per_RECid_DBCno) & "," & CStr(cari_per_RECid_RECno) & "," & _
                           CStr(cari_per_SpecRECno) & "," & CStr(cari_per_iptal) & "," & CStr(cari_per_fileid) & "," & _
                           CStr(cari_per_hidden) & "," & CStr(cari_per_kilitli) & "," & CStr(cari_per_degisti) & "," & _
                           CStr(cari_per_checksum) & "," & CStr(glb_User_no) & ", " & SQLDateTime(cari_per_create_date) & "," & _
                           CStr(glb_User_no) & ",GETDATE()" & ",'" & Replace(Trim(cari_per_special1), "'", " ") & "','" & Replace(Trim(cari_per_special2), "'", " ") & _
                           "','" & Replace(Trim(cari_per_special3), "'", " ") & "','" & Replace(Trim(cari_per_kod), "'", " ") & "','" & Replace(Trim(cari_per_adi), "'", " ") & "','" & Replace(Trim(cari_per_soyadi), "'", " ") & _
                           "'," & CStr(cari_per_tip) & ", " & CStr(cari_per_doviz_cinsi) & ",'" & Replace(Trim(cari_per_muhkod0), "'", " ") & "','" & Replace(Trim(cari_per_muhkod1), "'", " ") & "','" & Replace(Trim(cari_per_muhkod2), "'", " ") & "','" & Replace(Trim(cari_per_muhkod3), "'", " ") & _
                           "','" & Replace(Trim(cari_per_muhkod4), "'", " ") & "','" & Replace(Trim(cari_per_banka_tcmb_kod), "'", " ") & "','" & Replace(Trim(cari_per_banka_tcmb_subekod), "'", " ") & "','" & Replace(Trim(cari_per_banka_tcmb_ilkod), "'", " ") & "','" & Replace(Trim(cari_per_banka_hesapno), "'", " ") & _
                           "', " & CommaToPoint(cari_per_prim_adet) & "," & CommaToPoint(cari_per_prim_yuzde) & "," & CommaToPoint(cari_per_prim_carpani) & "," & CommaToPoint(cari_per_basmprimcirotav1) & "," & CommaToPoint(cari_per_basmprimyuz1) & "," & CommaToPoint(cari_per_basmprimcirotav2) & "," & CommaToPoint(cari_per_basmprimyuz2) & "," & CommaToPoint(cari_per_basmprimcirotav3) & _
                           "," & CommaToPoint(cari_per_basmprimyuz3) & "," & CommaToPoint(cari_per_basmprimcirotav4) & ", " & CommaToPoint(cari_per_basmprimyuz4) & "," & CommaToPoint(cari_per_basmprimcirotav5) & "," & CommaToPoint(cari_per_basmprimyuz5) & ",'" & Replace(Trim(cari_per_kasiyerkodu), "'", " ") & "'," & CStr(cari_per_userno) & ",'" & Replace(Trim(cari_per_cepno), "'", " ") & _
                           "','" & Replace(Trim(cari_per_mail), "'", " ") & "' )" & vbCrLf
            ' As in UploadToServer, this must follow the INSERT directly in the same batch, so
            ' that @@IDENTITY still refers to the new row.
            UploadToServerQuery = UploadToServerQuery & "UPDATE CARI_PERSONEL_TANIMLARI SET cari_per_RECid_RECno=cari_per_RECno WHERE cari_per_RECno=@@IDENTITY" & vbCrLf
            UploadToServerQuery = UploadToServerQuery & "SELECT @cari_per_RECno=@@IDENTITY" & vbCrLf
        Else
            ' The update leaves create_date and the key unchanged and stamps lastup_date with
            ' GETDATE(), while the user numbers come from the fields. Text values are trimmed and
            ' have quotes turned into spaces, as in Update_Local.
            UploadToServerQuery = "UPDATE CARI_PERSONEL_TANIMLARI SET cari_per_RECid_DBCno = " & CStr(cari_per_RECid_DBCno) & _
                            ",cari_per_RECid_RECno = " & CStr(cari_per_RECid_RECno) & ",cari_per_SpecRECno = " & CStr(cari_per_SpecRECno) & _
                            ",cari_per_iptal = " & CStr(cari_per_iptal) & ",cari_per_fileid = " & CStr(cari_per_fileid) & ",cari_per_hidden = " & CStr(cari_per_hidden) & _
                            ",cari_per_kilitli = " & CStr(cari_per_kilitli) & ",cari_per_degisti = " & CStr(cari_per_degisti) & ",cari_per_checksum = " & CStr(cari_per_checksum) & _
                            ",cari_per_create_user = " & CStr(cari_per_create_user) & ",cari_per_lastup_user = " & CStr(cari_per_lastup_user) & _
                            ",cari_per_lastup_date = GETDATE(),cari_per_special1 = '" & Replace(Trim(cari_per_special1), "'", " ") & "',cari_per_special2 = '" & Replace(Trim(cari_per_special2), "'", " ") & _
                            "',cari_per_special3 = '" & Replace(Trim(cari_per_special3), "'", " ") & "',cari_per_kod = '" & Replace(Trim(cari_per_kod), "'", " ") & _
                            "',cari_per_adi = '" & Replace(Trim(cari_per_adi), "'", " ") & "',cari_per_soyadi = '" & Replace(Trim(cari_per_soyadi), "'", " ") & _
                            "',cari_per_tip = " & CStr(cari_per_tip) & ",cari_per_doviz_cinsi = " & CStr(cari_per_doviz_cinsi) & _
                            ",cari_per_muhkod0 = '" & Replace(Trim(cari_per_muhkod0), "'", " ") & "',cari_per_muhkod1 = '" & Replace(Trim(cari_per_muhkod1), "'", " ") & "',cari_per_muhkod2 = '" & Replace(Trim(cari_per_muhkod2), "'", " ") & "',cari_per_muhkod3 = '" & Replace(Trim(cari_per_muhkod3), "'", " ") & _
                            "',cari_per_muhkod4 = '" & Replace(Trim(cari_per_muhkod4), "'", " ") & "',cari_per_banka_tcmb_kod = '" & Replace(Trim(cari_per_banka_tcmb_kod), "'", " ") & "',cari_per_banka_tcmb_subekod = '" & Replace(Trim(cari_per_banka_tcmb_subekod), "'", " ") & _
                            "',cari_per_banka_tcmb_ilkod = '" & Replace(Trim(cari_per_banka_tcmb_ilkod), "'", " ") & "',cari_per_banka_hesapno = '" & Replace(Trim(cari_per_banka_hesapno), "'", " ") & _
                            "',cari_per_prim_adet = " & CommaToPoint(cari_per_prim_adet) & ",cari_per_prim_yuzde = " & CommaToPoint(cari_per_prim_yuzde) & ",cari_per_prim_carpani = " & CommaToPoint(cari_per_prim_carpani) & ",cari_per_basmprimcirotav1 = " & CommaToPoint(cari_per_basmprimcirotav1) & ",cari_per_basmprimyuz1 = " & CommaToPoint(cari_per_basmprimyuz1) & ",cari_per_basmprimcirotav2 = " & CommaToPoint(cari_per_basmprimcirotav2) & ",cari_per_basmprimyuz2 = " & CommaToPoint(cari_per_basmprimyuz2) & ",cari_per_basmprimcirotav3 = " & CommaToPoint(cari_per_basmprimcirotav3) & _
                            ",cari_per_basmprimyuz3 = " & CommaToPoint(cari_per_basmprimyuz3) & ",cari_per_basmprimcirotav4 = " & CommaToPoint(cari_per_basmprimcirotav4) & ",cari_per_basmprimyuz4 = " & CommaToPoint(cari_per_basmprimyuz4) & _
                            ",cari_per_basmprimcirotav5 = " & CommaToPoint(cari_per_basmprimcirotav5) & ",cari_per_basmprimyuz5 = " & CommaToPoint(cari_per_basmprimyuz5) & ",cari_per_kasiyerkodu = '" & Replace(Trim(cari_per_kasiyerkodu), "'", " ") & "',cari_per_userno = " & CStr(cari_per_userno) & ",cari_per_cepno = '" & Replace(Trim(cari_per_cepno), "'", " ") & _
                            "',cari_per_mail = '" & Replace(Trim(cari_per_mail), "'", " ") & _
                            "' WHERE cari_per_RECno = " & CStr(cari_per_RECno)

            ' For example, with key 15 the batch ends with "SELECT @cari_per_RECno=15", so a
            ' script that handles inserts and updates alike can read the key from the same
            ' variable.
            UploadToServerQuery = UploadToServerQuery & vbCrLf & "SELECT @cari_per_RECno=" & CStr(cari_per_RECno) & vbCrLf
        End If
        ' This exit stops the success path from falling into L1, which would show a message and
        ' replace the built text.
        Exit Function
' On an error, the message box shows the error, and the result is strSQLQuery, which nothing after
' its initializer assigns.
L1:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return strSQLQuery
    End Function

    ''' <summary>
    ''' Passes this table's name to DownloadSysObjs. The constructor calls it before
    ''' CreateTable_Local reads the metadata.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Lists every column except MID and bTransfer, with the current values as text. Select_Online,
    ''' UploadToServer and Download_All_FromServer pass it to the query generators, so the server
    ''' column set is exactly this list. Adding a column means adding it here, in Insert_Local, the
    ''' two read methods and both hand-written UPDATE builders.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim fields As New clsFieldList

        With fields
            .Add(New clsFieldL("cari_per_RECno", "int", CStr(cari_per_RECno), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_RECid_DBCno", "int", CStr(cari_per_RECid_DBCno), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_RECid_RECno", "int", CStr(cari_per_RECid_RECno), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_SpecRECno", "int", CStr(cari_per_SpecRECno), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_iptal", "int", CStr(cari_per_iptal), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_fileid", "int", CStr(cari_per_fileid), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_hidden", "int", CStr(cari_per_hidden), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_kilitli", "int", CStr(cari_per_kilitli), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_degisti", "int", CStr(cari_per_degisti), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_checksum", "int", CStr(cari_per_checksum), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_create_user", "int", CStr(cari_per_create_user), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_create_date", "datetime", CStr(cari_per_create_date), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_lastup_user", "int", CStr(cari_per_lastup_user), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_lastup_date", "datetime", CStr(cari_per_lastup_date), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_special1", "nvarchar", cari_per_special1, "", False, 0))
            .Add(New clsFieldL("cari_per_special2", "nvarchar", cari_per_special2, "", False, 0))
            .Add(New clsFieldL("cari_per_special3", "nvarchar", cari_per_special3, "", False, 0))
            .Add(New clsFieldL("cari_per_kod", "nvarchar", cari_per_kod, "", False, 0))
            .Add(New clsFieldL("cari_per_adi", "nvarchar", cari_per_adi, "", False, 0))
            .Add(New clsFieldL("cari_per_soyadi", "nvarchar", cari_per_soyadi, "", False, 0))
            .Add(New clsFieldL("cari_per_tip", "int", CStr(cari_per_tip), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_doviz_cinsi", "int", CStr(cari_per_doviz_cinsi), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_muhkod0", "nvarchar", cari_per_muhkod0, "", False, 0))
            .Add(New clsFieldL("cari_per_muhkod1", "nvarchar", cari_per_muhkod1, "", False, 0))
            .Add(New clsFieldL("cari_per_muhkod2", "nvarchar", cari_per_muhkod2, "", False, 0))
            .Add(New clsFieldL("cari_per_muhkod3", "nvarchar", cari_per_muhkod3, "", False, 0))
            .Add(New clsFieldL("cari_per_muhkod4", "nvarchar", cari_per_muhkod4, "", False, 0))
            .Add(New clsFieldL("cari_per_banka_tcmb_kod", "nvarchar", cari_per_banka_tcmb_kod, "", False, 0))
            .Add(New clsFieldL("cari_per_banka_tcmb_subekod", "nvarchar", cari_per_banka_tcmb_subekod, "", False, 0))
            .Add(New clsFieldL("cari_per_banka_tcmb_ilkod", "nvarchar", cari_per_banka_tcmb_ilkod, "", False, 0))
            .Add(New clsFieldL("cari_per_banka_hesapno", "nvarchar", cari_per_banka_hesapno, "", False, 0))
            .Add(New clsFieldL("cari_per_prim_adet", "float", CStr(cari_per_prim_adet), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_prim_yuzde", "float", CStr(cari_per_prim_yuzde), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_prim_carpani", "float", CStr(cari_per_prim_carpani), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav1", "float", CStr(cari_per_basmprimcirotav1), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz1", "float", CStr(cari_per_basmprimyuz1), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav2", "float", CStr(cari_per_basmprimcirotav2), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz2", "float", CStr(cari_per_basmprimyuz2), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav3", "float", CStr(cari_per_basmprimcirotav3), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz3", "float", CStr(cari_per_basmprimyuz3), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav4", "float", CStr(cari_per_basmprimcirotav4), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz4", "float", CStr(cari_per_basmprimyuz4), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimcirotav5", "float", CStr(cari_per_basmprimcirotav5), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_basmprimyuz5", "float", CStr(cari_per_basmprimyuz5), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_kasiyerkodu", "nvarchar", cari_per_kasiyerkodu, "", False, 0))
            .Add(New clsFieldL("cari_per_userno", "int", CStr(cari_per_userno), CStr(0), False, 0))
            .Add(New clsFieldL("cari_per_cepno", "nvarchar", cari_per_cepno, "", False, 0))
            .Add(New clsFieldL("cari_per_mail", "nvarchar", cari_per_mail, "", False, 0))
        End With

        Return fields

    End Function

    ''' <summary>
    ''' Used only by CreateTable_Local to add column defaults. nvarchar columns get the quoted SQL
    ''' literal "''" as their default, and the others get "0". Each entry also carries a per-column
    ''' number as its last argument, which differs between columns of the same type.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim fields As New clsFieldList

        With fields
            .Add(New clsFieldL("cari_per_RECno", "int", CStr(cari_per_RECno), CStr(0), True, 4))
            .Add(New clsFieldL("cari_per_RECid_DBCno", "int", CStr(cari_per_RECid_DBCno), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_RECid_RECno", "int", CStr(cari_per_RECid_RECno), CStr(0), True, 4))
            .Add(New clsFieldL("cari_per_SpecRECno", "int", CStr(cari_per_SpecRECno), CStr(0), True, 4))
            .Add(New clsFieldL("cari_per_iptal", "int", CStr(cari_per_iptal), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_fileid", "int", CStr(cari_per_fileid), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_hidden", "int", CStr(cari_per_hidden), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_kilitli", "int", CStr(cari_per_kilitli), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_degisti", "int", CStr(cari_per_degisti), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_checksum", "int", CStr(cari_per_checksum), CStr(0), True, 4))
            .Add(New clsFieldL("cari_per_create_user", "int", CStr(cari_per_create_user), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_create_date", "datetime", CStr(cari_per_create_date), CStr(0), True, 16))
            .Add(New clsFieldL("cari_per_lastup_user", "int", CStr(cari_per_lastup_user), CStr(0), True, 2))
            .Add(New clsFieldL("cari_per_lastup_date", "datetime", CStr(cari_per_lastup_date), CStr(0), True, 16))
            .Add(New clsFieldL("cari_per_special1", "nvarchar", cari_per_special1, "''", True, 4))
            .Add(New clsFieldL("cari_per_special2", "nvarchar", cari_per_special2, "''", True, 4))
            .Add(New clsFieldL("cari_per_special3", "nvarchar", cari_per_special3, "''", True, 4))
            .Add(New clsFieldL("cari_per_kod", "nvarchar", cari_per_kod, "''", True, 25))
            .Add(New clsFieldL("cari_per_adi", "nvarchar", cari_per_adi, "''", True, 50))
            .Add(New clsFieldL("cari_per_soyadi", "nvarchar", cari_per_soyadi, "''", True, 50))
            .Add(New clsFieldL("cari_per_tip", "int", CStr(cari_per_tip), CStr(0), True, 1))
            .Add(New clsFieldL("cari_per_doviz_cinsi", "int", CStr(cari_per_doviz_cinsi), CStr(0), True, 1))
            .Add(New clsFieldL("cari_per_muhkod0", "nvarchar", cari_per_muhkod0, "''", True, 40))
            .Add(New clsFieldL("cari_per_muhkod1", "nvarchar", cari_per_muhkod1, "''", True, 40))
            .Add(New clsFieldL("cari_per_muhkod2", "nvarchar", cari_per_muhkod2, "''", True, 40))
            .Add(New clsFieldL("cari_per_muhkod3", "nvarchar", cari_per_muhkod3, "''", True, 40))
            .Add(New clsFieldL("cari_per_muhkod4", "nvarchar", cari_per_muhkod4, "''", True, 40))
            .Add(New clsFieldL("cari_per_banka_tcmb_kod", "nvarchar", cari_per_banka_tcmb_kod, "''", True, 4))
            .Add(New clsFieldL("cari_per_banka_tcmb_subekod", "nvarchar", cari_per_banka_tcmb_subekod, "''", True, 8))
            .Add(New clsFieldL("cari_per_banka_tcmb_ilkod", "nvarchar", cari_per_banka_tcmb_ilkod, "''", True, 3))
            .Add(New clsFieldL("cari_per_banka_hesapno", "nvarchar", cari_per_banka_hesapno, "''", True, 25))
            .Add(New clsFieldL("cari_per_prim_adet", "float", CStr(cari_per_prim_adet), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_prim_yuzde", "float", CStr(cari_per_prim_yuzde), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_prim_carpani", "float", CStr(cari_per_prim_carpani), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimcirotav1", "float", CStr(cari_per_basmprimcirotav1), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimyuz1", "float", CStr(cari_per_basmprimyuz1), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimcirotav2", "float", CStr(cari_per_basmprimcirotav2), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimyuz2", "float", CStr(cari_per_basmprimyuz2), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimcirotav3", "float", CStr(cari_per_basmprimcirotav3), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimyuz3", "float", CStr(cari_per_basmprimyuz3), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimcirotav4", "float", CStr(cari_per_basmprimcirotav4), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimyuz4", "float", CStr(cari_per_basmprimyuz4), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimcirotav5", "float", CStr(cari_per_basmprimcirotav5), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_basmprimyuz5", "float", CStr(cari_per_basmprimyuz5), CStr(0), True, 8))
            .Add(New clsFieldL("cari_per_kasiyerkodu", "nvarchar", cari_per_kasiyerkodu, "''", True, 6))
            .Add(New clsFieldL("cari_per_userno", "int", CStr(cari_per_userno), CStr(0), True, 4))
            .Add(New clsFieldL("cari_per_cepno", "nvarchar", cari_per_cepno, "''", True, 15))
            .Add(New clsFieldL("cari_per_mail", "nvarchar", cari_per_mail, "''", True, 50))
        End With

        Return fields

    End Function

    ''' <summary>
    ''' Copies the current reader row into the given instance, which may be Me or a new object. On
    ''' Error Resume Next means a missing column or a failed conversion leaves that field unchanged
    ''' and moves on, so a partial row never raises. bTransfer is never read.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cCARI_PERSONEL_TANIMLARI As clsCARI_PERSONEL_TANIMLARI)
        On Error Resume Next
        With cCARI_PERSONEL_TANIMLARI
            .cari_per_RECno = CLng(IfDBNull(dr("cari_per_RECno"), 0))
            .cari_per_RECid_DBCno = CInt(IfDBNull(dr("cari_per_RECid_DBCno"), 0))
            .cari_per_RECid_RECno = CLng(IfDBNull(dr("cari_per_RECid_RECno"), 0))
            .cari_per_SpecRECno = CLng(IfDBNull(dr("cari_per_SpecRECno"), 0))
            .cari_per_iptal = CLng(IfDBNull(dr("cari_per_iptal"), 0))
            .cari_per_fileid = CInt(IfDBNull(dr("cari_per_fileid"), 0))
            .cari_per_hidden = CLng(IfDBNull(dr("cari_per_hidden"), 0))
            .cari_per_kilitli = CLng(IfDBNull(dr("cari_per_kilitli"), 0))
            .cari_per_degisti = CLng(IfDBNull(dr("cari_per_degisti"), 0))
            .cari_per_checksum = CLng(IfDBNull(dr("cari_per_checksum"), 0))
            .cari_per_create_user = CInt(IfDBNull(dr("cari_per_create_user"), 0))
            ' A DBNull date becomes 1900-01-01, matching the field initializer, so an empty server
            ' date stays recognisable after the row is stored locally.
            .cari_per_create_date = CDate(IfDBNull(dr("cari_per_create_date"), DateSerial(1900, 1, 1)))
            .cari_per_lastup_user = CInt(IfDBNull(dr("cari_per_lastup_user"), 0))
            .cari_per_lastup_date = CDate(IfDBNull(dr("cari_per_lastup_date"), DateSerial(1900, 1, 1)))
            .cari_per_special1 = CStr(IfDBNull(dr("cari_per_special1"), ""))
            .cari_per_special2 = CStr(IfDBNull(dr("cari_per_special2"), ""))
            .cari_per_special3 = CStr(IfDBNull(dr("cari_per_special3"), ""))
            .cari_per_kod = CStr(IfDBNull(dr("cari_per_kod"), ""))
            .cari_per_adi = CStr(IfDBNull(dr("cari_per_adi"), ""))
            .cari_per_soyadi = CStr(IfDBNull(dr("cari_per_soyadi"), ""))
            .cari_per_tip = CByte(IfDBNull(dr("cari_per_tip"), 0))
            .cari_per_doviz_cinsi = CByte(IfDBNull(dr("cari_per_doviz_cinsi"), 0))
            .cari_per_muhkod0 = CStr(IfDBNull(dr("cari_per_muhkod0"), ""))
            .cari_per_muhkod1 = CStr(IfDBNull(dr("cari_per_muhkod1"), ""))
            .cari_per_muhkod2 = CStr(IfDBNull(dr("cari_per_muhkod2"), ""))
            .cari_per_muhkod3 = CStr(IfDBNull(dr("cari_per_muhkod3"), ""))
            .cari_per_muhkod4 = CStr(IfDBNull(dr("cari_per_muhkod4"), ""))
            .cari_per_banka_tcmb_kod = CStr(IfDBNull(dr("cari_per_banka_tcmb_kod"), ""))
            .cari_per_banka_tcmb_subekod = CStr(IfDBNull(dr("cari_per_banka_tcmb_subekod"), ""))
            .cari_per_banka_tcmb_ilkod = CStr(IfDBNull(dr("cari_per_banka_tcmb_ilkod"), ""))
            .cari_per_banka_hesapno = CStr(IfDBNull(dr("cari_per_banka_hesapno"), ""))
            .cari_per_prim_adet = CDbl(IfDBNull(dr("cari_per_prim_adet"), 0))
            .cari_per_prim_yuzde = CDbl(IfDBNull(dr("cari_per_prim_yuzde"), 0))
            .cari_per_prim_carpani = CDbl(IfDBNull(dr("cari_per_prim_carpani"), 0))
            .cari_per_basmprimcirotav1 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav1"), 0))
            .cari_per_basmprimyuz1 = CDbl(IfDBNull(dr("cari_per_basmprimyuz1"), 0))
            .cari_per_basmprimcirotav2 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav2"), 0))
            .cari_per_basmprimyuz2 = CDbl(IfDBNull(dr("cari_per_basmprimyuz2"), 0))
            .cari_per_basmprimcirotav3 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav3"), 0))
            .cari_per_basmprimyuz3 = CDbl(IfDBNull(dr("cari_per_basmprimyuz3"), 0))
            .cari_per_basmprimcirotav4 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav4"), 0))
            .cari_per_basmprimyuz4 = CDbl(IfDBNull(dr("cari_per_basmprimyuz4"), 0))
            .cari_per_basmprimcirotav5 = CDbl(IfDBNull(dr("cari_per_basmprimcirotav5"), 0))
            .cari_per_basmprimyuz5 = CDbl(IfDBNull(dr("cari_per_basmprimyuz5"), 0))
            .cari_per_kasiyerkodu = CStr(IfDBNull(dr("cari_per_kasiyerkodu"), ""))
            .cari_per_userno = CLng(IfDBNull(dr("cari_per_userno"), 0))
            .cari_per_cepno = CStr(IfDBNull(dr("cari_per_cepno"), ""))
            .cari_per_mail = CStr(IfDBNull(dr("cari_per_mail"), ""))
        End With
    End Sub

End Class
