Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Holds one STOK_RENK_TANIMLARI row in public fields and moves it between a local SQL Server
''' Compact table on dbConnCE and a remote SQL Server table on dbConn. The constructor creates the
''' local table when it is missing, using column metadata from syscolumnsce, and the _Local methods
''' insert, update, delete and load the row by rnk_RECno. Select_Online, UploadToServer and
''' UploadToServerQuery read or write the server row, while Download_All_FromServer copies server
''' rows into the local table. Methods that use dbConn open it only when it is closed and close it
''' only in that case. A zero rnk_RECno marks a row not yet stored.
''' </summary>
Public Class clsSTOK_RENK_TANIMLARI
    Implements IDisposable
    Public rnk_RECno As Long = 0
    Public rnk_RECid_DBCno As Integer = 0
    Public rnk_RECid_RECno As Long = 0
    Public rnk_SpecRECNo As Long = 0
    Public rnk_iptal As Long = 0
    Public rnk_fileid As Integer = 0
    Public rnk_hidden As Long = 0
    Public rnk_kilitli As Long = 0
    Public rnk_degisti As Long = 0
    Public rnk_CheckSum As Long = 0
    Public rnk_create_user As Integer = 0
    ''' <summary>
    ''' Dates start at 1900-01-01, the same value Select_Local and LoadFrom_SQLDataReader substitute
    ''' for a NULL date, so a new object and a row with a missing date hold the same value. Dispose
    ''' resets dates to Date's default of 1 January 0001 instead, which is a different value.
    ''' </summary>
    Public rnk_create_date As Date = DateSerial(1900, 1, 1)
    Public rnk_lastup_user As Integer = 0
    Public rnk_lastup_date As Date = DateSerial(1900, 1, 1)
    Public rnk_special1 As String = ""
    Public rnk_special2 As String = ""
    Public rnk_special3 As String = ""
    Public rnk_kodu As String = ""
    Public rnk_ismi As String = ""
    ''' <summary>
    ''' The sixty rnk_kirilim columns are treated identically by every method. They are nvarchar,
    ''' are trimmed and have single quotes turned into spaces when Update_Local or
    ''' UploadToServerQuery writes them, come back as an empty string when NULL, and get 40 as the
    ''' last clsFieldL argument in DefaultFieldList.
    ''' </summary>
    Public rnk_kirilim_1 As String = ""
    Public rnk_kirilim_2 As String = ""
    Public rnk_kirilim_3 As String = ""
    Public rnk_kirilim_4 As String = ""
    Public rnk_kirilim_5 As String = ""
    Public rnk_kirilim_6 As String = ""
    Public rnk_kirilim_7 As String = ""
    Public rnk_kirilim_8 As String = ""
    Public rnk_kirilim_9 As String = ""
    Public rnk_kirilim_10 As String = ""
    Public rnk_kirilim_11 As String = ""
    Public rnk_kirilim_12 As String = ""
    Public rnk_kirilim_13 As String = ""
    Public rnk_kirilim_14 As String = ""
    Public rnk_kirilim_15 As String = ""
    Public rnk_kirilim_16 As String = ""
    Public rnk_kirilim_17 As String = ""
    Public rnk_kirilim_18 As String = ""
    Public rnk_kirilim_19 As String = ""
    Public rnk_kirilim_20 As String = ""
    Public rnk_kirilim_21 As String = ""
    Public rnk_kirilim_22 As String = ""
    Public rnk_kirilim_23 As String = ""
    Public rnk_kirilim_24 As String = ""
    Public rnk_kirilim_25 As String = ""
    Public rnk_kirilim_26 As String = ""
    Public rnk_kirilim_27 As String = ""
    Public rnk_kirilim_28 As String = ""
    Public rnk_kirilim_29 As String = ""
    Public rnk_kirilim_30 As String = ""
    Public rnk_kirilim_31 As String = ""
    Public rnk_kirilim_32 As String = ""
    Public rnk_kirilim_33 As String = ""
    Public rnk_kirilim_34 As String = ""
    Public rnk_kirilim_35 As String = ""
    Public rnk_kirilim_36 As String = ""
    Public rnk_kirilim_37 As String = ""
    Public rnk_kirilim_38 As String = ""
    Public rnk_kirilim_39 As String = ""
    Public rnk_kirilim_40 As String = ""
    Public rnk_kirilim_41 As String = ""
    Public rnk_kirilim_42 As String = ""
    Public rnk_kirilim_43 As String = ""
    Public rnk_kirilim_44 As String = ""
    Public rnk_kirilim_45 As String = ""
    Public rnk_kirilim_46 As String = ""
    Public rnk_kirilim_47 As String = ""
    Public rnk_kirilim_48 As String = ""
    Public rnk_kirilim_49 As String = ""
    Public rnk_kirilim_50 As String = ""
    Public rnk_kirilim_51 As String = ""
    Public rnk_kirilim_52 As String = ""
    Public rnk_kirilim_53 As String = ""
    Public rnk_kirilim_54 As String = ""
    Public rnk_kirilim_55 As String = ""
    Public rnk_kirilim_56 As String = ""
    Public rnk_kirilim_57 As String = ""
    Public rnk_kirilim_58 As String = ""
    Public rnk_kirilim_59 As String = ""
    Public rnk_kirilim_60 As String = ""

    ''' <summary>
    ''' Local-only flag column. Insert_Local and Update_Local write it, and CreateTable_Local adds
    ''' it with DEFAULT 0. LoadFieldList and both UploadToServerQuery statements leave it out, so it
    ''' never reaches the server. Downloaded rows are written locally with bTransfer 0, because
    ''' LoadFrom_SQLDataReader does not set it on the new object.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Table name, set only in the constructor. It is used by CreateTable_Local, Insert_Local's
    ''' generated INSERT, Select_Online, UploadToServer, the download select and DownloadSysObjects.
    ''' The other statements spell the name out literally, so renaming the table means changing both
    ''' kinds of place.
    ''' </summary>
    Private pTABLENAME As String

    ''' <summary>
    ''' Extra condition text that Download_All_FromServer appends after "WHERE 1=1 ", so a non-empty
    ''' value must start with AND, for example "AND rnk_iptal = 0". It also narrows the local
    ''' MAX(rnk_lastup_date) lookup. The constructor empties it, and Download_All_FromServer extends
    ''' it only for one call and restores the caller's value on both exits.
    ''' </summary>
    Public sFilter As String
    ''' <summary>
    ''' Resets every public field to Nothing. That gives numbers 0, dates Date's default and strings
    ''' a null reference, rather than the empty strings the fields start with. pTABLENAME keeps its
    ''' value, and no connection, command or reader is touched.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        rnk_RECno = Nothing
        rnk_RECid_DBCno = Nothing
        rnk_RECid_RECno = Nothing
        rnk_SpecRECNo = Nothing
        rnk_iptal = Nothing
        rnk_fileid = Nothing
        rnk_hidden = Nothing
        rnk_kilitli = Nothing
        rnk_degisti = Nothing
        rnk_CheckSum = Nothing
        rnk_create_user = Nothing
        rnk_create_date = Nothing
        rnk_lastup_user = Nothing
        rnk_lastup_date = Nothing
        rnk_special1 = Nothing
        rnk_special2 = Nothing
        rnk_special3 = Nothing
        rnk_kodu = Nothing
        rnk_ismi = Nothing
        rnk_kirilim_1 = Nothing
        rnk_kirilim_2 = Nothing
        rnk_kirilim_3 = Nothing
        rnk_kirilim_4 = Nothing
        rnk_kirilim_5 = Nothing
        rnk_kirilim_6 = Nothing
        rnk_kirilim_7 = Nothing
        rnk_kirilim_8 = Nothing
        rnk_kirilim_9 = Nothing
        rnk_kirilim_10 = Nothing
        rnk_kirilim_11 = Nothing
        rnk_kirilim_12 = Nothing
        rnk_kirilim_13 = Nothing
        rnk_kirilim_14 = Nothing
        rnk_kirilim_15 = Nothing
        rnk_kirilim_16 = Nothing
        rnk_kirilim_17 = Nothing
        rnk_kirilim_18 = Nothing
        rnk_kirilim_19 = Nothing
        rnk_kirilim_20 = Nothing
        rnk_kirilim_21 = Nothing
        rnk_kirilim_22 = Nothing
        rnk_kirilim_23 = Nothing
        rnk_kirilim_24 = Nothing
        rnk_kirilim_25 = Nothing
        rnk_kirilim_26 = Nothing
        rnk_kirilim_27 = Nothing
        rnk_kirilim_28 = Nothing
        rnk_kirilim_29 = Nothing
        rnk_kirilim_30 = Nothing
        rnk_kirilim_31 = Nothing
        rnk_kirilim_32 = Nothing
        rnk_kirilim_33 = Nothing
        rnk_kirilim_34 = Nothing
        rnk_kirilim_35 = Nothing
        rnk_kirilim_36 = Nothing
        rnk_kirilim_37 = Nothing
        rnk_kirilim_38 = Nothing
        rnk_kirilim_39 = Nothing
        rnk_kirilim_40 = Nothing
        rnk_kirilim_41 = Nothing
        rnk_kirilim_42 = Nothing
        rnk_kirilim_43 = Nothing
        rnk_kirilim_44 = Nothing
        rnk_kirilim_45 = Nothing
        rnk_kirilim_46 = Nothing
        rnk_kirilim_47 = Nothing
        rnk_kirilim_48 = Nothing
        rnk_kirilim_49 = Nothing
        rnk_kirilim_50 = Nothing
        rnk_kirilim_51 = Nothing
        rnk_kirilim_52 = Nothing
        rnk_kirilim_53 = Nothing
        rnk_kirilim_54 = Nothing
        rnk_kirilim_55 = Nothing
        rnk_kirilim_56 = Nothing
        rnk_kirilim_57 = Nothing
        rnk_kirilim_58 = Nothing
        rnk_kirilim_59 = Nothing
        rnk_kirilim_60 = Nothing
        bTransfer = Nothing

        sFilter = Nothing
    End Sub
    ''' <summary>
    ''' Builds the local table from metadata rows. It looks up the table's id in sysobjectsce and
    ''' reads each matching syscolumnsce row into a clsSyscolumns. It then runs a CREATE TABLE with
    ''' an identity MID key, one nullable column per metadata row and a trailing bTransfer column.
    ''' Returns True only after the CREATE and AddColumnsFromDefaultFieldList have both run. Any
    ''' error jumps to HATA and the function returns False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo HATA
        Dim ADOX_syscolumns As New ArrayList
        Dim mSysColumn As clsSyscolumns
        Dim xCount As Integer
        Dim xID As Long
        Dim myReader As SqlCeDataReader

        With New SqlCeCommand
            .Connection = dbConnCE
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' ExecuteScalar returns Nothing when sysobjectsce has no row for the name, and CLng
            ' turns that into 0. The column query then looks for metadata with id 0.
            xID = CLng(.ExecuteScalar)
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & CStr(xID)
            myReader = .ExecuteReader
            ' Each metadata row keeps its name, xtype and length. The list is used twice: once for
            ' the CREATE statement and again as the second argument to
            ' AddColumnsFromDefaultFieldList.
            Do While myReader.Read
                mSysColumn = New clsSyscolumns
                mSysColumn.columnName = CStr(myReader("name"))
                mSysColumn.xtype = CInt(myReader("xtype"))
                mSysColumn.length = CInt(myReader("length"))
                ADOX_syscolumns.Add(mSysColumn)
            Loop
            myReader.Close()
            myReader.Dispose()
            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is an identity key that exists only in the local table. Every metadata column,
            ' rnk_RECno included, is created as a plain nullable column without IDENTITY, which is
            ' why Insert_Local computes the key itself.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            ' Columns are created in the order syscolumnsce returns them, since the metadata query
            ' has no ORDER BY.
            For xCount = 0 To ADOX_syscolumns.Count - 1
                mSysColumn = DirectCast(ADOX_syscolumns.Item(xCount), clsSyscolumns)
                ' Worked example: a metadata row named rnk_kodu whose type GetADOTypeCE maps to
                ' nvarchar with length 25 adds "rnk_kodu nvarchar(25) NULL,". A row mapped to int
                ' gets no length, as in "rnk_iptal int NULL,". The UCase comparison makes the case
                ' of the returned type name irrelevant.
                .CommandText = .CommandText & mSysColumn.columnName & " " & GetADOTypeCE(mSysColumn.xtype)
                If UCase(GetADOTypeCE(mSysColumn.xtype)) = "NVARCHAR" Then .CommandText = .CommandText & "(" & mSysColumn.length & ")"
                .CommandText = .CommandText & " NULL,"
            Next

            ' Each column piece ends with a comma, so bTransfer closes the list. With no metadata
            ' rows the statement is "CREATE TABLE STOK_RENK_TANIMLARI(MID int IDENTITY(1, 1)
            ' PRIMARY KEY,bTransfer int DEFAULT 0 NULL)".
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
        End With

        ' Runs only after the CREATE succeeded. It passes the table name, the metadata columns
        ' just used and a DefaultFieldList built from this instance's current field values.
        AddColumnsFromDefaultFieldList(pTABLENAME, ADOX_syscolumns, DefaultFieldList)
        CreateTable_Local = True
        Exit Function
HATA:
        ' The reader may already be closed here if the failure came after the column loop; the
        ' error exit closes it again without further checks.
        If Not myReader Is Nothing Then myReader.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' Inserts the current field values as a new local row and returns True. It returns False when
    ''' GenerateInsertQuery produces no text or any step fails, because its own handler absorbs
    ''' errors instead of raising them. Download_All_FromServer calls it on objects whose key came
    ''' from the server, so a non-zero rnk_RECno is inserted unchanged.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo HATA
        Dim myReader As SqlCeDataReader
        Dim bReturn As Boolean = False
        Dim fl As New clsFieldList
        With New SqlCeCommand
            ' A key is allocated only when rnk_RECno is zero, as the local maximum plus one. A
            ' table whose highest key is 41 gives 42. An empty table returns a NULL MAX, which
            ' leaves the field at 0 and gives 1. The field is changed on this object before the
            ' insert runs, so it keeps the new key even if the insert then fails.
            If rnk_RECno = 0 Then
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(rnk_RECno) as MAXID FROM STOK_RENK_TANIMLARI WHERE 1=1 "
                myReader = .ExecuteReader
                ' MAX always returns exactly one row, so Read succeeds even on an empty table;
                ' only the DBNull check tells the two cases apart.
                If myReader.Read Then
                    If Not IsDBNull(myReader("MAXID")) Then rnk_RECno = CLng(myReader("MAXID"))
                End If
                myReader.Close()
                myReader.Dispose()
                rnk_RECno += 1
            End If

            With fl
                ' Every column is passed with True as the fifth argument and a default given as
                ' text. bTransfer, added at the end, is the one entry this list has that
                ' LoadFieldList lacks.
                .Add(New clsFieldL("rnk_RECno", "int", rnk_RECno, "0", True, 0))
                .Add(New clsFieldL("rnk_RECid_DBCno", "int", rnk_RECid_DBCno, "0", True, 0))
                .Add(New clsFieldL("rnk_RECid_RECno", "int", rnk_RECid_RECno, "0", True, 0))
                .Add(New clsFieldL("rnk_SpecRECNo", "int", rnk_SpecRECNo, "0", True, 0))
                .Add(New clsFieldL("rnk_iptal", "int", rnk_iptal, "0", True, 0))
                .Add(New clsFieldL("rnk_fileid", "int", rnk_fileid, "0", True, 0))
                .Add(New clsFieldL("rnk_hidden", "int", rnk_hidden, "0", True, 0))
                .Add(New clsFieldL("rnk_kilitli", "int", rnk_kilitli, "0", True, 0))
                .Add(New clsFieldL("rnk_degisti", "int", rnk_degisti, "0", True, 0))
                .Add(New clsFieldL("rnk_CheckSum", "int", rnk_CheckSum, "0", True, 0))
                .Add(New clsFieldL("rnk_create_user", "int", rnk_create_user, "0", True, 0))
                ' The date default is handed over as the text "DateSerial(1900,1,1)", not as a
                ' Date. The field's own value is still the third argument.
                .Add(New clsFieldL("rnk_create_date", "datetime", rnk_create_date, "DateSerial(1900,1,1)", True, 0))
                .Add(New clsFieldL("rnk_lastup_user", "int", rnk_lastup_user, "0", True, 0))
                .Add(New clsFieldL("rnk_lastup_date", "datetime", rnk_lastup_date, "DateSerial(1900,1,1)", True, 0))
                .Add(New clsFieldL("rnk_special1", "nvarchar", rnk_special1, "", True, 0))
                .Add(New clsFieldL("rnk_special2", "nvarchar", rnk_special2, "", True, 0))
                .Add(New clsFieldL("rnk_special3", "nvarchar", rnk_special3, "", True, 0))
                .Add(New clsFieldL("rnk_kodu", "nvarchar", rnk_kodu, "", True, 0))
                .Add(New clsFieldL("rnk_ismi", "nvarchar", rnk_ismi, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_1", "nvarchar", rnk_kirilim_1, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_2", "nvarchar", rnk_kirilim_2, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_3", "nvarchar", rnk_kirilim_3, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_4", "nvarchar", rnk_kirilim_4, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_5", "nvarchar", rnk_kirilim_5, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_6", "nvarchar", rnk_kirilim_6, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_7", "nvarchar", rnk_kirilim_7, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_8", "nvarchar", rnk_kirilim_8, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_9", "nvarchar", rnk_kirilim_9, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_10", "nvarchar", rnk_kirilim_10, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_11", "nvarchar", rnk_kirilim_11, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_12", "nvarchar", rnk_kirilim_12, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_13", "nvarchar", rnk_kirilim_13, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_14", "nvarchar", rnk_kirilim_14, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_15", "nvarchar", rnk_kirilim_15, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_16", "nvarchar", rnk_kirilim_16, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_17", "nvarchar", rnk_kirilim_17, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_18", "nvarchar", rnk_kirilim_18, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_19", "nvarchar", rnk_kirilim_19, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_20", "nvarchar", rnk_kirilim_20, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_21", "nvarchar", rnk_kirilim_21, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_22", "nvarchar", rnk_kirilim_22, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_23", "nvarchar", rnk_kirilim_23, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_24", "nvarchar", rnk_kirilim_24, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_25", "nvarchar", rnk_kirilim_25, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_26", "nvarchar", rnk_kirilim_26, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_27", "nvarchar", rnk_kirilim_27, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_28", "nvarchar", rnk_kirilim_28, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_29", "nvarchar", rnk_kirilim_29, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_30", "nvarchar", rnk_kirilim_30, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_31", "nvarchar", rnk_kirilim_31, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_32", "nvarchar", rnk_kirilim_32, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_33", "nvarchar", rnk_kirilim_33, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_34", "nvarchar", rnk_kirilim_34, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_35", "nvarchar", rnk_kirilim_35, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_36", "nvarchar", rnk_kirilim_36, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_37", "nvarchar", rnk_kirilim_37, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_38", "nvarchar", rnk_kirilim_38, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_39", "nvarchar", rnk_kirilim_39, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_40", "nvarchar", rnk_kirilim_40, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_41", "nvarchar", rnk_kirilim_41, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_42", "nvarchar", rnk_kirilim_42, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_43", "nvarchar", rnk_kirilim_43, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_44", "nvarchar", rnk_kirilim_44, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_45", "nvarchar", rnk_kirilim_45, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_46", "nvarchar", rnk_kirilim_46, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_47", "nvarchar", rnk_kirilim_47, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_48", "nvarchar", rnk_kirilim_48, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_49", "nvarchar", rnk_kirilim_49, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_50", "nvarchar", rnk_kirilim_50, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_51", "nvarchar", rnk_kirilim_51, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_52", "nvarchar", rnk_kirilim_52, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_53", "nvarchar", rnk_kirilim_53, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_54", "nvarchar", rnk_kirilim_54, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_55", "nvarchar", rnk_kirilim_55, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_56", "nvarchar", rnk_kirilim_56, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_57", "nvarchar", rnk_kirilim_57, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_58", "nvarchar", rnk_kirilim_58, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_59", "nvarchar", rnk_kirilim_59, "", True, 0))
                .Add(New clsFieldL("rnk_kirilim_60", "nvarchar", rnk_kirilim_60, "", True, 0))

                .Add(New clsFieldL("bTransfer", "int", bTransfer, "0", True, 0))

            End With


            ' GenerateInsertQuery builds the INSERT text from the table name and the list above.
            ' An empty result is treated as failure and sent to HATA before any statement reaches
            ' the database.
            Dim sSQL As String = GenerateInsertQuery(pTABLENAME, fl)

            If sSQL = String.Empty Then
                GoTo HATA
            End If

            .CommandText = sSQL
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()

        End With
        Insert_Local = True
        Exit Function
' Error exit: only the MAX reader can be open. The function value stays False because Insert_Local
' is assigned only on the success path.
HATA:
        If Not myReader Is Nothing Then myReader.Close()
        Exit Function
    End Function
    ''' <summary>
    ''' Writes every field back to the local row whose rnk_RECno equals the current key, including
    ''' rnk_RECno itself. It returns True once the statement has run, whether it matched one row or
    ''' none. There is no error handler, so a failing statement raises its exception to the caller.
    ''' Inside Download_All_FromServer that exception ends the whole download through its HATA exit.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim bReturn As Boolean = False
        With New SqlCeCommand
            .Connection = dbConnCE
            ' Text values are trimmed and each single quote becomes a space before quoting, so "
            ' ab'c " is stored as "ab c". Numbers are written as Visual Basic renders them, and
            ' dates go through SQLDateTime.
            .CommandText = "UPDATE STOK_RENK_TANIMLARI SET rnk_RECno = " & rnk_RECno & ",rnk_RECid_DBCno = " & rnk_RECid_DBCno & ",rnk_RECid_RECno = " & rnk_RECid_RECno & ",rnk_SpecRECNo = " & rnk_SpecRECNo & _
                            ",rnk_iptal = " & rnk_iptal & ",rnk_fileid = " & rnk_fileid & ",rnk_hidden = " & rnk_hidden & ",rnk_kilitli = " & rnk_kilitli & ",rnk_degisti = " & rnk_degisti & _
                            ",rnk_CheckSum = " & rnk_CheckSum & ",rnk_create_user = " & rnk_create_user & ",rnk_create_date = " & SQLDateTime(rnk_create_date) & ",rnk_lastup_user = " & rnk_lastup_user & ",rnk_lastup_date = " & SQLDateTime(rnk_lastup_date) & _
                            ",rnk_special1 = '" & Replace(Trim(rnk_special1), "'", " ") & "',rnk_special2 = '" & Replace(Trim(rnk_special2), "'", " ") & "',rnk_special3 = '" & Replace(Trim(rnk_special3), "'", " ") & "',rnk_kodu = '" & Replace(Trim(rnk_kodu), "'", " ") & "',rnk_ismi = '" & Replace(Trim(rnk_ismi), "'", " ") & _
                            "',rnk_kirilim_1 = '" & Replace(Trim(rnk_kirilim_1), "'", " ") & "',rnk_kirilim_2 = '" & Replace(Trim(rnk_kirilim_2), "'", " ") & "',rnk_kirilim_3 = '" & Replace(Trim(rnk_kirilim_3), "'", " ") & "',rnk_kirilim_4 = '" & Replace(Trim(rnk_kirilim_4), "'", " ") & "',rnk_kirilim_5 = '" & Replace(Trim(rnk_kirilim_5), "'", " ") & "',rnk_kirilim_6 = '" & Replace(Trim(rnk_kirilim_6), "'", " ") & "',rnk_kirilim_7 = '" & Replace(Trim(rnk_kirilim_7), "'", " ") & "',rnk_kirilim_8 = '" & Replace(Trim(rnk_kirilim_8), "'", " ") & "',rnk_kirilim_9 = '" & Replace(Trim(rnk_kirilim_9), "'", " ") & "',rnk_kirilim_10 = '" & Replace(Trim(rnk_kirilim_10), "'", " ") & "',rnk_kirilim_11 = '" & Replace(Trim(rnk_kirilim_11), "'", " ") & "',rnk_kirilim_12 = '" & Replace(Trim(rnk_kirilim_12), "'", " ") & "',rnk_kirilim_13 = '" & Replace(Trim(rnk_kirilim_13), "'", " ") & "',rnk_kirilim_14 = '" & Replace(Trim(rnk_kirilim_14), "'", " ") & "',rnk_kirilim_15 = '" & Replace(Trim(rnk_kirilim_15), "'", " ") & "',rnk_kirilim_16 = '" & Replace(Trim(rnk_kirilim_16), "'", " ") & "',rnk_kirilim_17 = '" & Replace(Trim(rnk_kirilim_17), "'", " ") & "',rnk_kirilim_18 = '" & Replace(Trim(rnk_kirilim_18), "'", " ") & "',rnk_kirilim_19 = '" & Replace(Trim(rnk_kirilim_19), "'", " ") & "',rnk_kirilim_20 = '" & Replace(Trim(rnk_kirilim_20), "'", " ") & "',rnk_kirilim_21 = '" & Replace(Trim(rnk_kirilim_21), "'", " ") & "',rnk_kirilim_22 = '" & Replace(Trim(rnk_kirilim_22), "'", " ") & "',rnk_kirilim_23 = '" & Replace(Trim(rnk_kirilim_23), "'", " ") & "',rnk_kirilim_24 = '" & Replace(Trim(rnk_kirilim_24), "'", " ") & "',rnk_kirilim_25 = '" & Replace(Trim(rnk_kirilim_25), "'", " ") & "',rnk_kirilim_26 = '" & Replace(Trim(rnk_kirilim_26), "'", " ") & "',rnk_kirilim_27 = '" & Replace(Trim(rnk_kirilim_27), "'", " ") & "',rnk_kirilim_28 = '" & Replace(Trim(rnk_kirilim_28), "'", " ") & "',rnk_kirilim_29 = '" & Replace(Trim(rnk_kirilim_29), "'", " ") & "',rnk_kirilim_30 = '" & Replace(Trim(rnk_kirilim_30), "'", " ") & "',rnk_kirilim_31 = '" & Replace(Trim(rnk_kirilim_31), "'", " ") & "',rnk_kirilim_32 = '" & Replace(Trim(rnk_kirilim_32), "'", " ") & "',rnk_kirilim_33 = '" & Replace(Trim(rnk_kirilim_33), "'", " ") & "',rnk_kirilim_34 = '" & Replace(Trim(rnk_kirilim_34), "'", " ") & "',rnk_kirilim_35 = '" & Replace(Trim(rnk_kirilim_35), "'", " ") & "',rnk_kirilim_36 = '" & Replace(Trim(rnk_kirilim_36), "'", " ") & "',rnk_kirilim_37 = '" & Replace(Trim(rnk_kirilim_37), "'", " ") & "',rnk_kirilim_38 = '" & Replace(Trim(rnk_kirilim_38), "'", " ") & "',rnk_kirilim_39 = '" & Replace(Trim(rnk_kirilim_39), "'", " ") & "',rnk_kirilim_40 = '" & Replace(Trim(rnk_kirilim_40), "'", " ") & "',rnk_kirilim_41 = '" & Replace(Trim(rnk_kirilim_41), "'", " ") & "',rnk_kirilim_42 = '" & Replace(Trim(rnk_kirilim_42), "'", " ") & "',rnk_kirilim_43 = '" & Replace(Trim(rnk_kirilim_43), "'", " ") & "',rnk_kirilim_44 = '" & Replace(Trim(rnk_kirilim_44), "'", " ") & "',rnk_kirilim_45 = '" & Replace(Trim(rnk_kirilim_45), "'", " ") & "',rnk_kirilim_46 = '" & Replace(Trim(rnk_kirilim_46), "'", " ") & "',rnk_kirilim_47 = '" & Replace(Trim(rnk_kirilim_47), "'", " ") & "',rnk_kirilim_48 = '" & Replace(Trim(rnk_kirilim_48), "'", " ") & "',rnk_kirilim_49 = '" & Replace(Trim(rnk_kirilim_49), "'", " ") & "',rnk_kirilim_50 = '" & Replace(Trim(rnk_kirilim_50), "'", " ") & "',rnk_kirilim_51 = '" & Replace(Trim(rnk_kirilim_51), "'", " ") & "',rnk_kirilim_52 = '" & Replace(Trim(rnk_kirilim_52), "'", " ") & "',rnk_kirilim_53 = '" & Replace(Trim(rnk_kirilim_53), "'", " ") & "',rnk_kirilim_54 = '" & Replace(Trim(rnk_kirilim_54), "'", " ") & "',rnk_kirilim_55 = '" & Replace(Trim(rnk_kirilim_55), "'", " ") & "',rnk_kirilim_56 = '" & Replace(Trim(rnk_kirilim_56), "'", " ") & "',rnk_kirilim_57 = '" & Replace(Trim(rnk_kirilim_57), "'", " ") & "',rnk_kirilim_58 = '" & Replace(Trim(rnk_kirilim_58), "'", " ") & "',rnk_kirilim_59 = '" & Replace(Trim(rnk_kirilim_59), "'", " ") & "',rnk_kirilim_60 = '" & Replace(Trim(rnk_kirilim_60), "'", " ") & "' " & _
                            ",bTransfer = " & bTransfer & _
                            " WHERE rnk_RECno = " & rnk_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
        bReturn = True
        Update_Local = bReturn
    End Function
    ''' <summary>
    ''' Deletes the local row with the current key. Matching no row is not an error. There is no
    ''' handler, so a failing statement raises to the caller.
    ''' </summary>
    Public Sub Delete_Local()
        With New SqlCeCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_RENK_TANIMLARI WHERE rnk_RECno = " & rnk_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row whose rnk_RECno equals the current key into this object and returns True
    ''' when it exists. When dbConnCE is not open or no row matches, it returns False and leaves
    ''' every field as it was.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim bReturn As Boolean = False
        With New SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then Exit Function
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_RENK_TANIMLARI WHERE rnk_RECno = " & rnk_RECno
            With .ExecuteReader
                If .Read Then
                    ' NULL columns fall back through IfDBNull to 0, an empty string or 1900-01-01,
                    ' matching the field initializers, so a partly filled row still loads.
                    rnk_RECno = CLng(IfDBNull(.Item("rnk_RECno"), 0))
                    rnk_RECid_DBCno = CInt(IfDBNull(.Item("rnk_RECid_DBCno"), 0))
                    rnk_RECid_RECno = CLng(IfDBNull(.Item("rnk_RECid_RECno"), 0))
                    rnk_SpecRECNo = CLng(IfDBNull(.Item("rnk_SpecRECNo"), 0))
                    rnk_iptal = CLng(IfDBNull(.Item("rnk_iptal"), 0))
                    rnk_fileid = CInt(IfDBNull(.Item("rnk_fileid"), 0))
                    rnk_hidden = CLng(IfDBNull(.Item("rnk_hidden"), 0))
                    rnk_kilitli = CLng(IfDBNull(.Item("rnk_kilitli"), 0))
                    rnk_degisti = CLng(IfDBNull(.Item("rnk_degisti"), 0))
                    rnk_CheckSum = CLng(IfDBNull(.Item("rnk_CheckSum"), 0))
                    rnk_create_user = CInt(IfDBNull(.Item("rnk_create_user"), 0))
                    rnk_create_date = CDate(IfDBNull(.Item("rnk_create_date"), DateSerial(1900, 1, 1)))
                    rnk_lastup_user = CInt(IfDBNull(.Item("rnk_lastup_user"), 0))
                    rnk_lastup_date = CDate(IfDBNull(.Item("rnk_lastup_date"), DateSerial(1900, 1, 1)))
                    rnk_special1 = CStr(IfDBNull(.Item("rnk_special1"), ""))
                    rnk_special2 = CStr(IfDBNull(.Item("rnk_special2"), ""))
                    rnk_special3 = CStr(IfDBNull(.Item("rnk_special3"), ""))
                    rnk_kodu = CStr(IfDBNull(.Item("rnk_kodu"), ""))
                    rnk_ismi = CStr(IfDBNull(.Item("rnk_ismi"), ""))
                    rnk_kirilim_1 = CStr(IfDBNull(.Item("rnk_kirilim_1"), ""))
                    rnk_kirilim_2 = CStr(IfDBNull(.Item("rnk_kirilim_2"), ""))
                    rnk_kirilim_3 = CStr(IfDBNull(.Item("rnk_kirilim_3"), ""))
                    rnk_kirilim_4 = CStr(IfDBNull(.Item("rnk_kirilim_4"), ""))
                    rnk_kirilim_5 = CStr(IfDBNull(.Item("rnk_kirilim_5"), ""))
                    rnk_kirilim_6 = CStr(IfDBNull(.Item("rnk_kirilim_6"), ""))
                    rnk_kirilim_7 = CStr(IfDBNull(.Item("rnk_kirilim_7"), ""))
                    rnk_kirilim_8 = CStr(IfDBNull(.Item("rnk_kirilim_8"), ""))
                    rnk_kirilim_9 = CStr(IfDBNull(.Item("rnk_kirilim_9"), ""))
                    rnk_kirilim_10 = CStr(IfDBNull(.Item("rnk_kirilim_10"), ""))
                    rnk_kirilim_11 = CStr(IfDBNull(.Item("rnk_kirilim_11"), ""))
                    rnk_kirilim_12 = CStr(IfDBNull(.Item("rnk_kirilim_12"), ""))
                    rnk_kirilim_13 = CStr(IfDBNull(.Item("rnk_kirilim_13"), ""))
                    rnk_kirilim_14 = CStr(IfDBNull(.Item("rnk_kirilim_14"), ""))
                    rnk_kirilim_15 = CStr(IfDBNull(.Item("rnk_kirilim_15"), ""))
                    rnk_kirilim_16 = CStr(IfDBNull(.Item("rnk_kirilim_16"), ""))
                    rnk_kirilim_17 = CStr(IfDBNull(.Item("rnk_kirilim_17"), ""))
                    rnk_kirilim_18 = CStr(IfDBNull(.Item("rnk_kirilim_18"), ""))
                    rnk_kirilim_19 = CStr(IfDBNull(.Item("rnk_kirilim_19"), ""))
                    rnk_kirilim_20 = CStr(IfDBNull(.Item("rnk_kirilim_20"), ""))
                    rnk_kirilim_21 = CStr(IfDBNull(.Item("rnk_kirilim_21"), ""))
                    rnk_kirilim_22 = CStr(IfDBNull(.Item("rnk_kirilim_22"), ""))
                    rnk_kirilim_23 = CStr(IfDBNull(.Item("rnk_kirilim_23"), ""))
                    rnk_kirilim_24 = CStr(IfDBNull(.Item("rnk_kirilim_24"), ""))
                    rnk_kirilim_25 = CStr(IfDBNull(.Item("rnk_kirilim_25"), ""))
                    rnk_kirilim_26 = CStr(IfDBNull(.Item("rnk_kirilim_26"), ""))
                    rnk_kirilim_27 = CStr(IfDBNull(.Item("rnk_kirilim_27"), ""))
                    rnk_kirilim_28 = CStr(IfDBNull(.Item("rnk_kirilim_28"), ""))
                    rnk_kirilim_29 = CStr(IfDBNull(.Item("rnk_kirilim_29"), ""))
                    rnk_kirilim_30 = CStr(IfDBNull(.Item("rnk_kirilim_30"), ""))
                    rnk_kirilim_31 = CStr(IfDBNull(.Item("rnk_kirilim_31"), ""))
                    rnk_kirilim_32 = CStr(IfDBNull(.Item("rnk_kirilim_32"), ""))
                    rnk_kirilim_33 = CStr(IfDBNull(.Item("rnk_kirilim_33"), ""))
                    rnk_kirilim_34 = CStr(IfDBNull(.Item("rnk_kirilim_34"), ""))
                    rnk_kirilim_35 = CStr(IfDBNull(.Item("rnk_kirilim_35"), ""))
                    rnk_kirilim_36 = CStr(IfDBNull(.Item("rnk_kirilim_36"), ""))
                    rnk_kirilim_37 = CStr(IfDBNull(.Item("rnk_kirilim_37"), ""))
                    rnk_kirilim_38 = CStr(IfDBNull(.Item("rnk_kirilim_38"), ""))
                    rnk_kirilim_39 = CStr(IfDBNull(.Item("rnk_kirilim_39"), ""))
                    rnk_kirilim_40 = CStr(IfDBNull(.Item("rnk_kirilim_40"), ""))
                    rnk_kirilim_41 = CStr(IfDBNull(.Item("rnk_kirilim_41"), ""))
                    rnk_kirilim_42 = CStr(IfDBNull(.Item("rnk_kirilim_42"), ""))
                    rnk_kirilim_43 = CStr(IfDBNull(.Item("rnk_kirilim_43"), ""))
                    rnk_kirilim_44 = CStr(IfDBNull(.Item("rnk_kirilim_44"), ""))
                    rnk_kirilim_45 = CStr(IfDBNull(.Item("rnk_kirilim_45"), ""))
                    rnk_kirilim_46 = CStr(IfDBNull(.Item("rnk_kirilim_46"), ""))
                    rnk_kirilim_47 = CStr(IfDBNull(.Item("rnk_kirilim_47"), ""))
                    rnk_kirilim_48 = CStr(IfDBNull(.Item("rnk_kirilim_48"), ""))
                    rnk_kirilim_49 = CStr(IfDBNull(.Item("rnk_kirilim_49"), ""))
                    rnk_kirilim_50 = CStr(IfDBNull(.Item("rnk_kirilim_50"), ""))
                    rnk_kirilim_51 = CStr(IfDBNull(.Item("rnk_kirilim_51"), ""))
                    rnk_kirilim_52 = CStr(IfDBNull(.Item("rnk_kirilim_52"), ""))
                    rnk_kirilim_53 = CStr(IfDBNull(.Item("rnk_kirilim_53"), ""))
                    rnk_kirilim_54 = CStr(IfDBNull(.Item("rnk_kirilim_54"), ""))
                    rnk_kirilim_55 = CStr(IfDBNull(.Item("rnk_kirilim_55"), ""))
                    rnk_kirilim_56 = CStr(IfDBNull(.Item("rnk_kirilim_56"), ""))
                    rnk_kirilim_57 = CStr(IfDBNull(.Item("rnk_kirilim_57"), ""))
                    rnk_kirilim_58 = CStr(IfDBNull(.Item("rnk_kirilim_58"), ""))
                    rnk_kirilim_59 = CStr(IfDBNull(.Item("rnk_kirilim_59"), ""))
                    rnk_kirilim_60 = CStr(IfDBNull(.Item("rnk_kirilim_60"), ""))

                    ' bTransfer is converted directly, without the IfDBNull fallback used for the
                    ' other columns.
                    bTransfer = CLng(.Item("bTransfer"))
                    bReturn = True
                End If
                .Close()
                .Dispose()
            End With
            .Dispose()
        End With
        Select_Local = bReturn
    End Function
    ''' <summary>
    ''' Loads this object's row from the server by rnk_RECno and returns True when at least one row
    ''' came back. It uses the LoadFieldList columns and LoadFrom_SQLDataReader. If dbConn is
    ''' closed, StartDBConn opens it and StopDBConn closes it afterwards. If that open fails, a
    ''' message box is shown and the function returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo HATA
        Dim bReturn As Boolean = False
        Dim bConnectionWasAlreadyReady As Boolean
        With New SqlCommand
            Dim flist As New clsFieldList
            Dim myReader As SqlDataReader
            If dbConn.State <> ConnectionState.Open Then
                bConnectionWasAlreadyReady = False
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                    Exit Function
                End If
            Else
                bConnectionWasAlreadyReady = True
            End If
            flist = LoadFieldList()

            ' The column list comes from LoadFieldList, so bTransfer is neither requested nor
            ' overwritten on this object. The WHERE text is appended directly after the generated
            ' SELECT text.
            .CommandText = GenerateSelectQuery(pTABLENAME, flist) & "WHERE rnk_RECno = " & rnk_RECno
            .Connection = dbConn
            myReader = .ExecuteReader

            ' If several server rows share the key, each one overwrites the fields in turn, so the
            ' last row read wins.
            While myReader.Read

                LoadFrom_SQLDataReader(myReader, Me)
                bReturn = True
            End While
            myReader.Close()

            ' bConnectionWasAlreadyReady is set before any query runs, so both this exit and HATA
            ' can tell whether StartDBConn was called here.
            If bConnectionWasAlreadyReady = False Then StopDBConn()

            Select_Online = bReturn
            Exit Function
        End With
HATA:
        If bConnectionWasAlreadyReady = False Then StopDBConn()
        Exit Function
    End Function
    ''' <summary>
    ''' Writes this object to the server inside the caller's transaction trans. A zero rnk_RECno
    ''' produces an INSERT and reads the new identity into rnk_RECno; any other key produces an
    ''' UPDATE of that row. Returns True when all statements ran. Committing or rolling back trans
    ''' is left to the caller, since this method does neither. dbConnCE must be open even though
    ''' only dbConn is used; otherwise a message box is shown and False is returned.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo HATA
        Dim bReturn As Boolean = False
        Dim mySQLComm As New SqlCommand
        Dim bConnectionWasAlreadyReady As Boolean
        Dim mySQLReader As SqlDataReader
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnectionWasAlreadyReady = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnectionWasAlreadyReady = True
        End If


        With mySQLComm
            .Connection = dbConn
            .Transaction = trans
            Dim bInsert As Boolean = True
            ' Comparing a Long with Nothing compares it with 0, so only a key of 0 selects the
            ' insert branch. Negative keys and any other non-zero key go to the UPDATE.
            If rnk_RECno = Nothing Then
                bInsert = True
            Else
                bInsert = False
            End If


            Dim sSQL As String
            If bInsert Then
                ' GenerateInsertQueryOnline receives the "rnk_" prefix and LoadFieldList's fields,
                ' which exclude bTransfer. An empty result goes to HATA, which shows a message and
                ' returns False.
                sSQL = GenerateInsertQueryOnline(pTABLENAME, "rnk_", LoadFieldList)
                If sSQL = String.Empty Then
                    GoTo HATA
                End If

                .CommandText = sSQL
                .ExecuteNonQuery()

                ' @@IDENTITY is the last identity value generated in this session, here by the
                ' INSERT just run. This UPDATE copies that new key into the server row's
                ' rnk_RECid_RECno.
                .CommandText = "UPDATE STOK_RENK_TANIMLARI SET rnk_RECid_RECno=rnk_RECno WHERE rnk_RECno=@@IDENTITY"
                .ExecuteNonQuery()
                ' The UPDATE inserts nothing, so @@IDENTITY still holds the INSERT's value when
                ' this SELECT reads it on the same command and transaction.
                .CommandText = "select @@IDENTITY as RECid"
                mySQLReader = .ExecuteReader
                If mySQLReader.Read Then
                    ' The identity arrives as an Object and is converted implicitly to Long.
                    ' Afterwards the object holds its server key, so another UploadToServer call
                    ' on it takes the UPDATE branch. Only rnk_RECno is refreshed here; the
                    ' object's rnk_RECid_RECno field keeps its earlier value.
                    rnk_RECno = mySQLReader.Item("RECid")
                End If
                mySQLReader.Close()
            Else
                sSQL = GenerateUpdateQueryOnline(pTABLENAME, "rnk_", LoadFieldList)
                If sSQL = String.Empty Then
                    GoTo HATA
                End If
                ' The WHERE on the current key is appended to GenerateUpdateQueryOnline's text. If
                ' no server row has that key, the statement changes nothing and the method still
                ' returns True.
                .CommandText = sSQL & " WHERE rnk_RECno = " & rnk_RECno
                .ExecuteNonQuery()
            End If
        End With
        If bConnectionWasAlreadyReady = False Then StopDBConn()

        bReturn = True
        UploadToServer = bReturn
        Exit Function
' Error exit: shows Err.Number and Err.Description in a message box, closes the identity reader if
' it was opened, and closes dbConn only when this call opened it. It then returns False and leaves
' trans as it is.
HATA:
        bReturn = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not IsNothing(mySQLReader) Then mySQLReader.Close()
        If bConnectionWasAlreadyReady = False Then StopDBConn()
        UploadToServer = bReturn
    End Function


    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. With both flags False, it
    ''' empties the local table and reloads it. With only bKaldigiYerdenDevanEt set, it keeps local
    ''' rows and fetches keys above the local maximum. With bOnlyModified set, it fetches rows whose
    ''' rnk_lastup_date is at or after the newest local one, and inserts or updates each; this mode
    ''' wins when both flags are True. Returns True when the loop finishes or is cancelled, and
    ''' False on error.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo HATA
        Dim bReturn As Boolean = False
        Dim bInsert As Boolean
        Dim bConnectionWasAlreadyReady As Boolean
        Dim mySQLComm As New SqlCommand
        Dim mySQLCommCE As New SqlCeCommand
        Dim myReaderCE2 As SqlCeDataReader
        Dim mySQLCommCE2 As New SqlCeCommand
        Dim fl As New clsFieldList
        Dim myReaderCE As SqlCeDataReader
        Dim myReaderSQL As SqlDataReader
        ' The caller's filter is saved because the mode branches append to sFilter. It is restored
        ' on both the normal and the HATA exit, so repeated calls do not pile up conditions.
        Dim sOldFilter As String = sFilter

        If dbConn.State <> ConnectionState.Open Then
            bConnectionWasAlreadyReady = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnectionWasAlreadyReady = True
        End If

        If Not bOnlyModified Then
            With mySQLCommCE2
                .Connection = dbConnCE
                If Not bKaldigiYerdenDevanEt Then
                    ' In full reload mode every local row is deleted before the download starts,
                    ' so a failure midway leaves only the rows copied so far.
                    .CommandText = "DELETE FROM STOK_RENK_TANIMLARI"
                    .ExecuteNonQuery()
                Else
                    ' Resume mode: a local maximum of 57 appends "AND rnk_RECno > 57", and an
                    ' empty local table gives "AND rnk_RECno > 0" through IfDBNull. Rows arrive in
                    ' key order and are inserted one by one. An interrupted run therefore leaves
                    ' the local maximum at the last inserted key, and the next run continues after
                    ' it.
                    .CommandText = "SELECT MAX(rnk_RECno) as MAX_RECno FROM STOK_RENK_TANIMLARI WHERE 1=1 "
                    myReaderCE = .ExecuteReader
                    If myReaderCE.Read Then
                        sFilter &= "AND rnk_RECno > " & IfDBNull(myReaderCE("MAX_RECno"), 0)
                    End If
                    myReaderCE.Close()
                    myReaderCE.Dispose()
                End If
                .Dispose()
            End With
        Else
            With mySQLCommCE
                .Connection = dbConnCE
                ' Modified-only mode: the newest local rnk_lastup_date among rows passing the
                ' caller's filter becomes a lower bound. Because the comparison is >=, rows
                ' stamped with exactly that time are fetched again; they exist locally, so they
                ' reach Update_Local rather than being inserted twice. With an empty local table,
                ' MAX is NULL and nothing is appended.
                .CommandText = "SELECT MAX(rnk_lastup_date) as MAX_EditDate FROM STOK_RENK_TANIMLARI WHERE 1=1 " & sFilter
                myReaderCE = .ExecuteReader
                If myReaderCE.Read Then
                    If Not IsDBNull(myReaderCE("MAX_EditDate")) Then
                        sFilter &= " AND rnk_lastup_date>=" & SQLDateTime(myReaderCE("MAX_EditDate")) & " "
                    End If
                End If
                myReaderCE.Close()
                myReaderCE.Dispose()
                .Dispose()
            End With
        End If


        With mySQLComm
            .Connection = dbConn
            ' The row count for the final filter goes into glb_ProsesMaxRecord, and
            ' glb_ProsesActiveRecord restarts at 0 and rises by one per row read below. The count
            ' is a separate query with NOLOCK, so it can differ from the number of rows the select
            ' then returns.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_RENK_TANIMLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            myReaderSQL = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If myReaderSQL.Read Then
                glb_ProsesMaxRecord = CInt(IfDBNull(myReaderSQL("ToplamKayit"), 0))
            End If
            myReaderSQL.Close()


            fl = LoadFieldList()
            .CommandText = GenerateSelectQuery(pTABLENAME, fl) & " WHERE 1 = 1 " & sFilter

            ' Modified rows come in order of oldest change first, with ties broken by key. The
            ' other modes use plain key order, which resume mode depends on.
            If bOnlyModified Then
                .CommandText &= "  ORDER BY rnk_lastup_date,rnk_RECno "
            Else
                .CommandText &= " ORDER BY rnk_RECno "
            End If
            myReaderSQL = .ExecuteReader
            Dim tmpSTOK_RENK_TANIMLARI As clsSTOK_RENK_TANIMLARI
            While myReaderSQL.Read

                glb_ProsesActiveRecord += 1

                ' Each row gets a fresh object built with bNoControl True, so no table check runs
                ' per row. LoadFrom_SQLDataReader fills it, and its bTransfer stays 0.
                tmpSTOK_RENK_TANIMLARI = New clsSTOK_RENK_TANIMLARI(True)
                LoadFrom_SQLDataReader(myReaderSQL, tmpSTOK_RENK_TANIMLARI)

                ' Rows go straight to Insert_Local when sFilter holds no text, or in resume mode,
                ' where every fetched key is above the local maximum. The no-text case covers a
                ' full reload without a caller filter, and modified-only mode on an empty local
                ' table. Otherwise the local table is checked for the key first.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    tmpSTOK_RENK_TANIMLARI.Insert_Local()
                Else
                    bInsert = True
                    With New SqlCeCommand
                        .Connection = dbConnCE
                        ' The existence check looks only at the key, so a local row with the same
                        ' rnk_RECno is overwritten with the server's values.
                        .CommandText = "SELECT rnk_RECno FROM STOK_RENK_TANIMLARI WHERE rnk_RECno=" & tmpSTOK_RENK_TANIMLARI.rnk_RECno
                        myReaderCE2 = .ExecuteReader
                        If myReaderCE2.Read Then
                            bInsert = False
                        End If

                        myReaderCE2.Close()
                        myReaderCE2.Dispose()
                        .Dispose()
                        If bInsert Then
                            ' The results of Insert_Local and Update_Local are not checked. A
                            ' failed Insert_Local just returns False and the loop goes on, while
                            ' an exception from Update_Local ends the download through HATA.
                            tmpSTOK_RENK_TANIMLARI.Insert_Local()
                        Else
                            tmpSTOK_RENK_TANIMLARI.Update_Local()
                        End If
                    End With
                End If
                ' DoEvents lets the form process pending messages between rows, so a handler that
                ' sets glb_ProsesCanceled can run. A cancel takes effect after the current row,
                ' and the function still returns True.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled Then Exit While
            End While
            myReaderSQL.Close()

        End With
        bReturn = True
        If bConnectionWasAlreadyReady = False Then StopDBConn()
        sFilter = sOldFilter
        Download_All_FromServer = bReturn
        Exit Function
HATA:
        ' Error exit: closes whichever readers were opened, closes dbConn only if this call opened
        ' it, and restores sFilter. The return value stays False, and rows already written locally
        ' remain.
        If Not IsNothing(myReaderSQL) Then myReaderSQL.Close()
        If Not IsNothing(myReaderCE2) Then myReaderCE2.Close()
        If Not IsNothing(myReaderCE) Then myReaderCE.Close()
        If bConnectionWasAlreadyReady = False Then StopDBConn()
        sFilter = sOldFilter
        Exit Function
    End Function
    ''' <summary>
    ''' Drops the local table when the local connection is open and INFORMATION_SCHEMA.TABLES lists
    ''' the table; otherwise it does nothing. The name is written literally here rather than taken
    ''' from pTABLENAME.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        With New SqlCeCommand
            Dim bTableExists As Boolean = False
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='STOK_RENK_TANIMLARI'"
            With .ExecuteReader
                If .Read Then
                    bTableExists = True
                End If
                .Close()
                .Dispose()
            End With
            .Dispose()

            If bTableExists Then
                With New SqlCeCommand
                    .Connection = dbConnCE
                    .CommandText = "DROP TABLE STOK_RENK_TANIMLARI"
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' With bNoControl True, only the table name and an empty filter are set and no database access
    ''' happens; Download_All_FromServer uses this for its per-row objects. Otherwise, with dbConnCE
    ''' open, it checks whether the local table exists, optionally refreshes metadata through
    ''' DownloadSysObjects, and creates the table when it is missing. With dbConnCE closed, the
    ''' check and creation are skipped.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        pTABLENAME = "STOK_RENK_TANIMLARI"
        sFilter = ""
        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        With New SqlCeCommand
            Dim bTableExists As Boolean = False
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & pTABLENAME & "'"
            With .ExecuteReader
                If .Read Then
                    bTableExists = True
                End If
                .Close()
                .Dispose()
            End With
            .Dispose()
            ' DownloadSysObjects runs before CreateTable_Local, so a missing table is built from
            ' the freshly downloaded metadata. It also runs when the table already exists.
            If bDownloadSysObjects Then DownloadSysObjects()
            If Not bTableExists Then
                CreateTable_Local()
            End If
        End With
    End Sub
    Public Function UploadToServerQuery() As String
        On Error GoTo HATA
        Dim sSQL As String = ""
        If rnk_RECno = Nothing Then
            ' The INSERT omits rnk_RECno, whose value comes from @@IDENTITY below, and omits
            ' bTransfer. Both user columns are set to glb_User_no and rnk_lastup_date to
            ' GETDATE(), whatever the fields hold, while rnk_create_date comes from the field.
            UploadToServerQuery &= "INSERT INTO STOK_RENK_TANIMLARI (rnk_RECid_DBCno,rnk_RECid_RECno,rnk_SpecRECNo,rnk_iptal,rnk_fileid,rnk_hidden,rnk_kilitli, " & _
                "rnk_degisti,rnk_CheckSum,rnk_create_user,rnk_create_date,rnk_lastup_user,rnk_lastup_date,rnk_special1, " & _
                "rnk_special2,rnk_special3,rnk_kodu,rnk_ismi,rnk_kirilim_1,rnk_kirilim_2,rnk_kirilim_3, " & _
                "rnk_kirilim_4,rnk_kirilim_5,rnk_kirilim_6,rnk_kirilim_7,rnk_kirilim_8,rnk_kirilim_9,rnk_kirilim_10, " & _
                "rnk_kirilim_11,rnk_kirilim_12,rnk_kirilim_13,rnk_kirilim_14,rnk_kirilim_15,rnk_kirilim_16,rnk_kirilim_17, " & _
                "rnk_kirilim_18,rnk_kirilim_19,rnk_kirilim_20,rnk_kirilim_21,rnk_kirilim_22,rnk_kirilim_23,rnk_kirilim_24, " & _
                "rnk_kirilim_25,rnk_kirilim_26,rnk_kirilim_27,rnk_kirilim_28,rnk_kirilim_29,rnk_kirilim_30,rnk_kirilim_31, " & _
                "rnk_kirilim_32,rnk_kirilim_33,rnk_kirilim_34,rnk_kirilim_35,rnk_kirilim_36,rnk_kirilim_37,rnk_kirilim_38, " & _
                "rnk_kirilim_39,rnk_kirilim_40,rnk_kirilim_41,rnk_kirilim_42,rnk_kirilim_43,rnk_kirilim_44,rnk_kirilim_45, " & _
                "rnk_kirilim_46,rnk_kirilim_47,rnk_kirilim_48,rnk_kirilim_49,rnk_kirilim_50,rnk_kirilim_51,rnk_kirilim_52, " & _
                "rnk_kirilim_53,rnk_kirilim_54,rnk_kirilim_55,rnk_kirilim_56,rnk_kirilim_57,rnk_kirilim_58,rnk_kirilim_59, " & _
                "rnk_kirilim_60) VALUES (" & rnk_RECid_DBCno & "," & rnk_RECid_RECno & "," & rnk_SpecRECNo & "," & rnk_iptal & "," & rnk_fileid & "," & rnk_hidden & "," & rnk_kilitli & ", " & _
                rnk_degisti & "," & rnk_CheckSum & "," & glb_User_no & ", " & SQLDateTime(rnk_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(rnk_special1), "'", " ") & "','" & Replace(Trim(rnk_special2), "'", " ") & "','" & Replace(Trim(rnk_special3), "'", " ") & "','" & Replace(Trim(rnk_kodu), "'", " ") & "','" & Replace(Trim(rnk_ismi), "'", " ") & _
                "','" & Replace(Trim(rnk_kirilim_1), "'", " ") & "','" & Replace(Trim(rnk_kirilim_2), "'", " ") & "', '" & Replace(Trim(rnk_kirilim_3), "'", " ") & "','" & Replace(Trim(rnk_kirilim_4), "'", " ") & "','" & Replace(Trim(rnk_kirilim_5), "'", " ") & "','" & Replace(Trim(rnk_kirilim_6), "'", " ") & "','" & Replace(Trim(rnk_kirilim_7), "'", " ") & "','" & Replace(Trim(rnk_kirilim_8), "'", " ") & "','" & Replace(Trim(rnk_kirilim_9), "'", " ") & "','" & Replace(Trim(rnk_kirilim_10), "'", " ") & _
                "','" & Replace(Trim(rnk_kirilim_11), "'", " ") & "','" & Replace(Trim(rnk_kirilim_12), "'", " ") & "', '" & Replace(Trim(rnk_kirilim_13), "'", " ") & "','" & Replace(Trim(rnk_kirilim_14), "'", " ") & "','" & Replace(Trim(rnk_kirilim_15), "'", " ") & "','" & Replace(Trim(rnk_kirilim_16), "'", " ") & "','" & Replace(Trim(rnk_kirilim_17), "'", " ") & "','" & Replace(Trim(rnk_kirilim_18), "'", " ") & "','" & Replace(Trim(rnk_kirilim_19), "'", " ") & "','" & Replace(Trim(rnk_kirilim_20), "'", " ") & _
                "','" & Replace(Trim(rnk_kirilim_21), "'", " ") & "','" & Replace(Trim(rnk_kirilim_22), "'", " ") & "', '" & Replace(Trim(rnk_kirilim_23), "'", " ") & "','" & Replace(Trim(rnk_kirilim_24), "'", " ") & "','" & Replace(Trim(rnk_kirilim_25), "'", " ") & "','" & Replace(Trim(rnk_kirilim_26), "'", " ") & "','" & Replace(Trim(rnk_kirilim_27), "'", " ") & "','" & Replace(Trim(rnk_kirilim_28), "'", " ") & "','" & Replace(Trim(rnk_kirilim_29), "'", " ") & "','" & Replace(Trim(rnk_kirilim_30), "'", " ") & _
                "','" & Replace(Trim(rnk_kirilim_31), "'", " ") & "','" & Replace(Trim(rnk_kirilim_32), "'", " ") & "', '" & Replace(Trim(rnk_kirilim_33), "'", " ") & "','" & Replace(Trim(rnk_kirilim_34), "'", " ") & "','" & Replace(Trim(rnk_kirilim_35), "'", " ") & "','" & Replace(Trim(rnk_kirilim_36), "'", " ") & "','" & Replace(Trim(rnk_kirilim_37), "'", " ") & "','" & Replace(Trim(rnk_kirilim_38), "'", " ") & "','" & Replace(Trim(rnk_kirilim_39), "'", " ") & "','" & Replace(Trim(rnk_kirilim_40), "'", " ") & _
                "','" & Replace(Trim(rnk_kirilim_41), "'", " ") & "','" & Replace(Trim(rnk_kirilim_42), "'", " ") & "', '" & Replace(Trim(rnk_kirilim_43), "'", " ") & "','" & Replace(Trim(rnk_kirilim_44), "'", " ") & "','" & Replace(Trim(rnk_kirilim_45), "'", " ") & "','" & Replace(Trim(rnk_kirilim_46), "'", " ") & "','" & Replace(Trim(rnk_kirilim_47), "'", " ") & "','" & Replace(Trim(rnk_kirilim_48), "'", " ") & "','" & Replace(Trim(rnk_kirilim_49), "'", " ") & "','" & Replace(Trim(rnk_kirilim_50), "'", " ") & _
                "','" & Replace(Trim(rnk_kirilim_51), "'", " ") & "','" & Replace(Trim(rnk_kirilim_52), "'", " ") & "', '" & Replace(Trim(rnk_kirilim_53), "'", " ") & "','" & Replace(Trim(rnk_kirilim_54), "'", " ") & "','" & Replace(Trim(rnk_kirilim_55), "'", " ") & "','" & Replace(Trim(rnk_kirilim_56), "'", " ") & "','" & Replace(Trim(rnk_kirilim_57), "'", " ") & "','" & Replace(Trim(rnk_kirilim_58), "'", " ") & "','" & Replace(Trim(rnk_kirilim_59), "'", " ") & "','" & Replace(Trim(rnk_kirilim_60), "'", " ") & "' )" & vbNewLine

            ' Same key handling as UploadToServer: @@IDENTITY copies the new key into
            ' rnk_RECid_RECno and is then stored in @rnk_RECno for the enclosing batch.
            UploadToServerQuery &= "UPDATE STOK_RENK_TANIMLARI SET rnk_RECid_RECno=rnk_RECno WHERE rnk_RECno=@@IDENTITY" & vbNewLine
            UploadToServerQuery &= "SELECT @rnk_RECno=@@IDENTITY" & vbNewLine


        Else
            ' The UPDATE rewrites every column except rnk_RECno, rnk_create_date and bTransfer. It
            ' takes rnk_lastup_user from the field and stamps rnk_lastup_date with the server's
            ' GETDATE().
            UploadToServerQuery = "UPDATE STOK_RENK_TANIMLARI SET rnk_RECid_DBCno = " & rnk_RECid_DBCno & ",rnk_RECid_RECno = " & rnk_RECid_RECno & ",rnk_SpecRECNo = " & rnk_SpecRECNo & ",rnk_iptal = " & rnk_iptal & ",rnk_fileid = " & rnk_fileid & ",rnk_hidden = " & rnk_hidden & ",rnk_kilitli = " & rnk_kilitli & ",rnk_degisti = " & rnk_degisti & ",rnk_CheckSum = " & rnk_CheckSum & ",rnk_create_user = " & rnk_create_user & ",rnk_lastup_user = " & rnk_lastup_user & _
                ",rnk_lastup_date = GETDATE(),rnk_special1 = '" & Replace(Trim(rnk_special1), "'", " ") & "',rnk_special2 = '" & Replace(Trim(rnk_special2), "'", " ") & "',rnk_special3 = '" & Replace(Trim(rnk_special3), "'", " ") & "',rnk_kodu = '" & Replace(Trim(rnk_kodu), "'", " ") & "',rnk_ismi = '" & Replace(Trim(rnk_ismi), "'", " ") & _
                "',rnk_kirilim_1 = '" & Replace(Trim(rnk_kirilim_1), "'", " ") & "',rnk_kirilim_2 = '" & Replace(Trim(rnk_kirilim_2), "'", " ") & "',rnk_kirilim_3 = '" & Replace(Trim(rnk_kirilim_3), "'", " ") & "',rnk_kirilim_4 = '" & Replace(Trim(rnk_kirilim_4), "'", " ") & "',rnk_kirilim_5 = '" & Replace(Trim(rnk_kirilim_5), "'", " ") & "',rnk_kirilim_6 = '" & Replace(Trim(rnk_kirilim_6), "'", " ") & "',rnk_kirilim_7 = '" & Replace(Trim(rnk_kirilim_7), "'", " ") & "',rnk_kirilim_8 = '" & Replace(Trim(rnk_kirilim_8), "'", " ") & "',rnk_kirilim_9 = '" & Replace(Trim(rnk_kirilim_9), "'", " ") & "',rnk_kirilim_10 = '" & Replace(Trim(rnk_kirilim_10), "'", " ") & _
                "',rnk_kirilim_11 = '" & Replace(Trim(rnk_kirilim_11), "'", " ") & "',rnk_kirilim_12 = '" & Replace(Trim(rnk_kirilim_12), "'", " ") & "',rnk_kirilim_13 = '" & Replace(Trim(rnk_kirilim_13), "'", " ") & "',rnk_kirilim_14 = '" & Replace(Trim(rnk_kirilim_14), "'", " ") & "',rnk_kirilim_15 = '" & Replace(Trim(rnk_kirilim_15), "'", " ") & "',rnk_kirilim_16 = '" & Replace(Trim(rnk_kirilim_16), "'", " ") & "',rnk_kirilim_17 = '" & Replace(Trim(rnk_kirilim_17), "'", " ") & "',rnk_kirilim_18 = '" & Replace(Trim(rnk_kirilim_18), "'", " ") & "',rnk_kirilim_19 = '" & Replace(Trim(rnk_kirilim_19), "'", " ") & "',rnk_kirilim_20 = '" & Replace(Trim(rnk_kirilim_20), "'", " ") & _
                "',rnk_kirilim_21 = '" & Replace(Trim(rnk_kirilim_21), "'", " ") & "',rnk_kirilim_22 = '" & Replace(Trim(rnk_kirilim_22), "'", " ") & "',rnk_kirilim_23 = '" & Replace(Trim(rnk_kirilim_23), "'", " ") & "',rnk_kirilim_24 = '" & Replace(Trim(rnk_kirilim_24), "'", " ") & "',rnk_kirilim_25 = '" & Replace(Trim(rnk_kirilim_25), "'", " ") & "',rnk_kirilim_26 = '" & Replace(Trim(rnk_kirilim_26), "'", " ") & "',rnk_kirilim_27 = '" & Replace(Trim(rnk_kirilim_27), "'", " ") & "',rnk_kirilim_28 = '" & Replace(Trim(rnk_kirilim_28), "'", " ") & "',rnk_kirilim_29 = '" & Replace(Trim(rnk_kirilim_29), "'", " ") & "',rnk_kirilim_30 = '" & Replace(Trim(rnk_kirilim_30), "'", " ") & _
                "',rnk_kirilim_31 = '" & Replace(Trim(rnk_kirilim_31), "'", " ") & "',rnk_kirilim_32 = '" & Replace(Trim(rnk_kirilim_32), "'", " ") & "',rnk_kirilim_33 = '" & Replace(Trim(rnk_kirilim_33), "'", " ") & "',rnk_kirilim_34 = '" & Replace(Trim(rnk_kirilim_34), "'", " ") & "',rnk_kirilim_35 = '" & Replace(Trim(rnk_kirilim_35), "'", " ") & "',rnk_kirilim_36 = '" & Replace(Trim(rnk_kirilim_36), "'", " ") & "',rnk_kirilim_37 = '" & Replace(Trim(rnk_kirilim_37), "'", " ") & "',rnk_kirilim_38 = '" & Replace(Trim(rnk_kirilim_38), "'", " ") & "',rnk_kirilim_39 = '" & Replace(Trim(rnk_kirilim_39), "'", " ") & "',rnk_kirilim_40 = '" & Replace(Trim(rnk_kirilim_40), "'", " ") & _
                "',rnk_kirilim_41 = '" & Replace(Trim(rnk_kirilim_41), "'", " ") & "',rnk_kirilim_42 = '" & Replace(Trim(rnk_kirilim_42), "'", " ") & "',rnk_kirilim_43 = '" & Replace(Trim(rnk_kirilim_43), "'", " ") & "',rnk_kirilim_44 = '" & Replace(Trim(rnk_kirilim_44), "'", " ") & "',rnk_kirilim_45 = '" & Replace(Trim(rnk_kirilim_45), "'", " ") & "',rnk_kirilim_46 = '" & Replace(Trim(rnk_kirilim_46), "'", " ") & "',rnk_kirilim_47 = '" & Replace(Trim(rnk_kirilim_47), "'", " ") & "',rnk_kirilim_48 = '" & Replace(Trim(rnk_kirilim_48), "'", " ") & "',rnk_kirilim_49 = '" & Replace(Trim(rnk_kirilim_49), "'", " ") & "',rnk_kirilim_50 = '" & Replace(Trim(rnk_kirilim_50), "'", " ") & _
                "',rnk_kirilim_51 = '" & Replace(Trim(rnk_kirilim_51), "'", " ") & "',rnk_kirilim_52 = '" & Replace(Trim(rnk_kirilim_52), "'", " ") & "',rnk_kirilim_53 = '" & Replace(Trim(rnk_kirilim_53), "'", " ") & "',rnk_kirilim_54 = '" & Replace(Trim(rnk_kirilim_54), "'", " ") & "',rnk_kirilim_55 = '" & Replace(Trim(rnk_kirilim_55), "'", " ") & "',rnk_kirilim_56 = '" & Replace(Trim(rnk_kirilim_56), "'", " ") & "',rnk_kirilim_57 = '" & Replace(Trim(rnk_kirilim_57), "'", " ") & "',rnk_kirilim_58 = '" & Replace(Trim(rnk_kirilim_58), "'", " ") & "',rnk_kirilim_59 = '" & Replace(Trim(rnk_kirilim_59), "'", " ") & "',rnk_kirilim_60 = '" & Replace(Trim(rnk_kirilim_60), "'", " ") & "' WHERE rnk_RECno = " & rnk_RECno
            ' For an existing row the key is already known, so it is written as a literal; key 42
            ' appends "SELECT @rnk_RECno=42".
            UploadToServerQuery &= vbNewLine & "SELECT @rnk_RECno=" & rnk_RECno & vbNewLine
        End If

        Exit Function
HATA:
        ' On error the message box shows Err.Number and Err.Description. The result is sSQL, which
        ' this method never assigns after its declaration, instead of any partly built text.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        UploadToServerQuery = sSQL
    End Function
    ''' <summary>
    ''' Passes pTABLENAME to DownloadSysObjs. The constructor calls this before CreateTable_Local
    ''' when bDownloadSysObjects is True.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub
    ''' <summary>
    ''' Column list for GenerateSelectQuery, GenerateInsertQueryOnline and
    ''' GenerateUpdateQueryOnline. It covers every column except bTransfer, with False as the fifth
    ''' argument and 0 as the last. Each call builds a new list from the fields' current values, so
    ''' the fields must be set before it is called.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim mList As New clsFieldList
        With mList
            .Add(New clsFieldL("rnk_RECno", "int", rnk_RECno, 0, False, 0))
            .Add(New clsFieldL("rnk_RECid_DBCno", "int", rnk_RECid_DBCno, 0, False, 0))
            .Add(New clsFieldL("rnk_RECid_RECno", "int", rnk_RECid_RECno, 0, False, 0))
            .Add(New clsFieldL("rnk_SpecRECNo", "int", rnk_SpecRECNo, 0, False, 0))
            .Add(New clsFieldL("rnk_iptal", "int", rnk_iptal, 0, False, 0))
            .Add(New clsFieldL("rnk_fileid", "int", rnk_fileid, 0, False, 0))
            .Add(New clsFieldL("rnk_hidden", "int", rnk_hidden, 0, False, 0))
            .Add(New clsFieldL("rnk_kilitli", "int", rnk_kilitli, 0, False, 0))
            .Add(New clsFieldL("rnk_degisti", "int", rnk_degisti, 0, False, 0))
            .Add(New clsFieldL("rnk_CheckSum", "int", rnk_CheckSum, 0, False, 0))
            .Add(New clsFieldL("rnk_create_user", "int", rnk_create_user, 0, False, 0))
            .Add(New clsFieldL("rnk_create_date", "datetime", rnk_create_date, 0, False, 0))
            .Add(New clsFieldL("rnk_lastup_user", "int", rnk_lastup_user, 0, False, 0))
            .Add(New clsFieldL("rnk_lastup_date", "datetime", rnk_lastup_date, 0, False, 0))
            .Add(New clsFieldL("rnk_special1", "nvarchar", rnk_special1, "", False, 0))
            .Add(New clsFieldL("rnk_special2", "nvarchar", rnk_special2, "", False, 0))
            .Add(New clsFieldL("rnk_special3", "nvarchar", rnk_special3, "", False, 0))
            .Add(New clsFieldL("rnk_kodu", "nvarchar", rnk_kodu, "", False, 0))
            .Add(New clsFieldL("rnk_ismi", "nvarchar", rnk_ismi, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_1", "nvarchar", rnk_kirilim_1, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_2", "nvarchar", rnk_kirilim_2, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_3", "nvarchar", rnk_kirilim_3, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_4", "nvarchar", rnk_kirilim_4, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_5", "nvarchar", rnk_kirilim_5, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_6", "nvarchar", rnk_kirilim_6, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_7", "nvarchar", rnk_kirilim_7, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_8", "nvarchar", rnk_kirilim_8, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_9", "nvarchar", rnk_kirilim_9, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_10", "nvarchar", rnk_kirilim_10, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_11", "nvarchar", rnk_kirilim_11, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_12", "nvarchar", rnk_kirilim_12, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_13", "nvarchar", rnk_kirilim_13, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_14", "nvarchar", rnk_kirilim_14, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_15", "nvarchar", rnk_kirilim_15, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_16", "nvarchar", rnk_kirilim_16, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_17", "nvarchar", rnk_kirilim_17, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_18", "nvarchar", rnk_kirilim_18, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_19", "nvarchar", rnk_kirilim_19, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_20", "nvarchar", rnk_kirilim_20, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_21", "nvarchar", rnk_kirilim_21, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_22", "nvarchar", rnk_kirilim_22, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_23", "nvarchar", rnk_kirilim_23, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_24", "nvarchar", rnk_kirilim_24, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_25", "nvarchar", rnk_kirilim_25, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_26", "nvarchar", rnk_kirilim_26, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_27", "nvarchar", rnk_kirilim_27, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_28", "nvarchar", rnk_kirilim_28, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_29", "nvarchar", rnk_kirilim_29, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_30", "nvarchar", rnk_kirilim_30, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_31", "nvarchar", rnk_kirilim_31, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_32", "nvarchar", rnk_kirilim_32, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_33", "nvarchar", rnk_kirilim_33, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_34", "nvarchar", rnk_kirilim_34, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_35", "nvarchar", rnk_kirilim_35, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_36", "nvarchar", rnk_kirilim_36, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_37", "nvarchar", rnk_kirilim_37, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_38", "nvarchar", rnk_kirilim_38, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_39", "nvarchar", rnk_kirilim_39, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_40", "nvarchar", rnk_kirilim_40, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_41", "nvarchar", rnk_kirilim_41, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_42", "nvarchar", rnk_kirilim_42, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_43", "nvarchar", rnk_kirilim_43, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_44", "nvarchar", rnk_kirilim_44, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_45", "nvarchar", rnk_kirilim_45, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_46", "nvarchar", rnk_kirilim_46, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_47", "nvarchar", rnk_kirilim_47, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_48", "nvarchar", rnk_kirilim_48, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_49", "nvarchar", rnk_kirilim_49, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_50", "nvarchar", rnk_kirilim_50, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_51", "nvarchar", rnk_kirilim_51, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_52", "nvarchar", rnk_kirilim_52, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_53", "nvarchar", rnk_kirilim_53, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_54", "nvarchar", rnk_kirilim_54, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_55", "nvarchar", rnk_kirilim_55, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_56", "nvarchar", rnk_kirilim_56, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_57", "nvarchar", rnk_kirilim_57, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_58", "nvarchar", rnk_kirilim_58, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_59", "nvarchar", rnk_kirilim_59, "", False, 0))
            .Add(New clsFieldL("rnk_kirilim_60", "nvarchar", rnk_kirilim_60, "", False, 0))
        End With
        LoadFieldList = mList
    End Function
    ''' <summary>
    ''' Column list handed to AddColumnsFromDefaultFieldList when the local table is created. It has
    ''' the same columns as LoadFieldList, with True as the fifth argument and text defaults written
    ''' as the SQL literal ''. The last argument varies by column: 2 or 4 for int columns, 16 for
    ''' both dates, 4 for the special columns, 25 for rnk_kodu, and 40 for rnk_ismi and each
    ''' rnk_kirilim column.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim mList As New clsFieldList
        With mList
            .Add(New clsFieldL("rnk_RECno", "int", rnk_RECno, 0, True, 4))
            .Add(New clsFieldL("rnk_RECid_DBCno", "int", rnk_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("rnk_RECid_RECno", "int", rnk_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("rnk_SpecRECNo", "int", rnk_SpecRECNo, 0, True, 4))
            .Add(New clsFieldL("rnk_iptal", "int", rnk_iptal, 0, True, 2))
            .Add(New clsFieldL("rnk_fileid", "int", rnk_fileid, 0, True, 2))
            .Add(New clsFieldL("rnk_hidden", "int", rnk_hidden, 0, True, 2))
            .Add(New clsFieldL("rnk_kilitli", "int", rnk_kilitli, 0, True, 2))
            .Add(New clsFieldL("rnk_degisti", "int", rnk_degisti, 0, True, 2))
            .Add(New clsFieldL("rnk_CheckSum", "int", rnk_CheckSum, 0, True, 4))
            .Add(New clsFieldL("rnk_create_user", "int", rnk_create_user, 0, True, 2))
            .Add(New clsFieldL("rnk_create_date", "datetime", rnk_create_date, 0, True, 16))
            .Add(New clsFieldL("rnk_lastup_user", "int", rnk_lastup_user, 0, True, 2))
            .Add(New clsFieldL("rnk_lastup_date", "datetime", rnk_lastup_date, 0, True, 16))
            .Add(New clsFieldL("rnk_special1", "nvarchar", rnk_special1, "''", True, 4))
            .Add(New clsFieldL("rnk_special2", "nvarchar", rnk_special2, "''", True, 4))
            .Add(New clsFieldL("rnk_special3", "nvarchar", rnk_special3, "''", True, 4))
            .Add(New clsFieldL("rnk_kodu", "nvarchar", rnk_kodu, "''", True, 25))
            .Add(New clsFieldL("rnk_ismi", "nvarchar", rnk_ismi, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_1", "nvarchar", rnk_kirilim_1, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_2", "nvarchar", rnk_kirilim_2, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_3", "nvarchar", rnk_kirilim_3, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_4", "nvarchar", rnk_kirilim_4, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_5", "nvarchar", rnk_kirilim_5, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_6", "nvarchar", rnk_kirilim_6, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_7", "nvarchar", rnk_kirilim_7, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_8", "nvarchar", rnk_kirilim_8, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_9", "nvarchar", rnk_kirilim_9, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_10", "nvarchar", rnk_kirilim_10, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_11", "nvarchar", rnk_kirilim_11, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_12", "nvarchar", rnk_kirilim_12, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_13", "nvarchar", rnk_kirilim_13, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_14", "nvarchar", rnk_kirilim_14, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_15", "nvarchar", rnk_kirilim_15, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_16", "nvarchar", rnk_kirilim_16, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_17", "nvarchar", rnk_kirilim_17, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_18", "nvarchar", rnk_kirilim_18, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_19", "nvarchar", rnk_kirilim_19, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_20", "nvarchar", rnk_kirilim_20, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_21", "nvarchar", rnk_kirilim_21, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_22", "nvarchar", rnk_kirilim_22, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_23", "nvarchar", rnk_kirilim_23, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_24", "nvarchar", rnk_kirilim_24, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_25", "nvarchar", rnk_kirilim_25, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_26", "nvarchar", rnk_kirilim_26, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_27", "nvarchar", rnk_kirilim_27, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_28", "nvarchar", rnk_kirilim_28, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_29", "nvarchar", rnk_kirilim_29, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_30", "nvarchar", rnk_kirilim_30, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_31", "nvarchar", rnk_kirilim_31, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_32", "nvarchar", rnk_kirilim_32, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_33", "nvarchar", rnk_kirilim_33, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_34", "nvarchar", rnk_kirilim_34, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_35", "nvarchar", rnk_kirilim_35, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_36", "nvarchar", rnk_kirilim_36, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_37", "nvarchar", rnk_kirilim_37, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_38", "nvarchar", rnk_kirilim_38, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_39", "nvarchar", rnk_kirilim_39, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_40", "nvarchar", rnk_kirilim_40, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_41", "nvarchar", rnk_kirilim_41, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_42", "nvarchar", rnk_kirilim_42, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_43", "nvarchar", rnk_kirilim_43, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_44", "nvarchar", rnk_kirilim_44, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_45", "nvarchar", rnk_kirilim_45, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_46", "nvarchar", rnk_kirilim_46, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_47", "nvarchar", rnk_kirilim_47, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_48", "nvarchar", rnk_kirilim_48, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_49", "nvarchar", rnk_kirilim_49, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_50", "nvarchar", rnk_kirilim_50, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_51", "nvarchar", rnk_kirilim_51, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_52", "nvarchar", rnk_kirilim_52, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_53", "nvarchar", rnk_kirilim_53, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_54", "nvarchar", rnk_kirilim_54, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_55", "nvarchar", rnk_kirilim_55, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_56", "nvarchar", rnk_kirilim_56, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_57", "nvarchar", rnk_kirilim_57, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_58", "nvarchar", rnk_kirilim_58, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_59", "nvarchar", rnk_kirilim_59, "''", True, 40))
            .Add(New clsFieldL("rnk_kirilim_60", "nvarchar", rnk_kirilim_60, "''", True, 40))
        End With
        DefaultFieldList = mList
    End Function
    ''' <summary>
    ''' Copies one server row from dr into the given object, which is this instance for
    ''' Select_Online and a new object for Download_All_FromServer. On Error Resume Next makes each
    ''' assignment independent: a missing column or failed conversion leaves that field unchanged,
    ''' and the next line still runs. bTransfer is not read, so the target keeps its existing value.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlDataReader, ByRef cSTOK_RENK_TANIMLARI As clsSTOK_RENK_TANIMLARI)
        On Error Resume Next
        With cSTOK_RENK_TANIMLARI
            ' NULLs map to the same defaults as in Select_Local: 0 for numbers, an empty string
            ' for text, or 1900-01-01 for the two dates.
            .rnk_RECno = CLng(IfDBNull(dr.Item("rnk_RECno"), 0))
            .rnk_RECid_DBCno = CInt(IfDBNull(dr.Item("rnk_RECid_DBCno"), 0))
            .rnk_RECid_RECno = CLng(IfDBNull(dr.Item("rnk_RECid_RECno"), 0))
            .rnk_SpecRECNo = CLng(IfDBNull(dr.Item("rnk_SpecRECNo"), 0))
            .rnk_iptal = CLng(IfDBNull(dr.Item("rnk_iptal"), 0))
            .rnk_fileid = CInt(IfDBNull(dr.Item("rnk_fileid"), 0))
            .rnk_hidden = CLng(IfDBNull(dr.Item("rnk_hidden"), 0))
            .rnk_kilitli = CLng(IfDBNull(dr.Item("rnk_kilitli"), 0))
            .rnk_degisti = CLng(IfDBNull(dr.Item("rnk_degisti"), 0))
            .rnk_CheckSum = CLng(IfDBNull(dr.Item("rnk_CheckSum"), 0))
            .rnk_create_user = CInt(IfDBNull(dr.Item("rnk_create_user"), 0))
            .rnk_create_date = CDate(IfDBNull(dr.Item("rnk_create_date"), DateSerial(1900, 1, 1)))
            .rnk_lastup_user = CInt(IfDBNull(dr.Item("rnk_lastup_user"), 0))
            .rnk_lastup_date = CDate(IfDBNull(dr.Item("rnk_lastup_date"), DateSerial(1900, 1, 1)))
            .rnk_special1 = CStr(IfDBNull(dr.Item("rnk_special1"), ""))
            .rnk_special2 = CStr(IfDBNull(dr.Item("rnk_special2"), ""))
            .rnk_special3 = CStr(IfDBNull(dr.Item("rnk_special3"), ""))
            .rnk_kodu = CStr(IfDBNull(dr.Item("rnk_kodu"), ""))
            .rnk_ismi = CStr(IfDBNull(dr.Item("rnk_ismi"), ""))
            .rnk_kirilim_1 = CStr(IfDBNull(dr.Item("rnk_kirilim_1"), ""))
            .rnk_kirilim_2 = CStr(IfDBNull(dr.Item("rnk_kirilim_2"), ""))
            .rnk_kirilim_3 = CStr(IfDBNull(dr.Item("rnk_kirilim_3"), ""))
            .rnk_kirilim_4 = CStr(IfDBNull(dr.Item("rnk_kirilim_4"), ""))
            .rnk_kirilim_5 = CStr(IfDBNull(dr.Item("rnk_kirilim_5"), ""))
            .rnk_kirilim_6 = CStr(IfDBNull(dr.Item("rnk_kirilim_6"), ""))
            .rnk_kirilim_7 = CStr(IfDBNull(dr.Item("rnk_kirilim_7"), ""))
            .rnk_kirilim_8 = CStr(IfDBNull(dr.Item("rnk_kirilim_8"), ""))
            .rnk_kirilim_9 = CStr(IfDBNull(dr.Item("rnk_kirilim_9"), ""))
            .rnk_kirilim_10 = CStr(IfDBNull(dr.Item("rnk_kirilim_10"), ""))
            .rnk_kirilim_11 = CStr(IfDBNull(dr.Item("rnk_kirilim_11"), ""))
            .rnk_kirilim_12 = CStr(IfDBNull(dr.Item("rnk_kirilim_12"), ""))
            .rnk_kirilim_13 = CStr(IfDBNull(dr.Item("rnk_kirilim_13"), ""))
            .rnk_kirilim_14 = CStr(IfDBNull(dr.Item("rnk_kirilim_14"), ""))
            .rnk_kirilim_15 = CStr(IfDBNull(dr.Item("rnk_kirilim_15"), ""))
            .rnk_kirilim_16 = CStr(IfDBNull(dr.Item("rnk_kirilim_16"), ""))
            .rnk_kirilim_17 = CStr(IfDBNull(dr.Item("rnk_kirilim_17"), ""))
            .rnk_kirilim_18 = CStr(IfDBNull(dr.Item("rnk_kirilim_18"), ""))
            .rnk_kirilim_19 = CStr(IfDBNull(dr.Item("rnk_kirilim_19"), ""))
            .rnk_kirilim_20 = CStr(IfDBNull(dr.Item("rnk_kirilim_20"), ""))
            .rnk_kirilim_21 = CStr(IfDBNull(dr.Item("rnk_kirilim_21"), ""))
            .rnk_kirilim_22 = CStr(IfDBNull(dr.Item("rnk_kirilim_22"), ""))
            .rnk_kirilim_23 = CStr(IfDBNull(dr.Item("rnk_kirilim_23"), ""))
            .rnk_kirilim_24 = CStr(IfDBNull(dr.Item("rnk_kirilim_24"), ""))
            .rnk_kirilim_25 = CStr(IfDBNull(dr.Item("rnk_kirilim_25"), ""))
            .rnk_kirilim_26 = CStr(IfDBNull(dr.Item("rnk_kirilim_26"), ""))
            .rnk_kirilim_27 = CStr(IfDBNull(dr.Item("rnk_kirilim_27"), ""))
            .rnk_kirilim_28 = CStr(IfDBNull(dr.Item("rnk_kirilim_28"), ""))
            .rnk_kirilim_29 = CStr(IfDBNull(dr.Item("rnk_kirilim_29"), ""))
            .rnk_kirilim_30 = CStr(IfDBNull(dr.Item("rnk_kirilim_30"), ""))
            .rnk_kirilim_31 = CStr(IfDBNull(dr.Item("rnk_kirilim_31"), ""))
            .rnk_kirilim_32 = CStr(IfDBNull(dr.Item("rnk_kirilim_32"), ""))
            .rnk_kirilim_33 = CStr(IfDBNull(dr.Item("rnk_kirilim_33"), ""))
            .rnk_kirilim_34 = CStr(IfDBNull(dr.Item("rnk_kirilim_34"), ""))
            .rnk_kirilim_35 = CStr(IfDBNull(dr.Item("rnk_kirilim_35"), ""))
            .rnk_kirilim_36 = CStr(IfDBNull(dr.Item("rnk_kirilim_36"), ""))
            .rnk_kirilim_37 = CStr(IfDBNull(dr.Item("rnk_kirilim_37"), ""))
            .rnk_kirilim_38 = CStr(IfDBNull(dr.Item("rnk_kirilim_38"), ""))
            .rnk_kirilim_39 = CStr(IfDBNull(dr.Item("rnk_kirilim_39"), ""))
            .rnk_kirilim_40 = CStr(IfDBNull(dr.Item("rnk_kirilim_40"), ""))
            .rnk_kirilim_41 = CStr(IfDBNull(dr.Item("rnk_kirilim_41"), ""))
            .rnk_kirilim_42 = CStr(IfDBNull(dr.Item("rnk_kirilim_42"), ""))
            .rnk_kirilim_43 = CStr(IfDBNull(dr.Item("rnk_kirilim_43"), ""))
            .rnk_kirilim_44 = CStr(IfDBNull(dr.Item("rnk_kirilim_44"), ""))
            .rnk_kirilim_45 = CStr(IfDBNull(dr.Item("rnk_kirilim_45"), ""))
            .rnk_kirilim_46 = CStr(IfDBNull(dr.Item("rnk_kirilim_46"), ""))
            .rnk_kirilim_47 = CStr(IfDBNull(dr.Item("rnk_kirilim_47"), ""))
            .rnk_kirilim_48 = CStr(IfDBNull(dr.Item("rnk_kirilim_48"), ""))
            .rnk_kirilim_49 = CStr(IfDBNull(dr.Item("rnk_kirilim_49"), ""))
            .rnk_kirilim_50 = CStr(IfDBNull(dr.Item("rnk_kirilim_50"), ""))
            .rnk_kirilim_51 = CStr(IfDBNull(dr.Item("rnk_kirilim_51"), ""))
            .rnk_kirilim_52 = CStr(IfDBNull(dr.Item("rnk_kirilim_52"), ""))
            .rnk_kirilim_53 = CStr(IfDBNull(dr.Item("rnk_kirilim_53"), ""))
            .rnk_kirilim_54 = CStr(IfDBNull(dr.Item("rnk_kirilim_54"), ""))
            .rnk_kirilim_55 = CStr(IfDBNull(dr.Item("rnk_kirilim_55"), ""))
            .rnk_kirilim_56 = CStr(IfDBNull(dr.Item("rnk_kirilim_56"), ""))
            .rnk_kirilim_57 = CStr(IfDBNull(dr.Item("rnk_kirilim_57"), ""))
            .rnk_kirilim_58 = CStr(IfDBNull(dr.Item("rnk_kirilim_58"), ""))
            .rnk_kirilim_59 = CStr(IfDBNull(dr.Item("rnk_kirilim_59"), ""))
            .rnk_kirilim_60 = CStr(IfDBNull(dr.Item("rnk_kirilim_60"), ""))

        End With
    End Sub

End Class
