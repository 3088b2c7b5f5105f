Imports System.Data.SqlServerCe

''' <summary>
''' Maps one row of the BARKOD_TANIMLARI table to public fields and copies it between a local SQL
''' Server CE table (through dbConnCE) and a remote SQL Server table (through dbConn). Local methods
''' build SQL text straight from the field values. Remote methods go through the field lists built
''' by LoadFieldList and the shared query builders. Download_All_FromServer creates a fresh instance
''' per downloaded row and stores it with Insert_Local or Update_Local. The constructor can create
''' the local table on first use.
''' </summary>
Public Class clsBARKOD_TANIMLARI
    Implements IDisposable

    ''' <summary>
    ''' Row key in both databases. Zero means "not stored yet": Insert_Local then assigns the next
    ''' local number, and UploadToServer and UploadToServerQuery then insert instead of update.
    ''' </summary>
    Public bar_RECno As Long = 0
    Public bar_RECid_DBCno As Integer = 0
    Public bar_RECid_RECno As Long = 0
    Public bar_SpecRECno As Long = 0
    Public bar_iptal As Long = 0
    Public bar_fileid As Integer = 0
    Public bar_hidden As Long = 0
    Public bar_kilitli As Long = 0
    Public bar_degisti As Long = 0
    Public bar_checksum As Long = 0
    Public bar_create_user As Integer = 0
    ''' <summary>
    ''' The 1900-01-01 default is the same value the readers substitute when the column is NULL, so
    ''' an unset date and a NULL date look alike once loaded.
    ''' </summary>
    Public bar_create_date As Date = DateSerial(1900, 1, 1)
    Public bar_lastup_user As Integer = 0
    Public bar_lastup_date As Date = DateSerial(1900, 1, 1)
    Public bar_special1 As String = ""
    Public bar_special2 As String = ""
    Public bar_special3 As String = ""
    Public bar_kodu As String = ""
    Public bar_stokkodu As String = ""
    Public bar_partikodu As String = ""
    Public bar_lotno As Long = 0
    Public bar_serino_veya_bagkodu As String = ""
    ''' <summary>
    ''' Byte fields accept only 0 to 255, although they are written as int columns. A larger stored
    ''' value fails to convert when read: Select_Local raises the error, and LoadFrom_SQLDataReader
    ''' skips that field.
    ''' </summary>
    Public bar_barkodtipi As Byte = 0
    Public bar_icerigi As Byte = 0
    ''' <summary>
    ''' Before it goes into SQL text this value passes through CommaToPoint in Update_Local and
    ''' UploadToServerQuery, and through CStr in Insert_Local.
    ''' </summary>
    Public bar_carpani As Double = 0
    Public bar_birimpntr As Byte = 0
    Public bar_master As Long = 0
    Public bar_bedenpntr As Byte = 0
    Public bar_renkpntr As Byte = 0
    Public bar_baglantitipi As Byte = 0

    ''' <summary>
    ''' Local-only column. It is written by Insert_Local and Update_Local and read by Select_Local,
    ''' but it is absent from LoadFieldList and LoadFrom_SQLDataReader, so it never travels to or
    ''' from the server.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Table name shared by every catalog lookup, CREATE TABLE and query builder call in this
    ''' class, so local and remote code always address the same table.
    ''' </summary>
    Private pTABLENAME As String = "BARKOD_TANIMLARI"

    ''' <summary>
    ''' Extra SQL text placed after "WHERE 1=1", so any caller-supplied value must begin with AND.
    ''' Download_All_FromServer appends to it with &amp;= and never resets it, so clauses from an
    ''' earlier call on the same instance stay in force.
    ''' </summary>
    Public sFilter As String = ""

    ''' <summary>
    ''' Assigning Nothing resets value-type fields to their defaults (0, or the zero Date rather
    ''' than 1900-01-01) and sets the string fields to Nothing. No connection or command is held by
    ''' the instance, so there is nothing else to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        bar_RECno = Nothing
        bar_RECid_DBCno = Nothing
        bar_RECid_RECno = Nothing
        bar_SpecRECno = Nothing
        bar_iptal = Nothing
        bar_fileid = Nothing
        bar_hidden = Nothing
        bar_kilitli = Nothing
        bar_degisti = Nothing
        bar_checksum = Nothing
        bar_create_user = Nothing
        bar_create_date = Nothing
        bar_lastup_user = Nothing
        bar_lastup_date = Nothing
        bar_special1 = Nothing
        bar_special2 = Nothing
        bar_special3 = Nothing
        bar_kodu = Nothing
        bar_stokkodu = Nothing
        bar_partikodu = Nothing
        bar_lotno = Nothing
        bar_serino_veya_bagkodu = Nothing
        bar_barkodtipi = Nothing
        bar_icerigi = Nothing
        bar_carpani = Nothing
        bar_birimpntr = Nothing
        bar_master = Nothing
        bar_bedenpntr = Nothing
        bar_renkpntr = Nothing
        bar_baglantitipi = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub

    ''' <summary>
    ''' Builds the local table from the column metadata held in the CE catalogs sysobjectsce and
    ''' syscolumnsce. It then lets AddColumnsFromDefaultFieldList work with DefaultFieldList.
    ''' Returns False through the handler if any step raises an error.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo HataVarWSQLCE
        Dim alSysColumns As New ArrayList
        Dim dbComm As New SqlCeCommand
        Dim cSysColumns As clsSyscolumns
        Dim iCnt As Integer
        Dim lTableID As Long
        Dim DTable As SqlCeDataReader

        With dbComm
            .Connection = dbConnCE
            ' If the catalog has no row for the table, ExecuteScalar returns Nothing, which
            ' converts to 0, and the next query then looks up columns with id 0.
            .CommandText = "SELECT id FROM sysobjectsce" & " WHERE name = '" & pTABLENAME & "'"
            lTableID = .ExecuteScalar
            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & lTableID
            DTable = .ExecuteReader
            ' All column rows are buffered into the list before the reader closes, because the
            ' same command is reused for the CREATE TABLE.
            Do While DTable.Read
                cSysColumns = New clsSyscolumns
                cSysColumns.columnName = DTable("name")
                cSysColumns.xtype = DTable("xtype")
                cSysColumns.length = DTable("length")
                alSysColumns.Add(cSysColumns)
            Loop
            DTable.Close()
            DTable.Dispose()

            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is a local identity key independent of bar_RECno, which stays an ordinary column
            ' set by Insert_Local.
            .CommandText &= "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For iCnt = 0 To alSysColumns.Count - 1
                cSysColumns = alSysColumns(iCnt)
                ' Only NVARCHAR gets a length suffix. For example, a catalog row with name
                ' bar_kodu, an xtype that GetADOTypeCE maps to nvarchar, and length 25 yields
                ' "bar_kodu nvarchar(25) NULL,". Every other column is emitted without a size and
                ' every column allows NULL.
                .CommandText &= cSysColumns.columnName & " " & GetADOTypeCE(cSysColumns.xtype)
                If UCase(GetADOTypeCE(cSysColumns.xtype)) = "NVARCHAR" Then
                    .CommandText &= "(" & cSysColumns.length & ")"
                End If
                .CommandText &= " NULL,"
            Next
            ' bTransfer is always added last and also closes the parenthesis, which is why each
            ' loop pass ends with a trailing comma. With zero catalog columns the table holds only
            ' MID and bTransfer.
            .CommandText &= "bTransfer int DEFAULT 0 NULL)"

            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        ' Runs after the CREATE so the table already exists when the default field list, carrying
        ' each column's default text and number, is handed over.
        Call AddColumnsFromDefaultFieldList(pTABLENAME, alSysColumns, DefaultFieldList())

        Return True
        Exit Function
' DTable may be Nothing here if the failure came before the reader opened. The command is not
' disposed on this path.
HataVarWSQLCE:
        If Not DTable Is Nothing Then
            DTable.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. It assigns bar_RECno first when it is
    ''' zero, and returns False if the query builder yields nothing or any step raises an error.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo HataVarWSQLCE

        Dim DTable As SqlCeDataReader

        Dim bAns As Boolean = False

        Dim FLIST As New clsFieldList
        Dim sQuery As String

        Dim dbComm = New SqlCeCommand

        ' The new key is the local maximum plus one. For example, a maximum of 41 gives 42, and an
        ' empty table (MAX is NULL) leaves 0, which becomes 1. The field keeps this number even if
        ' the insert later fails.
        If bar_RECno = 0 Then
            With dbComm
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(bar_RECno) as MAXID FROM BARKOD_TANIMLARI WHERE 1=1 "
                DTable = .ExecuteReader
                If DTable.Read Then
                    If Not IsDBNull(DTable("MAXID")) Then
                        bar_RECno = DTable("MAXID")
                    End If
                End If
                DTable.Close()
                DTable.Dispose()
                bar_RECno += 1
            End With
        End If

        ' Every entry here carries True and 0, whereas LoadFieldList uses False and
        ' DefaultFieldList uses True plus a per-column number. GenerateInsertQuery receives this
        ' variant.
        FLIST.Add(New clsFieldL("bar_RECno", "int", CStr(bar_RECno), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_RECid_DBCno", "int", CStr(bar_RECid_DBCno), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_RECid_RECno", "int", CStr(bar_RECid_RECno), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_SpecRECno", "int", CStr(bar_SpecRECno), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_iptal", "int", CStr(bar_iptal), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_fileid", "int", CStr(bar_fileid), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_hidden", "int", CStr(bar_hidden), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_kilitli", "int", CStr(bar_kilitli), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_degisti", "int", CStr(bar_degisti), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_checksum", "int", CStr(bar_checksum), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_create_user", "int", CStr(bar_create_user), "0", True, 0))
        ' Dates are passed as CStr text, so their format follows the current culture, with the
        ' DateSerial expression text as the default.
        FLIST.Add(New clsFieldL("bar_create_date", "datetime", CStr(bar_create_date), "DateSerial(1900,1,1)", True, 0))
        FLIST.Add(New clsFieldL("bar_lastup_user", "int", CStr(bar_lastup_user), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_lastup_date", "datetime", CStr(bar_lastup_date), "DateSerial(1900,1,1)", True, 0))
        FLIST.Add(New clsFieldL("bar_special1", "nvarchar", bar_special1, "", True, 0))
        FLIST.Add(New clsFieldL("bar_special2", "nvarchar", bar_special2, "", True, 0))
        FLIST.Add(New clsFieldL("bar_special3", "nvarchar", bar_special3, "", True, 0))
        FLIST.Add(New clsFieldL("bar_kodu", "nvarchar", bar_kodu, "", True, 0))
        FLIST.Add(New clsFieldL("bar_stokkodu", "nvarchar", bar_stokkodu, "", True, 0))
        FLIST.Add(New clsFieldL("bar_partikodu", "nvarchar", bar_partikodu, "", True, 0))
        FLIST.Add(New clsFieldL("bar_lotno", "int", CStr(bar_lotno), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_serino_veya_bagkodu", "nvarchar", bar_serino_veya_bagkodu, "", True, 0))
        FLIST.Add(New clsFieldL("bar_barkodtipi", "int", CStr(bar_barkodtipi), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_icerigi", "int", CStr(bar_icerigi), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_carpani", "float", CStr(bar_carpani), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_birimpntr", "int", CStr(bar_birimpntr), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_master", "int", CStr(bar_master), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_bedenpntr", "int", CStr(bar_bedenpntr), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_renkpntr", "int", CStr(bar_renkpntr), "0", True, 0))
        FLIST.Add(New clsFieldL("bar_baglantitipi", "int", CStr(bar_baglantitipi), "0", True, 0))
        ' bTransfer is appended here but not in LoadFieldList, which keeps the local-only column
        ' out of server traffic.
        FLIST.Add(New clsFieldL("bTransfer", "int", CStr(bTransfer), "0", True, 0))

        sQuery = GenerateInsertQuery(pTABLENAME, FLIST)

        ' An empty query is treated as a failure and routed to the handler, so the method returns
        ' False without executing anything.
        If sQuery = String.Empty Then
            GoTo HataVarWSQLCE
        End If

        With dbComm
            .CommandText = sQuery
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True
        Exit Function
HataVarWSQLCE:
        If Not DTable Is Nothing Then
            DTable.Close()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rewrites every column of the local row whose bar_RECno matches, bTransfer included. No error
    ''' handler is present, so database errors reach the caller. A key that matches no row changes
    ''' nothing and still returns True.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim dbComm As New SqlCeCommand
        Dim bAns As Boolean = False

        With dbComm
            .Connection = dbConnCE

            ' Each string is trimmed and its apostrophes become spaces, so "O'NEIL " is stored as
            ' "O NEIL". Dates go through SQLDateTime and the float through CommaToPoint instead of
            ' being quoted here.
            .CommandText = "UPDATE BARKOD_TANIMLARI SET bar_RECno = " & bar_RECno & ",bar_RECid_DBCno = " & bar_RECid_DBCno & ",bar_RECid_RECno = " & bar_RECid_RECno & ",bar_SpecRECno = " & bar_SpecRECno & ",bar_iptal = " & bar_iptal & ",bar_fileid = " & bar_fileid & ",bar_hidden = " & bar_hidden & ",bar_kilitli = " & bar_kilitli & ",bar_degisti = " & bar_degisti & ",bar_checksum = " & bar_checksum & ",bar_create_user = " & bar_create_user & ",bar_create_date = " & SQLDateTime(bar_create_date) & ",bar_lastup_user = " & bar_lastup_user & ",bar_lastup_date = " & SQLDateTime(bar_lastup_date) & ",bar_special1 = '" & Replace(Trim(bar_special1), "'", " ") & "',bar_special2 = '" & Replace(Trim(bar_special2), "'", " ") & "',bar_special3 = '" & Replace(Trim(bar_special3), "'", " ") & "',bar_kodu = '" & Replace(Trim(bar_kodu), "'", " ") & "',bar_stokkodu = '" & Replace(Trim(bar_stokkodu), "'", " ") & "',bar_partikodu = '" & Replace(Trim(bar_partikodu), "'", " ") & "',bar_lotno = " & bar_lotno & ",bar_serino_veya_bagkodu = '" & Replace(Trim(bar_serino_veya_bagkodu), "'", " ") & "',bar_barkodtipi = " & bar_barkodtipi & ",bar_icerigi = " & bar_icerigi & ",bar_carpani = " & CommaToPoint(bar_carpani) & ",bar_birimpntr = " & bar_birimpntr & ",bar_master = " & bar_master & ",bar_bedenpntr = " & bar_bedenpntr & ",bar_renkpntr = " & bar_renkpntr & ",bar_baglantitipi = " & bar_baglantitipi & " ,bTransfer = " & bTransfer & " WHERE bar_RECno = " & bar_RECno & ""

            .ExecuteNonQuery()

            .Dispose()
        End With

        bAns = True
        Return bAns
    End Function

    ''' <summary>
    ''' Removes every local row carrying the current bar_RECno. Errors propagate to the caller
    ''' because there is no handler.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbComm As New SqlCeCommand

        With dbComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM BARKOD_TANIMLARI WHERE bar_RECno = " & bar_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Fills this instance from the local row with the current bar_RECno. A closed connection makes
    ''' Exit Function return the default False. A missing row leaves all fields unchanged but still
    ''' returns True.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbComm As New SqlCeCommand
        Dim DTable As SqlCeDataReader
        Dim bAns As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With dbComm
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM BARKOD_TANIMLARI WHERE bar_RECno = " & bar_RECno
            DTable = .ExecuteReader

            ' Only the first row is read. NULL columns fall back to the same defaults the field
            ' initializers use.
            If DTable.Read Then
                bar_RECno = IfDBNull(DTable("bar_RECno"), 0)
                bar_RECid_DBCno = IfDBNull(DTable("bar_RECid_DBCno"), 0)
                bar_RECid_RECno = IfDBNull(DTable("bar_RECid_RECno"), 0)
                bar_SpecRECno = IfDBNull(DTable("bar_SpecRECno"), 0)
                bar_iptal = IfDBNull(DTable("bar_iptal"), 0)
                bar_fileid = IfDBNull(DTable("bar_fileid"), 0)
                bar_hidden = IfDBNull(DTable("bar_hidden"), 0)
                bar_kilitli = IfDBNull(DTable("bar_kilitli"), 0)
                bar_degisti = IfDBNull(DTable("bar_degisti"), 0)
                bar_checksum = IfDBNull(DTable("bar_checksum"), 0)
                bar_create_user = IfDBNull(DTable("bar_create_user"), 0)
                bar_create_date = IfDBNull(DTable("bar_create_date"), DateSerial(1900, 1, 1))
                bar_lastup_user = IfDBNull(DTable("bar_lastup_user"), 0)
                bar_lastup_date = IfDBNull(DTable("bar_lastup_date"), DateSerial(1900, 1, 1))
                bar_special1 = IfDBNull(DTable("bar_special1"), "")
                bar_special2 = IfDBNull(DTable("bar_special2"), "")
                bar_special3 = IfDBNull(DTable("bar_special3"), "")
                bar_kodu = IfDBNull(DTable("bar_kodu"), "")
                bar_stokkodu = IfDBNull(DTable("bar_stokkodu"), "")
                bar_partikodu = IfDBNull(DTable("bar_partikodu"), "")
                bar_lotno = IfDBNull(DTable("bar_lotno"), 0)
                bar_serino_veya_bagkodu = IfDBNull(DTable("bar_serino_veya_bagkodu"), "")
                bar_barkodtipi = IfDBNull(DTable("bar_barkodtipi"), 0)
                bar_icerigi = IfDBNull(DTable("bar_icerigi"), 0)
                bar_carpani = IfDBNull(DTable("bar_carpani"), 0)
                bar_birimpntr = IfDBNull(DTable("bar_birimpntr"), 0)
                bar_master = IfDBNull(DTable("bar_master"), 0)
                bar_bedenpntr = IfDBNull(DTable("bar_bedenpntr"), 0)
                bar_renkpntr = IfDBNull(DTable("bar_renkpntr"), 0)
                bar_baglantitipi = IfDBNull(DTable("bar_baglantitipi"), 0)

                ' Unlike the other columns this one has no DBNull fallback, so a NULL here raises
                ' a cast error out of the method. The CREATE TABLE default of 0 normally keeps it
                ' filled.
                bTransfer = DTable("bTransfer")
            End If

            DTable.Close()
            DTable.Dispose()
            .Dispose()
        End With

        bAns = True
        Return bAns
    End Function

    ''' <summary>
    ''' Reloads this instance from the server row with the current bar_RECno. The remote connection
    ''' is opened on demand and closed again only when this method opened it.
    ''' </summary>
    Public Function Select_Online() As Boolean
        On Error GoTo HataVarWSQLORDER
        Dim bAns As Boolean = False
        Dim FLIST As New clsFieldList

        Dim dbComm As New SqlClient.SqlCommand

        Dim DTable As SqlClient.SqlDataReader
        Dim bOnlineAlreadyStarted As Boolean

        ' The flag records whether the connection was already open, so a connection owned by the
        ' caller is left open on every exit path.
        If dbConn.State <> ConnectionState.Open Then
            bOnlineAlreadyStarted = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bAns
            End If
        Else
            bOnlineAlreadyStarted = True
        End If

        ' The field list supplies the column names for GenerateSelectQuery. Its values are ignored
        ' for a SELECT.
        FLIST = LoadFieldList()

        With dbComm
            .CommandText = GenerateSelectQuery(pTABLENAME, FLIST) & "WHERE bar_RECno = " & bar_RECno
            .Connection = dbConn
            DTable = .ExecuteReader
        End With

        ' Every returned row is loaded into Me in turn, so if several rows match, the last one
        ' wins. No row leaves the fields unchanged while the method still returns True.
        Do While DTable.Read
            LoadFrom_SQLDataReader(DTable, Me)
        Loop
        DTable.Close()
        bAns = True
        If Not bOnlineAlreadyStarted Then
            Call StopDBConn()
        End If

        Return bAns
        Exit Function
HataVarWSQLORDER:
        If Not bOnlineAlreadyStarted Then
            Call StopDBConn()
        End If
        Return bAns
    End Function

    ''' <summary>
    ''' Sends this row to the server inside the given transaction. A zero bar_RECno means insert,
    ''' after which bar_RECno takes the server identity. Otherwise it updates the row with the same
    ''' key. Errors show a message box and return False, and the transaction itself is left to the
    ''' caller.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo HataVarWSQLORDER
        Dim bAns As Boolean = False

        Dim dbComm As New SqlClient.SqlCommand
        Dim DTable As SqlClient.SqlDataReader
        Dim bOnlineAlreadyStarted As Boolean

        Dim sQuery As String

        ' The local connection has to be open even though this method only issues commands on
        ' dbConn.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bAns
        End If

        If dbConn.State <> ConnectionState.Open Then
            bOnlineAlreadyStarted = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bAns
            End If
        Else
            bOnlineAlreadyStarted = True
        End If

        With dbComm
            .Connection = dbConn
            ' Every command here joins the caller's transaction, so a caller rollback also undoes
            ' the follow-up UPDATE and identity read.
            .Transaction = trans

            Dim bIsInsert As Boolean

            bIsInsert = True
            If bar_RECno = 0 Then
                bIsInsert = True
            Else
                bIsInsert = False
            End If

            If bIsInsert Then

                ' The "bar_" prefix and the LoadFieldList values decide what
                ' GenerateInsertQueryOnline emits. bTransfer is not in that list.
                sQuery = GenerateInsertQueryOnline(pTABLENAME, "bar_", LoadFieldList())

                If sQuery = String.Empty Then
                    GoTo HataVarWSQLORDER
                End If

                With dbComm
                    .CommandText = sQuery
                    .ExecuteNonQuery()
                    .Dispose()
                End With

                ' After the insert, the new row's bar_RECid_RECno is copied from its bar_RECno,
                ' matched by @@IDENTITY, so both columns end up holding the new key.
                .CommandText = "UPDATE BARKOD_TANIMLARI SET bar_RECid_RECno=bar_RECno WHERE bar_RECno=@@IDENTITY"
                .ExecuteNonQuery()

                ' @@IDENTITY is read on the same connection right after the statements above, and
                ' its value replaces the zero key. For example, a server identity of 5001 makes
                ' bar_RECno 5001, so a later call takes the update branch.
                .CommandText = "select @@IDENTITY as RECid"
                Dim drIDENTITY As SqlClient.SqlDataReader
                drIDENTITY = .ExecuteReader
                If drIDENTITY.Read Then
                    bar_RECno = drIDENTITY("RECid")
                End If
                drIDENTITY.Close()
            Else
                ' The update text comes from the builder, and the key filter is appended here, so
                ' the builder must return a statement without its own WHERE.
                sQuery = GenerateUpdateQueryOnline(pTABLENAME, "bar_", LoadFieldList())
                If sQuery = String.Empty Then
                    GoTo HataVarWSQLORDER
                End If
                With dbComm
                    .CommandText = sQuery & " WHERE bar_RECno = " & bar_RECno & ""
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If

        End With

        ' The remote connection is closed only if this call opened it. A caller that passes a live
        ' transaction therefore normally keeps the connection open itself.
        If Not bOnlineAlreadyStarted Then
            Call StopDBConn()
        End If
        Return True

        Exit Function
HataVarWSQLORDER:
        bAns = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not bOnlineAlreadyStarted Then
            Call StopDBConn()
        End If
        Return bAns
        Exit Function
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. Full mode empties the local
    ''' table and reloads it. Resume mode fetches only keys above the local maximum. Modified mode
    ''' fetches rows whose bar_lastup_date is at least the newest local one. Progress counters and a
    ''' cancel flag are shared through globals.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo HataVarWSQLCE_ORDER
        Dim bAns As Boolean = False
        Dim cBARKOD_TANIMLARI As clsBARKOD_TANIMLARI
        Dim bOnlineAlreadyStarted As Boolean
        Dim dbCommLocal As New SqlCeCommand
        Dim dbComm As New SqlClient.SqlCommand
        Dim DTableCheck As SqlCeDataReader

        If dbConn.State <> ConnectionState.Open Then
            bOnlineAlreadyStarted = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bAns
            End If
        Else
            bOnlineAlreadyStarted = True
        End If

        Dim DTable As SqlClient.SqlDataReader
        Dim DTableCE As SqlCeDataReader

        Dim bIsInsert As Boolean

        ' Full and resume mode share this branch. The second optional argument picks between
        ' wiping the local table and narrowing the filter by key.
        If Not bOnlyModified Then
            With dbCommLocal
                .Connection = dbConnCE

                If Not bKaldigiYerdenDevanEt Then
                    ' The wipe happens before anything is fetched, so a later failure or cancel
                    ' leaves the local table partly filled.
                    .CommandText = "DELETE FROM BARKOD_TANIMLARI"
                    .ExecuteNonQuery()
                Else
                    .CommandText = "SELECT MAX(bar_RECno) as MAX_RECno FROM BARKOD_TANIMLARI WHERE 1=1 "
                    DTableCE = .ExecuteReader
                    If DTableCE.Read Then
                        ' For example, a local maximum of 120 adds "AND bar_RECno > 120". An empty
                        ' table adds "> 0", which still fetches every positive key. Downloaded
                        ' rows keep the server key because Insert_Local assigns one only when it
                        ' is zero.
                        sFilter &= "AND bar_RECno > " & IfDBNull(DTableCE("MAX_RECno"), 0)
                    End If
                    DTableCE.Close()
                    DTableCE.Dispose()
                End If
                .Dispose()
            End With
        Else
            With dbCommLocal
                .Connection = dbConnCE
                ' The local maximum is taken under the current filter, so any caller-supplied
                ' clauses also restrict which local rows count.
                .CommandText = "SELECT MAX(bar_lastup_date) as MAX_EditDate FROM BARKOD_TANIMLARI WHERE 1=1 " & sFilter
                DTableCE = .ExecuteReader
                If DTableCE.Read Then
                    If Not IsDBNull(DTableCE("MAX_EditDate")) Then
                        ' The comparison is >= rather than >, so rows stamped with exactly the
                        ' newest local date are fetched again. They then take the existence check
                        ' below and are updated instead of duplicated. A table with no dates adds
                        ' no clause.
                        sFilter &= " AND bar_lastup_date>=" & SQLDateTime(DTableCE("MAX_EditDate")) & " "
                    End If
                End If
                DTableCE.Close()
                DTableCE.Dispose()
                .Dispose()
            End With
        End If

        With dbComm
            .Connection = dbConn
            ' The count uses the same filter as the main query and is only used to size the
            ' progress display through glb_ProsesMaxRecord.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM BARKOD_TANIMLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            DTable = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If DTable.Read Then
                glb_ProsesMaxRecord = IfDBNull(DTable("ToplamKayit"), 0)
            End If
            DTable.Close()

            Dim cFieldList As New clsFieldList

            cFieldList = LoadFieldList()

            .CommandText = GenerateSelectQuery(pTABLENAME, cFieldList) & " WHERE 1 = 1 " & sFilter

            ' Modified mode orders by date and then by key. The other modes order by key alone, so
            ' rows arrive in key order.
            If bOnlyModified Then
                .CommandText &= "  ORDER BY bar_lastup_date,bar_RECno "
            Else
                .CommandText &= " ORDER BY bar_RECno "
            End If

            DTable = .ExecuteReader

            Do While DTable.Read
                glb_ProsesActiveRecord += 1
                ' True skips the constructor's table check, which would otherwise run once per
                ' row.
                cBARKOD_TANIMLARI = New clsBARKOD_TANIMLARI(True)
                LoadFrom_SQLDataReader(DTable, cBARKOD_TANIMLARI)

                ' Plain inserts are used when no filter exists (a full reload into an emptied
                ' table) or in resume mode, where every fetched key is above the local maximum.
                ' Any other filter requires the per-row existence check.
                If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                    cBARKOD_TANIMLARI.Insert_Local()
                Else
                    bIsInsert = True

                    dbCommLocal = New SqlCeCommand
                    With dbCommLocal
                        .Connection = dbConnCE
                        ' The existence check looks up bar_RECno in the local table, and the
                        ' result picks Insert_Local or Update_Local for this row.
                        .CommandText = "SELECT bar_RECno FROM BARKOD_TANIMLARI WHERE bar_RECno=" & cBARKOD_TANIMLARI.bar_RECno
                        DTableCE = .ExecuteReader
                        If DTableCE.Read Then
                            bIsInsert = False
                        End If
                        DTableCE.Close()
                        DTableCE.Dispose()
                        .Dispose()
                    End With

                    If bIsInsert Then
                        cBARKOD_TANIMLARI.Insert_Local()
                    Else
                        cBARKOD_TANIMLARI.Update_Local()
                    End If
                End If

                ' DoEvents lets the UI process input, including whatever sets glb_ProsesCanceled.
                ' A cancel ends the loop early but still reports success for the rows already
                ' stored.
                Application.DoEvents()
                If glb_ProsesCanceled Then
                    Exit Do
                End If
            Loop

            DTable.Close()
            bAns = True

            If Not bOnlineAlreadyStarted Then
                Call StopDBConn()
            End If
        End With


        Return bAns
        Exit Function
' Any reader still open is closed here, and the remote connection is closed only if this call
' opened it. DTableCheck is never assigned, so its check always sees Nothing.
HataVarWSQLCE_ORDER:
        If Not IsNothing(DTable) Then
            DTable.Close()
        End If
        If Not IsNothing(DTableCE) Then
            DTableCE.Close()
        End If
        If Not IsNothing(DTableCheck) Then
            DTableCheck.Close()
        End If
        If Not bOnlineAlreadyStarted Then
            Call StopDBConn()
        End If
        Return bAns
    End Function

    ''' <summary>
    ''' Drops the local table only if INFORMATION_SCHEMA lists it, so calling it when the table is
    ''' absent, or when the connection is closed, does nothing.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As New SqlCeCommand
        Dim bAns As Boolean = False

        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM " & _
                         "INFORMATION_SCHEMA.TABLES " & _
                         "WHERE TABLE_NAME ='BARKOD_TANIMLARI'"
            Dim DTable As SqlCeDataReader
            DTable = .ExecuteReader
            If DTable.Read Then
                bAns = True
            End If
            DTable.Close()
            DTable.Dispose()
            .Dispose()
        End With

        If bAns Then
            dbComm = New SqlCeCommand
            With dbComm
                .Connection = dbConnCE
                .CommandText = "DROP TABLE BARKOD_TANIMLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' With bNoControl True the constructor does no work, which Download_All_FromServer relies on
    ''' for its per-row instances. Otherwise, given an open local connection, it checks whether the
    ''' table exists and creates it when missing.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As New SqlCeCommand
        Dim bIsExist As Boolean = False

        With dbComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM " & _
                         "INFORMATION_SCHEMA.TABLES " & _
                         "WHERE TABLE_NAME ='" & pTABLENAME & "'"
            Dim DTable As SqlCeDataReader
            DTable = .ExecuteReader
            If DTable.Read Then
                bIsExist = True
            End If
            DTable.Close()
            DTable.Dispose()
            .Dispose()
        End With

        ' This runs before CreateTable_Local, which builds the columns from the rows in
        ' sysobjectsce and syscolumnsce.
        If bDownloadSysObjects Then Call DownloadSysObjects()

        If Not bIsExist Then
            Call CreateTable_Local()
        End If
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo HataVar
        Dim sQuery As String = ""
        If bar_RECno = 0 Then
            ' The insert omits bar_RECno and bTransfer. It stamps both user columns with
            ' glb_User_no and bar_lastup_date with GETDATE(), whatever the fields hold.
            sQuery = "INSERT INTO BARKOD_TANIMLARI (" & "bar_RECid_DBCno,bar_RECid_RECno,bar_SpecRECno,bar_iptal,bar_fileid,bar_hidden,bar_kilitli, " & "bar_degisti,bar_checksum,bar_create_user,bar_create_date,bar_lastup_user,bar_lastup_date,bar_special1, " & "bar_special2,bar_special3,bar_kodu,bar_stokkodu,bar_partikodu,bar_lotno,bar_serino_veya_bagkodu, " & "bar_barkodtipi,bar_icerigi,bar_carpani,bar_birimpntr,bar_master,bar_bedenpntr,bar_renkpntr, bar_baglantitipi) VALUES (" & bar_RECid_DBCno & "," & bar_RECid_RECno & "," & bar_SpecRECno & "," & bar_iptal & "," & bar_fileid & "," & bar_hidden & "," & bar_kilitli & "," & bar_degisti & "," & bar_checksum & "," & glb_User_no & ", " & SQLDateTime(bar_create_date) & "," & glb_User_no & ",GETDATE(),'" & Replace(Trim(bar_special1), "'", " ") & "','" & Replace(Trim(bar_special2), "'", " ") & "','" & Replace(Trim(bar_special3), "'", " ") & "','" & Replace(Trim(bar_kodu), "'", " ") & "','" & Replace(Trim(bar_stokkodu), "'", " ") & "','" & Replace(Trim(bar_partikodu), "'", " ") & "'," & bar_lotno & ", '" & Replace(Trim(bar_serino_veya_bagkodu), "'", " ") & "'," & bar_barkodtipi & "," & bar_icerigi & "," & CommaToPoint(bar_carpani) & "," & bar_birimpntr & "," & bar_master & "," & bar_bedenpntr & "," & bar_renkpntr & "," & bar_baglantitipi & " )" & vbNewLine

            ' Within the batch, @@IDENTITY from the INSERT selects the new row, and its
            ' bar_RECid_RECno is set to its own key.
            sQuery &= "UPDATE BARKOD_TANIMLARI SET bar_RECid_RECno=bar_RECno WHERE bar_RECno=@@IDENTITY" & vbNewLine
            sQuery &= "SELECT @bar_RECno=@@IDENTITY" & vbNewLine
        Else
            ' The update leaves bar_create_date untouched and always stamps bar_lastup_date with
            ' the server's GETDATE(). The user columns take the field values here.
            sQuery = "UPDATE BARKOD_TANIMLARI" & " SET bar_RECid_DBCno = " & bar_RECid_DBCno & ",bar_RECid_RECno = " & bar_RECid_RECno & ",bar_SpecRECno = " & bar_SpecRECno & ",bar_iptal = " & bar_iptal & ",bar_fileid = " & bar_fileid & ",bar_hidden = " & bar_hidden & ",bar_kilitli = " & bar_kilitli & ",bar_degisti = " & bar_degisti & ",bar_checksum = " & bar_checksum & ",bar_create_user = " & bar_create_user & ",bar_lastup_user = " & bar_lastup_user & ",bar_lastup_date = GETDATE(),bar_special1 = '" & Replace(Trim(bar_special1), "'", " ") & "',bar_special2 = '" & Replace(Trim(bar_special2), "'", " ") & "',bar_special3 = '" & Replace(Trim(bar_special3), "'", " ") & "',bar_kodu = '" & Replace(Trim(bar_kodu), "'", " ") & "',bar_stokkodu = '" & Replace(Trim(bar_stokkodu), "'", " ") & "',bar_partikodu = '" & Replace(Trim(bar_partikodu), "'", " ") & "',bar_lotno = " & bar_lotno & ",bar_serino_veya_bagkodu = '" & Replace(Trim(bar_serino_veya_bagkodu), "'", " ") & "',bar_barkodtipi = " & bar_barkodtipi & ",bar_icerigi = " & bar_icerigi & ",bar_carpani = " & CommaToPoint(bar_carpani) & ",bar_birimpntr = " & bar_birimpntr & ",bar_master = " & bar_master & ",bar_bedenpntr = " & bar_bedenpntr & ",bar_renkpntr = " & bar_renkpntr & ",bar_baglantitipi = " & bar_baglantitipi & " WHERE bar_RECno = " & bar_RECno & ""
            ' On update the key is already known, so @bar_RECno receives the literal current
            ' value.
            sQuery &= vbNewLine & "SELECT @bar_RECno=" & bar_RECno & vbNewLine
        End If
        Return sQuery
        Exit Function
' An error shows a message and returns whatever text was built so far, which may be empty.
HataVar:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return sQuery
        Exit Function
    End Function

    Public Sub DownloadSysObjects()
        Call DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Field list for server traffic. It holds each column except bTransfer, with the current value
    ''' as text and False as the flag. Select_Online, UploadToServer and Download_All_FromServer use
    ''' it.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim FLIST As New clsFieldList
        FLIST.Add(New clsFieldL("bar_RECno", "int", CStr(bar_RECno), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_RECid_DBCno", "int", CStr(bar_RECid_DBCno), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_RECid_RECno", "int", CStr(bar_RECid_RECno), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_SpecRECno", "int", CStr(bar_SpecRECno), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_iptal", "int", CStr(bar_iptal), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_fileid", "int", CStr(bar_fileid), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_hidden", "int", CStr(bar_hidden), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_kilitli", "int", CStr(bar_kilitli), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_degisti", "int", CStr(bar_degisti), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_checksum", "int", CStr(bar_checksum), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_create_user", "int", CStr(bar_create_user), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_create_date", "datetime", CStr(bar_create_date), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_lastup_user", "int", CStr(bar_lastup_user), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_lastup_date", "datetime", CStr(bar_lastup_date), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_special1", "nvarchar", bar_special1, "", False, 0))
        FLIST.Add(New clsFieldL("bar_special2", "nvarchar", bar_special2, "", False, 0))
        FLIST.Add(New clsFieldL("bar_special3", "nvarchar", bar_special3, "", False, 0))
        FLIST.Add(New clsFieldL("bar_kodu", "nvarchar", bar_kodu, "", False, 0))
        FLIST.Add(New clsFieldL("bar_stokkodu", "nvarchar", bar_stokkodu, "", False, 0))
        FLIST.Add(New clsFieldL("bar_partikodu", "nvarchar", bar_partikodu, "", False, 0))
        FLIST.Add(New clsFieldL("bar_lotno", "int", CStr(bar_lotno), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_serino_veya_bagkodu", "nvarchar", bar_serino_veya_bagkodu, "", False, 0))
        FLIST.Add(New clsFieldL("bar_barkodtipi", "int", CStr(bar_barkodtipi), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_icerigi", "int", CStr(bar_icerigi), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_carpani", "float", CStr(bar_carpani), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_birimpntr", "int", CStr(bar_birimpntr), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_master", "int", CStr(bar_master), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_bedenpntr", "int", CStr(bar_bedenpntr), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_renkpntr", "int", CStr(bar_renkpntr), CStr(0), False, 0))
        FLIST.Add(New clsFieldL("bar_baglantitipi", "int", CStr(bar_baglantitipi), CStr(0), False, 0))
        Return FLIST
    End Function

    ''' <summary>
    ''' Same columns as LoadFieldList but flagged True, with quoted empty strings as string defaults
    ''' and a per-column number. Only CreateTable_Local passes it on, to
    ''' AddColumnsFromDefaultFieldList.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim FLIST As New clsFieldList
        FLIST.Add(New clsFieldL("bar_RECno", "int", CStr(bar_RECno), CStr(0), True, 4))
        FLIST.Add(New clsFieldL("bar_RECid_DBCno", "int", CStr(bar_RECid_DBCno), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_RECid_RECno", "int", CStr(bar_RECid_RECno), CStr(0), True, 4))
        FLIST.Add(New clsFieldL("bar_SpecRECno", "int", CStr(bar_SpecRECno), CStr(0), True, 4))
        FLIST.Add(New clsFieldL("bar_iptal", "int", CStr(bar_iptal), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_fileid", "int", CStr(bar_fileid), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_hidden", "int", CStr(bar_hidden), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_kilitli", "int", CStr(bar_kilitli), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_degisti", "int", CStr(bar_degisti), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_checksum", "int", CStr(bar_checksum), CStr(0), True, 4))
        FLIST.Add(New clsFieldL("bar_create_user", "int", CStr(bar_create_user), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_create_date", "datetime", CStr(bar_create_date), CStr(0), True, 16))
        FLIST.Add(New clsFieldL("bar_lastup_user", "int", CStr(bar_lastup_user), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_lastup_date", "datetime", CStr(bar_lastup_date), CStr(0), True, 16))
        FLIST.Add(New clsFieldL("bar_special1", "nvarchar", bar_special1, "''", True, 4))
        FLIST.Add(New clsFieldL("bar_special2", "nvarchar", bar_special2, "''", True, 4))
        FLIST.Add(New clsFieldL("bar_special3", "nvarchar", bar_special3, "''", True, 4))
        FLIST.Add(New clsFieldL("bar_kodu", "nvarchar", bar_kodu, "''", True, 25))
        FLIST.Add(New clsFieldL("bar_stokkodu", "nvarchar", bar_stokkodu, "''", True, 25))
        FLIST.Add(New clsFieldL("bar_partikodu", "nvarchar", bar_partikodu, "''", True, 25))
        FLIST.Add(New clsFieldL("bar_lotno", "int", CStr(bar_lotno), CStr(0), True, 4))
        FLIST.Add(New clsFieldL("bar_serino_veya_bagkodu", "nvarchar", bar_serino_veya_bagkodu, "''", True, 25))
        FLIST.Add(New clsFieldL("bar_barkodtipi", "int", CStr(bar_barkodtipi), CStr(0), True, 1))
        FLIST.Add(New clsFieldL("bar_icerigi", "int", CStr(bar_icerigi), CStr(0), True, 1))
        FLIST.Add(New clsFieldL("bar_carpani", "float", CStr(bar_carpani), CStr(0), True, 8))
        FLIST.Add(New clsFieldL("bar_birimpntr", "int", CStr(bar_birimpntr), CStr(0), True, 1))
        FLIST.Add(New clsFieldL("bar_master", "int", CStr(bar_master), CStr(0), True, 2))
        FLIST.Add(New clsFieldL("bar_bedenpntr", "int", CStr(bar_bedenpntr), CStr(0), True, 1))
        FLIST.Add(New clsFieldL("bar_renkpntr", "int", CStr(bar_renkpntr), CStr(0), True, 1))
        FLIST.Add(New clsFieldL("bar_baglantitipi", "int", CStr(bar_baglantitipi), CStr(0), True, 1))

        Return FLIST
    End Function

    ''' <summary>
    ''' Copies a server reader row into the given instance, which may differ from Me. bTransfer is
    ''' not read, so it stays 0 on fresh instances and unchanged on existing ones.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cBARKOD_TANIMLARI As clsBARKOD_TANIMLARI)
        ' Resume Next makes a missing column or a failed conversion skip that field, leaving its
        ' previous value, instead of failing the whole row.
        On Error Resume Next
        With cBARKOD_TANIMLARI
            .bar_RECno = IfDBNull(dr("bar_RECno"), 0)
            .bar_RECid_DBCno = IfDBNull(dr("bar_RECid_DBCno"), 0)
            .bar_RECid_RECno = IfDBNull(dr("bar_RECid_RECno"), 0)
            .bar_SpecRECno = IfDBNull(dr("bar_SpecRECno"), 0)
            .bar_iptal = IfDBNull(dr("bar_iptal"), 0)
            .bar_fileid = IfDBNull(dr("bar_fileid"), 0)
            .bar_hidden = IfDBNull(dr("bar_hidden"), 0)
            .bar_kilitli = IfDBNull(dr("bar_kilitli"), 0)
            .bar_degisti = IfDBNull(dr("bar_degisti"), 0)
            .bar_checksum = IfDBNull(dr("bar_checksum"), 0)
            .bar_create_user = IfDBNull(dr("bar_create_user"), 0)
            .bar_create_date = IfDBNull(dr("bar_create_date"), DateSerial(1900, 1, 1))
            .bar_lastup_user = IfDBNull(dr("bar_lastup_user"), 0)
            .bar_lastup_date = IfDBNull(dr("bar_lastup_date"), DateSerial(1900, 1, 1))
            .bar_special1 = IfDBNull(dr("bar_special1"), "")
            .bar_special2 = IfDBNull(dr("bar_special2"), "")
            .bar_special3 = IfDBNull(dr("bar_special3"), "")
            .bar_kodu = IfDBNull(dr("bar_kodu"), "")
            .bar_stokkodu = IfDBNull(dr("bar_stokkodu"), "")
            .bar_partikodu = IfDBNull(dr("bar_partikodu"), "")
            .bar_lotno = IfDBNull(dr("bar_lotno"), 0)
            .bar_serino_veya_bagkodu = IfDBNull(dr("bar_serino_veya_bagkodu"), "")
            .bar_barkodtipi = IfDBNull(dr("bar_barkodtipi"), 0)
            .bar_icerigi = IfDBNull(dr("bar_icerigi"), 0)
            .bar_carpani = IfDBNull(dr("bar_carpani"), 0)
            .bar_birimpntr = IfDBNull(dr("bar_birimpntr"), 0)
            .bar_master = IfDBNull(dr("bar_master"), 0)
            .bar_bedenpntr = IfDBNull(dr("bar_bedenpntr"), 0)
            .bar_renkpntr = IfDBNull(dr("bar_renkpntr"), 0)
            .bar_baglantitipi = IfDBNull(dr("bar_baglantitipi"), 0)

        End With
    End Sub

End Class
