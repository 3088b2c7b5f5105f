''' <summary>
''' Holds one STOK_BEDEN_TANIMLARI record as public fields and moves it between the local SQL Server
''' CE database on dbConnCE and the remote SQL Server on dbConn. The constructor sets defaults and,
''' unless bNoControl is True, creates the local table when it is missing, building it from the
''' sysobjectsce and syscolumnsce catalog rows. The local methods insert, update, delete and select
''' by bdn_RECno. The online methods read one server row, push the current fields up inside a
''' caller's transaction, or pull many rows down into the local table. Three field lists
''' (Insert_Local's, LoadFieldList and DefaultFieldList) feed the shared query-building helpers.
''' </summary>
Public Class clsSTOK_BEDEN_TANIMLARI
    Implements IDisposable

	'Field Definitions
	Public bdn_RECno As Long						 'identity
	Public bdn_RECid_DBCno As Integer
	''' <summary>
	''' UploadToServer and UploadToServerQuery copy the server-assigned bdn_RECno into this column
	''' right after an insert, so on the server a new row carries its own number here as well.
	''' </summary>
	Public bdn_RECid_RECno As Long
	Public bdn_SpecRECno As Long
	Public bdn_iptal As Long
	Public bdn_fileid As Integer
	Public bdn_hidden As Long
	Public bdn_kilitli As Long
	Public bdn_degisti As Long
	Public bdn_checksum As Long
	''' <summary>
	''' UploadToServerQuery ignores this value on insert and writes glb_User_no in its place; the
	''' update branch sends the field as it stands.
	''' </summary>
	Public bdn_create_user As Integer
	''' <summary>
	''' The constructor starts this at 1900-01-01, and Select_Local and LoadFrom_SQLDataReader use
	''' the same date when the column is DBNull. Dispose sets it to Nothing, which for a Date is the
	''' zero date, not 1900-01-01.
	''' </summary>
	Public bdn_create_date As Date
	Public bdn_lastup_user As Integer
	''' <summary>
	''' Drives incremental downloads: Download_All_FromServer with bOnlyModified reads the local
	''' maximum of this column and fetches server rows at or after it. UploadToServerQuery overrides
	''' it with the server's GETDATE() in both branches.
	''' </summary>
	Public bdn_lastup_date As Date
	Public bdn_special1 As String
	Public bdn_special2 As String
	Public bdn_special3 As String
	Public bdn_kodu As String
	Public bdn_ismi As String
	''' <summary>
	''' The forty bdn_kirilim_n columns are handled one by one in every method. Adding or removing
	''' one means editing Dispose, New, Insert_Local, Update_Local, Select_Local,
	''' UploadToServerQuery, LoadFieldList, DefaultFieldList and LoadFrom_SQLDataReader together, or
	''' the local and server statements drift apart.
	''' </summary>
	Public bdn_kirilim_1 As String
	Public bdn_kirilim_2 As String
	Public bdn_kirilim_3 As String
	Public bdn_kirilim_4 As String
	Public bdn_kirilim_5 As String
	Public bdn_kirilim_6 As String
	Public bdn_kirilim_7 As String
	Public bdn_kirilim_8 As String
	Public bdn_kirilim_9 As String
	Public bdn_kirilim_10 As String
	Public bdn_kirilim_11 As String
	Public bdn_kirilim_12 As String
	Public bdn_kirilim_13 As String
	Public bdn_kirilim_14 As String
	Public bdn_kirilim_15 As String
	Public bdn_kirilim_16 As String
	Public bdn_kirilim_17 As String
	Public bdn_kirilim_18 As String
	Public bdn_kirilim_19 As String
	Public bdn_kirilim_20 As String
	Public bdn_kirilim_21 As String
	Public bdn_kirilim_22 As String
	Public bdn_kirilim_23 As String
	Public bdn_kirilim_24 As String
	Public bdn_kirilim_25 As String
	Public bdn_kirilim_26 As String
	Public bdn_kirilim_27 As String
	Public bdn_kirilim_28 As String
	Public bdn_kirilim_29 As String
	Public bdn_kirilim_30 As String
	Public bdn_kirilim_31 As String
	Public bdn_kirilim_32 As String
	Public bdn_kirilim_33 As String
	Public bdn_kirilim_34 As String
	Public bdn_kirilim_35 As String
	Public bdn_kirilim_36 As String
	Public bdn_kirilim_37 As String
	Public bdn_kirilim_38 As String
	Public bdn_kirilim_39 As String
	Public bdn_kirilim_40 As String
    ''' <summary>
    ''' A local-only column. CreateTable_Local adds it with default 0 and Insert_Local and
    ''' Update_Local write it, but LoadFieldList leaves it out, so it never appears in the server
    ''' SELECT, INSERT or UPDATE built from that list.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Set to STOK_BEDEN_TANIMLARI by the constructor before any query runs; every statement except
    ''' the DROP in DropTable takes the table name from here.
    ''' </summary>
    Public pTABLENAME As String
    ''' <summary>
    ''' An SQL condition fragment that is appended after "WHERE 1=1 ", so any text a caller puts
    ''' here must start with AND (or be empty). Download_All_FromServer appends to it rather than
    ''' replacing it, so conditions from an earlier call stay in place on a reused instance.
    ''' </summary>
    Public sFilter As String

    ''' <summary>
    ''' Resets every data field but keeps pTABLENAME, so a disposed instance can be filled again and
    ''' reused against the same table; no database object is opened or released here. Strings become
    ''' Nothing instead of the constructor's empty strings; Update_Local still writes them as ''
    ''' because Trim turns Nothing into an empty string.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        '@@@ Free Defaults *@@@*
        bdn_RECno = 0
        bdn_RECid_DBCno = 0
        bdn_RECid_RECno = 0
        bdn_SpecRECno = 0
        bdn_iptal = 0
        bdn_fileid = 0
        bdn_hidden = 0
        bdn_kilitli = 0
        bdn_degisti = 0
        bdn_checksum = 0
        bdn_create_user = 0
        bdn_create_date = Nothing
        bdn_lastup_user = 0
        bdn_lastup_date = Nothing
        bdn_special1 = Nothing
        bdn_special2 = Nothing
        bdn_special3 = Nothing
        bdn_kodu = Nothing
        bdn_ismi = Nothing
        bdn_kirilim_1 = Nothing
        bdn_kirilim_2 = Nothing
        bdn_kirilim_3 = Nothing
        bdn_kirilim_4 = Nothing
        bdn_kirilim_5 = Nothing
        bdn_kirilim_6 = Nothing
        bdn_kirilim_7 = Nothing
        bdn_kirilim_8 = Nothing
        bdn_kirilim_9 = Nothing
        bdn_kirilim_10 = Nothing
        bdn_kirilim_11 = Nothing
        bdn_kirilim_12 = Nothing
        bdn_kirilim_13 = Nothing
        bdn_kirilim_14 = Nothing
        bdn_kirilim_15 = Nothing
        bdn_kirilim_16 = Nothing
        bdn_kirilim_17 = Nothing
        bdn_kirilim_18 = Nothing
        bdn_kirilim_19 = Nothing
        bdn_kirilim_20 = Nothing
        bdn_kirilim_21 = Nothing
        bdn_kirilim_22 = Nothing
        bdn_kirilim_23 = Nothing
        bdn_kirilim_24 = Nothing
        bdn_kirilim_25 = Nothing
        bdn_kirilim_26 = Nothing
        bdn_kirilim_27 = Nothing
        bdn_kirilim_28 = Nothing
        bdn_kirilim_29 = Nothing
        bdn_kirilim_30 = Nothing
        bdn_kirilim_31 = Nothing
        bdn_kirilim_32 = Nothing
        bdn_kirilim_33 = Nothing
        bdn_kirilim_34 = Nothing
        bdn_kirilim_35 = Nothing
        bdn_kirilim_36 = Nothing
        bdn_kirilim_37 = Nothing
        bdn_kirilim_38 = Nothing
        bdn_kirilim_39 = Nothing
        bdn_kirilim_40 = Nothing
        ' Nothing assigned to a Long gives 0, the same value the local bTransfer column defaults
        ' to.
        bTransfer = Nothing
        sFilter = Nothing
    End Sub
    ''' <summary>
    ''' Builds the local table from the column metadata kept in the local sysobjectsce and
    ''' syscolumnsce tables for pTABLENAME. It then hands the result to
    ''' AddColumnsFromDefaultFieldList together with DefaultFieldList. Returns True when both steps
    ''' ran, and False when any runtime error jumps to L0.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo L0
        Dim arr As New ArrayList
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim sysColumn As clsSyscolumns
        Dim nNC As Integer
        Dim id As Long
        Dim dr As SqlServerCe.SqlCeDataReader
        With cmd
            .Connection = dbConnCE
            ' The table is looked up by name in the local catalog; the id found here then selects
            ' its column rows from syscolumnsce.
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' ExecuteScalar yields Nothing when no sysobjectsce row matches, which converts to id
            ' 0. The column query then returns no rows, and the table is created with only MID and
            ' bTransfer.
            id = cmd.ExecuteScalar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & id
            dr = .ExecuteReader
            ' Each metadata row becomes a clsSyscolumns entry in arr, in reader order. The same
            ' arr later sets the column order of the CREATE and goes to
            ' AddColumnsFromDefaultFieldList.
            While dr.Read
                sysColumn = New clsSyscolumns
                sysColumn.columnName = dr("name")
                sysColumn.xtype = dr("xtype")
                sysColumn.length = dr("length")
                arr.Add(sysColumn)
            End While
            ' The reader is closed before the same command object is given the CREATE text.
            dr.Close()
            dr.Dispose()

            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is a local surrogate identity key. bdn_RECno receives no key or identity from
            ' this statement and is created like any other nullable column.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"

            For nNC = 0 To arr.Count - 1
                sysColumn = arr(nNC)
                ' Example: for bdn_kodu with length 25, where GetADOTypeCE returns nvarchar in any
                ' letter case, the loop appends "bdn_kodu nvarchar(25) NULL,". Other types get no
                ' length. Every column is nullable, and each fragment ends with a comma because
                ' bTransfer closes the list.
                .CommandText = .CommandText & sysColumn.columnName & " " & GetADOTypeCE(sysColumn.xtype)
                If UCase(GetADOTypeCE(sysColumn.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & sysColumn.length & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next
            ' bTransfer is added last with default 0 whether or not the metadata lists it. If
            ' syscolumnsce also held a bTransfer row for this table, the statement would name the
            ' column twice.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With
        ' Reached only after the CREATE succeeds. The helper receives the table name, the columns
        ' just created and the DefaultFieldList entries.
        AddColumnsFromDefaultFieldList(pTABLENAME, arr, DefaultFieldList())
        Return True
L0:
        ' On any error the open metadata reader is closed and False is returned; a table created
        ' before the failure stays in place.
        If Not dr Is Nothing Then dr.Close()
        Return False
    End Function
    ''' <summary>
    ''' Adds the current fields as a new local row. When bdn_RECno is 0, it first assigns the local
    ''' MAX(bdn_RECno) plus one and writes that back into the field, then builds the INSERT through
    ''' GenerateInsertQuery. Returns True after the statement runs, and False when the generated SQL
    ''' is empty or a runtime error jumps to L0, where Nothing converts to False.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo L0
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim sSQL As String
        Insert_Local = 0
        Dim cFieldList = New clsFieldList
        Dim sqlCmd As New SqlServerCe.SqlCeCommand

        If bdn_RECno = 0 Then
            sqlCmd.Connection = dbConnCE
            ' Example: with local rows numbered 1 to 41, the field becomes 42. On an empty table
            ' MAX is DBNull, so the field stays 0 and then becomes 1. A nonzero bdn_RECno, as set
            ' by downloaded rows, is kept unchanged.
            sqlCmd.CommandText = "SELECT MAX(bdn_RECno) as MAXID FROM " & pTABLENAME & " WHERE 1=1 "
            dr = sqlCmd.ExecuteReader()
            If dr.Read Then
                If Not IsDBNull(dr("MAXID")) Then
                    bdn_RECno = dr("MAXID")
                End If
            End If
            dr.Close()
            dr.Dispose()
            bdn_RECno = bdn_RECno + 1
        End If

        With cFieldList
			' This list mirrors the local table and so includes bTransfer. The fourth argument is
			' given as text ("0", "DateSerial(1900,1,1)" or empty), and the fifth is True in each
			' entry, unlike LoadFieldList.
			.Add(New clsFieldL("bdn_RECno", "int", bdn_RECno, "0", True, 0))
			.Add(New clsFieldL("bdn_RECid_DBCno", "int", bdn_RECid_DBCno, "0", True, 0))
			.Add(New clsFieldL("bdn_RECid_RECno", "int", bdn_RECid_RECno, "0", True, 0))
			.Add(New clsFieldL("bdn_SpecRECno", "int", bdn_SpecRECno, "0", True, 0))
			.Add(New clsFieldL("bdn_iptal", "int", bdn_iptal, "0", True, 0))
			.Add(New clsFieldL("bdn_fileid", "int", bdn_fileid, "0", True, 0))
			.Add(New clsFieldL("bdn_hidden", "int", bdn_hidden, "0", True, 0))
			.Add(New clsFieldL("bdn_kilitli", "int", bdn_kilitli, "0", True, 0))
			.Add(New clsFieldL("bdn_degisti", "int", bdn_degisti, "0", True, 0))
			.Add(New clsFieldL("bdn_checksum", "int", bdn_checksum, "0", True, 0))
			.Add(New clsFieldL("bdn_create_user", "int", bdn_create_user, "0", True, 0))
			.Add(New clsFieldL("bdn_create_date", "datetime", bdn_create_date, "DateSerial(1900,1,1)", True, 0))
			.Add(New clsFieldL("bdn_lastup_user", "int", bdn_lastup_user, "0", True, 0))
			.Add(New clsFieldL("bdn_lastup_date", "datetime", bdn_lastup_date, "DateSerial(1900,1,1)", True, 0))
			.Add(New clsFieldL("bdn_special1", "nvarchar", bdn_special1, "", True, 0))
			.Add(New clsFieldL("bdn_special2", "nvarchar", bdn_special2, "", True, 0))
			.Add(New clsFieldL("bdn_special3", "nvarchar", bdn_special3, "", True, 0))
			.Add(New clsFieldL("bdn_kodu", "nvarchar", bdn_kodu, "", True, 0))
			.Add(New clsFieldL("bdn_ismi", "nvarchar", bdn_ismi, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_1", "nvarchar", bdn_kirilim_1, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_2", "nvarchar", bdn_kirilim_2, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_3", "nvarchar", bdn_kirilim_3, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_4", "nvarchar", bdn_kirilim_4, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_5", "nvarchar", bdn_kirilim_5, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_6", "nvarchar", bdn_kirilim_6, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_7", "nvarchar", bdn_kirilim_7, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_8", "nvarchar", bdn_kirilim_8, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_9", "nvarchar", bdn_kirilim_9, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_10", "nvarchar", bdn_kirilim_10, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_11", "nvarchar", bdn_kirilim_11, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_12", "nvarchar", bdn_kirilim_12, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_13", "nvarchar", bdn_kirilim_13, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_14", "nvarchar", bdn_kirilim_14, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_15", "nvarchar", bdn_kirilim_15, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_16", "nvarchar", bdn_kirilim_16, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_17", "nvarchar", bdn_kirilim_17, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_18", "nvarchar", bdn_kirilim_18, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_19", "nvarchar", bdn_kirilim_19, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_20", "nvarchar", bdn_kirilim_20, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_21", "nvarchar", bdn_kirilim_21, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_22", "nvarchar", bdn_kirilim_22, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_23", "nvarchar", bdn_kirilim_23, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_24", "nvarchar", bdn_kirilim_24, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_25", "nvarchar", bdn_kirilim_25, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_26", "nvarchar", bdn_kirilim_26, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_27", "nvarchar", bdn_kirilim_27, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_28", "nvarchar", bdn_kirilim_28, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_29", "nvarchar", bdn_kirilim_29, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_30", "nvarchar", bdn_kirilim_30, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_31", "nvarchar", bdn_kirilim_31, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_32", "nvarchar", bdn_kirilim_32, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_33", "nvarchar", bdn_kirilim_33, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_34", "nvarchar", bdn_kirilim_34, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_35", "nvarchar", bdn_kirilim_35, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_36", "nvarchar", bdn_kirilim_36, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_37", "nvarchar", bdn_kirilim_37, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_38", "nvarchar", bdn_kirilim_38, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_39", "nvarchar", bdn_kirilim_39, "", True, 0))
			.Add(New clsFieldL("bdn_kirilim_40", "nvarchar", bdn_kirilim_40, "", True, 0))
			.Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))
        End With

        sSQL = GenerateInsertQuery(pTABLENAME, cFieldList)

        ' An empty result from GenerateInsertQuery makes the method return 0, that is False,
        ' without running anything.
        If sSQL = String.Empty Then
            Return 0
        Else
            With sqlCmd
                .CommandText = sSQL
                .Connection = dbConnCE
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
        Return True
L0:
        If Not dr Is Nothing Then dr.Close()
        Return Nothing
    End Function
    ''' <summary>
    ''' Rewrites every column of the local row whose bdn_RECno matches the field, including
    ''' bdn_RECno itself and bTransfer. It has no error handler, so database exceptions reach the
    ''' caller. A bdn_RECno with no matching row updates nothing and still returns True.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim ret As Boolean = False
        Dim sqlCmd As New SqlServerCe.SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE
            ' Text values are trimmed and each apostrophe is replaced by a space before quoting;
            ' for example, " AB'C " is stored as "AB C". Dates go through SQLDateTime, and numbers
            ' are concatenated as they are.
            .CommandText = "UPDATE " & pTABLENAME & " SET " & _
            "bdn_RECno = " & bdn_RECno & "," & _
            "bdn_RECid_DBCno = " & bdn_RECid_DBCno & "," & _
            "bdn_RECid_RECno = " & bdn_RECid_RECno & "," & _
            "bdn_SpecRECno = " & bdn_SpecRECno & "," & _
            "bdn_iptal = " & bdn_iptal & "," & _
            "bdn_fileid = " & bdn_fileid & "," & _
            "bdn_hidden = " & bdn_hidden & "," & _
            "bdn_kilitli = " & bdn_kilitli & "," & _
            "bdn_degisti = " & bdn_degisti & "," & _
            "bdn_checksum = " & bdn_checksum & "," & _
            "bdn_create_user = " & bdn_create_user & "," & _
            "bdn_create_date = " & SQLDateTime(bdn_create_date) & "," & _
            "bdn_lastup_user = " & bdn_lastup_user & "," & _
            "bdn_lastup_date = " & SQLDateTime(bdn_lastup_date) & "," & _
            "bdn_special1 = '" & Replace(Trim(bdn_special1), "'", " ") & "'," & _
            "bdn_special2 = '" & Replace(Trim(bdn_special2), "'", " ") & "'," & _
            "bdn_special3 = '" & Replace(Trim(bdn_special3), "'", " ") & "'," & _
            "bdn_kodu = '" & Replace(Trim(bdn_kodu), "'", " ") & "'," & _
            "bdn_ismi = '" & Replace(Trim(bdn_ismi), "'", " ") & "'," & _
            "bdn_kirilim_1 = '" & Replace(Trim(bdn_kirilim_1), "'", " ") & "'," & _
            "bdn_kirilim_2 = '" & Replace(Trim(bdn_kirilim_2), "'", " ") & "'," & _
            "bdn_kirilim_3 = '" & Replace(Trim(bdn_kirilim_3), "'", " ") & "'," & _
            "bdn_kirilim_4 = '" & Replace(Trim(bdn_kirilim_4), "'", " ") & "'," & _
            "bdn_kirilim_5 = '" & Replace(Trim(bdn_kirilim_5), "'", " ") & "'," & _
            "bdn_kirilim_6 = '" & Replace(Trim(bdn_kirilim_6), "'", " ") & "'," & _
            "bdn_kirilim_7 = '" & Replace(Trim(bdn_kirilim_7), "'", " ") & "'," & _
            "bdn_kirilim_8 = '" & Replace(Trim(bdn_kirilim_8), "'", " ") & "'," & _
            "bdn_kirilim_9 = '" & Replace(Trim(bdn_kirilim_9), "'", " ") & "'," & _
            "bdn_kirilim_10 = '" & Replace(Trim(bdn_kirilim_10), "'", " ") & "'," & _
            "bdn_kirilim_11 = '" & Replace(Trim(bdn_kirilim_11), "'", " ") & "'," & _
            "bdn_kirilim_12 = '" & Replace(Trim(bdn_kirilim_12), "'", " ") & "'," & _
            "bdn_kirilim_13 = '" & Replace(Trim(bdn_kirilim_13), "'", " ") & "'," & _
            "bdn_kirilim_14 = '" & Replace(Trim(bdn_kirilim_14), "'", " ") & "'," & _
            "bdn_kirilim_15 = '" & Replace(Trim(bdn_kirilim_15), "'", " ") & "'," & _
            "bdn_kirilim_16 = '" & Replace(Trim(bdn_kirilim_16), "'", " ") & "'," & _
            "bdn_kirilim_17 = '" & Replace(Trim(bdn_kirilim_17), "'", " ") & "'," & _
            "bdn_kirilim_18 = '" & Replace(Trim(bdn_kirilim_18), "'", " ") & "'," & _
            "bdn_kirilim_19 = '" & Replace(Trim(bdn_kirilim_19), "'", " ") & "'," & _
            "bdn_kirilim_20 = '" & Replace(Trim(bdn_kirilim_20), "'", " ") & "'," & _
            "bdn_kirilim_21 = '" & Replace(Trim(bdn_kirilim_21), "'", " ") & "'," & _
            "bdn_kirilim_22 = '" & Replace(Trim(bdn_kirilim_22), "'", " ") & "'," & _
            "bdn_kirilim_23 = '" & Replace(Trim(bdn_kirilim_23), "'", " ") & "'," & _
            "bdn_kirilim_24 = '" & Replace(Trim(bdn_kirilim_24), "'", " ") & "'," & _
            "bdn_kirilim_25 = '" & Replace(Trim(bdn_kirilim_25), "'", " ") & "'," & _
            "bdn_kirilim_26 = '" & Replace(Trim(bdn_kirilim_26), "'", " ") & "'," & _
            "bdn_kirilim_27 = '" & Replace(Trim(bdn_kirilim_27), "'", " ") & "'," & _
            "bdn_kirilim_28 = '" & Replace(Trim(bdn_kirilim_28), "'", " ") & "'," & _
            "bdn_kirilim_29 = '" & Replace(Trim(bdn_kirilim_29), "'", " ") & "'," & _
            "bdn_kirilim_30 = '" & Replace(Trim(bdn_kirilim_30), "'", " ") & "'," & _
            "bdn_kirilim_31 = '" & Replace(Trim(bdn_kirilim_31), "'", " ") & "'," & _
            "bdn_kirilim_32 = '" & Replace(Trim(bdn_kirilim_32), "'", " ") & "'," & _
            "bdn_kirilim_33 = '" & Replace(Trim(bdn_kirilim_33), "'", " ") & "'," & _
            "bdn_kirilim_34 = '" & Replace(Trim(bdn_kirilim_34), "'", " ") & "'," & _
            "bdn_kirilim_35 = '" & Replace(Trim(bdn_kirilim_35), "'", " ") & "'," & _
            "bdn_kirilim_36 = '" & Replace(Trim(bdn_kirilim_36), "'", " ") & "'," & _
            "bdn_kirilim_37 = '" & Replace(Trim(bdn_kirilim_37), "'", " ") & "'," & _
            "bdn_kirilim_38 = '" & Replace(Trim(bdn_kirilim_38), "'", " ") & "'," & _
            "bdn_kirilim_39 = '" & Replace(Trim(bdn_kirilim_39), "'", " ") & "'," & _
            "bdn_kirilim_40 = '" & Replace(Trim(bdn_kirilim_40), "'", " ") & "' " & _
            ",bTransfer = " & bTransfer & " WHERE bdn_RECno = " & bdn_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        ret = True
        Return ret
    End Function
    ''' <summary>
    ''' Removes every local row carrying the current bdn_RECno; exceptions are not caught. With
    ''' bdn_RECno 0, it removes the rows stored with 0.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlCmd As New SqlServerCe.SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM " & pTABLENAME & " WHERE bdn_RECno = " & bdn_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Reloads the fields from the local row matching bdn_RECno. It returns False only when
    ''' dbConnCE isn't open; otherwise it returns True even if no row matched, and then every field
    ''' keeps its previous value. DBNull columns fall back through IfDBNull to the same defaults the
    ''' constructor sets.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim retVal As Boolean = False
        Dim sqlCmd As New SqlServerCe.SqlCeCommand
        ' Exit Function here returns the Boolean default, False, before any command runs.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM " & pTABLENAME & " WHERE bdn_RECno = " & bdn_RECno
            Dim dr As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If dr.Read Then
                bdn_RECno = IfDBNull(dr("bdn_RECno"), 0)
                bdn_RECid_DBCno = IfDBNull(dr("bdn_RECid_DBCno"), 0)
                bdn_RECid_RECno = IfDBNull(dr("bdn_RECid_RECno"), 0)
                bdn_SpecRECno = IfDBNull(dr("bdn_SpecRECno"), 0)
                bdn_iptal = IfDBNull(dr("bdn_iptal"), 0)
                bdn_fileid = IfDBNull(dr("bdn_fileid"), 0)
                bdn_hidden = IfDBNull(dr("bdn_hidden"), 0)
                bdn_kilitli = IfDBNull(dr("bdn_kilitli"), 0)
                bdn_degisti = IfDBNull(dr("bdn_degisti"), 0)
                bdn_checksum = IfDBNull(dr("bdn_checksum"), 0)
                bdn_create_user = IfDBNull(dr("bdn_create_user"), 0)
                bdn_create_date = IfDBNull(dr("bdn_create_date"), DateSerial(1900, 1, 1))
                bdn_lastup_user = IfDBNull(dr("bdn_lastup_user"), 0)
                bdn_lastup_date = IfDBNull(dr("bdn_lastup_date"), DateSerial(1900, 1, 1))
                bdn_special1 = IfDBNull(dr("bdn_special1"), "")
                bdn_special2 = IfDBNull(dr("bdn_special2"), "")
                bdn_special3 = IfDBNull(dr("bdn_special3"), "")
                bdn_kodu = IfDBNull(dr("bdn_kodu"), "")
                bdn_ismi = IfDBNull(dr("bdn_ismi"), "")
                bdn_kirilim_1 = IfDBNull(dr("bdn_kirilim_1"), "")
                bdn_kirilim_2 = IfDBNull(dr("bdn_kirilim_2"), "")
                bdn_kirilim_3 = IfDBNull(dr("bdn_kirilim_3"), "")
                bdn_kirilim_4 = IfDBNull(dr("bdn_kirilim_4"), "")
                bdn_kirilim_5 = IfDBNull(dr("bdn_kirilim_5"), "")
                bdn_kirilim_6 = IfDBNull(dr("bdn_kirilim_6"), "")
                bdn_kirilim_7 = IfDBNull(dr("bdn_kirilim_7"), "")
                bdn_kirilim_8 = IfDBNull(dr("bdn_kirilim_8"), "")
                bdn_kirilim_9 = IfDBNull(dr("bdn_kirilim_9"), "")
                bdn_kirilim_10 = IfDBNull(dr("bdn_kirilim_10"), "")
                bdn_kirilim_11 = IfDBNull(dr("bdn_kirilim_11"), "")
                bdn_kirilim_12 = IfDBNull(dr("bdn_kirilim_12"), "")
                bdn_kirilim_13 = IfDBNull(dr("bdn_kirilim_13"), "")
                bdn_kirilim_14 = IfDBNull(dr("bdn_kirilim_14"), "")
                bdn_kirilim_15 = IfDBNull(dr("bdn_kirilim_15"), "")
                bdn_kirilim_16 = IfDBNull(dr("bdn_kirilim_16"), "")
                bdn_kirilim_17 = IfDBNull(dr("bdn_kirilim_17"), "")
                bdn_kirilim_18 = IfDBNull(dr("bdn_kirilim_18"), "")
                bdn_kirilim_19 = IfDBNull(dr("bdn_kirilim_19"), "")
                bdn_kirilim_20 = IfDBNull(dr("bdn_kirilim_20"), "")
                bdn_kirilim_21 = IfDBNull(dr("bdn_kirilim_21"), "")
                bdn_kirilim_22 = IfDBNull(dr("bdn_kirilim_22"), "")
                bdn_kirilim_23 = IfDBNull(dr("bdn_kirilim_23"), "")
                bdn_kirilim_24 = IfDBNull(dr("bdn_kirilim_24"), "")
                bdn_kirilim_25 = IfDBNull(dr("bdn_kirilim_25"), "")
                bdn_kirilim_26 = IfDBNull(dr("bdn_kirilim_26"), "")
                bdn_kirilim_27 = IfDBNull(dr("bdn_kirilim_27"), "")
                bdn_kirilim_28 = IfDBNull(dr("bdn_kirilim_28"), "")
                bdn_kirilim_29 = IfDBNull(dr("bdn_kirilim_29"), "")
                bdn_kirilim_30 = IfDBNull(dr("bdn_kirilim_30"), "")
                bdn_kirilim_31 = IfDBNull(dr("bdn_kirilim_31"), "")
                bdn_kirilim_32 = IfDBNull(dr("bdn_kirilim_32"), "")
                bdn_kirilim_33 = IfDBNull(dr("bdn_kirilim_33"), "")
                bdn_kirilim_34 = IfDBNull(dr("bdn_kirilim_34"), "")
                bdn_kirilim_35 = IfDBNull(dr("bdn_kirilim_35"), "")
                bdn_kirilim_36 = IfDBNull(dr("bdn_kirilim_36"), "")
                bdn_kirilim_37 = IfDBNull(dr("bdn_kirilim_37"), "")
                bdn_kirilim_38 = IfDBNull(dr("bdn_kirilim_38"), "")
                bdn_kirilim_39 = IfDBNull(dr("bdn_kirilim_39"), "")
                bdn_kirilim_40 = IfDBNull(dr("bdn_kirilim_40"), "")
                bTransfer = dr("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
            retVal = True
        End With
        Return retVal
    End Function
    ''' <summary>
    ''' Fills this instance from the server row with the current bdn_RECno, selecting only the
    ''' LoadFieldList columns, so bTransfer keeps its current value. If several rows match, the last
    ''' one read wins. With no match the fields stay as they were, but the result is still True. Any
    ''' runtime error returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo L0
        Dim bConnState As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim cFieldList As New clsFieldList
        Dim dr As SqlClient.SqlDataReader
        Dim retVal As Boolean = False

        ' bConnState records whether dbConn was already open. Only a connection opened here is
        ' closed at the end, so a connection the caller opened stays open.
        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return retVal
            End If
        Else
            bConnState = True
        End If

        cFieldList = LoadFieldList()

        With sqlCmd
            .CommandText = GenerateSelectQuery(pTABLENAME, cFieldList) & "WHERE bdn_RECno = " & bdn_RECno
            .Connection = dbConn
            dr = .ExecuteReader()
        End With
        Do While dr.Read()
            ' Me is passed as the target, so the reader's values overwrite this instance's own
            ' fields.
            Me.LoadFrom_SQLDataReader(dr, Me)
        Loop
        dr.Close()
        retVal = True

        If Not bConnState Then StopDBConn()
        Return retVal
L0:
        If Not bConnState Then StopDBConn()
        Return retVal
    End Function
    ''' <summary>
    ''' Writes this record to the server on dbConn inside the caller's transaction. A bdn_RECno of 0
    ''' means a new record: an INSERT is generated, the new identity is copied into bdn_RECid_RECno,
    ''' and it is read back into bdn_RECno. Any other value produces an UPDATE keyed on bdn_RECno.
    ''' On failure it shows a message box with Err.Number and Err.Description and returns False; it
    ''' neither commits nor rolls back the transaction.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo L1
        Dim bConnState As Boolean
        Dim bInsert As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim sSQL As String
        Dim retVal As Boolean = False

        ' The local connection must be open even though only dbConn is used below. Otherwise the
        ' method stops at once with a message box and returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return retVal
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return retVal
            End If
        Else
            bConnState = True
        End If
        sqlCmd.Connection = dbConn
        ' trans must belong to dbConn, as SqlClient requires for a command's transaction.
        ' Assigning it here puts every statement below inside the caller's transaction.
        sqlCmd.Transaction = trans

        bInsert = True
        ' Whether to insert depends only on bdn_RECno: zero means the server has not assigned a
        ' number to this record yet.
        If bdn_RECno = 0 Then bInsert = True Else bInsert = False

        If bInsert Then

            sSQL = GenerateInsertQueryOnline(pTABLENAME, "bdn_", LoadFieldList())
            If sSQL = String.Empty Then
                ' An empty generated statement takes the same exit as a runtime error, so the
                ' caller sees False and a message box.
                GoTo L1
            End If
            With sqlCmd
                .CommandText = sSQL
                .ExecuteNonQuery()
            End With
            ' @@IDENTITY still holds the INSERT's value, because an UPDATE does not change it.
            ' Example: if the server assigns 5007, this row ends with bdn_RECno = bdn_RECid_RECno
            ' = 5007, and the next query copies 5007 into the field.
            sqlCmd.CommandText = "UPDATE " & pTABLENAME & " SET bdn_RECid_RECno=bdn_RECno WHERE bdn_RECno=@@IDENTITY" : sqlCmd.ExecuteNonQuery()
            sqlCmd.CommandText = "select @@IDENTITY as RECid"
            dr = sqlCmd.ExecuteReader
            If dr.Read Then bdn_RECno = dr("RECid")
            dr.Close()

        Else

            sSQL = GenerateUpdateQueryOnline(pTABLENAME, "bdn_", LoadFieldList())
            If sSQL = String.Empty Then
                GoTo L1
            End If

            With sqlCmd
                ' The WHERE clause is appended here, so the text from GenerateUpdateQueryOnline
                ' has to end before any condition.
                .CommandText = sSQL & " WHERE bdn_RECno = " & bdn_RECno
                .ExecuteNonQuery()
            End With

        End If

        If Not bConnState Then StopDBConn()
        Return True
L1:
        retVal = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not dr Is Nothing Then dr.Close()
        If Not bConnState Then StopDBConn()
        Return retVal
    End Function
    ''' <summary>
    ''' Copies server rows into the local table. With default arguments, it empties the local table
    ''' and reloads everything. bKaldigiYerdenDevanEt keeps local rows and fetches only bdn_RECno
    ''' values above the local maximum. bOnlyModified fetches rows whose bdn_lastup_date is at or
    ''' after the local maximum and inserts or updates each one. Progress is reported through
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord, and glb_ProsesCanceled stops the loop
    ''' between rows. The result is True whenever the loop ends, including after a cancel.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo L0
        Dim bConnState As Boolean
        Dim bInsert As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim cmdSel As New SqlServerCe.SqlCeCommand
        Dim cFieldList As New clsFieldList
        Dim dr As SqlClient.SqlDataReader
        Dim drSel As SqlServerCe.SqlCeDataReader
        Dim drEdit As SqlServerCe.SqlCeDataReader

        Dim cSTOK_BEDEN_TANIMLARI As clsSTOK_BEDEN_TANIMLARI

        Dim retVal As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            bConnState = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return retVal
            End If
        Else
            bConnState = True
        End If

        If bOnlyModified = False Then
            cmdCE.Connection = dbConnCE
            If Not bKaldigiYerdenDevanEt Then
                ' A full download first deletes every local row, so an interrupted run leaves only
                ' the rows copied so far.
                cmdCE.CommandText = "DELETE FROM " & pTABLENAME & ""
                cmdCE.ExecuteNonQuery()
            Else
                cmdCE.CommandText = "SELECT MAX(bdn_RECno) as MAX_RECno FROM " & pTABLENAME & " WHERE 1=1 "
                drSel = cmdCE.ExecuteReader()
                If drSel.Read Then
                    ' Example: if the local maximum bdn_RECno is 120, sFilter gains "AND bdn_RECno
                    ' > 120"; an empty local table gives "AND bdn_RECno > 0". The fragment has no
                    ' leading space and relies on the text before it ending in one.
                    sFilter = sFilter & "AND bdn_RECno > " & IfDBNull(drSel("MAX_RECno"), 0)
                End If
                drSel.Close()
                drSel.Dispose()
            End If
            cmdCE.Dispose()
        Else
            cmdSel.Connection = dbConnCE
            ' The local maximum is taken under the current sFilter, so a caller-supplied condition
            ' narrows it. The appended test uses >=, so rows stamped with exactly that time are
            ' fetched again; the existence check below then updates them instead of inserting
            ' them. With no local dates, nothing is added.
            cmdSel.CommandText = "SELECT MAX(bdn_lastup_date) as MAX_EditDate FROM " & pTABLENAME & " WHERE 1=1 " & sFilter
            drEdit = cmdSel.ExecuteReader()
            If drEdit.Read Then
                If Not IsDBNull(drEdit("MAX_EditDate")) Then
                    sFilter = sFilter & " AND bdn_lastup_date>=" & SQLDateTime(drEdit("MAX_EditDate")) & " "
                End If
            End If
            drEdit.Close()
            drEdit.Dispose()
            cmdSel.Dispose()
        End If

        sqlCmd.Connection = dbConn
        ' The count only sets glb_ProsesMaxRecord for progress. It uses the same filter as the
        ' data query, and NOLOCK keeps it from waiting on other sessions' locks.
        sqlCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM " & pTABLENAME & " WITH (NOLOCK) WHERE 1=1 " & sFilter
        dr = sqlCmd.ExecuteReader
        ' Both counters are reset before counting, so a progress display shows this run only, even
        ' when the count query returns no row.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dr.Read Then
            glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
        End If
        dr.Close()

        cFieldList = LoadFieldList()

        ' Incremental runs are ordered by bdn_lastup_date and then bdn_RECno; full and resume runs
        ' are ordered by bdn_RECno. After a cancel, the local maximum bdn_RECno therefore marks
        ' how far a resume had got.
        sqlCmd.CommandText = GenerateSelectQuery(pTABLENAME, cFieldList) & " WHERE 1 = 1 " & sFilter
        If bOnlyModified Then
            sqlCmd.CommandText = sqlCmd.CommandText & "  ORDER BY bdn_lastup_date,bdn_RECno "
        Else
            sqlCmd.CommandText = sqlCmd.CommandText & " ORDER BY bdn_RECno "
        End If

        dr = sqlCmd.ExecuteReader()

        Do While dr.Read()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            ' Each row gets a fresh instance built with bNoControl True, which skips the per-row
            ' table check and starts from the constructor's defaults.
            cSTOK_BEDEN_TANIMLARI = New clsSTOK_BEDEN_TANIMLARI(True)

            LoadFrom_SQLDataReader(dr, cSTOK_BEDEN_TANIMLARI)
            ' And binds tighter than Or, so this reads sFilter = "" Or (bKaldigiYerdenDevanEt And
            ' Not bOnlyModified). An empty filter covers the reload after the full delete, and a
            ' resume fetches only numbers above the local maximum, so both insert directly. Every
            ' other case looks for an existing local row first.
            If sFilter = "" Or bKaldigiYerdenDevanEt And Not bOnlyModified Then
                ' The downloaded bdn_RECno is nonzero in the usual case, so Insert_Local keeps the
                ' server's number instead of assigning MAX+1.
                cSTOK_BEDEN_TANIMLARI.Insert_Local()
            Else
                bInsert = True
                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "SELECT bdn_RECno FROM " & pTABLENAME & " " & "WHERE bdn_RECno=" & cSTOK_BEDEN_TANIMLARI.bdn_RECno
                drSel = cmdCE.ExecuteReader
                ' Finding any local row with this bdn_RECno switches this server row from insert
                ' to update.
                If drSel.Read Then bInsert = False
                drSel.Close()
                drSel.Dispose()
                cmdCE.Dispose()

                If bInsert Then
                    cSTOK_BEDEN_TANIMLARI.Insert_Local()
                Else
                    cSTOK_BEDEN_TANIMLARI.Update_Local()
                End If
            End If

            ' DoEvents lets the UI repaint and handle a cancel request that sets
            ' glb_ProsesCanceled. Rows already written stay in the local table.
            Application.DoEvents()
            If glb_ProsesCanceled Then Exit Do
        Loop
        dr.Close()
        retVal = True

        If Not bConnState Then StopDBConn()
        Return retVal
L0:
        ' Every reader that was opened is closed whatever state it reached, the connection is
        ' closed only if this call opened it, and False is returned.
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(drSel) Then drSel.Close()
        If Not IsNothing(drEdit) Then drEdit.Close()
        If Not bConnState Then StopDBConn()
        Return retVal
    End Function
    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA lists pTABLENAME, and does nothing when dbConnCE
    ''' isn't open. The DROP names STOK_BEDEN_TANIMLARI directly, so it matches the existence check
    ''' only while pTABLENAME keeps the constructor's value.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bExists As Boolean
        Dim sqlCmd As New SqlServerCe.SqlCeCommand
        bExists = False
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            Dim dr As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If dr.Read Then bExists = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        If bExists Then
            sqlCmd = New SqlServerCe.SqlCeCommand
            With sqlCmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_BEDEN_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Sets field defaults and pTABLENAME. With bNoControl True it returns right after, with no
    ''' database access; Download_All_FromServer builds its per-row instances this way. Otherwise,
    ''' if dbConnCE is open, it checks INFORMATION_SCHEMA for the table, optionally runs
    ''' DownloadSysObjects, and creates the table only when it was missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
		bdn_RECno = 0                      'identity
		bdn_RECid_DBCno = 0
		bdn_RECid_RECno = 0
		bdn_SpecRECno = 0
		bdn_iptal = 0
		bdn_fileid = 0
		bdn_hidden = 0
		bdn_kilitli = 0
		bdn_degisti = 0
		bdn_checksum = 0
		bdn_create_user = 0
		' 1900-01-01 is also the fallback for DBNull dates when reading, so a fresh instance and a
		' row with null dates look the same.
		bdn_create_date = DateSerial(1900, 1, 1)
		bdn_lastup_user = 0
		bdn_lastup_date = DateSerial(1900, 1, 1)
		bdn_special1 = ""
		bdn_special2 = ""
		bdn_special3 = ""
		bdn_kodu = ""
		bdn_ismi = ""
		bdn_kirilim_1 = ""
		bdn_kirilim_2 = ""
		bdn_kirilim_3 = ""
		bdn_kirilim_4 = ""
		bdn_kirilim_5 = ""
		bdn_kirilim_6 = ""
		bdn_kirilim_7 = ""
		bdn_kirilim_8 = ""
		bdn_kirilim_9 = ""
		bdn_kirilim_10 = ""
		bdn_kirilim_11 = ""
		bdn_kirilim_12 = ""
		bdn_kirilim_13 = ""
		bdn_kirilim_14 = ""
		bdn_kirilim_15 = ""
		bdn_kirilim_16 = ""
		bdn_kirilim_17 = ""
		bdn_kirilim_18 = ""
		bdn_kirilim_19 = ""
		bdn_kirilim_20 = ""
		bdn_kirilim_21 = ""
		bdn_kirilim_22 = ""
		bdn_kirilim_23 = ""
		bdn_kirilim_24 = ""
		bdn_kirilim_25 = ""
		bdn_kirilim_26 = ""
		bdn_kirilim_27 = ""
		bdn_kirilim_28 = ""
		bdn_kirilim_29 = ""
		bdn_kirilim_30 = ""
		bdn_kirilim_31 = ""
		bdn_kirilim_32 = ""
		bdn_kirilim_33 = ""
		bdn_kirilim_34 = ""
		bdn_kirilim_35 = ""
		bdn_kirilim_36 = ""
		bdn_kirilim_37 = ""
		bdn_kirilim_38 = ""
		bdn_kirilim_39 = ""
		bdn_kirilim_40 = ""
        ' Set after the field defaults and before any query, because every statement below and in
        ' the other methods builds on it.
        pTABLENAME = "STOK_BEDEN_TANIMLARI"
        sFilter = ""
        If bNoControl Then Exit Sub
        ' With the local connection closed, construction ends quietly and no table check or
        ' creation takes place.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bExists As Boolean
        Dim sqlCmd As New SqlServerCe.SqlCeCommand
        bExists = False
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            Dim dr As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If dr.Read Then bExists = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        ' DownloadSysObjects runs before CreateTable_Local, which reads sysobjectsce and
        ' syscolumnsce to build the table. It runs even when the table already exists.
        If bDownloadSysObjects Then Me.DownloadSysObjects()
        If Not bExists Then
			Me.CreateTable_Local()
        End If
	End Sub
    Public Function UploadToServerQuery() As String
        On Error GoTo L0
        Dim sSQL As String = ""

        If bdn_RECno = 0 Then
            ' The insert omits bdn_RECno, takes both user columns from glb_User_no, and sets
            ' bdn_lastup_date to GETDATE(). The function's return variable starts as Nothing,
            ' which concatenation treats as an empty string. Each statement ends with vbCrLf so
            ' the statements stay separate in the batch.
            UploadToServerQuery = UploadToServerQuery & "INSERT INTO " & pTABLENAME & " (bdn_RECid_DBCno,bdn_RECid_RECno,bdn_SpecRECno,bdn_iptal,bdn_fileid,bdn_hidden,bdn_kilitli, " &
            "bdn_degisti,bdn_checksum,bdn_create_user,bdn_create_date,bdn_lastup_user,bdn_lastup_date,bdn_special1, " &
            "bdn_special2,bdn_special3,bdn_kodu,bdn_ismi,bdn_kirilim_1,bdn_kirilim_2,bdn_kirilim_3, " &
            "bdn_kirilim_4,bdn_kirilim_5,bdn_kirilim_6,bdn_kirilim_7,bdn_kirilim_8,bdn_kirilim_9,bdn_kirilim_10, " &
            "bdn_kirilim_11,bdn_kirilim_12,bdn_kirilim_13,bdn_kirilim_14,bdn_kirilim_15,bdn_kirilim_16,bdn_kirilim_17, " &
                "bdn_kirilim_18,bdn_kirilim_19,bdn_kirilim_20,bdn_kirilim_21,bdn_kirilim_22,bdn_kirilim_23,bdn_kirilim_24, " &
                "bdn_kirilim_25,bdn_kirilim_26,bdn_kirilim_27,bdn_kirilim_28,bdn_kirilim_29,bdn_kirilim_30,bdn_kirilim_31, " &
                "bdn_kirilim_32,bdn_kirilim_33,bdn_kirilim_34,bdn_kirilim_35,bdn_kirilim_36,bdn_kirilim_37,bdn_kirilim_38, " &
                "bdn_kirilim_39,bdn_kirilim_40) VALUES (" &
                "" & bdn_RECid_DBCno & "," & bdn_RECid_RECno & "," & bdn_SpecRECno & "," & bdn_iptal & "," & bdn_fileid & "," & bdn_hidden & "," & bdn_kilitli & "," & bdn_degisti & "," & bdn_checksum & "," & glb_User_no & ", " & SQLDateTime(bdn_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(bdn_special1), "'", " ") & "','" & Replace(Trim(bdn_special2), "'", " ") & "','" & Replace(Trim(bdn_special3), "'", " ") & "','" & Replace(Trim(bdn_kodu), "'", " ") & "','" & Replace(Trim(bdn_ismi), "'", " ") & "','" & Replace(Trim(bdn_kirilim_1), "'", " ") & "','" & Replace(Trim(bdn_kirilim_2), "'", " ") & "', '" & Replace(Trim(bdn_kirilim_3), "'", " ") & "','" & Replace(Trim(bdn_kirilim_4), "'", " ") & "','" & Replace(Trim(bdn_kirilim_5), "'", " ") & "','" & Replace(Trim(bdn_kirilim_6), "'", " ") & "','" & Replace(Trim(bdn_kirilim_7), "'", " ") & "','" & Replace(Trim(bdn_kirilim_8), "'", " ") & "','" & Replace(Trim(bdn_kirilim_9), "'", " ") & "','" & Replace(Trim(bdn_kirilim_10), "'", " ") & "','" & Replace(Trim(bdn_kirilim_11), "'", " ") & "','" & Replace(Trim(bdn_kirilim_12), "'", " ") & "', '" & Replace(Trim(bdn_kirilim_13), "'", " ") & "','" & Replace(Trim(bdn_kirilim_14), "'", " ") & "','" & Replace(Trim(bdn_kirilim_15), "'", " ") & "','" & Replace(Trim(bdn_kirilim_16), "'", " ") & "','" & Replace(Trim(bdn_kirilim_17), "'", " ") & "','" & Replace(Trim(bdn_kirilim_18), "'", " ") & "','" & Replace(Trim(bdn_kirilim_19), "'", " ") & "','" & Replace(Trim(bdn_kirilim_20), "'", " ") & "','" & Replace(Trim(bdn_kirilim_21), "'", " ") & "','" & Replace(Trim(bdn_kirilim_22), "'", " ") & "', '" & Replace(Trim(bdn_kirilim_23), "'", " ") & "','" & Replace(Trim(bdn_kirilim_24), "'", " ") & "','" & Replace(Trim(bdn_kirilim_25), "'", " ") & "','" & Replace(Trim(bdn_kirilim_26), "'", " ") & "','" & Replace(Trim(bdn_kirilim_27), "'", " ") & "','" & Replace(Trim(bdn_kirilim_28), "'", " ") & "','" & Replace(Trim(bdn_kirilim_29), "'", " ") & "','" & Replace(Trim(bdn_kirilim_30), "'", " ") & "','" & Replace(Trim(bdn_kirilim_31), "'", " ") & "','" & Replace(Trim(bdn_kirilim_32), "'", " ") & "', '" & Replace(Trim(bdn_kirilim_33), "'", " ") & "','" & Replace(Trim(bdn_kirilim_34), "'", " ") & "','" & Replace(Trim(bdn_kirilim_35), "'", " ") & "','" & Replace(Trim(bdn_kirilim_36), "'", " ") & "','" & Replace(Trim(bdn_kirilim_37), "'", " ") & "','" & Replace(Trim(bdn_kirilim_38), "'", " ") & "','" & Replace(Trim(bdn_kirilim_39), "'", " ") & "','" & Replace(Trim(bdn_kirilim_40), "'", " ") & "' )" & vbCrLf

            ' As in UploadToServer, @@IDENTITY here is the value from the INSERT just above, so
            ' the new row gets bdn_RECid_RECno equal to its own bdn_RECno.
            UploadToServerQuery = UploadToServerQuery & "UPDATE " & pTABLENAME & " SET bdn_RECid_RECno=bdn_RECno WHERE bdn_RECno=@@IDENTITY" & vbCrLf

            UploadToServerQuery = UploadToServerQuery & "SELECT @bdn_RECno=@@IDENTITY" & vbCrLf

        Else

            ' The update sets bdn_lastup_date to GETDATE() and leaves bdn_create_date and
            ' bTransfer unchanged. Text values get the same trim and apostrophe-to-space treatment
            ' as Update_Local.
            UploadToServerQuery = "UPDATE " & pTABLENAME & " SET " & _
"bdn_RECid_DBCno = " & bdn_RECid_DBCno & "," & _
"bdn_RECid_RECno = " & bdn_RECid_RECno & "," & _
"bdn_SpecRECno = " & bdn_SpecRECno & "," & _
"bdn_iptal = " & bdn_iptal & "," & _
"bdn_fileid = " & bdn_fileid & "," & _
"bdn_hidden = " & bdn_hidden & "," & _
"bdn_kilitli = " & bdn_kilitli & "," & _
"bdn_degisti = " & bdn_degisti & "," & _
"bdn_checksum = " & bdn_checksum & "," & _
"bdn_create_user = " & bdn_create_user & "," & _
"bdn_lastup_user = " & bdn_lastup_user & "," & _
"bdn_lastup_date = GETDATE(),bdn_special1 = '" & Replace(Trim(bdn_special1), "'", " ") & "'," & _
"bdn_special2 = '" & Replace(Trim(bdn_special2), "'", " ") & "'," & _
"bdn_special3 = '" & Replace(Trim(bdn_special3), "'", " ") & "'," & _
"bdn_kodu = '" & Replace(Trim(bdn_kodu), "'", " ") & "'," & _
"bdn_ismi = '" & Replace(Trim(bdn_ismi), "'", " ") & "'," & _
"bdn_kirilim_1 = '" & Replace(Trim(bdn_kirilim_1), "'", " ") & "'," & _
"bdn_kirilim_2 = '" & Replace(Trim(bdn_kirilim_2), "'", " ") & "'," & _
"bdn_kirilim_3 = '" & Replace(Trim(bdn_kirilim_3), "'", " ") & "'," & _
"bdn_kirilim_4 = '" & Replace(Trim(bdn_kirilim_4), "'", " ") & "'," & _
"bdn_kirilim_5 = '" & Replace(Trim(bdn_kirilim_5), "'", " ") & "'," & _
"bdn_kirilim_6 = '" & Replace(Trim(bdn_kirilim_6), "'", " ") & "'," & _
"bdn_kirilim_7 = '" & Replace(Trim(bdn_kirilim_7), "'", " ") & "'," & _
"bdn_kirilim_8 = '" & Replace(Trim(bdn_kirilim_8), "'", " ") & "'," & _
"bdn_kirilim_9 = '" & Replace(Trim(bdn_kirilim_9), "'", " ") & "'," & _
"bdn_kirilim_10 = '" & Replace(Trim(bdn_kirilim_10), "'", " ") & "'," & _
"bdn_kirilim_11 = '" & Replace(Trim(bdn_kirilim_11), "'", " ") & "'," & _
"bdn_kirilim_12 = '" & Replace(Trim(bdn_kirilim_12), "'", " ") & "'," & _
"bdn_kirilim_13 = '" & Replace(Trim(bdn_kirilim_13), "'", " ") & "'," & _
"bdn_kirilim_14 = '" & Replace(Trim(bdn_kirilim_14), "'", " ") & "'," & _
"bdn_kirilim_15 = '" & Replace(Trim(bdn_kirilim_15), "'", " ") & "'," & _
"bdn_kirilim_16 = '" & Replace(Trim(bdn_kirilim_16), "'", " ") & "'," & _
"bdn_kirilim_17 = '" & Replace(Trim(bdn_kirilim_17), "'", " ") & "'," & _
"bdn_kirilim_18 = '" & Replace(Trim(bdn_kirilim_18), "'", " ") & "'," & _
"bdn_kirilim_19 = '" & Replace(Trim(bdn_kirilim_19), "'", " ") & "'," & _
"bdn_kirilim_20 = '" & Replace(Trim(bdn_kirilim_20), "'", " ") & "'," & _
"bdn_kirilim_21 = '" & Replace(Trim(bdn_kirilim_21), "'", " ") & "'," & _
"bdn_kirilim_22 = '" & Replace(Trim(bdn_kirilim_22), "'", " ") & "'," & _
"bdn_kirilim_23 = '" & Replace(Trim(bdn_kirilim_23), "'", " ") & "'," & _
"bdn_kirilim_24 = '" & Replace(Trim(bdn_kirilim_24), "'", " ") & "'," & _
"bdn_kirilim_25 = '" & Replace(Trim(bdn_kirilim_25), "'", " ") & "'," & _
"bdn_kirilim_26 = '" & Replace(Trim(bdn_kirilim_26), "'", " ") & "'," & _
"bdn_kirilim_27 = '" & Replace(Trim(bdn_kirilim_27), "'", " ") & "'," & _
"bdn_kirilim_28 = '" & Replace(Trim(bdn_kirilim_28), "'", " ") & "'," & _
"bdn_kirilim_29 = '" & Replace(Trim(bdn_kirilim_29), "'", " ") & "'," & _
"bdn_kirilim_30 = '" & Replace(Trim(bdn_kirilim_30), "'", " ") & "'," & _
"bdn_kirilim_31 = '" & Replace(Trim(bdn_kirilim_31), "'", " ") & "'," & _
"bdn_kirilim_32 = '" & Replace(Trim(bdn_kirilim_32), "'", " ") & "'," & _
"bdn_kirilim_33 = '" & Replace(Trim(bdn_kirilim_33), "'", " ") & "'," & _
"bdn_kirilim_34 = '" & Replace(Trim(bdn_kirilim_34), "'", " ") & "'," & _
"bdn_kirilim_35 = '" & Replace(Trim(bdn_kirilim_35), "'", " ") & "'," & _
"bdn_kirilim_36 = '" & Replace(Trim(bdn_kirilim_36), "'", " ") & "'," & _
"bdn_kirilim_37 = '" & Replace(Trim(bdn_kirilim_37), "'", " ") & "'," & _
"bdn_kirilim_38 = '" & Replace(Trim(bdn_kirilim_38), "'", " ") & "'," & _
"bdn_kirilim_39 = '" & Replace(Trim(bdn_kirilim_39), "'", " ") & "'," & _
"bdn_kirilim_40 = '" & Replace(Trim(bdn_kirilim_40), "'", " ") & "' " & _
"WHERE bdn_RECno = " & bdn_RECno

            ' With a known number it is assigned directly, so the batch reads @bdn_RECno the same
            ' way after either branch. For example, bdn_RECno 42 yields "SELECT @bdn_RECno=42".
            UploadToServerQuery = UploadToServerQuery & vbCrLf & "SELECT @bdn_RECno=" & bdn_RECno & vbCrLf
        End If

        Return UploadToServerQuery
L0:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sSQL
    End Function
    ''' <summary>
    ''' Passes pTABLENAME to DownloadSysObjs. The constructor calls this before CreateTable_Local
    ''' when bDownloadSysObjects is True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Lists the columns shared with the server: every data field except bTransfer. Select_Online,
    ''' UploadToServer and Download_All_FromServer build their server statements from this list. The
    ''' fourth argument is 0 or an empty string and the fifth is False in every entry.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim cFieldList = New clsFieldList
        With cFieldList
			.Add(New clsFieldL("bdn_RECno", "int", bdn_RECno, 0, False, 0))
			.Add(New clsFieldL("bdn_RECid_DBCno", "int", bdn_RECid_DBCno, 0, False, 0))
			.Add(New clsFieldL("bdn_RECid_RECno", "int", bdn_RECid_RECno, 0, False, 0))
			.Add(New clsFieldL("bdn_SpecRECno", "int", bdn_SpecRECno, 0, False, 0))
			.Add(New clsFieldL("bdn_iptal", "int", bdn_iptal, 0, False, 0))
			.Add(New clsFieldL("bdn_fileid", "int", bdn_fileid, 0, False, 0))
			.Add(New clsFieldL("bdn_hidden", "int", bdn_hidden, 0, False, 0))
			.Add(New clsFieldL("bdn_kilitli", "int", bdn_kilitli, 0, False, 0))
			.Add(New clsFieldL("bdn_degisti", "int", bdn_degisti, 0, False, 0))
			.Add(New clsFieldL("bdn_checksum", "int", bdn_checksum, 0, False, 0))
			.Add(New clsFieldL("bdn_create_user", "int", bdn_create_user, 0, False, 0))
			.Add(New clsFieldL("bdn_create_date", "datetime", bdn_create_date, 0, False, 0))
			.Add(New clsFieldL("bdn_lastup_user", "int", bdn_lastup_user, 0, False, 0))
			.Add(New clsFieldL("bdn_lastup_date", "datetime", bdn_lastup_date, 0, False, 0))
			.Add(New clsFieldL("bdn_special1", "nvarchar", bdn_special1, "", False, 0))
			.Add(New clsFieldL("bdn_special2", "nvarchar", bdn_special2, "", False, 0))
			.Add(New clsFieldL("bdn_special3", "nvarchar", bdn_special3, "", False, 0))
			.Add(New clsFieldL("bdn_kodu", "nvarchar", bdn_kodu, "", False, 0))
			.Add(New clsFieldL("bdn_ismi", "nvarchar", bdn_ismi, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_1", "nvarchar", bdn_kirilim_1, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_2", "nvarchar", bdn_kirilim_2, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_3", "nvarchar", bdn_kirilim_3, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_4", "nvarchar", bdn_kirilim_4, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_5", "nvarchar", bdn_kirilim_5, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_6", "nvarchar", bdn_kirilim_6, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_7", "nvarchar", bdn_kirilim_7, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_8", "nvarchar", bdn_kirilim_8, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_9", "nvarchar", bdn_kirilim_9, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_10", "nvarchar", bdn_kirilim_10, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_11", "nvarchar", bdn_kirilim_11, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_12", "nvarchar", bdn_kirilim_12, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_13", "nvarchar", bdn_kirilim_13, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_14", "nvarchar", bdn_kirilim_14, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_15", "nvarchar", bdn_kirilim_15, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_16", "nvarchar", bdn_kirilim_16, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_17", "nvarchar", bdn_kirilim_17, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_18", "nvarchar", bdn_kirilim_18, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_19", "nvarchar", bdn_kirilim_19, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_20", "nvarchar", bdn_kirilim_20, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_21", "nvarchar", bdn_kirilim_21, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_22", "nvarchar", bdn_kirilim_22, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_23", "nvarchar", bdn_kirilim_23, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_24", "nvarchar", bdn_kirilim_24, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_25", "nvarchar", bdn_kirilim_25, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_26", "nvarchar", bdn_kirilim_26, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_27", "nvarchar", bdn_kirilim_27, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_28", "nvarchar", bdn_kirilim_28, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_29", "nvarchar", bdn_kirilim_29, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_30", "nvarchar", bdn_kirilim_30, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_31", "nvarchar", bdn_kirilim_31, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_32", "nvarchar", bdn_kirilim_32, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_33", "nvarchar", bdn_kirilim_33, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_34", "nvarchar", bdn_kirilim_34, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_35", "nvarchar", bdn_kirilim_35, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_36", "nvarchar", bdn_kirilim_36, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_37", "nvarchar", bdn_kirilim_37, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_38", "nvarchar", bdn_kirilim_38, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_39", "nvarchar", bdn_kirilim_39, "", False, 0))
			.Add(New clsFieldL("bdn_kirilim_40", "nvarchar", bdn_kirilim_40, "", False, 0))
		End With
        Return cFieldList
    End Function

    ''' <summary>
    ''' Holds the same columns as LoadFieldList, with True and a per-column number as the last two
    ''' arguments: 4, 2 or 16 for numeric and date columns, 25 for bdn_kodu, 40 for bdn_ismi and 10
    ''' for each bdn_kirilim_n. Text defaults are written as the quoted literal ''. Only
    ''' CreateTable_Local uses this list.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim cFieldList = New clsFieldList
        With cFieldList
			.Add(New clsFieldL("bdn_RECno", "int", bdn_RECno, 0, True, 4))
			.Add(New clsFieldL("bdn_RECid_DBCno", "int", bdn_RECid_DBCno, 0, True, 2))
			.Add(New clsFieldL("bdn_RECid_RECno", "int", bdn_RECid_RECno, 0, True, 4))
			.Add(New clsFieldL("bdn_SpecRECno", "int", bdn_SpecRECno, 0, True, 4))
			.Add(New clsFieldL("bdn_iptal", "int", bdn_iptal, 0, True, 2))
			.Add(New clsFieldL("bdn_fileid", "int", bdn_fileid, 0, True, 2))
			.Add(New clsFieldL("bdn_hidden", "int", bdn_hidden, 0, True, 2))
			.Add(New clsFieldL("bdn_kilitli", "int", bdn_kilitli, 0, True, 2))
			.Add(New clsFieldL("bdn_degisti", "int", bdn_degisti, 0, True, 2))
			.Add(New clsFieldL("bdn_checksum", "int", bdn_checksum, 0, True, 4))
			.Add(New clsFieldL("bdn_create_user", "int", bdn_create_user, 0, True, 2))
			.Add(New clsFieldL("bdn_create_date", "datetime", bdn_create_date, 0, True, 16))
			.Add(New clsFieldL("bdn_lastup_user", "int", bdn_lastup_user, 0, True, 2))
			.Add(New clsFieldL("bdn_lastup_date", "datetime", bdn_lastup_date, 0, True, 16))
			.Add(New clsFieldL("bdn_special1", "nvarchar", bdn_special1, "''", True, 4))
			.Add(New clsFieldL("bdn_special2", "nvarchar", bdn_special2, "''", True, 4))
			.Add(New clsFieldL("bdn_special3", "nvarchar", bdn_special3, "''", True, 4))
			.Add(New clsFieldL("bdn_kodu", "nvarchar", bdn_kodu, "''", True, 25))
			.Add(New clsFieldL("bdn_ismi", "nvarchar", bdn_ismi, "''", True, 40))
			.Add(New clsFieldL("bdn_kirilim_1", "nvarchar", bdn_kirilim_1, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_2", "nvarchar", bdn_kirilim_2, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_3", "nvarchar", bdn_kirilim_3, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_4", "nvarchar", bdn_kirilim_4, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_5", "nvarchar", bdn_kirilim_5, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_6", "nvarchar", bdn_kirilim_6, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_7", "nvarchar", bdn_kirilim_7, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_8", "nvarchar", bdn_kirilim_8, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_9", "nvarchar", bdn_kirilim_9, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_10", "nvarchar", bdn_kirilim_10, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_11", "nvarchar", bdn_kirilim_11, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_12", "nvarchar", bdn_kirilim_12, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_13", "nvarchar", bdn_kirilim_13, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_14", "nvarchar", bdn_kirilim_14, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_15", "nvarchar", bdn_kirilim_15, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_16", "nvarchar", bdn_kirilim_16, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_17", "nvarchar", bdn_kirilim_17, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_18", "nvarchar", bdn_kirilim_18, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_19", "nvarchar", bdn_kirilim_19, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_20", "nvarchar", bdn_kirilim_20, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_21", "nvarchar", bdn_kirilim_21, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_22", "nvarchar", bdn_kirilim_22, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_23", "nvarchar", bdn_kirilim_23, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_24", "nvarchar", bdn_kirilim_24, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_25", "nvarchar", bdn_kirilim_25, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_26", "nvarchar", bdn_kirilim_26, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_27", "nvarchar", bdn_kirilim_27, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_28", "nvarchar", bdn_kirilim_28, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_29", "nvarchar", bdn_kirilim_29, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_30", "nvarchar", bdn_kirilim_30, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_31", "nvarchar", bdn_kirilim_31, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_32", "nvarchar", bdn_kirilim_32, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_33", "nvarchar", bdn_kirilim_33, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_34", "nvarchar", bdn_kirilim_34, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_35", "nvarchar", bdn_kirilim_35, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_36", "nvarchar", bdn_kirilim_36, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_37", "nvarchar", bdn_kirilim_37, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_38", "nvarchar", bdn_kirilim_38, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_39", "nvarchar", bdn_kirilim_39, "''", True, 10))
			.Add(New clsFieldL("bdn_kirilim_40", "nvarchar", bdn_kirilim_40, "''", True, 10))
		End With
        Return cFieldList
	End Function
	''' <summary>
	''' Copies one SqlDataReader row into the given instance, which is Me in Select_Online and a new
	''' instance in Download_All_FromServer. With On Error Resume Next, a missing column or failed
	''' conversion skips only that field and leaves its earlier value, so a narrower SELECT still
	''' loads what it has. bTransfer is not read.
	''' </summary>
	Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cSTOK_BEDEN_TANIMLARI As clsSTOK_BEDEN_TANIMLARI)
		On Error Resume Next
		With cSTOK_BEDEN_TANIMLARI
			' IfDBNull supplies the same defaults the constructor sets: 0 for numbers, 1900-01-01
			' for dates and an empty string for text.
			.bdn_RECno = IfDBNull(dr("bdn_RECno"), 0)                                           'identity
			.bdn_RECid_DBCno = IfDBNull(dr("bdn_RECid_DBCno"), 0)
			.bdn_RECid_RECno = IfDBNull(dr("bdn_RECid_RECno"), 0)
			.bdn_SpecRECno = IfDBNull(dr("bdn_SpecRECno"), 0)
			.bdn_iptal = IfDBNull(dr("bdn_iptal"), 0)
			.bdn_fileid = IfDBNull(dr("bdn_fileid"), 0)
			.bdn_hidden = IfDBNull(dr("bdn_hidden"), 0)
			.bdn_kilitli = IfDBNull(dr("bdn_kilitli"), 0)
			.bdn_degisti = IfDBNull(dr("bdn_degisti"), 0)
			.bdn_checksum = IfDBNull(dr("bdn_checksum"), 0)
			.bdn_create_user = IfDBNull(dr("bdn_create_user"), 0)
			.bdn_create_date = IfDBNull(dr("bdn_create_date"), DateSerial(1900, 1, 1))
			.bdn_lastup_user = IfDBNull(dr("bdn_lastup_user"), 0)
			.bdn_lastup_date = IfDBNull(dr("bdn_lastup_date"), DateSerial(1900, 1, 1))
			.bdn_special1 = IfDBNull(dr("bdn_special1"), "")
			.bdn_special2 = IfDBNull(dr("bdn_special2"), "")
			.bdn_special3 = IfDBNull(dr("bdn_special3"), "")
			.bdn_kodu = IfDBNull(dr("bdn_kodu"), "")
			.bdn_ismi = IfDBNull(dr("bdn_ismi"), "")
			.bdn_kirilim_1 = IfDBNull(dr("bdn_kirilim_1"), "")
			.bdn_kirilim_2 = IfDBNull(dr("bdn_kirilim_2"), "")
			.bdn_kirilim_3 = IfDBNull(dr("bdn_kirilim_3"), "")
			.bdn_kirilim_4 = IfDBNull(dr("bdn_kirilim_4"), "")
			.bdn_kirilim_5 = IfDBNull(dr("bdn_kirilim_5"), "")
			.bdn_kirilim_6 = IfDBNull(dr("bdn_kirilim_6"), "")
			.bdn_kirilim_7 = IfDBNull(dr("bdn_kirilim_7"), "")
			.bdn_kirilim_8 = IfDBNull(dr("bdn_kirilim_8"), "")
			.bdn_kirilim_9 = IfDBNull(dr("bdn_kirilim_9"), "")
			.bdn_kirilim_10 = IfDBNull(dr("bdn_kirilim_10"), "")
			.bdn_kirilim_11 = IfDBNull(dr("bdn_kirilim_11"), "")
			.bdn_kirilim_12 = IfDBNull(dr("bdn_kirilim_12"), "")
			.bdn_kirilim_13 = IfDBNull(dr("bdn_kirilim_13"), "")
			.bdn_kirilim_14 = IfDBNull(dr("bdn_kirilim_14"), "")
			.bdn_kirilim_15 = IfDBNull(dr("bdn_kirilim_15"), "")
			.bdn_kirilim_16 = IfDBNull(dr("bdn_kirilim_16"), "")
			.bdn_kirilim_17 = IfDBNull(dr("bdn_kirilim_17"), "")
			.bdn_kirilim_18 = IfDBNull(dr("bdn_kirilim_18"), "")
			.bdn_kirilim_19 = IfDBNull(dr("bdn_kirilim_19"), "")
			.bdn_kirilim_20 = IfDBNull(dr("bdn_kirilim_20"), "")
			.bdn_kirilim_21 = IfDBNull(dr("bdn_kirilim_21"), "")
			.bdn_kirilim_22 = IfDBNull(dr("bdn_kirilim_22"), "")
			.bdn_kirilim_23 = IfDBNull(dr("bdn_kirilim_23"), "")
			.bdn_kirilim_24 = IfDBNull(dr("bdn_kirilim_24"), "")
			.bdn_kirilim_25 = IfDBNull(dr("bdn_kirilim_25"), "")
			.bdn_kirilim_26 = IfDBNull(dr("bdn_kirilim_26"), "")
			.bdn_kirilim_27 = IfDBNull(dr("bdn_kirilim_27"), "")
			.bdn_kirilim_28 = IfDBNull(dr("bdn_kirilim_28"), "")
			.bdn_kirilim_29 = IfDBNull(dr("bdn_kirilim_29"), "")
			.bdn_kirilim_30 = IfDBNull(dr("bdn_kirilim_30"), "")
			.bdn_kirilim_31 = IfDBNull(dr("bdn_kirilim_31"), "")
			.bdn_kirilim_32 = IfDBNull(dr("bdn_kirilim_32"), "")
			.bdn_kirilim_33 = IfDBNull(dr("bdn_kirilim_33"), "")
			.bdn_kirilim_34 = IfDBNull(dr("bdn_kirilim_34"), "")
			.bdn_kirilim_35 = IfDBNull(dr("bdn_kirilim_35"), "")
			.bdn_kirilim_36 = IfDBNull(dr("bdn_kirilim_36"), "")
			.bdn_kirilim_37 = IfDBNull(dr("bdn_kirilim_37"), "")
			.bdn_kirilim_38 = IfDBNull(dr("bdn_kirilim_38"), "")
			.bdn_kirilim_39 = IfDBNull(dr("bdn_kirilim_39"), "")
			.bdn_kirilim_40 = IfDBNull(dr("bdn_kirilim_40"), "")
		End With
	End Sub
End Class
