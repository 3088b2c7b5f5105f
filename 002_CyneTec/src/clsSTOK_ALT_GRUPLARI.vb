Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Holds one STOK_ALT_GRUPLARI row as public fields and moves it between the local SQL Server
''' Compact connection dbConnCE and the remote SQL Server connection dbConn. The local methods
''' (Insert_Local, Update_Local, Select_Local, Delete_Local) build SQL by string concatenation. The
''' online methods build their SQL through generic helpers fed by LoadFieldList. sta_RECno is the
''' key used in every WHERE clause, and the value 0 means the row has not been saved yet.
''' </summary>
Public Class clsSTOK_ALT_GRUPLARI
    Implements IDisposable
    ''' <summary> Tabloda kayıtlı alanların değerleri atanır... </summary>
	Public sta_RECno As Long 
	Public sta_RECid_DBCno As Integer 
	''' <summary>
	''' Set equal to sta_RECno on the server right after an insert, both in UploadToServer and in
	''' the batch from UploadToServerQuery.
	''' </summary>
	Public sta_RECid_RECno As Long 
	Public sta_SpecRECno As Long 
	Public sta_iptal As Long 
	Public sta_fileid As Integer 
	Public sta_hidden As Long 
	Public sta_kilitli As Long 
	Public sta_degisti As Long 
	Public sta_checksum As Long 
	Public sta_create_user As Integer 
	''' <summary>
	''' Defaults to 1900-01-01 in the constructor and whenever the column is NULL on read.
	''' sta_lastup_date is also the watermark for incremental downloads.
	''' </summary>
	Public sta_create_date As Date 
	Public sta_lastup_user As Integer 
	Public sta_lastup_date As Date 
	Public sta_special1 As String 
	Public sta_special2 As String 
	Public sta_special3 As String 
	Public sta_kod As String 
	Public sta_isim As String 
	Public sta_ana_grup_kod As String 
	''' <summary>
	''' Exists only in the local table: CreateTable_Local adds it with default 0, and Insert_Local,
	''' Update_Local and Select_Local use it. LoadFieldList leaves it out, so it is never sent to or
	''' read from the server, and downloaded rows keep the 0 of a fresh instance.
	''' </summary>
	Public bTransfer As Long
	''' <summary>
	''' Set to "STOK_ALT_GRUPLARI" in the constructor and passed to the generic query helpers, while
	''' several methods spell the table name out directly.
	''' </summary>
	Private pTABLENAME As String 
    ''' <summary>
    ''' A SQL fragment appended after "WHERE 1=1", so it must be empty or start with AND.
    ''' Download_All_FromServer appends to it, so conditions pile up if the same instance downloads
    ''' twice.
    ''' </summary>
    Public sFilter As String 
    ''' <summary> Alanlar silinir... </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Resets the fields to Nothing, which gives 0 for numbers, Nothing for strings and the
        ' zero date for Date fields. It does not restore the 1900-01-01 defaults set in the
        ' constructor. It releases no connection or command, and pTABLENAME is kept.
        sta_RECno = Nothing
        sta_RECid_DBCno = Nothing
        sta_RECid_RECno = Nothing
        sta_SpecRECno = Nothing
        sta_iptal = Nothing
        sta_fileid = Nothing
        sta_hidden = Nothing
        sta_kilitli = Nothing
        sta_degisti = Nothing
        sta_checksum = Nothing
        sta_create_user = Nothing
        sta_create_date = Nothing
        sta_lastup_user = Nothing
        sta_lastup_date = Nothing
        sta_special1 = Nothing
        sta_special2 = Nothing
        sta_special3 = Nothing
        sta_kod = Nothing
        sta_isim = Nothing
        sta_ana_grup_kod = Nothing
        bTransfer = Nothing
        sFilter = Nothing
    End Sub


    ''' <summary>
    ''' Builds the local table from column metadata held in the local tables sysobjectsce and
    ''' syscolumnsce. It adds a MID identity primary key in front, declares every column as NULL and
    ''' appends bTransfer, then hands the column list and DefaultFieldList to
    ''' AddColumnsFromDefaultFieldList. Any error returns False.
    ''' </summary>
    Public Function CreateTable_Local() As Boolean
        On Error GoTo Hata_Renamed

        Dim syscolumnsList As New ArrayList    'table columns
        Dim syscolumnsTemp As clsSyscolumns
        Dim dbcmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim iRunning As Integer
        Dim lTableId As Long

        With dbcmd
            .Connection = dbConnCE
            'check table columns
            .CommandText = "SELECT id FROM sysobjectsce WHERE name = '" & pTABLENAME & "'"
            ' If no row has this name, ExecuteScalar gives Nothing, which converts to 0. The
            ' column list then stays empty, and the CREATE TABLE holds only MID and bTransfer.
            lTableId = .ExecuteScalar()

            .CommandText = "SELECT * FROM syscolumnsce WHERE id =" & lTableId

            dr = .ExecuteReader()

            'table column characteristics fills
            While dr.Read
                syscolumnsTemp = New clsSyscolumns
                syscolumnsTemp.columnName = dr("name")
                syscolumnsTemp.xtype = dr("xtype")
                syscolumnsTemp.length = dr("length")
                syscolumnsList.Add(syscolumnsTemp)
            End While
            dr.Close()
            dr.Dispose()

            .CommandText = "CREATE TABLE " & pTABLENAME & "("
            ' MID is a local surrogate key; sta_RECno is only an ordinary nullable column here.
            .CommandText = .CommandText & "MID int IDENTITY(1, 1) PRIMARY KEY,"
            For iRunning = 0 To syscolumnsList.Count - 1
                syscolumnsTemp = CType(syscolumnsList.Item(iRunning), clsSyscolumns)
                ' Example: a column that maps to "nvarchar" with length 25 produces "sta_kod
                ' nvarchar(25) NULL,". A length is appended only when the mapped type is NVARCHAR,
                ' compared case-insensitively.
                .CommandText = .CommandText & syscolumnsTemp.columnName & " " & GetADOTypeCE(syscolumnsTemp.xtype)
                If UCase(GetADOTypeCE(syscolumnsTemp.xtype)) = "NVARCHAR" Then
                    .CommandText = .CommandText & "(" & syscolumnsTemp.length & ")"
                End If
                .CommandText = .CommandText & " NULL,"
            Next
            ' This last column also absorbs the trailing comma left by the loop.
            .CommandText = .CommandText & "bTransfer int DEFAULT 0 NULL)"
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
            AddColumnsFromDefaultFieldList(pTABLENAME, syscolumnsList, DefaultFieldList())
        End With
        Return True

' On Error GoTo sends any exception here. dr is still Nothing if the failure came before
' ExecuteReader.
Hata_Renamed:
        If (Not dr Is Nothing) Then dr.Close()
        Return False
    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row. A zero sta_RECno first becomes the local
    ''' maximum plus one. For example, a maximum of 41 gives 42, and an empty table (MAX is NULL)
    ''' leaves 0, which gives 1. Rows coming from the server keep their nonzero number.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        Dim drMax As SqlCeDataReader
        On Error GoTo Hata_Renamed

        Dim fl As New clsFieldList
        Dim dbcmd As New SqlCeCommand
        Dim bResult As Boolean = False
        Dim sSQL As String

        fl = New clsFieldList
        dbcmd = New SqlCeCommand

        If (sta_RECno = 0) Then
            dbcmd.Connection = dbConnCE
            dbcmd.CommandText = "SELECT MAX(sta_RECno) as MAXID FROM STOK_ALT_GRUPLARI WHERE 1=1 "
            drMax = dbcmd.ExecuteReader()
            If drMax.Read Then
                If Not IsDBNull(drMax("MAXID")) Then sta_RECno = drMax("MAXID")
            End If
            drMax.Close()
            drMax.Dispose()
            sta_RECno = sta_RECno + 1
        End If

        With fl
            .Add(New clsFieldL("sta_RECno", "int", sta_RECno, 0, True))
            .Add(New clsFieldL("sta_RECid_DBCno", "int", sta_RECid_DBCno, 0, True))
            .Add(New clsFieldL("sta_RECid_RECno", "int", sta_RECid_RECno, 0, True))
            .Add(New clsFieldL("sta_SpecRECno", "int", sta_SpecRECno, 0, True))
            .Add(New clsFieldL("sta_iptal", "int", sta_iptal, 0, True))
            .Add(New clsFieldL("sta_fileid", "int", sta_fileid, 0, True))
            .Add(New clsFieldL("sta_hidden", "int", sta_hidden, 0, True))
            .Add(New clsFieldL("sta_kilitli", "int", sta_kilitli, 0, True))
            .Add(New clsFieldL("sta_degisti", "int", sta_degisti, 0, True))
            .Add(New clsFieldL("sta_checksum", "int", sta_checksum, 0, True))
            .Add(New clsFieldL("sta_create_user", "int", sta_create_user, 0, True))
            .Add(New clsFieldL("sta_create_date", "datetime", sta_create_date, "DateSerial(1900,1,1)", True))
            .Add(New clsFieldL("sta_lastup_user", "int", sta_lastup_user, 0, True))
            .Add(New clsFieldL("sta_lastup_date", "datetime", sta_lastup_date, "DateSerial(1900,1,1)", True))
            .Add(New clsFieldL("sta_special1", "nvarchar", sta_special1, "", True))
            .Add(New clsFieldL("sta_special2", "nvarchar", sta_special2, "", True))
            .Add(New clsFieldL("sta_special3", "nvarchar", sta_special3, "", True))
            .Add(New clsFieldL("sta_kod", "nvarchar", sta_kod, "", True))
            .Add(New clsFieldL("sta_isim", "nvarchar", sta_isim, "", True))
            .Add(New clsFieldL("sta_ana_grup_kod", "nvarchar", sta_ana_grup_kod, "", True))
            .Add(New clsFieldL("bTransfer", "int", bTransfer, 0, True))
        End With

        sSQL = GenerateInsertQuery(pTABLENAME, fl)
        ' An empty statement from GenerateInsertQuery is treated as a failure and takes the error
        ' path, which returns False.
        If sSQL = String.Empty Then GoTo Hata_Renamed

        With dbcmd
            .CommandText = sSQL
            .Connection = dbConnCE
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

Hata_Renamed:
        If (Not drMax Is Nothing) Then drMax.Close()
        Return False
    End Function

    ''' <summary>
    ''' Has no error handler, so a failing statement raises to the caller. Otherwise it returns True
    ''' even when no row matches sta_RECno. Text fields are trimmed and each apostrophe is replaced
    ''' by a space, so " A'B " is stored as "A B". Dates go through SQLDateTime.
    ''' </summary>
    Public Function Update_Local() As Boolean
        Dim dbcmd As SqlCeCommand
        Dim bResult As Boolean = False

        dbcmd = New SqlCeCommand

        With dbcmd
            .Connection = dbConnCE
            .CommandText = "UPDATE STOK_ALT_GRUPLARI" & _
                " SET sta_RECno = " & sta_RECno & _
                ",sta_RECid_DBCno = " & sta_RECid_DBCno & _
                ",sta_RECid_RECno = " & sta_RECid_RECno & _
                ",sta_SpecRECno = " & sta_SpecRECno & _
                ",sta_iptal = " & sta_iptal & _
                ",sta_fileid = " & sta_fileid & _
                ",sta_hidden = " & sta_hidden & _
                ",sta_kilitli = " & sta_kilitli & _
                ",sta_degisti = " & sta_degisti & _
                ",sta_checksum = " & sta_checksum & _
                ",sta_create_user = " & sta_create_user & _
                ",sta_create_date = " & SQLDateTime(sta_create_date) & _
                ",sta_lastup_user = " & sta_lastup_user & _
                ",sta_lastup_date = " & SQLDateTime(sta_lastup_date) & _
                ",sta_special1 = '" & Replace(Trim(sta_special1), "'", " ") & "'" & _
                ",sta_special2 = '" & Replace(Trim(sta_special2), "'", " ") & "'" & _
                ",sta_special3 = '" & Replace(Trim(sta_special3), "'", " ") & "'" & _
                ",sta_kod = '" & Replace(Trim(sta_kod), "'", " ") & "'" & _
                ",sta_isim = '" & Replace(Trim(sta_isim), "'", " ") & "'" & _
                ",sta_ana_grup_kod = '" & Replace(Trim(sta_ana_grup_kod), "'", " ") & "' " & _
                ",bTransfer = " & bTransfer & _
                " WHERE sta_RECno = " & sta_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With

        bResult = True
        Return bResult
    End Function

    ''' <summary>
    ''' Deletes every local row whose sta_RECno equals the current value, including rows with 0 when
    ''' the field was never set.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbcmd As New SqlCeCommand

        With dbcmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM STOK_ALT_GRUPLARI WHERE sta_RECno = " & sta_RECno
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when dbConnCE is not open. If no row matches, it still returns True and
    ''' leaves the fields unchanged. bTransfer is assigned without the IfDBNull fallback the other
    ''' columns use.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dr As SqlCeDataReader

        Select_Local = False
        Dim dbcmd As New SqlCeCommand

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With dbcmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM STOK_ALT_GRUPLARI WHERE sta_RECno = " & sta_RECno
            dr = .ExecuteReader()
            If dr.Read Then
                sta_RECno = IfDBNull(dr("sta_RECno"), 0)
                sta_RECid_DBCno = IfDBNull(dr("sta_RECid_DBCno"), 0)
                sta_RECid_RECno = IfDBNull(dr("sta_RECid_RECno"), 0)
                sta_SpecRECno = IfDBNull(dr("sta_SpecRECno"), 0)
                sta_iptal = IfDBNull(dr("sta_iptal"), 0)
                sta_fileid = IfDBNull(dr("sta_fileid"), 0)
                sta_hidden = IfDBNull(dr("sta_hidden"), 0)
                sta_kilitli = IfDBNull(dr("sta_kilitli"), 0)
                sta_degisti = IfDBNull(dr("sta_degisti"), 0)
                sta_checksum = IfDBNull(dr("sta_checksum"), 0)
                sta_create_user = IfDBNull(dr("sta_create_user"), 0)
                sta_create_date = IfDBNull(dr("sta_create_date"), DateSerial(1900, 1, 1))
                sta_lastup_user = IfDBNull(dr("sta_lastup_user"), 0)
                sta_lastup_date = IfDBNull(dr("sta_lastup_date"), DateSerial(1900, 1, 1))
                sta_special1 = IfDBNull(dr("sta_special1"), "")
                sta_special2 = IfDBNull(dr("sta_special2"), "")
                sta_special3 = IfDBNull(dr("sta_special3"), "")
                sta_kod = IfDBNull(dr("sta_kod"), "")
                sta_isim = IfDBNull(dr("sta_isim"), "")
                sta_ana_grup_kod = IfDBNull(dr("sta_ana_grup_kod"), "")
                bTransfer = dr("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Opens the remote connection only when it is closed, and closes it afterwards only in that
    ''' case, so a caller's open connection is left alone. Every matching row is loaded into this
    ''' instance, so the last one read wins. Finding no row still returns True, and any error
    ''' returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dr As SqlDataReader
        On Error GoTo Hata_Renamed
        Dim fl As New clsFieldList
        Dim dbcmd As New SqlClient.SqlCommand
        Dim bResult As Boolean = False
        Dim bAlreadyConn As Boolean

        fl = New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConn = False

            'if connection is not created yet, create for use
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bAlreadyConn = True
        End If

        fl = LoadFieldList()
        With dbcmd
            .CommandText = GenerateSelectQuery(pTABLENAME, fl) & _
                "WHERE sta_RECno = " & sta_RECno
            .Connection = dbConn
            dr = .ExecuteReader()
        End With

        ' The WHERE clause uses the key only, so normally at most one row is read.
        While dr.Read
            LoadFrom_SQLDataReader(dr, Me)
        End While
        dr.Close()
        bResult = True

        'if connection is created for this function, close it
        If bAlreadyConn = False Then StopDBConn()
        Return bResult

Hata_Renamed:
        If bAlreadyConn = False Then StopDBConn()
        Return bResult
    End Function

    ''' <summary>
    ''' Sends this row to the server inside the caller's transaction and never commits or rolls
    ''' back; that is left to whoever owns trans. A zero sta_RECno means insert, and any other value
    ''' means an update keyed by sta_RECno. The local connection must be open even though this
    ''' method does not use it. Errors show a message and return False.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlClient.SqlTransaction) As Boolean
        On Error GoTo Hata_Renamed

        Dim sRecCommand As String
        Dim fl As clsFieldList
        Dim dbcmd As New SqlClient.SqlCommand
        Dim bResult As Boolean = False
        Dim bNew As Boolean
        Dim bAlreadyConn As Boolean
        Dim dr As SqlClient.SqlDataReader

        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return False
        End If

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConn = False

            'if connection is not created yet, create for use
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return False
            End If
        Else
            bAlreadyConn = True
        End If

        With dbcmd
            .Connection = dbConn
            .Transaction = trans

            bNew = True

            If sta_RECno = 0 Then
                bNew = True
            Else
                bNew = False
            End If

            If bNew = True Then 'insert
                ' The "sta_" argument is the column prefix handed to the insert generator.
                sRecCommand = GenerateInsertQueryOnline(pTABLENAME, "sta_", LoadFieldList())
                If sRecCommand = String.Empty Then GoTo Hata_Renamed
                With dbcmd
                    .CommandText = sRecCommand
                    .ExecuteNonQuery()
                    .Dispose()
                End With

                ' These three statements run in this order on one connection and transaction,
                ' since @@IDENTITY is scoped to the connection. The UPDATE copies the new key into
                ' sta_RECid_RECno, and the SELECT then brings the server-assigned key back into
                ' sta_RECno.
                dbcmd.CommandText = "UPDATE STOK_ALT_GRUPLARI SET sta_RECid_RECno=sta_RECno WHERE sta_RECno=@@IDENTITY"
                dbcmd.ExecuteNonQuery()

                dbcmd.CommandText = "select @@IDENTITY as RECid"
                dr = dbcmd.ExecuteReader
                If dr.Read Then
                    sta_RECno = dr("RECid")
                End If
                dr.Close()
            Else
                sRecCommand = GenerateUpdateQueryOnline(pTABLENAME, "sta_", LoadFieldList())
                If sRecCommand = String.Empty Then GoTo Hata_Renamed
                With dbcmd
                    .CommandText = sRecCommand & " WHERE sta_RECno = " & sta_RECno
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If
        End With

        If bAlreadyConn = False Then StopDBConn()
        Return True

' The connection is closed here only if this method opened it.
Hata_Renamed:
        UploadToServer = False
        If bAlreadyConn = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Fills the local table from the server in one of three modes. With neither flag, it empties
    ''' the local table and inserts every row. With bKaldigiYerdenDevanEt alone, it keeps local rows
    ''' and fetches only keys above the local maximum. With bOnlyModified, it fetches rows changed
    ''' since the latest local sta_lastup_date and inserts or updates each one. It reports progress
    ''' through glb_ProsesMaxRecord and glb_ProsesActiveRecord and stops when glb_ProsesCanceled is
    ''' set.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        On Error GoTo Hata_Renamed
        Dim dr As SqlClient.SqlDataReader
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim dbcmd As New SqlClient.SqlCommand
        Dim dbcmdCE As New SqlServerCe.SqlCeCommand
        Dim dr2 As SqlServerCe.SqlCeDataReader
        Dim CSTOK_ALT_GRUPLARI As clsSTOK_ALT_GRUPLARI
        Dim bResult As Boolean = False
        Dim bInsert As Boolean
        Dim bAlreadyConn As Boolean
        Dim fl As New clsFieldList

        If dbConn.State <> ConnectionState.Open Then
            bAlreadyConn = False

            'if connection is not created yet, create for use
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bResult
            End If
        Else
            bAlreadyConn = True
        End If

        If bOnlyModified = False Then
            'if function is not for download modified only 
            'all table data will be deleted before download
            dbcmdCE.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = False Then
                dbcmdCE.CommandText = "DELETE FROM STOK_ALT_GRUPLARI"
                dbcmdCE.ExecuteNonQuery()
            Else
                dbcmdCE.CommandText = "SELECT MAX(sta_RECno) as MAX_RECno FROM STOK_ALT_GRUPLARI WHERE 1=1 "
                dr2 = dbcmdCE.ExecuteReader()
                If dr2.Read Then
                    ' Example: if the local maximum is 120, the filter gains "AND sta_RECno >
                    ' 120". An empty local table gives "> 0".
                    sFilter = sFilter & "AND sta_RECno > " & IfDBNull(dr2("MAX_RECno"), 0)
                End If
                dr2.Close()
                dr2.Dispose()
            End If
            dbcmdCE.Dispose()
        Else 'download only modified
            dbcmdCE.Connection = dbConnCE
            ' The caller's sFilter also limits which local rows set the watermark.
            dbcmdCE.CommandText = "SELECT MAX(sta_lastup_date) as MAX_EditDate FROM STOK_ALT_GRUPLARI WHERE 1=1 " & sFilter
            drCE = dbcmdCE.ExecuteReader()
            If drCE.Read Then
                If Not IsDBNull(drCE("MAX_EditDate")) Then
                    ' Uses >= rather than >, so rows stamped exactly at the latest local time are
                    ' fetched again. They then go through the existence check and are updated, not
                    ' duplicated. If the local table is empty, MAX is NULL, sFilter stays as it
                    ' was, and all rows are fetched.
                    sFilter = sFilter & " AND sta_lastup_date>=" & SQLDateTime(drCE("MAX_EditDate")) & " "
                End If
            End If
            drCE.Close()
            drCE.Dispose()
            dbcmdCE.Dispose()
        End If

        With dbcmd
            .Connection = dbConn
            'download only modified records
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STOK_ALT_GRUPLARI WITH (NOLOCK) WHERE 1=1 " & sFilter
            dr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
            End If
            dr.Close()

            fl = LoadFieldList()
            .CommandText = GenerateSelectQuery(pTABLENAME, fl) & " WHERE 1 = 1 " & sFilter
            If bOnlyModified = True Then
                ' Modified mode reads rows oldest-change first, so a cancelled run leaves a
                ' consistent watermark behind.
                .CommandText = .CommandText & "  ORDER BY sta_lastup_date,sta_RECno "
            Else
                .CommandText = .CommandText & " ORDER BY sta_RECno "
            End If

            dr = .ExecuteReader()
            While dr.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

                ' Passing True skips the per-row table check and DDL work in the constructor.
                CSTOK_ALT_GRUPLARI = New clsSTOK_ALT_GRUPLARI(True)
                LoadFrom_SQLDataReader(dr, CSTOK_ALT_GRUPLARI)
                ' A direct insert is used when there is no filter at all or when resuming, because
                ' the rows are then new locally. Example: a full download with empty sFilter runs
                ' on a freshly emptied table, so each row is inserted without a lookup. Every
                ' other case checks for the key first.
                If sFilter = "" Or ((bKaldigiYerdenDevanEt = True) And (bOnlyModified = False)) Then
                    'download all records..
                    CSTOK_ALT_GRUPLARI.Insert_Local()
                Else
                    'download new records only..
                    bInsert = True
                    ' Upsert by sta_RECno. Insert_Local keeps the nonzero server key, and
                    ' Update_Local overwrites the matching row.
                    dbcmdCE = New SqlServerCe.SqlCeCommand
                    dbcmdCE.Connection = dbConnCE
                    dbcmdCE.CommandText = "SELECT sta_RECno FROM STOK_ALT_GRUPLARI WHERE sta_RECno=" & CSTOK_ALT_GRUPLARI.sta_RECno
                    dr2 = dbcmdCE.ExecuteReader()
                    If dr2.Read Then
                        bInsert = False
                    End If
                    dr2.Close()
                    dr2.Dispose()
                    dbcmdCE.Dispose()

                    If bInsert = True Then
                        CSTOK_ALT_GRUPLARI.Insert_Local()
                    Else
                        CSTOK_ALT_GRUPLARI.Update_Local()
                    End If
                End If
                CSTOK_ALT_GRUPLARI.Dispose()

                ' DoEvents lets the UI repaint the progress and set glb_ProsesCanceled. Cancelling
                ' leaves the loop but still returns True.
                System.Windows.Forms.Application.DoEvents()
                If glb_ProsesCanceled = True Then
                    Exit While
                End If
            End While
            dr.Close()
            bResult = True
        End With

        If bAlreadyConn = False Then StopDBConn()
        Return bResult

' Closes any reader left open and returns False. The connection is closed only if this method
' opened it.
Hata_Renamed:
        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(dr2) Then dr2.Close()
        If Not IsNothing(drCE) Then drCE.Close()
        If bAlreadyConn = False Then StopDBConn()
        Return bResult
    End Function

    ''' <summary> STOK_ALT_GRUPLARI tablolarını yerel veri tabanından siler... </summary>
    Public Sub DropTable()
        Dim dbcmd As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bTableExist As Boolean

        ' Does nothing when the local connection is closed. It checks INFORMATION_SCHEMA.TABLES
        ' first, so DROP TABLE runs only when the table exists.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        dbcmd = New SqlCeCommand
        bTableExist = False

        'check is object exist in database
        With dbcmd
            .Connection = dbConnCE
            .CommandText = _
                "SELECT * " & _
                "FROM INFORMATION_SCHEMA.TABLES " & _
                "WHERE TABLE_NAME ='STOK_ALT_GRUPLARI'"

            dr = .ExecuteReader()
            If dr.Read Then bTableExist = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If bTableExist = True Then
            dbcmd = New SqlCeCommand
            With dbcmd
                'drop STOK_ALT_GRUPLARI table
                .Connection = dbConnCE
                .CommandText = "DROP TABLE STOK_ALT_GRUPLARI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets every field to its default, with 0 for numbers, 1900-01-01 for dates and "" for text,
    ''' and fixes the table name. With bNoControl False and the local connection open, it then
    ''' checks whether the table exists. If bDownloadSysObjects is set, it runs DownloadSysObjects
    ''' before CreateTable_Local, which reads its column list from sysobjectsce and syscolumnsce.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean, Optional ByVal bDownloadSysObjects As Boolean = False)
        MyBase.New()

		sta_RECno  = 0
		sta_RECid_DBCno  = 0
		sta_RECid_RECno  = 0
		sta_SpecRECno  = 0
		sta_iptal  = 0
		sta_fileid  = 0
		sta_hidden  = 0
		sta_kilitli  = 0
		sta_degisti  = 0
		sta_checksum  = 0
		sta_create_user  = 0
		sta_create_date  = DateSerial(1900, 1, 1)
		sta_lastup_user  = 0
		sta_lastup_date  = DateSerial(1900, 1, 1)
		sta_special1  = ""
		sta_special2  = ""
		sta_special3  = ""
		sta_kod  = ""
		sta_isim  = ""
		sta_ana_grup_kod  = ""
		pTABLENAME  = "STOK_ALT_GRUPLARI"
		' An empty filter is what lets a plain full download take the direct-insert path.
		sFilter = ""

        'no table check is wanted
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim bTableExist As Boolean
        Dim dbcmd As SqlCeCommand
        Dim dr As SqlCeDataReader

        'create sql ce command
        dbcmd = New SqlCeCommand
        bTableExist = False

        'check is table exist in database
        With dbcmd
            .Connection = dbConnCE
            .CommandText = _
                "SELECT * " & _
                "FROM INFORMATION_SCHEMA.TABLES " & _
                "WHERE TABLE_NAME ='" & pTABLENAME & "'"

            dr = .ExecuteReader()
            If dr.Read Then bTableExist = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If bDownloadSysObjects = True Then DownloadSysObjects()
        If bTableExist = False Then CreateTable_Local() 'create table if not exist
    End Sub

    Public Function UploadToServerQuery() As String
        On Error GoTo Hata_Renamed
        Dim sSQL As String = ""

        If sta_RECno = 0 Then
            sSQL = sSQL & "INSERT INTO STOK_ALT_GRUPLARI (sta_RECid_DBCno,sta_RECid_RECno,sta_SpecRECno,sta_iptal,sta_fileid,sta_hidden,sta_kilitli, sta_degisti,sta_checksum,sta_create_user,sta_create_date,sta_lastup_user,sta_lastup_date,sta_special1, sta_special2,sta_special3,sta_kod,sta_isim,sta_ana_grup_kod) VALUES (" & _
                sta_RECid_DBCno & "," & _
                sta_RECid_RECno & "," & _
                sta_SpecRECno & "," & _
                sta_iptal & "," & _
                sta_fileid & "," & _
                sta_hidden & "," & _
                sta_kilitli & "," & _
                sta_degisti & "," & _
                sta_checksum & "," & _
                glb_User_no & ", " & _
                SQLDateTime(sta_create_date) & "," & _
                glb_User_no & ",GETDATE(),'" & _
                Replace(Trim(sta_special1), "'", " ") & "','" & _
                Replace(Trim(sta_special2), "'", " ") & "','" & _
                Replace(Trim(sta_special3), "'", " ") & "','" & _
                Replace(Trim(sta_kod), "'", " ") & "','" & _
                Replace(Trim(sta_isim), "'", " ") & "','" & _
                Replace(Trim(sta_ana_grup_kod), "'", " ") & "' )" & vbNewLine
            sSQL = sSQL & _
                "UPDATE STOK_ALT_GRUPLARI SET sta_RECid_RECno=sta_RECno WHERE sta_RECno=@@IDENTITY" & vbNewLine
            sSQL = sSQL & _
                "SELECT @sta_RECno=@@IDENTITY" & vbNewLine
        Else
            ' The update leaves sta_create_date untouched and stamps sta_lastup_date with the
            ' server time. It keeps sta_lastup_user from the field, not from glb_User_no.
            sSQL = sSQL & _
                "UPDATE STOK_ALT_GRUPLARI" & _
                " SET sta_RECid_DBCno = " & sta_RECid_DBCno & _
                ",sta_RECid_RECno = " & sta_RECid_RECno & _
                ",sta_SpecRECno = " & sta_SpecRECno & _
                ",sta_iptal = " & sta_iptal & _
                ",sta_fileid = " & sta_fileid & _
                ",sta_hidden = " & sta_hidden & _
                ",sta_kilitli = " & sta_kilitli & _
                ",sta_degisti = " & sta_degisti & _
                ",sta_checksum = " & sta_checksum & _
                ",sta_create_user = " & sta_create_user & _
                ",sta_lastup_user = " & sta_lastup_user & _
                ",sta_lastup_date = " & "GETDATE()" & _
                ",sta_special1 = '" & Replace(Trim(sta_special1), "'", " ") & "'" & _
                ",sta_special2 = '" & Replace(Trim(sta_special2), "'", " ") & "'" & _
                ",sta_special3 = '" & Replace(Trim(sta_special3), "'", " ") & "'" & _
                ",sta_kod = '" & Replace(Trim(sta_kod), "'", " ") & "'" & _
                ",sta_isim = '" & Replace(Trim(sta_isim), "'", " ") & "'" & _
                ",sta_ana_grup_kod = '" & Replace(Trim(sta_ana_grup_kod), "'", " ") & "'" & _
                " WHERE sta_RECno = " & sta_RECno

            sSQL = sSQL & vbNewLine & _
                "SELECT @sta_RECno=" & sta_RECno & vbNewLine
        End If

        Return sSQL

Hata_Renamed:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return ""
    End Function

    ''' <summary>
    ''' Hands the table name to DownloadSysObjs. The constructor calls this before creating the
    ''' table when asked.
    ''' </summary>
    Public Sub DownloadSysObjects()
        DownloadSysObjs(pTABLENAME)
    End Sub

    ''' <summary>
    ''' Describes the server-side columns for the online query generators. It has no bTransfer, no
    ''' fifth argument, and 0 as the default for the date columns.
    ''' </summary>
    Private Function LoadFieldList() As clsFieldList
        Dim fl As New clsFieldList

        With fl
            .Add(New clsFieldL("sta_RECno", "int", sta_RECno, 0))
            .Add(New clsFieldL("sta_RECid_DBCno", "int", sta_RECid_DBCno, 0))
            .Add(New clsFieldL("sta_RECid_RECno", "int", sta_RECid_RECno, 0))
            .Add(New clsFieldL("sta_SpecRECno", "int", sta_SpecRECno, 0))
            .Add(New clsFieldL("sta_iptal", "int", sta_iptal, 0))
            .Add(New clsFieldL("sta_fileid", "int", sta_fileid, 0))
            .Add(New clsFieldL("sta_hidden", "int", sta_hidden, 0))
            .Add(New clsFieldL("sta_kilitli", "int", sta_kilitli, 0))
            .Add(New clsFieldL("sta_degisti", "int", sta_degisti, 0))
            .Add(New clsFieldL("sta_checksum", "int", sta_checksum, 0))
            .Add(New clsFieldL("sta_create_user", "int", sta_create_user, 0))
            .Add(New clsFieldL("sta_create_date", "datetime", sta_create_date, 0))
            .Add(New clsFieldL("sta_lastup_user", "int", sta_lastup_user, 0))
            .Add(New clsFieldL("sta_lastup_date", "datetime", sta_lastup_date, 0))
            .Add(New clsFieldL("sta_special1", "nvarchar", sta_special1, ""))
            .Add(New clsFieldL("sta_special2", "nvarchar", sta_special2, ""))
            .Add(New clsFieldL("sta_special3", "nvarchar", sta_special3, ""))
            .Add(New clsFieldL("sta_kod", "nvarchar", sta_kod, ""))
            .Add(New clsFieldL("sta_isim", "nvarchar", sta_isim, ""))
            .Add(New clsFieldL("sta_ana_grup_kod", "nvarchar", sta_ana_grup_kod, ""))
        End With

        Return fl
    End Function

    ''' <summary>
    ''' Used only by CreateTable_Local. Its text defaults are the SQL literal "''", not an empty
    ''' Visual Basic string, and every entry carries a trailing size argument.
    ''' </summary>
    Private Function DefaultFieldList() As clsFieldList
        Dim fl As New clsFieldList

        With fl
            .Add(New clsFieldL("sta_RECno", "int", sta_RECno, 0, True, 4))
            .Add(New clsFieldL("sta_RECid_DBCno", "int", sta_RECid_DBCno, 0, True, 2))
            .Add(New clsFieldL("sta_RECid_RECno", "int", sta_RECid_RECno, 0, True, 4))
            .Add(New clsFieldL("sta_SpecRECno", "int", sta_SpecRECno, 0, True, 4))
            .Add(New clsFieldL("sta_iptal", "int", sta_iptal, 0, True, 2))
            .Add(New clsFieldL("sta_fileid", "int", sta_fileid, 0, True, 2))
            .Add(New clsFieldL("sta_hidden", "int", sta_hidden, 0, True, 2))
            .Add(New clsFieldL("sta_kilitli", "int", sta_kilitli, 0, True, 2))
            .Add(New clsFieldL("sta_degisti", "int", sta_degisti, 0, True, 2))
            .Add(New clsFieldL("sta_checksum", "int", sta_checksum, 0, True, 4))
            .Add(New clsFieldL("sta_create_user", "int", sta_create_user, 0, True, 2))
            .Add(New clsFieldL("sta_create_date", "datetime", sta_create_date, 0, True, 16))
            .Add(New clsFieldL("sta_lastup_user", "int", sta_lastup_user, 0, True, 2))
            .Add(New clsFieldL("sta_lastup_date", "datetime", sta_lastup_date, 0, True, 16))
            .Add(New clsFieldL("sta_special1", "nvarchar", sta_special1, "''", True, 4))
            .Add(New clsFieldL("sta_special2", "nvarchar", sta_special2, "''", True, 4))
            .Add(New clsFieldL("sta_special3", "nvarchar", sta_special3, "''", True, 4))
            .Add(New clsFieldL("sta_kod", "nvarchar", sta_kod, "''", True, 25))
            .Add(New clsFieldL("sta_isim", "nvarchar", sta_isim, "''", True, 40))
            .Add(New clsFieldL("sta_ana_grup_kod", "nvarchar", sta_ana_grup_kod, "''", True, 25))
        End With

        Return fl
    End Function


    ''' <summary>
    ''' Copies one server row into the given instance; bTransfer is not read. On Error Resume Next
    ''' skips any column that is missing or fails to convert, and that field keeps its previous
    ''' value.
    ''' </summary>
    Private Sub LoadFrom_SQLDataReader(ByVal dr As SqlClient.SqlDataReader, ByRef cSTOK_ALT_GRUPLARI As clsSTOK_ALT_GRUPLARI)
        On Error Resume Next
        With cSTOK_ALT_GRUPLARI
			.sta_RECno = IfDBNull(dr("sta_RECno"),0)
			.sta_RECid_DBCno = IfDBNull(dr("sta_RECid_DBCno"),0)
			.sta_RECid_RECno = IfDBNull(dr("sta_RECid_RECno"),0)
			.sta_SpecRECno = IfDBNull(dr("sta_SpecRECno"),0)
			.sta_iptal = IfDBNull(dr("sta_iptal"),0)
			.sta_fileid = IfDBNull(dr("sta_fileid"),0)
			.sta_hidden = IfDBNull(dr("sta_hidden"),0)
			.sta_kilitli = IfDBNull(dr("sta_kilitli"),0)
			.sta_degisti = IfDBNull(dr("sta_degisti"),0)
			.sta_checksum = IfDBNull(dr("sta_checksum"),0)
			.sta_create_user = IfDBNull(dr("sta_create_user"),0)
			.sta_create_date = IfDBNull(dr("sta_create_date"),DateSerial(1900, 1, 1))
			.sta_lastup_user = IfDBNull(dr("sta_lastup_user"),0)
			.sta_lastup_date = IfDBNull(dr("sta_lastup_date"),DateSerial(1900, 1, 1))
			.sta_special1 = IfDBNull(dr("sta_special1"),"")
			.sta_special2 = IfDBNull(dr("sta_special2"),"")
			.sta_special3 = IfDBNull(dr("sta_special3"),"")
			.sta_kod = IfDBNull(dr("sta_kod"),"")
			.sta_isim = IfDBNull(dr("sta_isim"),"")
			.sta_ana_grup_kod = IfDBNull(dr("sta_ana_grup_kod"),"")
		End With
    End Sub

End Class
